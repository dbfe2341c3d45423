' Imports classification data from a spreadsheet into a fresh copy of the template database, and
' loads the database that the import form has selected. GetData_IC_FromXLS opens the workbook
' through late-bound Excel automation and reads the first worksheet from row 5 down to the last
' used cell. For each row it creates indicator, unit and subgroup entries, a subgroup-value
' record, and a chain of classification levels, each linked to that record. It returns the temp
' database path, or Nothing on failure. GetData opens the chosen database and uses a table-prefix
' query to decide its format; an unprefixed database is converted to a temp copy and GetData runs
' again on that copy. Both methods rely on the form fields mCallingFormOption, mLastSelDB,
' mo_SelectedDB and moDA_Queries.
#Region " Imports "
Imports System.IO
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibBAL.UtilityClasses
#End Region 'Imports

Partial Public Class frmDT_Import
  Inherits RTLForm
  'GaltaRio Database object - Selected
  'Flag to set type of form

#Region "Excel Import Functions"
  ''' <summary>
  ''' bDI4XLS picks the column layout. mCallingFormOption picks the classification type and, in the
  ''' DI4 layout, how many leading columns hold classification levels.
  ''' </summary>
  Private Function GetData_IC_FromXLS(ByVal bDI4XLS As Boolean, ByVal sFileName As String) As String
    ' The time stamp gives each import its own file, which is then filled with a copy of the
    ' template.
    Dim strTempImport As String = AppGeneral.gsFldrTemp & "/Import_XLS" & ExportData.GetDateTimeStamp & ".tpl"
    'Source Excel file
    Dim xlsImport As Object
    Dim xlsWriteBook As Object

    'DI5 ClassificationType 
    Dim iICType As DI5_DAQuery.Queries.ClassificationType

    'Source Excel worksheet
    Dim xlsWorkSheet As Object

    Dim RWG, ColWG, ColWG_BASE, iCount, iCount1 As Integer
    Dim objRange As Object
    Dim strWSName As String

    'Declare Variables
    Dim oDbTemp As DI5_DB.DataBase
    Dim sSql As String
    'Data reader to fetch data | values from table
    Dim odrTemp As OleDb.OleDbDataReader
    'Create an instance of Queries object
    Dim odaTemp As DI5_DAQuery.Queries
    'Variable for ICID
    Dim iICID, iICID_PARENT As Integer
    Dim iICID_Temp As Integer, bFlag As Boolean
    Dim i_Icid, i_Unid, i_Vals, iIUSICID As Integer
    Dim sICE_Guid, sCommand, sICE_Name, sICText, sICE_ParentCode, sICE_Parent_Guid As String

    Dim sUN_Guid As String, sUN_CODE As String, sUN_NAME As String
    Dim sVal_Guid As String, sVal_Value As String
    Dim arr_RowData As Array
    Dim strParentRowGUID_1, strParentRowGUID_2, strParentRowGUID_3 As String
    Dim iDi4XLS_ColPos As Integer


    Dim intStartRow As Integer = 1
    Dim intEncounterColumn As Integer = 0
    Dim strColName As String = ""

    Dim strStopCriteria_1 As String = "" 'Theme --> Indicators --> Units

    Dim strStopCriteria_2 As String = ""
    Dim strSearchCriteria_1 As String = ""
    Dim strSearchCriteria_2 As String = ""

    Dim i_SG_ID As Integer = -1

    Dim sValues As String = ""
    Dim sUnits As String = ""
    Dim sIC_INDICATORS As String = ""

    ' Created before the Try, so the Finally block can always close workbooks and quit this Excel
    ' instance.
    xlsImport = CreateObject("Excel.Application")

    Try

      ' File.Copy fails when the target already exists, so any leftover file is deleted first.
      If System.IO.File.Exists(strTempImport) Then
        System.IO.File.Delete(strTempImport)
      End If

      '32348: Wrong data is being imported from XLS
      'Step - 0: making use of temp dir to avoid source XLS getting changed
      System.IO.File.Copy(AppGeneral.gsFldrTemplates & "/" & "New Template.tpl", strTempImport)

      oDbTemp = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, strTempImport, "YOUR_DB_PASSWORD", "", "")
      odaTemp = New DI5_DAQuery.Queries

      'Step - 1: Ensure that New Template is ready
      AppGeneral.TransformTemplateTables(oDbTemp, "en", AppGeneral.gsAppLngCode)

      odaTemp.Language = AppGeneral.gsAppLngCode
      ' The prefix read from the template sets the table names that every later generated query
      ' uses.
      odaTemp.TablePrefix = oDbTemp.ExecuteScalar(odaTemp.Import_Prefix)

      xlsImport.Workbooks.Open(sFileName)

      xlsWriteBook = xlsImport.Workbooks(1)
      xlsWorkSheet = xlsWriteBook.Worksheets(1)
      ' Searching for "*" backwards by columns from the first cell wraps to the last used column,
      ' so objRange.Column is the rightmost used column.
      strWSName = xlsWorkSheet.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, Searchorder:=Excel.XlSearchOrder.xlByColumns).Rows.Address
      objRange = xlsWorkSheet.Range(strWSName)


      ColWG_BASE = objRange.Column
      strWSName = xlsWorkSheet.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, SearchOrder:=Excel.XlSearchOrder.xlByRows).Rows.Address
      ' An address such as "$F$120" splits into "", "F" and "120", so element 2 is the last used
      ' row.
      arr_RowData = Split(strWSName, "$")
      RWG = arr_RowData(2)

      ' Value of a multi-cell range is a 1-based two-dimensional array. Index 1 of the first
      ' dimension is sheet row 5, so the first four rows are never read, and column indices match
      ' sheet columns.
      Dim oData As Array = xlsWorkSheet.Range(xlsWorkSheet.Cells(5, 1), xlsWorkSheet.Cells(RWG, ColWG_BASE)).Value
      If bDI4XLS = True Then
        'DI4 XLS
        intStartRow = 1 'Do not do that for Indicator
        ' intStartRow is the number of leading classification columns, and the indicator is in the
        ' next column. For Goal, columns 1 to 3 are levels, 4 is the indicator, 5 the unit and 6
        ' the subgroup. CF and Source leave iICType at its default.
        Select Case mCallingFormOption
          Case ForType.Sector
            intStartRow = 2
            iICType = DI5_DAQuery.Queries.ClassificationType.Sector '0
          Case ForType.Goal
            intStartRow = 3
            iICType = DI5_DAQuery.Queries.ClassificationType.Goal '1
          Case ForType.Convention
            intStartRow = 3
            iICType = DI5_DAQuery.Queries.ClassificationType.Convention '6
          Case ForType.Institution
            intStartRow = 2
            iICType = DI5_DAQuery.Queries.ClassificationType.Institution '5
          Case ForType.Theme
            intStartRow = 1
            iICType = DI5_DAQuery.Queries.ClassificationType.Theme '3
          Case ForType.CF
          Case ForType.Source
        End Select
      Else
        'DI3 XLS
        intStartRow = ColWG_BASE - 3 'Do not do that for Indicator
        Select Case mCallingFormOption
          Case ForType.Sector
            iICType = DI5_DAQuery.Queries.ClassificationType.Sector '0
          Case ForType.Goal
            iICType = DI5_DAQuery.Queries.ClassificationType.Goal '1
          Case ForType.Convention
            iICType = DI5_DAQuery.Queries.ClassificationType.Convention '6
          Case ForType.Institution
            iICType = DI5_DAQuery.Queries.ClassificationType.Institution '5
          Case ForType.Theme
            iICType = DI5_DAQuery.Queries.ClassificationType.Theme '3
        End Select
      End If


      For iCount = 1 To oData.GetUpperBound(0)
        Try
          ' Resetting to -1 keeps a blank cell in this row from reusing an ID from the previous
          ' row.
          i_Icid = -1
          i_Unid = -1
          i_Vals = -1
          iIUSICID = -1

          'Indicator Data
          iDi4XLS_ColPos = intStartRow + 1
          ' Each cell has its own Try, so a bad cell only leaves its own ID at -1 and the row goes
          ' on.
          Try
            sICText = oData(iCount, iDi4XLS_ColPos)
            If (sICText IsNot Nothing AndAlso sICText.Trim.Length > 0) Then
              sICE_Guid = AppGeneral2.GetGUID
              i_Icid = Import_LookIn.CreateIndicator(sICText, sICE_Guid, " ", False, oDbTemp, odaTemp, 0, Nothing, Nothing)
            End If
          Catch ex As Exception
          End Try

          ' Sector sheets in the DI4 layout carry no unit or subgroup. iIUSICID then stays -1, so
          ' Part 2 links nothing for the row.
          If (mCallingFormOption = ForType.Sector) And bDI4XLS Then
          Else

            'Unit Data
            Try
              iDi4XLS_ColPos = iDi4XLS_ColPos + 1
              sUN_NAME = oData(iCount, iDi4XLS_ColPos)
              If sUN_NAME IsNot Nothing AndAlso sUN_NAME.Trim.Length > 0 Then
                sUN_Guid = AppGeneral2.GetGUID
                i_Unid = Import_LookIn.CreateUnit(sUN_NAME, sUN_Guid, False, oDbTemp, odaTemp, 0, Nothing, Nothing)
              End If
            Catch ex As Exception
            End Try

            'SG_Values
            Try
              iDi4XLS_ColPos = iDi4XLS_ColPos + 1
              sVal_Value = oData(iCount, iDi4XLS_ColPos)
              If sVal_Value IsNot Nothing AndAlso sVal_Value.Trim.Length > 0 Then
                sVal_Guid = AppGeneral2.GetGUID
                i_Vals = Import_LookIn.CreateSG_Vals(sVal_Value, sVal_Guid, False, -1, -1, -1, -1, oDbTemp, odaTemp, 0, Nothing, Nothing)
              End If
            Catch ex As Exception
            End Try

            ' The subgroup-value record is created when at least one of the three parts was
            ' created; any missing part is passed as -1.
            If Not (i_Icid = -1 And i_Unid = -1 And i_Vals = -1) Then
              iIUSICID = Import_LookIn.CreateSubgroupValues(i_Icid, i_Unid, i_Vals, oDbTemp, odaTemp)
            End If

          End If
          '------------------------------------------------------------------------
          'Part 1
          'Classification names from starting column to the column before the indicator
          iICID_PARENT = -1
          ' The parent starts at -1 for each row, so the first nonblank column is matched at the
          ' top level. Each found or inserted level becomes the parent of the next, so a blank
          ' cell keeps the current parent.
          For iCount1 = 1 To intStartRow
            sICText = oData(iCount, iCount1)
            If sICText IsNot Nothing AndAlso sICText.Trim.Length > 0 Then
              sICText = AppGeneral2.RemoveQuotes(sICText)
              ' An existing classification with the same name, parent and type is reused instead
              ' of inserting a duplicate.
              odrTemp = oDbTemp.ExecuteReader(odaTemp.Get_IC_Duplicate_Name(sICText, -99, iICID_PARENT, iICType), CommandBehavior.Default)
              bFlag = False

              If odrTemp.Read Then
                iICID_Temp = odrTemp.Item("IC_NID")
                bFlag = True
                iICID_PARENT = iICID_Temp
              End If
              odrTemp.Close()


              If Not bFlag Then
                'Insert data into IC
                oDbTemp.ExecuteNonQuery(odaTemp.DB_InsertUpdate_IC(DI5_DAQuery.Queries.QueryType.Insert, sICText, "", AppGeneral2.GetGUID, -99, iICID_PARENT, False, iICType))
                ' @@IDENTITY on the same connection returns the autonumber of the insert just
                ' made, which becomes the parent for the next column.
                iICID_PARENT = oDbTemp.ExecuteScalar("SELECT @@IDENTITY")
              End If

              'Part 2
              'Link subgroup values with the classification
              If Not (iIUSICID = -1) And Not (iICID_PARENT = -1) Then
                ' Deleting before inserting leaves a single link when the same pair recurs. Every
                ' level in the chain is linked, not only the deepest one.
                sCommand = odaTemp.DB_DELETE_IUS_IC(iIUSICID, iICID_PARENT)

                oDbTemp.ExecuteScalar(sCommand)
                'Link data in IUS_IC
                oDbTemp.ExecuteScalar(odaTemp.DB_Insert_IUS_IC(iIUSICID, iICID_PARENT))
              End If
            End If
          Next
        Catch ex As Exception
          ' An error in one row is shown, and the loop continues with the next row.
          AppGeneral.ShowErrorMessage(ex)
        Finally
          If Not odrTemp Is Nothing AndAlso odrTemp.IsClosed = False Then odrTemp.Close()
        End Try
      Next


    Catch ex As Exception
      AppGeneral.ShowErrorMessage(ex)
      ' A Nothing return tells the caller the import failed. The partly filled temp file is not
      ' deleted.
      strTempImport = Nothing
    Finally
      xlsWorkSheet = Nothing
      ' Every workbook open in this Excel instance is closed before Quit.
      For Each xlsWriteBook In xlsImport.Workbooks
        xlsWriteBook.Close()
      Next
      xlsImport.Quit()
      xlsWriteBook = Nothing
      xlsImport = Nothing

      If Not oDbTemp Is Nothing Then oDbTemp.Dispose()
      oDbTemp = Nothing
      odaTemp = Nothing

      AppGeneral.goStatusBar.progressBar.Visible = False
      ' Collecting here releases the COM references that were set to Nothing above.
      AppGeneral2.GarbageCollector()
    End Try

    Return strTempImport
  End Function

#End Region

  Private Sub GetData()
    txtDBSelection.Text = mLastSelDB

    ' Any earlier connection is disposed before a new one is opened, including on the recursive
    ' call.
    If Not IsNothing(mo_SelectedDB) Then
      mo_SelectedDB.Dispose()
      mo_SelectedDB = Nothing
    End If

    Me.Cursor = Cursors.WaitCursor

    mo_SelectedDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, mLastSelDB, "YOUR_DB_PASSWORD", "", "")

    msPrefix = Nothing
    ' A failing prefix query leaves msPrefix as Nothing, the same as having no prefix, so the
    ' database is treated as the unprefixed DI4 format.
    Try
      msPrefix = mo_SelectedDB.ExecuteScalar(moDA_Queries.Import_Prefix)
    Catch ex As Exception

    End Try


    If msPrefix Is Nothing Then

      msLng = AppGeneral.gsAppLngCode

      'DA Queries object
      moDA_Queries.Language = msLng
      moDA_Queries.TablePrefix = ""
      mbDI4_DB = True
    Else
      msLng = AppGeneral.gsAppLngCode

      'DA Queries object
      moDA_Queries.Language = msLng
      moDA_Queries.TablePrefix = msPrefix
      mbDI4_DB = False
    End If

    Dim sOpFnlDBPath As String

    If mbDI4_DB Then
      Dim iLngCount As Integer

      ' A count of zero or less means the application language is missing. The selection is then
      ' cleared and loading stops.
      iLngCount = mo_SelectedDB.ExecuteScalar(moDA_Queries.check_language_exists(msLng, "", True))
      If iLngCount <= 0 Then
        Me.Cursor = Cursors.Default
        AppGeneral.ShowMsg(AppGeneral.MessageStrings.Language_file_not_found, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        txtDBSelection.Text = ""
        Exit Sub
      End If

      ' CreateTempDB_40 returns the path of a converted copy or Nothing. With a path, the
      ' recursive GetData reopens that copy and repeats all checks, and the list view is filled
      ' from there.
      sOpFnlDBPath = CreateTempDB_40(mLastSelDB)
      If Not sOpFnlDBPath Is Nothing Then
        mLastSelDB = sOpFnlDBPath
        GetData()
        Me.Cursor = Cursors.Default
      Else
        Me.Cursor = Cursors.Default
        txtDBSelection.Text = ""
        If Not IsNothing(mo_SelectedDB) Then
          mo_SelectedDB.Dispose()
          mo_SelectedDB = Nothing
        End If
      End If
      ' Leaving here keeps this outer call from filling the list view for the unconverted
      ' database.
      Exit Sub
    Else

      Dim iLngCount As Integer
      iLngCount = mo_SelectedDB.ExecuteScalar(moDA_Queries.check_language_exists(msLng, "", False))

      ' On a missing language this clears the checkboxes and drops the connection, but execution
      ' still goes on to FillListView.
      If iLngCount <= 0 Then
        Me.Cursor = Cursors.Default
        AppGeneral.ShowMsg(AppGeneral.MessageStrings.Language_file_not_found, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        txtDBSelection.Text = ""
        chkRegistry.Checked = False
        chkSelectAll.Checked = False
        chkSectors.Checked = False

        If Not IsNothing(mo_SelectedDB) Then
          mo_SelectedDB.Dispose()
          mo_SelectedDB = Nothing
        End If
      End If
    End If

    ' Reached only through the prefixed branch, whether from a direct call or from the recursive
    ' call after conversion.
    FillListView("")
  End Sub

End Class
