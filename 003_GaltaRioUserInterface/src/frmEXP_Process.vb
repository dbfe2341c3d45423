' Borderless wizard step that shows the export target folder and starts the export when the form
' is activated while the global start flag is set. Each activation re-enables Finish, reloads the
' localized captions and copies the shared save-folder path into the text box. When a run is
' pending, it rebuilds the list view, falls back to the first MRU entry if no folder is set, calls
' Export_Database and then clears the flag. Navigation-bar events move through the forms named in
' garrEXPForms, and Finish writes the log and closes the tab.
Option Strict Off
Option Explicit On 

Imports GaltaRio.Lib.DI_LibBAL.UtilityDB
Imports System.Xml

Partial Public Class frmEXP_Process
    Inherits RTLForm

    ''' <summary>
    ''' Localized caption that prefixes the list view's single column header. It is filled by
    ''' ApplyUserPreferences, which Activated calls before FormatListView reads it.
    ''' </summary>
    Private msLocation As String
    ''' <summary>
    ''' Created once in ApplyUserPreferences and reused on later activations. It is not in the
    ''' components container, so Dispose releases it separately.
    ''' </summary>
    Private moToolTip As ToolTip

#Region "    Designer Code    "

    ''' <summary>
    ''' The mirroring and RTL settings must come after InitializeComponent, because that call
    ''' creates the controls they touch.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        pnlMain.Mirrored = gbRTL
        lvwSS.Mirrored = gbRTL
        Panel1.Mirrored = gbRTL

        ' Only the RTL case is set here; otherwise the text box keeps its designer direction.
        If gbRTL Then
            txtFolderLocation.RightToLeft = RightToLeft.Yes
        End If
        'Set toolbar style
        DI5_ToolBar1.diprop_RTL = gbRTL
        'Set Navigation Bar Style
        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        'Set CaptionBar Style
        uc_DI5_CaptionBar.diprop_RTL = gbRTL

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed resources are released only when disposing is True. Both the component container
        ' and the separately owned tooltip are disposed in that case.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (moToolTip Is Nothing) Then
                moToolTip.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents txtFolderLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Panel1 As RTLPanel
    Friend WithEvents lvwSS As RTLListView

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New RTLPanel
        Me.lvwSS = New RTLListView
        Me.Panel1 = New RTLPanel
        Me.txtFolderLocation = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlbottombar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(592, 72)
        Me.pnlTop.TabIndex = 14
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(592, 45)
        Me.DI5_ToolBar1.TabIndex = 50
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = CType("Label1", Object)
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = CType("", Object)
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(592, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(592, 1)
        Me.pnlbottombar.TabIndex = 10
        '
        'uc_DI5_NavigationBar1
        '
        Me.uc_DI5_NavigationBar1.diprop_BackText = "Back"
        Me.uc_DI5_NavigationBar1.diprop_ButtonWidthMin = 64
        Me.uc_DI5_NavigationBar1.diprop_CancelText = "Cancel"
        Me.uc_DI5_NavigationBar1.diprop_FinishText = "Finish"
        Me.uc_DI5_NavigationBar1.diprop_GotoText = "Goto"
        Me.uc_DI5_NavigationBar1.diprop_NextText = "Next"
        Me.uc_DI5_NavigationBar1.diprop_RTL = False
        Me.uc_DI5_NavigationBar1.diprop_SelectedItem = Nothing
        Me.uc_DI5_NavigationBar1.diprop_SetForms = Nothing
        Me.uc_DI5_NavigationBar1.diprop_ShowtoolTip = True
        Me.uc_DI5_NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 472)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(592, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 15
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lvwSS)
        Me.pnlMain.Controls.Add(Me.Panel1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 400)
        Me.pnlMain.TabIndex = 16
        '
        'lvwSS
        '
        Me.lvwSS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwSS.GridLines = True
        Me.lvwSS.Location = New System.Drawing.Point(0, 40)
        Me.lvwSS.Name = "lvwSS"
        Me.lvwSS.Size = New System.Drawing.Size(592, 360)
        Me.lvwSS.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtFolderLocation)
        Me.Panel1.Controls.Add(Me.btnBrowse)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(592, 40)
        Me.Panel1.TabIndex = 2
        '
        'txtFolderLocation
        '
        Me.txtFolderLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolderLocation.Enabled = False
        Me.txtFolderLocation.Location = New System.Drawing.Point(8, 8)
        Me.txtFolderLocation.Name = "txtFolderLocation"
        Me.txtFolderLocation.Size = New System.Drawing.Size(545, 20)
        Me.txtFolderLocation.TabIndex = 0
        Me.txtFolderLocation.Text = ""
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Enabled = False
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowse.Location = New System.Drawing.Point(557, 6)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        '
        'frmEXP_Process
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmEXP_Process"
        Me.Text = "frmEXP_Process"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' Load runs once, before the first Activated, so the toolbar buttons exist before any language
    ''' text is applied to them.
    ''' </summary>
    Private Sub frmEXP_Process_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnableDisableToolBar()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus, so preferences and the folder path are
    ''' re-applied each time. The gbEXP_StartProcess check limits the export to activations that
    ''' follow a start request.
    ''' </summary>
    Private Sub frmEXP_Process_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
        uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        ApplyUserPreferences()

        txtFolderLocation.Text = gsEXP_SaveFldrPath
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Refresh()
        If gbEXP_StartProcess = True Then
            FormatListView()
            lvwSS.Columns(0).Text = msLocation & "-" & txtFolderLocation.Text
            Me.Refresh()

            ' Cleared before each export run so the field starts empty for that run.
            msExcelFiles = ""
            ' Takes the second space-separated token of the current culture's date-time text,
            ' which is the time part in formats written as date then time.
            gsEXP_StartTime = Date.Now.ToString.Split(CChar(" "))(1)
            ' If no folder is set, the first MRU entry is used and written back to the shared
            ' path. If that is empty too, the method exits without exporting and leaves the start
            ' flag set, so the next activation tries again.
            If txtFolderLocation.Text.Length = 0 Then
                txtFolderLocation.Text = getFirstMRUElement()
                gsEXP_SaveFldrPath = txtFolderLocation.Text
                If txtFolderLocation.Text.Length = 0 Then
                    Exit Sub
                End If
            End If
            Export_Database()

            ' The flag is reset only after Export_Database returns, so later activations do not
            ' start a second export.
            gbEXP_StartProcess = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the right-anchored browse button at a fixed 25-pixel width while the form resizes.
    ''' </summary>
    Private Sub frmEXP_Process_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        btnBrowse.Width = 25
    End Sub

    ''' <summary>
    ''' GetNavigationForm looks up the neighbour of this form's name in garrEXPForms in the "NEXT"
    ''' direction. The result is converted to a string and shown under the "EXP" application key.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        FindAndDisplayThisAppForm("EXP", CStr(GetNavigationForm(garrEXPForms, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim iRes As DI5_MessageBox.frmMessage.Msg_Buttons

        ' Only a Yes answer closes the wizard tab; any other answer leaves the form as it is.
        iRes = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If iRes = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("EXP", CStr(GetNavigationForm(garrEXPForms, Me.Name, "PREV")))
    End Sub

    ''' <summary>
    ''' The log is written before the tab is removed, while this form is still alive.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        CreateLog()

        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("EXP", sFormName)
    End Sub

    ''' <summary>
    ''' Uses the main form's shared FolderBrowserDialog, preselected with the default spreadsheets
    ''' folder. The template save dialog's initial directory is passed as the second argument to
    ''' GetDefaultFolders. Setting oFldBrDig to Nothing only drops the local reference; the shared
    ''' dialog stays with the main form.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim oFldBrDig As FolderBrowserDialog

        oFldBrDig = gfrmMain.FldrBrwDlg

        oFldBrDig.SelectedPath = CStr(GetDefaultFolders(DefaultFolders.SPREADSHEETS, gfrmMain.savetplFile.InitialDirectory))
        oFldBrDig.ShowDialog()
        txtFolderLocation.Text = oFldBrDig.SelectedPath
        ' The header here joins the caption and path with " - ", while FormatListView uses "-"
        ' without spaces.
        lvwSS.Columns.Item(0).Text = msLocation & " - " & oFldBrDig.SelectedPath
        lvwSS.Items.Clear()
        oFldBrDig = Nothing
    End Sub

    ''' <summary>
    ''' Switches to the big DI5 toolbar style and disables twelve buttons before the buttons are
    ''' loaded.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.RefreshRecord_Button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.File_MoveFirst, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.File_MovePrevious, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.File_MoveNext, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.File_MoveLast, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Help, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Properties_Enable, False)

            'Load toolbar after above settings
            .diMet_LoadToolBarButtons()

        End With
    End Sub

    ''' <summary>
    ''' Called on every activation. It rereads the language file and overwrites the caption fields,
    ''' the step caption and the navigation-bar and toolbar texts with localized strings.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim oXML As XmlDocument
        Dim oToolTip As ToolTip

        'Set the font.
        ApplyFont(Me)

        oXML = GetLanguageFile("")

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oXML, "EXP_STEP_5")

        SetToolBarText(oXML, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = garrEXPForms

        SetNavigationBarText(oXML, uc_DI5_NavigationBar1)

        msLocation = GetLngStringValue(oXML, "LOCATION")
        msDataEntrySpreadsheet = GetLngStringValue(oXML, "DEVINFO_DATA_ENTRY_SPREADSHEET")

        msSector = GetLngStringValue(oXML, "SECTOR")
        msClass = GetLngStringValue(oXML, "CLASS")
        msIndicator = GetLngStringValue(oXML, "INDICATOR")
        msUnit = GetLngStringValue(oXML, "UNIT")
        msDecimals = GetLngStringValue(oXML, "DECIMALPLACES")
        msTime = GetLngStringValue(oXML, "TIME")
        msAreaId = GetLngStringValue(oXML, "AREAID")
        msAreaName = GetLngStringValue(oXML, "AREANAME")
        msDataValue = GetLngStringValue(oXML, "DATAVALUE")
        msSubgroup = GetLngStringValue(oXML, "SUBGROUP")
        msSource = GetLngStringValue(oXML, "SOURCECOMMON")

        msFootnote = GetLngStringValue(oXML, "FOOTNOTES")
        msDenominator = GetLngStringValue(oXML, "DENOMINATOR")

        ' Restores the designer size of the browse button after ApplyFont has run on the whole
        ' form.
        btnBrowse.Size = New Size(25, 21)
        ' The tooltip is created only once and then reused; each call replaces only the text on
        ' the same instance.
        If moToolTip Is Nothing Then moToolTip = New ToolTip
        oToolTip = moToolTip
        oToolTip.SetToolTip(btnBrowse, GetLngStringValue(oXML, "BROWSE"))
        oToolTip = Nothing

        oXML = Nothing

    End Sub

    ''' <summary>
    ''' SetListProperties runs first, then the columns and items are cleared. A single column is
    ''' added that is two pixels narrower than the list.
    ''' </summary>
    Private Sub FormatListView()
        SetListProperties(lvwSS, 0)
        With lvwSS
            .Columns.Clear()
            .Items.Clear()
            .GridLines = True
            .CheckBoxes = False
            .Columns.Add(msLocation & "-" & txtFolderLocation.Text, .Width - 2, HorizontalAlignment.Left)
        End With
    End Sub

    ''' <summary>
    ''' English defaults that stay in use until ApplyUserPreferences replaces them with strings from
    ''' the language file; msDataEntrySpreadsheet has no default and stays Nothing until then.
    ''' </summary>
    Private msDataEntrySpreadsheet As String
    Private msSector As String = "Sector"
    Private msClass As String = "Class"
    Private msIndicator As String = "Indicator"
    Private msUnit As String = "Unit"
    Private msDecimals As Object = "Decimals"
    Private msTime As String = "Time"
    Private msAreaId As String = "Area ID"
    Private msAreaName As String = "Area Name"
    Private msDataValue As String = "Data Value"
    Private msSubgroup As String = "Subgroup"
    Private msSource As String = "Source"

    Private msFootnote As String = "Footnote"
    Private msDenominator As String = "Denominator"

    Private miMaxLevels As Integer
    Private msExcelFiles As String = ""

    Private sDelimiter As String = "{[~]}"

End Class
