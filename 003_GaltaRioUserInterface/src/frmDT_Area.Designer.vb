Partial Class frmDT_Area
    Inherits RTLForm
#Region "Windows Form Designer generated code "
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
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents radByName As System.Windows.Forms.RadioButton
    Friend WithEvents radByMap As System.Windows.Forms.RadioButton
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlToolBarBottom As RTLPanel
    Friend WithEvents Splitter2 As RTLSplitter
    Friend WithEvents panelCreateArea As RTLPanel
    Friend WithEvents panelAreaByMap As RTLPanel
    Friend WithEvents panelAreaByName As RTLPanel
    Friend WithEvents cmbAreas As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAddUpdate As System.Windows.Forms.Button
    Friend WithEvents panelMapper As RTLPanel
    Friend WithEvents PanelRB As RTLPanel
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents panelMapToolBox As RTLPanel
    Friend WithEvents chkSameShape As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents txtShpFile As System.Windows.Forms.TextBox
    Friend WithEvents lblShapeFile As System.Windows.Forms.Label
    Friend WithEvents txtAreaID As System.Windows.Forms.TextBox
    Friend WithEvents lblAreaId As System.Windows.Forms.Label
    Friend WithEvents txtAreaName As System.Windows.Forms.TextBox
    Friend WithEvents lblAreaName As System.Windows.Forms.Label
    Friend WithEvents lstVWAreas As RTLListView
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents panelLeft As RTLPanel
    Friend WithEvents trvAreas As RTLTreeView
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents pnlAreaOptions As RTLPanel
    Friend WithEvents panelMain As RTLPanel
    Friend WithEvents pnlAreaOptionBar As RTLPanel
    Friend WithEvents DI5_ToolBar2 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlSelectMapFile As RTLPanel
    Friend WithEvents cmdBrowseShapeFileByMap As System.Windows.Forms.Button
    Friend WithEvents txtShapeFileByMap As System.Windows.Forms.TextBox
    Friend WithEvents lblShapeFileByMap As System.Windows.Forms.Label
    Friend WithEvents pnlAreasFromMap As RTLPanel
    Friend WithEvents Panel1 As RTLPanel
    Friend WithEvents lblCreateAreaUnder As System.Windows.Forms.Label
    Friend WithEvents cmdCreateMapAreas As System.Windows.Forms.Button
    Friend WithEvents lstSelMapAreas As RTLListView
    Friend WithEvents Splitter3 As RTLSplitter
    Friend WithEvents lblByName As System.Windows.Forms.Label
    Friend WithEvents lblByMap As System.Windows.Forms.Label
    Friend WithEvents lblParentAreaName As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.radByName = New System.Windows.Forms.RadioButton
        Me.radByMap = New System.Windows.Forms.RadioButton
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlToolBarBottom = New RTLPanel
        Me.panelMain = New RTLPanel
        Me.lstVWAreas = New RTLListView
        Me.Splitter2 = New RTLSplitter
        Me.panelCreateArea = New RTLPanel
        Me.panelAreaByName = New RTLPanel
        Me.cmbAreas = New System.Windows.Forms.ComboBox
        Me.cmdAddUpdate = New System.Windows.Forms.Button
        Me.panelMapper = New RTLPanel
        Me.PanelRB = New RTLPanel
        Me.picMap = New System.Windows.Forms.PictureBox
        Me.Splitter3 = New RTLSplitter
        Me.panelMapToolBox = New RTLPanel
        Me.DI5_ToolBar2 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlSelectMapFile = New RTLPanel
        Me.cmdBrowseShapeFileByMap = New System.Windows.Forms.Button
        Me.txtShapeFileByMap = New System.Windows.Forms.TextBox
        Me.lblShapeFileByMap = New System.Windows.Forms.Label
        Me.pnlAreasFromMap = New RTLPanel
        Me.lstSelMapAreas = New RTLListView
        Me.Panel1 = New RTLPanel
        Me.cmdCreateMapAreas = New System.Windows.Forms.Button
        Me.lblCreateAreaUnder = New System.Windows.Forms.Label
        Me.chkSameShape = New System.Windows.Forms.CheckBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.txtShpFile = New System.Windows.Forms.TextBox
        Me.lblShapeFile = New System.Windows.Forms.Label
        Me.txtAreaID = New System.Windows.Forms.TextBox
        Me.lblAreaId = New System.Windows.Forms.Label
        Me.txtAreaName = New System.Windows.Forms.TextBox
        Me.lblAreaName = New System.Windows.Forms.Label
        Me.panelAreaByMap = New RTLPanel
        Me.Splitter1 = New RTLSplitter
        Me.panelLeft = New RTLPanel
        Me.trvAreas = New RTLTreeView
        Me.pnlAreaOptions = New RTLPanel
        Me.lblByMap = New System.Windows.Forms.Label
        Me.lblByName = New System.Windows.Forms.Label
        Me.pnlAreaOptionBar = New RTLPanel
        Me.lblParentAreaName = New System.Windows.Forms.Label
        Me.pnlTop.SuspendLayout()
        Me.panelMain.SuspendLayout()
        Me.panelCreateArea.SuspendLayout()
        Me.panelAreaByName.SuspendLayout()
        Me.panelMapper.SuspendLayout()
        Me.panelMapToolBox.SuspendLayout()
        Me.pnlSelectMapFile.SuspendLayout()
        Me.pnlAreasFromMap.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panelLeft.SuspendLayout()
        Me.pnlAreaOptions.SuspendLayout()
        Me.SuspendLayout()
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
        'radByName
        '
        Me.radByName.Checked = True
        Me.radByName.Location = New System.Drawing.Point(16, 8)
        Me.radByName.Name = "radByName"
        Me.radByName.Size = New System.Drawing.Size(12, 13)
        Me.radByName.TabIndex = 52
        Me.radByName.TabStop = True
        Me.radByName.Text = "# by Name"
        '
        'radByMap
        '
        Me.radByMap.Location = New System.Drawing.Point(132, 8)
        Me.radByMap.Name = "radByMap"
        Me.radByMap.Size = New System.Drawing.Size(12, 13)
        Me.radByMap.TabIndex = 53
        Me.radByMap.Text = "# by Map"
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
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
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
        Me.panelMain.Location = New System.Drawing.Point(0, 100)
        Me.panelMain.Name = "panelMain"
        Me.panelMain.Size = New System.Drawing.Size(760, 452)
        Me.panelMain.TabIndex = 51
        '
        'lstVWAreas
        '
        Me.lstVWAreas.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstVWAreas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstVWAreas.Location = New System.Drawing.Point(500, 0)
        Me.lstVWAreas.Name = "lstVWAreas"
        Me.lstVWAreas.Size = New System.Drawing.Size(260, 452)
        Me.lstVWAreas.TabIndex = 50
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.LightGray
        Me.Splitter2.Location = New System.Drawing.Point(496, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 452)
        Me.Splitter2.TabIndex = 49
        Me.Splitter2.TabStop = False
        '
        'panelCreateArea
        '
        Me.panelCreateArea.BackColor = System.Drawing.Color.White
        Me.panelCreateArea.Controls.Add(Me.panelAreaByName)
        Me.panelCreateArea.Controls.Add(Me.panelAreaByMap)
        Me.panelCreateArea.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelCreateArea.Location = New System.Drawing.Point(204, 0)
        Me.panelCreateArea.Name = "panelCreateArea"
        Me.panelCreateArea.Size = New System.Drawing.Size(292, 452)
        Me.panelCreateArea.TabIndex = 48
        '
        'panelAreaByName
        '
        Me.panelAreaByName.Controls.Add(Me.cmbAreas)
        Me.panelAreaByName.Controls.Add(Me.cmdAddUpdate)
        Me.panelAreaByName.Controls.Add(Me.panelMapper)
        Me.panelAreaByName.Controls.Add(Me.chkSameShape)
        Me.panelAreaByName.Controls.Add(Me.cmdBrowse)
        Me.panelAreaByName.Controls.Add(Me.txtShpFile)
        Me.panelAreaByName.Controls.Add(Me.lblShapeFile)
        Me.panelAreaByName.Controls.Add(Me.txtAreaID)
        Me.panelAreaByName.Controls.Add(Me.lblAreaId)
        Me.panelAreaByName.Controls.Add(Me.txtAreaName)
        Me.panelAreaByName.Controls.Add(Me.lblAreaName)
        Me.panelAreaByName.Location = New System.Drawing.Point(0, 8)
        Me.panelAreaByName.Name = "panelAreaByName"
        Me.panelAreaByName.Size = New System.Drawing.Size(288, 432)
        Me.panelAreaByName.TabIndex = 0
        '
        'cmbAreas
        '
        Me.cmbAreas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAreas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAreas.DropDownWidth = 248
        Me.cmbAreas.ItemHeight = 13
        Me.cmbAreas.Location = New System.Drawing.Point(7, 152)
        Me.cmbAreas.Name = "cmbAreas"
        Me.cmbAreas.Size = New System.Drawing.Size(275, 21)
        Me.cmbAreas.TabIndex = 11
        '
        'cmdAddUpdate
        '
        Me.cmdAddUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAddUpdate.Location = New System.Drawing.Point(8, 177)
        Me.cmdAddUpdate.Name = "cmdAddUpdate"
        Me.cmdAddUpdate.Size = New System.Drawing.Size(73, 21)
        Me.cmdAddUpdate.TabIndex = 10
        Me.cmdAddUpdate.Text = "Add"
        '
        'panelMapper
        '
        Me.panelMapper.Controls.Add(Me.PanelRB)
        Me.panelMapper.Controls.Add(Me.picMap)
        Me.panelMapper.Controls.Add(Me.Splitter3)
        Me.panelMapper.Controls.Add(Me.panelMapToolBox)
        Me.panelMapper.Controls.Add(Me.pnlSelectMapFile)
        Me.panelMapper.Controls.Add(Me.pnlAreasFromMap)
        Me.panelMapper.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelMapper.Location = New System.Drawing.Point(0, 200)
        Me.panelMapper.Name = "panelMapper"
        Me.panelMapper.Size = New System.Drawing.Size(288, 232)
        Me.panelMapper.TabIndex = 9
        '
        'PanelRB
        '
        Me.PanelRB.BackColor = System.Drawing.Color.Transparent
        Me.PanelRB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelRB.Location = New System.Drawing.Point(96, 32)
        Me.PanelRB.Name = "PanelRB"
        Me.PanelRB.Size = New System.Drawing.Size(24, 16)
        Me.PanelRB.TabIndex = 2
        Me.PanelRB.Visible = False
        '
        'picMap
        '
        Me.picMap.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMap.Location = New System.Drawing.Point(0, 75)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(288, 9)
        Me.picMap.TabIndex = 1
        Me.picMap.TabStop = False
        '
        'Splitter3
        '
        Me.Splitter3.BackColor = System.Drawing.Color.LightGray
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter3.Location = New System.Drawing.Point(0, 84)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(288, 4)
        Me.Splitter3.TabIndex = 5
        Me.Splitter3.TabStop = False
        '
        'panelMapToolBox
        '
        Me.panelMapToolBox.BackColor = System.Drawing.Color.Transparent
        Me.panelMapToolBox.Controls.Add(Me.DI5_ToolBar2)
        Me.panelMapToolBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelMapToolBox.Location = New System.Drawing.Point(0, 43)
        Me.panelMapToolBox.Name = "panelMapToolBox"
        Me.panelMapToolBox.Size = New System.Drawing.Size(288, 32)
        Me.panelMapToolBox.TabIndex = 0
        '
        'DI5_ToolBar2
        '
        Me.DI5_ToolBar2.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_ToolBar2.diprop_BigToolBar = False
        Me.DI5_ToolBar2.diprop_HorizontalSpacing = 10
        Me.DI5_ToolBar2.diprop_RTL = False
        Me.DI5_ToolBar2.diprop_SearchValue = ""
        Me.DI5_ToolBar2.diprop_ShowToolTips = True
        Me.DI5_ToolBar2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.DI5_ToolBar2.Name = "DI5_ToolBar2"
        Me.DI5_ToolBar2.Size = New System.Drawing.Size(288, 32)
        Me.DI5_ToolBar2.TabIndex = 6
        '
        'pnlSelectMapFile
        '
        Me.pnlSelectMapFile.Controls.Add(Me.cmdBrowseShapeFileByMap)
        Me.pnlSelectMapFile.Controls.Add(Me.txtShapeFileByMap)
        Me.pnlSelectMapFile.Controls.Add(Me.lblShapeFileByMap)
        Me.pnlSelectMapFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelectMapFile.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelectMapFile.Name = "pnlSelectMapFile"
        Me.pnlSelectMapFile.Size = New System.Drawing.Size(288, 43)
        Me.pnlSelectMapFile.TabIndex = 3
        '
        'cmdBrowseShapeFileByMap
        '
        Me.cmdBrowseShapeFileByMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseShapeFileByMap.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseShapeFileByMap.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBrowseShapeFileByMap.Location = New System.Drawing.Point(258, 18)
        Me.cmdBrowseShapeFileByMap.Name = "cmdBrowseShapeFileByMap"
        Me.cmdBrowseShapeFileByMap.Size = New System.Drawing.Size(26, 23)
        Me.cmdBrowseShapeFileByMap.TabIndex = 10
        Me.cmdBrowseShapeFileByMap.Text = "..."
        '
        'txtShapeFileByMap
        '
        Me.txtShapeFileByMap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtShapeFileByMap.Location = New System.Drawing.Point(8, 20)
        Me.txtShapeFileByMap.Name = "txtShapeFileByMap"
        Me.txtShapeFileByMap.Size = New System.Drawing.Size(248, 20)
        Me.txtShapeFileByMap.TabIndex = 9
        Me.txtShapeFileByMap.Text = ""
        '
        'lblShapeFileByMap
        '
        Me.lblShapeFileByMap.AutoSize = True
        Me.lblShapeFileByMap.Location = New System.Drawing.Point(8, 5)
        Me.lblShapeFileByMap.Name = "lblShapeFileByMap"
        Me.lblShapeFileByMap.Size = New System.Drawing.Size(48, 16)
        Me.lblShapeFileByMap.TabIndex = 8
        Me.lblShapeFileByMap.Text = "Map File"
        '
        'pnlAreasFromMap
        '
        Me.pnlAreasFromMap.Controls.Add(Me.lstSelMapAreas)
        Me.pnlAreasFromMap.Controls.Add(Me.Panel1)
        Me.pnlAreasFromMap.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAreasFromMap.Location = New System.Drawing.Point(0, 88)
        Me.pnlAreasFromMap.Name = "pnlAreasFromMap"
        Me.pnlAreasFromMap.Size = New System.Drawing.Size(288, 144)
        Me.pnlAreasFromMap.TabIndex = 4
        '
        'lstSelMapAreas
        '
        Me.lstSelMapAreas.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lstSelMapAreas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSelMapAreas.Location = New System.Drawing.Point(0, 33)
        Me.lstSelMapAreas.Name = "lstSelMapAreas"
        Me.lstSelMapAreas.Size = New System.Drawing.Size(288, 111)
        Me.lstSelMapAreas.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.cmdCreateMapAreas)
        Me.Panel1.Controls.Add(Me.lblParentAreaName)
        Me.Panel1.Controls.Add(Me.lblCreateAreaUnder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(288, 33)
        Me.Panel1.TabIndex = 0
        '
        'cmdCreateMapAreas
        '
        Me.cmdCreateMapAreas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCreateMapAreas.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCreateMapAreas.Location = New System.Drawing.Point(208, 6)
        Me.cmdCreateMapAreas.Name = "cmdCreateMapAreas"
        Me.cmdCreateMapAreas.Size = New System.Drawing.Size(73, 21)
        Me.cmdCreateMapAreas.TabIndex = 2
        Me.cmdCreateMapAreas.Text = "Create"
        '
        'lblCreateAreaUnder
        '
        Me.lblCreateAreaUnder.AutoSize = True
        Me.lblCreateAreaUnder.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreateAreaUnder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCreateAreaUnder.Location = New System.Drawing.Point(3, 1)
        Me.lblCreateAreaUnder.Name = "lblCreateAreaUnder"
        Me.lblCreateAreaUnder.Size = New System.Drawing.Size(97, 14)
        Me.lblCreateAreaUnder.TabIndex = 0
        Me.lblCreateAreaUnder.Text = "# Create Areas Under"
        '
        'chkSameShape
        '
        Me.chkSameShape.Location = New System.Drawing.Point(9, 131)
        Me.chkSameShape.Name = "chkSameShape"
        Me.chkSameShape.Size = New System.Drawing.Size(272, 16)
        Me.chkSameShape.TabIndex = 8
        Me.chkSameShape.Text = "Use Map of "
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBrowse.Location = New System.Drawing.Point(258, 102)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(26, 23)
        Me.cmdBrowse.TabIndex = 7
        Me.cmdBrowse.Text = "..."
        '
        'txtShpFile
        '
        Me.txtShpFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtShpFile.Location = New System.Drawing.Point(8, 104)
        Me.txtShpFile.Name = "txtShpFile"
        Me.txtShpFile.Size = New System.Drawing.Size(248, 20)
        Me.txtShpFile.TabIndex = 5
        Me.txtShpFile.Text = ""
        '
        'lblShapeFile
        '
        Me.lblShapeFile.AutoSize = True
        Me.lblShapeFile.Location = New System.Drawing.Point(8, 89)
        Me.lblShapeFile.Name = "lblShapeFile"
        Me.lblShapeFile.Size = New System.Drawing.Size(48, 16)
        Me.lblShapeFile.TabIndex = 4
        Me.lblShapeFile.Text = "Map File"
        '
        'txtAreaID
        '
        Me.txtAreaID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAreaID.Location = New System.Drawing.Point(8, 64)
        Me.txtAreaID.Name = "txtAreaID"
        Me.txtAreaID.Size = New System.Drawing.Size(152, 20)
        Me.txtAreaID.TabIndex = 3
        Me.txtAreaID.Text = ""
        '
        'lblAreaId
        '
        Me.lblAreaId.AutoSize = True
        Me.lblAreaId.Location = New System.Drawing.Point(8, 48)
        Me.lblAreaId.Name = "lblAreaId"
        Me.lblAreaId.Size = New System.Drawing.Size(41, 16)
        Me.lblAreaId.TabIndex = 2
        Me.lblAreaId.Text = "Area Id"
        '
        'txtAreaName
        '
        Me.txtAreaName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAreaName.Location = New System.Drawing.Point(8, 24)
        Me.txtAreaName.Name = "txtAreaName"
        Me.txtAreaName.Size = New System.Drawing.Size(272, 20)
        Me.txtAreaName.TabIndex = 1
        Me.txtAreaName.Text = ""
        '
        'lblAreaName
        '
        Me.lblAreaName.AutoSize = True
        Me.lblAreaName.Location = New System.Drawing.Point(8, 8)
        Me.lblAreaName.Name = "lblAreaName"
        Me.lblAreaName.Size = New System.Drawing.Size(61, 16)
        Me.lblAreaName.TabIndex = 0
        Me.lblAreaName.Text = "Area Name"
        '
        'panelAreaByMap
        '
        Me.panelAreaByMap.BackColor = System.Drawing.Color.White
        Me.panelAreaByMap.Location = New System.Drawing.Point(8, 360)
        Me.panelAreaByMap.Name = "panelAreaByMap"
        Me.panelAreaByMap.Size = New System.Drawing.Size(160, 88)
        Me.panelAreaByMap.TabIndex = 1
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.LightGray
        Me.Splitter1.Location = New System.Drawing.Point(200, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 452)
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
        Me.panelLeft.Size = New System.Drawing.Size(200, 452)
        Me.panelLeft.TabIndex = 45
        '
        'trvAreas
        '
        Me.trvAreas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvAreas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvAreas.HideSelection = False
        Me.trvAreas.Location = New System.Drawing.Point(0, 0)
        Me.trvAreas.Name = "trvAreas"
        Me.trvAreas.Size = New System.Drawing.Size(200, 452)
        Me.trvAreas.TabIndex = 18
        '
        'pnlAreaOptions
        '
        Me.pnlAreaOptions.Controls.Add(Me.lblByMap)
        Me.pnlAreaOptions.Controls.Add(Me.lblByName)
        Me.pnlAreaOptions.Controls.Add(Me.pnlAreaOptionBar)
        Me.pnlAreaOptions.Controls.Add(Me.radByName)
        Me.pnlAreaOptions.Controls.Add(Me.radByMap)
        Me.pnlAreaOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAreaOptions.Location = New System.Drawing.Point(0, 72)
        Me.pnlAreaOptions.Name = "pnlAreaOptions"
        Me.pnlAreaOptions.Size = New System.Drawing.Size(760, 28)
        Me.pnlAreaOptions.TabIndex = 56
        '
        'lblByMap
        '
        Me.lblByMap.AutoSize = True
        Me.lblByMap.Location = New System.Drawing.Point(152, 8)
        Me.lblByMap.Name = "lblByMap"
        Me.lblByMap.Size = New System.Drawing.Size(52, 16)
        Me.lblByMap.TabIndex = 56
        Me.lblByMap.Text = "# By Map"
        '
        'lblByName
        '
        Me.lblByName.AutoSize = True
        Me.lblByName.Location = New System.Drawing.Point(32, 8)
        Me.lblByName.Name = "lblByName"
        Me.lblByName.Size = New System.Drawing.Size(60, 16)
        Me.lblByName.TabIndex = 55
        Me.lblByName.Text = "# By Name"
        '
        'pnlAreaOptionBar
        '
        Me.pnlAreaOptionBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAreaOptionBar.Location = New System.Drawing.Point(0, 27)
        Me.pnlAreaOptionBar.Name = "pnlAreaOptionBar"
        Me.pnlAreaOptionBar.Size = New System.Drawing.Size(760, 1)
        Me.pnlAreaOptionBar.TabIndex = 54
        '
        'lblParentAreaName
        '
        Me.lblParentAreaName.AutoSize = True
        Me.lblParentAreaName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblParentAreaName.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParentAreaName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblParentAreaName.Location = New System.Drawing.Point(3, 15)
        Me.lblParentAreaName.Name = "lblParentAreaName"
        Me.lblParentAreaName.Size = New System.Drawing.Size(0, 14)
        Me.lblParentAreaName.TabIndex = 1
        '
        'frmDT_Area
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(760, 600)
        Me.ControlBox = False
        Me.Controls.Add(Me.panelMain)
        Me.Controls.Add(Me.pnlAreaOptions)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDT_Area"
        Me.Text = "Areas"
        Me.pnlTop.ResumeLayout(False)
        Me.panelMain.ResumeLayout(False)
        Me.panelCreateArea.ResumeLayout(False)
        Me.panelAreaByName.ResumeLayout(False)
        Me.panelMapper.ResumeLayout(False)
        Me.panelMapToolBox.ResumeLayout(False)
        Me.pnlSelectMapFile.ResumeLayout(False)
        Me.pnlAreasFromMap.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.panelLeft.ResumeLayout(False)
        Me.pnlAreaOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
