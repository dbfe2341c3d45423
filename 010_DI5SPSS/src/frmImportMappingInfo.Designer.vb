Imports GaltaRio.Lib.DI_LibRTL

Partial Class frmImportMappingInfo
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region "Dispose(ByVal disposing As Boolean)"
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region "Windows Form Designer generated code"

    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnClearAll As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents pnlTopMain As System.Windows.Forms.Panel
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents pnlTopOne As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents txtDBSelection As System.Windows.Forms.TextBox
    Friend WithEvents lblUseRegistry As System.Windows.Forms.Label
    Friend WithEvents pnlTb1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents tbType3 As System.Windows.Forms.TabPage
    Friend WithEvents pnlTb3 As System.Windows.Forms.Panel
    Friend WithEvents tbType4 As System.Windows.Forms.TabPage
    Friend WithEvents pnlTb4 As System.Windows.Forms.Panel
    Friend WithEvents tbType5 As System.Windows.Forms.TabPage
    Friend WithEvents pnlTb5 As System.Windows.Forms.Panel
    Friend WithEvents chkRegistry As System.Windows.Forms.CheckBox
    Friend WithEvents tbType6 As System.Windows.Forms.TabPage
    Friend WithEvents tbType7 As System.Windows.Forms.TabPage
    Friend WithEvents tbType8 As System.Windows.Forms.TabPage
    Friend WithEvents tbType9 As System.Windows.Forms.TabPage
    Friend WithEvents tbType10 As System.Windows.Forms.TabPage
    Friend WithEvents lvwIndicator As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwUnit As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwSubgroup As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwAge As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwSex As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwLocation As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwSource As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lvwTimeperiod As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents pnlTb7 As System.Windows.Forms.Panel
    Friend WithEvents pnlTb10 As System.Windows.Forms.Panel
    Friend WithEvents pnlTb9 As System.Windows.Forms.Panel
    Friend WithEvents pnlTb8 As System.Windows.Forms.Panel
    Friend WithEvents tab As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents tbType1 As System.Windows.Forms.TabPage
    Friend WithEvents tbType2 As System.Windows.Forms.TabPage
    Friend WithEvents tvw As System.Windows.Forms.TreeView
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTb2 As System.Windows.Forms.Panel
    Friend WithEvents pnlTb6 As System.Windows.Forms.Panel
    Friend WithEvents lvwOthers As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents pnlBttmOne As GaltaRio.Lib.DI_LibRTL.RTLPanel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportMappingInfo))
        Me.pnlTopMain = New System.Windows.Forms.Panel
        Me.tab = New GaltaRio.Lib.DI_LibRTL.RTLTabControl
        Me.tbType1 = New System.Windows.Forms.TabPage
        Me.pnlTb1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.lvwIndicator = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tbType2 = New System.Windows.Forms.TabPage
        Me.pnlTb2 = New System.Windows.Forms.Panel
        Me.lvwUnit = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tbType3 = New System.Windows.Forms.TabPage
        Me.pnlTb3 = New System.Windows.Forms.Panel
        Me.lvwSubgroup = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tbType4 = New System.Windows.Forms.TabPage
        Me.pnlTb4 = New System.Windows.Forms.Panel
        Me.lvwAge = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tbType5 = New System.Windows.Forms.TabPage
        Me.pnlTb5 = New System.Windows.Forms.Panel
        Me.lvwSex = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tbType6 = New System.Windows.Forms.TabPage
        Me.pnlTb6 = New System.Windows.Forms.Panel
        Me.lvwLocation = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tbType7 = New System.Windows.Forms.TabPage
        Me.pnlTb7 = New System.Windows.Forms.Panel
        Me.lvwOthers = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tbType9 = New System.Windows.Forms.TabPage
        Me.pnlTb9 = New System.Windows.Forms.Panel
        Me.lvwSource = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tbType10 = New System.Windows.Forms.TabPage
        Me.pnlTb10 = New System.Windows.Forms.Panel
        Me.lvwTimeperiod = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.tbType8 = New System.Windows.Forms.TabPage
        Me.pnlTb8 = New System.Windows.Forms.Panel
        Me.tvw = New System.Windows.Forms.TreeView
        Me.pnlTopOne = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.chkRegistry = New System.Windows.Forms.CheckBox
        Me.lblUseRegistry = New System.Windows.Forms.Label
        Me.txtDBSelection = New System.Windows.Forms.TextBox
        Me.btnImport = New System.Windows.Forms.Button
        Me.lblCaption = New System.Windows.Forms.Label
        Me.pnlBttmOne = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnClearAll = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlTopMain.SuspendLayout()
        Me.tab.SuspendLayout()
        Me.tbType1.SuspendLayout()
        Me.pnlTb1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbType2.SuspendLayout()
        Me.pnlTb2.SuspendLayout()
        Me.tbType3.SuspendLayout()
        Me.pnlTb3.SuspendLayout()
        Me.tbType4.SuspendLayout()
        Me.pnlTb4.SuspendLayout()
        Me.tbType5.SuspendLayout()
        Me.pnlTb5.SuspendLayout()
        Me.tbType6.SuspendLayout()
        Me.pnlTb6.SuspendLayout()
        Me.tbType7.SuspendLayout()
        Me.pnlTb7.SuspendLayout()
        Me.tbType9.SuspendLayout()
        Me.pnlTb9.SuspendLayout()
        Me.tbType10.SuspendLayout()
        Me.pnlTb10.SuspendLayout()
        Me.tbType8.SuspendLayout()
        Me.pnlTb8.SuspendLayout()
        Me.pnlTopOne.SuspendLayout()
        Me.pnlBttmOne.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTopMain
        '
        Me.pnlTopMain.Controls.Add(Me.tab)
        Me.pnlTopMain.Controls.Add(Me.pnlTopOne)
        Me.pnlTopMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTopMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopMain.Name = "pnlTopMain"
        Me.pnlTopMain.Size = New System.Drawing.Size(514, 494)
        Me.pnlTopMain.TabIndex = 101
        '
        'tab
        '
        Me.tab.Controls.Add(Me.tbType1)
        Me.tab.Controls.Add(Me.tbType2)
        Me.tab.Controls.Add(Me.tbType3)
        Me.tab.Controls.Add(Me.tbType4)
        Me.tab.Controls.Add(Me.tbType5)
        Me.tab.Controls.Add(Me.tbType6)
        Me.tab.Controls.Add(Me.tbType7)
        Me.tab.Controls.Add(Me.tbType9)
        Me.tab.Controls.Add(Me.tbType10)
        Me.tab.Controls.Add(Me.tbType8)
        Me.tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab.ItemSize = New System.Drawing.Size(42, 18)
        Me.tab.Location = New System.Drawing.Point(0, 72)
        Me.tab.Name = "tab"
        Me.tab.SelectedIndex = 0
        Me.tab.Size = New System.Drawing.Size(514, 422)
        Me.tab.TabIndex = 7
        Me.tab.Mirrored = RTL
        '
        'tbType1
        '
        Me.tbType1.Controls.Add(Me.pnlTb1)
        Me.tbType1.Location = New System.Drawing.Point(4, 22)
        Me.tbType1.Name = "tbType1"
        Me.tbType1.Size = New System.Drawing.Size(506, 396)
        Me.tbType1.TabIndex = 0
        Me.tbType1.Text = "Indicator"
        '
        'pnlTb1
        '
        Me.pnlTb1.BackColor = System.Drawing.Color.White
        Me.pnlTb1.Controls.Add(Me.pictureBox1)
        Me.pnlTb1.Controls.Add(Me.txtSearch)
        Me.pnlTb1.Controls.Add(Me.lvwIndicator)
        Me.pnlTb1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb1.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb1.Name = "pnlTb1"
        Me.pnlTb1.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb1.TabIndex = 0
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        Me.pictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox1.TabIndex = 101
        Me.pictureBox1.TabStop = False
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.Location = New System.Drawing.Point(40, 8)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(458, 20)
        Me.txtSearch.TabIndex = 8
        '
        'lvwIndicator
        '
        Me.lvwIndicator.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwIndicator.Location = New System.Drawing.Point(8, 40)
        Me.lvwIndicator.MultiSelect = False
        Me.lvwIndicator.Name = "lvwIndicator"
        Me.lvwIndicator.Size = New System.Drawing.Size(490, 320)
        Me.lvwIndicator.TabIndex = 9
        Me.lvwIndicator.UseCompatibleStateImageBehavior = False
        Me.lvwIndicator.View = System.Windows.Forms.View.List
        '
        'tbType2
        '
        Me.tbType2.Controls.Add(Me.pnlTb2)
        Me.tbType2.Location = New System.Drawing.Point(4, 22)
        Me.tbType2.Name = "tbType2"
        Me.tbType2.Size = New System.Drawing.Size(506, 396)
        Me.tbType2.TabIndex = 1
        Me.tbType2.Text = "Unit"
        Me.tbType2.Visible = False
        '
        'pnlTb2
        '
        Me.pnlTb2.BackColor = System.Drawing.Color.White
        Me.pnlTb2.Controls.Add(Me.lvwUnit)
        Me.pnlTb2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb2.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb2.Name = "pnlTb2"
        Me.pnlTb2.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb2.TabIndex = 1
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
        Me.lvwUnit.Size = New System.Drawing.Size(490, 320)
        Me.lvwUnit.TabIndex = 104
        Me.lvwUnit.UseCompatibleStateImageBehavior = False
        Me.lvwUnit.View = System.Windows.Forms.View.List
        '
        'tbType3
        '
        Me.tbType3.Controls.Add(Me.pnlTb3)
        Me.tbType3.Location = New System.Drawing.Point(4, 22)
        Me.tbType3.Name = "tbType3"
        Me.tbType3.Size = New System.Drawing.Size(506, 396)
        Me.tbType3.TabIndex = 2
        Me.tbType3.Text = "Subgroup"
        Me.tbType3.Visible = False
        '
        'pnlTb3
        '
        Me.pnlTb3.BackColor = System.Drawing.Color.White
        Me.pnlTb3.Controls.Add(Me.lvwSubgroup)
        Me.pnlTb3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb3.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb3.Name = "pnlTb3"
        Me.pnlTb3.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb3.TabIndex = 1
        '
        'lvwSubgroup
        '
        Me.lvwSubgroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwSubgroup.Location = New System.Drawing.Point(8, 40)
        Me.lvwSubgroup.MultiSelect = False
        Me.lvwSubgroup.Name = "lvwSubgroup"
        Me.lvwSubgroup.Size = New System.Drawing.Size(490, 320)
        Me.lvwSubgroup.TabIndex = 104
        Me.lvwSubgroup.UseCompatibleStateImageBehavior = False
        Me.lvwSubgroup.View = System.Windows.Forms.View.List
        '
        'tbType4
        '
        Me.tbType4.Controls.Add(Me.pnlTb4)
        Me.tbType4.Location = New System.Drawing.Point(4, 22)
        Me.tbType4.Name = "tbType4"
        Me.tbType4.Size = New System.Drawing.Size(506, 396)
        Me.tbType4.TabIndex = 3
        Me.tbType4.Text = "Age"
        Me.tbType4.Visible = False
        '
        'pnlTb4
        '
        Me.pnlTb4.BackColor = System.Drawing.Color.White
        Me.pnlTb4.Controls.Add(Me.lvwAge)
        Me.pnlTb4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb4.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb4.Name = "pnlTb4"
        Me.pnlTb4.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb4.TabIndex = 1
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
        Me.lvwAge.Size = New System.Drawing.Size(490, 320)
        Me.lvwAge.TabIndex = 104
        Me.lvwAge.UseCompatibleStateImageBehavior = False
        '
        'tbType5
        '
        Me.tbType5.Controls.Add(Me.pnlTb5)
        Me.tbType5.Location = New System.Drawing.Point(4, 22)
        Me.tbType5.Name = "tbType5"
        Me.tbType5.Size = New System.Drawing.Size(506, 396)
        Me.tbType5.TabIndex = 4
        Me.tbType5.Text = "Sex"
        Me.tbType5.Visible = False
        '
        'pnlTb5
        '
        Me.pnlTb5.BackColor = System.Drawing.Color.White
        Me.pnlTb5.Controls.Add(Me.lvwSex)
        Me.pnlTb5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb5.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb5.Name = "pnlTb5"
        Me.pnlTb5.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb5.TabIndex = 1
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
        Me.lvwSex.Size = New System.Drawing.Size(490, 320)
        Me.lvwSex.TabIndex = 104
        Me.lvwSex.UseCompatibleStateImageBehavior = False
        '
        'tbType6
        '
        Me.tbType6.Controls.Add(Me.pnlTb6)
        Me.tbType6.Location = New System.Drawing.Point(4, 22)
        Me.tbType6.Name = "tbType6"
        Me.tbType6.Size = New System.Drawing.Size(506, 396)
        Me.tbType6.TabIndex = 5
        Me.tbType6.Text = "Location"
        '
        'pnlTb6
        '
        Me.pnlTb6.BackColor = System.Drawing.Color.White
        Me.pnlTb6.Controls.Add(Me.lvwLocation)
        Me.pnlTb6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb6.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb6.Name = "pnlTb6"
        Me.pnlTb6.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb6.TabIndex = 1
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
        Me.lvwLocation.Size = New System.Drawing.Size(490, 320)
        Me.lvwLocation.TabIndex = 99
        Me.lvwLocation.UseCompatibleStateImageBehavior = False
        Me.lvwLocation.View = System.Windows.Forms.View.List
        '
        'tbType7
        '
        Me.tbType7.Controls.Add(Me.pnlTb7)
        Me.tbType7.Location = New System.Drawing.Point(4, 22)
        Me.tbType7.Name = "tbType7"
        Me.tbType7.Size = New System.Drawing.Size(506, 396)
        Me.tbType7.TabIndex = 6
        Me.tbType7.Text = "Others"
        '
        'pnlTb7
        '
        Me.pnlTb7.BackColor = System.Drawing.Color.White
        Me.pnlTb7.Controls.Add(Me.lvwOthers)
        Me.pnlTb7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb7.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb7.Name = "pnlTb7"
        Me.pnlTb7.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb7.TabIndex = 1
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
        Me.lvwOthers.Size = New System.Drawing.Size(490, 320)
        Me.lvwOthers.TabIndex = 99
        Me.lvwOthers.UseCompatibleStateImageBehavior = False
        Me.lvwOthers.View = System.Windows.Forms.View.List
        '
        'tbType9
        '
        Me.tbType9.Controls.Add(Me.pnlTb9)
        Me.tbType9.Location = New System.Drawing.Point(4, 22)
        Me.tbType9.Name = "tbType9"
        Me.tbType9.Size = New System.Drawing.Size(506, 396)
        Me.tbType9.TabIndex = 8
        Me.tbType9.Text = "Source"
        '
        'pnlTb9
        '
        Me.pnlTb9.BackColor = System.Drawing.Color.White
        Me.pnlTb9.Controls.Add(Me.lvwSource)
        Me.pnlTb9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb9.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb9.Name = "pnlTb9"
        Me.pnlTb9.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb9.TabIndex = 1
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
        Me.lvwSource.Size = New System.Drawing.Size(490, 320)
        Me.lvwSource.TabIndex = 99
        Me.lvwSource.UseCompatibleStateImageBehavior = False
        Me.lvwSource.View = System.Windows.Forms.View.List
        '
        'tbType10
        '
        Me.tbType10.Controls.Add(Me.pnlTb10)
        Me.tbType10.Location = New System.Drawing.Point(4, 22)
        Me.tbType10.Name = "tbType10"
        Me.tbType10.Size = New System.Drawing.Size(506, 396)
        Me.tbType10.TabIndex = 9
        Me.tbType10.Text = "Time Period"
        '
        'pnlTb10
        '
        Me.pnlTb10.BackColor = System.Drawing.Color.White
        Me.pnlTb10.Controls.Add(Me.lvwTimeperiod)
        Me.pnlTb10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb10.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb10.Name = "pnlTb10"
        Me.pnlTb10.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb10.TabIndex = 1
        '
        'lvwTimeperiod
        '
        Me.lvwTimeperiod.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwTimeperiod.HideSelection = False
        Me.lvwTimeperiod.Location = New System.Drawing.Point(8, 40)
        Me.lvwTimeperiod.MultiSelect = False
        Me.lvwTimeperiod.Name = "lvwTimeperiod"
        Me.lvwTimeperiod.Size = New System.Drawing.Size(490, 320)
        Me.lvwTimeperiod.TabIndex = 99
        Me.lvwTimeperiod.UseCompatibleStateImageBehavior = False
        Me.lvwTimeperiod.View = System.Windows.Forms.View.List
        '
        'tbType8
        '
        Me.tbType8.Controls.Add(Me.pnlTb8)
        Me.tbType8.Location = New System.Drawing.Point(4, 22)
        Me.tbType8.Name = "tbType8"
        Me.tbType8.Size = New System.Drawing.Size(506, 396)
        Me.tbType8.TabIndex = 7
        Me.tbType8.Text = "Area"
        '
        'pnlTb8
        '
        Me.pnlTb8.BackColor = System.Drawing.Color.White
        Me.pnlTb8.Controls.Add(Me.tvw)
        Me.pnlTb8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTb8.Location = New System.Drawing.Point(0, 0)
        Me.pnlTb8.Name = "pnlTb8"
        Me.pnlTb8.Size = New System.Drawing.Size(506, 396)
        Me.pnlTb8.TabIndex = 1
        '
        'tvw
        '
        Me.tvw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvw.Location = New System.Drawing.Point(6, 8)
        Me.tvw.Name = "tvw"
        Me.tvw.Size = New System.Drawing.Size(493, 351)
        Me.tvw.TabIndex = 1
        '
        'pnlTopOne
        '
        Me.pnlTopOne.BackColor = System.Drawing.Color.White
        Me.pnlTopOne.Controls.Add(Me.chkRegistry)
        Me.pnlTopOne.Controls.Add(Me.lblUseRegistry)
        Me.pnlTopOne.Controls.Add(Me.txtDBSelection)
        Me.pnlTopOne.Controls.Add(Me.btnImport)
        Me.pnlTopOne.Controls.Add(Me.lblCaption)
        Me.pnlTopOne.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopOne.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopOne.Name = "pnlTopOne"
        Me.pnlTopOne.Size = New System.Drawing.Size(514, 72)
        Me.pnlTopOne.TabIndex = 2
        '
        'chkRegistry
        '
        Me.chkRegistry.BackColor = System.Drawing.Color.White
        Me.chkRegistry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRegistry.Location = New System.Drawing.Point(13, 51)
        Me.chkRegistry.Name = "chkRegistry"
        Me.chkRegistry.Size = New System.Drawing.Size(14, 18)
        Me.chkRegistry.TabIndex = 5
        Me.chkRegistry.UseVisualStyleBackColor = False
        '
        'lblUseRegistry
        '
        Me.lblUseRegistry.AutoSize = True
        Me.lblUseRegistry.Location = New System.Drawing.Point(29, 52)
        Me.lblUseRegistry.Name = "lblUseRegistry"
        Me.lblUseRegistry.Size = New System.Drawing.Size(108, 13)
        Me.lblUseRegistry.TabIndex = 6
        Me.lblUseRegistry.Text = "Use DevInfo Registry"
        '
        'txtDBSelection
        '
        Me.txtDBSelection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBSelection.Location = New System.Drawing.Point(8, 26)
        Me.txtDBSelection.Name = "txtDBSelection"
        Me.txtDBSelection.Size = New System.Drawing.Size(474, 20)
        Me.txtDBSelection.TabIndex = 3
        Me.txtDBSelection.TabStop = False
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnImport.Location = New System.Drawing.Point(484, 25)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnImport.Size = New System.Drawing.Size(25, 21)
        Me.btnImport.TabIndex = 4
        Me.btnImport.Text = "..."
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
        'pnlBttmOne
        '
        Me.pnlBttmOne.BackColor = System.Drawing.Color.White
        Me.pnlBttmOne.Controls.Add(Me.btnClear)
        Me.pnlBttmOne.Controls.Add(Me.btnClearAll)
        Me.pnlBttmOne.Controls.Add(Me.btnApply)
        Me.pnlBttmOne.Controls.Add(Me.btnCancel)
        Me.pnlBttmOne.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBttmOne.Location = New System.Drawing.Point(0, 462)
        Me.pnlBttmOne.Name = "pnlBttmOne"
        Me.pnlBttmOne.Size = New System.Drawing.Size(514, 32)
        Me.pnlBttmOne.TabIndex = 98
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.Color.White
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClear.Location = New System.Drawing.Point(91, 8)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(73, 21)
        Me.btnClear.TabIndex = 13
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnClearAll
        '
        Me.btnClearAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearAll.BackColor = System.Drawing.Color.White
        Me.btnClearAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClearAll.Location = New System.Drawing.Point(12, 8)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(73, 21)
        Me.btnClearAll.TabIndex = 10
        Me.btnClearAll.Text = "Clear All"
        Me.btnClearAll.UseVisualStyleBackColor = False
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.BackColor = System.Drawing.Color.White
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(357, 7)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 11
        Me.btnApply.Text = "OK"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(436, 7)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmImportMappingInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(514, 494)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBttmOne)
        Me.Controls.Add(Me.pnlTopMain)
        Me.MinimizeBox = False
        Me.Name = "frmImportMappingInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mapping"
        Me.TopMost = True
        Me.pnlTopMain.ResumeLayout(False)
        Me.tab.ResumeLayout(False)
        Me.tbType1.ResumeLayout(False)
        Me.pnlTb1.ResumeLayout(False)
        Me.pnlTb1.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbType2.ResumeLayout(False)
        Me.pnlTb2.ResumeLayout(False)
        Me.tbType3.ResumeLayout(False)
        Me.pnlTb3.ResumeLayout(False)
        Me.tbType4.ResumeLayout(False)
        Me.pnlTb4.ResumeLayout(False)
        Me.tbType5.ResumeLayout(False)
        Me.pnlTb5.ResumeLayout(False)
        Me.tbType6.ResumeLayout(False)
        Me.pnlTb6.ResumeLayout(False)
        Me.tbType7.ResumeLayout(False)
        Me.pnlTb7.ResumeLayout(False)
        Me.tbType9.ResumeLayout(False)
        Me.pnlTb9.ResumeLayout(False)
        Me.tbType10.ResumeLayout(False)
        Me.pnlTb10.ResumeLayout(False)
        Me.tbType8.ResumeLayout(False)
        Me.pnlTb8.ResumeLayout(False)
        Me.pnlTopOne.ResumeLayout(False)
        Me.pnlTopOne.PerformLayout()
        Me.pnlBttmOne.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
