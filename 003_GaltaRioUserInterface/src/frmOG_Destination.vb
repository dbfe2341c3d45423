''' <summary>
''' Lets the user pick the destination folder for the shared goOnlineGallery object and moves
''' between the forms listed in garrOGForms through the navigation bar. Load applies localized text
''' and toolbar state, and each activation copies the gallery's DestinationFolder into the text box.
''' Browsing stores the chosen folder with "/DI5_Gallery" appended and then calls InitializeFolder.
''' Next and form selection go forward only once a folder is shown. A confirmed cancel disposes the
''' gallery, clears the global and removes the current tab, with mbClosing stopping any later
''' activation from reading the cleared object.
''' </summary>
Public Class frmOG_Destination

    ''' <summary>
    ''' Set only by a confirmed cancel, just before goOnlineGallery is disposed and set to Nothing,
    ''' so the Activated handler stops dereferencing it.
    ''' </summary>
    Private mbClosing As Boolean

    Public Sub New()

        InitializeComponent()

        ' Right-to-left mirroring is applied once here, to the form, its three bars and its three
        ' panels.
        If gbRTL Then
            SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            pnlFolder.Mirrored = gbRTL
            SetRightToLeft(pnlFolder)
            PnlSelectPath.Mirrored = gbRTL
            SetRightToLeft(PnlSelectPath)
            Panel1.Mirrored = gbRTL
            SetRightToLeft(Panel1)
        End If

    End Sub

    Private Sub frmOG_Destination_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ApplyUserPreferences()
        EnableDisableToolBar()
        ' Direct jumps through the GOTO button are turned off for this step.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = False


    End Sub


    Private Sub frmOG_Destination_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        If Not mbClosing Then
            If Not gbOGMainAppClosing Then
                ' Refreshed on every activation so a folder changed elsewhere in the wizard shows
                ' up here.
                txtDetinationFolder.Text = goOnlineGallery.DestinationFolder
            End If
        End If

    End Sub


#Region "Toolbar disable"
    Private Sub EnableDisableToolBar()

        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnNewDatabase, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnSaveDatabase, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Exit, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Reports, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMaps, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.mBtn_Graph, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnCustomsSearch, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnClipBoard, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diTbarBtn_Assistant, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnTaskPad, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnToggleOnOff, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.None, False)
            ' Buttons are reloaded after the enable flags are set, so the disabled states take
            ' effect.
            .diMet_LoadToolBarButtons()

        End With

    End Sub
#End Region

#Region " Apply User Preferences "

    Public Sub ApplyUserPreferences()

        ApplyFont(Me)
        btnOpen.Width = 25
        btnOpen.Height = 21

        Dim oLngDom As System.Xml.XmlDocument = GetLanguageFile("")

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLngDom, "OG_STEP_3")

        SetToolBarText(oLngDom, DI5_ToolBar1)

        ' The form list is handed over before the bar's text is set, and Next and Previous resolve
        ' neighbours from this same list.
        uc_DI5_NavigationBar1.diprop_SetForms = garrOGForms
        SetNavigationBarText(oLngDom, uc_DI5_NavigationBar1)


        lblDescription.Text = GetLngStringValue(oLngDom, "DESTINATION_FOLDER")

        oLngDom = Nothing

    End Sub

#End Region

#Region "Navigation Event Handlers"

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        ' A blank or whitespace-only folder keeps the user on this step.
        If txtDetinationFolder.Text.Trim.Length > 0 Then
            FindAndDisplayThisAppForm("OG", GetNavigationForm(garrOGForms, Me.Name, "NEXT"))
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        ' Only OK continues, and any other answer leaves the wizard open.
        If ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.OK Then

            mbClosing = True
            goOnlineGallery.Dispose()
            goOnlineGallery = Nothing
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)

        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        FindAndDisplayThisAppForm("OG", GetNavigationForm(garrOGForms, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        'Take no action
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' With no folder, the bar's selection is put back on this form rather than navigating
        ' away.
        If txtDetinationFolder.Text.Length > 0 Then
            FindAndDisplayThisAppForm("OG", sFormName)
        Else
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If
    End Sub
#End Region

#Region "Controls event handlers"


    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim objFolderBrowser As New System.Windows.Forms.FolderBrowserDialog

        Dim sFolder As String = goOnlineGallery.DestinationFolder
        ' The stored path carries the "/DI5_Gallery" suffix, so it is stripped to open the browser
        ' at the parent, e.g. "C:\Out/DI5_Gallery" becomes "C:\Out".
        If sFolder IsNot Nothing AndAlso sFolder.EndsWith("/DI5_Gallery", StringComparison.OrdinalIgnoreCase) Then
            sFolder = sFolder.Substring(0, sFolder.Length - "/DI5_Gallery".Length)
        End If
        objFolderBrowser.SelectedPath = sFolder


        If objFolderBrowser.ShowDialog = Windows.Forms.DialogResult.OK AndAlso objFolderBrowser.SelectedPath.Length > 0 Then
            ' Choosing "C:\Out" stores "C:\Out/DI5_Gallery" and then prepares that folder, while
            ' cancelling leaves the old value untouched.
            goOnlineGallery.DestinationFolder = objFolderBrowser.SelectedPath & "/DI5_Gallery"
            goOnlineGallery.InitializeFolder()

            txtDetinationFolder.Text = goOnlineGallery.DestinationFolder
        End If

        objFolderBrowser.Dispose()
        objFolderBrowser = Nothing

    End Sub

#End Region

End Class
