' Runs the data-entry step for time periods. It pairs a list of every time period in the open
' database (available) with the user's chosen periods (selected). The selected list is mirrored in
' goUserSelection.Time as a comma-separated string of TimePeriod_NID values: every add path
' (highlight, all, drag, autoselect) goes through AddToList, and removals rebuild that string from
' lstSel. Insert, update and delete go through database_entry. After a database change,
' FormatListViews reloads the available list and empties the selected one, and AddSelections then
' refills the selected list from goUserSelection.Time. ActivateForm configures goDE_Queries before
' any of this can query.
Option Explicit On 

Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibBAL
Imports DI5_MessageBox
Public Class frmDE_Time
    Inherits RTLForm      'System.Windows.Forms.Form
    Private moDA_Ind As System.Data.OleDb.OleDbDataAdapter
    Private moDS_Ind As System.Data.DataSet
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Permission flag read in ActivateForm from DE_Usermanagement_setting for this form's name; it
    ''' enables New, Edit, Delete and LookIn, and the Delete handler exits early when it is False.
    ''' </summary>
    Dim mbUserManagment As Boolean
    ''' <summary>
    ''' Created once on the first ApplyLanguageSettings call and reused, so repeated language
    ''' changes only replace the tooltip texts.
    ''' </summary>
    Private moToolTip As ToolTip
    ''' <summary>
    ''' While True, database_entry skips its "already exists" warning, so a bulk LookIn import
    ''' passes over duplicates silently instead of prompting once per duplicate.
    ''' </summary>
    Private mbLookinSelected As Boolean = False	'to check whether method is called from LookIn
#Region "Public Methods"
    Public Sub New()
        InitializeComponent()
        ' In right-to-left mode the layout is mirrored, and the arrow images are rotated in place
        ' so they still point toward the list they move items to; this runs once, in the
        ' constructor.
        If gbRTL = True Then
            Mirrored = gbRTL
            btnSelectHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAutoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRmvHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL

            Splitter1.Mirrored = gbRTL

        End If
    End Sub
    ''' <summary>
    ''' Set True only for the span of ActivateForm.
    ''' </summary>
    Dim bProcessing As Boolean = False	'to restrict from processing entries
    Dim iLoadingPos As Integer
    ''' <summary>
    ''' Declared WithEvents so the dialog's dateAdded and DateEdited events reach the handlers
    ''' below; a fresh instance replaces it on each New or Edit click.
    ''' </summary>
    Private WithEvents mfrmAddDate As FrmDE_AddDate

#End Region

    ''' <summary>
    ''' Bound to Activated rather than Load, so every time the form becomes active both lists are
    ''' rebuilt from the database and goUserSelection.Time; with no open database nothing is loaded.
    ''' </summary>
    Private Sub frmTime_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        If goDE_DB Is Nothing Then
            Exit Sub
        End If
        Me.Refresh()
        CustomizeScreen()
        ActivateForm()
        ApplyUserPreferences()
        Me.ResumeLayout()
    End Sub

    Private Sub frmTime_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' A minimized form reports zero width, and halving it would collapse the panels, so
        ' resizing is skipped.
        If Me.Width <= 0 Then Exit Sub
        ' "/" yields a Double that is rounded when assigned, e.g. width 801 gives 400.5, stored as
        ' 400 by round-half-to-even.
        pnlAvl.Width = Me.Width / 2
        pnlSel.Width = Me.Width / 2
        lstAvl.Refresh()
        lstAvl.Columns(0).Width = lstAvl.Width
        lstSel.Refresh()
        lstSel.Columns(0).Width = lstSel.Width
    End Sub

    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint
        SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)
    End Sub

    ''' <summary>
    ''' Autoselect replaces the current selection with the periods returned for the user's
    ''' indicators and/or areas; the flags default to True when the option dialog is not shown.
    ''' </summary>
    Private Sub btnAutoselect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAutoselect.Click
        Dim bIndicator As Boolean = True ' Default TRUE
        Dim bArea As Boolean = True ' Default TRUE

        If gbUseAutoselect = True Then
            ' The dialog only appears when there are areas or indicators to choose between;
            ' cancelling it leaves the selection unchanged.
            If (goUserSelection.Areas.Length() > 0 OrElse goUserSelection.Indicators.Length > 0) Then
                Dim frmTemp As New frmDE_Autoselect
                frmTemp.AutoSelect = Me.Name
                frmTemp.ShowDialog()

                bIndicator = frmTemp.Indicator 'Defaults set to: TRUE
                bArea = frmTemp.Area 'Defaults set to: TRUE
                If frmTemp.[Continue] = False Then
                    frmTemp.Dispose()
                    Exit Sub
                End If

                frmTemp.Dispose()
            End If
        End If

        ' Clears lstSel and goUserSelection.Time first, so the result replaces the selection
        ' rather than merging with it; a NID returned twice is then skipped by AddToList's
        ' duplicate check.
        btnRemoveAll_Click(Nothing, Nothing)

        Me.Cursor = Cursors.WaitCursor

        For Each oRowView As DataRowView In ExecuteMethod("Time_GetAutoSelect", bIndicator, bArea)
            AddToList(True, oRowView("TimePeriod_NID").ToString(), oRowView("TimePeriod").ToString(), True)
        Next

        ShowCount()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies the highlighted available periods into the selected list; they stay in lstAvl, and
    ''' any NID already in goUserSelection.Time is skipped.
    ''' </summary>
    Sub Add_Highlighted(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lstAvl.DoubleClick, btnSelectHighlighted.Click

        Me.Cursor = Cursors.WaitCursor

        For Each olvItem As ListViewItem In lstAvl.SelectedItems
            AddToList(True, olvItem.Tag.ToString(), olvItem.Text, True)
        Next
        gbde_Selectionchange = True
        ShowCount()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same as Add_Highlighted but for every available item, so periods already selected are not
    ''' added twice.
    ''' </summary>
    Public Sub Add_All(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Me.Cursor = Cursors.WaitCursor

        For Each olvItem As ListViewItem In lstAvl.Items
            AddToList(True, olvItem.Tag.ToString(), olvItem.Text, True)
        Next
        gbde_Selectionchange = True
        ShowCount()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub mnuClearHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles lstSel.DoubleClick, btnRmvHighlighted.Click
        RemoveFromSelected()
    End Sub

    ''' <summary>
    ''' Passing False empties both lstSel and goUserSelection.Time in one step.
    ''' </summary>
    Private Sub btnRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnRemoveAll.Click
        RemoveFromSelected(False)
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        'Added the subroutine to trap the click event of the toolbar to do the processing desired.

        Select Case iButtonLocation
            ' The dialog result is not read here; a new date arrives through the dateAdded event
            ' handled below.
            Case DI5_ToolBar.clsButton.ButtonTypes.New_button
                gbDE_AppSaved = False
                mfrmAddDate = New FrmDE_AddDate
                mfrmAddDate.ShowDialog()

            Case DI5_ToolBar.clsButton.ButtonTypes.Edit_button
                gbDE_AppSaved = False
                ' Only the first highlighted item is edited; its Tag holds the TimePeriod_NID as a
                ' string, converted with CInt and returned later through DateEdited as p_Index.
                If lstAvl.SelectedItems.Count <= 0 Then Exit Sub
                mfrmAddDate = New FrmDE_AddDate
                With mfrmAddDate
                    .CurrentDate = lstAvl.SelectedItems(0).Text
                    .CurrentIndex = CInt(lstAvl.SelectedItems(0).Tag)
                    .ShowDialog()
                End With

            Case DI5_ToolBar.clsButton.ButtonTypes.Save_button
                ' A NEW database is saved through a Save dialog limited to .mdb files; the default
                ' file name is the selected database name up to its first dot, e.g. "Sample.mdb"
                ' becomes "Sample".
                If gsCurrentDE_Operation.ToUpper = "NEW" Then
                    gfrmMain.savetplFile.InitialDirectory = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
                    gfrmMain.savetplFile.FileName = goUserSelection.SelectedDbName.Substring(0, goUserSelection.SelectedDbName.IndexOf("."))
                    gfrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
                    If gfrmMain.savetplFile.ShowDialog() = DialogResult.OK Then
                        If gfrmMain.savetplFile.FileName = "" Then
                            Exit Sub
                        Else
                            ' The operation switches to OPEN before saving, so later Save clicks
                            ' call DE_SaveData() directly without prompting for a path.
                            gsCurrentDE_Operation = "OPEN"
                            DE_SaveData(gfrmMain.savetplFile.FileName)
                        End If
                    Else
                        Exit Sub
                    End If
                ElseIf gsCurrentDE_Operation.ToUpper = "OPEN" Then
                    DE_SaveData()
                End If

            Case DI5_ToolBar.clsButton.ButtonTypes.Delete_button
                If Not mbUserManagment Then Exit Sub

                gbDE_AppSaved = False
                If lstAvl.SelectedItems.Count > 0 Then
                    ' Closing the message box without answering (None) is treated the same as No.
                    Dim oResult As frmMessage.Msg_Buttons = ShowMsg(MessageStrings.Confirm_to_delete, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True)
                    If oResult = frmMessage.Msg_Buttons.No Or oResult = frmMessage.Msg_Buttons.None Then Exit Sub
                    Me.Cursor = Cursors.WaitCursor
                    ' The deletion runs first, then the available list is reloaded and lstSel
                    ' emptied, the selected list is refilled from goUserSelection.Time, and the
                    ' string is rewritten from lstSel so it holds only NIDs that came back from
                    ' Time_GetSelections.
                    database_entry(mQueryType.Delete)
                    FormatListViews()
                    Threading.Thread.Sleep(100)
                    AddSelections()
                    UpdateUserSelectionsForTime()
                    Me.Cursor = Cursors.Default
                End If

            Case DI5_ToolBar.clsButton.ButtonTypes.Print_button
                If lstSel.Items.Count <= 0 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                ' Printing exports the selected list as a PDF; nothing happens when the list is
                ' empty.
                ExportData.ExportDataValues(lstSel, ExportData.DI5ExportType.PDF)
                Me.Cursor = Cursors.Default

            Case DI5_ToolBar.clsButton.ButtonTypes.LOOKIN
                gbDE_AppSaved = False
                ' The shared LookIn form is told which screen opened it; the chosen values come
                ' back through ApplyImportValues.
                gfrmDELookin.SetCallingForm = "frmde_time"
                gfrmDELookin.ShowDialog(Me)
                Me.Refresh()

            Case DI5_ToolBar.clsButton.ButtonTypes.ExportCurrent
                If lstSel.Items.Count = 0 Then Exit Sub
                Dim ofrmExport As New frmExportOptions
                ofrmExport.ShowDialog()
                Me.Refresh()
                If ofrmExport.IsCanceled = False Then
                    Me.Cursor = Cursors.WaitCursor
                    ' XML export also receives a DataTable of NID and text built from the selected
                    ' list; the other formats take only the list view.
                    If ofrmExport.GetExportOption = ExportData.DI5ExportType.XML Then
                        ExportData.ExportDataValues(lstSel, ofrmExport.GetExportOption, "", True, GetDTFromList(lstSel))
                    Else
                        ExportData.ExportDataValues(lstSel, ofrmExport.GetExportOption)
                    End If

                    Me.Cursor = Cursors.Default
                End If
                ofrmExport.Dispose()

        End Select

    End Sub

    Private Sub pnlSel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlSel.Resize, pnlAvl.Resize
        ResizeColumnWidths()
    End Sub

    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        Dim olvCol As ListView.SelectedListViewItemCollection
        Dim oItem As ListViewItem
        Dim sValue As String

        ' A drag started in lstAvl carries its SelectedItems collection; data in any other first
        ' format fails the TryCast and the drop is ignored.
        olvCol = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If olvCol Is Nothing Then Exit Sub

        For Each oItem In olvCol
            sValue = oItem.SubItems(0).Text 'because we are dragging from the Available list.
            ' Drops reuse AddToList with duplicate checking, so dragging an already-selected
            ' period adds nothing.
            AddToList(True, oItem.Tag.ToString(), sValue, True)
        Next
    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        'This does not work; the idea is that if the user is pressing
        ' the control key, then force a COPY, which is what we want to do; 
        ' otherwise, force the default action - move   
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If

        Else
            e.Effect = DragDropEffects.All
        End If

    End Sub

    ''' <summary>
    ''' DoDragDrop returns only after the drop finishes, so ShowCount here already counts items
    ''' added by lstSel_DragDrop.
    ''' </summary>
    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        gbde_Selectionchange = True
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
        ShowCount()
    End Sub

    ''' <summary>
    ''' Applies the gradient styles to the toolbar strip and to the header panels of both lists.
    ''' </summary>
    Private Sub CustomizeScreen()
        ' The BACKGROUND of pnlTop now gets it from pnlToolBarTop gradient, not the 'gradient':
        SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1)

        SetSplitters(Me)

        SetControlGradientEffect(pnlAvlTop, GRAD_EffectFor.BACKGROUND)
        SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlAvlGrad2, GRAD_EffectFor.BOTTOM_LINE2)

        SetControlGradientEffect(pnlSelTop, GRAD_EffectFor.BACKGROUND)
        SetControlGradientEffect(pnlSelGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlSelGrad2, GRAD_EffectFor.BOTTOM_LINE2)

    End Sub

    ''' <summary>
    ''' With bChangeData False only language, toolbar and permission state are refreshed, and the
    ''' lists are left as they are.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        'Load the time data and user selections for first time 
        bProcessing = True
        ' The table prefix is the data prefix up to the first underscore, e.g. "UT_Data_" gives
        ' "UT", and the language drops its first character, e.g. "_en" gives "en"; both must be
        ' set before FormatListViews queries through goDE_Queries.
        goDE_Queries.TablePrefix = goUserSelection.DataPrefix.Substring(0, goUserSelection.DataPrefix.IndexOf("_"))
        goDE_Queries.Language = goUserSelection.DefaultLanguage.Substring(1)

        'Get the user management setting wether the update operations is permitted.
        mbUserManagment = DE_Usermanagement_setting(Me.Name)

        ApplyLanguageSettings()
        If bChangeData Then
            FormatListViews()
            If goUserSelection.Time.Length > 0 Then
                'Add for selected Time periods of UserSelection
                AddSelections()
            End If
        End If

        SetDEToolBar(DI5_ToolBar1)

        'Disable the user management screen buttons if update opertion is not permitted.
        EnableDisableToolBar()

        bProcessing = False
    End Sub

    ''' <summary>
    ''' Edit buttons follow the permission flag. Save is enabled only for an offline database. Cut,
    ''' copy, paste, portal and delink are always disabled. diMet_LoadToolBarButtons applies the
    ''' states after they are set.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, mbUserManagment)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, mbUserManagment)

            If geDBLocation = DBLocation.offline Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, True)
            Else
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            End If

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, mbUserManagment)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExportCurrent, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.LOOKIN, mbUserManagment)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Portal, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.tlbDelink, False)
            .diMet_LoadToolBarButtons()
        End With
        ' Finish is disabled because its click handler on this form does nothing.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    ''' <summary>
    ''' Reapplies font, right-to-left mirroring, panel captions and button tooltips from the current
    ''' language file.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        'code to be executed each time a user changes the language............
        'For Languages which are based on different fonts, there is a different font defined in the 
        'Language texts for each screen
        ''remember that this XMLdoc is reused below, in constructing tooltips. 
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile()
        ApplyFont(Me)
        pnlAvl.Mirrored = gbRTL
        pnlSel.Mirrored = gbRTL
        pnlAvlTop.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL
        pnlContent.Mirrored = gbRTL
        lstAvl.Mirrored = gbRTL
        lstSel.Mirrored = gbRTL


        SetLabelPanel(lblPanAvl, "AVAILABLE")
        SetLabelPanel(lblPanSel, "SELECTED")


        If moToolTip Is Nothing Then moToolTip = New ToolTip
        moToolTip.SetToolTip(btnSelectHighlighted, GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED"))
        moToolTip.SetToolTip(btnSelectAll, GetLngStringValue(xmlDoc, "SELECTALL"))
        moToolTip.SetToolTip(btnAutoselect, GetLngStringValue(xmlDoc, "AUTOSELECT"))
        moToolTip.SetToolTip(btnRmvHighlighted, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
        moToolTip.SetToolTip(btnRemoveAll, GetLngStringValue(xmlDoc, "REMOVEALL"))

        xmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Sets the window title, the step caption, and the navigation bar's form list and texts from
    ''' the language file.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim lngDoc As Xml.XmlDocument = GetLanguageFile
        Me.Text = "Data Entry - Time Entry"
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(lngDoc, "DE_STEP_3")
        uc_DI5_NavigationBar1.diprop_SetForms = garrDEForms
        SetNavigationBarText(lngDoc, uc_DI5_NavigationBar1)
        lngDoc = Nothing
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' The next form is found by this form's name within garrDEForms.
        FindAndDisplayThisAppForm("DE", GetNavigationForm(garrDEForms, Me.Name, "NEXT"))
        Me.Refresh()
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim result As frmMessage.Msg_Buttons

        ' Only a Yes answer closes the data-entry session by removing the currently selected main
        ' tab page.
        result = ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True)
        If result = frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        Else
            Exit Sub
        End If


    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DE", GetNavigationForm(garrDEForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked


    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DE", sFormName)
    End Sub

#Region "Private Methods"
    ''' <summary>
    ''' Inserts each comma-separated value chosen in LookIn as a new time period, moving the
    ''' progress bar from 0 to count−1; a selections count of -1 is also accepted as having
    ''' selections.
    ''' </summary>
    Public Sub ApplyImportValues()
        Try
            Dim i As Integer
            Dim words() As String

            mbLookinSelected = True
            If gfrmDELookin.GetSelectionsCount() > 0 Or gfrmDELookin.GetSelectionsCount = -1 Then
                Me.Cursor = Cursors.WaitCursor
                words = gfrmDELookin.GetSelections().Split(",")
                SetProgressbar(0, words.Length - 1)
                For i = 0 To words.Length - 1
                    ' The index argument is not used for inserts; values whose text already exists
                    ' in lstAvl are skipped without a warning because mbLookinSelected is True.
                    database_entry(mQueryType.Insert, words(i), 1)
                    goStatusBar.progressBar.Value = i
                Next
                FormatListViews()
                AddSelections()
                mbLookinSelected = False
            End If
        Catch ex As Exception
            ' After an error the lists are still rebuilt, so periods inserted before the failure
            ' show up.
            ShowErrorMessage(ex)
            FormatListViews()
            AddSelections()
        Finally
            mbLookinSelected = False
            goStatusBar.progressBar.Visible = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds lstAvl from the GetTimePeriod query and leaves lstSel empty; callers follow it with
    ''' AddSelections to restore the selection.
    ''' </summary>
    Private Sub FormatListViews()

        SetlistCaption()
        lstAvl.ContextMenu = gfrmMain.mnu_CtxAvl
        lstSel.ContextMenu = gfrmMain.mnu_CtxSel

        lstAvl.HideSelection = False
        lstSel.HideSelection = False

        ' Multiplying by 0.5 gives a Double that is rounded to the integer panel width.
        pnlAvl.Width = Me.Width * 0.5
        lstAvl.Columns(0).Width = lstAvl.Width - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
        lstSel.Columns(0).Width = lstSel.Width - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth

        lstAvl.Items.Clear()
        lstSel.Items.Clear()

        Dim sSql As String = goDE_Queries.GetTimePeriod()
        Dim lstItem As ListViewItem

        For Each oRowView As DataRowView In goDE_DB.ExecuteDataset(sSql).Tables(0).DefaultView
            lstItem = New ListViewItem

            lstItem.Text = oRowView("TimePeriod").ToString()
            ' The NID is kept in Tag as a string; AddToList, the Edit and Delete paths and
            ' GetDTFromList all read it from there.
            lstItem.Tag = oRowView("TimePeriod_NID").ToString()
            lstAvl.Items.Add(lstItem)
            lstItem.ImageIndex = 5
            lstItem = Nothing
        Next
        ShowCount()
        ResizeColumnWidths()
    End Sub

    ''' <summary>
    ''' Sets both column headers from the language file and gives the selected list its configured
    ''' HTML background colour.
    ''' </summary>
    Private Sub SetlistCaption()
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile()

        lstAvl.Columns(0).Text = GetLngStringValue(xmlDoc, "TIMEPERIOD")
        lstSel.Columns(0).Text = GetLngStringValue(xmlDoc, "TIMEPERIOD")

        lstSel.BackColor = ColorTranslator.FromHtml(gsSelListBGColor)
        xmlDoc = Nothing
    End Sub


    ''' <summary>
    ''' The available column fills its panel width. The selected column leaves room for a scrollbar
    ''' only when it has items, plus 5 pixels, e.g. panel 300 with a 17-pixel scrollbar gives 278,
    ''' or 295 when empty. Any exception while resizing is caught and ignored.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        Dim iScrollbarWidth As Integer = 0
        Try
            If lstAvl.Columns.Count > 0 Then
                iScrollbarWidth = 0
                If lstAvl.Items.Count() > 0 Then iScrollbarWidth = SystemInformation.VerticalScrollBarWidth
                lstAvl.Columns(0).Width = pnlAvl.Width
            End If
            If lstSel.Columns.Count > 0 Then
                iScrollbarWidth = 0
                If lstSel.Items.Count() > 0 Then iScrollbarWidth = SystemInformation.VerticalScrollBarWidth
                lstSel.Columns(0).Width = pnlSel.Width - (iScrollbarWidth + 5)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Refills lstSel with rows from Time_GetSelections for the NIDs in goUserSelection.Time.
    ''' </summary>
    Private Sub AddSelections()

        If goUserSelection.Time.Length = 0 Then Exit Sub


        For Each oRowView As DataRowView In ExecuteMethod("Time_GetSelections", goUserSelection.Time)
            ' Passing False adds each row even though its NID is already in goUserSelection.Time,
            ' and leaves that string unchanged.
            AddToList(True, oRowView("TimePeriod_NID").ToString(), oRowView("TimePeriod").ToString(), False)


        Next

        ShowCount()
    End Sub

    ''' <summary>
    ''' Adds one period to lstSel (p_SelectedList True) or lstAvl (False). Only a new selection is
    ''' checked against goUserSelection.Time and appended to it. E.g. with Time "3,7", adding "7"
    ''' does nothing, while adding "9" shows the item and makes Time "3,7,9".
    ''' </summary>
    Private Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_TimePeriodNID As String, ByVal p_TimePeriod As String, Optional ByVal p_NewSelections As Boolean = True) '
        Dim lvItem As ListViewItem
        Dim bAdd As Boolean = True
        Dim Words() As String

        Words = Split(goUserSelection.Time, ",")


        ' Array.IndexOf matches whole strings exactly, so "7" matches only the element "7" and
        ' never "17" or " 7".
        If p_SelectedList = True AndAlso (Array.IndexOf(Words, p_TimePeriodNID) > -1) Then
            If p_NewSelections Then bAdd = False
        End If

        If bAdd Then
            lvItem = New ListViewItem
            lvItem.Tag = p_TimePeriodNID
            lvItem.ImageIndex = 5

            lvItem.Text = p_TimePeriod

            If p_SelectedList = True Then ' Add to Selected List
                lstSel.Items.Add(lvItem)
            Else                       ' Add to Available List
                lstAvl.Items.Add(lvItem)
            End If
            lvItem = Nothing


            ' Set whenever any item is added to either list, including rows restored by
            ' AddSelections.
            gbChangeDataview = True
            If p_SelectedList = True Then ' To update the User Selection Variable
                If p_NewSelections = True Then
                    If goUserSelection.Time.Length > 0 Then goUserSelection.Time = goUserSelection.Time & ","
                    goUserSelection.Time = goUserSelection.Time & p_TimePeriodNID
                End If
            End If
        End If
        lvItem = Nothing
        Words = Nothing
    End Sub

    ''' <summary>
    ''' Builds the table from lstSel's items in display order. Each string Tag is converted to Int32
    ''' for the primary key column, so a duplicate NID would make Rows.Add throw.
    ''' </summary>
    Private Function GetDTFromList(ByVal oLstView As ListView) As DataTable
        Dim iIndex As Integer
        Dim prims(0) As DataColumn
        Dim dtTable As DataTable = New DataTable
        With dtTable
            prims(0) = .Columns.Add("TimePeriod_NId", GetType(System.Int32))
            prims(0).Unique = True
            .PrimaryKey = prims
            .Columns.Add("TimePeriod", GetType(System.String))
        End With

        For iIndex = 0 To lstSel.Items.Count - 1
            Dim dtrNew As DataRow = dtTable.NewRow
            dtrNew.Item("TimePeriod_NId") = lstSel.Items(iIndex).Tag
            dtrNew.Item("TimePeriod") = lstSel.Items(iIndex).Text
            dtTable.Rows.Add(dtrNew)
        Next

        ' AcceptChanges marks the rows unchanged, and the table is placed in a DataSet before
        ' being returned.
        dtTable.AcceptChanges()
        Dim ds As New DataSet
        ds.Tables.Add(dtTable)
        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' By default removes only the highlighted selected items and rebuilds goUserSelection.Time
    ''' from what remains; with False it clears both the list and the string.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        ' Remove Items from the Selected List
        Dim oItem As ListViewItem
        If bHighlighted = True Then
            For Each oItem In lstSel.SelectedItems
                oItem.Remove()
            Next
            UpdateUserSelectionsForTime()
        Else
            goUserSelection.Time = ""
            lstSel.Items.Clear()
        End If

        ShowCount()

        gbChangeDataview = True
        gbde_Selectionchange = True
    End Sub

    ''' <summary>
    ''' Rewrites goUserSelection.Time as the comma-joined Tags of lstSel in list order, e.g. items
    ''' tagged 3 and 9 give "3,9", and an empty list gives "".
    ''' </summary>
    Private Sub UpdateUserSelectionsForTime()
        Dim oItem As ListViewItem

        goUserSelection.Time = ""
        For Each oItem In lstSel.Items
            If goUserSelection.Time.Length > 0 Then goUserSelection.Time = goUserSelection.Time & ","
            goUserSelection.Time = goUserSelection.Time & oItem.Tag.ToString()
        Next
    End Sub

    ''' <summary>
    ''' With bReturn True it returns the available count without touching the labels; otherwise it
    ''' updates both panel captions, showing counts only for non-empty lists, and returns 0.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer
        If bReturn Then
            Return lstAvl.Items.Count
        End If

        If lstAvl.Items.Count() > 0 Then
            SetLabelPanel(lblPanAvl, "AVAILABLE", lstAvl.Items.Count())
        Else
            SetLabelPanel(lblPanAvl, "AVAILABLE")
        End If

        If lstSel.Items.Count > 0 Then
            SetLabelPanel(lblPanSel, "SELECTED", lstSel.Items.Count())
        Else
            SetLabelPanel(lblPanSel, "SELECTED")
        End If

    End Function

    Private Sub frmDE_AddDate_dateAdded(ByVal p_value As String) Handles mfrmAddDate.dateAdded
        ' The lists are rebuilt only when the insert actually ran; a duplicate makes
        ' database_entry return False.
        If database_entry(mQueryType.Insert, p_value, 1) Then
            FormatListViews()
            AddSelections()
        End If
    End Sub


    ''' <summary>
    ''' Always rebuilds both lists, even when database_entry rejected the edited value as a
    ''' duplicate.
    ''' </summary>
    Private Sub frmDE_AddDate_DateEdited(ByVal p_Value As String, ByVal p_Index As Integer) Handles mfrmAddDate.DateEdited
        database_entry(mQueryType.Update, p_Value, p_Index)
        FormatListViews()
        AddSelections()

    End Sub

    ''' <summary>
    ''' Returns True after running the statement. For Insert and Update, text already present in
    ''' lstAvl aborts with False. Saving an edit without changing the text is also rejected, because
    ''' the item's own text is found in the list. Delete removes every highlighted available period
    ''' by its NID.
    ''' </summary>
    Private Function database_entry(ByVal querytype As mQueryType, Optional ByVal p_value As String = "", Optional ByVal p_Index As Integer = 0) As Boolean
        Dim IsValueInsert As Boolean = True
        'Check for Value To insert/update
        If querytype = mQueryType.Insert Or querytype = mQueryType.Update Then
            For Each oItem As ListViewItem In lstAvl.Items
                If p_value = oItem.Text Then
                    If Not (mbLookinSelected) Then
                        ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True)
                    End If
                    IsValueInsert = False
                    ' Exit Function returns the function's default value False, since the return
                    ' value was never assigned.
                    Exit Function
                End If
            Next
        End If

        Dim strSQL As String
        Select Case querytype

            Case mQueryType.Insert
                strSQL = goDE_Queries.DB_InsertUpdate_Time(DI5_DAQuery.Queries.QueryType.Insert, p_value, "")
                goDE_DB.ExecuteNonQuery(strSQL)
                ' The transaction log is truncated after each statement, including once per
                ' deleted row.
                TruncateTransactionLog()

            Case mQueryType.Update
                strSQL = goDE_Queries.DB_InsertUpdate_Time(DI5_DAQuery.Queries.QueryType.Update, p_value, p_Index)
                goDE_DB.ExecuteNonQuery(strSQL)
                TruncateTransactionLog()

            Case mQueryType.Delete
                Dim i As Integer
                For i = 0 To lstAvl.SelectedItems.Count - 1
                    strSQL = goDE_Queries.Delete_Time(CInt(lstAvl.SelectedItems(i).Tag))
                    goDE_DB.ExecuteNonQuery(strSQL)
                    TruncateTransactionLog()
                Next
        End Select
        Return IsValueInsert
    End Function

    ''' <summary>
    ''' Delete in the available list follows the toolbar Delete path, with its permission check and
    ''' confirmation. Delete or Enter in the selected list removes highlighted items, Enter in the
    ''' available list adds them, and Ctrl+A highlights every item in whichever list raised the
    ''' event.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSel.KeyUp, lstAvl.KeyUp
        Select Case e.KeyCode
            Case Keys.Delete
                'Add and Replace toolbar buttons replaced with Delete select, Clear one and
                'Add toolbar buttons.
                If CType(sender, ListView).Name.ToLower = "lstavl" Then
                    DI5_ToolBar1_DI_ToolBar_Button_Clicked(DI5_ToolBar.clsButton.ButtonTypes.Delete_button)
                End If

                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    mnuClearHighlighted_Click(Nothing, Nothing)
                End If

            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower = "lstavl" Then
                    Add_Highlighted(Nothing, Nothing)
                End If

                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    mnuClearHighlighted_Click(Nothing, Nothing)
                End If

            Case Keys.A
                If e.Control = False Then

                Else
                    'To select all items in Available List
                    Dim lstView As System.Windows.Forms.ListView = CType(sender, ListView)
                    Dim iCntr As Integer

                    For iCntr = 0 To lstView.Items.Count - 1
                        lstView.Items(iCntr).Selected = True
                    Next
                End If
        End Select
    End Sub

    Private Sub lst_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick

        ' Sorts the clicked list by the clicked column; both lists share this handler.
        ApplyColumnSort(sender, e.Column)

    End Sub
#End Region

#Region "Enum"
    ''' <summary>
    ''' Local operation codes for database_entry, which maps Insert and Update onto
    ''' DI5_DAQuery.Queries.QueryType when building the SQL.
    ''' </summary>
    Enum mQueryType
        Insert = 1
        Update = 2
        Delete = 3
    End Enum
#End Region
End Class
