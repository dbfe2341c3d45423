' Handles the Apply button and two context-menu commands of the map-area form. cmdApply_Click
' checks the selection and inputs, parses a start and end date, then, depending on geMapLink,
' registers a shape-file layer in the map database and links it to areas. In Area mode it links
' grid rows or listed areas, optionally splitting the source into one file per area. In Features
' mode the whole layer goes to the selected node, and in Blocks mode a new polygon file is built
' from the chosen areas and recorded as a block. The menu items choose which grid
' SetFindAndReplace works on, and it shows a modal find-and-replace dialog over that grid's
' DataTable.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Globalization
Imports Infragistics.Win.UltraWinGrid
Imports DI5_MessageBox

Partial Public Class frmMap_Area
    Inherits RTLForm

    ''' <summary>
    ''' Checks run in a fixed order and the first failure shows a warning, focuses the offending
    ''' control and exits. No database work starts until every check passes: node selected, node not
    ''' block-colored, layer loaded (except Blocks), map name valid, block fields filled, dates
    ''' valid.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        If IsNothing(tvArea.SelectedNode) Then
            ShowMsg(MessageStrings.Select_Area, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        ' A node painted with moBlockColor is refused as a target, so the back color doubles as a
        ' marker for such nodes.
        If tvArea.SelectedNode.BackColor = moBlockColor Then
            ShowMsg(MessageStrings.Invalid_Selections, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        ' Area and Features modes read the path of layer 0 later, so a loaded map with at least
        ' one layer is required; Blocks writes its own file to the temp folder instead.
        If geMapLink <> MapLink.Blocks Then
            If IsNothing(moMap) Then
                ShowMsg(MessageStrings.Enter_FileName, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                txtShapeFile.Focus()
                txtShapeFile.Select(0, txtShapeFile.Text.Length)
                Exit Sub
            Else
                If moMap.Layers.Count = 0 Then
                    ShowMsg(MessageStrings.Enter_FileName, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    txtShapeFile.Focus()
                    txtShapeFile.Select(0, txtShapeFile.Text.Length)
                    Exit Sub
                End If
            End If
        End If

        If txtMapName.Text.Trim = "" Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            txtMapName.Focus()
            txtMapName.Select(0, txtMapName.Text.Length)
            Exit Sub
        End If

        'to check file name does not have any unsupported character
        If txtMapName.Text.ToLower <> MakeValidFileName(txtMapName.Text.ToLower()) Then
            ' The name is refused whenever MakeValidFileName returns anything other than its
            ' lowercased input, so only names it leaves untouched pass.
            ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            txtMapName.Focus()
            txtMapName.Select(0, txtMapName.Text.Length)
            Exit Sub
        End If

        ' Blocks mode also needs a level name, a block name and at least one area in lvSel, since
        ' all three feed the block file.
        If geMapLink = MapLink.Blocks Then
            If txtLevelName.Text.Trim = "" Then
                ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                txtLevelName.Focus()
                txtLevelName.Select(0, txtLevelName.Text.Length)
                Exit Sub
            End If
            If txtBlockName.Text.Trim = "" Then
                ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                txtBlockName.Focus()
                txtBlockName.Select(0, txtBlockName.Text.Length)
                Exit Sub
            End If
            If lvSel.Items.Count = 0 Then
                ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                lvSel.Focus()
                Exit Sub
            End If
        End If

        Dim lsAreaID As String, lsArea As String
        Dim lnAreaNId As Integer
        Dim lnI As Integer
        Dim lsShpName As String
        Dim lsTempFolder As String
        Dim lnLayerId As Integer
        Dim lsMapPath As String
        Dim lsFolder As String
        Dim lsFile As String
        Dim loDV As DataView
        Dim lnStartDate As Date
        Dim lnEndDate As Date

        Try
            ' Month, day and year are joined with slashes and parsed under en-US, so the
            ' month-first order holds on any machine culture; a parse failure, such as day 31 in a
            ' 30-day month, focuses the day box and aborts.
            lnStartDate = DateTime.Parse(cboStartMonth.Text & "/" & cboStartDay.Text & "/" & cboStartYear.Text, New CultureInfo("en-US", False))
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            cboStartDay.Select()
            Exit Sub
        End Try
        Try
            lnEndDate = DateTime.Parse(cboEndMonth.Text & "/" & cboEndDay.Text & "/" & cboEndYear.Text, New CultureInfo("en-US", False))
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            cboEndDay.Select()
            Exit Sub
        End Try
        ' Equal start and end dates pass; only a start later than the end is refused.
        If lnStartDate > lnEndDate Then
            ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            cboStartYear.Select()
            Exit Sub
        End If
        ' With no layer loaded, lsMapPath, lsFolder and lsFile stay Nothing; that only happens in
        ' Blocks mode, which never reads them.
        If IsNothing(moMap) = False Then
            If moMap.Layers.Count > 0 Then
                lsMapPath = moMap.Layers(0).LayerPath
                lsFolder = Path.GetDirectoryName(lsMapPath)
                lsFile = Path.GetFileNameWithoutExtension(lsMapPath)
            End If
        End If
        lsTempFolder = gsFldrTemp

        ' The global saved flag is cleared before any database change is made.
        gbMAP_AppSaved = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Select Case geMapLink
            Case MapLink.Area
                ' When rows are selected in the map file grid, the layer is linked to each
                ' selected row's area. Cell 0 holds the area NId, and rows with an empty cell
                ' 1 are skipped. A failure on one row is shown and the loop moves on to the
                ' next row.
                If ugMapFile.Selected.Rows.Count > 0 Then
                    ' A layer already stored under the sanitized map name is reused by its
                    ' Layer_NId; otherwise layer 0's file is inserted and its metadata saved under
                    ' that name. InsertLayer's -1 is treated as failure and blocks every later
                    ' link.
                    loDV = goMap_DB.ExtractDataView("SELECT Layer_NId FROM " & moQueries.TablePrefix & "Area_Map_Metadata" & moQueries.Language & " WHERE Layer_Name = '" & RemoveQuotes(MakeValidFileName(txtMapName.Text)) & "'")
                    If loDV.Count > 0 Then
                        lnLayerId = loDV(0).Item(0)
                    Else
                        'Insert layer in the database
                        lnLayerId = InsertLayer(lsMapPath, False)
                        If lnLayerId <> -1 Then
                            'Save Map file type metadata
                            AddAreaMapMetadata(lnLayerId, MakeValidFileName(txtMapName.Text), "")
                        End If
                    End If
                    Dim lvRow As UltraGridRow
                    For Each lvRow In ugMapFile.Selected.Rows
                        If lvRow.Cells(1).Text <> "" Then
                            ' Cell 0 text is converted to Integer through late binding, since
                            ' Option Strict is Off.
                            lnAreaNId = lvRow.Cells(0).Text
                            Try
                                If lnLayerId <> -1 And lnAreaNId <> -1 Then
                                    AddAreaMap(lnAreaNId, lnLayerId, False, -1)
                                End If
                            Catch ex As Exception
                                ShowMsg(ex.Message, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                            End Try
                        End If
                    Next
                    ' The selected node's Tag holds its area NId, which drives the grid reload.
                    FillMapFileDatagrid(CType(tvArea.SelectedNode.Tag, Integer), "")
                Else
                    ' Split mode writes a separate shape file for each listed area and registers
                    ' each one as its own layer.
                    If chkSplit.Checked = True Then
                        ' The progress range is the list size and each item advances it by one;
                        ' DoEvents lets the bar repaint during the loop.
                        SetProgressbar(0, lvSel.Items.Count)
                        goStatusBar.progressBar.Value = 0
                        goStatusBar.Show()
                        For lnI = 0 To lvSel.Items.Count - 1
                            lsAreaID = lvSel.Items(lnI).SubItems(0).Text
                            lsArea = lvSel.Items(lnI).SubItems(1).Text

                            ' The file name comes from the sanitized area name, falls back to the
                            ' area ID when MakeValidFileName returns Nothing, and is capped at 56
                            ' characters; a 70-character name keeps its first 56.
                            lsShpName = MakeValidFileName(lsArea)

                            If IsNothing(lsShpName) Then
                                lsShpName = lsAreaID
                            End If
                            If lsShpName.Length > 56 Then
                                lsShpName = lsShpName.Substring(0, 56)
                            End If

                            ' CreateShapeFile receives the area ID, the source file's folder and
                            ' base name, the temp folder and the target name.
                            GaltaRio.UserInterface.Mapping.ShapeFileReader.CreateShapeFile(lsAreaID, lsFolder, lsFile, lsTempFolder, lsShpName)

                            'If layer is already in database,delete it and insert again with the changes in shape file
                            loDV = goMap_DB.ExtractDataView("SELECT Layer_NId FROM " & moQueries.TablePrefix & "Area_Map_Metadata" & moQueries.Language & " WHERE Layer_Name = '" & RemoveQuotes(lsShpName) & "'")
                            ' When the name is already taken, a month_day_year_hour_minute_second
                            ' suffix is appended and the file is written again under the new name.
                            ' The widest suffix is 19 characters, so the fallback keeps 36 area
                            ' characters: 36 + 1 + 19 = 56. That fallback is only reached when the
                            ' sanitized area name is longer than 36, so Substring(0, 36) has
                            ' enough characters.
                            If loDV.Count > 0 Then
                                lsShpName = lsArea & "_" & Now.Month & "_" & Now.Day & "_" & Now.Year & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second
                                lsShpName = MakeValidFileName(lsShpName)
                                If lsShpName.Length > 56 Then
                                    lsShpName = MakeValidFileName(lsArea).Substring(0, 36) & "_" & Now.Month & "_" & Now.Day & "_" & Now.Year & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second
                                End If
                                GaltaRio.UserInterface.Mapping.ShapeFileReader.CreateShapeFile(lsAreaID, lsFolder, lsFile, lsTempFolder, lsShpName)
                            End If
                            ' The layer is registered from the temp copy, and GetAreaNId resolves
                            ' the area from its ID, name and new file name before the link is
                            ' stored.
                            lnLayerId = InsertLayer(lsTempFolder & "/" & lsShpName & ".Shp", False)
                            If lnLayerId <> -1 Then
                                'Save Map file type metadata
                                AddAreaMapMetadata(lnLayerId, lsShpName, "")
                                lnAreaNId = GetAreaNId(lsAreaID, lsArea, lsShpName & ".shp")
                                AddAreaMap(lnAreaNId, lnLayerId, False, -1)
                            End If
                            goStatusBar.progressBar.Value = goStatusBar.progressBar.Value + 1
                            Application.DoEvents()
                        Next
                        ' After every area is processed, the area levels are reset, the selected
                        ' node's subtree is rebuilt and the grid is reloaded.
                        SetAreaLevel()
                        FillTree(tvArea.SelectedNode, True)
                        FillMapFileDatagrid(CType(tvArea.SelectedNode.Tag, Integer), "")
                    Else
                        ' If summary area is selected then we need not to change the file name
                        'Splitting is also not allowed for summary area
                        lsShpName = Path.GetFileNameWithoutExtension(lsMapPath)

                        If lsShpName.Length > 56 Then
                            lsShpName = lsShpName.Substring(0, 56)
                        End If

                        'Is map file with this name has already entered in database?
                        loDV = goMap_DB.ExtractDataView("SELECT Layer_NId FROM " & moQueries.TablePrefix & "Area_Map_Metadata" & moQueries.Language & " WHERE Layer_Name = '" & RemoveQuotes(MakeValidFileName(txtMapName.Text)) & "'")
                        If loDV.Count > 0 Then
                            lnLayerId = loDV(0).Item(0)
                        Else
                            lnLayerId = InsertLayer(lsMapPath, False)
                            If lnLayerId <> -1 Then
                                'Save Map file type metadata
                                AddAreaMapMetadata(lnLayerId, MakeValidFileName(txtMapName.Text), "")
                            End If
                        End If
                        ' A node with children links the layer to each child, using the child's
                        ' Tag as its area NId; a leaf node uses the areas listed in lvSel instead.
                        If tvArea.SelectedNode.GetNodeCount(False) > 0 Then
                            SetProgressbar(0, tvArea.SelectedNode.GetNodeCount(False))
                            goStatusBar.progressBar.Value = 0
                            goStatusBar.Show()
                            Dim lvNode As TreeNode
                            For Each lvNode In tvArea.SelectedNode.Nodes
                                If lnLayerId <> -1 Then
                                    AddAreaMap(lvNode.Tag, lnLayerId, False, -1)
                                End If
                                goStatusBar.progressBar.Value = goStatusBar.progressBar.Value + 1
                            Next
                            SetAreaLevel()
                            FillTree(tvArea.SelectedNode, True)
                            FillMapFileDatagrid(CType(tvArea.SelectedNode.Tag, Integer), "")
                        Else
                            SetProgressbar(0, lvSel.Items.Count)
                            goStatusBar.progressBar.Value = 0
                            goStatusBar.Show()
                            For lnI = 0 To lvSel.Items.Count - 1
                                lsAreaID = ""
                                lsArea = ""
                                lsAreaID = lvSel.Items(lnI).SubItems(0).Text
                                lsArea = lvSel.Items(lnI).SubItems(1).Text
                                ' List rows with a blank ID are skipped, and a blank name falls
                                ' back to the ID, so GetAreaNId always receives a name.
                                If lsAreaID.Trim <> "" Then
                                    If lsArea.Trim = "" Then
                                        lsArea = lsAreaID
                                    End If
                                    lnAreaNId = GetAreaNId(lsAreaID, lsArea, lsShpName & ".shp")
                                    If lnLayerId <> -1 And lnAreaNId <> -1 Then
                                        AddAreaMap(lnAreaNId, lnLayerId, False, -1)
                                    End If
                                End If
                                goStatusBar.progressBar.Value = goStatusBar.progressBar.Value + 1
                                Application.DoEvents()
                            Next
                            SetAreaLevel()
                            FillTree(tvArea.SelectedNode, True)
                            FillMapFileDatagrid(CType(tvArea.SelectedNode.Tag, Integer), "")
                        End If
                    End If
                End If

            ' Features mode refuses a name already in the database instead of reusing it. The
            ' early exit restores the cursor itself because the reset at the end is skipped.
            Case MapLink.Features

                lsShpName = Path.GetFileNameWithoutExtension(lsMapPath)

                'Is map file with this name has already entered in database?
                loDV = goMap_DB.ExtractDataView("SELECT Layer_NId FROM " & moQueries.TablePrefix & "Area_Map_Metadata" & moQueries.Language & " WHERE Layer_Name = '" & RemoveQuotes(MakeValidFileName(txtMapName.Text)) & "'")
                If loDV.Count > 0 Then
                    ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Me.Cursor = Cursors.Default
                    txtMapName.Focus()
                    txtMapName.Select(0, txtMapName.Text.Length)
                    Exit Sub
                End If
                ' The True flag is passed to both InsertLayer and AddAreaMap in this mode, and the
                ' layer is linked to the selected node's own area.
                lnLayerId = InsertLayer(lsMapPath, True)
                If lnLayerId <> -1 Then
                    'Save Map file type metadata
                    AddAreaMapMetadata(lnLayerId, MakeValidFileName(txtMapName.Text), "")
                    lnAreaNId = CType(tvArea.SelectedNode.Tag, Integer)
                    AddAreaMap(lnAreaNId, lnLayerId, True, -1)
                End If

                FillTree(tvArea.SelectedNode, True)
                FillMapFileDatagrid(CType(tvArea.SelectedNode.Tag, Integer), "")

            Case MapLink.Blocks
                ' The block file name is the sanitized map name capped at 56 characters; a
                ' duplicate is refused the same way as in Features mode.
                lsShpName = MakeValidFileName(txtMapName.Text)
                If lsShpName.Length > 56 Then
                    lsShpName = lsShpName.Substring(0, 56)
                End If

                loDV = goMap_DB.ExtractDataView("SELECT Layer_NId FROM " & moQueries.TablePrefix & "Area_Map_Metadata" & moQueries.Language & " WHERE Layer_Name = '" & RemoveQuotes(lsShpName) & "'")
                If loDV.Count > 0 Then
                    ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Me.Cursor = Cursors.Default
                    txtMapName.Focus()
                    txtMapName.Select(0, txtMapName.Text.Length)
                    Exit Sub
                End If

                ' lhtblock maps each area ID to its list item's Tag for CreateBlockFile;
                ' Hashtable.Add throws on a repeated ID.
                Dim lhtblock As New Hashtable

                Dim lsAllBlockAreaNID As String
                lsAllBlockAreaNID = ""
                ' Each listed area found by ID adds its Area_NId to a comma list, and areas not
                ' found are left out. The list is then wrapped in one pair of quotes, so NIds 5
                ' and 9 become '5,9'.
                For lnI = 0 To lvSel.Items.Count - 1
                    lsAreaID = lvSel.Items(lnI).SubItems(0).Text
                    lsArea = lvSel.Items(lnI).SubItems(1).Text
                    lhtblock.Add(lsAreaID, lvSel.Items(lnI).Tag)

                    'Update Block in Database
                    Dim loDataView As DataView = goMap_DB.ExtractDataView(moQueries.Get_AreaInfo_IDs("'" & RemoveQuotes(lsAreaID) & "'", DI5_DAQuery.Queries.IDType.Area_ID, False))
                    If loDataView.Count <> 0 Then
                        If lsAllBlockAreaNID = "" Then
                            lsAllBlockAreaNID = lsAllBlockAreaNID & loDataView(0)("Area_NId")
                        Else
                            lsAllBlockAreaNID = lsAllBlockAreaNID & ("," & loDataView(0)("Area_NId"))
                        End If
                    End If
                Next
                lsAllBlockAreaNID = "'" & lsAllBlockAreaNID & "'"

                ' The block is built as a polygon shape file in the temp folder, named lsShpName,
                ' from the level name, block name and area table.
                GaltaRio.UserInterface.Mapping.ShapeFileReader.CreateBlockFile(txtLevelName.Text.Trim(), txtBlockName.Text.Trim(), lhtblock, lsTempFolder, lsShpName, GaltaRio.UserInterface.Mapping.ShapeType.Polygon)

                lnLayerId = InsertLayer(lsTempFolder & "/" & lsShpName & ".shp", False)
                If lnLayerId <> -1 Then
                    'Save Map file type metadata
                    AddAreaMapMetadata(lnLayerId, lsShpName, "")
                    ' The block's own area is resolved from the level and block names. Its
                    ' Area_Block field is then set to the quoted NId list before the layer link is
                    ' added.
                    lnAreaNId = GetAreaNId(txtLevelName.Text, txtBlockName.Text, lsShpName & ".shp")
                    goMap_DB.ExecuteNonQuery(moQueries.DB_Update_Area_Blocks("Area_Block", lsAllBlockAreaNID, "Area_NId", lnAreaNId))
                    AddAreaMap(lnAreaNId, lnLayerId, False, -1)
                End If

                FillTree(tvArea.SelectedNode, True)
                FillMapFileDatagrid(CType(tvArea.SelectedNode.Tag, Integer), "")
        End Select
        ' Only Blocks mode empties lvSel, so the next block starts from an empty list.
        If geMapLink = MapLink.Blocks Then
            lvSel.Items.Clear()
        End If

        ' This reset runs only on the normal path; the Features and Blocks early exits restore the
        ' cursor themselves.
        goStatusBar.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        loDV = Nothing

    End Sub

    ''' <summary>
    ''' Find-and-replace runs on the map-file grid; since the dialog is modal, the tree is rebuilt
    ''' only after it closes.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        mugc = ugMapFile
        SetFindAndReplace()
        FillTree(tvArea.SelectedNode, True)
    End Sub

    ''' <summary>
    ''' Find-and-replace runs on the map-area grid. Once the modal dialog closes, the grid's
    ''' DataTable is written to the .dbf file beside layer 0's shape file, which needs a loaded
    ''' layer whenever the grid has a data source.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        mugc = ugMapArea
        SetFindAndReplace()

        Dim lsMapFilePath As String
        Dim lsFolder As String
        Dim lsFile As String

        If Not IsNothing(ugMapArea.DataSource) Then
            ' The .dbf path keeps layer 0's folder and base name and swaps in the .dbf extension.
            lsMapFilePath = moMap.Layers(0).LayerPath
            lsFolder = Path.GetDirectoryName(lsMapFilePath)
            lsFile = Path.GetFileNameWithoutExtension(lsMapFilePath)
            GaltaRio.UserInterface.Mapping.ShapeFileReader.SetDbfTable(CType(ugMapArea.DataSource, DataTable), lsFolder & "/" & lsFile & ".dbf")
        End If
    End Sub

#Region "Find & Replace"

    ''' <summary>
    ''' Reads the target grid's DataTable into mDataTable and returns quietly when the grid has
    ''' none. It then clears any selected cells and rows, applies the selection color and shows the
    ''' dialog modally.
    ''' </summary>
    Private Sub SetFindAndReplace()
        mDataTable = CType(mugc.DataSource, DataTable)

        If IsNothing(mDataTable) Then
            Exit Sub
        End If

        ' The dialog is created on demand and its reference is dropped after it closes, so each
        ' call opens a fresh instance.
        If IsNothing(mFrmFindAndReplace) Then
            mFrmFindAndReplace = New frmFindAndReplace()
        End If

        If mugc.Selected.Cells.Count > 0 Then
            mugc.Selected.Cells.Clear()
        End If
        If mugc.Selected.Rows.Count > 0 Then
            mugc.Selected.Rows.Clear()
        End If

        change_cellSelectionColor()

        mFrmFindAndReplace.StartPosition = FormStartPosition.CenterScreen

        mFrmFindAndReplace.prp_SetModuleName = frmFindAndReplace.eModuleName.MAPPING
        mFrmFindAndReplace.ShowDialog()
        mFrmFindAndReplace = Nothing
    End Sub
#End Region

End Class
