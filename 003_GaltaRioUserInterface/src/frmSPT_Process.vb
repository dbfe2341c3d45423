' Splits one Access database into smaller copies as the last step of a multi-step form sequence:
' either a single copy that keeps every selected item, or one copy per selected item. When the
' form becomes active with a new selection, splitDatabase copies the source file for each output,
' and deleteReocrdsFrmDatabase opens each copy and sends it to one of three pruning routines
' chosen by the selected table. Each routine first cuts the chosen dimension, then collects id
' lists from what remains and passes them to deletes on related tables. Those helpers share the
' open copy in goSPT_SrcDB, the query builder in moDA_SrcQueries and the SQL buffer mSqlstring, so
' they only work while deleteReocrdsFrmDatabase holds them. Each copy is then compacted, and
' Finish writes an HTML log before it resets the shared split state and closes the tab.
Imports DI5_DAQuery
Imports DI5_DB

''' <summary>
''' Final split form. It reads its inputs from the gsSPT_* and gbSPT_* globals that earlier forms in
''' garrSPTForms fill in, and keeps per-run state in the fields below.
''' </summary>
Public Class frmSPT_Process
    Inherits RTLForm
#Region "Variable Declaration"
    ''' <summary>
    ''' Query builder for the database copy being pruned. deleteReocrdsFrmDatabase creates it and
    ''' releases it again, so the helpers that use it only work inside that call.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Table prefix of the current copy with its last character removed. The per-language Queries
    ''' objects built by the delete helpers are given this value.
    ''' </summary>
    Private msTablePrefix As String
    ''' <summary>
    ''' Language code of the current copy with its first character removed, set in
    ''' deleteReocrdsFrmDatabase from the user's default language.
    ''' </summary>
    Private msLngCode As String
    ''' <summary>
    ''' Shared SQL buffer. Every helper overwrites it before executing, so its value only means
    ''' something right after it is set.
    ''' </summary>
    Private mSqlstring As String
    Private msSaveFldr As String
    ''' <summary>
    ''' Selection string seen at the last split. Activated compares gsSPT_SelectedValues against it,
    ''' so returning to the form with the same selection does not split again.
    ''' </summary>
    Private msLastSelectedValue As String
    ''' <summary>
    ''' Names of the databases created in this run, joined with msDelimiter. Compaction and the HTML
    ''' log both read this list.
    ''' </summary>
    Private msExcelFiles As String = ""
    ''' <summary>
    ''' Same separator that splitDatabase uses, as a literal, to break gsSPT_SelectedValues into
    ''' entries.
    ''' </summary>
    Private msDelimiter As String = "{[~]}"
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Every layout container is mirrored for right-to-left languages when gbRTL is set. The
        ' toolbar and the bars below get the same flag through their own properties.
        pnlMain.Mirrored = gbRTL
        Pnl1.Mirrored = gbRTL
        lstFile.Mirrored = gbRTL
        If gbRTL Then
            txtdBx_Address.RightToLeft = Windows.Forms.RightToLeft.Yes
        End If
        DI5_ToolBar1.diprop_RTL = gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        uc_DI5_CaptionBar.diprop_RTL = gbRTL
    End Sub

#Region "Form Events"
    ''' <summary>
    ''' Disables the toolbar buttons this step has no use for, and clears the remembered selection
    ''' so the first activation with any selection counts as new.
    ''' </summary>
    Private Sub frmSPT_Process_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnableDisableToolBar()
        msLastSelectedValue = ""
    End Sub
    ''' <summary>
    ''' Runs on every activation, including each time the user returns from another tab. It
    ''' reapplies preferences, reloads the save folder from gsSPT_SaveFldrPath, and starts a split
    ''' only when there is work to do.
    ''' </summary>
    Private Sub frmSPT_Process_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Refresh()
        ApplyUserPreferences()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.Refresh()

        txtdBx_Address.Text = gsSPT_SaveFldrPath
        msSaveFldr = txtdBx_Address.Text
        col_location.Text = msSaveFldr
        ' Leaves early only when there is no selection and no split was requested. Because this
        ' uses And, both sides are always evaluated.
        If gsSPT_SelectedValues Is Nothing And gbSPT_StartSplitProcess = False Then
            Exit Sub
        End If


        ' A selection that differs from the last one processed forces a new split, even if the
        ' flag was already cleared.
        If msLastSelectedValue <> gsSPT_SelectedValues Then
            gbSPT_StartSplitProcess = True
            msLastSelectedValue = gsSPT_SelectedValues
        End If

        If gbSPT_StartSplitProcess Then

            ' Clears the list of produced files and resets the log's file list, so one run's
            ' results are never mixed with the previous run's.
            lstFile.Items.Clear()
            txtdBx_Address.Text = gsSPT_SaveFldrPath
            col_location.Text = msSaveFldr

            Me.Refresh()
            msExcelFiles = ""
            ' Takes the second space-separated field of the current date-time text, which is the
            ' time part under cultures that write the date first. CreateLog prints it as the start
            ' time.
            gsSPT_StartTime = DateTime.Now.ToString().Split(" "c)(1)

            ' With no save folder, falls back to the first recent-template entry from pref.xml. If
            ' that is empty too, no split takes place.
            If txtdBx_Address.Text.Length = 0 Then
                txtdBx_Address.Text = getFirstMRUElement()
                msSaveFldr = txtdBx_Address.Text
                If txtdBx_Address.Text.Length = 0 Then
                    Exit Sub
                End If
            End If

            ' The whole split runs inside this event handler on the UI thread. The screen only
            ' updates through the explicit Refresh calls and progress bar writes made along the
            ' way.
            splitDatabase()

            ' Cleared only after splitDatabase returns. Later activations with the same selection
            ' then pass through without splitting.
            gbSPT_StartSplitProcess = False

        End If
    End Sub
#End Region

#Region "Nav Bar Events"
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' GetNavigationForm looks up the form after this one in garrSPTForms, and
        ' FindAndDisplayThisAppForm shows it under the "SPT" group.
        FindAndDisplayThisAppForm("SPT", GetNavigationForm(garrSPTForms, Me.Name, "NEXT"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Closes the current tab only after a Yes answer. Unlike Finish, it neither writes a log
        ' nor resets the SPT state.
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("SPT", GetNavigationForm(garrSPTForms, Me.Name, "PREV"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Order matters. displayFolder writes the log, which reads goDBConnection_SPT, and then
        ' disposes that connection. Init_SPT_Objects resets the split globals before the tab is
        ' removed.
        displayFolder()
        Init_SPT_Objects()
        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("SPT", sFormName)
    End Sub
#End Region

#Region "Apply User Preferences"
    ''' <summary>
    ''' Applies font and language texts each time the form activates. The caption uses the
    ''' SPT_STEP_4 key, and the column header and tooltip use LOCATION and BROWSE.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim oLanguage As System.Xml.XmlDocument = GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLanguage, "SPT_STEP_4")
        SetToolBarText(oLanguage, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = garrSPTForms
        SetNavigationBarText(oLanguage, uc_DI5_NavigationBar1)
        col_location.Text = GetLngStringValue(oLanguage, "LOCATION")
        col_location.Width = lstFile.Width
        btnopen.Width = 25
        btnopen.Height = 21
        ' Static keeps one ToolTip per form instance across activations, so repeated calls
        ' reassign the text instead of creating a new ToolTip each time.
        Static tltp As New System.Windows.Forms.ToolTip
        With tltp
            .SetToolTip(btnopen, GetLngStringValue(oLanguage, "BROWSE"))
        End With
        ' Stretches the address box up to 3 pixels short of the browse button, then anchors it
        ' left and right so it keeps growing with the form.
        txtdBx_Address.Width = btnopen.Left - txtdBx_Address.Left - 3
        txtdBx_Address.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        oLanguage = Nothing
    End Sub
#End Region

#Region "Other Control Events"
    Private Sub txtdBx_Address_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtdBx_Address.KeyPress
        ' Swallows every typed character, so the folder can only change through the browse button
        ' or the shared globals.
        e.Handled = True
    End Sub
    Private Sub Pnl2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pnl2.Resize
        ' Keeps the location column header as wide as its panel.
        col_location.Width = Pnl2.Width
    End Sub
    Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
        With gfrmMain.FldrBrwDlg
            ' Opens the folder dialog at the default spreadsheets folder, with the last selected
            ' path passed in as the fallback.
            .SelectedPath = GetDefaultFolders(DefaultFolders.SPREADSHEETS, .SelectedPath)
            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                msSaveFldr = .SelectedPath
                txtdBx_Address.Text = msSaveFldr
            Else
                ' Cancelling does not keep the previous folder; it resets the save folder to
                ' gsSPT_DbFldrPath.
                msSaveFldr = gsSPT_DbFldrPath
                txtdBx_Address.Text = msSaveFldr
            End If
        End With
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Finish-time cleanup. It writes and opens the log when a save folder is set, then drops the
    ''' user selections, the shared connection, the database location flag and the data view.
    ''' </summary>
    Private Sub displayFolder()
        ' Turns a missing folder into an empty string so the length test below cannot fail on
        ' Nothing.
        If IsNothing(msSaveFldr) Then
            msSaveFldr = ""
        End If

        If msSaveFldr.Length > 0 Then
            ' Must run before the connection is disposed below, because CreateLog reads the source
            ' database name from goDBConnection_SPT.
            CreateLog()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        ' Replaces the selections with a fresh object so the next split run starts from defaults.
        goUserSelection_SPT = New Userinterface.Queries.UserSelections
        If goDBConnection_SPT IsNot Nothing Then
            goDBConnection_SPT.Dispose()
            goDBConnection_SPT = Nothing
        End If

        GaltaRio.UserInterface.DE_Module.geDBLocation = GaltaRio.UserInterface.DE_Module.DBLocation.NONE
        If (goDataView_SPT IsNot Nothing) Then
            goDataView_SPT = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Produces the output databases, prunes each one, then compacts them, reporting progress on a
    ''' bar ranging from 0 to 27. Errors are shown per file and the loop moves on, and the function
    ''' returns True in every case.
    ''' </summary>
    Private Function splitDatabase() As Boolean
        Dim index As Integer
        Dim sNewDBfileName As String
        Dim sSelectedids As String = ""
        Dim exp As Exception
        Dim arrExcelFile() As String

        Me.Cursor = Cursors.WaitCursor
        SetProgressbar(0, 27)

        ' A selection of zero or one character produces no output; only the cursor and progress
        ' bar are reset below.
        If gsSPT_SelectedValues.Length > 1 Then
            Dim sSepArateByField As String = ""

            ' Every output name starts with the source file's name, without its extension, made
            ' valid for a file name and followed by "_".
            sSepArateByField = GaltaRio.UserInterface.DE_Module.MakeValidFileName(System.IO.Path.GetFileNameWithoutExtension(gsSPT_LastselectedPath)) & "_"

            '--split the selection 
            arrExcelFile = Split(gsSPT_SelectedValues, "{[~]}")
            ' The selection alternates between a name and an id. For example
            ' "Male{[~]}3{[~]}Female{[~]}4" becomes {"Male","3","Female","4"}. The kept-id list
            ' starts at "0" so it is never empty.
            sSelectedids = "0"
            ' False means one database holding all selected ids. True means one database for each
            ' name and id pair.
            If gbSPT_SeparateDatabase = False Then

                ' The index is also bumped inside the body, so each pass skips the name and takes
                ' the id after it. With the example above, sSelectedids becomes "0,3,4".
                For index = 0 To arrExcelFile.Length - 1
                    index = index + 1
                    sSelectedids = sSelectedids & "," & arrExcelFile(index)
                Next

                Try
                    sNewDBfileName = GaltaRio.UserInterface.DE_Module.MakeValidFileName(arrExcelFile(0)) & ".mdb"
                    ' The single output is named from the source file and the last selected tab,
                    ' not from any selected name.
                    sNewDBfileName = sSepArateByField & gsSPT_lastTabSelected & ".mdb"
                    If sNewDBfileName.Length > 245 Then
                        sNewDBfileName = Mid(sNewDBfileName, 0, 244)
                    End If

                    ' Paths are joined with "/", which the Windows file APIs used below accept as
                    ' a separator.
                    sNewDBfileName = msSaveFldr & "/" & sNewDBfileName
                    ' In this mode the full path is stored. compactDB reduces it back to a bare
                    ' name, so either form is handled.
                    If msExcelFiles.Length > 0 Then
                        msExcelFiles = msExcelFiles & msDelimiter & sNewDBfileName
                    Else
                        msExcelFiles = sNewDBfileName
                    End If


                    ' Copies the whole source first; deleteReocrdsFrmDatabase then removes from
                    ' the copy everything outside the kept ids.
                    copy_file(sNewDBfileName)
                    goStatusBar.progressBar.Value = 1

                    deleteReocrdsFrmDatabase(sSelectedids, sNewDBfileName)
                    goStatusBar.progressBar.Value = 21

                Catch exp
                    ShowErrorMessage(exp)
                End Try
            Else
                For index = 0 To arrExcelFile.Length - 1
                    Try
                        If index = 0 Then
                            sNewDBfileName = GaltaRio.UserInterface.DE_Module.MakeValidFileName(arrExcelFile(index)) & ".mdb"
                        Else
                            sNewDBfileName = GaltaRio.UserInterface.DE_Module.MakeValidFileName(arrExcelFile(index)) & ".mdb"
                        End If
                        ' Prefixes the source file name so outputs from different sources in one
                        ' folder do not collide.
                        sNewDBfileName = sSepArateByField & sNewDBfileName
                        If sNewDBfileName.Length > 245 Then
                            sNewDBfileName = Mid(sNewDBfileName, 0, 244)
                        End If

                        ' Here only the file name is stored, before the folder is added. CreateLog
                        ' and compactDB both reduce entries to the file name anyway.
                        If msExcelFiles.Length > 0 Then
                            msExcelFiles = msExcelFiles & msDelimiter & sNewDBfileName
                        Else
                            msExcelFiles = sNewDBfileName
                        End If

                        sNewDBfileName = msSaveFldr & "/" & sNewDBfileName
                        copy_file(sNewDBfileName)
                        goStatusBar.progressBar.Value = 1
                        index = index + 1
                        ' Each file keeps exactly one id, passed on its own without the leading
                        ' "0".
                        sSelectedids = arrExcelFile(index)
                        deleteReocrdsFrmDatabase(sSelectedids, sNewDBfileName)
                        goStatusBar.progressBar.Value = 21

                    Catch exp
                        ShowErrorMessage(exp)
                    End Try
                Next
            End If
            goStatusBar.progressBar.Value = 22
            Dim arrmsExcelFiles() As String
            ' Rebuilds the list of created files from msExcelFiles. Compaction needs the names
            ' because they are not kept anywhere else.
            arrmsExcelFiles = Split(msExcelFiles, msDelimiter)
            If gbSPT_SeparateDatabase = False Then
                ' The combined mode creates only one file, so only the first entry is compacted.
                compactDB(arrmsExcelFiles(0))
            Else
                For index = 0 To arrmsExcelFiles.Length - 1
                    compactDB(arrmsExcelFiles(index))
                Next
            End If
        End If

        goStatusBar.progressBar.Value = 24
        goStatusBar.progressBar.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.Default

        Return True

    End Function
    ''' <summary>
    ''' Compacts one output in place. It accepts a bare name or a full path, because it always
    ''' rebuilds the path as msSaveFldr plus the valid file name plus ".mdb".
    ''' </summary>
    Private Sub compactDB(ByVal srcFilename As String)
        Try
            srcFilename = System.IO.Path.GetFileNameWithoutExtension(srcFilename)
            Dim temp_File As String = GaltaRio.UserInterface.DE_Module.MakeValidFileName(srcFilename) & "_temp.mdb"
            temp_File = msSaveFldr & "/" & temp_File
            srcFilename = GaltaRio.UserInterface.DE_Module.MakeValidFileName(srcFilename) & ".mdb"
            srcFilename = msSaveFldr & "/" & srcFilename

            ' Removes a _temp file left over from an earlier run, because File.Move fails when the
            ' target already exists.
            If System.IO.File.Exists(temp_File) Then
                System.IO.File.Delete(temp_File)
            End If
            ' The copy is moved aside and then compacted back under its own name, because the
            ' compacted output needs a path that is not in use. CompactDataBase shows its own
            ' error and returns False, and the _temp file is deleted either way.
            System.IO.File.Move(srcFilename, temp_File)
            CompactDataBase(temp_File, srcFilename)
            System.IO.File.Delete(temp_File)
        Catch exp As Exception
            ShowErrorMessage(exp)
        End Try
    End Sub
    Private Sub displayCopiedFileName(ByVal sNewDBfileName As String)
        ' Only the file name is listed; the folder is shown separately in the column header. The
        ' refreshes make each entry appear while the split is still running.
        lstFile.Items.Add(System.IO.Path.GetFileName(sNewDBfileName))
        lstFile.Refresh()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Replaces any earlier file of the same name with a fresh copy of the source database at
    ''' gsSPT_DbFldrPath. Errors are shown but not rethrown, so the caller continues with whatever
    ''' is at the path.
    ''' </summary>
    Private Sub copy_file(ByVal sNewDBfileName As String)
        Try
            If System.IO.File.Exists(sNewDBfileName) Then
                ' Clears read-only and similar attributes first, because File.Delete refuses a
                ' read-only file.
                System.IO.File.SetAttributes(sNewDBfileName, IO.FileAttributes.Normal)
                System.IO.File.Delete(sNewDBfileName)
            End If
            System.IO.File.Copy(gsSPT_DbFldrPath, sNewDBfileName)
            ' The copy inherits the source's attributes, so they are reset to Normal to keep it
            ' writable for the deletes that follow.
            System.IO.File.SetAttributes(sNewDBfileName, IO.FileAttributes.Normal)
        Catch exp As Exception
            ShowErrorMessage(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Opens one copied database and prunes it down to the selected ids. It sets up the shared
    ''' goSPT_SrcDB and moDA_SrcQueries, which every find and delete helper below relies on, and
    ''' tears them down in Finally.
    ''' </summary>
    Private Sub deleteReocrdsFrmDatabase(ByVal selected_NID As String, ByVal sNewdbFileName As String)
        Dim srcData As System.Data.DataView
        Try
            goStatusBar.progressBar.Value = 2

            msTablePrefix = goUserSelection_SPT.DataPrefix
            msLngCode = goUserSelection_SPT.DefaultLanguage

            goSPT_SrcDB = New DI5_DB.DataBase(DBServerType.MsAccess, sNewdbFileName, "DB_PASSWORD_PLACEHOLDER", "", "")

            moDA_SrcQueries = New DI5_DAQuery.Queries

            ' Drops the prefix's last character and the language's first. For example, a prefix
            ' "UT_" becomes "UT" and a language "_en" becomes "en", the forms the query builder is
            ' given.
            msTablePrefix = msTablePrefix.Substring(0, msTablePrefix.Length - 1)
            msLngCode = msLngCode.Substring(1)

            moDA_SrcQueries.TablePrefix = msTablePrefix
            moDA_SrcQueries.Language = msLngCode


            ' Records the new file name inside the copy itself. Quotes are stripped from the path
            ' before its file name is taken.
            mSqlstring = moDA_SrcQueries.SPT_Insert_newDBName(System.IO.Path.GetFileName(RemoveQuotes(sNewdbFileName)))
            goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

            ' The area level is fetched from the first copy only and kept in the shared
            ' giSPT_Area_Level, so later copies in the same run reuse that value.
            If (giSPT_Area_Level = 0) Then
                mSqlstring = moDA_SrcQueries.Get_AreaMaxLevel()
                giSPT_Area_Level = goSPT_SrcDB.ExecuteScalar(mSqlstring)
            End If

            ' These two tests are case-sensitive. Every other table name, in any case, goes to the
            ' indicator, unit, subgroup and classification routine, which lowercases the name
            ' itself.
            If gsSPT_TableSelected = "Time_Period" Then
                split_onBasis_TimePeriod(selected_NID)
            ElseIf gsSPT_TableSelected = "Area" Then
                split_onBasis_Area(selected_NID)
            Else
                split_For_Indicator_Unit_SubgroupVal(selected_NID)
            End If

            goStatusBar.progressBar.Value = 19
            ' Lists the file only after pruning is done. A failure earlier in this method skips
            ' the listing.
            displayCopiedFileName(sNewdbFileName)

        Catch exp As Exception
            ShowErrorMessage(exp)
        Finally
            ' Runs even after a failure, so each copy's connection is closed before the next copy
            ' or compaction touches the file.
            goSPT_SrcDB.Dispose()
            moDA_SrcQueries = Nothing
            srcData = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reads the IUS rows of the current copy and appends column 0 to the IUS list, column 1 to the
    ''' indicator list, column 2 to the unit list and column 3 to the subgroup value list. Null
    ''' cells are skipped. For example, a row (12, 3, 4, 9) appends ",12", ",3", ",4" and ",9".
    ''' </summary>
    Private Sub findAllNID_frmIUS(ByRef sIUSNID As String, ByRef sIndicator_NId As String, ByRef sUnit_NId As String, ByRef sSubgroup_Val_NId As String)
        Dim dvIUSData As System.Data.DataView
        Dim drIUSdata As System.Data.DataRowView
        Dim exp As Exception
        mSqlstring = ""
        Try
            mSqlstring = moDA_SrcQueries.SPT_GetIUSTable(-1)
            dvIUSData = goSPT_SrcDB.ExtractDataView(mSqlstring)
            ' Each list grows as ",id". Callers seed it with "0", so the result such as "0,12,15"
            ' stays a valid comma list even when no rows come back.
            For Each drIUSdata In dvIUSData
                If IsDBNull(drIUSdata(0)) = False Then
                    sIUSNID = sIUSNID & "," & drIUSdata(0)
                End If
                If IsDBNull(drIUSdata(1)) = False Then
                    sIndicator_NId = sIndicator_NId & "," & drIUSdata(1)
                End If
                If IsDBNull(drIUSdata(2)) = False Then
                    sUnit_NId = sUnit_NId & "," & drIUSdata(2)
                End If
                If IsDBNull(drIUSdata(3)) = False Then
                    sSubgroup_Val_NId = sSubgroup_Val_NId & "," & drIUSdata(3)
                End If

            Next
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvIUSData = Nothing
        End Try
    End Sub
    Private Sub find_SubgroupNIDs_FrmSubgroupVals(ByRef sSubgroup_NId As String)
        Dim dvSubgroup_Val As System.Data.DataView
        Dim drSubgroup_Val As System.Data.DataRowView
        Dim sSqlstring As String
        Try
            If Not (dvSubgroup_Val Is Nothing) Then
                dvSubgroup_Val = Nothing
            End If
            sSqlstring = moDA_SrcQueries.SPT_GetAge_SubgroupValsTable()

            dvSubgroup_Val = goSPT_SrcDB.ExtractDataView(sSqlstring)

            For Each drSubgroup_Val In dvSubgroup_Val
                If IsDBNull(drSubgroup_Val(0)) = False Then
                    sSubgroup_NId = sSubgroup_NId & "," & drSubgroup_Val(0)
                End If
            Next

            If Not (dvSubgroup_Val Is Nothing) Then
                dvSubgroup_Val = Nothing
            End If
            sSqlstring = moDA_SrcQueries.SPT_GetSex_SubgroupValsTable()

            dvSubgroup_Val = goSPT_SrcDB.ExtractDataView(sSqlstring)

            For Each drSubgroup_Val In dvSubgroup_Val
                If IsDBNull(drSubgroup_Val(0)) = False Then
                    sSubgroup_NId = sSubgroup_NId & "," & drSubgroup_Val(0)
                End If
            Next

            If Not (dvSubgroup_Val Is Nothing) Then
                dvSubgroup_Val = Nothing
            End If
            sSqlstring = moDA_SrcQueries.SPT_GetLocation_SubgroupValsTable()

            dvSubgroup_Val = goSPT_SrcDB.ExtractDataView(sSqlstring)

            For Each drSubgroup_Val In dvSubgroup_Val
                If IsDBNull(drSubgroup_Val(0)) = False Then
                    sSubgroup_NId = sSubgroup_NId & "," & drSubgroup_Val(0)
                End If
            Next

            If Not (dvSubgroup_Val Is Nothing) Then
                dvSubgroup_Val = Nothing
            End If
            sSqlstring = moDA_SrcQueries.SPT_GetSex_SubgroupValsTable()

            dvSubgroup_Val = goSPT_SrcDB.ExtractDataView(sSqlstring)

            For Each drSubgroup_Val In dvSubgroup_Val
                If IsDBNull(drSubgroup_Val(0)) = False Then
                    sSubgroup_NId = sSubgroup_NId & "," & drSubgroup_Val(0)
                End If
            Next
        Catch exp As Exception
            ShowErrorMessage(exp)
        Finally
            dvSubgroup_Val = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends the footnote ids still used by the remaining data rows to the caller's list,
    ''' skipping nulls.
    ''' </summary>
    Private Sub find_FootnoteNId_FrmData(ByRef sFootnote_NId As String)
        Dim dvFootnoteNID As System.Data.DataView
        Dim drFootnoteNID As System.Data.DataRowView
        Dim exp As Exception
        Dim sSqlstring As String
        Try
            If Not (dvFootnoteNID Is Nothing) Then
                dvFootnoteNID = Nothing
            End If
            sSqlstring = moDA_SrcQueries.SPT_GetFootnoteNID_DataTable()

            dvFootnoteNID = goSPT_SrcDB.ExtractDataView(sSqlstring)
            For Each drFootnoteNID In dvFootnoteNID
                If IsDBNull(drFootnoteNID(0)) = False Then
                    sFootnote_NId = sFootnote_NId & "," & drFootnoteNID(0)
                End If
            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvFootnoteNID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends the time period ids still referenced by data rows. Because it writes the shared
    ''' mSqlstring, it must not be called while another helper still needs that text.
    ''' </summary>
    Private Sub findTimePeriodNID_FrmData(ByRef sTimePeriod_NId As String)
        Dim dvTimePeriodNID As System.Data.DataView
        Dim drTimePeriodNID As System.Data.DataRowView
        Dim exp As Exception

        Try
            If Not (dvTimePeriodNID Is Nothing) Then
                dvTimePeriodNID = Nothing
            End If
            mSqlstring = moDA_SrcQueries.SPT_GetTimePeriodNID_DataTable()
            dvTimePeriodNID = goSPT_SrcDB.ExtractDataView(mSqlstring)
            For Each drTimePeriodNID In dvTimePeriodNID
                If IsDBNull(drTimePeriodNID(0)) = False Then
                    sTimePeriod_NId = sTimePeriod_NId & "," & drTimePeriodNID(0)
                End If
            Next
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvTimePeriodNID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends the area ids still referenced by data rows. findAllArea_NId then widens the list
    ''' with their ancestors.
    ''' </summary>
    Private Sub findArea_NId_FrmData(ByRef sArea_NId As String)
        Dim dvArea_NID As System.Data.DataView
        Dim drArea_NID As System.Data.DataRowView
        Dim exp As Exception

        Try
            If Not (dvArea_NID Is Nothing) Then
                dvArea_NID = Nothing
            End If
            mSqlstring = moDA_SrcQueries.SPT_GetAreaNID_DataTable()
            dvArea_NID = goSPT_SrcDB.ExtractDataView(mSqlstring)
            For Each drArea_NID In dvArea_NID
                If IsDBNull(drArea_NID(0)) = False Then
                    sArea_NId = sArea_NId & "," & drArea_NID(0)
                End If
            Next
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvArea_NID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends the IUS ids found in the data table. The split routines pass the result to
    ''' deleteFrmIUS with the "IUSNId" type.
    ''' </summary>
    Private Sub findIUSNId_FrmData(ByRef sIUSNId As String)
        Dim dvIUSNID As System.Data.DataView
        Dim drIUSNID As System.Data.DataRowView
        Dim exp As Exception

        Try
            If Not (dvIUSNID Is Nothing) Then
                dvIUSNID = Nothing
            End If
            mSqlstring = moDA_SrcQueries.SPT_GetIUSNID_DataTable()
            dvIUSNID = goSPT_SrcDB.ExtractDataView(mSqlstring)
            For Each drIUSNID In dvIUSNID
                If IsDBNull(drIUSNID(0)) = False Then
                    sIUSNId = sIUSNId & "," & drIUSNID(0)
                End If
            Next
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvIUSNID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Sends the current list to the query and appends the ids it returns to the same ByRef string,
    ''' so the caller receives its input followed by the new ids.
    ''' </summary>
    Private Sub findParentICNID_SRType_IndicatorClassification(ByRef sIC_NID As String)
        Dim dvIC_NID As System.Data.DataView
        Dim drIC_NID As System.Data.DataRowView
        Dim exp As Exception

        Try
            If Not (dvIC_NID Is Nothing) Then
                dvIC_NID = Nothing
            End If
            mSqlstring = moDA_SrcQueries.SPT_GetParent_IC_NID_SR_TYPE_IndicatorClassifications(sIC_NID)
            dvIC_NID = goSPT_SrcDB.ExtractDataView(mSqlstring)
            For Each drIC_NID In dvIC_NID
                If IsDBNull(drIC_NID(0)) = False Then
                    sIC_NID = sIC_NID & "," & drIC_NID(0)
                End If
            Next
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvIC_NID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends classification ids from the classifications table. bFindSR_ICNID is passed straight
    ''' to the query: False in the plain classification split, True in the SR split.
    ''' </summary>
    Private Sub findIC_NID_FrmIndicatorClassifications(ByRef sIC_NId As String, Optional ByVal bFindSR_ICNID As Boolean = True)
        Dim dvIC_NID As System.Data.DataView
        Dim drIC_NID As System.Data.DataRowView
        Dim exp As Exception

        Try
            If Not (dvIC_NID Is Nothing) Then
                dvIC_NID = Nothing
            End If
            mSqlstring = moDA_SrcQueries.SPT_GetIC_NId_FrmIndicatorClassifications(bFindSR_ICNID)
            dvIC_NID = goSPT_SrcDB.ExtractDataView(mSqlstring)
            For Each drIC_NID In dvIC_NID
                If IsDBNull(drIC_NID(0)) = False Then
                    sIC_NId = sIC_NId & "," & drIC_NID(0)
                End If
            Next
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvIC_NID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends classification ids read from the data table. The callers then extend this list with
    ''' parent ids before deleting classifications.
    ''' </summary>
    Private Sub findIC_NID_FrmData(ByRef sIC_NId As String)
        Dim dvIC_NID As System.Data.DataView
        Dim drIC_NID As System.Data.DataRowView
        Dim exp As Exception

        Try
            If Not (dvIC_NID Is Nothing) Then
                dvIC_NID = Nothing
            End If
            mSqlstring = moDA_SrcQueries.SPT_GetICNID_DataTable()
            dvIC_NID = goSPT_SrcDB.ExtractDataView(mSqlstring)
            For Each drIC_NID In dvIC_NID
                If IsDBNull(drIC_NID(0)) = False Then
                    sIC_NId = sIC_NId & "," & drIC_NID(0)
                End If
            Next
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvIC_NID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends classification ids taken from the classification-to-IUS link table.
    ''' </summary>
    Private Sub findIC_NID_FrmIndicatorClassifications_IUS(ByRef sIC_NId As String)
        Dim dvIC_NID As System.Data.DataView
        Dim drIC_NID As System.Data.DataRowView
        Dim exp As Exception

        Try
            If Not (dvIC_NID Is Nothing) Then
                dvIC_NID = Nothing
            End If
            mSqlstring = moDA_SrcQueries.SPT_GetIC_NId_FrmIndicatorClassifications_IUS()
            dvIC_NID = goSPT_SrcDB.ExtractDataView(mSqlstring)
            For Each drIC_NID In dvIC_NID
                If IsDBNull(drIC_NID(0)) = False Then
                    sIC_NId = sIC_NId & "," & drIC_NID(0)
                End If
            Next
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvIC_NID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Appends IUS ids taken from the classification-to-IUS link table. After a classification
    ''' split, this decides which IUS rows the copy keeps.
    ''' </summary>
    Private Sub findIUSNID_FrmIndicatorClassifications_IUS(ByRef sIUSNId As String)
        Dim dvIC_NID As System.Data.DataView
        Dim drIC_NID As System.Data.DataRowView
        Dim exp As Exception

        Try
            If Not (dvIC_NID Is Nothing) Then
                dvIC_NID = Nothing
            End If
            mSqlstring = moDA_SrcQueries.SPT_GetIUSNId_FrmIndicatorClassifications_IUS()
            dvIC_NID = goSPT_SrcDB.ExtractDataView(mSqlstring)
            For Each drIC_NID In dvIC_NID
                If IsDBNull(drIC_NID(0)) = False Then
                    sIUSNId = sIUSNId & "," & drIC_NID(0)
                End If
            Next
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dvIC_NID = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs a single data delete tied to area level. Its Queries object carries the current prefix
    ''' and language, so the shared moDA_SrcQueries keeps its own settings.
    ''' </summary>
    Private Sub deleteFrmData_BasisOn_AreaLevel()
        Dim DA_DestQueries As DI5_DAQuery.Queries
        Dim exp As Exception
        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix
            DA_DestQueries.Language = msLngCode
            mSqlstring = DA_DestQueries.SPT_Deletedata_BasisOn_Arealevel()
            goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs the area-by-level delete once for each language returned by GetDefaultLanguages, so
    ''' every per-language area table in the copy is covered.
    ''' </summary>
    Private Sub deleteFrmArea_Area_Basis_AREA_LEVEL(ByVal sArea_Level As String)
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries
        Dim exp As Exception

        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            ' The language list is read from the copy itself, so each output handles whatever
            ' languages its source holds.
            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData

                ' Column 1 of each language row is the code set on the builder. A private Queries
                ' object is used so changing it here leaves moDA_SrcQueries on the default
                ' language.
                DA_DestQueries.Language = drData(1)
                mSqlstring = DA_DestQueries.SPT_DeleteArea_BasisOn_Arealevel(sArea_Level)
                goSPT_SrcDB.ExecuteNonQuery(mSqlstring)
            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Applies the same area-id list to every language's area table.
    ''' </summary>
    Private Sub deleteFrmArea(ByVal sArea_NId As String)
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries

        Dim exp As Exception

        Try
            DA_DestQueries = New DI5_DAQuery.Queries()
            DA_DestQueries.TablePrefix = msTablePrefix

            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData
                DA_DestQueries.Language = drData(1)
                mSqlstring = DA_DestQueries.SPT_DeleteArea(sArea_NId)
                goSPT_SrcDB.ExecuteNonQuery(mSqlstring)
            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Returns "0" followed by the selected areas and all of their ancestors, and optionally their
    ''' descendants. On a query failure it shows the error and returns whatever it had collected so
    ''' far.
    ''' </summary>
    Private Function findAllArea_NId(ByVal sSelectedAreaNID As String, Optional ByVal bfindchildAlso As Boolean = False) As String

        Dim dtNid As System.Data.DataTable
        Dim arrNid() As String
        Dim index As Integer
        Dim sSelectedAreaNIDretval As String = "0"
        Dim exp As Exception

        Try

            ' dtNid starts with one row of (area id, parent id) for each selected area. Ancestors
            ' found below are added to it.
            mSqlstring = moDA_SrcQueries.SPT_GetAreaID_AreaParentNID_Area(sSelectedAreaNID)
            dtNid = goSPT_SrcDB.ExecuteDataset(mSqlstring).Tables(0)

            ' Loads every area once, so climbing the parent chain uses a row filter instead of one
            ' query per step.
            mSqlstring = moDA_SrcQueries.SPT_GetAreaID_AreaParentNID_Area("")
            Dim dvrows As DataView = goSPT_SrcDB.ExtractDataView(mSqlstring)


            ' Only the parents of the original rows are walked. Rows added during the walk are
            ' reached through the chain itself, not by a second pass.
            ReDim arrNid(dtNid.Rows.Count - 1)
            For index = 0 To dtNid.Rows.Count - 1
                arrNid(index) = dtNid.Rows(index).Item(1)
            Next
            Dim varNextArea As String
            For index = 0 To arrNid.Length - 1
                varNextArea = arrNid(index)
                ' Climbs until the parent id is -1. For example, selecting 7 (parent 3), where 3
                ' has parent 1 and 1 has parent -1, adds (3,1) and (1,-1) and returns "0,7,3,1".
                Do While CDbl(varNextArea) <> -1

                    dvrows.RowFilter = ""
                    dvrows.RowFilter = "area_nid=" & varNextArea
                    ' Stops the climb when the parent id has no area row.
                    If dvrows.Count <= 0 Then
                        Exit Do
                    End If

                    ' Skips ancestors already in the table, so shared parents of several selected
                    ' areas appear only once.
                    Dim drow() As DataRow = dtNid.Select("area_nid=" & varNextArea)
                    If drow.Length = 0 Then
                        Dim drowNew As DataRow = dtNid.NewRow
                        drowNew(0) = dvrows.Item(0).Item("area_nid")
                        drowNew(1) = dvrows.Item(0).Item("area_parent_nid")
                        dtNid.Rows.Add(drowNew)
                    End If
                    drow = Nothing

                    varNextArea = dvrows.Item(0).Item("area_parent_nid")

                Loop
            Next

            For index = 0 To dtNid.Rows.Count - 1
                sSelectedAreaNIDretval &= "," & dtNid.Rows(index).Item(0)
            Next
            ' Only the area split asks for descendants. They are appended as a separate list,
            ' which may repeat ids and "0" entries.
            If bfindchildAlso Then
                sSelectedAreaNIDretval = sSelectedAreaNIDretval & "," & findAllChildArea_Nid(sSelectedAreaNID)
            End If
        Catch exp
            ShowErrorMessage(exp)
        Finally
            dtNid.Dispose()
            dtNid = Nothing
        End Try

        Return sSelectedAreaNIDretval

    End Function
    Private Function findAllChildArea_Nid(ByVal area_nid As String) As String

        ' Each call starts its own list, so ids gathered for an earlier selection are not
        ' returned again.
        Dim sSelectedAreaNIDretval As String = "0"
        Dim sSelectedAreaNID As String = "0"
        Dim dvData As System.Data.DataView
        Dim drData As System.Data.DataRowView

        Try
            ' Each call queries with the whole comma list passed in, so one query covers a full
            ' generation of the tree.
            mSqlstring = moDA_SrcQueries.SPT_GetAreaNID_Area(area_nid)
            dvData = goSPT_SrcDB.ExtractDataView(mSqlstring)
            If dvData.Count > 0 Then
                For Each drData In dvData
                    sSelectedAreaNID = sSelectedAreaNID & "," & drData(0)
                Next
                sSelectedAreaNIDretval = sSelectedAreaNIDretval & "," & sSelectedAreaNID
                ' Recurses with the whole generation just found to fetch the next one, and
                ' stops when a query returns no rows. Example: if 7 has children 8 and 9, and
                ' 12 is the only child of those, a call with 7 returns "0,0,8,9,0,0,12,0".
                sSelectedAreaNIDretval = sSelectedAreaNIDretval & "," & findAllChildArea_Nid(sSelectedAreaNID)
            End If
        Catch exp As Exception
            ShowErrorMessage(exp)
        Finally
            dvData = Nothing
        End Try

        Return sSelectedAreaNIDretval

    End Function
    ''' <summary>
    ''' Applies the indicator id list to the indicator table of every language found in the copy.
    ''' </summary>
    Private Sub deleteFrm_Indicator(ByVal sIndicator_Nid)
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries

        Dim exp As Exception

        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData

                DA_DestQueries.Language = drData(1)

                mSqlstring = DA_DestQueries.SPT_DeleteIndicator(sIndicator_Nid)
                goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Applies the unit id list to every language's unit table, one statement per language.
    ''' </summary>
    Private Sub deleteFrm_Unit(ByVal sUnit_NId As String)
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries

        Dim exp As Exception

        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix
            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData

                DA_DestQueries.Language = drData(1)
                mSqlstring = DA_DestQueries.SPT_DeleteUnit(sUnit_NId)

                goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Applies the subgroup value id list to every language's subgroup value table.
    ''' </summary>
    Private Sub deleteFrm_Subgroup_Val(ByVal sNId As String)
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries

        Dim exp As Exception

        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData

                DA_DestQueries.Language = drData(1)
                mSqlstring = DA_DestQueries.SPT_DeleteSubgroupVals(sNId)
                goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' bICNID is passed on with the list. The classification split sends classification ids with
    ''' True, while other paths send IUS ids with the default False.
    ''' </summary>
    Private Sub deleteFrm_IndicatorClassificationsIUS(ByVal sNID As String, Optional ByVal bICNID As Boolean = False)
        Dim exp As Exception
        Try
            mSqlstring = moDA_SrcQueries.SPT_DeleteIndicatorClassificationIUS(sNID, bICNID)
            goSPT_SrcDB.ExecuteNonQuery(mSqlstring)
        Catch exp
            ShowErrorMessage(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Callers pass an empty delCriteria with IUS ids, or the name of the column their list holds:
    ''' "TimePeriod_NID" for time periods and "Area_NId" for areas.
    ''' </summary>
    Private Sub deleteFrm_Data(ByVal sIUSNID As String, Optional ByVal delCriteria As String = "")
        Dim exp As Exception
        Try
            mSqlstring = moDA_SrcQueries.SPT_DeleteData(sIUSNID, delCriteria)
            goSPT_SrcDB.ExecuteNonQuery(mSqlstring)
        Catch exp
            ShowErrorMessage(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the subgroup id list to every language's subgroup table.
    ''' </summary>
    Private Sub deleteFrmSubgroup(ByVal sSubgroup_NId As String)
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries

        Dim exp As Exception

        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData

                DA_DestQueries.Language = drData(1)
                mSqlstring = DA_DestQueries.SPT_DeleteSubgroup(sSubgroup_NId)
                goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Applies the footnote id list, gathered from the remaining data, to every language's footnote
    ''' table.
    ''' </summary>
    Private Sub deleteFrmFootnote(ByVal sFootnote_NId As String)
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries

        Dim exp As Exception

        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData

                DA_DestQueries.Language = drData(1)
                mSqlstring = DA_DestQueries.SPT_DeleteFootnote(sFootnote_NId)
                goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Time periods have no per-language tables here, so one statement from the shared builder is
    ''' enough.
    ''' </summary>
    Private Sub deleteFrmTimePeriod(ByVal sTimePeriod_NId As String)
        Dim exp As Exception
        Try
            mSqlstring = moDA_SrcQueries.SPT_DeleteTimePeriodNId(sTimePeriod_NId)
            goSPT_SrcDB.ExecuteNonQuery(mSqlstring)
        Catch exp
            ShowErrorMessage(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Runs one delete on the area map table built by the shared builder, with no id list.
    ''' </summary>
    Private Sub deleteFrmArea_Map()
        Dim exp As Exception
        Try
            mSqlstring = moDA_SrcQueries.SPT_DeleteArea_Map()
            goSPT_SrcDB.ExecuteNonQuery(mSqlstring)
        Catch exp
            ShowErrorMessage(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the area level, passed as text, to every language's area level table.
    ''' </summary>
    Private Sub deleteFrmArea_Level(ByVal sArea_level As String)
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries

        Dim exp As Exception

        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData

                DA_DestQueries.Language = drData(1)

                mSqlstring = DA_DestQueries.SPT_DeleteArea_level(sArea_level)
                goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Applies the classification list to every language's classification table. The two flags are
    ''' passed straight to the query and decide whether child and source rows are included.
    ''' </summary>
    Private Sub deleteFrmIndicatorClassification(ByVal sIC_NID As String, Optional ByVal bDeleteChildAlso As Boolean = True, Optional ByVal bDeleteSource As Boolean = False)
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries

        Dim exp As Exception

        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData

                DA_DestQueries.Language = drData(1)
                mSqlstring = DA_DestQueries.SPT_Delete_IC_NId(sIC_NID, bDeleteChildAlso, bDeleteSource)
                goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' sID_Type tells the query which column the list belongs to. The callers use "indicator",
    ''' "unit", "subgroup_vals" and "IUSNId".
    ''' </summary>
    Private Sub deleteFrmIUS(ByVal sNID As String, ByVal sID_Type As String)
        Dim exp As Exception
        Try
            mSqlstring = moDA_SrcQueries.SPT_DeleteIUSSubGroup(sNID, sID_Type)
            goSPT_SrcDB.ExecuteNonQuery(mSqlstring)

        Catch exp
            ShowErrorMessage(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Gathers the feature type ids that the area map table still uses, then applies that list to
    ''' every language's feature type table.
    ''' </summary>
    Private Sub deleteRecordsFrmArea_Feature_Type()
        Dim sFeatureNID As String
        Dim exp As Exception
        Dim DA_DestQueries As DI5_DAQuery.Queries
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim sSqlstring As String
        Try
            If Not (srcData Is Nothing) Then
                srcData = Nothing
            End If
            sSqlstring = moDA_SrcQueries.SPT_GetAreaFeature_AreaMapTable()
            srcData = goSPT_SrcDB.ExtractDataView(sSqlstring)

            ' Seeded with "0" so the statement gets a valid list even when no map rows remain.
            sFeatureNID = "0"
            For Each drData In srcData

                If IsDBNull(drData(0)) = False Then
                    sFeatureNID = sFeatureNID & "," & drData(0)
                End If

            Next

            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            Dim dvData As System.Data.DataView

            dvData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In dvData
                DA_DestQueries.Language = drData(1)
                sSqlstring = DA_DestQueries.SPT_DeleteArea_Feature_Type(sFeatureNID)

                goSPT_SrcDB.ExecuteNonQuery(sSqlstring)
            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Collects the layer ids still listed in the area map table. It prunes the map layer table
    ''' with them once, and the metadata table once per language.
    ''' </summary>
    Private Sub deleteRecordsFrmAreaMapLayer_AND_AreaMetadata()
        Dim idvThemeLayer As System.Data.DataView
        Dim irowThemeLayer As System.Data.DataRowView
        Dim exp As Exception
        Dim sSqlstring As String
        Dim sLayerId As String
        Dim srcData As System.Data.DataView
        Dim drData As System.Data.DataRowView
        Dim DA_DestQueries As DI5_DAQuery.Queries

        Try
            If Not (idvThemeLayer Is Nothing) Then
                idvThemeLayer = Nothing
            End If
            sSqlstring = moDA_SrcQueries.SPT_GetLayerId_AreaMapTable()
            idvThemeLayer = goSPT_SrcDB.ExtractDataView(sSqlstring)

            ' The seed "0" keeps the lists valid when the map table is empty.
            sLayerId = "0"
            For Each irowThemeLayer In idvThemeLayer

                If IsDBNull(irowThemeLayer(0)) = False Then
                    sLayerId = sLayerId & "," & irowThemeLayer(0)
                End If

            Next

            sSqlstring = moDA_SrcQueries.SPT_DeleteArea_Map_layer(sLayerId)
            goSPT_SrcDB.ExecuteNonQuery(sSqlstring)

            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            mSqlstring = DA_DestQueries.GetDefaultLanguages("", False)

            srcData = goSPT_SrcDB.ExtractDataView(mSqlstring)

            For Each drData In srcData
                DA_DestQueries.Language = drData(1)
                sSqlstring = DA_DestQueries.SPT_DeleteArea_Map_Metadata(sLayerId)
                goSPT_SrcDB.ExecuteNonQuery(sSqlstring)
            Next

        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Removes rows of the given element type whose id is not in sNID, so the list names the rows
    ''' to keep. A list that fails the check below leaves the table untouched.
    ''' </summary>
    Private Sub deleteRecordsFrmElement_XSLT(ByVal sNID As String, ByVal sType As String)
        Dim DA_DestQueries As DI5_DAQuery.Queries
        Dim exp As Exception
        Try
            DA_DestQueries = New DI5_DAQuery.Queries
            DA_DestQueries.TablePrefix = msTablePrefix

            ' only a list of numeric ids may go into the statement
            If Not System.Text.RegularExpressions.Regex.IsMatch(sNID & "", "^[0-9,\s\-]*$") Then
                Exit Sub
            End If

            ' Quotes in the type are doubled so it stays a single SQL string literal. The id list
            ' has already been limited to digits, commas, spaces and minus signs.
            mSqlstring = "DELETE FROM " & msTablePrefix & "_Element_XSLT where Element_NId not in (" & sNID & ") and Element_Type = '" & Replace(sType, "'", "''") & "'"
            goSPT_SrcDB.ExecuteNonQuery(mSqlstring)
        Catch exp
            ShowErrorMessage(exp)
        Finally
            DA_DestQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Split by indicator, unit, subgroup value or classification. It first trims the selected
    ''' dimension and its IUS rows, then collects ids from the remaining IUS and data rows to prune
    ''' every related table. Steps run in this order so each list reflects what the previous deletes
    ''' left.
    ''' </summary>
    Private Sub split_For_Indicator_Unit_SubgroupVal(ByVal selected_NID As String)
        Dim sArea_NId As String = "0"
        Dim sTimePeriod_NId As String = "0"
        Dim sIUSNId As String = "0"
        Dim sICNID As String = "0"
        Dim sFootnote_NId As String = "0"
        Dim sIndicator_NId As String = "0"
        Dim sUnit_NId As String = "0"
        Dim sSubgroup_Val_NId As String = "0"
        Dim sNid_IC_NID As String = "0"
        Dim sAreaLevel As String

        ' The selected table name is compared in lowercase. A name matching none of these cases
        ' skips the first trimming step but still runs the pruning below.
        Select Case gsSPT_TableSelected.ToLower
            Case "indicator"
                deleteFrm_Indicator(selected_NID)

                'delete contents from element_xslt table 
                deleteRecordsFrmElement_XSLT(selected_NID, "I")

                deleteFrmIUS(selected_NID, "indicator")
            Case "unit"
                deleteFrm_Unit(selected_NID)

                deleteFrmIUS(selected_NID, "unit")

            Case "subgroup_vals"
                deleteFrm_Subgroup_Val(selected_NID)

                deleteFrmIUS(selected_NID, "subgroup_vals")

            ' Classification split: trims classifications without children or source rows, keeps
            ' their element rows and IUS links, then keeps only the IUS rows still linked to a
            ' classification.
            Case "indicator_classification"
                deleteFrmIndicatorClassification(selected_NID, False, False)
                sICNID = "0"
                ' Starts from a fresh "0" so only ids read from the trimmed classifications table
                ' are used. Passing False selects the non-SR form of the query.
                findIC_NID_FrmIndicatorClassifications(sICNID, False) 'To Delete Records From IUS 
                'Delete IC NID's records from Element_XSLTable
                deleteRecordsFrmElement_XSLT(sICNID, "S")
                deleteFrm_IndicatorClassificationsIUS(sICNID, True)

                ' sIUSNId still holds "0" here, so it receives only the IUS ids still linked to a
                ' remaining classification.
                findIUSNID_FrmIndicatorClassifications_IUS(sIUSNId)

                deleteFrmIUS(sIUSNId, "IUSNId")

            Case "indicator_classification_sr"

                deleteFrmIndicatorClassification(selected_NID, False, False)
                ' The SR variant deletes twice, the second time with the source flag set.
                deleteFrmIndicatorClassification(selected_NID, False, True) ' delete source
                sICNID = "0"
                findIC_NID_FrmIndicatorClassifications(sICNID, True)
                deleteFrm_IndicatorClassificationsIUS(sICNID, True)
                deleteRecordsFrmElement_XSLT(sICNID, "S")

                findIUSNID_FrmIndicatorClassifications_IUS(sIUSNId)
                deleteFrmIUS(sIUSNId, "IUSNId")
        End Select

        goStatusBar.progressBar.Value = 4

        ' Runs after the first trimming, so the lists hold only what survived it. In the
        ' classification cases sIUSNId already holds ids from above, and this call appends more.
        findAllNID_frmIUS(sIUSNId, sIndicator_NId, sUnit_NId, sSubgroup_Val_NId)

        goStatusBar.progressBar.Value = 5

        ' The dimension trimmed in the Select above is skipped here, so its table is not processed
        ' twice.
        If gsSPT_TableSelected.ToLower <> "indicator" Then
            deleteFrm_Indicator(sIndicator_NId)
            'delete contents from element_xslt table 
            deleteRecordsFrmElement_XSLT(sIndicator_NId, "I")

        End If

        goStatusBar.progressBar.Value = 6

        If gsSPT_TableSelected.ToLower <> "unit" Then
            deleteFrm_Unit(sUnit_NId)
        End If

        goStatusBar.progressBar.Value = 7

        If gsSPT_TableSelected.ToLower <> "subgroup_vals" Then
            deleteFrm_Subgroup_Val(sSubgroup_Val_NId)
        End If


        goStatusBar.progressBar.Value = 8

        ' In the classification case the link table was already pruned above using classification
        ' ids.
        If gsSPT_TableSelected.ToLower <> "indicator_classification" Then
            deleteFrm_IndicatorClassificationsIUS(sIUSNId)
        End If

        goStatusBar.progressBar.Value = 9

        ' Prunes data rows using the IUS list gathered above.
        deleteFrm_Data(sIUSNId)

        goStatusBar.progressBar.Value = 10

        goStatusBar.progressBar.Value = 12

        sArea_NId = "0"
        ' Area ids come from the pruned data, then are widened to include ancestors so parent
        ' areas of kept rows remain covered.
        findArea_NId_FrmData(sArea_NId)

        sArea_NId = findAllArea_NId(sArea_NId)
        deleteFrmArea(sArea_NId)

        'delete contents from elementXSLTtable
        deleteRecordsFrmElement_XSLT(sArea_NId, "A")

        goStatusBar.progressBar.Value = 13
        ' Uses the level shared across the run, read once by deleteReocrdsFrmDatabase.
        sAreaLevel = CStr(giSPT_Area_Level)
        deleteFrmArea_Level(sAreaLevel)

        deleteFrmArea_Area_Basis_AREA_LEVEL(sAreaLevel)

        deleteFrmData_BasisOn_AreaLevel()

        deleteFrmArea_Map()

        goStatusBar.progressBar.Value = 14

        deleteRecordsFrmAreaMapLayer_AND_AreaMetadata()

        goStatusBar.progressBar.Value = 15

        sFootnote_NId = "0"
        ' Footnote and time period lists are read only after the data deletes, so they reflect the
        ' remaining rows.
        find_FootnoteNId_FrmData(sFootnote_NId)

        deleteFrmFootnote(sFootnote_NId)

        goStatusBar.progressBar.Value = 16
        sTimePeriod_NId = "0"
        findTimePeriodNID_FrmData(sTimePeriod_NId)

        deleteFrmTimePeriod(sTimePeriod_NId)

        goStatusBar.progressBar.Value = 17

        ' In the non-classification cases, classifications are pruned by the ids still linked
        ' through the IUS link table, children included.
        sICNID = "0"
        If gsSPT_TableSelected.ToLower <> "indicator_classification" Then
            findIC_NID_FrmIndicatorClassifications_IUS(sICNID)
            deleteFrmIndicatorClassification(sICNID, True, False)
            deleteRecordsFrmElement_XSLT(sICNID, "S")
        End If

        sNid_IC_NID = "0"
        findIC_NID_FrmData(sNid_IC_NID)
        ' Classification ids from data, plus the SR-type parents of that list, are passed with
        ' both flags set.
        findParentICNID_SRType_IndicatorClassification(sNid_IC_NID)
        deleteFrmIndicatorClassification(sNid_IC_NID, True, True)

        deleteRecordsFrmElement_XSLT(sNid_IC_NID, "S")


    End Sub
    ''' <summary>
    ''' Split by time period: trims the period table and its data rows first, then prunes areas,
    ''' footnotes, IUS, dimensions and classifications from the data that remains.
    ''' </summary>
    Private Sub split_onBasis_TimePeriod(ByVal selected_NID As String)
        Dim sArea_NId As String = "0"
        Dim sIndicator_NId As String = "0"
        Dim sSubgroup_NId As String = "0"
        Dim sSubgroup_Val_NId As String = "0"
        Dim sIUSNId As String = "0"
        Dim sICNID As String = "0"
        Dim sFootnote_NId As String = "0"
        Dim sNID_IC_NID As String = "0"
        Dim sAreaLevel As String

        goStatusBar.progressBar.Value = 3

        deleteFrmTimePeriod(selected_NID)
        goStatusBar.progressBar.Value = 4

        ' "TimePeriod_NID" tells the data delete that the list holds time period ids.
        deleteFrm_Data(selected_NID, "TimePeriod_NID")
        goStatusBar.progressBar.Value = 5
        sAreaLevel = CStr(giSPT_Area_Level)

        deleteFrmArea_Level(sAreaLevel)

        deleteFrmArea_Area_Basis_AREA_LEVEL(sAreaLevel)

        deleteFrmData_BasisOn_AreaLevel()

        sFootnote_NId = "0"
        find_FootnoteNId_FrmData(sFootnote_NId)
        deleteFrmFootnote(sFootnote_NId)

        goStatusBar.progressBar.Value = 6

        sArea_NId = "0"
        findArea_NId_FrmData(sArea_NId)
        sArea_NId = findAllArea_NId(sArea_NId)
        deleteFrmArea(sArea_NId)
        'delete contents from element_xslt table 
        deleteRecordsFrmElement_XSLT(sArea_NId, "A")

        deleteFrmArea_Map()

        goStatusBar.progressBar.Value = 7
        deleteFrmArea_Level(sAreaLevel)

        goStatusBar.progressBar.Value = 8

        deleteRecordsFrmAreaMapLayer_AND_AreaMetadata()

        goStatusBar.progressBar.Value = 9
        ' sIUSNId starts at "0" and collects the IUS ids still in the data before the IUS table is
        ' pruned.
        findIUSNId_FrmData(sIUSNId)

        deleteFrmIUS(sIUSNId, "IUSNId")

        goStatusBar.progressBar.Value = 10
        sIUSNId = "0"
        findAllNID_frmIUS(sIUSNId, sIndicator_NId, sSubgroup_Val_NId, sSubgroup_NId)

        goStatusBar.progressBar.Value = 11

        deleteFrm_Indicator(sIndicator_NId)
        'delete contents from element_xslt table 
        deleteRecordsFrmElement_XSLT(sIndicator_NId, "I")

        goStatusBar.progressBar.Value = 12

        deleteFrm_Unit(sSubgroup_Val_NId)

        goStatusBar.progressBar.Value = 13

        deleteFrm_Subgroup_Val(sSubgroup_NId)

        goStatusBar.progressBar.Value = 14

        deleteFrm_IndicatorClassificationsIUS(sIUSNId)
        goStatusBar.progressBar.Value = 15

        goStatusBar.progressBar.Value = 17

        sICNID = "0"
        ' Classification ids linked through the IUS table are pruned first, with children and
        ' without sources.
        findIC_NID_FrmIndicatorClassifications_IUS(sICNID)
        deleteFrmIndicatorClassification(sICNID, True, False)

        sNID_IC_NID = "0"
        findIC_NID_FrmData(sNID_IC_NID)
        findParentICNID_SRType_IndicatorClassification(sNID_IC_NID)
        ' Joins both lists into one, for example "0,4,9" and "0,2" give "0,4,9,0,2". The combined
        ' delete and element pruning then cover both sets.
        sNID_IC_NID = sNID_IC_NID & "," & sICNID
        deleteFrmIndicatorClassification(sNID_IC_NID, True, True)

        deleteRecordsFrmElement_XSLT(sNID_IC_NID, "S")

    End Sub
    ''' <summary>
    ''' Split by area: widens the selection to ancestors and descendants, prunes area tables, maps
    ''' and data by area, then prunes the remaining dimensions from the surviving data.
    ''' </summary>
    Private Sub split_onBasis_Area(ByVal selected_NID As String)
        Dim sArea_NId As String = "0"
        Dim sTimePeriod_NId As String = "0"
        Dim sIndicator_NId As String = "0"
        Dim sSubgroup_NId As String = "0"
        Dim sSubgroup_Val_NId As String = "0"
        Dim sIUSNId As String = "0"
        Dim sFootnote_NId As String = "0"
        Dim sNID_IC_NID As String = "0"
        Dim sAreaLevel As String

        goStatusBar.progressBar.Value = 3

        sArea_NId = "0"
        ' True adds all descendant areas, so a selected region keeps its sub-areas as well as the
        ' chain up to the root.
        sArea_NId = findAllArea_NId(selected_NID, True)
        deleteFrmArea(sArea_NId)
        'delete contents from element_xslt table 
        deleteRecordsFrmElement_XSLT(sArea_NId, "A")

        goStatusBar.progressBar.Value = 4

        deleteFrmArea_Map()

        goStatusBar.progressBar.Value = 5

        sAreaLevel = CStr(giSPT_Area_Level)
        deleteFrmArea_Level(sAreaLevel)

        goStatusBar.progressBar.Value = 6

        deleteRecordsFrmAreaMapLayer_AND_AreaMetadata()

        goStatusBar.progressBar.Value = 7
        ' "Area_NId" tells the data delete that the list holds area ids.
        deleteFrm_Data(sArea_NId, "Area_NId")

        deleteRecordsFrmElement_XSLT(sArea_NId, "A")

        goStatusBar.progressBar.Value = 8
        sTimePeriod_NId = "0"
        ' Time periods and footnotes are collected only after the area-based data delete, so they
        ' match the rows that remain.
        findTimePeriodNID_FrmData(sTimePeriod_NId)
        deleteFrmTimePeriod(sTimePeriod_NId)

        goStatusBar.progressBar.Value = 9

        sFootnote_NId = "0"
        find_FootnoteNId_FrmData(sFootnote_NId)
        deleteFrmFootnote(sFootnote_NId)

        goStatusBar.progressBar.Value = 10

        findIUSNId_FrmData(sIUSNId)
        goStatusBar.progressBar.Value = 11

        deleteFrmIUS(sIUSNId, "IUSNId")

        goStatusBar.progressBar.Value = 12
        sIUSNId = "0"
        ' Same positional use as in the time period split: the third argument collects unit ids
        ' and the fourth subgroup value ids.
        findAllNID_frmIUS(sIUSNId, sIndicator_NId, sSubgroup_Val_NId, sSubgroup_NId)

        goStatusBar.progressBar.Value = 13

        deleteFrm_Indicator(sIndicator_NId)
        'delete contents from element_xslt table 
        deleteRecordsFrmElement_XSLT(sIndicator_NId, "I")

        goStatusBar.progressBar.Value = 14

        deleteFrm_Unit(sSubgroup_Val_NId)

        goStatusBar.progressBar.Value = 15

        deleteFrm_Subgroup_Val(sSubgroup_NId)

        goStatusBar.progressBar.Value = 16

        deleteFrm_IndicatorClassificationsIUS(sIUSNId)

        goStatusBar.progressBar.Value = 17

        goStatusBar.progressBar.Value = 18

        Dim sICNID As String = "0"
        findIC_NID_FrmIndicatorClassifications_IUS(sICNID)
        deleteFrmIndicatorClassification(sICNID, True, False)

        sNID_IC_NID = "0"
        findIC_NID_FrmData(sNID_IC_NID)
        findParentICNID_SRType_IndicatorClassification(sNID_IC_NID)
        ' Merges the IUS-linked classification ids into the list from data, so one delete with
        ' both flags set and one element prune cover them.
        sNID_IC_NID = sNID_IC_NID & "," & sICNID

        deleteFrmIndicatorClassification(sNID_IC_NID, True, True)

        deleteRecordsFrmElement_XSLT(sNID_IC_NID, "S")

    End Sub
    ''' <summary>
    ''' Turns off twelve toolbar buttons, including sort, cut, copy, paste, delete and find, since
    ''' this step has no grid to act on.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SORTASCENDING, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SORTDESCENDING, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.REPLACE, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.CUSTOM3, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.CUSTOM6, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.CUSTOM7, False)

        End With
    End Sub
    ''' <summary>
    ''' Writes an HTML log of the split, listing the source name, destination folder, created files,
    ''' and start and end times, then opens it. Only file writes are outside the Try, so their
    ''' errors reach the caller.
    ''' </summary>
    Private Sub CreateLog()
        Dim LogFileName As String
        Dim writer As System.IO.StreamWriter
        Dim sNewDBfileName As String = ""
        Dim oDOSProcess As Diagnostics.Process
        Dim oDOSProcessInfo As Diagnostics.ProcessStartInfo
        Dim sFontString As String
        Dim sDirection As String
        Dim iCount As Integer
        Dim bvalueFound As Boolean
        Dim exp As Exception

        Dim LogfilePath As String
        ' gsFldrDefSpreadsheets is joined to the file name without a separator, so it must end
        ' with one, as the fallback does. With neither folder present, the name has no folder
        ' part.
        If System.IO.Directory.Exists(gsFldrDefSpreadsheets) = True Then
            LogfilePath = gsFldrDefSpreadsheets

        Else
            If System.IO.Directory.Exists("C:\DevInfo") = True Then
                LogfilePath = "C:\DevInfo\"

            End If

        End If
        Dim arrNFiles() As String

        ' Builds the name from the long date and the time of day, with ':' turned into '.' because
        ' Windows file names cannot contain a colon.
        LogFileName = LogfilePath & "Log_Split -" & System.DateTime.Today.ToLongDateString() & "-" & Replace(System.DateTime.Now.ToString().Split(" "c)(1), ":", ".") & ".html"

        writer = Nothing
        iCount = 0

        ' Removes a log with the same name so the new writer starts from an empty file.
        If System.IO.File.Exists(LogFileName) Then
            System.IO.File.Delete(LogFileName)
        End If

        sFontString = "<font style=""FONT-FAMILY:" & gsAppFontName & ">"

        ' create the writer
        writer = New System.IO.StreamWriter(LogFileName, False, System.Text.Encoding.UTF8)
        sDirection = "ltr"
        If gbRTL = True Then
            sDirection = "rtl"
        End If
        writer.Write("<HTML dir='" & sDirection & "'><HEAD><TITLE> Log </TITLE></BR>")
        writer.Write("<Font face='Arial'>")

        writer.Write("<a name='Top'></a>")
        writer.Write("<H1>Database Administration Log </H1></Head><BR>")
        writer.Write("<Body><B>Module</B> : Split <br>")
        ' Reads goDBConnection_SPT, which is why displayFolder calls this method before disposing
        ' that connection.
        writer.Write("<B>Source Database</B> : " & goDBConnection_SPT.UserSelections.DbName & "<br>")
        writer.Write("<B>Destination Folder</B> : " & txtdBx_Address.Text & "<br>")
        bvalueFound = False
        ' Lists the entries from msExcelFiles one per item, showing only each file name.
        arrNFiles = Split(msExcelFiles, msDelimiter)
        For iCount = 0 To arrNFiles.Length - 1
            writer.Write("<Li>" & System.IO.Path.GetFileName(arrNFiles(iCount)) & "<br>")
            bvalueFound = True
        Next
        If bvalueFound = False Then
            writer.Write("<li> Records not found <br>")
        End If
        writer.Write("<br><br><br><B>Date</B> : " & System.DateTime.Today & "<br>")
        writer.Write("<B>Start Time</B> : " & gsSPT_StartTime & "<BR>")
        writer.Write("<B>End Time</B> : " & DateTime.Now.ToString().Split(" "c)(1) & "<BR>")


        writer.Write("</ol></Body></HTML>")
        writer.Close()

        Try
            ' Starting a process on the .html path opens it in whatever program is registered for
            ' HTML files. A failure is shown and the method returns.
            oDOSProcessInfo = New Diagnostics.ProcessStartInfo(LogFileName)
            oDOSProcessInfo.WindowStyle = Diagnostics.ProcessWindowStyle.Normal
            oDOSProcess = Diagnostics.Process.Start(oDOSProcessInfo)
        Catch exp
            ShowErrorMessage(exp)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first recent-template entry, "mru1" under "mru_templates" in pref.xml in the
    ''' application folder. Activated uses it as the save folder when none is set, and an empty
    ''' value stops the split.
    ''' </summary>
    Private Function getFirstMRUElement() As String
        Dim iniRd As DI5_INIFile.DI5_IniFileReader
        Dim sDbPath As String = ""

        iniRd = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")

        With iniRd
            sDbPath = .GetIniValue("mru_templates", "mru1")
        End With

        iniRd = Nothing
        Return sDbPath

    End Function
#End Region

End Class
