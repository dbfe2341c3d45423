Partial Public Class frmDT_ImportXLS
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents grpMapFields As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents grpRowHeader As System.Windows.Forms.GroupBox
    Friend WithEvents grpProcessing As System.Windows.Forms.GroupBox
    Friend WithEvents lblHeaderRow As System.Windows.Forms.Label
    Friend WithEvents txtHeaderRow As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpMapFields = New System.Windows.Forms.GroupBox
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.grpProcessing = New System.Windows.Forms.GroupBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.grpRowHeader = New System.Windows.Forms.GroupBox
        Me.txtHeaderRow = New System.Windows.Forms.TextBox
        Me.lblHeaderRow = New System.Windows.Forms.Label
        Me.grpProcessing.SuspendLayout()
        Me.grpRowHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMapFields
        '
        Me.grpMapFields.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.grpMapFields.BackColor = System.Drawing.Color.RosyBrown
        Me.grpMapFields.Location = New System.Drawing.Point(16, 16)
        Me.grpMapFields.Name = "grpMapFields"
        Me.grpMapFields.Size = New System.Drawing.Size(416, 256)
        Me.grpMapFields.TabIndex = 0
        Me.grpMapFields.TabStop = False
        Me.grpMapFields.Text = "Map Fields"
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(272, 288)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.TabIndex = 1
        Me.cmdNext.Text = "Next"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(352, 288)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(192, 288)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.TabIndex = 3
        Me.cmdBack.Text = "Back"
        '
        'grpProcessing
        '
        Me.grpProcessing.BackColor = System.Drawing.Color.Wheat
        Me.grpProcessing.Controls.Add(Me.ProgressBar1)
        Me.grpProcessing.Location = New System.Drawing.Point(16, 14)
        Me.grpProcessing.Name = "grpProcessing"
        Me.grpProcessing.Size = New System.Drawing.Size(416, 297)
        Me.grpProcessing.TabIndex = 4
        Me.grpProcessing.TabStop = False
        Me.grpProcessing.Text = "Processing"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(64, 104)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(280, 24)
        Me.ProgressBar1.TabIndex = 0
        '
        'grpRowHeader
        '
        Me.grpRowHeader.BackColor = System.Drawing.Color.MediumAquamarine
        Me.grpRowHeader.Controls.Add(Me.txtHeaderRow)
        Me.grpRowHeader.Controls.Add(Me.lblHeaderRow)
        Me.grpRowHeader.Location = New System.Drawing.Point(16, 16)
        Me.grpRowHeader.Name = "grpRowHeader"
        Me.grpRowHeader.Size = New System.Drawing.Size(416, 256)
        Me.grpRowHeader.TabIndex = 5
        Me.grpRowHeader.TabStop = False
        Me.grpRowHeader.Text = "Row Header"
        '
        'txtHeaderRow
        '
        Me.txtHeaderRow.Location = New System.Drawing.Point(43, 48)
        Me.txtHeaderRow.Name = "txtHeaderRow"
        Me.txtHeaderRow.Size = New System.Drawing.Size(165, 20)
        Me.txtHeaderRow.TabIndex = 1
        Me.txtHeaderRow.Text = ""
        '
        'lblHeaderRow
        '
        Me.lblHeaderRow.AutoSize = True
        Me.lblHeaderRow.Location = New System.Drawing.Point(40, 32)
        Me.lblHeaderRow.Name = "lblHeaderRow"
        Me.lblHeaderRow.Size = New System.Drawing.Size(133, 16)
        Me.lblHeaderRow.TabIndex = 0
        Me.lblHeaderRow.Text = "# Header Row starts from"
        '
        'frmDT_ImportXLS
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 326)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.grpMapFields)
        Me.Controls.Add(Me.grpProcessing)
        Me.Controls.Add(Me.grpRowHeader)
        Me.Name = "frmDT_ImportXLS"
        Me.Text = "Import Wizard"
        Me.grpProcessing.ResumeLayout(False)
        Me.grpRowHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
