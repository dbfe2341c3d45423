' Lets the user pick one item per element type (indicator, unit, subgroup, age, sex, location,
' others, area, source, time period) from a chosen template or database file and sends the choices
' back through the ApplyMapping event. LoadListVew drives loading: it builds an ODBC connection
' string from the path in txtDBSelection, reads the table prefix and language suffix, then fills
' each list and the area tree through GetRecords. The prefix and language fields must be set
' before any list is filled. Searching, clearing and preselection all act on the loaded lists, and
' Apply joins the current selections into two parallel newline-separated strings.
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Data.Odbc
Imports System.Xml

Public Class frmImportMappingInfo

#Region "Class Level Declarations"
    ''' <summary>
    ''' Only disposed and reset when a new file is loaded; the queries here open their own
    ''' connections.
    ''' </summary>
    Dim mcnnSelectedDB As OdbcConnection
    Dim meElementType As AppGeneral.geElementType
    ''' <summary>
    ''' msTablePrefix and msLngCode are set together by GetAndSetPrefixLngCode and read by FillValue
    ''' and LoadListVew when calling GetRecords, so they are stale or empty until a file has been
    ''' loaded.
    ''' </summary>
    Dim msImpDBFilename As String, msConString As String, msTablePrefix As String, msLngCode As String
    ''' <summary>
    ''' Each search field keeps the last pattern run on its tab, with "%" standing for an empty
    ''' search.
    ''' </summary>
    Dim msSearchIndicator As String, msSearchUnit As String, msSearchSubgroup As String, msSearchArea As String
    Dim msSearchAge As String, msSearchSex As String, msSearchLocation As String, msSearchTimeperiod As String
    Dim msSearchOthers As String, msSearchSource As String
    ''' <summary>
    ''' Cached area rows for the whole file; the tree is built from this table bit by bit, so it
    ''' must be loaded before LoadAreaTree or GetChildNodes run.
    ''' </summary>
    Private mdtbArea As New DataTable

    Public WriteOnly Property prp_SetCaption() As String
        Set(ByVal Value As String)
            lblCaption.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Both strings are CRLF-joined and line up by position: line n of sText is the "name || id" of
    ''' the element whose type name is line n of sElementType.
    ''' </summary>
    Public Event ApplyMapping(ByVal sText As String, _
                              ByVal sElementType As String)
#End Region

#Region " New() - End Sub "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Mirrors the layout when the application runs in right-to-left mode;
        ' ApplyLanguageSettings then applies the same flag to the inner panels and lists.
        Me.Mirrored = RTL
    End Sub
#End Region

#Region "frmImportMappingInfo_Load"
    Private Sub frmImportMappingInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The main form's cursor is reset here, since opening this form follows a busy action on
        ' the main form.
        goFrmMain.Cursor = Cursors.Default
        ' Starts from the main database file, so LoadListVew below loads it straight away if the
        ' file exists.
        txtDBSelection.Text = gsMainDatabaseFile
        SetListProperties(lvwIndicator)
        SetListProperties(lvwUnit)
        SetListProperties(lvwSubgroup)
        SetListProperties(lvwAge)
        SetListProperties(lvwSex)
        SetListProperties(lvwLocation)
        SetListProperties(lvwOthers)
        SetListProperties(lvwTimeperiod)
        SetListProperties(lvwSource)
        LoadListVew()
        ' The registry option is offered only when the file at gsRegPath exists.
        If System.IO.File.Exists(gsRegPath) = False Then
            chkRegistry.Enabled = False
        End If

        ApplyLanguageSettings()
    End Sub
#End Region

#Region "CancelCmd_Click - Action when clicking on cancel button "
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Hides rather than closes, so the instance and its loaded lists survive for the next use
        ' and for SetLastSelectedValues.
        Me.Hide()
    End Sub
#End Region

#Region "ApplyCmd_Click"
    ''' <summary>
    ''' Also runs on double-click in the indicator list, so a double-click applies all current
    ''' selections at once.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click, lvwIndicator.DoubleClick
        Dim saConcatCmb() As String
        Dim saConcatValue() As String
        Dim iCount As Integer = 0
        Dim iCmbCount, iLstCount As Integer
        Dim scmbvalue As String = ""
        Dim slVale As String = ""

        ' Fixes the order of the output strings, which differs from the order the selections are
        ' gathered in below.
        Dim saSearchString() As String = New String() {"SEX", "LOCATION", "AGE", "OTHERS", "SUBGROUP", "UNIT", "INDICATOR", "AREA", "SOURCE", "TIMEPERIOD"}
        ' iCount is shared ByRef across these calls, so the two arrays grow together and each list
        ' adds at most one entry.
        FindSelectedElement(lvwIndicator, saConcatValue, saConcatCmb, iCount, "INDICATOR")
        FindSelectedElement(lvwUnit, saConcatValue, saConcatCmb, iCount, "UNIT")
        FindSelectedElement(lvwSubgroup, saConcatValue, saConcatCmb, iCount, "SUBGROUP")
        FindSelectedElement(lvwSex, saConcatValue, saConcatCmb, iCount, "SEX")
        FindSelectedElement(lvwAge, saConcatValue, saConcatCmb, iCount, "AGE")
        FindSelectedElement(lvwLocation, saConcatValue, saConcatCmb, iCount, "LOCATION")
        FindSelectedElement(lvwOthers, saConcatValue, saConcatCmb, iCount, "OTHERS")

        ' The area tree is not a list view, so its selected node is appended by hand in the same
        ' "text || tag" form.
        If Not IsNothing(tvw.SelectedNode) Then
            ReDim Preserve saConcatCmb(iCount)
            ReDim Preserve saConcatValue(iCount)
            saConcatValue(iCount) = tvw.SelectedNode.Text & " || " & tvw.SelectedNode.Tag.ToString
            saConcatCmb(iCount) = "AREA"
            iCount += 1
        End If
        FindSelectedElement(lvwSource, saConcatValue, saConcatCmb, iCount, "SOURCE")
        FindSelectedElement(lvwTimeperiod, saConcatValue, saConcatCmb, iCount, "TIMEPERIOD")

        ' Stays Nothing when nothing is selected anywhere, and then the event is raised with two
        ' empty strings.
        If Not IsNothing(saConcatCmb) Then

            ' Reorders the entries by saSearchString. For example, with Indicator "Pop || 12" and
            ' Sex "Male || 3" selected, the gathered order is INDICATOR, SEX, but the output
            ' becomes scmbvalue "Male || 3" CRLF "Pop || 12" and slVale "SEX" CRLF "INDICATOR".
            For iCmbCount = 0 To saSearchString.Length - 1
                For iLstCount = 0 To saConcatCmb.Length - 1
                    If saConcatCmb(iLstCount).ToUpper = saSearchString(iCmbCount) Then
                        ' Skips a type name that slVale already contains, so each type is written
                        ' at most once.
                        If slVale.IndexOf(saSearchString(iCmbCount)) <> -1 Then
                            Exit For
                        End If
                        scmbvalue = FuncConcatValue(scmbvalue, saConcatValue(iLstCount))
                        slVale = FuncConcatValue(slVale, saConcatCmb(iLstCount))
                    End If
                Next
            Next
        End If

        RaiseEvent ApplyMapping(scmbvalue, slVale)
        Me.Hide()
    End Sub
#End Region

#Region "Text Box Property Event"

    Private Sub txtDBSelection_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDBSelection.KeyDown
        ' KeyDown and KeyPress are both marked handled so typed keys don't change the path. The
        ' box is filled by Load, the browse dialog and the registry checkbox.
        e.Handled = True
    End Sub

    Private Sub txtDBSelection_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDBSelection.KeyPress
        e.Handled = True
    End Sub
#End Region

#Region "cmd_Import_Click - Browse button click event to browse input Database / GCF file "
    Private Sub cmd_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        ' Uses the shared open-file dialog, so its directory and filter are set again on every
        ' use.
        With goDlgopen
            Dim iRes As System.Windows.Forms.DialogResult
            If gsDataFldrpath.Length > 0 Then
                .InitialDirectory = gsDataFldrpath
            End If
            .Filter = "Template files(*.tpl)|*.tpl|Database files(*.mdb)|*.mdb"

            iRes = .ShowDialog()
            ' Repaints the form after the dialog closes and before the slower reload starts.
            Refresh()
            If iRes = Windows.Forms.DialogResult.OK Then
                ' Only an OK result replaces the path and reloads all lists; a cancel leaves the
                ' current file and lists as they are.
                msImpDBFilename = .FileName
                txtDBSelection.Text = msImpDBFilename
                LoadListVew()
                Me.Cursor = Cursors.Default
            Else
                Exit Sub
            End If
        End With
    End Sub
#End Region

#Region "Registry Check Box click event "
    Private Sub chkRegistry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRegistry.CheckedChanged

        ' Checking switches the source to the registry file and locks out browsing. Unchecking
        ' empties every list and the path, so a file must be browsed again.
        If DirectCast(sender, CheckBox).Checked = True Then
            ' An empty gsRegPath still disables browsing but leaves the current lists loaded.
            If gsRegPath.Length > 0 Then
                msImpDBFilename = gsRegPath
                txtDBSelection.Text = msImpDBFilename
                LoadListVew()
            End If
            btnImport.Enabled = False
        Else
            btnImport.Enabled = True
            ClearLstVew()
            txtDBSelection.Text = ""
        End If


    End Sub
#End Region

#Region "Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click"
    Private Sub btnClearAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        ClearValues()
    End Sub
#End Region

#Region "Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)"
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        ' False limits the clearing to the list on the current tab.
        ClearValues(False)

    End Sub
#End Region

#Region "FillListView(ByVal meElement As clsGeneral.geElementType, ByRef lvw As ListView, Optional ByVal sSearchString As String = ""%"")"
    ''' <summary>
    ''' Sets the list's single column and then lets FillValue add the rows. The items and columns
    ''' are cleared before the path check, so with no file loaded the list is left empty.
    ''' sSearchString is handed on to GetRecords, and "%" is the search used for a full load.
    ''' </summary>
    Private Sub FillListView(ByVal meElement As AppGeneral.geElementType, ByRef lvw As GaltaRio.Lib.DI_LibRTL.RTLListView, Optional ByVal sSearchString As String = "%")
        lvw.Items.Clear()
        lvw.Columns.Clear()
        Dim msLngType As String, msValue As String, msDisplay As String
        Dim meElementType As AppGeneral.geElementType
        If txtDBSelection.Text.Length = 0 Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Picks the column used for each item's Tag (msValue) and for its text (msDisplay). Sex,
        ' location, age and others all read the same Subgroup_GID and Subgroup_Name columns and
        ' differ only by element type.
        Select Case meElement
            Case AppGeneral.geElementType.AREA
                msLngType = "AREA"
                msValue = "Area_ID"
                msDisplay = "Area_Name"
            Case AppGeneral.geElementType.INDICATOR
                msLngType = "INDICATOR"
                msValue = "Indicator_GId"
                msDisplay = "Indicator_Name"
            Case AppGeneral.geElementType.SOURCE
                msLngType = "SOURCE"
                msValue = "IC_Gid"
                msDisplay = "IC_Name"
            Case AppGeneral.geElementType.SUBGROUP
                msLngType = "SUBGROUP"
                msValue = "Subgroup_Val_GId"
                msDisplay = "Subgroup_Val"
            Case AppGeneral.geElementType.TIMEPERIOD
                msLngType = "TIMEPERIOD"
                msValue = "Timeperiod_NID"
                msDisplay = "Timeperiod"
            Case AppGeneral.geElementType.UNIT
                msLngType = "UNIT"
                msValue = "Unit_GID"
                msDisplay = "Unit_Name"
            Case AppGeneral.geElementType.SEX
                msLngType = "SEX"
                msValue = "Subgroup_GID"
                msDisplay = "Subgroup_Name"
            Case AppGeneral.geElementType.LOCATION
                msLngType = "LOCATION"
                msValue = "Subgroup_GID"
                msDisplay = "Subgroup_Name"
            Case AppGeneral.geElementType.AGE
                msLngType = "AGE"
                msValue = "Subgroup_GID"
                msDisplay = "Subgroup_Name"
            Case AppGeneral.geElementType.OTHERS
                msLngType = "OTHERS"
                msValue = "Subgroup_GID"
                msDisplay = "Subgroup_Name"

        End Select

        ' One column as wide as the control, with the type name as its header.
        lvw.Columns.Add(msLngType, lvw.Width, HorizontalAlignment.Left)
        lvw.HeaderStyle = ColumnHeaderStyle.Nonclickable

        FillValue(meElement, msValue, msDisplay, lvw, sSearchString)
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "FillValue(ByVal meElement As clsGeneral.geElementType, ByVal sTagCol As String, ByVal sTextCol As String, ByRef lvw As ListView, Optional ByVal sSearchString As String = ""%"")"
    ''' <summary>
    ''' Reads the rows for one element type, applies the prefix, language suffix and search pattern,
    ''' and turns each row into a list item. Its Text comes from sTextCol and its Tag from sTagCol.
    ''' Rows flagged in the type's global column are drawn in goGlobalColor.
    ''' </summary>
    Private Sub FillValue(ByVal meElement As AppGeneral.geElementType, ByVal sTagCol As String, ByVal sTextCol As String, ByRef lvw As GaltaRio.Lib.DI_LibRTL.RTLListView, Optional ByVal sSearchString As String = "%")
        Dim iTemp As Integer, drNatComment As DataTable
        Dim smGlblField As String = "", olvwItem As ListViewItem = Nothing

        Me.Cursor = Cursors.WaitCursor

        drNatComment = GetRecords(txtDBSelection.Text, msTablePrefix, msLngCode, meElement, False, "", sSearchString)

        ' Names the boolean column marking global records. Time period has none, so its items keep
        ' the default colour.
        Select Case meElement
            Case geElementType.AREA
                smGlblField = "Area_Global"
            Case geElementType.INDICATOR
                smGlblField = "Indicator_Global"
            Case geElementType.SOURCE
                smGlblField = "IC_Global"
            Case geElementType.SUBGROUP
                smGlblField = "Subgroup_Val_Global"
            Case geElementType.TIMEPERIOD
                smGlblField = ""
            Case geElementType.UNIT

                smGlblField = "Unit_Global"
            Case geElementType.AGE, geElementType.LOCATION, geElementType.OTHERS, geElementType.SEX
                smGlblField = "Subgroup_Global"
            Case geElementType.SYSTEM
                smGlblField = ""
            Case Else
                smGlblField = ""
        End Select

        For iTemp = 0 To drNatComment.Rows.Count - 1
            olvwItem = New ListViewItem

            With olvwItem
                ' Needed so the item's own ForeColor is used when it is set below.
                .UseItemStyleForSubItems = False
                If sTagCol.Length > 0 Then
                    ' The Tag holds the raw id value. Apply and FindAndSelectIndex read it back
                    ' with ToString.
                    .Tag = drNatComment.Rows(iTemp).Item(sTagCol)
                Else
                    .Tag = ""
                End If

                .Text = drNatComment.Rows(iTemp).Item(sTextCol).ToString
                .ImageIndex = 0
                If smGlblField.Length > 0 Then
                    If CBool(drNatComment.Rows(iTemp).Item(smGlblField)) = True Then
                        .ForeColor = goGlobalColor
                    End If
                End If
            End With
            lvw.Items.Add(olvwItem)
        Next
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "SetListProperties(ByRef lvw As ListView)"
    ''' <summary>
    ''' Sets the shared list settings once at Load. Ascending sorting means items are shown by text,
    ''' whatever order the query returned them in.
    ''' </summary>
    Private Sub SetListProperties(ByRef lvw As GaltaRio.Lib.DI_LibRTL.RTLListView)
        With lvw

            .View = View.Details
            .LabelEdit = False
            .AllowColumnReorder = True
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = False
            .Sorting = SortOrder.Ascending
            ' Keeps the selection visible when focus moves to another tab or button, so the user
            ' can see what Apply will send.
            .HideSelection = False
            .Alignment = ListViewAlignment.Left
            .Items.Clear()
            .Columns.Clear()
        End With
    End Sub
#End Region

#Region "GetAndSetPrefixLngCode"
    ''' <summary>
    ''' Opens its own connection from msConString, so LoadListVew must build the string first. The
    ''' default database's prefix is upper-cased and given a trailing underscore; for example "ut"
    ''' becomes "UT_", so the language table read is "UT_Language". The language suffix is "_" plus
    ''' the code, such as "_en".
    ''' </summary>
    Private Sub GetAndSetPrefixLngCode()
        Dim bFound As Boolean = False
        Dim modQuery As OdbcCommand = Nothing
        ' -1 is the Access value for True, so this selects the row marked as default.
        Dim msQuery As String = "SELECT DB_Available_Databases.AvlDB_Prefix   FROM DB_Available_Databases Where DB_Available_Databases.AvlDB_Default=-1 "

        modQuery = New OdbcCommand(msQuery, New OdbcConnection(msConString))
        With modQuery
            Try
                .Connection.Open()
                msTablePrefix = .ExecuteScalar.ToString.ToUpper & "_"

                If gsAppLngCode.Length > 0 Then
                    Try
                        ' ODBC binds "?" placeholders by position, so the parameter name given
                        ' below is not used for matching.
                        msQuery = "select language_code from " & msTablePrefix & "Language where language_code=?"
                        .CommandText = msQuery
                        .Parameters.AddWithValue("@language_code", gsAppLngCode)
                        msLngCode = "_" & .ExecuteScalar.ToString
                        If msLngCode.Length > 0 Then
                            bFound = True
                        End If
                    Catch Ex As Exception
                        bFound = False
                    End Try
                End If

                If bFound = False Then
                    ' Clears the parameter left from the first query, because the fallback query
                    ' has no placeholder.
                    .Parameters.Clear()
                    msQuery = "select language_code from " & msTablePrefix & "Language where language_default=-1"
                    .CommandText = msQuery
                    msLngCode = "_" & .ExecuteScalar.ToString
                End If

            Catch Ex As Exception
                ' Any failure, including a missing prefix row, is shown to the user. The prefix
                ' and suffix then keep their earlier values.
                ShowErrorMessage(Ex)
            Finally
                .Connection.Close()
                .Dispose()
            End Try
        End With
    End Sub
#End Region

#Region "Clears values fromthe viewer"
    ''' <summary>
    ''' True drops the selection in every list and the tree. False only clears the tab shown now,
    ''' with the tab index mapped as in the case comments below.
    ''' </summary>
    Public Sub ClearValues(Optional ByVal bClearAll As Boolean = True)

        If bClearAll Then
            ' -------Clear All-------------
            If lvwIndicator.SelectedItems.Count > 0 Then lvwIndicator.SelectedItems.Clear()
            If lvwUnit.SelectedItems.Count > 0 Then lvwUnit.SelectedItems.Clear()
            ' Only the first selected item is cleared here, which matches the single item that
            ' FindSelectedElement reads.
            If lvwSubgroup.SelectedItems.Count > 0 Then lvwSubgroup.SelectedItems(0).Selected = False
            If lvwAge.SelectedItems.Count > 0 Then lvwAge.SelectedItems(0).Selected = False
            If lvwSex.SelectedItems.Count > 0 Then lvwSex.SelectedItems(0).Selected = False
            If lvwLocation.SelectedItems.Count > 0 Then lvwLocation.SelectedItems(0).Selected = False
            If lvwOthers.SelectedItems.Count > 0 Then lvwOthers.SelectedItems(0).Selected = False
            tvw.SelectedNode = Nothing
            If lvwSource.SelectedItems.Count > 0 Then lvwSource.SelectedItems(0).Selected = False
            If lvwTimeperiod.SelectedItems.Count > 0 Then lvwTimeperiod.SelectedItems(0).Selected = False
        Else
            ' -------Clear cur tab values-------------
            If IsNothing(tab.SelectedTab) = True Then Exit Sub
            Dim iCurIndex As Integer = tab.SelectedIndex

            Select Case iCurIndex
                Case 0 'Indicator
                    If lvwIndicator.SelectedItems.Count > 0 Then lvwIndicator.SelectedItems.Clear()
                Case 1 'Units
                    If lvwUnit.SelectedItems.Count > 0 Then lvwUnit.SelectedItems.Clear()
                Case 2 'Subgroup
                    If lvwSubgroup.SelectedItems.Count > 0 Then lvwSubgroup.SelectedItems(0).Selected = False
                Case 3 'Age
                    If lvwAge.SelectedItems.Count > 0 Then lvwAge.SelectedItems(0).Selected = False
                Case 4 'Sex
                    If lvwSex.SelectedItems.Count > 0 Then lvwSex.SelectedItems(0).Selected = False
                Case 5 'Location
                    If lvwLocation.SelectedItems.Count > 0 Then lvwLocation.SelectedItems(0).Selected = False
                Case 6 'Others
                    If lvwOthers.SelectedItems.Count > 0 Then lvwOthers.SelectedItems(0).Selected = False
                Case 7 'Source
                    If lvwSource.SelectedItems.Count > 0 Then lvwSource.SelectedItems(0).Selected = False
                Case 8 'Timeperiod
                    If lvwTimeperiod.SelectedItems.Count > 0 Then lvwTimeperiod.SelectedItems(0).Selected = False
                Case 9 'Area
                    tvw.SelectedNode = Nothing
            End Select
        End If
        ' Every list is repainted, whichever branch ran.
        lvwIndicator.Refresh()
        lvwAge.Refresh()
        lvwLocation.Refresh()
        lvwOthers.Refresh()
        lvwSex.Refresh()
        lvwSource.Refresh()
        lvwTimeperiod.Refresh()
        lvwUnit.Refresh()
        lvwSubgroup.Refresh()
    End Sub
#End Region

#Region "ClearListVew()"
    ''' <summary>
    ''' Removes columns as well as items, so each list needs FillListView to add its column again
    ''' before it can show anything.
    ''' </summary>
    Private Sub ClearLstVew()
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
        tvw.Nodes.Clear()
        lvwSource.Items.Clear()
        lvwSource.Columns.Clear()
        lvwTimeperiod.Items.Clear()
        lvwTimeperiod.Columns.Clear()
    End Sub
#End Region

#Region "FillCombo"
    ''' <summary>
    ''' After Sorted is set the ten names are alphabetical, so SelectedIndex 0 selects "Age" and not
    ''' the first name added.
    ''' </summary>
    Private Sub FillCombo(ByVal cmb As ComboBox)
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
    End Sub
#End Region

#Region "LoadListVew()"
    ''' <summary>
    ''' Full reload from the path in txtDBSelection. Every list is cleared first, and nothing is
    ''' loaded again if the file doesn't exist. The steps must stay in this order: connection
    ''' string, then prefix and language, then the lists, and the area table before the tree.
    ''' </summary>
    Public Sub LoadListVew()
        Me.Cursor = Cursors.WaitCursor
        ClearLstVew()
        If System.IO.File.Exists(txtDBSelection.Text) Then
            If IsNothing(mcnnSelectedDB) = False Then
                mcnnSelectedDB.Dispose()
                mcnnSelectedDB = Nothing
            End If
            ' Uses the Access ODBC driver for either file type offered by the browse dialog.
            msConString = "Driver=Microsoft Access Driver (*.mdb);Dbq=" & txtDBSelection.Text & ";Uid=Admin;Pwd=DB_PASSWORD_PLACEHOLDER;"
            GetAndSetPrefixLngCode()
            FillListView(AppGeneral.geElementType.INDICATOR, lvwIndicator, "%")
            FillListView(AppGeneral.geElementType.UNIT, lvwUnit, "%")
            FillListView(AppGeneral.geElementType.SUBGROUP, lvwSubgroup, "%")
            FillListView(AppGeneral.geElementType.AGE, lvwAge, "%")
            FillListView(AppGeneral.geElementType.SEX, lvwSex, "%")
            FillListView(AppGeneral.geElementType.LOCATION, lvwLocation, "%")
            FillListView(AppGeneral.geElementType.OTHERS, lvwOthers, "%")
            ' Area rows are cached in mdtbArea instead of filling a list, because the tree is
            ' built from them on demand.
            mdtbArea = GetRecords(txtDBSelection.Text, msTablePrefix, msLngCode, AppGeneral.geElementType.AREA, False, "", "%")
            LoadAreaTree()
            FillListView(AppGeneral.geElementType.SOURCE, lvwSource, "%")
            FillListView(AppGeneral.geElementType.TIMEPERIOD, lvwTimeperiod, "%")
        End If
    End Sub
#End Region

#Region "Concatenates the selected listview values in a global string "
    ''' <summary>
    ''' Appends with a CRLF separator unless the running value is empty. For example "" and "A" give
    ''' "A", then "A" and "B" give "A" CRLF "B".
    ''' </summary>
    Private Function FuncConcatValue(ByVal sValue As String, _
                                    ByVal sCValue As String) As String
        If sValue.Length = 0 Then
            Return sCValue
        Else
            Return sValue & vbCrLf & sCValue
        End If
    End Function
#End Region

#Region "Finds the selected item in the lstview and prepare two string array for value and combo value "
    ''' <summary>
    ''' Only the first selected item is read. The arrays grow by one slot through ReDim Preserve,
    ''' and iCount moves on only when something was added, so the arrays stay parallel.
    ''' </summary>
    Private Sub FindSelectedElement(ByRef lvw As GaltaRio.Lib.DI_LibRTL.RTLListView, _
                                    ByRef saConcatValue() As String, _
                                    ByRef saConcatCmb() As String, _
                                    ByRef iCount As Integer, _
                                    ByVal sElementType As String)
        If lvw.SelectedItems.Count > 0 Then
            ReDim Preserve saConcatCmb(iCount)
            ReDim Preserve saConcatValue(iCount)
            ' Produces "display text || id". The ApplyMapping handler receives these lines in the
            ' order set by cmdApply.
            saConcatValue(iCount) = lvw.SelectedItems(0).Text & " || " & lvw.SelectedItems(0).Tag.ToString
            saConcatCmb(iCount) = sElementType.ToUpper
            iCount += 1
        End If
    End Sub
#End Region

#Region "Searching Subroutines"

#Region "LoadAreaTree()"
    ''' <summary>
    ''' Builds a fixed "Area" root tagged "0" and adds only top-level areas, whose parent is '-1'.
    ''' Deeper levels are added later by GetChildNodes when a node is selected.
    ''' </summary>
    Private Sub LoadAreaTree()
        Dim pTrNode As New TreeNode
        tvw.HideSelection = False
        pTrNode.Text = "Area"
        pTrNode.Tag = "0"

        ' load root areas into tree
        Dim tvChildNode As TreeNode
        Dim drChild As DataRow
        For Each drChild In mdtbArea.Select("Area_Parent_NId='-1'")
            tvChildNode = New TreeNode()
            tvChildNode.Text = drChild("Area_Name").ToString
            tvChildNode.Tag = drChild("Area_ID").ToString
            pTrNode.Nodes.Add(tvChildNode)
        Next
        tvw.Nodes.Add(pTrNode)
    End Sub
#End Region

#Region "GetChildNodes()"
    ''' <summary>
    ''' Loads a node's children once. The node's Tag holds Area_ID, which is looked up to get the
    ''' numeric Area_NId that children list as their parent. For example, a tag row with Area_NId 5
    ''' yields every row whose Area_Parent_NId is '5'. Later selections find the children already
    ''' present and only expand.
    ''' </summary>
    Private Sub GetChildNodes(ByVal oParentNode As TreeNode)
        Dim tvChildNode As TreeNode
        Dim drChild As DataRow

        ' if the node has child nodes already then expand them

        If oParentNode.Nodes.Count > 0 Then
            oParentNode.ExpandAll()
        Else
            ' A tag with no matching row leaves childArea empty, and indexing it then throws.
            Dim childArea As DataRow() = mdtbArea.Select("Area_ID='" & oParentNode.Tag.ToString & "'")
            Dim areaID As Integer = CInt(childArea(0)("Area_NId"))
            Dim drChilAreas As DataRow() = mdtbArea.Select("Area_Parent_NId='" & areaID & "'")
            If drChilAreas.Length > 0 Then
                For Each drChild In drChilAreas
                    tvChildNode = New TreeNode()
                    tvChildNode.Text = drChild("Area_Name").ToString
                    tvChildNode.Tag = drChild("Area_ID").ToString
                    oParentNode.Nodes.Add(tvChildNode)
                Next
            End If
        oParentNode.ExpandAll()
        End If
    End Sub
#End Region

#Region "Treeview AfterSelect Event"
    Private Sub mTrVew_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvw.AfterSelect
        ' The root's tag is "0" and it has no row in mdtbArea, so it is only expanded and no
        ' lookup is made.
        If e.Node.Tag.ToString <> "0" Then
            Dim sValue As String = mdtbArea.Select("Area_ID='" + e.Node.Tag.ToString + "'")(0)("Area_Id").ToString
            GetChildNodes(e.Node)
        Else
            e.Node.Expand()
        End If
    End Sub
#End Region

#End Region

#Region "Keydown event of Search text box"
    ''' <summary>
    ''' The search runs only on Enter, against whichever tab is selected.
    ''' </summary>
    Private Sub txtSearchIndicator_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            DisplayValueSearch(txtSearch.Text)
        End If

    End Sub
#End Region

#Region "Tab control selection change event"
    ''' <summary>
    ''' One search box and picture box serve every tab. They are moved into the active tab's panel
    ''' whenever the tab changes.
    ''' </summary>
    Private Sub TabControl_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tab.SelectedIndexChanged
        Dim slbltext As String = tab.SelectedTab.Name
        Dim pnlActiveTab As Panel
        Select Case slbltext
            Case tbType1.Name : pnlActiveTab = Me.pnlTb1
            Case tbType2.Name : pnlActiveTab = Me.pnlTb2
            Case tbType3.Name : pnlActiveTab = Me.pnlTb3
            Case tbType4.Name : pnlActiveTab = Me.pnlTb4
            Case tbType5.Name : pnlActiveTab = Me.pnlTb5
            Case tbType6.Name : pnlActiveTab = Me.pnlTb6
            Case tbType7.Name : pnlActiveTab = Me.pnlTb7
            Case tbType8.Name : pnlActiveTab = Me.pnlTb8
            Case tbType9.Name : pnlActiveTab = Me.pnlTb9
            Case tbType10.Name : pnlActiveTab = Me.pnlTb10
        End Select
        pictureBox1.Parent = pnlActiveTab
        Me.txtSearch.Parent = pnlActiveTab
    End Sub
#End Region

#Region "Search Function"

    ''' <summary>
    ''' Re-runs the query for the list on the active tab, using the typed text as the pattern passed
    ''' to GetRecords. Blank text becomes "%", the same pattern a full load uses. The area tab has
    ''' no case here, so a search there leaves the tree unchanged.
    ''' </summary>
    Private Sub DisplayValueSearch(ByVal sSearchString As String)
        msConString = "Driver=Microsoft Access Driver (*.mdb);Dbq=" & txtDBSelection.Text & ";Uid=Admin;Pwd=DB_PASSWORD_PLACEHOLDER;"
        Dim sSelectedType As String
        If sSearchString.Trim.Length = 0 Then
            sSearchString = "%"
        End If

        sSelectedType = tab.SelectedTab.Name
        Select Case sSelectedType

            Case tbType1.Name
                msSearchIndicator = sSearchString
                lvwIndicator.Items.Clear()
                lvwIndicator.Columns.Clear()
                FillListView(AppGeneral.geElementType.INDICATOR, lvwIndicator, msSearchIndicator)
            Case tbType2.Name
                msSearchUnit = sSearchString
                lvwUnit.Items.Clear()
                lvwUnit.Columns.Clear()
                FillListView(AppGeneral.geElementType.UNIT, lvwUnit, msSearchUnit)
            Case tbType3.Name
                msSearchSubgroup = sSearchString
                lvwSubgroup.Items.Clear()
                lvwSubgroup.Columns.Clear()
                FillListView(AppGeneral.geElementType.SUBGROUP, lvwSubgroup, msSearchSubgroup)
            Case tbType4.Name
                msSearchAge = sSearchString
                lvwAge.Items.Clear()
                lvwAge.Columns.Clear()
                FillListView(AppGeneral.geElementType.AGE, lvwAge, msSearchAge)
            Case tbType5.Name
                msSearchSex = sSearchString
                lvwSex.Items.Clear()
                lvwSex.Columns.Clear()
                FillListView(AppGeneral.geElementType.SEX, lvwSex, msSearchSex)
            Case tbType6.Name
                msSearchLocation = sSearchString
                lvwLocation.Items.Clear()
                lvwLocation.Columns.Clear()
                FillListView(AppGeneral.geElementType.LOCATION, lvwLocation, msSearchLocation)
            Case tbType7.Name
                msSearchOthers = sSearchString
                lvwOthers.Items.Clear()
                lvwOthers.Columns.Clear()
                FillListView(AppGeneral.geElementType.OTHERS, lvwOthers, msSearchOthers)
            Case tbType9.Name
                msSearchSource = sSearchString
                lvwSource.Items.Clear()
                lvwSource.Columns.Clear()
                FillListView(AppGeneral.geElementType.SOURCE, lvwSource, msSearchSource)
            Case tbType10.Name
                msSearchTimeperiod = sSearchString
                lvwTimeperiod.Items.Clear()
                lvwTimeperiod.Columns.Clear()
                FillListView(AppGeneral.geElementType.TIMEPERIOD, lvwTimeperiod, msSearchTimeperiod)
        End Select

    End Sub
#End Region

#Region "Sets the last values selected on mapping screen"
    ''' <summary>
    ''' Selects a previously mapped value and switches to its tab. Source and time period are
    ''' matched on the item's display text, and the other lists on the Tag id.
    ''' </summary>
    Public Sub SetLastSelectedValues(ByVal sElement As String, ByVal sGid As String)

        Dim sElementToUpper As String = sElement.ToUpper
        Select Case sElementToUpper
            Case "INDICATOR"
                FindAndSelectIndex(lvwIndicator, sGid)
                Me.tab.SelectedTab = tbType1
            Case "UNIT"
                FindAndSelectIndex(lvwUnit, sGid)
                Me.tab.SelectedTab = tbType2
            Case "SUBGROUP"
                FindAndSelectIndex(lvwSubgroup, sGid)
                Me.tab.SelectedTab = tbType3
            Case "AGE"
                FindAndSelectIndex(lvwAge, sGid)
                Me.tab.SelectedTab = tbType4
            Case "SEX"
                FindAndSelectIndex(lvwSex, sGid)
                Me.tab.SelectedTab = tbType5
            Case "LOCATION"
                FindAndSelectIndex(lvwLocation, sGid)
                Me.tab.SelectedTab = tbType6
            Case "OTHERS"
                FindAndSelectIndex(lvwOthers, sGid)
                Me.tab.SelectedTab = tbType7
            Case "SOURCE"
                FindAndSelectIndex(lvwSource, sGid, True)
                Me.tab.SelectedTab = tbType9
            Case "TIMEPERIOD"
                FindAndSelectIndex(lvwTimeperiod, sGid, True)
                Me.tab.SelectedTab = tbType10
            Case "AREA"
                'Function to find selected area
                Try
                    SearchAreaTree(sGid, tvw.Nodes(0))
                    Me.tab.SelectedTab = tbType8
                Catch ex As Exception
                    Me.tab.SelectedTab = tbType8
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Selects the first item whose Tag (or Text when bCheckString is True) equals sGid and stops
    ''' there. With no match the selection is left as it was.
    ''' </summary>
    Private Sub FindAndSelectIndex(ByRef lvw As GaltaRio.Lib.DI_LibRTL.RTLListView, ByVal sGid As String, Optional ByVal bCheckString As Boolean = False)
        lvw.Refresh()
        For iLoop As Integer = 0 To lvw.Items.Count - 1
            If bCheckString = False Then
                If lvw.Items(iLoop).Tag.ToString = sGid Then
                    lvw.Items(iLoop).Selected = True
                    Exit For
                End If
            Else
                If lvw.Items(iLoop).Text = sGid Then
                    lvw.Items(iLoop).Selected = True
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Depth-first search below tvNode that selects the first node whose Tag equals sAreaId.
    ''' Returns True once found and False otherwise, including when no node matches.
    ''' </summary>
    Private Function SearchAreaTree(ByVal sAreaId As String, ByVal tvNode As TreeNode) As Boolean
        'loop through all the child nodes and select the node with the given area id

        Dim tnodeNew As TreeNode
        Dim tnodeCol As TreeNodeCollection

        'Get the child node collection of the given node
        tnodeCol = tvNode.Nodes

        If Not IsNothing(tnodeCol) Then

            'search all the nodes in the collection
            For Each tnodeNew In tnodeCol
                If tnodeNew.Tag.ToString = sAreaId Then
                    tnodeNew.TreeView.SelectedNode = tnodeNew
                    Return True
                End If

                'recurse into the child nodes of this node
                If SearchAreaTree(sAreaId, tnodeNew) Then
                    Return True
                End If
            Next
        End If
    End Function

#End Region

#Region "Applying  language setting to all forms and controls"
    Private Sub ApplyLanguageSettings()

        ' A fresh ToolTip is made on each call, so calling this more than once adds more tooltip
        ' components.
        Dim oToolTip As New ToolTip
        ' Read the language file with tags and values
        Dim xmldoc As XmlDocument = GetLanguageFile()

        pnlBttmOne.Mirrored = RTL
        pnlTopOne.Mirrored = RTL
        pnlTb1.Mirrored = RTL
        lvwAge.Mirrored = RTL
        lvwIndicator.Mirrored = RTL
        lvwLocation.Mirrored = RTL
        lvwOthers.Mirrored = RTL
        lvwSex.Mirrored = RTL
        lvwSource.Mirrored = RTL
        lvwSubgroup.Mirrored = RTL
        lvwTimeperiod.Mirrored = RTL
        lvwUnit.Mirrored = RTL

        ' Each caption and tooltip is looked up by key in the language file returned by
        ' GetLanguageFile.
        Me.Text = GetLngStringValue(xmldoc, "MAPPING")
        chkRegistry.Text = GetLngStringValue(xmldoc, "USEREGISTRY")
        tbType1.Text = GetLngStringValue(xmldoc, "INDICATOR")
        tbType2.Text = GetLngStringValue(xmldoc, "UNIT")
        tbType3.Text = GetLngStringValue(xmldoc, "SUBGROUP")
        tbType4.Text = GetLngStringValue(xmldoc, "AGE")
        tbType5.Text = GetLngStringValue(xmldoc, "SEX")
        tbType6.Text = GetLngStringValue(xmldoc, "LOCATION")
        tbType7.Text = GetLngStringValue(xmldoc, "OTHERS")
        tbType8.Text = GetLngStringValue(xmldoc, "AREA")
        tbType9.Text = GetLngStringValue(xmldoc, "SOURCE")
        tbType10.Text = GetLngStringValue(xmldoc, "TIMEPERIOD")


        oToolTip.SetToolTip(Me.btnApply, GetLngStringValue(xmldoc, "OK"))
        oToolTip.SetToolTip(Me.btnCancel, GetLngStringValue(xmldoc, "CANCEL"))
        oToolTip.SetToolTip(Me.btnImport, GetLngStringValue(xmldoc, "BROWSE"))
        oToolTip.SetToolTip(Me.btnClearAll, GetLngStringValue(xmldoc, "CLEARALL"))
        oToolTip.SetToolTip(Me.btnClear, GetLngStringValue(xmldoc, "CLEAR"))

        ' Text direction in the two text boxes is set only when RTL is on and never reset, so the
        ' setting stays until the form is rebuilt.
        If RTL Then
            txtDBSelection.RightToLeft = RightToLeft.Yes
            txtSearch.RightToLeft = RightToLeft.Yes
        End If
    End Sub
#End Region


End Class
