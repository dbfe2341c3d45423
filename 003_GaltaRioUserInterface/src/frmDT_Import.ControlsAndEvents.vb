#Region " Imports "

Imports System
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Word
Imports System.Drawing
Imports System.Drawing.Drawing2D

Imports GaltaRio.Lib
Imports GaltaRio.Lib.DI_LibBAL

Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.DatabaseFunctions
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.DatabaseFunctions.SqlFunctions
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.StringFunctions

Imports GaltaRio.Lib.DI_LibDAL.UtilityFunctions
Imports GaltaRio.Lib.DI_LibDAL.UtilityFunctions.DatabaseFunctions
Imports GaltaRio.Lib.DI_LibDAL.UtilityFunctions.DatabaseFunctions.SqlFunctions
Imports GaltaRio.Lib.DI_LibDAL.Queries

#End Region

Partial Public Class frmDT_Import
    Inherits RTLForm




#Region " Class level variables declaration "

#End Region

#Region " Controls "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDT_Import))
        Me.DB_Open_Dialog = New System.Windows.Forms.OpenFileDialog
        Me.txtDBSelection = New System.Windows.Forms.TextBox
        Me.btnImport = New System.Windows.Forms.Button
        Me.lstImportIUS = New RTLListView
        Me.mnuLstRight = New System.Windows.Forms.ContextMenu
        Me.mnuCount = New System.Windows.Forms.MenuItem
        Me.mnuselectall = New System.Windows.Forms.MenuItem
        Me.unselectall = New System.Windows.Forms.MenuItem
        Me.txtSearchIndicator = New System.Windows.Forms.TextBox
        Me.lblImportFile = New System.Windows.Forms.Label
        Me.chkSelectAll = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.ssPanelBottom = New RTLPanel
        Me.ssPanelTop = New RTLPanel
        Me.cmdImportDES = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnIUS = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.chkRegistry = New System.Windows.Forms.CheckBox
        Me.cmdUpdateRegistry = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblUseRegistry = New System.Windows.Forms.Label
        Me.chkIHSN = New System.Windows.Forms.CheckBox
        Me.chkSectors = New System.Windows.Forms.CheckBox
        Me.txtIHSN = New System.Windows.Forms.TextBox
        Me.ssPanelBottom.SuspendLayout()
        Me.ssPanelTop.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDBSelection
        '
        Me.txtDBSelection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBSelection.Location = New System.Drawing.Point(6, 23)
        Me.txtDBSelection.Name = "txtDBSelection"
        Me.txtDBSelection.Size = New System.Drawing.Size(404, 20)
        Me.txtDBSelection.TabIndex = 1
        Me.txtDBSelection.TabStop = False
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnImport.Location = New System.Drawing.Point(416, 23)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnImport.Size = New System.Drawing.Size(25, 20)
        Me.btnImport.TabIndex = 0
        Me.btnImport.Text = "..."
        '
        'lstImportIUS
        '
        Me.lstImportIUS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstImportIUS.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstImportIUS.ContextMenu = Me.mnuLstRight
        Me.lstImportIUS.Location = New System.Drawing.Point(6, 101)
        Me.lstImportIUS.Name = "lstImportIUS"
        Me.lstImportIUS.Size = New System.Drawing.Size(464, 298)
        Me.lstImportIUS.TabIndex = 2
        Me.lstImportIUS.UseCompatibleStateImageBehavior = False
        '
        'mnuLstRight
        '
        Me.mnuLstRight.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCount, Me.mnuselectall, Me.unselectall})
        '
        'mnuCount
        '
        Me.mnuCount.Index = 0
        Me.mnuCount.Text = "Count"
        '
        'mnuselectall
        '
        Me.mnuselectall.Index = 1
        Me.mnuselectall.Text = "Select All"
        '
        'unselectall
        '
        Me.unselectall.Index = 2
        Me.unselectall.Text = "Select Highlighted"
        '
        'txtSearchIndicator
        '
        Me.txtSearchIndicator.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearchIndicator.Location = New System.Drawing.Point(104, 47)
        Me.txtSearchIndicator.Name = "txtSearchIndicator"
        Me.txtSearchIndicator.Size = New System.Drawing.Size(366, 20)
        Me.txtSearchIndicator.TabIndex = 1
        '
        'lblImportFile
        '
        Me.lblImportFile.AutoSize = True
        Me.lblImportFile.BackColor = System.Drawing.Color.Transparent
        Me.lblImportFile.Location = New System.Drawing.Point(4, 6)
        Me.lblImportFile.Name = "lblImportFile"
        Me.lblImportFile.Size = New System.Drawing.Size(52, 13)
        Me.lblImportFile.TabIndex = 8
        Me.lblImportFile.Text = "# Look-in"
        '
        'chkSelectAll
        '
        Me.chkSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSelectAll.Location = New System.Drawing.Point(6, 77)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(306, 18)
        Me.chkSelectAll.TabIndex = 9
        Me.chkSelectAll.Text = "# Select All"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(241, 14)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "&OK"
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdApply.Location = New System.Drawing.Point(399, 14)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(73, 21)
        Me.cmdApply.TabIndex = 15
        Me.cmdApply.Text = "&Apply"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(320, 14)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "&Cancel"
        '
        'ssPanelBottom
        '
        Me.ssPanelBottom.Controls.Add(Me.cmdOK)
        Me.ssPanelBottom.Controls.Add(Me.cmdApply)
        Me.ssPanelBottom.Controls.Add(Me.cmdCancel)
        Me.ssPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ssPanelBottom.Location = New System.Drawing.Point(0, 449)
        Me.ssPanelBottom.Name = "ssPanelBottom"
        Me.ssPanelBottom.Size = New System.Drawing.Size(480, 45)
        Me.ssPanelBottom.TabIndex = 16
        '
        'ssPanelTop
        '
        Me.ssPanelTop.Controls.Add(Me.cmdImportDES)
        Me.ssPanelTop.Controls.Add(Me.PictureBox1)
        Me.ssPanelTop.Controls.Add(Me.btnIUS)
        Me.ssPanelTop.Controls.Add(Me.txtSearchIndicator)
        Me.ssPanelTop.Controls.Add(Me.txtDBSelection)
        Me.ssPanelTop.Controls.Add(Me.btnImport)
        Me.ssPanelTop.Controls.Add(Me.lblImportFile)
        Me.ssPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.ssPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.ssPanelTop.Name = "ssPanelTop"
        Me.ssPanelTop.Size = New System.Drawing.Size(480, 72)
        Me.ssPanelTop.TabIndex = 17
        '
        'cmdImportDES
        '
        Me.cmdImportDES.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImportDES.BackColor1 = System.Drawing.Color.Transparent
        Me.cmdImportDES.BackColor2 = System.Drawing.Color.Transparent
        Me.cmdImportDES.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdImportDES.Image = CType(resources.GetObject("cmdImportDES.Image"), System.Drawing.Image)
        Me.cmdImportDES.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdImportDES.Location = New System.Drawing.Point(445, 22)
        Me.cmdImportDES.Name = "cmdImportDES"
        Me.cmdImportDES.Size = New System.Drawing.Size(25, 21)
        Me.cmdImportDES.TabIndex = 44
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(72, 47)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 42
        Me.PictureBox1.TabStop = False
        '
        'btnIUS
        '
        Me.btnIUS.BackColor = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnIUS.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnIUS.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnIUS.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIUS.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnIUS.Image = CType(resources.GetObject("btnIUS.Image"), System.Drawing.Image)
        Me.btnIUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnIUS.Location = New System.Drawing.Point(3, 48)
        Me.btnIUS.Name = "btnIUS"
        Me.btnIUS.Size = New System.Drawing.Size(57, 20)
        Me.btnIUS.TabIndex = 41
        Me.btnIUS.Tag = "IND"
        '
        'chkRegistry
        '
        Me.chkRegistry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRegistry.Location = New System.Drawing.Point(132, 70)
        Me.chkRegistry.Name = "chkRegistry"
        Me.chkRegistry.Size = New System.Drawing.Size(14, 18)
        Me.chkRegistry.TabIndex = 18
        Me.chkRegistry.Visible = False
        '
        'cmdUpdateRegistry
        '
        Me.cmdUpdateRegistry.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.cmdUpdateRegistry.Image = CType(resources.GetObject("cmdUpdateRegistry.Image"), System.Drawing.Image)
        Me.cmdUpdateRegistry.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdUpdateRegistry.Location = New System.Drawing.Point(232, 72)
        Me.cmdUpdateRegistry.Name = "cmdUpdateRegistry"
        Me.cmdUpdateRegistry.Size = New System.Drawing.Size(25, 22)
        Me.cmdUpdateRegistry.TabIndex = 19
        Me.cmdUpdateRegistry.Visible = False
        '
        'lblUseRegistry
        '
        Me.lblUseRegistry.AutoSize = True
        Me.lblUseRegistry.Location = New System.Drawing.Point(152, 72)
        Me.lblUseRegistry.Name = "lblUseRegistry"
        Me.lblUseRegistry.Size = New System.Drawing.Size(77, 13)
        Me.lblUseRegistry.TabIndex = 20
        Me.lblUseRegistry.Text = "# Use Registry"
        Me.lblUseRegistry.Visible = False
        '
        'chkIHSN
        '
        Me.chkIHSN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIHSN.Location = New System.Drawing.Point(320, 77)
        Me.chkIHSN.Name = "chkIHSN"
        Me.chkIHSN.Size = New System.Drawing.Size(14, 14)
        Me.chkIHSN.TabIndex = 9
        '
        'chkSectors
        '
        Me.chkSectors.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSectors.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSectors.Location = New System.Drawing.Point(6, 422)
        Me.chkSectors.Name = "chkSectors"
        Me.chkSectors.Size = New System.Drawing.Size(464, 16)
        Me.chkSectors.TabIndex = 21
        Me.chkSectors.Text = "#Sectors"
        '
        'txtIHSN
        '
        Me.txtIHSN.Location = New System.Drawing.Point(390, 74)
        Me.txtIHSN.Name = "txtIHSN"
        Me.txtIHSN.Size = New System.Drawing.Size(63, 20)
        Me.txtIHSN.TabIndex = 22
        '
        'frmDT_Import
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 494)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtIHSN)
        Me.Controls.Add(Me.chkSectors)
        Me.Controls.Add(Me.lblUseRegistry)
        Me.Controls.Add(Me.lstImportIUS)
        Me.Controls.Add(Me.cmdUpdateRegistry)
        Me.Controls.Add(Me.chkRegistry)
        Me.Controls.Add(Me.ssPanelTop)
        Me.Controls.Add(Me.ssPanelBottom)
        Me.Controls.Add(Me.chkSelectAll)
        Me.Controls.Add(Me.chkIHSN)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(251, 151)
        Me.Name = "frmDT_Import"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import"
        Me.ssPanelBottom.ResumeLayout(False)
        Me.ssPanelTop.ResumeLayout(False)
        Me.ssPanelTop.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' meFilType is set to MDB when the registry box is checked, and to XLS, TPL or MDB by the file
    ''' dialog according to the chosen extension. It keeps its last value when a spreadsheet read
    ''' fails or the registry is unchecked.
    ''' </summary>
    Public ReadOnly Property SourceType() As FileType
        Get
            Return meFilType
        End Get
    End Property

    Public ReadOnly Property MetadataInfo() As String
        Get
            Return msMetadataInfo
        End Get
    End Property

    Public WriteOnly Property Source() As String
        Set(ByVal value As String)
            msSource = value
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value, so callers can only read the selection.
    ''' </summary>
    Public Property GetSelections() As String
        Get
            Return mSelectedValues
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Like the other Get properties here, the setter ignores its value.
    ''' </summary>
    Public Property GetSelectionsCount() As String
        Get
            ' The count is handed back as text.
            Return CStr(mSelectedValuesCount)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' mSelectedFor decides which spreadsheet filters the open-file dialog offers: "IND", "IUS" or
    ''' "IC".
    ''' </summary>
    Public Property GetSelectionsFor() As String
        Get
            Return mSelectedFor
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' The value is the chosen file path, msRegistryFile, or whatever GetData_XLS returned.
    ''' Unchecking the registry blanks it. Assigning it from outside does not reload the list.
    ''' </summary>
    Public Property GetLastSelectedDb() As String
        Get
            Return mLastSelDB
        End Get
        Set(ByVal value As String)
            mLastSelDB = value
        End Set
    End Property

    ''' <summary>
    ''' mCallingForm is compared with "frmDT_IUS" and "frmDT_IUS_MinMax" in btnImport_Click, where
    ''' it can remove the spreadsheet filters for "IUS".
    ''' </summary>
    Public Property SetCallingForm() As String
        Get
            Return mCallingForm
        End Get
        Set(ByVal value As String)
            mCallingForm = value
            ' Each new caller starts with Select All cleared and Apply enabled, then the form
            ' type is re-derived.
            chkSelectAll.Checked = False
            cmdApply.Enabled = True
            SetFormTypeAndOption()
        End Set
    End Property

    ''' <summary>
    ''' When mSelectedFor is "IC", the option picks the spreadsheet labels offered by the file
    ''' dialog.
    ''' </summary>
    Public Property CallingFormOption() As ForType
        Get
            Return mCallingFormOption
        End Get
        Set(ByVal value As ForType)
            mCallingFormOption = value
            ' Changing the option re-derives the form type as well, so the order in which the
            ' caller sets these two properties does not matter for the final state.
            SetFormTypeAndOption()
        End Set
    End Property

    ''' <summary>
    ''' Read-only in practice: the setter discards its value.
    ''' </summary>
    Public Property GetDataSetPrefix() As String
        Get
            Return msPrefix
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

#Region " Class events Loading / Unloading "
    ''' <summary>
    ''' Load sets the user preferences first. It then shows the form before SetForm and ShowRegistry
    ''' run, so the form is already on screen while they work. ShowXLSImport runs last here and
    ''' again on every Resize.
    ''' </summary>
    Private Sub frmDT_Import_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ApplyUserPreferences()
        ' These override the designer sizes so both file buttons end up 25x21; btnImport is
        ' 25x20 in the designer.
        Me.btnImport.Size = New System.Drawing.Size(25, 21)
        Me.cmdImportDES.Size = New System.Drawing.Size(25, 21)
        Me.Visible = True
        SetForm()
        ShowRegistry()
        AppGeneral.SetThisToolBarButton(Me.cmdImportDES)
        ShowXLSImport()


    End Sub

    Private Sub frmDT_Import_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' With KeyPreview on, the form sees the key before the text box inserts it. The flag
        ' therefore reflects the text as it was before this keystroke.
        If Me.txtSearchIndicator.Text.Trim.Length = 0 Then
            mbSearchText = False
        Else
            mbSearchText = True
        End If

        ' Keys.Enter converts to the carriage-return character (13). Enter pressed in any
        ' control runs the search with the trimmed text.
        If e.KeyChar = Convert.ToChar(Keys.Enter) Then
            FillListView(txtSearchIndicator.Text.Trim)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' This is the same call Load makes last, repeated for each size change.
    ''' </summary>
    Private Sub frmDT_Import_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ShowXLSImport()
    End Sub

    Private Sub frmDT_Import_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Apply is recomputed on every activation from the checked items. Any error while
        ' reading them leaves Apply disabled.
        Try
            If Not IsNothing(Me.lstImportIUS.CheckedItems) Then
                If Me.lstImportIUS.CheckedItems.Count > 0 Then
                    Me.cmdApply.Enabled = True
                Else
                    Me.cmdApply.Enabled = False
                End If
            Else
                Me.cmdApply.Enabled = False
            End If
        Catch ex As Exception
            Me.cmdApply.Enabled = False
        End Try

        ' The IHSN box is only disabled here, never re-enabled.
        If Not Me.chkIHSN.Checked Then
            Me.txtIHSN.Enabled = False
        End If
    End Sub

#Region "ListView related"

#Region " Click "
    Private Sub lstImportIUS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstImportIUS.Click
        ' Any click enables Apply, even when no item is checked.
        Me.cmdApply.Enabled = True

    End Sub

#End Region

#Region " ColumnClick "
    ''' <summary>
    ''' The shared helper gets the list itself and the index of the clicked column, so the sort
    ''' works on whatever columns the list holds.
    ''' </summary>
    Private Sub lstImportIUS_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstImportIUS.ColumnClick

        AppGeneral.ApplyColumnSort(sender, e.Column)

    End Sub

#End Region

#Region " ListView Key Press - Select All "

    Private Sub lstImportIUS_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstImportIUS.KeyPress
        ' Ctrl+A arrives in KeyPress as character code 1. It is ignored on an empty list.
        If e.KeyChar = ChrW(1) And Me.lstImportIUS.Items.Count > 0 Then
            ' The Select All box is ticked afterwards, so it matches the list after Ctrl+A.
            AppGeneral.CtrlACheck(sender)
            Me.chkSelectAll.Checked = True
        End If
    End Sub

#End Region

#End Region

#Region "registry"

#Region "registry checked"
    Private Sub chkRegistry_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRegistry.CheckedChanged
        If chkRegistry.Checked = True Then
            ' Switching to the registry clears the sector and IHSN choices first, so a choice made
            ' for an earlier file does not carry over into the registry load. Sectors stays
            ' enabled.
            chkSectors.Checked = False
            chkSectors.Enabled = True
            chkIHSN.Checked = False
            ' VB And does not short-circuit, so File.Exists is evaluated even for an empty
            ' path. msRegistryFile must be set, not Nothing, before the box can be checked.
            If msRegistryFile.Length > 0 And File.Exists(msRegistryFile) Then
                ' Both fields are set before GetData, in the same order btnImport_Click uses for a
                ' chosen file.
                meFilType = FileType.MDB
                mLastSelDB = msRegistryFile
                GetData()
            End If
        Else
            ' Unchecking the registry drops the loaded list and the selected source, so Apply
            ' has nothing to hand back.
            Me.lstImportIUS.Items.Clear()
            Me.cmdApply.Enabled = False
            Me.txtDBSelection.Text = ""
            txtSearchIndicator.Text = ""
            mLastSelDB = ""
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Clicking the label toggles the box in both directions.
    ''' </summary>
    Private Sub lblUseRegistry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblUseRegistry.Click
        ' Toggling the box through the label fires the same CheckedChanged logic.
        chkRegistry.Checked = Not chkRegistry.Checked
    End Sub

    Private Sub cmdUpdateRegistry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateRegistry.Click
        Me.Cursor = Cursors.WaitCursor
        Me.lstImportIUS.Items.Clear()
        ' The update runs against the currently selected database. The list is then reloaded
        ' from msRegistryFile below.
        Try
            Try
                ' The update object is built for mLastSelDB, and UpdateNow runs only when
                ' UpdateRequired reports true. Its Reg events drive the status-bar progress
                ' handlers below.
                moRegistry = New DI5_RegistryUpdate.DI5_RegistryUpdate(mLastSelDB, "REGISTRY_PASSWORD_PLACEHOLDER")
                If moRegistry.UpdateRequired Then
                    moRegistry.UpdateNow()
                End If
            Finally
                ' Clearing the WithEvents field detaches the progress handlers, so registry events are
                ' only handled during this update.
                If Not IsNothing(moRegistry) Then
                    moRegistry.CloseOnlineConnection()
                End If
                moRegistry = Nothing
            End Try
            ' After the update, the source is switched to msRegistryFile whatever database was
            ' updated. meFilType is left as it was.
            mLastSelDB = msRegistryFile
            GetData()
        Finally
            ' The outer Finally restores the cursor even when the update or the reload throws.
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' This handles RegUpdateStarted. It sets the progress range to 0..iTotRecords, and each
    ''' later iRecNum must stay inside that range or setting Value throws.
    ''' </summary>
    Private Sub moRegistry_RegTotalRecords(ByVal iTotRecords As Integer) Handles moRegistry.RegUpdateStarted
        AppGeneral.SetProgressbar(0, iTotRecords)
    End Sub

    Private Sub moRegistry_RegUpdatingNextRecord(ByVal iRecNum As Integer) Handles moRegistry.RegUpdatingNextRecord
        ' The event value is written straight into the bar with no clamping.
        AppGeneral.goStatusBar.progressBar.Value = iRecNum
    End Sub

    Private Sub moRegistry_RegUpdateFinished() Handles moRegistry.RegUpdateFinished
        ' Only the bar's visibility is reset here. Its range and value stay as the update left
        ' them.
        AppGeneral.goStatusBar.progressBar.Visible = False
    End Sub

#End Region

#Region "Select Data Files"

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click


        DB_Open_Dialog.InitialDirectory = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, DB_Open_Dialog.InitialDirectory)
        ' The base filter has two entries, so FilterIndex 1 is .tpl and 2 is .mdb. Every longer
        ' filter below keeps these two entries first.
        DB_Open_Dialog.Filter = "Microsoft Template(*.tpl)|*.tpl|Microsoft Access(*.mdb)|*.mdb"
        ' And binds tighter than Or, so "IND" always gets the spreadsheet filters, while "IUS"
        ' gets them only when the caller is neither frmDT_IUS nor frmDT_IUS_MinMax.
        If mSelectedFor = "IND" Or mSelectedFor = "IUS" And Not mCallingForm = "frmDT_IUS" And Not mCallingForm = "frmDT_IUS_MinMax" Then
            ' Here entry 3 is the 5.0 spreadsheet and entry 4 the 4.0 one. For example, "IUS" with
            ' mCallingForm "frmDT_IUS" skips this branch and keeps the two-entry filter.
            DB_Open_Dialog.Filter = "Microsoft Template(*.tpl)|*.tpl|Microsoft Access(*.mdb)|*.mdb|GaltaRio 5.0 Indicator(*.xls)|*.xls|GaltaRio 4.0 Indicator(*.xls)|*.xls"
        ElseIf mSelectedFor = "IC" Then
            ' With no Case Else, any other option keeps the two-entry base filter, so no
            ' spreadsheet entry is offered.
            Select Case mCallingFormOption
                Case ForType.Sector
                    DB_Open_Dialog.Filter = "Microsoft Template(*.tpl)|*.tpl|Microsoft Access(*.mdb)|*.mdb|GaltaRio 5.0 Sector(*.xls)|*.xls|GaltaRio 4.0 Indicator(*.xls)|*.xls"
                Case ForType.Goal
                    DB_Open_Dialog.Filter = "Microsoft Template(*.tpl)|*.tpl|Microsoft Access(*.mdb)|*.mdb|GaltaRio 5.0 Goal(*.xls)|*.xls|GaltaRio 4.0 Goal(*.xls)|*.xls"
                Case ForType.Convention
                    DB_Open_Dialog.Filter = "Microsoft Template(*.tpl)|*.tpl|Microsoft Access(*.mdb)|*.mdb|GaltaRio 5.0 Convention(*.xls)|*.xls|GaltaRio 4.0 Convention(*.xls)|*.xls"
                Case ForType.Institution
                    DB_Open_Dialog.Filter = "Microsoft Template(*.tpl)|*.tpl|Microsoft Access(*.mdb)|*.mdb|GaltaRio 5.0 Institution(*.xls)|*.xls|GaltaRio 4.0 Institution(*.xls)|*.xls"
                Case ForType.Theme
                    DB_Open_Dialog.Filter = "Microsoft Template(*.tpl)|*.tpl|Microsoft Access(*.mdb)|*.mdb|GaltaRio 5.0 Theme(*.xls)|*.xls|GaltaRio 4.0 Theme(*.xls)|*.xls"
            End Select
        End If

        Dim dlgRes As DialogResult
        dlgRes = DB_Open_Dialog.ShowDialog()
        ' Repaints the area under the closed dialog before the load, which may be slow.
        Me.Refresh()
        If dlgRes = System.Windows.Forms.DialogResult.OK Then
            ' These resets must run before mLastSelDB is assigned. Unchecking chkRegistry
            ' fires its CheckedChanged, which blanks mLastSelDB and clears the list and text
            ' boxes.
            chkSectors.Checked = False
            chkSectors.Enabled = True
            chkRegistry.Checked = False
            chkSelectAll.Checked = False
            Dim sfilename As String
            sfilename = DB_Open_Dialog.FileName
            ' The extension is lowercased so ".XLS" and ".Tpl" match too.
            If System.IO.Path.GetExtension(sfilename).ToLower = ".xls" Then
                Me.Cursor = Cursors.WaitCursor
                ' FilterIndex is 1-based, so 4 is the fourth filter entry, the 4.0 spreadsheet
                ' variant. Any other choice reads the file as the 5.0 layout.
                mLastSelDB = GetData_XLS(IIf(DB_Open_Dialog.FilterIndex = 4, True, False), DB_Open_Dialog.FileName)
                Me.Cursor = Cursors.Default
                ' mLastSelDB has already been overwritten at this point, so a failed
                ' spreadsheet read leaves it Nothing, keeps the previous meFilType and does
                ' not reload the list.
                If IsNothing(mLastSelDB) Then
                    Exit Sub
                End If
                ' The type becomes XLS only after GetData_XLS has returned a source.
                meFilType = FileType.XLS

            ElseIf System.IO.Path.GetExtension(sfilename).ToLower = ".tpl" Then
                ' A template is used directly as the source path, with no conversion step.
                mLastSelDB = DB_Open_Dialog.FileName
                meFilType = FileType.TPL
            Else
                ' Any extension other than .xls or .tpl is opened as an Access database.
                meFilType = FileType.MDB
                mLastSelDB = DB_Open_Dialog.FileName
            End If
            ' Each branch that reaches this point has set both mLastSelDB and meFilType before the
            ' list is reloaded.
            Me.Cursor = Cursors.WaitCursor
            GetData()
            Me.Cursor = Cursors.Default
        End If

    End Sub


#End Region

End Class
