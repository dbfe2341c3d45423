<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDL_InfoEdit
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

    Friend WithEvents ssPanelBottom As RTLPanel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents FileOpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlEdit As RTLPanel
    Friend WithEvents tbTreevw As RTLTabControl
    Friend WithEvents tcXML As RTLTabControl
    Friend WithEvents tpValue As RTLTabPage
    Friend WithEvents tptrvEdit As RTLTabPage
    Friend WithEvents tptrvOrg As RTLTabPage
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents tpSource As RTLTabPage
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    Friend WithEvents tvOrg As RTLTreeView
    Friend WithEvents tvEdit As RTLTreeView
    Friend WithEvents pnlXML As RTLPanel
    Friend WithEvents pnlRTF As RTLPanel
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents Splitter2 As RTLSplitter
    Friend WithEvents rtbOrgInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbEditInfo As System.Windows.Forms.RichTextBox


'NOTE: The following procedure is required by the Windows Form Designer
'It can be modified using the Windows Form Designer.
'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ssPanelBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.FileOpenDlg = New System.Windows.Forms.OpenFileDialog
        Me.pnlEdit = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.tcXML = New GaltaRio.Lib.DI_LibRTL.RTLTabControl
        Me.tpValue = New GaltaRio.UserInterface.RTLTabPage
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.tpSource = New GaltaRio.UserInterface.RTLTabPage
        Me.txtSource = New System.Windows.Forms.TextBox
        Me.tbTreevw = New GaltaRio.Lib.DI_LibRTL.RTLTabControl
        Me.tptrvEdit = New GaltaRio.UserInterface.RTLTabPage
        Me.tvEdit = New GaltaRio.Lib.DI_LibRTL.RTLTreeView
        Me.tptrvOrg = New GaltaRio.UserInterface.RTLTabPage
        Me.tvOrg = New GaltaRio.Lib.DI_LibRTL.RTLTreeView
        Me.pnlXML = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.Splitter1 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
        Me.pnlRTF = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.Splitter2 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
        Me.rtbEditInfo = New System.Windows.Forms.RichTextBox
        Me.rtbOrgInfo = New System.Windows.Forms.RichTextBox
        Me.ssPanelBottom.SuspendLayout()
        Me.pnlEdit.SuspendLayout()
        Me.tcXML.SuspendLayout()
        Me.tpValue.SuspendLayout()
        Me.tpSource.SuspendLayout()
        Me.tbTreevw.SuspendLayout()
        Me.tptrvEdit.SuspendLayout()
        Me.tptrvOrg.SuspendLayout()
        Me.pnlXML.SuspendLayout()
        Me.pnlRTF.SuspendLayout()
        Me.SuspendLayout()
        '
        'ssPanelBottom
        '
        Me.ssPanelBottom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ssPanelBottom.Controls.Add(Me.cmdOK)
        Me.ssPanelBottom.Controls.Add(Me.cmdCancel)
        Me.ssPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ssPanelBottom.Location = New System.Drawing.Point(0, 404)
        Me.ssPanelBottom.Name = "ssPanelBottom"
        Me.ssPanelBottom.Size = New System.Drawing.Size(672, 42)
        Me.ssPanelBottom.TabIndex = 17
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(510, 10)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(588, 10)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "&Cancel"
        '
        'pnlEdit
        '
        Me.pnlEdit.Controls.Add(Me.tcXML)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEdit.Location = New System.Drawing.Point(300, 0)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(372, 446)
        Me.pnlEdit.TabIndex = 20
        '
        'tcXML
        '
        Me.tcXML.Controls.Add(Me.tpValue)
        Me.tcXML.Controls.Add(Me.tpSource)
        Me.tcXML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcXML.ItemSize = New System.Drawing.Size(42, 18)
        Me.tcXML.Location = New System.Drawing.Point(0, 0)
        Me.tcXML.Name = "tcXML"
        Me.tcXML.SelectedIndex = 0
        Me.tcXML.Size = New System.Drawing.Size(372, 446)
        Me.tcXML.TabIndex = 33
        '
        'tpValue
        '
        Me.tpValue.Controls.Add(Me.txtValue)
        Me.tpValue.Location = New System.Drawing.Point(4, 22)
        Me.tpValue.Name = "tpValue"
        Me.tpValue.Size = New System.Drawing.Size(364, 420)
        Me.tpValue.TabIndex = 0
        Me.tpValue.Text = "Value#"
        '
        'txtValue
        '
        Me.txtValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtValue.Location = New System.Drawing.Point(0, 0)
        Me.txtValue.Multiline = True
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(364, 420)
        Me.txtValue.TabIndex = 1
        Me.txtValue.Text = ""
        '
        'tpSource
        '
        Me.tpSource.Controls.Add(Me.txtSource)
        Me.tpSource.Location = New System.Drawing.Point(4, 22)
        Me.tpSource.Name = "tpSource"
        Me.tpSource.Size = New System.Drawing.Size(364, 420)
        Me.tpSource.TabIndex = 1
        Me.tpSource.Text = "Source#"
        '
        'txtSource
        '
        Me.txtSource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSource.Location = New System.Drawing.Point(0, 0)
        Me.txtSource.Multiline = True
        Me.txtSource.Name = "txtSource"
        Me.txtSource.Size = New System.Drawing.Size(364, 420)
        Me.txtSource.TabIndex = 2
        Me.txtSource.Text = ""
        '
        'tbTreevw
        '
        Me.tbTreevw.Controls.Add(Me.tptrvOrg)
        Me.tbTreevw.Controls.Add(Me.tptrvEdit)
        Me.tbTreevw.Dock = System.Windows.Forms.DockStyle.Left
        Me.tbTreevw.ItemSize = New System.Drawing.Size(42, 18)
        Me.tbTreevw.Location = New System.Drawing.Point(0, 0)
        Me.tbTreevw.Name = "tbTreevw"
        Me.tbTreevw.SelectedIndex = 0
        Me.tbTreevw.Size = New System.Drawing.Size(300, 446)
        Me.tbTreevw.TabIndex = 33
        '
        'tptrvEdit
        '
        Me.tptrvEdit.Controls.Add(Me.tvEdit)
        Me.tptrvEdit.Location = New System.Drawing.Point(4, 22)
        Me.tptrvEdit.Name = "tptrvEdit"
        Me.tptrvEdit.Size = New System.Drawing.Size(292, 420)
        Me.tptrvEdit.TabIndex = 0
        Me.tptrvEdit.Text = "Edit#"
        '
        'tvEdit
        '
        Me.tvEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvEdit.ImageIndex = -1
        Me.tvEdit.Location = New System.Drawing.Point(0, 0)
        Me.tvEdit.Name = "tvEdit"
        Me.tvEdit.SelectedImageIndex = -1
        Me.tvEdit.Size = New System.Drawing.Size(292, 420)
        Me.tvEdit.TabIndex = 18
        '
        'tptrvOrg
        '
        Me.tptrvOrg.Controls.Add(Me.tvOrg)
        Me.tptrvOrg.Location = New System.Drawing.Point(4, 22)
        Me.tptrvOrg.Name = "tptrvOrg"
        Me.tptrvOrg.Size = New System.Drawing.Size(292, 420)
        Me.tptrvOrg.TabIndex = 0
        Me.tptrvOrg.Text = "Original#"
        '
        'tvOrg
        '
        Me.tvOrg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvOrg.ImageIndex = -1
        Me.tvOrg.Location = New System.Drawing.Point(0, 0)
        Me.tvOrg.Name = "tvOrg"
        Me.tvOrg.SelectedImageIndex = -1
        Me.tvOrg.Size = New System.Drawing.Size(292, 420)
        Me.tvOrg.TabIndex = 18
        '
        'pnlXML
        '
        Me.pnlXML.Controls.Add(Me.Splitter1)
        Me.pnlXML.Controls.Add(Me.pnlEdit)
        Me.pnlXML.Controls.Add(Me.tbTreevw)
        Me.pnlXML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlXML.Location = New System.Drawing.Point(0, 0)
        Me.pnlXML.Name = "pnlXML"
        Me.pnlXML.Size = New System.Drawing.Size(672, 446)
        Me.pnlXML.TabIndex = 21
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(300, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 446)
        Me.Splitter1.TabIndex = 21
        Me.Splitter1.TabStop = False
        '
        'pnlRTF
        '
        Me.pnlRTF.Controls.Add(Me.Splitter2)
        Me.pnlRTF.Controls.Add(Me.rtbEditInfo)
        Me.pnlRTF.Controls.Add(Me.rtbOrgInfo)
        Me.pnlRTF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRTF.Location = New System.Drawing.Point(0, 0)
        Me.pnlRTF.Name = "pnlRTF"
        Me.pnlRTF.Size = New System.Drawing.Size(672, 446)
        Me.pnlRTF.TabIndex = 21
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(0, 200)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 246)
        Me.Splitter2.TabIndex = 21
        Me.Splitter2.TabStop = False
        '
        'rtbEditInfo
        '
        Me.rtbEditInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbEditInfo.Location = New System.Drawing.Point(0, 200)
        Me.rtbEditInfo.Name = "rtbEditInfo"
        Me.rtbEditInfo.Size = New System.Drawing.Size(672, 246)
        Me.rtbEditInfo.TabIndex = 22
        Me.rtbEditInfo.Text = ""
        '
        'rtbOrgInfo
        '
        Me.rtbOrgInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.rtbOrgInfo.Location = New System.Drawing.Point(0, 0)
        Me.rtbOrgInfo.Name = "rtbOrgInfo"
        Me.rtbOrgInfo.ReadOnly = True
        Me.rtbOrgInfo.Size = New System.Drawing.Size(672, 200)
        Me.rtbOrgInfo.TabIndex = 22
        Me.rtbOrgInfo.Text = ""
        '
        'frmDL_InfoEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(672, 446)
        Me.ControlBox = False
        Me.Controls.Add(Me.ssPanelBottom)
        Me.Controls.Add(Me.pnlXML)
        Me.Controls.Add(Me.pnlRTF)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmDL_InfoEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit"
        Me.ssPanelBottom.ResumeLayout(False)
        Me.pnlEdit.ResumeLayout(False)
        Me.tcXML.ResumeLayout(False)
        Me.tpValue.ResumeLayout(False)
        Me.tpSource.ResumeLayout(False)
        Me.tbTreevw.ResumeLayout(False)
        Me.tptrvEdit.ResumeLayout(False)
        Me.tptrvOrg.ResumeLayout(False)
        Me.pnlXML.ResumeLayout(False)
        Me.pnlRTF.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
