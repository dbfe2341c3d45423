' Runs the first step of the data-entry wizard, where the user picks either a file from a folder
' (offline) or an online database with a user name and password. Offline, the chosen file is
' copied to a temp file under gsFldrTemp, and ChangeDatabase opens that copy and fills
' goUserSelection and goDE_Queries from it. Online, ChangeDatabase reads connection settings from
' pref.xml and UserCheck authenticates the user. Both paths end in the Next handler, which checks
' the database, may create tables when gbPiSP2 is set, and moves to the next wizard form.
' gsCurrentDE_Operation ("NEW" or "OPEN") decides the file extension listed, the captions and
' whether the online tab is shown, and most state is shared through globals such as goDE_DB,
' goDE_Queries, goUserSelection and geDBLocation.
#Region "Imports"

Imports DI5_MessageBox.frmMessage
Imports DI5_CaptionBar.DI5_CaptionBar
Imports DI5_NavigationBar.DI5_NavigationBar
Imports DI5_ToolBar.DI5_ToolBar
Imports System.IO
Imports DI5_INIFile
Imports System.Xml
Imports DI5_SelectionList.DI5_SelectionList
Imports System.Data.OleDb

#End Region

Public Class frmDE_Select
	Inherits RTLForm

	''' <summary>
	''' Mirrors the form and its custom controls for right-to-left layouts only when gbRTL is set;
	''' otherwise the designer layout is kept.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		If (AppGeneral.gbRTL = True) Then
			AppGeneral2.SetRTL(Me, True)
			Me.uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
			Me.uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
			Me.DI5_SelectionList.diprop_RTL = AppGeneral.gbRTL
			AppGeneral2.SetRightToLeft(Me.DI5_SelectionList)
			Me.PnlSelectPath.Mirrored = AppGeneral.gbRTL
			AppGeneral2.SetRightToLeft(PnlSelectPath)
			Me.tabDE.Mirrored = AppGeneral.gbRTL
		End If
	End Sub

	Private msOnlineCap As String
	Private bCombofilled As Boolean
	''' <summary>
	''' Folder prefix for the selected file; ConnectDatabase and the double-click check append the
	''' selected item name to it. It is reset to empty at the start of each combo change, so a
	''' failed change leaves it empty.
	''' </summary>
	Private mFilePath As String = ""

	Private tblDatasets As New Hashtable()

	''' <summary>
	''' Reapplied on every activation, so fonts, captions and the online tab are brought back in
	''' line with the current operation each time the form is shown.
	''' </summary>
	Private Sub frmDE_Select_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		ApplyUserPreferences()
	End Sub
	Private Sub frmDE_Select_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		ApplyUserPreferences()

		' NEW lists .tpl files and OPEN lists .mdb files; both fill the combo from the same
		' MRU_DATABASES list. Any other operation leaves the extension unchanged.
		Select Case AppGeneral.gsCurrentDE_Operation.ToUpper

			Case "NEW"
				Me.DI5_SelectionList.diprop_Extension = ".tpl"
				Call AppGeneral2.GetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, Me.cmbFilePath)

			Case "OPEN"
				Me.DI5_SelectionList.diprop_Extension = ".mdb"
				Call AppGeneral2.GetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, Me.cmbFilePath)

		End Select

		ApplyLanguageSettings()
		Call SetDEToolBar(DI5_ToolBar1)
		Call EnableDisableToolBar()

		Call setselection()
		bCombofilled = True
		' Finish stays disabled on this step; the wizard is left through Next or the form
		' selector.
		Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

	End Sub

	Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
		mFilePath = ""

		Init_DE_Objects()

		Try
			Me.DI5_SelectionList.diprop_Address = Me.cmbFilePath.Text

			Select Case AppGeneral.gsCurrentDE_Operation.ToUpper

				Case "NEW"
					' Both operations record the path in the same MRU list, passing False here
					' where the browse button passes True.
					Call AppGeneral2.SetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, Me.cmbFilePath.Text, Me.cmbFilePath, False)

				Case "OPEN"
					Call AppGeneral2.SetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, Me.cmbFilePath.Text, Me.cmbFilePath, False)

			End Select

			' Example: with the combo showing C:\data and an empty selection, mFilePath becomes
			' "C:\data/".
			mFilePath = Me.cmbFilePath.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems

		Catch ex As Exception
			' Any failure while setting the list address or the MRU shows the invalid-selection
			' message and leaves mFilePath empty, as reset above.
			ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
		End Try
	End Sub

	Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click

		With Me.FolderBrowserDialog

			' The dialog opens in the default database folder, which is looked up with
			' savetplFile's InitialDirectory passed in.
			.SelectedPath = CStr(AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, AppGeneral.gfrmMain.savetplFile.InitialDirectory))

			If .ShowDialog = System.Windows.Forms.DialogResult.OK Then

				Select Case AppGeneral.gsCurrentDE_Operation.ToUpper

					Case "NEW"
						Me.DI5_SelectionList.diprop_Extension = ".tpl"
						Call AppGeneral2.SetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, .SelectedPath, Me.cmbFilePath, True)

					Case "OPEN"
						Me.DI5_SelectionList.diprop_Extension = ".mdb"
						Call AppGeneral2.SetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, .SelectedPath, Me.cmbFilePath, True)

				End Select

				' The list is pointed at the combo text after the MRU update, not directly at
				' SelectedPath.
				Me.DI5_SelectionList.diprop_Address = Me.cmbFilePath.Text
			End If
		End With
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
		' In the offline branch, a blank combo path does nothing except reset the cursor at the
		' end.
		If geDBLocation = DBLocation.offline Then

			If Len(Trim(Me.cmbFilePath.Text)) <> 0 Then

				Me.Refresh()
				' Process connects only when no goDE_DB exists yet. If DE_bCheckDatabase then
				' fails, preferences are reapplied and the wizard stays on this step.
				Process()

				If Not AppGeneral2.DE_bCheckDatabase() Then
					ApplyUserPreferences()
					Exit Sub
				End If

				' Offline, the next form is shown before the tables are created; the online branch
				' creates the tables first and navigates last.
				FindAndDisplayThisAppForm("DE", GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "NEXT"))

				If AppGeneral.gbPiSP2 Then
					' The table prefix is derived from the database only when it is still empty;
					' ChangeDatabase normally sets it from AvlDB_Prefix.
					If IsNothing(goDE_Queries.TablePrefix) OrElse goDE_Queries.TablePrefix.Length = 0 Then
						goDE_Queries.TablePrefix = GaltaRio.UserInterface.TALMENEX.Database.SetTablePrefix(goDE_DB)
					End If

					If Not goDE_Queries.Language.StartsWith("_") Then
						goDE_Queries.Language = goDE_Queries.Language
					End If

					Call GaltaRio.UserInterface.TALMENEX.clsTALMENEX.CreateTables(goDE_DB, goDE_Queries, False)

				End If

				If IsNothing(goDBConnection) Then
					Dim sName As String = Me.Name
				End If
			End If

		Else	' This is online database
			' Checks run in order: credentials, then database selection, then ChangeDatabase, then
			' UserCheck. Any failure returns and leaves the form open.
			If UserNameInPanel.Length = 0 OrElse PwdInPanel.Length = 0 Then
				ShowMsg(MessageStrings.Invalid_Value, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)

				Exit Sub
			End If

			If SelectedOnlineDb.Length = 0 Then
				ShowMsg(MessageStrings.Select_Database, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)

				Exit Sub
			End If

			' ChangeDatabase must run before UserCheck, because UserCheck queries goDE_DB, which
			' ChangeDatabase replaces with the online connection when that database is available.
			Call ChangeDatabase(DBLocation.online, SelectedOnlineDb)

			If Not UserCheck(UserNameInPanel, PwdInPanel) Then

				Exit Sub

			End If

			SavePrefrences()

			' Puts an icon from online.png on status-bar panel 1; the bitmap is disposed once its
			' icon handle has been taken.
			Using bmpOnline As System.Drawing.Bitmap = CType(Image.FromFile(gsFldrImages & "online.png"), System.Drawing.Bitmap)
				goStatusBar.Panels.Item(1).Icon = System.Drawing.Icon.FromHandle(bmpOnline.GetHicon)
			End Using

			' The form is closed before the transaction log is truncated and the tables are
			' created; navigation comes last.
			Me.Close()

			Call AppGeneral2.TruncateTransactionLog()

			If gbPiSP2 Then
				Try
					If IsNothing(goDE_Queries.TablePrefix) OrElse goDE_Queries.TablePrefix.Length = 0 Then
						' Drops the last character of DataPrefix, which holds the online tag.
						' Example: a tag "ab_" gives TablePrefix "ab".
						goDE_Queries.TablePrefix = goUserSelection.DataPrefix.Substring(0, (goUserSelection.DataPrefix.Length - 1))
					End If

					If Not goDE_Queries.Language.StartsWith("_") Then
						goDE_Queries.Language = goDE_Queries.Language
					End If

					Call GaltaRio.UserInterface.TALMENEX.clsTALMENEX.CreateTables(goDE_DB, goDE_Queries, True)

				Catch ex As Exception
					ShowErrorMessage(ex)
				End Try
			End If


			FindAndDisplayThisAppForm("DE", GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "NEXT"))

		End If

		Me.Cursor = Cursors.Default

	End Sub

	''' <summary>
	''' Tries two lookups. UserMgmt_Authenticate is tried first: a row gives full access, with the
	''' user id in item 0. If that gives no row or throws, User_Authenticate is tried: item 0 is an
	''' access letter and item 1 the id. Each success updates the session time, the log status and
	''' the logout time, using the tag with its underscores removed, then returns True. No row
	''' returns False after a message, and an exception in the second lookup returns the Boolean
	''' default, False.
	''' </summary>
	Private Function UserCheck(ByVal sUserName As String, ByVal sPassward As String) As Boolean
		Dim dr As Common.DbDataReader

		Try
			Try

				' Quotes are stripped from the name and password before they go into the query;
				' only this first lookup trims the password.
				dr = goDE_DB.ExecuteReader(goDE_Queries.UserMgmt_Authenticate(RemoveQuotes(sUserName), RemoveQuotes(sPassward.Trim)), CommandBehavior.Default)

				With dr

					If Not IsNothing(dr) AndAlso .HasRows Then

						.Read()

						giUser_Nid = .Item(0)

						.Close()

						geUserAccess = AccessTo.All

						'Update session time
						goDE_DB.ExecuteNonQuery(goDE_Queries.User_UpdateSessionTime(CStr(giUser_Nid), SelectedOnlineDbTag.Replace("_", ""), True))

						'Update log status
						goDE_DB.ExecuteNonQuery(goDE_Queries.User_LogStatus(giUser_Nid, True))

						goDE_DB.ExecuteNonQuery(goDE_Queries.User_ClearLogoutTime(CStr(giUser_Nid), SelectedOnlineDbTag.Replace("_", "")))

						Return True
					End If
					' A reader with no rows is closed too, before the second lookup runs.
					If Not IsNothing(dr) Then .Close()

				End With

			Catch ex As Exception
				ShowErrorMessage(ex)
			End Try

			' Closes a reader that an exception in the first lookup left open; dr may still be
			' Nothing if ExecuteReader itself threw.
			If Not IsNothing(dr) AndAlso Not dr.IsClosed Then dr.Close()

			dr = goDE_DB.ExecuteReader(goDE_Queries.User_Authenticate(RemoveQuotes(sUserName), RemoveQuotes(sPassward), SelectedOnlineDbTag.Replace("_", "")), CommandBehavior.Default)

			With dr

				If .HasRows Then
					.Read()

					giUser_Nid = .Item(1)

					' A letter other than D, A or T leaves geUserAccess unchanged, but the method
					' still returns True.
					Select Case .Item(0).ToString().ToUpper

						Case "D"
							geUserAccess = AccessTo.Data

						Case "A"
							geUserAccess = AccessTo.All

						Case "T"
							geUserAccess = AccessTo.Time

					End Select

					.Close()

					'Update session time
					goDE_DB.ExecuteNonQuery(goDE_Queries.User_UpdateSessionTime(CStr(giUser_Nid), SelectedOnlineDbTag.Replace("_", ""), True))

					'Update log status
					goDE_DB.ExecuteNonQuery(goDE_Queries.User_LogStatus(giUser_Nid, True))

					goDE_DB.ExecuteNonQuery(goDE_Queries.User_ClearLogoutTime(CStr(giUser_Nid), SelectedOnlineDbTag.Replace("_", "")))

					Return True
				Else
					ShowMsg(MessageStrings.Invalid_Value, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)

					.Close()

					Return False
				End If

			End With
		Catch ex As Exception
			ShowErrorMessage(ex)
		End Try
	End Function

	Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
		Dim eResult As Msg_Buttons

		eResult = ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing)

		' Only Yes removes the main form's selected tab page; No keeps the wizard as it is.
		If eResult = Msg_Buttons.Yes Then
			gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
		End If
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

		' Choosing this same form in the selector does nothing.
		If sFormName.ToLower <> Me.Name.ToLower Then
			Call Process()

			If Not AppGeneral2.DE_bCheckDatabase() Then
				ApplyUserPreferences()
				Exit Sub
			End If

			If Not FindAndDisplayThisAppForm("DE", sFormName) Then
				' If the chosen form cannot be shown, the selector is set back to this form's name
				' so it matches the visible form.
				Me.uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
			Else
				' Only the offline case creates tables here, using the same prefix fallback and
				' the False flag as the offline Next path.
				If geDBLocation = DBLocation.offline Then
					If IsNothing(goDE_Queries.TablePrefix) OrElse goDE_Queries.TablePrefix.Length = 0 Then
						goDE_Queries.TablePrefix = GaltaRio.UserInterface.TALMENEX.Database.SetTablePrefix(goDE_DB)
					End If

					If Not goDE_Queries.Language.StartsWith("_") Then
						goDE_Queries.Language = goDE_Queries.Language
					End If

					Call GaltaRio.UserInterface.TALMENEX.clsTALMENEX.CreateTables(goDE_DB, goDE_Queries, False)

				End If
			End If
		End If
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL

		' A double-click in the available list forces offline mode, even if an online database was
		' chosen before.
		geDBLocation = DBLocation.offline

		Init_DE_Objects()

		If Not IsGaltaRio5Database(mFilePath & Me.DI5_SelectionList.diprop_GetSelectedItems) Then

			ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
			' Clears the selection so that a later Next finds it empty, and ConnectDatabase then
			' returns False instead of copying the rejected file.
			Me.DI5_SelectionList.diprop_ClearSelectedItems = True
			Exit Sub

		End If

	End Sub

	Private Sub DI5_SelectionList_DoubleClickSEL() Handles DI5_SelectionList.DoubleClickSEL
		Init_DE_Objects()
	End Sub


	Private Sub lstDataSets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

	Private Sub txtPwd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		' Enter acts as Next, and Handled stops any further processing of the key.
		If e.KeyData = Keys.Enter Then

			Call uc_DI5_NavigationBar1_DINav_Next_Clicked()

			e.Handled = True

		End If
	End Sub

	''' <summary>
	''' Sets up the connection and preloads the wizard forms, only when goDE_DB is not yet set.
	''' </summary>
	Private Sub Process()
		'Change for media release
		Cursor = Cursors.WaitCursor

		'This prevents the connection from being altered if it is already correctly set
		If Not (goDE_DB Is Nothing) Then
			Exit Sub
		End If

		' If connecting fails, the cursor is restored and forms are not preloaded.
		If Not (ConnectDatabase) Then
			'Change for media release
			Cursor = Cursors.Default

			Exit Sub
		End If

		'Change for media release
		PreloadForms()

		Cursor = Cursors.Default

	End Sub


	''' <summary>
	''' Disposes any open wizard forms other than this one, then loads the wizard forms in four
	''' batches, updating the status-bar progress bar along the way.
	''' </summary>
	Private Sub PreloadForms()
		Dim i, y As Integer
		Dim iProgress As Integer = 0
		Dim tArray As Array

		Me.Cursor = Cursors.WaitCursor
		Me.Refresh()

		SetProgressbar(0, 100)
		goStatusBar.progressBar.Value = 5

		Try
			tArray = garrDEForms
			' garrDEForms is two-dimensional, with form names in column 0, compared
			' case-insensitively with MDI child names. Each disposed form adds 5 to the progress
			' bar, so three matches give 5, 10 and 15 before it jumps to 40.
			For i = 0 To UBound(tArray)
				For y = 0 To gfrmMain.MdiChildren.Length - 1
					'elimiate the current form selection..shouldnt be closed here ever
					If (tArray(i, 0).ToString.ToLower <> "frmDE_Select".ToLower) Then
						If (tArray(i, 0).ToString.ToLower = gfrmMain.MdiChildren(y).Name.ToLower) Then
							gfrmMain.MdiChildren(y).Dispose()

							goStatusBar.progressBar.Value = (iProgress + 1) * 5
							iProgress = iProgress + 1

							Exit For
						End If
					End If
				Next
			Next

			goStatusBar.progressBar.Value = 40
		Catch ex As Exception
			ShowErrorMessage(ex)
			' On failure the bar is hidden, but the loading steps below still run and set its
			' value.
			goStatusBar.progressBar.Visible = False
		End Try

		goStatusBar.progressBar.Value = 50

		loadForms(1)

		goStatusBar.progressBar.Value = 65
		loadForms(2)

		goStatusBar.progressBar.Value = 75
		loadForms(3)

		goStatusBar.progressBar.Value = 85
		loadForms(4)

		goStatusBar.progressBar.Value = 90
		' After the four batches, this selection form is shown again by name.
		ShowThisChildForm("frmDE_Select")

		goStatusBar.progressBar.Value = 100
		goStatusBar.progressBar.Visible = False

		Me.Cursor = Cursors.Default
	End Sub

	Private Sub FillOnlineCombo1()
		Dim objTable As New DataTable
		Dim i As Integer
		Dim objIni As DI5_IniFileReader

		objTable.Columns.Add("ID")
		objTable.Columns.Add("DisplayText")
		objTable.Rows.Clear()
		objIni = New DI5_IniFileReader(gsAppPath & "/pref.xml")

		If Not IsNothing(objIni.AllKeysInSection("onlinedb")) Then
			For i = 1 To CInt(objIni.AllKeysInSection("onlinedb").Count / 7)
				objTable.Rows.Add(i, objIni.GetIniValue("onlinedb", "db" & i & ".connection_name"))
			Next
		End If

		objIni = Nothing


	End Sub

	''' <summary>
	''' Disables twelve toolbar buttons; none are enabled here, so the remaining buttons stay as
	''' SetDEToolBar left them.
	''' </summary>
	Private Sub EnableDisableToolBar()

		With DI5_ToolBar1
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ttbCancel, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DeleteCategory, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DeleteItem, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Fullscreen, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Listview, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_Indicator, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_Subgroup, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
		End With

	End Sub

	''' <summary>
	''' Switches the shared globals to a new database. Offline, it opens the Access temp file and
	''' reads its prefix. Online, it reads connection settings for the selected index from pref.xml.
	''' In both cases it then updates gsDE_Filename and the main caption, unless the offline
	''' availability check exits early.
	''' </summary>
	Private Sub ChangeDatabase(ByVal eLocation As DBLocation, ByVal sDBName As String)

		' Held so the online branch can restore the previous selection when the new database is
		' unavailable.
		Dim oOldUserSelection As GaltaRio.UserInterface.Queries.UserSelections = goUserSelection

		goUserSelection.InitializeValues()
		goUserSelection.ResetData()
		' A fresh Queries object is created on each switch, so the prefix and language of the
		' previous database do not carry over.
		goDE_Queries = New DI5_DAQuery.Queries
		goDBConnection = Nothing

		If eLocation = DBLocation.offline Then

			goDE_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDE_TempDatabasePath, "<db-password>", "", "")

			' The first row of DE_GetDatabase must exist; an empty result throws at Rows(0).
			Dim dv As DataView = goDE_DB.ExecuteDataset(goDE_Queries.DE_GetDatabase).Tables(0).DefaultView
			Dim dr As DataRow = dv.Table.Rows(0)

			geDBLocation = DBLocation.offline

			' Example: AvlDB_Prefix "ut" gives DataPrefix "ut_" and TablePrefix "ut".
			goUserSelection.DataPrefix = dr("AvlDB_Prefix").ToString & "_"

			goDE_Queries.TablePrefix = dr("AvlDB_Prefix").ToString

			goUserSelection.PageSize = 30

			goUserSelection.DbName = sDBName

			goUserSelection.SelectedDbName = Me.DI5_SelectionList.diprop_GetSelectedItems

			goUserSelection.DBSource = mFilePath

			goUserSelection.UserName = "admin"

			goUserSelection.ServerType = 1 ' Access

			goUserSelection.Password = "<db-password>"

			goUserSelection.Areas = ""
			goUserSelection.Indicators = ""

			' When unavailable, the language is taken from DefaultLanguage with its underscores
			' removed ("_en" gives "en"), and Exit Sub skips the filename and caption updates at
			' the end.
			If Not DatabaseAvailable() Then
				goDE_Queries.Language = goUserSelection.DefaultLanguage.Replace("_", "")
				Exit Sub
			End If

		Else
			' Settings come from the onlinedb section of pref.xml, under keys db{n}.name,
			' .data_source and so on, where n is SelectedOnlineConn.
			Dim objIni As New DI5_IniFileReader(gsAppPath & "/pref.xml")

			geDBLocation = DBLocation.online

			goUserSelection.DbName = objIni.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".name")

			goUserSelection.DBSource = objIni.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".data_source")

			' For connection index 3 only, the port is appended to the data source, for example
			' "host" becomes "host:1234".
			If CDbl(SelectedOnlineConn) = 3 Then
				goUserSelection.DBSource = goUserSelection.DBSource & ":" & objIni.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".port")
			End If

			goUserSelection.DataPrefix = SelectedOnlineDbTag

			goUserSelection.SelectedDbName = sDBName

			goUserSelection.ServerType = CInt(objIni.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".data_type"))

			goUserSelection.UserName = objIni.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".uid")

			goUserSelection.Password = objIni.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".pwd")

			goUserSelection.Areas = ""

			goUserSelection.Indicators = ""

			' When unavailable, goUserSelection is restored and goDE_DB is left as it was;
			' otherwise a new connection is built from the selection.
			If Not DatabaseAvailable() Then
				goUserSelection = oOldUserSelection
			Else
				goDE_DB = New DI5_DB.DataBase(goUserSelection.ServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
			End If

		End If

	  gsDE_Filename = goUserSelection.SelectedDbName

	  SetMainFormText()

	  goDBConnection = Nothing

	End Sub

	''' <summary>
	''' Localizes the browse tooltip and both tab captions, and keeps the online caption in
	''' msOnlineCap.
	''' </summary>
	Private Sub ApplyLanguageSettings()

		Dim xmlDoc As XmlDocument
		Dim objToolTip As ToolTip

		' Apply Language Settings...
		xmlDoc = AppGeneral2.GetLanguageFile("")
		objToolTip = New ToolTip

		With objToolTip
			.SetToolTip(Me.btnopen, AppGeneral2.GetLngStringValue(xmlDoc, "BROWSE"))
		End With

		Me.tbPgOffline.Text = AppGeneral2.GetLngStringValue(xmlDoc, "OFFLINE")
		Me.tbPgOnline.Text = AppGeneral2.GetLngStringValue(xmlDoc, "ONLINE")
		msOnlineCap = AppGeneral2.GetLngStringValue(xmlDoc, "ONLINE")
		xmlDoc = Nothing

	End Sub

	''' <summary>
	''' Called on Load, on every activation and after a failed database check, so each step here
	''' must be safe to repeat.
	''' </summary>
	Public Sub ApplyUserPreferences()

		Call ApplyFont(Me)

		Dim xmlDoc As XmlDocument = AppGeneral2.GetLanguageFile("")

		If AppGeneral.gsCurrentDE_Operation.ToUpper = "NEW" Then

			Me.Text = "Data Entry - Select Template"

			AppGeneral.garrDEForms(0, 1) = AppGeneral2.GetLngStringValue(xmlDoc, "DE_STEP_1a")
			Me.uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmlDoc, "DE_STEP_1a")
			' NEW removes the online tab so only a file can be chosen; OPEN adds it back when only
			' one page remains.
			Me.tabDE.TabPages.Remove(tbPgOnline)


		ElseIf AppGeneral.gsCurrentDE_Operation.ToUpper = "OPEN" Then

			Me.Text = "Data Entry - Select DataBase"

			AppGeneral.garrDEForms(0, 1) = AppGeneral2.GetLngStringValue(xmlDoc, "DE_STEP_1b")
			Me.uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmlDoc, "DE_STEP_1b")
			If Me.tabDE.TabPages.Count = 1 Then
				Me.tabDE.TabPages.Add(tbPgOnline)
			End If

		End If

		' The form array is handed to the navigation bar after entry (0, 1) is updated, so the
		' first step shows the caption for the current operation.
		Me.uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDEForms


		AppGeneral.SetNavigationBarText(xmlDoc, Me.uc_DI5_NavigationBar1)
		AppGeneral.SetSelectionList(xmlDoc, Me.DI5_SelectionList)
		' Single selection is enforced because ConnectDatabase and the double-click check treat
		' the selected items as one file name.
		Me.DI5_SelectionList.diprop_MultiSelect = False
		Me.btnopen.Size = New System.Drawing.Size(25, 21)
		xmlDoc = Nothing

	End Sub

	Private Sub setselection()

		'*******Gradient Setting*****************************
		Me.DI5_SelectionList.diprop_gradColor_bg = DE_Module.goGradColor_bg
		Me.DI5_SelectionList.diprop_gradColor_1 = DE_Module.goGradColor_1
		Me.DI5_SelectionList.diprop_gradColor_2 = DE_Module.goGradColor_2


	End Sub

	''' <summary>
	''' Copies the selected file to a temp path and opens that copy. It returns False for an empty
	''' selection or for a failed copy that leaves no temp file; blnValidSelection is never changed,
	''' so a completed copy returns True.
	''' </summary>
	Private Function ConnectDatabase() As Boolean
		Dim sSrcPath As String = ""

		Dim blnValidSelection As Boolean = True

		If Me.DI5_SelectionList.diprop_GetSelectedItems = "" Then
			Return False
		End If

		sSrcPath = mFilePath & Me.DI5_SelectionList.diprop_GetSelectedItems


		'Change for media release
		Cursor = Cursors.WaitCursor

		' create a temp file for each entry in the program list db so that subseqent operations will proceed w/o file contention issues since this file get open in DE

		While True

			' The loop leaves after a copy succeeds, or returns False when the copy fails
			' with no temp file left at the path. An exception while the temp file is still
			' there moves to the next index and tries again: with gDE_TempFileIndex at 0 it tries
			' gsFldrTemp\DE_Temp0.tpl, then DE_Temp1.tpl, and so on. The index is kept for
			' later calls.
			gDE_TempDatabasePath = gsFldrTemp & "/DE_Temp" & gDE_TempFileIndex & ".tpl"

			Try

				Init_DE_Objects()

				If File.Exists(gDE_TempDatabasePath) Then
					File.SetAttributes(gDE_TempDatabasePath, FileAttributes.Normal)

					File.Delete(gDE_TempDatabasePath)

					File.Copy(sSrcPath, gDE_TempDatabasePath)

					Exit While
				Else
					File.Copy(sSrcPath, gDE_TempDatabasePath)

					Exit While

				End If
			Catch ex As Exception
				If Not File.Exists(gDE_TempDatabasePath) Then
					Return False
				End If
				gDE_TempFileIndex = gDE_TempFileIndex + 1
			End Try

		End While

		' The temp path is passed as sDBName, so it becomes goUserSelection.DbName.
		ChangeDatabase(DBLocation.offline, Trim(gDE_TempDatabasePath))

		Return blnValidSelection
	End Function

	Private Function isDatabaseAvailable() As Boolean

		Dim objLanguages As DataView
		Dim objQuery As GaltaRio.UserInterface.Queries.QueryBase
		Dim SavedLangRow() As DataRow

		Try

			If Not IsNothing(goUserSelection.SelectedDbName) AndAlso goUserSelection.DbName.Length > 0 Then

				objLanguages = ExecuteMethod("GetLanguageName", New Object() {False})

				If objLanguages.Table.Select("Language_Name = '" & gsDBLngName & "'").Length = 0 Then
					SavedLangRow = objLanguages.Table.Select("Language_Default = true")

					If SavedLangRow.Length > 0 Then
						gsDBLngName = CType(SavedLangRow(0).Item("Language_Name"), String)
						goUserSelection.DefaultLanguage = CStr("_" & SavedLangRow(0).Item("Language_Code"))
					End If
				Else
					goUserSelection.DefaultLanguage = "_" & gsAppLngCode
				End If
				Return True
			End If

		Catch ex As Exception
			Return False
		Finally
			objQuery = Nothing
			objLanguages = Nothing
		End Try

	End Function

#Region "Code to Manage the online part"

	''' <summary>
	''' Pressing Enter in the online panel moves focus to the navigation bar and runs the same Next
	''' logic.
	''' </summary>
	Private Sub DI5_DBConnectOnline1_EnterKeyPressed() Handles DI5_DBConnectOnline1.EnterKeyPressed

		Me.uc_DI5_NavigationBar1.Focus()
		Call uc_DI5_NavigationBar1_DINav_Next_Clicked()

	End Sub

	Private Sub DI5_DBConnectOnline1_ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String) Handles DI5_DBConnectOnline1.ListOnlineDB_selection

		' Stores the chosen database, its connection index in pref.xml and its tag, and switches
		' the form to online mode.
		SelectedOnlineDb = sdBName
		SelectedOnlineConn = sServerValue
		SelectedOnlineDbTag = sTag

		geDBLocation = DBLocation.online

	End Sub

#End Region

	''' <summary>
	''' Online selection and credentials, filled by the online panel's events and read by the Next
	''' handler, ChangeDatabase and UserCheck.
	''' </summary>
	Dim SelectedOnlineDb As String = String.Empty
	Dim SelectedOnlineConn As String = String.Empty
	Dim SelectedOnlineDbTag As String = String.Empty
	Dim UserNameInPanel As String = String.Empty
	Dim PwdInPanel As String = String.Empty

	Private Sub DI5_DBConnectOnline1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles DI5_DBConnectOnline1.Load

		' The panel gets the current language file, the application path, and the settings to show
		' the user id and password fields.
		DI5_DBConnectOnline1.LanguageFileNameWPath = AppGeneral.gsFldrLanguages & AppGeneral.gsAppLng & ".xml"
		DI5_DBConnectOnline1.ApplicationPath = AppGeneral.gsAppPath
		DI5_DBConnectOnline1.DisplayUserIdPassword = True
		DI5_DBConnectOnline1.IsDA_Module = True

	End Sub

	Private Sub DI5_DBConnectOnline1_UserNamePwdInfo(ByVal UserName As String, ByVal Pwd As String) Handles DI5_DBConnectOnline1.UserNamePwdInfo
		' Updated each time the panel reports the credentials; the Next handler refuses to
		' continue while either one is empty.
		UserNameInPanel = UserName
		PwdInPanel = Pwd
	End Sub
End Class
