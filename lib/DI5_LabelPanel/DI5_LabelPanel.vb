''' <summary>
''' The small heading above a list ("Available (12)", "Selected"). dimet_SetText sets its text in
''' the program's font and direction.
''' </summary>
Public Class DI5_LabelPanel
    Inherits System.Windows.Forms.UserControl

    Private lblText As New Label

    Public Sub New()
        MyBase.New()
        Me.Size = New Size(129, 19)
        lblText.Dock = DockStyle.Left
        lblText.AutoEllipsis = True
        lblText.TextAlign = ContentAlignment.MiddleLeft
        Me.Controls.Add(lblText)
        SetWidth(100)
    End Sub

    ''' <summary>
    ''' Shows sText in the given font; bRTL aligns it to the right. iWidth is the share of the
    ''' panel's width, in percent, that the text takes (the callers pass 100).
    ''' </summary>
    Public Sub dimet_SetText(ByVal sText As String, ByVal sFontName As String, ByVal iFontSize As Single, _
                             ByVal eFontStyle As FontStyle, ByVal bRTL As Boolean, ByVal iWidth As Integer)
        lblText.Text = sText
        Try
            lblText.Font = New Font(sFontName, iFontSize, eFontStyle)
        Catch ex As Exception
            ' an unknown font keeps the current one
        End Try
        Me.RightToLeft = If(bRTL, RightToLeft.Yes, RightToLeft.No)
        lblText.Dock = If(bRTL, DockStyle.Right, DockStyle.Left)
        lblText.TextAlign = If(bRTL, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        SetWidth(iWidth)
    End Sub

    Private miWidth As Integer

    Private Sub SetWidth(ByVal iWidth As Integer)
        miWidth = Math.Max(0, Math.Min(100, iWidth))
        lblText.Width = CInt(Me.ClientSize.Width * miWidth / 100)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        SetWidth(miWidth)
    End Sub

End Class
