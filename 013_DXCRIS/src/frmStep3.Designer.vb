<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStep3
    Inherits DX_CRIS.frmBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblSourceGID As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbSource As System.Windows.Forms.ComboBox
    Friend WithEvents btnGID As System.Windows.Forms.Button
    Friend WithEvents lblInformation As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnGID = New System.Windows.Forms.Button
        Me.lblSourceGID = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbSource = New System.Windows.Forms.ComboBox
        Me.lblInformation = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnGID
        '
        Me.btnGID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGID.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGID.Location = New System.Drawing.Point(752, 71)
        Me.btnGID.Name = "btnGID"
        Me.btnGID.Size = New System.Drawing.Size(120, 27)
        Me.btnGID.TabIndex = 1
        Me.btnGID.Text = "Generate New GID"
        '
        'lblSourceGID
        '
        Me.lblSourceGID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSourceGID.AutoSize = True
        Me.lblSourceGID.Location = New System.Drawing.Point(596, 76)
        Me.lblSourceGID.Name = "lblSourceGID"
        Me.lblSourceGID.Size = New System.Drawing.Size(66, 16)
        Me.lblSourceGID.TabIndex = 2
        Me.lblSourceGID.Text = "Unique GID "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Document Source"
        '
        'cmbSource
        '
        Me.cmbSource.Location = New System.Drawing.Point(24, 40)
        Me.cmbSource.Name = "cmbSource"
        Me.cmbSource.Size = New System.Drawing.Size(848, 21)
        Me.cmbSource.TabIndex = 4
        '
        'lblInformation
        '
        Me.lblInformation.Location = New System.Drawing.Point(24, 112)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.Size = New System.Drawing.Size(848, 376)
        Me.lblInformation.TabIndex = 5
        Me.lblInformation.Text = "Document Source is required to identify the source of the file created in the UN" & _
            "AIDS CRIS XML format. The Source used should have a qualified Global IDentifier " & _
            "(GID) which is unique in it's representation. The Source for each document may d" & _
            "iffer with the scope of the database and the Organization using this exchange ut" & _
            "ility to exchange data. For generating a new Source, type in the name of the sou" & _
            "rce and ress the button, ""Generate new GID"""
        '
        'frmStep3
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(880, 640)
        Me.Controls.Add(Me.lblInformation)
        Me.Controls.Add(Me.cmbSource)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSourceGID)
        Me.Controls.Add(Me.btnGID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmStep3"
        Me.Text = "frmStep3"
        Me.ResumeLayout(False)

    End Sub

End Class
