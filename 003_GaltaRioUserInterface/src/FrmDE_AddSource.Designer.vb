Partial Class FrmDE_AddSource

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents txtIcon As System.Windows.Forms.TextBox
    Friend WithEvents cmbISOCode As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAbbreviation As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Lbltitle As System.Windows.Forms.Label
    Friend WithEvents lblpublisher As System.Windows.Forms.Label
    Friend WithEvents CmbYear As System.Windows.Forms.ComboBox
    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents lblIcon As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnDelete = New System.Windows.Forms.Button
        Me.txtIcon = New System.Windows.Forms.TextBox
        Me.cmbISOCode = New System.Windows.Forms.ComboBox
        Me.cmbAbbreviation = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Lbltitle = New System.Windows.Forms.Label
        Me.lblpublisher = New System.Windows.Forms.Label
        Me.CmbYear = New System.Windows.Forms.ComboBox
        Me.lblYear = New System.Windows.Forms.Label
        Me.lblIcon = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.pnlMain = New RTLPanel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnlMain.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnDelete.Location = New System.Drawing.Point(299, 185)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(25, 21)
        Me.btnDelete.TabIndex = 56
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.Visible = False
        '
        'txtIcon
        '
        Me.txtIcon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIcon.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtIcon.Location = New System.Drawing.Point(7, 185)
        Me.txtIcon.Name = "txtIcon"
        Me.txtIcon.ReadOnly = True
        Me.txtIcon.Size = New System.Drawing.Size(288, 20)
        Me.txtIcon.TabIndex = 54
        '
        'cmbISOCode
        '
        Me.cmbISOCode.ItemHeight = 13
        Me.cmbISOCode.Location = New System.Drawing.Point(6, 30)
        Me.cmbISOCode.Name = "cmbISOCode"
        Me.cmbISOCode.Size = New System.Drawing.Size(318, 21)
        Me.cmbISOCode.TabIndex = 0
        '
        'cmbAbbreviation
        '
        Me.cmbAbbreviation.ItemHeight = 13
        Me.cmbAbbreviation.Location = New System.Drawing.Point(6, 81)
        Me.cmbAbbreviation.Name = "cmbAbbreviation"
        Me.cmbAbbreviation.Size = New System.Drawing.Size(318, 21)
        Me.cmbAbbreviation.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnOK.Location = New System.Drawing.Point(97, 223)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(73, 21)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'btnApply
        '
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnApply.Location = New System.Drawing.Point(253, 223)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 5
        Me.btnApply.Text = "Apply"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnCancel.Location = New System.Drawing.Point(175, 223)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'Lbltitle
        '
        Me.Lbltitle.AutoSize = True
        Me.Lbltitle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbltitle.Location = New System.Drawing.Point(5, 58)
        Me.Lbltitle.Name = "Lbltitle"
        Me.Lbltitle.Size = New System.Drawing.Size(26, 14)
        Me.Lbltitle.TabIndex = 45
        Me.Lbltitle.Text = "Title"
        '
        'lblpublisher
        '
        Me.lblpublisher.AutoSize = True
        Me.lblpublisher.Location = New System.Drawing.Point(6, 7)
        Me.lblpublisher.Name = "lblpublisher"
        Me.lblpublisher.Size = New System.Drawing.Size(50, 13)
        Me.lblpublisher.TabIndex = 49
        Me.lblpublisher.Text = "Publisher"
        '
        'CmbYear
        '
        Me.CmbYear.ItemHeight = 13
        Me.CmbYear.Location = New System.Drawing.Point(6, 132)
        Me.CmbYear.Name = "CmbYear"
        Me.CmbYear.Size = New System.Drawing.Size(318, 21)
        Me.CmbYear.TabIndex = 2
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lblYear.Location = New System.Drawing.Point(5, 109)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(31, 14)
        Me.lblYear.TabIndex = 51
        Me.lblYear.Text = "Year"
        '
        'lblIcon
        '
        Me.lblIcon.AutoSize = True
        Me.lblIcon.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lblIcon.Location = New System.Drawing.Point(6, 162)
        Me.lblIcon.Name = "lblIcon"
        Me.lblIcon.Size = New System.Drawing.Size(33, 14)
        Me.lblIcon.TabIndex = 53
        Me.lblIcon.Text = "#Icon"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnBrowse.Location = New System.Drawing.Point(299, 185)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 55
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.PictureBox1)
        Me.pnlMain.Controls.Add(Me.txtIcon)
        Me.pnlMain.Controls.Add(Me.btnBrowse)
        Me.pnlMain.Controls.Add(Me.lblIcon)
        Me.pnlMain.Controls.Add(Me.lblYear)
        Me.pnlMain.Controls.Add(Me.CmbYear)
        Me.pnlMain.Controls.Add(Me.lblpublisher)
        Me.pnlMain.Controls.Add(Me.Lbltitle)
        Me.pnlMain.Controls.Add(Me.btnCancel)
        Me.pnlMain.Controls.Add(Me.btnApply)
        Me.pnlMain.Controls.Add(Me.btnOK)
        Me.pnlMain.Controls.Add(Me.cmbAbbreviation)
        Me.pnlMain.Controls.Add(Me.cmbISOCode)
        Me.pnlMain.Controls.Add(Me.btnDelete)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(330, 251)
        Me.pnlMain.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(49, 161)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 57
        Me.PictureBox1.TabStop = False
        '
        'FrmDE_AddSource
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(330, 251)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDE_AddSource"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Source"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
