''' <summary>
''' Step 4: the fixed questions every form asks (time period, source, interviewer, area, GPS), the
''' rows that saveFile adds. A tick makes the question required on the handheld; the row is added
''' here, with the key, text and type that saveFile gives it, when the form has none yet.
''' </summary>
Public Class frmRequiredQuestions
    Inherits frmWizardStep

    Friend WithEvents clbRequired As CheckedListBox
    ''' <summary>Key, text and answer type of each fixed question, in saveFile's order.</summary>
    Private ReadOnly msFixed(,) As String = { _
        {"TIMEPERIOD", "TimePeriod", "TB"}, {"SRC_PUBLISHER", "Source PUBLISHER", "TB"}, _
        {"NAME_INTERVIEWER", "Name of Interviewer", "TB"}, {"SRC_TITLE", "Source title", "TB"}, _
        {"SRC_YEAR", "Source year", "TB"}, {"AREA", "Area", ""}, {"LATITUDE", "LATITUDE", ""}, _
        {"LONGITUDE", "LONGITUDE", ""}, {"GPS_LOCATION", "GPS_LOCATION", ""}}
    Private mbFilling As Boolean

    Public Sub New()
        MyBase.New()
        miStep = 3
        clbRequired = New CheckedListBox
        clbRequired.SetBounds(15, 12, 400, 380)
        clbRequired.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom
        clbRequired.CheckOnClick = True
        PnlMain.Controls.Add(clbRequired)
    End Sub

    Private Sub frmRequiredQuestions_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim drRows() As DataRow
        loadDataSet()
        mbFilling = True
        clbRequired.Items.Clear()
        For i As Integer = 0 To msFixed.GetUpperBound(0)
            drRows = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Select("Key = '" & msFixed(i, 0) & "'")
            clbRequired.Items.Add(msFixed(i, 1), drRows.Length > 0 AndAlso drRows(0).Item("Required").ToString.ToUpper = "TRUE")
        Next
        mbFilling = False
    End Sub

    Private Sub clbRequired_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles clbRequired.ItemCheck
        If Not mbFilling Then setRequired(e.Index, e.NewValue = CheckState.Checked)
    End Sub

    Friend Sub setRequired(ByVal iIndex As Integer, ByVal bRequired As Boolean)
        Dim dtQuestions As DataTable = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME)
        Dim drRows() As DataRow = dtQuestions.Select("Key = '" & msFixed(iIndex, 0) & "'")
        Dim dRow As DataRow
        If drRows.Length > 0 Then
            dRow = drRows(0)
        Else
            dRow = dtQuestions.NewRow
            dRow("Key") = msFixed(iIndex, 0)
            dRow("IUS") = msFixed(iIndex, 1)
            If msFixed(iIndex, 2).Length > 0 Then dRow("AnsType") = msFixed(iIndex, 2)
            dtQuestions.Rows.Add(dRow)
        End If
        dRow("Required") = bRequired
        dtQuestions.AcceptChanges()
        gbSaved = False
    End Sub
End Class
