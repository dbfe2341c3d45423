' Runs a spelling check over a list of template database tables using Word, then lets the user
' save a copy of the checked database. On activation, if the table list in gsSPL_Tables differs
' from the last one used or gbSPL_StartSpellCheck is set, the form reconnects to the temporary
' Access database, reads the table prefix and language, refills the list view and passes every
' listed table to a WordSpellChecker. The checker's events select, check or uncheck list items as
' tables are processed, while mbMakeReadonly keeps the user from changing the checks. Finish or
' the toolbar button copies the temporary database to a file the user chooses.
Imports GaltaRio.Lib.DI_LibSPL.Word
Imports Word = Microsoft.Office.Interop.Word
Public Class frmSPL_CheckSpelling
    Inherits RTLForm

    ''' <summary>
    ''' Working copy of the template database that is opened, spell-checked and later copied out by
    ''' SaveFile.
    ''' </summary>
    Dim msFilename As String = AppGeneral.gsFldrTemp + "/SPL_Template.mdb"
    Dim moDA_Queries As DI5_DAQuery.Queries
    Dim msTablePrefix As String
    Dim moWord As Word.ApplicationClass
    Dim msTables As String = ""
    ''' <summary>
    ''' Declared WithEvents so the handlers at the end of the class receive the events of whichever
    ''' checker is currently assigned here.
    ''' </summary>
    Dim WithEvents oSpellChecker As WordSpellChecker
    Dim mitop As Int32
    ''' <summary>
    ''' While True, lvwTBL_ItemCheck reverts every check change, so code must set it False around
    ''' any change it makes itself.
    ''' </summary>
    Dim mbMakeReadonly As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Mirrors the toolbar, navigation bar, caption bar and list view when the application runs
        ' right-to-left.
        If gbRTL = True Then
            SetRTL(Me, True)
            Me.DI5_ToolBar1.diprop_RTL = gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            Me.uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Me.lvwTBL.Mirrored = gbRTL
        End If
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmSPL_load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call disableAllToolBarButtons(Me.DI5_ToolBar1)
        ' Finish starts disabled here; nothing else in this form enables it.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        ApplyUserPreferences()
        'Upgrade the color.
        SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1)
        Me.MdiParent = AppGeneral.gfrmMain
        Me.Dock = DockStyle.Fill
        Me.FormBorderStyle = FormBorderStyle.None
    End Sub


    Private Sub frmSPL_CheckSpelling_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Cursor = Cursors.WaitCursor
        ' The spell check reruns when the table list changes (compared case-insensitively) or
        ' another step sets the start flag, and both are reset inside the block.
        If gsSPL_Tables.ToUpper <> msTables.ToUpper Or gbSPL_StartSpellCheck = True Then
            Call DisconnectFrmDatabase()
            Call connectTODatabase()
            msTables = gsSPL_Tables
            gbSPL_DatabaseChanged = False
            gbSPL_StartSpellCheck = False
            lvwTBL.Items.Clear()
            Dim oItem As ListViewItem
            Dim sTblName As String
            Dim TBLNames() As String
            Dim ii, i As Int32
            ' Split with no delimiter breaks on spaces, so "A B" yields A and B; blank entries
            ' from repeated spaces are skipped below.
            TBLNames = Split(msTables)
            For Each sTblName In TBLNames
                If sTblName.Trim.Length > 0 Then
                    Me.lvwTBL.Items.Add(sTblName)
                End If
            Next
            ' ItemCheck also fires for checks set from code, so the guard is lowered while all
            ' items are cleared.
            mbMakeReadonly = False
            For i = 0 To Me.lvwTBL.Items.Count - 1
                Me.lvwTBL.Items.Item(i).Checked = False
            Next
            mbMakeReadonly = True
            Call StartSpellChecking()
            ' The re-entry evaluates the condition again; with msTables updated and the flag
            ' cleared it only resets the cursor, unless either value changed during the check.
            Call Me.frmSPL_CheckSpelling_Activated(Me, Nothing)
        End If
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub frmSPL_CheckSpelling_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Leaves room for a vertical scroll bar plus 3 pixels so the single column does not cause
        ' horizontal scrolling.
        Me.lvwTBL.Columns(0).Width = (PnlMain.Width - SystemInformation.VerticalScrollBarWidth) - 3

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        Dim lvw As ListView
        Dim oItem As ListViewItem
        Dim RetValue As DI5_MessageBox.frmMessage.Msg_Buttons = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If (RetValue = DI5_MessageBox.frmMessage.Msg_Buttons.Yes) Then
            ' Closes this form's tab only after the user answers Yes.
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Opens whichever form comes before this one in garrSPLForms.
        AppGeneral.FindAndDisplayThisAppForm("SPL", GetNavigationForm(AppGeneral.garrSPLForms, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' The tab stays open if the user cancels the save dialog.
        If SaveFile() = True Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Compares names case-insensitively so choosing the current form does not reopen it.
        If Me.Name.ToLower <> sFormName.ToLower Then
            AppGeneral.FindAndDisplayThisAppForm("SPL", sFormName)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        ' The database is disconnected and reconnected even when the save is cancelled, which
        ' reloads the prefix and language.
        Call SaveFile()
        Call DisconnectFrmDatabase()
        Call connectTODatabase()

    End Sub


    Private Sub lvwTBL_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwTBL.ItemCheck
        If mbMakeReadonly = True Then
            ' Restores the old state so users cannot tick items; checks only reflect spell-check
            ' progress.
            e.NewValue = e.CurrentValue
        End If
    End Sub

    Sub ApplyUserPreferences()
        Call ApplyFont(Me)
        Dim oLanguageFile As Xml.XmlDocument

        ' Captions come from the language file; any failure is shown and the remaining captions
        ' are left unset.
        oLanguageFile = GetLanguageFile("")
        Try
            With uc_DI5_CaptionBar
                .diprop_CaptionLeft = GetLngStringValue(oLanguageFile, "SPL_STEP3")
                .diprop_CaptionRight = ""
            End With


            ' Set the Column Names for Template Tables list view
            Me.lvwTBL.Columns(0).Text = GetLngStringValue(oLanguageFile, "SPL_TABLES")

            With uc_DI5_NavigationBar1
                .diprop_SetForms = garrSPLForms
                SetNavigationBarText(oLanguageFile, uc_DI5_NavigationBar1)
            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not oLanguageFile Is Nothing Then
                oLanguageFile = Nothing
            End If
        End Try
    End Sub

    Private Sub connectTODatabase()

        moDA_Queries = New DI5_DAQuery.Queries
        ' Opens the temporary Access file at msFilename as the shared source database used by the
        ' spell checker.
        goSPL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, msFilename, "<DB_PASSWORD>", "", "")
        Call GetLanguages()

    End Sub


    ''' <summary>
    ''' Safe to call when already disconnected; each object is released only if present.
    ''' </summary>
    Private Sub DisconnectFrmDatabase()
        If Not IsNothing(moDA_Queries) Then
            moDA_Queries = Nothing
        End If

        If Not IsNothing(goSPL_SrcDB) Then
            goSPL_SrcDB.Dispose()
            goSPL_SrcDB = Nothing
        End If
    End Sub

    Private Sub GetLanguages()

        Dim sSQL As String
        Dim dv As DataView

        Dim dr As DataRowView
        Dim dv2 As DataView

        Try
            sSQL = moDA_Queries.Import_Prefix()
            ' Reads the first column of the first row; an empty result throws and is reported by
            ' the Catch.
            msTablePrefix = goSPL_SrcDB.ExecuteDataset(sSQL).Tables(0).Rows(0).Item(0)
            moDA_Queries.TablePrefix = msTablePrefix
            ' The query object keeps the bare prefix while msTablePrefix gets an underscore, so
            ' "ABC" becomes "ABC_".
            msTablePrefix = msTablePrefix & "_"

            sSQL = moDA_Queries.GetDefaultLanguages("", False)
            dv = goSPL_SrcDB.ExecuteDataset(sSQL).Tables(0).DefaultView
            ' The database's default language is used unless the loop finds a default language
            ' whose code equals the application language.
            moDA_Queries.Language = goSPL_SrcDB.ExecuteScalar(moDA_Queries.Validate_FindDefaultLngCode(msTablePrefix)).ToString

            For Each dr In dv
                If dr("Language_Code").ToString = gsAppLngCode Then
                    moDA_Queries.Language = dr("Language_Code").ToString
                    Exit For
                End If
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If dv IsNot Nothing Then
                dv.Dispose()
            End If
            dv = Nothing
        End Try

    End Sub


    Private Sub CheckSpellings(ByVal sTblNames As String)
        Try
            ' An existing Word application object is reused; otherwise a new one is created.
            If IsNothing(moWord) Then
                moWord = New Word.ApplicationClass
            End If

            oSpellChecker = New WordSpellChecker(goSPL_SrcDB, moWord, moDA_Queries)
            ' After this returns the checker is disposed and moWord cleared, so the next run
            ' creates a fresh Word application object.
            oSpellChecker.StartSpellChecker(sTblNames)
            oSpellChecker.Dispose()
            moWord = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Function SaveFile() As Boolean
        Dim sSaveFileName As String
        Dim sFileNameAtorAbove As String
        Dim FileCount As Int32
        Dim sPath As String
        Dim sFileName As String
        Dim SFD As New System.Windows.Forms.SaveFileDialog
        Dim sNewFileName As String = ""

        With SFD
            .DefaultExt = ".mdb"
            ' The dialog starts at the template's folder and name and offers only the template's
            ' own type, mdb or tpl.
            .InitialDirectory = System.IO.Path.GetDirectoryName(gsSPL_TemplateFile)
            .FileName = System.IO.Path.GetFileName(gsSPL_TemplateFile)

            If System.IO.Path.GetExtension(gsSPL_TemplateFile).ToUpper = ".MDB" Then
                .Filter = "Microsoft Access(*.mdb)|*.mdb"
                .DefaultExt = ".mdb"
            Else
                .Filter = "Microsoft Template(*.tpl)|*.tpl"
                .DefaultExt = ".tpl"
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Only the base name is passed through MakeValidFileName; the folder and extension
                ' are kept as chosen.
                sNewFileName = System.IO.Path.GetDirectoryName(SFD.FileName) & "/" & MakeValidFileName(System.IO.Path.GetFileNameWithoutExtension(SFD.FileName)) & System.IO.Path.GetExtension(SFD.FileName)

                ' The connection is closed before the temporary file is copied.
                Call DisconnectFrmDatabase()

                If System.IO.File.Exists(sNewFileName) Then
                    ' An existing target is deleted first because File.Copy without overwrite
                    ' fails when the file exists.
                    System.IO.File.Delete(sNewFileName)
                End If
                System.IO.File.Copy(msFilename, sNewFileName)
                Return True
            Else
                Return False
            End If
        End With
    End Function

    Private Sub StartSpellChecking()

        Dim lvwItem As ListViewItem
        Dim sSelectedTables As String = ""

        Dim i As Int32
        ' Every listed table is included, checked or not, joined by commas, e.g. A and B give
        ' "A,B".
        For i = 0 To lvwTBL.Items.Count - 1
            If sSelectedTables.Length = 0 Then
                sSelectedTables = lvwTBL.Items(i).Text
            Else
                sSelectedTables = sSelectedTables & "," & lvwTBL.Items(i).Text
            End If
        Next

        If sSelectedTables.Length > 0 Then
            Call CheckSpellings(sSelectedTables)
        End If
    End Sub

    Private Sub oSpellChecker_WordSpellChecker_CheckCompleted(ByVal sTableName As String) Handles oSpellChecker.WordSpellChecker_CheckCompleted
        Dim lvwItem As ListViewItem

        ' Exact, non-prefix match on item text; a name not in the list leaves lvwItem Nothing.
        lvwItem = lvwTBL.FindItemWithText(sTableName, False, 0, False)
        mbMakeReadonly = False
        lvwItem.Checked = True
        mbMakeReadonly = True
        lvwItem = Nothing
    End Sub

    Private Sub oSpellChecker_setTableName(ByVal sTableName As String) Handles oSpellChecker.WordSpellChecker_setTableName
        Dim lvwItem As ListViewItem
        ' Highlights the table the checker is currently working on.
        lvwItem = lvwTBL.FindItemWithText(sTableName, False, 0, False)
        lvwItem.Selected = True
        lvwItem = Nothing
    End Sub

    Private Sub oSpellChecker_WordSpellChecker_skipTable(ByVal sTableName As String) Handles oSpellChecker.WordSpellChecker_skipTable
        Dim lvwItem As ListViewItem

        ' A skipped table is unticked and deselected, with the guard lowered so the change sticks.
        lvwItem = lvwTBL.FindItemWithText(sTableName, False, 0, False)
        mbMakeReadonly = False
        lvwItem.Checked = False
        lvwItem.Selected = False
        mbMakeReadonly = True
        lvwItem = Nothing
    End Sub
End Class
