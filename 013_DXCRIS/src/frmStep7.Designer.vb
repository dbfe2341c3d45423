<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStep7
    Inherits frmBase

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents grpStep7 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbSector As System.Windows.Forms.ComboBox
    Friend WithEvents cmbClass As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbIndicator As System.Windows.Forms.ComboBox
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents btnNextInd As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblIndicators As System.Windows.Forms.Label
    Friend WithEvents lblCurrent As System.Windows.Forms.Label
    Friend WithEvents cmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents grdDataEntry As Infragistics.Win.UltraWinGrid.UltraGrid
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpStep7 = New System.Windows.Forms.GroupBox()
        Me.grdDataEntry = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblCurrent = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblIndicators = New System.Windows.Forms.Label()
        Me.btnNextInd = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmbUnit = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbIndicator = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbClass = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSector = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblIndicator = New System.Windows.Forms.Label()
        Me.grpStep7.SuspendLayout()
        CType(Me.grdDataEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpStep7
        '
        Me.grpStep7.Controls.Add(Me.grdDataEntry)
        Me.grpStep7.Controls.Add(Me.Panel2)
        Me.grpStep7.Controls.Add(Me.Panel1)
        Me.grpStep7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpStep7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStep7.Location = New System.Drawing.Point(10, 10)
        Me.grpStep7.Name = "grpStep7"
        Me.grpStep7.Size = New System.Drawing.Size(884, 724)
        Me.grpStep7.TabIndex = 0
        Me.grpStep7.TabStop = False
        Me.grpStep7.Text = "Current Indicator Details"
        '
        'grdDataEntry
        '
        Me.grdDataEntry.DisplayLayout.GroupByBox.Hidden = True
        Me.grdDataEntry.DisplayLayout.MaxColScrollRegions = 1
        Me.grdDataEntry.DisplayLayout.MaxRowScrollRegions = 1
        Me.grdDataEntry.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdDataEntry.DisplayLayout.Override.CellPadding = 0
        Me.grdDataEntry.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.grdDataEntry.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdDataEntry.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdDataEntry.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.grdDataEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDataEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdDataEntry.Location = New System.Drawing.Point(3, 136)
        Me.grdDataEntry.Name = "grdDataEntry"
        Me.grdDataEntry.Size = New System.Drawing.Size(878, 521)
        Me.grdDataEntry.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblCurrent)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.lblIndicators)
        Me.Panel2.Controls.Add(Me.btnNextInd)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(3, 657)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(878, 64)
        Me.Panel2.TabIndex = 1
        '
        'lblCurrent
        '
        Me.lblCurrent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrent.AutoSize = True
        Me.lblCurrent.ForeColor = System.Drawing.Color.Maroon
        Me.lblCurrent.Location = New System.Drawing.Point(614, 27)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(17, 16)
        Me.lblCurrent.TabIndex = 3
        Me.lblCurrent.Text = "10"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Maroon
        Me.Label6.Location = New System.Drawing.Point(658, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "of"
        '
        'lblIndicators
        '
        Me.lblIndicators.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblIndicators.AutoSize = True
        Me.lblIndicators.ForeColor = System.Drawing.Color.Maroon
        Me.lblIndicators.Location = New System.Drawing.Point(688, 27)
        Me.lblIndicators.Name = "lblIndicators"
        Me.lblIndicators.Size = New System.Drawing.Size(17, 16)
        Me.lblIndicators.TabIndex = 1
        Me.lblIndicators.Text = "10"
        '
        'btnNextInd
        '
        Me.btnNextInd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNextInd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNextInd.Location = New System.Drawing.Point(744, 24)
        Me.btnNextInd.Name = "btnNextInd"
        Me.btnNextInd.Size = New System.Drawing.Size(104, 23)
        Me.btnNextInd.TabIndex = 0
        Me.btnNextInd.Text = "Next Indicator"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmbUnit)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cmbIndicator)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cmbClass)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cmbSector)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblIndicator)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.DockPadding.All = 5
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(878, 120)
        Me.Panel1.TabIndex = 0
        '
        'cmbUnit
        '
        Me.cmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnit.Location = New System.Drawing.Point(56, 88)
        Me.cmbUnit.Name = "cmbUnit"
        Me.cmbUnit.Size = New System.Drawing.Size(304, 21)
        Me.cmbUnit.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Unit"
        '
        'cmbIndicator
        '
        Me.cmbIndicator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIndicator.Location = New System.Drawing.Point(56, 61)
        Me.cmbIndicator.Name = "cmbIndicator"
        Me.cmbIndicator.Size = New System.Drawing.Size(816, 21)
        Me.cmbIndicator.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Indicator"
        '
        'cmbClass
        '
        Me.cmbClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClass.Location = New System.Drawing.Point(412, 34)
        Me.cmbClass.Name = "cmbClass"
        Me.cmbClass.Size = New System.Drawing.Size(312, 21)
        Me.cmbClass.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(377, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Class"
        '
        'cmbSector
        '
        Me.cmbSector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSector.Location = New System.Drawing.Point(56, 34)
        Me.cmbSector.Name = "cmbSector"
        Me.cmbSector.Size = New System.Drawing.Size(312, 21)
        Me.cmbSector.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Sector"
        '
        'lblIndicator
        '
        Me.lblIndicator.BackColor = System.Drawing.Color.Gainsboro
        Me.lblIndicator.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblIndicator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndicator.Location = New System.Drawing.Point(5, 5)
        Me.lblIndicator.Name = "lblIndicator"
        Me.lblIndicator.Size = New System.Drawing.Size(868, 23)
        Me.lblIndicator.TabIndex = 0
        '
        'frmStep7
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(904, 744)
        Me.Controls.Add(Me.grpStep7)
        Me.DockPadding.All = 10
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmStep7"
        Me.Text = "frmStep7"
        Me.grpStep7.ResumeLayout(False)
        CType(Me.grdDataEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
