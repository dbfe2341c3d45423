Partial Public Class frmOG_Select

    Private mFilePath As String = ""
    Private mbFormLoad As Boolean
    Private mbClosing As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetRTL(Me, True)
        ' Pushes the application-wide right-to-left setting into each custom control, since SetRTL
        ' on the form alone does not set their diprop_RTL.
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
        Me.DI5_SelectionList.diprop_RTL = AppGeneral.gbRTL
        SetRightToLeft(Me.DI5_SelectionList)
        PnlSelectPath.Mirrored = AppGeneral.gbRTL
        SetRightToLeft(PnlSelectPath)
    End Sub

    Private Sub frmOG_Select_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        mbFormLoad = False
        ' Gallery creation is skipped while the form or the main application is closing, so a late
        ' activation does not rebuild an object that Cancel has just disposed.
        If mbClosing = False AndAlso gbOGMainAppClosing = False AndAlso IsNothing(goOnlineGallery) = True Then
            goOnlineGallery = New OnlineGallery()
        End If
        mbFormLoad = True
    End Sub

    Private Sub frmOG_Select_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oToolTip As New ToolTip
        oToolTip.SetToolTip(btnOpen, GetLngStringValue(GetLanguageFile, "BROWSE"))
        ApplyUserPreferences()
        EnableDisableToolBar()
        SetSelection()
        ' This is the first step, so there is no previous step and finishing is not allowed yet.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Ignores clicks until the form has been activated at least once.
        If mbFormLoad = False Then Exit Sub
        If StepValidToMoveAhead() = True Then
            SetStepValues()
            FindAndDisplayThisAppForm("OG", GetNavigationForm(garrOGForms, Me.Name, "NEXT"))
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            ' The gallery is shared through a global, so clearing it lets the next Activated
            ' create a fresh one.
            goOnlineGallery.Dispose()
            goOnlineGallery = Nothing
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If mbFormLoad = False Then Exit Sub
        If StepValidToMoveAhead() = True Then
            SetStepValues()
            FindAndDisplayThisAppForm("OG", sFormName)
        Else
            ' mbFormLoad is cleared while the bar is reset to this form, so any selection event
            ' this raises exits at once instead of trying to navigate again.
            mbFormLoad = False
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
            mbFormLoad = True
        End If
    End Sub
    Private Function StepValidToMoveAhead() As Boolean
        ' The list returns its selection as one delimited string, so an empty or blank string
        ' means no file is selected.
        If Me.DI5_SelectionList.diprop_GetSelectedItems.Trim.Length > 0 Then
            Return True
        Else
            ShowMsg(MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
    End Function

    Private Sub SetStepValues()
        ' For example, "a.xls{[~]}b.xls" with path C:\Data becomes "C:\Data/a.xls" and
        ' "C:\Data/b.xls". ApplyUserPreferences later strips them back to file names with
        ' GetFileName.
        Dim sFileNames() As String = Split(Me.DI5_SelectionList.diprop_GetSelectedItems, "{[~]}")
        Dim icnt As Integer
        For icnt = 0 To sFileNames.Length - 1
            sFileNames(icnt) = cmbFilePath.Text & "/" & sFileNames(icnt)
        Next icnt
        goOnlineGallery.FileNames = sFileNames
    End Sub

#Region "Control Events"

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        With FolderBrowserDialog
            .SelectedPath = cmbFilePath.Text
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Setting mbClosing stops the SelectedIndexChanged that SetMRU may raise from
                ' calling SetMRU a second time. The list address is still updated there.
                mbClosing = True
                SetMRU(MRU_KEY.MRU_PRESENTATIONS, .SelectedPath, cmbFilePath, True)
                mbClosing = False
            End If
        End With
    End Sub

#End Region

    ''' <summary>Disable toolbar buttons, which are not required</summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Unselect, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Invert, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.UPDATE_RECORD, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.AboutUs, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Help, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Reports, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)

            ' Called after the flags above so the buttons are loaded with those settings.
            .diMet_LoadToolBarButtons()
        End With
    End Sub


    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        btnOpen.Width = 25
        btnOpen.Height = 21
        Dim oDoc As Xml.XmlDocument = GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oDoc, "OG_STEP_1")
        SetToolBarText(oDoc, DI5_ToolBar1)

        uc_DI5_NavigationBar1.diprop_SetForms = garrOGForms
        SetNavigationBarText(oDoc, uc_DI5_NavigationBar1)

        Me.DI5_SelectionList.diprop_Extension = ".xls"
        Me.DI5_SelectionList.diprop_MultiSelect = True
        SetSelectionList(oDoc, Me.DI5_SelectionList)

        ' Keeps the combo's change handler from rewriting the MRU list while GetMRU loads it.
        mbClosing = True
        GetMRU(MRU_KEY.MRU_PRESENTATIONS, cmbFilePath)
        mbClosing = False
        ' Reselects files saved by an earlier pass through this step. Any exception, such as no
        ' gallery or no file list yet, is ignored and the list simply starts empty.
        Try
            Dim sFileName As String
            For Each sFileName In goOnlineGallery.FileNames
                Me.DI5_SelectionList.diprop_SetSelectedItems = System.IO.Path.GetFileName(sFileName)
            Next
        Catch ex As Exception
        End Try
        oDoc = Nothing
    End Sub

    Private Sub SetSelection()
        Me.DI5_SelectionList.diprop_gradColor_bg = goGradColor_bg
        Me.DI5_SelectionList.diprop_gradColor_1 = goGradColor_1
        Me.DI5_SelectionList.diprop_gradColor_2 = goGradColor_2
    End Sub

    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        ' Only a change made by the user records the path in the MRU list, and the flag guards
        ' against the handler running again from inside SetMRU.
        If mbClosing = False Then
            mbClosing = True
            SetMRU(MRU_KEY.MRU_PRESENTATIONS, cmbFilePath.Text, cmbFilePath, True)
            mbClosing = False

        End If
        ' Runs for every change, including ones raised by SetMRU or GetMRU, so the file list
        ' always shows the folder now in the combo.
        Me.DI5_SelectionList.diprop_Address = cmbFilePath.Text

    End Sub
End Class
