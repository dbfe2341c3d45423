' Presents a dialog where the user picks one entry per data element type (indicator, unit,
' subgroup, age, sex, location, others, area, source, time period) from an Access database file,
' and returns the picks to its owner through the ApplyMapping event. Choosing a file, by browsing
' or through the registry checkbox, calls loadListVew. That method first reads the default table
' prefix and language code, then fills each list through FillListView, FillValue and getRecords,
' while areas go into a tree whose children are added on selection. A single search box is moved
' onto whichever tab is open and refilters only that tab's list. On apply, each list's first
' selected item is gathered as "Text || Tag" and joined in a fixed type order;
' setLastSelectedValues lets a caller preselect earlier picks once the lists are loaded.
Imports System.Xml
Imports System.Data.Odbc
Imports System.IO
Imports GaltaRio.Lib.DI_LibRTL
Public Class frmImportMappingInfo
Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    Private Enum FileType
        TPL
        MDB
    End Enum
    ''' <summary>
    ''' Raised once per apply with two CrLf-joined strings whose lines pair up by position: the
    ''' first holds "Text || Tag" for each picked entry, the second holds the matching upper-case
    ''' element type name.
    ''' </summary>
    Public Event ApplyMapping(ByVal sText As String, ByVal sElementType As String)
    ''' <summary>
    ''' Sets the heading label text only; there is no getter.
    ''' </summary>
    Public WriteOnly Property setCaption() As String
        Set(ByVal Value As String)
            Me.lblCaption.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Disposed and reset to Nothing by loadListVew whenever it holds a connection.
    ''' </summary>
    Dim mo_SelectedDB As OdbcConnection
    ''' <summary>
    ''' Set by the browse button from the chosen file's extension.
    ''' </summary>
    Dim meFileType As FileType
    Private meElementType As AppGeneral.mElementType
    Dim msImpDBFilename As String
    ''' <summary>
    ''' ODBC connection string for the file shown in txtDBSelection, rebuilt by loadListVew and
    ''' displayValue_Search and read by getAndSet_Prefix_LngCode.
    ''' </summary>
    Dim mconString As String
    ''' <summary>
    ''' Table prefix ending in "_" and language suffix starting with "_", both read from the
    ''' selected database and passed to getRecords on every list fill.
    ''' </summary>
    Dim msTablePrefix, msLngCode As String
    ''' <summary>
    ''' Last search text used per tab, or "%" when the search box was blank.
    ''' </summary>
    Dim msSearch_Indicator, msSearch_Unit, msSearch_Subgroup, msSearch_Area As String
    Dim msSearch_Age, msSearch_Sex, msSearch_Location, msSearch_Timeperiod As String
    Dim msSearch_Others, msSearch_Source As String
    Dim bClearValue As Boolean = True
    ''' <summary>
    ''' Area rows loaded by loadListVew; the tree is built from them and child areas are looked up
    ''' in them.
    ''' </summary>
    Dim moDT_Area As New DataTable
    Public Sub New()
        InitializeComponent()
        ' Mirrors the whole form when the application runs right-to-left.
        Mirrored = AppGeneral.RTL
    End Sub
    ''' <summary>
    ''' Starts with the main database file path and sets up every list before filling them. It then
    ''' disables the registry option when the registry file is missing, so the checkbox can only
    ''' point at an existing file.
    ''' </summary>
    Private Sub frmImportMappingInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtDBSelection.Text = gsMainDatabaseFile
        SetListProperties(lvwIndicator)
        SetListProperties(lvwUnit)
        SetListProperties(lvwSubgroup)
        SetListProperties(lvwAge)
        SetListProperties(lvwSex)
        SetListProperties(lvwLocation)
        SetListProperties(lvwOthers)
        SetListProperties(lvwTimePeriod)
        SetListProperties(lvwSource)
        loadListVew()
        If Not File.Exists(gsRegPath) Then
            chkRegistry.Enabled = False
        End If
        ApplyLanguageSettings()
    End Sub
    Private Sub frmImportMappingInfo_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Double-clicking an indicator applies at once, together with whatever is selected on the
    ''' other tabs.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click, lvwIndicator.DoubleClick
        ' findSelectedElement grows both arrays in step and advances iCnt, so sConcatCmb(i) always
        ' names the type of sConcatValue(i); the gather order here does not matter because the
        ' loop below reorders.
        Dim iCnt As Integer = 0
        Dim sConcatCmb(), sConcatValue() As String
        findSelectedElement(lvwIndicator, sConcatValue, sConcatCmb, iCnt, "INDICATOR")
        findSelectedElement(lvwUnit, sConcatValue, sConcatCmb, iCnt, "UNIT")
        findSelectedElement(lvwSubgroup, sConcatValue, sConcatCmb, iCnt, "SUBGROUP")
        findSelectedElement(lvwSex, sConcatValue, sConcatCmb, iCnt, "SEX")
        findSelectedElement(lvwAge, sConcatValue, sConcatCmb, iCnt, "AGE")
        findSelectedElement(lvwLocation, sConcatValue, sConcatCmb, iCnt, "LOCATION")
        findSelectedElement(lvwOthers, sConcatValue, sConcatCmb, iCnt, "OTHERS")
        ' Area comes from the tree rather than a list; selecting the root gives "Area || 0".
        If Not IsNothing(tvwMapping.SelectedNode) Then
            ReDim Preserve sConcatCmb(iCnt), sConcatValue(iCnt)
            sConcatValue(iCnt) = tvwMapping.SelectedNode.Text & " || " & tvwMapping.SelectedNode.Tag.ToString()
            sConcatCmb(iCnt) = "AREA"
            iCnt = iCnt + 1
        End If
        findSelectedElement(lvwSource, sConcatValue, sConcatCmb, iCnt, "SOURCE")
        findSelectedElement(lvwTimePeriod, sConcatValue, sConcatCmb, iCnt, "TIMEPERIOD")
        Dim sConcatValue_returnSting, sConcatCmb_ReturnString As String
        sConcatValue_returnSting = ""
        sConcatCmb_ReturnString = ""
        ' Output order comes from this array, not from the gather order. Example: with indicator
        ' "Births" (tag I1) and sex "Female" (tag S2) selected, the value string becomes "Female
        ' || S2" CrLf "Births || I1" and the type string becomes "SEX" CrLf "INDICATOR".
        Dim arrSequence() As String = {"SEX", "LOCATION", "AGE", "OTHERS", "SUBGROUP", "UNIT", "INDICATOR", "AREA", "SOURCE", "TIMEPERIOD"}
        Dim iCntMap, iCntCol As Integer
        ' sConcatCmb stays Nothing when nothing was selected, and both strings are then raised
        ' empty.
        If Not IsNothing(sConcatCmb) Then
            For iCntMap = 0 To arrSequence.Length - 1
                For iCntCol = 0 To sConcatCmb.Length - 1
                    If sConcatCmb(iCntCol).ToUpper() = arrSequence(iCntMap) Then
                        ' Skips a type already present in the joined type string, so each type is
                        ' emitted at most once.
                        If sConcatCmb_ReturnString.IndexOf(arrSequence(iCntMap)) <> -1 Then
                            Exit For
                        Else
                            sConcatValue_returnSting = sFunc_ConcatValue(sConcatValue_returnSting, sConcatValue(iCntCol))
                            sConcatCmb_ReturnString = sFunc_ConcatValue(sConcatCmb_ReturnString, sConcatCmb(iCntCol))
                        End If
                    End If
                Next
            Next
        End If
        RaiseEvent ApplyMapping(sConcatValue_returnSting, sConcatCmb_ReturnString)
        ' Hides instead of closing, so the form keeps its loaded lists for the next use.
        Me.Hide()
    End Sub
    Private Sub txtDBSelection_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDBSelection.KeyPress
        ' Swallows every keystroke so the path can only be set by browsing or by the registry
        ' checkbox.
        e.Handled = True
    End Sub
    Private Sub cmd_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim odlcFileOpen As OpenFileDialog
        Dim dLresult As DialogResult
        odlcFileOpen = openFileDialog1
        ' An empty data folder leaves the dialog's own starting directory.
        If gsDataFldrpath.Length > 0 Then
            odlcFileOpen.InitialDirectory = gsDataFldrpath
        End If
        odlcFileOpen.Filter = "Template files(*.tpl)|*.tpl|Database files(*.mdb)|*.mdb"
        dLresult = odlcFileOpen.ShowDialog()
        Me.Refresh()
        If dLresult = DialogResult.OK Then
            msImpDBFilename = odlcFileOpen.FileName
            txtDBSelection.Text = msImpDBFilename
            ' Only ".tpl", compared case-insensitively, counts as a template; any other extension
            ' is treated as MDB. Both go through the same Access ODBC path in loadListVew.
            If Path.GetExtension(odlcFileOpen.FileName).ToLower = ".tpl" Then
                meFileType = FileType.TPL
            Else
                meFileType = FileType.MDB
            End If
            loadListVew()
            Me.Cursor = Cursors.Default
            odlcFileOpen = Nothing
        End If

    End Sub
    Private Sub chkRegistry_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRegistry.CheckedChanged
        ' When checked, the registry file becomes the source and browsing is disabled; when
        ' unchecked, browsing returns and all lists and the path are cleared.
        If CType(sender, CheckBox).Checked Then
            ' An empty registry path leaves the current lists as they are.
            If gsRegPath.Length > 0 Then
                msImpDBFilename = gsRegPath
                txtDBSelection.Text = msImpDBFilename
                loadListVew()
            End If
            btnImport.Enabled = False
        Else
            btnImport.Enabled = True
            clearLstVew()
            txtDBSelection.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Clears the target list and rebuilds it as one headerless column, then fills its rows through
    ''' FillValue. With no path in the text box the list is left empty. sSearchString goes straight
    ''' to getRecords; "%" is the value used for the unfiltered fill.
    ''' </summary>
    Private Sub FillListView(ByVal meElement As AppGeneral.mElementType, ByRef lst As RTLListView, Optional ByVal sSearchString As String = "%")
        Dim oInfoColumn As ColumnHeader
        Dim lvwItem As ListViewItem, sTableName As String, iTotalRecs As Integer
        Dim sTagCol As String, sTextCol As String
        Dim ichkcol As Integer = 0
        Cursor = Cursors.WaitCursor
        lst.Items.Clear()
        lst.Columns.Clear()

        'Check for selected DB
        If txtDBSelection.Text.Length = 0 Then
            Cursor = Cursors.Default
            Exit Sub
        End If
        'Determine table names and fields
        Select Case meElement
            Case AppGeneral.mElementType.AREA
                sTableName = "AREA"
                sTagCol = "Area_ID"
                sTextCol = "Area_Name"
            Case AppGeneral.mElementType.INDICATOR
                sTableName = "INDICATOR"
                sTagCol = "Indicator_GId"
                sTextCol = "Indicator_Name"
            Case AppGeneral.mElementType.SOURCE
                sTableName = "SOURCE"
                sTagCol = "IC_Gid"
                sTextCol = "IC_Name"
            Case AppGeneral.mElementType.SUBGROUP
                sTableName = "SUBGROUP"
                sTagCol = "Subgroup_Val_GId"
                sTextCol = "Subgroup_Val"
            Case AppGeneral.mElementType.TIMEPERIOD
                sTableName = "TIMEPERIOD"
                sTagCol = "Timeperiod_NID"
                sTextCol = "Timeperiod"
            Case AppGeneral.mElementType.UNIT
                sTableName = "UNIT"
                sTagCol = "Unit_GID"
                sTextCol = "Unit_Name"
            Case AppGeneral.mElementType.SEX
                sTableName = "SEX"
                sTagCol = "Subgroup_GID"
                sTextCol = "Subgroup_Name"
            Case AppGeneral.mElementType.LOCATION
                sTableName = "LOCATION"
                sTagCol = "Subgroup_GID"
                sTextCol = "Subgroup_Name"
            Case AppGeneral.mElementType.AGE
                sTableName = "AGE"
                sTagCol = "Subgroup_GID"
                sTextCol = "Subgroup_Name"
            Case AppGeneral.mElementType.OTHERS
                sTableName = "OTHERS"
                sTagCol = "Subgroup_GID"
                sTextCol = "Subgroup_Name"
        End Select

        ' The single column is as wide as the list, so the text fills the visible row.
        oInfoColumn = lst.Columns.Add("", lst.Width, HorizontalAlignment.Left)

        lst.HeaderStyle = ColumnHeaderStyle.None
        FillValue(meElement, sTagCol, sTextCol, lst, sSearchString)
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Reads rows through getRecords using the current path, prefix and language suffix, so
    ''' getAndSet_Prefix_LngCode must have run first. Each row becomes an item whose Tag is the tag
    ''' column value and whose text is the text column value.
    ''' </summary>
    Private Sub FillValue(ByVal meElement As AppGeneral.mElementType, ByVal sTagCol As String, ByVal sTextCol As String, ByRef lst As RTLListView, Optional ByVal sSearchString As String = "%")
        Cursor = Cursors.WaitCursor
        Dim dtTable As DataTable = getRecords(txtDBSelection.Text, msTablePrefix, msLngCode, _
                                        meElement, False, "", sSearchString)
        Dim lvwItem As ListViewItem
        Dim iCnt As Integer
        Dim sColorCol As String = ""
        ' Chooses the true/false flag column that marks global entries; time periods and unmatched
        ' types have none, so none of their items are colored.
        Select Case meElement
            Case AppGeneral.mElementType.AREA
                sColorCol = "Area_Global"
            Case AppGeneral.mElementType.INDICATOR
                sColorCol = "Indicator_Global"
            Case AppGeneral.mElementType.SOURCE
                sColorCol = "IC_Global"
            Case AppGeneral.mElementType.SUBGROUP
                sColorCol = "Subgroup_Val_Global"
            Case AppGeneral.mElementType.TIMEPERIOD
                sColorCol = ""
            Case AppGeneral.mElementType.UNIT
                sColorCol = "Unit_Global"
            Case AppGeneral.mElementType.SEX, AppGeneral.mElementType.LOCATION, AppGeneral.mElementType.AGE, AppGeneral.mElementType.OTHERS
                sColorCol = "Subgroup_Global"
            Case AppGeneral.mElementType.NONE
                sColorCol = ""
            Case Else
                sColorCol = ""
        End Select
        For iCnt = 0 To dtTable.Rows.Count - 1
            lvwItem = New ListViewItem
            lvwItem.UseItemStyleForSubItems = False
            With lvwItem
                ' An empty tag column name gives an empty-string tag, so Tag.ToString in
                ' findSelectedElement and findAndSelectIndex still returns a value.
                If sTagCol.Length > 0 Then
                    .Tag = dtTable.Rows(iCnt)(sTagCol)
                Else
                    .Tag = ""
                End If
                .Text = dtTable.Rows(iCnt)(sTextCol).ToString()
                .ImageIndex = 0
                ' Rows whose flag column is true are drawn in goGlobalColor; the others keep the
                ' default color.
                If sColorCol.Length > 0 Then
                    If CBool(dtTable.Rows(iCnt)(sColorCol)) Then
                        .ForeColor = goGlobalColor
                    End If
                End If
            End With
            lst.Items.Add(lvwItem)
        Next
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Single-column detail view sorted ascending by text. HideSelection is off, so a pick stays
    ''' highlighted after focus moves to another tab.
    ''' </summary>
    Private Sub SetListProperties(ByRef lst As RTLListView)
        With lst
            .View = View.Details
            .LabelEdit = False
            .AllowColumnReorder = True
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = False
            .Sorting = System.Windows.Forms.SortOrder.Ascending
            .HideSelection = False
            .Alignment = ListViewAlignment.Left
            .Items.Clear()
            .Columns.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Opens its own connection from mconString and reads two scalars in order, because the second
    ''' query's table name depends on the first result.
    ''' </summary>
    Private Sub getAndSet_Prefix_LngCode()
        Dim sSql As String
        Dim ocmd As OdbcCommand
        sSql = "SELECT DB_Available_Databases.AvlDB_Prefix " & _
        "  FROM DB_Available_Databases Where DB_Available_Databases.AvlDB_Default=-1 "
        ocmd = New OdbcCommand(sSql, New OdbcConnection(mconString))
        Try
            ocmd.Connection.Open()
            ' Example: a stored prefix "ab" becomes "AB_", and the next query reads table
            ' "AB_Language".
            msTablePrefix = ocmd.ExecuteScalar().ToString.ToUpper & "_"
            sSql = "select language_code from " & msTablePrefix & "Language where language_default=-1"
            ocmd.CommandText = sSql
            ' Example: a default language code "en" gives the suffix "_en".
            msLngCode = "_" & ocmd.ExecuteScalar().ToString
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' Runs on both success and failure, so the connection is closed and the command
            ' disposed either way.
            ocmd.Connection.Close()
            ocmd.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Public so a caller can drop all picks and the area tree selection before reshowing the form;
    ''' otherwise the next apply would return the earlier selections.
    ''' </summary>
    Public Sub clearValues()
        If lvwIndicator.SelectedItems.Count > 0 Then
            lvwIndicator.SelectedItems.Clear()
        End If
        If lvwUnit.SelectedItems.Count > 0 Then
            lvwUnit.SelectedItems.Clear()
        End If
        If lvwSubgroup.SelectedItems.Count > 0 Then
            lvwSubgroup.SelectedItems(0).Selected = False
        End If
        If lvwAge.SelectedItems.Count > 0 Then
            lvwAge.SelectedItems(0).Selected = False
        End If
        If lvwSex.SelectedItems.Count > 0 Then
            lvwSex.SelectedItems(0).Selected = False
        End If
        If lvwLocation.SelectedItems.Count > 0 Then
            lvwLocation.SelectedItems(0).Selected = False
        End If
        If lvwOthers.SelectedItems.Count > 0 Then
            lvwOthers.SelectedItems(0).Selected = False
        End If
        tvwMapping.SelectedNode = Nothing
        If lvwSource.SelectedItems.Count > 0 Then
            lvwSource.SelectedItems(0).Selected = False
        End If
        If lvwTimePeriod.SelectedItems.Count > 0 Then
            lvwTimePeriod.SelectedItems(0).Selected = False
        End If
        ' Repaints each list so cleared highlights disappear at once.
        lvwIndicator.Refresh()
        lvwAge.Refresh()
        lvwLocation.Refresh()
        lvwOthers.Refresh()
        lvwSex.Refresh()
        lvwSource.Refresh()
        lvwTimePeriod.Refresh()
        lvwUnit.Refresh()
        lvwSubgroup.Refresh()
    End Sub
    ''' <summary>
    ''' Empties every list, including its columns, and the area tree; used before each reload and
    ''' when the registry option is unchecked.
    ''' </summary>
    Private Sub clearLstVew()
        ' clear listview
        lvwIndicator.Items.Clear()
        lvwIndicator.Columns.Clear()
        lvwUnit.Items.Clear()
        lvwUnit.Columns.Clear()
        lvwSubgroup.Items.Clear()
        lvwSubgroup.Columns.Clear()
        lvwAge.Items.Clear()
        lvwAge.Columns.Clear()
        lvwSex.Items.Clear()
        lvwSex.Columns.Clear()
        lvwLocation.Items.Clear()
        lvwLocation.Columns.Clear()
        lvwOthers.Items.Clear()
        lvwOthers.Columns.Clear()
        tvwMapping.Nodes.Clear()
        lvwSource.Items.Clear()
        lvwSource.Columns.Clear()
        lvwTimePeriod.Items.Clear()
        lvwTimePeriod.Columns.Clear()
    End Sub       'clear lstVew
    ''' <summary>
    ''' Adds the ten element names and then sorts them, so index 0 selects "Age".
    ''' </summary>
    Private Sub FillCombo(ByVal cmb As ComboBox)
        'Populates the ComboBox control with the various elements
        cmb.Items.Add("Area")
        cmb.Items.Add("Indicator")
        cmb.Items.Add("Unit")
        cmb.Items.Add("Sex")
        cmb.Items.Add("Location")
        cmb.Items.Add("Age")
        cmb.Items.Add("Others")
        cmb.Items.Add("Subgroup")
        cmb.Items.Add("Source")
        cmb.Items.Add("Timeperiod")
        cmb.Sorted = True
        cmb.SelectedIndex = 0
    End Sub 'fillCombo
    ''' <summary>
    ''' Public entry point that rebuilds every list and the area tree from the file named in
    ''' txtDBSelection.
    ''' </summary>
    Public Sub loadListVew()
        Dim sSql, filechk As String
        Dim timer As DateTime
        Cursor = Cursors.WaitCursor
        clearLstVew()
        ' A missing file leaves all lists empty after the clear above.
        If Not File.Exists(txtDBSelection.Text) Then
            Cursor = Cursors.Default
            Exit Sub
        Else
            If Not IsNothing(mo_SelectedDB) Then
                mo_SelectedDB.Dispose()
                mo_SelectedDB = Nothing
            End If
            ' Must be set before the prefix lookup on the next line, which opens its connection
            ' from this string.
            mconString = "Driver=Microsoft Access Driver (*.mdb);Dbq=" & txtDBSelection.Text & ";Uid=Admin;Pwd=<db-password>;"
            ' Must run before any fill, because every getRecords call below uses the prefix and
            ' language suffix it sets.
            getAndSet_Prefix_LngCode()
            FillListView(AppGeneral.mElementType.INDICATOR, lvwIndicator, "%")
            FillListView(AppGeneral.mElementType.UNIT, lvwUnit, "%")
            FillListView(AppGeneral.mElementType.SUBGROUP, lvwSubgroup, "%")
            FillListView(AppGeneral.mElementType.AGE, lvwAge, "%")
            FillListView(AppGeneral.mElementType.SEX, lvwSex, "%")
            FillListView(AppGeneral.mElementType.LOCATION, lvwLocation, "%")
            FillListView(AppGeneral.mElementType.OTHERS, lvwOthers, "%")
            ' Area rows are read from gsMainDatabaseFile rather than the selected file, using the
            ' selected file's prefix and language suffix.
            moDT_Area = getRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, _
                                        AppGeneral.mElementType.AREA, False, "", "%")
            ' Builds only the root and top-level areas from moDT_Area, so moDT_Area must be loaded
            ' first.
            loadAreaTree()
            FillListView(AppGeneral.mElementType.SOURCE, lvwSource, "%")
            FillListView(AppGeneral.mElementType.TIMEPERIOD, lvwTimePeriod, "%")
        End If

    End Sub
    ''' <summary>
    ''' Joins with CrLf and adds no leading separator. Example: "" and "A" give "A"; "A" and "B"
    ''' give "A" CrLf "B".
    ''' </summary>
    Private Function sFunc_ConcatValue(ByVal sValue As String, ByVal sCValue As String) As String
        If sValue.Length = 0 Then
            Return sCValue
        Else
            Return sValue & ControlChars.CrLf & sCValue
        End If
    End Function
    ''' <summary>
    ''' Stores the list's first selected item as "Text || Tag" and the upper-cased type at index
    ''' iCount, growing both arrays with ReDim Preserve, and then advances iCount. Example: with
    ''' iCount at 2, both arrays grow to length 3, index 2 is filled and iCount becomes 3. A list
    ''' with no selection leaves all three untouched.
    ''' </summary>
    Private Sub findSelectedElement(ByRef lstvew As RTLListView, ByRef sConcatValue() As String, ByRef sConcatCmb() As String, _
                            ByRef iCount As Integer, ByVal sElementType As String)
        If lstvew.SelectedItems.Count > 0 Then
            ReDim Preserve sConcatCmb(iCount), sConcatValue(iCount)
            sConcatValue(iCount) = lstvew.SelectedItems(0).Text & " || " & lstvew.SelectedItems(0).Tag.ToString()
            sConcatCmb(iCount) = sElementType.ToUpper()
            iCount = iCount + 1
        End If
    End Sub
    ''' <summary>
    ''' Takes the form caption, checkbox text, tab captions and button tooltips from the language
    ''' XML by key, and mirrors each list when RTL is set.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim oT As ToolTip
        Dim oXML As XmlDocument
        oXML = GetLanguageFile()
        oT = New ToolTip
        lvwAge.Mirrored = RTL

        lvwIndicator.Mirrored = RTL

        lvwLocation.Mirrored = RTL

        lvwOthers.Mirrored = RTL

        lvwSex.Mirrored = RTL

        lvwSource.Mirrored = RTL

        lvwSubgroup.Mirrored = RTL

        lvwTimePeriod.Mirrored = RTL

        lvwUnit.Mirrored = RTL

        Me.Text = GetLngStringValue(oXML, "MAPPING")
        Me.chkRegistry.Text = GetLngStringValue(oXML, "USEREGISTRY")
        oT.SetToolTip(Me.btnApply, GetLngStringValue(oXML, "OK"))
        oT.SetToolTip(Me.btnCancel, GetLngStringValue(oXML, "CANCEL"))
        oT.SetToolTip(Me.btnImport, GetLngStringValue(oXML, "BROWSE"))
        oT.SetToolTip(Me.cmdImport, GetLngStringValue(oXML, "BROWSE"))
        Me.tpType1.Text = GetLngStringValue(oXML, "INDICATOR")
        Me.tpType2.Text = GetLngStringValue(oXML, "UNIT")
        Me.tpType3.Text = GetLngStringValue(oXML, "SUBGROUP")
        Me.tpType4.Text = GetLngStringValue(oXML, "AGE")
        Me.tpType5.Text = GetLngStringValue(oXML, "SEX")
        Me.tpType6.Text = GetLngStringValue(oXML, "LOCATION")
        Me.tpType7.Text = GetLngStringValue(oXML, "OTHERS")
        Me.tpType8.Text = GetLngStringValue(oXML, "AREA")
        Me.tpType9.Text = GetLngStringValue(oXML, "SOURCE")
        Me.tpType10.Text = GetLngStringValue(oXML, "TIMEPERIOD")
        ' Only the two text boxes need an explicit RightToLeft setting; the lists are handled by
        ' Mirrored above.
        If RTL Then
            Me.txtDBSelection.RightToLeft = System.Windows.Forms.RightToLeft.Yes
            Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        End If
    End Sub
    ''' <summary>
    ''' Adds a root node "Area" with tag "0" and under it only top-level areas, meaning rows whose
    ''' Area_Parent_NId is "-1". Deeper levels are added by getChildNodes when a node is selected.
    ''' </summary>
    Private Sub loadAreaTree()
        'load area hierarchy
        tvwMapping.HideSelection = False
        Dim rootnode As New TreeNode
        rootnode.Text = "Area"
        rootnode.Tag = "0"
        Dim areanode As TreeNode
        Dim dr As DataRow
        Dim drcolec() As DataRow = moDT_Area.Select("Area_Parent_NId='-1'")

        For Each dr In drcolec
            areanode = New TreeNode
            areanode.Text = dr("Area_Name").ToString
            areanode.Tag = dr("Area_ID").ToString
            rootnode.Nodes.Add(areanode)
        Next
        tvwMapping.Nodes.Add(rootnode)
    End Sub
    ''' <summary>
    ''' Loads children lazily. A node that already has children is only expanded. Otherwise its
    ''' Area_ID tag is used to find its Area_NId, and every row whose Area_Parent_NId equals that
    ''' number is added under it. Example: tag "X1" with Area_NId 5 adds the rows whose parent is
    ''' "5".
    ''' </summary>
    Private Sub getChildNodes(ByVal ParentNode As TreeNode)
        If ParentNode.Nodes.Count > 0 Then
            ParentNode.ExpandAll()
            Exit Sub
        End If
        Dim childNode As TreeNode
        Dim dr As DataRow
        Dim iArea_NId As Integer = CInt(moDT_Area.Select("Area_ID='" & ParentNode.Tag.ToString & "'")(0)("Area_NId"))
        Dim drcolec() As DataRow = moDT_Area.Select("Area_Parent_NId='" & iArea_NId & "'")
        If drcolec.Length > 0 Then
            For Each dr In drcolec
                childNode = New TreeNode
                childNode.Text = dr("Area_Name").ToString
                childNode.Tag = dr("Area_ID").ToString
                ParentNode.Nodes.Add(childNode)
            Next
        End If
        ParentNode.ExpandAll()
    End Sub
    ''' <summary>
    ''' The root's tag "0" has no matching row in moDT_Area, so the root is only expanded; any other
    ''' node gets its children loaded.
    ''' </summary>
    Private Sub tvwMapping_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwMapping.AfterSelect
        If e.Node.Tag.ToString <> "0" Then
            Dim sArea_Id As String = CStr(moDT_Area.Select("Area_ID='" & e.Node.Tag.ToString & "'")(0)("Area_Id"))
            getChildNodes(e.Node)
        Else
            e.Node.Expand()
            Exit Sub
        End If
    End Sub
#Region "searchText"
    ''' <summary>
    ''' Pressing Enter runs the search on whichever tab is open.
    ''' </summary>
    Private Sub txtSearchIndicator_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            displayValue_Search(txtSearch.Text)
        End If
    End Sub
    ''' <summary>
    ''' Moves the shared search picture and text box onto the open tab's panel, so one search box
    ''' serves all ten tabs.
    ''' </summary>
    Private Sub TabControl_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMapping.SelectedIndexChanged
        Dim pnlParent As Panel
        Dim sSelecetdTabName As String = tabMapping.SelectedTab.Name
        If sSelecetdTabName = tpType1.Name Then
            pnlParent = Me.pnlTp1
        ElseIf sSelecetdTabName = tpType2.Name Then
            pnlParent = Me.pnlTp2
        ElseIf sSelecetdTabName = tpType3.Name Then
            pnlParent = Me.pnlTp3
        ElseIf sSelecetdTabName = tpType4.Name Then
            pnlParent = Me.pnlTp4
        ElseIf sSelecetdTabName = tpType5.Name Then
            pnlParent = Me.pnlTp5
        ElseIf sSelecetdTabName = tpType6.Name Then
            pnlParent = Me.pnlTp6
        ElseIf sSelecetdTabName = tpType7.Name Then
            pnlParent = Me.pnlTp7
        ElseIf sSelecetdTabName = tpType8.Name Then
            pnlParent = Me.pnlTp8
        ElseIf sSelecetdTabName = tpType9.Name Then
            pnlParent = Me.pnlTp9
        ElseIf sSelecetdTabName = tpType10.Name Then
            pnlParent = Me.pnlTp10
        End If
        Me.picSearch.Parent = pnlParent
        Me.txtSearch.Parent = pnlParent
    End Sub
    ''' <summary>
    ''' A blank search becomes "%", the value used for the unfiltered fill. Only the open tab's list
    ''' is refilled, and its search text is kept in the matching msSearch field.
    ''' </summary>
    Private Sub displayValue_Search(ByVal sSearchString As String)
        mconString = "Driver=Microsoft Access Driver (*.mdb);Dbq=" & txtDBSelection.Text & ";Uid=Admin;Pwd=<db-password>;"
        If sSearchString.Trim.Length = 0 Then sSearchString = "%"
        Select Case tabMapping.SelectedTab.Name
            Case tpType1.Name
                msSearch_Indicator = sSearchString
                lvwIndicator.Items.Clear() : lvwIndicator.Columns.Clear()
                FillListView(AppGeneral.mElementType.INDICATOR, lvwIndicator, msSearch_Indicator)
            Case tpType2.Name
                msSearch_Unit = sSearchString
                lvwUnit.Items.Clear() : lvwUnit.Columns.Clear()
                FillListView(AppGeneral.mElementType.UNIT, lvwUnit, msSearch_Unit)
            Case tpType3.Name
                msSearch_Subgroup = sSearchString
                lvwSubgroup.Items.Clear() : lvwSubgroup.Columns.Clear()
                FillListView(AppGeneral.mElementType.SUBGROUP, lvwSubgroup, msSearch_Subgroup)
            Case tpType4.Name
                msSearch_Age = sSearchString
                lvwAge.Items.Clear() : lvwAge.Columns.Clear()
                FillListView(AppGeneral.mElementType.AGE, lvwAge, msSearch_Age)
            Case tpType5.Name
                msSearch_Sex = sSearchString
                lvwSex.Items.Clear() : lvwSex.Columns.Clear()
                FillListView(AppGeneral.mElementType.SEX, lvwSex, msSearch_Sex)
            Case tpType6.Name
                msSearch_Location = sSearchString
                lvwLocation.Items.Clear() : lvwLocation.Columns.Clear()
                FillListView(AppGeneral.mElementType.LOCATION, lvwLocation, msSearch_Location)
            Case tpType7.Name
                msSearch_Others = sSearchString
                lvwOthers.Items.Clear() : lvwOthers.Columns.Clear()
                FillListView(AppGeneral.mElementType.OTHERS, lvwOthers, msSearch_Others)
            ' The area tab matches this case but does nothing, so a search there leaves the tree
            ' unchanged.
            Case tpType8.Name
            Case tpType9.Name
                msSearch_Source = sSearchString
                lvwSource.Items.Clear() : lvwSource.Columns.Clear()
                FillListView(AppGeneral.mElementType.SOURCE, lvwSource, msSearch_Source)
            Case tpType10.Name
                msSearch_Timeperiod = sSearchString
                lvwTimePeriod.Items.Clear() : lvwTimePeriod.Columns.Clear()
                FillListView(AppGeneral.mElementType.TIMEPERIOD, lvwTimePeriod, msSearch_Timeperiod)
        End Select
    End Sub
    ''' <summary>
    ''' Public; intended to run after the lists are loaded, since it only selects items that already
    ''' exist. Most types match on Tag, source and time period match on display text, and area is
    ''' searched in the tree. The matching tab is then brought to the front.
    ''' </summary>
    Public Sub setLastSelectedValues(ByVal sElement As String, ByVal sGid As String)
        Select Case sElement.ToUpper
            Case "INDICATOR"
                findAndSelectIndex(lvwIndicator, sGid)
                tabMapping.SelectedTab = tpType1
            Case "UNIT"
                findAndSelectIndex(lvwUnit, sGid)
                tabMapping.SelectedTab = tpType2
            Case "SUBGROUP"
                findAndSelectIndex(lvwSubgroup, sGid)
                tabMapping.SelectedTab = tpType3
            Case "AGE"
                findAndSelectIndex(lvwAge, sGid)
                tabMapping.SelectedTab = tpType4
            Case "SEX"
                findAndSelectIndex(lvwSex, sGid)
                tabMapping.SelectedTab = tpType5
            Case "LOCATION"
                findAndSelectIndex(lvwLocation, sGid)
                tabMapping.SelectedTab = tpType6
            Case "OTHERS"
                findAndSelectIndex(lvwOthers, sGid)
                tabMapping.SelectedTab = tpType7
            Case "SOURCE"
                findAndSelectIndex(lvwSource, sGid, True)
                tabMapping.SelectedTab = tpType9
            Case "TIMEPERIOD"
                findAndSelectIndex(lvwTimePeriod, sGid, True)
                tabMapping.SelectedTab = tpType10
            Case "AREA"
                ' Only nodes already in the tree are searched, because deeper areas are added only
                ' when their parent is selected. Selecting a match raises AfterSelect, which loads
                ' that node's children.
                SearchAreaTree(sGid, tvwMapping.Nodes(0))
                tabMapping.SelectedTab = tpType8
        End Select
    End Sub
    ''' <summary>
    ''' Selects only the first item whose Tag (or Text when bCheckString is True) equals sGid; other
    ''' selections are left as they are, and no match selects nothing.
    ''' </summary>
    Private Sub findAndSelectIndex(ByRef oLstVew As RTLListView, ByVal sGid As String, Optional ByVal bCheckString As Boolean = False)
        Dim iCnt As Integer
        oLstVew.Refresh()
        For iCnt = 0 To oLstVew.Items.Count - 1
            If Not bCheckString Then
                If oLstVew.Items(iCnt).Tag.ToString = sGid Then
                    oLstVew.Items(iCnt).Selected = True
                    Exit Sub
                End If
            Else
                If oLstVew.Items(iCnt).Text = sGid Then
                    oLstVew.Items(iCnt).Selected = True
                    Exit Sub
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Searches depth-first, checking each node before its children, and stops at the first node
    ''' whose Tag equals Area_Id. It returns True once that node is selected and False when no
    ''' loaded node matches.
    ''' </summary>
    Private Function SearchAreaTree(ByVal Area_Id As String, ByVal tvNode As TreeNode) As Boolean
        ' Get the TreeNodeCollection of nodes to search.
        Dim tnc As TreeNodeCollection = tvNode.Nodes
        ' Evaluate each node.
        If Not IsNothing(tnc) Then
            Dim Node As TreeNode
            For Each Node In tnc
                ' Compare the area ID stored in the Tag property of the node.
                If Node.Tag.ToString = Area_Id Then
                    Node.TreeView.SelectedNode = Node ' Select the node.
                    Return True
                End If
                ' Search children of the current node.
                If SearchAreaTree(Area_Id, Node) Then
                    Return True
                End If
            Next Node
        End If
        ' The match was not found in the Node or its children.
        Return False
    End Function

#End Region


End Class
