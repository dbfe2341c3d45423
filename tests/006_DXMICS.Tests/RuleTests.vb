''' <summary>The rules the jobs rest on: the recent-folder list and the header parsing.</summary>
Public Class RuleTests

    ''' <summary>
    ''' Expected trace: the four adds give f3, f2, f1, f0; the new f4 goes first and f0 falls off,
    ''' leaving f4, f3, f2, f1; the known f2 then trades places with f4, giving f2, f3, f4, f1.
    ''' </summary>
    <Fact>
    Public Sub RecentFolders_NewGoesFirstKnownSwapsWithFirst()
        Settings()
        Dim sFolders() As String = {NewFolder(), NewFolder(), NewFolder(), NewFolder(), NewFolder()}
        Dim oCombo As New ComboBox
        For Each s As String In sFolders.Take(4)
            AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_HTML, s, oCombo, False, True)
        Next
        AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_HTML, sFolders(4), oCombo, False, True)
        AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_HTML, sFolders(2), oCombo, True, True)

        Assert.Equal(New Object() {sFolders(2), sFolders(3), sFolders(4), sFolders(1)}, oCombo.Items.Cast(Of Object).ToArray())
    End Sub

    ''' <summary>
    ''' The cell over the label column is dropped, and the blank cell after Urban takes Urban.
    ''' </summary>
    <Fact>
    Public Sub BlankHeaderCell_TakesTheTextBeforeIt()
        Settings()
        Dim sFile As String = Path.Combine(NewFolder(), "blank.htm")
        File.WriteAllText(sFile, "<TABLE><TR><TD></TD><TD>Urban</TD><TD></TD><TD>Rural</TD></TR>" & _
            "<TR><TD>2000</TD><TD>2005</TD><TD>2000</TD></TR><TR><TD>North</TD><TD>1</TD><TD>2</TD><TD>3</TD></TR></TABLE>")

        AppGeneral.SetDataTable(sFile, 1, 2)

        Assert.Equal(New Object() {"Urban", "Urban", "Rural"}, AppGeneral.goDT_OriginalColsValue.Rows(0).ItemArray)
        Assert.Equal(New Object() {"1", "2", "3"}, AppGeneral.goDT_OriginalDataValues.Rows(0).ItemArray)
    End Sub

    ''' <summary>
    ''' 29 February of the leap years 2008 and 2012 passes both the range mask and the single-date
    ''' mask.
    ''' </summary>
    <Fact>
    Public Sub LeapDay_IsAValidTime()
        Using frm As New frmAddTime
            frm.mskEdBox.Mask = "####.##.##-####.##.##"
            frm.mskEdBox.Text = "2008.02.29-2012.02.29"
            Assert.True(CBool(Call_(frm, "CheckDate")))
            frm.mskEdBox.Mask = "####.##.##"
            frm.mskEdBox.Text = "2008.02.29"
            Assert.True(CBool(Call_(frm, "CheckDate")))
        End Using
    End Sub
End Class
