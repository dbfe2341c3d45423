Option Explicit On 

Partial Class frmDC_Preview
    Inherits RTLForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

    Friend WithEvents pnlClassicView As RTLPanel
    Friend WithEvents pnlClscCenter As RTLPanel
    Friend WithEvents pnlClscCenterInner As RTLPanel
    Friend WithEvents pnlClscCenterTop As RTLPanel
    Friend WithEvents pnlClscCenterMiddle As RTLPanel
    Friend WithEvents pnlClscCenterBottom As RTLPanel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblOrganization As System.Windows.Forms.Label
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents picBottom1 As System.Windows.Forms.PictureBox
    Friend WithEvents picBottom2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents lblInformationHd As System.Windows.Forms.Label
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents lblDataHd As System.Windows.Forms.Label
    Friend WithEvents lblPresentation As System.Windows.Forms.Label
    Friend WithEvents lblGalleryHd As System.Windows.Forms.Label
    Friend WithEvents lblTour As System.Windows.Forms.Label
    Friend WithEvents lblContent As System.Windows.Forms.Label
    Friend WithEvents lblHelpHd As System.Windows.Forms.Label
    Friend WithEvents Panel1 As RTLPanel
    Friend WithEvents Panel2 As RTLPanel
    Friend WithEvents picData As System.Windows.Forms.PictureBox
    Friend WithEvents picArea As System.Windows.Forms.PictureBox
    Friend WithEvents picTime As System.Windows.Forms.PictureBox
    Friend WithEvents picIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents AxShockwaveFlash1 As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents pnlNewView As RTLPanel
    Friend WithEvents pnlNewInner As RTLPanel
    Friend WithEvents picNewD As System.Windows.Forms.PictureBox
    Friend WithEvents picNewB As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNewFlash As RTLPanel
    Friend WithEvents pnlNewLeft As RTLPanel
    Friend WithEvents pnlNewLinks As RTLPanel
    Friend WithEvents pnlNewLinksInner As RTLPanel
    Friend WithEvents lblNewLinksHEader As System.Windows.Forms.Label
    Friend WithEvents pnlNewLinksInnerInner As RTLPanel
    Friend WithEvents swf_new As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents TabControl1 As RTLTabControl
    Friend WithEvents tb_ClassicView As RTLTabPage
    Friend WithEvents tb_GaltaRio As RTLTabPage
    Friend WithEvents PictBx_ProdImg As System.Windows.Forms.PictureBox
    Friend WithEvents PnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As RTLPanel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents picNewA As System.Windows.Forms.PictureBox
    Friend WithEvents picNewC As System.Windows.Forms.PictureBox
    Friend WithEvents picNewLink_Hd_Help As System.Windows.Forms.PictureBox
    Friend WithEvents picNewLink_Hd_Gallery As System.Windows.Forms.PictureBox
    Friend WithEvents picNewLink_Hd_Data As System.Windows.Forms.PictureBox
    Friend WithEvents picNewLink_Hd_Info As System.Windows.Forms.PictureBox
    Friend WithEvents picNewLink_Hd_Others As System.Windows.Forms.PictureBox
    Friend WithEvents pnlHomePageButtons As System.Windows.Forms.Panel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDC_Preview))
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.pnlClassicView = New RTLPanel
        Me.pnlClscCenter = New RTLPanel
        Me.pnlClscCenterInner = New RTLPanel
        Me.pnlClscCenterBottom = New RTLPanel
        Me.lblData = New System.Windows.Forms.Label
        Me.lblArea = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblIndicator = New System.Windows.Forms.Label
        Me.picData = New System.Windows.Forms.PictureBox
        Me.picArea = New System.Windows.Forms.PictureBox
        Me.picTime = New System.Windows.Forms.PictureBox
        Me.picIndicator = New System.Windows.Forms.PictureBox
        Me.picBottom2 = New System.Windows.Forms.PictureBox
        Me.picBottom1 = New System.Windows.Forms.PictureBox
        Me.pnlClscCenterMiddle = New RTLPanel
        Me.AxShockwaveFlash1 = New AxShockwaveFlashObjects.AxShockwaveFlash
        Me.Panel2 = New RTLPanel
        Me.Panel1 = New RTLPanel
        Me.pnlClscCenterTop = New RTLPanel
        Me.lblTour = New System.Windows.Forms.Label
        Me.lblContent = New System.Windows.Forms.Label
        Me.lblHelpHd = New System.Windows.Forms.Label
        Me.lblPresentation = New System.Windows.Forms.Label
        Me.lblGalleryHd = New System.Windows.Forms.Label
        Me.lblSearch = New System.Windows.Forms.Label
        Me.lblDataHd = New System.Windows.Forms.Label
        Me.lblProduct = New System.Windows.Forms.Label
        Me.lblOrganization = New System.Windows.Forms.Label
        Me.lblInformationHd = New System.Windows.Forms.Label
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.pnlNewView = New RTLPanel
        Me.pnlNewLinks = New RTLPanel
        Me.pnlNewLinksInner = New RTLPanel
        Me.pnlNewLinksInnerInner = New RTLPanel
        Me.lblNewLinksHEader = New System.Windows.Forms.Label
        Me.picNewLink_Hd_Info = New System.Windows.Forms.PictureBox
        Me.picNewLink_Hd_Data = New System.Windows.Forms.PictureBox
        Me.picNewLink_Hd_Gallery = New System.Windows.Forms.PictureBox
        Me.picNewLink_Hd_Help = New System.Windows.Forms.PictureBox
        Me.picNewLink_Hd_Others = New System.Windows.Forms.PictureBox
        Me.pnlNewInner = New RTLPanel
        Me.pnlNewLeft = New RTLPanel
        Me.PictBx_ProdImg = New System.Windows.Forms.PictureBox
        Me.pnlNewFlash = New RTLPanel
        Me.swf_new = New AxShockwaveFlashObjects.AxShockwaveFlash
        Me.picNewB = New System.Windows.Forms.PictureBox
        Me.picNewD = New System.Windows.Forms.PictureBox
        Me.picNewA = New System.Windows.Forms.PictureBox
        Me.picNewC = New System.Windows.Forms.PictureBox
        Me.TabControl1 = New RTLTabControl
        Me.tb_ClassicView = New RTLTabPage
        Me.tb_GaltaRio = New RTLTabPage
        Me.PnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New RTLPanel
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlHomePageButtons = New System.Windows.Forms.Panel
        Me.pnlClassicView.SuspendLayout()
        Me.pnlClscCenter.SuspendLayout()
        Me.pnlClscCenterInner.SuspendLayout()
        Me.pnlClscCenterBottom.SuspendLayout()
        CType(Me.picData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picArea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBottom2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBottom1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlClscCenterMiddle.SuspendLayout()
        CType(Me.AxShockwaveFlash1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlClscCenterTop.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNewView.SuspendLayout()
        Me.pnlNewLinks.SuspendLayout()
        Me.pnlNewLinksInner.SuspendLayout()
        CType(Me.picNewLink_Hd_Info, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewLink_Hd_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewLink_Hd_Gallery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewLink_Hd_Help, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewLink_Hd_Others, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNewInner.SuspendLayout()
        Me.pnlNewLeft.SuspendLayout()
        CType(Me.PictBx_ProdImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNewFlash.SuspendLayout()
        CType(Me.swf_new, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tb_ClassicView.SuspendLayout()
        Me.tb_GaltaRio.SuspendLayout()
        Me.PnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 624)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(992, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 72
        '
        'pnlClassicView
        '
        Me.pnlClassicView.BackColor = System.Drawing.Color.White
        Me.pnlClassicView.Controls.Add(Me.pnlClscCenter)
        Me.pnlClassicView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClassicView.Location = New System.Drawing.Point(0, 0)
        Me.pnlClassicView.Name = "pnlClassicView"
        Me.pnlClassicView.Size = New System.Drawing.Size(984, 526)
        Me.pnlClassicView.TabIndex = 1
        '
        'pnlClscCenter
        '
        Me.pnlClscCenter.BackColor = System.Drawing.Color.White
        Me.pnlClscCenter.Controls.Add(Me.pnlClscCenterInner)
        Me.pnlClscCenter.Location = New System.Drawing.Point(80, 72)
        Me.pnlClscCenter.Name = "pnlClscCenter"
        Me.pnlClscCenter.Size = New System.Drawing.Size(761, 417)
        Me.pnlClscCenter.TabIndex = 0
        '
        'pnlClscCenterInner
        '
        Me.pnlClscCenterInner.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlClscCenterInner.Controls.Add(Me.pnlClscCenterBottom)
        Me.pnlClscCenterInner.Controls.Add(Me.pnlClscCenterMiddle)
        Me.pnlClscCenterInner.Controls.Add(Me.pnlClscCenterTop)
        Me.pnlClscCenterInner.Location = New System.Drawing.Point(9, 8)
        Me.pnlClscCenterInner.Name = "pnlClscCenterInner"
        Me.pnlClscCenterInner.Size = New System.Drawing.Size(745, 400)
        Me.pnlClscCenterInner.TabIndex = 0
        '
        'pnlClscCenterBottom
        '
        Me.pnlClscCenterBottom.BackColor = System.Drawing.Color.Transparent
        Me.pnlClscCenterBottom.Controls.Add(Me.lblData)
        Me.pnlClscCenterBottom.Controls.Add(Me.lblArea)
        Me.pnlClscCenterBottom.Controls.Add(Me.lblTime)
        Me.pnlClscCenterBottom.Controls.Add(Me.lblIndicator)
        Me.pnlClscCenterBottom.Controls.Add(Me.picData)
        Me.pnlClscCenterBottom.Controls.Add(Me.picArea)
        Me.pnlClscCenterBottom.Controls.Add(Me.picTime)
        Me.pnlClscCenterBottom.Controls.Add(Me.picIndicator)
        Me.pnlClscCenterBottom.Controls.Add(Me.picBottom2)
        Me.pnlClscCenterBottom.Controls.Add(Me.picBottom1)
        Me.pnlClscCenterBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClscCenterBottom.Location = New System.Drawing.Point(0, 310)
        Me.pnlClscCenterBottom.Name = "pnlClscCenterBottom"
        Me.pnlClscCenterBottom.Size = New System.Drawing.Size(745, 104)
        Me.pnlClscCenterBottom.TabIndex = 4
        '
        'lblData
        '
        Me.lblData.AutoSize = True
        Me.lblData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblData.ForeColor = System.Drawing.Color.White
        Me.lblData.Location = New System.Drawing.Point(672, 64)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(34, 16)
        Me.lblData.TabIndex = 9
        Me.lblData.Text = "Data"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblArea.ForeColor = System.Drawing.Color.White
        Me.lblArea.Location = New System.Drawing.Point(609, 64)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(34, 16)
        Me.lblArea.TabIndex = 8
        Me.lblArea.Text = "Area"
        Me.lblArea.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.White
        Me.lblTime.Location = New System.Drawing.Point(546, 64)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(36, 16)
        Me.lblTime.TabIndex = 7
        Me.lblTime.Text = "Time"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIndicator
        '
        Me.lblIndicator.AutoSize = True
        Me.lblIndicator.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIndicator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIndicator.ForeColor = System.Drawing.Color.White
        Me.lblIndicator.Location = New System.Drawing.Point(483, 64)
        Me.lblIndicator.Name = "lblIndicator"
        Me.lblIndicator.Size = New System.Drawing.Size(55, 16)
        Me.lblIndicator.TabIndex = 6
        Me.lblIndicator.Text = "Indicator"
        Me.lblIndicator.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picData
        '
        Me.picData.Cursor = System.Windows.Forms.Cursors.Default
        Me.picData.Location = New System.Drawing.Point(672, 23)
        Me.picData.Name = "picData"
        Me.picData.Size = New System.Drawing.Size(36, 36)
        Me.picData.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picData.TabIndex = 5
        Me.picData.TabStop = False
        '
        'picArea
        '
        Me.picArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.picArea.Location = New System.Drawing.Point(609, 23)
        Me.picArea.Name = "picArea"
        Me.picArea.Size = New System.Drawing.Size(36, 36)
        Me.picArea.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picArea.TabIndex = 4
        Me.picArea.TabStop = False
        '
        'picTime
        '
        Me.picTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.picTime.Location = New System.Drawing.Point(546, 23)
        Me.picTime.Name = "picTime"
        Me.picTime.Size = New System.Drawing.Size(36, 36)
        Me.picTime.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTime.TabIndex = 3
        Me.picTime.TabStop = False
        '
        'picIndicator
        '
        Me.picIndicator.Cursor = System.Windows.Forms.Cursors.Default
        Me.picIndicator.Location = New System.Drawing.Point(483, 23)
        Me.picIndicator.Name = "picIndicator"
        Me.picIndicator.Size = New System.Drawing.Size(36, 36)
        Me.picIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picIndicator.TabIndex = 2
        Me.picIndicator.TabStop = False
        '
        'picBottom2
        '
        Me.picBottom2.Location = New System.Drawing.Point(8, 80)
        Me.picBottom2.Name = "picBottom2"
        Me.picBottom2.Size = New System.Drawing.Size(464, 17)
        Me.picBottom2.TabIndex = 1
        Me.picBottom2.TabStop = False
        '
        'picBottom1
        '
        Me.picBottom1.Location = New System.Drawing.Point(8, 8)
        Me.picBottom1.Name = "picBottom1"
        Me.picBottom1.Size = New System.Drawing.Size(464, 72)
        Me.picBottom1.TabIndex = 0
        Me.picBottom1.TabStop = False
        '
        'pnlClscCenterMiddle
        '
        Me.pnlClscCenterMiddle.Controls.Add(Me.AxShockwaveFlash1)
        Me.pnlClscCenterMiddle.Controls.Add(Me.Panel2)
        Me.pnlClscCenterMiddle.Controls.Add(Me.Panel1)
        Me.pnlClscCenterMiddle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClscCenterMiddle.Location = New System.Drawing.Point(0, 104)
        Me.pnlClscCenterMiddle.Name = "pnlClscCenterMiddle"
        Me.pnlClscCenterMiddle.Size = New System.Drawing.Size(745, 206)
        Me.pnlClscCenterMiddle.TabIndex = 3
        '
        'AxShockwaveFlash1
        '
        Me.AxShockwaveFlash1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxShockwaveFlash1.Enabled = True
        Me.AxShockwaveFlash1.Location = New System.Drawing.Point(0, 8)
        Me.AxShockwaveFlash1.Name = "AxShockwaveFlash1"
        Me.AxShockwaveFlash1.OcxState = CType(resources.GetObject("AxShockwaveFlash1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxShockwaveFlash1.Size = New System.Drawing.Size(745, 190)
        Me.AxShockwaveFlash1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 198)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(745, 8)
        Me.Panel2.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(745, 8)
        Me.Panel1.TabIndex = 0
        '
        'pnlClscCenterTop
        '
        Me.pnlClscCenterTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlClscCenterTop.Controls.Add(Me.lblTour)
        Me.pnlClscCenterTop.Controls.Add(Me.lblContent)
        Me.pnlClscCenterTop.Controls.Add(Me.lblHelpHd)
        Me.pnlClscCenterTop.Controls.Add(Me.lblPresentation)
        Me.pnlClscCenterTop.Controls.Add(Me.lblGalleryHd)
        Me.pnlClscCenterTop.Controls.Add(Me.lblSearch)
        Me.pnlClscCenterTop.Controls.Add(Me.lblDataHd)
        Me.pnlClscCenterTop.Controls.Add(Me.lblProduct)
        Me.pnlClscCenterTop.Controls.Add(Me.lblOrganization)
        Me.pnlClscCenterTop.Controls.Add(Me.lblInformationHd)
        Me.pnlClscCenterTop.Controls.Add(Me.picLogo)
        Me.pnlClscCenterTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClscCenterTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlClscCenterTop.Name = "pnlClscCenterTop"
        Me.pnlClscCenterTop.Size = New System.Drawing.Size(745, 104)
        Me.pnlClscCenterTop.TabIndex = 0
        '
        'lblTour
        '
        Me.lblTour.AutoSize = True
        Me.lblTour.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTour.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTour.ForeColor = System.Drawing.Color.White
        Me.lblTour.Location = New System.Drawing.Point(661, 49)
        Me.lblTour.Name = "lblTour"
        Me.lblTour.Size = New System.Drawing.Size(33, 16)
        Me.lblTour.TabIndex = 11
        Me.lblTour.Text = "Tour"
        Me.lblTour.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblContent
        '
        Me.lblContent.AutoSize = True
        Me.lblContent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblContent.ForeColor = System.Drawing.Color.White
        Me.lblContent.Location = New System.Drawing.Point(661, 32)
        Me.lblContent.Name = "lblContent"
        Me.lblContent.Size = New System.Drawing.Size(57, 16)
        Me.lblContent.TabIndex = 10
        Me.lblContent.Text = "Contents"
        Me.lblContent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHelpHd
        '
        Me.lblHelpHd.AutoSize = True
        Me.lblHelpHd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHelpHd.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpHd.ForeColor = System.Drawing.Color.White
        Me.lblHelpHd.Location = New System.Drawing.Point(661, 8)
        Me.lblHelpHd.Name = "lblHelpHd"
        Me.lblHelpHd.Size = New System.Drawing.Size(51, 22)
        Me.lblHelpHd.TabIndex = 9
        Me.lblHelpHd.Text = "Help"
        Me.lblHelpHd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPresentation
        '
        Me.lblPresentation.AutoSize = True
        Me.lblPresentation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPresentation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPresentation.ForeColor = System.Drawing.Color.White
        Me.lblPresentation.Location = New System.Drawing.Point(554, 32)
        Me.lblPresentation.Name = "lblPresentation"
        Me.lblPresentation.Size = New System.Drawing.Size(77, 16)
        Me.lblPresentation.TabIndex = 7
        Me.lblPresentation.Text = "Presentation"
        Me.lblPresentation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGalleryHd
        '
        Me.lblGalleryHd.AutoSize = True
        Me.lblGalleryHd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGalleryHd.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGalleryHd.ForeColor = System.Drawing.Color.White
        Me.lblGalleryHd.Location = New System.Drawing.Point(554, 8)
        Me.lblGalleryHd.Name = "lblGalleryHd"
        Me.lblGalleryHd.Size = New System.Drawing.Size(76, 22)
        Me.lblGalleryHd.TabIndex = 6
        Me.lblGalleryHd.Text = "Gallery"
        Me.lblGalleryHd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSearch.ForeColor = System.Drawing.Color.White
        Me.lblSearch.Location = New System.Drawing.Point(477, 32)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(47, 16)
        Me.lblSearch.TabIndex = 5
        Me.lblSearch.Text = "Search"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDataHd
        '
        Me.lblDataHd.AutoSize = True
        Me.lblDataHd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDataHd.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataHd.ForeColor = System.Drawing.Color.White
        Me.lblDataHd.Location = New System.Drawing.Point(477, 8)
        Me.lblDataHd.Name = "lblDataHd"
        Me.lblDataHd.Size = New System.Drawing.Size(52, 22)
        Me.lblDataHd.TabIndex = 4
        Me.lblDataHd.Text = "Data"
        Me.lblDataHd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblProduct.ForeColor = System.Drawing.Color.White
        Me.lblProduct.Location = New System.Drawing.Point(338, 49)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(50, 16)
        Me.lblProduct.TabIndex = 3
        Me.lblProduct.Text = "Product"
        Me.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOrganization
        '
        Me.lblOrganization.AutoSize = True
        Me.lblOrganization.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOrganization.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOrganization.ForeColor = System.Drawing.Color.White
        Me.lblOrganization.Location = New System.Drawing.Point(338, 32)
        Me.lblOrganization.Name = "lblOrganization"
        Me.lblOrganization.Size = New System.Drawing.Size(78, 16)
        Me.lblOrganization.TabIndex = 2
        Me.lblOrganization.Text = "Organization"
        Me.lblOrganization.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInformationHd
        '
        Me.lblInformationHd.AutoSize = True
        Me.lblInformationHd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInformationHd.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInformationHd.ForeColor = System.Drawing.Color.White
        Me.lblInformationHd.Location = New System.Drawing.Point(338, 8)
        Me.lblInformationHd.Name = "lblInformationHd"
        Me.lblInformationHd.Size = New System.Drawing.Size(116, 22)
        Me.lblInformationHd.TabIndex = 1
        Me.lblInformationHd.Text = "Information"
        Me.lblInformationHd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(8, 8)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(336, 91)
        Me.picLogo.TabIndex = 0
        Me.picLogo.TabStop = False
        '
        'pnlNewView
        '
        Me.pnlNewView.BackColor = System.Drawing.Color.White
        Me.pnlNewView.Controls.Add(Me.pnlHomePageButtons)
        Me.pnlNewView.Controls.Add(Me.pnlNewLinks)
        Me.pnlNewView.Controls.Add(Me.pnlNewInner)
        Me.pnlNewView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewView.Location = New System.Drawing.Point(0, 0)
        Me.pnlNewView.Name = "pnlNewView"
        Me.pnlNewView.Size = New System.Drawing.Size(984, 526)
        Me.pnlNewView.TabIndex = 2
        '
        'pnlNewLinks
        '
        Me.pnlNewLinks.BackColor = System.Drawing.Color.Transparent
        Me.pnlNewLinks.Controls.Add(Me.pnlNewLinksInner)
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Info)
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Data)
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Gallery)
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Help)
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Others)
        Me.pnlNewLinks.Location = New System.Drawing.Point(691, 139)
        Me.pnlNewLinks.Name = "pnlNewLinks"
        Me.pnlNewLinks.Size = New System.Drawing.Size(200, 200)
        Me.pnlNewLinks.TabIndex = 1
        '
        'pnlNewLinksInner
        '
        Me.pnlNewLinksInner.Controls.Add(Me.pnlNewLinksInnerInner)
        Me.pnlNewLinksInner.Controls.Add(Me.lblNewLinksHEader)
        Me.pnlNewLinksInner.Location = New System.Drawing.Point(41, 5)
        Me.pnlNewLinksInner.Name = "pnlNewLinksInner"
        Me.pnlNewLinksInner.Size = New System.Drawing.Size(155, 192)
        Me.pnlNewLinksInner.TabIndex = 4
        Me.pnlNewLinksInner.Visible = False
        '
        'pnlNewLinksInnerInner
        '
        Me.pnlNewLinksInnerInner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewLinksInnerInner.Location = New System.Drawing.Point(0, 24)
        Me.pnlNewLinksInnerInner.Name = "pnlNewLinksInnerInner"
        Me.pnlNewLinksInnerInner.Size = New System.Drawing.Size(155, 168)
        Me.pnlNewLinksInnerInner.TabIndex = 1
        '
        'lblNewLinksHEader
        '
        Me.lblNewLinksHEader.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.lblNewLinksHEader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNewLinksHEader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNewLinksHEader.Location = New System.Drawing.Point(0, 0)
        Me.lblNewLinksHEader.Name = "lblNewLinksHEader"
        Me.lblNewLinksHEader.Size = New System.Drawing.Size(155, 24)
        Me.lblNewLinksHEader.TabIndex = 0
        Me.lblNewLinksHEader.Text = "Information"
        Me.lblNewLinksHEader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picNewLink_Hd_Info
        '
        Me.picNewLink_Hd_Info.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Info.Cursor = System.Windows.Forms.Cursors.Default
        Me.picNewLink_Hd_Info.Image = CType(resources.GetObject("picNewLink_Hd_Info.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Info.Location = New System.Drawing.Point(4, 6)
        Me.picNewLink_Hd_Info.Name = "picNewLink_Hd_Info"
        Me.picNewLink_Hd_Info.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Info.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Info.TabIndex = 11
        Me.picNewLink_Hd_Info.TabStop = False
        '
        'picNewLink_Hd_Data
        '
        Me.picNewLink_Hd_Data.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Data.Cursor = System.Windows.Forms.Cursors.Default
        Me.picNewLink_Hd_Data.Image = CType(resources.GetObject("picNewLink_Hd_Data.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Data.Location = New System.Drawing.Point(4, 45)
        Me.picNewLink_Hd_Data.Name = "picNewLink_Hd_Data"
        Me.picNewLink_Hd_Data.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Data.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Data.TabIndex = 12
        Me.picNewLink_Hd_Data.TabStop = False
        '
        'picNewLink_Hd_Gallery
        '
        Me.picNewLink_Hd_Gallery.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Gallery.Cursor = System.Windows.Forms.Cursors.Default
        Me.picNewLink_Hd_Gallery.Image = CType(resources.GetObject("picNewLink_Hd_Gallery.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Gallery.Location = New System.Drawing.Point(4, 84)
        Me.picNewLink_Hd_Gallery.Name = "picNewLink_Hd_Gallery"
        Me.picNewLink_Hd_Gallery.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Gallery.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Gallery.TabIndex = 13
        Me.picNewLink_Hd_Gallery.TabStop = False
        '
        'picNewLink_Hd_Help
        '
        Me.picNewLink_Hd_Help.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.picNewLink_Hd_Help.Image = CType(resources.GetObject("picNewLink_Hd_Help.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Help.Location = New System.Drawing.Point(4, 123)
        Me.picNewLink_Hd_Help.Name = "picNewLink_Hd_Help"
        Me.picNewLink_Hd_Help.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Help.TabIndex = 14
        Me.picNewLink_Hd_Help.TabStop = False
        '
        'picNewLink_Hd_Others
        '
        Me.picNewLink_Hd_Others.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Others.Cursor = System.Windows.Forms.Cursors.Default
        Me.picNewLink_Hd_Others.Image = CType(resources.GetObject("picNewLink_Hd_Others.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Others.Location = New System.Drawing.Point(4, 162)
        Me.picNewLink_Hd_Others.Name = "picNewLink_Hd_Others"
        Me.picNewLink_Hd_Others.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Others.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Others.TabIndex = 15
        Me.picNewLink_Hd_Others.TabStop = False
        '
        'pnlNewInner
        '
        Me.pnlNewInner.Controls.Add(Me.pnlNewLeft)
        Me.pnlNewInner.Controls.Add(Me.pnlNewFlash)
        Me.pnlNewInner.Controls.Add(Me.picNewB)
        Me.pnlNewInner.Controls.Add(Me.picNewD)
        Me.pnlNewInner.Controls.Add(Me.picNewA)
        Me.pnlNewInner.Controls.Add(Me.picNewC)
        Me.pnlNewInner.Location = New System.Drawing.Point(80, 72)
        Me.pnlNewInner.Name = "pnlNewInner"
        Me.pnlNewInner.Size = New System.Drawing.Size(606, 368)
        Me.pnlNewInner.TabIndex = 0
        '
        'pnlNewLeft
        '
        Me.pnlNewLeft.Controls.Add(Me.PictBx_ProdImg)
        Me.pnlNewLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewLeft.Location = New System.Drawing.Point(27, 23)
        Me.pnlNewLeft.Name = "pnlNewLeft"
        Me.pnlNewLeft.Size = New System.Drawing.Size(283, 318)
        Me.pnlNewLeft.TabIndex = 5
        '
        'PictBx_ProdImg
        '
        Me.PictBx_ProdImg.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictBx_ProdImg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictBx_ProdImg.Location = New System.Drawing.Point(0, 0)
        Me.PictBx_ProdImg.Name = "PictBx_ProdImg"
        Me.PictBx_ProdImg.Size = New System.Drawing.Size(283, 318)
        Me.PictBx_ProdImg.TabIndex = 108
        Me.PictBx_ProdImg.TabStop = False
        '
        'pnlNewFlash
        '
        Me.pnlNewFlash.Controls.Add(Me.swf_new)
        Me.pnlNewFlash.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlNewFlash.Location = New System.Drawing.Point(310, 23)
        Me.pnlNewFlash.Name = "pnlNewFlash"
        Me.pnlNewFlash.Size = New System.Drawing.Size(268, 318)
        Me.pnlNewFlash.TabIndex = 4
        '
        'swf_new
        '
        Me.swf_new.Dock = System.Windows.Forms.DockStyle.Fill
        Me.swf_new.Enabled = True
        Me.swf_new.Location = New System.Drawing.Point(0, 0)
        Me.swf_new.Name = "swf_new"
        Me.swf_new.OcxState = CType(resources.GetObject("swf_new.OcxState"), System.Windows.Forms.AxHost.State)
        Me.swf_new.Size = New System.Drawing.Size(268, 318)
        Me.swf_new.TabIndex = 3
        '
        'picNewB
        '
        Me.picNewB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picNewB.Location = New System.Drawing.Point(27, 341)
        Me.picNewB.Name = "picNewB"
        Me.picNewB.Size = New System.Drawing.Size(551, 27)
        Me.picNewB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNewB.TabIndex = 3
        Me.picNewB.TabStop = False
        '
        'picNewD
        '
        Me.picNewD.Dock = System.Windows.Forms.DockStyle.Top
        Me.picNewD.Location = New System.Drawing.Point(27, 0)
        Me.picNewD.Name = "picNewD"
        Me.picNewD.Size = New System.Drawing.Size(551, 23)
        Me.picNewD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNewD.TabIndex = 2
        Me.picNewD.TabStop = False
        '
        'picNewA
        '
        Me.picNewA.Dock = System.Windows.Forms.DockStyle.Left
        Me.picNewA.Location = New System.Drawing.Point(0, 0)
        Me.picNewA.Name = "picNewA"
        Me.picNewA.Size = New System.Drawing.Size(27, 368)
        Me.picNewA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNewA.TabIndex = 2
        Me.picNewA.TabStop = False
        '
        'picNewC
        '
        Me.picNewC.Dock = System.Windows.Forms.DockStyle.Right
        Me.picNewC.Location = New System.Drawing.Point(578, 0)
        Me.picNewC.Name = "picNewC"
        Me.picNewC.Size = New System.Drawing.Size(28, 368)
        Me.picNewC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNewC.TabIndex = 3
        Me.picNewC.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tb_ClassicView)
        Me.TabControl1.Controls.Add(Me.tb_GaltaRio)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(992, 552)
        Me.TabControl1.TabIndex = 73
        '
        'tb_ClassicView
        '
        Me.tb_ClassicView.BackColor = System.Drawing.Color.White
        Me.tb_ClassicView.Controls.Add(Me.pnlClassicView)
        Me.tb_ClassicView.Location = New System.Drawing.Point(4, 22)
        Me.tb_ClassicView.Name = "tb_ClassicView"
        Me.tb_ClassicView.Size = New System.Drawing.Size(984, 526)
        Me.tb_ClassicView.TabIndex = 0
        Me.tb_ClassicView.Text = "#Classic View"
        '
        'tb_GaltaRio
        '
        Me.tb_GaltaRio.BackColor = System.Drawing.Color.White
        Me.tb_GaltaRio.Controls.Add(Me.pnlNewView)
        Me.tb_GaltaRio.Location = New System.Drawing.Point(4, 22)
        Me.tb_GaltaRio.Name = "tb_GaltaRio"
        Me.tb_GaltaRio.Size = New System.Drawing.Size(984, 526)
        Me.tb_GaltaRio.TabIndex = 1
        Me.tb_GaltaRio.Text = "#GaltaRio 5.0 View"
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(992, 72)
        Me.PnlTop.TabIndex = 74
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(992, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(992, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(992, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.TabControl1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(992, 552)
        Me.pnlMain.TabIndex = 75
        '
        'pnlHomePageButtons
        '
        Me.pnlHomePageButtons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHomePageButtons.Location = New System.Drawing.Point(80, 40)
        Me.pnlHomePageButtons.Name = "pnlHomePageButtons"
        Me.pnlHomePageButtons.Size = New System.Drawing.Size(606, 26)
        Me.pnlHomePageButtons.TabIndex = 2
        '
        'frmDC_Preview
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(992, 672)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDC_Preview"
        Me.Text = "frmDC_Preview"
        Me.pnlClassicView.ResumeLayout(False)
        Me.pnlClscCenter.ResumeLayout(False)
        Me.pnlClscCenterInner.ResumeLayout(False)
        Me.pnlClscCenterBottom.ResumeLayout(False)
        Me.pnlClscCenterBottom.PerformLayout()
        CType(Me.picData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picArea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBottom2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBottom1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlClscCenterMiddle.ResumeLayout(False)
        CType(Me.AxShockwaveFlash1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlClscCenterTop.ResumeLayout(False)
        Me.pnlClscCenterTop.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNewView.ResumeLayout(False)
        Me.pnlNewLinks.ResumeLayout(False)
        Me.pnlNewLinksInner.ResumeLayout(False)
        CType(Me.picNewLink_Hd_Info, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewLink_Hd_Data, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewLink_Hd_Gallery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewLink_Hd_Help, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewLink_Hd_Others, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNewInner.ResumeLayout(False)
        Me.pnlNewLeft.ResumeLayout(False)
        CType(Me.PictBx_ProdImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNewFlash.ResumeLayout(False)
        CType(Me.swf_new, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tb_ClassicView.ResumeLayout(False)
        Me.tb_GaltaRio.ResumeLayout(False)
        Me.PnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
