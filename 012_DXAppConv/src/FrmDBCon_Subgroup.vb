Imports System
Imports system.Collections.Specialized
Imports System.Windows.Forms
Imports System.Data
Imports DI5_DB.DataBase
Imports DI5_DAQuery.Queries
Imports System.Math

Public Class FrmDBCon_Subgroup

    ''' <summary>
    ''' Runs InitializeComponent before anything else so that the designer controls exist when the
    ''' Load and Activated handlers use them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Global Declarations "

    ''' <summary>
    ''' Holds the language rows read from the destination database. It is bound to cmbLngName, and
    ''' its row count sets how many per-language slots moHTableSplittedSubgroup gets.
    ''' </summary>
    Private mdtbLng As DataTable
    ''' <summary>
    ''' Holds the unsplit subgroup value rows only while DisplaySubPop runs. Its Finally sets it
    ''' back to Nothing, so InsertValueToList must read it inside that Try.
    ''' </summary>
    Dim mdtbSubpop As dataTable
    ''' <summary>
    ''' Destination table prefix, with an underscore already appended by GetAndSet_Prefix.
    ''' Destination table names are built as prefix &amp; "Subgroup_Vals_" &amp; language code, with
    ''' no extra separator.
    ''' </summary>
    Dim msTablePrefix As String
    ''' <summary>
    ''' Short-lived query builder. Each method that uses it creates it and sets it to Nothing in its
    ''' own Finally.
    ''' </summary>
    Private moDASrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Language code of the destination tables shown now. Every destination query uses it, and the
    ''' language change handler compares against it to decide whether to reload.
    ''' </summary>
    Dim msSelectedLngCode As String = ""
    Private msSqlString As String
    ''' <summary>
    ''' Source file path at the last reload. Activated compares it with the current path to decide
    ''' whether to rebuild the form.
    ''' </summary>
    Private msLastSelectSrcFile As String
    ''' <summary>
    ''' Map folder at the last reload. It is compared in the same way as the source file path.
    ''' </summary>
    Private msLastSelectMapFldr As String
    ''' <summary>
    ''' Maps each available subgroup value text to a string of the form global &amp; "G" &amp; nid
    ''' &amp; "G" &amp; gid. Splitting it on 'G' recovers the three parts, for example "True", "12"
    ''' and the gid.
    ''' </summary>
    Private moHTable As Hashtable
    ''' <summary>
    ''' Full path to the registry database, built by FindRegistryPath. It is used when the registry
    ''' check box is ticked.
    ''' </summary>
    Dim msRegPath As String
    ''' <summary>
    ''' Open connection to the import database chosen by browse or registry. MakeConnection replaces
    ''' it, and mapSubgroup and FillSubGroupValues read through it.
    ''' </summary>
    Dim moSelectedDB As DI5_DB.DataBase
    ''' <summary>
    ''' Query builder set up with the import database's prefix and language. FillSubGroupValues uses
    ''' it to build the value list query.
    ''' </summary>
    Dim moDAQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Import database prefix without a trailing underscore. Table names built from it therefore
    ''' insert "_" themselves.
    ''' </summary>
    Dim msPrefix As String
    Dim msLng As String
    Dim msLstSourceText As String
    ''' <summary>
    ''' One Hashtable per language index, mapping converted item text to its tag. Switching
    ''' languages can then save and restore lstSubgroupUsed. It starts with one slot so index 0 is
    ''' valid before fill_lngCombo resizes it.
    ''' </summary>
    Dim moHTableSplittedSubgroup(0) As Hashtable
    ''' <summary>
    ''' Index of the language whose converted list is shown now. The next language change saves the
    ''' list back into this slot.
    ''' </summary>
    Private miLastSelectedLngIndex As Integer

#End Region

#Region " form events "

    ''' <summary>
    ''' Disables the toolbar and the Finish button and blanks the last-seen paths. The comparison in
    ''' Activated then decides whether a full reload is due.
    ''' </summary>
    Private Sub FrmDBCon_Subgroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call disableAllToolBarButtons(Me.ucDI5ToolBar1)
        msLastSelectSrcFile = "" : msLastSelectMapFldr = ""
        Me.ucDI5NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

    End Sub

    ''' <summary>
    ''' Runs each time the form gains focus. It rebuilds the data only when the source file or map
    ''' folder has changed since the last rebuild, so switching between wizard forms keeps the
    ''' user's work.
    ''' </summary>
    Private Sub FrmDBCon_Subgroup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        ApplyUserPreferences()
        ' Each comparison parses as (a = b) = False. The branch therefore runs when either stored
        ' path differs from the current global.
        If msLastSelectSrcFile = g_SourceDb.FileNameWPath = False Or msLastSelectMapFldr = g_MapFolder = False Then
            ClearValues()
            ' Reload order matters. The prefix must exist before any table name is built, the
            ' languages must load before the combo is bound, and DisplaySubPop reads the combo's
            ' selected language code.
            If CheckValues() = True Then
                ucDI5NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
                GetAndSet_Prefix()
                Load_Language()
                fill_lngCombo()
                DisplaySubPop()
            End If
            ' The paths are recorded even when the destination file is missing. The form then does
            ' not retry until one of them changes.
            msLastSelectSrcFile = g_SourceDb.FileNameWPath : msLastSelectMapFldr = g_MapFolder
            ' The registry option is offered only when an application path is known, because the
            ' registry path is built from it.
            If gsDAAppPath.Length > 0 Then
                Call FindRegistryPath()
                chkRegistry.Enabled = True
            Else
                chkRegistry.Enabled = False
            End If
            ' Rebuilds the import list columns on every reload, using the header text set in
            ' ApplyUserPreferences.
            Call setImportListView()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' When ticked, loads the import list from the registry database and disables browsing. When
    ''' unticked, clears the import list, the path box and the four split combos.
    ''' </summary>
    Private Sub chkRegistry_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRegistry.CheckedChanged
        If chkRegistry.Checked = True Then
            FillSubGroupValues(True, "")
            txtDBSelection.Text = msRegPath
            btnImport.Enabled = False
        Else
            btnImport.Enabled = True
            lstImportIUS.Items.Clear()
            txtDBSelection.Text = ""
            Call clearCombos()
        End If
    End Sub

    ''' <summary>
    ''' Also handles double click on the converted list. It reads the nid and the four dimension
    ''' nids of the selected destination value row, drops Subgroup rows that only this row used,
    ''' zeroes the dimension columns and returns the value to the available combo.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click, lstSubgroupUsed.DoubleClick
        Dim strOthers As String
        Dim strLocation As String
        Dim strAge As String
        Dim strSex As String
        If lstSubgroupUsed.SelectedItems.Count > 0 Then
            Dim strSelTxt As String = lstSubgroupUsed.SelectedItems(0).Text
            Dim strSubgroupNIDs() As String
            Dim strSubgroupNID As String = lstSubgroupUsed.SelectedItems(0).Tag.ToString
            ' Split uses the whole string "({~})" as the delimiter. A tag "12({~})Male
            ' Urban({~})False({~})abc" gives "12", "Male Urban", "False" and "abc": nid, available
            ' text, global flag and gid.
            strSubgroupNIDs = Split(strSubgroupNID, "({~})")

            Dim strSubgroupNID1 As String = strSubgroupNIDs(0).ToString
            Dim objDs As DataView
            Dim strSql As String
            Try
                ' Reads the destination value row by nid so that each dimension column's current
                ' Subgroup nid is known before zeroing.
                strSql = " select * from " & msTablePrefix & "subgroup_vals_" & msSelectedLngCode & " where subgroup_val_nid=" & strSubgroupNID1

                goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, g_DestinationDb.FileNameWPath, "YOUR_DB_PASSWORD", "", "")
                objDs = goDBCSrcDB.ExtractDataView(strSql)
                strAge = objDs.Item(0).Item("Subgroup_val_age").ToString
                strSex = objDs.Item(0).Item("Subgroup_val_sex").ToString
                strLocation = objDs.Item(0).Item("Subgroup_val_location").ToString
                strOthers = objDs.Item(0).Item("Subgroup_val_others").ToString
            Catch ex As Exception
            Finally
                ' Disposes the shared connection but leaves it assigned. Each helper creates a new
                ' one before using it.
                goDBCSrcDB.Dispose()
            End Try

            ' A value above zero means the dimension was assigned. Type codes 1 to 4 stand for
            ' sex, location, age and others, matching both the Subgroup_Type written on insert and
            ' the Select Case in RemoveFrmSubgroup.
            If Val(strSex) > 0 Then  ' Check for sex 
                RemoveFrmSubgroup(strSex, 1)
            End If
            If Val(strLocation) > 0 Then  ' Check for Location
                RemoveFrmSubgroup(strLocation, 2)
            End If
            If Val(strAge) > 0 Then  'Check for Age
                RemoveFrmSubgroup(strAge, 3)
            End If
            If Val(strOthers) > 0 Then  'Check for Others
                RemoveFrmSubgroup(strOthers, 4)
            End If

            ' Zeroes all four dimension columns so that DisplaySubPop's filter, which keeps rows
            ' whose four columns are zero or null, lists this value again.
            strSql = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                 & " SET Subgroup_Val_Sex=0 , subgroup_val_location=0, subgroup_val_age=0, subgroup_val_others=0 "
            ' For a four-part tag, also writes back the name, global flag and gid carried in the
            ' tag. These are the values mapSubgroup overwrote from the import row.
            If strSubgroupNIDs.Length = 4 Then
                strSql = strSql & " , subgroup_val ='" & RemoveQuotes(strSubgroupNIDs(1)) & "' , subgroup_val_global =" & strSubgroupNIDs(2) & ", subgroup_val_gid='" & strSubgroupNIDs(3) & "'"
            End If
            strSql = strSql & " WHERE Subgroup_Val_NId=" & strSubgroupNID1
            executeQuery(strSql)

            'Retain Subgroupname  for showing into combobox
            If strSubgroupNIDs.Length = 4 Then
                ' InsertValueToList rebuilds moHTable. The text is re-added in the same global G
                ' nid G gid form so that saveSubgroupValues and mapSubgroup can look it up again.
                If moHTable Is Nothing = True Then
                    moHTable = New Hashtable
                End If
                If moHTable.ContainsKey(strSubgroupNIDs(1)) = False Then
                    moHTable.Add(strSubgroupNIDs(1), strSubgroupNIDs(2) & "G" & strSubgroupNID1 & "G" & strSubgroupNIDs(3))
                End If
                cmbAvlSubgroup.Items.Add(strSubgroupNIDs(1))
            Else
                ' Tags without four parts fall back to the item text for the available combo.
                cmbAvlSubgroup.Items.Add(strSelTxt)
            End If

            lstSubgroupUsed.SelectedItems(0).Remove()
        End If
    End Sub

    ''' <summary>
    ''' Next has no action here.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar1.DINav_Next_Clicked

    End Sub

    ''' <summary>
    ''' Cancel passes True to ClearObjects.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar1.DINav_Cancel_Clicked
        Call ClearObjects(True)
    End Sub

    ''' <summary>
    ''' Moves to the form listed before this one in gsSPSFormsArray.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(gsSPSFormsArray, Me.Name, "PREV"), Me)
    End Sub

    ''' <summary>
    ''' Clears objects only when SaveFile returns True, which happens when the save dialog was
    ''' confirmed.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar1.DINav_Finish_Clicked
        If SaveFile() Then
            Call ClearObjects(False)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm(sFormName, Me)
    End Sub

    ''' <summary>
    ''' Toggles the sort order on any column click. From an unsorted or ascending state the first
    ''' click sorts descending.
    ''' </summary>
    Private Sub lstSubgroupUsed_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstSubgroupUsed.ColumnClick
        If lstSubgroupUsed.Sorting = SortOrder.Descending Then
            lstSubgroupUsed.Sorting = SortOrder.Ascending
        Else
            lstSubgroupUsed.Sorting = SortOrder.Descending
        End If
        lstSubgroupUsed.Sort()
    End Sub

    ''' <summary>
    ''' Stretches the middle panel and the five combos to the available width and keeps the Ok and
    ''' Remove buttons right-aligned. ApplyUserPreferences repeats the same formulas.
    ''' </summary>
    Private Sub PnlMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PnlMain.Resize
        Pnl3.Height = PnlMain.Height - (btnOk.Top + btnOk.Height + pnl1.Height + PnlTop.Height + 3)
        pnlMiddle.Width = PnlMain.Width - pnlMiddle.Left - 3
        Dim nWidth As Integer
        nWidth = pnlSplit.Width - cmbAge.Left - 3
        cmbAge.Width = nWidth
        cmbLocation.Width = nWidth
        cmbOthers.Width = nWidth
        cmbSex.Width = nWidth
        cmbTotal.Width = nWidth
        btnOk.Left = pnlMiddle.Width - btnOk.Width - 3
        btnRemove.Left = btnOk.Left
    End Sub

#End Region

#Region " Split Sub group"

    ''' <summary>
    ''' Saves the converted list into the previous language's slot, restores the newly selected
    ''' language's slot, then reloads the available values if the language code changed. The early
    ''' exits cover the moments while the combo is empty or being rebound.
    ''' </summary>
    Private Sub cmbLngName_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLngName.SelectedValueChanged
        If cmbLngName Is Nothing Then Exit Sub
        If cmbLngName.Items.Count = 0 Then Exit Sub
        If cmbLngName.SelectedIndex = -1 Then Exit Sub


        ' Retaining tables values
        Dim lvItem As ListViewItem = Nothing
        ' The slot is cleared and refilled with each item's text and tag. Hashtable.Add throws if
        ' two items share the same text.
        If Not IsNothing(moHTableSplittedSubgroup(miLastSelectedLngIndex)) Then
            'keep the current values into the Hashtable
            moHTableSplittedSubgroup(miLastSelectedLngIndex).Clear()
            For Each lvItem In lstSubgroupUsed.Items
                moHTableSplittedSubgroup(miLastSelectedLngIndex).Add(lvItem.Text.ToString, lvItem.Tag.ToString)
            Next
        End If

        ' Rebuilds the list from the stored slot. Hashtable enumeration order is not insertion
        ' order, so the restored order can differ from the saved one.
        If Not IsNothing(moHTableSplittedSubgroup(cmbLngName.SelectedIndex)) Then
            'Retrieve the new values stored if the hashtable
            Dim EnumTEMP As IDictionaryEnumerator = moHTableSplittedSubgroup(cmbLngName.SelectedIndex).GetEnumerator()
            lstSubgroupUsed.Items.Clear()
            Do While EnumTEMP.MoveNext()
                If Not IsNothing(lvItem) Then lvItem = Nothing
                lvItem = New ListViewItem
                lvItem.Text = EnumTEMP.Key.ToString
                lvItem.Tag = EnumTEMP.Value.ToString
                ' The third tag part is the global flag text. CBool turns "True" or "False" into
                ' the colour decision, so a tag saved with "False" is never coloured.
                If CBool(Split(EnumTEMP.Value.ToString, "({~})")(2)) = True Then
                    lvItem.ForeColor = goGlobalColor
                End If
                lstSubgroupUsed.Items.Add(lvItem)
            Loop
        End If
        ' Updated before any reload so the next switch saves into the right slot.
        miLastSelectedLngIndex = cmbLngName.SelectedIndex
        ' end of retaining

        If TypeOf cmbLngName.SelectedValue Is String Then
            ' Runs only when the code differs from the one loaded. It clears the split combos,
            ' resets Total, reloads available values through DisplaySubPop (which updates
            ' msSelectedLngCode) and drops the import selection, because that list was built for
            ' the earlier language.
            If msSelectedLngCode <> cmbLngName.SelectedValue.ToString Then
                cmbAge.Items.Clear()
                cmbSex.Items.Clear()
                cmbLocation.Items.Clear()
                cmbOthers.Items.Clear()
                With cmbTotal
                    With .Items
                        .Clear()
                        .Add("Total")
                    End With
                    .Text = ""
                End With
                DisplaySubPop()
                txtDBSelection.Text = ""
                ' Setting Checked to False raises chkRegistry_CheckedChanged when the box was
                ' ticked, which re-enables browsing and clears the combos again.
                chkRegistry.Checked = False
                Me.lstImportIUS.Items.Clear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the four split combos from the current available value text.
    ''' </summary>
    Private Sub lstVew_Subgroup_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SplitSubPop()
    End Sub

    ''' <summary>
    ''' Also handles double click on the import list. On the Import tab it maps the selected import
    ''' value onto the chosen available value; on any other tab it saves the manual split from the
    ''' four combos.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click, lstImportIUS.DoubleClick
        If TabControl1.SelectedTab Is tbImport Then
            Call mapSubgroup()
        Else
            Call saveSubgroupValues()
        End If
    End Sub

    ''' <summary>
    ''' Reuses the main form's open dialog with its file name reset. Only a confirmed choice loads
    ''' the file and shows its path.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim ofrmFile As OpenFileDialog = gofrmMain.dlgOpenTplFile
        ofrmFile.FileName = ""
        ofrmFile.Filter = "Microsoft Access(*.mdb)|*.mdb|Microsoft Template(*.tpl)|*.tpl"
        Try
            If ofrmFile.ShowDialog = DialogResult.OK Then
                Call FillSubGroupValues(False, ofrmFile.FileName)
                Me.txtDBSelection.Text = ofrmFile.FileName
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        ' Releases only the local reference; the dialog itself stays with the main form.
        ofrmFile = Nothing
    End Sub

    ''' <summary>
    ''' Each new available value refreshes the split combos with its tokens.
    ''' </summary>
    Private Sub cmbAvlSubgroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAvlSubgroup.SelectedIndexChanged
        SplitSubPop()
    End Sub

    ''' <summary>
    ''' Swallows key presses on the browse button.
    ''' </summary>
    Private Sub btnImport_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnImport.KeyPress
        e.Handled = True
    End Sub

#End Region

#Region " Functions "


    ''' <summary>
    ''' Releases the tables and connections held by the form and empties the split combos and the
    ''' converted list before Activated reloads.
    ''' </summary>
    Private Sub ClearValues()
        If IsNothing(mdtbLng) = False Then
            mdtbLng.Dispose()
            mdtbLng = Nothing
        End If
        If mdtbSubpop IsNot Nothing Then
            mdtbLng.Dispose()
            mdtbSubpop = Nothing

        End If

        ' goDBCSrcDB is shared beyond this form, so it is disposed and set to Nothing here rather
        ' than reused.
        If IsNothing(goDBCSrcDB) = False Then
            goDBCSrcDB.Dispose()
            goDBCSrcDB = Nothing
        End If

        If IsNothing(moSelectedDB) = False Then
            Call moSelectedDB.Dispose()
            moSelectedDB = Nothing
        End If

        If IsNothing(moDAQueries) = False Then
            moDAQueries = Nothing
        End If

        cmbAge.Items.Clear()
        cmbLocation.Items.Clear()
        cmbOthers.Items.Clear()
        cmbSex.Items.Clear()
        lstSubgroupUsed.Items.Clear()
    End Sub

    ''' <summary>
    ''' Asks for a target file, deletes any existing file there, records the new file name in the
    ''' destination database, then compacts the destination into the chosen file. It returns False
    ''' only when the dialog is cancelled.
    ''' </summary>
    Private Function SaveFile() As Boolean
        Dim ofrmSaveFile As SaveFileDialog = gofrmMain.dlgsavetplFile
        ofrmSaveFile.InitialDirectory = GetDefaultFolders(DefaultFolders.DATABASE, ofrmSaveFile.InitialDirectory).ToString
        ofrmSaveFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
        ofrmSaveFile.FileName = g_SourceDb.FileNameWOExtension
        ofrmSaveFile.DefaultExt = "Microsoft Access(*.mdb)|*.mdb"
        If ofrmSaveFile.ShowDialog = DialogResult.OK Then
            Me.Refresh()
            ' Setting the attributes to Normal first lets a read-only file be deleted.
            If System.IO.File.Exists(ofrmSaveFile.FileName) Then
                System.IO.File.SetAttributes(ofrmSaveFile.FileName, System.IO.FileAttributes.Normal)
                System.IO.File.Delete(ofrmSaveFile.FileName)
            End If
            Try
                goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, g_DestinationDb.FileNameWPath, "YOUR_DB_PASSWORD", "", "")
                moDASrcQueries = New DI5_DAQuery.Queries
                ' Strips the underscore that GetAndSet_Prefix added, for example "XYZ_" becomes
                ' "XYZ", because the query builder takes the bare prefix.
                moDASrcQueries.TablePrefix = msTablePrefix.Substring(0, msTablePrefix.Length - 1)
                msSqlString = moDASrcQueries.SPT_Insert_newDBName(System.IO.Path.GetFileName(ofrmSaveFile.FileName))
                goDBCSrcDB.ExecuteNonQuery(msSqlString)
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                moDASrcQueries = Nothing
                goDBCSrcDB.Dispose()
                goDBCSrcDB = Nothing
            End Try
            ' Waits for pending finalizers so that released connections let go of the file before
            ' compaction reads it.
            GC.WaitForPendingFinalizers()
            ' Compaction runs even when the name insert above failed, since the Catch only reports
            ' the error.
            CompactDataBase(g_DestinationDb.FileNameWPath, ofrmSaveFile.FileName)
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' For each of the four combos with text, ensures a Subgroup row of that name and type exists,
    ''' then points the matching column of the selected value row at its nid. Afterwards the
    ''' available value moves to the converted list.
    ''' </summary>
    Private Sub saveSubgroupValues()
        If cmbAvlSubgroup.Items.Count > 0 Then
            If cmbAvlSubgroup.SelectedText IsNot Nothing Then
                Dim sAvalSubgroup As String = cmbAvlSubgroup.Text.ToString
                Dim sImportIUS As String = moHTable(cmbAvlSubgroup.Text).ToString
                ' Splits the stored moHTable string on 'G'. "TrueG12G{gid}" yields "True", "12"
                ' and the gid: global flag, value nid and value gid.
                Dim sAvalSubgroups() As String = sImportIUS.Split("G".ToCharArray()(0))
                Dim bGlobal As Boolean
                ' Only "true" or "yes", in any case, count as global.
                If sAvalSubgroups(0).ToLower = "true" Or sAvalSubgroups(0).ToLower = "yes" Then
                    bGlobal = True
                Else
                    bGlobal = False
                End If
                Dim nid As Integer
                Dim sNid As String = sAvalSubgroups(1) 'nid of subgroup
                'Add into subgroup  table and replace the nids in vals table
                Dim sInsertSql As String = "INSERT INTO " & msTablePrefix & "Subgroup_" & msSelectedLngCode & " (Subgroup_Name,Subgroup_GId, Subgroup_Global, Subgroup_Type) "
                Dim sGid As String
                Dim sSubgroupName_New As String

                Try

                    If cmbSex.Text <> "" Then
                        ' The text is accepted if it occurs anywhere in the available value or
                        ' equals one of its space-separated tokens. With "Male Urban", the texts
                        ' "Male", "Urban" and "Male Urban" all pass; otherwise the combo is just
                        ' blanked.
                        If sAvalSubgroup.IndexOf(cmbSex.Text) > -1 Or IsExistSubgroupINSubpopVal(cmbSex.Text) Then
                            sGid = GetGUID()
                            sSubgroupName_New = RemoveQuotes(cmbSex.Text)
                            ' Inserts only when the existence check returns False, which is the
                            ' case whenever the name count is not exactly one.
                            If IsAlreadyExists_SubgroupName(sSubgroupName_New) = False Then
                                msSqlString = sInsertSql & " VALUES('" & sSubgroupName_New & "' , '" & sGid & "' , "
                                ' Concatenating a Boolean writes True or False into the SQL text.
                                msSqlString = msSqlString & bGlobal & " , 1)"
                                executeQuery(msSqlString)
                            End If
                            ' The nid is looked up after the optional insert, so a newly created
                            ' row is found. A result of -1 skips the update.
                            nid = GetNID(RemoveQuotes(cmbSex.Text))
                            If nid <> -1 Then
                                msSqlString = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                                            & " SET Subgroup_Val_Sex=" & nid _
                                            & " WHERE Subgroup_Val_NId=" & sNid
                                executeQuery(msSqlString)
                            End If
                            ' The combo text is cleared whether or not the text was accepted, so
                            ' it cannot carry over to the next value.
                            cmbSex.Text = ""
                        Else
                            cmbSex.Text = ""
                        End If
                    End If


                    If cmbLocation.Text <> "" Then
                        If sAvalSubgroup.IndexOf(cmbLocation.Text) > -1 Or IsExistSubgroupINSubpopVal(cmbLocation.Text) Then
                            sGid = GetGUID()
                            sSubgroupName_New = RemoveQuotes(cmbLocation.Text)
                            If IsAlreadyExists_SubgroupName(sSubgroupName_New) = False Then
                                msSqlString = sInsertSql & " VALUES('" & sSubgroupName_New & "' , '" & sGid & "' , "
                                msSqlString = msSqlString & bGlobal & " , 2)"
                                executeQuery(msSqlString)
                            End If
                            nid = GetNID(sSubgroupName_New)
                            If nid <> -1 Then
                                msSqlString = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                                            & " SET Subgroup_Val_Location=" & nid _
                                            & " WHERE Subgroup_Val_NId=" & sNid
                                executeQuery(msSqlString)
                            End If
                            cmbLocation.Text = ""
                        Else
                            cmbLocation.Text = ""
                        End If
                    End If

                    If cmbAge.Text <> "" Then
                        If sAvalSubgroup.IndexOf(cmbAge.Text) > -1 Or IsExistSubgroupINSubpopVal(cmbAge.Text) Then
                            sGid = GetGUID()
                            sSubgroupName_New = RemoveQuotes(cmbAge.Text)
                            If IsAlreadyExists_SubgroupName(sSubgroupName_New) = False Then
                                msSqlString = sInsertSql & " VALUES('" & sSubgroupName_New & "' , '" & sGid & "' , "
                                msSqlString = msSqlString & bGlobal & " , 3)"
                                executeQuery(msSqlString)
                            End If
                            nid = GetNID(sSubgroupName_New)
                            If nid <> -1 Then
                                msSqlString = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                                            & " SET Subgroup_Val_Age=" & nid _
                                            & " WHERE Subgroup_Val_NId=" & sNid
                                executeQuery(msSqlString)
                            End If
                            cmbAge.Text = ""
                        Else
                            cmbAge.Text = ""
                        End If
                    End If

                    If cmbOthers.Text <> "" Then
                        If sAvalSubgroup.IndexOf(cmbOthers.Text) > -1 Or IsExistSubgroupINSubpopVal(cmbOthers.Text) Then
                            sGid = GetGUID()
                            sSubgroupName_New = RemoveQuotes(cmbOthers.Text)
                            If IsAlreadyExists_SubgroupName(sSubgroupName_New) = False Then
                                msSqlString = sInsertSql & " VALUES('" & sSubgroupName_New & "' , '" & sGid & "' , "
                                msSqlString = msSqlString & bGlobal & " , 4)"
                                executeQuery(msSqlString)
                            End If
                            nid = GetNID(sSubgroupName_New)
                            If nid <> -1 Then
                                msSqlString = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                                            & " SET Subgroup_Val_Others=" & nid _
                                            & " WHERE Subgroup_Val_NId=" & sNid
                                executeQuery(msSqlString)
                            End If
                            cmbOthers.Text = ""
                        Else
                            cmbOthers.Text = ""
                        End If
                    End If

                    ' The new item's tag uses the four-part layout that btnRemove_Click and the
                    ' language switch expect, with the global part fixed to "False".
                    Dim lvItem As New ListViewItem
                    lvItem.Text = cmbAvlSubgroup.Text
                    lvItem.Tag = sAvalSubgroups(1).ToString & "({~})" & cmbAvlSubgroup.Text & "({~})False({~})" & sAvalSubgroups(2)
                    lstSubgroupUsed.Items.Add(lvItem)
                    ' Removes the consumed value from the available combo, then selects the first
                    ' remaining one so the user can carry on.
                    If cmbAvlSubgroup.Items.Count = 0 Then
                        cmbAvlSubgroup.Items.Clear()
                    Else
                        cmbAvlSubgroup.Items.Remove(cmbAvlSubgroup.Text)
                    End If

                    ' clearCombos empties only the item lists; the texts were already blanked
                    ' above.
                    clearCombos()

                    If cmbAvlSubgroup.Items.Count > 0 Then
                        cmbAvlSubgroup.Text = cmbAvlSubgroup.Items(0).ToString
                    End If

                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

            End If
        End If


    End Sub

    Private Sub clearCombos()
        cmbAge.Items.Clear()
        cmbOthers.Items.Clear()
        cmbLocation.Items.Clear()
        cmbSex.Items.Clear()
    End Sub

    ''' <summary>
    ''' Counts Subgroup rows in the destination table with this exact name. It returns True only for
    ''' a count of exactly one, so zero, more than one, or a failed query (count left at 0) all give
    ''' False.
    ''' </summary>
    Private Function IsAlreadyExists_SubgroupName(ByVal SubgroupName As String) As Boolean
        If SubgroupName Is Nothing Then Return False

        Dim iCount As Integer
        msSqlString = "SELECT count(*) as SubgroupNameCount from " & msTablePrefix & "Subgroup_" & msSelectedLngCode _
                       & " WHERE Subgroup_Name='" & SubgroupName & "'"
        Try
            goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, g_DestinationDb.FileNameWPath, "YOUR_DB_PASSWORD", "", "")
            ' Each call opens and disposes its own connection on the destination file.
            iCount = Convert.ToInt32(goDBCSrcDB.ExecuteScalar(msSqlString))
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            goDBCSrcDB.Dispose()
        End Try
        If iCount = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the Subgroup_NId for the name. sNID keeps "-1" whenever the lookup throws, and
    ''' callers treat -1 as "skip the update".
    ''' </summary>
    Private Function GetNID(ByVal SubgroupName As String) As Integer
        msSqlString = "Select Subgroup_NId from " & msTablePrefix & "Subgroup_" & msSelectedLngCode
        msSqlString = msSqlString & " Where Subgroup_Name='" & SubgroupName & "'"
        Dim sNID As String = "-1"
        Try
            goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, g_DestinationDb.FileNameWPath, "YOUR_DB_PASSWORD", "", "")
            sNID = goDBCSrcDB.ExecuteScalar(msSqlString).ToString
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            goDBCSrcDB.Dispose()
        End Try
        Return CInt(sNID)
    End Function

    ''' <summary>
    ''' Exact match against the available value split on single spaces. With "Male Urban", "Urban"
    ''' matches but "Urb" does not.
    ''' </summary>
    Private Function IsExistSubgroupINSubpopVal(ByVal selTxt As String) As Boolean
        Dim sAvalSubgroup As String = cmbAvlSubgroup.Text.ToString
        Dim sCurrentItem As String
        Dim sAvalSubgroups() As String = sAvalSubgroup.Split(" ".ToCharArray()(0))
        For Each sCurrentItem In sAvalSubgroups
            If sCurrentItem = selTxt Then
                Return True
            End If
        Next
        Return False
    End Function

    'Split a subpop value if it contains two subgroups
    Private Sub SplitSubPop()
        If cmbAvlSubgroup.SelectedText IsNot Nothing Then
            Dim sAvalSubgroup As String = cmbAvlSubgroup.Text
            Dim sAvalSubgroups() As String = sAvalSubgroup.Split(" ".ToCharArray()(0))
            cmbAge.Items.Clear()
            cmbLocation.Items.Clear()
            cmbSex.Items.Clear()
            cmbOthers.Items.Clear()
            For Each sCurrentItem As String In sAvalSubgroups
                cmbAge.Items.Add(sCurrentItem)
                cmbLocation.Items.Add(sCurrentItem)
                cmbSex.Items.Add(sCurrentItem)
                cmbOthers.Items.Add(sCurrentItem)
            Next
            If sAvalSubgroups.Length > 1 Then
                cmbAge.Items.Add(sAvalSubgroup)
                cmbLocation.Items.Add(sAvalSubgroup)
                cmbSex.Items.Add(sAvalSubgroup)
                cmbOthers.Items.Add(sAvalSubgroup)
            End If
            cmbAge.Text = ""
            cmbLocation.Text = ""
            cmbSex.Text = ""
            cmbOthers.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Sets msSelectedLngCode from the combo, then loads the destination value rows whose four
    ''' dimension columns are zero or null, meaning not yet split, into the available list through
    ''' InsertValueToList.
    ''' </summary>
    Private Sub DisplaySubPop()
        msSelectedLngCode = cmbLngName.SelectedValue.ToString

        Try
            moDASrcQueries = New DI5_DAQuery.Queries
            If mdtbSubpop IsNot Nothing Then mdtbSubpop = Nothing
            mdtbSubpop = New DataTable
            ' IIF turns null dimension columns into 0, so both new rows and rows zeroed by Remove
            ' pass the filter.
            msSqlString = "Select * from " & _
                   msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode & " where " & _
                    " iif(subgroup_val_age is NULL,0,subgroup_val_age) =0 " & _
                    " and " & _
                    " iif(subgroup_val_sex is NULL,0,subgroup_val_sex) =0" & _
                    " and " & _
                    " IIF(subgroup_val_location is NULL,0,subgroup_val_location) =0 " & _
                    " and " & _
                    " IIF(subgroup_val_others is NULL,0,subgroup_val_others) =0 "
            goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, g_DestinationDb.FileNameWPath, "YOUR_DB_PASSWORD", "", "")
            mdtbSubpop = goDBCSrcDB.ExecuteDataset(msSqlString).Tables(0)

            InsertValueToList()
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            mdtbSubpop = Nothing
            moDASrcQueries = Nothing
            goDBCSrcDB.Dispose()

        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds moHTable and the available combo from mdtbSubpop, skipping rows with empty
    ''' Subgroup_Val. A duplicate value text makes Hashtable.Add throw, and the caller's Catch then
    ''' leaves the list partly filled.
    ''' </summary>
    Private Sub InsertValueToList()
        If Not IsNothing(cmbAvlSubgroup.DataSource) Then cmbAvlSubgroup.DataSource = Nothing
        If moHTable IsNot Nothing Then moHTable = Nothing
        cmbAvlSubgroup.Items.Clear()
        moHTable = New Hashtable
        Dim RowTemp As DataRow
        For Each RowTemp In mdtbSubpop.Rows
            If RowTemp("Subgroup_Val").ToString.Length > 0 Then
                moHTable.Add(RowTemp("Subgroup_Val").ToString, RowTemp("Subgroup_Val_Global").ToString & "G" & RowTemp("Subgroup_Val_NId").ToString & "G" & RowTemp("Subgroup_Val_GId").ToString)
                cmbAvlSubgroup.Items.Add(RowTemp("Subgroup_Val").ToString)
            End If
        Next
        If cmbAvlSubgroup.Items.Count > 0 Then
            ' Puts the first available value in the combo text when there is one.
            cmbAvlSubgroup.Text = cmbAvlSubgroup.Items(0).ToString
        End If
    End Sub

    ''' <summary>
    ''' Unbinds the language combo before disposing the table it was bound to, then reads the
    ''' languages with the query built for the destination prefix.
    ''' </summary>
    Private Sub Load_Language()
        If cmbLngName.DataSource IsNot Nothing Then cmbLngName.DataSource = Nothing
        If IsNothing(mdtbLng) = False Then
            If (mdtbLng Is Nothing) = False Then
                mdtbLng.Dispose()
                mdtbLng = Nothing
            End If
        End If
        Try
            moDASrcQueries = New DI5_DAQuery.Queries
            msSqlString = moDASrcQueries.GetDefaultLanguages(msTablePrefix, False)
            goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, g_DestinationDb.FileNameWPath, "YOUR_DB_PASSWORD", "", "")
            mdtbLng = New DataTable
            mdtbLng = goDBCSrcDB.ExecuteDataset(msSqlString).Tables(0)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            moDASrcQueries = Nothing
            goDBCSrcDB.Dispose()
            goDBCSrcDB = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Binds the language table with its name shown and its code as value, then replaces the
    ''' per-language slot array with one fresh Hashtable per language row. ReDim without Preserve
    ''' discards any converted lists kept earlier.
    ''' </summary>
    Public Sub fill_lngCombo()
        Dim i As Integer
        Try
            cmbLngName.DisplayMember = "Language_Name"
            cmbLngName.ValueMember = "Language_Code"
            cmbLngName.DataSource = mdtbLng
            cmbLngName.Refresh()
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
        End Try
        ReDim moHTableSplittedSubgroup(0 To (mdtbLng.Rows.Count - 1))
        For i = 0 To mdtbLng.Rows.Count - 1
            If IsNothing(moHTableSplittedSubgroup(i)) Then
                moHTableSplittedSubgroup(i) = New Hashtable
            End If
        Next
    End Sub

    ' Check that the destination database file exists
    Private Function CheckValues() As Boolean
        ' Only the destination file's existence is checked; its content is not.
        If System.IO.File.Exists(g_DestinationDb.FileNameWPath) = False Then Return False
        Return True
    End Function

    ' Required to get the table prefix
    Private Sub GetAndSet_Prefix()

        Try
            moDASrcQueries = New DI5_DAQuery.Queries
            Dim strSql As String = moDASrcQueries.Import_Prefix()
            goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, g_DestinationDb.FileNameWPath, "YOUR_DB_PASSWORD", "", "")
            msTablePrefix = goDBCSrcDB.ExecuteDataset(strSql).Tables(0).Rows(0)(0).ToString
            msTablePrefix = msTablePrefix & "_"
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            moDASrcQueries = Nothing
            goDBCSrcDB.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Runs one statement on a new destination connection. Errors are shown rather than thrown, so
    ''' a caller's sequence of statements continues after a failure.
    ''' </summary>
    Private Sub executeQuery(ByVal sqlString As String)
        Try
            goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, g_DestinationDb.FileNameWPath, "YOUR_DB_PASSWORD", "", "")
            goDBCSrcDB.ExecuteNonQuery(sqlString)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            goDBCSrcDB.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Sets fallback English texts and layout first, then ApplyLanguagesettings overrides the
    ''' labels with strings from the language file.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim xmlDoc As System.Xml.XmlDocument
        Try
            lblLngName.Text = "Select Language"
            lblTotal.Text = "Total"
            lblAge.Text = "Age"
            lblLocation.Text = "Location"
            lblSex.Text = "Sex"
            lblOthers.Text = "Others"
            msLstSourceText = "Subgroup"
            lblUseRegistry.Text = "Use DevInfo Registry"
            btnImport.Size = New Size(25, 21)
            btnOk.Left = pnlMiddle.Width - btnOk.Width - 3
            btnRemove.Left = btnOk.Left

            lstSubgroupUsed.Columns(0).Text = "Converted"

            Pnl3.Height = PnlMain.Height - (btnOk.Top + btnOk.Height + pnl1.Height + PnlTop.Height + 3)

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            xmlDoc = Nothing
        End Try

        ' The caption comes from a fixed entry of gsSPSFormsArray.
        ucDI5CaptionBar.diprop_CaptionLeft = gsSPSFormsArray(2, 1)
        makeNavigationCombo(ucDI5NavigationBar1)

        ' Repeats the resize layout so the panels fit before any Resize event fires.
        Pnl3.Height = PnlMain.Height - (btnOk.Top + btnOk.Height + pnl1.Height + PnlTop.Height + 3)
        pnlMiddle.Width = PnlMain.Width - pnlMiddle.Left - 3
        Dim nWidth As Integer
        nWidth = pnlSplit.Width - cmbAge.Left - 3
        cmbAge.Width = nWidth
        cmbLocation.Width = nWidth
        cmbOthers.Width = nWidth
        cmbSex.Width = nWidth
        cmbTotal.Width = nWidth
        btnOk.Left = pnlMiddle.Width - btnOk.Width - 3
        btnRemove.Left = btnOk.Left
        Call ApplyLanguagesettings()
    End Sub

#End Region

#Region "Import Files"
    '*****************************************************************************************
    'This function is used to for mapping the IU Subgroup with the same name as selected combobox value
    '*****************************************************************************************
    Private Sub mapSubgroup()
        Try
            If (cmbAvlSubgroup.SelectedText Is Nothing) = False And lstImportIUS.SelectedItems.Count > 0 And cmbAvlSubgroup.Items.Count > 0 Then
                Dim lvItem As ListViewItem
                Dim dvIUS As DataView
                Dim sSelSubgroup As String
                Dim sSelIUSSubgroupNid As String
                Dim bGlobal As Boolean
                Dim sGlbSubgroupGid As String
                Dim sSubgroupName As String
                Dim sSubgroupGId As String
                Dim nSubDistrict As String
                Dim nDistrict As String
                Dim nRegion As String
                Dim nOthers As String
                Dim nSubgroupVal As String
                Dim iNID As Integer
                sSubgroupName = lstImportIUS.SelectedItems(0).Text
                sSelIUSSubgroupNid = lstImportIUS.SelectedItems(0).Tag.ToString
                sSelSubgroup = cmbAvlSubgroup.Text.ToString
                'Get GId AND Global value as checked Column value of AND IU subgroup is Global
                Dim sSubgroups() As String = moHTable(cmbAvlSubgroup.Text).ToString.Split("G".ToCharArray()(0))
                ' This global flag is replaced below by the import row's flag; only the gid and
                ' nid parts of the stored string stay in use.
                If sSubgroups(0).ToLower = "true" Or sSubgroups(0).ToLower = "yes" Then
                    bGlobal = True
                Else
                    bGlobal = False
                End If
                ' The destination value's original gid is kept so the converted item's tag can
                ' restore it on Remove.
                sGlbSubgroupGid = sSubgroups(2)
                'Get the nid of avi subgroup name
                nSubgroupVal = sSubgroups(1)

                ' The query runs on the import connection, with msPrefix and msLng set by
                ' MakeConnection.
                dvIUS = moSelectedDB.ExtractDataView("select subgroup_val_gid, subgroup_val_global from " & msPrefix _
                & "_subgroup_vals_" & msLng & " where subgroup_val_nid =" & sSelIUSSubgroupNid)
                bGlobal = Convert.ToBoolean(IIf(dvIUS(0).Item("Subgroup_val_global").ToString.ToUpper = "TRUE", True, False))
                sSubgroupGId = dvIUS(0).Item("subgroup_val_gid").ToString
                dvIUS = Nothing
                ' The destination value row takes on the import row's identity: its gid, global
                ' flag and name.
                msSqlString = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                                    & " SET Subgroup_Val_GId='" & RemoveQuotes(sSubgroupGId) & "' , subgroup_val_global=" & bGlobal _
                                    & ", subgroup_val='" & RemoveQuotes(sSubgroupName) _
                                    & "' WHERE Subgroup_Val_NId=" & nSubgroupVal
                executeQuery(msSqlString)
                'Select the subgroup from the subgroup_vals_LNG and add Sex,loc,age,other subgroup val to subgroup if not present already
                'And assign the nid of the added subgroup to subgroupVal_vals_LNG tables sex,loc,Age and other

                dvIUS = moSelectedDB.ExtractDataView(" select subgroup_val_sex, Subgroup_Val_Location, subgroup_val_age, subgroup_val_others  from " & msPrefix _
                                & "_subgroup_vals_" & msLng & " where subgroup_val_nid =" & sSelIUSSubgroupNid)
                ' The columns are read by position in the select order: 0 sex, 1 location, 2 age,
                ' 3 others, whatever the variable names say.
                nSubDistrict = dvIUS(0).Item(0).ToString
                nDistrict = dvIUS(0).Item(1).ToString
                nRegion = dvIUS(0).Item(2).ToString
                nOthers = dvIUS(0).Item(3).ToString
                Dim sInsertSql As String
                sInsertSql = "INSERT INTO " & msTablePrefix & "Subgroup_" & msSelectedLngCode & " (Subgroup_Name,Subgroup_GId, Subgroup_Global, Subgroup_Type) "
                Dim sName As String
                'Sex
                If Val(nSubDistrict) > 0 Then
                    sName = RemoveQuotes(moSelectedDB.ExecuteScalar("select subgroup_name from " & msPrefix _
                                    & "_subgroup_" & msLng & " where subgroup_nid=" & nSubDistrict).ToString)
                    sSubgroupGId = GetGUID()
                    If IsAlreadyExists_SubgroupName(sName) = False Then
                        msSqlString = sInsertSql & " VALUES('" & sName & "' , '" & sSubgroupGId & "' , "
                        msSqlString = msSqlString & bGlobal & " , 1)"
                        executeQuery(msSqlString)
                    End If
                    iNID = GetNID(sName)
                    If iNID <> -1 Then
                        msSqlString = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                                       & " SET Subgroup_Val_Sex=" & iNID _
                                        & " WHERE Subgroup_Val_NId=" & nSubgroupVal
                        executeQuery(msSqlString)
                    End If
                End If
                If Val(nDistrict) > 0 Then
                    sName = RemoveQuotes(moSelectedDB.ExecuteScalar("select subgroup_name from " & msPrefix _
                                    & "_subgroup_" & msLng & " where subgroup_nid=" & nDistrict).ToString)
                    sSubgroupGId = GetGUID()
                    If IsAlreadyExists_SubgroupName(sName) = False Then
                        msSqlString = sInsertSql & " VALUES('" & sName & "' , '" & sSubgroupGId & "' , "
                        msSqlString = msSqlString & bGlobal & " , 2)"
                        executeQuery(msSqlString)
                    End If
                    iNID = GetNID(sName)
                    If iNID <> -1 Then
                        msSqlString = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                                       & " SET Subgroup_Val_Location=" & iNID _
                                        & " WHERE Subgroup_Val_NId=" & nSubgroupVal
                        executeQuery(msSqlString)
                    End If
                End If
                If Val(nRegion) > 0 Then
                    sName = RemoveQuotes(moSelectedDB.ExecuteScalar("select subgroup_name from " & msPrefix _
                                    & "_subgroup_" & msLng & " where subgroup_nid=" & nRegion).ToString)
                    sSubgroupGId = GetGUID()
                    If IsAlreadyExists_SubgroupName(sName) = False Then
                        msSqlString = sInsertSql & " VALUES('" & sName & "' , '" & sSubgroupGId & "' , "
                        msSqlString = msSqlString & bGlobal & " , 3)"
                        executeQuery(msSqlString)
                    End If
                    iNID = GetNID(sName)
                    If iNID <> -1 Then
                        msSqlString = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                                       & " SET Subgroup_Val_Age=" & iNID _
                                        & " WHERE Subgroup_Val_NId=" & nSubgroupVal
                        executeQuery(msSqlString)
                    End If
                End If
                If Val(nOthers) > 0 Then
                    ' Two columns are selected, but ExecuteScalar yields the first, so only the
                    ' name is used.
                    sName = RemoveQuotes(moSelectedDB.ExecuteScalar("select subgroup_name,subgroup_gid from " & msPrefix _
                                    & "_subgroup_" & msLng & " where subgroup_nid=" & nOthers).ToString)
                    sSubgroupGId = GetGUID()
                    If IsAlreadyExists_SubgroupName(sName) = False Then
                        msSqlString = sInsertSql & " VALUES('" & sName & "' , '" & sSubgroupGId & "' , "
                        msSqlString = msSqlString & bGlobal & " , 4)"
                        executeQuery(msSqlString)
                    End If
                    iNID = GetNID(sName)
                    If iNID <> -1 Then
                        msSqlString = " UPDATE " & msTablePrefix & "Subgroup_Vals_" & msSelectedLngCode _
                                        & " SET Subgroup_Val_Others=" & iNID _
                                        & " WHERE Subgroup_Val_NId=" & nSubgroupVal
                        executeQuery(msSqlString)
                    End If
                End If

                lvItem = New ListViewItem
                lvItem.Text = sSubgroupName
                ' The tag's global part is the import row's flag, and the item's colour is copied
                ' from the import item so global values look the same in both lists.
                lvItem.Tag = nSubgroupVal & "({~})" & sSelSubgroup & "({~})" & bGlobal & "({~})" & sGlbSubgroupGid
                lvItem.ForeColor = lstImportIUS.SelectedItems(0).ForeColor
                lstSubgroupUsed.Items.Add(lvItem)


                ' Removes the mapped value from the available combo and selects the next one.
                If cmbAvlSubgroup.Items.Count = 0 Then
                    cmbAvlSubgroup.Items.Clear()
                Else
                    cmbAvlSubgroup.Items.Remove(cmbAvlSubgroup.Text)
                End If

                If cmbAvlSubgroup.Items.Count > 0 Then
                    cmbAvlSubgroup.Text = cmbAvlSubgroup.Items(0).ToString
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub
    '*****************************************************************************************
    'Purpose : Read data from import file and fill in import control and DB check listview
    'Inputs  : None
    'Outputs : None
    'Returns : Nothing
    '*****************************************************************************************
    Private Sub FillSubGroupValues(Optional ByVal bLoadFrmRegistry As Boolean = True, Optional ByVal sFilename As String = "")
        Try
            Cursor = Cursors.WaitCursor
            If bLoadFrmRegistry = False Then
                MakeConnection(sFilename)
            Else
                MakeConnection(msRegPath)
            End If
            lstImportIUS.Items.Clear()
            ' Check for the availability of the subgroup val table
            If CheckTableAval() = True Then
                ' Copy detaches the table from the returned dataset before the rows are read.
                Dim dtbData As DataTable = moSelectedDB.ExecuteDataset(moDAQueries.Get_SubgroupValInfo_Ids("", DI5_DAQuery.Queries.IDType.NId)).Tables(0).Copy()
                Dim nRow As Integer
                Dim lvwItem As ListViewItem
                For nRow = 0 To dtbData.Rows.Count - 1
                    lvwItem = New ListViewItem
                    lvwItem.UseItemStyleForSubItems = False
                    With lvwItem
                        .Tag = dtbData.Rows(nRow)("Subgroup_Val_NId")
                        .ImageIndex = 2
                        .Text = dtbData.Rows(nRow)("Subgroup_Val").ToString
                        If CBool(dtbData.Rows(nRow)("Subgroup_Val_Global")) Then
                            .ForeColor = goGlobalColor
                        End If
                    End With
                    lstImportIUS.Items.Add(lvwItem)
                    ' Selecting the new item is what lets mapSubgroup read it through
                    ' SelectedItems(0). With MultiSelect off, the selection moves to each new row
                    ' in turn.
                    lstImportIUS.Items(lvwItem.Index).Selected = True
                    ' A successful auto-map removes the value from the available combo, so later
                    ' rows are compared against the shorter list.
                    Call AutoSplitting_Subgroup(lvwItem.Text)
                Next
            End If
            Cursor = Cursors.Default
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces any earlier import connection and query builder. The prefix comes from the import
    ''' database itself, and the language is taken from the current combo so that import tables are
    ''' read in the same language as the destination.
    ''' </summary>
    Private Sub MakeConnection(ByVal sFilename As String)
        Try
            'Make connection to Database
            If IsNothing(moSelectedDB) = False Then moSelectedDB.Dispose()
            If IsNothing(moDAQueries) = False Then moDAQueries = Nothing

            moSelectedDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sFilename, "YOUR_DB_PASSWORD", "", "")
            moDAQueries = New DI5_DAQuery.Queries

            msPrefix = moSelectedDB.ExecuteScalar(moDAQueries.Import_Prefix()).ToString
            msLng = cmbLngName.SelectedValue.ToString
            moDAQueries.Language = msLng
            moDAQueries.TablePrefix = msPrefix
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the "registry" folder and "registry_filename" keys from the "locations" section of
    ''' da.xml under the application path, and joins them with "/" into msRegPath.
    ''' </summary>
    Private Sub FindRegistryPath()
        Try
            Dim regpath As String
            Dim regfile As String
            Dim INI As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/da.xml")
            regpath = INI.GetIniValue("locations", "registry")
            regfile = INI.GetIniValue("locations", "registry_filename")
            INI = Nothing
            msRegPath = gsDAAppPath & "/" & regpath & "/" & regfile
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True unless the count query yields Nothing. The square brackets let the built table
    ''' name contain characters that would otherwise break the SQL.
    ''' </summary>
    Private Function CheckTableAval() As Boolean
        Try
            If moSelectedDB.ExecuteScalar("SELECT Count(*) AS cc FROM [" & msPrefix & "_Subgroup_vals_" & msLng & "] WHERE 1=1") Is Nothing Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sets the import list to details view with one full-width column, single selection and no
    ''' check boxes, as mapSubgroup expects.
    ''' </summary>
    Private Sub setImportListView()
        lstImportIUS.View = View.Details
        lstImportIUS.FullRowSelect = True
        lstImportIUS.MultiSelect = False
        lstImportIUS.CheckBoxes = False

        lstImportIUS.Columns.Clear()
        lstImportIUS.Columns.Add(msLstSourceText, lstImportIUS.Width - 10, HorizontalAlignment.Left)
    End Sub

    ''' <summary>
    ''' Counts value rows whose column of the given type holds this Subgroup nid. When exactly one
    ''' row uses it, the Subgroup row is deleted. Table names come from msPrefix and msLng, but the
    ''' connection is the destination file.
    ''' </summary>
    Private Sub RemoveFrmSubgroup(ByVal subgroup_nid As String, ByVal type As Integer)
        Try
            Dim sSql As String
            Dim nCount As Integer
            sSql = "select count(*) from " & msPrefix & "_Subgroup_vals_" & msLng & " where "
            Select Case type
                Case 1
                    sSql = sSql & " subgroup_val_sex = "
                Case 2
                    sSql = sSql & " subgroup_val_location = "
                Case 3
                    sSql = sSql & " subgroup_val_age = "
                Case 4
                    sSql = sSql & " subgroup_val_others = "
            End Select
            sSql = sSql & subgroup_nid
            Try
                goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, g_DestinationDb.FileNameWPath, "YOUR_DB_PASSWORD", "", "")
                nCount = Convert.ToInt32(goDBCSrcDB.ExecuteScalar(sSql))
            Catch ex As Exception
            Finally
                goDBCSrcDB.Dispose()
            End Try

            ' btnRemove_Click calls this before zeroing the columns, so the row being removed is
            ' still counted. A count of one therefore means no other value row shares that
            ' Subgroup.
            If nCount = 1 Then
                sSql = "delete from  " & msPrefix & "_Subgroup_" & msLng & " where subgroup_nid=" & subgroup_nid
                executeQuery(sSql)
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

#End Region

    ' Auto split if any Subgroup_Val belogs to the database
    Private Sub AutoSplitting_Subgroup(ByVal sSelSubgroup_Val As String)
        Dim bFound As Boolean = False
        Dim i As Integer
        For i = 0 To cmbAvlSubgroup.Items.Count - 1
            If sSelSubgroup_Val.ToLower = cmbAvlSubgroup.Items(i).ToString.ToLower Then
                bFound = True
                cmbAvlSubgroup.Text = cmbAvlSubgroup.Items(i).ToString
                Exit For
            End If
        Next
        If bFound = True Then
            Call mapSubgroup()
        End If
    End Sub

    'to apply language setting
    Private Sub ApplyLanguagesettings()
        Dim xmlDoc As New System.Xml.XmlDocument
        ' A new ToolTip is created on every call.
        Dim oToolTip = New ToolTip
        xmlDoc = GetLanguageFile()

        Call SetNavigationToolTip(xmlDoc, ucDI5NavigationBar1)
        Call SetToolBarText(xmlDoc, ucDI5ToolBar1)
        ucDI5CaptionBar.diprop_RTL = RTL

        oToolTip.SetToolTip(btnOk, GetLngStringValue(xmlDoc, "APPLY"))
        oToolTip.SetToolTip(btnRemove, GetLngStringValue(xmlDoc, "REMOVE"))
        oToolTip.SetToolTip(btnImport, GetLngStringValue(xmlDoc, "BROWSE"))
        tbImport.Text = GetLngStringValue(xmlDoc, "IMPORT")
        tbsplit.Text = GetLngStringValue(xmlDoc, "SUBGROUP")
        lblAge.Text = GetLngStringValue(xmlDoc, "AGE")
        lblLngName.Text = GetLngStringValue(xmlDoc, "MSG_16")
        lblLocation.Text = GetLngStringValue(xmlDoc, "LOCATION")
        lblOthers.Text = GetLngStringValue(xmlDoc, "OTHERS")
        lblSex.Text = GetLngStringValue(xmlDoc, "SEX")
        lblTotal.Text = GetLngStringValue(xmlDoc, "TOTAL")
        lblAvalSubgroup.Text = GetLngStringValue(xmlDoc, "DX_CONVERT_AVL_SG")
        lblUseRegistry.Text = GetLngStringValue(xmlDoc, "USEREGISTRY")
        ColumnHeader1.Text = GetLngStringValue(xmlDoc, "DX_CONVERT_AVL_SG")




        If RTL = True Then

            cmbAge.RightToLeft = RightToLeft.Yes
            cmbAvlSubgroup.RightToLeft = RightToLeft.Yes
            cmbLngName.RightToLeft = RightToLeft.Yes
            cmbLocation.RightToLeft = RightToLeft.Yes
            cmbOthers.RightToLeft = RightToLeft.Yes
            cmbSex.RightToLeft = RightToLeft.Yes
            cmbTotal.RightToLeft = RightToLeft.Yes
            txtDBSelection.RightToLeft = RightToLeft.Yes

        End If
    End Sub



End Class
