' Builds a grid of areas and their map layers for the selected tree node, and writes the user's
' edits from that grid straight back to the area and layer tables. FillMapFileDatagrid queries the
' areas, then each area's layers, and flattens them into a temporary DataTable with one row per
' area-layer pair, bound to ugMapFile. BeforeRowUpdate uses the active column to choose which
' table and field to update, or cancels the edit. The toolbar handler shows info, exports, saves
' or deletes rows, then refills the grid from the tree node's Tag. Each successful write sets
' gbMAP_AppSaved to False.
Imports GaltaRio.UserInterface.Mapping
Imports Lassalle.Flow
Imports TXTextControl
Imports DI5_DAQuery
Imports DI5_DB
Imports DI5_MessageBox
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Office.Interop

Partial Public Class frmMap_Area
    Inherits RTLForm

#Region "Function/Sub used for Datagrid"

    ''' <summary>
    ''' Two query levels feed one flat table: areas come from GetAreaInfo, and each area's layers
    ''' come from GetAreaMapInfo. Each area is first packed into "{}"-separated strings, one per
    ''' layer. Those strings are then split back into DataRows. An area with no layer still gets one
    ''' row, so every area stays visible and editable.
    ''' </summary>
    Private Sub FillMapFileDatagrid(ByVal iParentNId As Integer, Optional ByVal sSearch As String = "")

        Dim oDataTable As DataTable
        Dim sSplitString As String()

        Dim sAreaId As String
        Dim sAreaName As String
        Dim iLevel As Integer
        Dim sLevelName As String

        Dim sArray As String()

        Dim oRowData As DataRow
        Dim i As Integer

        ' Placeholder LayerNId for rows without a real layer. It counts down -1, -2, … so each row
        ' gets a distinct key. Other handlers treat a leading "-" in column 1 as "no layer".
        Dim iLastNId As Integer = -1
        Dim bAreaGlobal As Boolean
        Dim bLayerFound As Boolean
        Dim iLayerCount As Integer
        Dim iAreaNId As Integer

        'create temp datatable
        oDataTable = New DataTable("tblMapFile")
        ' Column order is a contract: the grid layout and every handler in this file address cells
        ' by position (0 AreaNId, 1 LayerNId, 2 AreaName, 3 AreaId, 4 MapFile, 5 Level, 6
        ' StartDate, 7 EndDate).
        oDataTable.Columns.Add("AreaNId", Type.GetType("System.Int32"))
        oDataTable.Columns.Add("LayerNId", Type.GetType("System.Int32"))
        oDataTable.Columns.Add("AreaName", Type.GetType("System.String"))
        oDataTable.Columns.Add("AreaId", Type.GetType("System.String"))
        oDataTable.Columns.Add("MapFile", Type.GetType("System.String"))
        oDataTable.Columns.Add("Level", Type.GetType("System.Int32"))
        oDataTable.Columns.Add("StartDate", Type.GetType("System.DateTime"))
        oDataTable.Columns.Add("EndDate", Type.GetType("System.DateTime"))

        oDataTable.DefaultView.AllowNew = False
        oDataTable.DefaultView.AllowDelete = False
        oDataTable.Columns(1).AllowDBNull = True

        'define primary key for datatable
        Dim myPk(1) As DataColumn
        ' The composite key is AreaNId plus LayerNId. If a row repeats a pair already in the
        ' table, Rows.Add throws and the Catch below drops only that row.
        myPk(0) = oDataTable.Columns(0)
        myPk(1) = oDataTable.Columns(1)
        oDataTable.PrimaryKey = myPk

        Dim oAreaView As DataView

        ' Area and Blocks modes query by the node's own NId, while Features mode queries by
        ' Parent_NId. The query type for layers below follows the same split.
        Select Case geMapLink
            Case AppGeneral.MapLink.Area
                oAreaView = goMap_DB.ExtractDataView(moQueries.GetAreaInfo(CStr(iParentNId), DI5_DAQuery.Queries.IDType.NId))
            Case AppGeneral.MapLink.Features
                oAreaView = goMap_DB.ExtractDataView(moQueries.GetAreaInfo(CStr(iParentNId), DI5_DAQuery.Queries.IDType.Parent_NId))
            Case AppGeneral.MapLink.Blocks
                oAreaView = goMap_DB.ExtractDataView(moQueries.GetAreaInfo(CStr(iParentNId), DI5_DAQuery.Queries.IDType.NId))
        End Select

        ' When sorting by ID is selected, no sort is set, so areas keep the order the query
        ' returns them in.
        If goUserSelection.SortByAreaID = False Then
            oAreaView.Sort = "Area_Name"
        End If

        Dim oLayerView As DataView

        Dim oDataRowView As DataRowView
        Dim oLayerRowView As DataRowView

        For Each oDataRowView In oAreaView

            'Get Area Info to create Area TextBox Value
            iAreaNId = CInt(oDataRowView("Area_NId"))
            sAreaName = CType(oDataRowView("Area_Name"), String)
            sAreaId = CType(oDataRowView("Area_Id"), String)
            iLevel = CType(oDataRowView("Area_Level"), Integer)
            sLevelName = CType(oDataRowView("Area_Level_Name"), String)

            bAreaGlobal = CType(oDataRowView("Area_Global"), Boolean)

            ' The level label and level name come only from the row for the parent node itself,
            ' and are never set in Blocks mode.
            If iAreaNId = iParentNId AndAlso geMapLink <> AppGeneral.MapLink.Blocks Then
                lblLevelName.Text = msLevelText & " : " & iLevel
                txtLevelName.Text = sLevelName
            End If

            ' Each area starts with one base string "AreaId{}AreaName{}Level{}LevelName". The
            ' layer loop appends layer fields to the last entry and then adds a fresh base entry.
            ReDim sArray(0)

            Dim sJoinedString As String = sAreaId & "{}" & sAreaName & "{}" & CStr(iLevel) & "{}" & sLevelName
            sArray(0) = sJoinedString

            'Get AreaMap Info for each area
            Select Case geMapLink
                Case AppGeneral.MapLink.Area
                    oLayerView = goMap_DB.ExtractDataView(moQueries.GetAreaMapInfo(CStr(iAreaNId), DI5_DAQuery.Queries.LayerType.GridLayer))
                Case AppGeneral.MapLink.Features
                    oLayerView = goMap_DB.ExtractDataView(moQueries.GetAreaMapInfo(CStr(iAreaNId), DI5_DAQuery.Queries.LayerType.FeatureLayer))
                Case AppGeneral.MapLink.Blocks
                    oLayerView = goMap_DB.ExtractDataView(moQueries.GetAreaMapInfo(CStr(iAreaNId), DI5_DAQuery.Queries.LayerType.GridLayer))
            End Select

            bLayerFound = False

            ' Trace for an area with two layers: [base] becomes [base+L1, base], then [base+L1,
            ' base+L2, base]. The trim after the loop removes the trailing bare base. With no
            ' layers, the array stays [base] and yields one row.
            For Each oLayerRowView In oLayerView

                ' Null dates become " " so the field positions stay fixed: after the split, 4 is
                ' Layer_Name, 5 Start_Date, 6 End_Date and 7 Layer_NId. The Trim tests below then
                ' skip these blanks.
                bLayerFound = True
                '"{Layer_Name}{Start_Date}{End_Date}{Layer_Nid}"
                sArray(UBound(sArray)) &= "{}" & oLayerRowView("Layer_Name") & "{}" & IIf(IsDBNull(oLayerRowView("Start_Date")), " ", oLayerRowView("Start_Date")) & "{}" & IIf(IsDBNull(oLayerRowView("End_Date")), " ", oLayerRowView("End_Date")) & "{}" & oLayerRowView("Layer_NId")
                ReDim Preserve sArray(UBound(sArray) + 1)
                sArray(UBound(sArray)) = sJoinedString
                ' The counter runs across all areas, not per area, and decides below whether the
                ' delete button is enabled.
                iLayerCount += 1

            Next

            oLayerView.Dispose()

            If bLayerFound Then
                ' Only when a layer was appended is the last entry a leftover bare base string. An
                ' area with no layers keeps its single entry.
                ReDim Preserve sArray(UBound(sArray) - 1)
            End If

            For i = 0 To UBound(sArray)

                ' Split indices 0–3 always exist. Indices 4–7 exist only for strings that got a
                ' layer appended, which is why they are read only when bLayerFound.
                sSplitString = Split(sArray(i), "{}")
                oRowData = oDataTable.NewRow

                oRowData("AreaName") = sSplitString(1)
                oRowData("AreaId") = sSplitString(0)
                oRowData("Level") = sSplitString(2)
                oRowData("AreaNId") = iAreaNId
                ' Every row first takes the next placeholder, and the counter drops even for rows
                ' that later get a real Layer_NId. This keeps the placeholders unique across the
                ' whole table.
                oRowData("LayerNId") = iLastNId
                iLastNId -= 1

                ' A date string that cannot be converted to the DateTime column, or a duplicate
                ' key, throws here. Only the current row is lost; the message goes to the console
                ' and filling continues.
                Try
                    If bLayerFound Then
                        If Not sSplitString(4) Is Nothing Then
                            oRowData("MapFile") = sSplitString(4)
                        End If
                        'use for sorting 
                        If Trim(sSplitString(5)) <> "" Then
                            oRowData("StartDate") = sSplitString(5)
                        End If
                        If Trim(sSplitString(6)) <> "" Then
                            oRowData("EndDate") = sSplitString(6)
                        End If
                        If Not sSplitString(7) Is Nothing Then
                            ' The real Layer_NId replaces the negative placeholder, so only
                            ' layerless rows keep a value starting with "-".
                            oRowData("LayerNId") = sSplitString(7)
                        End If
                    End If
                    oDataTable.Rows.Add(oRowData)
                Catch ex As Exception
                    Console.Write(ex.Message)
                End Try

                oRowData = Nothing

            Next

        Next

        oAreaView.Dispose()
        'Fill the datagrid
        ugMapFile.DataSource = oDataTable

        ' Delete Template is enabled when at least one layer was found for any area on this node.
        If iLayerCount > 0 Then DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Ba_DeleteTemplate, True) Else DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Ba_DeleteTemplate, False)

        With ugMapFile

            .DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False

            ' AreaNId and LayerNId are hidden, but the handlers still read them through Cells(0)
            ' and Cells(1).
            .DisplayLayout.Bands(0).Columns(0).Hidden = True
            .DisplayLayout.Bands(0).Columns(1).Hidden = True

            .DisplayLayout.Bands(0).Columns(0).Width = 1

            .DisplayLayout.Bands(0).Columns(2).Header.Caption = msAreaName
            .DisplayLayout.Bands(0).Columns(3).Header.Caption = msAreaId
            .DisplayLayout.Bands(0).Columns(4).Header.Caption = msMapFileName

            .DisplayLayout.Bands(0).Columns(5).Header.Caption = msLevelText
            ' Level is display-only here; BeforeRowUpdate also cancels any update made in column
            ' 5.
            .DisplayLayout.Bands(0).Columns(5).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

            .DisplayLayout.Bands(0).Columns(6).Header.Caption = msStartDate
            .DisplayLayout.Bands(0).Columns(7).Header.Caption = msEndDate

            ' These limits are grid-side only. The UPDATE statements below do not re-check length.
            .DisplayLayout.Bands(0).Columns(2).MaxLength = 60
            .DisplayLayout.Bands(0).Columns(3).MaxLength = 255
            .DisplayLayout.Bands(0).Columns(4).MaxLength = 255

        End With

    End Sub

    ''' <summary>
    ''' Returns False and writes nothing if another area already uses the ID; otherwise it updates
    ''' the row and returns True. BeforeRowUpdate turns the result into e.Cancel so a rejected ID is
    ''' not committed to the grid row.
    ''' </summary>
    Private Function UpdateAreaId(ByVal sAreaNId As String, ByVal sAreaId As String, Optional ByVal DisplayPrompt As Boolean = True) As Boolean

        Dim sSql As String
        Dim oDataView As DataView
        Dim sQuery As String

        ' Excluding the area's own NId lets an unchanged ID be saved again without counting as a
        ' duplicate. The table name is composed from TablePrefix, "Area" and the Language suffix.
        sQuery = "SELECT Area_NId FROM " & moQueries.TablePrefix & "Area" & moQueries.Language & " WHERE Area_Id= '" & RemoveQuotes(sAreaId) & "' AND Area_NId <>" & sAreaNId
        oDataView = goMap_DB.ExtractDataView(sQuery)

        If oDataView.Count > 0 Then
            If DisplayPrompt Then ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            oDataView = Nothing
            Return False
        End If

        sSql = "UPDATE " & moQueries.TablePrefix & "Area" & moQueries.Language & " SET Area_ID='" & RemoveQuotes(sAreaId) & "' WHERE Area_NId=" & sAreaNId

        goMap_DB.ExecuteNonQuery(sSql)
        oDataView = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Unlike area IDs, names are not checked for duplicates. Other grid rows of the same area keep
    ''' their copied name until the grid is refilled.
    ''' </summary>
    Private Sub UpdateAreaName(ByVal sAreaNId As String, ByVal sAreaName As String)

        Dim sSql As String

        sSql = "UPDATE " & moQueries.TablePrefix & "Area" & moQueries.Language & " SET Area_Name='" & RemoveQuotes(sAreaName) & "' WHERE Area_NId=" & sAreaNId
        goMap_DB.ExecuteNonQuery(sSql)

    End Sub

    ''' <summary>
    ''' Only the active cell's column is written to the database. Each case either issues one UPDATE
    ''' and clears gbMAP_AppSaved, or sets e.Cancel so the grid row is not committed.
    ''' </summary>
    Private Sub ugMapFile_BeforeRowUpdate(ByVal sender As Object, ByVal e As CancelableRowEventArgs) _
    Handles ugMapFile.BeforeRowUpdate

        'It could happen with the keyboard keys or something else (for example plugins)
        If IsNothing(ugMapFile.ActiveCell) Then Exit Sub

        Dim iCurrentColumn As Integer = ugMapFile.ActiveCell.Column.Index

        Select Case iCurrentColumn
            'column '1' is LayerNid which cannot be edited
            Case 0, 1
                ' Do nothing

            Case 2 'Set AreaName
                'validation to check blank value
                If e.Row.Cells(2).Text.Trim = "" Then
                    ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    e.Cancel = True
                Else

                    UpdateAreaName(e.Row.Cells(0).Text, e.Row.Cells(2).Text)

                    gbMAP_AppSaved = False
                End If

            Case 3 'Set AreaId

                'validation to check blank value
                If e.Row.Cells(3).Text.Trim = "" Then
                    ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    e.Cancel = True
                Else

                    ' Passes the prompt flag so a duplicate ID shows the "already exists" message
                    ' before the edit is cancelled.
                    e.Cancel = Not UpdateAreaId(e.Row.Cells(0).Text, e.Row.Cells(3).Text, True)

                    gbMAP_AppSaved = False
                End If

            Case 4 'Set Name of MapFile if it is a New MapFile
                ' A LayerNId starting with "-" is a placeholder from FillMapFileDatagrid, meaning
                ' there is no layer record to rename. A blank name is rejected as well.
                If (e.Row.Cells(1).Text.StartsWith("-") Or e.Row.Cells(4).Text.Trim = "") Then
                    ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    e.Cancel = True
                Else
                    'Validate File Name column
                    Dim sSql As String
                    Dim oDataView As DataView


                    ' Checks the metadata table for another layer already using this name,
                    ' excluding the edited layer itself.
                    oDataView = goMap_DB.ExtractDataView("SELECT Layer_NId FROM " & moQueries.TablePrefix & "Area_Map_Metadata" & moQueries.Language & " WHERE Layer_Name = '" & RemoveQuotes(e.Row.Cells(4).Text) & "' AND Layer_NId <> " & e.Row.Cells(1).Text)

                    If oDataView.Count > 0 Then
                        'Display duplicate message
                        ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                        e.Cancel = True
                    Else
                        ' The stored name goes through MakeValidFileName, so the database value
                        ' can differ from what the user typed in the cell.
                        sSql = "UPDATE " & moQueries.TablePrefix & "Area_Map_Metadata" & moQueries.Language & " SET Layer_Name='" & RemoveQuotes(MakeValidFileName(e.Row.Cells(4).Text)) & "' WHERE Layer_NId=" & e.Row.Cells(1).Text
                        goMap_DB.ExecuteNonQuery(sSql)
                        gbMAP_AppSaved = False
                    End If
                    oDataView = Nothing
                End If

            Case 5
                e.Cancel = True

            Case 6 'Set StartDate
                'Check for valid Start date
                If e.Row.Cells(1).Text <> "" Then

                    If IsDate(e.Row.Cells(6).Value) Then

                        If IsDate(e.Row.Cells(7).Value) Then
                            'Start Date is less than the end date
                            If CDate(e.Row.Cells(6).Value) > CDate(e.Row.Cells(7).Value) Then
                                ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                                e.Row.Cells(6).Selected = True
                                Exit Sub
                            End If
                        End If

                        Dim sSql As String
                        ' The # delimiters and fixed month-first invariant format make the SQL
                        ' date literal independent of the user's culture. This table name has no
                        ' Language suffix, unlike Area and Area_Map_Metadata.
                        sSql = "UPDATE " & moQueries.TablePrefix & "Area_Map_Layer" & " SET Start_Date=#" & CDate(e.Row.Cells(6).Value).ToString("MM/dd/yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "# WHERE Layer_NId=" & e.Row.Cells(1).Text

                        goMap_DB.ExecuteNonQuery(sSql)
                        gbMAP_AppSaved = False
                    Else
                        e.Cancel = True
                    End If
                Else
                    e.Cancel = True
                End If

            Case 7 'Set EndDate

                'Check for valid End date
                If e.Row.Cells(1).Text <> "" Then

                    If IsDate(e.Row.Cells(7).Value) Then

                        If IsDate(e.Row.Cells(6).Value) Then
                            'End Date is greater than the start date
                            If CDate(e.Row.Cells(6).Value) > CDate(e.Row.Cells(7).Value) Then
                                ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                                e.Row.Cells(7).Selected = True
                                Exit Sub
                            End If
                        End If

                        Dim sSql As String
                        sSql = "UPDATE " & moQueries.TablePrefix & "Area_Map_Layer" & " SET End_Date=#" & CDate(e.Row.Cells(7).Value).ToString("MM/dd/yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "# WHERE Layer_NId=" & e.Row.Cells(1).Text
                        goMap_DB.ExecuteNonQuery(sSql)
                        gbMAP_AppSaved = False
                    Else
                        e.Cancel = True
                    End If
                Else
                    e.Cancel = True
                End If

        End Select

    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) _
    Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        Dim sMapNid As String
        Dim sArgs As String

        ' Buttons are identified by their position number: 3 save, 4 delete, 5 info, 10 export.
        Select Case iButtonLocation

            Case 5 ' Show Info for selected Map
                If Not IsNothing(ugMapFile.ActiveRow) Then

                    sMapNid = ugMapFile.ActiveRow.Cells(1).Text

                    ' Info and export need a real layer, so placeholder (negative) or empty
                    ' LayerNIds are ignored.
                    If Not sMapNid.StartsWith("-") And sMapNid <> "" Then

                        ' The info dialog receives "AreaId,AreaName" as a single comma-joined
                        ' argument.
                        sArgs = ugMapFile.ActiveRow.Cells(3).Text & "," & ugMapFile.ActiveRow.Cells(2).Text

                        Dim oDialog As New frmMap_Info(CInt(sMapNid), frmMap_Info.ElementType.Area, sArgs)
                        oDialog.ShowDialog()
                        oDialog.Dispose()

                    End If

                End If

            Case 10 'Export Selected Template

                If Not IsNothing(ugMapFile.ActiveRow) Then

                    sMapNid = ugMapFile.ActiveRow.Cells(1).Text

                    If Not sMapNid.StartsWith("-") And sMapNid <> "" Then

                        ' The grid's map file name is the default file name. ExtractMapFile
                        ' receives the chosen folder and the base name without the extension
                        ' separately.
                        gfrmMain.savetplFile.FileName = ugMapFile.ActiveRow.Cells(4).Text
                        gfrmMain.savetplFile.Filter = "Shape Files(*.shp)|*.shp"

                        If gfrmMain.savetplFile.ShowDialog() <> DialogResult.OK Then Exit Sub

                        ExtractMapFile(goMap_DB, moQueries.TablePrefix, CInt(sMapNid), IO.Path.GetDirectoryName(gfrmMain.savetplFile.FileName), IO.Path.GetFileNameWithoutExtension(gfrmMain.savetplFile.FileName))
                    End If

                End If

            Case 3  'save data

                MAP_SaveData()

            Case 4 'Delete Selected Template

                ' How many are selected
                If ugMapFile.Selected.Rows.Count > 0 Then

                    ' Confirm deletion
                    If ShowMsg(MessageStrings.Confirm_to_delete, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing) = frmMessage.Msg_Buttons.Yes Then

                        Dim iAreaNId As Integer
                        Dim iLayerNId As Integer
                        Dim oRow As UltraGridRow
                        Dim oDataView As DataView

                        ' For each selected row, the area-to-layer link is deleted first. The
                        ' layer's metadata and layer record are deleted only when no other area
                        ' still references that LayerNId.
                        For Each oRow In ugMapFile.Selected.Rows

                            'An Area may or may not have a map layer 
                            If oRow.Cells(1).Text <> "" Then
                                iAreaNId = CInt(oRow.Cells(0).Text)
                                iLayerNId = CInt(oRow.Cells(1).Text)
                                goMap_DB.ExecuteNonQuery(moQueries.DB_Delete_Area_Map(iAreaNId, iLayerNId))

                                'Delete Records from Area_Map_Layer and Area_Map_LayerText
                                'Check first that the LayerNids are not shared with any other Areas
                                oDataView = goMap_DB.ExtractDataView(moQueries.Get_LayerNIDs_ExcludeArea(iAreaNId, CStr(iLayerNId)))

                                'No Shared LayerNIDs - Thus delete them from Maps
                                If oDataView.Count = 0 Then
                                    goMap_DB.ExecuteNonQuery(moQueries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.MapMetaData, CStr(iLayerNId), -1))
                                    goMap_DB.ExecuteNonQuery(moQueries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.TABLE_LAYERS, CStr(iLayerNId), -1))
                                End If
                                oDataView = Nothing
                            End If

                        Next

                        ' In Blocks mode, the drawn map and the related grid and list are cleared,
                        ' since the layers they show may have just been deleted.
                        If geMapLink = AppGeneral.MapLink.Blocks Then
                            If Not IsNothing(moMap) Then
                                moMap.Layers.Clear()
                            End If
                            picMap.Refresh()
                            ugMapArea.DataSource = Nothing
                            lvSel.Items.Clear()
                        End If

                        If Not IsNothing(tvArea.SelectedNode) Then
                            ' The tree node's Tag holds the NId the grid was built from, so
                            ' refilling shows the state after deletion.
                            FillMapFileDatagrid(CInt(tvArea.SelectedNode.Tag), "")
                        End If

                        gbMAP_AppSaved = False

                    End If

                End If

        End Select

    End Sub

    Private Sub ugMapFile_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) _
            Handles ugMapFile.BeforeRowsDeleted

        ' Turns off the grid's own confirmation prompt; deletion is confirmed by the toolbar
        ' handler instead.
        e.DisplayPromptMsg = False

    End Sub

#End Region

#Region "Look-Alike Tool Bar"

    ''' <summary>
    ''' All seven tool buttons are cleared before the one matching meMapAction is checked, so at
    ''' most one shows as checked. The matching cursor is loaded from gsFldrImages on each call.
    ''' </summary>
    Private Sub ResetMapActionButton()

        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_PointerMode) = False
        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect) = False
        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn) = False
        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut) = False
        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan) = False
        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify) = False
        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_SelectToHighlight) = False

        Select Case meMapAction

            Case MapAction.Pointer
                DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_PointerMode) = True
                picMap.Cursor = Cursors.Default

            Case MapAction.ZoomToRectangle
                DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect) = True
                picMap.Cursor = New Cursor(gsFldrImages & "/Zoom_rubber.CUR")

            Case MapAction.ZoomIn
                DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn) = True
                picMap.Cursor = New Cursor(gsFldrImages & "/Zoom_in.CUR")

            Case MapAction.ZoomOut
                DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut) = True
                picMap.Cursor = New Cursor(gsFldrImages & "/Zoom_out.CUR")

            Case MapAction.Pan
                DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan) = True
                picMap.Cursor = New Cursor(gsFldrImages & "/pan_up.cur")

            Case MapAction.Info
                DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify) = True
                picMap.Cursor = New Cursor(gsFldrImages & "/Information.CUR")
                ' The information cursor is immediately replaced, so Info mode ends up with the
                ' default cursor.
                picMap.Cursor = Cursors.Default

            Case MapAction.SelectShape
                DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_SelectToHighlight) = True
                picMap.Cursor = New Cursor(gsFldrImages & "/Select_to_highlight.CUR")

        End Select

    End Sub

#End Region

End Class
