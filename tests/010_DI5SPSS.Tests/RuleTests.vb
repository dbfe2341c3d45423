''' <summary>The rules the jobs rest on: includes followed, shared defaults, which mapping wins (in the jobs' class, so that Finish runs last of all).</summary>
Partial Public Class JobTests

    <Fact>
    Public Sub IncludedSyntax_IsRewrittenToo()
        ' main.sps includes part.sps by an old absolute path, and part.sps opens households.sav by
        ' its bare name. gsSPS_Filepath is set to the folder of both files. After Next, the
        ' include must point at the file in this folder, and the included file must be rewritten
        ' as well, with its GET FILE giving the .sav's full path.
        Start()
        Dim sDir As String = NewFolder()
        Dim sSav As String = Path.Combine(sDir, "households.sav")
        File.WriteAllText(sSav, "")
        File.WriteAllText(Path.Combine(sDir, "part.sps"), "GET FILE='households.sav'." & vbCrLf)
        File.WriteAllText(Path.Combine(sDir, "main.sps"), "INCLUDE FILE='/old/place/part.sps'." & vbCrLf & "FREQUENCIES region." & vbCrLf)
        Dim frm As frmSelectSPSS = CType(AppGeneral.goFormsArray(0), frmSelectSPSS)
        frm.cmbFile.Items.Add(sDir)
        frm.cmbFile.SelectedIndex = frm.cmbFile.Items.Count - 1
        frm.ucDI5SelectionList.diprop_SetSelectedItems = "main.sps"
        AppGeneral.gsSPS_Filepath = sDir

        WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked"))

        Assert.Contains("include file ='" & sDir & "/part.sps'.", File.ReadAllText(Path.Combine(sDir, "main.sps")))
        Assert.Contains("get file ='" & sSav & "'.", File.ReadAllText(Path.Combine(sDir, "part.sps")))
    End Sub

    <Fact>
    Public Sub SeveralFiles_TheSharedDefaultsGoIntoEachDxsAndTable()
        Dim frm As frmMapping = MappingOn()
        ' The default time is set to 1999 before export, so the saved file differs from the shared
        ' defaults that are set afterwards.
        Dim oDefault As DataTable = Tables(frm, "mdtbDefaultDT")
        oDefault.Select("Element='Timeperiod'")(0)("Value") = "1999"
        Dim sDxs As String = Path.Combine(NewFolder(), "tables.dxs")
        AppGeneral.gsLastSelectedFile = Path.ChangeExtension(sDxs, ".sps")
        AppGeneral.gsDXSFldr = Path.GetDirectoryName(sDxs) & "/"
        WithModals(Sub() ClickToolBar(frm.ucDI5ToolBar, DI5_ToolBar.clsButton.ButtonTypes.Export_button))
        AppGeneral.gsMultiple_AreaID = "N01"
        AppGeneral.gsMultiple_AreaName = "North"
        AppGeneral.gsMultiple_Timeperiod = "2005"
        AppGeneral.gsMultiple_DefaultSource = ""

        frm = MappingOn()
        ' ImportDXS is called with True for several files. The shared time 2005 must then replace
        ' 1999 both in the saved .dxs and in the text box, and the shared area GID must go into
        ' the table's defaults.
        WithModals(Sub() Call_(frm, "ImportDXS", sDxs, True))

        Dim oSaved As New DataSet
        oSaved.ReadXml(sDxs, XmlReadMode.ReadSchema)
        Assert.Equal("2005", oSaved.Tables("DefaultValues_Table0").Select("Element='Timeperiod'")(0)("Value"))
        Assert.Equal("N01", Tables(frm, "mdtbDefaultDT").Select("Element='Area'")(0)("GID"))
        Assert.Equal("2005", frm.txtTime.Text)
    End Sub

    <Fact>
    Public Sub RowMappingWinsOverColumnMappingOverDefault()
        Dim frm As frmMapping = MappingOn()
        Dim oDefault As DataTable = Tables(frm, "mdtbDefaultDT")
        ' The defaults give area C00 and time 2005. Column 1 maps two elements, one per line with
        ' its type on the matching line: East as AREA and measles as INDICATOR. Row 1 maps South
        ' as AREA.
        oDefault.Select("Element='Area'")(0)("Value") = "Country"
        oDefault.Select("Element='Area'")(0)("GID") = "C00"
        oDefault.Select("Element='Timeperiod'")(0)("Value") = "2005"
        Map(frm, "COLS", 1, "East || E01" & vbCrLf & "Measles immunization || MEASLES", "AREA" & vbCrLf & "INDICATOR")
        Map(frm, "ROWS", 1, "South || S01", "AREA")
        Dim oShown As DataTable = Nothing
        ' For cell (1, 1), the row's S01 must beat both the column's E01 and the default C00. The
        ' indicator comes from the column, and the time falls back to the default.
        WithModals(Sub() Call_(frm, "ShowMappedInfo", 1, 1),
                   Sub(f)
                       oShown = CType(Field(f, "moDt"), DataTable)
                       f.Close()
                   End Sub)
        Assert.Equal("S01", oShown.Select("Element='AREA'")(0)("Gid"))
        Assert.Equal("MEASLES", oShown.Select("Element='INDICATOR'")(0)("Gid"))
        Assert.Equal("2005", oShown.Select("Element='TIMEPERIOD'")(0)("Value"))
    End Sub

    <Fact>
    Public Sub TimeDefault_TakesTheLeapDay()
        Start()
        Dim oTime As New frmAddTime, sTime As String = ""
        ' The AddTime event hands back the accepted text. 2004 is a leap year, so 29 February must
        ' pass through unchanged.
        AddHandler oTime.AddTime, Sub(s) sTime = s
        oTime.Show()
        oTime.cmbFormat.SelectedIndex = oTime.cmbFormat.FindStringExact("yyyy.mm.dd")
        oTime.axMaskEdBox.Text = "2004.02.29"
        WithModals(Sub() oTime.btnOk.PerformClick())
        oTime.Dispose()
        Assert.Equal("2004.02.29", sTime)
    End Sub

    <Fact>
    Public Sub DataEntrySheets_KeepTheGidsAreasWithoutGidAndShortUnitNames()
        Dim frm As frmMapping = MappingOn()
        For i As Integer = 0 To 3
            ' Columns 0 and 1 map to measles in "Percent of children", and columns 2 and 3 map to
            ' polio in "Percent". Each mapping gives INDICATOR and UNIT on matching lines.
            Map(frm, "COLS", i, If(i < 2, "Measles immunization || MEASLES" & vbCrLf & "Percent of children || POC", "Polio immunization || POLIO" & vbCrLf & "Percent || PC"), "INDICATOR" & vbCrLf & "UNIT")
        Next
        ' The area is given without " || GID", so its name must still reach the Area_Name column.
        Map(frm, "ROWS", 0, "North", "AREA")
        ' CreateDataTable is looked up with an empty type list to pick the overload that takes no
        ' parameters.
        Dim oDES As DataTable = CType(GetType(frmMapping).GetMethod("CreateDataTable", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing).Invoke(frm, Nothing), DataTable)
        Dim oBook As Object = CreateObject("Excel.Application").Workbooks.Add
        Dim iSheets As Integer = 0
        WithModals(Sub()
                       Call_(frm, "ReadDataValues", oDES, 0)
                       ' ReadDataValues fills the table for table index 0. BuildDesXLSFile then
                       ' writes into a workbook created through Excel by late binding, and it
                       ' counts the sheets it adds in iSheets, which is passed by reference.
                       frm.BuildDesXLSFile(oDES, "", oBook, "Table 1", iSheets, 0)
                   End Sub)
        Assert.Equal(8, oDES.Rows.Count)
        ' The cell value 81.26 is kept unrounded in the table and carries measles' GID.
        Assert.Equal("MEASLES", oDES.Select("Data='81.26'")(0)("Indicator_GId"))
        Assert.Equal("North", oDES.Select("Data='81.26'")(0)("Area_Name"))
        ' One sheet for measles in "Percent of children", one for polio in "Percent".
        Assert.Equal(2, iSheets)
    End Sub
End Class
