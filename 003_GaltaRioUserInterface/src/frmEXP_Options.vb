''' <summary>
''' An export-wizard step where the user picks what to export (data sheets, empty data sheets, extra
''' classification spreadsheets, one workbook, GUIDs) and the destination folder. Each option
''' handler writes its choice straight into shared AppGeneral globals. Most of them also set
''' gbEXP_StartProcess to True, which only a confirmed cancel clears. Load applies language text and
''' toolbar state and empties the spreadsheet list. Activated runs each time the form comes to the
''' front: it matches the options to the selected-database flag, refreshes the navigation bar and
''' syncs the folder path. Navigation events hand off to AppGeneral, which shows neighbouring forms
''' listed in garrEXPForms.
''' </summary>
Public Class frmEXP_Options
    Inherits RTLForm

    Private Enum ICType
        Sector = 0
        Goal = 1
        CF = 2
        Theme = 3
        Source = 4
        Institution = 5
        Convention = 6
    End Enum

    Public Sub New()
        InitializeComponent()
        AppGeneral2.SetRTL(Me, True)
        ' These custom bars take the right-to-left flag through their own diprop_RTL property, set
        ' from the global gbRTL.
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
    End Sub

    Private Sub frmEXP_Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPreferences()
        EnableDisableToolBar()

        ' The list is rebuilt only by chkIND_CheckedChanged, so it stays empty until one of the
        ' eight spreadsheet boxes changes.
        AppGeneral.gsExp_OtherSpreadsheets = ""
        ' Starts from the default spreadsheets folder with an empty fallback; Activated later
        ' copies this text into gsEXP_SaveFldrPath.
        Me.txtFolderLocation.Text = CStr(AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.SPREADSHEETS, ""))

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' When no database is selected, the GUID option is disabled along with the data options. The
    ''' enabling branch enables chkDSE_GUID again.
    ''' </summary>
    Private Sub frmEXP_Options_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If AppGeneral.gbEXP_SelectedDatabase = True Then
            Me.chkDSE.Enabled = True
            Me.chkSingleWorkbook.Enabled = True
            Me.chkDSE_GUID.Enabled = True
        Else
            Me.chkDSE.Enabled = False
            Me.chkSingleWorkbook.Enabled = False
            Me.chkDSE_GUID.Enabled = False
        End If

        'Make active selection in Nav bar
        Me.uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name

        ' This only ever checks the box; when gbExportData is False the box keeps its state. A
        ' change fires chkDSE_CheckedChanged, which writes the flag back and sets
        ' gbEXP_StartProcess.
        If AppGeneral.gbExportData Then
            Me.chkDSE.Checked = True
        End If

        ' Runs after chkDSE may have changed, so the empty-datasheet box follows the current data
        ' option.
        CheckBlankSheetCheckBox()
        ' Finish stays disabled on this step, and its click handler does nothing.
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        Dim xmlDoc As System.Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
        Me.uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrEXPForms
        AppGeneral.SetNavigationBarText(xmlDoc, Me.uc_DI5_NavigationBar1)
        xmlDoc = Nothing

        ' If no default folder filled the box, the previously stored path is reused. The box value
        ' is then always stored back, so the global and the textbox agree after every activation.
        If Me.txtFolderLocation.Text.Length = 0 Then
            Me.txtFolderLocation.Text = AppGeneral.gsEXP_SaveFldrPath
        End If
        AppGeneral.gsEXP_SaveFldrPath = Me.txtFolderLocation.Text
    End Sub

    Private Sub CheckBlankSheetCheckBox()
        'if no indicators and areas then no db so don't allow blank datasheets
        If AppGeneral.goUserSelection_EXP.Indicators.Length = 0 Or AppGeneral.goUserSelection_EXP.Areas.Length = 0 Or AppGeneral.goUserSelection_EXP.Time.Length = 0 Then
            ' Unchecking first fires chkDSE_Blank_CheckedChanged, so gbExportBlankDSE is cleared
            ' as well.
            Me.chkDSE_Blank.Checked = False
            Me.chkDSE_Blank.Enabled = False
        Else
            Me.chkDSE_Blank.Enabled = chkDSE.Checked
        End If
    End Sub

    Private Sub chkDSE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDSE.CheckedChanged
        ' Keeps the global in step with the box, then re-evaluates the empty-datasheet box, whose
        ' enabled state depends on chkDSE.
        AppGeneral.gbExportData = Me.chkDSE.Checked
        CheckBlankSheetCheckBox()
        AppGeneral.gbEXP_StartProcess = True
    End Sub

    Private Sub chkDSE_Blank_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDSE_Blank.CheckedChanged
        AppGeneral.gbExportBlankDSE = Me.chkDSE_Blank.Checked
        AppGeneral.gbEXP_StartProcess = True
    End Sub

    ''' <summary>
    ''' One handler serves eight boxes and rebuilds the whole list on each change. The codes
    ''' therefore always come in this fixed order, whatever order they were clicked in. For example,
    ''' with Area and Theme checked and Indicator unchecked, the result is ",AREA,TH".
    ''' </summary>
    Private Sub chkIND_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIND.CheckedChanged, chkArea.CheckedChanged, chkGoal.CheckedChanged, chkCF.CheckedChanged, chkTheme.CheckedChanged, chkInst.CheckedChanged, chkConv.CheckedChanged, chkSector.CheckedChanged
        AppGeneral.gsExp_OtherSpreadsheets = ""

        ' IND is the only code written without a leading comma, and it replaces the just-cleared
        ' value.
        If chkIND.Checked = True Then AppGeneral.gsExp_OtherSpreadsheets = "IND"
        If Me.chkArea.Checked = True Then
            AppGeneral.gsExp_OtherSpreadsheets = AppGeneral.gsExp_OtherSpreadsheets & ",AREA"
        End If
        If Me.chkGoal.Checked = True Then
            AppGeneral.gsExp_OtherSpreadsheets = AppGeneral.gsExp_OtherSpreadsheets & ",GL"
        End If
        If Me.chkCF.Checked = True Then
            AppGeneral.gsExp_OtherSpreadsheets = AppGeneral.gsExp_OtherSpreadsheets & ",CF"
        End If
        If Me.chkTheme.Checked = True Then
            AppGeneral.gsExp_OtherSpreadsheets = AppGeneral.gsExp_OtherSpreadsheets & ",TH"
        End If
        If Me.chkInst.Checked = True Then
            AppGeneral.gsExp_OtherSpreadsheets = AppGeneral.gsExp_OtherSpreadsheets & ",INST"
        End If
        If Me.chkConv.Checked = True Then
            AppGeneral.gsExp_OtherSpreadsheets = AppGeneral.gsExp_OtherSpreadsheets & ",CONV"
        End If

        If Me.chkSector.Checked = True Then
            AppGeneral.gsExp_OtherSpreadsheets = AppGeneral.gsExp_OtherSpreadsheets & ",SECT"
        End If

        AppGeneral.gbEXP_StartProcess = True
    End Sub

    ''' <summary>
    ''' Records whether all output goes into one workbook and marks the export as needing to run.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSingleWorkbook.CheckedChanged
        AppGeneral.gbExp_OneWorkbook = chkSingleWorkbook.Checked
        AppGeneral.gbEXP_StartProcess = True
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Asks GetNavigationForm for the form after this one (found by Me.Name) in garrEXPForms,
        ' then shows it in the EXP wizard. Previous does the same with PREV.
        AppGeneral.FindAndDisplayThisAppForm("EXP", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrEXPForms, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only a Yes reply clears gbEXP_StartProcess and closes the currently selected main tab;
        ' No leaves every setting as it was.
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gbEXP_StartProcess = False
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm("EXP", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrEXPForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Ignores a selection that names this form, so the current form is not displayed again.
        If sFormName <> Me.Name Then
            AppGeneral.FindAndDisplayThisAppForm("EXP", sFormName)
        End If
    End Sub

#Region "Application specific functions"
    'Apply fonts
    'Apply language
    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)
        Dim xmlDoc As System.Xml.XmlDocument
        xmlDoc = AppGeneral2.GetLanguageFile("")

        ' The caption labels this form as the third export step.
        uc_DI5_CaptionBar.diprop_CaptionLeft() = AppGeneral2.GetLngStringValue(xmlDoc, "EXP_STEP_3")
        AppGeneral.SetToolBarText(xmlDoc, DI5_ToolBar1)


        ' Activated repeats these two calls each time the form is shown.
        Me.uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrEXPForms
        AppGeneral.SetNavigationBarText(xmlDoc, Me.uc_DI5_NavigationBar1)

        chkDSE.Text = AppGeneral2.GetLngStringValue(xmlDoc, "DATA")
        chkDSE_Blank.Text = AppGeneral2.GetLngStringValue(xmlDoc, "CREATE_EMPTY_DATASHEETS")
        chkIND.Text = AppGeneral2.GetLngStringValue(xmlDoc, "INDICATOR")
        chkArea.Text = AppGeneral2.GetLngStringValue(xmlDoc, "AREA")
        chkGoal.Text = AppGeneral2.GetLngStringValue(xmlDoc, "GOAL")
        chkCF.Text = AppGeneral2.GetLngStringValue(xmlDoc, "CF")
        chkTheme.Text = AppGeneral2.GetLngStringValue(xmlDoc, "THEME")
        chkInst.Text = AppGeneral2.GetLngStringValue(xmlDoc, "INSTITUTION")
        chkConv.Text = AppGeneral2.GetLngStringValue(xmlDoc, "CONVENTION")
        chkSector.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SECTOR")
        chkSingleWorkbook.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SINGLE_WORKBOOK")

        btnBrowse.Size = New System.Drawing.Size(25, 21)
        ' The textbox fills the panel width and leaves room for the button plus 3-pixel gaps. For
        ' example, a panel 400 wide with the textbox at left 80 gives a width of 400-25-80-3 =
        ' 292. The button then sits at 80+292+3 = 375, so it ends at 400.
        Me.txtFolderLocation.Width = pnlMain.Width - btnBrowse.Width - Me.txtFolderLocation.Left - 3
        ' With these anchors, resizing stretches the textbox while the button stays against the
        ' right edge.
        Me.txtFolderLocation.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Top
        btnBrowse.Left = Me.txtFolderLocation.Left + Me.txtFolderLocation.Width + 3
        btnBrowse.Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Top

        lbl_location.Text = AppGeneral2.GetLngStringValue(xmlDoc, "LOCATION")
        xmlDoc = Nothing
    End Sub

    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.RefreshRecord_Button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Help, False)
            ' All twelve listed buttons are disabled, and diMet_LoadToolBarButtons runs only after
            ' every enable flag is set.
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With AppGeneral.gfrmMain.FldrBrwDlg
            ' The dialog opens at the default spreadsheets folder, with the template save dialog's
            ' initial directory as the fallback.
            .SelectedPath = CStr(AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.SPREADSHEETS, AppGeneral.gfrmMain.savetplFile.InitialDirectory))
            .ShowDialog()
            ' Because key presses are blocked, this is the only place besides Load and Activated
            ' that sets the folder text.
            Me.txtFolderLocation.Text = .SelectedPath
        End With

        ' The chosen folder goes into the global at once, and the export is marked to run.
        AppGeneral.gsEXP_SaveFldrPath = txtFolderLocation.Text
        AppGeneral.gbEXP_StartProcess = True
    End Sub

    Private Sub chkDSE_GUID_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDSE_GUID.CheckedChanged
        ' Unlike the other option handlers, this one does not set gbEXP_StartProcess.
        AppGeneral.gbEXP_ShowGUID = chkDSE_GUID.Checked
    End Sub

    Private Sub txtFolderLocation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFolderLocation.KeyPress
        'Disallow key press. Only update the path through the btnBrowse.Click event.
        e.Handled = True
    End Sub
#End Region

End Class
