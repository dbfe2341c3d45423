' Lets the user open an external .mdb file, or a registry database named in da.xml, and pick time
' periods, sources or footnotes from it, then hands the picks back to the form that opened it. The
' caller sets SetCallingForm, and optionally SetCallingFormOption, before showing the form; that
' name decides which list is built and which form receives the result. Picking a file runs
' GetData, which opens the database, reads its table prefix and language, configures moDA_Queries
' and refills the list through FillListView. OK and Apply run GetSelectedItemListView, which fills
' the m-Selected fields read through the Get* properties and then calls ApplyImportValues on the
' receiving form. The form is hidden rather than closed, so the open database, list and last
' selections carry over to its next showing.
Option Explicit On 

Imports System.IO
Imports System.Xml
Imports DI5_DB

''' <summary>
''' Shown repeatedly with Hide rather than Close, so every field below keeps its value between uses;
''' SetForm relies on this to avoid rebuilding an unchanged list.
''' </summary>
Public Class frmDE_LookIn
    Inherits RTLForm
    ''' <summary>
    ''' Connection to the file currently listed; GetData disposes it and opens a new one each time a
    ''' file is chosen.
    ''' </summary>
    Private mo_SelectedDB As DataBase
    ''' <summary>
    ''' SQL builder for every list and lookup; GetData sets its Language and TablePrefix before any
    ''' list is filled, so queries made earlier would use stale settings.
    ''' </summary>
    Private moDA_Queries As New DI5_DAQuery.Queries
    Private mbSearchText As Boolean
    Private mCallingForm As String ' This is the form which is calling the lookin form
    Private mCallingFormOption As ForType ' This is the option which is selectd for the form this calling just for the indicator and sebgrop
    ''' <summary>
    ''' Number of level columns SetLisView creates for the IC and AREA layouts, each sharing the
    ''' list width equally.
    ''' </summary>
    Private miMaxLevels As Int32
    ''' <summary>
    ''' Path of the file whose contents are listed; set by the browse button or the registry
    ''' checkbox, and cleared when the registry box is unchecked.
    ''' </summary>
    Private mLastSelDB As String
    Private mLastCallingForm As String 'This is the last calling form call by this fomr
    Private mLastCallingFormOptions As ForType ' THis is the last selected options from this form
    ''' <summary>
    ''' Dataset prefix read from the opened database; GetData adds "_" to it for the language query
    ''' and passes it to moDA_Queries as the table prefix.
    ''' </summary>
    Private msPrefix As String
    ''' <summary>
    ''' Language used for queries: the application language when the database has it, otherwise the
    ''' database default.
    ''' </summary>
    Private msLng As String
    ''' <summary>
    ''' Caption strings start empty; ApplyUserPreferences fills only the source and time column
    ''' captions and mChkText from the language file, and the others keep these initial values.
    ''' </summary>
    Private mImportText As String = "" '"[&Import]"
    Private mChkText As String = "" '"&Retrieve Unit and Subgroup with Population Data"
    Private mLstIndHeadingText As String = "" '"Indicator"
    Private mLstUnitHeadingText As String = "" '"Measurement"
    Private mLstSexHeadingText As String = "" '"Sex"
    Private mLstAGEHeadingText As String = "" '"Age"
    Private mLstLocationHeadingText As String = "" '"Location"
    Private mLstOtherHeadingText As String = "" '"Others"
    Private mLstTimeHeadingText As String = "" '"Time"
    Private mLstSourceHeadingText As String = "" '"Source"
    Private mLstSubHeadingText As String = "" '"Subgroup"
    Private mLevelText As String = "" ' Level
    Private moToolTip As ToolTip
    ''' <summary>
    ''' Full path of the registry database from RegistryAvailable, or an empty string when none is
    ''' configured or the file is absent.
    ''' </summary>
    Public msRegistryFile As String

    Private WithEvents moRegistry As DI5_RegistryUpdate.DI5_RegistryUpdate

    Private meFilType As FileType

    ''' <summary>
    ''' Option values the caller can pass; _None (-1) is the initial remembered option, so it
    ''' matches no real option.
    ''' </summary>
    Public Enum ForType
        _None = -1
        Sector = 0
        Goal = 1
        CF = 2
        Theme = 3
        Source = 4
        Institution = 5
        Convention = 6
        Sex = 7
        Location = 8
        Age = 9
        Others = 10
    End Enum

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Besides designer setup, mirrors the form when the global RTL flag is set and clears the
    ''' remembered caller and option so that the first SetForm always rebuilds the list.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim i As Int32 = RightToLeft.No
        If AppGeneral.gbRTL = True Then
            i = RightToLeft.Yes
        End If
        Me.Mirrored = AppGeneral.gbRTL
        Me.RightToLeft = i
        mLastCallingForm = ""
        mLastCallingFormOptions = ForType._None
    End Sub

#End Region

    ''' <summary>
    ''' Comma-separated Tag values (record IDs) of the checked items, in list order, built by
    ''' GetSelectedItemListView.
    ''' </summary>
    Public Property SelectedNids() As String
        Get
            Return mSelectedNid
        End Get
        Set(ByVal value As String)
            mSelectedNid = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the query builder with the opened file's language and prefix already applied, so the
    ''' caller can query the same file.
    ''' </summary>
    Public ReadOnly Property SourceQueries() As Object
        Get
            SourceQueries = moDA_Queries
        End Get
    End Property

    ''' <summary>
    ''' The open connection to the chosen file; Nothing until a file has been picked.
    ''' </summary>
    Public ReadOnly Property SourceDatabase() As Object
        Get
            SourceDatabase = mo_SelectedDB
        End Get
    End Property

    ''' <summary>
    ''' Comma-joined display texts of the checked items; the setter discards its value, and only
    ''' GetSelectedItemListView changes the result.
    ''' </summary>
    Public Property GetSelections() As String
        Get
            GetSelections = mSelectedValues
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Comma-joined parent names, filled only when the caller is "frmde_source".
    ''' </summary>
    Public Property GetSelectionParentName() As String
        Get
            GetSelectionParentName = mSelectedParent
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Metadata per checked source, joined with "{{~}}" so that commas inside the text don't split
    ''' entries.
    ''' </summary>
    Public Property GetSelectionMetaData() As String
        Get
            GetSelectionMetaData = mSelectedMetaData
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property GetSelectionXSLTFile() As String
        Get
            GetSelectionXSLTFile = mSelectedXSLTFile
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property GetSelectionXSLTData() As String
        Get
            GetSelectionXSLTData = mSelectedXSLTData
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Number of checked items from the last OK/Apply, returned as a string; Cancel resets it to 0.
    ''' </summary>
    Public Property GetSelectionsCount() As String
        Get
            GetSelectionsCount = mSelectedValuesCount
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property GetSelectionsFor() As String
        Get
            GetSelectionsFor = mSelectedFor
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' The setter only records the path; nothing is opened until GetData runs.
    ''' </summary>
    Public Property GetLastSelectedDb() As String
        Get
            Return mLastSelDB
        End Get
        Set(ByVal Value As String)
            mLastSelDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the form is shown, because Load, FillListView and ApplySelItems all
    ''' branch on this name; setting it also clears Select All, enables Apply and recomputes
    ''' mSelectedFor.
    ''' </summary>
    Public Property SetCallingForm() As String
        Get
            Return mCallingForm
        End Get
        Set(ByVal Value As String)
            mCallingForm = Value
            chkSelectAll.Checked = False
            cmdApply.Enabled = True
            SetFormTypeAndOption()
        End Set
    End Property

    ''' <summary>
    ''' Takes part in SetForm's comparison, so changing only the option also forces a list rebuild.
    ''' </summary>
    Public Property SetCallingFormOption() As ForType
        Get
            SetCallingFormOption = mCallingFormOption
        End Get
        Set(ByVal Value As ForType)
            mCallingFormOption = Value
            SetFormTypeAndOption()
        End Set
    End Property

    Public Property GetDataSetPrefix() As String
        Get
            Return msPrefix
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Setting Select All to true and then false fires CheckedChanged twice and leaves every item
    ''' unchecked, whatever the box showed before, so each activation starts with no picks and Apply
    ''' disabled.
    ''' </summary>
    Private Sub frmDE_LookIn_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.Refresh()
        Try
            chkSelectAll.Checked = True
            chkSelectAll.Checked = False
            If IsNothing(lstImportIUS.CheckedItems) Then
                Exit Sub
            Else
                If lstImportIUS.CheckedItems.Count > 0 Then
                    cmdApply.Enabled = True
                Else
                    cmdApply.Enabled = False
                End If
            End If
        Catch ex As Exception
            cmdApply.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: texts and fonts first, then SetForm builds the list, then ShowRegistry
    ''' positions the controls.
    ''' </summary>
    Private Sub frmDE_LookIn_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ApplyUserPreferences()
        btnImport.Size = New Size(25, 21)
        SetForm()
        ShowRegistry()
    End Sub


    ''' <summary>
    ''' Records whether the search box has text; Enter (character 13) rebuilds the list filtered by
    ''' the search text after RemoveQuotes, because the text is embedded inside single quotes in a
    ''' RowFilter.
    ''' </summary>
    Private Sub frmDE_LookIn_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If txtSearchIndicator.Text.Trim.Length = 0 Then
            mbSearchText = False
        Else
            mbSearchText = True
        End If
        If e.KeyChar = Chr(13) Then
            FillListView(RemoveQuotes(txtSearchIndicator.Text.Trim))
        End If
    End Sub

    Private Sub lstImportIUS_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstImportIUS.ColumnClick
    End Sub

    Private Sub lstImportIUS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstImportIUS.KeyPress
        ' ChrW(1) is the character Ctrl+A produces in KeyPress; it checks every item through
        ' Select All, but only when the list has items.
        If e.KeyChar = ChrW(1) And lstImportIUS.Items.Count > 0 Then
            AppGeneral.CtrlACheck(sender)
            chkSelectAll.Checked = True

        End If
    End Sub

    ''' <summary>
    ''' Swallowing every key makes the path box read-only to typing; the path changes only through
    ''' the browse button or the registry checkbox.
    ''' </summary>
    Private Sub txtDBSelection_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDBSelection.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtDBSelection_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDBSelection.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Browses for a database file, rejects it with a message when IsGaltaRio5Database returns
    ''' false, otherwise records its path and type and loads it through GetData.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim sDBFile As String
        Dim eResult As DialogResult
        ' Starts in the default database folder, falling back to the main form's template save
        ' folder.
        DB_Open_Dialog.InitialDirectory = GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, AppGeneral.gfrmMain.savetplFile.InitialDirectory)
        DB_Open_Dialog.Filter = "Microsoft Access(*.mdb)|*.mdb"
        eResult = DB_Open_Dialog.ShowDialog
        If eResult = DialogResult.OK Then
            chkSelectAll.Checked = False
            sDBFile = DB_Open_Dialog.FileName
            If Not IsGaltaRio5Database(sDBFile) Then
                ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, , , True, Nothing)
            Else
                Dim sExtension As String = Path.GetExtension(sDBFile).ToLower
                Select Case sExtension
                    Case ".tpl"
                        mLastSelDB = DB_Open_Dialog.FileName
                        meFilType = FileType.TPL
                    Case Else
                        meFilType = FileType.MDB
                        mLastSelDB = DB_Open_Dialog.FileName
                End Select
                ' GetData sets the wait cursor; resetting it here guarantees the default cursor
                ' comes back after loading.
                GetData()
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub chkUnitSub_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case mCallingForm

            Case "frmDT_Indicator"
                mSelectedFor = "IND"
        End Select
        FillListView("")
    End Sub

    ''' <summary>
    ''' Checks or unchecks every item to match the box; each change also fires ItemChecked, and
    ''' Apply is then recalculated once from the final count.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Dim i As Int32
        Me.Cursor = Cursors.WaitCursor
        With lstImportIUS
            If .Items.Count > 0 Then
                For i = 0 To .Items.Count - 1
                    .Items.Item(i).Checked = chkSelectAll.Checked
                Next
            End If
        End With
        Try
            If Not IsNothing(lstImportIUS.CheckedItems) Then
                If lstImportIUS.CheckedItems.Count > 0 Then
                    cmdApply.Enabled = True
                Else
                    cmdApply.Enabled = False
                End If
            Else
                cmdApply.Enabled = False
            End If
        Catch ex As Exception
            cmdApply.Enabled = False
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Down arrow moves focus from the search box into the list.
    ''' </summary>
    Private Sub txtSearchIndicator_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearchIndicator.KeyDown
        If e.KeyCode = Keys.Down Then
            lstImportIUS.Focus()
        End If
    End Sub

    ''' <summary>
    ''' One handler for all three buttons, told apart by control name. OK with Apply enabled gathers
    ''' the picks and hides; with Apply disabled it only hides, leaving the last applied picks in
    ''' place. Apply gathers without hiding and stays disabled until the checks change.
    ''' </summary>
    Private Sub cmdActions(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click, cmdCancel.Click, cmdApply.Click
        If CType(sender, Button).Name = "cmdOK" Then
            If cmdApply.Enabled Then
                GetSelectedItemListView(True)
            Else
                Me.Hide()
            End If

        ElseIf CType(sender, Button).Name = "cmdCancel" Then
            ' Only the count is zeroed; the selection strings keep their last values, so callers
            ' should check the count first.
            mSelectedValuesCount = 0
            Me.Hide()

        ElseIf CType(sender, Button).Name = "cmdApply" Then
            GetSelectedItemListView(False)
            cmdApply.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Apply is enabled only while at least one item is checked.
    ''' </summary>
    Private Sub lstImportIUS_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstImportIUS.ItemChecked
        Try
            If IsNothing(lstImportIUS.CheckedItems) Then
                Exit Sub
            Else
                If lstImportIUS.CheckedItems.Count > 0 Then
                    cmdApply.Enabled = True
                Else
                    cmdApply.Enabled = False
                End If
            End If
        Catch ex As Exception
            cmdApply.Enabled = False
        End Try
    End Sub
#Region " PRIVATE NON CONTROL EVENT HANDLERS "


    ''' <summary>
    ''' Rebuilds the list for the current caller; does nothing while no file path is shown. Items
    ''' and columns are both cleared because each layout adds its own columns. Names are matched
    ''' exactly in lower case, so any other caller gets an empty list.
    ''' </summary>
    Private Function FillListView(Optional ByVal sSearch As String = "")
        If txtDBSelection.Text.Length <> 0 Then
            Me.Cursor = Cursors.WaitCursor

            lstImportIUS.Items.Clear()
            lstImportIUS.Columns.Clear()
            Select Case mCallingForm

                Case Is = "frmde_time"
                    FillTime(sSearch)
                Case Is = "frmde_source"
                    FillSource(sSearch)
                Case Is = "frmde_footnotes"
                    FillFootnotes(sSearch)
            End Select
            Me.Cursor = Cursors.Default
        End If
    End Function

    ''' <summary>
    ''' Lists every time period, optionally filtered. A copy of the table is filtered through its
    ''' DefaultView; for example the search "200" gives "TimePeriod like '%200%'", which keeps
    ''' "2000" and "2005". Each item's Tag holds TimePeriod_NID, later returned through
    ''' SelectedNids.
    ''' </summary>
    Private Function FillTime(Optional ByVal sSearch As String = "")
        SetLisView("TIME")
        Dim dt As DataTable = mo_SelectedDB.ExecuteDataset(moDA_Queries.GetTimePeriod("")).Tables(0).Copy
        Dim lvItem As ListViewItem
        Dim drv As DataRowView

        dt.DefaultView.RowFilter = ""
        If sSearch.Length > 0 Then
            dt.DefaultView.RowFilter = "TimePeriod like '%" & sSearch & "%'"
        End If
        For Each drv In dt.DefaultView
            lvItem = New ListViewItem
            With lvItem
                .Tag = drv("TimePeriod_NID")
                .ImageIndex = 0
                .Text = drv("TimePeriod")
            End With
            lstImportIUS.Items.Add(lvItem)
        Next
    End Function

    ''' <summary>
    ''' Same pattern as FillTime, over all sources: names come from IC_Name, filtered by a LIKE on
    ''' it, and IDs from IC_Nid.
    ''' </summary>
    Private Function FillSource(Optional ByVal sSearch As String = "")
        SetLisView("SOURCE")
        Dim dt As DataTable = mo_SelectedDB.ExecuteDataset(moDA_Queries.DB_SelectAllSource("")).Tables(0).Copy
        Dim lvItem As ListViewItem
        Dim drv As DataRowView
        dt.DefaultView.RowFilter = ""
        If sSearch.Length > 0 Then
            dt.DefaultView.RowFilter = "IC_Name like '%" & sSearch & "%'"
        End If
        For Each drv In dt.DefaultView
            lvItem = New ListViewItem
            With lvItem
                .Tag = drv("IC_Nid")
                .ImageIndex = 0
                .Text = drv("IC_Name")
            End With
            lstImportIUS.Items.Add(lvItem)
        Next
    End Function

    ''' <summary>
    ''' Same pattern for footnotes: text from Footnote, ID from Footnote_NID.
    ''' </summary>
    Private Function FillFootnotes(Optional ByVal sSearch As String = "")
        SetLisView("FOOTNOTES")
        Dim dt As DataTable = mo_SelectedDB.ExecuteDataset(moDA_Queries.Select_Footnotes()).Tables(0).Copy
        Dim lvItem As ListViewItem
        Dim drv As DataRowView
        dt.DefaultView.RowFilter = ""
        If sSearch.Length > 0 Then
            dt.DefaultView.RowFilter = "Footnote like '%" & sSearch & "%'"
        End If
        For Each drv In dt.DefaultView
            lvItem = New ListViewItem
            With lvItem
                .Tag = drv("Footnote_NID")
                .ImageIndex = 0
                .Text = drv("Footnote")
            End With
            lstImportIUS.Items.Add(lvItem)
        Next
    End Function

    Private Sub FillListViewWithDT(ByRef oDT As DataTable)
        Dim lvItem As ListViewItem

        Dim sLbl() As String
        Dim dr() As DataRow

        For Each dRow As DataRow In oDT.Rows
            lvItem = New ListViewItem
            dr = oDT.Select("ID=" & dRow("Parent_ID").ToString)
            If dr.Length > 0 Then

                sLbl = Split(dr(0)("LABEL").ToString, "{[~-~]}")
                lvItem.Text = sLbl(0)
                For i As Integer = 1 To sLbl.Length - 1
                    lvItem.SubItems.Add(sLbl(i))
                Next
                lvItem.SubItems.Add(dRow("ACT_LABEL").ToString)
            Else
                lvItem.Text = dRow("ACT_LABEL")
            End If
            lvItem.Tag = dRow("ID")
            lvItem.ImageIndex = 0
            lstImportIUS.Items.Add(lvItem)
        Next
    End Sub

    ''' <summary>
    ''' Opens the file named in mLastSelDB and lists it. The previous connection is disposed first
    ''' so only one file stays open.
    ''' </summary>
    Private Sub GetData()
        txtDBSelection.Text = mLastSelDB
        If Not IsNothing(mo_SelectedDB) Then
            mo_SelectedDB.Dispose()
            mo_SelectedDB = Nothing
        End If
        Me.Cursor = Cursors.WaitCursor
        mo_SelectedDB = New DataBase(DBServerType.MsAccess, mLastSelDB, "<DB_PASSWORD>", "", "")
        ' The prefix must be read before the language query, which is built from it.
        msPrefix = mo_SelectedDB.ExecuteScalar(moDA_Queries.Import_Prefix)
        Dim dv As DataView = mo_SelectedDB.ExecuteDataset(moDA_Queries.GetDefaultLanguages(msPrefix & "_", True)).Tables(0).DefaultView
        ' Example: with application language "fr" and a database holding "en" (default) and "es",
        ' "fr" isn't found, so "en" is used. If neither matches, msLng keeps its previous value.
        If dv.Table.Select("Language_Code = '" & gsAppLngCode & "'").Length = 0 Then
            Dim dr() As DataRow = dv.Table.Select("Language_Default = true")
            If dr.Length > 0 Then
                msLng = dr(0)("Language_Code")
            End If
        Else
            msLng = gsAppLngCode
        End If
        moDA_Queries.Language = msLng
        moDA_Queries.TablePrefix = msPrefix
        FillListView("")
    End Sub

    ''' <summary>
    ''' Builds the path as application folder + "/" + registry + registry_filename with no separator
    ''' between the last two, so the "registry" value must end with one: "Registry/" and "reg.mdb"
    ''' give "&lt;app&gt;/Registry/reg.mdb". Returns an empty string when the file doesn't exist.
    ''' </summary>
    Public Function RegistryAvailable() As String
        ' Both following values should be present in da.xml "locations" section
        ' If anyone of them is absent then Registry should NOT work
        Dim oDI_INIFileReader As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/da.xml")
        Dim sRegistryLocationFromINI As String = ""
        Dim sRegistryFileName As String = ""
        Dim sRegistrySource As String = ""

        sRegistrySource = oDI_INIFileReader.GetIniValue("locations", "registry")
        If sRegistrySource IsNot Nothing AndAlso sRegistrySource.Length > 0 Then
            sRegistryFileName = oDI_INIFileReader.GetIniValue("locations", "registry_filename")
            If sRegistryFileName IsNot Nothing AndAlso sRegistryFileName.Length > 0 Then
                sRegistryLocationFromINI = gsAppPath & "/" + sRegistrySource + sRegistryFileName
                If Not File.Exists(sRegistryLocationFromINI) Then
                    sRegistryLocationFromINI = ""
                End If
            End If
        End If
        oDI_INIFileReader = Nothing
        Return sRegistryLocationFromINI
    End Function

    ''' <summary>
    ''' Shows the registry checkbox at a fixed place with Select All beneath it only when
    ''' RegistryAvailable found a file, then fits the list below the controls.
    ''' </summary>
    Private Sub ShowRegistry()
        Dim sRegistrySource = ""

        msRegistryFile = RegistryAvailable()
        If (msRegistryFile.Trim.Length > 0) Then
            With chkRegistry
                .Top = 70
                .Left = 10
                .Visible = True
                .Checked = False
            End With
            With chkSelectAll
                .Left = 10
                .Top = chkRegistry.Top + chkRegistry.Height + 6
            End With
        Else
            chkRegistry.Visible = False
        End If

        With lstImportIUS
            If sRegistrySource.Trim.Length > 0 Then
                .Top = chkRegistry.Top + chkRegistry.Height + 4
                ' The list height fills the form down to the bottom panel, keeping a 40-pixel
                ' margin.
                .Height = Me.Height - .Top - ssPanelBottom.Height - 40
            Else
                .Top = chkSelectAll.Top + chkSelectAll.Height + 4
                .Height = Me.Height - .Top - ssPanelBottom.Height - 40
            End If
        End With

    End Sub

    ''' <summary>
    ''' Sets the list's style, icons and context menu, then adds the columns for the given kind.
    ''' Single-value kinds get one full-width column; "IUS" splits the width half, quarter, quarter
    ''' (a width of 400 gives 200, 100, 100); "IC" and "AREA" add one column per level.
    ''' </summary>
    Private Sub SetLisView(ByVal sFor As String)
        Dim i As Int32
        SetListProperties(lstImportIUS, 0)
        lstImportIUS.SmallImageList = gfrmMain.imgIUS
        lstImportIUS.ContextMenu = gfrmMain.mnuCTX
        With lstImportIUS
            Select Case sFor
                Case Is = "TIME"
                    .Columns.Add(mLstTimeHeadingText, .Width, HorizontalAlignment.Left)

                Case Is = "SOURCE"
                    .Columns.Add(mLstSourceHeadingText, .Width, HorizontalAlignment.Left)

                Case Is = "FOOTNOTES"
                    ' Footnotes reuse the indicator caption for their single column.
                    .Columns.Add(mLstIndHeadingText, .Width, HorizontalAlignment.Left)

                Case Is = "IND"
                    .Columns.Add(mLstIndHeadingText, .Width, HorizontalAlignment.Left)

                Case Is = "UNIT"
                    .Columns.Add(mLstUnitHeadingText, .Width, HorizontalAlignment.Left)

                Case Is = "SG_SEX"
                    .Columns.Add(mLstSexHeadingText, .Width, HorizontalAlignment.Left)

                Case Is = "SG_AGE"
                    .Columns.Add(mLstAGEHeadingText, .Width, HorizontalAlignment.Left)

                Case Is = "SG_LOCATION"
                    .Columns.Add(mLstLocationHeadingText, .Width, HorizontalAlignment.Left)

                Case Is = "SG_OTHERS"
                    .Columns.Add(mLstOtherHeadingText, .Width, HorizontalAlignment.Left)

                Case Is = "SG_VALUES"
                    .Columns.Add("#SubVal", .Width, HorizontalAlignment.Left)

                Case Is = "IUS"
                    .Columns.Add(mLstIndHeadingText, CInt(.Width / 2), HorizontalAlignment.Left)
                    .Columns.Add(mLstUnitHeadingText, CInt(.Width / 2 / 2), HorizontalAlignment.Left)
                    .Columns.Add(mLstSubHeadingText, CInt(.Width / 2 / 2), HorizontalAlignment.Left)

                Case Is = "IC"
                    For i = 1 To miMaxLevels
                        .Columns.Add(mLevelText & " " & i, CInt(.Width / miMaxLevels), HorizontalAlignment.Left)
                    Next


                Case Is = "AREA"
                    For i = 1 To miMaxLevels
                        .Columns.Add(mLevelText & " " & i, CInt(.Width / miMaxLevels), HorizontalAlignment.Left)
                    Next
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Rebuilds all outputs from scratch, then walks the items in list order. Each checked item
    ''' adds its text and Tag, comma-joined; with the "frmde_source" caller it also adds the parent
    ''' name, metadata and XSLT file and text, joined with "{{~}}". Example: checking "2000" (Tag 5)
    ''' and "2005" (Tag 9) gives values "2000,2005", IDs "5,9", count 2. ApplySelItems then pushes
    ''' the result to the caller, and the form hides only when bHide is true.
    ''' </summary>
    Private Sub GetSelectedItemListView(Optional ByVal bHide As Boolean = True)
        Dim drData As DataRow
        Dim drParentData As DataRow
        Dim sParentName As String = ""
        Dim sSql As String
        Dim sXSLTFile As String = ""
        Dim sXSLTData As String = ""


        mSelectedParent = ""
        mSelectedValues = ""
        mSelectedMetaData = ""
        mSelectedXSLTFile = ""
        mSelectedNid = ""
        mSelectedValuesCount = 0

        For Each lstItem As ListViewItem In lstImportIUS.Items
            Try
                If lstItem.Checked = True Then
                    If mCallingForm = "frmde_source" Then

                        sSql = moDA_Queries.DB_SelectParentId(lstItem.Tag.ToString)
                        ' Rows(0) throws when the source has no parent row; the Catch below then
                        ' skips the rest of that item, so it is left out of the values and the
                        ' count.
                        drParentData = mo_SelectedDB.ExecuteDataset(sSql).Tables.Item(0).Rows(0)
                        Dim dt As DataTable = mo_SelectedDB.ExecuteDataset(moDA_Queries.DB_InformationCheckXSLT(lstItem.Tag.ToString, True)).Tables(0)
                        If dt.Rows.Count > 0 Then
                            sXSLTFile = IIf(IsDBNull(dt.Rows(0)("XSLT_File")), "", dt.Rows(0)("XSLT_File"))
                            sXSLTData = IIf(IsDBNull(dt.Rows(0)("XSLT_Text")), "", dt.Rows(0)("XSLT_Text"))
                        Else
                            sXSLTFile = ""
                            sXSLTData = ""
                        End If
                        dt = Nothing
                        sParentName = drParentData(0)
                        drData = mo_SelectedDB.ExecuteDataset(moDA_Queries.DB_GetMetadata(lstItem.Tag.ToString)).Tables.Item(0).Rows(0)
                        ' An empty mSelectedParent marks the first source item, whose values
                        ' replace the fields instead of being appended.
                        If mSelectedParent = "" Then
                            mSelectedParent = sParentName
                            mSelectedMetaData = IIf(IsDBNull(drData(0)), "", drData(0))
                            mSelectedXSLTFile = sXSLTFile
                            mSelectedXSLTData = sXSLTData
                        Else
                            mSelectedParent = mSelectedParent & "," & sParentName
                            mSelectedMetaData = mSelectedMetaData & "{{~}}" & IIf(IsDBNull(drData(0)), "", drData(0))
                            mSelectedXSLTFile &= "{{~}}" & sXSLTFile
                            mSelectedXSLTData &= "{{~}}" & sXSLTData
                        End If
                    End If
                    If mSelectedValues = "" Then
                        mSelectedValues = lstItem.Text
                        mSelectedNid = lstItem.Tag.ToString
                    Else
                        mSelectedValues = mSelectedValues & "," & lstItem.Text
                        mSelectedNid = mSelectedNid & "," & lstItem.Tag.ToString
                    End If
                    mSelectedValuesCount = mSelectedValuesCount + 1
                End If
            Catch ex As Exception

            End Try
        Next
        ApplySelItems()
        If bHide Then
            Me.Hide()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Loads the language file and sets the form title, checkbox texts, column captions and button
    ''' tooltips from it. RTL is applied last, after every text is in place.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim moToolTip As ToolTip
        Dim oXDoc As XmlDocument = GetLanguageFile("")
        chkRegistry.Text = GetLngStringValue(oXDoc, "USEREGISTRY")
        mLstSourceHeadingText = GetLngStringValue(oXDoc, "SOURCECOMMON") '"Source"
        mLstTimeHeadingText = GetLngStringValue(oXDoc, "TIME") '"Time"
        lblImportFile.Text = mImportText '"[&Import]"
        Me.Text = GetLngStringValue(oXDoc, "IMPORT") '"Import"
        chkSelectAll.Text = GetLngStringValue(oXDoc, "SELECTALL") '"&Select All"
        moToolTip = New ToolTip
        moToolTip.SetToolTip(cmdOK, GetLngStringValue(oXDoc, "Ok"))
        moToolTip.SetToolTip(cmdCancel, GetLngStringValue(oXDoc, "CANCEL"))
        moToolTip.SetToolTip(cmdApply, GetLngStringValue(oXDoc, "Apply"))
        moToolTip.SetToolTip(btnImport, GetLngStringValue(oXDoc, "BROWSE"))
        mChkText = GetLngStringValue(oXDoc, "RETRIEVEUNITSUBPOP")
        moToolTip.SetToolTip(btnIUS, mChkText)
        moToolTip.SetToolTip(PictureBox1, GetLngStringValue(oXDoc, "SEARCH"))
        oXDoc = Nothing
        SetRTL(Me, False)
    End Sub

#Region " PRIVATE VARIABLES FOR PUBLIC PROEPRTIES "
    Private mSelectedNid As String

    Private mSelectedValues As String
    Private mSelectedParent As String
    Private mSelectedMetaData As String
    Private mSelectedXSLTFile As String
    Private mSelectedXSLTData As String
    Private mSelectedValuesCount As Integer
    Private mSelectedFor As String = ""
#End Region

    ''' <summary>
    ''' Runs on each Load. The caller and option are stored after the check, so the next showing
    ''' compares against this one.
    ''' </summary>
    Public Sub SetForm()
        ' Check if last calling form is same as current calling form
        ' In that case do not fill the list view again
        ' Otherwise dont display same recored again everytime procedure is call
        If mLastCallingForm.ToLower = mCallingForm.ToLower And mLastCallingFormOptions = mCallingFormOption Then
        Else
            FillListView("")
        End If
        mLastCallingForm = mCallingForm
        mLastCallingFormOptions = mCallingFormOption
    End Sub

    ''' <summary>
    ''' Tells the receiving form to read the results through late-bound calls: the global footnote
    ''' form for "frmde_footnotes", otherwise the main window's active MDI child. Errors from
    ''' ActivateForm are ignored, so a child without that method still receives its values.
    ''' </summary>
    Private Sub ApplySelItems()
        Dim oFrm As Object
        If mCallingForm = "frmde_footnotes" Then
            oFrm = gfrmDEFootnote
            oFrm.ApplyImportValues()
        Else
            oFrm = gfrmMain.ActiveMdiChild
            oFrm.ApplyImportValues()
            Try
                oFrm.ActivateForm(True)
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Maps the caller name to the selection kind; names not listed keep the previous mSelectedFor,
    ''' and the option plays no part.
    ''' </summary>
    Private Sub SetFormTypeAndOption()
        Select Case mCallingForm

            Case "frmde_time"
                mSelectedFor = "TIME"
            Case "frmde_source"
                mSelectedFor = "SOURCE"
            Case "frmde_footnotes"
                mSelectedFor = "FOOTNOTE"
        End Select

    End Sub

    ''' <summary>
    ''' Checking the box loads the registry database if the file still exists; unchecking it clears
    ''' the list, path, search text and Apply, but leaves the last connection open.
    ''' </summary>
    Private Sub chkRegistry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRegistry.CheckedChanged

        If chkRegistry.Checked = True Then

            If msRegistryFile.Length > 0 And File.Exists(msRegistryFile) Then
                meFilType = FileType.MDB
                mLastSelDB = msRegistryFile
                GetData()
            End If
        Else
            lstImportIUS.Items.Clear()
            cmdApply.Enabled = False
            Me.txtDBSelection.Text = ""
            txtSearchIndicator.Text = ""
            mLastSelDB = ""

        End If
    End Sub



    ''' <summary>
    ''' Kind of the chosen file, recorded in meFilType by the browse and registry handlers.
    ''' </summary>
    Private Enum FileType
        MDB = 1
        TPL = 2
        XLS = 3
    End Enum
End Class
