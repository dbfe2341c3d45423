Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBCon_SelectSrcDB
    Inherits System.Windows.Forms.Form

    Friend WithEvents ucDI5NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As System.Windows.Forms.Panel
    Friend WithEvents PnlMain As RTLPanel
    Friend WithEvents lblSourceDB As System.Windows.Forms.Label
    Friend WithEvents btnSourceDB As System.Windows.Forms.Button
    Friend WithEvents txtSourceDB As System.Windows.Forms.TextBox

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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ucDI5NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PnlTop = New System.Windows.Forms.Panel
        Me.ucDI5ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New System.Windows.Forms.Panel
        Me.PnlMain = New RTLPanel
        Me.lblSourceDB = New System.Windows.Forms.Label
        Me.btnSourceDB = New System.Windows.Forms.Button
        Me.txtSourceDB = New System.Windows.Forms.TextBox
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucDI5NavigationBar1
        '
        Me.ucDI5NavigationBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5NavigationBar1.diprop_RTL = AppGeneral.RTL
        Me.ucDI5NavigationBar1.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5NavigationBar1.Location = New System.Drawing.Point(0, 536)
        Me.ucDI5NavigationBar1.Name = "ucDI5NavigationBar1"
        Me.ucDI5NavigationBar1.Size = New System.Drawing.Size(816, 48)
        Me.ucDI5NavigationBar1.TabIndex = 71
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.ucDI5ToolBar1)
        Me.PnlTop.Controls.Add(Me.ucDI5CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(816, 72)
        Me.PnlTop.TabIndex = 57
        '
        'ucDI5ToolBar1
        '
        Me.ucDI5ToolBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar1.diprop_RTL = AppGeneral.RTL
        Me.ucDI5ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.ucDI5ToolBar1.Name = "ucDI5ToolBar1"
        Me.ucDI5ToolBar1.Size = New System.Drawing.Size(816, 45)
        Me.ucDI5ToolBar1.TabIndex = 50
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_RTL = AppGeneral.RTL
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(816, 26)
        Me.ucDI5CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(816, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Controls.Add(Me.lblSourceDB)
        Me.PnlMain.Controls.Add(Me.btnSourceDB)
        Me.PnlMain.Controls.Add(Me.txtSourceDB)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(816, 464)
        Me.PnlMain.TabIndex = 63
        Me.PnlMain.Mirrored = AppGeneral.RTL
        '
        'lblSourceDB
        '
        Me.lblSourceDB.AutoSize = True
        Me.lblSourceDB.Location = New System.Drawing.Point(16, 16)
        Me.lblSourceDB.Name = "lblSourceDB"
        Me.lblSourceDB.TabIndex = 81
        Me.lblSourceDB.Text = "DevInfo 4.0 Database:"
        '
        'btnSourceDB
        '
        Me.btnSourceDB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSourceDB.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSourceDB.Location = New System.Drawing.Point(400, 32)
        Me.btnSourceDB.Name = "btnSourceDB"
        Me.btnSourceDB.Size = New System.Drawing.Size(25, 21)
        Me.btnSourceDB.TabIndex = 80
        Me.btnSourceDB.Text = "..."
        '
        'txtSourceDB
        '
        Me.txtSourceDB.Location = New System.Drawing.Point(16, 32)
        Me.txtSourceDB.Name = "txtSourceDB"
        Me.txtSourceDB.Size = New System.Drawing.Size(384, 20)
        Me.txtSourceDB.TabIndex = 82
        '
        'frmDBCon_SelectSrcDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(816, 584)
        Me.ControlBox = False
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.ucDI5NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDBCon_SelectSrcDB"
        Me.Text = "frmDBCon_SelectSrcDB"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.PnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
