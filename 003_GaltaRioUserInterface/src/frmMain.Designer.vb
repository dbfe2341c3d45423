Partial Public Class frmMain
    Inherits RTLForm

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.imgList16X16 = New System.Windows.Forms.ImageList(Me.components)
        Me.xpTB_DL = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.lnkDL_SaveAs = New System.Windows.Forms.LinkLabel
        Me.lnkDL_Open = New System.Windows.Forms.LinkLabel
        Me.lnkDL_New = New System.Windows.Forms.LinkLabel
        Me.xpTB_DE = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.lnkDE_SaveAs = New System.Windows.Forms.LinkLabel
        Me.lnkDE_Open = New System.Windows.Forms.LinkLabel
        Me.lnkDE_New = New System.Windows.Forms.LinkLabel
        Me.xpTB_DC = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.lnkDC_SaveAs = New System.Windows.Forms.LinkLabel
        Me.lnkDC_Open = New System.Windows.Forms.LinkLabel
        Me.lnkDC_New = New System.Windows.Forms.LinkLabel
        Me.panelLeftHide = New RTLPanel
        Me.picHideLeftPanel = New System.Windows.Forms.PictureBox
        Me.xpTB_DT = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.lnkDT_SaveAs = New System.Windows.Forms.LinkLabel
        Me.lnkDT_Synchronize = New System.Windows.Forms.LinkLabel
        Me.lnkDT_Open = New System.Windows.Forms.LinkLabel
        Me.lnkDT_New = New System.Windows.Forms.LinkLabel
        Me.lnkDT_Validate = New System.Windows.Forms.LinkLabel
        Me.panelMainTabControl = New RTLPanel
        Me.TabControlMain = New RTLTabControl
        Me.panelMainClose = New RTLPanel
        Me.picCloseApp = New System.Windows.Forms.PictureBox
        Me.panelMainTop = New RTLPanel
        Me.panelLeftMain = New RTLPanel
        Me.xpTB_DTL = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.LnkSPL = New System.Windows.Forms.LinkLabel
        Me.Lnk_UploadDatabase = New System.Windows.Forms.LinkLabel
        Me.lnkREC_SRC = New System.Windows.Forms.LinkLabel
        Me.lnkDTSplit = New System.Windows.Forms.LinkLabel
        Me.lnkDTExport = New System.Windows.Forms.LinkLabel
        Me.LnkDTImport = New System.Windows.Forms.LinkLabel
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.xpTB_REP = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.LinkLabel11 = New System.Windows.Forms.LinkLabel
        Me.lnkDCR = New System.Windows.Forms.LinkLabel
        Me.lnkDBSummaryReport = New System.Windows.Forms.LinkLabel
        Me.picLeftPanelImage = New RTLPanel
        Me.xpTB_DEX = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.xpTB_DG = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.lnlOG_New = New System.Windows.Forms.LinkLabel
        Me.lnkDG_New = New System.Windows.Forms.LinkLabel
        Me.xpTB_DU = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.lnkManageUsers = New System.Windows.Forms.LinkLabel
        Me.xpTB_Map = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.lnkMAP_AREA = New System.Windows.Forms.LinkLabel
        Me.lnkMAP_Features = New System.Windows.Forms.LinkLabel
        Me.lnkMAP_Blocks = New System.Windows.Forms.LinkLabel
        Me.xpTB_MD = New SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Me.lnkMDU_Open = New System.Windows.Forms.LinkLabel
        Me.lnkMDU_XML = New System.Windows.Forms.LinkLabel
        Me.panelMainTopParent = New RTLPanel
        Me.SplitterMain = New RTLSplitter
        Me.savetplFile = New System.Windows.Forms.SaveFileDialog
        Me.opentplFile = New System.Windows.Forms.OpenFileDialog
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuProperties = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuCut = New System.Windows.Forms.MenuItem
        Me.mnuCopy = New System.Windows.Forms.MenuItem
        Me.mnuPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.mnuSpelling = New System.Windows.Forms.MenuItem
        Me.mnuFind = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuContent = New System.Windows.Forms.MenuItem
        Me.mnuTour = New System.Windows.Forms.MenuItem
        Me.mnuHelpDesk = New System.Windows.Forms.MenuItem
        Me.MenuItem38 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuCTX = New System.Windows.Forms.ContextMenu
        Me.mnuCTX_Count = New System.Windows.Forms.MenuItem
        Me.mnuCTX_SelectAll = New System.Windows.Forms.MenuItem
        Me.mnuCTX_UnSelectAll = New System.Windows.Forms.MenuItem
        Me.imgIUS = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrStatusBar = New System.Windows.Forms.Timer(Me.components)
        Me.mnu_CtxAvl = New System.Windows.Forms.ContextMenu
        Me.mnu_CtxSelectAll = New System.Windows.Forms.MenuItem
        Me.mnu_CtxSelHighlighted = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnu_CtxAvlInfo = New System.Windows.Forms.MenuItem
        Me.mnu_CtxSel = New System.Windows.Forms.ContextMenu
        Me.mnu_CtxClearAll = New System.Windows.Forms.MenuItem
        Me.mnu_CtxClearHighlighted = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnu_CtxSelInfo = New System.Windows.Forms.MenuItem
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.FldrBrwDlg = New System.Windows.Forms.FolderBrowserDialog
        Me.mnuCTXSpell = New System.Windows.Forms.ContextMenu
        Me.mnuCTX_Count1 = New System.Windows.Forms.MenuItem
        Me.mnuCTX_SelectAll1 = New System.Windows.Forms.MenuItem
        Me.mnuCTX_UnSelectAll1 = New System.Windows.Forms.MenuItem
        Me.mnuCTX_Spelling = New System.Windows.Forms.MenuItem
        Me.mnuCTX_Spelling_NeT = New System.Windows.Forms.MenuItem
        Me.mnuCTX_Splitter = New System.Windows.Forms.MenuItem
        Me.mnuCTX_FindReplace = New System.Windows.Forms.MenuItem
        Me.xpTB_DL.SuspendLayout()
        Me.xpTB_DE.SuspendLayout()
        Me.xpTB_DC.SuspendLayout()
        Me.panelLeftHide.SuspendLayout()
        CType(Me.picHideLeftPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.xpTB_DT.SuspendLayout()
        Me.panelMainTabControl.SuspendLayout()
        Me.panelMainClose.SuspendLayout()
        CType(Me.picCloseApp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelMainTop.SuspendLayout()
        Me.panelLeftMain.SuspendLayout()
        Me.xpTB_DTL.SuspendLayout()
        Me.xpTB_REP.SuspendLayout()
        Me.xpTB_DG.SuspendLayout()
        Me.xpTB_DU.SuspendLayout()
        Me.xpTB_Map.SuspendLayout()
        Me.xpTB_MD.SuspendLayout()
        Me.panelMainTopParent.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgList16X16
        '
        Me.imgList16X16.ImageStream = CType(resources.GetObject("imgList16X16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList16X16.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.imgList16X16.Images.SetKeyName(0, "")
        Me.imgList16X16.Images.SetKeyName(1, "")
        Me.imgList16X16.Images.SetKeyName(2, "")
        Me.imgList16X16.Images.SetKeyName(3, "")
        Me.imgList16X16.Images.SetKeyName(4, "")
        Me.imgList16X16.Images.SetKeyName(5, "")
        Me.imgList16X16.Images.SetKeyName(6, "")
        Me.imgList16X16.Images.SetKeyName(7, "")
        Me.imgList16X16.Images.SetKeyName(8, "")
        Me.imgList16X16.Images.SetKeyName(9, "")
        Me.imgList16X16.Images.SetKeyName(10, "")
        Me.imgList16X16.Images.SetKeyName(11, "")
        Me.imgList16X16.Images.SetKeyName(12, "")
        Me.imgList16X16.Images.SetKeyName(13, "Delete.png")
        Me.imgList16X16.Images.SetKeyName(14, "Tree.PNG")
        '
        'xpTB_DL
        '
        Me.xpTB_DL.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_DL.Controls.Add(Me.lnkDL_SaveAs)
        Me.xpTB_DL.Controls.Add(Me.lnkDL_Open)
        Me.xpTB_DL.Controls.Add(Me.lnkDL_New)
        Me.xpTB_DL.HeaderText = "Language"
        Me.xpTB_DL.Icon = CType(resources.GetObject("xpTB_DL.Icon"), System.Drawing.Icon)
        Me.xpTB_DL.Location = New System.Drawing.Point(0, 261)
        Me.xpTB_DL.Name = "xpTB_DL"
        Me.xpTB_DL.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_DL.Size = New System.Drawing.Size(198, 128)
        Me.xpTB_DL.TabIndex = 20
        Me.xpTB_DL.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_DL.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_DL.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_DL.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_DL.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown"), System.Drawing.Bitmap)
        Me.xpTB_DL.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight"), System.Drawing.Bitmap)
        Me.xpTB_DL.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp"), System.Drawing.Bitmap)
        Me.xpTB_DL.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight"), System.Drawing.Bitmap)
        Me.xpTB_DL.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_DL.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_DL.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_DL.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_DL.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'lnkDL_SaveAs
        '
        Me.lnkDL_SaveAs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDL_SaveAs.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDL_SaveAs.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkDL_SaveAs.Location = New System.Drawing.Point(8, 98)
        Me.lnkDL_SaveAs.Name = "lnkDL_SaveAs"
        Me.lnkDL_SaveAs.Size = New System.Drawing.Size(165, 16)
        Me.lnkDL_SaveAs.TabIndex = 2
        Me.lnkDL_SaveAs.TabStop = True
        Me.lnkDL_SaveAs.Text = "Save As"
        '
        'lnkDL_Open
        '
        Me.lnkDL_Open.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDL_Open.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDL_Open.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkDL_Open.Location = New System.Drawing.Point(8, 74)
        Me.lnkDL_Open.Name = "lnkDL_Open"
        Me.lnkDL_Open.Size = New System.Drawing.Size(165, 16)
        Me.lnkDL_Open.TabIndex = 1
        Me.lnkDL_Open.TabStop = True
        Me.lnkDL_Open.Text = "Open"
        '
        'lnkDL_New
        '
        Me.lnkDL_New.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDL_New.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDL_New.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkDL_New.Location = New System.Drawing.Point(8, 48)
        Me.lnkDL_New.Name = "lnkDL_New"
        Me.lnkDL_New.Size = New System.Drawing.Size(165, 16)
        Me.lnkDL_New.TabIndex = 0
        Me.lnkDL_New.TabStop = True
        Me.lnkDL_New.Text = "New"
        '
        'xpTB_DE
        '
        Me.xpTB_DE.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_DE.Controls.Add(Me.lnkDE_SaveAs)
        Me.xpTB_DE.Controls.Add(Me.lnkDE_Open)
        Me.xpTB_DE.Controls.Add(Me.lnkDE_New)
        Me.xpTB_DE.HeaderText = "Data Entry"
        Me.xpTB_DE.Icon = CType(resources.GetObject("xpTB_DE.Icon"), System.Drawing.Icon)
        Me.xpTB_DE.Location = New System.Drawing.Point(0, 27)
        Me.xpTB_DE.Name = "xpTB_DE"
        Me.xpTB_DE.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_DE.Size = New System.Drawing.Size(198, 125)
        Me.xpTB_DE.TabIndex = 19
        Me.xpTB_DE.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_DE.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_DE.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_DE.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_DE.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown1"), System.Drawing.Bitmap)
        Me.xpTB_DE.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight1"), System.Drawing.Bitmap)
        Me.xpTB_DE.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp1"), System.Drawing.Bitmap)
        Me.xpTB_DE.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight1"), System.Drawing.Bitmap)
        Me.xpTB_DE.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_DE.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_DE.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_DE.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_DE.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'lnkDE_SaveAs
        '
        Me.lnkDE_SaveAs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDE_SaveAs.BackColor = System.Drawing.Color.Transparent
        Me.lnkDE_SaveAs.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDE_SaveAs.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDE_SaveAs.Location = New System.Drawing.Point(8, 98)
        Me.lnkDE_SaveAs.Name = "lnkDE_SaveAs"
        Me.lnkDE_SaveAs.Size = New System.Drawing.Size(157, 16)
        Me.lnkDE_SaveAs.TabIndex = 5
        Me.lnkDE_SaveAs.TabStop = True
        Me.lnkDE_SaveAs.Text = "Save As"
        '
        'lnkDE_Open
        '
        Me.lnkDE_Open.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDE_Open.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDE_Open.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDE_Open.Location = New System.Drawing.Point(8, 74)
        Me.lnkDE_Open.Name = "lnkDE_Open"
        Me.lnkDE_Open.Size = New System.Drawing.Size(157, 16)
        Me.lnkDE_Open.TabIndex = 1
        Me.lnkDE_Open.TabStop = True
        Me.lnkDE_Open.Text = "Open"
        '
        'lnkDE_New
        '
        Me.lnkDE_New.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDE_New.BackColor = System.Drawing.Color.Transparent
        Me.lnkDE_New.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDE_New.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDE_New.Location = New System.Drawing.Point(8, 48)
        Me.lnkDE_New.Name = "lnkDE_New"
        Me.lnkDE_New.Size = New System.Drawing.Size(157, 16)
        Me.lnkDE_New.TabIndex = 0
        Me.lnkDE_New.TabStop = True
        Me.lnkDE_New.Text = "New"
        '
        'xpTB_DC
        '
        Me.xpTB_DC.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_DC.Controls.Add(Me.lnkDC_SaveAs)
        Me.xpTB_DC.Controls.Add(Me.lnkDC_Open)
        Me.xpTB_DC.Controls.Add(Me.lnkDC_New)
        Me.xpTB_DC.HeaderText = "Customization"
        Me.xpTB_DC.Icon = CType(resources.GetObject("xpTB_DC.Icon"), System.Drawing.Icon)
        Me.xpTB_DC.Location = New System.Drawing.Point(0, 306)
        Me.xpTB_DC.Name = "xpTB_DC"
        Me.xpTB_DC.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_DC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.xpTB_DC.Size = New System.Drawing.Size(198, 121)
        Me.xpTB_DC.TabIndex = 21
        Me.xpTB_DC.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_DC.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_DC.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_DC.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_DC.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown2"), System.Drawing.Bitmap)
        Me.xpTB_DC.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight2"), System.Drawing.Bitmap)
        Me.xpTB_DC.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp2"), System.Drawing.Bitmap)
        Me.xpTB_DC.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight2"), System.Drawing.Bitmap)
        Me.xpTB_DC.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_DC.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_DC.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_DC.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_DC.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'lnkDC_SaveAs
        '
        Me.lnkDC_SaveAs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDC_SaveAs.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDC_SaveAs.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkDC_SaveAs.Location = New System.Drawing.Point(8, 98)
        Me.lnkDC_SaveAs.Name = "lnkDC_SaveAs"
        Me.lnkDC_SaveAs.Size = New System.Drawing.Size(165, 15)
        Me.lnkDC_SaveAs.TabIndex = 3
        Me.lnkDC_SaveAs.TabStop = True
        Me.lnkDC_SaveAs.Text = "Save As"
        '
        'lnkDC_Open
        '
        Me.lnkDC_Open.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDC_Open.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDC_Open.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkDC_Open.Location = New System.Drawing.Point(8, 74)
        Me.lnkDC_Open.Name = "lnkDC_Open"
        Me.lnkDC_Open.Size = New System.Drawing.Size(165, 15)
        Me.lnkDC_Open.TabIndex = 2
        Me.lnkDC_Open.TabStop = True
        Me.lnkDC_Open.Text = "Open"
        '
        'lnkDC_New
        '
        Me.lnkDC_New.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDC_New.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDC_New.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkDC_New.Location = New System.Drawing.Point(8, 48)
        Me.lnkDC_New.Name = "lnkDC_New"
        Me.lnkDC_New.Size = New System.Drawing.Size(165, 16)
        Me.lnkDC_New.TabIndex = 1
        Me.lnkDC_New.TabStop = True
        Me.lnkDC_New.Text = "New"
        '
        'panelLeftHide
        '
        Me.panelLeftHide.BackColor = System.Drawing.SystemColors.Control
        Me.panelLeftHide.Controls.Add(Me.picHideLeftPanel)
        Me.panelLeftHide.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelLeftHide.Location = New System.Drawing.Point(210, 0)
        Me.panelLeftHide.Name = "panelLeftHide"
        Me.panelLeftHide.Size = New System.Drawing.Size(6, 725)
        Me.panelLeftHide.TabIndex = 26
        '
        'picHideLeftPanel
        '
        Me.picHideLeftPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picHideLeftPanel.Cursor = System.Windows.Forms.Cursors.PanWest
        Me.picHideLeftPanel.Image = CType(resources.GetObject("picHideLeftPanel.Image"), System.Drawing.Image)
        Me.picHideLeftPanel.Location = New System.Drawing.Point(0, 234)
        Me.picHideLeftPanel.Name = "picHideLeftPanel"
        Me.picHideLeftPanel.Size = New System.Drawing.Size(7, 50)
        Me.picHideLeftPanel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHideLeftPanel.TabIndex = 12
        Me.picHideLeftPanel.TabStop = False
        '
        'xpTB_DT
        '
        Me.xpTB_DT.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_DT.Controls.Add(Me.lnkDT_SaveAs)
        Me.xpTB_DT.Controls.Add(Me.lnkDT_Synchronize)
        Me.xpTB_DT.Controls.Add(Me.lnkDT_Open)
        Me.xpTB_DT.Controls.Add(Me.lnkDT_New)
        Me.xpTB_DT.HeaderText = "Template"
        Me.xpTB_DT.Icon = CType(resources.GetObject("xpTB_DT.Icon"), System.Drawing.Icon)
        Me.xpTB_DT.Location = New System.Drawing.Point(5, -10)
        Me.xpTB_DT.Name = "xpTB_DT"
        Me.xpTB_DT.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_DT.Size = New System.Drawing.Size(198, 138)
        Me.xpTB_DT.TabIndex = 18
        Me.xpTB_DT.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xpTB_DT.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_DT.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_DT.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_DT.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown3"), System.Drawing.Bitmap)
        Me.xpTB_DT.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight3"), System.Drawing.Bitmap)
        Me.xpTB_DT.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp3"), System.Drawing.Bitmap)
        Me.xpTB_DT.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight3"), System.Drawing.Bitmap)
        Me.xpTB_DT.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_DT.ThemeFormat.HeaderTextColor = System.Drawing.Color.Black
        Me.xpTB_DT.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.Gray
        Me.xpTB_DT.ThemeFormat.LeftHeaderColor = System.Drawing.Color.White
        Me.xpTB_DT.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        '
        'lnkDT_SaveAs
        '
        Me.lnkDT_SaveAs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDT_SaveAs.BackColor = System.Drawing.Color.Transparent
        Me.lnkDT_SaveAs.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDT_SaveAs.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDT_SaveAs.Location = New System.Drawing.Point(8, 96)
        Me.lnkDT_SaveAs.Name = "lnkDT_SaveAs"
        Me.lnkDT_SaveAs.Size = New System.Drawing.Size(157, 16)
        Me.lnkDT_SaveAs.TabIndex = 2
        Me.lnkDT_SaveAs.TabStop = True
        Me.lnkDT_SaveAs.Text = "Save As"
        '
        'lnkDT_Synchronize
        '
        Me.lnkDT_Synchronize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDT_Synchronize.BackColor = System.Drawing.Color.Transparent
        Me.lnkDT_Synchronize.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDT_Synchronize.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDT_Synchronize.Location = New System.Drawing.Point(8, 117)
        Me.lnkDT_Synchronize.Name = "lnkDT_Synchronize"
        Me.lnkDT_Synchronize.Size = New System.Drawing.Size(157, 16)
        Me.lnkDT_Synchronize.TabIndex = 4
        Me.lnkDT_Synchronize.TabStop = True
        Me.lnkDT_Synchronize.Text = "Update Registry"
        '
        'lnkDT_Open
        '
        Me.lnkDT_Open.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDT_Open.BackColor = System.Drawing.Color.Transparent
        Me.lnkDT_Open.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDT_Open.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDT_Open.Location = New System.Drawing.Point(8, 72)
        Me.lnkDT_Open.Name = "lnkDT_Open"
        Me.lnkDT_Open.Size = New System.Drawing.Size(157, 16)
        Me.lnkDT_Open.TabIndex = 1
        Me.lnkDT_Open.TabStop = True
        Me.lnkDT_Open.Text = "Open"
        '
        'lnkDT_New
        '
        Me.lnkDT_New.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDT_New.BackColor = System.Drawing.Color.Transparent
        Me.lnkDT_New.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDT_New.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDT_New.Location = New System.Drawing.Point(8, 48)
        Me.lnkDT_New.Name = "lnkDT_New"
        Me.lnkDT_New.Size = New System.Drawing.Size(157, 16)
        Me.lnkDT_New.TabIndex = 0
        Me.lnkDT_New.TabStop = True
        Me.lnkDT_New.Text = "New"
        '
        'lnkDT_Validate
        '
        Me.lnkDT_Validate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDT_Validate.BackColor = System.Drawing.Color.Transparent
        Me.lnkDT_Validate.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDT_Validate.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDT_Validate.Location = New System.Drawing.Point(8, 147)
        Me.lnkDT_Validate.Name = "lnkDT_Validate"
        Me.lnkDT_Validate.Size = New System.Drawing.Size(165, 16)
        Me.lnkDT_Validate.TabIndex = 3
        Me.lnkDT_Validate.TabStop = True
        Me.lnkDT_Validate.Text = "Validate"
        '
        'panelMainTabControl
        '
        Me.panelMainTabControl.Controls.Add(Me.TabControlMain)
        Me.panelMainTabControl.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelMainTabControl.Location = New System.Drawing.Point(0, 0)
        Me.panelMainTabControl.Name = "panelMainTabControl"
        Me.panelMainTabControl.Size = New System.Drawing.Size(392, 21)
        Me.panelMainTabControl.TabIndex = 13
        '
        'TabControlMain
        '
        Me.TabControlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlMain.ImageList = Me.imgList16X16
        Me.TabControlMain.Location = New System.Drawing.Point(0, 0)
        Me.TabControlMain.Multiline = True
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.SelectedIndex = 0
        Me.TabControlMain.Size = New System.Drawing.Size(392, 21)
        Me.TabControlMain.TabIndex = 0
        '
        'panelMainClose
        '
        Me.panelMainClose.BackColor = System.Drawing.Color.Transparent
        Me.panelMainClose.Controls.Add(Me.picCloseApp)
        Me.panelMainClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelMainClose.Location = New System.Drawing.Point(508, 0)
        Me.panelMainClose.Name = "panelMainClose"
        Me.panelMainClose.Size = New System.Drawing.Size(40, 21)
        Me.panelMainClose.TabIndex = 12
        '
        'picCloseApp
        '
        Me.picCloseApp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picCloseApp.Image = CType(resources.GetObject("picCloseApp.Image"), System.Drawing.Image)
        Me.picCloseApp.Location = New System.Drawing.Point(10, 0)
        Me.picCloseApp.Name = "picCloseApp"
        Me.picCloseApp.Size = New System.Drawing.Size(21, 21)
        Me.picCloseApp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picCloseApp.TabIndex = 0
        Me.picCloseApp.TabStop = False
        Me.picCloseApp.Visible = False
        '
        'panelMainTop
        '
        Me.panelMainTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelMainTop.Controls.Add(Me.panelMainClose)
        Me.panelMainTop.Controls.Add(Me.panelMainTabControl)
        Me.panelMainTop.Location = New System.Drawing.Point(4, 1)
        Me.panelMainTop.Name = "panelMainTop"
        Me.panelMainTop.Size = New System.Drawing.Size(548, 21)
        Me.panelMainTop.TabIndex = 35
        '
        'panelLeftMain
        '
        Me.panelLeftMain.BackgroundImage = CType(resources.GetObject("panelLeftMain.BackgroundImage"), System.Drawing.Image)
        Me.panelLeftMain.Controls.Add(Me.xpTB_DTL)
        Me.panelLeftMain.Controls.Add(Me.xpTB_REP)
        Me.panelLeftMain.Controls.Add(Me.picLeftPanelImage)
        Me.panelLeftMain.Controls.Add(Me.panelLeftHide)
        Me.panelLeftMain.Controls.Add(Me.xpTB_DEX)
        Me.panelLeftMain.Controls.Add(Me.xpTB_DG)
        Me.panelLeftMain.Controls.Add(Me.xpTB_DU)
        Me.panelLeftMain.Controls.Add(Me.xpTB_DC)
        Me.panelLeftMain.Controls.Add(Me.xpTB_DL)
        Me.panelLeftMain.Controls.Add(Me.xpTB_Map)
        Me.panelLeftMain.Controls.Add(Me.xpTB_MD)
        Me.panelLeftMain.Controls.Add(Me.xpTB_DE)
        Me.panelLeftMain.Controls.Add(Me.xpTB_DT)
        Me.panelLeftMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelLeftMain.Location = New System.Drawing.Point(0, 0)
        Me.panelLeftMain.Name = "panelLeftMain"
        Me.panelLeftMain.Size = New System.Drawing.Size(216, 725)
        Me.panelLeftMain.TabIndex = 37
        '
        'xpTB_DTL
        '
        Me.xpTB_DTL.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_DTL.Controls.Add(Me.LnkSPL)
        Me.xpTB_DTL.Controls.Add(Me.Lnk_UploadDatabase)
        Me.xpTB_DTL.Controls.Add(Me.lnkREC_SRC)
        Me.xpTB_DTL.Controls.Add(Me.lnkDTSplit)
        Me.xpTB_DTL.Controls.Add(Me.lnkDTExport)
        Me.xpTB_DTL.Controls.Add(Me.LnkDTImport)
        Me.xpTB_DTL.Controls.Add(Me.LinkLabel2)
        Me.xpTB_DTL.Controls.Add(Me.lnkDT_Validate)
        Me.xpTB_DTL.HeaderText = "Tools"
        Me.xpTB_DTL.Icon = CType(resources.GetObject("xpTB_DTL.Icon"), System.Drawing.Icon)
        Me.xpTB_DTL.Location = New System.Drawing.Point(0, 70)
        Me.xpTB_DTL.Name = "xpTB_DTL"
        Me.xpTB_DTL.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_DTL.Size = New System.Drawing.Size(198, 242)
        Me.xpTB_DTL.TabIndex = 28
        Me.xpTB_DTL.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_DTL.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_DTL.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_DTL.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_DTL.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown4"), System.Drawing.Bitmap)
        Me.xpTB_DTL.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight4"), System.Drawing.Bitmap)
        Me.xpTB_DTL.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp4"), System.Drawing.Bitmap)
        Me.xpTB_DTL.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight4"), System.Drawing.Bitmap)
        Me.xpTB_DTL.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_DTL.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_DTL.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_DTL.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_DTL.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'LnkSPL
        '
        Me.LnkSPL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LnkSPL.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LnkSPL.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.LnkSPL.Location = New System.Drawing.Point(8, 174)
        Me.LnkSPL.Name = "LnkSPL"
        Me.LnkSPL.Size = New System.Drawing.Size(165, 16)
        Me.LnkSPL.TabIndex = 7
        Me.LnkSPL.TabStop = True
        Me.LnkSPL.Text = "Spell Checker"
        '
        'Lnk_UploadDatabase
        '
        Me.Lnk_UploadDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lnk_UploadDatabase.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Lnk_UploadDatabase.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Lnk_UploadDatabase.Location = New System.Drawing.Point(8, 208)
        Me.Lnk_UploadDatabase.Name = "Lnk_UploadDatabase"
        Me.Lnk_UploadDatabase.Size = New System.Drawing.Size(165, 16)
        Me.Lnk_UploadDatabase.TabIndex = 6
        Me.Lnk_UploadDatabase.TabStop = True
        Me.Lnk_UploadDatabase.Text = "Upload Database"
        Me.Lnk_UploadDatabase.Visible = False
        '
        'lnkREC_SRC
        '
        Me.lnkREC_SRC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkREC_SRC.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkREC_SRC.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkREC_SRC.Location = New System.Drawing.Point(8, 122)
        Me.lnkREC_SRC.Name = "lnkREC_SRC"
        Me.lnkREC_SRC.Size = New System.Drawing.Size(165, 16)
        Me.lnkREC_SRC.TabIndex = 5
        Me.lnkREC_SRC.TabStop = True
        Me.lnkREC_SRC.Text = "Recommended Sources"
        '
        'lnkDTSplit
        '
        Me.lnkDTSplit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDTSplit.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDTSplit.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDTSplit.Location = New System.Drawing.Point(8, 74)
        Me.lnkDTSplit.Name = "lnkDTSplit"
        Me.lnkDTSplit.Size = New System.Drawing.Size(165, 16)
        Me.lnkDTSplit.TabIndex = 1
        Me.lnkDTSplit.TabStop = True
        Me.lnkDTSplit.Text = "Split"
        '
        'lnkDTExport
        '
        Me.lnkDTExport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDTExport.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDTExport.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDTExport.Location = New System.Drawing.Point(8, 98)
        Me.lnkDTExport.Name = "lnkDTExport"
        Me.lnkDTExport.Size = New System.Drawing.Size(165, 16)
        Me.lnkDTExport.TabIndex = 2
        Me.lnkDTExport.TabStop = True
        Me.lnkDTExport.Text = "Export"
        '
        'LnkDTImport
        '
        Me.LnkDTImport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LnkDTImport.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LnkDTImport.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.LnkDTImport.Location = New System.Drawing.Point(8, 48)
        Me.LnkDTImport.Name = "LnkDTImport"
        Me.LnkDTImport.Size = New System.Drawing.Size(165, 16)
        Me.LnkDTImport.TabIndex = 0
        Me.LnkDTImport.TabStop = True
        Me.LnkDTImport.Text = "Import"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel2.ForeColor = System.Drawing.Color.Black
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel2.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.LinkLabel2.Location = New System.Drawing.Point(8, 192)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(165, 16)
        Me.LinkLabel2.TabIndex = 0
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Conversion DIv4.0 to DIv5.0"
        Me.LinkLabel2.Visible = False
        '
        'xpTB_REP
        '
        Me.xpTB_REP.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_REP.Controls.Add(Me.LinkLabel11)
        Me.xpTB_REP.Controls.Add(Me.lnkDCR)
        Me.xpTB_REP.Controls.Add(Me.lnkDBSummaryReport)
        Me.xpTB_REP.HeaderText = "Reports"
        Me.xpTB_REP.Icon = CType(resources.GetObject("xpTB_REP.Icon"), System.Drawing.Icon)
        Me.xpTB_REP.Location = New System.Drawing.Point(0, 129)
        Me.xpTB_REP.Name = "xpTB_REP"
        Me.xpTB_REP.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_REP.Size = New System.Drawing.Size(198, 118)
        Me.xpTB_REP.TabIndex = 34
        Me.xpTB_REP.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_REP.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_REP.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_REP.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_REP.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown5"), System.Drawing.Bitmap)
        Me.xpTB_REP.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight5"), System.Drawing.Bitmap)
        Me.xpTB_REP.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp5"), System.Drawing.Bitmap)
        Me.xpTB_REP.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight5"), System.Drawing.Bitmap)
        Me.xpTB_REP.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_REP.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_REP.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_REP.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_REP.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'LinkLabel11
        '
        Me.LinkLabel11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel11.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel11.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.LinkLabel11.Location = New System.Drawing.Point(8, 98)
        Me.LinkLabel11.Name = "LinkLabel11"
        Me.LinkLabel11.Size = New System.Drawing.Size(167, 16)
        Me.LinkLabel11.TabIndex = 8
        Me.LinkLabel11.TabStop = True
        Me.LinkLabel11.Text = "Range Check Report"
        '
        'lnkDCR
        '
        Me.lnkDCR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDCR.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDCR.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkDCR.Location = New System.Drawing.Point(8, 74)
        Me.lnkDCR.Name = "lnkDCR"
        Me.lnkDCR.Size = New System.Drawing.Size(167, 16)
        Me.lnkDCR.TabIndex = 7
        Me.lnkDCR.TabStop = True
        Me.lnkDCR.Text = "Comparison Report"
        '
        'lnkDBSummaryReport
        '
        Me.lnkDBSummaryReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDBSummaryReport.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDBSummaryReport.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkDBSummaryReport.Location = New System.Drawing.Point(8, 48)
        Me.lnkDBSummaryReport.Name = "lnkDBSummaryReport"
        Me.lnkDBSummaryReport.Size = New System.Drawing.Size(167, 16)
        Me.lnkDBSummaryReport.TabIndex = 1
        Me.lnkDBSummaryReport.TabStop = True
        Me.lnkDBSummaryReport.Text = "Summary Report"
        '
        'picLeftPanelImage
        '
        Me.picLeftPanelImage.Dock = System.Windows.Forms.DockStyle.Right
        Me.picLeftPanelImage.Location = New System.Drawing.Point(196, 0)
        Me.picLeftPanelImage.Name = "picLeftPanelImage"
        Me.picLeftPanelImage.Size = New System.Drawing.Size(14, 725)
        Me.picLeftPanelImage.TabIndex = 27
        Me.picLeftPanelImage.Visible = False
        '
        'xpTB_DEX
        '
        Me.xpTB_DEX.AutoScroll = True
        Me.xpTB_DEX.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_DEX.HeaderText = "Data Exchange"
        Me.xpTB_DEX.Icon = CType(resources.GetObject("xpTB_DEX.Icon"), System.Drawing.Icon)
        Me.xpTB_DEX.Location = New System.Drawing.Point(0, 540)
        Me.xpTB_DEX.Name = "xpTB_DEX"
        Me.xpTB_DEX.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_DEX.Size = New System.Drawing.Size(198, 88)
        Me.xpTB_DEX.TabIndex = 33
        Me.xpTB_DEX.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_DEX.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_DEX.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_DEX.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_DEX.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown6"), System.Drawing.Bitmap)
        Me.xpTB_DEX.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight6"), System.Drawing.Bitmap)
        Me.xpTB_DEX.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp6"), System.Drawing.Bitmap)
        Me.xpTB_DEX.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight6"), System.Drawing.Bitmap)
        Me.xpTB_DEX.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_DEX.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_DEX.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_DEX.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_DEX.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'xpTB_DG
        '
        Me.xpTB_DG.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_DG.Controls.Add(Me.lnlOG_New)
        Me.xpTB_DG.Controls.Add(Me.lnkDG_New)
        Me.xpTB_DG.HeaderText = "Gallery"
        Me.xpTB_DG.Icon = CType(resources.GetObject("xpTB_DG.Icon"), System.Drawing.Icon)
        Me.xpTB_DG.Location = New System.Drawing.Point(0, 424)
        Me.xpTB_DG.Name = "xpTB_DG"
        Me.xpTB_DG.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_DG.Size = New System.Drawing.Size(198, 110)
        Me.xpTB_DG.TabIndex = 32
        Me.xpTB_DG.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_DG.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_DG.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_DG.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_DG.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown7"), System.Drawing.Bitmap)
        Me.xpTB_DG.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight7"), System.Drawing.Bitmap)
        Me.xpTB_DG.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp7"), System.Drawing.Bitmap)
        Me.xpTB_DG.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight7"), System.Drawing.Bitmap)
        Me.xpTB_DG.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_DG.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_DG.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_DG.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_DG.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'lnlOG_New
        '
        Me.lnlOG_New.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnlOG_New.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnlOG_New.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnlOG_New.Location = New System.Drawing.Point(7, 71)
        Me.lnlOG_New.Name = "lnlOG_New"
        Me.lnlOG_New.Size = New System.Drawing.Size(165, 16)
        Me.lnlOG_New.TabIndex = 2
        Me.lnlOG_New.TabStop = True
        Me.lnlOG_New.Text = "#Advance"
        '
        'lnkDG_New
        '
        Me.lnkDG_New.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDG_New.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDG_New.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkDG_New.Location = New System.Drawing.Point(8, 48)
        Me.lnkDG_New.Name = "lnkDG_New"
        Me.lnkDG_New.Size = New System.Drawing.Size(165, 16)
        Me.lnkDG_New.TabIndex = 1
        Me.lnkDG_New.TabStop = True
        Me.lnkDG_New.Text = "Standard"
        '
        'xpTB_DU
        '
        Me.xpTB_DU.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_DU.Controls.Add(Me.lnkManageUsers)
        Me.xpTB_DU.HeaderText = "Users"
        Me.xpTB_DU.Icon = CType(resources.GetObject("xpTB_DU.Icon"), System.Drawing.Icon)
        Me.xpTB_DU.Location = New System.Drawing.Point(0, 348)
        Me.xpTB_DU.Name = "xpTB_DU"
        Me.xpTB_DU.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_DU.Size = New System.Drawing.Size(198, 68)
        Me.xpTB_DU.TabIndex = 31
        Me.xpTB_DU.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_DU.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_DU.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_DU.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_DU.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown8"), System.Drawing.Bitmap)
        Me.xpTB_DU.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight8"), System.Drawing.Bitmap)
        Me.xpTB_DU.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp8"), System.Drawing.Bitmap)
        Me.xpTB_DU.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight8"), System.Drawing.Bitmap)
        Me.xpTB_DU.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_DU.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_DU.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_DU.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_DU.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'lnkManageUsers
        '
        Me.lnkManageUsers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkManageUsers.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkManageUsers.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkManageUsers.Location = New System.Drawing.Point(8, 48)
        Me.lnkManageUsers.Name = "lnkManageUsers"
        Me.lnkManageUsers.Size = New System.Drawing.Size(165, 16)
        Me.lnkManageUsers.TabIndex = 1
        Me.lnkManageUsers.TabStop = True
        Me.lnkManageUsers.Text = "Manage"
        '
        'xpTB_Map
        '
        Me.xpTB_Map.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_Map.Controls.Add(Me.lnkMAP_AREA)
        Me.xpTB_Map.Controls.Add(Me.lnkMAP_Features)
        Me.xpTB_Map.Controls.Add(Me.lnkMAP_Blocks)
        Me.xpTB_Map.HeaderText = "Mapping"
        Me.xpTB_Map.Icon = CType(resources.GetObject("xpTB_Map.Icon"), System.Drawing.Icon)
        Me.xpTB_Map.Location = New System.Drawing.Point(-1, 213)
        Me.xpTB_Map.Name = "xpTB_Map"
        Me.xpTB_Map.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_Map.Size = New System.Drawing.Size(198, 120)
        Me.xpTB_Map.TabIndex = 30
        Me.xpTB_Map.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_Map.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_Map.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_Map.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_Map.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown9"), System.Drawing.Bitmap)
        Me.xpTB_Map.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight9"), System.Drawing.Bitmap)
        Me.xpTB_Map.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp9"), System.Drawing.Bitmap)
        Me.xpTB_Map.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight9"), System.Drawing.Bitmap)
        Me.xpTB_Map.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_Map.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_Map.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_Map.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_Map.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'lnkMAP_AREA
        '
        Me.lnkMAP_AREA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkMAP_AREA.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkMAP_AREA.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkMAP_AREA.Location = New System.Drawing.Point(8, 48)
        Me.lnkMAP_AREA.Name = "lnkMAP_AREA"
        Me.lnkMAP_AREA.Size = New System.Drawing.Size(165, 16)
        Me.lnkMAP_AREA.TabIndex = 1
        Me.lnkMAP_AREA.TabStop = True
        Me.lnkMAP_AREA.Text = "Maps"
        '
        'lnkMAP_Features
        '
        Me.lnkMAP_Features.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkMAP_Features.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkMAP_Features.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkMAP_Features.Location = New System.Drawing.Point(8, 74)
        Me.lnkMAP_Features.Name = "lnkMAP_Features"
        Me.lnkMAP_Features.Size = New System.Drawing.Size(165, 16)
        Me.lnkMAP_Features.TabIndex = 1
        Me.lnkMAP_Features.TabStop = True
        Me.lnkMAP_Features.Text = "Features"
        '
        'lnkMAP_Blocks
        '
        Me.lnkMAP_Blocks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkMAP_Blocks.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkMAP_Blocks.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lnkMAP_Blocks.Location = New System.Drawing.Point(8, 98)
        Me.lnkMAP_Blocks.Name = "lnkMAP_Blocks"
        Me.lnkMAP_Blocks.Size = New System.Drawing.Size(165, 16)
        Me.lnkMAP_Blocks.TabIndex = 1
        Me.lnkMAP_Blocks.TabStop = True
        Me.lnkMAP_Blocks.Text = "Group"
        '
        'xpTB_MD
        '
        Me.xpTB_MD.BackColor = System.Drawing.Color.Transparent
        Me.xpTB_MD.Controls.Add(Me.lnkMDU_Open)
        Me.xpTB_MD.Controls.Add(Me.lnkMDU_XML)
        Me.xpTB_MD.HeaderText = "Metadata"
        Me.xpTB_MD.Icon = CType(resources.GetObject("xpTB_MD.Icon"), System.Drawing.Icon)
        Me.xpTB_MD.Location = New System.Drawing.Point(-1, 172)
        Me.xpTB_MD.Name = "xpTB_MD"
        Me.xpTB_MD.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xpTB_MD.Size = New System.Drawing.Size(198, 68)
        Me.xpTB_MD.TabIndex = 29
        Me.xpTB_MD.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.xpTB_MD.ThemeFormat.BodyFont = CType(New System.Drawing.Font("Tahoma", 8.0!), System.Drawing.Font)
        Me.xpTB_MD.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xpTB_MD.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xpTB_MD.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown10"), System.Drawing.Bitmap)
        Me.xpTB_MD.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight10"), System.Drawing.Bitmap)
        Me.xpTB_MD.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp10"), System.Drawing.Bitmap)
        Me.xpTB_MD.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight10"), System.Drawing.Bitmap)
        Me.xpTB_MD.ThemeFormat.HeaderFont = CType(New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold), System.Drawing.Font)
        Me.xpTB_MD.ThemeFormat.HeaderTextColor = System.Drawing.Color.Maroon
        Me.xpTB_MD.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xpTB_MD.ThemeFormat.LeftHeaderColor = System.Drawing.Color.RosyBrown
        Me.xpTB_MD.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'lnkMDU_Open
        '
        Me.lnkMDU_Open.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkMDU_Open.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkMDU_Open.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkMDU_Open.Location = New System.Drawing.Point(8, 48)
        Me.lnkMDU_Open.Name = "lnkMDU_Open"
        Me.lnkMDU_Open.Size = New System.Drawing.Size(157, 16)
        Me.lnkMDU_Open.TabIndex = 0
        Me.lnkMDU_Open.TabStop = True
        Me.lnkMDU_Open.Text = "Open"
        '
        'lnkMDU_XML
        '
        Me.lnkMDU_XML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkMDU_XML.AutoSize = True
        Me.lnkMDU_XML.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkMDU_XML.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkMDU_XML.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lnkMDU_XML.Location = New System.Drawing.Point(8, 74)
        Me.lnkMDU_XML.Name = "lnkMDU_XML"
        Me.lnkMDU_XML.Size = New System.Drawing.Size(67, 13)
        Me.lnkMDU_XML.TabIndex = 1
        Me.lnkMDU_XML.TabStop = True
        Me.lnkMDU_XML.Text = "Update XML"
        Me.lnkMDU_XML.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkMDU_XML.Visible = False
        '
        'panelMainTopParent
        '
        Me.panelMainTopParent.Controls.Add(Me.panelMainTop)
        Me.panelMainTopParent.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelMainTopParent.Location = New System.Drawing.Point(216, 0)
        Me.panelMainTopParent.Name = "panelMainTopParent"
        Me.panelMainTopParent.Size = New System.Drawing.Size(550, 24)
        Me.panelMainTopParent.TabIndex = 38
        '
        'SplitterMain
        '
        Me.SplitterMain.Location = New System.Drawing.Point(216, 24)
        Me.SplitterMain.MinSize = 14
        Me.SplitterMain.Name = "SplitterMain"
        Me.SplitterMain.Size = New System.Drawing.Size(2, 701)
        Me.SplitterMain.TabIndex = 40
        Me.SplitterMain.TabStop = False
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuProperties, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuProperties
        '
        Me.mnuProperties.Index = 0
        Me.mnuProperties.Text = "Properties..."
        '
        'mnuExit
        '
        Me.mnuExit.Index = 1
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.MenuItem16, Me.mnuSelectAll, Me.MenuItem18, Me.mnuSpelling, Me.mnuFind})
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuCut
        '
        Me.mnuCut.Index = 0
        Me.mnuCut.Text = "C&ut"
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 1
        Me.mnuCopy.Text = "C&opy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 2
        Me.mnuPaste.Text = "&Paste"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 3
        Me.MenuItem16.Text = "-"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Index = 4
        Me.mnuSelectAll.Text = "Select &All"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 5
        Me.MenuItem18.Text = "-"
        '
        'mnuSpelling
        '
        Me.mnuSpelling.Index = 6
        Me.mnuSpelling.Text = "&Spelling"
        '
        'mnuFind
        '
        Me.mnuFind.Index = 7
        Me.mnuFind.Text = "&Find"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContent, Me.mnuTour, Me.mnuHelpDesk, Me.MenuItem38, Me.mnuAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuContent
        '
        Me.mnuContent.Index = 0
        Me.mnuContent.Text = "&Contents and Index"
        '
        'mnuTour
        '
        Me.mnuTour.Index = 1
        Me.mnuTour.Text = "Tour"
        Me.mnuTour.Visible = False
        '
        'mnuHelpDesk
        '
        Me.mnuHelpDesk.Index = 2
        Me.mnuHelpDesk.Text = "Support"
        '
        'MenuItem38
        '
        Me.MenuItem38.Index = 3
        Me.MenuItem38.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 4
        Me.mnuAbout.Text = "About..."
        '
        'mnuCTX
        '
        Me.mnuCTX.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCTX_Count, Me.mnuCTX_SelectAll, Me.mnuCTX_UnSelectAll})
        '
        'mnuCTX_Count
        '
        Me.mnuCTX_Count.Index = 0
        Me.mnuCTX_Count.Text = "Count"
        '
        'mnuCTX_SelectAll
        '
        Me.mnuCTX_SelectAll.Index = 1
        Me.mnuCTX_SelectAll.Text = "Select All"
        '
        'mnuCTX_UnSelectAll
        '
        Me.mnuCTX_UnSelectAll.Index = 2
        Me.mnuCTX_UnSelectAll.Text = "UnSelect All"
        Me.mnuCTX_UnSelectAll.Visible = False
        '
        'imgIUS
        '
        Me.imgIUS.ImageStream = CType(resources.GetObject("imgIUS.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgIUS.TransparentColor = System.Drawing.Color.Transparent
        Me.imgIUS.Images.SetKeyName(0, "")
        Me.imgIUS.Images.SetKeyName(1, "")
        Me.imgIUS.Images.SetKeyName(2, "")
        Me.imgIUS.Images.SetKeyName(3, "")
        Me.imgIUS.Images.SetKeyName(4, "")
        Me.imgIUS.Images.SetKeyName(5, "")
        Me.imgIUS.Images.SetKeyName(6, "")
        Me.imgIUS.Images.SetKeyName(7, "")
        '
        'mnu_CtxAvl
        '
        Me.mnu_CtxAvl.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_CtxSelectAll, Me.mnu_CtxSelHighlighted, Me.MenuItem2, Me.mnu_CtxAvlInfo})
        '
        'mnu_CtxSelectAll
        '
        Me.mnu_CtxSelectAll.Index = 0
        Me.mnu_CtxSelectAll.Text = "# Select All"
        '
        'mnu_CtxSelHighlighted
        '
        Me.mnu_CtxSelHighlighted.Index = 1
        Me.mnu_CtxSelHighlighted.Text = "# Select Highlighted"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'mnu_CtxAvlInfo
        '
        Me.mnu_CtxAvlInfo.Index = 3
        Me.mnu_CtxAvlInfo.Text = "# Show Information..."
        '
        'mnu_CtxSel
        '
        Me.mnu_CtxSel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_CtxClearAll, Me.mnu_CtxClearHighlighted, Me.MenuItem12, Me.mnu_CtxSelInfo})
        '
        'mnu_CtxClearAll
        '
        Me.mnu_CtxClearAll.Index = 0
        Me.mnu_CtxClearAll.Text = "# Clear All"
        '
        'mnu_CtxClearHighlighted
        '
        Me.mnu_CtxClearHighlighted.Index = 1
        Me.mnu_CtxClearHighlighted.Text = "# Clear Highlighted"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 2
        Me.MenuItem12.Text = "-"
        '
        'mnu_CtxSelInfo
        '
        Me.mnu_CtxSelInfo.Index = 3
        Me.mnu_CtxSelInfo.Text = "# Show Information"
        '
        'mnuCTXSpell
        '
        Me.mnuCTXSpell.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCTX_Count1, Me.mnuCTX_SelectAll1, Me.mnuCTX_UnSelectAll1, Me.mnuCTX_Spelling, Me.mnuCTX_Spelling_NeT, Me.mnuCTX_Splitter, Me.mnuCTX_FindReplace})
        '
        'mnuCTX_Count1
        '
        Me.mnuCTX_Count1.Index = 0
        Me.mnuCTX_Count1.Text = "Count"
        '
        'mnuCTX_SelectAll1
        '
        Me.mnuCTX_SelectAll1.Index = 1
        Me.mnuCTX_SelectAll1.Text = "Select All"
        '
        'mnuCTX_UnSelectAll1
        '
        Me.mnuCTX_UnSelectAll1.Index = 2
        Me.mnuCTX_UnSelectAll1.Text = "UnSelect All"
        Me.mnuCTX_UnSelectAll1.Visible = False
        '
        'mnuCTX_Spelling
        '
        Me.mnuCTX_Spelling.Index = 3
        Me.mnuCTX_Spelling.Text = "Spell Check"
        Me.mnuCTX_Spelling.Visible = False
        '
        'mnuCTX_Spelling_NeT
        '
        Me.mnuCTX_Spelling_NeT.Index = 4
        Me.mnuCTX_Spelling_NeT.Text = "Spell Check - Options..."
        Me.mnuCTX_Spelling_NeT.Visible = False
        '
        'mnuCTX_Splitter
        '
        Me.mnuCTX_Splitter.Index = 5
        Me.mnuCTX_Splitter.Text = "-"
        Me.mnuCTX_Splitter.Visible = False
        '
        'mnuCTX_FindReplace
        '
        Me.mnuCTX_FindReplace.Index = 6
        Me.mnuCTX_FindReplace.Text = "Find and Replace"
        Me.mnuCTX_FindReplace.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(766, 725)
        Me.Controls.Add(Me.SplitterMain)
        Me.Controls.Add(Me.panelMainTopParent)
        Me.Controls.Add(Me.panelLeftMain)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "DevInfo 5.0 Data Admin"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.xpTB_DL.ResumeLayout(False)
        Me.xpTB_DE.ResumeLayout(False)
        Me.xpTB_DC.ResumeLayout(False)
        Me.panelLeftHide.ResumeLayout(False)
        Me.panelLeftHide.PerformLayout()
        CType(Me.picHideLeftPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.xpTB_DT.ResumeLayout(False)
        Me.panelMainTabControl.ResumeLayout(False)
        Me.panelMainClose.ResumeLayout(False)
        CType(Me.picCloseApp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelMainTop.ResumeLayout(False)
        Me.panelLeftMain.ResumeLayout(False)
        Me.xpTB_DTL.ResumeLayout(False)
        Me.xpTB_REP.ResumeLayout(False)
        Me.xpTB_DG.ResumeLayout(False)
        Me.xpTB_DU.ResumeLayout(False)
        Me.xpTB_Map.ResumeLayout(False)
        Me.xpTB_MD.ResumeLayout(False)
        Me.xpTB_MD.PerformLayout()
        Me.panelMainTopParent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
