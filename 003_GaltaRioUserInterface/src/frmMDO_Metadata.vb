' Lets the user browse, edit, import and export metadata for nine element kinds, one tab each:
' indicators, map layers and sources appear in a list and show as XML rendered through an XSLT in
' a browser control, while sector, goal, CF, theme, institution and convention classifications
' appear in a tree and show as RTF. Data moves through fixed temporary files in gsFldrTemp:
' md.xml, md.xsl, md.html and md.rtf are rewritten on each selection, and the export, edit and
' import paths reuse whatever was written last. The active kind is kept in meMetadataType, which
' comes from the selected tab and decides every branch. All queries go through moMD_Queries
' against goMD_DB, so its table prefix and language must be set on activation before any list is
' loaded. Imports run through the shared gfrmDTImport dialog, whose results are read back by
' ApplyImportValues.
Imports GaltaRio.Lib.DI_LibBAL.Metadata
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports System.IO
Imports System.Data.OleDb
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.XSLTransform
Imports System.Collections.Generic
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.DataImport
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.PiSControl
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.TALMENEX

''' <summary>
''' Wizard step form for metadata; the constructor only mirrors controls, and all data loading waits
''' for the Activated event.
''' </summary>
Public Class frmMDO_Metadata

    Private meMetadataType As AppGeneral.MetadataType
    Private miXsltNId As Integer
    ''' <summary>
    ''' Stays False until the first activation, so tab changes made earlier switch controls without
    ''' querying the database.
    ''' </summary>
    Private mbFormLoad As Boolean
    ''' <summary>
    ''' True when the browser holds no metadata for the selected list item; it blocks XML export and
    ''' is passed to the editor.
    ''' </summary>
    Private mbNoXML As Boolean

    ''' <summary>
    ''' Shared query builder; its TablePrefix and Language are set on each activation and are used
    ''' by every query and by LoadImage.
    ''' </summary>
    Private moMD_Queries As New DI5_DAQuery.Queries

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Mirrors the panels, bars, list, tree and splitter only when the application runs right
        ' to left; otherwise the designer layout is kept.
        If gbRTL Then
            pnlMain.Mirrored = gbRTL
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Dim RTLRWClass As Integer = 0
            If gbRTL Then
                RTLRWClass = 1
            End If
            lvMetadata.Mirrored = gbRTL
            tvMetaData.Mirrored = gbRTL
            Splitter1.Mirrored = gbRTL
            tcMetadata.Mirrored = True
            pnlBrow.Mirrored = True
        End If
    End Sub
    
#Region " Form Events "
    ''' <summary>
    ''' Runs on every activation, not only the first, so the prefix, language, toolbar and current
    ''' tab's content are reloaded each time the form regains focus.
    ''' </summary>
    Private Sub frmMDO_Metadata_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim dv As DataView

        ' The prefix read here must be set before GetDefaultLanguages, which takes it as an
        ' argument.
        moMD_Queries.TablePrefix = goMD_DB.ExecuteScalar(moMD_Queries.Import_Prefix)

        dv = goMD_DB.ExecuteDataset(moMD_Queries.GetDefaultLanguages(moMD_Queries.TablePrefix, True)).Tables(0).DefaultView

        ' Picks the application language if the metadata database lists it, otherwise the row
        ' flagged as default; if neither exists, Language keeps its previous value.
        Dim dr() As DataRow
        dr = dv.Table.Select("Language_Code = '" & gsAppLngCode & "'")
        If dr.Length = 0 Then
            dr = dv.Table.Select("Language_Default = true")
            If dr.Length > 0 Then
                moMD_Queries.Language = dr(0)("Language_Code")
            End If
        Else
            moMD_Queries.Language = gsAppLngCode
        End If

        ' Set before the tab content is loaded so later tab changes also fill the list or tree.
        mbFormLoad = True
        Call ApplyUserPreferences()
        Call ApplyLanguageSettings()
        Call EnableDisableToolBar()

        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = True
        ' Tab index 0 becomes enum value 1; the Select Case branches only line up if the
        ' MetadataType members are numbered in the tab order set in ApplyLanguageSettings
        ' (Indicator, Map, Source, then the six classification kinds).
        meMetadataType = tcMetadata.SelectedIndex + 1
        Select Case meMetadataType
            ' List kinds show the list and browser; the other kinds show the tree and the RTF box,
            ' with the old RTF cleared before the tree is rebuilt.
            Case AppGeneral.MetadataType.Indicator, AppGeneral.MetadataType.Map, AppGeneral.MetadataType.Source
                Me.rtbInfo.Visible = False
                Me.tvMetaData.Visible = False
                Me.wbMetadata.Visible = True
                Me.lvMetadata.Visible = True
                Call SetListView()
                Me.lvMetadata.Focus()
            Case Else

                Me.wbMetadata.Visible = False
                Me.lvMetadata.Visible = False
                Call ClearRtfInfo()
                Me.rtbInfo.Visible = True
                Me.tvMetaData.Visible = True
                Call SetICInfo()
                Me.tvMetaData.Focus()
        End Select
        Call AppGeneral2.SetSplitters(Me)
    End Sub

    Private Sub Splitter_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint
        SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub
#End Region

#Region " Navigation Bar "
    ''' <summary>
    ''' Next and Previous ask AppGeneral for the neighbouring form in garrMDOForms relative to this
    ''' form's name and show it in the "MDO" group.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        FindAndDisplayThisAppForm("MDO", AppGeneral.GetNavigationForm(AppGeneral.garrMDOForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Leaves only after the user confirms with Yes.
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, _
                              DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            Call CancelApplication()
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("MDO", AppGeneral.GetNavigationForm(AppGeneral.garrMDOForms, Me.Name, "PREV"))
    End Sub

    ''' <summary>
    ''' Closes the tab only when saving succeeds; a failed save keeps the form open.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        If AppGeneral.MD_SaveData() Then
            Call CancelApplication()
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("MDO", sFormName)
    End Sub

    ''' <summary>
    ''' Removes whichever main tab is currently selected, which is this form while its buttons are
    ''' being clicked, then drops the metadata connection.
    ''' </summary>
    Private Sub CancelApplication()
        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        AppGeneral.MD_Removeconnection()
    End Sub
#End Region

#Region " Toolbar "
    ''' <summary>
    ''' Dispatches toolbar clicks; only edit, metadata import and XML export are handled, matching
    ''' the buttons enabled in EnableDisableToolBar.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            ' Maps the current kind to the element code used by the editor and by GetMetadataInfo:
            ' I, A, S, or IC for every classification kind.
            Case DI5_ToolBar.DI5_ToolBar.ButtonPosition.MetaEdit
                Dim sMDType As String
                Select Case meMetadataType
                    Case AppGeneral.MetadataType.Indicator
                        sMDType = "I"
                    Case AppGeneral.MetadataType.Map
                        sMDType = "A"
                    Case AppGeneral.MetadataType.Source
                        sMDType = "S"
                    Case Else
                        sMDType = "IC"
                End Select

                Select Case meMetadataType
                    Case AppGeneral.MetadataType.Indicator, AppGeneral.MetadataType.Map, AppGeneral.MetadataType.Source
                        If Me.lvMetadata.SelectedItems.Count > 0 Then
                            ' Passes the element id, the XSLT id kept in the browser Tag (-1 when
                            ' none) and the no-XML flag, then reloads the display after the modal
                            ' editor closes so edits show at once.
                            Dim frmEditInfo As New frmMDO_Edit(Me.lvMetadata.SelectedItems(0).Tag, sMDType, Me.wbMetadata.Tag, mbNoXML)
                            frmEditInfo.ShowDialog()
                            Me.SetMetadataInfo(Me.lvMetadata.SelectedItems(0).Tag)
                            frmEditInfo.Dispose()
                        End If
                    Case Else
                        If Not IsNothing(Me.tvMetaData.SelectedNode) Then
                            ' A Tag of -1 marks the tree's root caption node, which has no
                            ' metadata of its own.
                            If Me.tvMetaData.SelectedNode.Tag = -1 Then
                                ShowMsg(AppGeneral.MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                                Exit Sub
                            End If
                            ' Classification editing passes -1 as the XSLT id and False for the
                            ' no-XML flag, since tree items use RTF.
                            Dim frmEditInfo As New frmMDO_Edit(Me.tvMetaData.SelectedNode.Tag, sMDType, -1, False)
                            frmEditInfo.ShowDialog()
                            Me.SetRtfInfo(Me.tvMetaData.SelectedNode.Tag)
                            frmEditInfo.Dispose()
                        End If
                End Select

            ' Prepares the shared import dialog with this form's name and the import kind;
            ' ApplyImportValues later reads its results from the same gfrmDTImport instance.
            Case DI5_ToolBar.DI5_ToolBar.ButtonPosition.MetaDBImport
                Try
                    gfrmDTImport.SetCallingForm = Me.Name
                    Select Case meMetadataType
                        Case AppGeneral.MetadataType.Indicator
                            gfrmDTImport.CallingFormOption = frmDT_Import.ForType.MD_Ind
                        Case AppGeneral.MetadataType.Map
                            gfrmDTImport.CallingFormOption = frmDT_Import.ForType.MD_Map
                        Case AppGeneral.MetadataType.Source
                            ' Source imports also receive the selected source's display name, or
                            ' an empty string when nothing is selected.
                            gfrmDTImport.CallingFormOption = frmDT_Import.ForType.Source
                            If Me.lvMetadata.SelectedItems.Count > 0 Then
                                gfrmDTImport.Source = Me.lvMetadata.SelectedItems(0).SubItems(0).Text
                            Else
                                gfrmDTImport.Source = ""
                            End If
                        Case AppGeneral.MetadataType.Sector
                            gfrmDTImport.CallingFormOption = frmDT_Import.ForType.Sector
                        Case AppGeneral.MetadataType.Goal
                            gfrmDTImport.CallingFormOption = frmDT_Import.ForType.Goal
                        Case AppGeneral.MetadataType.CF
                            gfrmDTImport.CallingFormOption = frmDT_Import.ForType.CF
                        Case AppGeneral.MetadataType.Theme
                            gfrmDTImport.CallingFormOption = frmDT_Import.ForType.Theme
                        Case AppGeneral.MetadataType.Institution
                            gfrmDTImport.CallingFormOption = frmDT_Import.ForType.Institution
                        Case AppGeneral.MetadataType.Convention
                            gfrmDTImport.CallingFormOption = frmDT_Import.ForType.Convention
                        Case Else
                    End Select
                    gfrmDTImport.ShowDialog(Me)
                    Me.Refresh()

                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
                
            ' Exports only when there is something to show: list kinds need XML in the browser,
            ' tree kinds need a selected node other than the root.
            Case DI5_ToolBar.DI5_ToolBar.ButtonPosition.XMLExport
                Select Case meMetadataType
                    Case AppGeneral.MetadataType.Indicator, AppGeneral.MetadataType.Map, AppGeneral.MetadataType.Source
                        If mbNoXML Then
                            Exit Sub
                        End If
                    Case Else
                        If IsNothing(Me.tvMetaData.SelectedNode) Then
                            Exit Sub
                        End If
                        If Me.tvMetaData.SelectedNode.Tag = -1 Then
                            Exit Sub
                        End If
                End Select

                ' The options dialog allows one format per kind: CSV, PDF and XLS are switched
                ' off, XML is switched on for list kinds, and for tree kinds XML is off and HTML
                ' on.
                Dim frm As New frmExportOptions
                frm.EnableDisableOption(ExportData.DI5ExportType.CSV) = False
                frm.EnableDisableOption(ExportData.DI5ExportType.PDF) = False
                frm.EnableDisableOption(ExportData.DI5ExportType.XLS) = False
                Select Case meMetadataType
                    Case AppGeneral.MetadataType.Indicator, AppGeneral.MetadataType.Map, AppGeneral.MetadataType.Source
                        frm.EnableDisableOption(ExportData.DI5ExportType.XML) = True
                    Case Else
                        frm.EnableDisableOption(ExportData.DI5ExportType.XML) = False
                        frm.EnableDisableOption(ExportData.DI5ExportType.HTML) = True

                End Select
                frm.ShowDialog()
                Me.Refresh()
                ' A cancelled dialog exports nothing; the wait cursor covers the conversion and
                ' launch.
                If Not frm.IsCanceled Then
                    Me.Cursor = Cursors.WaitCursor
                    Call Me.ExportMetaData(frm.GetExportOption)
                    Me.Cursor = Cursors.Default
                End If
                frm.Dispose()

        End Select
    End Sub

    ''' <summary>
    ''' Opens an existing temporary file rather than writing a new one, so the export shows the last
    ''' item displayed on screen.
    ''' </summary>
    Private Sub ExportMetaData(ByVal eExportType As ExportData.DI5ExportType)
        Try
            Dim sMdFile As String
            Select Case meMetadataType
                Case AppGeneral.MetadataType.Indicator, AppGeneral.MetadataType.Map, AppGeneral.MetadataType.Source
                    ' XML opens the raw md.xml; HTML opens md.html, which transforms md.xml with
                    ' md.xsl when viewed, so both files must still exist beside it.
                    Select Case eExportType
                        Case ExportData.DI5ExportType.XML
                            sMdFile = gsFldrTemp & "/md.xml"
                        Case ExportData.DI5ExportType.HTML
                            sMdFile = gsFldrTemp & "/md.html"
                    End Select
                    ' Starting a process with a file path opens it in the application associated
                    ' with its extension.
                    Dim MyProcessStartInfo As New System.Diagnostics.ProcessStartInfo(sMdFile)
                    MyProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
                    Dim myProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MyProcessStartInfo)
                Case Else
                    ' Classification metadata is converted through a late-bound COM automation
                    ' object: md.rtf from the last tree selection is opened and saved as md.htm
                    ' with the format code passed to SaveAs, then the document and application are
                    ' closed before the file is launched.
                    Dim oWord As Object
                    Dim oDoc As Object
                    sMdFile = gsFldrTemp & "/md.htm"
                    oWord = CreateObject("Word.Application")
                    oDoc = oWord.Documents.Open(gsFldrTemp & "/md.rtf")
                    oDoc.SaveAs(sMdFile, 8)
                    oDoc.Close()
                    oDoc = Nothing
                    oWord.Quit()
                    oWord = Nothing
                    Dim MyProcessStartInfo As New System.Diagnostics.ProcessStartInfo(sMdFile)
                    MyProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
                    Dim myProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(MyProcessStartInfo)
            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " Change Language "
    ''' <summary>
    ''' Applies font, caption, toolbar captions and navigation text from the current language file;
    ''' the form list is given to the navigation bar before its text is set.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        Call ApplyFont(Me)
       
        Dim oLngDoc As Xml.XmlDocument
        oLngDoc = GetLanguageFile("")
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLngDoc, "MDO_STEP_2")

        SetToolBarText(oLngDoc, Me.DI5_ToolBar1)
        Me.uc_DI5_NavigationBar1.diprop_SetForms = garrMDOForms
        SetNavigationBarText(oLngDoc, Me.uc_DI5_NavigationBar1)

        oLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Retitles the nine tabs by position, so the tab order here must match the order of the
    ''' metadata kinds.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim oLngDoc As Xml.XmlDocument
        oLngDoc = GetLanguageFile("")
        Me.tcMetadata.TabPages(0).Text = GetLngStringValue(oLngDoc, "INDICATOR")
        Me.tcMetadata.TabPages(1).Text = GetLngStringValue(oLngDoc, "MAP")
        Me.tcMetadata.TabPages(2).Text = GetLngStringValue(oLngDoc, "SOURCE")
        Me.tcMetadata.TabPages(3).Text = GetLngStringValue(oLngDoc, "SECTOR")
        Me.tcMetadata.TabPages(4).Text = GetLngStringValue(oLngDoc, "GOAL")
        Me.tcMetadata.TabPages(5).Text = GetLngStringValue(oLngDoc, "CF")
        Me.tcMetadata.TabPages(6).Text = GetLngStringValue(oLngDoc, "THEME")
        Me.tcMetadata.TabPages(7).Text = GetLngStringValue(oLngDoc, "INSTITUTION")
        Me.tcMetadata.TabPages(8).Text = GetLngStringValue(oLngDoc, "CONVENTION")

        oLngDoc = Nothing

    End Sub
#End Region

#Region "Metadata Information"
    ''' <summary>
    ''' Only metadata edit, XML export and metadata import are turned on; the closing
    ''' LoadToolBarButtons call applies the flags set before it.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With Me.DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_MetadataEdit, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_Goto, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_Graph, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_Wizard, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_ViewMode, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_XMLExport, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_MetadataDBImport, True)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_Add_Update, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_IndicatorException, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' Mirrors the control switch in the Activated handler, but loads data only once mbFormLoad is
    ''' set.
    ''' </summary>
    Private Sub tcMetadata_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcMetadata.SelectedIndexChanged
        meMetadataType = tcMetadata.SelectedIndex + 1
        Select Case meMetadataType
            Case AppGeneral.MetadataType.Indicator, AppGeneral.MetadataType.Map, AppGeneral.MetadataType.Source
                Me.rtbInfo.Visible = False
                Me.tvMetaData.Visible = False
                Me.wbMetadata.Visible = True
                Me.lvMetadata.Visible = True
                If (mbFormLoad) Then
                    Call SetListView()
                End If
            Case Else

                Me.wbMetadata.Visible = False
                Me.lvMetadata.Visible = False
                Call ClearRtfInfo()
                Me.rtbInfo.Visible = True
                Me.tvMetaData.Visible = True
                If (mbFormLoad) Then
                    Call SetICInfo()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the single-column list for the current list kind, sorts it, selects the first row
    ''' and shows its metadata; each item's Tag holds the element's numeric id.
    ''' </summary>
    Private Sub SetListView()
        'Get list view items & subitems 
        'set text and sub items
        Dim dt As DataTable
        Dim oLngDoc As Xml.XmlDocument
        oLngDoc = GetLanguageFile("")
        lvMetadata.View = View.Details
        lvMetadata.FullRowSelect = True
        lvMetadata.HideSelection = False
        ' Columns and items are cleared first so switching tabs never leaves rows from the
        ' previous kind.
        lvMetadata.Columns.Clear()
        lvMetadata.Items.Clear()
        Select Case meMetadataType
            Case AppGeneral.MetadataType.Indicator
                lvMetadata.Columns.Add(GetLngStringValue(oLngDoc, "INDICATOR"), lvMetadata.Width - 10, HorizontalAlignment.Left)
                dt = goMD_DB.ExecuteDataset(moMD_Queries.Get_IndicatorInfo_Ids("", DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0)
                If Not IsNothing(dt) Then
                    Dim i As Integer
                    For i = 0 To dt.Rows.Count - 1
                        Dim listItem As New System.Windows.Forms.ListViewItem(dt.Rows(i)("Indicator_Name").ToString)
                        listItem.Tag = dt.Rows(i)("Indicator_NId")
                        ' Global indicators get the global colour only when the user preference
                        ' for it is on.
                        If dt.Rows(i)("Indicator_Global") AndAlso gbShowGlobalColor Then
                            listItem.SubItems.Item(0).ForeColor = goGlobalColor
                        End If
                        lvMetadata.Items.Add(listItem)
                        listItem = Nothing
                    Next
                End If
            Case AppGeneral.MetadataType.Map
                lvMetadata.Columns.Add(GetLngStringValue(oLngDoc, "MAP"), lvMetadata.Width - 10, HorizontalAlignment.Left)
                dt = goMD_DB.ExecuteDataset(moMD_Queries.Get_Area_Map_LayerNames("")).Tables(0)
                If Not IsNothing(dt) Then
                    Dim i As Integer
                    For i = 0 To dt.Rows.Count - 1
                        Dim listItem As New System.Windows.Forms.ListViewItem(dt.Rows(i)("Layer_Name").ToString)
                        listItem.Tag = dt.Rows(i)("Layer_Nid")
                        lvMetadata.Items.Add(listItem)
                        listItem = Nothing
                    Next
                End If
            Case AppGeneral.MetadataType.Source
                lvMetadata.Columns.Add(GetLngStringValue(oLngDoc, "SOURCE"), lvMetadata.Width - 10, HorizontalAlignment.Left)
                dt = goMD_DB.ExecuteDataset(moMD_Queries.Get_IC_Info_Type(DI5_DAQuery.Queries.ClassificationType.Source, "", "")).Tables(0)
                If Not IsNothing(dt) Then
                    Dim i As Integer
                    For i = 0 To dt.Rows.Count - 1
                        ' Rows whose parent id is -1 are skipped, so only sources that have a
                        ' parent are listed.
                        If dt.Rows(i)("IC_Parent_NId") <> -1 Then
                            Dim listItem As New System.Windows.Forms.ListViewItem(dt.Rows(i)("IC_Name").ToString)
                            listItem.Tag = dt.Rows(i)("IC_NId")
                            lvMetadata.Items.Add(listItem)
                            listItem = Nothing
                        End If
                    Next
                End If
            Case Else

        End Select
        dt = Nothing

        ' With no rows the browser is reset, which also sets mbNoXML and disables XML export.
        If Me.lvMetadata.Items.Count > 0 Then
            Me.lvMetadata.Sorting = Windows.Forms.SortOrder.Ascending
            Me.lvMetadata.Sort()
            Me.lvMetadata.Items(0).Selected = True
            Me.SetMetadataInfo(Me.lvMetadata.Items(0).Tag)
        Else
            Call ClearBrowserControl()
        End If

        oLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Each header click flips between ascending and descending; an unsorted list starts ascending.
    ''' </summary>
    Private Sub lvMetadata_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvMetadata.ColumnClick
        'Sort list view
        With lvMetadata
            If .Sorting = Windows.Forms.SortOrder.Ascending Then
                .Sorting = Windows.Forms.SortOrder.Descending
            ElseIf .Sorting = Windows.Forms.SortOrder.Descending Then
                .Sorting = Windows.Forms.SortOrder.Ascending
            Else
                .Sorting = Windows.Forms.SortOrder.Ascending
            End If
            .Sort()
        End With
    End Sub

    ''' <summary>
    ''' Only list kinds react; the list is hidden for classification kinds.
    ''' </summary>
    Private Sub lvMetadata_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvMetadata.SelectedIndexChanged
        With Me.lvMetadata
            If .SelectedItems.Count > 0 Then
                Select Case meMetadataType
                    Case AppGeneral.MetadataType.Indicator, AppGeneral.MetadataType.Map, AppGeneral.MetadataType.Source
                        Me.SetMetadataInfo(.SelectedItems(0).Tag)
                    Case Else

                End Select
            End If
        End With
    End Sub

    ''' <summary>
    ''' Shows one list element's metadata: its XML is written to md.xml, its icons are saved to the
    ''' temp folder, and an XSLT is chosen; the browser then loads the transformed HTML, or the raw
    ''' XML when no XSLT is found or the HTML fails to load.
    ''' </summary>
    Private Sub SetMetadataInfo(ByVal ElementNId As String)
        Dim oDt As DataTable
        Dim sElement As String = ""
        Dim sMDType As String
        Dim sFlags As Object = 0
        Dim sTarget As Object = ""
        Dim sIconType As String = "-1"
        ' Sets the metadata type code, the XSLT element key used by SetXSLT and the icon element
        ' type used by LoadImage.
        Select Case meMetadataType
            Case AppGeneral.MetadataType.Indicator
                sMDType = "I"
                sElement = "IND"
                sIconType = "MI"
            Case AppGeneral.MetadataType.Map
                sMDType = "A"
                sElement = "MAP"
                sIconType = "MA"
            Case AppGeneral.MetadataType.Source
                sMDType = "S"
                sElement = "SRC"
                sIconType = "MS"
            Case Else
                sMDType = "IC"

        End Select

        ' Errors from the query or from writing icons are ignored, so a missing icon does not stop
        ' the text from showing.
        Try
            oDt = goMD_DB.ExecuteDataset(moMD_Queries.GetMetadataInfo(sMDType, ElementNId)).Tables(0)
            Call LoadImage(ElementNId, sIconType)
        Catch ex As Exception

        End Try

        If Not IsNothing(oDt) AndAlso oDt.Rows.Count > 0 Then
            ' Empty or null metadata resets the browser and still prepares the XSLT, so the Tag
            ' holds the XSLT id the editor will need, then stops without navigating.
            If IsDBNull(oDt.Rows(0).Item(0)) OrElse oDt.Rows(0).Item(0).ToString.Trim.Length = 0 Then
                Call ClearBrowserControl()
                Call SetXSLT(sElement)
                Exit Sub
            Else
                ' Clearing the flag re-enables XML export for this element.
                mbNoXML = False
                Dim sMDInfo As String
                sMDInfo = oDt.Rows(0).Item(0)
                Dim sw As New StreamWriter(gsFldrTemp & "/md.xml")
                sw.Write(sMDInfo)
                sw.Close()
                sw = Nothing

            End If
        End If

        ' When no XSLT is found the raw XML is shown and the Tag becomes -1.
        If Not SetXSLT(sElement) Then
            Try
                Me.wbMetadata.Navigate(gsFldrTemp & "/md.xml", sFlags, sTarget, sTarget, sTarget)
                Me.wbMetadata.Tag = -1
            Catch ex As Exception

            End Try

        Else
            ' md.html must be regenerated each time because it refers to md.xml and md.xsl by
            ' relative name.
            Call GenerateHtml()
            Try
                Me.wbMetadata.Navigate(gsFldrTemp & "/md.html", sFlags, sTarget, sTarget, sTarget)
            Catch ex As Exception
                ' If loading the HTML page throws, the raw XML is shown instead.
                Try
                    Me.wbMetadata.Navigate(gsFldrTemp & "/md.xml", sFlags, sTarget, sTarget, sTarget)
                    Me.wbMetadata.Tag = -1
                Catch ex1 As Exception

                End Try

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Blanks the browser by disposing it and creating a new one in the same panel with the same
    ''' docking and size, instead of navigating to an empty page.
    ''' </summary>
    Private Sub ClearBrowserControl()
        mbNoXML = True
        ' Disposing first removes the old control from pnlInfo, so the panel never holds two
        ' browsers.
        Me.wbMetadata.Dispose()
        Me.wbMetadata = New AxSHDocVw.AxWebBrowser()
        Me.pnlInfo.Controls.Add(Me.wbMetadata)
        Me.wbMetadata.ContainingControl = Me
        Me.wbMetadata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbMetadata.Enabled = True
        Me.wbMetadata.Location = New System.Drawing.Point(0, 0)
        Me.wbMetadata.Size = New System.Drawing.Size(409, 376)
        Me.wbMetadata.TabIndex = 5
        Me.wbMetadata.Tag = -1
    End Sub

    ''' <summary>
    ''' Writes the XSLT for an element key (IND, MAP or SRC) to md.xsl and returns whether one was
    ''' found; the database copy wins, and the template file is the fallback.
    ''' </summary>
    Private Function SetXSLT(ByVal DefaultXsl As String) As Boolean

        Dim oDt As DataTable
        Dim sXslt As String = ""

        oDt = goMD_DB.ExecuteDataset(moMD_Queries.GetXSLT(DefaultXsl)).Tables(0)

        ' A template file has no database id, so the Tag is -1 even though a stylesheet is in use;
        ' for example key MAP copies Metadata/XSLT/MAP.xsl from the templates folder.
        If IsNothing(oDt) OrElse oDt.Rows.Count = 0 Then
            Me.wbMetadata.Tag = -1
            If System.IO.File.Exists(gsFldrTemplates & "/Metadata/XSLT/" & DefaultXsl & ".xsl") Then
                System.IO.File.Copy(gsFldrTemplates & "/Metadata/XSLT/" & DefaultXsl & ".xsl", gsFldrTemp & "/md.xsl", True)
                Return True
            Else
                Return False
            End If
        Else
            ' The stored XSLT's id goes into the browser Tag, where the editor picks it up.
            Me.wbMetadata.Tag = oDt.Rows(0).Item("XSLT_NId")
            sXslt = oDt.Rows(0).Item("XSLT_Text")
            Dim sw As New StreamWriter(gsFldrTemp & "/md.xsl")
            sw.Write(sXslt)
            sw.Close()
            sw = Nothing
            Return True
        End If

    End Function

    ''' <summary>
    ''' Writes a page whose script performs the XSLT transform inside the browser using the MSXML
    ''' XMLDOM ActiveX object.
    ''' </summary>
    Private Sub GenerateHtml()
        Dim sw As New StreamWriter(gsFldrTemp & "/md.html")
        sw.WriteLine("<html>")
        sw.WriteLine("<body><script type=""text/javascript"">")
        ' Both documents load synchronously so transformNode runs only after they are fully read.
        sw.WriteLine("var xml = new ActiveXObject(""Microsoft.XMLDOM"")")
        sw.WriteLine("xml.async = false")
        sw.WriteLine("xml.load(""md.xml"")")
        sw.WriteLine("var xsl = new ActiveXObject(""Microsoft.XMLDOM"")")
        sw.WriteLine("xsl.async = false")
        sw.WriteLine("xsl.load(""md.xsl"")")
        sw.WriteLine("document.write(xml.transformNode(xsl))</script></body>")
        sw.WriteLine("</html>")
        sw.Close()
        sw = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the tree with one root node titled after the selected tab; the root's Tag of -1 is
    ''' passed as the parent id to fetch top-level classifications.
    ''' </summary>
    Private Sub SetICInfo()
        Me.tvMetaData.Nodes.Clear()
        Me.tvMetaData.Nodes.Add(Me.tcMetadata.SelectedTab.Text)
        Me.tvMetaData.Nodes.Item(0).Tag = -1
        Call SetChildNodes(Me.tvMetaData.Nodes.Item(0))
        Call ClearRtfInfo()
    End Sub

    ''' <summary>
    ''' Children load lazily the first time a childless node is selected; the root clears the RTF
    ''' box and any other node shows its RTF.
    ''' </summary>
    Private Sub tvMetaData_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvMetaData.AfterSelect
        ' A node whose query returns no children stays childless, so it is queried again each time
        ' it is selected.
        If e.Node.GetNodeCount(True) = 0 Then
            Call Me.SetChildNodes(e.Node)
        End If
        If e.Node.Tag = -1 Then
            Call ClearRtfInfo()
        Else
            Call SetRtfInfo(e.Node.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Writes the classification's RTF to md.rtf and loads it into the box; that file is also what
    ''' the HTML export converts.
    ''' </summary>
    Private Sub SetRtfInfo(ByVal ElementNId As String)
        Dim oDt As DataTable
        oDt = goMD_DB.ExecuteDataset(moMD_Queries.GetMetadataInfo("IC", ElementNId)).Tables(0)
        If oDt.Rows.Count > 0 Then

            ' Empty metadata clears the box and deletes md.rtf, so a later export cannot show
            ' another item's text.
            If IsDBNull(oDt.Rows(0).Item(0)) OrElse oDt.Rows(0).Item(0).ToString.Trim.Length = 0 Then
                Call ClearRtfInfo()
            Else
                Dim sMDInfo As String
                sMDInfo = oDt.Rows(0).Item(0)
                Dim sw As New StreamWriter(gsFldrTemp & "/md.rtf")
                sw.Write(sMDInfo)
                sw.Close()
                sw = Nothing

                Try
                    Me.rtbInfo.LoadFile(gsFldrTemp & "/md.rtf")
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the classification children of pNode for the current kind, using the node's Tag as the
    ''' parent id and the kind's two-letter code to filter.
    ''' </summary>
    Private Sub SetChildNodes(ByVal pNode As TreeNode)
        Dim sICCode As String = ""
        Select Case meMetadataType
            Case AppGeneral.MetadataType.Sector
                sICCode = "SC"
            Case AppGeneral.MetadataType.Goal
                sICCode = "GL"
            Case AppGeneral.MetadataType.CF
                sICCode = "CF"
            Case AppGeneral.MetadataType.Theme
                sICCode = "TH"
            Case AppGeneral.MetadataType.Institution
                sICCode = "IT"
            Case AppGeneral.MetadataType.Convention
                sICCode = "CV"
            Case Else

        End Select

        Dim oDrv As DataRowView
        Dim dv As DataView = goMD_DB.ExtractDataView(moMD_Queries.get_child_nodes_IndicatorClassification("", pNode.Tag, sICCode))

        For Each oDrv In dv
            ' Rows lacking a name or an id are skipped so every node has text and a usable Tag.
            If Not IsDBNull(oDrv("IC_NAME")) And Not IsDBNull(oDrv("IC_NID")) Then
                Dim oChildnode As New TreeNode
                oChildnode.Text = oDrv("IC_NAME").ToString
                oChildnode.Tag = oDrv("IC_NID").ToString
                pNode.Nodes.Add(oChildnode)
                oChildnode = Nothing
            End If
        Next
        ' Expands the whole branch once it has children.
        If pNode.GetNodeCount(True) > 0 Then
            pNode.ExpandAll()
        End If
    End Sub

    ''' <summary>
    ''' Deleting md.rtf keeps the export from reusing stale text; a failed delete is ignored.
    ''' </summary>
    Private Sub ClearRtfInfo()
        Me.rtbInfo.Clear()
        Try
            File.Delete(gsFldrTemp & "/md.rtf")
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " Metadata DTImport "

    ''' <summary>
    ''' Applies whatever the shared import dialog collected, by source: an XML file, an RTF file, a
    ''' remote survey record, or elements picked from another database; then refreshes the display
    ''' of the current selection.
    ''' </summary>
    Public Sub ApplyImportValues()
        ' An XML file is stored for the selected list element, and the selection handler is called
        ' directly to redraw it.
        If (gfrmDTImport.SourceType = frmDT_Import.FileType.XML) Then
            Call InsertXML(gfrmDTImport.MetadataInfo)
            lvMetadata_SelectedIndexChanged(Nothing, Nothing)
        ElseIf (gfrmDTImport.SourceType = frmDT_Import.FileType.RTF) Then
            Dim sMetadataInfo As String
            sMetadataInfo = gfrmDTImport.MetadataInfo()
            ' Single quotes are doubled because the RTF is put into a SQL statement as a string
            ' literal.
            sMetadataInfo = sMetadataInfo.Replace("'", "''")
            Try

                ' Uses the selected tree node; if no node is selected, or the update fails, the
                ' same invalid-format message is shown.
                goMD_DB.ExecuteNonQuery(moMD_Queries.UpdateMetadataInfo(Me.tvMetaData.SelectedNode.Tag, "IC", sMetadataInfo))
                SetRtfInfo(Me.tvMetaData.SelectedNode.Tag)

            Catch ex As Exception
                ShowMsg(AppGeneral.MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End Try

        Else
            ' A selection count of -1 means every element in the source was chosen, so it is
            ' handled like a positive count.
            If (gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1) Then
                Me.Cursor = Cursors.WaitCursor
                ' With no source database chosen, the selection is treated as a survey id and the
                ' record is fetched from a remote web service as XML.
                If IsNothing(gfrmDTImport.GetLastSelectedDb) OrElse gfrmDTImport.GetLastSelectedDb = "" Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim sUrl As String = "http://www.internationalsurveynetwork.org/surveys/survey_view_ddi.php?ihsn=" & gfrmDTImport.GetSelections
                    Dim xdoc As New Xml.XmlDocument
                    ' External resolution is off and the DTD is ignored, so loading reads only the
                    ' XML body.
                    xdoc.XmlResolver = Nothing
                    Dim oReaderSettings As New Xml.XmlReaderSettings
                    oReaderSettings.DtdProcessing = Xml.DtdProcessing.Ignore
                    Using oReader As Xml.XmlReader = Xml.XmlReader.Create(sUrl, oReaderSettings)
                        xdoc.Load(oReader)
                    End Using
                    ' The namespace prefix is removed by plain text replacement and quotes are
                    ' doubled before the XML is stored as the selected source's metadata.
                    xdoc.InnerXml = xdoc.InnerXml.Replace("ddi:", "")
                    xdoc.InnerXml = xdoc.InnerXml.Replace("'", "''")
                    If Me.lvMetadata.SelectedItems.Count > 0 Then
                        goMD_DB.ExecuteNonQuery(moMD_Queries.UpdateMetadataInfo(Me.lvMetadata.SelectedItems(0).Tag, "S", xdoc.InnerXml))
                        SetMetadataInfo(Me.lvMetadata.SelectedItems(0).Tag)
                    End If
                    Me.Cursor = Cursors.Default
                Else
                    ' Otherwise the chosen elements are copied from the selected database file
                    ' using its table prefix.
                    Call InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)
                End If
                Me.Cursor = Cursors.Default
            End If
        End If
        ' Shows the current element again so the imported text is visible; the root tree node has
        ' nothing to show.
        Select Case meMetadataType
            Case AppGeneral.MetadataType.Indicator, AppGeneral.MetadataType.Map, AppGeneral.MetadataType.Source
                If Me.lvMetadata.SelectedItems.Count > 0 Then
                    SetMetadataInfo(Me.lvMetadata.SelectedItems(0).Tag)
                End If
            Case Else
                If Not IsNothing(Me.tvMetaData.SelectedNode) Then
                    If Me.tvMetaData.SelectedNode.Tag = -1 Then
                        Exit Sub
                    End If
                    SetRtfInfo(Me.tvMetaData.SelectedNode.Tag)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Saves imported XML for the selected list element and makes sure the element is linked to an
    ''' XSLT, creating a database XSLT from the template file when none is stored.
    ''' </summary>
    Private Sub InsertXML(ByVal sXML As String)
        Dim sMDType As String = ""
        Dim sElement As String = ""
        Dim dtXslt As DataTable
        Dim iXsltId As Integer = -1

        ' Needs a selected list item, because both the metadata update and the XSLT link use it.
        If Me.lvMetadata.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Select Case meMetadataType
            Case AppGeneral.MetadataType.Indicator
                sMDType = "I"
                sElement = "IND"
                ' Indicators and sources are updated by numeric id from the Tag, map layers by the
                ' layer name shown in the list.
                Call UpdateIndInfo(sXML, , Me.lvMetadata.SelectedItems(0).Tag)
            Case AppGeneral.MetadataType.Map
                sMDType = "A"
                sElement = "MAP"
                Call UpdateMapInfo(sXML, Me.lvMetadata.SelectedItems(0).Text)
            Case AppGeneral.MetadataType.Source
                sMDType = "S"
                sElement = "SRC"
                Call UpdateSourceInfo(sXML, , Me.lvMetadata.SelectedItems(0).Tag)
            Case Else

        End Select

        ' sElement stays empty for classification kinds, so no XSLT is linked for them.
        If Not sElement = "" Then
            dtXslt = goMD_DB.ExecuteDataset(moMD_Queries.GetXSLT(sElement)).Tables(0)
            If IsNothing(dtXslt) OrElse dtXslt.Rows.Count = 0 Then
                Dim xdoc As New Xml.XmlDocument
                If System.IO.File.Exists(gsFldrTemplates & "/Metadata/XSLT/" & sElement & ".xsl") Then
                    xdoc.Load(gsFldrTemplates & "/Metadata/XSLT/" & sElement & ".xsl")
                    Dim sXSLT As String = ""
                    sXSLT = xdoc.OuterXml
                    sXSLT = sXSLT.Replace("'", "''")
                    ' The template is read as XML, its quotes doubled for the SQL literal, and
                    ' stored so later displays find it in the database.
                    goMD_DB.ExecuteNonQuery(moMD_Queries.InsertXslt(sXSLT, sElement))
                    ' Reads the identity created by the insert just before on the same connection;
                    ' with no template file iXsltId stays -1.
                    iXsltId = goMD_DB.ExecuteScalar("SELECT @@Identity")
                End If
            Else
                iXsltId = dtXslt.Rows(0).Item("XSLT_NId")
            End If
        End If

        If Not iXsltId = -1 Then
            dtXslt = Nothing
            ' Looks up an existing link for this element so it is updated instead of inserted
            ' twice.
            dtXslt = goMD_DB.ExecuteDataset(moMD_Queries.GetXSLT(sMDType, Me.lvMetadata.SelectedItems(0).Tag)).Tables(0)

            If dtXslt.Rows.Count = 0 Then
                goMD_DB.ExecuteNonQuery(moMD_Queries.InsertElementXslt(Me.lvMetadata.SelectedItems(0).Tag, sMDType, iXsltId))
            Else
                goMD_DB.ExecuteNonQuery(moMD_Queries.UpdateElementXslt(Me.lvMetadata.SelectedItems(0).Tag, sMDType, iXsltId))
            End If
        End If
        dtXslt = Nothing
    End Sub

    ''' <summary>
    ''' Copies metadata text from another database file into this one, for all elements when the
    ''' count is -1 or for the given id list otherwise; elements are matched by global id for
    ''' indicators and by name for layers and classifications.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)
        Dim iIndex As Integer
        Dim dt As DataTable = New DataTable
        Dim sMetadataText As String = ""
        Dim dicValueMapper As New Dictionary(Of String, String)
        ' Opens the source database at the path picked in the import dialog, with its own query
        ' builder using the source prefix and the application language.
        Dim clsSrcDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "YOUR_DB_PASSWORD", "", "")
        Dim clsSrcQrs As New DI5_DAQuery.Queries
        clsSrcQrs.TablePrefix = sDGPrefix
        clsSrcQrs.Language = gsAppLngCode

        Select Case meMetadataType
            Case AppGeneral.MetadataType.Indicator
                Try
                    Dim dtSelection As DataTable
                    Dim drwSelection As DataRowCollection
                    If (iSelectionCount = -1) Then
                        dtSelection = clsSrcDB.ExecuteDataset(clsSrcQrs.Get_IndicatorInfo_Ids("", DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0)
                    Else
                        dtSelection = clsSrcDB.ExecuteDataset(clsSrcQrs.Get_IndicatorInfo_Ids(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0)
                    End If
                    drwSelection = dtSelection.Rows
                    SetProgressbar(0, drwSelection.Count)
                    For iIndex = 0 To drwSelection.Count - 1
                        ' Rows with empty or null metadata are skipped but still move the progress
                        ' bar.
                        If Not IsDBNull(drwSelection.Item(iIndex)("Indicator_Info")) AndAlso Not drwSelection.Item(iIndex)("Indicator_Info").ToString.Length = 0 Then
                            dicValueMapper = New Dictionary(Of String, String)
                            ' When gbPiSP2 is set, the matching target element is found and
                            ' ImportElement copies its icons, returning a map from old to new icon
                            ' references; otherwise the map stays empty.
                            If gbPiSP2 Then
                                dt = goMD_DB.ExecuteDataset(moMD_Queries.Get_IndicatorInfo_Ids("'" & drwSelection.Item(iIndex)("Indicator_GId").ToString & "'", DI5_DAQuery.Queries.IDType.GId, "", False)).Tables(0)
                                If dt.Rows.Count > 0 Then
                                    dicValueMapper = TALMENEX.clsIcons.ImportElement(drwSelection.Item(iIndex)("Indicator_NId"), dt.Rows(0)("Indicator_NId"), TALMENEX.clsIcons.ElementTypes.MetadataIndicator, clsSrcQrs, clsSrcDB, Me.moMD_Queries, goMD_DB)
                                End If
                            End If
                            sMetadataText = drwSelection.Item(iIndex)("Indicator_Info").ToString

                            ' Rewrites icon references in the text with the map, so the copied
                            ' text points at icons in the target database.
                            sMetadataText = TALMENEX.clsIcons.RenameIcons(sMetadataText, dicValueMapper)

                            ' Writes to the target indicator found by global id, not by the
                            ' source's numeric id, which can differ between databases.
                            Call UpdateIndInfo(sMetadataText, drwSelection.Item(iIndex)("Indicator_GId").ToString)
                        End If
                        ' Progress is set to the zero-based index, so the bar stops one short of
                        ' the count set by SetProgressbar before it is hidden.
                        goStatusBar.progressBar.Value = iIndex
                        Call GarbageCollector()
                    Next
                    goStatusBar.progressBar.Visible = False
                    drwSelection = Nothing
                    dtSelection.Dispose()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            Case AppGeneral.MetadataType.Map
                Try
                    Dim dtSelection As DataTable
                    Dim drwSelection As DataRowCollection
                    If (iSelectionCount = -1) Then
                        dtSelection = clsSrcDB.ExecuteDataset(clsSrcQrs.Get_Area_Map_LayerNames("")).Tables(0)
                    Else
                        dtSelection = clsSrcDB.ExecuteDataset(clsSrcQrs.Get_Area_Map_LayerNames(sSelectionNIDs)).Tables(0)
                    End If

                    drwSelection = dtSelection.Rows
                    SetProgressbar(0, drwSelection.Count)
                    For iIndex = 0 To drwSelection.Count - 1
                        If Not IsDBNull(drwSelection.Item(iIndex)("Metadata_Text")) AndAlso Not drwSelection.Item(iIndex)("Metadata_Text").ToString.Length = 0 Then
                            dicValueMapper = New Dictionary(Of String, String)
                            If gbPiSP2 Then
                                dt = goMD_DB.ExecuteDataset(moMD_Queries.DT_GetLayerNId("'" & drwSelection.Item(iIndex)("Layer_Name").ToString & "'")).Tables(0)
                                If dt.Rows.Count > 0 Then
                                    dicValueMapper = TALMENEX.clsIcons.ImportElement(drwSelection.Item(iIndex)("Layer_NId"), dt.Rows(0)("Layer_NId"), TALMENEX.clsIcons.ElementTypes.MetadataArea, clsSrcQrs, clsSrcDB, Me.moMD_Queries, goMD_DB)
                                End If
                            End If
                            sMetadataText = drwSelection.Item(iIndex)("Metadata_Text").ToString

                            sMetadataText = TALMENEX.clsIcons.RenameIcons(sMetadataText, dicValueMapper)

                            Call UpdateMapInfo(sMetadataText, drwSelection.Item(iIndex)("Layer_Name").ToString)
                        End If
                        goStatusBar.progressBar.Value = iIndex
                        Call GarbageCollector()
                    Next
                    goStatusBar.progressBar.Visible = False
                    drwSelection = Nothing
                    dtSelection.Dispose()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            ' Every other kind, sources included, is read as an indicator classification; the
            ' inner Select maps the kind to the type number that Get_IC_Info_Type expects, for
            ' example Source gives 4.
            Case Else
                Dim iType As Integer
                Select Case meMetadataType
                    Case AppGeneral.MetadataType.Sector
                        iType = "0"
                    Case AppGeneral.MetadataType.Goal
                        iType = 1
                    Case AppGeneral.MetadataType.CF
                        iType = 2
                    Case AppGeneral.MetadataType.Theme
                        iType = 3
                    Case AppGeneral.MetadataType.Source
                        iType = 4
                    Case AppGeneral.MetadataType.Institution
                        iType = 5
                    Case AppGeneral.MetadataType.Convention
                        iType = 6
                    Case Else

                End Select
                Try
                    Dim dtSelection As DataTable
                    Dim drwSelection As DataRowCollection
                    If (iSelectionCount = -1) Then
                        dtSelection = clsSrcDB.ExecuteDataset(clsSrcQrs.Get_IC_Info_Type(iType, "", "")).Tables(0)
                    Else
                        dtSelection = clsSrcDB.ExecuteDataset(clsSrcQrs.Get_IC_Info_Type(iType, sSelectionNIDs, "")).Tables(0)
                    End If
                    drwSelection = dtSelection.Rows
                    SetProgressbar(0, drwSelection.Count)
                    For iIndex = 0 To drwSelection.Count - 1
                        If Not IsDBNull(drwSelection.Item(iIndex)("IC_Info")) AndAlso Not drwSelection.Item(iIndex)("IC_Info").ToString.Length = 0 Then
                            sMetadataText = drwSelection.Item(iIndex)("IC_Info").ToString
                            ' Only sources, type 4, have their icons copied and references
                            ' rewritten.
                            If (iType = 4) Then
                                dicValueMapper = New Dictionary(Of String, String)
                                If gbPiSP2 Then
                                    dt = goMD_DB.ExecuteDataset(moMD_Queries.Get_IC_NId("'" & drwSelection.Item(iIndex)("IC_Name").ToString & "'")).Tables(0)
                                    If dt.Rows.Count > 0 Then
                                        dicValueMapper = TALMENEX.clsIcons.ImportElement(drwSelection.Item(iIndex)("IC_NId"), dt.Rows(0)("IC_NId"), TALMENEX.clsIcons.ElementTypes.MetadataSource, clsSrcQrs, clsSrcDB, Me.moMD_Queries, goMD_DB)
                                    End If
                                End If

                                sMetadataText = TALMENEX.clsIcons.RenameIcons(sMetadataText, dicValueMapper)
                            End If
                            ' All classification kinds are written through UpdateSourceInfo, which
                            ' updates by classification name whatever the kind.
                            Call UpdateSourceInfo(sMetadataText, drwSelection.Item(iIndex)("IC_Name").ToString)
                        End If
                        goStatusBar.progressBar.Value = iIndex
                        Call GarbageCollector()
                    Next
                    goStatusBar.progressBar.Visible = False
                    drwSelection = Nothing
                    dtSelection.Dispose()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

        End Select
        ' The source connection is closed once, after whichever branch ran.
        clsSrcDB.Dispose()
        clsSrcQrs = Nothing
    End Sub

    ''' <summary>
    ''' Updates an indicator's metadata after RemoveQuotes, matched by global id when one is given
    ''' and otherwise by numeric id; callers in this form ignore the returned value.
    ''' </summary>
    Public Function UpdateIndInfo(ByVal sInfo As String, Optional ByVal sIndGID As String = "", Optional ByVal iIndNId As Integer = -1) As Integer
        If sIndGID.Length > 0 Then
            goMD_DB.ExecuteNonQuery(moMD_Queries.DB_Update_Indicator_Info(RemoveQuotes(sInfo), sIndGID, DI5_DAQuery.Queries.IDType.GId))
        Else
            goMD_DB.ExecuteNonQuery(moMD_Queries.DB_Update_Indicator_Info(RemoveQuotes(sInfo), iIndNId, DI5_DAQuery.Queries.IDType.NId))
        End If
    End Function

    ''' <summary>
    ''' Updates a classification's metadata, by name when one is given and otherwise by numeric id;
    ''' it is used for sources and, in imports, for every classification kind.
    ''' </summary>
    Public Function UpdateSourceInfo(ByVal sInfo As String, Optional ByVal sSrcName As String = "", Optional ByVal iSrcNId As Integer = -1) As Integer
        If sSrcName.Length > 0 Then
            goMD_DB.ExecuteNonQuery(moMD_Queries.DB_Update_IC_Info(RemoveQuotes(sInfo), sSrcName, DI5_DAQuery.Queries.IDType.Name))
        Else
            goMD_DB.ExecuteNonQuery(moMD_Queries.DB_Update_IC_Info(RemoveQuotes(sInfo), iSrcNId, DI5_DAQuery.Queries.IDType.NId))
        End If
    End Function

    ''' <summary>
    ''' Updates a map layer's metadata, matched by layer name.
    ''' </summary>
    Public Function UpdateMapInfo(ByVal sInfo As String, ByVal sLyrName As String) As Integer
        goMD_DB.ExecuteNonQuery(moMD_Queries.DB_Update_AreaMap_Info(RemoveQuotes(sInfo), sLyrName))
    End Function

    ''' <summary>
    ''' Saves every icon stored for an element into gsFldrTemp, each named by its icon id with the
    ''' icon type as the extension.
    ''' </summary>
    Private Function LoadImage(ByVal sElementId As String, ByVal sImageType As String)
        Dim oImageAdapter As OleDb.OleDbDataAdapter
        Dim oImagedataset As DataSet

        Try
            ' The OleDb placeholders are positional, so the parameters must be added in the order
            ' element type, then element id.
            oImageAdapter = New OleDbDataAdapter("Select Element_Icon,Icon_NId,Icon_Type,Element_NId,Icon_Dim_W,Icon_Dim_H  from " & moMD_Queries.TablePrefix & "Icons where Element_Type = ? and Element_NId = ?", goMD_DB.GetConnection)
            oImageAdapter.SelectCommand.Parameters.AddWithValue("@Element_Type", sImageType)
            oImageAdapter.SelectCommand.Parameters.AddWithValue("@Element_NId", CInt(sElementId))

            oImagedataset = New DataSet
            oImageAdapter.Fill(oImagedataset)
            If oImagedataset.Tables.Count > 0 AndAlso oImagedataset.Tables(0).Rows.Count > 0 Then
                Dim iRowCount As Integer
                For iRowCount = 0 To oImagedataset.Tables(0).Rows.Count - 1
                    ' Column 0 is the image bytes, 1 the icon id and 2 the icon type, following
                    ' the order of the SELECT list.
                    Dim em() As Byte = oImagedataset.Tables(0).Rows(iRowCount).Item(0)
                    Dim imgStream As New MemoryStream(em)
                    Dim img As Image = Image.FromStream(imgStream)
                    img.Save(gsFldrTemp + "/" + oImagedataset.Tables(0).Rows(iRowCount).Item(1).ToString + "." + oImagedataset.Tables(0).Rows(iRowCount).Item(2))
                    imgStream.Dispose()
                Next
            End If
        Catch

        Finally
            ' Disposes the adapter and dataset whether or not the query or the image decoding
            ' failed; errors inside the Try are dropped.
            If Not IsNothing(oImageAdapter) Then
                oImageAdapter.Dispose()
                oImageAdapter = Nothing
            End If
            If Not IsNothing(oImagedataset) Then
                oImagedataset.Dispose()
                oImagedataset = Nothing
            End If
        End Try

    End Function

#End Region


End Class
