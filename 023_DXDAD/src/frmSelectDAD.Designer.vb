Option Strict Off
Option Explicit On 

Partial Class frmSelectDAD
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
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents pnlSelectPath As RTLPanel
    Friend WithEvents pnlBottomBar As RTLPanel
    Friend WithEvents pnlSelectedFile As RTLPanel
    Friend WithEvents ucDI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents ucDI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox
    Friend WithEvents ucDI5_SelectionList As DI5_SelectionList.DI5_SelectionList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New RTLPanel()
        Me.ucDI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.ucDI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlBottomBar = New RTLPanel()
        Me.ucDI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlMain = New RTLPanel()
        Me.pnlSelectedFile = New RTLPanel()
        Me.ucDI5_SelectionList = New DI5_SelectionList.DI5_SelectionList()
        Me.pnlSelectPath = New RTLPanel()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.cmbFile = New System.Windows.Forms.ComboBox()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSelectedFile.SuspendLayout()
        Me.pnlSelectPath.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.ucDI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.ucDI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlBottomBar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(592, 72)
        Me.pnlTop.TabIndex = 14
        '
        'ucDI5_ToolBar1
        '
        Me.ucDI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5_ToolBar1.diprop_BigToolBar = False
        Me.ucDI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.ucDI5_ToolBar1.diprop_RTL = False
        Me.ucDI5_ToolBar1.diprop_SearchValue = ""
        Me.ucDI5_ToolBar1.diprop_ShowToolTips = True
        Me.ucDI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.ucDI5_ToolBar1.Name = "ucDI5_ToolBar1"
        Me.ucDI5_ToolBar1.Size = New System.Drawing.Size(592, 45)
        Me.ucDI5_ToolBar1.TabIndex = 50
        '
        'ucDI5_CaptionBar
        '
        Me.ucDI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5_CaptionBar.diprop_CaptionLeft = "Label1"
        Me.ucDI5_CaptionBar.diprop_CaptionRight = ""
        Me.ucDI5_CaptionBar.diprop_RTL = False
        Me.ucDI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5_CaptionBar.Name = "ucDI5_CaptionBar"
        Me.ucDI5_CaptionBar.Size = New System.Drawing.Size(592, 26)
        Me.ucDI5_CaptionBar.TabIndex = 9
        '
        'pnlBottomBar
        '
        Me.pnlBottomBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomBar.Location = New System.Drawing.Point(0, 71)
        Me.pnlBottomBar.Name = "pnlBottomBar"
        Me.pnlBottomBar.Size = New System.Drawing.Size(592, 1)
        Me.pnlBottomBar.TabIndex = 10
        '
        'ucDI5_NavigationBar1
        '
        Me.ucDI5_NavigationBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5_NavigationBar1.diprop_BackText = "Back"
        Me.ucDI5_NavigationBar1.diprop_ButtonWidthMin = 64
        Me.ucDI5_NavigationBar1.diprop_CancelText = "Cancel"
        Me.ucDI5_NavigationBar1.diprop_FinishText = "Finish"
        Me.ucDI5_NavigationBar1.diprop_GotoText = "Goto"
        Me.ucDI5_NavigationBar1.diprop_NextText = "Next"
        Me.ucDI5_NavigationBar1.diprop_RTL = False
        Me.ucDI5_NavigationBar1.diprop_SelectedItem = Nothing
        Me.ucDI5_NavigationBar1.diprop_SetForms = Nothing
        Me.ucDI5_NavigationBar1.diprop_ShowtoolTip = True
        Me.ucDI5_NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5_NavigationBar1.Location = New System.Drawing.Point(0, 472)
        Me.ucDI5_NavigationBar1.Name = "ucDI5_NavigationBar1"
        Me.ucDI5_NavigationBar1.Size = New System.Drawing.Size(592, 48)
        Me.ucDI5_NavigationBar1.TabIndex = 15
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlSelectedFile)
        Me.pnlMain.Controls.Add(Me.pnlSelectPath)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 400)
        Me.pnlMain.TabIndex = 16
        '
        'pnlSelectedFile
        '
        Me.pnlSelectedFile.Controls.Add(Me.ucDI5_SelectionList)
        Me.pnlSelectedFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectedFile.Location = New System.Drawing.Point(0, 32)
        Me.pnlSelectedFile.Name = "pnlSelectedFile"
        Me.pnlSelectedFile.Size = New System.Drawing.Size(592, 368)
        Me.pnlSelectedFile.TabIndex = 34
        '
        'ucDI5_SelectionList
        '
        Me.ucDI5_SelectionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5_SelectionList.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5_SelectionList.Name = "ucDI5_SelectionList"
        Me.ucDI5_SelectionList.Size = New System.Drawing.Size(592, 368)
        Me.ucDI5_SelectionList.TabIndex = 33
        '
        'pnlSelectPath
        '
        Me.pnlSelectPath.BackColor = System.Drawing.Color.White
        Me.pnlSelectPath.Controls.Add(Me.cmbFile)
        Me.pnlSelectPath.Controls.Add(Me.btnBrowse)
        Me.pnlSelectPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelectPath.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelectPath.Name = "pnlSelectPath"
        Me.pnlSelectPath.Size = New System.Drawing.Size(592, 32)
        Me.pnlSelectPath.TabIndex = 33
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(556, 5)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 31
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'cmbFile
        '
        Me.cmbFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFile.Location = New System.Drawing.Point(3, 5)
        Me.cmbFile.Name = "cmbFile"
        Me.cmbFile.Size = New System.Drawing.Size(547, 21)
        Me.cmbFile.TabIndex = 107
        '
        'frmSelectDAD
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.ucDI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmSelectDAD"
        Me.Text = "frmSelection"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlSelectedFile.ResumeLayout(False)
        Me.pnlSelectPath.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
