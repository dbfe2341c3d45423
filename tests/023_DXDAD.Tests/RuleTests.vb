''' <summary>The rules and error paths the jobs rest on, in the jobs' class so that Finish runs last of all.</summary>
Partial Public Class JobTests

    <Fact>
    Public Sub NextWithAMissingFile_WarnsAndClearsTheFile()
        Start()
        Dim frm As frmSelectDAD = CType(oFormsArray(0), frmSelectDAD)
        ' Only the side effect is wanted: the combo points at a folder holding dad.htm. The
        ' returned path is not needed.
        DADFolder(frm)
        ' With nothing selected, Next runs with no file chosen.
        frm.ucDI5_SelectionList.diprop_ClearSelectedItems = True
        ' Reset in case an earlier test moved the index, so that staying at 0 shows that Next did
        ' not advance.
        iCurrentFormIndex = 0
        Dim sAsked As String = ""
        WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked"), Sub(f) sAsked = Answer(f, "btnOK"))
        Assert.Equal("Enter file name", sAsked)
        ' The file global is emptied and the title goes back to the bare "DX DAD", with no file
        ' name after it.
        Assert.Equal("", gsDADFileName)
        Assert.Equal("DX DAD", goFrmMain.Text)
        Assert.Equal(0, iCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub TimeWithAnInvalidMonth_IsRefusedAndTheDialogStaysOpen()
        Start()
        Dim frm As frmDefault = CType(oFormsArray(2), frmDefault)
        ' Cleared so that an empty box after the dialog shows that the refused value was not
        ' written.
        frm.txtTime.Text = ""
        Dim sAsked As String = ""
        Dim bStillOpen As Boolean
        ' The OK click is posted, so the warning it opens comes to the next tick of WithModals.
        WithModals(Sub() Call_(frm, "btnTime_Click", frm, EventArgs.Empty),
                   Sub(f)
                       ' The handler runs twice: first for the time dialog, then, on a later tick,
                       ' for the warning that its OK opens.
                       If TypeOf f Is frmAddTime Then
                           Dim t As frmAddTime = CType(f, frmAddTime)
                           t.cmbFormat.SelectedItem = "yyyy.mm"
                           ' Under "yyyy.mm", the digits "200813" give year 2008 and month 13,
                           ' outside 1 to 12.
                           t.axMaskEdBox1.Text = "200813"
                           ' The handler returns first, so this tick ends before the warning's own
                           ' modal loop starts.
                           t.BeginInvoke(New MethodInvoker(AddressOf t.btnOk.PerformClick))
                       Else
                           sAsked = Answer(f, "btnNo")
                           ' The time dialog is still among the open forms after the warning is
                           ' answered No. Its visibility shows it was not closed by the refusal.
                           Dim t As frmAddTime = Application.OpenForms.OfType(Of frmAddTime)().First()
                           bStillOpen = t.Visible
                           ' Closing it by a posted call ends the modal loop that btnTime_Click is
                           ' waiting in, so the action returns.
                           t.BeginInvoke(New MethodInvoker(AddressOf t.Close))
                       End If
                   End Sub)
        Assert.True(bStillOpen)
        Assert.Equal("Invalid Value", sAsked)
        Assert.Equal("", frm.txtTime.Text)
    End Sub

    <Fact>
    Public Sub TimeOnTheLeapDay_IsTaken()
        Start()
        Dim frm As frmDefault = CType(oFormsArray(2), frmDefault)
        ' Each entry is a format, the digits typed, and the text expected in txtTime. 2008 is a
        ' leap year, so "20080229" must give "2008.02.29". The range entry also ends on the day
        ' after, "2008.03.01".
        For Each sEntry() As String In {New String() {"yyyy.mm.dd", "20080229", "2008.02.29"}, New String() {"yyyy.mm.dd-yyyy.mm.dd", "2008022920080301", "2008.02.29-2008.03.01"}}
            Dim sAsked As String = ""
            ' The OK click is posted, so a warning it opens comes to the next tick of WithModals.
            WithModals(Sub() Call_(frm, "btnTime_Click", frm, EventArgs.Empty),
                       Sub(f)
                           ' Looked up on every tick: a form other than the time dialog is a
                           ' warning.
                           Dim t As frmAddTime = Application.OpenForms.OfType(Of frmAddTime)().First()
                           If f Is t Then
                               t.cmbFormat.SelectedItem = sEntry(0)
                               t.axMaskEdBox1.Text = sEntry(1)
                               t.BeginInvoke(New MethodInvoker(AddressOf t.btnOk.PerformClick))
                           Else
                               ' Any warning is answered No and its text kept, which the
                               ' empty-text check after WithModals would then catch.
                               sAsked = Answer(f, "btnNo")
                               t.BeginInvoke(New MethodInvoker(AddressOf t.Close))
                           End If
                       End Sub)
            Assert.Equal("", sAsked)
            Assert.Equal(sEntry(2), frm.txtTime.Text)
        Next
    End Sub

    <Fact>
    Public Sub ThousandSeparatorsAreDroppedFromNumbersOnly()
        Start()
        Dim frm As frmDefault = CType(oFormsArray(2), frmDefault)
        ' Commas between digits go: "1,200,000" becomes "1200000". Text that is not a number keeps
        ' its comma.
        Assert.Equal("1200000", frm.RemoveThousandSeperator("1,200,000"))
        Assert.Equal("n/a, pending", frm.RemoveThousandSeperator("n/a, pending"))
    End Sub

    <Fact>
    Public Sub Navigation_NextAndPreviousFollowTheStepTable()
        Start()
        ' The step table orders the forms as frmSelectDAD, frmSelectTemplate, frmDefault. Next and
        ' previous from the middle step give its two neighbours.
        Assert.Equal("frmDefault", GetNavigationForm(sSPSFormsArray, "frmSelectTemplate", "NEXT"))
        Assert.Equal("frmSelectDAD", GetNavigationForm(sSPSFormsArray, "frmSelectTemplate", "PREV"))
    End Sub
End Class
