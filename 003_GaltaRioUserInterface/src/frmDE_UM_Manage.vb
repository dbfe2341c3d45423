' Lists user accounts for the chosen database and lets the user add, edit or delete them, as one
' step in a sequence of tabbed forms. Each activation applies fonts, captions and toolbar state,
' fills the grid, then binds the database combo. The shared DE_Module.goUserSelection.DataPrefix
' decides which users are loaded, and AppGeneral.goDE_DB is the connection for every query.
' Picking a database in the combo rewrites that prefix and reloads the grid. Toolbar buttons open
' frmDE_UM_Details modally or run delete queries, and the grid is refilled afterwards.
#Region "Imports"
Imports GaltaRio.Lib.DI_LibBAL.UI.General
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL.UI
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.DAQueries
Imports GaltaRio.Lib.DI_LibDAL

#End Region

''' <summary>
''' Read-only user grid; rows are selected whole and edited only through the details dialog.
''' </summary>
Public Class frmDE_UM_Manage

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Added to implement RTL functionality
        Call AppGeneral2.SetRTL(Me, True)
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL

        'Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Form Life Time Events"

    ''' <summary>
    ''' Wired to Activated, not Load, so this reruns every time the form regains focus, reloading
    ''' the grid and resetting the combo each time.
    ''' </summary>
    Private Sub frmDE_UM_Manage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Call ApplyUserPreferences()

        'Update the UI with the language settings
        Call ApplyLanguageSettings()

        ' The shared toolbar setup runs first so that EnableDisableToolBar can then set this
        ' form's own button states on top of it.
        Call DE_Module.SetDEToolBar(Me.DI5_ToolBar1)

        Call EnableDisableToolBar()

        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = True

        ' FillGrid runs before ShowDataBases; binding the combo afterwards can raise
        ' SelectedValueChanged, which reloads the grid again for the combo's value.
        Call FillGrid()
        Call ShowDataBases()
        ' Previous is switched off after the grid and combo are loaded.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False

    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Looks up the display name of the database whose prefix matches the current selection, then
    ''' binds the full list to the combo and selects that name.
    ''' </summary>
    Private Sub ShowDataBases()
        Dim sSelDbName As String = String.Empty
        Try

            ' The stored prefix carries a trailing underscore and the view's prefixes do not, so
            ' it is stripped first; e.g. "UT_" becomes the filter AvlDB_Prefix='UT'. If no row
            ' matches, indexing row 0 throws and the message is shown instead.
            AppGeneral.gdv_AvailableDatabases.RowFilter = "AvlDB_Prefix='" & Replace(DE_Module.goUserSelection.DataPrefix, "_", "") & "'"
            sSelDbName = AppGeneral.gdv_AvailableDatabases(0)("AvlDB_Name").ToString

            ' The filter is cleared before binding so the combo lists every available database,
            ' not only the matched one.
            AppGeneral.gdv_AvailableDatabases.RowFilter = ""

            cmbDatabaseName.DisplayMember = "AvlDB_Name"
            ' The members are set before DataSource so the first bind already shows names and
            ' yields prefixes as SelectedValue.
            cmbDatabaseName.ValueMember = "AvlDB_Prefix"
            cmbDatabaseName.DataSource = AppGeneral.gdv_AvailableDatabases
            ' Selects by display text, because the combo's value is the prefix while only the name
            ' was looked up.
            cmbDatabaseName.Text = sSelDbName

        Catch oExcp As Exception
            Call AppGeneral.ShowErrorMessage(oExcp)
        End Try
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim ioResult As DI5_MessageBox.frmMessage.Msg_Buttons

        ' The tab is closed only when the user answers Yes; any other answer leaves the form open.
        ioResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If ioResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            'Close this form.
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        'Find and display the previously selected form.
        Call AppGeneral.FindAndDisplayThisAppForm("DU", AppGeneral.GetNavigationForm(AppGeneral.garrDUForms, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        'Close this form.
        AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        'Find and display the selected form
        Call AppGeneral.FindAndDisplayThisAppForm("DU", sFormName)

    End Sub


    ''' <summary>
    ''' Builds the grid's table from the users query for the current prefix and adds four Boolean
    ''' columns derived from Access_To, then rebinds and restyles the grid.
    ''' </summary>
    Private Sub FillGrid()
        Dim oTBLUser As DataTable
        Dim oRowUser As DataRow
        ' The connection is created once from the user's selection and reused by every later call,
        ' including the delete queries.
        If IsNothing(AppGeneral.goDE_DB) Then
            AppGeneral.goDE_DB = New DI5_DB.DataBase(DE_Module.goUserSelection.ServerType, DE_Module.goUserSelection.DbName, DE_Module.goUserSelection.Password, DE_Module.goUserSelection.DBSource, DE_Module.goUserSelection.UserName)
        End If
        ' The query takes the prefix without its underscore. The table is copied so the added
        ' columns go onto a separate table, not the one behind the returned view.
        oTBLUser = AppGeneral.goDE_DB.ExtractDataView(AppGeneral.goDA_Queries.UserMgmt_GetUsers(DE_Module.goUserSelection.DataPrefix.Replace("_", ""))).Table.Copy()

        With oTBLUser.Columns
            .Add("All", GetType(Boolean))
            .Add("Source", GetType(Boolean))
            .Add("Time", GetType(Boolean))
            .Add("Data", GetType(Boolean))
        End With

        Dim sValue As String
        For Each oRowUser In oTBLUser.Rows
            'set Acccess_To Values
            sValue = oRowUser("Access_To").ToString.ToUpper
            If sValue = "A" Then
                oRowUser("All") = True
                oRowUser("Source") = True
                oRowUser("Time") = True
            ElseIf sValue = "T" Then
                oRowUser("Time") = True
                oRowUser("All") = False
                oRowUser("Source") = False
            End If
            ' Data is set True for every row regardless of Access_To.
            oRowUser("Data") = True

        Next

        Call HideCurrentUserLogoutTime(oTBLUser)

        ' Unbinding first makes the grid drop its old columns, so the new table's added columns
        ' appear; CustomizeGrid relies on all of them existing.
        UltraGridUsers.DataSource = Nothing
        UltraGridUsers.DataBind()
        UltraGridUsers.DataSource = oTBLUser
        UltraGridUsers.DataBind()
        CustomizeGrid()

    End Sub

    Private Sub cmbDatabaseName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDatabaseName.SelectedValueChanged
        If IsNothing(cmbDatabaseName.SelectedValue) = False Then
            ' Restores the trailing underscore the rest of the code expects; e.g. "UT" becomes
            ' "UT_". A null value, as can occur during binding, is ignored.
            DE_Module.goUserSelection.DataPrefix = cmbDatabaseName.SelectedValue & "_"
            FillGrid()
        End If
    End Sub

    ''' <summary>
    ''' Blanks the signed-in user's Last_Logout so that row shows no logout time.
    ''' </summary>
    Private Sub HideCurrentUserLogoutTime(ByRef oTBLUser As DataTable)
        Try
            ' If no row has this User_Nid, Select returns an empty array, indexing it throws, and
            ' the catch leaves the table unchanged.
            oTBLUser.Select("User_Nid=" & AppGeneral.giUser_Nid)(0)("Last_Logout") = System.DBNull.Value

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Makes the grid read-only, hides every column, then shows nine in a fixed order with captions
    ''' taken from the language file.
    ''' </summary>
    Private Sub CustomizeGrid()

        'xml object for language settings
        Dim oXMLDoc As System.Xml.XmlDocument
        Dim oGrd As Infragistics.Win.UltraWinGrid.UltraGridLayout
        Dim oBand As Infragistics.Win.UltraWinGrid.UltraGridBand
        Dim iCount As Integer

        'get the xml document for language file
        oXMLDoc = AppGeneral2.GetLanguageFile("")

        UltraGridUsers.DisplayLayout.Appearance.BackColor = System.Drawing.Color.White
        oGrd = UltraGridUsers.DisplayLayout
        oGrd.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        With oGrd.Override
            .AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            .AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .RowSelectors = Infragistics.Win.DefaultableBoolean.False

        End With
        oBand = oGrd.Bands(0)

        ' Hiding all columns first keeps query columns such as Access_To and User_NId out of view
        ' while still in the row, where the Edit and Delete buttons read them.
        For iCount = 0 To oBand.Columns.Count - 1 'make all columns Invisible
            oBand.Columns(iCount).Hidden = True
        Next
        With oBand
            'show only visible Columns
            .Columns("User_Name").Header.VisiblePosition = 0
            .Columns("User_Name").Header.Caption = AppGeneral2.GetLngStringValue(oXMLDoc, "USERNAME")
            .Columns("isAdmin").Header.VisiblePosition = 1
            .Columns("isAdmin").Header.Caption = AppGeneral2.GetLngStringValue(oXMLDoc, "ADMIN")
            .Columns("All").Header.VisiblePosition = 2
            .Columns("All").Header.Caption = AppGeneral2.GetLngStringValue(oXMLDoc, "ALL")
            .Columns("Source").Header.VisiblePosition = 3
            .Columns("Source").Header.Caption = AppGeneral2.GetLngStringValue(oXMLDoc, "SOURCECOMMON")
            .Columns("Time").Header.VisiblePosition = 4
            .Columns("Time").Header.Caption = AppGeneral2.GetLngStringValue(oXMLDoc, "TIMEPERIOD")

            .Columns("Data").Header.VisiblePosition = 5
            .Columns("Data").Header.Caption = AppGeneral2.GetLngStringValue(oXMLDoc, "DATA")
            .Columns("isLoggedIn").Header.VisiblePosition = 6
            .Columns("isLoggedIn").Header.Caption = AppGeneral2.GetLngStringValue(oXMLDoc, "LOGGEDIN")
            .Columns("Last_Login").Header.VisiblePosition = 7
            .Columns("Last_Login").Header.Caption = AppGeneral2.GetLngStringValue(oXMLDoc, "LASTLOGIN")
            ' hh with tt gives a 12-hour clock with AM or PM; e.g. 14:05:09 shows as 02:05:09 PM.
            .Columns("Last_Login").Format = "yyyy.MM.dd hh:mm:ss tt"
            .Columns("Last_Logout").Header.VisiblePosition = 8
            .Columns("Last_Logout").Header.Caption = AppGeneral2.GetLngStringValue(oXMLDoc, "LASTLOGOUT")
            .Columns("Last_Logout").Format = "yyyy.MM.dd hh:mm:ss tt"

        End With
        With oBand
            .Columns("User_Name").Hidden = False
            .Columns("User_Name").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

            .Columns("isAdmin").Hidden = False

            .Columns("All").Hidden = False
            .Columns("Data").Hidden = False

            .Columns("Source").Hidden = False
            .Columns("Time").Hidden = False

            .Columns("isLoggedIn").Hidden = False

            .Columns("Last_Login").Hidden = False
            .Columns("Last_Login").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

            .Columns("Last_Logout").Hidden = False
            .Columns("Last_Logout").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        End With
        'Adjust Columns for number of character in columns 'Division to modify width of Column per char of Column's Caption
        With oBand
            .Columns("User_Name").Width = 100

            .Columns("isAdmin").Width = 80

            .Columns("All").Width = 50
            .Columns("Data").Width = 50
            .Columns("Source").Width = 60
            .Columns("Time").Width = 90
            .Columns("isLoggedIn").Width = 100
            .Columns("Last_Login").Width = 120
            .Columns("Last_Logout").Width = 100
        End With

        With oBand.Override
            ' A click selects the whole row; with updates disallowed, no cell can be edited in
            ' place.
            .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        End With

        ' The last visible column, Last_Logout, stretches to fill any leftover width beyond the
        ' fixed widths.
        oGrd.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        oXMLDoc = Nothing
    End Sub


#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Public so it can be called from outside to reapply font and captions; it also hands the bar
    ''' the shared list of forms for this step sequence.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)

        ' The database label is the only control given a bold font here, after the general font is
        ' applied to the whole form.
        lblDatabase.Font = New System.Drawing.Font(AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, System.Drawing.FontStyle.Bold)

        Dim oXMLDoc As System.Xml.XmlDocument

        oXMLDoc = AppGeneral2.GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oXMLDoc, "DU_STEP_2") 'Set Caption text
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDUForms


        'Set Navigatio Bar text
        Call AppGeneral.SetNavigationBarText(oXMLDoc, uc_DI5_NavigationBar1)
        oXMLDoc = Nothing
    End Sub
#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Sets the database label from the language file and shows the chosen database name in
    ''' lblDBName.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim oXMLDoc As System.Xml.XmlDocument
        Dim frm As Form

        oXMLDoc = AppGeneral2.GetLanguageFile("")
        lblDatabase.Text = AppGeneral2.GetLngStringValue(oXMLDoc, "DATABASE")
        For Each frm In AppGeneral.gfrmMain.MdiChildren
            If frm.Name.ToLower = "frmde_um_select" Then
                Exit For
            End If
        Next
        ' Keeps the text before the first backslash and appends the selected name; e.g.
        ' "Database\Old" becomes "Database\" followed by the new name.
        lblDBName.Text = lblDBName.Text.Split("\"c)(0) & "\" & DE_Module.goUserSelection.SelectedDbName
        oXMLDoc = Nothing
    End Sub

    ''' <summary>
    ''' Only New, Edit and Delete are enabled for this form; the listed others are disabled, and
    ''' diMet_LoadToolBarButtons applies the flags once they are all set.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_IMPORTDB, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_EXPORTDB, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_PERSPECTIVE, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_MULTPERSPECTIVE, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_STOPDATAPROCESSING, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_ARCHIVEPURGE, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_DEIMPORT, False)

            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' The toolbar reports a button as an integer, so each case casts the button enum to compare.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Dim oFrmUser As frmDE_UM_Details
        Select Case iButtonLocation
            Case CType(DI5_ToolBar.clsButton.ButtonTypes.New_button, Integer)
                Try
                    oFrmUser = New frmDE_UM_Details
                    oFrmUser.ActionMode = frmDE_UM_Details.Mode.Add
                    ' Passes the distinct user names from the grid's table, as the first ToTable
                    ' argument is True, to the details form.
                    oFrmUser.UsersNameDataTable = CType(UltraGridUsers.DataSource, DataTable).DefaultView.ToTable(True, "User_Name")
                    oFrmUser.ShowDialog()
                    ' ShowDialog blocks until the dialog closes; the grid is reloaded only when it
                    ' reports that something was saved.
                    If oFrmUser.ActionPerformed Then
                        FillGrid()
                    End If
                    oFrmUser = Nothing
                Catch oExcep As Exception
                    Call AppGeneral.ShowErrorMessage(oExcep)
                End Try
            Case CType(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, Integer)
                ' Without a selected row there is nothing to edit, so the handler exits.
                If UltraGridUsers.ActiveRow Is Nothing Then Return
                oFrmUser = New frmDE_UM_Details
                oFrmUser.ActionMode = frmDE_UM_Details.Mode.Edit
                ' The row's Access_To, name and id are copied into the dialog before it opens so
                ' it edits that user.
                oFrmUser.AccessTo = CType(UltraGridUsers.ActiveRow.Cells("Access_To").Value, String)
                oFrmUser.UserName = CType(UltraGridUsers.ActiveRow.Cells("User_Name").Value, String)
                oFrmUser.UserNid = CType(UltraGridUsers.ActiveRow.Cells("User_NId").Value, Integer)

                oFrmUser.ShowDialog()
                If oFrmUser.ActionPerformed Then
                    FillGrid()
                End If

                oFrmUser = Nothing
            Case CType(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, Integer)
                If UltraGridUsers.ActiveRow Is Nothing Then Return
                ' The signed-in user can never be deleted. AndAlso skips the confirmation box
                ' entirely in that case. With a row active, the grid is reloaded whether or not
                ' anything was deleted.
                If UltraGridUsers.ActiveRow.Cells("User_NId").Value <> AppGeneral.giUser_Nid AndAlso AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.DeleteCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Delete Then

                    ' Removes the user's access for the current prefix first, then the user record
                    ' itself, both by the id in the selected row.
                    AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.UserMgmt_DeleteUserAccess(CType(UltraGridUsers.ActiveRow.Cells("User_NId").Value, Integer), DE_Module.goUserSelection.DataPrefix.Replace("_", "")))
                    AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.UserMgmt_DeleteUser(CType(UltraGridUsers.ActiveRow.Cells("User_NId").Value, Integer)))
                End If
                FillGrid()
        End Select

    End Sub
    Private Sub UltraGridUsers_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles UltraGridUsers.BeforeCellUpdate

    End Sub

    Private Sub UltraGridUsers_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGridUsers.InitializeRow
    End Sub


#End Region

End Class
