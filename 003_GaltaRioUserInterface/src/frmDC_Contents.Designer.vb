Partial Class frmDC_Contents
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
    Friend WithEvents Tb_tour As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_help As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_sound As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_product As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_organisation As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_link As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents cmdTour As System.Windows.Forms.Button
    Friend WithEvents lstVew_Tour As GaltaRio.UserInterface.RTLListView
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents lstVew_Help As GaltaRio.UserInterface.RTLListView
    Friend WithEvents cmdSound As System.Windows.Forms.Button
    Friend WithEvents lstVew_Sound As GaltaRio.UserInterface.RTLListView
    Friend WithEvents cmdProduct As System.Windows.Forms.Button
    Friend WithEvents lstVew_Product As GaltaRio.UserInterface.RTLListView
    Friend WithEvents cmdOrgnisation As System.Windows.Forms.Button
    Friend WithEvents lstVew_Org As GaltaRio.UserInterface.RTLListView
    Friend WithEvents cmdlink As System.Windows.Forms.Button
    Friend WithEvents lstVew_link As GaltaRio.UserInterface.RTLListView
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents tb_database As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_maps As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tb_gallery As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents Pnl_tb1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlPanel1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlPanel2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlPanel3 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlPanel4 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlPanel5 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlPanel6 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlPanel7 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnl_tb9 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lstVew_PresName As GaltaRio.UserInterface.RTLListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdPresFile As System.Windows.Forms.Button
    Friend WithEvents lstVew_Map As GaltaRio.UserInterface.RTLListView
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdMap As System.Windows.Forms.Button
    Friend WithEvents lstVew_Database As GaltaRio.UserInterface.RTLListView
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdDatabase As System.Windows.Forms.Button
    Friend WithEvents cmdDel_database As System.Windows.Forms.Button
    Friend WithEvents cmdDel_Link As System.Windows.Forms.Button
    Friend WithEvents cmdDel_Org As System.Windows.Forms.Button
    Friend WithEvents cmdDel_Product As System.Windows.Forms.Button
    Friend WithEvents cmdDel_Sound As System.Windows.Forms.Button
    Friend WithEvents cmdDel_Help As System.Windows.Forms.Button
    Friend WithEvents cmdDel_Tour As System.Windows.Forms.Button
    Friend WithEvents cmdDel_Map As System.Windows.Forms.Button
    Friend WithEvents cmdDel_Gallery As System.Windows.Forms.Button
    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tb_buttons As System.Windows.Forms.TabPage
    Friend WithEvents RtlPanel8 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents moUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmdAddButton As System.Windows.Forms.Button
    Friend WithEvents cmdNewHomeButton As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteButton As System.Windows.Forms.Button
    Friend WithEvents txtHomePageButtonURl As System.Windows.Forms.TextBox
    Friend WithEvents txtHomePageButtonImage As System.Windows.Forms.TextBox
    Friend WithEvents txtHomePageButtonText As System.Windows.Forms.TextBox
    Friend WithEvents lblUrl As System.Windows.Forms.Label
    Friend WithEvents lblImage As System.Windows.Forms.Label
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents cmdUrlBrowse As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents picUp As System.Windows.Forms.PictureBox
    Friend WithEvents picDown As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.TabControl1 = New GaltaRio.Lib.DI_LibRTL.RTLTabControl
        Me.tb_database = New GaltaRio.UserInterface.RTLTabPage
        Me.Pnl_tb1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdDel_database = New System.Windows.Forms.Button
        Me.lstVew_Database = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.cmdDatabase = New System.Windows.Forms.Button
        Me.tb_link = New GaltaRio.UserInterface.RTLTabPage
        Me.RtlPanel7 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdDel_Link = New System.Windows.Forms.Button
        Me.lstVew_link = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.cmdlink = New System.Windows.Forms.Button
        Me.tb_organisation = New GaltaRio.UserInterface.RTLTabPage
        Me.RtlPanel6 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdDel_Org = New System.Windows.Forms.Button
        Me.lstVew_Org = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.cmdOrgnisation = New System.Windows.Forms.Button
        Me.tb_product = New GaltaRio.UserInterface.RTLTabPage
        Me.RtlPanel5 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdDel_Product = New System.Windows.Forms.Button
        Me.lstVew_Product = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.cmdProduct = New System.Windows.Forms.Button
        Me.tb_sound = New GaltaRio.UserInterface.RTLTabPage
        Me.RtlPanel4 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdDel_Sound = New System.Windows.Forms.Button
        Me.lstVew_Sound = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.cmdSound = New System.Windows.Forms.Button
        Me.tb_help = New GaltaRio.UserInterface.RTLTabPage
        Me.RtlPanel3 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdDel_Help = New System.Windows.Forms.Button
        Me.lstVew_Help = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.tb_maps = New GaltaRio.UserInterface.RTLTabPage
        Me.RtlPanel1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdDel_Map = New System.Windows.Forms.Button
        Me.lstVew_Map = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.cmdMap = New System.Windows.Forms.Button
        Me.Tb_tour = New GaltaRio.UserInterface.RTLTabPage
        Me.RtlPanel2 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdDel_Tour = New System.Windows.Forms.Button
        Me.lstVew_Tour = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmdTour = New System.Windows.Forms.Button
        Me.tb_gallery = New GaltaRio.UserInterface.RTLTabPage
        Me.pnl_tb9 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdDel_Gallery = New System.Windows.Forms.Button
        Me.cmdPresFile = New System.Windows.Forms.Button
        Me.lstVew_PresName = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.tb_buttons = New System.Windows.Forms.TabPage
        Me.RtlPanel8 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.picDown = New System.Windows.Forms.PictureBox
        Me.picUp = New System.Windows.Forms.PictureBox
        Me.cmdUrlBrowse = New System.Windows.Forms.Button
        Me.cmdAddButton = New System.Windows.Forms.Button
        Me.cmdNewHomeButton = New System.Windows.Forms.Button
        Me.cmdDeleteButton = New System.Windows.Forms.Button
        Me.txtHomePageButtonURl = New System.Windows.Forms.TextBox
        Me.txtHomePageButtonImage = New System.Windows.Forms.TextBox
        Me.txtHomePageButtonText = New System.Windows.Forms.TextBox
        Me.lblUrl = New System.Windows.Forms.Label
        Me.lblImage = New System.Windows.Forms.Label
        Me.lblText = New System.Windows.Forms.Label
        Me.moUltraGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.tb_database.SuspendLayout()
        Me.Pnl_tb1.SuspendLayout()
        Me.tb_link.SuspendLayout()
        Me.RtlPanel7.SuspendLayout()
        Me.tb_organisation.SuspendLayout()
        Me.RtlPanel6.SuspendLayout()
        Me.tb_product.SuspendLayout()
        Me.RtlPanel5.SuspendLayout()
        Me.tb_sound.SuspendLayout()
        Me.RtlPanel4.SuspendLayout()
        Me.tb_help.SuspendLayout()
        Me.RtlPanel3.SuspendLayout()
        Me.tb_maps.SuspendLayout()
        Me.RtlPanel1.SuspendLayout()
        Me.Tb_tour.SuspendLayout()
        Me.RtlPanel2.SuspendLayout()
        Me.tb_gallery.SuspendLayout()
        Me.pnl_tb9.SuspendLayout()
        Me.tb_buttons.SuspendLayout()
        Me.RtlPanel8.SuspendLayout()
        CType(Me.picDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.moUltraGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tb_database)
        Me.TabControl1.Controls.Add(Me.tb_link)
        Me.TabControl1.Controls.Add(Me.tb_organisation)
        Me.TabControl1.Controls.Add(Me.tb_product)
        Me.TabControl1.Controls.Add(Me.tb_sound)
        Me.TabControl1.Controls.Add(Me.tb_help)
        Me.TabControl1.Controls.Add(Me.tb_maps)
        Me.TabControl1.Controls.Add(Me.Tb_tour)
        Me.TabControl1.Controls.Add(Me.tb_gallery)
        Me.TabControl1.Controls.Add(Me.tb_buttons)
        Me.TabControl1.Location = New System.Drawing.Point(16, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(630, 422)
        Me.TabControl1.TabIndex = 71
        '
        'tb_database
        '
        Me.tb_database.BackColor = System.Drawing.Color.Transparent
        Me.tb_database.Controls.Add(Me.Pnl_tb1)
        Me.tb_database.Location = New System.Drawing.Point(4, 22)
        Me.tb_database.Name = "tb_database"
        Me.tb_database.Size = New System.Drawing.Size(622, 396)
        Me.tb_database.TabIndex = 6
        Me.tb_database.Text = "#Database"
        Me.tb_database.UseVisualStyleBackColor = True
        '
        'Pnl_tb1
        '
        Me.Pnl_tb1.BackColor = System.Drawing.Color.White
        Me.Pnl_tb1.Controls.Add(Me.cmdDel_database)
        Me.Pnl_tb1.Controls.Add(Me.lstVew_Database)
        Me.Pnl_tb1.Controls.Add(Me.cmdDatabase)
        Me.Pnl_tb1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pnl_tb1.Location = New System.Drawing.Point(0, 0)
        Me.Pnl_tb1.Name = "Pnl_tb1"
        Me.Pnl_tb1.Size = New System.Drawing.Size(622, 396)
        Me.Pnl_tb1.TabIndex = 0
        '
        'cmdDel_database
        '
        Me.cmdDel_database.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDel_database.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel_database.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDel_database.Location = New System.Drawing.Point(510, 366)
        Me.cmdDel_database.Name = "cmdDel_database"
        Me.cmdDel_database.Size = New System.Drawing.Size(73, 21)
        Me.cmdDel_database.TabIndex = 101
        Me.cmdDel_database.Text = "Delete"
        Me.cmdDel_database.UseVisualStyleBackColor = False
        '
        'lstVew_Database
        '
        Me.lstVew_Database.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVew_Database.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9})
        Me.lstVew_Database.FullRowSelect = True
        Me.lstVew_Database.HideSelection = False
        Me.lstVew_Database.Location = New System.Drawing.Point(16, 16)
        Me.lstVew_Database.MultiSelect = False
        Me.lstVew_Database.Name = "lstVew_Database"
        Me.lstVew_Database.Size = New System.Drawing.Size(566, 350)
        Me.lstVew_Database.TabIndex = 92
        Me.lstVew_Database.UseCompatibleStateImageBehavior = False
        Me.lstVew_Database.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "#Database"
        Me.ColumnHeader9.Width = 468
        '
        'cmdDatabase
        '
        Me.cmdDatabase.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDatabase.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDatabase.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDatabase.Location = New System.Drawing.Point(590, 16)
        Me.cmdDatabase.Name = "cmdDatabase"
        Me.cmdDatabase.Size = New System.Drawing.Size(25, 21)
        Me.cmdDatabase.TabIndex = 93
        Me.cmdDatabase.Text = "..."
        Me.cmdDatabase.UseVisualStyleBackColor = False
        '
        'tb_link
        '
        Me.tb_link.BackColor = System.Drawing.Color.White
        Me.tb_link.Controls.Add(Me.RtlPanel7)
        Me.tb_link.Location = New System.Drawing.Point(4, 22)
        Me.tb_link.Name = "tb_link"
        Me.tb_link.Size = New System.Drawing.Size(622, 396)
        Me.tb_link.TabIndex = 5
        Me.tb_link.Text = "# Link"
        Me.tb_link.UseVisualStyleBackColor = True
        '
        'RtlPanel7
        '
        Me.RtlPanel7.BackColor = System.Drawing.Color.White
        Me.RtlPanel7.Controls.Add(Me.cmdDel_Link)
        Me.RtlPanel7.Controls.Add(Me.lstVew_link)
        Me.RtlPanel7.Controls.Add(Me.cmdlink)
        Me.RtlPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel7.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel7.Name = "RtlPanel7"
        Me.RtlPanel7.Size = New System.Drawing.Size(622, 396)
        Me.RtlPanel7.TabIndex = 94
        '
        'cmdDel_Link
        '
        Me.cmdDel_Link.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDel_Link.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel_Link.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDel_Link.Location = New System.Drawing.Point(510, 366)
        Me.cmdDel_Link.Name = "cmdDel_Link"
        Me.cmdDel_Link.Size = New System.Drawing.Size(73, 21)
        Me.cmdDel_Link.TabIndex = 102
        Me.cmdDel_Link.Text = "Delete"
        Me.cmdDel_Link.UseVisualStyleBackColor = False
        '
        'lstVew_link
        '
        Me.lstVew_link.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVew_link.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6})
        Me.lstVew_link.FullRowSelect = True
        Me.lstVew_link.HideSelection = False
        Me.lstVew_link.Location = New System.Drawing.Point(16, 16)
        Me.lstVew_link.MultiSelect = False
        Me.lstVew_link.Name = "lstVew_link"
        Me.lstVew_link.Size = New System.Drawing.Size(566, 350)
        Me.lstVew_link.TabIndex = 92
        Me.lstVew_link.UseCompatibleStateImageBehavior = False
        Me.lstVew_link.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "#Link"
        Me.ColumnHeader6.Width = 468
        '
        'cmdlink
        '
        Me.cmdlink.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdlink.BackColor = System.Drawing.SystemColors.Control
        Me.cmdlink.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdlink.Location = New System.Drawing.Point(590, 16)
        Me.cmdlink.Name = "cmdlink"
        Me.cmdlink.Size = New System.Drawing.Size(25, 21)
        Me.cmdlink.TabIndex = 93
        Me.cmdlink.Text = "..."
        Me.cmdlink.UseVisualStyleBackColor = False
        '
        'tb_organisation
        '
        Me.tb_organisation.BackColor = System.Drawing.Color.White
        Me.tb_organisation.Controls.Add(Me.RtlPanel6)
        Me.tb_organisation.Location = New System.Drawing.Point(4, 22)
        Me.tb_organisation.Name = "tb_organisation"
        Me.tb_organisation.Size = New System.Drawing.Size(622, 396)
        Me.tb_organisation.TabIndex = 4
        Me.tb_organisation.Text = "#Organisation"
        Me.tb_organisation.UseVisualStyleBackColor = True
        '
        'RtlPanel6
        '
        Me.RtlPanel6.BackColor = System.Drawing.Color.White
        Me.RtlPanel6.Controls.Add(Me.cmdDel_Org)
        Me.RtlPanel6.Controls.Add(Me.lstVew_Org)
        Me.RtlPanel6.Controls.Add(Me.cmdOrgnisation)
        Me.RtlPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel6.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel6.Name = "RtlPanel6"
        Me.RtlPanel6.Size = New System.Drawing.Size(622, 396)
        Me.RtlPanel6.TabIndex = 94
        '
        'cmdDel_Org
        '
        Me.cmdDel_Org.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDel_Org.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel_Org.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDel_Org.Location = New System.Drawing.Point(510, 366)
        Me.cmdDel_Org.Name = "cmdDel_Org"
        Me.cmdDel_Org.Size = New System.Drawing.Size(73, 21)
        Me.cmdDel_Org.TabIndex = 102
        Me.cmdDel_Org.Text = "Delete"
        Me.cmdDel_Org.UseVisualStyleBackColor = False
        '
        'lstVew_Org
        '
        Me.lstVew_Org.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVew_Org.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5})
        Me.lstVew_Org.FullRowSelect = True
        Me.lstVew_Org.HideSelection = False
        Me.lstVew_Org.Location = New System.Drawing.Point(16, 16)
        Me.lstVew_Org.MultiSelect = False
        Me.lstVew_Org.Name = "lstVew_Org"
        Me.lstVew_Org.Size = New System.Drawing.Size(566, 350)
        Me.lstVew_Org.TabIndex = 92
        Me.lstVew_Org.UseCompatibleStateImageBehavior = False
        Me.lstVew_Org.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "#Organisation"
        Me.ColumnHeader5.Width = 468
        '
        'cmdOrgnisation
        '
        Me.cmdOrgnisation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOrgnisation.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOrgnisation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOrgnisation.Location = New System.Drawing.Point(590, 16)
        Me.cmdOrgnisation.Name = "cmdOrgnisation"
        Me.cmdOrgnisation.Size = New System.Drawing.Size(25, 21)
        Me.cmdOrgnisation.TabIndex = 93
        Me.cmdOrgnisation.Text = "..."
        Me.cmdOrgnisation.UseVisualStyleBackColor = False
        '
        'tb_product
        '
        Me.tb_product.BackColor = System.Drawing.Color.White
        Me.tb_product.Controls.Add(Me.RtlPanel5)
        Me.tb_product.Location = New System.Drawing.Point(4, 22)
        Me.tb_product.Name = "tb_product"
        Me.tb_product.Size = New System.Drawing.Size(622, 396)
        Me.tb_product.TabIndex = 3
        Me.tb_product.Text = "#Product"
        Me.tb_product.UseVisualStyleBackColor = True
        '
        'RtlPanel5
        '
        Me.RtlPanel5.BackColor = System.Drawing.Color.White
        Me.RtlPanel5.Controls.Add(Me.cmdDel_Product)
        Me.RtlPanel5.Controls.Add(Me.lstVew_Product)
        Me.RtlPanel5.Controls.Add(Me.cmdProduct)
        Me.RtlPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel5.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel5.Name = "RtlPanel5"
        Me.RtlPanel5.Size = New System.Drawing.Size(622, 396)
        Me.RtlPanel5.TabIndex = 94
        '
        'cmdDel_Product
        '
        Me.cmdDel_Product.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDel_Product.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel_Product.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDel_Product.Location = New System.Drawing.Point(510, 366)
        Me.cmdDel_Product.Name = "cmdDel_Product"
        Me.cmdDel_Product.Size = New System.Drawing.Size(73, 21)
        Me.cmdDel_Product.TabIndex = 102
        Me.cmdDel_Product.Text = "Delete"
        Me.cmdDel_Product.UseVisualStyleBackColor = False
        '
        'lstVew_Product
        '
        Me.lstVew_Product.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVew_Product.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.lstVew_Product.FullRowSelect = True
        Me.lstVew_Product.HideSelection = False
        Me.lstVew_Product.Location = New System.Drawing.Point(16, 16)
        Me.lstVew_Product.MultiSelect = False
        Me.lstVew_Product.Name = "lstVew_Product"
        Me.lstVew_Product.Size = New System.Drawing.Size(566, 350)
        Me.lstVew_Product.TabIndex = 92
        Me.lstVew_Product.UseCompatibleStateImageBehavior = False
        Me.lstVew_Product.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "#Product"
        Me.ColumnHeader4.Width = 467
        '
        'cmdProduct
        '
        Me.cmdProduct.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdProduct.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProduct.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdProduct.Location = New System.Drawing.Point(590, 16)
        Me.cmdProduct.Name = "cmdProduct"
        Me.cmdProduct.Size = New System.Drawing.Size(25, 21)
        Me.cmdProduct.TabIndex = 93
        Me.cmdProduct.Text = "..."
        Me.cmdProduct.UseVisualStyleBackColor = False
        '
        'tb_sound
        '
        Me.tb_sound.BackColor = System.Drawing.Color.White
        Me.tb_sound.Controls.Add(Me.RtlPanel4)
        Me.tb_sound.Location = New System.Drawing.Point(4, 22)
        Me.tb_sound.Name = "tb_sound"
        Me.tb_sound.Size = New System.Drawing.Size(622, 396)
        Me.tb_sound.TabIndex = 2
        Me.tb_sound.Text = "#Sound"
        Me.tb_sound.UseVisualStyleBackColor = True
        '
        'RtlPanel4
        '
        Me.RtlPanel4.BackColor = System.Drawing.Color.White
        Me.RtlPanel4.Controls.Add(Me.cmdDel_Sound)
        Me.RtlPanel4.Controls.Add(Me.lstVew_Sound)
        Me.RtlPanel4.Controls.Add(Me.cmdSound)
        Me.RtlPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel4.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel4.Name = "RtlPanel4"
        Me.RtlPanel4.Size = New System.Drawing.Size(622, 396)
        Me.RtlPanel4.TabIndex = 94
        '
        'cmdDel_Sound
        '
        Me.cmdDel_Sound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDel_Sound.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel_Sound.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDel_Sound.Location = New System.Drawing.Point(510, 366)
        Me.cmdDel_Sound.Name = "cmdDel_Sound"
        Me.cmdDel_Sound.Size = New System.Drawing.Size(73, 21)
        Me.cmdDel_Sound.TabIndex = 102
        Me.cmdDel_Sound.Text = "Delete"
        Me.cmdDel_Sound.UseVisualStyleBackColor = False
        '
        'lstVew_Sound
        '
        Me.lstVew_Sound.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVew_Sound.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lstVew_Sound.FullRowSelect = True
        Me.lstVew_Sound.HideSelection = False
        Me.lstVew_Sound.Location = New System.Drawing.Point(16, 16)
        Me.lstVew_Sound.MultiSelect = False
        Me.lstVew_Sound.Name = "lstVew_Sound"
        Me.lstVew_Sound.Size = New System.Drawing.Size(566, 350)
        Me.lstVew_Sound.TabIndex = 92
        Me.lstVew_Sound.UseCompatibleStateImageBehavior = False
        Me.lstVew_Sound.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "#Default"
        Me.ColumnHeader3.Width = 468
        '
        'cmdSound
        '
        Me.cmdSound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSound.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSound.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSound.Location = New System.Drawing.Point(590, 16)
        Me.cmdSound.Name = "cmdSound"
        Me.cmdSound.Size = New System.Drawing.Size(25, 21)
        Me.cmdSound.TabIndex = 93
        Me.cmdSound.Text = "..."
        Me.cmdSound.UseVisualStyleBackColor = False
        '
        'tb_help
        '
        Me.tb_help.BackColor = System.Drawing.Color.White
        Me.tb_help.Controls.Add(Me.RtlPanel3)
        Me.tb_help.Location = New System.Drawing.Point(4, 22)
        Me.tb_help.Name = "tb_help"
        Me.tb_help.Size = New System.Drawing.Size(622, 396)
        Me.tb_help.TabIndex = 1
        Me.tb_help.Text = "#Help"
        Me.tb_help.UseVisualStyleBackColor = True
        '
        'RtlPanel3
        '
        Me.RtlPanel3.BackColor = System.Drawing.Color.White
        Me.RtlPanel3.Controls.Add(Me.cmdDel_Help)
        Me.RtlPanel3.Controls.Add(Me.lstVew_Help)
        Me.RtlPanel3.Controls.Add(Me.cmdHelp)
        Me.RtlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel3.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel3.Name = "RtlPanel3"
        Me.RtlPanel3.Size = New System.Drawing.Size(622, 396)
        Me.RtlPanel3.TabIndex = 94
        '
        'cmdDel_Help
        '
        Me.cmdDel_Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDel_Help.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel_Help.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDel_Help.Location = New System.Drawing.Point(510, 366)
        Me.cmdDel_Help.Name = "cmdDel_Help"
        Me.cmdDel_Help.Size = New System.Drawing.Size(73, 21)
        Me.cmdDel_Help.TabIndex = 102
        Me.cmdDel_Help.Text = "Delete"
        Me.cmdDel_Help.UseVisualStyleBackColor = False
        '
        'lstVew_Help
        '
        Me.lstVew_Help.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVew_Help.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstVew_Help.FullRowSelect = True
        Me.lstVew_Help.HideSelection = False
        Me.lstVew_Help.Location = New System.Drawing.Point(16, 16)
        Me.lstVew_Help.MultiSelect = False
        Me.lstVew_Help.Name = "lstVew_Help"
        Me.lstVew_Help.Size = New System.Drawing.Size(566, 350)
        Me.lstVew_Help.TabIndex = 92
        Me.lstVew_Help.UseCompatibleStateImageBehavior = False
        Me.lstVew_Help.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "#Help"
        Me.ColumnHeader1.Width = 468
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdHelp.Location = New System.Drawing.Point(590, 16)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(25, 21)
        Me.cmdHelp.TabIndex = 93
        Me.cmdHelp.Text = "..."
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'tb_maps
        '
        Me.tb_maps.Controls.Add(Me.RtlPanel1)
        Me.tb_maps.Location = New System.Drawing.Point(4, 22)
        Me.tb_maps.Name = "tb_maps"
        Me.tb_maps.Size = New System.Drawing.Size(622, 396)
        Me.tb_maps.TabIndex = 7
        Me.tb_maps.Text = "#Maps"
        Me.tb_maps.UseVisualStyleBackColor = True
        '
        'RtlPanel1
        '
        Me.RtlPanel1.BackColor = System.Drawing.Color.White
        Me.RtlPanel1.Controls.Add(Me.cmdDel_Map)
        Me.RtlPanel1.Controls.Add(Me.lstVew_Map)
        Me.RtlPanel1.Controls.Add(Me.cmdMap)
        Me.RtlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel1.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel1.Name = "RtlPanel1"
        Me.RtlPanel1.Size = New System.Drawing.Size(622, 396)
        Me.RtlPanel1.TabIndex = 1
        '
        'cmdDel_Map
        '
        Me.cmdDel_Map.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDel_Map.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel_Map.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDel_Map.Location = New System.Drawing.Point(510, 366)
        Me.cmdDel_Map.Name = "cmdDel_Map"
        Me.cmdDel_Map.Size = New System.Drawing.Size(73, 21)
        Me.cmdDel_Map.TabIndex = 102
        Me.cmdDel_Map.Text = "Delete"
        Me.cmdDel_Map.UseVisualStyleBackColor = False
        '
        'lstVew_Map
        '
        Me.lstVew_Map.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVew_Map.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8})
        Me.lstVew_Map.FullRowSelect = True
        Me.lstVew_Map.HideSelection = False
        Me.lstVew_Map.Location = New System.Drawing.Point(16, 16)
        Me.lstVew_Map.MultiSelect = False
        Me.lstVew_Map.Name = "lstVew_Map"
        Me.lstVew_Map.Size = New System.Drawing.Size(566, 350)
        Me.lstVew_Map.TabIndex = 92
        Me.lstVew_Map.UseCompatibleStateImageBehavior = False
        Me.lstVew_Map.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "#Map"
        Me.ColumnHeader8.Width = 468
        '
        'cmdMap
        '
        Me.cmdMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMap.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMap.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdMap.Location = New System.Drawing.Point(590, 16)
        Me.cmdMap.Name = "cmdMap"
        Me.cmdMap.Size = New System.Drawing.Size(25, 21)
        Me.cmdMap.TabIndex = 93
        Me.cmdMap.Text = "..."
        Me.cmdMap.UseVisualStyleBackColor = False
        '
        'Tb_tour
        '
        Me.Tb_tour.BackColor = System.Drawing.Color.White
        Me.Tb_tour.Controls.Add(Me.RtlPanel2)
        Me.Tb_tour.Location = New System.Drawing.Point(4, 22)
        Me.Tb_tour.Name = "Tb_tour"
        Me.Tb_tour.Size = New System.Drawing.Size(622, 396)
        Me.Tb_tour.TabIndex = 0
        Me.Tb_tour.Text = "#Tour"
        Me.Tb_tour.UseVisualStyleBackColor = True
        '
        'RtlPanel2
        '
        Me.RtlPanel2.BackColor = System.Drawing.Color.White
        Me.RtlPanel2.Controls.Add(Me.cmdDel_Tour)
        Me.RtlPanel2.Controls.Add(Me.lstVew_Tour)
        Me.RtlPanel2.Controls.Add(Me.cmdTour)
        Me.RtlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel2.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel2.Name = "RtlPanel2"
        Me.RtlPanel2.Size = New System.Drawing.Size(622, 396)
        Me.RtlPanel2.TabIndex = 92
        '
        'cmdDel_Tour
        '
        Me.cmdDel_Tour.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDel_Tour.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel_Tour.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDel_Tour.Location = New System.Drawing.Point(501, 360)
        Me.cmdDel_Tour.Name = "cmdDel_Tour"
        Me.cmdDel_Tour.Size = New System.Drawing.Size(73, 21)
        Me.cmdDel_Tour.TabIndex = 102
        Me.cmdDel_Tour.Text = "Delete"
        Me.cmdDel_Tour.UseVisualStyleBackColor = False
        '
        'lstVew_Tour
        '
        Me.lstVew_Tour.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVew_Tour.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lstVew_Tour.FullRowSelect = True
        Me.lstVew_Tour.HideSelection = False
        Me.lstVew_Tour.Location = New System.Drawing.Point(16, 16)
        Me.lstVew_Tour.MultiSelect = False
        Me.lstVew_Tour.Name = "lstVew_Tour"
        Me.lstVew_Tour.Size = New System.Drawing.Size(557, 344)
        Me.lstVew_Tour.TabIndex = 90
        Me.lstVew_Tour.UseCompatibleStateImageBehavior = False
        Me.lstVew_Tour.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "#Tour"
        Me.ColumnHeader2.Width = 468
        '
        'cmdTour
        '
        Me.cmdTour.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTour.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTour.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTour.Location = New System.Drawing.Point(581, 16)
        Me.cmdTour.Name = "cmdTour"
        Me.cmdTour.Size = New System.Drawing.Size(25, 21)
        Me.cmdTour.TabIndex = 91
        Me.cmdTour.Text = "..."
        Me.cmdTour.UseVisualStyleBackColor = False
        '
        'tb_gallery
        '
        Me.tb_gallery.Controls.Add(Me.pnl_tb9)
        Me.tb_gallery.Location = New System.Drawing.Point(4, 22)
        Me.tb_gallery.Name = "tb_gallery"
        Me.tb_gallery.Size = New System.Drawing.Size(622, 396)
        Me.tb_gallery.TabIndex = 8
        Me.tb_gallery.Text = "#Gallery"
        Me.tb_gallery.UseVisualStyleBackColor = True
        '
        'pnl_tb9
        '
        Me.pnl_tb9.BackColor = System.Drawing.Color.White
        Me.pnl_tb9.Controls.Add(Me.cmdDel_Gallery)
        Me.pnl_tb9.Controls.Add(Me.cmdPresFile)
        Me.pnl_tb9.Controls.Add(Me.lstVew_PresName)
        Me.pnl_tb9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_tb9.Location = New System.Drawing.Point(0, 0)
        Me.pnl_tb9.Name = "pnl_tb9"
        Me.pnl_tb9.Size = New System.Drawing.Size(622, 396)
        Me.pnl_tb9.TabIndex = 1
        '
        'cmdDel_Gallery
        '
        Me.cmdDel_Gallery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDel_Gallery.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel_Gallery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDel_Gallery.Location = New System.Drawing.Point(501, 360)
        Me.cmdDel_Gallery.Name = "cmdDel_Gallery"
        Me.cmdDel_Gallery.Size = New System.Drawing.Size(73, 21)
        Me.cmdDel_Gallery.TabIndex = 102
        Me.cmdDel_Gallery.Text = "Delete"
        Me.cmdDel_Gallery.UseVisualStyleBackColor = False
        '
        'cmdPresFile
        '
        Me.cmdPresFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPresFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPresFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPresFile.Location = New System.Drawing.Point(581, 16)
        Me.cmdPresFile.Name = "cmdPresFile"
        Me.cmdPresFile.Size = New System.Drawing.Size(25, 21)
        Me.cmdPresFile.TabIndex = 90
        Me.cmdPresFile.Text = "..."
        Me.cmdPresFile.UseVisualStyleBackColor = False
        '
        'lstVew_PresName
        '
        Me.lstVew_PresName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVew_PresName.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7})
        Me.lstVew_PresName.FullRowSelect = True
        Me.lstVew_PresName.HideSelection = False
        Me.lstVew_PresName.Location = New System.Drawing.Point(16, 16)
        Me.lstVew_PresName.MultiSelect = False
        Me.lstVew_PresName.Name = "lstVew_PresName"
        Me.lstVew_PresName.Size = New System.Drawing.Size(557, 344)
        Me.lstVew_PresName.TabIndex = 89
        Me.lstVew_PresName.UseCompatibleStateImageBehavior = False
        Me.lstVew_PresName.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "#Presentation"
        Me.ColumnHeader7.Width = 468
        '
        'tb_buttons
        '
        Me.tb_buttons.Controls.Add(Me.RtlPanel8)
        Me.tb_buttons.Location = New System.Drawing.Point(4, 22)
        Me.tb_buttons.Name = "tb_buttons"
        Me.tb_buttons.Padding = New System.Windows.Forms.Padding(3)
        Me.tb_buttons.Size = New System.Drawing.Size(622, 396)
        Me.tb_buttons.TabIndex = 9
        Me.tb_buttons.Text = "#Home page buttons"
        Me.tb_buttons.UseVisualStyleBackColor = True
        '
        'RtlPanel8
        '
        Me.RtlPanel8.Controls.Add(Me.picDown)
        Me.RtlPanel8.Controls.Add(Me.picUp)
        Me.RtlPanel8.Controls.Add(Me.cmdUrlBrowse)
        Me.RtlPanel8.Controls.Add(Me.cmdAddButton)
        Me.RtlPanel8.Controls.Add(Me.cmdNewHomeButton)
        Me.RtlPanel8.Controls.Add(Me.cmdDeleteButton)
        Me.RtlPanel8.Controls.Add(Me.txtHomePageButtonURl)
        Me.RtlPanel8.Controls.Add(Me.txtHomePageButtonImage)
        Me.RtlPanel8.Controls.Add(Me.txtHomePageButtonText)
        Me.RtlPanel8.Controls.Add(Me.lblUrl)
        Me.RtlPanel8.Controls.Add(Me.lblImage)
        Me.RtlPanel8.Controls.Add(Me.lblText)
        Me.RtlPanel8.Controls.Add(Me.moUltraGrid)
        Me.RtlPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel8.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel8.Name = "RtlPanel8"
        Me.RtlPanel8.Size = New System.Drawing.Size(616, 390)
        Me.RtlPanel8.TabIndex = 0
        '
        'picDown
        '
        Me.picDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picDown.Image = My.Resources.Resources.move_down
        Me.picDown.Location = New System.Drawing.Point(582, 18)
        Me.picDown.Name = "picDown"
        Me.picDown.Size = New System.Drawing.Size(17, 18)
        Me.picDown.TabIndex = 107
        Me.picDown.TabStop = False
        '
        'picUp
        '
        Me.picUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picUp.Image = My.Resources.Resources.move_up
        Me.picUp.Location = New System.Drawing.Point(558, 17)
        Me.picUp.Name = "picUp"
        Me.picUp.Size = New System.Drawing.Size(18, 19)
        Me.picUp.TabIndex = 106
        Me.picUp.TabStop = False
        '
        'cmdUrlBrowse
        '
        Me.cmdUrlBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUrlBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUrlBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUrlBrowse.Location = New System.Drawing.Point(353, 288)
        Me.cmdUrlBrowse.Name = "cmdUrlBrowse"
        Me.cmdUrlBrowse.Size = New System.Drawing.Size(25, 21)
        Me.cmdUrlBrowse.TabIndex = 105
        Me.cmdUrlBrowse.Text = "..."
        Me.cmdUrlBrowse.UseVisualStyleBackColor = False
        '
        'cmdAddButton
        '
        Me.cmdAddButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAddButton.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAddButton.Location = New System.Drawing.Point(19, 366)
        Me.cmdAddButton.Name = "cmdAddButton"
        Me.cmdAddButton.Size = New System.Drawing.Size(73, 21)
        Me.cmdAddButton.TabIndex = 104
        Me.cmdAddButton.Text = "#Add/Update"
        Me.cmdAddButton.UseVisualStyleBackColor = False
        '
        'cmdNewHomeButton
        '
        Me.cmdNewHomeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNewHomeButton.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNewHomeButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNewHomeButton.Location = New System.Drawing.Point(447, 199)
        Me.cmdNewHomeButton.Name = "cmdNewHomeButton"
        Me.cmdNewHomeButton.Size = New System.Drawing.Size(73, 21)
        Me.cmdNewHomeButton.TabIndex = 103
        Me.cmdNewHomeButton.Text = "#New"
        Me.cmdNewHomeButton.UseVisualStyleBackColor = False
        '
        'cmdDeleteButton
        '
        Me.cmdDeleteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteButton.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDeleteButton.Location = New System.Drawing.Point(526, 199)
        Me.cmdDeleteButton.Name = "cmdDeleteButton"
        Me.cmdDeleteButton.Size = New System.Drawing.Size(73, 21)
        Me.cmdDeleteButton.TabIndex = 102
        Me.cmdDeleteButton.Text = "Delete"
        Me.cmdDeleteButton.UseVisualStyleBackColor = False
        '
        'txtHomePageButtonURl
        '
        Me.txtHomePageButtonURl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtHomePageButtonURl.Location = New System.Drawing.Point(19, 333)
        Me.txtHomePageButtonURl.Name = "txtHomePageButtonURl"
        Me.txtHomePageButtonURl.Size = New System.Drawing.Size(328, 20)
        Me.txtHomePageButtonURl.TabIndex = 8
        '
        'txtHomePageButtonImage
        '
        Me.txtHomePageButtonImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtHomePageButtonImage.Location = New System.Drawing.Point(19, 288)
        Me.txtHomePageButtonImage.Name = "txtHomePageButtonImage"
        Me.txtHomePageButtonImage.Size = New System.Drawing.Size(328, 20)
        Me.txtHomePageButtonImage.TabIndex = 7
        '
        'txtHomePageButtonText
        '
        Me.txtHomePageButtonText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtHomePageButtonText.Location = New System.Drawing.Point(19, 243)
        Me.txtHomePageButtonText.Name = "txtHomePageButtonText"
        Me.txtHomePageButtonText.Size = New System.Drawing.Size(328, 20)
        Me.txtHomePageButtonText.TabIndex = 6
        '
        'lblUrl
        '
        Me.lblUrl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUrl.AutoSize = True
        Me.lblUrl.Location = New System.Drawing.Point(19, 314)
        Me.lblUrl.Name = "lblUrl"
        Me.lblUrl.Size = New System.Drawing.Size(36, 13)
        Me.lblUrl.TabIndex = 5
        Me.lblUrl.Text = "#URL"
        '
        'lblImage
        '
        Me.lblImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblImage.AutoSize = True
        Me.lblImage.Location = New System.Drawing.Point(19, 269)
        Me.lblImage.Name = "lblImage"
        Me.lblImage.Size = New System.Drawing.Size(43, 13)
        Me.lblImage.TabIndex = 4
        Me.lblImage.Text = "#Image"
        '
        'lblText
        '
        Me.lblText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(19, 224)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(35, 13)
        Me.lblText.TabIndex = 3
        Me.lblText.Text = "#Text"
        '
        'moUltraGrid
        '
        Me.moUltraGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance15.BackColor = System.Drawing.Color.White
        Me.moUltraGrid.DisplayLayout.Appearance = Appearance15
        Me.moUltraGrid.DisplayLayout.MaxColScrollRegions = 1
        Me.moUltraGrid.DisplayLayout.MaxRowScrollRegions = 1
        Me.moUltraGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.moUltraGrid.DisplayLayout.Override.CellPadding = 0
        Me.moUltraGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.moUltraGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.moUltraGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.moUltraGrid.FlatMode = True
        Me.moUltraGrid.Location = New System.Drawing.Point(19, 17)
        Me.moUltraGrid.Name = "moUltraGrid"
        Me.moUltraGrid.Size = New System.Drawing.Size(580, 176)
        Me.moUltraGrid.TabIndex = 1
        Me.moUltraGrid.Text = "modl_UltraGrid"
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 576)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(752, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 71
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(752, 72)
        Me.PnlTop.TabIndex = 72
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(752, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(752, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(752, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.TabControl1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(752, 504)
        Me.pnlMain.TabIndex = 73
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(353, 288)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 21)
        Me.Button1.TabIndex = 105
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = False
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Location = New System.Drawing.Point(19, 288)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(328, 20)
        Me.TextBox2.TabIndex = 7
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.Location = New System.Drawing.Point(19, 333)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(328, 20)
        Me.TextBox3.TabIndex = 8
        '
        'frmDC_Contents
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 624)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDC_Contents"
        Me.Text = "frmDC_Contents"
        Me.TabControl1.ResumeLayout(False)
        Me.tb_database.ResumeLayout(False)
        Me.Pnl_tb1.ResumeLayout(False)
        Me.tb_link.ResumeLayout(False)
        Me.RtlPanel7.ResumeLayout(False)
        Me.tb_organisation.ResumeLayout(False)
        Me.RtlPanel6.ResumeLayout(False)
        Me.tb_product.ResumeLayout(False)
        Me.RtlPanel5.ResumeLayout(False)
        Me.tb_sound.ResumeLayout(False)
        Me.RtlPanel4.ResumeLayout(False)
        Me.tb_help.ResumeLayout(False)
        Me.RtlPanel3.ResumeLayout(False)
        Me.tb_maps.ResumeLayout(False)
        Me.RtlPanel1.ResumeLayout(False)
        Me.Tb_tour.ResumeLayout(False)
        Me.RtlPanel2.ResumeLayout(False)
        Me.tb_gallery.ResumeLayout(False)
        Me.pnl_tb9.ResumeLayout(False)
        Me.tb_buttons.ResumeLayout(False)
        Me.RtlPanel8.ResumeLayout(False)
        Me.RtlPanel8.PerformLayout()
        CType(Me.picDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.moUltraGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
