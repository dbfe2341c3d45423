' Spell-checks the text in one of three objects given to the constructor: an UltraGrid, an
' RTLTreeView of areas or indicator classifications, or a DI5_DB.DataBase whose named tables are
' read. StartSpellChecker picks the mode from the object's type. It then walks each text value and
' opens frmWordSpellChecker modally through GetSuggestedString, using the shared Word application.
' Results come back only through the dialog's events: SpellCheckCompleted writes one corrected
' value, ChangeAll rewrites a word across the whole source, IgnoreAll grows the ignore list, and
' SkipTable and Closed set flags that the loops test after each dialog returns. The loops and the
' handlers share state through fields such as msOrgString, msSuggestedString, the current grid
' indices or NID, and moDV.
Imports Word = Microsoft.Office.Interop.Word

Imports System.Xml
Imports Infragistics.Win.UltraWinGrid


'-------------------------------------------------------------------------------
Partial Public Class WordSpellChecker
    Implements IDisposable
    ''' <summary>
    ''' Passed to every spell-check dialog; Dispose only drops this reference.
    ''' </summary>
    Private moWord As Word.ApplicationClass

    ''' <summary>
    ''' The object being checked; its runtime type picks the mode in StartSpellChecker, and the
    ''' handlers cast it back to UltraGrid or RTLTreeView.
    ''' </summary>
    Private moObject As Object

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the dialog's events;
    ''' GetSuggestedString opens a new dialog only while this is Nothing.
    ''' </summary>
    Private WithEvents ofrmSpellChecker As frmWordSpellChecker

    ''' <summary>
    ''' Set by StartSpellChecker; the SpellCheckCompleted and ChangeAll handlers switch on it to
    ''' choose the write-back routine.
    ''' </summary>
    Private meObjType As meObjectType
    ''' <summary>
    ''' Text of the value shown in the dialog, paired with the corrected text the dialog returns;
    ''' the Replace routines write only when the two differ after trimming.
    ''' </summary>
    Private msOrgString As String
    Private msSuggestedString As String

    ''' <summary>
    ''' Grid row and column being checked; they are the loop counters of checkSpellingInDataGrid, so
    ''' ReplaceOrgStringInGrid, running from a dialog event, writes to that same cell.
    ''' </summary>
    Private miRows As Integer
    Private miCols As Integer

    ''' <summary>
    ''' Set only by the SpellCheck_Closed handler; every loop tests it and stops, and
    ''' SpellCheckCompleted shows no completion message while it is True.
    ''' </summary>
    Private mbStopSpellChecking As Boolean = False

    ''' <summary>
    ''' Rows being walked in tree-view and database modes; it is replaced by a fresh query whenever
    ''' a Change All has written to the database.
    ''' </summary>
    Private moDV As DataView
    ''' <summary>
    ''' Database that tree-view updates are written to; set only in tree-view mode.
    ''' </summary>
    Private moDB As DI5_DB.DataBase

    '-------------------------------------------------------------------------------
    Private miCurrentNID As Integer
    ''' <summary>
    ''' Parent NID of the current row, passed with the NID to the duplicate-name queries;
    ''' miCurrentNID above is also read by checkForDuplicacy and updateRecordsInTable to exclude or
    ''' target the current record.
    ''' </summary>
    Private miParentNId As Integer
    ''' <summary>
    ''' Names of the text, NID and parent-NID columns in moDV, set per tree name or per table;
    ''' database mode sets no parent column.
    ''' </summary>
    Private msTextColumnName As String
    Private msNIDColumnName As String
    Private msParentNIDColName As String
    ''' <summary>
    ''' Set True by the tree-view and database Change All routines when a row was written; the
    ''' walking loop then stops, reloads moDV and carries on.
    ''' </summary>
    Private mbDatabaseChanged As Boolean

    ''' <summary>
    ''' Words the dialog passes over; every new dialog receives the whole array, so an Ignore All
    ''' lasts for the rest of the run.
    ''' </summary>
    Private msarrIgnoreWords() As String

    ''' <summary>
    ''' Supplies TablePrefix and Language to build database table names; only database mode reads
    ''' it, while the tree modes use goDA_Queries.
    ''' </summary>
    Private moDA_Queries As DI5_DAQuery.Queries

    ''' <summary>
    ''' Full name of the table checked in database mode: TablePrefix, then the base name, then
    ''' Language.
    ''' </summary>
    Private msTblName As String = ""
    ''' <summary>
    ''' Set by the SkipTable handler and cleared at the start of each table.
    ''' </summary>
    Private mbTblSkipped As Boolean = False

    ''' <summary>
    ''' Completion message and its caption, loaded from the language file.
    ''' </summary>
    Private msSPL_COML_SPL_CHK As String
    Private msSPELLING As String

    ''' <summary>
    ''' The three events are raised in database mode with the base table name, stripped of prefix
    ''' and language: before a table is checked, when the user skips it, and when it finishes
    ''' without being skipped or stopped.
    ''' </summary>
    Public Event WordSpellChecker_setTableName(ByVal sTableName As String)
    Public Event WordSpellChecker_skipTable(ByVal sTableName As String)
    Public Event WordSpellChecker_CheckCompleted(ByVal sTableName As String)

    Private Enum meObjectType
        DATA_GRID
        TREE_VIEW
        DATABASE
    End Enum

#Region "Initialization"
    ''' <summary>
    ''' Only stores references and loads the message texts; database mode needs oDA_Queries, since
    ''' it reads its TablePrefix and Language.
    ''' </summary>
    Public Sub New(ByRef oObject As Object, ByRef oWord As Word.ApplicationClass, Optional ByRef oDA_Queries As DI5_DAQuery.Queries = Nothing)
        MyBase.New()

        moObject = oObject
        moWord = oWord
        moDA_Queries = oDA_Queries

        ' One empty element, so IgnoreAll can always grow the array with ReDim Preserve.
        ReDim msarrIgnoreWords(0)
        msarrIgnoreWords(0) = ""

        ApplyUserPreferences()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub ApplyUserPreferences()

        Dim oLang_XML As XmlDocument

        ' If reading a string fails, the error is shown and that string and any not yet read stay
        ' unset.
        oLang_XML = AppGeneral2.GetLanguageFile("")

        Try
            Dim oToolTip As New ToolTip

            msSPL_COML_SPL_CHK = AppGeneral2.GetLngStringValue(oLang_XML, "SPL_COML_SPL_CHK")
            msSPELLING = AppGeneral2.GetLngStringValue(oLang_XML, "SPELLING")
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        Finally
            oLang_XML = Nothing
        End Try

    End Sub
#End Region
#Region "Start spell checking"

    Public Sub StartSpellChecker(Optional ByVal sTblNames As String = "")
        ' Runs one whole check synchronously, each value waiting on a modal dialog. sTblNames is a
        ' comma-separated list of base table names and is used only when the object is a database.
        Dim oDataGrid As UltraGrid
        Dim oTreeview As RTLTreeView
        If TypeOf moObject Is UltraGrid Then
            oDataGrid = CType(moObject, UltraGrid)
            meObjType = meObjectType.DATA_GRID
            ' -1 lets checkSpellingInDataGrid check every visible column; any other value limits
            ' the check to that one column index.
            Dim iIgnoredCol As Integer = -1
            ' On the translate-language form only column index 2 is checked.
            If oDataGrid.FindForm.Name.ToUpper() = "FRMDL_TRANSLATELANGUAGE" Then
                ''read only field 

                iIgnoredCol = 2
            End If
            ' The active-cell colours are set so the cell each dialog refers to stands out, then
            ' reset to the normal look after the walk.
            change_cellSelectionColor(oDataGrid)
            checkSpellingInDataGrid(oDataGrid, iIgnoredCol)
            cellSelectionColor_Normal(oDataGrid)
        ElseIf TypeOf moObject Is RTLTreeView Then
            oTreeview = CType(moObject, RTLTreeView)
            meObjType = meObjectType.TREE_VIEW

            Dim osObject As String
            ' The upper-cased tree name picks the columns and the query; it is also stored as
            ' moDV's table name, which the tree write-back routines switch on.
            osObject = oTreeview.Name.ToUpper

            Select Case osObject
                Case "TRVAREAS"
                    msTextColumnName = "Area_Name"
                    msNIDColumnName = "Area_NID"
                    msParentNIDColName = "Area_Parent_NId"
                    moDV = goDT_DB.ExtractDataView(goDA_Queries.Get_AreaInfo_IDs("", DI5_DAQuery.Queries.IDType.NId, False))
                    moDB = goDT_DB
                Case "TRVCLASSIFICATION"

                    msTextColumnName = "IC_Name"
                    msNIDColumnName = "IC_NId"
                    msParentNIDColName = "IC_Parent_NId"

                    ' Classifications are limited to the type selected on the owning
                    ' frmDT_IndClassifications form.
                    moDV = goDT_DB.ExtractDataView( _
                                                   goDA_Queries.Get_IC_Info_Type( _
                                                   CType(moObject.findform, frmDT_IndClassifications).miSelClsf, _
                                                   "", ""))

                    moDB = goDT_DB
            End Select
            moDV.Table.TableName = oTreeview.Name.ToUpper


            checkSpellingInTreeView(oTreeview)
        ElseIf TypeOf moObject Is DI5_DB.DataBase Then
            meObjType = meObjectType.DATABASE


            setDatabaseObjAndStartSpellChecker(sTblNames)

        End If
        ' Reached in every mode; the completion message is shown unless the user stopped the
        ' check.
        SpellCheckCompleted()
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub GetSuggestedString(Optional ByVal bShowSkipButton As Boolean = False)
        ' Starts from the original so an unchanged result writes nothing. While ShowDialog blocks,
        ' the dialog's events do the writing; this method returns only after the dialog closes.
        ' bShowSkipButton is True only in database mode.
        msSuggestedString = msOrgString
        Try

            ' A new dialog is built for each value and given the current ignore list.
            If IsNothing(ofrmSpellChecker) Then
                ofrmSpellChecker = New frmWordSpellChecker

                ofrmSpellChecker.prp_setWordApplication = moWord
                ofrmSpellChecker.prp_showSkipButton = bShowSkipButton
                ofrmSpellChecker.prp_SetText = msOrgString
                ofrmSpellChecker.prp_setIgnoreWords = msarrIgnoreWords
                ofrmSpellChecker.ShowDialog()
                If Not IsNothing(ofrmSpellChecker) Then
                    ofrmSpellChecker.Dispose()
                End If
                ofrmSpellChecker = Nothing
            End If

        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try
    End Sub

    Private Sub SpellCheckCompleted()
        ' When stopped, the progress bar and any dialog are left as they are.
        If Not mbStopSpellChecking Then
            goStatusBar.progressBar.Visible = False
            MessageBox.Show(msSPL_COML_SPL_CHK, msSPELLING, MessageBoxButtons.OK, MessageBoxIcon.Information)
            If Not IsNothing(ofrmSpellChecker) Then
                ofrmSpellChecker.Dispose()
                ofrmSpellChecker = Nothing
            End If
        End If
    End Sub

#End Region
#Region "Spell Checker in case of Data Grid"
    '-------------------------------------------------------------------------------
    Private Sub DisplayCellInDataGrid(ByRef oDatagrid As UltraGrid)
        ' Clears the old active row and any selection first, so only the cell at miRows, miCols is
        ' highlighted.
        If Not oDatagrid.ActiveRow Is Nothing Then
            oDatagrid.ActiveRow.Activated = False
        End If
        If oDatagrid.Selected.Cells.Count > 0 Then
            oDatagrid.Selected.Cells.Clear()
        End If
        If oDatagrid.Selected.Rows.Count > 0 Then
            oDatagrid.Selected.Rows.Clear()
        End If

        ' With no rows there is no cell to select, and Rows(miRows) would throw.
        If oDatagrid.Rows.Count = 0 Then Exit Sub

        oDatagrid.Rows(miRows).Cells(miCols).Selected = True
        oDatagrid.Rows(miRows).Cells(miCols).Activated = True

    End Sub
    '-------------------------------------------------------------------------------
    Private Sub cellSelectionColor_Normal(ByRef oDatagrid As UltraGrid)
        ' Restores the active-cell and row colours and the cell and row borders after the walk.
        With oDatagrid.DisplayLayout.Override
            .ActiveCellAppearance.ForeColor = Drawing.Color.Black
            .ActiveCellAppearance.BackColor = Drawing.Color.WhiteSmoke
            .ActiveRowAppearance.BackColor = Drawing.Color.White
            .ActiveRowAppearance.ForeColor = Drawing.Color.Black

            .ActiveCellAppearance.BorderColor = Drawing.Color.Black

            .SelectedCellAppearance.BorderColor = Drawing.Color.Black
            .BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            .BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        End With
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub change_cellSelectionColor(ByRef oDatagrid As UltraGrid)
        With oDatagrid.DisplayLayout.Override
            .ActiveCellAppearance.ForeColor = Drawing.Color.Black
            .ActiveCellAppearance.BackColor = Drawing.Color.WhiteSmoke
        End With
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub checkSpellingInDataGrid(ByRef oDataGrid As UltraGrid, Optional ByVal iCol As Integer = -1)

        ' When iCol is -1, iIgnoredCol follows the current column, so the test passes for every
        ' visible column; otherwise it passes only where miCols equals iCol. Example: iCol = 2
        ' checks cells (0,2), (1,2) and so on.
        Dim iIgnoredCol As Integer
        Try

            ' The fields serve as loop counters so the event handlers see the cell being checked.
            For miRows = 0 To oDataGrid.Rows.Count - 1
                For miCols = 0 To oDataGrid.DisplayLayout.Bands(0).Columns.Count - 1


                    iIgnoredCol = iCol
                    If iCol = -1 Then
                        iIgnoredCol = miCols
                    End If
                    If oDataGrid.DisplayLayout.Bands(0).Columns(miCols).Hidden = False And miCols = iIgnoredCol AndAlso miRows < oDataGrid.Rows.Count Then

                        msSuggestedString = "" 'Reset the variable so that spell check works for all languages.
                        msOrgString = oDataGrid.Rows(miRows).Cells(miCols).Text


                        ' Exit For leaves only the column loop; the row loop goes on, but each row
                        ' exits again at its first checked cell, so no further dialog opens.
                        If mbStopSpellChecking Then
                            Exit For
                        End If

                        ' The cell is shown before the dialog opens, and GetSuggestedString blocks
                        ' until the user is done with it.
                        DisplayCellInDataGrid(oDataGrid)
                        GetSuggestedString()
                    End If
                Next
            Next miRows

        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try

    End Sub
    '-------------------------------------------------------------------------------
    Private Sub ReplaceOrgStringInGrid()
        Try
            ' Runs from the SpellCheckCompleted event while this cell's dialog is still open, so
            ' miRows and miCols still point at it.
            If meObjType = meObjectType.DATA_GRID Then
                Dim oDataGrid As UltraGrid

                oDataGrid = CType(moObject, UltraGrid)
                ' A change in leading or trailing spaces alone is not written back.
                If Not msSuggestedString.Trim = msOrgString.Trim Then
                    oDataGrid.Rows(miRows).Cells(miCols).Value = msSuggestedString
                    ' Update commits the changed cell to the row's data source.
                    oDataGrid.Rows(miRows).Update()
                End If
            End If
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try

    End Sub
    '-------------------------------------------------------------------------------
    Private Sub ChangeAllWordsInGrid(ByVal sOldText As String, ByVal sUpdatedText As String)
        Dim iRow, iCol As Integer
        ' Covers every visible column of every row, so unlike checkSpellingInDataGrid it is not
        ' limited to one column.
        Dim oDataGrid As UltraGrid = CType(moObject, UltraGrid)
        Dim sTemptext, sCellText As String

        Try
            For iRow = 0 To oDataGrid.Rows.Count - 1
                For iCol = 0 To oDataGrid.DisplayLayout.Bands(0).Columns.Count - 1
                    If oDataGrid.DisplayLayout.Bands(0).Columns(iCol).Hidden = False Then
                        sCellText = oDataGrid.Rows(iRow).Cells(iCol).Text

                        ' The match is case-sensitive and takes whole words only. For example,
                        ' "colour" to "color" leaves "colours" and "Colour" alone.
                        sTemptext = ReplaceWholeWord(sCellText, sOldText, sUpdatedText)

                        ' Cells whose text is unchanged apart from trimming are left alone.
                        If Not sTemptext.Trim = sCellText.Trim Then
                            oDataGrid.Rows(iRow).Cells(iCol).Value = sTemptext
                            oDataGrid.Rows(iRow).Update()
                        End If
                    End If
                Next
            Next iRow

        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try


    End Sub
#End Region

#Region "Spell Checker in case of TreeView"
    '-------------------------------------------------------------------------------
    Private Sub checkSpellingInTreeView(ByRef oTreeview As RTLTreeView)
        ' Walks moDV from the first row. After a Change All writes to the database, the walk
        ' stops, moDV is reloaded and the method calls itself, so the walk starts again at the
        ' first row.
        Dim oDataRowView As DataRowView
        Dim ioException As Exception

        If moDV Is Nothing Then
            Exit Sub
        End If

        Try
            For Each oDataRowView In moDV
                ' Reset per row so only a Change All during this row's dialog causes a reload.
                mbDatabaseChanged = False
                msSuggestedString = ""
                msOrgString = oDataRowView(msTextColumnName).ToString
                miCurrentNID = CType(oDataRowView(msNIDColumnName), Integer)
                miParentNId = CType(oDataRowView(msParentNIDColName), Integer)
                ' An empty name opens no dialog.
                If Not mbStopSpellChecking And msOrgString.ToString.Length > 0 Then
                    GetSuggestedString()
                    If mbDatabaseChanged = True Then
                        Exit For
                    End If
                ElseIf mbStopSpellChecking Then
                    Exit For
                End If
            Next

        Catch ioException
            ShowErrorMessage(ioException)
        End Try

        ' Only the Change All routine sets this; a single replacement writes to the database and
        ' rebuilds the tree but keeps moDV.
        If mbDatabaseChanged = True Then
            Select Case oTreeview.Name.ToUpper
                Case "TRVAREAS"
                    moDV.Dispose()
                    moDV = goDT_DB.ExtractDataView(goDA_Queries.Get_AreaInfo_IDs("", DI5_DAQuery.Queries.IDType.NId, False))
                Case "TRVCLASSIFICATION"
                    moDV.Dispose()
                    moDV = goDT_DB.ExtractDataView( _
                                                   goDA_Queries.Get_IC_Info_Type( _
                                                   CType(moObject.findform, frmDT_IndClassifications).miSelClsf, _
                                                   "", ""))
            End Select


            ' The fresh view needs the tree name again, because the write-back routines switch on
            ' it.
            moDV.Table.TableName = oTreeview.Name.ToUpper
            checkSpellingInTreeView(oTreeview)
        End If
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub ReplaceOrgStringInTreeView()
        Try
            If meObjType = meObjectType.TREE_VIEW Then
                ' Writes only when no duplicate is found; the duplicate checks tell the user
                ' themselves.
                If Not msSuggestedString.Trim = msOrgString.Trim Then
                    Select Case moDV.Table.TableName
                        Case "TRVAREAS"
                            If Not isAreaNameAlreadyExist(msSuggestedString, miCurrentNID, miParentNId) Then
                                moDB.ExecuteNonQuery(goDA_Queries.DB_Update_AreaName(msSuggestedString, miCurrentNID))
                                ' The tree is refilled from the database so the new name appears.
                                resetAreaTreeForm()
                            End If
                        Case "TRVCLASSIFICATION"
                            If Not isIndicationClassificationExits(msSuggestedString, miCurrentNID, miParentNId, CType(moObject.findform, frmDT_IndClassifications).miSelClsf) Then
                                moDB.ExecuteNonQuery(goDA_Queries.DB_Update_ICName(msSuggestedString, miCurrentNID))
                                resetIndicatorClassificationTreeForm()
                            End If
                    End Select
                End If
            End If
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub resetAreaTreeForm()
        ' Clears all nodes and refills them, then empties the form's area list view.
        Dim oRTLTreeView = CType(moObject, RTLTreeView)
        oRTLTreeView.Nodes.Clear()
        CType(oRTLTreeView.FindForm, frmDT_AreaNames).FillTree(Nothing)
        CType(oRTLTreeView.FindForm, frmDT_AreaNames).lstVWAreas.Items.Clear()
        oRTLTreeView = Nothing
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub resetIndicatorClassificationTreeForm()
        Dim oRTLTreeView = CType(moObject, RTLTreeView)
        oRTLTreeView.Nodes.Clear()
        CType(oRTLTreeView.FindForm, frmDT_IndClassifications).FillTree(Nothing)
        oRTLTreeView = Nothing
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub ChangeAllWordsInTreeview(ByVal sOldText As String, ByVal sUpdatedText As String)
        ' Replaces the word in every row of moDV, writes each changed name that passes the
        ' duplicate check, sets mbDatabaseChanged so the walking loop reloads, then rebuilds the
        ' tree once.
        Dim iCurrNid, iParentNid As Integer
        Dim sTempText As String
        Dim ooDataRowView As DataRowView
        Dim ioException As Exception
        Dim sCellText As String

        Try
            If moDV Is Nothing Then
                Exit Sub
            End If

            For Each ooDataRowView In moDV

                sTempText = ""
                sCellText = ooDataRowView(msTextColumnName).ToString
                ' Example: old "Distict", new "District" turns "North Distict" into "North
                ' District" and leaves "Distictive" alone.
                sTempText = ReplaceWholeWord(sCellText, sOldText, sUpdatedText)

                iCurrNid = CType(ooDataRowView(msNIDColumnName), Integer)
                iParentNid = CType(ooDataRowView(msParentNIDColName), Integer)

                If Not sTempText.Trim = sCellText.Trim Then

                    If moDV.Table.TableName = "TRVAREAS" Then
                        If Not isAreaNameAlreadyExist(sTempText, iCurrNid, iParentNid) Then
                            moDB.ExecuteNonQuery(goDA_Queries.DB_Update_AreaName(sTempText, iCurrNid))
                            mbDatabaseChanged = True
                        End If
                    ElseIf moDV.Table.TableName = "TRVCLASSIFICATION" Then
                        If Not isIndicationClassificationExits(sTempText, iCurrNid, iParentNid, CType(moObject.findform, frmDT_IndClassifications).miSelClsf) Then
                            moDB.ExecuteNonQuery(goDA_Queries.DB_Update_ICName(sTempText, iCurrNid))
                            mbDatabaseChanged = True
                        End If
                    End If
                End If
            Next ooDataRowView

            ' The tree is rebuilt even when no row was written.
            If moDV.Table.TableName = "TRVAREAS" Then
                resetAreaTreeForm()
            ElseIf moDV.Table.TableName = "TRVCLASSIFICATION" Then
                resetIndicatorClassificationTreeForm()
            End If

        Catch ioException
            ShowErrorMessage(ioException)
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Private Function isIndicationClassificationExits(ByVal sICName As String, ByVal iICNID As Integer, ByVal iParentNID As Integer, ByVal iSelClsf As Integer) As Boolean
        ' Returns True when the query yields any row, after telling the user the entry exists;
        ' otherwise, or if the query throws, it returns the Boolean default False. It reads
        ' through goDT_DB.
        Dim oOLDR As OleDb.OleDbDataReader
        Try
            oOLDR = goDT_DB.ExecuteReader(goDA_Queries.Get_IC_Duplicate_Name(sICName, iICNID, iParentNID, iSelClsf), CommandBehavior.Default)
            If oOLDR.Read() Then
                ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                isIndicationClassificationExits = True

            End If
            oOLDR.Close()

        Catch exception As Exception
            ShowErrorMessage(exception)
        End Try
    End Function
    '-------------------------------------------------------------------------------
    Private Function isAreaNameAlreadyExist(ByVal sSuggestedString As String, ByVal iCurrentNid As Integer, ByVal iParentNid As Integer) As Boolean
        ' Same rule as the classification check, but it reads through moDB.
        Dim oOLDR As OleDb.OleDbDataReader

        Try
            oOLDR = moDB.ExecuteReader(goDA_Queries.Get_Area_Duplicate_Name(sSuggestedString, iCurrentNid, iParentNid, True, True), CommandBehavior.Default)

            If oOLDR.Read() Then
                ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                isAreaNameAlreadyExist = True
            End If
            oOLDR.Close()

        Catch Exception As Exception
            ShowErrorMessage(Exception)
        End Try


    End Function

#End Region

#Region "Spell Checker in case of DataBase"

    '-------------------------------------------------------------------------------
    Private Sub setDatabaseObjAndStartSpellChecker(ByVal sTblNames As String)

        ' Checks each listed table in turn. Example: "Area,Unit" becomes AREA and UNIT; each is
        ' looked up in sTableColumns to get its columns, and its view is loaded and walked by
        ' checkSpellingInDatabase.
        Dim arrTable() As String
        '-------------------------------------------------------------------------------
        Dim iCnt_1, iTblIndex As Integer
        ' Rows 0 to 6 hold base table name, text column and NID column; the array is 8 by 3, but
        ' only these seven rows are filled and searched.
        Dim sTableColumns(7, 2) As String

        Dim sSqlText As String
        Dim sStringToCheck As String

        sTableColumns(0, 0) = "Area"
        sTableColumns(0, 1) = "Area_Name"
        sTableColumns(0, 2) = "Area_Nid"

        sTableColumns(1, 0) = "Indicator"
        sTableColumns(1, 1) = "Indicator_Name"
        sTableColumns(1, 2) = "Indicator_Nid"

        sTableColumns(2, 0) = "Unit"
        sTableColumns(2, 1) = "Unit_Name"
        sTableColumns(2, 2) = "Unit_Nid"

        sTableColumns(3, 0) = "Subgroup"
        sTableColumns(3, 1) = "Subgroup_Name"
        sTableColumns(3, 2) = "Subgroup_Nid"

        sTableColumns(4, 0) = "Subgroup_Vals"
        sTableColumns(4, 1) = "Subgroup_Val"
        sTableColumns(4, 2) = "Subgroup_Val_Nid"

        sTableColumns(5, 0) = "FootNote"
        sTableColumns(5, 1) = "FootNote"
        sTableColumns(5, 2) = "FootNote_Nid"

        sTableColumns(6, 0) = "Indicator_Classifications"
        sTableColumns(6, 1) = "IC_Name"
        sTableColumns(6, 2) = "IC_Nid"

        ' Names are upper-cased and compared without regard to case, but spaces around commas are
        ' kept, so an entry must match exactly apart from case.
        arrTable = Split(sTblNames.ToUpper, ",")
        For Each osTable As String In arrTable
            iTblIndex = -1
            For iCnt_1 = 0 To 6
                If sTableColumns(iCnt_1, 0).ToUpper = osTable.ToUpper Then
                    iTblIndex = iCnt_1
                    Exit For
                End If
            Next


            ' Example: "Unit" gives TablePrefix + "Unit" + Language.
            msTblName = moDA_Queries.TablePrefix + sTableColumns(iTblIndex, 0) + moDA_Queries.Language
            RaiseEvent WordSpellChecker_setTableName(sTableColumns(iTblIndex, 0))

            mbTblSkipped = False
            msTextColumnName = sTableColumns(iTblIndex, 1)
            msNIDColumnName = sTableColumns(iTblIndex, 2)

            ' The previous table's view is released before the next one is loaded.
            If Not IsNothing(moDV) Then
                moDV.Dispose()
                moDV = Nothing
            End If


            sSqlText = "select " & msTextColumnName & "," & msNIDColumnName & " from " & msTblName

            ' Database mode reads and writes through goSPL_SrcDB, not goDT_DB.
            moDV = goSPL_SrcDB.ExtractDataView(sSqlText)


            checkSpellingInDatabase()

            ' Stopping ends the whole table list, and no CheckCompleted is raised for the stopped
            ' table.
            If mbStopSpellChecking Then
                goStatusBar.progressBar.Visible = False
                Exit For
            End If

            ' A skipped table already had WordSpellChecker_skipTable raised by the SkipTable
            ' handler.
            If Not mbTblSkipped Then
                sStringToCheck = msTblName.Replace(moDA_Queries.TablePrefix, "")
                sStringToCheck = sStringToCheck.Replace(moDA_Queries.Language, "")
                RaiseEvent WordSpellChecker_CheckCompleted(sStringToCheck)
            End If

            goStatusBar.progressBar.Visible = False
        Next
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub checkSpellingInDatabase(Optional ByVal iLastRow As Integer = 0)
        ' Walks moDV from iLastRow. After a Change All the view is reloaded and the method calls
        ' itself to resume at the next row. Example: a Change All during row 4 of 10 exits with
        ' iCurrentRow = 4, reloads, and continues at row 5.
        Dim oDataRowView As DataRowView
        Dim sSQL As String
        Dim iCurrentRow As Integer
        sSQL = ""

        If moDV Is Nothing Then
            Exit Sub
        End If

        ' The bar's range is the row count; its value is set to the row index after each dialog.
        SetProgressbar(0, moDV.Count)

        Try

            For iCurrentRow = iLastRow To moDV.Count - 1
                oDataRowView = moDV.Item(iCurrentRow)

                mbDatabaseChanged = False
                msSuggestedString = ""
                msOrgString = oDataRowView(msTextColumnName).ToString
                miCurrentNID = CType(oDataRowView(msNIDColumnName), Integer)

                If Not mbStopSpellChecking And msOrgString.ToString.Length > 0 Then
                    ' True shows the dialog's Skip button.
                    GetSuggestedString(True)
                    ' A skip ends this table at once; the caller then raises no completion event
                    ' for it.
                    If mbTblSkipped = True Then Exit For


                    goStatusBar.progressBar.Value = iCurrentRow
                    If mbDatabaseChanged = True Then
                        Exit For

                    End If
                ElseIf mbStopSpellChecking Then
                    Exit For
                End If
            Next
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try

        If mbDatabaseChanged = True Then

            If Not IsNothing(moDV) Then
                moDV.Dispose()
                moDV = Nothing
            End If

            sSQL = "select " & msTextColumnName & "," & msNIDColumnName & " from " & msTblName
            moDV = goSPL_SrcDB.ExtractDataView(sSQL)

            ' iCurrentRow still holds the row where the loop left off.
            checkSpellingInDatabase(iCurrentRow + 1)

        End If
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub ReplaceOrgStringInDatabase()
        Try
            If meObjType = meObjectType.DATABASE Then

                ' Trim-only differences are not written.
                If Not msSuggestedString.Trim = msOrgString.Trim Then

                    ' Writes only when no other record already has this text.
                    If Not checkForDuplicacy(msSuggestedString) Then
                        updateRecordsInTable(msSuggestedString)
                    End If
                End If

            End If
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub ChangeAllWordsInDatabase(ByVal sOldText As String, ByVal sUpdatedText As String)

        ' Sets miCurrentNID for each row, because checkForDuplicacy and updateRecordsInTable read
        ' it; after the loop it holds the last row's NID. mbDatabaseChanged makes
        ' checkSpellingInDatabase reload and resume.
        Dim sTemptext, sCellText As String
        Dim oDataRowView As DataRowView
        Dim ioException As Exception


        Try
            If moDV Is Nothing Then
                Exit Sub
            End If

            For Each oDataRowView In moDV
                sTemptext = ""
                sCellText = oDataRowView(msTextColumnName).ToString
                sTemptext = ReplaceWholeWord(sCellText, sOldText, sUpdatedText)
                miCurrentNID = CType(oDataRowView(msNIDColumnName), Integer)


                If Not sTemptext.Trim = sCellText.Trim Then

                    If Not checkForDuplicacy(sTemptext) Then
                        updateRecordsInTable(sTemptext)
                        mbDatabaseChanged = True
                    End If
                End If
            Next
        Catch ioException
            ShowErrorMessage(ioException)
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Private Function checkForDuplicacy(ByVal sSuggestedString As String) As Boolean


        Dim sSqlText As String
        ' Counts records of the current table with exactly this text but a different NID; any
        ' count above 0 returns True, otherwise the function returns the Boolean default False.
        sSqlText = "Select count(*) from " & msTblName & " where " & msTextColumnName & "='" & AppGeneral2.RemoveQuotes(sSuggestedString) & "' and " & msNIDColumnName & " <>" & miCurrentNID
        If goSPL_SrcDB.ExecuteScalar(sSqlText) > 0 Then
            Return True
        End If

    End Function
    '-------------------------------------------------------------------------------
    Private Sub updateRecordsInTable(ByVal sSuggestedString As String)

        Dim sSqlText As String

        ' Targets the record whose NID is miCurrentNID, so each caller sets that field first.
        sSqlText = "Update  " & msTblName & " set " & msTextColumnName & "='" & AppGeneral2.RemoveQuotes(sSuggestedString) & "' where " & msNIDColumnName & " =" & miCurrentNID

        goSPL_SrcDB.ExecuteNonQuery(sSqlText)
    End Sub

#End Region

#Region "Event Subroutines (& Functions)"

    Private Sub ofrmSpellChecker_SpellCheck_IgnoreAll(ByVal sIgnoreString As String) Handles ofrmSpellChecker.SpellCheck_IgnoreAll
        ' ReDim Preserve to the current length adds one slot: length 1 becomes 2 and the word goes
        ' to index 1. A word already in the list is added again.
        ReDim Preserve msarrIgnoreWords(msarrIgnoreWords.Length)
        msarrIgnoreWords(msarrIgnoreWords.Length - 1) = sIgnoreString

    End Sub
    Private Sub ofrmSpellChecker_SpellCheckCompleted(ByVal sUpdatedText As String) Handles ofrmSpellChecker.SpellCheckCompleted
        ' Runs while the dialog is still shown modally, before ShowDialog returns in
        ' GetSuggestedString.
        msSuggestedString = sUpdatedText

        ' Repaints the main window before the write-back runs.
        gfrmMain.Refresh()
        Select Case meObjType
            Case meObjectType.DATA_GRID
                ReplaceOrgStringInGrid()
            Case meObjectType.TREE_VIEW
                ReplaceOrgStringInTreeView()
            Case meObjectType.DATABASE
                ReplaceOrgStringInDatabase()
        End Select

        ' The form is closed and released here, so the check after ShowDialog finds Nothing. (Disposing it
        ' inside its own modal loop leaves Mono unable to close forms afterwards.)
        ofrmSpellChecker.Close()
        ofrmSpellChecker = Nothing
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub ofrmSpellChecker_SpellCheck_Closed(ByVal bStopSpellChecker As Boolean) Handles ofrmSpellChecker.SpellCheck_Closed
        gfrmMain.Refresh()
        ' Takes the dialog's value, so it can clear the flag as well as set it.
        mbStopSpellChecking = bStopSpellChecker
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub ofrmSpellChecker_SpellCheck_ChangeAll(ByVal sOldText As String, ByVal sUpdatedText As String) Handles ofrmSpellChecker.SpellCheck_ChangeAll

        ' Each Change All routine walks its whole source, not just the value shown.
        gfrmMain.Refresh()

        Select Case meObjType
            Case meObjectType.DATA_GRID
                ChangeAllWordsInGrid(sOldText, sUpdatedText)
            Case meObjectType.TREE_VIEW
                ChangeAllWordsInTreeview(sOldText, sUpdatedText)
            Case meObjectType.DATABASE
                ChangeAllWordsInDatabase(sOldText, sUpdatedText)
        End Select

    End Sub
    '-------------------------------------------------------------------------------
    Private Sub ofrmSpellChecker_SpellCheck_SkipTable() Handles ofrmSpellChecker.SpellCheck_SkipTable

        Dim sTmp As String

        ' Strips TablePrefix and Language to give the base name; checkSpellingInDatabase reads
        ' mbTblSkipped once the dialog returns.
        sTmp = msTblName.Replace(moDA_Queries.TablePrefix, "")

        sTmp = sTmp.Replace(moDA_Queries.Language, "")

        RaiseEvent WordSpellChecker_skipTable(sTmp)
        mbTblSkipped = True
    End Sub
#End Region


    ''' <summary>Releases the data view it checked; the Word application belongs to the caller.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If moDV IsNot Nothing Then moDV.Dispose()
        moDV = Nothing
        moWord = Nothing
    End Sub

    ''' <summary>
    ''' The pattern that matches sWord as a whole word, not inside a longer word.
    ''' </summary>
    Friend Shared Function WholeWordPattern(ByVal sWord As String) As String
        ' (?<!\w) and (?!\w) require that no letter, digit or underscore sits right before or
        ' after, and Regex.Escape makes characters such as "." or "(" match literally. Example:
        ' "colour" matches in "the colour." but not in "colours".
        Return "(?<!\w)" & System.Text.RegularExpressions.Regex.Escape(sWord) & "(?!\w)"
    End Function

    ''' <summary>
    ''' Replaces each whole-word, case-sensitive occurrence of sWord in sText with sNewWord.
    ''' </summary>
    Friend Shared Function ReplaceWholeWord(ByVal sText As String, ByVal sWord As String, ByVal sNewWord As String) As String
        ' In a .NET replacement string "$" starts a substitution, so each one is doubled to insert
        ' sNewWord literally: "US$" becomes "US$$" and is written as "US$". No RegexOptions are
        ' passed.
        Return System.Text.RegularExpressions.Regex.Replace(sText, WholeWordPattern(sWord), sNewWord.Replace("$", "$$"))
    End Function
End Class
