''' <summary>The rules that picking the filled forms and the step navigation rest on.</summary>
Public Class RuleTests

    ''' <summary>
    ''' Picks the one file in the first step's selection list and runs that step's Next handler
    ''' directly. It returns only the texts of the message boxes that Next opens, each answered OK.
    ''' Clearing the selection first keeps a file picked by an earlier test from staying selected,
    ''' since every test shares the one main window that Start keeps.
    ''' </summary>
    Private Shared Function PickAndGoNext(ByVal sPath As String) As List(Of String)
        Start()
        Dim frm As Frm_DX_SelectXML = Step_(Of Frm_DX_SelectXML)(0)
        frm.DI5_SelectionList1.diprop_ClearSelectedItems = True
        frm.DI5_SelectionList1.diprop_Address = Path.GetDirectoryName(sPath)
        frm.DI5_SelectionList1.diprop_SetSelectedItems = Path.GetFileName(sPath)
        Return WithMessages(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked"))
    End Function

    <Fact>
    Public Sub FilledFormWithoutArea_IsRefusedAndTheStepStays()
        ' An empty third argument leaves the AREA header row with an empty DATA_VALUE. The file
        ' must then be refused with both messages in this order, no path may be kept, and the
        ' selection list must be emptied.
        Dim oMessages = PickAndGoNext(WriteFilledForm(NewFolder(), "noarea.xml", ""))

        Assert.Equal(New String() {"Invaild file Format", "Select XML File"}, oMessages.ToArray())
        Assert.Equal("", AppGeneral.gsXMLfilePath)
        Assert.Equal("", Step_(Of Frm_DX_SelectXML)(0).DI5_SelectionList1.diprop_GetSelectedItems)
    End Sub

    <Fact>
    Public Sub CalculationThatExcelCannotEvaluate_StoresZero()
        ' Q4 is a check-box answer without a numeric value, so the formula divides by 0.
        Assert.Empty(PickAndGoNext(WriteFilledForm(NewFolder(), "div0.xml", , "'Q1'/'Q4'@@@Q1,Q4")))

        ' No message may appear, so the form was accepted; the copy kept at gsXMLfilePath is read
        ' back and Q3 must hold 0 in place of a failed result.
        Dim ds As New DataSet
        ds.ReadXml(AppGeneral.gsXMLfilePath, XmlReadMode.ReadSchema)
        Assert.Equal("0", ds.Tables("Question").Select("Key='Q3'")(0)("DATA_VALUE"))
    End Sub

    <Fact>
    Public Sub Navigation_StopsAtTheEndsOfTheSteps()
        ' The current step name is given in lower case and still finds its next step, so the
        ' lookup ignores case. Asking NEXT from the last step returns that same step, while asking
        ' PREV from the first step returns Nothing.
        Start()
        Assert.Equal("Frm_DX_AreaMapping", AppGeneral.getNavigationForm(AppGeneral.sFormNameArray, "frm_dx_iusmapping", "NEXT"))
        Assert.Equal("Frm_DX_Finish", AppGeneral.getNavigationForm(AppGeneral.sFormNameArray, "Frm_DX_Finish", "NEXT"))
        Assert.Null(AppGeneral.getNavigationForm(AppGeneral.sFormNameArray, "Frm_DX_SelectXML", "PREV"))
    End Sub
End Class
