Imports GaltaRio.UserInterface
Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>
''' The Tools box's Import, Export and Split wizards, and the grid exports to spreadsheets and SDMX.
''' The wizards' database steps need MS Access (Jet), which is not on this machine; the tests take
''' each job as far as its own code runs here.
''' </summary>
<Collection("DataAdmin")>
Public Class ImportExportSplitTests
    Private ReadOnly mo As DataAdmin2

    Public Sub New(ByVal oApp As DataAdmin2)
        mo = oApp
    End Sub

    Private Function Shown(ByVal sFormName As String) As Form
        For Each oForm As Form In mo.Main.MdiChildren
            If String.Compare(oForm.Name, sFormName, True) = 0 AndAlso oForm.Visible Then Return oForm
        Next
        Return Nothing
    End Function

    Private Function Export(ByVal sColumns As String, ByVal eType As String, ByVal oTable As DataTable) As String
        Dim oGrid As New Infragistics.Win.UltraWinGrid.UltraGrid
        oGrid.DataSource = oTable
        Dim oType As Type = DataAdmin2.T("ExportData+DI5ExportType")
        Dim oMissing As Object = System.Reflection.Missing.Value
        Return CStr(DataAdmin2.Run("ExportData", "ExportDataValues", oGrid, [Enum].Parse(oType, eType), sColumns, False, oMissing, oMissing, oMissing, oMissing))
    End Function

    <Fact>
    Public Sub J003_I1_ImportTakesTheChosenSpreadsheetsAndGoesOnToTheTargetStep()
        Dim sFolder As String = mo.AppDir & "/ImportSource"
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(sFolder & "/Data_Literacy.xls", "")
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "IMP")
        Dim oStep1 As Form = Shown("frmIMP_SelectFile")
        Assert.NotNull(oStep1)
        CType(DataAdmin2.Member(oStep1, "cmbFile"), ComboBox).Text = sFolder
        Dim oList As DI5_SelectionList.DI5_SelectionList = CType(DataAdmin2.Member(oStep1, "DI5_SelectionList1"), DI5_SelectionList.DI5_SelectionList)
        oList.diprop_Address = sFolder
        oList.diprop_SetSelectedItems = "Data_Literacy.xls"
        DataAdmin2.Invoke(oStep1, "DI5_SelectionList1_DoubleClickAVL")
        Assert.Equal(Path.Combine(sFolder, "Data_Literacy.xls"), CStr(DataAdmin2.G("gsExcelfilePath")))
        Assert.False(CBool(DataAdmin2.G("gbExcelorMDB")))
        DataAdmin2.Invoke(oStep1, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Assert.NotNull(Shown("frmIMP_SelectDataBase"))
        Assert.Equal(CStr(DataAdmin2.G("gsFldrTemp")) & "/ImpMapping.xml", CStr(DataAdmin2.G("gsIMPMappingFile")))
    End Sub

    <Fact>
    Public Sub J003_I1_SavedPairingsAreWrittenToTheMappingFileAndReadBack()
        Dim sFile As String = mo.AppDir & "/ImpMapping.xml"
        clsImpMapping.CheckAndCreateImpMappedFile(sFile)
        clsImpMapping.InsertRecordInINDMapping("Literacy rate", "IND1", "SRC9", "Literacy")
        clsImpMapping.InsertRecordInINDMapping("Adult literacy rate", "IND2", "SRC9", "Literacy")
        clsImpMapping.InsertArea_Mapping("India", "IND", "IN", "Bharat", "G-IN")
        clsImpMapping.CreateIMPMappingXMLFile(sFile)
        clsImpMapping.mdtbMappedIND = Nothing
        clsImpMapping.CheckAndCreateImpMappedFile(sFile)
        Dim oRows() As DataRow = clsImpMapping.mdtbMappedIND.Select("Unmatched_Indicator_GID ='SRC9'")
        Assert.Single(oRows)
        Assert.Equal("IND2", oRows(0)("Indicator_GID"))
        Assert.Equal("IND", clsImpMapping.mdtbMappedArea.Select("Unmatched_Area_ID ='IN'")(0)("Area_ID"))
    End Sub

    <Fact>
    Public Sub J003_X1_ExportOpensItsFirstStepAndAGridIsWrittenToAWorkbook()
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "EXP")
        Assert.NotNull(Shown("frmEXP_SelectDB"))
        Dim oTable As New DataTable
        oTable.Columns.Add("Indicator_Name")
        oTable.Columns.Add("Unit_Name")
        oTable.Rows.Add("Literacy rate", "Percent")
        Dim sFile As String = Export("", "XLS", oTable)
        Assert.True(File.Exists(sFile), sFile)
        Dim oExcel As New Microsoft.Office.Interop.Excel.Application
        Dim oBook As Microsoft.Office.Interop.Excel.Workbook = oExcel.Workbooks.Open(sFile)
        Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet = CType(oBook.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)
        Assert.Contains("Literacy rate", CellTexts(oSheet))
        oBook.Close(False)
    End Sub

    Private Shared Function CellTexts(ByVal oSheet As Microsoft.Office.Interop.Excel.Worksheet) As List(Of String)
        Dim oTexts As New List(Of String)
        For iRow As Integer = 1 To 6
            For iCol As Integer = 1 To 4
                oTexts.Add(CStr(CType(oSheet.Cells(iRow, iCol), Microsoft.Office.Interop.Excel.Range).Value))
            Next
        Next
        Return oTexts
    End Function

    <Fact>
    Public Sub J003_X2_KeyFamiliesAreWrittenAsSdmxWithTheirCodeTypes()
        Dim oTable As New DataTable
        For Each sColumn As String In New String() {"Indicator_NId", "Indicator_Name", "Unit_NId", "Unit_Name", "Subgroup_Val_NId", "Subgroup_Val"}
            oTable.Columns.Add(sColumn)
        Next
        For Each sColumn As String In New String() {"Indicator_Global", "Unit_Global", "Subgroup_Val_Global"}
            oTable.Columns.Add(sColumn, GetType(Boolean))
        Next
        oTable.Rows.Add("1", "Literacy rate", "2", "Percent", "3", "Total", True, False, False)
        Dim sFile As String = Export("Indicator_Name-Indicator_Global-Unit_Name-Unit_Global-Subgroup_Val-Subgroup_Val_Global", "SDMX", oTable)
        Dim oFamilies As New SdmxApi.KeyFamilies
        oFamilies.Read(sFile)
        Dim oCodes As List(Of SdmxApi.Code) = oFamilies.KeyFamilyList(0).Codes
        Assert.Equal(New String() {"Indicator", "Unit", "SubGroup"}, oCodes.ConvertAll(Function(oCode) oCode.Type).ToArray())
        Assert.Equal("Literacy rate", oCodes(0).Description)
        Assert.True(oCodes(0).IsGlobal)
    End Sub

    <Fact>
    Public Sub J003_P1_SplitOpensItsFirstStepFromTheToolsBox()
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "SPT")
        Assert.NotNull(Shown("frmSPT_SelectDB"))
        Assert.Equal("frmSPT_Process", CType(DataAdmin2.G("garrSPTForms"), String(,))(3, 0))
    End Sub
End Class
