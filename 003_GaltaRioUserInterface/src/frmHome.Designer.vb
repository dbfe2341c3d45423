Option Strict Off
Option Explicit On 

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmHome
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents picImage As System.Windows.Forms.PictureBox
	Friend WithEvents lblAppCompileTimeDate As System.Windows.Forms.Label
    Friend WithEvents lblReleaseNumber As System.Windows.Forms.Label
    Friend WithEvents pnlAdaptationDets As System.Windows.Forms.Panel
    Friend WithEvents lblAdapName As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlProgressParent As System.Windows.Forms.Panel
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHome))
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.lblAppCompileTimeDate = New System.Windows.Forms.Label()
        Me.lblReleaseNumber = New System.Windows.Forms.Label()
        Me.pnlAdaptationDets = New System.Windows.Forms.Panel()
        Me.lblAdapName = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlProgressParent = New System.Windows.Forms.Panel()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAdaptationDets.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlProgressParent.SuspendLayout()
        Me.SuspendLayout()
        '
        'picImage
        '
        Me.picImage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.picImage.Image = CType(resources.GetObject("picImage.Image"), System.Drawing.Image)
        Me.picImage.Location = New System.Drawing.Point(38, 54)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(666, 348)
        Me.picImage.TabIndex = 1
        Me.picImage.TabStop = False
        '
        'lblAppCompileTimeDate
        '
        Me.lblAppCompileTimeDate.AutoSize = True
        Me.lblAppCompileTimeDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAppCompileTimeDate.Location = New System.Drawing.Point(6, 19)
        Me.lblAppCompileTimeDate.Name = "lblAppCompileTimeDate"
        Me.lblAppCompileTimeDate.Size = New System.Drawing.Size(13, 13)
        Me.lblAppCompileTimeDate.TabIndex = 6
        Me.lblAppCompileTimeDate.Text = "#"
        '
        'lblReleaseNumber
        '
        Me.lblReleaseNumber.AutoSize = True
        Me.lblReleaseNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReleaseNumber.Location = New System.Drawing.Point(6, 6)
        Me.lblReleaseNumber.Name = "lblReleaseNumber"
        Me.lblReleaseNumber.Size = New System.Drawing.Size(13, 13)
        Me.lblReleaseNumber.TabIndex = 5
        Me.lblReleaseNumber.Text = "#"
        '
        'pnlAdaptationDets
        '
        Me.pnlAdaptationDets.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAdaptationDets.BackColor = System.Drawing.Color.Transparent
        Me.pnlAdaptationDets.Controls.Add(Me.lblAdapName)
        Me.pnlAdaptationDets.Location = New System.Drawing.Point(128, 16)
        Me.pnlAdaptationDets.Name = "pnlAdaptationDets"
        Me.pnlAdaptationDets.Size = New System.Drawing.Size(516, 32)
        Me.pnlAdaptationDets.TabIndex = 3
        Me.pnlAdaptationDets.Visible = False
        '
        'lblAdapName
        '
        Me.lblAdapName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAdapName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAdapName.Location = New System.Drawing.Point(0, 0)
        Me.lblAdapName.Name = "lblAdapName"
        Me.lblAdapName.Size = New System.Drawing.Size(516, 32)
        Me.lblAdapName.TabIndex = 0
        Me.lblAdapName.Text = "GaltaRio 5.0 Data Admin"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlAdaptationDets)
        Me.Panel1.Controls.Add(Me.pnlProgressParent)
        Me.Panel1.Controls.Add(Me.picImage)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(752, 464)
        Me.Panel1.TabIndex = 4
        '
        'pnlProgressParent
        '
        Me.pnlProgressParent.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlProgressParent.BackColor = System.Drawing.Color.Transparent
        Me.pnlProgressParent.Controls.Add(Me.lblReleaseNumber)
        Me.pnlProgressParent.Controls.Add(Me.lblAppCompileTimeDate)
        Me.pnlProgressParent.Location = New System.Drawing.Point(555, 254)
        Me.pnlProgressParent.Name = "pnlProgressParent"
        Me.pnlProgressParent.Size = New System.Drawing.Size(84, 72)
        Me.pnlProgressParent.TabIndex = 4
        '
        'frmHome
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(752, 464)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHome"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Home"
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAdaptationDets.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlProgressParent.ResumeLayout(False)
        Me.pnlProgressParent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
