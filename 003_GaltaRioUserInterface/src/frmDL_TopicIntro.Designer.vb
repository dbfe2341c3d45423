Option Explicit On 
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDL_TopicIntro
    Inherits System.Windows.Forms.Form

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlTrg = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.RtlSplitter1 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
        Me.pnlSrc = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlBttm = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.ucAssistantTRG = New DI5_Assistant.DI5_Assistant
        Me.ucAssistantSRC = New DI5_Assistant.DI5_Assistant
        Me.pnlMain.SuspendLayout()
        Me.pnlTrg.SuspendLayout()
        Me.pnlSrc.SuspendLayout()
        Me.pnlBttm.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlTrg)
        Me.pnlMain.Controls.Add(Me.RtlSplitter1)
        Me.pnlMain.Controls.Add(Me.pnlSrc)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(611, 330)
        Me.pnlMain.TabIndex = 0
        '
        'pnlTrg
        '
        Me.pnlTrg.Controls.Add(Me.ucAssistantTRG)
        Me.pnlTrg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTrg.Location = New System.Drawing.Point(0, 148)
        Me.pnlTrg.Name = "pnlTrg"
        Me.pnlTrg.Size = New System.Drawing.Size(611, 182)
        Me.pnlTrg.TabIndex = 2
        '
        'RtlSplitter1
        '
        Me.RtlSplitter1.BackColor = System.Drawing.Color.White
        Me.RtlSplitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlSplitter1.Location = New System.Drawing.Point(0, 145)
        Me.RtlSplitter1.Name = "RtlSplitter1"
        Me.RtlSplitter1.Size = New System.Drawing.Size(611, 3)
        Me.RtlSplitter1.TabIndex = 1
        Me.RtlSplitter1.TabStop = False
        '
        'pnlSrc
        '
        Me.pnlSrc.Controls.Add(Me.ucAssistantSRC)
        Me.pnlSrc.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSrc.Location = New System.Drawing.Point(0, 0)
        Me.pnlSrc.Name = "pnlSrc"
        Me.pnlSrc.Size = New System.Drawing.Size(611, 145)
        Me.pnlSrc.TabIndex = 0
        '
        'pnlBttm
        '
        Me.pnlBttm.Controls.Add(Me.cmdOK)
        Me.pnlBttm.Controls.Add(Me.cmdCancel)
        Me.pnlBttm.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBttm.Location = New System.Drawing.Point(0, 330)
        Me.pnlBttm.Name = "pnlBttm"
        Me.pnlBttm.Size = New System.Drawing.Size(611, 25)
        Me.pnlBttm.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(457, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 15
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(535, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "&Cancel"
        '
        'ucAssistantTRG
        '
        Me.ucAssistantTRG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucAssistantTRG.Location = New System.Drawing.Point(0, 0)
        Me.ucAssistantTRG.Name = "ucAssistantTRG"
        Me.ucAssistantTRG.Size = New System.Drawing.Size(611, 182)
        Me.ucAssistantTRG.TabIndex = 0
        '
        'ucAssistantSRC
        '
        Me.ucAssistantSRC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucAssistantSRC.Location = New System.Drawing.Point(0, 0)
        Me.ucAssistantSRC.Name = "ucAssistantSRC"
        Me.ucAssistantSRC.Size = New System.Drawing.Size(611, 145)
        Me.ucAssistantSRC.TabIndex = 0
        '
        'frmDL_TopicIntro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(611, 355)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlBttm)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDL_TopicIntro"
        Me.Text = "Topic"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlTrg.ResumeLayout(False)
        Me.pnlSrc.ResumeLayout(False)
        Me.pnlBttm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlBttm As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTrg As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlSplitter1 As GaltaRio.Lib.DI_LibRTL.RTLSplitter
    Friend WithEvents pnlSrc As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents ucAssistantTRG As DI5_Assistant.DI5_Assistant
    Friend WithEvents ucAssistantSRC As DI5_Assistant.DI5_Assistant
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

End Class
