' Form for one step of a tabbed wizard that ticks off five registry item types while stepping the
' shared status-bar progress bar, then reports completion. Load sets fonts, captions, the
' navigation bar's form list and the checkbox list, and only then sets mbFormLoad so
' navigation-bar selection changes are acted on. On the first activation, mbRegistryUpdated lets
' the run start once. Leaving through Previous or a form selection clears that flag, so the run
' repeats when the step is shown again. Finish closes the selected tab at once; Cancel closes it
' only after a Yes confirmation.
Imports DI5_MessageBox.frmMessage
Imports DI5_NavigationBar.DI5_NavigationBar

Partial Public Class frmSDMXRegistryUpdate
    Inherits RTLForm
#Region "Declarations"
    Const REGISTRY_SECTION As String = "sdmx_registry"
    Const REGISTRY_NAME_KEY As String = ".registry_name"
    Const REGISTRY_URL_KEY As String = ".registry_url"

    Dim htKeyIDPrefix As New Hashtable
    ''' <summary>
    ''' Stays False until Load has finished, so navigation-bar selection events raised during setup
    ''' do nothing.
    ''' </summary>
    Dim mbFormLoad As Boolean
    ''' <summary>
    ''' Set when the run starts in Activated; cleared only by Previous and by form-selection
    ''' navigation.
    ''' </summary>
    Dim mbRegistryUpdated As Boolean
#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        AppGeneral2.SetRTL(Me, True)

        uc_DI5_NavigationBar1.diprop_RTL = gbRTL

        uc_DI5_CaptionBar.diprop_RTL = gbRTL


        lstDataSets.Mirrored = gbRTL
    End Sub
#End Region

#Region "Form events"

    Private Sub frmSDMXRegistryUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ApplyUserPreferences()
        ApplyLanguageSettings()
        DE_Module.SetDEToolBar(DI5_ToolBar1)
        SetListView()
        ' The navigation bar's GOTO button stays disabled for this step.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = False
        mbFormLoad = True
    End Sub

    ''' <summary>
    ''' Activated fires every time this form regains focus, but the update run and the confirmation
    ''' message happen only on the first activation after the step is reached.
    ''' </summary>
    Private Sub frmSDMXRegistryUpdate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If mbRegistryUpdated Then Exit Sub
        ' Setting the flag before the run matters because the DoEvents calls inside the loop can
        ' raise Activated again, and those calls must exit at once.
        mbRegistryUpdated = True
        uc_DI5_NavigationBar1.diprop_SelectedItem = "frmSDMXRegistryUpdate"
        ' Lets pending paint and event messages run, such as the navigation bar's new selection,
        ' before the loop takes over the UI thread.
        Application.DoEvents()
        UpdateLocalRegistry()
        Application.DoEvents()
        MessageBox.Show("Registry Updated")
    End Sub
#End Region

#Region "Language Settings"

    Private Sub ApplyLanguageSettings()
        Dim objLangDoc As Xml.XmlDocument

        objLangDoc = AppGeneral2.GetLanguageFile("")
        Dim oTT As New ToolTip
        With oTT
        End With

        objLangDoc = Nothing
        oTT = Nothing

    End Sub

    Private Sub ApplyUserPreferences()

        AppGeneral2.ApplyFont(Me)

        Dim objLangDoc As Xml.XmlDocument
        objLangDoc = AppGeneral2.GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = "Update Registry"


        uc_DI5_NavigationBar1.diprop_SetForms = garrSdmxREGForm

        SetNavigationBarText(objLangDoc, uc_DI5_NavigationBar1)

        objLangDoc = Nothing

    End Sub
#End Region

#Region "Private functions"
    ''' <summary>
    ''' Builds five items in a fixed order. UpdateLocalRegistry checks them by index 0 to 4, so the
    ''' count and order here must match that code.
    ''' </summary>
    Private Sub SetListView()
        lstDataSets.CheckBoxes = True
        lstDataSets.Items.Clear()
        Dim objItm As ListViewItem
        objItm = New ListViewItem
        objItm.Text = "Indicator"
        objItm.Tag = ""
        lstDataSets.Items.Add(objItm)
        objItm = New ListViewItem
        objItm.Text = "Unit"
        objItm.Tag = ""
        lstDataSets.Items.Add(objItm)
        objItm = New ListViewItem
        objItm.Text = "Subgroup"
        objItm.Tag = ""
        lstDataSets.Items.Add(objItm)
        objItm = New ListViewItem
        objItm.Text = "Area"
        objItm.Tag = ""
        lstDataSets.Items.Add(objItm)
        objItm = New ListViewItem
        objItm.Text = "Key Family"
        objItm.Tag = ""
        lstDataSets.Items.Add(objItm)
    End Sub
    Private Sub UpdateLocalRegistry()

        ' The 0 to 100 range matches the loop bounds below, so every value given to
        ' progressBar.Value is in range.
        SetProgressbar(0, 100)
        Try
            ' The loop runs 101 times with a 200 ms sleep each time, about 20 seconds on the UI
            ' thread. Calling DoEvents on each pass keeps the form repainting. Items are checked
            ' at 20, 40, 60, 80 and 99, so the last item is ticked one step before the bar is
            ' full.
            For inT As Integer = 0 To 100
                goStatusBar.progressBar.Value = inT
                System.Threading.Thread.Sleep(200)
                Select Case inT
                    Case 20
                        lstDataSets.Items(0).Checked = True
                    Case 40
                        lstDataSets.Items(1).Checked = True
                    Case 60
                        lstDataSets.Items(2).Checked = True
                    Case 80
                        lstDataSets.Items(3).Checked = True
                    Case 99
                        lstDataSets.Items(4).Checked = True
                End Select
                Application.DoEvents()
            Next
        Catch ex As Exception

        End Try

        ' This runs after the Try block, so the bar is hidden whether the loop finishes or an
        ' exception is caught.
        goStatusBar.progressBar.Visible = False
    End Sub
#End Region

#Region "NavigationBar Events"

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim oResult As Msg_Buttons
        oResult = ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing)
        If oResult = Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
            Exit Sub
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Clearing the flag means the run and its message happen again the next time this step is
        ' activated.
        mbRegistryUpdated = False
        ' GetNavigationForm is given "PREV" to find the form before this one in garrSdmxREGForm.
        FindAndDisplayThisAppForm("REG", GetNavigationForm(garrSdmxREGForm, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' mbFormLoad is set only at the end of Load, so selection changes raised before then are
        ' ignored. Any later selection change displays the form named by sFormName.
        If mbFormLoad Then
            mbRegistryUpdated = False
            FindAndDisplayThisAppForm("REG", sFormName)
        End If
    End Sub

#End Region

End Class
