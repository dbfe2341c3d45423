Option Strict On
Option Explicit On 
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports DI5_MessageBox.frmMessage
Imports System.IO
Public Class frmDefault
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Declared WithEvents so the Sourceselected handler below is attached; btnSource_Click assigns
    ''' a new dialog each time, and the Handles clause follows the new instance.
    ''' </summary>
    Dim WithEvents frmsource As frmAddSource
    ''' <summary>
    ''' Holds the area picker; each btnArea click replaces it with a fresh instance, and its SetArea
    ''' event fills txtArea and txtAreaId.
    ''' </summary>
    Dim WithEvents frmArea As frmArea
    ''' <summary>
    ''' Holds the time dialog; it is recreated on each btnTime click, and its AddTime event is the
    ''' only way txtTime gets a value.
    ''' </summary>
    Dim WithEvents frmTime As frmAddTime

    ''' <summary>
    ''' Builds the designer controls; the field initialisers, including msTempDBPath, have already
    ''' run by the time InitializeComponent is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private msTableIndex As String
    ''' <summary>
    ''' Set by GetAndSet_Prefix_LngCode as the upper-cased default database prefix plus an
    ''' underscore, for example "ut" becomes "UT_"; used to read the main database and passed to the
    ''' area dialog.
    ''' </summary>
    Private msTablePrefix As String
    ''' <summary>
    ''' Set to an underscore plus the default language code, for example "en" becomes "_en", and
    ''' used as the table-name suffix when reading the main database.
    ''' </summary>
    Private msLngCode As String
    ''' <summary>
    ''' Table bound to cmbUnit; FetchRecord unbinds and disposes it before building a replacement,
    ''' so only one is bound at a time.
    ''' </summary>
    Private moDT_Unit As DataTable
    ''' <summary>
    ''' Holds the source rows read from the main database; only their IC_Name values are copied into
    ''' cmbSource.
    ''' </summary>
    Private moDT_Source As DataTable
    ''' <summary>
    ''' Built once, when the form is constructed, from the global temp folder and file name; DAD_DI5
    ''' rebuilds this database and Finish copies it to the file the user chose.
    ''' </summary>
    Dim msTempDBPath As String = gsTempFldrpath & TEMP_DB_FILE

    ''' <summary>
    ''' Reloads the lists only when gbMainDBChanged is set, then clears the flag so later
    ''' activations just reselect this form in the navigation bar; progress runs 1 here, 2 and 3
    ''' inside FetchRecord, and the bar is hidden afterwards.
    ''' </summary>
    Private Sub frmDefault_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'If main database has changed BY MENU then REFILL or else use same values
        If gbMainDBChanged Then
            SetProgressbar(0, 4)
            ' Preferences are applied before the data load so the caption, toolbar and navigation
            ' combo are ready while the lists fill.
            ApplyUserPreferences()
            ucDI5_NavigationBar1.diprop_SelectedItem = Me.Name
            goStatusBar.progressBar.Value = 1
            FetchRecord()
            goStatusBar.progressBar.Visible = False
            gbMainDBChanged = False
        Else
            ucDI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If
    End Sub

    Private Sub frmDefault_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Previous is disabled on this form when it loads, so the PREV handler below only runs if
        ' something else enables the button.
        ucDI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
    End Sub

    ''' <summary>
    ''' Setting Handled for every key keeps the user from typing into the time, area and area ID
    ''' boxes; they are filled only by the AddTime and SetArea events of the dialogs.
    ''' </summary>
    Private Sub TxtTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTime.KeyPress, txtArea.KeyPress, txtAreaId.KeyPress
        e.Handled = True
    End Sub

    Private Sub btnSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSource.Click
        ' A new dialog is created on every click, so no state carries over from an earlier
        ' selection.
        frmsource = New frmAddSource
        frmsource.ShowDialog()
    End Sub

    Private Sub frmsource_Sourceselected(ByVal sValue As String) Handles frmsource.Sourceselected
        ' Adds the chosen source without checking for an existing entry, so picking a name already
        ' listed adds it a second time, then selects it.
        cmbSource.Items.Add(sValue)
        cmbSource.Text = sValue
    End Sub

    Private Sub btnArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArea.Click

        frmArea = New frmArea()
        ' The dialog gets the same prefix and language code that FetchRecord uses; both stay empty
        ' until Activated has run a refill at least once.
        frmArea.TablePrefix = msTablePrefix
        frmArea.LanguageCode = msLngCode
        frmArea.ShowDialog()
    End Sub

    Private Sub frmArea_SetArea(ByVal sAreaName As String, ByVal sAreaId As String) Handles frmArea.SetArea
        ' Name and ID are filled together; Finish requires both, and DAD_DI5 looks the area up by
        ' the ID text alone.
        txtArea.Text = sAreaName
        txtAreaId.Text = sAreaId
    End Sub

    Private Sub frmTime_AddTime(ByVal sTime As String) Handles frmTime.AddTime
        ' The time text is stored exactly as the dialog returns it and is later inserted unchanged
        ' into the TimePeriod table.
        txtTime.Text = sTime
    End Sub

    Private Sub btnTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTime.Click
        ' Like the other pickers, a fresh dialog is used each time; the result arrives through
        ' frmTime_AddTime.
        frmTime = New frmAddTime()
        frmTime.ShowDialog()
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5_NavigationBar1.DINav_Next_Clicked
        ' GetNavigationForm looks up this form's name in sSPSFormsArray with "NEXT", and the form
        ' it returns is displayed with this one passed as the caller.
        FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "NEXT"), Me)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5_NavigationBar1.DINav_Cancel_Clicked
        ' Cancel passes True to ClearObjects, while Finish passes False after a save attempt.
        ClearObjects(True)

    End Sub
    'Handles next/Previous and Close button's click event
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5_NavigationBar1.DINav_Previous_Clicked
        ' Same lookup as Next, but with "PREV" as the direction.
        FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "PREV"), Me)

    End Sub

    ''' <summary>
    ''' Validates unit, time and area in that order, and the first blank one stops the save with a
    ''' message and focus on that control; after that it asks for a target .mdb, builds the temp
    ''' database with DAD_DI5, and copies it only if the build succeeded.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5_NavigationBar1.DINav_Finish_Clicked


        If cmbUnit.Text = "" Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, Msg_IconType.None, Msg_ButtonType.OK, True, Nothing)
            cmbUnit.Focus()
            Exit Sub
        ElseIf txtTime.Text = "" Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, Msg_IconType.None, Msg_ButtonType.OK, True, Nothing)
            txtTime.Focus()
            Exit Sub
        ElseIf txtArea.Text = "" Or txtAreaId.Text = "" Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, Msg_IconType.None, Msg_ButtonType.OK, True, Nothing)
            txtArea.Focus()
            Exit Sub

        Else

            With saveFileDialog1
                .InitialDirectory = gsDataFldrpath
                ' The suggested name comes from the DAD file, for example gsDADFileName
                ' "Report.xml" gives "DATA_Report.mdb" in the data folder.
                .FileName = "DATA_" & Path.GetFileNameWithoutExtension(gsDADFileName) & ".mdb"
                .Filter = "Microsoft Access Databases *.mdb)|*.mdb"

                If .ShowDialog() = DialogResult.OK Then
                    ' An OK result with an empty name ends the save without touching the temp
                    ' database.
                    If .FileName = "" Then
                        Exit Sub
                    Else


                        Me.Refresh()
                        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                        Dim sFileName As String = .FileName

                        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                        ' DAD_DI5 reads cmbUnit, txtTime, cmbSource and txtAreaId directly, so it
                        ' must run before ClearObjects resets them.
                        Dim bConverted As Boolean = DAD_DI5()

                        Me.Cursor = System.Windows.Forms.Cursors.Default

                        Try
                            ' Overwrite is True, so an existing file of that name is replaced; a
                            ' copy error is shown, and ClearObjects still runs afterwards.
                            If bConverted Then File.Copy(msTempDBPath, sFileName, True)
                        Catch exp As Exception
                            ShowErrorMessage(exp)
                        End Try

                        'Clear Current Settings
                        ClearObjects(False)

                    End If
                End If

            End With
        End If
    End Sub
    'Handles click of FormName selected from a list on a Navigation Bar
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5_NavigationBar1.DINav_FormSelection_Changed

        FindAndDisplayThisAppForm(sFormName, Me)

    End Sub
    ''' <summary>
    ''' Runs two scalar queries on one ODBC connection; the second query's table name is built from
    ''' the first query's result, so the order cannot change, and any exception is shown and leaves
    ''' the earlier values in place.
    ''' </summary>
    Private Sub GetAndSet_Prefix_LngCode()
        Dim oCmd As OdbcCommand
        Dim sSQLMain As String
        Dim sConnectionString As String
        'Start getting Table_Prefix along with language code for filtration

        sSQLMain = "SELECT DB_Available_Databases.AvlDB_Prefix " & _
                          "  FROM DB_Available_Databases Where DB_Available_Databases.AvlDB_Default=-1 "
        sConnectionString = "Driver=Microsoft Access Driver (*.mdb);Dbq=" & gsMainDatabaseFile & ";Uid=Admin;Pwd=YOUR_DB_PASSWORD;"
        oCmd = New OdbcCommand(sSQLMain, New OdbcConnection(sConnectionString))
        Try
            oCmd.Connection.Open()
            ' If no database is marked default, ExecuteScalar returns Nothing and ToString throws;
            ' the Catch shows the error and msTablePrefix keeps its old value.
            msTablePrefix = oCmd.ExecuteScalar.ToString.ToUpper & "_"

            ' The same command is reused with new text, for example prefix "UT_" queries the
            ' UT_Language table.
            sSQLMain = "select language_code from " & msTablePrefix & "Language where language_default=-1"
            oCmd.CommandText = sSQLMain
            msLngCode = "_" & oCmd.ExecuteScalar.ToString

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' Finally closes the connection and disposes the command whether or not either query
            ' failed.
            oCmd.Connection.Close()
            oCmd.Dispose()
        End Try
    End Sub
    'Fetch UNIT
    Private Sub FetchRecord()
        ' Refreshes the prefix and language code, then fills cmbUnit from a unit table that has an
        ' added blank row, and fills cmbSource with source names; Activated calls it only after
        ' the main database changes.
        Dim oRow As DataRow
        Dim iUnitNID As Integer = -1
        'Get Prefix and language Codes from database for -1
        GetAndSet_Prefix_LngCode()
        ' if moDT is filled clear it
        If Not IsNothing(moDT_Unit) Then
            ' The combo is unbound before the old table is disposed, so it never stays bound to a
            ' disposed table.
            cmbUnit.DataSource = Nothing : moDT_Unit.Dispose()
        End If
        moDT_Unit = New DataTable
        ' The table returned by getRecords replaces the empty one created on the line before.
        moDT_Unit = getRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, mElementType.UNIT, False, "", "%")
        goStatusBar.progressBar.Value = 2
        'Separately add a blank row seperately
        oRow = moDT_Unit.NewRow()
        ' Columns 1 and 3 are set by position, so this depends on the column order getRecords
        ' returns; the blank row lets the combo show no unit, which Finish then rejects.
        oRow.Item(1) = "" : oRow.Item(3) = ""
        moDT_Unit.Rows.Add(oRow)
        oRow = Nothing
        cmbUnit.DisplayMember = "Unit_Name"
        cmbUnit.ValueMember = "Unit_GID"
        ' A bound DataTable is shown through its DefaultView, so the combo lists units sorted by
        ' name, and the blank row's empty name sorts first.
        moDT_Unit.DefaultView.Sort = "Unit_Name"
        cmbUnit.DataSource = moDT_Unit
        goStatusBar.progressBar.Value = 3
        'fetching source
        moDT_Source = New DataTable
        moDT_Source = getRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, mElementType.SOURCE, False, "", "%")
        ' The loop below walks Rows, which keep the order they were loaded in; sorting the view
        ' does not reorder them.
        moDT_Source.DefaultView.Sort = "IC_Name"
        ' Clearing first means a refill replaces the list instead of adding to it, including any
        ' names that were added through the source dialog.
        cmbSource.Items.Clear()
        For Each row As DataRow In moDT_Source.Rows
            cmbSource.Items.Add(row("IC_Name").ToString())
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds the temp database from the template, copies the selected area and its ancestors,
    ''' their map data, one time period, the unit, two subgroups and a GLOBAL classification root,
    ''' then walks the DAD tree to add classifications, indicators, indicator-unit-subgroup rows,
    ''' links and data; it returns True when the walk completes, or shows the error and returns
    ''' False.
    ''' </summary>
    Private Function DAD_DI5() As Boolean
        Dim oCmd As OleDbCommand
        Dim oCnn As OleDbConnection
        Dim iICSourceNID, iICSubClassficationNID, iIndicatorNID, iIUS_NID As Integer
        Dim iICIndicatorClassificationsNID, iICGlobalClassificationNID As Integer
        Dim iTimePeriodNID, iAreaNId As Integer

        Dim iUnitNId As Integer
        Dim sAreaId, sAreaName, sAreaGId As String
        Dim iAreaLevel As Integer
        Dim sGlobal As String
        Dim iParentAreaNId As Integer

        ' Both dates are today, so every data row gets the same start and end date.
        Dim dFromDate As DateTime = DateTime.Today
        Dim dTod As DateTime = DateTime.Today
        ' Maps the subgroup names to the NIds assigned when they are inserted below; each data
        ' node's first text part is used as the key.
        Dim htSubgroupVals As New Hashtable
        htSubgroupVals.Add("Committed", "")
        htSubgroupVals.Add("Disbursed", "")
        Dim sTablePrefix As String
        Dim sLngCode As String
        Dim oRows As DataRow()

        Dim sAreaFeatureType As String
        Dim xmlTN As System.Windows.Forms.TreeNode
        Dim xmlTN_Unit As System.Windows.Forms.TreeNode
        Dim xmlTN_IntClassification As System.Windows.Forms.TreeNode
        Dim xmlTN_Indicator As System.Windows.Forms.TreeNode
        Dim tmpTreeview As New System.Windows.Forms.TreeView

        ' Control values are read once here; the rest of the method works only from these copies
        ' and txtAreaId.
        Dim sUnit As String = cmbUnit.Text
        Dim sTimeDesc As String = txtTime.Text
        Dim sSRC As String = cmbSource.Text
        ' The target tables use the fixed "UT_" prefix and "_en" suffix, while the reads from the
        ' main database use msTablePrefix and msLngCode.
        sTablePrefix = "UT_"
        sLngCode = "_en"
        Try
            ' File.Copy without overwrite throws if the target exists, so any earlier temp
            ' database is deleted first.
            If File.Exists(msTempDBPath) Then
                File.Delete(msTempDBPath)
            End If
            File.Copy(gsDAAppPath & "/" & gsTemplateFldrpath & "/" & DA_APP_TPL_FILE, msTempDBPath)

            oCnn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source =" & msTempDBPath & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;")
            oCmd = New OleDbCommand
            oCmd.Connection = oCnn
            oCnn.Open()
            ' Reads all areas from the main database so the ancestor chain can be walked in
            ' memory.
            Dim oDT_Area As DataTable = getRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, mElementType.AREA, False, "", "%")
            'Find the NID of selected Area ID
            iAreaNId = CType(oDT_Area.Select("Area_ID='" & txtAreaId.Text & "'")(0).Item("Area_NId"), Integer)
            'Start finding areas from selected area upto top
            Dim iParentAreaId As Integer = iAreaNId
            Dim sAreaToExpImp As String
            ' iParentAreaNId starts at 0, so the loop is entered; each pass inserts the current
            ' area and moves to its parent, and it stops once a row's parent is -1. For example,
            ' selected NId 12 with parent 5, whose parent is -1, inserts 12 and then 5 and builds
            ' "12,5,".
            Do While iParentAreaNId <> -1
                oRows = oDT_Area.Select("Area_NId=" & iParentAreaId)
                For Each oRow As DataRow In oRows
                    iParentAreaId = CType(oRow("Area_NId"), Integer)
                    ' Concatenating onto an uninitialised string works because & treats Nothing as
                    ' empty; every NId is followed by a comma.
                    sAreaToExpImp &= CStr(iParentAreaId) & ","
                    iParentAreaNId = CType(oRow("Area_Parent_NId"), Integer)
                    sAreaId = oRow("Area_ID").ToString
                    sAreaName = oRow("Area_Name").ToString
                    sAreaGId = oRow("Area_GId").ToString
                    iAreaLevel = CInt(oRow("Area_Level"))
                    sAreaFeatureType = oRow("Area_Map").ToString
                    sGlobal = oRow("Area_Global").ToString

                    ' OleDb parameters are positional for "?", so the AddWithValue calls must
                    ' follow the column order; the "@" names are not matched.
                    oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Area" & sLngCode & " (Area_NId, Area_Parent_NId,Area_ID,Area_Name, Area_GId, Area_Level,Area_Map, Area_Global) " & _
                                    " VALUES (?,?,?,?,?,?,?,?)"
                    oCmd.Parameters.AddWithValue("@Area_NId", iParentAreaId)
                    oCmd.Parameters.AddWithValue("@Area_Parent_NId", iParentAreaNId)
                    oCmd.Parameters.AddWithValue("@Area_ID", sAreaId)
                    oCmd.Parameters.AddWithValue("@Area_Name", sAreaName)
                    oCmd.Parameters.AddWithValue("@Area_GId", sAreaGId)
                    oCmd.Parameters.AddWithValue("@Area_Level", iAreaLevel)
                    oCmd.Parameters.AddWithValue("@Area_Map", sAreaFeatureType)
                    oCmd.Parameters.AddWithValue("@Area_Global", oRow("Area_Global"))
                    oCmd.ExecuteNonQuery()
                    ' Clearing the parameters keeps them from carrying over to the Area_Level
                    ' insert and later commands.
                    oCmd.Parameters.Clear()
                    iParentAreaId = iParentAreaNId
                    ' Kept in its own Try, so a failed level insert is only written to the console
                    ' and the chain goes on, which matters because areas on the same level repeat
                    ' it.
                    Try
                        ' For example, level 2 inserts (2, 'Level2').
                        oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Area_Level" & sLngCode & " (Area_Level,Area_Level_Name) VALUES (" & CStr(iAreaLevel) & ",'Level" & iAreaLevel & "')"
                        oCmd.ExecuteNonQuery()
                    Catch exp As Exception
                        Console.Write(exp.Message)
                    End Try

                Next
            Loop
            'Selecting Area,Area_Map for subsequent Areas
            sAreaToExpImp = sAreaToExpImp.Substring(0, sAreaToExpImp.Length - 1)
            'Insert Subsequent area,area_map,xslt 
            InsertImportValues(oCmd, sAreaToExpImp)

            'saving TimeDescription
            oCmd.CommandText = "INSERT INTO " & sTablePrefix & "TimePeriod (TimePeriod) VALUES (?)"
            ' This is the only time period inserted, so every data row below points to it.
            oCmd.Parameters.AddWithValue("@TimePeriod", sTimeDesc)
            oCmd.ExecuteNonQuery()
            oCmd.Parameters.Clear()

            ' @@IDENTITY returns the last autonumber created on this connection, so it has to run
            ' straight after the insert, before any other insert.
            oCmd.CommandText = "SELECT @@IDENTITY"
            iTimePeriodNID = CInt(oCmd.ExecuteScalar)

            'Saving Units in target database
            oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Unit" & sLngCode & " (Unit_Name,Unit_GId,Unit_Global) VALUES ('" & sUnit.Replace("'", "''") & "','" & System.Guid.NewGuid.ToString & "',FALSE) "
            oCmd.ExecuteNonQuery()
            oCmd.CommandText = "SELECT @@IDENTITY"
            iUnitNId = CType(oCmd.ExecuteScalar, Integer)

            'Fetching 1st Subgroupval() then Inserting in Subgroup_Vals_en having Committed as its Subgroupval()
            oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Subgroup_Vals" & sLngCode & " (Subgroup_Val,Subgroup_Val_GId,Subgroup_Val_Global) VALUES ('Committed','" & System.Guid.NewGuid.ToString & "',FALSE) "
            oCmd.ExecuteNonQuery()

            'Fetching 1st SubgoupSval
            oCmd.CommandText = "SELECT @@IDENTITY"
            'Assign the new NId to key Committed of HashTable 
            htSubgroupVals("Committed") = oCmd.ExecuteScalar
            'Fetching 2nd Subgroupval() then Inserting in Subgroup_Vals_en having Disbursed as its Subgroupval()
            oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Subgroup_Vals" & sLngCode & " (Subgroup_Val,Subgroup_Val_GId,Subgroup_Val_Global) VALUES ('Disbursed','" & System.Guid.NewGuid.ToString & "',FALSE) "
            oCmd.ExecuteNonQuery()
            'Fetching 2nd Subgroupval and assigned as Disbursed key value
            oCmd.CommandText = "SELECT @@IDENTITY"
            htSubgroupVals("Disbursed") = oCmd.ExecuteScalar

            'Inserting Global values in Indicator classfication
            oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Indicator_Classifications" & sLngCode & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) VALUES (-1,'" & System.Guid.NewGuid.ToString & "','GLOBAL',FALSE,'SR')"
            oCmd.ExecuteNonQuery()
            'Fetching NewlySaved Classifications
            oCmd.CommandText = "SELECT @@IDENTITY"
            iICGlobalClassificationNID = CType(oCmd.ExecuteScalar, Integer)
            ' The tree is used four levels deep: top nodes become root SC classifications, their
            ' children become SC sub-classifications plus GLOBAL_ entries, the third level becomes
            ' indicators, and the fourth holds the data entries.
            AppGeneral.FillDADTree(gsDADFileName, tmpTreeview)
            For Each xmlTN In tmpTreeview.Nodes
                '========================== 1st level Non Global =========================================
                'fetching 1st non global parents
                oCmd.CommandText = "SELECT IC_NId FROM " & sTablePrefix & "Indicator_Classifications" & sLngCode & " WHERE IC_Type='SC' AND IC_Name='" & xmlTN.Text.Replace("'", "''") & "' AND IC_Parent_NId=-1"
                ' ExecuteScalar returns Nothing when no row matches, and CType turns that into 0;
                ' the "= Nothing" test below compares with 0, so 0 means not found.
                iICSourceNID = CType(oCmd.ExecuteScalar, Int32)
                'If Record not found then save Classifications
                If iICSourceNID = Nothing Then
                    ' Inserted only when no root SC classification has this name, so repeated top
                    ' nodes reuse one row.
                    oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Indicator_Classifications" & sLngCode & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) VALUES (-1,'" & System.Guid.NewGuid.ToString & "','" & xmlTN.Text.Replace("'", "''") & "',FALSE,'SC')"
                    oCmd.ExecuteNonQuery()

                    'Fetching NewlySaved Classifications
                    oCmd.CommandText = "SELECT @@IDENTITY"
                    iICSourceNID = CType(oCmd.ExecuteScalar, Int32)
                End If
                '========================== 2nd level time periods & global ===========================================
                For Each xmlTN_Unit In xmlTN.Nodes
                    'fetch the Child Classifications, the parent NID will be the NID we got when we saved it.
                    oCmd.CommandText = "SELECT IC_NId FROM " & sTablePrefix & "Indicator_Classifications" & sLngCode & " WHERE IC_Type='SC' AND IC_Name='" & xmlTN_Unit.Text.Replace("'", "''") & "' AND IC_Parent_NId=" & CStr(iICSourceNID)
                    iICSubClassficationNID = CType(oCmd.ExecuteScalar, Int32)
                    'If Record not found then save Classifications
                    If iICSubClassficationNID = Nothing Then
                        oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Indicator_Classifications" & sLngCode & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) VALUES (" & CStr(iICSourceNID) & ",'" & System.Guid.NewGuid.ToString & "','" & xmlTN_Unit.Text.Replace("'", "''") & "',FALSE,'SC')"
                        oCmd.ExecuteNonQuery()

                        'Get NewlySaved Classifications Primary key
                        oCmd.CommandText = "SELECT @@IDENTITY"
                        iICSubClassficationNID = CType(oCmd.ExecuteScalar, Int32)
                    End If
                    'fetch the global
                    oCmd.CommandText = "SELECT IC_NId FROM " & sTablePrefix & "Indicator_Classifications" & sLngCode & " WHERE IC_Type='SR' AND IC_Name='GLOBAL_" & xmlTN_Unit.Text.Replace("'", "''") & "' AND IC_Parent_NId=" & CStr(iICGlobalClassificationNID)
                    iICIndicatorClassificationsNID = CType(oCmd.ExecuteScalar, Int32)
                    'If Record not found then save Classifications
                    If iICIndicatorClassificationsNID = Nothing Then
                        oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Indicator_Classifications" & sLngCode & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) VALUES (" & CStr(iICGlobalClassificationNID) & ",'" & System.Guid.NewGuid.ToString & "','GLOBAL_" & xmlTN_Unit.Text.Replace("'", "''") & "',FALSE,'SR')"
                        oCmd.ExecuteNonQuery()
                        'Get saved Classifications primary key
                        oCmd.CommandText = "SELECT @@IDENTITY"
                        iICIndicatorClassificationsNID = CType(oCmd.ExecuteScalar, Int32)
                    End If
                    '================= loop on the Indicators =======================================
                    For Each xmlTN_IntClassification In xmlTN_Unit.Nodes
                        ' fetch the NID of indicator
                        oCmd.CommandText = "SELECT Indicator_NId FROM " & sTablePrefix & "Indicator" & sLngCode & " WHERE Indicator_Name='" & xmlTN_IntClassification.Text.Replace("'", "''") & "'"
                        iIndicatorNID = CType(oCmd.ExecuteScalar, Int32)
                        'If Record not found then save Indicator_Name
                        If iIndicatorNID = Nothing Then
                            oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Indicator" & sLngCode & " (Indicator_Name,Indicator_GId,Indicator_Global) VALUES ('" & xmlTN_IntClassification.Text.Replace("'", "''") & "','" & System.Guid.NewGuid.ToString & "',FALSE)"
                            oCmd.ExecuteNonQuery()

                            'Get NewlySaved Indicator primary key
                            oCmd.CommandText = "SELECT @@IDENTITY"
                            iIndicatorNID = CType(oCmd.ExecuteScalar, Int32)
                        End If

                        For Each xmlTN_Indicator In xmlTN_IntClassification.Nodes ' loop on the data value nodes of the indicator
                            'xmlTN_Indicator.Text=subgroup - value
                            'xmlTN_IntClassification.text=indicator

                            Dim sTimePeriod, sDataValue As String

                            ' The text is split on "-" and only the first two pieces are used, for
                            ' example "Committed - 1,200" gives "Committed" and "1,200", which
                            ' becomes "1200"; text with no hyphen throws here and the method
                            ' returns False.
                            sTimePeriod = xmlTN_Indicator.Text.Split(CChar("-"))(0).Trim
                            sDataValue = (xmlTN_Indicator.Text.Split(CChar("-"))(1)).Trim
                            sDataValue = RemoveThousandSeperator(sDataValue)
                            sDataValue = RemoveQuotes(sDataValue)

                            'fetching Indicator_Unit_Subgroup 
                            oCmd.CommandText = "SELECT IUSNId FROM " & sTablePrefix & "Indicator_Unit_Subgroup WHERE Indicator_NId=" & CStr(iIndicatorNID) _
                                                & " AND Unit_NId=" & CStr(iUnitNId) & " AND Subgroup_Val_NId=" & CStr(htSubgroupVals(sTimePeriod))
                            iIUS_NID = CType(oCmd.ExecuteScalar, Int32)
                            ' One IUS row is kept for each indicator, unit and subgroup
                            ' combination; later nodes with the same combination reuse it.
                            If iIUS_NID = Nothing Then
                                'If record not found exists save the values in Indicator_Unit_Subgroup and get its NId.
                                oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Indicator_Unit_Subgroup (Indicator_NId,Unit_NId,Subgroup_Val_NId) VALUES (" & CStr(iIndicatorNID) _
                                                    & "," & CStr(iUnitNId) & "," & CStr(htSubgroupVals(sTimePeriod)) & ")"
                                oCmd.ExecuteNonQuery()
                                oCmd.CommandText = "SELECT @@IDENTITY"

                                iIUS_NID = CType(oCmd.ExecuteScalar, Int32)

                            End If


                            ' A failed source link is only written to the console, so the other
                            ' links and the data row for this node are still attempted.
                            Try
                                'inserting Indictor Classifications with IUS_NID & ICsiourceNID
                                oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId,RecommendedSource) VALUES (" _
                                               & CStr(iICSourceNID) & "," & CStr(iIUS_NID) & ",FALSE)"
                                oCmd.ExecuteNonQuery()
                            Catch exp As Exception
                                Console.Write(exp.Message)
                            End Try
                            ' These three statements share one Try, so if one fails, the
                            ' statements after it are skipped for this node only and the loop
                            ' moves on.
                            Try
                                'inserting Indictor Classifications with IUS_NID & sub classification NID
                                oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId,RecommendedSource) VALUES (" _
                                                & CStr(iICSubClassficationNID) & "," & CStr(iIUS_NID) & ",FALSE)"
                                oCmd.ExecuteNonQuery()

                                'inserting Indictor Classifications with IUS_NID & Global ICsiourceNID

                                oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId,RecommendedSource) VALUES (" _
                                                & CStr(iICIndicatorClassificationsNID) & "," & CStr(iIUS_NID) & ",FALSE)"
                                oCmd.ExecuteNonQuery()


                                'Now Insert into the data table

                                oCmd.CommandText = "INSERT INTO " & sTablePrefix & "Data(IUSNId, TimePeriod_NId, Area_NId, Data_Value,Start_Date, End_Date,Source_NId) VALUES(" & CStr(iIUS_NID) & "," & CStr(iTimePeriodNID) & "," & CStr(iAreaNId) & ",'" & sDataValue & "',#" & CStr(dFromDate) & "#,#" & CStr(dTod) & "#," & CStr(iICIndicatorClassificationsNID) & ")"
                                oCmd.ExecuteNonQuery()
                            Catch exp As Exception
                                Console.Write(exp.Message)

                            End Try
                        Next 'end indicator node

                    Next  ' end the source node when leading to global
                Next
            Next

            ' Closing here happens only on the success path, just before returning True.
            oCnn.Close()
            Return True
        Catch exp As Exception
            ShowErrorMessage(exp)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads the map rows for the given area NIds from the main database and copies their layers,
    ''' feature types, metadata, area-map links and XSLT into the database behind _InsertCommand;
    ''' consecutive rows with the same layer copy that layer only once.
    ''' </summary>
    Private Sub InsertImportValues(ByRef _InsertCommand As OleDbCommand, ByVal sSelectionNIDs As String)

        Dim oDataset As DataSet
        Dim oAdapter As OleDbDataAdapter
        Dim sSQL As String
        Dim oDT_Area As DataTable
        Dim oDT_Area_XSlt As DataTable
        Dim oDT_Area_Feature As DataTable
        Dim oDT_Target_Feature As DataTable
        'Variables for OldTable Fields
        Dim iLayerNID, iOldLayerNId, iFeatureTypeNID, iAreaNId_Exported As Integer
        Dim sLayerName, sFeatureType, sMetadataText As String
        Dim bFeatureLayer As Boolean
        Dim iIndCls_NId, iXslNId As Integer
        Dim bLayerSaved As Boolean
        Dim prefConnection As OleDbConnection
        Dim prefCommand As OleDbCommand
        Dim oAreaTable As DataTable
        Dim sTablePrefix As String
        Dim sLngCode As String

        oAreaTable = New DataTable
        oDT_Area_Feature = New DataTable
        oDT_Target_Feature = New DataTable
        ' A second connection is opened to the main database; it opens before the Try, so an open
        ' failure goes to the caller's Catch.
        prefConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source =" & gsMainDatabaseFile & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;")
        prefCommand = New OleDbCommand
        prefCommand.Connection = prefConnection
        prefConnection.Open()
        Try

            iOldLayerNId = -1 : sLayerName = ""
            sMetadataText = ""
            bLayerSaved = True
            bFeatureLayer = False
            iFeatureTypeNID = -1
            sFeatureType = ""
            ' This routine uses "UT_" and "_en" for both the main-database reads and the target
            ' writes.
            sTablePrefix = "UT_"
            sLngCode = "_en"


            ' The metadata join is a LEFT JOIN, so layers without metadata still come back with a
            ' null Metadata_Text; sSelectionNIDs is placed directly into the IN list.
            sSQL = "SELECT A.Area_GId,MET.Layer_Name,AM.Layer_NId, AML.Layer_Size, AML.Layer_Shp, AML.Layer_Shx, AML.Layer_dbf, AML.Layer_Type, AML.MinX, AML.MinY, AML.MaxX,AML.MaxY, AML.Start_Date , AML.End_Date, AML.Update_Timestamp,MET.Metadata_Text, AM.Feature_Layer, AM.Feature_Type_NId " & _
                " FROM ((" & sTablePrefix & "Area_Map AS AM " & _
                "INNER JOIN " & sTablePrefix & "Area_Map_Layer AS AML " & _
                " ON AM.Layer_NId = AML.Layer_NId) " & _
                " LEFT JOIN " & sTablePrefix & "Area_Map_Metadata" & sLngCode & " AS MET ON AML.Layer_NId = MET.Layer_NId) " & _
                " INNER JOIN " & sTablePrefix & "Area" & sLngCode & " AS A ON AM.Area_NId = A.Area_NId " & _
                " WHERE A.Area_NId in(" & sSelectionNIDs & ")"
            oAdapter = New OleDbDataAdapter(sSQL, prefConnection)
            oAdapter.Fill(oAreaTable)
            oAdapter.Dispose()
            oAdapter = Nothing
            With oAreaTable.Rows
                ' The progress range is the row count, and the value is set to the row index at
                ' the end of each pass.
                SetProgressbar(0, .Count)
                Me.Refresh()
                For i As Integer = 0 To .Count - 1
                    'If the NID is same as the one we have just exported, then the layer is not saved again
                    If iOldLayerNId <> CType(.Item(i).Item("Layer_NId"), Integer) Then
                        iOldLayerNId = CType(.Item(i).Item("Layer_NId"), Integer)
                        bLayerSaved = False
                    Else
                        bLayerSaved = True
                    End If
                    'Get AREANID
                    prefCommand.CommandText = "SELECT A.Area_NId FROM [" & sTablePrefix & "Area" & sLngCode & "] A  " & _
                                     " WHERE A.Area_GId IN(?)"
                    prefCommand.Parameters.Clear()
                    prefCommand.Parameters.AddWithValue("@Area_GId", .Item(i).Item("Area_GId").ToString)
                    oDT_Area = New DataTable
                    oAdapter = New OleDbDataAdapter(prefCommand)
                    oAdapter.Fill(oDT_Area)
                    oAdapter.Dispose() : oAdapter = Nothing
                    prefCommand.Parameters.Clear()
                    If oDT_Area.Rows.Count > 0 Then
                        iAreaNId_Exported = CInt(oDT_Area.Rows(0)("Area_NId"))
                    Else
                        iAreaNId_Exported = -1
                    End If
                    oDT_Area.Dispose()

                    If iAreaNId_Exported <> -1 Then
                        If Not bLayerSaved Then
                            ''4.save the layer related detail in the oDataset
                            _InsertCommand.CommandText = "SELECT Layer_NId, Layer_Size, Layer_Shp, Layer_Shx, Layer_dbf, Layer_Type, " & _
                                " MinX, MinY, MaxX, MaxY, Start_Date, End_Date, Update_Timestamp " & _
                                " FROM " & sTablePrefix & "Area_Map_Layer AML"
                            oAdapter = New OleDbDataAdapter(_InsertCommand)
                            Dim oCommandBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(oAdapter)
                            oDataset = New DataSet(msTablePrefix & "Area_Map_Layer")
                            oAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                            oAdapter.Fill(oDataset, sTablePrefix & "Area_Map_Layer")
                            ' Layer_NId is left unset so the target assigns the autonumber.
                            Dim dr As DataRow = oDataset.Tables(0).NewRow
                            '2.Start transferring records into the database
                            Try
                                sLayerName = .Item(i).Item("Layer_Name").ToString
                                dr("Layer_Size") = .Item(i).Item("Layer_Size")
                                dr("Layer_Shp") = .Item(i).Item("Layer_Shp")
                                dr("Layer_Shx") = .Item(i).Item("Layer_Shx")
                                dr("Layer_dbf") = .Item(i).Item("Layer_dbf")
                                dr("Layer_Type") = .Item(i).Item("Layer_Type")
                                dr("MinX") = .Item(i).Item("MinX")
                                dr("MinY") = .Item(i).Item("MinY")
                                dr("MaxX") = .Item(i).Item("MaxX")
                                dr("MaxY") = .Item(i).Item("MaxY")
                                dr("Start_Date") = .Item(i).Item("Start_Date")
                                dr("End_Date") = .Item(i).Item("End_Date")
                                dr("Update_TimeStamp") = .Item(i).Item("Update_Timestamp")
                                oDataset.Tables(0).Rows.Add(dr)
                                ' The adapter uses _InsertCommand's connection, so @@IDENTITY
                                ' returns the new layer's NId; if anything fails, iLayerNID is -1
                                ' and the metadata and map inserts below still run with it.
                                oAdapter.Update(oDataset, sTablePrefix & "Area_Map_Layer")
                                _InsertCommand.CommandText = "SELECT @@IDENTITY"
                                iLayerNID = CType(_InsertCommand.ExecuteScalar, Integer)
                            Catch exp As Exception
                                ShowErrorMessage(exp)
                                iLayerNID = -1
                            End Try
                            'get the related area feature type
                            bFeatureLayer = False
                            ' iFeatureTypeNID is set only inside this branch, so rows without a
                            ' feature layer keep the value from an earlier row, which starts at
                            ' -1.
                            bFeatureLayer = CBool(.Item(i).Item("Feature_Layer"))
                            If bFeatureLayer = True Then
                                ' fetch the related area_feature_type
                                prefCommand.CommandText = "SELECT F.Feature_Type_NId, F.Feature_Type " & _
                                                " FROM " & sTablePrefix & "Area_Feature_Type" & sLngCode & " F" & _
                                                " WHERE F.Feature_Type_NId in(" & .Item(i).Item("Feature_Type_NId").ToString & ")"
                                oDT_Area_Feature = New DataTable
                                oAdapter = New OleDbDataAdapter(prefCommand)
                                oAdapter.Fill(oDT_Area_Feature)
                                oAdapter.Dispose() : oAdapter = Nothing
                                If oDT_Area_Feature.Rows.Count > 0 Then
                                    sFeatureType = oDT_Area_Feature.Rows(0)("Feature_Type").ToString
                                    oDT_Area_Feature.Dispose()
                                    'check if the Area featuretype does exists in the area target database

                                    _InsertCommand.CommandText = "SELECT F.Feature_Type_NId, F.Feature_Type " & _
                                                    " FROM " & sTablePrefix & "Area_Feature_Type" & sLngCode & " F" & _
                                                    " WHERE F.Feature_Type ='" & RemoveQuotes(sFeatureType) & "'"
                                    oDT_Target_Feature = New DataTable
                                    oAdapter = New OleDbDataAdapter(_InsertCommand)

                                    oAdapter.Fill(oDT_Target_Feature)
                                    oAdapter.Dispose() : oAdapter = Nothing
                                    If oDT_Target_Feature.Rows.Count > 0 Then
                                        iFeatureTypeNID = CType(oDT_Target_Feature.Rows(0)("Feature_Type_NId"), Integer)
                                    Else
                                        ' RemoveQuotes is applied both when looking up and when
                                        ' inserting, so the lookup and the stored name use the
                                        ' same cleaned text.
                                        sFeatureType = RemoveQuotes(sFeatureType)
                                        _InsertCommand.CommandText = "INSERT INTO [" & sTablePrefix & "Area_Feature_Type" & sLngCode & "]  (Feature_Type) VALUES('" & sFeatureType & "')"
                                        _InsertCommand.ExecuteNonQuery()
                                        _InsertCommand.CommandText = "SELECT @@IDENTITY"
                                        iFeatureTypeNID = CType(_InsertCommand.ExecuteScalar, Integer)
                                    End If
                                    oDT_Area_Feature.Dispose() : oDT_Area_Feature = Nothing
                                End If
                            End If

                            'Since we are selecting only the 'Area' elements then there will be only one Indicator Classifications Record & we can 
                            'savve its Id as Element_NId in Element_Xslt Table.

                            iIndCls_NId = -1
                            sMetadataText = ""
                            ' Metadata text stays "" when the column is null or empty.
                            If .Item(i).Item("Metadata_Text") Is System.DBNull.Value = False Then
                                If (.Item(i).Item("Metadata_Text").ToString).Length() <> 0 Then
                                    sMetadataText = (.Item(i).Item("Metadata_Text").ToString)
                                End If
                            End If
                            ' save the Area_Map_Metadata and the corresponding layer_nid

                            _InsertCommand.CommandText = "INSERT INTO [" & sTablePrefix & "Area_Map_Metadata" & sLngCode & "]  " & _
                                        "(Layer_NId, Metadata_Text, Layer_Name) " & _
                                        "VALUES(" & CStr(iLayerNID) & ",'" & RemoveQuotes(sMetadataText) & "','" & RemoveQuotes(sLayerName) & "')"
                            _InsertCommand.ExecuteNonQuery()

                            ' save the Area_Map associating it to the corresponding layer_nid, Areanid, FeatureTypeNid, FeatureLayerYN
                            _InsertCommand.CommandText = "INSERT INTO [" & sTablePrefix & "Area_Map]  " & _
                                        "(Area_NId, Feature_Layer, Feature_Type_NId, Layer_NId) " & _
                                        " VALUES(" & CStr(iAreaNId_Exported) & "," & CStr(bFeatureLayer) & "," & CStr(iFeatureTypeNID) & "," & CStr(iLayerNID) & ")"
                            _InsertCommand.ExecuteNonQuery()

                            'save the XSLT_Text & the XSLT_File into XSLT table 
                            'save the Element_NId in Element_XSLT with XSlt_NId, & type=A
                            'The unique key to the XSLT txt and image file is XSLT_File.

                            'first check that the XSLT_File is already in the XSLT table if yes get the XSLT_NId, if no
                            'save the XSLT_Text and XSLT_File and then get the XSLT_NId and

                            'save the XSLT_NId, Element-NId in Element_XSLT with Element_Type=A
                            'get the Element_XSlt from OldDatabase
                            prefCommand.CommandText = "SELECT  El.Element_NId, xl.XSLT_Text, xl.XSLT_File FROM " & sTablePrefix & "Element_XSLT AS El INNER JOIN " & sTablePrefix & "XSLT AS xl ON El.XSLT_NId = xl.XSLT_NId " & _
                                        "WHERE (El.Element_Type='A') and EL.Element_NId in (" & CStr(iOldLayerNId) & ")"
                            oDT_Area_XSlt = New DataTable
                            oAdapter = New OleDbDataAdapter(prefCommand)
                            oAdapter.Fill(oDT_Area_XSlt)
                            oAdapter.Dispose() : oAdapter = Nothing

                            'check if same XLSTT in XSLT table exists
                            If oDT_Area_XSlt.Rows.Count > 0 Then
                                ' XSLT_File is the matching key: an existing target row with that
                                ' file is reused, and otherwise the text and file are inserted and
                                ' the new NId is taken.
                                _InsertCommand.CommandText = "SELECT XSLT_NId from " & sTablePrefix & "XSLT WHERE XSLT_File='" & RemoveQuotes(oDT_Area_XSlt.Rows(0)("XSLT_File").ToString) & "'"
                                Dim foDT_Area_XSlt As New DataTable
                                oAdapter = New OleDbDataAdapter(_InsertCommand)
                                oAdapter.Fill(foDT_Area_XSlt)
                                oAdapter.Dispose() : oAdapter = Nothing

                                If foDT_Area_XSlt.Rows.Count > 0 Then
                                    iXslNId = CType(foDT_Area_XSlt.Rows(0)("XSLT_NId"), Integer)
                                Else
                                    'save the XSlt into XSLT table & get the XSLT_NId

                                    _InsertCommand.CommandText = "INSERT INTO " & sTablePrefix & "Xslt(XSLT_Text,XSLT_File) VALUES('" & RemoveQuotes(oDT_Area_XSlt.Rows(0)("XSLT_Text").ToString) & "','" & RemoveQuotes(oDT_Area_XSlt.Rows(0)("XSLT_File").ToString) & "')"
                                    _InsertCommand.ExecuteNonQuery()
                                    _InsertCommand.CommandText = "SELECT @@IDENTITY"
                                    iXslNId = CType(_InsertCommand.ExecuteScalar, Integer)
                                End If
                                foDT_Area_XSlt.Dispose()

                                ' The Element_XSLT row is written with the source layer NId,
                                ' iOldLayerNId, as its Element_NId.
                                _InsertCommand.CommandText = "insert into " & sTablePrefix & "Element_XSLT(Element_NId,Element_Type,XSLT_NId) VALUES(" & CStr(iOldLayerNId) & ",'" & "A" & "'," & CStr(iXslNId) & ")"
                                _InsertCommand.ExecuteNonQuery()
                            End If
                            oDT_Area_XSlt.Dispose()
                        End If 'Area exists in the new schema
                    End If
                    goStatusBar.progressBar.Value = i
                Next
            End With
            ' Reached only when every row was processed; on an exception the error is shown and
            ' the bar keeps its last state.
            goStatusBar.progressBar.Visible = False
        Catch exp As Exception
            ShowErrorMessage(exp)
        End Try
    End Sub
    'RemoveThousandSeperator()- removes thousand seperator from given data value iff it is numeric
    ' uses only Numeric Thousand Seperator format as ","
    Public Function RemoveThousandSeperator(ByVal sDataValue As String) As String
        ' Only commas are removed, and only when the value is numeric, for example "1,200" becomes
        ' "1200" while "N/A" comes back unchanged.
        If IsNumeric(sDataValue) = True Then
            Return sDataValue.Replace(",", "")
        Else
            Return sDataValue
        End If
    End Function
    'Removes the Regional Thousand seperator(uses Number Group seperator in Current Culture which can be set by the user using Control Panel
    Public Function RemoveRegionalThousandSeperator(ByVal sDataValue As String) As String
        ' Uses the current culture's group separator instead of a comma, for example with "." as
        ' the separator "1.200" becomes "1200".
        If IsNumeric(sDataValue) = True Then
            Return sDataValue.Replace(System.Windows.Forms.Application.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
        Else
            Return sDataValue
        End If
    End Function
    Public Sub ApplyUserPreferences()
        ' Sets the fixed step caption, disables every toolbar button and rebuilds the navigation
        ' combo; Activated calls this before reloading data.
        ucDI5_CaptionBar.diprop_CaptionLeft = "Step 3 - Options" 'Line will change as QA tool changes
        'Genral Funciton for Toolbar
        disableAllToolBarButtons(DI5_ToolBar1)
        makeNavigationCombo(ucDI5_NavigationBar1)
    End Sub
End Class
