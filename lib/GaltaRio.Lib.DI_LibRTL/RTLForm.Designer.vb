Partial Class RTLForm
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(256, 266)
        Me.Name = "RTLForm"

    End Sub

End Class
