Imports System.IO
Imports DI5_DB
Imports DI5_DBConnectOnline
Partial Public Class Frm_dx_SelectDatabase : Inherits RTLForm
    ''' <summary>
    ''' Caption text for the online tab, read from the language file in ApplyLanguageSettings.
    ''' </summary>
    Dim msOnlineCap As String
    ''' <summary>
    ''' Set to True in the Load handler once FillOnlineCombo has run.
    ''' </summary>
    Dim bCombofilled As Boolean
    ''' <summary>
    ''' Folder part of the offline selection, rebuilt in cmbFilePath_SelectedIndexChanged and joined
    ''' with the selected file name when building the database path.
    ''' </summary>
    Dim mFilePath As String = ""
    ''' <summary>
    ''' Database name, connection number and table-prefix tag of the online choice.
    ''' ListOnlineDB_selection fills them and a server change clears them, so an empty
    ''' SelectedOnlineConn means no online database is chosen yet.
    ''' </summary>
    Dim SelectedOnlineDb As String = String.Empty
    Dim SelectedOnlineConn As String = String.Empty
    Dim SelectedOnlineDbTag As String = String.Empty

    ''' <summary>
    ''' Credentials typed in the online panel, pushed in by the UserNamePwdInfo event and checked
    ''' for emptiness before UserCheck runs.
    ''' </summary>
    Dim UserNameInPanel As String = String.Empty
    Dim PwdInPanel As String = String.Empty
    ''' <summary>
    ''' Maps each online connection name from pref.xml to its entry number; FillOnlineCombo rebuilds
    ''' it from scratch.
    ''' </summary>
    Dim tblDatasets As New Hashtable

    ''' <summary>
    ''' Applies right-to-left layout only when AppGeneral.gbRTL is set. The form, the navigation
    ''' bar, the caption bar, the selection list, the path panel and the tab control each get the
    ''' flag or mirroring separately, so a control added later needs its own line here.
    ''' </summary>
    Sub New()
        InitializeComponent()
        If AppGeneral.gbRTL Then
            AppGeneral.SetRTL(Me, True) 'DE867 
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            DI5_SelectionList.diprop_RTL = AppGeneral.gbRTL
            AppGeneral.SetRightToLeft(DI5_SelectionList)
            PnlSelectPath.Mirrored = AppGeneral.gbRTL
            AppGeneral.SetRightToLeft(PnlSelectPath)
            tabDE.Mirrored = AppGeneral.gbRTL
        End If
    End Sub
#Region "Form Event Functions"
#Region "Key Pressed Function"
#End Region

    ''' <summary>
    ''' Runs every time the form gets focus. It clears IsDBChanged and rebuilds the caption, tabs
    ''' and navigation combo, so returning from another step resets this page's view.
    ''' </summary>
    Private Sub frm_DX_SelectDatabase_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        AppGeneral.IsDBChanged = False

        ApplyUserPreferences()
    End Sub

    ''' <summary>
    ''' The MRU list fills the path combo before the language strings are applied. The online
    ''' connection list is read before the online panel is configured.
    ''' </summary>
    Private Sub frm_DX_SelectDatabase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPreferences()

        AppGeneral.ApplyFont(Me) 'DE859 
        AppGeneral.DisableAllToolBarButtons(ucDI5ToolBar)
        DI5_SelectionList.diprop_Extension = ".mdb"
        AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_DATABASES, cmbFilePath, False)

        'D0819
        ApplyLanguageSettings()
        FillOnlineCombo()
        bCombofilled = True
        'D0819
        DI5_DBConnectOnlineLoad()
        'SPP-279-EDMS: disable these buttons, because they all work as Next button
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
        ' Draws the bottom-line gradient on the top bar panel.
        AppGeneral2.SetControlGradientEffect(Pnltopbarbottom, AppGeneral2.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
    End Sub

    ''' <summary>
    ''' Next moves on only after a chain of checks, and each failing check shows a message and
    ''' stops. First a location must be chosen, then an offline file or online connection. Offline,
    ''' the file is copied and opened through Process. Online, it connects, authenticates and
    ''' validates. Both paths then require the app language to exist in the database, create the
    ''' notes tables if missing, and open the next form.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' geDBLocation values other than offline or online mean neither tab has produced a
        ' selection yet.
        If AppGeneral.geDBLocation <> AppGeneral.DBLocation.offline And AppGeneral.geDBLocation <> AppGeneral.DBLocation.online Then
            AppGeneral.showMsg(AppGeneral.geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return
        End If
        If DI5_SelectionList.diprop_GetSelectedItems.Length() = 0 AndAlso AppGeneral.geDBLocation = AppGeneral.DBLocation.offline Then
            AppGeneral.showMsg(AppGeneral.geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return
        End If

        If AppGeneral.geDBLocation = AppGeneral.DBLocation.online Then
            If SelectedOnlineConn.Length() = 0 Then
                AppGeneral.showMsg(AppGeneral.geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If
        End If

        If AppGeneral.geDBLocation = AppGeneral.DBLocation.offline Then
            ' Offline needs both folder text and a selected file. If either is missing, nothing is
            ' opened and only the cursor and title code below runs.
            If Len(Trim(cmbFilePath.Text)) <> 0 And DI5_SelectionList.diprop_GetSelectedItems.Length() > 0 Then

                Me.Refresh()
                Process()
                ' DE_bCheckDatabase is checked right after connecting. On failure the page is
                ' redrawn with ApplyUserPreferences and the user stays here.
                If AppGeneral.DE_bCheckDatabase() = False Then
                    ApplyUserPreferences()
                    Exit Sub
                End If
                AppGeneral.dsLanguage = New DataSet
                AppGeneral.dsLanguage = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.GetDefaultLanguages(AppGeneral.gsTblPrefix, False))
                Dim lngSelected As Boolean = False
                ' Column 1 of the default-languages result is compared with gsAppLngCode. A single
                ' match in any row is enough, and an empty result leaves lngSelected False.
                For i = 0 To AppGeneral.dsLanguage.Tables(0).Rows.Count - 1
                    If AppGeneral.gsAppLngCode = AppGeneral.dsLanguage.Tables(0).Rows(i).Item(1).ToString() Then
                        lngSelected = True
                    End If
                Next
                If lngSelected = False Then
                    AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    'set this flag true so that after clicking ok this dialog box does not open again.
                    DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_SELECTDATABASE), Frm_dx_SelectDatabase).DI5_SelectionList.diprop_ClearSelectedItems = True
                    AppGeneral.gbMainDBChanged = True
                    Exit Sub
                End If
                ' The second argument is False for the offline path and True for the online path.
                ' The same distinction appears in the FormSelection_Changed handler.
                If AppGeneral.IsNotesTblExists(AppGeneral.gsTempDBFilepath, False) = False Then
                    CreateNotesTable()
                End If
                'if module Availability Screen is not available in EnableAccess than continue
                AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "NEXT"))
                If IsNothing(AppGeneral.goDE_DB) Then
                    Dim sValue As String = Me.Name
                End If
            End If
        Else
            ' Both user name and password must be non-empty before any connection is attempted.
            If UserNameInPanel.Length = 0 OrElse PwdInPanel.Length = 0 Then
                AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If
            If SelectedOnlineConn.Length() <= 0 Then
                AppGeneral.showMsg(AppGeneral.geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If

            ' Builds goDE_DB from the pref.xml entry numbered SelectedOnlineConn.
            ' DE_bCheckDatabase and UserCheck below both rely on this new connection, so the order
            ' matters.
            ChangeDatabase(AppGeneral.DBLocation.online, SelectedOnlineDb)

            If AppGeneral.DE_bCheckDatabase() = False Then
                ApplyUserPreferences()
                Exit Sub
            End If
            ' UserCheck shows its own message on a failed login, so this branch just exits.
            If UserCheck(UserNameInPanel, PwdInPanel) = False Then
                Exit Sub
            End If
            ' Preferences are saved and the transaction log truncated only after a successful
            ' login.
            AppGeneral.SavePrefrences()
            AppGeneral.TruncateTransactionLog()
            ' An online database that IsDevInfo5Database rejects is refused even after a
            ' successful login.
            If AppGeneral.geDBLocation = AppGeneral.DBLocation.online AndAlso AppGeneral.IsDevInfo5Database("", True) = False Then
                AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                AppGeneral.gbMainDBChanged = True
                Exit Sub
            End If

            ' Language check
            AppGeneral.dsLanguage = New DataSet
            AppGeneral.dsLanguage = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.GetDefaultLanguages(AppGeneral.gsTblPrefix, False))
            Dim lngSelected As Boolean = False
            For i = 0 To AppGeneral.dsLanguage.Tables(0).Rows.Count - 1
                If AppGeneral.gsAppLngCode = AppGeneral.dsLanguage.Tables(0).Rows(i).Item(1).ToString() Then
                    lngSelected = True
                End If
            Next
            If lngSelected = False Then
                AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                'set this flag true so that after clicking ok this dialog box does not open again.
                AppGeneral.gbMainDBChanged = True
                Exit Sub
            End If
            ' Language check end
            If AppGeneral.IsNotesTblExists(AppGeneral.gsTempDBFilepath, True) = False Then
                CreateNotesTable()
            End If
            'if module Availability Screen is not available in EnableAccess than continue
            AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "NEXT"))
            If IsNothing(AppGeneral.goDE_DB) Then
                Dim sValue As String = Me.Name
            End If
        End If

        ' Reached on every path that does not exit early, so the cursor set by Process is reset
        ' here.
        Me.Cursor = Cursors.Default
        Try
            If AppGeneral.geDBLocation = AppGeneral.DBLocation.online Then
                ' The online title uses gsSelectedDbName, set by ChangeDatabase. The offline title
                ' uses the selected file name. Any exception while setting the title is swallowed.
                gFrmMain.Text = "DX Comments - " + AppGeneral.gsSelectedDbName
            Else
                gFrmMain.Text = "DX Comments - " + DI5_SelectionList.diprop_GetSelectedItems
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Cancel hands cleanup to AppGeneral.ClearObjects.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Previous opens whichever form precedes this one in garrDEForms.
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    ''' <summary>
    ''' Picking another form in the navigation combo runs the same validation as Next. Picking this
    ''' form itself does nothing.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If sFormName.ToLower <> Me.Name.ToLower Then
            If AppGeneral.geDBLocation <> AppGeneral.DBLocation.offline And AppGeneral.geDBLocation <> AppGeneral.DBLocation.online Then
                AppGeneral.showMsg(AppGeneral.geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                ' Setting the first form and then this form's name puts the combo back on this
                ' page after a refused jump.
                uc_DI5_NavigationBar1.diprop_SelectedItem = AppGeneral.garrDEForms(0, 1)
                uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
                Exit Sub
            End If

            If DI5_SelectionList.diprop_GetSelectedItems.Length() = 0 AndAlso AppGeneral.geDBLocation = AppGeneral.DBLocation.offline Then
                AppGeneral.showMsg(AppGeneral.geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                uc_DI5_NavigationBar1.diprop_SelectedItem = AppGeneral.garrDEForms(0, 1)
                uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
                Exit Sub
            End If
            If AppGeneral.geDBLocation = AppGeneral.DBLocation.online Then
            End If
            If AppGeneral.geDBLocation = AppGeneral.DBLocation.offline Then
                ' Offline here only needs folder text, not a selected item. An empty selection was
                ' already rejected a few lines above.
                If Len(Trim(cmbFilePath.Text)) <> 0 Then
                    Me.Refresh()
                    Process()
                    If AppGeneral.DE_bCheckDatabase() = False Then
                        ApplyUserPreferences()
                        Exit Sub
                    End If
                    AppGeneral.dsLanguage = New DataSet
                    AppGeneral.dsLanguage = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.GetDefaultLanguages(AppGeneral.gsTblPrefix, False))
                    Dim bLanguageChoosen As Boolean = False
                    For i = 0 To AppGeneral.dsLanguage.Tables(0).Rows.Count - 1
                        If AppGeneral.gsAppLngCode = AppGeneral.dsLanguage.Tables(0).Rows(i).Item(1).ToString() Then
                            bLanguageChoosen = True
                        End If
                    Next
                    If bLanguageChoosen = False Then
                        AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        'set this flag true so that after clicking ok this dialog box does not open again.
                        DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_SELECTDATABASE), Frm_dx_SelectDatabase).DI5_SelectionList.diprop_ClearSelectedItems = True
                        AppGeneral.gbMainDBChanged = True
                        Exit Sub
                    End If
                    If AppGeneral.IsNotesTblExists(AppGeneral.gsTempDBFilepath, False) = False Then
                        CreateNotesTable()
                    End If
                    'if module Availability Screen is not available in EnableAccess than continue
                    AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "NEXT"))
                    If IsNothing(AppGeneral.goDE_DB) Then
                        Dim sValue As String = Me.Name
                    End If
                End If
            Else
                ' Unlike Next, this online branch calls neither ChangeDatabase nor UserCheck. It
                ' checks and uses whatever goDE_DB is current.
                If AppGeneral.DE_bCheckDatabase() = False Then
                    ApplyUserPreferences()
                    Exit Sub
                End If
                AppGeneral.SavePrefrences()
                AppGeneral.TruncateTransactionLog()

                If AppGeneral.geDBLocation = AppGeneral.DBLocation.online AndAlso AppGeneral.IsDevInfo5Database("", True) = False Then
                    AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    AppGeneral.gbMainDBChanged = True
                    Exit Sub
                End If

                ' Language check
                AppGeneral.dsLanguage = New DataSet
                AppGeneral.dsLanguage = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.GetDefaultLanguages(AppGeneral.gsTblPrefix, False))
                Dim bLanguageSelected As Boolean = False
                For i = 0 To AppGeneral.dsLanguage.Tables(0).Rows.Count - 1
                    If AppGeneral.gsAppLngCode = AppGeneral.dsLanguage.Tables(0).Rows(i).Item(1).ToString() Then
                        bLanguageSelected = True
                    End If
                Next
                If bLanguageSelected = False Then
                    AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    'set this flag true so that after clicking ok this dialog box does not open again.
                    AppGeneral.gbMainDBChanged = True
                    Exit Sub
                End If
                ' Language check end
                If AppGeneral.IsNotesTblExists(AppGeneral.gsTempDBFilepath, True) = False Then
                    CreateNotesTable()
                End If
                'if module Availability Screen is not available in EnableAccess than continue
                AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "NEXT"))

                If IsNothing(AppGeneral.goDE_DB) Then
                    Dim sValue As String = Me.Name
                End If

            End If
            Me.Cursor = Cursors.Default
            Try
                If AppGeneral.geDBLocation = AppGeneral.DBLocation.online Then
                    gFrmMain.Text = "DX Comments - " + AppGeneral.gsDBFilepath
                Else
                    gFrmMain.Text = "DX Comments - " + DI5_SelectionList.diprop_GetSelectedItems
                End If
            Catch ex As Exception
            End Try
        End If
        Me.Cursor = Cursors.Default
    End Sub

#Region "ComboBox FilePath SelectedIndexChange function"
    ''' <summary>
    ''' Pointing the selection list at the chosen folder lists its .mdb files, and the folder is
    ''' recorded in the database MRU. Any exception from this work is reported as an invalid file
    ''' selection.
    ''' </summary>
    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        mFilePath = ""
        Try
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
            AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_DATABASES, cmbFilePath.Text, cmbFilePath, False, False)
            ' Builds the folder path followed by "/" and the current selection. For "C:\data" with
            ' "a.mdb" selected this gives "C:\data/a.mdb".
            mFilePath = cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems

        Catch ex As Exception
            AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub
#End Region

#Region "Button Open Clicked function"
    Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
        ' The folder dialog starts at the default folder derived from goDlgopen.InitialDirectory.
        ' Only OK changes anything: the extension filter is reset to .mdb, the folder is added to
        ' the MRU through the combo, and the list shows that folder.
        With FolderBrowserDialog
            .SelectedPath = AppGeneral.GetDefaultFolders(goDlgopen.InitialDirectory)
            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                DI5_SelectionList.diprop_Extension = ".mdb"
                AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFilePath, True, False)
                DI5_SelectionList.diprop_Address = cmbFilePath.Text
            End If
        End With
    End Sub
#End Region

#Region "DoubleClickAVL function"
    ''' <summary>
    ''' Double-clicking a file switches the offline database to it. Choosing the path that is
    ''' already selected does nothing.
    ''' </summary>
    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        If mFilePath & DI5_SelectionList.diprop_GetSelectedItems = gsSelectedDatabasePath Then
            Exit Sub
        End If

        ' When a database is already open and the external UI process object exists, the user is
        ' asked about saving. Only Yes copies the working temp copy back over the previously
        ' selected file, overwriting it.
        If gsSelectedDatabasePath <> "" And Not IsNothing(goDI5UIProc) Then
            If AppGeneral.showMsg(AppGeneral.geMessageStrings.SAVEFILE, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                File.Copy(gsTempDBFilepath, gsSelectedDatabasePath, True)
            End If
        End If
        ' The new file is validated before any state changes. On rejection the selection is
        ' cleared and gbMainDBChanged is set.
        If AppGeneral.IsDevInfo5Database(mFilePath & DI5_SelectionList.diprop_GetSelectedItems, False) = False Then
            AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            DI5_SelectionList.diprop_ClearSelectedItems = True
            AppGeneral.gbMainDBChanged = True
            Exit Sub
        End If
        AppGeneral.geDBLocation = AppGeneral.DBLocation.offline ' D0550
        AppGeneral.Init_DE_Objects(True)
        Dim bFlag As Boolean = False
        Try
            ' If the external UI process is still running, it is closed and the notes form is
            ' replaced by a new instance. The new form is docked to fill the main MDI window
            ' without a border. Exceptions in this block are ignored.
            If Not IsNothing(AppGeneral.goDI5UIProc) Then
                If Not AppGeneral.goDI5UIProc.HasExited Then
                    gFrmMain.ExitUI()
                    bFlag = True
                    AppGeneral.goDI5UIProc = Nothing
                    AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES).Dispose()
                    AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES) = New Frm_DX_Notes
                    AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES).MdiParent = gFrmMain
                    AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES).Dock = DockStyle.Fill
                    AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES).FormBorderStyle = Windows.Forms.FormBorderStyle.None
                End If
            End If
        Catch ex As Exception
        End Try
        ' SetOrigibaldbName runs only when the running UI was actually closed above.
        If bFlag = True Then
            AppGeneral.SetOrigibaldbName()
        End If
    End Sub
#End Region

#Region "DoubleClickSEL function"
    ''' <summary>
    ''' Double-clicking in the selected pane only resets the DE objects and marks the main database
    ''' as changed.
    ''' </summary>
    Private Sub DI5_SelectionList_DoubleClickSEL() Handles DI5_SelectionList.DoubleClickSEL
        AppGeneral.Init_DE_Objects(True)
        AppGeneral.gbMainDBChanged = True
    End Sub
#End Region
#End Region

#Region "User Defined Functions"
#Region "UserCheck function"
    ''' <summary>
    ''' Runs the authentication query on the already connected goDE_DB. The tag passed in has every
    ''' underscore removed, so "UT_" becomes "UT".
    ''' </summary>
    Private Function UserCheck(ByVal sUserName As String, ByVal sPassward As String) As Boolean
        Dim odr As Common.DbDataReader = DirectCast(AppGeneral.goDE_DB.ExecuteReader(AppGeneral.goDE_Queries.User_Authenticate(sUserName, sPassward, SelectedOnlineDbTag.Replace("_", "")), CommandBehavior.Default), Common.DbDataReader)
        Using (odr)
            With odr
                If .HasRows Then 'check if sUserName and sPassword matched
                    .Read()
                    ' Only the first matching row is read. It supplies the user id, the access
                    ' kind and the admin flag.
                    AppGeneral.giUser_Nid = CInt(.Item("User_NId"))
                    'get the user access (Data,time,all)
                    Select Case .Item("Access_To").ToString().ToUpper()
                        Case "D"
                            AppGeneral.geUserAccess = AppGeneral.AccessTo.Data
                        Case "A"
                            AppGeneral.geUserAccess = AppGeneral.AccessTo.All
                        Case "T"
                            AppGeneral.geUserAccess = AppGeneral.AccessTo.Time
                    End Select
                    AppGeneral.gbUserIsAdmin = CBool(.Item("isAdmin"))

                    ' The reader is closed before the session-time and log-status commands run on
                    ' the same database object.
                    .Close()
                    AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.User_UpdateSessionTime(AppGeneral.giUser_Nid, SelectedOnlineDbTag.Replace("_", ""), True))
                    AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.User_LogStatus(AppGeneral.giUser_Nid, True))
                    Return True
                Else
                    ' No matching row means wrong credentials. The message is shown here, so
                    ' callers only need to check the return value.
                    AppGeneral.showMsg(AppGeneral.geMessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    .Close()
                    Return False
                End If
            End With
        End Using
    End Function
#End Region

#Region "Process function"
    ''' <summary>
    ''' Opens the offline database only when no goDE_DB exists yet. An existing connection is kept
    ''' as is and no new copy is made.
    ''' </summary>
    Private Sub Process()
        Me.Cursor = Cursors.WaitCursor
        If Not AppGeneral.goDE_DB Is Nothing Then
            Exit Sub
        Else
            If ConnectDatabase() = False Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "FillOnlineCombo function"
    ''' <summary>
    ''' Reads the onlinedb section of pref.xml in the application folder.
    ''' </summary>
    Private Sub FillOnlineCombo()
        tblDatasets.Clear()
        Dim ini As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath + "/pref.xml")
        If Not IsNothing(ini.AllKeysInSection("onlinedb")) Then
            ' The section's key count is divided by 7 to get the number of entries, and db1 to dbN
            ' are read. With 14 keys, db1 and db2 are read. CInt rounds, so 20 keys give 3.
            For i As Integer = 1 To CInt(ini.AllKeysInSection("onlinedb").Count / 7)
                ' Duplicate connection names keep only the first entry number.
                If Not tblDatasets.Contains(ini.GetIniValue("onlinedb", "db" & i & ".connection_name")) Then
                    tblDatasets.Add(ini.GetIniValue("onlinedb", "db" & i & ".connection_name"), i)
                End If
            Next
        End If
        ini = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Tab index 0 is offline and any other tab is online. Switching tabs also closes a running
    ''' external UI process, swallowing any errors.
    ''' </summary>
    Private Sub tabDE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabDE.SelectedIndexChanged
        If tabDE.SelectedIndex = 0 Then
            AppGeneral.geDBLocation = AppGeneral.DBLocation.offline
        Else
            AppGeneral.geDBLocation = AppGeneral.DBLocation.online
        End If

        AppGeneral.Init_DE_Objects(False)
        Try
            If Not IsNothing(AppGeneral.goDI5UIProc) Then
                If Not AppGeneral.goDI5UIProc.HasExited Then
                    gFrmMain.ExitUI()
                    AppGeneral.goDI5UIProc = Nothing
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Replaces goDE_Queries and goDE_DB for the given location, sets the table prefix, and checks
    ''' the database through isDatabaseAvailable. If that check fails, the previous connection saved
    ''' here is put back.
    ''' </summary>
    Private Sub ChangeDatabase(ByVal eLocation As AppGeneral.DBLocation, ByVal sDBName As String)
        Dim OldDe_DB As DataBase = goDE_DB   'D0079
        Dim OldDBFilepath As String = ""
        Dim dvDatabase As DataView
        goDE_Queries = New DI5_DAQuery.Queries
        IsDBChanged = True
        If eLocation = AppGeneral.DBLocation.offline Then
            AppGeneral.geDBLocation = AppGeneral.DBLocation.offline
            ' Offline always opens the temp copy of the file, never the selected original.
            goDE_DB = New DataBase(DBServerType.MsAccess, gsTempDBFilepath, "<ACCESS_DB_PASSWORD>", "", "") ' D0827
            OldDBFilepath = gsTempDBFilepath
        Else
            AppGeneral.geDBLocation = AppGeneral.DBLocation.online 'D0029
            Dim ini As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath + "/pref.xml")
            ' Every setting is read from keys named after the connection number. With
            ' SelectedOnlineConn "2" the keys are "db2.name", "db2.data_source", "db2.data_type",
            ' "db2.uid" and "db2.pwd".
            gsConnectionName = ini.GetIniValue("onlinedb", "db" + SelectedOnlineConn + ".name")

            gsDBSource = ini.GetIniValue("onlinedb", "db" + SelectedOnlineConn + ".data_source")

            gsOnlineDataPrefix = SelectedOnlineDbTag

            ' A non-numeric data_type makes CInt throw here, before the Try below.
            geServerType = CInt(ini.GetIniValue("onlinedb", "db" + SelectedOnlineConn + ".data_type"))
            gsUserName = ini.GetIniValue("onlinedb", "db" + SelectedOnlineConn + ".uid")
            gsPassword = ini.GetIniValue("onlinedb", "db" + SelectedOnlineConn + ".pwd")
            goDE_DB = New DataBase(geServerType, gsConnectionName, gsPassword, gsDBSource, gsUserName)
        End If


        Try
            If geDBLocation = AppGeneral.DBLocation.offline Then
                ' The offline prefix comes from the first row of the database query. An empty
                ' result throws and is reported by ShowErrorMessage.
                dvDatabase = goDE_DB.ExecuteDataset(goDE_Queries.DE_GetDatabase).Tables(0).DefaultView
                Dim drvDatabase As DataRow = dvDatabase.Table.Rows(0)
                goDE_Queries.TablePrefix = drvDatabase("AvlDB_Prefix").ToString()          'DE1163 'DE1248
            ElseIf AppGeneral.geDBLocation = AppGeneral.DBLocation.online Then
                ' The online prefix is the tag minus its last character, so "UT_" becomes "UT". An
                ' empty tag makes Substring throw, which is caught below.
                goDE_Queries.TablePrefix = gsOnlineDataPrefix.Substring(0, gsOnlineDataPrefix.Length - 1)
                gsSelectedDbName = sDBName
            End If
            If isDatabaseAvailable() = False Then
                goDE_DB = OldDe_DB
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not dvDatabase Is Nothing Then
                dvDatabase.Dispose()
            End If
            dvDatabase = Nothing
        End Try
        ' Offline this stores the temp copy's path. Online it stores an empty string.
        gsDBFilepath = OldDBFilepath

        Try
            ' Only when the external UI process object exists: the pref file is written, the UI is
            ' closed if still running, and the original database name is restored.
            If Not IsNothing(AppGeneral.goDI5UIProc) Then
                AppGeneral.SetPrefFile()
                If AppGeneral.goDI5UIProc.HasExited = False Then
                    gFrmMain.ExitUI()
                    AppGeneral.goDI5UIProc = Nothing
                End If
                AppGeneral.SetOrigibaldbName()
            End If
        Catch ex As Exception
        End Try
    End Sub

    'End of ChangeDatabase

    Private Sub ApplyLanguageSettings()
        ' Loads texts from the current language file for the browse tooltip, the navigation
        ' buttons and both tab captions.
        Dim xmlLang As Xml.XmlDocument = AppGeneral.GetLanguageFile("")
        Dim ttSelectPathPanel As New ToolTip
        ttSelectPathPanel.SetToolTip(btnopen, AppGeneral.GetLngStringValue(xmlLang, "BROWSE"))

        uc_DI5_NavigationBar1.diprop_NextText = AppGeneral.GetLngStringValue(xmlLang, "NEXT")
        uc_DI5_NavigationBar1.diprop_FinishText = AppGeneral.GetLngStringValue(xmlLang, "FINISH")
        uc_DI5_NavigationBar1.diprop_BackText = AppGeneral.GetLngStringValue(xmlLang, "BACK")
        uc_DI5_NavigationBar1.diprop_CancelText = AppGeneral.GetLngStringValue(xmlLang, "CANCEL")

        tbPgOffline.Text = AppGeneral.GetLngStringValue(xmlLang, "OFFLINE")  'D0029
        tbPgOnline.Text = AppGeneral.GetLngStringValue(xmlLang, "ONLINE")  'D0029
        msOnlineCap = AppGeneral.GetLngStringValue(xmlLang, "ONLINE")
        xmlLang = Nothing
    End Sub

    ''' <summary>
    ''' Public and called from Load, Activated, and after a failed database check. It rebuilds the
    ''' step caption, the online tab, the navigation combo and the selection list each time.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim xmlLang As Xml.XmlDocument
        xmlLang = AppGeneral.GetLanguageFile("")
        'D1291 added code beg
        If AppGeneral.GetLngStringValue(xmlLang, "DE_STEP_1B").Length = 0 Then
            uc_DI5_CaptionBar.diprop_CaptionLeft = "#Step 1 -Select Database" 'DE1078
        Else
            uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral.GetLngStringValue(xmlLang, "DE_STEP_1B")
        End If

        ' With only one tab page left, the online page is added back.
        If tabDE.TabPages.Count = 1 Then
            tabDE.TabPages.Add(tbPgOnline)
        End If

        AppGeneral.MakeNavigationCombo(uc_DI5_NavigationBar1)
        uc_DI5_NavigationBar1.diprop_SelectedItem = AppGeneral.garrDEForms(0, 1)
        uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name

        AppGeneral.SetSelectionList(xmlLang, DI5_SelectionList)
        ' Single selection only, so GetSelectedItems yields one file name.
        DI5_SelectionList.diprop_MultiSelect = False
        ' The browse button size is fixed at 25 by 21.
        btnopen.Size = New System.Drawing.Size(25, 21) '' DE904 DE969
        xmlLang = Nothing

    End Sub

    ''' <summary>
    ''' Copies the selected .mdb into the temp folder and opens that copy offline through
    ''' ChangeDatabase. It returns False only when nothing is selected; otherwise it returns True
    ''' even if the copy or open failed.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean
        Dim bConnection As Boolean = True
        Dim sSelectedDatabasePath As String = ""

        If DI5_SelectionList.diprop_GetSelectedItems = "" Then
            Return False
        End If
        ' The stored mFilePath is joined with the selected file name. The result becomes
        ' gsSelectedDatabasePath, which the double-click handler compares against and saves back
        ' to.
        sSelectedDatabasePath = mFilePath + DI5_SelectionList.diprop_GetSelectedItems
        gsSelectedDatabasePath = sSelectedDatabasePath

        Me.Cursor = Cursors.WaitCursor

        ' The temp copy keeps the original file name. For a file a.mdb the copy is gsTempFldrPath
        ' & "/a.mdb".
        gsTempDBFilepath = gsTempFldrPath + "/" & IO.Path.GetFileName(gsSelectedDatabasePath)
        Try
            ' An earlier temp copy is reset to Normal attributes so a read-only copy can be
            ' deleted, then replaced with a fresh copy. Copy errors are shown, but the code still
            ' goes on to open the temp path.
            If IO.File.Exists(gsTempDBFilepath) Then
                File.SetAttributes(gsTempDBFilepath, FileAttributes.Normal)
                IO.File.Delete(gsTempDBFilepath)
                IO.File.Copy(sSelectedDatabasePath, gsTempDBFilepath)
            Else
                IO.File.Copy(sSelectedDatabasePath, gsTempDBFilepath)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        ' Offline connection globals are fixed to Access with an empty user name, and the original
        ' path is remembered as the last selected file.
        If geDBLocation = AppGeneral.DBLocation.offline Then
            geServerType = DBServerType.MsAccess
            gsUserName = ""
            gsPassword = "<ACCESS_DB_PASSWORD>"
            gsLastSelectedFile = sSelectedDatabasePath
        End If
        ChangeDatabase(AppGeneral.DBLocation.offline, Trim(gsTempDBFilepath))
        Return bConnection
    End Function

    ''' <summary>
    ''' Sets gsTblPrefix from the query prefix, then picks the query language. The app language is
    ''' used if the database lists its name; otherwise the row flagged Language_Default is used. It
    ''' returns False when there is no connection or the query throws.
    ''' </summary>
    Private Function isDatabaseAvailable() As Boolean
        Dim bRet As Boolean
        Dim dvDatabase As DataView
        Try
            gsTblPrefix = goDE_Queries.TablePrefix
            If Not goDE_DB Is Nothing Then
                dvDatabase = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
                If dvDatabase.Table.Select("Language_Name = '" + gsAppLng + "'").Length() = 0 Then
                    ' If no default row exists either, goDE_Queries.Language and gsDBLngCode keep
                    ' their earlier values, and the function still returns True.
                    Dim drLangDefault() As DataRow = dvDatabase.Table.Select("Language_Default = true")
                    If drLangDefault.Length > 0 Then
                        goDE_Queries.Language = drLangDefault(0).Item("Language_Code")
                        gsDBLngCode = goDE_Queries.Language
                    End If
                Else
                    goDE_Queries.Language = gsAppLngCode
                    gsDBLngCode = goDE_Queries.Language
                End If
                bRet = True
            Else
                bRet = False
            End If
        Catch ex As Exception
            bRet = False
        Finally
            If Not dvDatabase Is Nothing Then
                dvDatabase.Dispose()
            End If
            dvDatabase = Nothing
        End Try
        Return bRet

    End Function

    ''' <summary>
    ''' Runs the notes and classification create statements once for each language row in
    ''' dsLanguage. Profile and notes-data statements then run once, using the last language read.
    ''' With an empty dsLanguage, only those two run, with an empty language.
    ''' </summary>
    Private Sub CreateNotesTable()
        Dim sQuery As String = ""
        Dim sLanguage As String = ""
        For i = 0 To dsLanguage.Tables(0).Rows.Count - 1
            sLanguage = dsLanguage.Tables(0).Rows(i).Item(1).ToString()
            If geDBLocation = AppGeneral.DBLocation.online Then
                ' Online passes the server type from pref.xml. Offline passes -1 with the False
                ' flag.
                sQuery = goDE_Queries.CreateNotes(True, gsTblPrefix, sLanguage, geServerType)
            Else
                sQuery = goDE_Queries.CreateNotes(False, gsTblPrefix, sLanguage, -1)
            End If
            goDE_DB.ExecuteNonQuery(sQuery)

            If geDBLocation = AppGeneral.DBLocation.online Then
                sQuery = goDE_Queries.CreateClassification(True, gsTblPrefix, sLanguage, geServerType)
            Else
                sQuery = goDE_Queries.CreateClassification(False, gsTblPrefix, sLanguage, -1)
            End If
            goDE_DB.ExecuteNonQuery(sQuery)
        Next
        If geDBLocation = AppGeneral.DBLocation.online Then
            sQuery = goDE_Queries.CreateProfile(True, gsTblPrefix, sLanguage, geServerType)
        Else
            sQuery = goDE_Queries.CreateProfile(False, gsTblPrefix, sLanguage, -1)
        End If
        goDE_DB.ExecuteNonQuery(sQuery)

        If geDBLocation = AppGeneral.DBLocation.online Then
            sQuery = goDE_Queries.CreateNotesData(True, gsTblPrefix, sLanguage, geServerType)
        Else
            sQuery = goDE_Queries.CreateNotesData(False, gsTblPrefix, sLanguage, -1)
        End If
        goDE_DB.ExecuteNonQuery(sQuery)
    End Sub

    ''' <summary>
    ''' Enter in the online panel acts exactly like clicking Next.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_EnterKeyPressed() Handles DI5_DBConnectOnline1.EnterKeyPressed
        uc_DI5_NavigationBar1.Focus()
        uc_DI5_NavigationBar1_DINav_Next_Clicked()
    End Sub

    ''' <summary>
    ''' Choosing another server clears the online database choice, so Next refuses until a database
    ''' is picked again.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_CmbOnline_SelectedIndexChanged(ByVal CmbOnlineSelectedValue As String) Handles DI5_DBConnectOnline1.CmbOnline_SelectedIndexChanged
        SelectedOnlineDb = ""
        SelectedOnlineConn = ""
        SelectedOnlineDbTag = ""
        AppGeneral.geDBLocation = AppGeneral.DBLocation.online
    End Sub

    ''' <summary>
    ''' Records the chosen online database, its connection number and its tag, and resets the DE
    ''' objects for the new choice.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String) Handles DI5_DBConnectOnline1.ListOnlineDB_selection
        SelectedOnlineDb = sdBName
        SelectedOnlineConn = sServerValue
        SelectedOnlineDbTag = sTag
        AppGeneral.geDBLocation = AppGeneral.DBLocation.online
        AppGeneral.Init_DE_Objects(True)
    End Sub

    Private Sub DI5_DBConnectOnlineLoad()
        ' The panel gets a language file path built from the languages folder and the app
        ' language. For gsAppLng "English" the path is gsFldrLanguages & "English.xml".
        DI5_DBConnectOnline1.LanguageFileNameWPath = gsFldrLanguages & gsAppLng & ".xml"
        DI5_DBConnectOnline1.ApplicationPath = gsDAAppPath
        DI5_DBConnectOnline1.DisplayUserIdPassword = True
        DI5_DBConnectOnline1.IsDA_Module = True
    End Sub

    ''' <summary>
    ''' Keeps the panel's latest credentials for the emptiness check and UserCheck in the Next
    ''' handler.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_UserNamePwdInfo(ByVal UserName As String, ByVal Pwd As String) Handles DI5_DBConnectOnline1.UserNamePwdInfo
        UserNameInPanel = UserName
        PwdInPanel = Pwd
    End Sub
#End Region

    Private Sub uc_DI5_NavigationBar1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uc_DI5_NavigationBar1.Load

    End Sub
End Class
