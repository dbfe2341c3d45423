<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSPL_SelectDatabase
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PnlMain As RTLPanel
    Friend WithEvents PCombo As RTLPanel
    Friend WithEvents RdDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents Rdtemplate As System.Windows.Forms.RadioButton
    Friend WithEvents Bopen As System.Windows.Forms.Button
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox
    Friend WithEvents DI5_SelectionList1 As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents lbl_Template As System.Windows.Forms.Label
    Friend WithEvents lbl_Database As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_SelectionList1 = New DI5_SelectionList.DI5_SelectionList
        Me.PCombo = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lbl_Database = New System.Windows.Forms.Label
        Me.lbl_Template = New System.Windows.Forms.Label
        Me.RdDatabase = New System.Windows.Forms.RadioButton
        Me.Rdtemplate = New System.Windows.Forms.RadioButton
        Me.Bopen = New System.Windows.Forms.Button
        Me.cmbFile = New System.Windows.Forms.ComboBox
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.PCombo.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(736, 72)
        Me.PnlTop.TabIndex = 58
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(736, 45)
        Me.DI5_ToolBar1.TabIndex = 50
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = ""
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(736, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(736, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'uc_DI5_NavigationBar1
        '
        Me.uc_DI5_NavigationBar1.diprop_BackText = "Back"
        Me.uc_DI5_NavigationBar1.diprop_ButtonWidthMin = 64
        Me.uc_DI5_NavigationBar1.diprop_CancelText = "Cancel"
        Me.uc_DI5_NavigationBar1.diprop_FinishText = "Finish"
        Me.uc_DI5_NavigationBar1.diprop_GotoText = "Goto"
        Me.uc_DI5_NavigationBar1.diprop_NextText = "Next"
        Me.uc_DI5_NavigationBar1.diprop_RTL = False
        Me.uc_DI5_NavigationBar1.diprop_SelectedItem = Nothing
        Me.uc_DI5_NavigationBar1.diprop_SetForms = Nothing
        Me.uc_DI5_NavigationBar1.diprop_ShowtoolTip = True
        Me.uc_DI5_NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 536)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(736, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 69
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.DI5_SelectionList1)
        Me.PnlMain.Controls.Add(Me.PCombo)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(736, 464)
        Me.PnlMain.TabIndex = 70
        '
        'DI5_SelectionList1
        '
        Me.DI5_SelectionList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_SelectionList1.Location = New System.Drawing.Point(0, 72)
        Me.DI5_SelectionList1.Name = "DI5_SelectionList1"
        Me.DI5_SelectionList1.Size = New System.Drawing.Size(736, 392)
        Me.DI5_SelectionList1.TabIndex = 37
        '
        'PCombo
        '
        Me.PCombo.Controls.Add(Me.lbl_Database)
        Me.PCombo.Controls.Add(Me.lbl_Template)
        Me.PCombo.Controls.Add(Me.RdDatabase)
        Me.PCombo.Controls.Add(Me.Rdtemplate)
        Me.PCombo.Controls.Add(Me.Bopen)
        Me.PCombo.Controls.Add(Me.cmbFile)
        Me.PCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PCombo.Location = New System.Drawing.Point(0, 0)
        Me.PCombo.Name = "PCombo"
        Me.PCombo.Size = New System.Drawing.Size(736, 72)
        Me.PCombo.TabIndex = 36
        '
        'lbl_Database
        '
        Me.lbl_Database.AutoSize = True
        Me.lbl_Database.Location = New System.Drawing.Point(110, 8)
        Me.lbl_Database.Name = "lbl_Database"
        Me.lbl_Database.Size = New System.Drawing.Size(53, 16)
        Me.lbl_Database.TabIndex = 64
        Me.lbl_Database.Text = "Database"
        '
        'lbl_Template
        '
        Me.lbl_Template.AutoSize = True
        Me.lbl_Template.Location = New System.Drawing.Point(35, 8)
        Me.lbl_Template.Name = "lbl_Template"
        Me.lbl_Template.Size = New System.Drawing.Size(51, 16)
        Me.lbl_Template.TabIndex = 62
        Me.lbl_Template.Text = "Template"
        '
        'RdDatabase
        '
        Me.RdDatabase.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RdDatabase.Location = New System.Drawing.Point(93, 8)
        Me.RdDatabase.Name = "RdDatabase"
        Me.RdDatabase.Size = New System.Drawing.Size(18, 16)
        Me.RdDatabase.TabIndex = 37
        '
        'Rdtemplate
        '
        Me.Rdtemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Rdtemplate.Location = New System.Drawing.Point(16, 8)
        Me.Rdtemplate.Name = "Rdtemplate"
        Me.Rdtemplate.Size = New System.Drawing.Size(16, 16)
        Me.Rdtemplate.TabIndex = 36
        '
        'Bopen
        '
        Me.Bopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bopen.BackColor = System.Drawing.SystemColors.Control
        Me.Bopen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Bopen.Location = New System.Drawing.Point(706, 36)
        Me.Bopen.Name = "Bopen"
        Me.Bopen.Size = New System.Drawing.Size(25, 21)
        Me.Bopen.TabIndex = 35
        Me.Bopen.Text = "..."
        '
        'cmbFile
        '
        Me.cmbFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFile.Location = New System.Drawing.Point(4, 36)
        Me.cmbFile.Name = "cmbFile"
        Me.cmbFile.Size = New System.Drawing.Size(696, 21)
        Me.cmbFile.TabIndex = 34
        '
        'frmSPL_SelectDatabase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(736, 584)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.PnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSPL_SelectDatabase"
        Me.Text = "frmSPL_SelectDatabase"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.PCombo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
