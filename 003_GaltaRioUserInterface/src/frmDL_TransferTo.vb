''' <summary>
''' Acts as the wizard step where the user picks the target language for a translation job and
''' stores the choice in the global gDL_trglng. While gDL_trglng is empty, each activation fills the
''' selection list from one of three sources, chosen by gsCurrentDL_Operation and
''' gDL_TranslationType. Those sources are the language table of the copied Access database, the
''' Destination_Language.xml entries not yet in that database, or every entry in that XML file. The
''' Next button and the navigation bar read the single selected item before leaving. Toolbar buttons
''' open FrmDL_NewLanguage to add or rename an entry, or delete the entry last clicked (mslngName),
''' and the dialog's DestinationFileChanged event reloads the list.
''' </summary>
Public Class frmDL_TransferTo

    ''' <summary>
    ''' Values are compared with the global gDL_TranslationType. InterfaceString selects the
    ''' XML-only source and, in OPEN mode, a selection that the user cannot change.
    ''' </summary>
    Public Enum TranslationType
        InterfaceString = 0
        Template = 1
        Database = 2
    End Enum
    Dim mDataset As DataSet
    ''' <summary>
    ''' Holds the language last clicked in the available list. Rename and Delete do nothing while it
    ''' is still Nothing.
    ''' </summary>
    Dim mslngName As String  'Variable to get language Name
    ''' <summary>
    ''' Declared WithEvents so the DestinationFileChanged handler reloads the list. A fresh dialog
    ''' is assigned on every New or Rename click, so the handler always follows the latest one.
    ''' </summary>
    Private WithEvents frmNewLanguage As FrmDL_NewLanguage
    ''' <summary>
    ''' Set by fill_destination from the name of gDL_xmlLanguage_file. In OPEN interface-string mode
    ''' the click handlers restore this item so the selection cannot move.
    ''' </summary>
    Private msDefaultSelItem As String
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Right-to-left layout is pushed to the form and to each custom control one by one; the
        ' selection list also needs SetRightToLeft.
        If AppGeneral.gbRTL Then
            AppGeneral2.SetRTL(Me, True)

            Me.DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL

            Me.uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL

            Me.uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL

            Me.DI5_SelectionList.diprop_RTL = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(DI5_SelectionList)
        End If
    End Sub 'New

    Private Sub frmDL_TransferTo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '************************************************************************
        '* PURPOSE: Loading initial values of Form when it opens.
        '************************************************************************
        Try
            setToolBar()
            Me.DI5_SelectionList.diprop_MultiSelect = False
            ' Clearing the target language makes the first Activated event populate the list.
            gDL_trglng = ""
            ' This step cannot end the wizard, so Finish stays disabled; its handler is empty.
            Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub frmDL_TransferTo_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        '************************************************************************
        '* PURPOSE: On Activating the form it will fill the avilable languages in the selection list.
        '************************************************************************
        Dim msSql As String

        ' Activated fires every time the form regains focus. The gDL_trglng guard reloads the list
        ' only while no language has been accepted through Next, so returning to this step keeps
        ' the earlier list and choice.
        Me.Cursor = Cursors.WaitCursor
        SetProgressbar(0, 3)
        If gDL_trglng = "" Then
            ' OPEN with Template or Database lists the languages already in the database. Any
            ' other operation with those types lists XML languages missing from the database.
            ' InterfaceString lists every XML language.
            If gsCurrentDL_Operation = "OPEN" And gDL_TranslationType <> TranslationType.InterfaceString Then
                Me.DI5_SelectionList.diprop_isHashTable = True
                fill_Avl_Language_TBL()

            ElseIf gDL_TranslationType <> TranslationType.InterfaceString Then
                fillNewlanguages()

            Else
                '= 0 For interface String
                fill_destination()
            End If

        End If
        ' Captions and list texts are applied after filling, so they also cover a freshly loaded
        ' list.
        ApplyUserPreferences()
        goStatusBar.progressBar.Value = 1

        DI5_SelectionList.diprop_gradColor_1 = DE_Module.goGradColor_1
        DI5_SelectionList.diprop_gradColor_2 = DE_Module.goGradColor_2
        DI5_SelectionList.diprop_gradColor_bg = DE_Module.goGradColor_bg

        goStatusBar.progressBar.Value = 2
        goStatusBar.progressBar.Visible = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        '************************************************************************
        '* PURPOSE: If any language is selected then and then move to next form
        '*          else show an error message.    
        '************************************************************************
        If gDL_TranslationType = TranslationType.InterfaceString And gsCurrentDL_Operation <> "NEW" Then
            ' For interface strings outside NEW, the list is not read here. When a language file
            ' path is set, fill_destination has already put its name in gDL_trglng.
            FindAndDisplayThisAppForm("DL", GetNavigationForm(garrDLForms, Me.Name, "NEXT"))
        Else
            ' Multi-select is off in Load, so this string is a single language name. An empty
            ' string blocks the move.
            If (Me.DI5_SelectionList.diprop_GetSelectedItems <> "") Then
                gDL_trglng = Me.DI5_SelectionList.diprop_GetSelectedItems
                FindAndDisplayThisAppForm("DL", GetNavigationForm(garrDLForms, Me.Name, "NEXT"))
            Else
                ' Cleared so the next activation rebuilds the list.
                gDL_trglng = ""
                ShowMsg(MessageStrings.Select_Language, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        '************************************************************************
        '* PURPOSE: Cancel Button Code
        '************************************************************************
        Dim iRes As frmMessage.Msg_Buttons
        iRes = ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If iRes = frmMessage.Msg_Buttons.Yes Then
            ' Confirming closes the whole wizard tab, not just this step.
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        '************************************************************************
        '* PURPOSE: Move to the previous form
        '************************************************************************

        FindAndDisplayThisAppForm("DL", GetNavigationForm(garrDLForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    ''' <summary>
    ''' Only a jump forward to frmDL_TranslateLanguage needs a chosen language; any other form named
    ''' by the bar is shown directly.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        '************************************************************************
        '* PURPOSE: Called from the NavBar change
        '************************************************************************
        If sFormName = "frmDL_TranslateLanguage" Then
            If gDL_TranslationType = TranslationType.InterfaceString And gsCurrentDL_Operation <> "NEW" Then
                FindAndDisplayThisAppForm("DL", sFormName)
            Else
                If (Me.DI5_SelectionList.diprop_GetSelectedItems <> "") Then
                    gDL_trglng = Me.DI5_SelectionList.diprop_GetSelectedItems
                    FindAndDisplayThisAppForm("DL", sFormName)
                Else
                    gDL_trglng = ""
                    ' Puts the bar's highlight back on this form, because the jump is refused and
                    ' this form stays visible.
                    Me.uc_DI5_NavigationBar1.diprop_SelectedItem = "frmDL_TransferTo"
                    ShowMsg(MessageStrings.Select_Language, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                End If
            End If
        Else
            FindAndDisplayThisAppForm("DL", sFormName)
        End If

    End Sub

    ''' <summary>
    ''' Public so the form can be refreshed when user preferences change. It reloads the language
    ''' file and re-texts the caption, navigation bar, selection list and toolbar.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        '************************************************************************
        '* PURPOSE: Called when the UserPreference for the form is changed.
        '************************************************************************
        Dim oTempForm As Form
        Dim oPanel As Panel
        Dim xmlNodeLst As System.Xml.XmlNodeList

        Dim oDoc As System.Xml.XmlDocument

        AppGeneral2.ApplyFont(Me)

        oDoc = AppGeneral2.GetLanguageFile("")

        Me.Text = "Template - Manage Indicators"

        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oDoc, "DL_STEP_3")
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""

        ' Uses the same form array that GetNavigationForm walks for Next and Previous.
        Me.uc_DI5_NavigationBar1.diprop_SetForms = garrDLForms
        AppGeneral.SetNavigationBarText(oDoc, Me.uc_DI5_NavigationBar1)
        AppGeneral.SetSelectionList(oDoc, Me.DI5_SelectionList)
        AppGeneral.SetToolBarText(oDoc, Me.DI5_ToolBar1)
        oDoc = Nothing
    End Sub


#Region "Avilable Selection List"

    ''' <summary>
    ''' In OPEN interface-string mode any click is undone by clearing and re-selecting
    ''' msDefaultSelItem. Otherwise the clicked value becomes the target of Rename and Delete.
    ''' </summary>
    Private Sub DI5_SelectionList_ClickAVL(ByVal selValue As String) Handles DI5_SelectionList.ClickAVL
        If gsCurrentDL_Operation = "OPEN" And gDL_TranslationType = TranslationType.InterfaceString Then
            DI5_SelectionList.diprop_ClearSelectedItems = True
            DI5_SelectionList.diprop_SetSelectedItems = msDefaultSelItem
        Else
            mslngName = selValue
        End If
    End Sub

    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        If gsCurrentDL_Operation = "OPEN" And gDL_TranslationType = TranslationType.InterfaceString Then
            DI5_SelectionList.diprop_ClearSelectedItems = True
            DI5_SelectionList.diprop_SetSelectedItems = msDefaultSelItem
        Else
            ' A double click takes the name from the list's current selection rather than from an
            ' event argument.
            mslngName = DI5_SelectionList.diprop_GetSelectedItems
        End If
    End Sub

    ''' <summary>
    ''' A double click in the selected pane is undone the same way in OPEN interface-string mode; in
    ''' other modes it does nothing.
    ''' </summary>
    Private Sub DI5_SelectionList_DoubleClickSEL() Handles DI5_SelectionList.DoubleClickSEL
        If gsCurrentDL_Operation = "OPEN" And gDL_TranslationType = TranslationType.InterfaceString Then
            DI5_SelectionList.diprop_ClearSelectedItems = True
            DI5_SelectionList.diprop_SetSelectedItems = msDefaultSelItem
        End If
    End Sub
#End Region

#Region "Toolbar Creation & its button Click Event"
    ''' <summary>
    ''' New, Rename (btnRekeyStart) and Delete are enabled only when the operation is not OPEN, and
    ''' every other button listed is disabled. diMet_LoadToolBarButtons comes last so it builds the
    ''' bar with these settings.
    ''' </summary>
    Private Sub setToolBar()
        '************************************************************************
        '* PURPOSE: Set Tool Bar Function
        '*         Show only the buttons New Language, Rename and Remove Language.
        '************************************************************************
        Dim objToolbar As DI5_ToolBar.DI5_ToolBar

        objToolbar = DI5_ToolBar1
        With objToolbar
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True

            If gsCurrentDL_Operation = "OPEN" Then
                .diMet_ButtonsEnable(clsButton.ButtonTypes.btnNewDS, False)
                .diMet_ButtonsEnable(clsButton.ButtonTypes.btnRekeyStart, False)
                .diMet_ButtonsEnable(clsButton.ButtonTypes.Delete_button, False)
            Else
                .diMet_ButtonsEnable(clsButton.ButtonTypes.btnNewDS, True)
                .diMet_ButtonsEnable(clsButton.ButtonTypes.btnRekeyStart, True)
                .diMet_ButtonsEnable(clsButton.ButtonTypes.Delete_button, True)
            End If

            ' btnSpel is hidden here and also disabled below.
            .diMet_ButtonsShow(clsButton.ButtonTypes.btnSpel, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnLanguageList, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnOpenDS, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnLabelSearch, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnEditSrv, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnArchives, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnConfirm, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnCntrySerial, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnSpel, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnDebug, False)
            .diMet_LoadToolBarButtons()

        End With
    End Sub

    ''' <summary>
    ''' iButtonLocation is matched against clsButton.ButtonTypes values, the same ones enabled in
    ''' setToolBar.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        '************************************************************************
        '* PURPOSE: Toolbar button click event
        '************************************************************************
        Select Case iButtonLocation
            Case clsButton.ButtonTypes.btnNewDS
                frmNewLanguage = New FrmDL_NewLanguage
                frmNewLanguage.ShowDialog()
            Case clsButton.ButtonTypes.btnRekeyStart
                ' Rename needs a prior click in the list. The dialog opens with that name
                ' preloaded.
                If mslngName IsNot Nothing Then
                    frmNewLanguage = New FrmDL_NewLanguage
                    frmNewLanguage.languageName = mslngName
                    frmNewLanguage.ShowDialog()
                End If
            Case clsButton.ButtonTypes.Delete_button
                If mslngName IsNot Nothing Then
                    ' Deletes without asking for confirmation; deleteLngInfo reloads the list
                    ' afterwards.
                    deleteLngInfo()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Always reloads through fill_destination, which lists every XML language, whatever source
    ''' filled the list before.
    ''' </summary>
    Private Sub frmNewLanguage_DestinationFileChanged() Handles frmNewLanguage.DestinationFileChanged
        fill_destination()
    End Sub
#End Region


    ''' <summary>
    ''' Opens the Access copy named by gDL_newCopiedFile, reads a table prefix, and then asks for
    ''' the default languages under that prefix. Each name from the first result column becomes both
    ''' key and value of the Hashtable given to the list. The connection is disposed in Finally even
    ''' when a step fails.
    ''' </summary>
    Public Sub fill_Avl_Language_TBL()

        '************************************************************************
        '* PURPOSE: After selecting DB from second form, It will open the DB and get language
        '*          details through existing avilable language table from DB.
        '*
        '* CREATED DATE: 15 Sep,2007
        '************************************************************************
        Dim mDataTable As New DataTable("Language")

        Dim objQ As DI5_DAQuery.Queries
        Dim msPrefix As String
        Dim sSql As String

        gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "DB_PASSWORD_PLACEHOLDER", "", "")

        Try
            objQ = New DI5_DAQuery.Queries

            Dim sSelectQ As String

            'get prefix
            sSql = objQ.Import_Prefix()
            ' The prefix is the first column of the first row, and "_" is appended, so a prefix
            ' "UT" becomes "UT_". If the query returns no rows, an exception is thrown and then
            ' shown by the Catch.
            msPrefix = gDL_SrcDB.ExecuteDataset(sSql).Tables(0).Rows(0).Item(0)
            msPrefix = msPrefix & "_"

            'get the avilable table
            sSelectQ = objQ.GetDefaultLanguages(msPrefix, False)

            mDataTable = gDL_SrcDB.ExecuteDataset(sSelectQ).Tables(0)

            Me.DI5_SelectionList.Enabled = True
            Me.DI5_SelectionList.diprop_Address = ""
            Me.DI5_SelectionList.diprop_isHashTable = True
            Me.DI5_SelectionList.diprop_EnableDisableDragDrop = True
            Me.DI5_SelectionList.diprop_ShowBtnAvlSelHighlighted = True
            Me.DI5_SelectionList.diprop_ShowBtnSelRemoveHighlighted = True

            Dim lsthashTable As New Hashtable
            Dim lngCnt As Integer
            ' A duplicate language name makes Hashtable.Add throw. The error is shown and the list
            ' keeps its previous contents.
            For lngCnt = 0 To mDataTable.Rows.Count - 1
                lsthashTable.Add(mDataTable.Rows(lngCnt).Item(0).ToString, mDataTable.Rows(lngCnt).Item(0).ToString)
            Next

            Me.DI5_SelectionList.diprop_HashTableName = lsthashTable

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)

        Finally
            objQ = Nothing
            gDL_SrcDB.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Loads Destination_Language.xml into a DataSet, marks every row whose LANGUAGE_NAME equals
    ''' mslngName as deleted, writes the file back and reloads the list.
    ''' </summary>
    Private Sub deleteLngInfo()
        Dim lfileStr As System.IO.FileStream
        Dim lsXmlFileName As String
        Dim xmlReader As System.Xml.XmlTextReader
        Dim mDataset As New DataSet("DevInfo5")

        lsXmlFileName = gsFldrTemplates & "/" & "Destination_Language.xml"
        Try

            lfileStr = New System.IO.FileStream(lsXmlFileName, IO.FileMode.Open)
            xmlReader = New System.Xml.XmlTextReader(lfileStr)
            mDataset.ReadXml(xmlReader)
            mDataset.Tables("Destination").DefaultView.Sort = "LANGUAGE_NAME"

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If xmlReader IsNot Nothing Then xmlReader.Close()
            If lfileStr IsNot Nothing Then lfileStr.Close()
            lfileStr = Nothing
            xmlReader = Nothing
        End Try


        Try
            'delete that row 
            mDataset.Tables(0).DefaultView.RowFilter = "LANGUAGE_NAME='" & Replace(mslngName, "'", "''") & "'"
            ' Each matching row is marked deleted. WriteXml then writes only the current rows, so
            ' these rows drop out of the file.
            For Each dr As DataRowView In mDataset.Tables(0).DefaultView
                dr.Delete()
            Next
            mDataset.Tables(0).DefaultView.RowFilter = ""

            'Write back to the file
            mDataset.WriteXml(lsXmlFileName)

            ' The list is rebuilt from the rewritten file, so the deleted language disappears at
            ' once.
            fill_destination()

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            mDataset.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the available list with the first column of every row in Destination_Language.xml.
    ''' When a language file path is set, its name is also pre-selected and the list is locked.
    ''' </summary>
    Private Sub fill_destination()
        '************************************************************************
        '* PURPOSE: It will fill the avilable Selection List with language_name
        '*          which contain in the Destination_language.XML file.
        '*
        '* CREATED DATE: 16th Sep 2007
        '************************************************************************
        Dim lsthashTable As Hashtable
        Dim lfileStr As System.IO.FileStream
        Dim lsXmlFileName As String
        Dim xmlReader As System.Xml.XmlTextReader
        Dim mDataset
        Dim source_Path As String
        Try
            lsthashTable = New Hashtable
            Me.DI5_SelectionList.Enabled = True
            Me.DI5_SelectionList.diprop_isHashTable = True

            mDataset = New System.Data.DataSet("DevInfo5")
            'Language file in Template Folder
            lsXmlFileName = gsFldrTemplates & "/" & "Destination_Language.xml"
            Try
                ' An inner Try shows a missing or unreadable file but still lets the pre-selection
                ' step below run.
                lfileStr = New System.IO.FileStream(lsXmlFileName, IO.FileMode.Open)
                xmlReader = New System.Xml.XmlTextReader(lfileStr)
                Try
                    mDataset.ReadXml(xmlReader)
                    mDataset.Tables("Destination").DefaultView.Sort = "LANGUAGE_NAME"
                    Me.DI5_SelectionList.diprop_Address = ""
                    Me.DI5_SelectionList.diprop_isHashTable = True
                    Me.DI5_SelectionList.diprop_EnableDisableDragDrop = True
                    Me.DI5_SelectionList.diprop_ShowBtnAvlSelHighlighted = True
                    Me.DI5_SelectionList.diprop_ShowBtnSelRemoveHighlighted = True
                    For lngCnt As Integer = 0 To mDataset.tables(0).Rows.Count - 1
                        ' A duplicate name in the XML makes Add throw. The list is then not
                        ' updated, and the error is shown.
                        lsthashTable.Add((mDataset.tables(0).Rows(lngCnt).Item(0).ToString), (mDataset.tables(0).Rows(lngCnt).Item(0).ToString))
                    Next

                    Me.DI5_SelectionList.diprop_HashTableName = lsthashTable

                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                Finally
                    xmlReader.Close()
                    lfileStr.Close()
                    lfileStr = Nothing
                    xmlReader = Nothing
                End Try
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try

            ' Only the file name without folder or extension is kept, so Lang\French.xml yields
            ' French. That name becomes gDL_trglng and the default item.
            If (gDL_xmlLanguage_file <> "" And Not (gDL_xmlLanguage_file Is Nothing)) Then
                'this label set only if update mode is selected.
                source_Path = IO.Path.GetFileNameWithoutExtension(gDL_xmlLanguage_file)

                gDL_trglng = source_Path
                msDefaultSelItem = gDL_trglng
                'Setting default selected language
                DI5_SelectionList.diprop_SetSelectedItems = source_Path
                ' Turning off drag-drop and the move buttons stops the user from changing the
                ' pre-selected language.
                Me.DI5_SelectionList.diprop_EnableDisableDragDrop = False
                Me.DI5_SelectionList.diprop_ShowBtnAvlSelHighlighted = False
                Me.DI5_SelectionList.diprop_ShowBtnSelRemoveHighlighted = False
            End If

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' First reads the database's language names into mDataTable, then adds to the list each XML
    ''' language that has no matching Language_Name row.
    ''' </summary>
    Private Sub fillNewlanguages()
        '************************************************************************
        '* PURPOSE: Fill the languages of the Destination_Language.xml file
        '*          which are not yet in the Database.
        '************************************************************************

        Dim mDataset
        Dim lfileStr As System.IO.FileStream
        Dim objQ As DI5_DAQuery.Queries

        Dim mDataTable As New DataTable("Language")
        Dim msPrefix As String
        Dim xmlReader As System.Xml.XmlTextReader

        Dim sLanguagesQuery As String
        ' The connection is disposed in Finally. If the database step fails, mDataTable stays
        ' empty and every XML language passes the filter.
        gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "DB_PASSWORD_PLACEHOLDER", "", "")

        Dim sSql As String

        Try
            objQ = New DI5_DAQuery.Queries
            sSql = objQ.Import_Prefix()
            msPrefix = gDL_SrcDB.ExecuteDataset(sSql).Tables(0).Rows(0).Item(0)
            msPrefix = msPrefix & "_"

            sLanguagesQuery = objQ.GetDefaultLanguages(msPrefix, False)
            mDataTable = gDL_SrcDB.ExecuteDataset(sLanguagesQuery).Tables(0)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            objQ = Nothing
            gDL_SrcDB.Dispose()
        End Try

        mDataset = New System.Data.DataSet("DevInfo5")

        Dim lhashTable1 As New Hashtable

        Dim source_xmlFilename As String
        'to read settings from xml file with destination_language
        source_xmlFilename = gsFldrTemplates & "/" & "Destination_Language.xml"

        Try
            lfileStr = New System.IO.FileStream(source_xmlFilename, IO.FileMode.Open)
            xmlReader = New System.Xml.XmlTextReader(lfileStr)
            mDataset.ReadXml(xmlReader)
            mDataset.Tables("Destination").DefaultView.Sort = "LANGUAGE_NAME"

            For lngCnt As Integer = 0 To mDataset.tables(0).Rows.Count - 1

                Dim drRow As DataRow()

                ' Quotes in the name are doubled for the Select expression. With XML entries
                ' English and French and database entry English, only French gets through.
                drRow = mDataTable.Select("Language_Name='" & Replace(mDataset.tables(0).Rows(lngCnt).Item(0).ToString, "'", "''") & "'")

                'Add only new language which is not existing 
                If drRow.Length = 0 Then
                    ' A duplicate name in the XML makes Add throw. The Catch shows it, and the
                    ' list is not updated.
                    lhashTable1.Add((mDataset.tables(0).Rows(lngCnt).Item(0).ToString), (mDataset.tables(0).Rows(lngCnt).Item(0).ToString))
                End If
            Next

            Me.DI5_SelectionList.diprop_Address = ""
            Me.DI5_SelectionList.Enabled = True
            Me.DI5_SelectionList.diprop_isHashTable = True
            Me.DI5_SelectionList.diprop_EnableDisableDragDrop = True
            Me.DI5_SelectionList.diprop_ShowBtnAvlSelHighlighted = True
            Me.DI5_SelectionList.diprop_ShowBtnSelRemoveHighlighted = True
            Me.DI5_SelectionList.diprop_HashTableName = lhashTable1


        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If xmlReader IsNot Nothing Then xmlReader.Close()
            If lfileStr IsNot Nothing Then lfileStr.Close()
            lfileStr = Nothing
            xmlReader = Nothing
        End Try

    End Sub



End Class 'frmDL_TransferTo
