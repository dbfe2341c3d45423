Partial Class RTLForm
    Private Sub InitializeComponent()
        '
        'RTLForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(256, 266)
        Me.Name = "RTLForm"

    End Sub
End Class
