' Third step of the SPT wizard, where the user picks whether to use a separate database, the area
' level and the folder to save to, all kept in shared globals. Load resets the save folder and
' fills the location list from the database MRU, and each Activated re-applies language text and
' layout and reloads the area levels from the source Access database. Any handler that changes an
' option sets gbSPT_StartSplitProcess so later steps know the split must run again. Navigation
' goes through the garrSPTForms sequence.
Imports DI5_DAQuery
Imports DI5_DB
Imports DI5_ToolBar.clsButton.ButtonTypes
Imports DI5_MessageBox.frmMessage


Public Class frmSPT_Options

    ''' <summary>
    ''' Sets right-to-left layout from gbRTL on the form and on the toolbar, navigation bar and
    ''' caption bar.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call


        SetRTL(Me, True)
        DI5_ToolBar1.diprop_RTL = gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        uc_DI5_CaptionBar.diprop_RTL = gbRTL
    End Sub

    ''' <summary>
    ''' Holds the query builder only while fillArea_level runs; it is set to Nothing in that
    ''' method's Finally block.
    ''' </summary>
    Dim moDA_SrcQueries As DI5_DAQuery.Queries

    Dim msTablePrefix As String
    Dim msLngCode As String
    Dim moToolTip As ToolTip

    ''' <summary>
    ''' Finish stays disabled on this step. Clearing gsSPT_SaveFldrPath here means the first
    ''' location picked in cmbFile counts as a change in cmbFile_SelectedIndexChanged.
    ''' </summary>
    Private Sub frmSPT_Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        EnableDisableToolBar()
        gsSPT_SaveFldrPath = ""
        GetMRU(MRU_KEY.MRU_DATABASES, cmbFile)

    End Sub

    Private Sub frmSPT_Options_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()

        ' Activated fires on every return to this step, so the level list is queried again and
        ' the current selection kept when it is still in range.
        fillArea_level()

        ' Area level does not apply when the Area table is the one selected, so its label and
        ' combo are greyed out.
        If gsSPT_TableSelected = "Area" Then
            cmbArealvl.Enabled = False
            lbl_Arealvl.Enabled = False
        Else
            cmbArealvl.Enabled = True
            lbl_Arealvl.Enabled = True
        End If
        Me.Refresh()
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        FindAndDisplayThisAppForm("SPT", GetNavigationForm(garrSPTForms, Me.Name, "NEXT"))

    End Sub

    ''' <summary>
    ''' On a Yes answer, the rerun flag and selected values are cleared before the wizard's tab is
    ''' closed; on No nothing changes.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Yes Then
            gbSPT_StartSplitProcess = False
            gsSPT_SelectedValues = Nothing
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)

        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("SPT", GetNavigationForm(garrSPTForms, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub


    ''' <summary>
    ''' Choosing this same form in the navigation bar is ignored, so the form is not shown again.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If Not sFormName.ToUpper = Me.Name.ToUpper Then
            FindAndDisplayThisAppForm("SPT", sFormName)
        End If
    End Sub


    Public Sub ApplyUserPreferences()

        ApplyFont(Me)

        Dim oLanguageFileData As System.Xml.XmlDocument
        oLanguageFileData = GetLanguageFile("")


        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLanguageFileData, "SPT_STEP_3")
        SetToolBarText(oLanguageFileData, DI5_ToolBar1)

        uc_DI5_NavigationBar1.diprop_SetForms = garrSPTForms
        SetNavigationBarText(oLanguageFileData, uc_DI5_NavigationBar1)

        chkBx_SpDB.Text = GetLngStringValue(oLanguageFileData, "SEPARATE_DATABASE")
        lbl_Arealvl.Text = GetLngStringValue(oLanguageFileData, "AREA_LEVEL")
        ' Lays out the location row: cmbFile fills the panel up to the browse button with 3 pixel
        ' gaps. For example, with a panel width of 400, a cmbFile.Left of 10 and Bopen 25 wide,
        ' cmbFile is 362 wide and Bopen.Left is 375.
        cmbArealvl.Left = lbl_Arealvl.Left + lbl_Arealvl.Width + 3
        Bopen.Size = New System.Drawing.Size(25, 21)
        cmbFile.Width = pnlMain.Width - Bopen.Width - cmbFile.Left - 3
        cmbFile.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Bopen.Left = cmbFile.Left + cmbFile.Width + 3
        Bopen.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lbl_location.Text = GetLngStringValue(oLanguageFileData, "LOCATION")

        ' The tooltip is created once and reused on later activations, which only update its text.
        If moToolTip Is Nothing Then moToolTip = New ToolTip
        moToolTip.SetToolTip(Bopen, GetLngStringValue(oLanguageFileData, "BROWSE"))
        oLanguageFileData = Nothing
    End Sub

    ''' <summary>
    ''' The old value is kept so the rerun flag is set only on a real change, not when the box is
    ''' set to its current state.
    ''' </summary>
    Private Sub chkBx_SpDB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBx_SpDB.CheckedChanged
        Dim bSPT_SeparateDatabase As Boolean = gbSPT_SeparateDatabase
        If chkBx_SpDB.Checked Then
            gbSPT_SeparateDatabase = True
        Else
            gbSPT_SeparateDatabase = False
        End If
        If bSPT_SeparateDatabase <> gbSPT_SeparateDatabase Then
            gbSPT_StartSplitProcess = True
        End If
    End Sub

    Private Sub cmbArealvl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbArealvl.SelectedIndexChanged
        ' In VB an empty string equals Nothing, so an empty combo text is skipped before CInt
        ' would fail on it.
        If cmbArealvl.Text <> Nothing Then
            If giSPT_Area_Level <> CInt(cmbArealvl.Text) Then
                gbSPT_StartSplitProcess = True
            End If
            giSPT_Area_Level = CInt(cmbArealvl.Text)
        End If
    End Sub

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        Try
            ' Only a location different from the stored one updates the MRU list and flags a
            ' rerun.
            If Not gsSPT_SaveFldrPath = cmbFile.Text Then
                gsSPT_SaveFldrPath = cmbFile.Text
                SetMRU(MRU_KEY.MRU_DATABASES, cmbFile.Text, cmbFile, False)
                gbSPT_StartSplitProcess = True
            End If
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
        End Try

    End Sub

    Private Sub Bopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bopen.Click

        With gfrmMain.FldrBrwDlg
            ' The browser starts at the default database folder, with savetplFile's initial
            ' directory passed as the fallback.
            .SelectedPath = CStr(GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory))
            If .ShowDialog() = DialogResult.OK Then
                SetMRU(MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFile, True)
                gbSPT_StartSplitProcess = True
                Try
                    ' The saved path is read from cmbFile.Text after the SetMRU call, not from the
                    ' dialog's SelectedPath.
                    gsSPT_SaveFldrPath = cmbFile.Text

                Catch ex As Exception
                    ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
                End Try
            End If
        End With
    End Sub
    Private Sub fillArea_level()
        Dim sSQL As String
        ' Starts at 1 so the combo still offers level 1 if the query fails and the error is shown.
        Dim iMaxLevel As Integer = 1
        Try
            msTablePrefix = goUserSelection_SPT.DataPrefix
            msLngCode = goUserSelection_SPT.DefaultLanguage
            goSPT_SrcDB = New DataBase(DBServerType.MsAccess, gsSPT_DbFldrPath, System.Configuration.ConfigurationManager.AppSettings("SPT_DB_PWD"), "", "")
            moDA_SrcQueries = New DI5_DAQuery.Queries()
            ' Drops the last character of the prefix and the first character of the language code
            ' before they go to the query builder. For example, a prefix "ABC_" becomes "ABC" and
            ' a code "_xy" becomes "xy".
            msTablePrefix = msTablePrefix.Substring(0, msTablePrefix.Length - 1)
            msLngCode = msLngCode.Substring(1)
            moDA_SrcQueries.TablePrefix = (msTablePrefix)
            moDA_SrcQueries.Language = (msLngCode)
            sSQL = moDA_SrcQueries.Get_AreaMaxLevel()
            iMaxLevel = CInt(goSPT_SrcDB.ExecuteScalar(sSQL))

        Catch oExcept As Exception
            ShowErrorMessage(oExcept)
        Finally
            moDA_SrcQueries = Nothing
            goSPT_SrcDB.Dispose()
        End Try

        ' The current level is read before Items.Clear so it can be restored. TryParse leaves 0
        ' for empty text, and 0 is out of range.
        Dim iSelectedLevel As Integer
        Integer.TryParse(cmbArealvl.Text, iSelectedLevel)
        cmbArealvl.Items.Clear()
        For i As Integer = 1 To iMaxLevel
            cmbArealvl.Items.Add(i)
        Next
        ' Keeps the current level if still in range, else selects the deepest level. This raises
        ' cmbArealvl_SelectedIndexChanged, which stores the level and flags a re-run if it changed.
        If iSelectedLevel >= 1 AndAlso iSelectedLevel <= iMaxLevel Then
            cmbArealvl.Text = CStr(iSelectedLevel)
        Else
            cmbArealvl.Text = CStr(iMaxLevel)
        End If
    End Sub
    ''' <summary>
    ''' Turns off the listed toolbar buttons for this step and leaves all other buttons as they are.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(File_New, False)
            .diMet_ButtonsEnable(File_Open_Template_Wizard, False)
            .diMet_ButtonsEnable(File_Open_Template, False)
            .diMet_ButtonsEnable(File_Preview, False)
            .diMet_ButtonsEnable(File_Save, False)
            .diMet_ButtonsEnable(File_Exit, False)

            .diMet_ButtonsEnable(Edit_Copy, False)
            .diMet_ButtonsEnable(Edit_Tag_Map, False)


            .diMet_ButtonsEnable(View_Legend, False)

            .diMet_ButtonsEnable(Help_Help, False)

            .diMet_ButtonsEnable(Indicators_LButton, False)
            .diMet_ButtonsEnable(Period_LButton, False)
        End With
    End Sub

End Class
