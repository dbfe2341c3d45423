' Lists the SDMX registries stored as numbered name/URL key pairs in the "sdmx_registry" section
' of pref.xml, and lets the user add, delete or pick one before moving to the next wizard form.
' FillSdmxRegistry rebuilds the combo box and the name-to-number table from the file, and the New
' and Delete handlers both call it after changing pref.xml. Delete removes one pair and renumbers
' the later pairs so the numbers stay contiguous from 1. Picking a registry enables Next, whose
' handler checks the selection before moving on to the following form in garrSdmxREGForm.
Imports System.IO
Imports System.Collections
Imports System.Xml
Imports DI_LibBAL

Public Class frmSDMXRegistryMaster
    Inherits RTLForm
    Const REGISTRY_SECTION As String = "sdmx_registry"
    Const REGISTRY_NAME_KEY As String = ".registry_name"
    Const REGISTRY_URL_KEY As String = ".registry_url"
    ''' <summary>
    ''' Maps each registry's display name to its number N, used to build the keys
    ''' "srN.registry_name" and "srN.registry_url"; filled only by FillSdmxRegistry.
    ''' </summary>
    Dim htKeyIDPrefix As New Hashtable
    ''' <summary>
    ''' Stays False until Load has finished, so navigation-bar selection events raised during setup
    ''' are ignored.
    ''' </summary>
    Dim mbFormLoad As Boolean

    Public Sub New()
        InitializeComponent()
        AppGeneral2.SetRTL(Me, True)
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
        lstDataSets.Mirrored = AppGeneral.gbRTL
    End Sub

    Private Sub frmSDMXRegistryMaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call ApplyUserPreferences()
        Call ApplyLanguageSettings()
        Call DE_Module.SetDEToolBar(Me.DI5_ToolBar1)
        FillSdmxRegistry()
        'let say User hasn't selected anything yet, that's why hide 'Next' button by default.
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
        ' Set last, after the navigation bar has been configured, which opens the
        ' FormSelection_Changed handler.
        mbFormLoad = True
    End Sub

   Private Sub frmSDMXRegistryMaster_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        uc_DI5_NavigationBar1.diprop_SelectedItem = "frmSDMXRegistryMaster"

    End Sub
    Private Sub ApplyLanguageSettings()
        Dim xmlLanguageDoc As XmlDocument = AppGeneral2.GetLanguageFile("")
        Dim ToolTip1 As New ToolTip

        With ToolTip1
            .SetToolTip(Me.btnNew, AppGeneral2.GetLngStringValue(xmlLanguageDoc, "NEW"))
            .SetToolTip(Me.btnDelete, AppGeneral2.GetLngStringValue(xmlLanguageDoc, "DELETE"))
        End With
        xmlLanguageDoc = Nothing
    End Sub
    Private Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)
        Dim xmlLanguageDoc As XmlDocument = AppGeneral2.GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = "Select Registry"
        Me.uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrSdmxREGForm
        Me.uc_DI5_NavigationBar1.diprop_SelectedItem = "frmSDMXRegistryMaster"
        AppGeneral.SetNavigationBarText(xmlLanguageDoc, uc_DI5_NavigationBar1)
        xmlLanguageDoc = Nothing
    End Sub
    Private Sub FillSdmxRegistry()
        Me.cmbOnlineDB.Items.Clear()
        Me.htKeyIDPrefix.Clear()
        Dim diniCurrUser As New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/pref.xml")
        If Not IsNothing(diniCurrUser.AllKeysInSection(REGISTRY_SECTION)) Then
            ' Each registry has a name key and a URL key, so half the key count gives the number
            ' of registries; for example, 6 keys give IDs 1 to 3.
            For iRegistry_ID As Integer = 1 To CInt(diniCurrUser.AllKeysInSection(REGISTRY_SECTION).Count / 2)
                ' Hashtable keys must be unique, so two registries with the same name make Add
                ' throw.
                Me.htKeyIDPrefix.Add(diniCurrUser.GetIniValue(REGISTRY_SECTION, "sr" & iRegistry_ID & REGISTRY_NAME_KEY), iRegistry_ID)
                Me.cmbOnlineDB.Items.Add(diniCurrUser.GetIniValue(REGISTRY_SECTION, "sr" & iRegistry_ID & REGISTRY_NAME_KEY))
            Next
        End If
        diniCurrUser = Nothing
    End Sub
    Private Sub cmbOnlineDB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOnlineDB.SelectedIndexChanged
        ' Next is enabled only while some registry is selected, and it is disabled again when the
        ' selection is cleared to -1.
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = (Me.cmbOnlineDB.SelectedIndex <> -1)
        Me.lstDataSets.Items.Clear()
        ' The same five checked entries with empty tags are shown whatever registry is chosen.
        Me.lstDataSets.CheckBoxes = True
        Dim oListViewItem As New ListViewItem
        oListViewItem.Text = "Indicator"
        oListViewItem.Tag = ""
        oListViewItem.Checked = True
        Me.lstDataSets.Items.Add(oListViewItem)
        oListViewItem = New ListViewItem
        oListViewItem.Text = "Unit"
        oListViewItem.Tag = ""
        oListViewItem.Checked = True
        Me.lstDataSets.Items.Add(oListViewItem)
        oListViewItem = New ListViewItem
        oListViewItem.Text = "Subgroup"
        oListViewItem.Tag = ""
        oListViewItem.Checked = True
        Me.lstDataSets.Items.Add(oListViewItem)
        oListViewItem = New ListViewItem
        oListViewItem.Text = "Area"
        oListViewItem.Tag = ""
        oListViewItem.Checked = True
        Me.lstDataSets.Items.Add(oListViewItem)
        oListViewItem = New ListViewItem
        oListViewItem.Text = "Key Family"
        oListViewItem.Tag = ""
        oListViewItem.Checked = True
        Me.lstDataSets.Items.Add(oListViewItem)
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim frmTemp As New frmSDMXRegistryDetails
        ' ShowDialog blocks until the details form closes, so the reload below reflects whatever
        ' pref.xml holds at that point.
        frmTemp.ShowDialog()
        Me.SuspendLayout()
        FillSdmxRegistry()
        If Me.cmbOnlineDB.Items.Count >= 0 Then
            ' Clearing the selection leaves no registry chosen, which disables Next through
            ' SelectedIndexChanged.
            Me.cmbOnlineDB.SelectedIndex = -1
        End If
        Me.lstDataSets.Items.Clear()
        Me.ResumeLayout()
        frmTemp = Nothing
    End Sub


    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Returns when no registry is selected, because the ID lookup below needs the combo text.
        If Me.cmbOnlineDB.Items.Count >= 0 AndAlso Me.cmbOnlineDB.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' The ID comes from the name shown in the combo, through the table built by
        ' FillSdmxRegistry.
        Dim ID As Integer = CInt(Me.htKeyIDPrefix.Item(Me.cmbOnlineDB.Text))
        Dim xmlCurrentNode As XmlNode
        Dim xmlSdmxDoc As New XmlDocument
        xmlSdmxDoc.Load(AppGeneral.gsAppPath & "/pref.xml")
        Dim xmlSectionNode As XmlNode
        For Each xmlCurrentNode In xmlSdmxDoc.GetElementsByTagName("section")
            If xmlCurrentNode.Attributes("name").Value.ToLower = REGISTRY_SECTION.ToLower Then
                xmlSectionNode = xmlCurrentNode
                Exit For
            End If
        Next
        Dim iCounter As Integer
        ' A VB array bound is its upper index, so this holds one slot more than there are child
        ' nodes, and that last slot stays Nothing.
        Dim arrXmlNodes(xmlSectionNode.ChildNodes.Count) As String
        Dim bAddNode As Boolean
        Dim iEmptySpaceCount As Integer
        Dim iRecordDeleted As Integer
        'read out all the registry and recreate in Pref.xml file
        For Each xmlCurrentNode In xmlSectionNode.ChildNodes
            bAddNode = True
            ' The two nodes of the deleted registry leave their slots empty, so the gap marks
            ' where renumbering begins.
            If xmlCurrentNode.Attributes("key").Value = "sr" & ID & REGISTRY_NAME_KEY Then
                bAddNode = False
            ElseIf xmlCurrentNode.Attributes("key").Value = "sr" & ID & REGISTRY_URL_KEY Then
                bAddNode = False
            End If
            If bAddNode = True Then
                arrXmlNodes(iCounter) = xmlCurrentNode.OuterXml
            End If
            iCounter += 1
        Next
        ' The section is emptied and then rebuilt from the saved OuterXml strings in their
        ' original order.
        xmlSectionNode.InnerXml = ""
        For i As Integer = 0 To arrXmlNodes.Length - 1
            If Not IsNothing(arrXmlNodes(i)) Then
                If iRecordDeleted > 0 Then
                    ' Nodes are assumed to come in name/URL pairs, so slot i belongs to registry
                    ' ceil((i+1)/2). For example, deleting sr2 of three leaves slots 2 and 3
                    ' empty, iRecordDeleted becomes 1, and slots 4 and 5 change "sr3." to "sr2.".
                    arrXmlNodes(i) = Replace(arrXmlNodes(i), _
                        "sr" & CInt(Math.Ceiling((i + 1) / 2)) & ".", _
                        "sr" & (CInt(Math.Ceiling((i + 1) / 2)) - iRecordDeleted) & _
                        ".")
                End If
                xmlSectionNode.InnerXml &= arrXmlNodes(i)
            Else
                iEmptySpaceCount += 1
                ' Two empty slots make up one removed registry, so the shift grows by 1 per pair.
                iRecordDeleted = CInt(Math.Floor(iEmptySpaceCount / 2))
            End If
        Next

        xmlSdmxDoc.Save(AppGeneral.gsAppPath & "/pref.xml")
        xmlSdmxDoc = Nothing
        xmlCurrentNode = Nothing
        xmlSectionNode = Nothing
        ' Reloading rebuilds the name-to-number table so it matches the renumbered keys.
        FillSdmxRegistry()
        Me.lstDataSets.Items.Clear()
        If Me.cmbOnlineDB.Items.Count >= 0 Then
            Me.cmbOnlineDB.SelectedIndex = -1
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Guards against reaching the next form with no registry, since FormSelection_Changed also
        ' routes here.
        If Me.cmbOnlineDB.Items.Count = 0 Or Me.cmbOnlineDB.SelectedIndex = -1 Then
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        ' Shows the form listed after this one in garrSdmxREGForm.
        AppGeneral.FindAndDisplayThisAppForm("REG", AppGeneral.GetNavigationForm(AppGeneral.garrSdmxREGForm, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim answer As DI5_MessageBox.frmMessage.Msg_Buttons
        answer = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing)
        If answer = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            ' On Yes, closing the wizard means removing the main window's current tab; No and
            ' Cancel leave it open.
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If mbFormLoad = False Then Exit Sub
        ' Choosing another form in the bar is handled like Next, so the same selection check
        ' applies.
        Me.uc_DI5_NavigationBar1_DINav_Next_Clicked()
    End Sub
End Class
