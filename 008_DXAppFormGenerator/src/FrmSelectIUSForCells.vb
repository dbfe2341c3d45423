' Wraps an answer-type panel in a small dialog used to edit one grid cell. On load it creates the
' panel, docks it to fill the form, switches it to grid-question mode without an Apply button,
' sizes the form to the panel's subgroup combo, and seeds it with selectedCellValue. Values from
' the panel's PassValues event are passed on unchanged as this form's GetValues event. The panel's
' CloseForm event closes the dialog. Callers must set selectedCellValue before the form loads.
Imports GaltaRio.Lib.DI_LibRTL

Public Class frmSelectIUSForCells

    Inherits RTLForm

    Sub New()
        InitializeComponent()
        ' Mirroring follows the RTL setting at the time the form is constructed.
        Mirrored = RTL

    End Sub

    ''' <summary>
    ''' Read only once, in Load, where it goes to SetValues, so setting it after the form has loaded
    ''' does not reach the panel.
    ''' </summary>
    Public selectedCellValue As String = String.Empty

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to the panel's CloseForm and PassValues;
    ''' they bind when Load assigns the field.
    ''' </summary>
    Private WithEvents myPdaAnswerTypePanel As pdaAnswerTypePanel

    Public Delegate Sub GetValuesEventHandler(ByVal IndicatorName As String, _
                                              ByVal IndicatorGid As String, _
                                              ByVal UnitName As String, _
                                              ByVal UnitGid As String, _
                                              ByVal SubgroupName As String, _
                                              ByVal Subgroupgid As String, _
                                              ByVal Type As String, _
                                              ByVal bMultiTypeQuestion As Boolean, _
                                              ByVal str_ID As String, _
                                              ByVal QNumber As String, _
                                              ByVal sDataValue As String, _
                                              ByVal sMaxValue As String, _
                                              ByVal sMinValue As String, _
                                              ByVal sDefaultValue As String)


    Public Event GetValues As GetValuesEventHandler

    Private Sub frmSelectIUSForCells_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        myPdaAnswerTypePanel = New pdaAnswerTypePanel
        myPdaAnswerTypePanel.Visible = True
        myPdaAnswerTypePanel.Dock = DockStyle.Fill
        myPdaAnswerTypePanel.ForGridTypeQuestions = True
        myPdaAnswerTypePanel.ShowApplyButton = False
        Me.Controls.Add(myPdaAnswerTypePanel)
        ' Height runs from the top of the form to the bottom edge of the subgroup combo plus 300;
        ' for example, a combo at Top 120 with Height 21 gives 441.
        Me.Height = myPdaAnswerTypePanel.CmbSub.Top + myPdaAnswerTypePanel.CmbSub.Height + 300
        ' The panel is filled last, after it has been added and sized.
        myPdaAnswerTypePanel.SetValues(selectedCellValue)

    End Sub

    Private Sub myPdaAnswerTypePanel_CloseForm() Handles myPdaAnswerTypePanel.CloseForm

        Me.Close()

    End Sub

    Private Sub myPdaAnswerTypePanel_PassValues(ByVal IndicatorName As String, _
                                                ByVal IndicatorGid As String, _
                                                ByVal UnitName As String, _
                                                ByVal UnitGid As String, _
                                                ByVal SubgroupName As String, _
                                                ByVal Subgroupgid As String, _
                                                ByVal Type As String, _
                                                ByVal bMultiTypeQuestion As Boolean, _
                                                ByVal str_ID As String, _
                                                ByVal QNumber As String, _
                                                ByVal sDataValue As String, _
                                                ByVal sMaxValue As String, _
                                                ByVal sMinValue As String, _
                                                ByVal sDefaultValue As String) Handles myPdaAnswerTypePanel.PassValues

        ' The arguments are forwarded in the same order as the GetValuesEventHandler signature, so
        ' listeners receive exactly what the panel sent.
        RaiseEvent GetValues(IndicatorName, IndicatorGid, UnitName, UnitGid, SubgroupName, Subgroupgid, _
                             Type, bMultiTypeQuestion, str_ID, QNumber, sDataValue, _
                             sMaxValue, sMinValue, sDefaultValue)

    End Sub

End Class
