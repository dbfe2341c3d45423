''' <summary>
''' A wizard step form that picks the source language for a translation job and changes how it
''' behaves based on the shared gDL_TranslationType global. For interface strings it lists .xml
''' files from a folder chosen in a combo box. For other types it reads the language table of the
''' copied Access database into a hash table shown in the selection list. Next and form-change
''' navigation call set_values, which writes the chosen language to gDL_srclng (and copies the file
''' for interface strings) before another form is shown. When an existing database is opened, a
''' clicked language can be removed with the toolbar Delete button, which drops its tables and
''' language row and then rebuilds the list by re-running the Activated handler.
''' </summary>
Public Class frmDL_SelectLanguage
    Inherits RTLForm

#Region " Private and Public Declarations "
    ''' <summary>
    ''' Values held in gDL_TranslationType; only InterfaceString is tested by name here, and every
    ''' other value follows the database and hash-table path.
    ''' </summary>
    Public Enum TranslationType
        InterfaceString = 0
        Template = 1
        Database = 2
    End Enum

    ''' <summary>
    ''' Query builder used by fill_source; it is created there and set to Nothing in that method's
    ''' Finally block, so it holds nothing between calls.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Language entry last picked for deletion; it is set only in OPEN mode for non-interface types
    ''' and otherwise kept empty, so the Delete button does nothing.
    ''' </summary>
    Dim mslngName As String = ""
#End Region

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Mirrors the form and its child controls when the application runs right-to-left;
        ' otherwise the designer layout is left untouched.
        If (gbRTL = True) Then
            SetRTL(Me, True)
            Me.DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            Me.uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            Panel1.Mirrored = gbRTL
            SetRightToLeft(Me.Panel1)

            Me.DI5_SelectionList.diprop_RTL = AppGeneral.gbRTL
            SetRightToLeft(Me.DI5_SelectionList)

        End If

    End Sub

#Region " Form Controls Events "

    Private Sub frmDL_SelectLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        ' Clearing gDL_srclng on load makes Activated treat the form as having no chosen source
        ' yet, so it reloads the folder or database list.
        gDL_srclng = ""
        disableAllToolBarButtons(Me.DI5_ToolBar1)
        Me.DI5_SelectionList.diprop_MultiSelect = False
        ' Seeds the combo with the default languages folder so the list has an address before
        ' Activated runs.
        If gDL_TranslationType = TranslationType.InterfaceString Then
            cmbSource.Items.Clear()
            cmbSource.Items.Add(gsFldrLanguages)
            cmbSource.Text = gsFldrLanguages
        End If
        ' Next stays disabled on load; the step can still be left through form selection, which
        ' validates via set_values.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmDL_SelectLanguage_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' DoEvents lets pending messages run before the progress bar starts at 0 of 7; it is then
        ' advanced to 2, then 5, and finally hidden.
        Application.DoEvents()
        AppGeneral.SetProgressbar(0, 7)
        Me.Cursor = Cursors.WaitCursor
        Me.ApplyUserPreferences()
        Me.DI5_SelectionList.diprop_gradColor_1 = goGradColor_1
        Me.DI5_SelectionList.diprop_gradColor_2 = goGradColor_2
        Me.DI5_SelectionList.diprop_gradColor_bg = goGradColor_bg
        goStatusBar.progressBar.Value = 2

        DE_Module.SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        ' Interface strings are picked as files, so the folder controls are shown and the list
        ' filters on .xml; other types hide them and use hash-table mode filled from the database.
        If gDL_TranslationType = TranslationType.InterfaceString Then
            Panel1.Visible = True
            lblFile.Visible = True
            cmdSrcLang.Visible = True
            cmbSource.Visible = True
            Me.DI5_SelectionList.diprop_Extension = ".xml"
            Me.DI5_SelectionList.diprop_isHashTable = False
            ' Reloads only when no source language has been chosen, so returning to this step
            ' keeps the earlier list; the Count check refills the combo if it was emptied.
            If gDL_srclng = "" Then
                If cmbSource.Items.Count = 0 Then
                    cmbSource.Items.Clear()
                    cmbSource.Items.Add(gsFldrLanguages)
                    cmbSource.Text = gsFldrLanguages
                End If
                ' Setting the address can throw for an unusable folder; the error is shown as a
                ' message instead of escaping the handler.
                Try
                    Me.DI5_SelectionList.diprop_Address = cmbSource.Text
                Catch ex As Exception
                    AppGeneral.ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End Try

            End If
            ' A NEW operation starts without a language file, so any file name kept from an
            ' earlier run is cleared.
            If gsCurrentDL_Operation = "NEW" Then
                gDL_xmlLanguage_file = ""
            End If
        Else
            Panel1.Visible = False
            lblFile.Visible = False
            cmbSource.Visible = False
            cmdSrcLang.Visible = False
            Me.DI5_SelectionList.diprop_isHashTable = True
        End If
        goStatusBar.progressBar.Value = 5

        ' The database list needs the copied file; with gDL_newCopiedFile empty, fill_source is
        ' skipped and the list stays as it was.
        If gDL_newCopiedFile <> "" And gDL_TranslationType <> TranslationType.InterfaceString Then
            If gDL_srclng = "" Then
                Me.fill_source()
            End If
        End If

        goStatusBar.progressBar.Visible = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' set_values must succeed before moving on; on failure the navigation bar's selection is
        ' set back to this form so it does not show a step that was never opened.
        If Me.set_values Then

            ' GetNavigationForm looks up the form after this one in garrDLForms, and its result is
            ' converted to text for FindAndDisplayThisAppForm.
            FindAndDisplayThisAppForm("DL", CStr(GetNavigationForm(AppGeneral.garrDLForms, Me.Name, "NEXT")))
        Else
            uc_DI5_NavigationBar1.diprop_SelectedItem = "frmDL_SelectLanguage"
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim iRet As DI5_MessageBox.frmMessage.Msg_Buttons
        ' Closing needs a Yes, which removes the tab holding this wizard from the main window; any
        ' other answer leaves it open.
        iRet = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If iRet = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Going back does not call set_values, so nothing chosen here is saved.
        FindAndDisplayThisAppForm("DL", CStr(GetNavigationForm(AppGeneral.garrDLForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        'Do nothing
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Jumping to frmDL_TranslateOption skips validation, choosing this form again does
        ' nothing, and any other form must pass set_values first.
        If sFormName = "frmDL_TranslateOption" Then
            'Do not check for form save 
            FindAndDisplayThisAppForm("DL", sFormName)
        ElseIf sFormName <> "frmDL_SelectLanguage" Then
            If Me.set_values Then

                FindAndDisplayThisAppForm("DL", sFormName)
            Else
                uc_DI5_NavigationBar1.diprop_SelectedItem = "frmDL_SelectLanguage"
            End If
        End If
    End Sub

    ''' <summary>
    ''' A single click stores the raw clicked value, which is used only when an existing database is
    ''' opened.
    ''' </summary>
    Private Sub DI5_SelectionList_ClickAVL(ByVal selValue As String) Handles DI5_SelectionList.ClickAVL
        If gsCurrentDL_Operation = "OPEN" And gDL_TranslationType <> TranslationType.InterfaceString Then
            mslngName = selValue
        Else
            mslngName = ""
        End If
    End Sub

    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        If gsCurrentDL_Operation = "OPEN" And gDL_TranslationType <> TranslationType.InterfaceString Then
            ' A double click takes the list's current selection text instead of the clicked value.
            mslngName = Me.DI5_SelectionList.diprop_GetSelectedItems
        Else
            mslngName = ""
        End If
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        ' Delete proceeds only when a language was stored by a click; other toolbar buttons are
        ' ignored.
        If iButtonLocation = DI5_ToolBar.clsButton.ButtonTypes.Delete_button And mslngName.Length > 0 Then

            ' If the list view has focus but has no selected item, the stored name no longer
            ' matches a selection, so it is reset and the delete is skipped.
            If Not IsNothing(Me.DI5_SelectionList.ActiveControl) Then
                If (Me.DI5_SelectionList.ActiveControl.Name = "lstAvl") Then
                    If (CType(Me.DI5_SelectionList.ActiveControl, ListView).SelectedItems.Count = 0) Then
                        mslngName = ""
                        Exit Sub
                    End If
                End If

            End If

            DeleteLanguage()

        End If
    End Sub

    ''' <summary>
    ''' Drops each per-language table and the language row of the copied database, then clears the
    ''' chosen source and target languages and re-runs Activated to refresh the list.
    ''' </summary>
    Private Sub DeleteLanguage()

        Dim oDAQuery As New DI5_DAQuery.Queries
        Dim sQuery As String
        Dim sTablePrefix As String
        Dim sLanguage As String
        Dim sQueryString As String

        Dim i As Integer
        ' Eleven base tables fill indexes 0 to 10; when gbPiSP2 is set, ReDim widens the array to
        ' sixteen, and because the names are assigned after the ReDim none are lost.
        Dim CollectionArray(10) As String

        If gbPiSP2 = True Then
            ReDim CollectionArray(15)
        End If

        CollectionArray(0) = "AgePeriod"
        CollectionArray(1) = "Indicator_Classifications"
        CollectionArray(2) = "Indicator"
        CollectionArray(3) = "Unit"
        CollectionArray(4) = "Subgroup_Vals"
        CollectionArray(5) = "Subgroup"
        CollectionArray(6) = "Area"
        CollectionArray(7) = "Area_Map_Metadata"
        CollectionArray(8) = "Area_Level"
        CollectionArray(9) = "Area_Feature_Type"
        CollectionArray(10) = "FootNote"

        If gbPiSP2 = True Then
            CollectionArray(11) = "NOTES"
            CollectionArray(12) = "NOTES_CLASSIFICATION"
            CollectionArray(13) = "Assistant_Topic"
            CollectionArray(14) = "Assistant"
            CollectionArray(15) = "Assistant_eBook"
        End If

        sLanguage = mslngName

        ' Entries longer than two characters are read as display text holding the code in
        ' brackets; InStr is one-based, so Start already points past "[". For example, "English
        ' [en]" gives Start 9 and EndBracket 11, so Substring(9, 2) returns "en". Names of two
        ' characters or fewer are taken as the code itself.
        If mslngName.Length > 2 Then
            Dim Start As Integer
            Dim EndBracket As Integer
            Start = InStr(mslngName, "[")
            EndBracket = mslngName.ToUpper.IndexOf("]")
            sLanguage = mslngName.Substring(Start, EndBracket - Start)
        End If

        sQueryString = ""
        Try

            ' The Import_Prefix query returns the table prefix in the first cell of its first row;
            ' per-language tables are named prefix_table_language.
            sQuery = oDAQuery.Import_Prefix()
            gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "<database-password>", "", "")
            sTablePrefix = CStr(gDL_SrcDB.ExecuteDataset(sQuery).Tables(0).Rows(0).Item(0))
            oDAQuery.Language = sLanguage
            oDAQuery.TablePrefix = sTablePrefix
            ' Each drop has its own Try, so a failing table shows an error but does not stop the
            ' remaining drops or the language row delete.
            For i = 0 To CollectionArray.Length - 1
                Try
                    sQueryString = oDAQuery.Droptable(CollectionArray(i))
                    ' For example, prefix "UT", table "Indicator" and language "en" give "Drop
                    ' table UT_Indicator_en".
                    sQueryString = "Drop table " & sTablePrefix & "_" & CollectionArray(i) & "_" & sLanguage
                    gDL_SrcDB.ExecuteNonQuery(sQueryString)
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try

            Next
            ' Single quotes in the code are doubled so the SQL literal stays intact.
            sQueryString = "delete from  " & sTablePrefix & "_Language where Language_Code='" & sLanguage.Replace("'", "''") & "'"
            gDL_SrcDB.ExecuteNonQuery(sQueryString)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' The connection is disposed whether or not a step failed.
            gDL_SrcDB.Dispose()
            oDAQuery = Nothing
        End Try

        gDL_srclng = ""
        gDL_trglng = ""
        Me.DI5_SelectionList.diprop_ClearSelectedItems = True
        ' Calls the Activated handler directly; with gDL_srclng now empty it calls fill_source
        ' again, so the list shows the remaining languages.
        frmDL_SelectLanguage_Activated(Me, Nothing)

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Loads this form's captions from the language file, then lays out the file row; it runs on
    ''' every activation, so the text follows the current language setting.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim oDocument As System.Xml.XmlDocument
        Dim sLangCode As String = ""

        AppGeneral2.ApplyFont(Me)

        oDocument = AppGeneral2.GetLanguageFile(sLangCode)
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oDocument, "DL_STEP_2")
        uc_DI5_CaptionBar.diprop_CaptionRight = ""

        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDLForms
        AppGeneral.SetNavigationBarText(oDocument, uc_DI5_NavigationBar1)
        Me.lblFile.Text = AppGeneral2.GetLngStringValue(oDocument, "SELECTFILE")
        Call AppGeneral.SetSelectionList(oDocument, Me.DI5_SelectionList)
        Call AppGeneral.SetToolBarText(oDocument, Me.DI5_ToolBar1)
        'Set the controls on screen
        cmdSrcLang.Width = 25
        cmdSrcLang.Height = 21
        ' The combo fills the gap between the label and the browse button, starting 7 pixels after
        ' the label and ending 15 pixels before the button, then stretches with the form through
        ' its anchors.
        cmbSource.Left = lblFile.Left + lblFile.Width + 7
        cmbSource.Width = cmdSrcLang.Left - cmbSource.Left - 15
        cmbSource.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        lblFile.Font = New Font(lblFile.Font.FontFamily, lblFile.Font.Size, FontStyle.Bold)
        oDocument = Nothing
    End Sub

    Private Sub cmdSrcLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSrcLang.Click

        ' A chosen folder is added to the combo and becomes the list address; the combo keeps
        ' earlier folders, including repeats.
        With Me.FolderBrowserDialog1
            If .ShowDialog =
                                        System.Windows.Forms.DialogResult.OK Then
                cmbSource.Items.Add(.SelectedPath)
                cmbSource.Text = .SelectedPath
                Try
                    Me.DI5_SelectionList.diprop_Address = cmbSource.Text
                Catch ex As Exception
                    AppGeneral.ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End Try
            End If
        End With
    End Sub

    Private Sub cmbSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSource.SelectedIndexChanged
        ' Empty text is ignored, so clearing the combo does not reset the list address.
        If cmbSource.Text <> "" Then
            Try
                Me.DI5_SelectionList.diprop_Address = cmbSource.Text
            Catch ex As Exception
                AppGeneral.ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Copies the chosen file to a fixed name in the temp folder, replacing any earlier copy.
    ''' Attributes are reset to Normal before deleting and after copying, so a read-only flag blocks
    ''' neither step. On error a message is shown, but gDL_newCopiedFile still holds the temp path.
    ''' </summary>
    Private Sub copy_file(ByVal filePath As String)

        gDL_newCopiedFile = gsFldrTemp & "/Language_Temp.xml"
        Try

            If System.IO.File.Exists(gDL_newCopiedFile) = True Then
                System.IO.File.SetAttributes(gDL_newCopiedFile, IO.FileAttributes.Normal)
                System.IO.File.Delete(gDL_newCopiedFile)
                System.IO.File.Copy(filePath, gDL_newCopiedFile)
            Else
                System.IO.File.Copy(filePath, gDL_newCopiedFile)
            End If
            System.IO.File.SetAttributes(gDL_newCopiedFile, IO.FileAttributes.Normal)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the languages from the copied database into the selection list as a hash table, keyed
    ''' by the second column with the first column as value; a duplicate key throws and is reported
    ''' by the Catch.
    ''' </summary>
    Sub fill_source()
        Dim DT_Language As New DataTable("Language")
        gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "<database-password>", "", "")
        Try
            Dim sTblLanguage As String
            Dim sTableName As String
            Dim sQuery As String

            moDA_SrcQueries = New DI5_DAQuery.Queries

            sQuery = moDA_SrcQueries.Import_Prefix
            sTableName = CStr(gDL_SrcDB.ExecuteDataset(sQuery).Tables(0).Rows(0).Item(0))
            sTableName = sTableName & "_"
            sTblLanguage = moDA_SrcQueries.GetDefaultLanguages(sTableName, False)
            DT_Language = gDL_SrcDB.ExecuteDataset(sTblLanguage).Tables(0)

            ' Clearing the address stops the list from loading files, and hash-table mode then
            ' lists the entries set through diprop_HashTableName.
            Me.DI5_SelectionList.diprop_Address = ""
            Me.DI5_SelectionList.diprop_isHashTable = True

            Dim oHashTable As New Hashtable

            Dim i As Integer
            For i = 0 To DT_Language.Rows.Count - 1
                oHashTable.Add(DT_Language.Rows(i).Item(1).ToString, DT_Language.Rows(i).Item(0).ToString)
            Next
            Me.DI5_SelectionList.diprop_HashTableName = oHashTable

            ' Delete is offered only outside NEW and only when more than one language exists, so
            ' the last language cannot be removed from here.
            If gsCurrentDL_Operation.ToUpper <> "NEW" Then

                If DT_Language.Rows.Count > 1 Then

                    With Me.DI5_ToolBar1
                        .diprop_BigToolBar = True
                        .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
                        .diprop_ShowToolTips = True
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)
                        .diMet_LoadToolBarButtons()
                    End With
                Else
                    disableAllToolBarButtons(Me.DI5_ToolBar1)
                End If
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            moDA_SrcQueries = Nothing
            ' The connection is disposed even on failure; it is created before the Try, so a
            ' failure in its constructor is not caught here.
            gDL_SrcDB.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Validates the selection and stores it in gDL_srclng; it returns False after a message for an
    ''' empty selection or an invalid file name, and the navigation handlers act on that result.
    ''' </summary>
    Private Function set_values() As Boolean
        If Me.DI5_SelectionList.diprop_GetSelectedItems = "" Then
            gDL_srclng = ""

            If gDL_TranslationType = TranslationType.InterfaceString Then
                ShowMsg(MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Else
                ShowMsg(MessageStrings.Select_Language, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
            Return False
        End If
        If gDL_TranslationType = TranslationType.InterfaceString Then

            '******* to validate filename, there are no invalid characters in the filename ***************
            Dim oDLS_FileNameCheck As New DI5_FileNameCheck.DI5_FileNameCheck

            oDLS_FileNameCheck.FileName = Me.DI5_SelectionList.diprop_GetSelectedItems

            If oDLS_FileNameCheck.IsFileNameValid = True Then

                ' The file is copied to the temp folder before the language code is taken from its
                ' name, so "fr.xml" gives "fr".
                copy_file(cmbSource.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems)
                gDL_srclng = IO.Path.GetFileNameWithoutExtension(Me.DI5_SelectionList.diprop_GetSelectedItems)
            Else
                ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
        Else
            ' For database types, the selected item text is stored unchanged.
            gDL_srclng = Me.DI5_SelectionList.diprop_GetSelectedItems

        End If

        Return True
    End Function

#End Region

End Class
