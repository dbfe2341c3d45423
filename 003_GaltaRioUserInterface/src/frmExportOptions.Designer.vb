Imports DevInfo.lib.DI_LibBAL

Partial Class frmExportOptions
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

    'Required by the Win Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents radXLS As System.Windows.Forms.RadioButton
    Friend WithEvents panelMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents radPDF As System.Windows.Forms.RadioButton
    Friend WithEvents radCSV As System.Windows.Forms.RadioButton
    Friend WithEvents radXML As System.Windows.Forms.RadioButton
    Friend WithEvents radHTML As System.Windows.Forms.RadioButton
    Friend WithEvents radMDB As System.Windows.Forms.RadioButton
    Friend WithEvents radSDMX As System.Windows.Forms.RadioButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportOptions))

        Me.panelMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.radSDMX = New System.Windows.Forms.RadioButton
        Me.radMDB = New System.Windows.Forms.RadioButton
        Me.radXML = New System.Windows.Forms.RadioButton
        Me.radHTML = New System.Windows.Forms.RadioButton
        Me.radPDF = New System.Windows.Forms.RadioButton
        Me.radCSV = New System.Windows.Forms.RadioButton
        Me.radXLS = New System.Windows.Forms.RadioButton
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.panelMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelMain
        '
        Me.panelMain.Controls.Add(Me.radSDMX)
        Me.panelMain.Controls.Add(Me.radMDB)
        Me.panelMain.Controls.Add(Me.radXML)
        Me.panelMain.Controls.Add(Me.radHTML)
        Me.panelMain.Controls.Add(Me.radPDF)
        Me.panelMain.Controls.Add(Me.radCSV)
        Me.panelMain.Controls.Add(Me.radXLS)
        Me.panelMain.Location = New System.Drawing.Point(20, 9)
        Me.panelMain.Name = "panelMain"
        Me.panelMain.Size = New System.Drawing.Size(368, 208)
        Me.panelMain.TabIndex = 1
        '
        'radSDMX
        '
        Me.radSDMX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radSDMX.Enabled = False
        Me.radSDMX.Location = New System.Drawing.Point(14, 177)
        Me.radSDMX.Name = "radSDMX"
        Me.radSDMX.Size = New System.Drawing.Size(320, 16)
        Me.radSDMX.TabIndex = 6
        Me.radSDMX.Text = "# SDMX"
        Me.radSDMX.Visible = False
        '
        'radMDB
        '
        Me.radMDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radMDB.Location = New System.Drawing.Point(14, 150)
        Me.radMDB.Name = "radMDB"
        Me.radMDB.Size = New System.Drawing.Size(320, 16)
        Me.radMDB.TabIndex = 6
        Me.radMDB.Text = "# MDB"
        '
        'radXML
        '
        Me.radXML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radXML.Location = New System.Drawing.Point(14, 123)
        Me.radXML.Name = "radXML"
        Me.radXML.Size = New System.Drawing.Size(320, 16)
        Me.radXML.TabIndex = 5
        Me.radXML.Text = "# XML"
        '
        'radHTML
        '
        Me.radHTML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radHTML.Location = New System.Drawing.Point(14, 96)
        Me.radHTML.Name = "radHTML"
        Me.radHTML.Size = New System.Drawing.Size(320, 16)
        Me.radHTML.TabIndex = 4
        Me.radHTML.Text = "# HTML"
        '
        'radPDF
        '
        Me.radPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radPDF.Location = New System.Drawing.Point(14, 69)
        Me.radPDF.Name = "radPDF"
        Me.radPDF.Size = New System.Drawing.Size(320, 16)
        Me.radPDF.TabIndex = 3
        Me.radPDF.Text = "# PDF"
        '
        'radCSV
        '
        Me.radCSV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radCSV.Location = New System.Drawing.Point(14, 42)
        Me.radCSV.Name = "radCSV"
        Me.radCSV.Size = New System.Drawing.Size(320, 16)
        Me.radCSV.TabIndex = 2
        Me.radCSV.Text = "# CSV"
        '
        'radXLS
        '
        Me.radXLS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radXLS.Checked = True
        Me.radXLS.Location = New System.Drawing.Point(14, 15)
        Me.radXLS.Name = "radXLS"
        Me.radXLS.Size = New System.Drawing.Size(320, 16)
        Me.radXLS.TabIndex = 1
        Me.radXLS.TabStop = True
        Me.radXLS.Text = "# XLS"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(236, 225)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(316, 225)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmExportOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(400, 254)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.panelMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmExportOptions"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export Options"
        Me.panelMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
