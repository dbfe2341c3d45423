' Area Map Administration: the form loads a shapefile layer, draws it in picMap, and lets the user
' zoom, pan, inspect and select areas. The toolbar stores a map mode in meMapAction, and the
' picMap mouse handlers act on that mode, with mb_Paint and the lblDrag label used to show
' rubber-band and pan feedback. A selection is held in two places that the handlers keep in step:
' the lvSel list, whose items are tagged with a layer path, and the SelectedArea list of the map's
' first layer. The ugMapArea grid is bound to the layer's feature table, supplies area ids (column
' 0) and names (column 1) for selection, and writes its edits back to the layer's dbf file.
#Region "Imports"
Imports GaltaRio.Lib.DI_LibBAL
Imports System.IO
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.UserInterface.Mapping
Imports System.Text

#End Region 'Imports

' ***********************************************************************************
'   Description :   'Area Map Administration
' ***********************************************************************************
Partial Public Class frmMap_Area
    Inherits RTLForm

#Region "Declarations"

#Region "Controls"

#End Region 'Controls

#Region "Private Variables"

#End Region 'Private Variables

#Region "Public variables"


#End Region 'Public variables

#Region "Public Types"


#End Region 'Public Types

#Region "Events"


#End Region 'Events

#End Region 'Declarations


#Region "Form Methods"

    ''' <summary>
    ''' Maps toolbar button positions to map actions; modes set here take effect in the picMap mouse
    ''' handlers, and ResetMapActionButton is called after each mode change.
    ''' </summary>
    Private Sub DI5_ToolBar2_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar2.DI_ToolBar_Button_Clicked
        ' With no map loaded, no button can act, so only the button states are reset.
        If IsNothing(moMap) Then
            ResetMapActionButton()
            Exit Sub
        End If

        Dim lvItem As System.Windows.Forms.ListViewItem

        Select Case iButtonLocation
            Case 1
                meMapAction = MapAction.Pointer
                picMap.Cursor = Cursors.Default
                ResetMapActionButton()

            Case 2
                moMap.ZoomFullExtent()
                picMap.Refresh()
                meMapAction = MapAction.Pointer
                ResetMapActionButton()

            ' Buttons 3 to 8 work as toggles: pressing the button of the active mode returns to
            ' Pointer, and pressing any other button switches to its mode.
            Case 3
                If meMapAction = MapAction.ZoomToRectangle Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.ZoomToRectangle
                End If
                ResetMapActionButton()

            Case 4
                If meMapAction = MapAction.ZoomIn Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.ZoomIn
                End If
                ResetMapActionButton()

            Case 5
                If meMapAction = MapAction.ZoomOut Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.ZoomOut
                End If
                ResetMapActionButton()

            Case 6
                If meMapAction = MapAction.Pan Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.Pan
                End If
                ResetMapActionButton()

            Case 7
                If meMapAction = MapAction.Info Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.Info
                End If
                ResetMapActionButton()

            Case 8
                If meMapAction = MapAction.SelectShape Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.SelectShape
                End If
                ResetMapActionButton()

            ' Only list items whose tag matches the first layer's path (case-insensitive) are
            ' removed, so selections kept from other layers stay in the list.
            Case 9
                'Clear the selection of the current layer
                If moMap.Layers.Count > 0 Then
                    For Each lvItem In lvSel.Items
                        If lvItem.Tag.ToString.ToLower = moMap.Layers.Item(0).LayerPath.ToLower Then
                            lvItem.Remove()
                        End If
                    Next
                    lvItem = Nothing
                    ' The map selection is cleared after the list so the refresh below draws the
                    ' layer without highlighted areas.
                    moMap.ClearSelection()
                    picMap.Refresh()
                End If

            Case 10
                moMap.ZoomToSelection()
                picMap.Refresh()

            ' The label visibility follows the checked state of the toolbar's Label button, which
            ' the toolbar toggles before raising the click.
            Case 11
                'Show / hide labels
                If moMap.Layers.Count > 0 Then
                    moMap.Layers.Item(0).LabelVisible = DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Label)
                    picMap.Refresh()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Renders the current map into a bitmap of picMap's size and shows it as a static image;
    ''' mouse-down calls this to freeze the view while a zoom rectangle or pan drag is in progress.
    ''' </summary>
    Private Sub SetMapImage()
        If IsNothing(moMap) Then
            Exit Sub
        End If

        Dim moStream As New MemoryStream

        ' The bitmap matches the picture box size, so the snapshot lines up pixel for pixel with
        ' the live drawing it replaces.
        Dim bmImage As New Bitmap(picMap.Width, picMap.Height)
        Dim grImage As Graphics = Graphics.FromImage(bmImage)
        moMap.DrawMap("", grImage)
        ' ============================================================================
        ' The sequence of disposal at this point is important
        ' ============================================================================
        bmImage.Save(moStream, Imaging.ImageFormat.Png)
        ' ============================================================================

        picMap.Image = Image.FromStream(moStream)

        ' The bitmap is saved to the stream as PNG before it and its Graphics are disposed, so the
        ' displayed image is decoded from the stream rather than tied to the bitmap.
        bmImage.Dispose()
        grImage.Dispose()
        ' The stream is only released by reference and not closed, as an image built with
        ' Image.FromStream reads from its stream for as long as it lives.
        moStream = Nothing
    End Sub

    ''' <summary>
    ''' Records the press point in mi_MouseX/mi_MouseY, which MouseMove and MouseUp use as the drag
    ''' origin for zoom-to-rectangle and pan.
    ''' </summary>
    Private Sub picMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseDown
        'To Avoid arror immediately after navigation
        If IsNothing(moMap) Then Exit Sub

        mi_MouseX = e.X
        mi_MouseY = e.Y

        'store the x,y of mouse down
        If meMapAction = MapAction.ZoomToRectangle Then
            ' Turning off mb_Paint stops picMap_Paint from redrawing the live map, so the snapshot
            ' from SetMapImage stays visible under the drag label.
            mb_Paint = False
            SetMapImage()

            ' The drag label starts as a zero-size box at the press point; MouseMove then grows it
            ' into the rubber-band rectangle.
            lblDrag.Width = 0
            lblDrag.Height = 0
            lblDrag.Left = e.X
            lblDrag.Top = e.Y
            lblDrag.AutoSize = False
            lblDrag.Visible = True

        ElseIf meMapAction = MapAction.Pan Then
            ' The cursor file is loaded from the application's images folder; a missing file would
            ' make this line throw.
            picMap.Cursor = New System.Windows.Forms.Cursor(AppGeneral.gsFldrImages & "/pan_down.cur")
            mb_Paint = False
            SetMapImage()

            ' For panning, the label carries the snapshot and covers the picture box exactly, so
            ' moving the label moves the whole map picture.
            lblDrag.Image = picMap.Image
            lblDrag.Location = picMap.Location
            lblDrag.Size = picMap.Size
            lblDrag.BorderStyle = BorderStyle.None
            lblDrag.Visible = True
            ' The picture box image is cleared so that only the moving label shows the map during
            ' the drag.
            picMap.Image = Nothing
        End If
    End Sub


    'Picture box functions

    'Drag-up functionality
    Private Sub picMap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseUp
        ' Completes the action of the current mode at mouse release; nothing happens while the
        ' map's inset selection index is other than -1, so a click on an inset does not zoom, pan
        ' or change the selection.
        Dim bIsSelected As Boolean
        'Avoid multiple selection of Shape on Single Click
        Dim sAreaInfo() As String
        Dim mlvItem As System.Windows.Forms.ListViewItem
        Dim i As Integer
        Dim bIsExist As Boolean

        'To Avoid arror immediately after navigation
        If IsNothing(moMap) Then Exit Sub
        'To avoid selection when selectionlabel object is visible
        If moMap.Insets.SelIndex <> -1 Then
            Exit Sub
        End If

        Select Case meMapAction

            Case MapAction.ZoomToRectangle


                ' Ending the rubber band removes the snapshot, turns live painting back on and
                ' hides the label before the map zooms.
                picMap.Image = Nothing
                mb_Paint = True
                '9593: Map should not be greyout
                lblDrag.Visible = False
                lblDrag.Width = 0
                lblDrag.Height = 0
                ' The map zooms to the rectangle between the press point and the release point, in
                ' either drag direction.
                moMap.zoom(mi_MouseX, mi_MouseY, e.X, e.Y)
                picMap.Refresh()

            Case MapAction.ZoomIn

                ' Each click zooms in by a factor of 1.2; zoom out below uses 3/4, so one zoom-in
                ' followed by one zoom-out leaves a scale of 0.9, not the original.
                moMap.zoom(1.2, 0, 0)
                picMap.Refresh()

            Case MapAction.ZoomOut

                moMap.zoom(3 / 4, 0, 0)
                picMap.Refresh()

            Case MapAction.Pan
                'Hide the Drag Label
                lblDrag.Visible = False
                lblDrag.Width = 0
                lblDrag.Height = 0
                lblDrag.Image = Nothing
                ' The border is restored after the pan, since mouse-down removed it to show the
                ' snapshot without a frame.
                lblDrag.BorderStyle = BorderStyle.FixedSingle
                '9593: Map should not be greyout
                mb_Paint = True

                'pan map 
                moMap.Pan(mi_MouseX, mi_MouseY, e.X, e.Y)

                ' The release cursor is loaded from the same images folder as the press cursor.
                picMap.Cursor = New System.Windows.Forms.Cursor(AppGeneral.gsFldrImages & "/pan_up.cur")
                picMap.Refresh()

            Case MapAction.SelectShape

                ' SetSelection toggles the area under the point in the map and reports whether it
                ' is now selected; the list below is updated to match that result.
                bIsSelected = moMap.SetSelection(e.X, e.Y, "")

                'Avoid multiple selection of Shape on Single Click
                ReDim sAreaInfo(2)
                ' GetArea gives the area under the point as an array; index 1 is the id compared
                ' with the list's first column and index 2 the name shown as the subitem.
                sAreaInfo = moMap.GetArea(e.X, e.Y, "")

                ' When the click is on no area, the list is left unchanged and only the map is
                ' refreshed.
                If IsNothing(sAreaInfo(0)) = False Then

                    For i = 0 To lvSel.Items.Count - 1
                        If lvSel.Items.Item(i).SubItems(0).Text.ToUpper = sAreaInfo(1).ToUpper Then
                            ' Ids are matched case-insensitively; an area that is now deselected
                            ' is removed from the list, and an area already listed is never added
                            ' twice.
                            If Not bIsSelected Then lvSel.Items.RemoveAt(i)
                            bIsExist = True
                            Exit For
                        End If
                    Next
                    ' A new list item is added only when the area became selected and was not
                    ' already listed.
                    If bIsSelected And Not bIsExist Then
                        mlvItem = New System.Windows.Forms.ListViewItem(sAreaInfo(1))
                        mlvItem.Name = sAreaInfo(1)  'required for selection
                        mlvItem.SubItems.Add(sAreaInfo(2))
                        ' The tag records which layer the area came from, which the
                        ' clear-selection button and rename handling compare against.
                        mlvItem.Tag = moMap.Layers.Item(0).LayerPath
                        lvSel.Items.Add(mlvItem)
                        mlvItem = Nothing
                    End If
                End If
                picMap.Refresh()

        End Select
    End Sub

    'Mouse move event for picture
    Private Sub picMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseMove
        'To Avoid arror immediately after navigation
        If IsNothing(moMap) Then Exit Sub


        ' Example: press at (100,80) and move to (60,120): Left becomes 60, Top stays 80, and
        ' Width and Height are both 40, so the box stays anchored at the press corner in any drag
        ' direction.
        If meMapAction = MapAction.ZoomToRectangle Then
            If e.X < mi_MouseX Then
                lblDrag.Left = e.X
            End If
            If e.Y < mi_MouseY Then
                lblDrag.Top = e.Y
            End If
            'store the x,y of mouse up
            lblDrag.Width = Math.Abs(e.X - mi_MouseX)
            lblDrag.Height = Math.Abs(e.Y - mi_MouseY)
            'Move Cases
        ElseIf meMapAction = MapAction.Pan Then
            ' The label is offset from picMap by the mouse travel since the press, so the snapshot
            ' follows the cursor; mouse-up then pans the map by the same start and end points.
            lblDrag.Left = picMap.Left + (e.X - mi_MouseX)
            lblDrag.Top = picMap.Top + (e.Y - mi_MouseY)
        End If
    End Sub

    ''' <summary>
    ''' Draws the live map only while mb_Paint is set; during a zoom rectangle or pan drag the
    ''' frozen snapshot is shown instead. Drawing errors are reported to the user rather than left
    ''' to escape from the paint event.
    ''' </summary>
    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        If Not (moMap Is Nothing) Then
            Try
                If mb_Paint Then
                    moMap.DrawMap("", e.Graphics)
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Keeps the map's drawing size equal to the picture box so DrawMap fills the control and mouse
    ''' coordinates match map pixels.
    ''' </summary>
    Private Sub picMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Resize
        'dont resize when map is not assign to the picturebox
        If moMap Is Nothing Then
            Exit Sub
        End If

        'Set the dimensions of the maop acc. to the picturebox
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height


        picMap.Refresh()
    End Sub

    ''' <summary>
    ''' Clicking a column header sorts the selection list by that column.
    ''' </summary>
    Private Sub lvSel_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvSel.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    'Select all area assigned in shape file
    Private Sub btnSelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelAll.Click
        SelectAllShape()
    End Sub

    ''' <summary>
    ''' Selects every row of the grid's feature table in both the selection list and the first
    ''' layer's SelectedArea, replacing that layer's earlier selection.
    ''' </summary>
    Private Sub SelectAllShape()


        'To Avoid arror immediately after navigation
        If IsNothing(moMap) Then Exit Sub
        If moMap.Layers.Count = 0 Then Exit Sub

        Dim mldTemp As Layer = moMap.Layers.Item(0)
        Dim dtMapFeature As DataTable
        Dim mlvItem As ListViewItem
        Dim i As Integer

        Dim sLayerPath As String = mldTemp.LayerPath.ToLower

        ' The grid's data source is expected to be the DataTable of map features, with the area id
        ' in column 0 and the name in column 1.
        dtMapFeature = CType(ugMapArea.DataSource, DataTable)
        ' In Blocks mode, items from other layers stay in the list unless their id also appears in
        ' the current table; in other modes the whole list is cleared.
        If geMapLink = AppGeneral.MapLink.Blocks Then

            'While Loading for new layer all selcted area within previous layer should removed
            For Each lvItem As System.Windows.Forms.ListViewItem In lvSel.Items
                If lvItem.Tag.ToString.ToLower = sLayerPath Then
                    lvItem.Remove()
                Else
                    ' DataRowCollection.Contains looks up the table's primary key, so the table
                    ' must have a primary key for this check.
                    If dtMapFeature.Rows.Contains(lvItem.SubItems.Item(0).Text) = True Then
                        lvItem.Remove()
                    End If
                End If
            Next
        Else
            ' Outside Blocks mode the list is cleared entirely, including items from other layers.
            lvSel.Items.Clear()
        End If
        'Select All Area will used to select all area as per current filter, 
        mldTemp.SelectedArea.Clear()
        ' Each table row becomes one list item keyed by its id and tagged with the lower-cased
        ' layer path, and its id is added to SelectedArea so the map highlights it.
        For i = 0 To dtMapFeature.Rows.Count - 1
            mlvItem = New System.Windows.Forms.ListViewItem(dtMapFeature.Rows(i).Item(0).ToString)
            mlvItem.Name = dtMapFeature.Rows(i).Item(0).ToString

            mldTemp.SelectedArea.Add(dtMapFeature.Rows(i).Item(0).ToString)

            mlvItem.SubItems.Add(dtMapFeature.Rows(i).Item(1).ToString)
            ' The tag is stored lower-cased here but in original case elsewhere; the comparisons
            ' that read it lower-case both sides.
            mlvItem.Tag = sLayerPath

            lvSel.Items.Add(mlvItem)
            mlvItem = Nothing
        Next
        picMap.Refresh()
    End Sub


    ''' <summary>
    ''' Clears both halves of the selection; the list is cleared even when no map is loaded.
    ''' </summary>
    Private Sub btnClearAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        lvSel.Items.Clear()
        '        remove all selection
        If Not IsNothing(moMap) Then
            If moMap.Layers.Count > 0 Then
                moMap.Layers.Item(0).SelectedArea.Clear()
            End If
            picMap.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Rows dragged from the grid are dropped here and added to the selection from their id and
    ''' name cells, tagged with the first layer's path.
    ''' </summary>
    Private Sub lvSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvSel.DragDrop
        Dim iIndex As Integer
        Dim ugRow As Infragistics.Win.UltraWinGrid.UltraGridRow

        With ugMapArea

            'Add items to selection
            For iIndex = 0 To .Selected.Rows.Count - 1
                ugRow = .Selected.Rows(iIndex)
                AddToSelection(ugRow.Cells(0).Text, ugRow.Cells(1).Text, moMap.Layers.Item(0).LayerPath)
                ugRow = Nothing
            Next iIndex

            ' The grid selection is cleared after the drop so the same rows are not carried into
            ' the next drag.
            .Selected.Rows.Clear()

        End With
    End Sub

    ''' <summary>
    ''' Chooses the drop effect shown while dragging over the selection list.
    ''' </summary>
    Private Sub lvSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvSel.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' KeyState 1 means only the left mouse button is down, so a plain drag shows Copy; any
            ' modifier key or other button shows Move.
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            ' Data without a text format is accepted with every effect.
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' Rejects a blank id (column 0) or blank name (column 1) in the column being edited,
    ''' cancelling the row update after showing an error.
    ''' </summary>
    Private Sub ugMapArea_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles ugMapArea.BeforeRowUpdate
        If IsNothing(ugMapArea.ActiveCell) Then
            Exit Sub
        End If
        ' Only the active cell's column is checked, so the other column of the same row is not
        ' validated here.
        Select Case ugMapArea.ActiveCell.Column.Index
            Case 0

                If (e.Row.Cells(0).Text.Trim) = "" Then
                    ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    e.Cancel = True
                    Exit Sub
                End If
            Case 1

                If (e.Row.Cells(1).Text.Trim) = "" Then
                    ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    e.Cancel = True
                    Exit Sub
                End If
        End Select
    End Sub

    ''' <summary>
    ''' After a grid row is committed, saves the whole feature table to the layer's dbf and passes
    ''' the changed value on to the selection.
    ''' </summary>
    Private Sub ugMapArea_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugMapArea.AfterRowUpdate
        Dim iColIndex As Integer = -1
        Dim sFldrPath As String
        Dim sFileName As String
        Dim sShapeFile As String

        If IsNothing(moMap) Then Exit Sub
        If moMap.Layers.Count = 0 Then Exit Sub

        'Make Shapefile Editable
        If Not IsNothing(ugMapArea.DataSource) Then
            'Shape File Path
            sShapeFile = moMap.Layers.Item(0).LayerPath

            'Shape File folder, filename and extension
            sFldrPath = Path.GetDirectoryName(sShapeFile)
            ' The dbf path is built from the shapefile's folder and base name, so a layer at
            ' folder/Region.shp writes folder/Region.dbf.
            sFileName = Path.GetFileNameWithoutExtension(sShapeFile)

            'Write the grid table to the shape file's dbf
            ShapeFileReader.SetDbfTable(CType(ugMapArea.DataSource, DataTable), sFldrPath & "/" & sFileName & ".dbf")

            ' When the id changed, the lookup key is the old id; when the name changed, the key is
            ' the unchanged id.
            If e.Row.Cells(0).Activated Then
                UpdateShapeFileChanges(e.Row.Cells(0).OriginalValue.ToString, 0, e.Row.Cells(0).OriginalValue.ToString, e.Row.Cells(0).Value.ToString)
            ElseIf e.Row.Cells(1).Activated Then
                ' Column 1 edits use the current id as the key, since the id cell was not changed.
                UpdateShapeFileChanges(e.Row.Cells(0).Value, 1, e.Row.Cells(1).OriginalValue.ToString, e.Row.Cells(1).Value.ToString)
            End If
        End If
    End Sub

    'If the name of area changes in MapFeature grid, then Layer.SelectedArea and Selection list should also be updated
    Private Sub UpdateShapeFileChanges(ByVal sKey As String, ByVal iColIndex As Integer, _
                                       ByVal sOrgVal As String, ByVal sNewVal As String)
        ' Applies a renamed id or name to the first layer's SelectedArea and to the matching list
        ' item. Example: renaming id A1 to A2 replaces A1 in SelectedArea with A2 and sets the
        ' list item keyed A1 to name and text A2.
        Dim iIndex As Object
        Dim mlvItem As System.Windows.Forms.ListViewItem

        'Update Selected Area if area name changes
        If iColIndex = 0 Then
            ' Only id changes touch SelectedArea, because it holds ids and not names.
            iIndex = moMap.Layers.Item(0).SelectedArea.IndexOf(sOrgVal)
            If iIndex > -1 Then
                moMap.Layers.Item(0).SelectedArea.Item(iIndex) = sNewVal
            End If
        End If

        ' Items are looked up by Name, which is kept equal to the id whenever items are added or
        ' renamed.
        If lvSel.Items.ContainsKey(sKey) Then
            'Update selection List
            mlvItem = lvSel.Items.Item(sKey)
            ' Items tagged with another layer are left unchanged even when their id matches.
            If mlvItem.Tag.ToString.ToLower = moMap.Layers.Item(0).LayerPath.ToLower Then
                If iColIndex = 0 Then
                    mlvItem.Name = sNewVal
                End If
                ' SubItems(0) is the item's own text, so column 0 edits change the shown id and
                ' column 1 edits change the name subitem.
                mlvItem.SubItems.Item(iColIndex).Text = sNewVal
            End If
            mlvItem = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Starts a copy drag from the grid carrying the selected cells or rows as comma-separated
    ''' text.
    ''' </summary>
    Private Sub ugMapArea_SelectionDrag(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ugMapArea.SelectionDrag
        ugMapArea.DoDragDrop(GetSelectedData(ugMapArea), DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Builds comma-separated text from the grid's selected cells or, if no cells are selected,
    ''' from its selected rows, and wraps it in a DataObject under the CSV format.
    ''' </summary>
    Private Function GetSelectedData(ByVal ugData As UltraGrid) As DataObject
        Dim ugCell As UltraGridCell
        Dim sbText As StringBuilder
        Dim btValue() As Byte
        Dim data() As CellData
        Dim moStream As MemoryStream
        Dim dataObj As DataObject
        Dim iRow, iCol As Integer

        Dim lColCount As Long
        Dim lStartCol As Long
        Dim lPrevRow As Long
        Dim lCount As Long
        Dim lNextCol As Long
        Dim curVal As Decimal
        Dim ugActRow As UltraGridRow
        Dim ugActCel As UltraGridCell
        Dim curValA As Decimal

        sbText = New StringBuilder
        'Cell Wise selection
        If ugMapArea.Selected.Cells.Count > 0 Then
            ' Each selected cell is recorded with its row index, column index and text; only
            ' String and Decimal columns give text, and others leave it empty.
            ReDim data(ugMapArea.Selected.Cells.Count - 1)
            ' After the loop lColCount holds the lowest selected column index, which every output
            ' row starts from.
            lColCount = Long.MaxValue
            lStartCol = 0
            For Each ugCell In ugMapArea.Selected.Cells
                data(lCount).RowIndex = ugCell.Row.Index
                data(lCount).ColIndex = ugCell.Column.Index
                Select Case ugCell.Column.DataType.ToString
                    Case GetType(System.String).ToString
                        data(lCount).Text = CType(ugCell.Value, System.String)

                    Case GetType(System.Decimal).ToString
                        'assigning value in Decimal
                        curVal = CType(ugCell.Value, System.Decimal)
                        data(lCount).Text = curVal.ToString

                    Case Else
                        'do nothing

                End Select

                'take out value of the Lowest Column.index
                If data(lCount).ColIndex < lColCount Then
                    lColCount = data(lCount).ColIndex
                End If
                'take out value of the Highest Column.index
                If data(lCount).ColIndex > lStartCol Then
                    lStartCol = data(lCount).ColIndex
                End If
                lCount += 1
            Next


            'Sort the cells by row; the form implements IComparer.Compare
            Array.Sort(data, Me)
            ' The cells are sorted with the form's own comparer; the gap logic below expects the
            ' cells of one row to be together and in rising column order.
            lPrevRow = data(0).RowIndex
            lStartCol = lColCount

            ' Example: cells a at (row 0, col 0), c at (row 0, col 2) and b at (row 1, col 1)
            ' produce "a,,c", a line break, then ",b", with one empty field per unselected column.
            For iRow = data.GetLowerBound(0) To data.GetUpperBound(0)
                'Selected cell has to be " , " seperated according to no of row and col selection
                If data(iRow).RowIndex <> lPrevRow Then
                    sbText.Remove(sbText.Length - 1, 1)
                    sbText.Append(Environment.NewLine)
                    lPrevRow = data(iRow).RowIndex
                    lStartCol = lColCount
                End If

                'add "," for column gap
                If lStartCol < data(iRow).ColIndex Then
                    ' Appends one empty field for each unselected column between the last written
                    ' column and this cell.
                    lNextCol = CLng(data(iRow).ColIndex - lStartCol)
                    For iCol = 1 To lNextCol
                        lStartCol = lStartCol + 1
                        sbText.Append(",")
                    Next iCol
                End If

                sbText.Append(data(iRow).Text & ",")
                lStartCol = lStartCol + 1

            Next iRow
            ' The trailing comma of the last row is dropped and the text ends with a line break.
            sbText.Remove(sbText.Length - 1, 1)
            sbText.Append(Environment.NewLine)

        ElseIf ugMapArea.Selected.Rows.Count > 0 Then

            ' Row mode writes every String or Decimal cell followed by a comma, so each line keeps
            ' a trailing comma and other column types leave no field.
            For Each ugActRow In ugMapArea.Selected.Rows
                For Each ugActCel In ugActRow.Cells
                    Select Case ugActCel.Column.DataType.ToString
                        Case GetType(System.String).ToString
                            sbText.Append(ugActCel.Value + ",")

                        Case GetType(System.Decimal).ToString
                            'assigning value in Decimal
                            curValA = CType(ugActCel.Value, System.Decimal)
                            sbText.Append(curValA.ToString & ",")

                        Case Else
                            'do nothing

                    End Select
                Next
                sbText.Append(Environment.NewLine)
            Next
        End If

        ' A null character ends the text before encoding.
        sbText.Append(ControlChars.NullChar)
        Console.WriteLine(sbText.ToString)

        ' The text is encoded as UTF-8 and handed to the data object as a stream.
        btValue = System.Text.Encoding.UTF8.GetBytes(sbText.ToString)
        moStream = New MemoryStream(btValue)

        dataObj = New DataObject()
        ' The data is stored under the CSV format with automatic conversion allowed to other
        ' formats.
        dataObj.SetData(DataFormats.CommaSeparatedValue, True, moStream)

        Return dataObj
    End Function

    ''' <summary>
    ''' Pressing Enter in the grid adds the selected rows to the selection in the same way as a
    ''' drop, then clears the grid selection.
    ''' </summary>
    Private Sub ugMapArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ugMapArea.KeyDown
        Dim iRowIndex As Integer

        Select Case e.KeyCode
            Case Keys.Enter
                'keyup event: Add the row to the select area on enter key
                With ugMapArea

                    'Add items to selection
                    For iRowIndex = 0 To .Selected.Rows.Count - 1
                        With .Selected.Rows(iRowIndex)

                            ' The first layer is used as the source for every row, so this expects
                            ' a loaded map with at least one layer.
                            AddToSelection(.Cells(0).Text, .Cells(1).Text, moMap.Layers.Item(0).LayerPath)

                        End With
                    Next iRowIndex

                    .Selected.Rows.Clear()

                End With
        End Select
    End Sub


    ''' <summary>
    ''' Double-clicking a grid row adds that area to the selection; in Features mode double-click
    ''' does nothing here.
    ''' </summary>
    Private Sub ugMapArea_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles ugMapArea.DoubleClickRow
        With ugMapArea
            If geMapLink = AppGeneral.MapLink.Features Then Exit Sub '9818: Add Href option in feature map grids
            AddToSelection(e.Row.Cells(0).Text, e.Row.Cells(1).Text, moMap.Layers.Item(0).LayerPath)
        End With
    End Sub


    ''' <summary>
    ''' Adds one area to the selection list and the first layer's SelectedArea; in Features mode no
    ''' selection is made.
    ''' </summary>
    Private Sub AddToSelection(ByVal sAreaId As String, ByVal sAreaName As String, ByVal sLayerPath As String)
        If geMapLink = AppGeneral.MapLink.Features Then Exit Sub  '9818: Add Href option in feature map grids

        Dim iIndex As Integer
        Dim bIsExist As Boolean
        Dim mlvItem As System.Windows.Forms.ListViewItem

        ' The duplicate check compares ids case-insensitively across all list items, whatever
        ' layer they are tagged with.
        For iIndex = 0 To lvSel.Items.Count - 1
            If lvSel.Items.Item(iIndex).SubItems(0).Text.ToUpper = sAreaId.ToUpper Then
                bIsExist = True
                Exit For
            End If
        Next

        If Not bIsExist Then
            mlvItem = New System.Windows.Forms.ListViewItem(sAreaId)
            mlvItem.Name = sAreaId
            mlvItem.SubItems.Add(sAreaName)
            mlvItem.Tag = sLayerPath
            lvSel.Items.Add(mlvItem)
            mlvItem = Nothing

            ' SelectedArea is checked separately so it does not gain a second copy of an id
            ' already present there.
            If Not moMap.Layers.Item(0).SelectedArea.Contains(sAreaId) Then
                moMap.Layers.Item(0).SelectedArea.Add(sAreaId)
            End If
        End If

    End Sub

    ' remove the double-clicked area from the selected items
    Private Sub lvSel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSel.DoubleClick
        ' Removes the first selected list item from the list and its id from the first layer's
        ' SelectedArea.
        If lvSel.SelectedItems.Count > 0 Then
            If Not IsNothing(moMap) Then
                If moMap.Layers.Count > 0 Then
                    moMap.Layers.Item(0).SelectedArea.Remove(lvSel.SelectedItems.Item(0).SubItems(0).Text)
                End If
            End If
            ' The item is removed from the list even when no map or layer is loaded.
            lvSel.SelectedItems.Item(0).Remove()
            picMap.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Delete removes every selected list item together with its id in the first layer's
    ''' SelectedArea, then redraws once.
    ''' </summary>
    Private Sub lvSel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvSel.KeyUp
        Dim mlvItem As ListViewItem
        If e.KeyCode = Keys.Delete Then
            'on delete key press remove the selected items from the listview
            If lvSel.SelectedItems.Count > 0 Then
                ' Each item's id is removed from SelectedArea before the item leaves the list.
                For Each mlvItem In lvSel.SelectedItems
                    If Not IsNothing(moMap) Then
                        If moMap.Layers.Count > 0 Then
                            moMap.Layers.Item(0).SelectedArea.Remove(mlvItem.SubItems.Item(0).Text)
                        End If
                    End If
                    mlvItem.Remove()
                Next
                picMap.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pins the browse button to 25 by 21 whatever size layout gives it.
    ''' </summary>
    Private Sub cmdShapeBrowse_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdShapeBrowse.Resize
        With cmdShapeBrowse
            .Width = 25
            .Height = 21
        End With
    End Sub

    ''' <summary>
    ''' Lets the user pick a .shp file, loads it as the map layer, fills the path and name boxes,
    ''' resets the date range, and selects all areas unless in Features mode.
    ''' </summary>
    Private Sub cmdShapeBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShapeBrowse.Click
        lblShapeFile.ForeColor = Color.Black

        With FileOpenDlg
            ' The dialog opens in the adaptation Maps folder the first time and in the last chosen
            ' folder afterwards.
            If msMapFolder = "" Then
                .InitialDirectory = AppGeneral.gsFldrAdaptation & "Maps"
            Else
                .InitialDirectory = msMapFolder
            End If
            .FileName = ""
            .Filter = "Shape File(*.shp)|*.shp"
            If .ShowDialog = DialogResult.OK Then
                msMapFolder = Path.GetDirectoryName(.FileName)
                Me.Refresh()
                txtShapeFile.Text = .FileName
                txtMapName.Text = Path.GetFileNameWithoutExtension(.FileName)
                ' The start date boxes go to their first entry and the end boxes to their last, so
                ' the range spans every listed value.
                cboStartDay.SelectedIndex = 0
                cboStartMonth.SelectedIndex = 0
                cboStartYear.SelectedIndex = 0
                cboEndDay.SelectedIndex = cboEndDay.Items.Count - 1
                cboEndMonth.SelectedIndex = cboEndMonth.Items.Count - 1
                cboEndYear.SelectedIndex = cboEndYear.Items.Count - 1

                'This function assign layer to MAP and through layer assign layer.MapFeature TABLE to UgMapArea UltraGrid
                'Datasoure  Select all by default
                Try
                    'Function to Load Map Features from Esri format
                    LoadLayer(.FileName)

                    picMap.Refresh()

                    'Select all by default for Area Map Link
                    If geMapLink <> AppGeneral.MapLink.Features Then
                        ' Every mode except Features selects all areas here, while loading from
                        ' the text box selects all only in Area mode.
                        SelectAllShape()
                    End If

                Catch exp As Exception

                    'Make Layer collection empty, so that picMap.Refresh() on ugMapArea_BeforeRowFilterDropdown() does not call SetMapImage()
                    'should set empty after picmap refresh because set empty it throws exception on refresh
                    moMap.Layers.Clear()
                    ' On a load failure the layers and grid are cleared so no half-loaded layer is
                    ' drawn or edited.
                    ugMapArea.DataSource = Nothing

                    ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    txtShapeFile.Text = ""
                    txtMapName.Text = ""
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the layer named in the shapefile text box; on failure it clears the map, grid and
    ''' selection, shows an error and selects the text for correction.
    ''' </summary>
    Private Sub LoadShapeFile()
        Try
            'added to load the map file
            LoadLayer(txtShapeFile.Text)
            txtMapName.Text = Path.GetFileNameWithoutExtension(moMap.Layers.Item(0).LayerPath)
            picMap.Refresh()
            ' Only Area mode selects all areas after loading from the text box.
            If geMapLink = AppGeneral.MapLink.Area Then
                SelectAllShape()
            End If
            ' A successful load clears the flag so the next LostFocus is handled normally.
            mbShpTextLostFocus = False
        Catch ex As Exception
            ' The map may not exist yet when loading fails, hence the check before clearing
            ' layers.
            If Not IsNothing(moMap) Then
                moMap.Layers.Clear()
            End If
            picMap.Refresh()
            txtMapName.Text = ""

            ugMapArea.DataSource = Nothing
            lvSel.Items.Clear()

            ' Setting the flag makes the next LostFocus return at once, so the focus change caused
            ' by the message box does not rerun the load and show the error again.
            mbShpTextLostFocus = True

            ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            txtShapeFile.SelectAll()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to the shapefile path typed in the text box: a blank path unloads everything, and a
    ''' new path is loaded in Area or Features mode.
    ''' </summary>
    Private Sub txtShapeFile_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShapeFile.LostFocus

        ' A blank path clears the map layers, name, grid and selection list.
        If txtShapeFile.Text.Trim = "" Then
            If Not IsNothing(moMap) Then
                moMap.Layers.Clear()
            End If
            picMap.Refresh()

            txtMapName.Text = ""

            ugMapArea.DataSource = Nothing
            lvSel.Items.Clear()
            Exit Sub

        Else
            'this to solve the problem of msgbox appear twice
            'when invalid path is selected
            If mbShpTextLostFocus Then
                ' The flag is consumed here, so only the one LostFocus following an error message
                ' is skipped.
                mbShpTextLostFocus = False
                Exit Sub
            End If
            'make changes to load the shape file, added a seperate sub for loading the shape file
            'load shpae file rather than raise sBrowse.Click Event
            If geMapLink = AppGeneral.MapLink.Area Or geMapLink = AppGeneral.MapLink.Features Then
                ' With no layer loaded, any path is passed to LoadShapeFile, which reports an
                ' invalid file itself.
                If IsNothing(moMap) OrElse moMap.Layers.Count = 0 Then
                    'changed condition to check that whether Map has any layer while checking that what layer user has entered()
                    LoadShapeFile()
                Else
                    ' A path equal to the loaded layer's path (case-insensitive) is not reloaded,
                    ' which keeps the current selection.
                    If txtShapeFile.Text.ToLower <> moMap.Layers.Item(0).LayerPath.ToLower Then
                        'to make file exist check before we move to LoadShapeFile method
                        If File.Exists(txtShapeFile.Text) Then
                            LoadShapeFile()
                        Else
                            ' For a missing file the same cleanup as a failed load is done here,
                            ' and the flag is set for the same reason as in LoadShapeFile.
                            If Not IsNothing(moMap) Then
                                moMap.Layers.Clear()
                            End If
                            picMap.Refresh()

                            txtMapName.Text = ""

                            ugMapArea.DataSource = Nothing
                            lvSel.Items.Clear()

                            mbShpTextLostFocus = True

                            ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            txtShapeFile.SelectAll()
                            Exit Sub

                        End If
                    End If

                End If
            End If

        End If
    End Sub

#End Region 'Form Methods


End Class
