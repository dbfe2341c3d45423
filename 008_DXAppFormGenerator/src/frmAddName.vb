''' <summary>
''' "Manage Options": lists the option strings of the form (StringTbl) and adds new ones. Each
''' string added is handed to the caller through PassValue, which rebuilds its option list.
''' </summary>
Public Class frmAddName
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    Public Event PassValue(ByVal sValue As String, ByVal sSubGroup As String)

    Friend WithEvents lstOptions As ListBox
    Friend WithEvents txtName As TextBox
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnClose As Button

    Public Sub New()
        MyBase.New()
        lstOptions = New ListBox
        txtName = New TextBox
        btnAdd = New Button
        btnClose = New Button
        lstOptions.SetBounds(8, 8, 276, 186)
        txtName.SetBounds(8, 202, 195, 20)
        btnAdd.SetBounds(209, 201, 75, 23)
        btnAdd.Text = "Add"
        btnClose.SetBounds(209, 232, 75, 23)
        btnClose.Text = "Close"
        btnClose.DialogResult = DialogResult.Cancel
        Me.ClientSize = New Size(292, 263)
        Me.Controls.AddRange(New Control() {lstOptions, txtName, btnAdd, btnClose})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = btnAdd
        Me.CancelButton = btnClose
        Me.Text = "Manage Options"
        Me.Mirrored = RTL
    End Sub

    Private Sub frmAddName_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lstOptions.Items.Clear()
        For Each drRow As DataRow In gdtsDSetQuestions.Tables("Stringtbl").Rows
            lstOptions.Items.Add(drRow.Item(1).ToString)
        Next
    End Sub

    ''' <summary>
    ''' A new string gets a StringTbl row with no subgroup yet (the option grid gives it one on
    ''' apply); a string already listed is not added twice.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim sValue As String = txtName.Text.Trim
        Dim drRow As DataRow
        If sValue.Length = 0 Then Exit Sub
        If gdtsDSetQuestions.Tables("Stringtbl").Select("Display_String = '" & removeQuotes(sValue) & "'").Length = 0 Then
            drRow = gdtsDSetQuestions.Tables("Stringtbl").NewRow
            drRow.Item(1) = sValue
            drRow.Item(2) = ""
            gdtsDSetQuestions.Tables("Stringtbl").Rows.Add(drRow)
            gdtsDSetQuestions.Tables("Stringtbl").AcceptChanges()
            lstOptions.Items.Add(sValue)
            gbSaved = False
        End If
        txtName.Text = ""
        RaiseEvent PassValue(sValue, "")
    End Sub
End Class
