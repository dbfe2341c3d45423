Option Strict On
Option Explicit On
Imports GaltaRio.Lib.DI_LibBAL

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSort
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Friend WithEvents lstSel As RTLListView
    Friend WithEvents Panel1 As RTLPanel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents mnuCTXRemove As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRemove_All As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemove_Highlighted As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCTXADD As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAdd_All As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdd_Highlighted As System.Windows.Forms.MenuItem
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdUP As System.Windows.Forms.Button
    Friend WithEvents lstAvl As RTLListView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSort))
        Me.lstSel = New RTLListView
        Me.Panel1 = New RTLPanel
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdUP = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.mnuCTXRemove = New System.Windows.Forms.ContextMenu
        Me.mnuRemove_All = New System.Windows.Forms.MenuItem
        Me.mnuRemove_Highlighted = New System.Windows.Forms.MenuItem
        Me.mnuCTXADD = New System.Windows.Forms.ContextMenu
        Me.mnuAdd_All = New System.Windows.Forms.MenuItem
        Me.mnuAdd_Highlighted = New System.Windows.Forms.MenuItem
        Me.lstAvl = New RTLListView
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstSel
        '
        Me.lstSel.AllowDrop = True
        Me.lstSel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstSel.Location = New System.Drawing.Point(264, 24)
        Me.lstSel.Name = "lstSel"
        Me.lstSel.Size = New System.Drawing.Size(256, 352)
        Me.lstSel.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.cmdDown)
        Me.Panel1.Controls.Add(Me.cmdUP)
        Me.Panel1.Location = New System.Drawing.Point(471, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(48, 20)
        Me.Panel1.TabIndex = 7
        '
        'cmdDown
        '
        Me.cmdDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(27, 0)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(24, 21)
        Me.cmdDown.TabIndex = 5
        Me.cmdDown.Tag = "3"
        '
        'cmdUP
        '
        Me.cmdUP.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUP.Image = CType(resources.GetObject("cmdUP.Image"), System.Drawing.Image)
        Me.cmdUP.Location = New System.Drawing.Point(3, 0)
        Me.cmdUP.Name = "cmdUP"
        Me.cmdUP.Size = New System.Drawing.Size(24, 21)
        Me.cmdUP.TabIndex = 4
        Me.cmdUP.Tag = "4"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(446, 380)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Tag = "2"
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Location = New System.Drawing.Point(368, 380)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(73, 21)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Tag = "0"
        Me.cmdOk.Text = "OK"
        '
        'mnuCTXRemove
        '
        Me.mnuCTXRemove.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRemove_All, Me.mnuRemove_Highlighted})
        '
        'mnuRemove_All
        '
        Me.mnuRemove_All.Index = 0
        Me.mnuRemove_All.Text = "Remove All"
        '
        'mnuRemove_Highlighted
        '
        Me.mnuRemove_Highlighted.Index = 1
        Me.mnuRemove_Highlighted.Text = "Remove Highlighted"
        '
        'mnuCTXADD
        '
        Me.mnuCTXADD.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdd_All, Me.mnuAdd_Highlighted})
        '
        'mnuAdd_All
        '
        Me.mnuAdd_All.Index = 0
        Me.mnuAdd_All.Text = "Select All"
        '
        'mnuAdd_Highlighted
        '
        Me.mnuAdd_Highlighted.Index = 1
        Me.mnuAdd_Highlighted.Text = "Select Highlighted"
        '
        'lstAvl
        '
        Me.lstAvl.AllowDrop = True
        Me.lstAvl.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstAvl.Location = New System.Drawing.Point(8, 24)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(256, 352)
        Me.lstAvl.TabIndex = 0
        '
        'frmSort
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 422)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstAvl)
        Me.Controls.Add(Me.lstSel)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.Panel1)
        Me.MinimumSize = New System.Drawing.Size(151, 151)
        Me.Name = "frmSort"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IUS SORT"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
