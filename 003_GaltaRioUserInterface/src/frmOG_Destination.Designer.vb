<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOG_Destination
    Inherits GaltaRio.UserInterface.RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
            Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
            Me.pnlFolder = New GaltaRio.Lib.DI_LibRTL.RTLPanel
            Me.PnlSelectPath = New RTLPanel
            Me.txtDetinationFolder = New System.Windows.Forms.TextBox
            Me.btnOpen = New System.Windows.Forms.Button
            Me.Panel1 = New RTLPanel
            Me.lblDescription = New System.Windows.Forms.Label
            Me.pnlTop = New RTLPanel
            Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
            Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
            Me.pnlbottombar = New RTLPanel
            Me.pnlFolder.SuspendLayout()
            Me.PnlSelectPath.SuspendLayout()
            Me.Panel1.SuspendLayout()
            Me.pnlTop.SuspendLayout()
            Me.SuspendLayout()
            '
            'uc_DI5_NavigationBar1
            '
            Me.uc_DI5_NavigationBar1.BackColor = System.Drawing.Color.White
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
            Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 437)
            Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
            Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(672, 48)
            Me.uc_DI5_NavigationBar1.TabIndex = 15
            '
            'pnlFolder
            '
            Me.pnlFolder.BackColor = System.Drawing.Color.White
            Me.pnlFolder.Controls.Add(Me.PnlSelectPath)
            Me.pnlFolder.Controls.Add(Me.Panel1)
            Me.pnlFolder.Dock = System.Windows.Forms.DockStyle.Fill
            Me.pnlFolder.Location = New System.Drawing.Point(0, 72)
            Me.pnlFolder.Name = "pnlFolder"
            Me.pnlFolder.Size = New System.Drawing.Size(672, 365)
            Me.pnlFolder.TabIndex = 16
            '
            'PnlSelectPath
            '
            Me.PnlSelectPath.BackColor = System.Drawing.Color.White
            Me.PnlSelectPath.Controls.Add(Me.txtDetinationFolder)
            Me.PnlSelectPath.Controls.Add(Me.btnOpen)
            Me.PnlSelectPath.Dock = System.Windows.Forms.DockStyle.Top
            Me.PnlSelectPath.Location = New System.Drawing.Point(0, 36)
            Me.PnlSelectPath.Name = "PnlSelectPath"
            Me.PnlSelectPath.Size = New System.Drawing.Size(672, 47)
            Me.PnlSelectPath.TabIndex = 34
            '
            'txtDetinationFolder
            '
            Me.txtDetinationFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtDetinationFolder.BackColor = System.Drawing.Color.White
            Me.txtDetinationFolder.Location = New System.Drawing.Point(12, 10)
            Me.txtDetinationFolder.Name = "txtDetinationFolder"
            Me.txtDetinationFolder.ReadOnly = True
            Me.txtDetinationFolder.Size = New System.Drawing.Size(618, 20)
            Me.txtDetinationFolder.TabIndex = 32
            '
            'btnOpen
            '
            Me.btnOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnOpen.BackColor = System.Drawing.SystemColors.Control
            Me.btnOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnOpen.Location = New System.Drawing.Point(636, 10)
            Me.btnOpen.Name = "btnOpen"
            Me.btnOpen.Size = New System.Drawing.Size(25, 23)
            Me.btnOpen.TabIndex = 31
            Me.btnOpen.Text = "..."
            Me.btnOpen.UseVisualStyleBackColor = False
            '
            'Panel1
            '
            Me.Panel1.Controls.Add(Me.lblDescription)
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
            Me.Panel1.Location = New System.Drawing.Point(0, 0)
            Me.Panel1.Name = "Panel1"
            Me.Panel1.Size = New System.Drawing.Size(672, 36)
            Me.Panel1.TabIndex = 35
            '
            'lblDescription
            '
            Me.lblDescription.AutoSize = True
            Me.lblDescription.Location = New System.Drawing.Point(12, 12)
            Me.lblDescription.Name = "lblDescription"
            Me.lblDescription.Size = New System.Drawing.Size(99, 13)
            Me.lblDescription.TabIndex = 0
            Me.lblDescription.Text = "#Destination Folder"
            '
            'pnlTop
            '
            Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
            Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
            Me.pnlTop.Controls.Add(Me.pnlbottombar)
            Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
            Me.pnlTop.Location = New System.Drawing.Point(0, 0)
            Me.pnlTop.Name = "pnlTop"
            Me.pnlTop.Size = New System.Drawing.Size(672, 72)
            Me.pnlTop.TabIndex = 14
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
            Me.DI5_ToolBar1.Size = New System.Drawing.Size(672, 45)
            Me.DI5_ToolBar1.TabIndex = 50
            '
            'uc_DI5_CaptionBar
            '
            Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
            Me.uc_DI5_CaptionBar.diprop_CaptionLeft = "Label1"
            Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
            Me.uc_DI5_CaptionBar.diprop_RTL = False
            Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
            Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
            Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
            Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(672, 26)
            Me.uc_DI5_CaptionBar.TabIndex = 9
            '
            'pnlbottombar
            '
            Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
            Me.pnlbottombar.Name = "pnlbottombar"
            Me.pnlbottombar.Size = New System.Drawing.Size(672, 1)
            Me.pnlbottombar.TabIndex = 10
            '
            'frmOG_Destination
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(672, 485)
            Me.ControlBox = False
            Me.Controls.Add(Me.pnlFolder)
            Me.Controls.Add(Me.uc_DI5_NavigationBar1)
            Me.Controls.Add(Me.pnlTop)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.Name = "frmOG_Destination"
            Me.Text = "frmOG_Destination"
            Me.pnlFolder.ResumeLayout(False)
            Me.PnlSelectPath.ResumeLayout(False)
            Me.PnlSelectPath.PerformLayout()
            Me.Panel1.ResumeLayout(False)
            Me.Panel1.PerformLayout()
            Me.pnlTop.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
        Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
        Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
        Friend WithEvents pnlbottombar As GaltaRio.Lib.DI_LibRTL.RTLPanel
        Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
        Friend WithEvents pnlFolder As GaltaRio.Lib.DI_LibRTL.RTLPanel
        Friend WithEvents PnlSelectPath As GaltaRio.Lib.DI_LibRTL.RTLPanel
        Friend WithEvents txtDetinationFolder As System.Windows.Forms.TextBox
        Friend WithEvents Panel1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
        Friend WithEvents lblDescription As System.Windows.Forms.Label
        Friend WithEvents btnOpen As System.Windows.Forms.Button
    End Class
