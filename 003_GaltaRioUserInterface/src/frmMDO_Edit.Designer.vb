Partial Class frmMDO_Edit

#Region "Dispose"

    ''' <summary>
    ''' Dispose this object
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks>
    ''' </remarks>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub

#End Region

#Region "Windows Form Designer generated code"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ssPanelBottom As RTLPanel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents FileOpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlXmlEditor As RTLPanel
    Friend WithEvents DI5_MetaDataEditor As MetaDataEditor.uctMetaDataEditor
    Friend WithEvents rtbInfo As System.Windows.Forms.RichTextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ssPanelBottom = New RTLPanel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.FileOpenDlg = New System.Windows.Forms.OpenFileDialog()
        Me.rtbInfo = New System.Windows.Forms.RichTextBox()
        Me.pnlXmlEditor = New RTLPanel()
        Me.DI5_MetaDataEditor = New MetaDataEditor.uctMetaDataEditor()
        Me.ssPanelBottom.SuspendLayout()
        Me.pnlXmlEditor.SuspendLayout()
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
        'rtbInfo
        '
        Me.rtbInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbInfo.Location = New System.Drawing.Point(0, 0)
        Me.rtbInfo.Name = "rtbInfo"
        Me.rtbInfo.Size = New System.Drawing.Size(672, 404)
        Me.rtbInfo.TabIndex = 22
        Me.rtbInfo.Text = ""
        '
        'pnlXmlEditor
        '
        Me.pnlXmlEditor.Controls.Add(Me.DI5_MetaDataEditor)
        Me.pnlXmlEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlXmlEditor.Location = New System.Drawing.Point(0, 0)
        Me.pnlXmlEditor.Name = "pnlXmlEditor"
        Me.pnlXmlEditor.Size = New System.Drawing.Size(672, 404)
        Me.pnlXmlEditor.TabIndex = 23
        '
        'DI5_MetaDataEditor
        '
        Me.DI5_MetaDataEditor.di_prp_Language = ""
        Me.DI5_MetaDataEditor.di_prp_Mask = ""
        Me.DI5_MetaDataEditor.di_prp_XMLFile = ""
        Me.DI5_MetaDataEditor.di_prp_XSLTFile = ""
        Me.DI5_MetaDataEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_MetaDataEditor.Location = New System.Drawing.Point(0, 0)
        Me.DI5_MetaDataEditor.Name = "DI5_MetaDataEditor"
        Me.DI5_MetaDataEditor.Size = New System.Drawing.Size(672, 404)
        Me.DI5_MetaDataEditor.TabIndex = 0
        '
        'frmMDO_Edit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(672, 446)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlXmlEditor)
        Me.Controls.Add(Me.rtbInfo)
        Me.Controls.Add(Me.ssPanelBottom)
        Me.Name = "frmMDO_Edit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit"
        Me.ssPanelBottom.ResumeLayout(False)
        Me.pnlXmlEditor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
