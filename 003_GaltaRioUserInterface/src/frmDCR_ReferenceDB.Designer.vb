<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDCR_ReferenceDB
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PnlTop As RTLPanel
    Friend WithEvents PnlMain As RTLPanel
    Friend WithEvents PnlSelectPath As RTLPanel
    Friend WithEvents btnopen As System.Windows.Forms.Button
    Friend WithEvents cmbFilePath As System.Windows.Forms.ComboBox
    Friend WithEvents PnlSelectedFile As RTLPanel
    Friend WithEvents DI5_SelectionList As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents Pnltopbarbottom As RTLPanel
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.PnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.Pnltopbarbottom = New RTLPanel
        Me.PnlMain = New RTLPanel
        Me.PnlSelectedFile = New RTLPanel
        Me.DI5_SelectionList = New DI5_SelectionList.DI5_SelectionList
        Me.PnlSelectPath = New RTLPanel
        Me.btnopen = New System.Windows.Forms.Button
        Me.cmbFilePath = New System.Windows.Forms.ComboBox
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.PnlSelectedFile.SuspendLayout()
        Me.PnlSelectPath.SuspendLayout()
        Me.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 392)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(504, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 9
        '
        'FolderBrowserDialog
        '
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.Pnltopbarbottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(504, 72)
        Me.PnlTop.TabIndex = 28
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(504, 45)
        Me.DI5_ToolBar1.TabIndex = 39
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(504, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 38
        '
        'Pnltopbarbottom
        '
        Me.Pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.Pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnltopbarbottom.Location = New System.Drawing.Point(0, 71)
        Me.Pnltopbarbottom.Name = "Pnltopbarbottom"
        Me.Pnltopbarbottom.Size = New System.Drawing.Size(504, 1)
        Me.Pnltopbarbottom.TabIndex = 36
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.PnlSelectedFile)
        Me.PnlMain.Controls.Add(Me.PnlSelectPath)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(504, 320)
        Me.PnlMain.TabIndex = 29
        '
        'PnlSelectedFile
        '
        Me.PnlSelectedFile.Controls.Add(Me.DI5_SelectionList)
        Me.PnlSelectedFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlSelectedFile.Location = New System.Drawing.Point(0, 32)
        Me.PnlSelectedFile.Name = "PnlSelectedFile"
        Me.PnlSelectedFile.Size = New System.Drawing.Size(504, 288)
        Me.PnlSelectedFile.TabIndex = 32
        '
        'DI5_SelectionList
        '
        Me.DI5_SelectionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_SelectionList.Location = New System.Drawing.Point(0, 0)
        Me.DI5_SelectionList.Name = "DI5_SelectionList"
        Me.DI5_SelectionList.Size = New System.Drawing.Size(504, 288)
        Me.DI5_SelectionList.TabIndex = 33
        Me.DI5_SelectionList.diprop_MultiSelect = False
        '
        'PnlSelectPath
        '
        Me.PnlSelectPath.Controls.Add(Me.btnopen)
        Me.PnlSelectPath.Controls.Add(Me.cmbFilePath)
        Me.PnlSelectPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlSelectPath.Location = New System.Drawing.Point(0, 0)
        Me.PnlSelectPath.Name = "PnlSelectPath"
        Me.PnlSelectPath.Size = New System.Drawing.Size(504, 32)
        Me.PnlSelectPath.TabIndex = 31
        '
        'btnopen
        '
        Me.btnopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnopen.BackColor = System.Drawing.SystemColors.Control
        Me.btnopen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnopen.Location = New System.Drawing.Point(471, 4)
        Me.btnopen.Name = "btnopen"
        Me.btnopen.Size = New System.Drawing.Size(25, 21)
        Me.btnopen.TabIndex = 31
        Me.btnopen.Text = "..."
        '
        'cmbFilePath
        '
        Me.cmbFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFilePath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilePath.Location = New System.Drawing.Point(8, 4)
        Me.cmbFilePath.Name = "cmbFilePath"
        Me.cmbFilePath.Size = New System.Drawing.Size(459, 21)
        Me.cmbFilePath.TabIndex = 30
        '
        'frmDCR_ReferenceDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(504, 440)
        Me.ControlBox = False
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDCR_ReferenceDB"
        Me.Text = "frmDE_Select"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.PnlSelectedFile.ResumeLayout(False)
        Me.PnlSelectPath.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
