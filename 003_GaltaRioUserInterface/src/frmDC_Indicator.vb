' Shows the indicator step of the DC form sequence. On this step the user picks which of seven
' classification trees (sector, goal, CF, theme, source, institution, convention) are visible,
' which one is the default, and whether IUS is shown. Each activation reloads these choices from
' Pref.xml and sets the check boxes and radio buttons from them. Next, Finish and a form-selection
' change write the choices back before moving on. The seven trees travel as one comma-separated
' string whose fixed order is shared by load_values, IndicatorTabChange and the radio button tags.
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Xml
Imports Infragistics.Win.UltraWinGrid
Imports DevInfo
Imports GaltaRio.Lib.DI_LibBAL
Public Class frmDC_Indicator

#Region "Local Variable Declaration"
    ''' <summary>
    ''' Tree visibility string as read from the preferences file, before any on-screen change.
    ''' </summary>
    Private msVisibleTrees As String
    ''' <summary>
    ''' Default tree read from preferences; 0 when the key is absent.
    ''' </summary>
    Private msDefaultTree As AppGeneral.ClassificationType
    ''' <summary>
    ''' Current tree state as seven comma-separated entries in Sector, Goal, CF, Theme, Source,
    ''' Institution, Convention order, each 1 for checked, 0 for unchecked and -1 for disabled.
    ''' </summary>
    Private sTrees As String
    ''' <summary>
    ''' Index 0 to 6 of the default tree in the same order, taken from the tag of the checked radio
    ''' button.
    ''' </summary>
    Private iDefaultTreeIndex As Integer
    ''' <summary>
    ''' Stays True from ApplyUserPreferences until the end of load_values, so Next and
    ''' form-selection events in between neither save nor switch forms.
    ''' </summary>
    Private mbLoading As Boolean = True
#End Region

    ''' <summary>
    ''' When the global right-to-left flag is set, mirrors the form, both bars and Panel1 once the
    ''' designer controls exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        If gbRTL = True Then
            SetRTL(Me, True)
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            SetRTL(Panel1, True)
        End If

    End Sub

    ''' <summary>
    ''' Runs on every activation, so returning to this step rereads the saved preferences; on-screen
    ''' choices not yet saved by Next, Finish or a form selection are replaced.
    ''' </summary>
    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Cursor = Cursors.WaitCursor
        Me.ApplyUserPreferences()
        load_values()
        DE_Module.SetControlGradientEffect(Me.PnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        Me.Cursor = Cursors.Default
        AppGeneral.disableAllToolBarButtons(Me.DI5_ToolBar1)
        gbDC_AppSaved = False
    End Sub

#Region "Navigation bar events"
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Ignored while loading so a half-filled form is never saved; otherwise preferences are
        ' written before moving to the next form in garrDCForms.
        If mbLoading = False Then
            setValueInPref()
            FindAndDisplayThisAppForm("DC", CStr(GetNavigationForm(garrDCForms, Me.Name, "NEXT")))
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim MsgRes As DI5_MessageBox.frmMessage.Msg_Buttons
        MsgRes = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
        If MsgRes = DI5_MessageBox.frmMessage.Msg_Buttons.OK Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    ''' <summary>
    ''' Moves back without writing preferences, so changes made on this step are not kept.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DC", CStr(GetNavigationForm(garrDCForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Preferences are written before DC_SaveValues, and the tab closes only when that save
        ' reports success; otherwise the user stays on this step.
        setValueInPref()
        Me.Cursor = Cursors.WaitCursor
        If DC_SaveValues() = True Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If mbLoading = False Then
            setValueInPref()
            FindAndDisplayThisAppForm("DC", sFormName)
        End If
    End Sub


#End Region

    Public Sub ApplyUserPreferences()
        Dim objLangDom As XmlDocument
        ' Blocks Next and form-selection navigation until load_values finishes.
        mbLoading = True
        ApplyFont(Me)
        objLangDom = GetLanguageFile("")
        Try
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(objLangDom, "DC_STEP_8")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""
            uc_DI5_NavigationBar1.diprop_SetForms = garrDCForms
            SetNavigationBarText(objLangDom, uc_DI5_NavigationBar1)
            lblDefault.Text = GetLngStringValue(objLangDom, "DEFAULT")
            lbl_SelectIndicator.Text = GetLngStringValue(objLangDom, "SEL_INDICATORS_BY")
            chkSector.Text = GetLngStringValue(objLangDom, "SECTOR")
            chkGoal.Text = GetLngStringValue(objLangDom, "GOAL")
            chkCF.Text = GetLngStringValue(objLangDom, "CF")
            chkTheme.Text = GetLngStringValue(objLangDom, "THEME")
            chkSource.Text = GetLngStringValue(objLangDom, "SOURCE")
            chkInstitution.Text = GetLngStringValue(objLangDom, "INSTITUTION")
            chkConvention.Text = GetLngStringValue(objLangDom, "CONVENTION")
            chkShowIUS.Text = GetLngStringValue(objLangDom, "SHOW_IUS")

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            objLangDom = Nothing
        End Try
    End Sub

    Private Sub opt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCF.CheckedChanged, optConvention.CheckedChanged, optGoal.CheckedChanged, optInstitution.CheckedChanged, optSector.CheckedChanged, optSource.CheckedChanged, optTheme.CheckedChanged
        ' Tag holds the tree index assigned in load_values, matching the order of the seven-part
        ' string.
        iDefaultTreeIndex = CInt(CType(sender, RadioButton).Tag)
    End Sub

    Private Sub IndicatorTabChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCF.CheckedChanged, chkConvention.CheckedChanged, chkGoal.CheckedChanged, chkInstitution.CheckedChanged, chkSector.CheckedChanged, chkSource.CheckedChanged, chkTheme.CheckedChanged
        ' Each radio button is enabled only while its tree's check box is checked, so the default
        ' can only be picked among visible trees.
        If chkCF.Checked = False Then
            optCF.Enabled = False
        Else
            optCF.Enabled = True
        End If

        If chkConvention.Checked = False Then
            optConvention.Enabled = False
        Else
            optConvention.Enabled = True
        End If

        If chkGoal.Checked = False Then
            optGoal.Enabled = False
        Else
            optGoal.Enabled = True
        End If

        If chkInstitution.Checked = False Then
            optInstitution.Enabled = False
        Else
            optInstitution.Enabled = True
        End If

        If chkSector.Checked = False Then
            optSector.Enabled = False
        Else
            optSector.Enabled = True
        End If

        If chkSource.Checked = False Then
            optSource.Enabled = False
        Else
            optSource.Enabled = True
        End If

        If chkTheme.Checked = False Then
            optTheme.Enabled = False
        Else
            optTheme.Enabled = True
        End If
        ' Example: Sector and Theme checked, Source disabled and the rest unchecked gives
        ' "1,0,0,1,-1,0,0".
        sTrees = IIf(chkSector.Checked, "1", IIf(chkSector.Enabled, "0", "-1")).ToString _
            & "," & IIf(chkGoal.Checked, "1", IIf(chkGoal.Enabled, "0", "-1")).ToString _
            & "," & IIf(chkCF.Checked, "1", IIf(chkCF.Enabled, "0", "-1")).ToString _
            & "," & IIf(chkTheme.Checked, "1", IIf(chkTheme.Enabled, "0", "-1")).ToString _
            & "," & IIf(chkSource.Checked, "1", IIf(chkSource.Enabled, "0", "-1")).ToString _
            & "," & IIf(chkInstitution.Checked, "1", IIf(chkInstitution.Enabled, "0", "-1")).ToString _
            & "," & IIf(chkConvention.Checked, "1", IIf(chkConvention.Enabled, "0", "-1")).ToString
    End Sub

    Private Sub getValueFrmPref()
        Dim objPrefReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String
        Dim oTemp As Object
        ' The same path under the temp folder is written back by setValueInPref.
        sPrefFile = gsFldrTemp & "/customization/Pref.xml"
        Try
            objPrefReader = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
            With objPrefReader
                oTemp = .GetIniValue("indicator", "default_tree")
                ' Missing keys fall back to the Sector tree, all seven trees visible and IUS
                ' hidden; on an error the message is shown and the fields keep their earlier
                ' values.
                msDefaultTree = CType(CInt(IIf(Not IsNothing(oTemp), oTemp, 0)), AppGeneral.ClassificationType)
                oTemp = .GetIniValue("indicator", "treeviews")
                msVisibleTrees = IIf(Not IsNothing(oTemp), oTemp, "1,1,1,1,1,1,1").ToString
                chkShowIUS.Checked = CBool(IIf(Not IsNothing(.GetIniValue("indicator", "showIUS")), .GetIniValue("indicator", "showIUS"), False))
            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            objPrefReader = Nothing   'releases the instance of IniFileReader class
        End Try
    End Sub

    Private Sub setValueInPref()
        Dim objPrefReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String
        Dim obj As Object
        sPrefFile = gsFldrTemp & "/customization/Pref.xml"
        Try
            objPrefReader = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
            With objPrefReader
                obj = "general"
                ' All three keys are written under the indicator section, the one getValueFrmPref
                ' reads.
                obj = "indicator"
                .SetIniValue(CStr(obj), "default_tree", iDefaultTreeIndex.ToString)
                ' When every tree is unchecked, Sector is stored as visible so at least one tree
                ' shows; a string that also holds -1 entries is stored as it is.
                If sTrees = "0,0,0,0,0,0,0" Then sTrees = "1,0,0,0,0,0,0"
                .SetIniValue(CStr(obj), "treeviews", sTrees)
                .SetIniValue(CStr(obj), "showIUS", chkShowIUS.Checked.ToString)
                ' Saves over the file it was read from.
                .OutputFilename = sPrefFile
                .Save()
            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            objPrefReader = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads preferences, then sets each check box from one entry of the seven-part string; the
    ''' string needs at least seven entries or the indexing below throws.
    ''' </summary>
    Public Sub load_values()
        Dim arrBuf As String()
        getValueFrmPref()
        sTrees = msVisibleTrees
        arrBuf = Split(sTrees, ",")

        chkSector.Checked = CBool(IIf(arrBuf(0) = "1", True, False))
        chkSector.Enabled = CBool(IIf(arrBuf(0) = "-1", False, True))
        chkGoal.Checked = CBool(IIf(arrBuf(1) = "1", True, False))
        chkGoal.Enabled = CBool(IIf(arrBuf(1) = "-1", False, True))
        chkCF.Checked = CBool(IIf(arrBuf(2) = "1", True, False))
        chkCF.Enabled = CBool(IIf(arrBuf(2) = "-1", False, True))
        chkTheme.Checked = CBool(IIf(arrBuf(3) = "1", True, False))
        chkTheme.Enabled = CBool(IIf(arrBuf(3) = "-1", False, True))
        chkSource.Checked = CBool(IIf(arrBuf(4) = "1", True, False))
        chkSource.Enabled = CBool(IIf(arrBuf(4) = "-1", False, True))
        chkInstitution.Checked = CBool(IIf(arrBuf(5) = "1", True, False))
        chkInstitution.Enabled = CBool(IIf(arrBuf(5) = "-1", False, True))
        chkConvention.Checked = CBool(IIf(arrBuf(6) = "1", True, False))
        chkConvention.Enabled = CBool(IIf(arrBuf(6) = "-1", False, True))
        ' Called directly because setting Checked above raises the handler only when the value
        ' changes; this keeps the radio buttons in step and rebuilds sTrees from the controls.
        IndicatorTabChange(Me, EventArgs.Empty)

        ' Set before any radio button is checked so the index is right even when the matching
        ' button is already checked and raises no event.
        iDefaultTreeIndex = msDefaultTree
        optSector.Tag = 0
        optGoal.Tag = 1
        optCF.Tag = 2
        optTheme.Tag = 3
        optSource.Tag = 4
        optInstitution.Tag = 5
        optConvention.Tag = 6

        ' A stored index outside 0 to 6 checks no button but stays in iDefaultTreeIndex and is
        ' written back on the next save.
        Select Case iDefaultTreeIndex
            Case 0
                optSector.Checked = True

            Case 1
                optGoal.Checked = True

            Case 2
                optCF.Checked = True

            Case 3
                optTheme.Checked = True

            Case 4
                optSource.Checked = True

            Case 5
                optInstitution.Checked = True

            Case 6
                optConvention.Checked = True

        End Select
        ' Navigation is allowed again only after every control reflects the preferences.
        mbLoading = False
    End Sub

End Class
