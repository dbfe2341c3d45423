Partial Public Class frmProperties
    Inherits RTLForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProperties))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.cmdApply = New System.Windows.Forms.Button
        Me.Tabs = New RTLTabControl
        Me.tbGeneral = New RTLTabPage
        Me.pnlGeneral = New RTLPanel
        Me.txtPagesize = New System.Windows.Forms.TextBox
        Me.lblGlobalColor = New System.Windows.Forms.Label
        Me.txtProductPath = New System.Windows.Forms.TextBox
        Me.txtProductName = New System.Windows.Forms.TextBox
        Me.lblProductName = New System.Windows.Forms.Label
        Me.lblProductPath = New System.Windows.Forms.Label
        Me.chkAutoSelectFilter = New System.Windows.Forms.CheckBox
        Me.chkAreaTree = New System.Windows.Forms.CheckBox
        Me.chkGlobalColor = New System.Windows.Forms.CheckBox
        Me.chkPaging = New System.Windows.Forms.CheckBox
        Me.chkBigToolBar = New System.Windows.Forms.CheckBox
        Me.chkClassicView = New System.Windows.Forms.CheckBox
        Me.tbLanguage = New RTLTabPage
        Me.pnlLanguage = New RTLPanel
        Me.btnBrowseLngFile = New System.Windows.Forms.Button
        Me.lblDatabaseLanguage = New System.Windows.Forms.Label
        Me.cmbDatabaseLanguage = New System.Windows.Forms.ComboBox
        Me.cmbFontSize1 = New System.Windows.Forms.NumericUpDown
        Me.cmbFontStyle = New System.Windows.Forms.ComboBox
        Me.cmbFontName = New System.Windows.Forms.ComboBox
        Me.lblInterfaceLanguage = New System.Windows.Forms.Label
        Me.cmbLanguages = New System.Windows.Forms.ComboBox
        Me.lblLanguageName = New System.Windows.Forms.Label
        Me.lblFontName = New System.Windows.Forms.Label
        Me.lblFontStyle = New System.Windows.Forms.Label
        Me.lblFontSize = New System.Windows.Forms.Label
        Me.tbIndicator = New RTLTabPage
        Me.pnlTvwSelection = New RTLPanel
        Me.chkSector = New System.Windows.Forms.CheckBox
        Me.chkShowIUS = New System.Windows.Forms.CheckBox
        Me.optSector = New System.Windows.Forms.RadioButton
        Me.optGoal = New System.Windows.Forms.RadioButton
        Me.optCF = New System.Windows.Forms.RadioButton
        Me.optSource = New System.Windows.Forms.RadioButton
        Me.optTheme = New System.Windows.Forms.RadioButton
        Me.optInstitution = New System.Windows.Forms.RadioButton
        Me.optConvention = New System.Windows.Forms.RadioButton
        Me.chkGoal = New System.Windows.Forms.CheckBox
        Me.chkCF = New System.Windows.Forms.CheckBox
        Me.chkTheme = New System.Windows.Forms.CheckBox
        Me.chkSource = New System.Windows.Forms.CheckBox
        Me.chkInstitution = New System.Windows.Forms.CheckBox
        Me.chkConvention = New System.Windows.Forms.CheckBox
        Me.lblSelectIndicatorsBy = New System.Windows.Forms.Label
        Me.tbDataView = New RTLTabPage
        Me.PnlDV = New RTLPanel
        Me.lblDVAltClr = New System.Windows.Forms.Label
        Me.chkDVAltClr = New System.Windows.Forms.CheckBox
        Me.lblColumnArrangement = New System.Windows.Forms.Label
        Me.pnlDataView = New RTLPanel
        Me.PnlSel = New RTLPanel
        Me.lstDVSel = New RTLListView
        Me.pnlselGrad1 = New RTLPanel
        Me.PnlSelTop = New RTLPanel
        Me.btnDVRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblDVSelHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.lblSortSep = New System.Windows.Forms.Label
        Me.btnDvdown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnDVUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.PnlAvl = New RTLPanel
        Me.lstDVAvl = New RTLListView
        Me.pnlAvlGrad1 = New RTLPanel
        Me.PnlAvlTop = New RTLPanel
        Me.lblAvlHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnDVSelect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnDVSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.tbMap = New RTLTabPage
        Me.PnlMap = New RTLPanel
        Me.btnSmooth = New System.Windows.Forms.Button
        Me.lblMapClr4Fill = New System.Windows.Forms.Label
        Me.lblMapClr3Fill = New System.Windows.Forms.Label
        Me.lblMapClr2Fill = New System.Windows.Forms.Label
        Me.lblMapClr1Fill = New System.Windows.Forms.Label
        Me.lblMapDefClrs = New System.Windows.Forms.Label
        Me.tbSound = New RTLTabPage
        Me.pnlSound = New RTLPanel
        Me.btnPlay = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.bntSoundsBrowse = New System.Windows.Forms.Button
        Me.cmbSounds = New System.Windows.Forms.ComboBox
        Me.lblSound = New System.Windows.Forms.Label
        Me.tbModule = New System.Windows.Forms.TabPage
        Me.pnlModule = New RTLPanel
        Me.chkDataExchange = New System.Windows.Forms.CheckBox
        Me.chkGallery = New System.Windows.Forms.CheckBox
        Me.chkUsers = New System.Windows.Forms.CheckBox
        Me.chkCustomize = New System.Windows.Forms.CheckBox
        Me.chkLanguage = New System.Windows.Forms.CheckBox
        Me.chkMapping = New System.Windows.Forms.CheckBox
        Me.chkTemplate = New System.Windows.Forms.CheckBox
        Me.chkDataEntry = New System.Windows.Forms.CheckBox
        Me.chkTools = New System.Windows.Forms.CheckBox
        Me.chkReports = New System.Windows.Forms.CheckBox
        Me.chkMetadata = New System.Windows.Forms.CheckBox
        Me.Tabs.SuspendLayout()
        Me.tbGeneral.SuspendLayout()
        Me.pnlGeneral.SuspendLayout()
        Me.tbLanguage.SuspendLayout()
        Me.pnlLanguage.SuspendLayout()
        CType(Me.cmbFontSize1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbIndicator.SuspendLayout()
        Me.pnlTvwSelection.SuspendLayout()
        Me.tbDataView.SuspendLayout()
        Me.PnlDV.SuspendLayout()
        Me.pnlDataView.SuspendLayout()
        Me.PnlSel.SuspendLayout()
        Me.PnlSelTop.SuspendLayout()
        Me.PnlAvl.SuspendLayout()
        Me.PnlAvlTop.SuspendLayout()
        Me.tbMap.SuspendLayout()
        Me.PnlMap.SuspendLayout()
        Me.tbSound.SuspendLayout()
        Me.pnlSound.SuspendLayout()
        Me.tbModule.SuspendLayout()
        Me.pnlModule.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(311, 392)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(232, 392)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "&OK"
        '
        'cmdApply
        '
        Me.cmdApply.Enabled = False
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdApply.Location = New System.Drawing.Point(390, 392)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(73, 21)
        Me.cmdApply.TabIndex = 12
        Me.cmdApply.Text = "&Apply"
        '
        'Tabs
        '
        Me.Tabs.Controls.Add(Me.tbGeneral)
        Me.Tabs.Controls.Add(Me.tbLanguage)
        Me.Tabs.Controls.Add(Me.tbIndicator)
        Me.Tabs.Controls.Add(Me.tbDataView)
        Me.Tabs.Controls.Add(Me.tbMap)
        Me.Tabs.Controls.Add(Me.tbSound)
        Me.Tabs.Controls.Add(Me.tbModule)
        Me.Tabs.Location = New System.Drawing.Point(15, 7)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(449, 377)
        Me.Tabs.TabIndex = 9
        '
        'tbGeneral
        '
        Me.tbGeneral.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.tbGeneral.Controls.Add(Me.pnlGeneral)
        Me.tbGeneral.Location = New System.Drawing.Point(4, 23)
        Me.tbGeneral.Name = "tbGeneral"
        Me.tbGeneral.Size = New System.Drawing.Size(441, 350)
        Me.tbGeneral.TabIndex = 0
        Me.tbGeneral.Text = "#General"
        '
        'pnlGeneral
        '
        Me.pnlGeneral.Controls.Add(Me.txtPagesize)
        Me.pnlGeneral.Controls.Add(Me.lblGlobalColor)
        Me.pnlGeneral.Controls.Add(Me.txtProductPath)
        Me.pnlGeneral.Controls.Add(Me.txtProductName)
        Me.pnlGeneral.Controls.Add(Me.lblProductName)
        Me.pnlGeneral.Controls.Add(Me.lblProductPath)
        Me.pnlGeneral.Controls.Add(Me.chkAutoSelectFilter)
        Me.pnlGeneral.Controls.Add(Me.chkAreaTree)
        Me.pnlGeneral.Controls.Add(Me.chkGlobalColor)
        Me.pnlGeneral.Controls.Add(Me.chkPaging)
        Me.pnlGeneral.Controls.Add(Me.chkBigToolBar)
        Me.pnlGeneral.Controls.Add(Me.chkClassicView)
        Me.pnlGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGeneral.Location = New System.Drawing.Point(0, 0)
        Me.pnlGeneral.Name = "pnlGeneral"
        Me.pnlGeneral.Size = New System.Drawing.Size(441, 350)
        Me.pnlGeneral.TabIndex = 0
        '
        'txtPagesize
        '
        Me.txtPagesize.Enabled = False
        Me.txtPagesize.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPagesize.Location = New System.Drawing.Point(232, 201)
        Me.txtPagesize.MaxLength = 3
        Me.txtPagesize.Name = "txtPagesize"
        Me.txtPagesize.Size = New System.Drawing.Size(38, 26)
        Me.txtPagesize.TabIndex = 47
        '
        'lblGlobalColor
        '
        Me.lblGlobalColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGlobalColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGlobalColor.Location = New System.Drawing.Point(203, 183)
        Me.lblGlobalColor.Name = "lblGlobalColor"
        Me.lblGlobalColor.Size = New System.Drawing.Size(16, 13)
        Me.lblGlobalColor.TabIndex = 45
        '
        'txtProductPath
        '
        Me.txtProductPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductPath.Location = New System.Drawing.Point(13, 38)
        Me.txtProductPath.Name = "txtProductPath"
        Me.txtProductPath.Size = New System.Drawing.Size(400, 26)
        Me.txtProductPath.TabIndex = 49
        '
        'txtProductName
        '
        Me.txtProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductName.Location = New System.Drawing.Point(13, 93)
        Me.txtProductName.Name = "txtProductName"
        Me.txtProductName.Size = New System.Drawing.Size(400, 26)
        Me.txtProductName.TabIndex = 51
        '
        'lblProductName
        '
        Me.lblProductName.AutoSize = True
        Me.lblProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductName.Location = New System.Drawing.Point(13, 70)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(123, 20)
        Me.lblProductName.TabIndex = 50
        Me.lblProductName.Text = "# Product Name"
        '
        'lblProductPath
        '
        Me.lblProductPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProductPath.AutoSize = True
        Me.lblProductPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductPath.Location = New System.Drawing.Point(13, 14)
        Me.lblProductPath.Name = "lblProductPath"
        Me.lblProductPath.Size = New System.Drawing.Size(114, 20)
        Me.lblProductPath.TabIndex = 48
        Me.lblProductPath.Text = "# Product Path"
        '
        'chkAutoSelectFilter
        '
        Me.chkAutoSelectFilter.AutoSize = True
        Me.chkAutoSelectFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutoSelectFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoSelectFilter.Location = New System.Drawing.Point(13, 129)
        Me.chkAutoSelectFilter.Name = "chkAutoSelectFilter"
        Me.chkAutoSelectFilter.Size = New System.Drawing.Size(216, 25)
        Me.chkAutoSelectFilter.TabIndex = 59
        Me.chkAutoSelectFilter.Text = "#Auto Select filter options"
        '
        'chkAreaTree
        '
        Me.chkAreaTree.AutoSize = True
        Me.chkAreaTree.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAreaTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAreaTree.Location = New System.Drawing.Point(13, 153)
        Me.chkAreaTree.Name = "chkAreaTree"
        Me.chkAreaTree.Size = New System.Drawing.Size(241, 25)
        Me.chkAreaTree.TabIndex = 52
        Me.chkAreaTree.Text = "# Area tree sorted by Area ID"
        '
        'chkGlobalColor
        '
        Me.chkGlobalColor.AutoSize = True
        Me.chkGlobalColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGlobalColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGlobalColor.Location = New System.Drawing.Point(13, 177)
        Me.chkGlobalColor.Name = "chkGlobalColor"
        Me.chkGlobalColor.Size = New System.Drawing.Size(130, 25)
        Me.chkGlobalColor.TabIndex = 60
        Me.chkGlobalColor.Text = "#Global Color"
        '
        'chkPaging
        '
        Me.chkPaging.AutoSize = True
        Me.chkPaging.Enabled = False
        Me.chkPaging.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPaging.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPaging.Location = New System.Drawing.Point(13, 201)
        Me.chkPaging.Name = "chkPaging"
        Me.chkPaging.Size = New System.Drawing.Size(213, 25)
        Me.chkPaging.TabIndex = 46
        Me.chkPaging.Text = "# Paging / Lines per page"
        '
        'chkBigToolBar
        '
        Me.chkBigToolBar.AutoSize = True
        Me.chkBigToolBar.CausesValidation = False
        Me.chkBigToolBar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBigToolBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBigToolBar.Location = New System.Drawing.Point(13, 274)
        Me.chkBigToolBar.Name = "chkBigToolBar"
        Me.chkBigToolBar.Size = New System.Drawing.Size(129, 25)
        Me.chkBigToolBar.TabIndex = 57
        Me.chkBigToolBar.Text = "# Big ToolBar"
        Me.chkBigToolBar.Visible = False
        '
        'chkClassicView
        '
        Me.chkClassicView.AutoSize = True
        Me.chkClassicView.Enabled = False
        Me.chkClassicView.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkClassicView.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClassicView.Location = New System.Drawing.Point(13, 226)
        Me.chkClassicView.Name = "chkClassicView"
        Me.chkClassicView.Size = New System.Drawing.Size(179, 25)
        Me.chkClassicView.TabIndex = 58
        Me.chkClassicView.Text = "# Show Classic View"
        '
        'tbLanguage
        '
        Me.tbLanguage.Controls.Add(Me.pnlLanguage)
        Me.tbLanguage.Location = New System.Drawing.Point(4, 23)
        Me.tbLanguage.Name = "tbLanguage"
        Me.tbLanguage.Size = New System.Drawing.Size(441, 350)
        Me.tbLanguage.TabIndex = 1
        Me.tbLanguage.Text = "#Language"
        Me.tbLanguage.Visible = False
        '
        'pnlLanguage
        '
        Me.pnlLanguage.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.pnlLanguage.Controls.Add(Me.btnBrowseLngFile)
        Me.pnlLanguage.Controls.Add(Me.lblDatabaseLanguage)
        Me.pnlLanguage.Controls.Add(Me.cmbDatabaseLanguage)
        Me.pnlLanguage.Controls.Add(Me.cmbFontSize1)
        Me.pnlLanguage.Controls.Add(Me.cmbFontStyle)
        Me.pnlLanguage.Controls.Add(Me.cmbFontName)
        Me.pnlLanguage.Controls.Add(Me.lblInterfaceLanguage)
        Me.pnlLanguage.Controls.Add(Me.cmbLanguages)
        Me.pnlLanguage.Controls.Add(Me.lblLanguageName)
        Me.pnlLanguage.Controls.Add(Me.lblFontName)
        Me.pnlLanguage.Controls.Add(Me.lblFontStyle)
        Me.pnlLanguage.Controls.Add(Me.lblFontSize)
        Me.pnlLanguage.Location = New System.Drawing.Point(0, 0)
        Me.pnlLanguage.Name = "pnlLanguage"
        Me.pnlLanguage.Size = New System.Drawing.Size(448, 408)
        Me.pnlLanguage.TabIndex = 19
        '
        'btnBrowseLngFile
        '
        Me.btnBrowseLngFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseLngFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseLngFile.Location = New System.Drawing.Point(408, 60)
        Me.btnBrowseLngFile.Name = "btnBrowseLngFile"
        Me.btnBrowseLngFile.Size = New System.Drawing.Size(26, 23)
        Me.btnBrowseLngFile.TabIndex = 66
        Me.btnBrowseLngFile.Text = "..."
        '
        'lblDatabaseLanguage
        '
        Me.lblDatabaseLanguage.AutoSize = True
        Me.lblDatabaseLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabaseLanguage.Location = New System.Drawing.Point(13, 261)
        Me.lblDatabaseLanguage.Name = "lblDatabaseLanguage"
        Me.lblDatabaseLanguage.Size = New System.Drawing.Size(133, 13)
        Me.lblDatabaseLanguage.TabIndex = 64
        Me.lblDatabaseLanguage.Text = "# Database Language"
        Me.lblDatabaseLanguage.Visible = False
        '
        'cmbDatabaseLanguage
        '
        Me.cmbDatabaseLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabaseLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDatabaseLanguage.ItemHeight = 13
        Me.cmbDatabaseLanguage.Location = New System.Drawing.Point(13, 282)
        Me.cmbDatabaseLanguage.Name = "cmbDatabaseLanguage"
        Me.cmbDatabaseLanguage.Size = New System.Drawing.Size(408, 21)
        Me.cmbDatabaseLanguage.TabIndex = 65
        Me.cmbDatabaseLanguage.Visible = False
        '
        'cmbFontSize1
        '
        Me.cmbFontSize1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.cmbFontSize1.Location = New System.Drawing.Point(13, 227)
        Me.cmbFontSize1.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.cmbFontSize1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.cmbFontSize1.Name = "cmbFontSize1"
        Me.cmbFontSize1.Size = New System.Drawing.Size(48, 21)
        Me.cmbFontSize1.TabIndex = 63
        Me.cmbFontSize1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.cmbFontSize1.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'cmbFontStyle
        '
        Me.cmbFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontStyle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFontStyle.Location = New System.Drawing.Point(13, 172)
        Me.cmbFontStyle.Name = "cmbFontStyle"
        Me.cmbFontStyle.Size = New System.Drawing.Size(171, 22)
        Me.cmbFontStyle.TabIndex = 62
        '
        'cmbFontName
        '
        Me.cmbFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFontName.Location = New System.Drawing.Point(13, 117)
        Me.cmbFontName.Name = "cmbFontName"
        Me.cmbFontName.Size = New System.Drawing.Size(171, 22)
        Me.cmbFontName.TabIndex = 61
        '
        'lblInterfaceLanguage
        '
        Me.lblInterfaceLanguage.AutoSize = True
        Me.lblInterfaceLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterfaceLanguage.Location = New System.Drawing.Point(13, 12)
        Me.lblInterfaceLanguage.Name = "lblInterfaceLanguage"
        Me.lblInterfaceLanguage.Size = New System.Drawing.Size(130, 13)
        Me.lblInterfaceLanguage.TabIndex = 60
        Me.lblInterfaceLanguage.Text = "# Interface Language"
        '
        'cmbLanguages
        '
        Me.cmbLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguages.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLanguages.Location = New System.Drawing.Point(13, 62)
        Me.cmbLanguages.Name = "cmbLanguages"
        Me.cmbLanguages.Size = New System.Drawing.Size(387, 22)
        Me.cmbLanguages.TabIndex = 9
        '
        'lblLanguageName
        '
        Me.lblLanguageName.AutoSize = True
        Me.lblLanguageName.BackColor = System.Drawing.Color.Transparent
        Me.lblLanguageName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLanguageName.Location = New System.Drawing.Point(13, 40)
        Me.lblLanguageName.Name = "lblLanguageName"
        Me.lblLanguageName.Size = New System.Drawing.Size(42, 13)
        Me.lblLanguageName.TabIndex = 10
        Me.lblLanguageName.Text = "#Name"
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.BackColor = System.Drawing.Color.Transparent
        Me.lblFontName.Location = New System.Drawing.Point(13, 95)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(34, 14)
        Me.lblFontName.TabIndex = 15
        Me.lblFontName.Text = "#Font"
        '
        'lblFontStyle
        '
        Me.lblFontStyle.AutoSize = True
        Me.lblFontStyle.BackColor = System.Drawing.Color.Transparent
        Me.lblFontStyle.Location = New System.Drawing.Point(13, 150)
        Me.lblFontStyle.Name = "lblFontStyle"
        Me.lblFontStyle.Size = New System.Drawing.Size(37, 14)
        Me.lblFontStyle.TabIndex = 16
        Me.lblFontStyle.Text = "#Style"
        '
        'lblFontSize
        '
        Me.lblFontSize.AutoSize = True
        Me.lblFontSize.BackColor = System.Drawing.Color.Transparent
        Me.lblFontSize.Location = New System.Drawing.Point(13, 205)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Size = New System.Drawing.Size(34, 14)
        Me.lblFontSize.TabIndex = 17
        Me.lblFontSize.Text = "#Size"
        '
        'tbIndicator
        '
        Me.tbIndicator.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.tbIndicator.Controls.Add(Me.pnlTvwSelection)
        Me.tbIndicator.Location = New System.Drawing.Point(4, 22)
        Me.tbIndicator.Name = "tbIndicator"
        Me.tbIndicator.Size = New System.Drawing.Size(441, 351)
        Me.tbIndicator.TabIndex = 4
        Me.tbIndicator.Text = "#Indicator"
        Me.tbIndicator.Visible = False
        '
        'pnlTvwSelection
        '
        Me.pnlTvwSelection.Controls.Add(Me.chkSector)
        Me.pnlTvwSelection.Controls.Add(Me.chkShowIUS)
        Me.pnlTvwSelection.Controls.Add(Me.optSector)
        Me.pnlTvwSelection.Controls.Add(Me.optGoal)
        Me.pnlTvwSelection.Controls.Add(Me.optCF)
        Me.pnlTvwSelection.Controls.Add(Me.optSource)
        Me.pnlTvwSelection.Controls.Add(Me.optTheme)
        Me.pnlTvwSelection.Controls.Add(Me.optInstitution)
        Me.pnlTvwSelection.Controls.Add(Me.optConvention)
        Me.pnlTvwSelection.Controls.Add(Me.chkGoal)
        Me.pnlTvwSelection.Controls.Add(Me.chkCF)
        Me.pnlTvwSelection.Controls.Add(Me.chkTheme)
        Me.pnlTvwSelection.Controls.Add(Me.chkSource)
        Me.pnlTvwSelection.Controls.Add(Me.chkInstitution)
        Me.pnlTvwSelection.Controls.Add(Me.chkConvention)
        Me.pnlTvwSelection.Controls.Add(Me.lblSelectIndicatorsBy)
        Me.pnlTvwSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTvwSelection.Location = New System.Drawing.Point(0, 0)
        Me.pnlTvwSelection.Name = "pnlTvwSelection"
        Me.pnlTvwSelection.Size = New System.Drawing.Size(441, 351)
        Me.pnlTvwSelection.TabIndex = 1
        '
        'chkSector
        '
        Me.chkSector.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSector.Location = New System.Drawing.Point(43, 33)
        Me.chkSector.Name = "chkSector"
        Me.chkSector.Size = New System.Drawing.Size(389, 16)
        Me.chkSector.TabIndex = 1
        Me.chkSector.Text = "#Sector"
        '
        'chkShowIUS
        '
        Me.chkShowIUS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkShowIUS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowIUS.Location = New System.Drawing.Point(13, 214)
        Me.chkShowIUS.Name = "chkShowIUS"
        Me.chkShowIUS.Size = New System.Drawing.Size(419, 24)
        Me.chkShowIUS.TabIndex = 60
        Me.chkShowIUS.Text = "# Show Unit and Subgroups"
        '
        'optSector
        '
        Me.optSector.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSector.Location = New System.Drawing.Point(13, 33)
        Me.optSector.Name = "optSector"
        Me.optSector.Size = New System.Drawing.Size(14, 16)
        Me.optSector.TabIndex = 0
        Me.optSector.Tag = "0"
        '
        'optGoal
        '
        Me.optGoal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optGoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGoal.Location = New System.Drawing.Point(13, 56)
        Me.optGoal.Name = "optGoal"
        Me.optGoal.Size = New System.Drawing.Size(14, 16)
        Me.optGoal.TabIndex = 2
        Me.optGoal.Tag = "1"
        '
        'optCF
        '
        Me.optCF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCF.Location = New System.Drawing.Point(13, 80)
        Me.optCF.Name = "optCF"
        Me.optCF.Size = New System.Drawing.Size(14, 16)
        Me.optCF.TabIndex = 4
        Me.optCF.Tag = "2"
        '
        'optSource
        '
        Me.optSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSource.Location = New System.Drawing.Point(13, 128)
        Me.optSource.Name = "optSource"
        Me.optSource.Size = New System.Drawing.Size(14, 16)
        Me.optSource.TabIndex = 8
        Me.optSource.Tag = "4"
        '
        'optTheme
        '
        Me.optTheme.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optTheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTheme.Location = New System.Drawing.Point(13, 104)
        Me.optTheme.Name = "optTheme"
        Me.optTheme.Size = New System.Drawing.Size(14, 16)
        Me.optTheme.TabIndex = 6
        Me.optTheme.Tag = "3"
        '
        'optInstitution
        '
        Me.optInstitution.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optInstitution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInstitution.Location = New System.Drawing.Point(13, 152)
        Me.optInstitution.Name = "optInstitution"
        Me.optInstitution.Size = New System.Drawing.Size(14, 16)
        Me.optInstitution.TabIndex = 10
        Me.optInstitution.Tag = "5"
        '
        'optConvention
        '
        Me.optConvention.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optConvention.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConvention.Location = New System.Drawing.Point(13, 176)
        Me.optConvention.Name = "optConvention"
        Me.optConvention.Size = New System.Drawing.Size(14, 16)
        Me.optConvention.TabIndex = 12
        Me.optConvention.Tag = "6"
        '
        'chkGoal
        '
        Me.chkGoal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGoal.Location = New System.Drawing.Point(42, 56)
        Me.chkGoal.Name = "chkGoal"
        Me.chkGoal.Size = New System.Drawing.Size(390, 16)
        Me.chkGoal.TabIndex = 3
        Me.chkGoal.Text = "#Goal"
        '
        'chkCF
        '
        Me.chkCF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCF.Location = New System.Drawing.Point(43, 80)
        Me.chkCF.Name = "chkCF"
        Me.chkCF.Size = New System.Drawing.Size(389, 16)
        Me.chkCF.TabIndex = 5
        Me.chkCF.Text = "#Conceptual Framework"
        '
        'chkTheme
        '
        Me.chkTheme.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTheme.Location = New System.Drawing.Point(43, 104)
        Me.chkTheme.Name = "chkTheme"
        Me.chkTheme.Size = New System.Drawing.Size(389, 16)
        Me.chkTheme.TabIndex = 7
        Me.chkTheme.Text = "#Theme"
        '
        'chkSource
        '
        Me.chkSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSource.Location = New System.Drawing.Point(43, 128)
        Me.chkSource.Name = "chkSource"
        Me.chkSource.Size = New System.Drawing.Size(389, 16)
        Me.chkSource.TabIndex = 9
        Me.chkSource.Text = "#Source"
        '
        'chkInstitution
        '
        Me.chkInstitution.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkInstitution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInstitution.Location = New System.Drawing.Point(43, 152)
        Me.chkInstitution.Name = "chkInstitution"
        Me.chkInstitution.Size = New System.Drawing.Size(389, 16)
        Me.chkInstitution.TabIndex = 11
        Me.chkInstitution.Text = "#Institution"
        '
        'chkConvention
        '
        Me.chkConvention.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkConvention.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvention.Location = New System.Drawing.Point(43, 176)
        Me.chkConvention.Name = "chkConvention"
        Me.chkConvention.Size = New System.Drawing.Size(389, 16)
        Me.chkConvention.TabIndex = 13
        Me.chkConvention.Text = "#Convention"
        '
        'lblSelectIndicatorsBy
        '
        Me.lblSelectIndicatorsBy.AutoSize = True
        Me.lblSelectIndicatorsBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectIndicatorsBy.Location = New System.Drawing.Point(13, 12)
        Me.lblSelectIndicatorsBy.Name = "lblSelectIndicatorsBy"
        Me.lblSelectIndicatorsBy.Size = New System.Drawing.Size(133, 13)
        Me.lblSelectIndicatorsBy.TabIndex = 59
        Me.lblSelectIndicatorsBy.Text = "# Select Indicators By"
        '
        'tbDataView
        '
        Me.tbDataView.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.tbDataView.Controls.Add(Me.PnlDV)
        Me.tbDataView.Location = New System.Drawing.Point(4, 22)
        Me.tbDataView.Name = "tbDataView"
        Me.tbDataView.Size = New System.Drawing.Size(441, 351)
        Me.tbDataView.TabIndex = 2
        Me.tbDataView.Text = "#DataView"
        Me.tbDataView.Visible = False
        '
        'PnlDV
        '
        Me.PnlDV.AllowDrop = True
        Me.PnlDV.Controls.Add(Me.lblDVAltClr)
        Me.PnlDV.Controls.Add(Me.chkDVAltClr)
        Me.PnlDV.Controls.Add(Me.lblColumnArrangement)
        Me.PnlDV.Controls.Add(Me.pnlDataView)
        Me.PnlDV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlDV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PnlDV.Location = New System.Drawing.Point(0, 0)
        Me.PnlDV.Name = "PnlDV"
        Me.PnlDV.Size = New System.Drawing.Size(441, 351)
        Me.PnlDV.TabIndex = 0
        '
        'lblDVAltClr
        '
        Me.lblDVAltClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDVAltClr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDVAltClr.Location = New System.Drawing.Point(325, 269)
        Me.lblDVAltClr.Name = "lblDVAltClr"
        Me.lblDVAltClr.Size = New System.Drawing.Size(16, 13)
        Me.lblDVAltClr.TabIndex = 21
        '
        'chkDVAltClr
        '
        Me.chkDVAltClr.AutoSize = True
        Me.chkDVAltClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDVAltClr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDVAltClr.Location = New System.Drawing.Point(13, 264)
        Me.chkDVAltClr.Name = "chkDVAltClr"
        Me.chkDVAltClr.Size = New System.Drawing.Size(163, 18)
        Me.chkDVAltClr.TabIndex = 20
        Me.chkDVAltClr.Text = "# Data View Alternate Color"
        '
        'lblColumnArrangement
        '
        Me.lblColumnArrangement.AutoSize = True
        Me.lblColumnArrangement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblColumnArrangement.Location = New System.Drawing.Point(13, 13)
        Me.lblColumnArrangement.Name = "lblColumnArrangement"
        Me.lblColumnArrangement.Size = New System.Drawing.Size(141, 13)
        Me.lblColumnArrangement.TabIndex = 1
        Me.lblColumnArrangement.Text = "# Column Arrangements"
        '
        'pnlDataView
        '
        Me.pnlDataView.Controls.Add(Me.PnlSel)
        Me.pnlDataView.Location = New System.Drawing.Point(13, 40)
        Me.pnlDataView.Name = "pnlDataView"
        Me.pnlDataView.Size = New System.Drawing.Size(403, 216)
        Me.pnlDataView.TabIndex = 1
        '
        'PnlSel
        '
        Me.PnlSel.Controls.Add(Me.lstDVSel)
        Me.PnlSel.Controls.Add(Me.pnlselGrad1)
        Me.PnlSel.Controls.Add(Me.PnlSelTop)
        Me.PnlSel.Controls.Add(Me.Splitter1)
        Me.PnlSel.Controls.Add(Me.PnlAvl)
        Me.PnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlSel.Location = New System.Drawing.Point(0, 0)
        Me.PnlSel.Name = "PnlSel"
        Me.PnlSel.Size = New System.Drawing.Size(403, 216)
        Me.PnlSel.TabIndex = 2
        '
        'lstDVSel
        '
        Me.lstDVSel.AllowDrop = True
        Me.lstDVSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDVSel.FullRowSelect = True
        Me.lstDVSel.Location = New System.Drawing.Point(204, 26)
        Me.lstDVSel.Name = "lstDVSel"
        Me.lstDVSel.Size = New System.Drawing.Size(199, 190)
        Me.lstDVSel.TabIndex = 7
        Me.lstDVSel.UseCompatibleStateImageBehavior = False
        Me.lstDVSel.View = System.Windows.Forms.View.List
        '
        'pnlselGrad1
        '
        Me.pnlselGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlselGrad1.Location = New System.Drawing.Point(204, 25)
        Me.pnlselGrad1.Name = "pnlselGrad1"
        Me.pnlselGrad1.Size = New System.Drawing.Size(199, 1)
        Me.pnlselGrad1.TabIndex = 6
        '
        'PnlSelTop
        '
        Me.PnlSelTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(79, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(172, Byte), Integer))
        Me.PnlSelTop.Controls.Add(Me.btnDVRemove)
        Me.PnlSelTop.Controls.Add(Me.lblDVSelHeader)
        Me.PnlSelTop.Controls.Add(Me.lblSortSep)
        Me.PnlSelTop.Controls.Add(Me.btnDvdown)
        Me.PnlSelTop.Controls.Add(Me.btnDVUp)
        Me.PnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlSelTop.Location = New System.Drawing.Point(204, 0)
        Me.PnlSelTop.Name = "PnlSelTop"
        Me.PnlSelTop.Size = New System.Drawing.Size(199, 25)
        Me.PnlSelTop.TabIndex = 5
        '
        'btnDVRemove
        '
        Me.btnDVRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDVRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnDVRemove.BackColor1 = System.Drawing.Color.Transparent
        Me.btnDVRemove.BackColor2 = System.Drawing.Color.Transparent
        Me.btnDVRemove.BorderHover = True
        Me.btnDVRemove.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnDVRemove.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnDVRemove.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnDVRemove.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnDVRemove.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnDVRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDVRemove.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnDVRemove.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDVRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDVRemove.Location = New System.Drawing.Point(126, 3)
        Me.btnDVRemove.Name = "btnDVRemove"
        Me.btnDVRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnDVRemove.TabIndex = 46
        '
        'lblDVSelHeader
        '
        Me.lblDVSelHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblDVSelHeader.Name = "lblDVSelHeader"
        Me.lblDVSelHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblDVSelHeader.TabIndex = 53
        '
        'lblSortSep
        '
        Me.lblSortSep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSortSep.AutoSize = True
        Me.lblSortSep.Location = New System.Drawing.Point(145, 5)
        Me.lblSortSep.Name = "lblSortSep"
        Me.lblSortSep.Size = New System.Drawing.Size(9, 14)
        Me.lblSortSep.TabIndex = 47
        Me.lblSortSep.Text = "|"
        '
        'btnDvdown
        '
        Me.btnDvdown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDvdown.BackColor = System.Drawing.Color.Transparent
        Me.btnDvdown.BackColor1 = System.Drawing.Color.Transparent
        Me.btnDvdown.BackColor2 = System.Drawing.Color.Transparent
        Me.btnDvdown.BorderHover = True
        Me.btnDvdown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnDvdown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnDvdown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnDvdown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnDvdown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnDvdown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDvdown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnDvdown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDvdown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDvdown.Location = New System.Drawing.Point(173, 4)
        Me.btnDvdown.Name = "btnDvdown"
        Me.btnDvdown.Size = New System.Drawing.Size(20, 20)
        Me.btnDvdown.TabIndex = 45
        '
        'btnDVUp
        '
        Me.btnDVUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDVUp.BackColor = System.Drawing.Color.Transparent
        Me.btnDVUp.BackColor1 = System.Drawing.Color.Transparent
        Me.btnDVUp.BackColor2 = System.Drawing.Color.Transparent
        Me.btnDVUp.BorderHover = True
        Me.btnDVUp.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnDVUp.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnDVUp.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnDVUp.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnDVUp.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnDVUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDVUp.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnDVUp.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDVUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDVUp.Location = New System.Drawing.Point(157, 4)
        Me.btnDVUp.Name = "btnDVUp"
        Me.btnDVUp.Size = New System.Drawing.Size(20, 20)
        Me.btnDVUp.TabIndex = 44
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(200, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 216)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'PnlAvl
        '
        Me.PnlAvl.Controls.Add(Me.lstDVAvl)
        Me.PnlAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.PnlAvl.Controls.Add(Me.PnlAvlTop)
        Me.PnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.PnlAvl.Location = New System.Drawing.Point(0, 0)
        Me.PnlAvl.Name = "PnlAvl"
        Me.PnlAvl.Size = New System.Drawing.Size(200, 216)
        Me.PnlAvl.TabIndex = 3
        '
        'lstDVAvl
        '
        Me.lstDVAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDVAvl.FullRowSelect = True
        Me.lstDVAvl.Location = New System.Drawing.Point(0, 26)
        Me.lstDVAvl.Name = "lstDVAvl"
        Me.lstDVAvl.Size = New System.Drawing.Size(200, 190)
        Me.lstDVAvl.TabIndex = 6
        Me.lstDVAvl.UseCompatibleStateImageBehavior = False
        Me.lstDVAvl.View = System.Windows.Forms.View.List
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 25)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(200, 1)
        Me.pnlAvlGrad1.TabIndex = 5
        '
        'PnlAvlTop
        '
        Me.PnlAvlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(79, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(172, Byte), Integer))
        Me.PnlAvlTop.Controls.Add(Me.lblAvlHeader)
        Me.PnlAvlTop.Controls.Add(Me.btnDVSelect)
        Me.PnlAvlTop.Controls.Add(Me.btnDVSelectAll)
        Me.PnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlAvlTop.Name = "PnlAvlTop"
        Me.PnlAvlTop.Size = New System.Drawing.Size(200, 25)
        Me.PnlAvlTop.TabIndex = 4
        '
        'lblAvlHeader
        '
        Me.lblAvlHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblAvlHeader.Name = "lblAvlHeader"
        Me.lblAvlHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblAvlHeader.TabIndex = 43
        '
        'btnDVSelect
        '
        Me.btnDVSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDVSelect.BackColor = System.Drawing.Color.Transparent
        Me.btnDVSelect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnDVSelect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnDVSelect.BorderHover = True
        Me.btnDVSelect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnDVSelect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnDVSelect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnDVSelect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnDVSelect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnDVSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDVSelect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnDVSelect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDVSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDVSelect.Location = New System.Drawing.Point(153, 3)
        Me.btnDVSelect.Name = "btnDVSelect"
        Me.btnDVSelect.Size = New System.Drawing.Size(20, 20)
        Me.btnDVSelect.TabIndex = 42
        '
        'btnDVSelectAll
        '
        Me.btnDVSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDVSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btnDVSelectAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnDVSelectAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnDVSelectAll.BorderHover = True
        Me.btnDVSelectAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnDVSelectAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnDVSelectAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnDVSelectAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnDVSelectAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnDVSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDVSelectAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnDVSelectAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDVSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDVSelectAll.Location = New System.Drawing.Point(175, 3)
        Me.btnDVSelectAll.Name = "btnDVSelectAll"
        Me.btnDVSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btnDVSelectAll.TabIndex = 41
        '
        'tbMap
        '
        Me.tbMap.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.tbMap.Controls.Add(Me.PnlMap)
        Me.tbMap.Location = New System.Drawing.Point(4, 22)
        Me.tbMap.Name = "tbMap"
        Me.tbMap.Size = New System.Drawing.Size(441, 351)
        Me.tbMap.TabIndex = 6
        Me.tbMap.Text = "# Map"
        '
        'PnlMap
        '
        Me.PnlMap.Controls.Add(Me.btnSmooth)
        Me.PnlMap.Controls.Add(Me.lblMapClr4Fill)
        Me.PnlMap.Controls.Add(Me.lblMapClr3Fill)
        Me.PnlMap.Controls.Add(Me.lblMapClr2Fill)
        Me.PnlMap.Controls.Add(Me.lblMapClr1Fill)
        Me.PnlMap.Controls.Add(Me.lblMapDefClrs)
        Me.PnlMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMap.Enabled = False
        Me.PnlMap.Location = New System.Drawing.Point(0, 0)
        Me.PnlMap.Name = "PnlMap"
        Me.PnlMap.Size = New System.Drawing.Size(441, 351)
        Me.PnlMap.TabIndex = 0
        '
        'btnSmooth
        '
        Me.btnSmooth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSmooth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSmooth.Location = New System.Drawing.Point(16, 56)
        Me.btnSmooth.Name = "btnSmooth"
        Me.btnSmooth.Size = New System.Drawing.Size(74, 21)
        Me.btnSmooth.TabIndex = 26
        Me.btnSmooth.Text = "&Smooth"
        '
        'lblMapClr4Fill
        '
        Me.lblMapClr4Fill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMapClr4Fill.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMapClr4Fill.Location = New System.Drawing.Point(88, 32)
        Me.lblMapClr4Fill.Name = "lblMapClr4Fill"
        Me.lblMapClr4Fill.Size = New System.Drawing.Size(16, 13)
        Me.lblMapClr4Fill.TabIndex = 25
        '
        'lblMapClr3Fill
        '
        Me.lblMapClr3Fill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMapClr3Fill.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMapClr3Fill.Location = New System.Drawing.Point(64, 32)
        Me.lblMapClr3Fill.Name = "lblMapClr3Fill"
        Me.lblMapClr3Fill.Size = New System.Drawing.Size(16, 13)
        Me.lblMapClr3Fill.TabIndex = 24
        '
        'lblMapClr2Fill
        '
        Me.lblMapClr2Fill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMapClr2Fill.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMapClr2Fill.Location = New System.Drawing.Point(40, 32)
        Me.lblMapClr2Fill.Name = "lblMapClr2Fill"
        Me.lblMapClr2Fill.Size = New System.Drawing.Size(16, 13)
        Me.lblMapClr2Fill.TabIndex = 23
        '
        'lblMapClr1Fill
        '
        Me.lblMapClr1Fill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMapClr1Fill.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMapClr1Fill.Location = New System.Drawing.Point(16, 32)
        Me.lblMapClr1Fill.Name = "lblMapClr1Fill"
        Me.lblMapClr1Fill.Size = New System.Drawing.Size(16, 13)
        Me.lblMapClr1Fill.TabIndex = 22
        '
        'lblMapDefClrs
        '
        Me.lblMapDefClrs.AutoSize = True
        Me.lblMapDefClrs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMapDefClrs.Location = New System.Drawing.Point(13, 13)
        Me.lblMapDefClrs.Name = "lblMapDefClrs"
        Me.lblMapDefClrs.Size = New System.Drawing.Size(127, 13)
        Me.lblMapDefClrs.TabIndex = 21
        Me.lblMapDefClrs.Text = "# Default Map Colors"
        '
        'tbSound
        '
        Me.tbSound.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.tbSound.Controls.Add(Me.pnlSound)
        Me.tbSound.Location = New System.Drawing.Point(4, 22)
        Me.tbSound.Name = "tbSound"
        Me.tbSound.Size = New System.Drawing.Size(441, 351)
        Me.tbSound.TabIndex = 3
        Me.tbSound.Text = "#Sound"
        Me.tbSound.Visible = False
        '
        'pnlSound
        '
        Me.pnlSound.Controls.Add(Me.btnPlay)
        Me.pnlSound.Controls.Add(Me.bntSoundsBrowse)
        Me.pnlSound.Controls.Add(Me.cmbSounds)
        Me.pnlSound.Controls.Add(Me.lblSound)
        Me.pnlSound.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSound.Enabled = False
        Me.pnlSound.Location = New System.Drawing.Point(0, 0)
        Me.pnlSound.Name = "pnlSound"
        Me.pnlSound.Size = New System.Drawing.Size(441, 351)
        Me.pnlSound.TabIndex = 0
        '
        'btnPlay
        '
        Me.btnPlay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPlay.BackColor = System.Drawing.Color.Transparent
        Me.btnPlay.BackColor1 = System.Drawing.Color.Transparent
        Me.btnPlay.BackColor2 = System.Drawing.Color.Transparent
        Me.btnPlay.BorderHover = True
        Me.btnPlay.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnPlay.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnPlay.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnPlay.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnPlay.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnPlay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPlay.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnPlay.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnPlay.Image = CType(resources.GetObject("btnPlay.Image"), System.Drawing.Image)
        Me.btnPlay.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnPlay.Location = New System.Drawing.Point(383, 30)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(20, 20)
        Me.btnPlay.TabIndex = 45
        '
        'bntSoundsBrowse
        '
        Me.bntSoundsBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bntSoundsBrowse.Location = New System.Drawing.Point(407, 30)
        Me.bntSoundsBrowse.Name = "bntSoundsBrowse"
        Me.bntSoundsBrowse.Size = New System.Drawing.Size(26, 23)
        Me.bntSoundsBrowse.TabIndex = 43
        Me.bntSoundsBrowse.Text = "..."
        '
        'cmbSounds
        '
        Me.cmbSounds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSounds.Location = New System.Drawing.Point(13, 32)
        Me.cmbSounds.Name = "cmbSounds"
        Me.cmbSounds.Size = New System.Drawing.Size(365, 22)
        Me.cmbSounds.TabIndex = 42
        '
        'lblSound
        '
        Me.lblSound.AutoSize = True
        Me.lblSound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSound.Location = New System.Drawing.Point(13, 13)
        Me.lblSound.Name = "lblSound"
        Me.lblSound.Size = New System.Drawing.Size(55, 13)
        Me.lblSound.TabIndex = 44
        Me.lblSound.Text = "# Sound"
        '
        'tbModule
        '
        Me.tbModule.Controls.Add(Me.pnlModule)
        Me.tbModule.Location = New System.Drawing.Point(4, 22)
        Me.tbModule.Name = "tbModule"
        Me.tbModule.Size = New System.Drawing.Size(441, 351)
        Me.tbModule.TabIndex = 7
        Me.tbModule.Text = "#Module"
        '
        'pnlModule
        '
        Me.pnlModule.BackColor = System.Drawing.Color.White
        Me.pnlModule.Controls.Add(Me.chkDataExchange)
        Me.pnlModule.Controls.Add(Me.chkGallery)
        Me.pnlModule.Controls.Add(Me.chkUsers)
        Me.pnlModule.Controls.Add(Me.chkCustomize)
        Me.pnlModule.Controls.Add(Me.chkLanguage)
        Me.pnlModule.Controls.Add(Me.chkMapping)
        Me.pnlModule.Controls.Add(Me.chkTemplate)
        Me.pnlModule.Controls.Add(Me.chkDataEntry)
        Me.pnlModule.Controls.Add(Me.chkTools)
        Me.pnlModule.Controls.Add(Me.chkReports)
        Me.pnlModule.Controls.Add(Me.chkMetadata)
        Me.pnlModule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlModule.Location = New System.Drawing.Point(0, 0)
        Me.pnlModule.Name = "pnlModule"
        Me.pnlModule.Size = New System.Drawing.Size(441, 351)
        Me.pnlModule.TabIndex = 1
        '
        'chkDataExchange
        '
        Me.chkDataExchange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDataExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDataExchange.Location = New System.Drawing.Point(13, 253)
        Me.chkDataExchange.Name = "chkDataExchange"
        Me.chkDataExchange.Size = New System.Drawing.Size(385, 24)
        Me.chkDataExchange.TabIndex = 66
        Me.chkDataExchange.Text = "# Data Exchange"
        '
        'chkGallery
        '
        Me.chkGallery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGallery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGallery.Location = New System.Drawing.Point(13, 229)
        Me.chkGallery.Name = "chkGallery"
        Me.chkGallery.Size = New System.Drawing.Size(385, 24)
        Me.chkGallery.TabIndex = 65
        Me.chkGallery.Text = "# Gallery"
        '
        'chkUsers
        '
        Me.chkUsers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsers.Location = New System.Drawing.Point(13, 205)
        Me.chkUsers.Name = "chkUsers"
        Me.chkUsers.Size = New System.Drawing.Size(385, 24)
        Me.chkUsers.TabIndex = 64
        Me.chkUsers.Text = "# Users"
        '
        'chkCustomize
        '
        Me.chkCustomize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCustomize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomize.Location = New System.Drawing.Point(13, 181)
        Me.chkCustomize.Name = "chkCustomize"
        Me.chkCustomize.Size = New System.Drawing.Size(385, 24)
        Me.chkCustomize.TabIndex = 63
        Me.chkCustomize.Text = "# Customize"
        '
        'chkLanguage
        '
        Me.chkLanguage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLanguage.Location = New System.Drawing.Point(13, 157)
        Me.chkLanguage.Name = "chkLanguage"
        Me.chkLanguage.Size = New System.Drawing.Size(385, 24)
        Me.chkLanguage.TabIndex = 62
        Me.chkLanguage.Text = "# Language"
        '
        'chkMapping
        '
        Me.chkMapping.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMapping.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMapping.Location = New System.Drawing.Point(13, 135)
        Me.chkMapping.Name = "chkMapping"
        Me.chkMapping.Size = New System.Drawing.Size(385, 24)
        Me.chkMapping.TabIndex = 61
        Me.chkMapping.Text = "# MApping"
        '
        'chkTemplate
        '
        Me.chkTemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTemplate.Location = New System.Drawing.Point(13, 13)
        Me.chkTemplate.Name = "chkTemplate"
        Me.chkTemplate.Size = New System.Drawing.Size(385, 24)
        Me.chkTemplate.TabIndex = 59
        Me.chkTemplate.Text = "# Template"
        '
        'chkDataEntry
        '
        Me.chkDataEntry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDataEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDataEntry.Location = New System.Drawing.Point(13, 37)
        Me.chkDataEntry.Name = "chkDataEntry"
        Me.chkDataEntry.Size = New System.Drawing.Size(385, 24)
        Me.chkDataEntry.TabIndex = 52
        Me.chkDataEntry.Text = "# Data Entry"
        '
        'chkTools
        '
        Me.chkTools.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTools.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTools.Location = New System.Drawing.Point(13, 61)
        Me.chkTools.Name = "chkTools"
        Me.chkTools.Size = New System.Drawing.Size(385, 24)
        Me.chkTools.TabIndex = 60
        Me.chkTools.Text = "# tools"
        '
        'chkReports
        '
        Me.chkReports.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkReports.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReports.Location = New System.Drawing.Point(13, 85)
        Me.chkReports.Name = "chkReports"
        Me.chkReports.Size = New System.Drawing.Size(385, 24)
        Me.chkReports.TabIndex = 46
        Me.chkReports.Text = "# Reports"
        '
        'chkMetadata
        '
        Me.chkMetadata.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMetadata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMetadata.Location = New System.Drawing.Point(13, 109)
        Me.chkMetadata.Name = "chkMetadata"
        Me.chkMetadata.Size = New System.Drawing.Size(385, 24)
        Me.chkMetadata.TabIndex = 58
        Me.chkMetadata.Text = "# Metadata"
        '
        'frmProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 422)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.Tabs)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmProperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Properties"
        Me.Tabs.ResumeLayout(False)
        Me.tbGeneral.ResumeLayout(False)
        Me.pnlGeneral.ResumeLayout(False)
        Me.pnlGeneral.PerformLayout()
        Me.tbLanguage.ResumeLayout(False)
        Me.pnlLanguage.ResumeLayout(False)
        Me.pnlLanguage.PerformLayout()
        CType(Me.cmbFontSize1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbIndicator.ResumeLayout(False)
        Me.pnlTvwSelection.ResumeLayout(False)
        Me.pnlTvwSelection.PerformLayout()
        Me.tbDataView.ResumeLayout(False)
        Me.PnlDV.ResumeLayout(False)
        Me.PnlDV.PerformLayout()
        Me.pnlDataView.ResumeLayout(False)
        Me.PnlSel.ResumeLayout(False)
        Me.PnlSelTop.ResumeLayout(False)
        Me.PnlSelTop.PerformLayout()
        Me.PnlAvl.ResumeLayout(False)
        Me.PnlAvlTop.ResumeLayout(False)
        Me.tbMap.ResumeLayout(False)
        Me.PnlMap.ResumeLayout(False)
        Me.PnlMap.PerformLayout()
        Me.tbSound.ResumeLayout(False)
        Me.pnlSound.ResumeLayout(False)
        Me.pnlSound.PerformLayout()
        Me.tbModule.ResumeLayout(False)
        Me.pnlModule.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
