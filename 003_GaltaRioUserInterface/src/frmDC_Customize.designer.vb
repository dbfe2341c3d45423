Imports GaltaRio.Lib.DI_LibBAL.UserInterface

Partial Class frmDC_Customize
	Inherits RTLForm

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents tb_General As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_group1 As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_Group2 As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_Group3 As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_Group4 As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_Group5 As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_Group6 As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_Group7 As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lbl_FlashBgImage As System.Windows.Forms.Label
    Friend WithEvents PictBx_flashBgImg As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_a1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_b1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_c1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_d1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_e1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictBx_e2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_d2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_c2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_b2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_a2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_e3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_d3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_c3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_b3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_a3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_e4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_d4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_c4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_b4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_a4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_e5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_d5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_c5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_b5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_a5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_e6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_d6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_c6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_b6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_a6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_e7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_d7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_c7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_b7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_a7 As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New GaltaRio.Lib.DI_LibRTL.RTLTabControl
        Me.tb_General = New GaltaRio.UserInterface.RTLTabPage
        Me.Label17 = New System.Windows.Forms.Label
        Me.PictBx_flashBgImg = New System.Windows.Forms.PictureBox
        Me.lbl_FlashBgImage = New System.Windows.Forms.Label
        Me.tb_group1 = New GaltaRio.UserInterface.RTLTabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictBx_e1 = New System.Windows.Forms.PictureBox
        Me.PictBx_d1 = New System.Windows.Forms.PictureBox
        Me.PictBx_c1 = New System.Windows.Forms.PictureBox
        Me.PictBx_b1 = New System.Windows.Forms.PictureBox
        Me.PictBx_a1 = New System.Windows.Forms.PictureBox
        Me.tb_Group2 = New GaltaRio.UserInterface.RTLTabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictBx_e2 = New System.Windows.Forms.PictureBox
        Me.PictBx_d2 = New System.Windows.Forms.PictureBox
        Me.PictBx_c2 = New System.Windows.Forms.PictureBox
        Me.PictBx_b2 = New System.Windows.Forms.PictureBox
        Me.PictBx_a2 = New System.Windows.Forms.PictureBox
        Me.tb_Group3 = New GaltaRio.UserInterface.RTLTabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictBx_e3 = New System.Windows.Forms.PictureBox
        Me.PictBx_d3 = New System.Windows.Forms.PictureBox
        Me.PictBx_c3 = New System.Windows.Forms.PictureBox
        Me.PictBx_b3 = New System.Windows.Forms.PictureBox
        Me.PictBx_a3 = New System.Windows.Forms.PictureBox
        Me.tb_Group4 = New GaltaRio.UserInterface.RTLTabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictBx_e4 = New System.Windows.Forms.PictureBox
        Me.PictBx_d4 = New System.Windows.Forms.PictureBox
        Me.PictBx_c4 = New System.Windows.Forms.PictureBox
        Me.PictBx_b4 = New System.Windows.Forms.PictureBox
        Me.PictBx_a4 = New System.Windows.Forms.PictureBox
        Me.tb_Group5 = New GaltaRio.UserInterface.RTLTabPage
        Me.Label5 = New System.Windows.Forms.Label
        Me.PictBx_e5 = New System.Windows.Forms.PictureBox
        Me.PictBx_d5 = New System.Windows.Forms.PictureBox
        Me.PictBx_c5 = New System.Windows.Forms.PictureBox
        Me.PictBx_b5 = New System.Windows.Forms.PictureBox
        Me.PictBx_a5 = New System.Windows.Forms.PictureBox
        Me.tb_Group6 = New GaltaRio.UserInterface.RTLTabPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.PictBx_e6 = New System.Windows.Forms.PictureBox
        Me.PictBx_d6 = New System.Windows.Forms.PictureBox
        Me.PictBx_c6 = New System.Windows.Forms.PictureBox
        Me.PictBx_b6 = New System.Windows.Forms.PictureBox
        Me.PictBx_a6 = New System.Windows.Forms.PictureBox
        Me.tb_Group7 = New GaltaRio.UserInterface.RTLTabPage
        Me.Label7 = New System.Windows.Forms.Label
        Me.PictBx_e7 = New System.Windows.Forms.PictureBox
        Me.PictBx_d7 = New System.Windows.Forms.PictureBox
        Me.PictBx_c7 = New System.Windows.Forms.PictureBox
        Me.PictBx_b7 = New System.Windows.Forms.PictureBox
        Me.PictBx_a7 = New System.Windows.Forms.PictureBox
        Me.cmdOk = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.tb_General.SuspendLayout()
        Me.tb_group1.SuspendLayout()
        Me.tb_Group2.SuspendLayout()
        Me.tb_Group3.SuspendLayout()
        Me.tb_Group4.SuspendLayout()
        Me.tb_Group5.SuspendLayout()
        Me.tb_Group6.SuspendLayout()
        Me.tb_Group7.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tb_General)
        Me.TabControl1.Controls.Add(Me.tb_group1)
        Me.TabControl1.Controls.Add(Me.tb_Group2)
        Me.TabControl1.Controls.Add(Me.tb_Group3)
        Me.TabControl1.Controls.Add(Me.tb_Group4)
        Me.TabControl1.Controls.Add(Me.tb_Group5)
        Me.TabControl1.Controls.Add(Me.tb_Group6)
        Me.TabControl1.Controls.Add(Me.tb_Group7)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(456, 360)
        Me.TabControl1.TabIndex = 0
        '
        'tb_General
        '
        Me.tb_General.BackColor = System.Drawing.Color.White
        Me.tb_General.Controls.Add(Me.Label17)
        Me.tb_General.Controls.Add(Me.PictBx_flashBgImg)
        Me.tb_General.Controls.Add(Me.lbl_FlashBgImage)
        Me.tb_General.Location = New System.Drawing.Point(4, 22)
        Me.tb_General.Name = "tb_General"
        Me.tb_General.Size = New System.Drawing.Size(448, 334)
        Me.tb_General.TabIndex = 0
        Me.tb_General.Text = "#General"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(376, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 16)
        Me.Label17.TabIndex = 101
        Me.Label17.Text = "(756 * 186)"
        '
        'PictBx_flashBgImg
        '
        Me.PictBx_flashBgImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_flashBgImg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_flashBgImg.Location = New System.Drawing.Point(16, 40)
        Me.PictBx_flashBgImg.Name = "PictBx_flashBgImg"
        Me.PictBx_flashBgImg.Size = New System.Drawing.Size(424, 144)
        Me.PictBx_flashBgImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_flashBgImg.TabIndex = 88
        Me.PictBx_flashBgImg.TabStop = False
        '
        'lbl_FlashBgImage
        '
        Me.lbl_FlashBgImage.AutoSize = True
        Me.lbl_FlashBgImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FlashBgImage.Location = New System.Drawing.Point(16, 16)
        Me.lbl_FlashBgImage.Name = "lbl_FlashBgImage"
        Me.lbl_FlashBgImage.Size = New System.Drawing.Size(137, 16)
        Me.lbl_FlashBgImage.TabIndex = 87
        Me.lbl_FlashBgImage.Text = "# Flash background image"
        '
        'tb_group1
        '
        Me.tb_group1.BackColor = System.Drawing.Color.White
        Me.tb_group1.Controls.Add(Me.Label1)
        Me.tb_group1.Controls.Add(Me.PictBx_e1)
        Me.tb_group1.Controls.Add(Me.PictBx_d1)
        Me.tb_group1.Controls.Add(Me.PictBx_c1)
        Me.tb_group1.Controls.Add(Me.PictBx_b1)
        Me.tb_group1.Controls.Add(Me.PictBx_a1)
        Me.tb_group1.Location = New System.Drawing.Point(4, 22)
        Me.tb_group1.Name = "tb_group1"
        Me.tb_group1.Size = New System.Drawing.Size(448, 334)
        Me.tb_group1.TabIndex = 1
        Me.tb_group1.Text = "#Group1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(200, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.TabIndex = 101
        Me.Label1.Text = "(123 * 123)"
        '
        'PictBx_e1
        '
        Me.PictBx_e1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_e1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_e1.Location = New System.Drawing.Point(163, 187)
        Me.PictBx_e1.Name = "PictBx_e1"
        Me.PictBx_e1.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_e1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_e1.TabIndex = 93
        Me.PictBx_e1.TabStop = False
        '
        'PictBx_d1
        '
        Me.PictBx_d1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_d1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_d1.Location = New System.Drawing.Point(16, 187)
        Me.PictBx_d1.Name = "PictBx_d1"
        Me.PictBx_d1.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_d1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_d1.TabIndex = 92
        Me.PictBx_d1.TabStop = False
        '
        'PictBx_c1
        '
        Me.PictBx_c1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_c1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_c1.Location = New System.Drawing.Point(315, 35)
        Me.PictBx_c1.Name = "PictBx_c1"
        Me.PictBx_c1.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_c1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_c1.TabIndex = 91
        Me.PictBx_c1.TabStop = False
        '
        'PictBx_b1
        '
        Me.PictBx_b1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_b1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_b1.Location = New System.Drawing.Point(163, 35)
        Me.PictBx_b1.Name = "PictBx_b1"
        Me.PictBx_b1.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_b1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_b1.TabIndex = 90
        Me.PictBx_b1.TabStop = False
        '
        'PictBx_a1
        '
        Me.PictBx_a1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_a1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_a1.Location = New System.Drawing.Point(16, 35)
        Me.PictBx_a1.Name = "PictBx_a1"
        Me.PictBx_a1.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_a1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_a1.TabIndex = 89
        Me.PictBx_a1.TabStop = False
        '
        'tb_Group2
        '
        Me.tb_Group2.BackColor = System.Drawing.Color.White
        Me.tb_Group2.Controls.Add(Me.Label2)
        Me.tb_Group2.Controls.Add(Me.PictBx_e2)
        Me.tb_Group2.Controls.Add(Me.PictBx_d2)
        Me.tb_Group2.Controls.Add(Me.PictBx_c2)
        Me.tb_Group2.Controls.Add(Me.PictBx_b2)
        Me.tb_Group2.Controls.Add(Me.PictBx_a2)
        Me.tb_Group2.Location = New System.Drawing.Point(4, 22)
        Me.tb_Group2.Name = "tb_Group2"
        Me.tb_Group2.Size = New System.Drawing.Size(448, 334)
        Me.tb_Group2.TabIndex = 2
        Me.tb_Group2.Text = "#Group2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(200, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.TabIndex = 102
        Me.Label2.Text = "(123 * 123)"
        '
        'PictBx_e2
        '
        Me.PictBx_e2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_e2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_e2.Location = New System.Drawing.Point(163, 187)
        Me.PictBx_e2.Name = "PictBx_e2"
        Me.PictBx_e2.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_e2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_e2.TabIndex = 98
        Me.PictBx_e2.TabStop = False
        '
        'PictBx_d2
        '
        Me.PictBx_d2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_d2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_d2.Location = New System.Drawing.Point(16, 187)
        Me.PictBx_d2.Name = "PictBx_d2"
        Me.PictBx_d2.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_d2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_d2.TabIndex = 97
        Me.PictBx_d2.TabStop = False
        '
        'PictBx_c2
        '
        Me.PictBx_c2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_c2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_c2.Location = New System.Drawing.Point(315, 35)
        Me.PictBx_c2.Name = "PictBx_c2"
        Me.PictBx_c2.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_c2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_c2.TabIndex = 96
        Me.PictBx_c2.TabStop = False
        '
        'PictBx_b2
        '
        Me.PictBx_b2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_b2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_b2.Location = New System.Drawing.Point(163, 35)
        Me.PictBx_b2.Name = "PictBx_b2"
        Me.PictBx_b2.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_b2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_b2.TabIndex = 95
        Me.PictBx_b2.TabStop = False
        '
        'PictBx_a2
        '
        Me.PictBx_a2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_a2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_a2.Location = New System.Drawing.Point(16, 35)
        Me.PictBx_a2.Name = "PictBx_a2"
        Me.PictBx_a2.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_a2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_a2.TabIndex = 94
        Me.PictBx_a2.TabStop = False
        '
        'tb_Group3
        '
        Me.tb_Group3.BackColor = System.Drawing.Color.White
        Me.tb_Group3.Controls.Add(Me.Label3)
        Me.tb_Group3.Controls.Add(Me.PictBx_e3)
        Me.tb_Group3.Controls.Add(Me.PictBx_d3)
        Me.tb_Group3.Controls.Add(Me.PictBx_c3)
        Me.tb_Group3.Controls.Add(Me.PictBx_b3)
        Me.tb_Group3.Controls.Add(Me.PictBx_a3)
        Me.tb_Group3.Location = New System.Drawing.Point(4, 22)
        Me.tb_Group3.Name = "tb_Group3"
        Me.tb_Group3.Size = New System.Drawing.Size(448, 334)
        Me.tb_Group3.TabIndex = 3
        Me.tb_Group3.Text = "#Group3"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(200, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "(123 * 123)"
        '
        'PictBx_e3
        '
        Me.PictBx_e3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_e3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_e3.Location = New System.Drawing.Point(163, 187)
        Me.PictBx_e3.Name = "PictBx_e3"
        Me.PictBx_e3.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_e3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_e3.TabIndex = 98
        Me.PictBx_e3.TabStop = False
        '
        'PictBx_d3
        '
        Me.PictBx_d3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_d3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_d3.Location = New System.Drawing.Point(16, 187)
        Me.PictBx_d3.Name = "PictBx_d3"
        Me.PictBx_d3.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_d3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_d3.TabIndex = 97
        Me.PictBx_d3.TabStop = False
        '
        'PictBx_c3
        '
        Me.PictBx_c3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_c3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_c3.Location = New System.Drawing.Point(315, 35)
        Me.PictBx_c3.Name = "PictBx_c3"
        Me.PictBx_c3.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_c3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_c3.TabIndex = 96
        Me.PictBx_c3.TabStop = False
        '
        'PictBx_b3
        '
        Me.PictBx_b3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_b3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_b3.Location = New System.Drawing.Point(163, 35)
        Me.PictBx_b3.Name = "PictBx_b3"
        Me.PictBx_b3.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_b3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_b3.TabIndex = 95
        Me.PictBx_b3.TabStop = False
        '
        'PictBx_a3
        '
        Me.PictBx_a3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_a3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_a3.Location = New System.Drawing.Point(16, 35)
        Me.PictBx_a3.Name = "PictBx_a3"
        Me.PictBx_a3.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_a3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_a3.TabIndex = 94
        Me.PictBx_a3.TabStop = False
        '
        'tb_Group4
        '
        Me.tb_Group4.BackColor = System.Drawing.Color.White
        Me.tb_Group4.Controls.Add(Me.Label4)
        Me.tb_Group4.Controls.Add(Me.PictBx_e4)
        Me.tb_Group4.Controls.Add(Me.PictBx_d4)
        Me.tb_Group4.Controls.Add(Me.PictBx_c4)
        Me.tb_Group4.Controls.Add(Me.PictBx_b4)
        Me.tb_Group4.Controls.Add(Me.PictBx_a4)
        Me.tb_Group4.Location = New System.Drawing.Point(4, 22)
        Me.tb_Group4.Name = "tb_Group4"
        Me.tb_Group4.Size = New System.Drawing.Size(448, 334)
        Me.tb_Group4.TabIndex = 4
        Me.tb_Group4.Text = "#Group4"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(200, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Label4.TabIndex = 102
        Me.Label4.Text = "(123 * 123)"
        '
        'PictBx_e4
        '
        Me.PictBx_e4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_e4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_e4.Location = New System.Drawing.Point(163, 187)
        Me.PictBx_e4.Name = "PictBx_e4"
        Me.PictBx_e4.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_e4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_e4.TabIndex = 98
        Me.PictBx_e4.TabStop = False
        '
        'PictBx_d4
        '
        Me.PictBx_d4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_d4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_d4.Location = New System.Drawing.Point(16, 187)
        Me.PictBx_d4.Name = "PictBx_d4"
        Me.PictBx_d4.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_d4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_d4.TabIndex = 97
        Me.PictBx_d4.TabStop = False
        '
        'PictBx_c4
        '
        Me.PictBx_c4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_c4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_c4.Location = New System.Drawing.Point(315, 35)
        Me.PictBx_c4.Name = "PictBx_c4"
        Me.PictBx_c4.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_c4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_c4.TabIndex = 96
        Me.PictBx_c4.TabStop = False
        '
        'PictBx_b4
        '
        Me.PictBx_b4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_b4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_b4.Location = New System.Drawing.Point(163, 35)
        Me.PictBx_b4.Name = "PictBx_b4"
        Me.PictBx_b4.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_b4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_b4.TabIndex = 95
        Me.PictBx_b4.TabStop = False
        '
        'PictBx_a4
        '
        Me.PictBx_a4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_a4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_a4.Location = New System.Drawing.Point(16, 35)
        Me.PictBx_a4.Name = "PictBx_a4"
        Me.PictBx_a4.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_a4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_a4.TabIndex = 94
        Me.PictBx_a4.TabStop = False
        '
        'tb_Group5
        '
        Me.tb_Group5.BackColor = System.Drawing.Color.White
        Me.tb_Group5.Controls.Add(Me.Label5)
        Me.tb_Group5.Controls.Add(Me.PictBx_e5)
        Me.tb_Group5.Controls.Add(Me.PictBx_d5)
        Me.tb_Group5.Controls.Add(Me.PictBx_c5)
        Me.tb_Group5.Controls.Add(Me.PictBx_b5)
        Me.tb_Group5.Controls.Add(Me.PictBx_a5)
        Me.tb_Group5.Location = New System.Drawing.Point(4, 22)
        Me.tb_Group5.Name = "tb_Group5"
        Me.tb_Group5.Size = New System.Drawing.Size(448, 334)
        Me.tb_Group5.TabIndex = 5
        Me.tb_Group5.Text = "#Group5"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(200, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 16)
        Me.Label5.TabIndex = 102
        Me.Label5.Text = "(123 * 123)"
        '
        'PictBx_e5
        '
        Me.PictBx_e5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_e5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_e5.Location = New System.Drawing.Point(163, 187)
        Me.PictBx_e5.Name = "PictBx_e5"
        Me.PictBx_e5.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_e5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_e5.TabIndex = 98
        Me.PictBx_e5.TabStop = False
        '
        'PictBx_d5
        '
        Me.PictBx_d5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_d5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_d5.Location = New System.Drawing.Point(16, 187)
        Me.PictBx_d5.Name = "PictBx_d5"
        Me.PictBx_d5.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_d5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_d5.TabIndex = 97
        Me.PictBx_d5.TabStop = False
        '
        'PictBx_c5
        '
        Me.PictBx_c5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_c5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_c5.Location = New System.Drawing.Point(315, 35)
        Me.PictBx_c5.Name = "PictBx_c5"
        Me.PictBx_c5.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_c5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_c5.TabIndex = 96
        Me.PictBx_c5.TabStop = False
        '
        'PictBx_b5
        '
        Me.PictBx_b5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_b5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_b5.Location = New System.Drawing.Point(163, 35)
        Me.PictBx_b5.Name = "PictBx_b5"
        Me.PictBx_b5.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_b5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_b5.TabIndex = 95
        Me.PictBx_b5.TabStop = False
        '
        'PictBx_a5
        '
        Me.PictBx_a5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_a5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_a5.Location = New System.Drawing.Point(16, 35)
        Me.PictBx_a5.Name = "PictBx_a5"
        Me.PictBx_a5.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_a5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_a5.TabIndex = 94
        Me.PictBx_a5.TabStop = False
        '
        'tb_Group6
        '
        Me.tb_Group6.BackColor = System.Drawing.Color.White
        Me.tb_Group6.Controls.Add(Me.Label6)
        Me.tb_Group6.Controls.Add(Me.PictBx_e6)
        Me.tb_Group6.Controls.Add(Me.PictBx_d6)
        Me.tb_Group6.Controls.Add(Me.PictBx_c6)
        Me.tb_Group6.Controls.Add(Me.PictBx_b6)
        Me.tb_Group6.Controls.Add(Me.PictBx_a6)
        Me.tb_Group6.Location = New System.Drawing.Point(4, 22)
        Me.tb_Group6.Name = "tb_Group6"
        Me.tb_Group6.Size = New System.Drawing.Size(448, 334)
        Me.tb_Group6.TabIndex = 6
        Me.tb_Group6.Text = "#Group6"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(200, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Label6.TabIndex = 102
        Me.Label6.Text = "(123 * 123)"
        '
        'PictBx_e6
        '
        Me.PictBx_e6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_e6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_e6.Location = New System.Drawing.Point(163, 187)
        Me.PictBx_e6.Name = "PictBx_e6"
        Me.PictBx_e6.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_e6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_e6.TabIndex = 98
        Me.PictBx_e6.TabStop = False
        '
        'PictBx_d6
        '
        Me.PictBx_d6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_d6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_d6.Location = New System.Drawing.Point(16, 187)
        Me.PictBx_d6.Name = "PictBx_d6"
        Me.PictBx_d6.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_d6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_d6.TabIndex = 97
        Me.PictBx_d6.TabStop = False
        '
        'PictBx_c6
        '
        Me.PictBx_c6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_c6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_c6.Location = New System.Drawing.Point(315, 35)
        Me.PictBx_c6.Name = "PictBx_c6"
        Me.PictBx_c6.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_c6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_c6.TabIndex = 96
        Me.PictBx_c6.TabStop = False
        '
        'PictBx_b6
        '
        Me.PictBx_b6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_b6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_b6.Location = New System.Drawing.Point(163, 35)
        Me.PictBx_b6.Name = "PictBx_b6"
        Me.PictBx_b6.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_b6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_b6.TabIndex = 95
        Me.PictBx_b6.TabStop = False
        '
        'PictBx_a6
        '
        Me.PictBx_a6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_a6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_a6.Location = New System.Drawing.Point(16, 35)
        Me.PictBx_a6.Name = "PictBx_a6"
        Me.PictBx_a6.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_a6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_a6.TabIndex = 94
        Me.PictBx_a6.TabStop = False
        '
        'tb_Group7
        '
        Me.tb_Group7.BackColor = System.Drawing.Color.White
        Me.tb_Group7.Controls.Add(Me.Label7)
        Me.tb_Group7.Controls.Add(Me.PictBx_e7)
        Me.tb_Group7.Controls.Add(Me.PictBx_d7)
        Me.tb_Group7.Controls.Add(Me.PictBx_c7)
        Me.tb_Group7.Controls.Add(Me.PictBx_b7)
        Me.tb_Group7.Controls.Add(Me.PictBx_a7)
        Me.tb_Group7.Location = New System.Drawing.Point(4, 22)
        Me.tb_Group7.Name = "tb_Group7"
        Me.tb_Group7.Size = New System.Drawing.Size(448, 334)
        Me.tb_Group7.TabIndex = 7
        Me.tb_Group7.Text = "#Group7"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(200, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 16)
        Me.Label7.TabIndex = 102
        Me.Label7.Text = "(123 * 123)"
        '
        'PictBx_e7
        '
        Me.PictBx_e7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_e7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_e7.Location = New System.Drawing.Point(163, 187)
        Me.PictBx_e7.Name = "PictBx_e7"
        Me.PictBx_e7.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_e7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_e7.TabIndex = 98
        Me.PictBx_e7.TabStop = False
        '
        'PictBx_d7
        '
        Me.PictBx_d7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_d7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_d7.Location = New System.Drawing.Point(16, 187)
        Me.PictBx_d7.Name = "PictBx_d7"
        Me.PictBx_d7.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_d7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_d7.TabIndex = 97
        Me.PictBx_d7.TabStop = False
        '
        'PictBx_c7
        '
        Me.PictBx_c7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_c7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_c7.Location = New System.Drawing.Point(315, 35)
        Me.PictBx_c7.Name = "PictBx_c7"
        Me.PictBx_c7.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_c7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_c7.TabIndex = 96
        Me.PictBx_c7.TabStop = False
        '
        'PictBx_b7
        '
        Me.PictBx_b7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_b7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_b7.Location = New System.Drawing.Point(163, 35)
        Me.PictBx_b7.Name = "PictBx_b7"
        Me.PictBx_b7.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_b7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_b7.TabIndex = 95
        Me.PictBx_b7.TabStop = False
        '
        'PictBx_a7
        '
        Me.PictBx_a7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_a7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_a7.Location = New System.Drawing.Point(16, 35)
        Me.PictBx_a7.Name = "PictBx_a7"
        Me.PictBx_a7.Size = New System.Drawing.Size(123, 123)
        Me.PictBx_a7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_a7.TabIndex = 94
        Me.PictBx_a7.TabStop = False
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOk.Location = New System.Drawing.Point(392, 376)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(64, 21)
        Me.cmdOk.TabIndex = 73
        Me.cmdOk.Text = "#Ok"
        '
        'frmDC_Customize
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(474, 406)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmDC_Customize"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customize Flash"
        Me.TabControl1.ResumeLayout(False)
        Me.tb_General.ResumeLayout(False)
        Me.tb_group1.ResumeLayout(False)
        Me.tb_Group2.ResumeLayout(False)
        Me.tb_Group3.ResumeLayout(False)
        Me.tb_Group4.ResumeLayout(False)
        Me.tb_Group5.ResumeLayout(False)
        Me.tb_Group6.ResumeLayout(False)
        Me.tb_Group7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
