' Lets the user pick a folder and one dataset file in it, copies that file to a numbered temp
' file, opens the copy and moves on to the next REC_SRC form. The folder comes from the combo box
' or a folder browser and is given to the selection list as its address. A double click keeps a
' file selected only if IsGaltaRio5Database accepts it. On Next, ConnectDatabase copies the file,
' ChangeDatabase reads the prefix from the copy and fills goUserSelection_REC_SRC,
' isDatabaseAvailable settles the language, and CreateTblsForTALMENEX adds tables to the copy
' before navigation. Most state lives in shared globals rather than in the form.
Option Explicit On
Option Strict Off

Imports System.Data.OleDb
Imports System.IO
Imports System.Xml
Imports DI5_DBConnectOnline.Connector
Imports DI5_MessageBox.frmMessage

Public Class frmREC_SRC_SelectDB

    Inherits RTLForm

    Dim bCombofilled As Boolean
    ''' <summary>
    ''' Set when the combo selection changes. It is cleared first, so a failed change leaves it
    ''' empty.
    ''' </summary>
    Dim mFilePath As String = ""
    ''' <summary>
    ''' Result of the last isDatabaseAvailable check. ConnectDatabase clears it before calling
    ''' ChangeDatabase and then returns it.
    ''' </summary>
    Dim bDBAvailable As Boolean
    Private tblDatasets As New Hashtable
    ''' <summary>
    ''' When the application runs right to left, the form and each custom control are mirrored so
    ''' their layout follows gbRTL.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        If gbRTL Then
            SetRTL(Me, True)
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            DI5_SelectionList.diprop_RTL = gbRTL
            DI5_SelectionList.diprop_RTL = gbRTL
            SetRightToLeft(DI5_SelectionList)
            PnlSelectPath.Mirrored = gbRTL
            SetRightToLeft(PnlSelectPath)
        End If
    End Sub

    ''' <summary>
    ''' Runs on Next and on a navigation bar selection. It needs both folder text and one selected
    ''' dataset; on any failure it selects this form again in the navigation bar, so the user stays
    ''' on this step.
    ''' </summary>
    Private Sub ChangeView()
        Me.Cursor = Cursors.WaitCursor
        geDBLocation_REC_SRC = DE_Module.DBLocation.offline
        If geDBLocation_REC_SRC = DE_Module.DBLocation.offline Then
            If (Len(Trim(cmbFilePath.Text)) <> 0) AndAlso (DI5_SelectionList.diprop_GetSelectedItems.Length > 0) Then
                'Open the selected dataset
                '-------------------------
                Me.SuspendLayout()
                ' Order matters: ConnectDatabase fills goUserSelection_REC_SRC, which
                ' CreateTblsForTALMENEX reads. Both finish before the next form is shown.
                If ConnectDatabase() Then

                    'Modify and create tables for TALMENEX
                    CreateTblsForTALMENEX()

                    ' The next form is looked up in garrREC_SRCForms, the same list that
                    ' ApplyUserPreferences gives to the navigation bar.
                    FindAndDisplayThisAppForm("REC_SRC", GetNavigationForm(garrREC_SRCForms, Me.Name, "NEXT"))
                Else
                    uc_DI5_NavigationBar1.diprop_SelectedItem = "frmREC_SRC_SelectDB"
                End If

            Else
                uc_DI5_NavigationBar1.diprop_SelectedItem = "frmREC_SRC_SelectDB"
            End If
        Else
            ' Save last user preference and open Opening Screen form
            ' *******************************************************
            SavePrefrences()
            goStatusBar.Panels(1).Icon = System.Drawing.Icon.FromHandle(CType(Image.FromFile(gsFldrImages + "online.png"), Bitmap).GetHicon())
            Me.Close()
            FindAndDisplayThisAppForm("DE", GetNavigationForm(garrDEForms, Me.Name, "NEXT"))
        End If
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ChangeView()
    End Sub
    ''' <summary>
    ''' Asks for confirmation and, on OK, closes the whole tab that hosts this form in the main
    ''' window.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim selection As Msg_Buttons
        selection = ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.OKCancel, True, Nothing)
        If selection = Msg_Buttons.OK Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ChangeView()
    End Sub

    ''' <summary>
    ''' Preferences and the MRU folders are loaded before the toolbar is set up. The toolbar goes
    ''' through a local variable so SetDEToolBar can work on it, and the result is stored back.
    ''' </summary>
    Private Sub frmREC_SRC_SelectDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        geDBLocation_REC_SRC = DE_Module.DBLocation.offline
        ApplyUserPreferences()
        GetMRU(MRU_KEY.MRU_DATABASES, cmbFilePath)
        ApplyLanguageSettings()
        Dim DE_Toolbar As DI5_ToolBar.DI5_ToolBar
        DE_Toolbar = DI5_ToolBar1
        SetDEToolBar(DE_Toolbar)
        DI5_ToolBar1 = DE_Toolbar
        EnableDisableToolBar()
        setselection()
        ' Only one dataset may be selected, because the paths and names below are built from a
        ' single selected item.
        DI5_SelectionList.diprop_MultiSelect = False

        bCombofilled = True

        btnopen.Size = New Size(25, 21)
        cmbFilePath.Width = btnopen.Left - 15

        ' Finish stays disabled, so this step can only be left with Next or Cancel.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

    End Sub

    ''' <summary>
    ''' Hands the combo text to the selection list as its address and records it in the MRU list.
    ''' mFilePath is cleared first, so if either step throws, it stays empty and only the error
    ''' message is shown.
    ''' </summary>
    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        mFilePath = ""
        Try
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
            SetMRU(MRU_KEY.MRU_DATABASES, cmbFilePath.Text, cmbFilePath, False)
            mFilePath = cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems
        Catch exp As Exception
            ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The browser opens at the default database folder. On OK the chosen path goes into the
    ''' combo's MRU list, and the list's address is then set from the combo text.
    ''' </summary>
    Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
        With FolderBrowserDialog
            .SelectedPath = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                SetMRU(MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFilePath, True)
                Try
                    DI5_SelectionList.diprop_Address = cmbFilePath.Text
                Catch exp As Exception
                    ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
                End Try
            End If
        End With
    End Sub

    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        ' Only a file that IsGaltaRio5Database accepts stays selected. Anything else is cleared, so
        ' Next cannot proceed with it.
        If IsGaltaRio5Database(cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems) Then
            Exit Sub
        End If
        DI5_SelectionList.diprop_ClearSelectedItems = True
        ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
    End Sub

    ''' <summary>
    ''' The browse, paging, editing and clipboard buttons listed here are disabled while no dataset
    ''' is open on this step.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Browse, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.RefreshRecord_Button, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.tlbBack, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Forward, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GoTo_Spreadsheet, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Undo, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
        End With
    End Sub

    ''' <summary>
    ''' Clears the previous selection and queries, then reads the prefix from the temp copy at
    ''' gREC_SRC_TempDatabasePath and fills goUserSelection_REC_SRC for it. sDBName is that same
    ''' temp path, passed in trimmed by ConnectDatabase.
    ''' </summary>
    Private Sub ChangeDatabase(ByVal eLocation As DE_Module.DBLocation, ByVal sDBName As String)

        Dim oSelections As GaltaRio.UserInterface.Queries.UserSelections
        oSelections = goUserSelection_REC_SRC
        goUserSelection_REC_SRC.InitializeValues()
        goUserSelection_REC_SRC.ResetData()
        goREC_SRC_Queries = New DI5_DAQuery.Queries
        goDBConnection_REC_SRC = Nothing

        If eLocation = DE_Module.DBLocation.offline Then
            gREC_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gREC_SRC_TempDatabasePath, "DB_PASSWORD", "", "")
            Dim dr As DataRow
            Dim dv As DataView
            Try
                dv = gREC_SrcDB.ExecuteDataset(goREC_SRC_Queries.DE_GetDatabase).Tables(0).DefaultView
            Finally
                ' The database object is disposed even if the query throws. The view is read only
                ' afterwards, from the already filled table.
                gREC_SrcDB.Dispose()
            End Try

            ' Only the first row is used. For an AvlDB_Prefix of ABC, DataPrefix becomes ABC_.
            dr = dv.Table.Rows(0)
            geDBLocation_REC_SRC = DE_Module.DBLocation.offline
            goUserSelection_REC_SRC.DataPrefix = dr("AvlDB_Prefix").ToString & "_"
            goUserSelection_REC_SRC.PageSize = 30
            goUserSelection_REC_SRC.DbName = sDBName
            goUserSelection_REC_SRC.SelectedDbName = DI5_SelectionList.diprop_GetSelectedItems
            goUserSelection_REC_SRC.DBSource = mFilePath
            goUserSelection_REC_SRC.UserName = "admin"
            goUserSelection_REC_SRC.ServerType = DI5_DB.DBServerType.MsAccess
            goUserSelection_REC_SRC.Password = "DB_PASSWORD"

            ' This sets bDBAvailable, which ConnectDatabase hands back to ChangeView.
            bDBAvailable = isDatabaseAvailable()
            If Not bDBAvailable Then
                Exit Sub
            End If
        End If

        goDBConnection = Nothing

    End Sub

    Private Sub ApplyLanguageSettings()
        Dim xdoc As XmlDocument

        'Changes for New UI 25th Jan 05
        '--------------------------------
        xdoc = GetLanguageFile("")
        xdoc = Nothing
    End Sub

    ''' <summary>
    ''' Text for the caption, navigation bar, tooltip and selection list is read from the language
    ''' file, using keys such as DE_STEP_1b and BROWSE.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        'GET THE TEXT FOR THE CONTROLS FROM THE LANGUAGE FILE
        '-----------------------------------------------------

        ApplyFont(Me)
        btnopen.Size = New Size(25, 21)
        Dim xdoc As XmlDocument
        xdoc = GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft() = GetLngStringValue(xdoc, "DE_STEP_1b")
        ' The navigation bar's form list is also the list that ChangeView searches for the next
        ' form.
        uc_DI5_NavigationBar1.diprop_SetForms = garrREC_SRCForms
        SetNavigationBarText(xdoc, uc_DI5_NavigationBar1)
        'Add tooltip information
        '-----------------------
        Dim tips As New ToolTip()
        With tips
            .SetToolTip(btnopen, GetLngStringValue(xdoc, "BROWSE"))
        End With

        'Set Selection Lists
        SetSelectionList(xdoc, DI5_SelectionList)

        xdoc = Nothing
    End Sub

    Private Sub setselection()
        DI5_SelectionList.diprop_gradColor_bg = goGradColor_bg
        DI5_SelectionList.diprop_gradColor_1 = goGradColor_1
        DI5_SelectionList.diprop_gradColor_2 = goGradColor_2
    End Sub

    ''' <summary>
    ''' Copies the chosen dataset to a temp file and opens the copy, so the later table changes act
    ''' on the copy rather than on the file kept in gsOrgDatabase. Returns False when nothing is
    ''' selected or the source cannot be copied; otherwise it returns what the availability check
    ''' decided.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean

        Dim sdbdestpath As String = ""

        'Check if no dataset is selected in list
        If DI5_SelectionList.diprop_GetSelectedItems = "" Then
            Return False
        End If
        sdbdestpath = mFilePath & DI5_SelectionList.diprop_GetSelectedItems

        gsOrgDatabase = sdbdestpath
CheckSrcFileName:
        ' Example: with gREC_SRC_TempFileIndex at 2 the copy goes to REC_SRC_Temp2.tpl in the temp
        ' folder, and a retry moves it to REC_SRC_Temp3.tpl. The index is global, so later runs
        ' start from the last value.
        gREC_SRC_TempDatabasePath = gsFldrTemp + "/REC_SRC_Temp" & gREC_SRC_TempFileIndex & ".tpl"

        ' A failure while a leftover temp file is still in the way bumps the index and retries
        ' with the next temp file name, so a locked leftover file is stepped over. Any other
        ' failure (the dataset cannot be read or copied) ends with a message.
        Try
            Call Init_REC_SRC_Objects()
            'To make sure not an existing file that hasn't been cleaned up from previous Dev Info session is used:
            'The database labels are wrong in DI this create a confusion
            If System.IO.File.Exists(gREC_SRC_TempDatabasePath) Then
                ' Resetting the attributes lets Delete remove a read-only leftover before the new
                ' copy is made.
                System.IO.File.SetAttributes(gREC_SRC_TempDatabasePath, IO.FileAttributes.Normal)
                System.IO.File.Delete(gREC_SRC_TempDatabasePath)
                System.IO.File.Copy(sdbdestpath, gREC_SRC_TempDatabasePath)
            Else
                System.IO.File.Copy(sdbdestpath, gREC_SRC_TempDatabasePath)
            End If
        Catch ex1 As Exception
            ' No file at the temp path means the copy itself failed, so trying another name would
            ' not help.
            If Not System.IO.File.Exists(gREC_SRC_TempDatabasePath) Then
                ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
            gREC_SRC_TempFileIndex = gREC_SRC_TempFileIndex + 1
            GoTo CheckSrcFileName
        End Try


        ' Cleared first so that a True from an earlier attempt is not carried over.
        bDBAvailable = False
        ChangeDatabase(DE_Module.DBLocation.offline, Trim(gREC_SRC_TempDatabasePath))

        Return bDBAvailable
    End Function

    ''' <summary>
    ''' Requires a selected name and a non-empty DbName, then decides which language the dataset is
    ''' read in.
    ''' </summary>
    Private Function isDatabaseAvailable() As Boolean
        Dim dv As DataView
        Try
            If goUserSelection_REC_SRC.SelectedDbName Is Nothing OrElse goUserSelection_REC_SRC.DbName.Length = 0 Then
                Return False
            Else
                dv = ExecuteMethod_REC_SRC("GetLanguageName", False)
                ' Single quotes in the current name are doubled so the filter expression stays
                ' valid. If the name is not among the dataset's languages, the row marked
                ' Language_Default supplies both the name and the code.
                If (dv.Table.Select("Language_Name = '" & Replace(gsDBLngName, "'", "''") & "'").Length = 0) Then
                    Dim dr() As DataRow = dv.Table.Select("Language_Default = true")
                    If dr.Length > 0 Then
                        gsDBLngName = dr(0)("Language_Name")
                        ' For example, a default code of en gives a DefaultLanguage of _en.
                        goUserSelection_REC_SRC.DefaultLanguage = "_" & dr(0)("Language_Code")
                    End If
                Else
                    ' The current name exists in the dataset, so the application's own language
                    ' code is used.
                    goUserSelection_REC_SRC.DefaultLanguage = "_" & gsAppLngCode
                End If
                ' Returns True even when no default language row is found; DefaultLanguage is then
                ' left unchanged.
                Return True
            End If
        Catch ex As Exception
            ' Errors are shown here and reported as unavailable instead of being passed up.
            ShowErrorMessage(ex)
            Return False
        Finally
            ' The REC_SRC connection is released and cleared on every exit path.
            goDBConnection_REC_SRC.Dispose()
            goDBConnection_REC_SRC = Nothing
            dv = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Each time the form is activated, the navigation bar points back at this form.
    ''' </summary>
    Private Sub frmREC_SRC_SelectDB_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        uc_DI5_NavigationBar1.diprop_SelectedItem = "frmREC_SRC_SelectDB"
    End Sub


    ''' <summary>
    ''' Opens the temp copy named in DbName, works out its table prefix and creates the TALMENEX
    ''' tables in it. Errors are shown but not returned, so ChangeView still moves to the next form
    ''' after a failure here.
    ''' </summary>
    Private Sub CreateTblsForTALMENEX()


        Dim sTempDBName As String
        Dim oDB As DI5_DB.DataBase
        Dim oQuery As DI5_DAQuery.Queries


        If Not IsNothing(goUserSelection_REC_SRC) Then
            Try
                sTempDBName = goUserSelection_REC_SRC.DbName

                oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sTempDBName, "DB_PASSWORD", "", "")
                oQuery = New DI5_DAQuery.Queries
                oQuery.TablePrefix = UserInterface.TALMENEX.Database.SetTablePrefix(oDB)
                UserInterface.TALMENEX.clsTALMENEX.CreateTables(oDB, oQuery, False)

            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                If Not IsNothing(oDB) Then
                    oDB.Dispose()
                    oDB = Nothing
                End If

                If Not IsNothing(oQuery) Then
                    oQuery = Nothing
                End If
            End Try
        End If

    End Sub

End Class
