''' <summary>
''' Lists indicator, unit, subgroup and source rows from the REC_SRC database and lets the user tick
''' the recommended source for each, writing every tick straight to the database. Each time the form
''' is activated it rebuilds the database and query objects from the user's selection, then rebuilds
''' the columns and reloads the list. The mbProcessing flag stops ItemCheck from writing while
''' FillList sets the check boxes from stored values. Finish copies the temporary database over the
''' original one and closes the tab, while the navigation bar events move to other REC_SRC forms.
''' </summary>
Public Class frmREC_SRC_Change
    Inherits RTLForm

    ''' <summary>
    ''' True only while FillList is filling the list, so that setting Checked from database values
    ''' does not trigger update statements.
    ''' </summary>
    Private mbProcessing As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Call AppGeneral2.SetRTL(Me, True)
        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        uc_DI5_CaptionBar.diprop_RTL = gbRTL
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only a Yes answer closes the tab; No and Cancel both leave the form open.
        Dim lMsgResult As Long = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True)
        If (lMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes) Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm("REC_SRC", sFormName)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' If the temporary database is absent, nothing is copied, but the tab is still removed
        ' below.
        If IO.File.Exists(gREC_SRC_TempDatabasePath) Then
            Call Init_REC_SRC_Objects()

            'Save changes of temporary file to the original database
            System.IO.File.Copy(gREC_SRC_TempDatabasePath, gsOrgDatabase, True)
            ' A failed delete is ignored, because the original database already holds the copied
            ' data; the temporary file may then remain on disk.
            Try
                IO.File.Delete(gREC_SRC_TempDatabasePath)
            Catch ex As System.Exception
            End Try
        End If

        'Remove the intermediate screens
        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' GetNavigationForm uses this form's Name and "PREV" to pick the form before it in
        ' garrREC_SRCForms.
        AppGeneral.FindAndDisplayThisAppForm("REC_SRC", AppGeneral.GetNavigationForm(garrREC_SRCForms, Me.Name, "PREV"))    'REC_SRC
    End Sub
    Private Sub frmREC_SRC_Change_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires every time the form regains focus, so the connection and query objects
        ' are recreated and the list is reloaded each time; ItemCheck relies on these globals.
        gREC_SrcDB = New DI5_DB.DataBase(goUserSelection_REC_SRC.ServerType, goUserSelection_REC_SRC.DbName, goUserSelection_REC_SRC.Password)
        goREC_SRC_Queries = New DI5_DAQuery.Queries

        ' Underscores are removed, so a prefix such as "UT_" becomes "UT".
        goREC_SRC_Queries.TablePrefix = goUserSelection_REC_SRC.DataPrefix.Replace("_", "")
        goREC_SRC_Queries.Language = goUserSelection_REC_SRC.DefaultLanguage.Replace("_", "")

        uc_DI5_NavigationBar1.diprop_SelectedItem = "frmREC_SRC_Change"

        SetListLayout()
        Me.FillList()

    End Sub
    Private Sub frmREC_SRC_Change_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyUserPreferences()

        SetDEToolBar(DI5_ToolBar1)
        EnableDisableToolBar()
        lstContent.ContextMenu = gfrmMain.mnuCTX

        ' Previous starts enabled and Finish starts disabled when the form loads.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = True
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    Private Sub lstContent_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstContent.ItemCheck
        If mbProcessing = True Then Exit Sub

        ' e.NewValue is the check state after the toggle; it is sent with the row's Tag (its
        ' IC_IUSNId) as one update statement per toggle, with no separate save step.
        gREC_SrcDB.ExecuteNonQuery(goREC_SRC_Queries.REC_SRC_UpdateRecommendation(lstContent.Items.Item(e.Index).Tag, e.NewValue))

    End Sub

#Region "Private Functions"
    Private Sub SetListLayout()
        Dim xmlDoc As System.Xml.XmlDocument = AppGeneral2.GetLanguageFile()

        lstContent.Columns.Clear()
        ' A fixed 30-pixel first column holds the check box; the others take 25%, 20%, 25% and 25%
        ' of the list width, e.g. 200, 160, 200 and 200 pixels for a width of 800.
        lstContent.Columns.Add(" ", 30, HorizontalAlignment.Left)
        lstContent.Columns.Add(AppGeneral2.GetLngStringValue(xmlDoc, "INDICATOR"), CInt(lstContent.Width * 0.25), HorizontalAlignment.Left)
        lstContent.Columns.Add(AppGeneral2.GetLngStringValue(xmlDoc, "UNIT"), CInt(lstContent.Width * 0.2), HorizontalAlignment.Left)
        lstContent.Columns.Add(AppGeneral2.GetLngStringValue(xmlDoc, "SUBGROUP"), CInt(lstContent.Width * 0.25), HorizontalAlignment.Left)
        lstContent.Columns.Add(AppGeneral2.GetLngStringValue(xmlDoc, "SOURCECOMMON"), CInt(lstContent.Width * 0.25), HorizontalAlignment.Left)

        xmlDoc = Nothing
    End Sub
    Private Sub FillList()
        Dim dvData As DataView
        Dim lstContentItem As ListViewItem
        Dim drvREC_SRC As DataRowView

        dvData = gREC_SrcDB.ExtractDataView(goREC_SRC_Queries.REC_SRC_GetData)
        lstContent.FullRowSelect = True

        lstContent.Items.Clear()

        'Disable the Processing of events because we are refilling the list with values
        'received from database, otherwise Event will fire each time a row is called and
        'processing is being performed. 
        mbProcessing = True

        For Each drvREC_SRC In dvData
            lstContentItem = New ListViewItem
            With lstContentItem
                ' Needed so the per-subitem ForeColor set below is shown instead of the item's own
                ' style.
                lstContentItem.UseItemStyleForSubItems = False
                ' The Tag is the key that ItemCheck passes to the update query.
                .Tag = drvREC_SRC.Item("IC_IUSNId").ToString
                .SubItems.Add(drvREC_SRC.Item("Indicator_Name").ToString)
                ' Subitem 0 is the empty item text, so the indicator is subitem 1, the unit 2 and
                ' the subgroup 3; rows flagged global are shown in goGlobalColor.
                If CBool(drvREC_SRC.Item("Indicator_Global")) = True Then
                    .SubItems.Item(1).ForeColor = goGlobalColor
                End If
                .SubItems.Add(drvREC_SRC.Item("Unit_Name").ToString)
                If CBool(drvREC_SRC.Item("Unit_Global")) = True Then
                    .SubItems.Item(2).ForeColor = goGlobalColor
                End If
                .SubItems.Add(drvREC_SRC.Item("Subgroup_Val").ToString)
                If CBool(drvREC_SRC.Item("Subgroup_Val_Global")) = True Then
                    .SubItems.Item(3).ForeColor = goGlobalColor
                End If
                .SubItems.Add(drvREC_SRC.Item("IC_Name").ToString)
                ' Setting Checked raises ItemCheck, which returns at once because mbProcessing is
                ' still True.
                .Checked = CBool(drvREC_SRC.Item("RecommendedSource"))
            End With
            lstContent.Items.Add(lstContentItem)
            lstContentItem = Nothing
        Next
        ' Writes to the database are allowed again only after every row has been added.
        mbProcessing = False
    End Sub
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As System.Xml.XmlDocument = AppGeneral2.GetLanguageFile()

        xmlDoc = Nothing
    End Sub
    Public Sub ApplyUserPreferences()
        Dim xmlDoc As System.Xml.XmlDocument

        Call ApplyFont(Me)  'Apply Font to Form
        xmlDoc = AppGeneral2.GetLanguageFile()

        ' Mirroring follows the global RTL setting.
        lstContent.Mirrored = gbRTL

        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmlDoc, "REC_SRC_STEP_2")
        ' The form list is given to the navigation bar before its text is set.
        uc_DI5_NavigationBar1.diprop_SetForms = garrREC_SRCForms
        SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)

        xmlDoc = Nothing

    End Sub
    ''' <summary>
    ''' These twelve toolbar buttons are disabled because the form's only edit is ticking check
    ''' boxes.
    ''' </summary>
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
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.RefreshRecord_Button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.toolbtnFileStore, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.toolbtnZoom, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
        End With
    End Sub
    Private Sub lstContent_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstContent.ColumnClick
        ' Clicking a column header sorts the list by that column.
        AppGeneral.ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub
#End Region

End Class
