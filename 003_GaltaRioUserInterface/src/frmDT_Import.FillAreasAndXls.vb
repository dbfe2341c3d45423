' Fills the import list view with indicator classification or area rows read from the selected
' database, and builds a template database of indicators from an Excel workbook. FillIC and
' FillAreas read rows into a DataTable keyed by ID. Each row's LABEL is built as its parent's
' LABEL plus its own name, joined by "{[~-~]}". The deepest nesting found is stored in
' miMaxLevels, and then SetLisView and FillListViewWithDT put the rows on screen, split back into
' columns. ShowXLSImport shows or hides the Excel import button by calling form and lays out the
' text box and buttons. GetData_XLS picks an Excel import by mSelectedFor; the indicator import
' copies a blank .tpl, writes to it through late-bound Excel, and returns its path.
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL
Imports System.IO
Imports GaltaRio.Lib.DI_LibBAL.Import_LookIn
Imports GaltaRio.Lib.DI_LibBAL.UI.Docking.Zones.Zone

Partial Public Class frmDT_Import
    Inherits RTLForm

#Region "Indicator"
    ''' <summary>
    ''' The parent is looked up only among rows already added, so a child gets a path label only if
    ''' the reader returned its parent first; otherwise it is treated as a root.
    ''' </summary>
    Function FillIC(Optional ByVal sSearch As String = "")
        Dim aryTempLables() As String
        Dim oDRs() As DataRow
        Dim oDR As DataRow
        Dim oDRead As OleDb.OleDbDataReader

        ' Create column for storing Indicator data
        Dim oDT As New DataTable
        ' ID is the single-column primary key, so a duplicate IC_Nid from the reader makes
        ' Rows.Add throw.
        Dim aryPK(0) As DataColumn

        Dim oColID As DataColumn
        Dim iMaxLevels As Integer

        With oDT
            oColID = .Columns.Add("ID", GetType(Integer))
            oColID.Unique = True

            aryPK(0) = oColID

            .PrimaryKey = aryPK

            .Columns.Add("Parent_ID", GetType(Integer))
            .Columns.Add("LABEL", GetType(String))
            .Columns.Add("ACT_LABEL", GetType(String))

        End With

        ' Fill data for this table
        If sSearch.Length > 0 Then
            ' Search text is trimmed and stripped of quotes before it goes into the query.
            oDRead = CType(mo_SelectedDB.ExecuteReader(moDA_Queries.Get_IC_Info_Type(mCallingFormOption, "", AppGeneral2.RemoveQuotes(sSearch.Trim))), OleDb.OleDbDataReader)
        Else
            oDRead = CType(mo_SelectedDB.ExecuteReader(moDA_Queries.Get_IC_Info_Type(mCallingFormOption)), OleDb.OleDbDataReader)
        End If

        Do While oDRead.Read()
            oDR = oDT.NewRow
            oDRs = oDT.Select("ID=" & oDRead("IC_Parent_NID").ToString)

            oDR("ID") = oDRead("IC_Nid")
            oDR("Parent_ID") = oDRead("IC_Parent_NID")

            If oDRs.Length > 0 Then
                aryTempLables = Split(oDRs(0)("LABEL").ToString, "{[~-~]}")

                ' iMaxLevels counts the parent's segments. For example, a parent label
                ' "Sector{[~-~]}Health" splits into 2, so its children raise iMaxLevels to 2.
                If iMaxLevels < aryTempLables.Length Then
                    iMaxLevels = aryTempLables.Length
                End If

                oDR("LABEL") = oDRs(0)("LABEL").ToString & "{[~-~]}" & oDRead("IC_Name").ToString
                oDR("ACT_LABEL") = oDRead("IC_Name").ToString
            Else
                ' Root rows (no parent found so far) keep the bare name as LABEL, with no
                ' separator.
                oDR("LABEL") = oDRead("IC_Name")
                oDR("ACT_LABEL") = oDRead("IC_Name").ToString
            End If

            oDT.Rows.Add(oDR)
        Loop

        oDT.AcceptChanges()

        ' Bring the parents on top by sorting on Label
        oDT.DefaultView.Sort = "LABEL"
        oDRead.Close()
        oDRead = Nothing
        aryTempLables = Nothing

        ' One is added for the row's own name column. Continuing the example above, the children
        ' under "Sector{[~-~]}Health" give miMaxLevels = 3.
        miMaxLevels = iMaxLevels + 1

        SetLisView("IC") ' Initialize the listview

        ' Now fill the data in ListView for display   
        FillListViewWithDT(oDT)


    End Function

#End Region

#Region "Area"
    ''' <summary>
    ''' Same shape as FillIC, with an extra Area_ID column. The search text here is not trimmed, and
    ''' the view is sorted by Area_ID rather than by the path label.
    ''' </summary>
    Private Function FillAreas(Optional ByVal sSearch As String = "")
        Dim aryTempLables() As String
        Dim oDRs() As DataRow
        Dim oDR As DataRow
        Dim oDRead As OleDb.OleDbDataReader

        ' Create column for storing Area data
        Dim oDT As New DataTable
        Dim aryPK(0) As DataColumn

        Dim iMaxLevels As Integer

        With oDT
            aryPK(0) = .Columns.Add("ID", GetType(Integer))
            aryPK(0).Unique = True

            .PrimaryKey = aryPK

            .Columns.Add("Parent_ID", GetType(Integer))
            .Columns.Add("LABEL", GetType(String))
            .Columns.Add("ACT_LABEL", GetType(String))
            .Columns.Add("Area_ID", GetType(String))
        End With

        ' Fill data for this table
        If sSearch.Length = 0 Then
            oDRead = mo_SelectedDB.ExecuteReader(moDA_Queries.Get_AreaInfo_IDs("", DI5_DAQuery.Queries.IDType.NId, False), System.Data.CommandBehavior.Default)
        Else
            ' Quotes are removed from the search text before it is passed as a Search-type lookup.
            oDRead = mo_SelectedDB.ExecuteReader(moDA_Queries.Get_AreaInfo_IDs(AppGeneral2.RemoveQuotes(sSearch), DI5_DAQuery.Queries.IDType.Search, False), System.Data.CommandBehavior.Default)
        End If


        Do While oDRead.Read()
            oDR = oDT.NewRow
            ' As in FillIC, a parent is found only if it was read earlier.
            oDRs = oDT.Select("ID=" & oDRead("Area_Parent_NId").ToString)

            oDR("ID") = oDRead("Area_NId")
            oDR("Parent_ID") = oDRead("Area_Parent_NId")
            oDR("Area_ID") = oDRead("Area_ID")

            If oDRs.Length > 0 Then
                aryTempLables = Split(oDRs(0)("LABEL").ToString, "{[~-~]}")

                If iMaxLevels < aryTempLables.Length Then
                    iMaxLevels = aryTempLables.Length
                End If

                oDR("LABEL") = oDRs(0)("LABEL").ToString & "{[~-~]}" & oDRead("Area_Name").ToString
                oDR("ACT_LABEL") = oDRead("Area_Name").ToString
            Else
                oDR("LABEL") = oDRead("Area_Name")
                oDR("ACT_LABEL") = oDRead("Area_Name").ToString
            End If

            oDT.Rows.Add(oDR)
        Loop

        oDT.AcceptChanges()

        ' Sort on Area ID
        oDT.DefaultView.Sort = "Area_ID"
        oDRead.Close()
        oDRead = Nothing
        aryTempLables = Nothing

        miMaxLevels = iMaxLevels + 1
        'FollowingMethod is used to initialize the listview
        SetLisView("AREA")

        ' Now fill the data in ListView for display   
        FillListViewWithDT(oDT)
    End Function
#End Region

    ' Used to fill Area. IC etc data on ListView from a data table
    Private Sub FillListViewWithDT(ByRef oDT As DataTable)
        ' The items are added in DefaultView order, so the sort set by the caller decides the list
        ' order. For a child, the first column is the first segment of the parent's LABEL, then
        ' come the remaining segments, then its own ACT_LABEL. For example, a parent
        ' "Asia{[~-~]}India" with child "Delhi" gives Text "Asia" and subitems "India", "Delhi".
        Dim oLVI As ListViewItem
        Dim arySubItems() As String
        Dim iSubItems As Integer

        ' iCount is incremented before it is tested, so the nth item sees n+1 and the refresh
        ' below runs after items 199, 399 and so on.
        Dim iCount As Integer = 1

        For Each oDRV As DataRowView In oDT.DefaultView
            Dim oDR As DataRow = oDRV.Row

            iCount = iCount + 1

            ' Get ListItem object
            oLVI = New ListViewItem()
            oLVI.UseItemStyleForSubItems = False

            With oLVI
                ' The parent is looked up again in the full table here, so this finds it whatever
                ' order the rows were added in.
                Dim oDRs() As DataRow = oDT.Select("ID=" & oDR("Parent_ID").ToString)

                ' New items take their check state from the Select All checkbox.
                .Checked = chkSelectAll.Checked

                If oDRs.Length > 0 Then
                    arySubItems = Split(oDRs(0)("LABEL").ToString, "{[~-~]}")
                    .Text = arySubItems(0)

                    ' Now add subitems
                    For iSubItems = 1 To arySubItems.Length - 1
                        .SubItems.Add(arySubItems(iSubItems))
                    Next

                    .SubItems.Add(oDR("ACT_LABEL").ToString)
                Else
                    .Text = CStr(oDR("ACT_LABEL"))
                End If

                ' Tag keeps the numeric ID, so the caller can map a chosen item back to its
                ' database record.
                .Tag = oDR("ID")
                .ImageIndex = 0

                Me.lstImportIUS.Items.Add(oLVI)

                ' Every 200 items the list is repainted and pending window messages are processed,
                ' so long fills do not freeze the form.
                If iCount Mod 200 = 0 Then
                    lstImportIUS.Refresh()
                    Windows.Forms.Application.DoEvents()
                End If
            End With

        Next
    End Sub

    Private Sub ShowXLSImport()
        With cmdImportDES
            If mCallingForm = "frmDT_Indicator" Or mCallingForm = "frmMDO_Metadata" Then


                .Enabled = True
                .Visible = True
                ' With Width 600, txtDBSelection.Left 10 and btnImport.Width 25, the text box
                ' becomes 600-20-50-12 = 518, btnImport moves to 531 and cmdImportDES to 559. The
                ' second btnImport width reserves room for cmdImportDES, which is then set to
                ' width 25.
                Me.txtDBSelection.Width = Me.Width - (2 * Me.txtDBSelection.Left) - (2 * btnImport.Width) - 12
                Me.btnImport.Left = Me.txtDBSelection.Left + Me.txtDBSelection.Width + 3
                .Left = Me.btnImport.Left + Me.btnImport.Width + 3
                .Width = 25
            Else
                .Enabled = False
                .Visible = False

                ' Without the extra button, only one button width is reserved, so the text box
                ' grows by that much.
                Me.txtDBSelection.Width = Me.Width - (2 * Me.txtDBSelection.Left) - btnImport.Width - 12
                Me.btnImport.Left = Me.txtDBSelection.Left + Me.txtDBSelection.Width + 3
            End If

        End With

    End Sub
    ''' <summary>
    ''' IND, or IUS when not called from frmDT_IUS, goes to the indicator import; IC goes to its own
    ''' import; any other value returns Nothing.
    ''' </summary>
    Private Function GetData_XLS(ByVal bDI4XLS As Boolean, ByVal sFileName As String) As String
        'Used to call the import DES function in class file clsFile.vb

        If mSelectedFor = "IND" Or (mSelectedFor = "IUS" And mCallingForm <> "frmDT_IUS") Then

            Return GetData_IND_FromXLS(bDI4XLS, sFileName)
        ElseIf mSelectedFor = "IC" Then
            Return GetData_IC_FromXLS(bDI4XLS, sFileName)
        End If

    End Function
    Private Function GetData_IND_FromXLS(ByVal bDI4XLS As Boolean, ByVal sFileName As String) As String
        'Creates an indicator based on the indicator selected from the selected IC from the excel sheet

        ' Opens a DI4 Spreadsheet and exports a list of Indicator definitions.
        ' Returns the path of a .tpl file containing the export.

        ' Excel objects
        Dim oXLApp As Object
        Dim oXLWB As Object
        Dim oXLWS As Object
        Dim oQry As DI5_DAQuery.Queries
        Dim oDBExport As DI5_DB.DataBase
        Dim oICRead As OleDb.OleDbDataReader

        Dim saValue As Array
        Dim saAddress As Array
        Dim iIndicatorRow, iIndicatorCol, i As Integer
        Dim sIndicatorKey, sIndicatorName, sSource, sICGUID, sICName, sIDGUID, sIDName, Range As String

        ' A timestamped name in the temp folder keeps each export from clashing with earlier ones.
        Dim sExportFile As String = AppGeneral.gsFldrTemp & "/Import_XLS" & ExportData.GetDateTimeStamp & ".tpl"
        Dim bFound As Boolean

        sICGUID = ""
        sIndicatorName = ""
        sIndicatorKey = ""
        sIDName = ""
        sIDGUID = ""
        sICName = ""
        sSource = ""

        ' Excel is created before the Try block, so if it cannot be started the exception goes
        ' straight to the caller.
        oXLApp = CreateObject("Excel.Application")

        Try

            ' Create blank *.tpl file                    
            If System.IO.File.Exists(sExportFile) = True Then System.IO.File.Delete(sExportFile)
            ' An existing file is deleted first because File.Copy without overwrite throws if the
            ' target exists.
            System.IO.File.Copy(AppGeneral.gsFldrTemplates & "/New Template.tpl", sExportFile)

            oDBExport = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sExportFile, "YOUR_DB_PASSWORD", "", "")
            oQry = New DI5_DAQuery.Queries

            AppGeneral.TransformTemplateTables(oDBExport, "en", AppGeneral.gsAppLngCode)

            oQry.Language = AppGeneral.gsAppLngCode
            ' The table prefix is read from the export database itself so that later queries name
            ' its tables correctly.
            oQry.TablePrefix = oDBExport.ExecuteScalar(oQry.Import_Prefix)

            ' Open spreadsheet
            oXLApp.Workbooks.Open(sFileName)

            oXLWB = oXLApp.Workbooks(1)
            oXLWS = oXLWB.Worksheets(1)

            ' Last used column
            Range = oXLWS.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, Searchorder:=Excel.XlSearchOrder.xlByColumns).Rows.Address
            iIndicatorCol = oXLWS.Range(Range).Column

            ' With 2 columns, each row holds indicator name and key. With 3 columns, each row
            ' holds sector, sub-sector and indicator name, and a new GUID is used as the key.
            If iIndicatorCol = 3 Or iIndicatorCol = 2 Then
                ' Last used row
                Range = oXLWS.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, SearchOrder:=Excel.XlSearchOrder.xlByRows).Rows.Address
                ' An address such as "$C$25" splits into "", "C" and "25", so element 2 is the
                ' last row number.
                saAddress = Split(Range, "$")
                iIndicatorRow = saAddress(2)

                ' Data below the headers
                saValue = oXLWS.Range(oXLWS.Cells(6, 1), oXLWS.Cells(iIndicatorRow, iIndicatorCol)).Value

                Dim IC_Nid As Integer
                For i = 1 To saValue.GetUpperBound(0)

                    ' Get Concept Info
                    sIndicatorKey = Nothing

                    If iIndicatorCol = 2 Then
                        sIndicatorName = saValue(i, 1)
                        sIndicatorKey = saValue(i, 2)
                    Else

                        Try
                            sIDName = saValue(i, 1)
                            sIDName = AppGeneral2.RemoveQuotes(sIDName)
                            ' The sector is looked up by name at top level (parent -1). An
                            ' existing one is reused; otherwise it is inserted, and the autonumber
                            ' just created is read back as its NID.
                            oICRead = CType(oDBExport.ExecuteReader(oQry.Get_IC_Duplicate_Name(sIDName, -99, -1, DI5_DAQuery.Queries.ClassificationType.Sector), System.Data.CommandBehavior.Default), System.Data.OleDb.OleDbDataReader)

                            bFound = False
                            If oICRead.Read Then

                                IC_Nid = oICRead("IC_NID")
                                bFound = True
                            End If
                            oICRead.Close()

                            If bFound = False Then
                                oDBExport.ExecuteNonQuery(oQry.DB_InsertUpdate_IC(DI5_DAQuery.Queries.QueryType.Insert, sIDName, "", AppGeneral2.GetGUID, -99, -1, False, DI5_DAQuery.Queries.ClassificationType.Sector))
                                IC_Nid = oDBExport.ExecuteScalar("SELECT @@IDENTITY")
                            End If

                            sICName = saValue(i, 2)
                            sICName = AppGeneral2.RemoveQuotes(sICName)
                            ' The sub-sector is looked up under the sector found above and
                            ' inserted only if missing; its own NID is not needed afterwards.
                            oICRead = CType(oDBExport.ExecuteReader(oQry.Get_IC_Duplicate_Name(sICName, -99, IC_Nid, DI5_DAQuery.Queries.ClassificationType.Sector), System.Data.CommandBehavior.Default), System.Data.OleDb.OleDbDataReader)

                            bFound = False
                            If oICRead.Read Then
                                bFound = True
                            End If
                            oICRead.Close()

                            If bFound = False Then
                                oDBExport.ExecuteNonQuery(oQry.DB_InsertUpdate_IC(DI5_DAQuery.Queries.QueryType.Insert, sICName, "", AppGeneral2.GetGUID, -99, IC_Nid, False, DI5_DAQuery.Queries.ClassificationType.Sector))
                            End If

                        Catch objException As Exception

                            ' An error in one row's classification is shown, but the loop goes on,
                            ' and the indicator for that row is still created.
                            AppGeneral.ShowErrorMessage(objException)
                        Finally
                            ' This closes a reader left open when an exception skipped the Close
                            ' calls above.
                            If oICRead IsNot Nothing AndAlso oICRead.IsClosed = False Then oICRead.Close()
                        End Try

                        sIndicatorName = saValue(i, 3)
                        sIndicatorKey = AppGeneral2.GetGUID
                    End If

                    ' Every data row yields one CreateIndicator call, in either layout.
                    Import_LookIn.CreateIndicator(sIndicatorName, sIndicatorKey, " ", False, oDBExport, oQry, 0, Nothing, Nothing)
                Next
            End If

        Catch objException As Exception

            AppGeneral.ShowErrorMessage(objException)

            ' On any failure the function returns Nothing, so the caller can tell that no file was
            ' produced.
            sExportFile = Nothing
        Finally
            oXLWS = Nothing

            ' Every open workbook is closed before Quit so the Excel instance can shut down, and
            ' this runs whether or not the import failed.
            For Each oXLWB In oXLApp.Workbooks
                oXLWB.Close()
            Next
            oXLApp.Quit()
            oXLWB = Nothing
            oXLApp = Nothing

            ' The export database is disposed so the .tpl file is released before its path is
            ' returned.
            If oDBExport IsNot Nothing Then oDBExport.Dispose()
            oDBExport = Nothing
            oQry = Nothing
            AppGeneral.goStatusBar.progressBar.Visible = False
            AppGeneral2.GarbageCollector()

        End Try
        Return sExportFile

    End Function

End Class
