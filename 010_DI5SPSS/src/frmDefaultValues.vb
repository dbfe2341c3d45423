Option Strict Off
Option Explicit On

''' <summary>
''' The defaults that every input file shares when several SPSS files are converted at once: area
''' (ID and name), time period and source. OK stores them in AppGeneral's gsMultiple_* values,
''' which frmMapping writes into each file's .dxs before its workbook is made.
''' </summary>
Public Class frmDefaultValues
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    Friend WithEvents txtAreaId As New TextBox
    Friend WithEvents txtAreaName As New TextBox
    Friend WithEvents txtTime As New TextBox
    Friend WithEvents txtSource As New TextBox
    Friend WithEvents btnTime As New Button
    Friend WithEvents btnSource As New Button
    Friend WithEvents btnOk As New Button
    Friend WithEvents btnCancel As New Button
    ''' <summary>
    ''' Because these fields are WithEvents, each click that assigns a new dialog makes the handlers
    ''' below follow that new instance, and its event fills the matching text box.
    ''' </summary>
    Private WithEvents moFrmTime As frmAddTime
    Private WithEvents moFrmSource As frmAddSource

    Public Sub New()
        MyBase.New()
        Dim oLanguageFile As Xml.XmlDocument = AppGeneral.GetLanguageFile()
        ' The two arrays run in parallel: key i labels box i. A key with no text in the language
        ' file falls back to the key itself, so "AREAID" shows as "AREAID".
        Dim saLabels() As String = {"AREAID", "AREA", "TIME", "SOURCE"}
        Dim oBoxes() As TextBox = {txtAreaId, txtAreaName, txtTime, txtSource}
        For i As Integer = 0 To oBoxes.Length - 1
            Dim lbl As New Label
            lbl.Text = AppGeneral.GetLngStringValue(oLanguageFile, saLabels(i))
            If lbl.Text.Length = 0 Then lbl.Text = saLabels(i)
            ' Rows are 30 pixels apart; for i = 2 (time) the box sits at y = 72 and for i = 3
            ' (source) at y = 102, which the "..." buttons below line up with.
            lbl.SetBounds(12, 15 + i * 30, 90, 20)
            oBoxes(i).SetBounds(105, 12 + i * 30, 220, 20)
            Controls.Add(lbl)
            Controls.Add(oBoxes(i))
        Next
        btnTime.SetBounds(330, 71, 28, 22) : btnTime.Text = "..."
        btnSource.SetBounds(330, 101, 28, 22) : btnSource.Text = "..."
        btnOk.SetBounds(200, 140, 75, 25) : btnOk.Text = "OK"
        btnCancel.SetBounds(283, 140, 75, 25) : btnCancel.Text = "Cancel"
        ' Cancel closes the dialog through its DialogResult without touching the shared values,
        ' while OK sets DialogResult itself after storing them.
        btnCancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {btnTime, btnSource, btnOk, btnCancel})
        Text = AppGeneral.GetLngStringValue(oLanguageFile, "DEFAULT")
        ClientSize = New Size(370, 175)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        AcceptButton = btnOk
        CancelButton = btnCancel
        Mirrored = AppGeneral.RTL
    End Sub

    ''' <summary>True clears the shared defaults before the dialog opens, so it starts empty.</summary>
    Public WriteOnly Property prp_ResetDefaultValues() As Boolean
        Set(ByVal value As Boolean)
            ' Setting False still reloads the boxes from the shared values, so the property must
            ' be set, with either value, before the dialog is shown to fill its boxes.
            If value Then
                AppGeneral.gsMultiple_AreaID = ""
                AppGeneral.gsMultiple_AreaName = ""
                AppGeneral.gsMultiple_Timeperiod = ""
                AppGeneral.gsMultiple_DefaultSource = ""
            End If
            txtAreaId.Text = AppGeneral.gsMultiple_AreaID
            txtAreaName.Text = AppGeneral.gsMultiple_AreaName
            txtTime.Text = AppGeneral.gsMultiple_Timeperiod
            txtSource.Text = AppGeneral.gsMultiple_DefaultSource
        End Set
    End Property

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Values are trimmed, so a box holding only spaces stores an empty default.
        AppGeneral.gsMultiple_AreaID = txtAreaId.Text.Trim
        AppGeneral.gsMultiple_AreaName = txtAreaName.Text.Trim
        AppGeneral.gsMultiple_Timeperiod = txtTime.Text.Trim
        AppGeneral.gsMultiple_DefaultSource = txtSource.Text.Trim
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTime.Click
        ' A fresh dialog is made on each click; its AddTime event reaches moFrmTime_AddTime while
        ' it is open.
        moFrmTime = New frmAddTime
        moFrmTime.ShowDialog()
    End Sub

    Private Sub btnSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSource.Click
        moFrmSource = New frmAddSource
        moFrmSource.ShowDialog()
    End Sub

    ''' <summary>
    ''' The chosen value only fills the box; it reaches the shared values only when OK is pressed,
    ''' and the user can still edit it first.
    ''' </summary>
    Private Sub moFrmTime_AddTime(ByVal sTime As String) Handles moFrmTime.AddTime
        txtTime.Text = sTime
    End Sub

    Private Sub moFrmSource_SourceSelected(ByVal sValue As String) Handles moFrmSource.SourceSelected
        txtSource.Text = sValue
    End Sub

End Class
