Partial Class frmImportMappingInfo
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblUseRegistry As System.Windows.Forms.Label
    Friend WithEvents btnImport As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportMappingInfo))
        Me.lblUseRegistry = New System.Windows.Forms.Label
        Me.btnImport = New System.Windows.Forms.Button
        Me.pnlTopMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.tabMapping = New GaltaRio.Lib.DI_LibRTL.RTLTabControl
        Me.tpType1 = New System.Windows.Forms.TabPage
        Me.pnlTp1 = New System.Windows.Forms.Panel
        Me.picSearch = New System.Windows.Forms.PictureBox
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.lvwIndicator = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tpType10 = New System.Windows.Forms.TabPage
        Me.pnlTp10 = New System.Windows.Forms.Panel
        Me.lvwTimePeriod = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tpType9 = New System.Windows.Forms.TabPage
        Me.pnlTp9 = New System.Windows.Forms.Panel
        Me.lvwSource = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tpType7 = New System.Windows.Forms.TabPage
        Me.pnlTp7 = New System.Windows.Forms.Panel
        Me.lvwOthers = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tpType6 = New System.Windows.Forms.TabPage
        Me.pnlTp6 = New System.Windows.Forms.Panel
        Me.lvwLocation = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tpType5 = New System.Windows.Forms.TabPage
        Me.pnlTp5 = New System.Windows.Forms.Panel
        Me.lvwSex = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tpType4 = New System.Windows.Forms.TabPage
        Me.pnlTp4 = New System.Windows.Forms.Panel
        Me.lvwAge = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tpType3 = New System.Windows.Forms.TabPage
        Me.pnlTp3 = New System.Windows.Forms.Panel
        Me.lvwSubgroup = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tpType2 = New System.Windows.Forms.TabPage
        Me.pnlTp2 = New System.Windows.Forms.Panel
        Me.lvwUnit = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tpType8 = New System.Windows.Forms.TabPage
        Me.pnlTp8 = New System.Windows.Forms.Panel
        Me.tvwMapping = New System.Windows.Forms.TreeView
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.chkRegistry = New System.Windows.Forms.CheckBox
        Me.lblUseRegistry1 = New System.Windows.Forms.Label
        Me.txtDBSelection = New System.Windows.Forms.TextBox
        Me.cmdImport = New System.Windows.Forms.Button
        Me.lblCaption = New System.Windows.Forms.Label
        Me.pnlBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlTopMain.SuspendLayout()
        Me.tabMapping.SuspendLayout()
        Me.tpType1.SuspendLayout()
        Me.pnlTp1.SuspendLayout()
        CType(Me.picSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpType10.SuspendLayout()
        Me.pnlTp10.SuspendLayout()
        Me.tpType9.SuspendLayout()
        Me.pnlTp9.SuspendLayout()
        Me.tpType7.SuspendLayout()
        Me.pnlTp7.SuspendLayout()
        Me.tpType6.SuspendLayout()
        Me.pnlTp6.SuspendLayout()
        Me.tpType5.SuspendLayout()
        Me.pnlTp5.SuspendLayout()
        Me.tpType4.SuspendLayout()
        Me.pnlTp4.SuspendLayout()
        Me.tpType3.SuspendLayout()
        Me.pnlTp3.SuspendLayout()
        Me.tpType2.SuspendLayout()
        Me.pnlTp2.SuspendLayout()
        Me.tpType8.SuspendLayout()
        Me.pnlTp8.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblUseRegistry
        '
        Me.lblUseRegistry.AutoSize = True
        Me.lblUseRegistry.Location = New System.Drawing.Point(-182, 139)
        Me.lblUseRegistry.Name = "lblUseRegistry"
        Me.lblUseRegistry.Size = New System.Drawing.Size(77, 13)
        Me.lblUseRegistry.TabIndex = 96
        Me.lblUseRegistry.Text = "# Use Registry"
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnImport.Location = New System.Drawing.Point(686, 112)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnImport.Size = New System.Drawing.Size(25, 21)
        Me.btnImport.TabIndex = 94
        Me.btnImport.Text = "..."
        '
        'pnlTopMain
        '
        Me.pnlTopMain.Controls.Add(Me.tabMapping)
        Me.pnlTopMain.Controls.Add(Me.pnlTop)
        Me.pnlTopMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTopMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopMain.Name = "pnlTopMain"
        Me.pnlTopMain.Size = New System.Drawing.Size(512, 494)
        Me.pnlTopMain.TabIndex = 101
        Me.pnlTopMain.Mirrored = AppGeneral.RTL
        '
        'tabMapping
        '
        Me.tabMapping.Controls.Add(Me.tpType1)
        Me.tabMapping.Controls.Add(Me.tpType10)
        Me.tabMapping.Controls.Add(Me.tpType9)
        Me.tabMapping.Controls.Add(Me.tpType7)
        Me.tabMapping.Controls.Add(Me.tpType6)
        Me.tabMapping.Controls.Add(Me.tpType5)
        Me.tabMapping.Controls.Add(Me.tpType4)
        Me.tabMapping.Controls.Add(Me.tpType3)
        Me.tabMapping.Controls.Add(Me.tpType2)
        Me.tabMapping.Controls.Add(Me.tpType8)
        Me.tabMapping.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMapping.ItemSize = New System.Drawing.Size(42, 18)
        Me.tabMapping.Location = New System.Drawing.Point(0, 72)
        Me.tabMapping.Name = "tabMapping"
        Me.tabMapping.SelectedIndex = 0
        Me.tabMapping.Size = New System.Drawing.Size(512, 422)
        Me.tabMapping.TabIndex = 4
        Me.tabMapping.Mirrored = AppGeneral.RTL
        '
        'tpType1
        '
        Me.tpType1.Controls.Add(Me.pnlTp1)
        Me.tpType1.Location = New System.Drawing.Point(4, 22)
        Me.tpType1.Name = "tpType1"
        Me.tpType1.Size = New System.Drawing.Size(504, 396)
        Me.tpType1.TabIndex = 0
        Me.tpType1.Text = "Indicator"
        '
        'pnlTp1
        '
        Me.pnlTp1.BackColor = System.Drawing.Color.White
        Me.pnlTp1.Controls.Add(Me.picSearch)
        Me.pnlTp1.Controls.Add(Me.txtSearch)
        Me.pnlTp1.Controls.Add(Me.lvwIndicator)
        Me.pnlTp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp1.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp1.Name = "pnlTp1"
        Me.pnlTp1.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp1.TabIndex = 0
        '
        'picSearch
        '
        Me.picSearch.Image = CType(resources.GetObject("picSearch.Image"), System.Drawing.Image)
        Me.picSearch.Location = New System.Drawing.Point(8, 8)
        Me.picSearch.Name = "picSearch"
        Me.picSearch.Size = New System.Drawing.Size(20, 20)
        Me.picSearch.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSearch.TabIndex = 102
        Me.picSearch.TabStop = False
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.Location = New System.Drawing.Point(40, 8)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(456, 20)
        Me.txtSearch.TabIndex = 100
        '
        'lvwIndicator
        '
        Me.lvwIndicator.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwIndicator.Location = New System.Drawing.Point(8, 40)
        Me.lvwIndicator.MultiSelect = False
        Me.lvwIndicator.Name = "lvwIndicator"
        Me.lvwIndicator.Size = New System.Drawing.Size(488, 320)
        Me.lvwIndicator.TabIndex = 99
        Me.lvwIndicator.UseCompatibleStateImageBehavior = False
        Me.lvwIndicator.View = System.Windows.Forms.View.List
        '
        'tpType10
        '
        Me.tpType10.Controls.Add(Me.pnlTp10)
        Me.tpType10.Location = New System.Drawing.Point(4, 22)
        Me.tpType10.Name = "tpType10"
        Me.tpType10.Size = New System.Drawing.Size(504, 396)
        Me.tpType10.TabIndex = 9
        Me.tpType10.Text = "Time Period"
        '
        'pnlTp10
        '
        Me.pnlTp10.BackColor = System.Drawing.Color.White
        Me.pnlTp10.Controls.Add(Me.lvwTimePeriod)
        Me.pnlTp10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp10.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp10.Name = "pnlTp10"
        Me.pnlTp10.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp10.TabIndex = 1
        '
        'lvwTimePeriod
        '
        Me.lvwTimePeriod.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwTimePeriod.HideSelection = False
        Me.lvwTimePeriod.Location = New System.Drawing.Point(8, 40)
        Me.lvwTimePeriod.MultiSelect = False
        Me.lvwTimePeriod.Name = "lvwTimePeriod"
        Me.lvwTimePeriod.Size = New System.Drawing.Size(488, 320)
        Me.lvwTimePeriod.TabIndex = 99
        Me.lvwTimePeriod.UseCompatibleStateImageBehavior = False
        Me.lvwTimePeriod.View = System.Windows.Forms.View.List
        '
        'tpType9
        '
        Me.tpType9.Controls.Add(Me.pnlTp9)
        Me.tpType9.Location = New System.Drawing.Point(4, 22)
        Me.tpType9.Name = "tpType9"
        Me.tpType9.Size = New System.Drawing.Size(504, 396)
        Me.tpType9.TabIndex = 8
        Me.tpType9.Text = "Source"
        '
        'pnlTp9
        '
        Me.pnlTp9.BackColor = System.Drawing.Color.White
        Me.pnlTp9.Controls.Add(Me.lvwSource)
        Me.pnlTp9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp9.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp9.Name = "pnlTp9"
        Me.pnlTp9.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp9.TabIndex = 1
        '
        'lvwSource
        '
        Me.lvwSource.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwSource.HideSelection = False
        Me.lvwSource.Location = New System.Drawing.Point(8, 40)
        Me.lvwSource.MultiSelect = False
        Me.lvwSource.Name = "lvwSource"
        Me.lvwSource.Size = New System.Drawing.Size(488, 320)
        Me.lvwSource.TabIndex = 99
        Me.lvwSource.UseCompatibleStateImageBehavior = False
        Me.lvwSource.View = System.Windows.Forms.View.List
        '
        'tpType7
        '
        Me.tpType7.Controls.Add(Me.pnlTp7)
        Me.tpType7.Location = New System.Drawing.Point(4, 22)
        Me.tpType7.Name = "tpType7"
        Me.tpType7.Size = New System.Drawing.Size(504, 396)
        Me.tpType7.TabIndex = 6
        Me.tpType7.Text = "Others"
        '
        'pnlTp7
        '
        Me.pnlTp7.BackColor = System.Drawing.Color.White
        Me.pnlTp7.Controls.Add(Me.lvwOthers)
        Me.pnlTp7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp7.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp7.Name = "pnlTp7"
        Me.pnlTp7.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp7.TabIndex = 1
        '
        'lvwOthers
        '
        Me.lvwOthers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwOthers.HideSelection = False
        Me.lvwOthers.Location = New System.Drawing.Point(8, 40)
        Me.lvwOthers.MultiSelect = False
        Me.lvwOthers.Name = "lvwOthers"
        Me.lvwOthers.Size = New System.Drawing.Size(488, 320)
        Me.lvwOthers.TabIndex = 99
        Me.lvwOthers.UseCompatibleStateImageBehavior = False
        Me.lvwOthers.View = System.Windows.Forms.View.List
        '
        'tpType6
        '
        Me.tpType6.Controls.Add(Me.pnlTp6)
        Me.tpType6.Location = New System.Drawing.Point(4, 22)
        Me.tpType6.Name = "tpType6"
        Me.tpType6.Size = New System.Drawing.Size(504, 396)
        Me.tpType6.TabIndex = 5
        Me.tpType6.Text = "Location"
        '
        'pnlTp6
        '
        Me.pnlTp6.BackColor = System.Drawing.Color.White
        Me.pnlTp6.Controls.Add(Me.lvwLocation)
        Me.pnlTp6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp6.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp6.Name = "pnlTp6"
        Me.pnlTp6.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp6.TabIndex = 1
        '
        'lvwLocation
        '
        Me.lvwLocation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwLocation.HideSelection = False
        Me.lvwLocation.Location = New System.Drawing.Point(8, 40)
        Me.lvwLocation.MultiSelect = False
        Me.lvwLocation.Name = "lvwLocation"
        Me.lvwLocation.Size = New System.Drawing.Size(488, 320)
        Me.lvwLocation.TabIndex = 99
        Me.lvwLocation.UseCompatibleStateImageBehavior = False
        Me.lvwLocation.View = System.Windows.Forms.View.List
        '
        'tpType5
        '
        Me.tpType5.Controls.Add(Me.pnlTp5)
        Me.tpType5.Location = New System.Drawing.Point(4, 22)
        Me.tpType5.Name = "tpType5"
        Me.tpType5.Size = New System.Drawing.Size(504, 396)
        Me.tpType5.TabIndex = 4
        Me.tpType5.Text = "Sex"
        Me.tpType5.Visible = False
        '
        'pnlTp5
        '
        Me.pnlTp5.BackColor = System.Drawing.Color.White
        Me.pnlTp5.Controls.Add(Me.lvwSex)
        Me.pnlTp5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp5.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp5.Name = "pnlTp5"
        Me.pnlTp5.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp5.TabIndex = 1
        '
        'lvwSex
        '
        Me.lvwSex.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwSex.HideSelection = False
        Me.lvwSex.Location = New System.Drawing.Point(8, 40)
        Me.lvwSex.MultiSelect = False
        Me.lvwSex.Name = "lvwSex"
        Me.lvwSex.Size = New System.Drawing.Size(488, 320)
        Me.lvwSex.TabIndex = 104
        Me.lvwSex.UseCompatibleStateImageBehavior = False
        '
        'tpType4
        '
        Me.tpType4.Controls.Add(Me.pnlTp4)
        Me.tpType4.Location = New System.Drawing.Point(4, 22)
        Me.tpType4.Name = "tpType4"
        Me.tpType4.Size = New System.Drawing.Size(504, 396)
        Me.tpType4.TabIndex = 3
        Me.tpType4.Text = "Age"
        Me.tpType4.Visible = False
        '
        'pnlTp4
        '
        Me.pnlTp4.BackColor = System.Drawing.Color.White
        Me.pnlTp4.Controls.Add(Me.lvwAge)
        Me.pnlTp4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp4.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp4.Name = "pnlTp4"
        Me.pnlTp4.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp4.TabIndex = 1
        '
        'lvwAge
        '
        Me.lvwAge.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwAge.HideSelection = False
        Me.lvwAge.Location = New System.Drawing.Point(8, 40)
        Me.lvwAge.MultiSelect = False
        Me.lvwAge.Name = "lvwAge"
        Me.lvwAge.Size = New System.Drawing.Size(488, 320)
        Me.lvwAge.TabIndex = 104
        Me.lvwAge.UseCompatibleStateImageBehavior = False
        '
        'tpType3
        '
        Me.tpType3.Controls.Add(Me.pnlTp3)
        Me.tpType3.Location = New System.Drawing.Point(4, 22)
        Me.tpType3.Name = "tpType3"
        Me.tpType3.Size = New System.Drawing.Size(504, 396)
        Me.tpType3.TabIndex = 2
        Me.tpType3.Text = "Subgroup"
        Me.tpType3.Visible = False
        '
        'pnlTp3
        '
        Me.pnlTp3.BackColor = System.Drawing.Color.White
        Me.pnlTp3.Controls.Add(Me.lvwSubgroup)
        Me.pnlTp3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp3.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp3.Name = "pnlTp3"
        Me.pnlTp3.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp3.TabIndex = 1
        '
        'lvwSubgroup
        '
        Me.lvwSubgroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwSubgroup.Location = New System.Drawing.Point(8, 40)
        Me.lvwSubgroup.MultiSelect = False
        Me.lvwSubgroup.Name = "lvwSubgroup"
        Me.lvwSubgroup.Size = New System.Drawing.Size(488, 320)
        Me.lvwSubgroup.TabIndex = 104
        Me.lvwSubgroup.UseCompatibleStateImageBehavior = False
        Me.lvwSubgroup.View = System.Windows.Forms.View.List
        '
        'tpType2
        '
        Me.tpType2.Controls.Add(Me.pnlTp2)
        Me.tpType2.Location = New System.Drawing.Point(4, 22)
        Me.tpType2.Name = "tpType2"
        Me.tpType2.Size = New System.Drawing.Size(504, 396)
        Me.tpType2.TabIndex = 1
        Me.tpType2.Text = "Unit"
        Me.tpType2.Visible = False
        '
        'pnlTp2
        '
        Me.pnlTp2.BackColor = System.Drawing.Color.White
        Me.pnlTp2.Controls.Add(Me.lvwUnit)
        Me.pnlTp2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp2.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp2.Name = "pnlTp2"
        Me.pnlTp2.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp2.TabIndex = 1
        '
        'lvwUnit
        '
        Me.lvwUnit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwUnit.HideSelection = False
        Me.lvwUnit.Location = New System.Drawing.Point(8, 40)
        Me.lvwUnit.MultiSelect = False
        Me.lvwUnit.Name = "lvwUnit"
        Me.lvwUnit.Size = New System.Drawing.Size(488, 320)
        Me.lvwUnit.TabIndex = 104
        Me.lvwUnit.UseCompatibleStateImageBehavior = False
        Me.lvwUnit.View = System.Windows.Forms.View.List
        '
        'tpType8
        '
        Me.tpType8.Controls.Add(Me.pnlTp8)
        Me.tpType8.Location = New System.Drawing.Point(4, 22)
        Me.tpType8.Name = "tpType8"
        Me.tpType8.Size = New System.Drawing.Size(504, 396)
        Me.tpType8.TabIndex = 7
        Me.tpType8.Text = "Area"
        '
        'pnlTp8
        '
        Me.pnlTp8.BackColor = System.Drawing.Color.White
        Me.pnlTp8.Controls.Add(Me.tvwMapping)
        Me.pnlTp8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTp8.Location = New System.Drawing.Point(0, 0)
        Me.pnlTp8.Name = "pnlTp8"
        Me.pnlTp8.Size = New System.Drawing.Size(504, 396)
        Me.pnlTp8.TabIndex = 1
        '
        'tvwMapping
        '
        Me.tvwMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvwMapping.Location = New System.Drawing.Point(6, 8)
        Me.tvwMapping.Name = "tvwMapping"
        Me.tvwMapping.Size = New System.Drawing.Size(491, 351)
        Me.tvwMapping.TabIndex = 1
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.chkRegistry)
        Me.pnlTop.Controls.Add(Me.lblUseRegistry1)
        Me.pnlTop.Controls.Add(Me.txtDBSelection)
        Me.pnlTop.Controls.Add(Me.cmdImport)
        Me.pnlTop.Controls.Add(Me.lblCaption)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(512, 72)
        Me.pnlTop.TabIndex = 2
        Me.pnlTop.Mirrored = AppGeneral.RTL
        '
        'chkRegistry
        '
        Me.chkRegistry.BackColor = System.Drawing.Color.White
        Me.chkRegistry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRegistry.Location = New System.Drawing.Point(13, 51)
        Me.chkRegistry.Name = "chkRegistry"
        Me.chkRegistry.Size = New System.Drawing.Size(14, 18)
        Me.chkRegistry.TabIndex = 100
        Me.chkRegistry.UseVisualStyleBackColor = False
        '
        'lblUseRegistry1
        '
        Me.lblUseRegistry1.AutoSize = True
        Me.lblUseRegistry1.Location = New System.Drawing.Point(29, 52)
        Me.lblUseRegistry1.Name = "lblUseRegistry1"
        Me.lblUseRegistry1.Size = New System.Drawing.Size(108, 13)
        Me.lblUseRegistry1.TabIndex = 99
        Me.lblUseRegistry1.Text = "Use DevInfo Registry"
        '
        'txtDBSelection
        '
        Me.txtDBSelection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBSelection.Location = New System.Drawing.Point(8, 26)
        Me.txtDBSelection.Name = "txtDBSelection"
        Me.txtDBSelection.Size = New System.Drawing.Size(472, 20)
        Me.txtDBSelection.TabIndex = 13
        Me.txtDBSelection.TabStop = False
        '
        'cmdImport
        '
        Me.cmdImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdImport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdImport.Location = New System.Drawing.Point(482, 25)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cmdImport.Size = New System.Drawing.Size(25, 21)
        Me.cmdImport.TabIndex = 12
        Me.cmdImport.Text = "..."
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption.Location = New System.Drawing.Point(8, 6)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(45, 13)
        Me.lblCaption.TabIndex = 1
        Me.lblCaption.Text = "Label2"
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.White
        Me.pnlBottom.Controls.Add(Me.btnApply)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 462)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(512, 32)
        Me.pnlBottom.TabIndex = 98
        Me.pnlBottom.Mirrored = AppGeneral.RTL
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.BackColor = System.Drawing.Color.White
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(355, 7)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 100
        Me.btnApply.Text = "&Ok"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(434, 7)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 99
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmImportMappingInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(512, 494)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.lblUseRegistry)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.pnlTopMain)
        Me.Name = "frmImportMappingInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mapping"
        Me.TopMost = True
        Me.pnlTopMain.ResumeLayout(False)
        Me.tabMapping.ResumeLayout(False)
        Me.tpType1.ResumeLayout(False)
        Me.pnlTp1.ResumeLayout(False)
        Me.pnlTp1.PerformLayout()
        CType(Me.picSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpType10.ResumeLayout(False)
        Me.pnlTp10.ResumeLayout(False)
        Me.tpType9.ResumeLayout(False)
        Me.pnlTp9.ResumeLayout(False)
        Me.tpType7.ResumeLayout(False)
        Me.pnlTp7.ResumeLayout(False)
        Me.tpType6.ResumeLayout(False)
        Me.pnlTp6.ResumeLayout(False)
        Me.tpType5.ResumeLayout(False)
        Me.pnlTp5.ResumeLayout(False)
        Me.tpType4.ResumeLayout(False)
        Me.pnlTp4.ResumeLayout(False)
        Me.tpType3.ResumeLayout(False)
        Me.pnlTp3.ResumeLayout(False)
        Me.tpType2.ResumeLayout(False)
        Me.pnlTp2.ResumeLayout(False)
        Me.tpType8.ResumeLayout(False)
        Me.pnlTp8.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDBSelection As System.Windows.Forms.TextBox
    Friend WithEvents chkRegistry As System.Windows.Forms.CheckBox
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents lblUseRegistry1 As System.Windows.Forms.Label
    Friend WithEvents tabMapping As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents picSearch As System.Windows.Forms.PictureBox
    Friend WithEvents lvwIndicator As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lvwAge As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwLocation As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwOthers As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwSex As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwSource As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwTimePeriod As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwUnit As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwSubgroup As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents tvwMapping As System.Windows.Forms.TreeView
    Friend WithEvents tpType2 As System.Windows.Forms.TabPage
    Friend WithEvents tpType3 As System.Windows.Forms.TabPage
    Friend WithEvents tpType4 As System.Windows.Forms.TabPage
    Friend WithEvents tpType5 As System.Windows.Forms.TabPage
    Friend WithEvents tpType6 As System.Windows.Forms.TabPage
    Friend WithEvents tpType7 As System.Windows.Forms.TabPage
    Friend WithEvents tpType9 As System.Windows.Forms.TabPage
    Friend WithEvents tpType10 As System.Windows.Forms.TabPage
    Friend WithEvents tpType8 As System.Windows.Forms.TabPage
    Friend WithEvents tpType1 As System.Windows.Forms.TabPage
    Friend WithEvents pnlTopMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTp1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTp6 As System.Windows.Forms.Panel
    Friend WithEvents pnlTp7 As System.Windows.Forms.Panel
    Friend WithEvents pnlTp9 As System.Windows.Forms.Panel
    Friend WithEvents pnlTp8 As System.Windows.Forms.Panel
    Friend WithEvents pnlTp2 As System.Windows.Forms.Panel
    Friend WithEvents pnlTp3 As System.Windows.Forms.Panel
    Friend WithEvents pnlTp4 As System.Windows.Forms.Panel
    Friend WithEvents pnlTp5 As System.Windows.Forms.Panel
    Friend WithEvents pnlTp10 As System.Windows.Forms.Panel
End Class
