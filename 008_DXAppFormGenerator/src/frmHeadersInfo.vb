''' <summary>
''' Takes the row or column headers of a grid-type question: one line per header, filled with the
''' headers given before. OK hands them back through HeaderInfo.
''' </summary>
Public Class frmHeadersInfo
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    Public Enum HeadingType
        Rows
        Columns
    End Enum

    Public Event HeaderInfo(ByVal headersName() As String, ByVal headersType As HeadingType)

    ''' <summary>
    ''' Load and OK both use TotalHeaders as the row count, so the caller sets it before the dialog
    ''' is shown. At zero, the grid stays empty and OK hands back an empty array.
    ''' </summary>
    Public TotalHeaders As Integer
    Public HeadersType As HeadingType
    ''' <summary>
    ''' DefaultHeaders may be Nothing or shorter than TotalHeaders. With TotalHeaders 4 and two
    ''' defaults "a", "b", the rows read "a", "b", "", "". Defaults past TotalHeaders are ignored.
    ''' </summary>
    Public DefaultHeaders() As String

    Friend WithEvents dgHeaders As DataGridView
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        MyBase.New()
        dgHeaders = New DataGridView
        btnOK = New Button
        btnCancel = New Button
        dgHeaders.SetBounds(8, 8, 276, 216)
        ' Without a user-added row, the grid keeps exactly TotalHeaders rows, so row i in
        ' btnOK_Click always exists.
        dgHeaders.AllowUserToAddRows = False
        dgHeaders.RowHeadersVisible = False
        dgHeaders.Columns.Add("Header", "Header")
        dgHeaders.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        btnOK.SetBounds(128, 232, 75, 23)
        btnOK.Text = "OK"
        btnCancel.SetBounds(209, 232, 75, 23)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.ClientSize = New Size(292, 263)
        Me.Controls.AddRange(New Control() {dgHeaders, btnOK, btnCancel})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Mirrored = RTL
    End Sub

    Public WriteOnly Property SetFormsCaption() As String
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Private Sub frmHeadersInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgHeaders.Rows.Clear()
        For i As Integer = 0 To TotalHeaders - 1
            If Not IsNothing(DefaultHeaders) AndAlso i < DefaultHeaders.Length Then
                dgHeaders.Rows.Add(DefaultHeaders(i))
            Else
                dgHeaders.Rows.Add("")
            End If
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim headers(TotalHeaders - 1) As String
        ' EndEdit commits a cell still being typed in, which matters when OK is reached with Enter
        ' through AcceptButton.
        dgHeaders.EndEdit()
        For i As Integer = 0 To TotalHeaders - 1
            ' Convert.ToString turns an empty cell's Nothing into "".
            headers(i) = Convert.ToString(dgHeaders.Rows(i).Cells(0).Value)
        Next
        ' HeadersType goes out with the headers, so one handler can serve both row and column
        ' captions. Cancel raises nothing.
        RaiseEvent HeaderInfo(headers, HeadersType)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
