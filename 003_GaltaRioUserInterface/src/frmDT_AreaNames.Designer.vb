Partial Class frmDT_AreaNames
    Inherits RTLForm

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub

    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar

    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar

    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlToolBarBottom As RTLPanel

    Friend WithEvents Splitter2 As RTLSplitter


    Friend WithEvents panelCreateArea As RTLPanel
    Friend WithEvents cmdAddUpdate As System.Windows.Forms.Button
    Friend WithEvents txtAreaID As System.Windows.Forms.TextBox
    Friend WithEvents lblAreaId As System.Windows.Forms.Label
    Friend WithEvents txtAreaName As System.Windows.Forms.TextBox
    Friend WithEvents lblAreaName As System.Windows.Forms.Label

    Friend WithEvents lstVWAreas As RTLListView
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents panelLeft As RTLPanel
    Friend WithEvents trvAreas As RTLTreeView
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents panelMain As RTLPanel
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtIcon As System.Windows.Forms.TextBox
    Friend WithEvents lblIcon As System.Windows.Forms.Label

    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlToolBarBottom = New RTLPanel
        Me.panelMain = New RTLPanel
        Me.lstVWAreas = New RTLListView
        Me.Splitter2 = New RTLSplitter
        Me.panelCreateArea = New RTLPanel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.txtIcon = New System.Windows.Forms.TextBox
        Me.lblIcon = New System.Windows.Forms.Label
        Me.txtAreaName = New System.Windows.Forms.TextBox
        Me.lblAreaName = New System.Windows.Forms.Label
        Me.cmdAddUpdate = New System.Windows.Forms.Button
        Me.txtAreaID = New System.Windows.Forms.TextBox
        Me.lblAreaId = New System.Windows.Forms.Label
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.Splitter1 = New RTLSplitter
        Me.panelLeft = New RTLPanel
        Me.trvAreas = New RTLTreeView
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.pnlTop.SuspendLayout()
        Me.panelMain.SuspendLayout()
        Me.panelCreateArea.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelLeft.SuspendLayout()
        Me.SuspendLayout()
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = CType("", Object)
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = CType("", Object)
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(760, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 47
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 552)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(760, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 46
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(760, 72)
        Me.pnlTop.TabIndex = 54
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(760, 45)
        Me.DI5_ToolBar1.TabIndex = 48
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(760, 1)
        Me.pnlToolBarBottom.TabIndex = 51
        '
        'panelMain
        '
        Me.panelMain.BackColor = System.Drawing.Color.White
        Me.panelMain.Controls.Add(Me.lstVWAreas)
        Me.panelMain.Controls.Add(Me.Splitter2)
        Me.panelMain.Controls.Add(Me.panelCreateArea)
        Me.panelMain.Controls.Add(Me.Splitter1)
        Me.panelMain.Controls.Add(Me.panelLeft)
        Me.panelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelMain.Location = New System.Drawing.Point(0, 72)
        Me.panelMain.Name = "panelMain"
        Me.panelMain.Size = New System.Drawing.Size(760, 480)
        Me.panelMain.TabIndex = 51
        '
        'lstVWAreas
        '
        Me.lstVWAreas.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstVWAreas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstVWAreas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstVWAreas.Location = New System.Drawing.Point(500, 0)
        Me.lstVWAreas.Name = "lstVWAreas"
        Me.lstVWAreas.Size = New System.Drawing.Size(260, 480)
        Me.lstVWAreas.TabIndex = 50
        Me.lstVWAreas.UseCompatibleStateImageBehavior = False
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.LightGray
        Me.Splitter2.Location = New System.Drawing.Point(496, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 480)
        Me.Splitter2.TabIndex = 49
        Me.Splitter2.TabStop = False
        '
        'panelCreateArea
        '
        Me.panelCreateArea.BackColor = System.Drawing.Color.White
        Me.panelCreateArea.Controls.Add(Me.PictureBox1)
        Me.panelCreateArea.Controls.Add(Me.txtIcon)
        Me.panelCreateArea.Controls.Add(Me.lblIcon)
        Me.panelCreateArea.Controls.Add(Me.txtAreaName)
        Me.panelCreateArea.Controls.Add(Me.lblAreaName)
        Me.panelCreateArea.Controls.Add(Me.cmdAddUpdate)
        Me.panelCreateArea.Controls.Add(Me.txtAreaID)
        Me.panelCreateArea.Controls.Add(Me.lblAreaId)
        Me.panelCreateArea.Controls.Add(Me.btnDelete)
        Me.panelCreateArea.Controls.Add(Me.btnBrowse)
        Me.panelCreateArea.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelCreateArea.Location = New System.Drawing.Point(204, 0)
        Me.panelCreateArea.Name = "panelCreateArea"
        Me.panelCreateArea.Size = New System.Drawing.Size(292, 480)
        Me.panelCreateArea.TabIndex = 48
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(60, 95)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'txtIcon
        '
        Me.txtIcon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIcon.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtIcon.Location = New System.Drawing.Point(15, 113)
        Me.txtIcon.MaxLength = 60
        Me.txtIcon.Name = "txtIcon"
        Me.txtIcon.ReadOnly = True
        Me.txtIcon.Size = New System.Drawing.Size(240, 20)
        Me.txtIcon.TabIndex = 12
        '
        'lblIcon
        '
        Me.lblIcon.AutoSize = True
        Me.lblIcon.Location = New System.Drawing.Point(15, 97)
        Me.lblIcon.Name = "lblIcon"
        Me.lblIcon.Size = New System.Drawing.Size(35, 13)
        Me.lblIcon.TabIndex = 11
        Me.lblIcon.Text = "#Icon"
        '
        'txtAreaName
        '
        Me.txtAreaName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAreaName.Location = New System.Drawing.Point(15, 32)
        Me.txtAreaName.MaxLength = 60
        Me.txtAreaName.Name = "txtAreaName"
        Me.txtAreaName.Size = New System.Drawing.Size(268, 20)
        Me.txtAreaName.TabIndex = 1
        '
        'lblAreaName
        '
        Me.lblAreaName.AutoSize = True
        Me.lblAreaName.Location = New System.Drawing.Point(15, 16)
        Me.lblAreaName.Name = "lblAreaName"
        Me.lblAreaName.Size = New System.Drawing.Size(60, 13)
        Me.lblAreaName.TabIndex = 0
        Me.lblAreaName.Text = "Area Name"
        '
        'cmdAddUpdate
        '
        Me.cmdAddUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAddUpdate.Location = New System.Drawing.Point(15, 139)
        Me.cmdAddUpdate.Name = "cmdAddUpdate"
        Me.cmdAddUpdate.Size = New System.Drawing.Size(73, 21)
        Me.cmdAddUpdate.TabIndex = 10
        Me.cmdAddUpdate.Text = "Add"
        Me.cmdAddUpdate.UseVisualStyleBackColor = False
        '
        'txtAreaID
        '
        Me.txtAreaID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAreaID.Location = New System.Drawing.Point(15, 72)
        Me.txtAreaID.MaxLength = 255
        Me.txtAreaID.Name = "txtAreaID"
        Me.txtAreaID.Size = New System.Drawing.Size(152, 20)
        Me.txtAreaID.TabIndex = 3
        '
        'lblAreaId
        '
        Me.lblAreaId.AutoSize = True
        Me.lblAreaId.Location = New System.Drawing.Point(15, 56)
        Me.lblAreaId.Name = "lblAreaId"
        Me.lblAreaId.Size = New System.Drawing.Size(41, 13)
        Me.lblAreaId.TabIndex = 2
        Me.lblAreaId.Text = "Area Id"
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnDelete.Location = New System.Drawing.Point(258, 113)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(25, 21)
        Me.btnDelete.TabIndex = 14
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.Visible = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnBrowse.Location = New System.Drawing.Point(258, 112)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 13
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.LightGray
        Me.Splitter1.Location = New System.Drawing.Point(200, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 480)
        Me.Splitter1.TabIndex = 46
        Me.Splitter1.TabStop = False
        '
        'panelLeft
        '
        Me.panelLeft.BackColor = System.Drawing.Color.White
        Me.panelLeft.Controls.Add(Me.trvAreas)
        Me.panelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelLeft.Location = New System.Drawing.Point(0, 0)
        Me.panelLeft.Name = "panelLeft"
        Me.panelLeft.Size = New System.Drawing.Size(200, 480)
        Me.panelLeft.TabIndex = 45
        '
        'trvAreas
        '
        Me.trvAreas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvAreas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvAreas.HideSelection = False
        Me.trvAreas.Location = New System.Drawing.Point(0, 0)
        Me.trvAreas.Name = "trvAreas"
        Me.trvAreas.Size = New System.Drawing.Size(200, 480)
        Me.trvAreas.TabIndex = 18
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TextBox1.Location = New System.Drawing.Point(15, 113)
        Me.TextBox1.MaxLength = 60
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(240, 20)
        Me.TextBox1.TabIndex = 12
        '
        'frmDT_AreaNames
        '
        Me.AcceptButton = Me.cmdAddUpdate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(760, 600)
        Me.ControlBox = False
        Me.Controls.Add(Me.panelMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDT_AreaNames"
        Me.Text = "Areas"
        Me.pnlTop.ResumeLayout(False)
        Me.panelMain.ResumeLayout(False)
        Me.panelCreateArea.ResumeLayout(False)
        Me.panelCreateArea.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelLeft.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
