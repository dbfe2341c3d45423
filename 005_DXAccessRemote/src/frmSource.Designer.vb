<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSource
    Inherits DX_Access_Remote.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSource))
        Me.pnlFolder = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.txtConnectionName = New System.Windows.Forms.ComboBox
        Me.btnServer = New System.Windows.Forms.PictureBox
        Me.btnFolder = New System.Windows.Forms.Button
        Me.uc_Selectionlist = New DI5_SelectionList.DI5_SelectionList
        Me.pnlFolder.SuspendLayout()
        CType(Me.btnServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFolder
        '
        Me.pnlFolder.Controls.Add(Me.txtConnectionName)
        Me.pnlFolder.Controls.Add(Me.btnServer)
        Me.pnlFolder.Controls.Add(Me.btnFolder)
        Me.pnlFolder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFolder.Location = New System.Drawing.Point(0, 0)
        Me.pnlFolder.Name = "pnlFolder"
        Me.pnlFolder.Size = New System.Drawing.Size(818, 45)
        Me.pnlFolder.TabIndex = 0
        '
        'txtConnectionName
        '
        Me.txtConnectionName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConnectionName.BackColor = System.Drawing.Color.White
        Me.txtConnectionName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtConnectionName.Location = New System.Drawing.Point(13, 13)
        Me.txtConnectionName.Name = "txtConnectionName"
        Me.txtConnectionName.Size = New System.Drawing.Size(766, 21)
        Me.txtConnectionName.TabIndex = 0
        '
        'btnServer
        '
        Me.btnServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnServer.ErrorImage = Nothing
        Me.btnServer.Image = CType(resources.GetObject("btnServer.Image"), System.Drawing.Image)
        Me.btnServer.Location = New System.Drawing.Point(785, 13)
        Me.btnServer.Name = "btnServer"
        Me.btnServer.Size = New System.Drawing.Size(25, 22)
        Me.btnServer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnServer.TabIndex = 2
        Me.btnServer.TabStop = False
        '
        'btnFolder
        '
        Me.btnFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFolder.Location = New System.Drawing.Point(785, 12)
        Me.btnFolder.Name = "btnFolder"
        Me.btnFolder.Size = New System.Drawing.Size(25, 23)
        Me.btnFolder.TabIndex = 1
        Me.btnFolder.Text = "..."
        Me.btnFolder.UseVisualStyleBackColor = True
        '
        'uc_Selectionlist
        '
        Me.uc_Selectionlist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uc_Selectionlist.Location = New System.Drawing.Point(0, 45)
        Me.uc_Selectionlist.Name = "uc_Selectionlist"
        Me.uc_Selectionlist.Size = New System.Drawing.Size(818, 701)
        Me.uc_Selectionlist.TabIndex = 1
        '
        'frmSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(818, 746)
        Me.Controls.Add(Me.uc_Selectionlist)
        Me.Controls.Add(Me.pnlFolder)
        Me.Name = "frmSource"
        Me.Text = "frmSource"
        Me.pnlFolder.ResumeLayout(False)
        Me.pnlFolder.PerformLayout()
        CType(Me.btnServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlFolder As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnFolder As System.Windows.Forms.Button
    Friend WithEvents txtConnectionName As System.Windows.Forms.ComboBox
    Friend WithEvents btnServer As System.Windows.Forms.PictureBox
    Friend WithEvents uc_Selectionlist As DI5_SelectionList.DI5_SelectionList
End Class
