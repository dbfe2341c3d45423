Partial Public Class frmDC_Misc
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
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
    Friend WithEvents chkBx_DefaultDB As CheckBox
    Friend WithEvents txtDBName As TextBox
    Friend WithEvents cmdDBFile As Button
    Friend WithEvents lbl_sellstBGColor As Label
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents lbl_DispSelLstBgCol As Label
    Friend WithEvents PnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As RTLPanel
    Friend WithEvents PnlMain As RTLPanel
    Friend WithEvents ToolTip1 As ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lbl_DispSelLstBgCol = New System.Windows.Forms.Label()
        Me.lbl_sellstBGColor = New System.Windows.Forms.Label()
        Me.cmdDBFile = New System.Windows.Forms.Button()
        Me.txtDBName = New System.Windows.Forms.TextBox()
        Me.chkBx_DefaultDB = New System.Windows.Forms.CheckBox()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.PnlTop = New RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.PnlToolBarBottom = New RTLPanel()
        Me.PnlMain = New RTLPanel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_DispSelLstBgCol
        '
        Me.lbl_DispSelLstBgCol.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lbl_DispSelLstBgCol.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_DispSelLstBgCol.Location = New System.Drawing.Point(16, 93)
        Me.lbl_DispSelLstBgCol.Name = "lbl_DispSelLstBgCol"
        Me.lbl_DispSelLstBgCol.Size = New System.Drawing.Size(80, 16)
        Me.lbl_DispSelLstBgCol.TabIndex = 90
        '
        'lbl_sellstBGColor
        '
        Me.lbl_sellstBGColor.AutoSize = True
        Me.lbl_sellstBGColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_sellstBGColor.Location = New System.Drawing.Point(16, 73)
        Me.lbl_sellstBGColor.Name = "lbl_sellstBGColor"
        Me.lbl_sellstBGColor.Size = New System.Drawing.Size(183, 16)
        Me.lbl_sellstBGColor.TabIndex = 89
        Me.lbl_sellstBGColor.Text = "# Set selected list background color"
        '
        'cmdDBFile
        '
        Me.cmdDBFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDBFile.Enabled = False
        Me.cmdDBFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDBFile.Location = New System.Drawing.Point(424, 45)
        Me.cmdDBFile.Name = "cmdDBFile"
        Me.cmdDBFile.Size = New System.Drawing.Size(25, 21)
        Me.cmdDBFile.TabIndex = 88
        Me.cmdDBFile.Text = "..."
        '
        'txtDBName
        '
        Me.txtDBName.Enabled = False
        Me.txtDBName.Location = New System.Drawing.Point(16, 45)
        Me.txtDBName.Name = "txtDBName"
        Me.txtDBName.Size = New System.Drawing.Size(400, 20)
        Me.txtDBName.TabIndex = 73
        Me.txtDBName.Text = ""
        '
        'chkBx_DefaultDB
        '
        Me.chkBx_DefaultDB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBx_DefaultDB.Location = New System.Drawing.Point(16, 16)
        Me.chkBx_DefaultDB.Name = "chkBx_DefaultDB"
        Me.chkBx_DefaultDB.Size = New System.Drawing.Size(288, 24)
        Me.chkBx_DefaultDB.TabIndex = 71
        Me.chkBx_DefaultDB.Text = "Default Database"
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 560)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(728, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 72
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(728, 72)
        Me.PnlTop.TabIndex = 73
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(728, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(728, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(728, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Controls.Add(Me.lbl_sellstBGColor)
        Me.PnlMain.Controls.Add(Me.cmdDBFile)
        Me.PnlMain.Controls.Add(Me.txtDBName)
        Me.PnlMain.Controls.Add(Me.chkBx_DefaultDB)
        Me.PnlMain.Controls.Add(Me.lbl_DispSelLstBgCol)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(728, 488)
        Me.PnlMain.TabIndex = 74
        '
        'frmDC_Misc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(728, 608)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDC_Misc"
        Me.Text = "frmDC_Misc"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
