' Shows a wizard step in which each area from UT_Area_en is listed in a grid next to the shape
' file mapped to it, and lets the user edit that column and pick a map folder. Activation rebuilds
' the grid from the database and goHtMapping only when mbReloadGrid is set; LeaveStep sets the
' flag each time this step is left. The navigation handlers call MapFolderValidation before moving
' forward. ImportShapeFile then reads the grid back into goHtMapping and groups areas by shape
' file. It empties the map tables and stores each shape file's bytes, extent and area links,
' relying on the grid columns and goHtMapping that SetGridView builds.
#Region " Imports "

Imports GaltaRio.UserInterface.Mapping
Imports System.IO
Imports System.Collections
Imports System.Data.OleDb

#End Region

Public Class frmArea

    ''' <summary>
    ''' Starts True so the first activation builds the grid; after that only LeaveStep turns it back
    ''' on.
    ''' </summary>
    Private mbReloadGrid As Boolean = True

    ''' <summary>
    ''' Runs on every activation, not only the first. The grid is rebuilt from goHtMapping only
    ''' when this step is entered from another step, so shape file edits survive dialogs and
    ''' message boxes.
    ''' </summary>
    Private Sub frmArea_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The navigation bar is set on every activation, so its enabled buttons and selected step
        ' are restored after returning from other steps.
        SetNavigationBar()
        If mbReloadGrid Then SetGridView()
        mbReloadGrid = False
        ' The combo box is reset to gsFldrMap on each activation, including after message boxes
        ' close. In this form only btnBrowse_Click writes gsFldrMap, so a folder typed by hand is
        ' replaced here.
        cmbMapFolder.Text = gsFldrMap
    End Sub

    ''' <summary>Shows another step; the grid is rebuilt when this step is entered again.</summary>
    Private Sub LeaveStep(ByVal sFormName As String)
        mbReloadGrid = True
        FindAndDisplayThisAppForm(sFormName, Me)
    End Sub

    Private Sub frmArea_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Sets the Toolbar for this Form
        SetToolBar()
    End Sub

    ''' <summary>
    ''' Turns off each listed toolbar button. This step is driven only through the navigation bar.
    ''' </summary>
    Private Sub SetToolBar()
        'get the Toolbar 
        With Me.uc_ToolBar
            'disables all the featurs on the DI toolbar
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_First_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Previous_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Next_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Last_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Undo, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Help, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Exit, False)
            'reload the toolbutton
            .diMet_LoadToolBarButtons()
            .PerformLayout()
        End With
    End Sub

    ''' <summary>
    ''' Enables Previous, Cancel and Next, disables Finish, and marks this step as current in the
    ''' list of steps held in sSPSFormsArray.
    ''' </summary>
    Private Sub SetNavigationBar()
        With Me.uc_NavigationBar
            .diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = True
            .diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = True
            .diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = True
            .diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

            .diprop_SetForms = sSPSFormsArray
            .diprop_SelectedItem = "frmArea"
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds columns and rows from scratch, so the column order is fixed: AreaNId at index 0,
    ''' AreaId at 1, AreaName at 2 and ShapeFile at 3. The key and paste handlers rely on index 3
    ''' for the shape file column.
    ''' </summary>
    Private Sub SetGridView()
        With Me.dgvAreaMap
            .Columns.Clear()
            .Rows.Clear()
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .BorderStyle = BorderStyle.None
            .ShowCellToolTips = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        End With

        Dim oAreaNIdColumn As New DataGridViewTextBoxColumn

        With oAreaNIdColumn
            .Name = "AreaNId"
            .HeaderText = "Area NId"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.NullValue = ""
            ' The column is hidden but still carries the area NId that ImportShapeFile writes into
            ' UT_Area_Map.
            .Width = .MinimumWidth
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .ReadOnly = True
            .Visible = False
        End With

        Me.dgvAreaMap.Columns.Add(oAreaNIdColumn)

        Dim oAreaIdColumn As New DataGridViewTextBoxColumn

        With oAreaIdColumn
            .Name = "AreaId"
            .HeaderText = "Area Id"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.NullValue = ""
            ' Width / 3 yields a Double that is converted to Integer. A 600-pixel grid gives 200
            ' here, 200 for the name and 180 for the shape file column.
            .Width = Me.dgvAreaMap.Width / 3
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .ReadOnly = True
        End With

        Me.dgvAreaMap.Columns.Add(oAreaIdColumn)

        Dim oAreaNameColumn As New DataGridViewTextBoxColumn

        ' No SortMode is set, so this is the only column the user can sort by clicking its header.
        With oAreaNameColumn
            .Name = "AreaName"
            .HeaderText = "Area Name"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.NullValue = ""
            .Width = Me.dgvAreaMap.Width / 3
            .ReadOnly = True
        End With

        Me.dgvAreaMap.Columns.Add(oAreaNameColumn)

        Dim oShapeFileColumn As New DataGridViewTextBoxColumn

        ' This is the only column left editable; ReadOnly is not set.
        With oShapeFileColumn
            .Name = "ShapeFile"
            .HeaderText = "Shape File"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.NullValue = ""
            .Width = (Me.dgvAreaMap.Width / 3) - 20
        End With

        Me.dgvAreaMap.Columns.Add(oShapeFileColumn)

        ' An empty template row that is cloned for every record read.
        Dim oAreaMapRow As New DataGridViewRow

        Dim iNewRow As Integer
        Dim sAreaId As String = ""
        Dim sShapeFile As String = ""
        ' Replaces goHtMapping with fresh data on each rebuild. Keys are area id strings and
        ' values are shape file names, as the lookup below uses them.
        goHtMapping = ModMain.GetMappingInfo()

        Using oCommand As OleDbCommand = goApplication.DevInfoConnection.CreateCommand()

            oCommand.CommandType = CommandType.Text
            ' Rows appear ordered by area level, then parent, then name.
            oCommand.CommandText = "SELECT Area_NId,Area_Id, Area_Name from UT_Area_en ORDER BY Area_Level, Area_Parent_NId, Area_Name"

            Using oReader As OleDbDataReader = oCommand.ExecuteReader()
                While oReader.Read()
                    ' The Try sits inside the loop, so a failing record shows a message and
                    ' reading continues with the next one. The row already added for that record
                    ' stays in the grid.
                    Try
                        iNewRow = dgvAreaMap.Rows.Add(oAreaMapRow.Clone)

                        With dgvAreaMap.Rows(iNewRow)
                            .Cells("AreaNId").Value = oReader.Item("Area_NId")
                            sAreaId = oReader.Item("Area_Id").ToString
                            .Cells("AreaId").Value = sAreaId
                            .Cells("AreaName").Value = oReader.Item("Area_Name").ToString

                            If goHtMapping.ContainsKey(sAreaId) Then
                                sShapeFile = goHtMapping(sAreaId).ToString
                                ' A mapped name is shown only if that file exists in gsFldrMap.
                                ' Otherwise the cell stays Nothing and displays as "" through
                                ' NullValue, and ImportShapeFile later stores "" for that area.
                                If (File.Exists(gsFldrMap & "/" & sShapeFile)) Then
                                    .Cells("ShapeFile").Value = sShapeFile
                                End If
                            End If

                        End With

                    Catch ex As Exception
                        ShowMsg(ex.Message, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    End Try
                End While
                oReader.Close()
            End Using

        End Using

    End Sub

#Region " Navigation Bar "

    Private Sub uc_NavigationBar_DINav_Cancel_Clicked() Handles uc_NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_NavigationBar_DINav_Previous_Clicked() Handles uc_NavigationBar.DINav_Previous_Clicked
        ' Going back needs no folder check.
        LeaveStep(GetNavigationForm(sSPSFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_NavigationBar_DINav_Next_Clicked() Handles uc_NavigationBar.DINav_Next_Clicked
        ' Moving forward is allowed only when the folder check passes; otherwise the user stays on
        ' this step with focus on the folder box.
        If MapFolderValidation() = True Then
            LeaveStep(GetNavigationForm(sSPSFormsArray, Me.Name, "NEXT"))
        Else
            ModMain.ShowMsg("Invalid Folder Selection", DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            cmbMapFolder.Focus()
        End If
    End Sub

    Private Sub uc_NavigationBar_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_NavigationBar.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            ' The comparison ignores case, so jumping to frmMain always works without a folder
            ' check.
            If (sFormName.ToLower = "frmMain".ToLower) Then
                LeaveStep(sFormName)
            ElseIf (MapFolderValidation() = True) Then
                LeaveStep(sFormName)
            Else
                ' The selection is put back on this step so the navigation bar matches the form
                ' that stays shown.
                Me.uc_NavigationBar.diprop_SelectedItem = Me.Name
                ModMain.ShowMsg("Invalid Folder Selection", DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                cmbMapFolder.Focus()
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Only the first row whose ShapeFile value is not Nothing decides the result, which is whether
    ''' cmbMapFolder.Text exists as a directory. If no row has a value, the result is True even for
    ''' an empty or missing folder. A cell cleared to "" is not Nothing, so it still triggers the
    ''' check.
    ''' </summary>
    Private Function MapFolderValidation() As Boolean
        Dim iRecord As Integer
        For iRecord = 0 To dgvAreaMap.Rows.Count - 1
            If Not IsNothing(dgvAreaMap.Rows(iRecord).Cells("ShapeFile").Value) Then
                If Not Directory.Exists(cmbMapFolder.Text) Then
                    Return False
                Else
                    Return True
                End If
            End If
        Next
        Return True
    End Function

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim ofdPath As New FolderBrowserDialog

        ' Both the visible folder box and the global gsFldrMap take the chosen path; Cancel leaves
        ' both unchanged.
        If ofdPath.ShowDialog() = DialogResult.OK Then
            cmbMapFolder.Text = ofdPath.SelectedPath
            gsFldrMap = ofdPath.SelectedPath
        End If

        ofdPath.Dispose()
    End Sub

    ''' <summary>
    ''' Reads files from cmbMapFolder.Text, not gsFldrMap.
    ''' </summary>
    Public Sub ImportShapeFile()

        Dim sMapPath As String = cmbMapFolder.Text
        Dim oLayer As ShapeInfo
        Dim oShapeFileReader As GaltaRio.UserInterface.Mapping.ShapeFileReader
        Dim oLanguageCode As String
        Dim oDataTable As DataRow
        Dim oDataSet As DataSet
        Dim oDataAdapter As OleDbDataAdapter
        Dim oCommandBuilder As OleDbCommandBuilder
        Dim oCommand As OleDbCommand
        Dim iLayerNId As Integer
        ' Metadata is written only for the language codes listed here, so only the _en metadata
        ' table is filled.
        Dim lstLanguage() As String = {"en"}
        Dim lstShapeFile As New ArrayList()
        Dim sTempHastable As New Hashtable()
        Dim sLayerName As String = ""
        Dim sAreaId As String = ""
        Dim iRecord As Integer
        Dim sFileStream As FileStream
        Dim bShpBytes As Byte()
        Dim sShxFileStream As FileStream
        Dim bShxBytes As Byte()
        Dim sDBFFileStream As FileStream
        Dim bDBFBytes As Byte()

        ' Every grid row is written into goHtMapping, an empty cell as "". Area ids not yet
        ' present are added.
        For iRecord = 0 To dgvAreaMap.Rows.Count - 1
            sLayerName = ""
            sAreaId = dgvAreaMap.Rows(iRecord).Cells("AreaId").Value.ToString
            If Not IsNothing(dgvAreaMap.Rows(iRecord).Cells("ShapeFile").Value) Then
                sLayerName = dgvAreaMap.Rows(iRecord).Cells("ShapeFile").Value.ToString
            End If
            If (goHtMapping.ContainsKey(sAreaId)) Then
                goHtMapping(sAreaId) = sLayerName
            Else
                goHtMapping.Add(sAreaId, sLayerName)
            End If
            If (Not IsNothing(sLayerName) AndAlso sLayerName.Length > 0) Then
                ' Drops the extension so the name can take other extensions, e.g.
                ' "Kenya.shp" becomes "Kenya".
                sLayerName = Path.ChangeExtension(sLayerName, Nothing)
                If lstShapeFile.Contains(sLayerName) Then
                    ' Areas that share a shape file are collected as a comma list of NIds. For
                    ' example, areas 4 and 9 both mapped to "Kenya.shp" give the entry "Kenya" =
                    ' "4,9". lstShapeFile keeps each base name once, in first-seen order.
                    sTempHastable(sLayerName) = sTempHastable(sLayerName).ToString + "," + dgvAreaMap.Rows(iRecord).Cells("AreaNId").Value.ToString
                Else
                    lstShapeFile.Add(sLayerName)
                    sTempHastable.Add(sLayerName, dgvAreaMap.Rows(iRecord).Cells("AreaNId").Value.ToString)
                End If
            End If
        Next

        ' With nothing mapped, the method returns before the delete statements, so the existing
        ' map tables are left as they were.
        If (lstShapeFile.Count = 0) Then
            Exit Sub
        End If

        oCommand = goApplication.DevInfoConnection.CreateCommand()
        oShapeFileReader = New GaltaRio.UserInterface.Mapping.ShapeFileReader()

        ' All existing layers and area links are removed before any new row is written.
        oCommand.CommandText = "DELETE * FROM UT_Area_Map_Layer"
        oCommand.ExecuteNonQuery()

        oCommand.CommandText = "DELETE * FROM UT_Area_Map"
        oCommand.ExecuteNonQuery()

        oCommand.CommandText = "SELECT * FROM " + "UT" + "_Area_Map_Layer"

        ' The command builder derives the insert from this SELECT. AddWithKey also loads the key
        ' schema, so new rows fit the table's key.
        oDataAdapter = New OleDbDataAdapter(oCommand)
        oCommandBuilder = New OleDbCommandBuilder(oDataAdapter)
        oDataSet = New DataSet("PT" + "UT" + "_Area_Map_Layer")
        oDataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        oDataAdapter.Fill(oDataSet, "UT_Area_Map_Layer")

        For Each sLayer As String In lstShapeFile
            ' A layer is imported only when its .shp, .shx and .dbf with the same base name all
            ' sit in the folder.
            If (File.Exists(sMapPath + "/" + sLayer + ".shp") AndAlso File.Exists(sMapPath + "/" + sLayer + ".shx") AndAlso File.Exists(sMapPath + "/" + sLayer + ".dbf")) Then
                oDataTable = oDataSet.Tables(0).NewRow()

                sFileStream = New FileStream(sMapPath + "/" + sLayer + ".shp", FileMode.Open, FileAccess.Read)
                ' ReDim to Length - 1 makes an array of exactly Length bytes; a 1200-byte file
                ' gives indexes 0 to 1199.
                ReDim bShpBytes(sFileStream.Length - 1)
                sFileStream.Read(bShpBytes, 0, sFileStream.Length)
                sFileStream.Close()

                sShxFileStream = New FileStream(sMapPath + "/" + sLayer + ".shx", FileMode.Open, FileAccess.Read)
                ReDim bShxBytes(sShxFileStream.Length - 1)
                sShxFileStream.Read(bShxBytes, 0, sShxFileStream.Length)
                sShxFileStream.Close()

                sDBFFileStream = New FileStream(sMapPath + "/" + sLayer + ".dbf", FileMode.Open, FileAccess.Read)
                ReDim bDBFBytes(sDBFFileStream.Length - 1)
                sDBFFileStream.Read(bDBFBytes, 0, sDBFFileStream.Length)
                sDBFFileStream.Close()

                oLayer = Nothing
                Try
                    ' If reading the shape info throws, the error is dropped and oLayer stays
                    ' Nothing. That layer is then skipped with no layer row and no area links,
                    ' even though its three files were read.
                    oLayer = GaltaRio.UserInterface.Mapping.ShapeFileReader.GetShapeInfo(sMapPath, sLayer)
                    oLayer.SourceType = GaltaRio.UserInterface.Mapping.SourceType.FromDB
                Catch ex As Exception

                End Try

                If Not IsNothing(oLayer) Then
                    Dim oRecordEnumerator As IDictionaryEnumerator = oLayer.Records.GetEnumerator()
                    ' Stores the three file lengths as text, for example "1200,180,540" for the
                    ' .shp, .shx and .dbf.
                    oDataTable("Layer_Size") = bShpBytes.Length & "," & bShxBytes.Length & "," & bDBFBytes.Length
                    oDataTable("Layer_Shp") = bShpBytes
                    oDataTable("Layer_Shx") = bShxBytes
                    oDataTable("Layer_Dbf") = bDBFBytes
                    oDataTable("Layer_Type") = oLayer.ShapeType
                    ' The extent's X and Y go to MinX and MinY, and its Right and Bottom go to
                    ' MaxX and MaxY.
                    oDataTable("MinX") = oLayer.Extent.X
                    oDataTable("MinY") = oLayer.Extent.Y
                    oDataTable("MaxX") = oLayer.Extent.Right
                    oDataTable("MaxY") = oLayer.Extent.Bottom
                    ' Every layer gets the same fixed validity range.
                    oDataTable("Start_Date") = Date.Parse("1800/1/1")
                    oDataTable("End_Date") = Date.Parse("2200/12/31")
                    oDataTable("Update_TimeStamp") = Date.Now
                    oDataSet.Tables(0).Rows.Add(oDataTable)
                    ' Update runs per layer, so only the row just added is inserted; earlier rows
                    ' are already saved.
                    oDataAdapter.Update(oDataSet, "UT_Area_Map_Layer")

                    ' @@IDENTITY is read on the same connection right after the insert, which
                    ' yields the new layer's NId for the rows below.
                    oCommand.CommandText = "SELECT @@IDENTITY AS 'Identity'"
                    iLayerNId = oCommand.ExecuteScalar()

                    For Each oLanguageCode In lstLanguage
                        ' The table name is built from the language code, for example
                        ' UT_Area_Map_Metadata_en.
                        oCommand.CommandText = "INSERT INTO " & "UT" & "_Area_Map_Metadata_" & oLanguageCode & " (Layer_NId,Layer_Name) " + "Values(?,?)"
                        oCommand.Parameters.Clear()
                        ' OleDb binds the ? placeholders by position, not by name, so parameters
                        ' must be added in column order.
                        oCommand.Parameters.AddWithValue("@Layer_NId", iLayerNId)
                        oCommand.Parameters.AddWithValue("@Layer_Name", sLayer)
                        oCommand.ExecuteNonQuery()
                        oCommand.Parameters.Clear()
                    Next

                    ' Splits the comma list back into NIds; "4,9" gives one UT_Area_Map row for
                    ' area 4 and one for area 9, both linked to the same layer.
                    Dim sAreaNIdArray() As String = sTempHastable(sLayer).ToString.Split(",".ToCharArray)

                    For iCount As Integer = 0 To sAreaNIdArray.Length - 1
                        oCommand.CommandText = "INSERT INTO " & "UT" & "_Area_Map " & "(Area_NId,Layer_NId) " + "Values(?,?)"
                        oCommand.Parameters.Clear()
                        oCommand.Parameters.AddWithValue("@Area_NId", sAreaNIdArray(iCount))
                        oCommand.Parameters.AddWithValue("@Layer_NId", iLayerNId)
                        oCommand.ExecuteNonQuery()
                        oCommand.Parameters.Clear()
                    Next
                End If
            End If

        Next

        oShapeFileReader = Nothing
    End Sub

    ''' <summary>
    ''' Delete sets shape file cells to "" rather than Nothing. ImportShapeFile treats "" as no
    ''' layer for that area.
    ''' </summary>
    Private Sub dgvAreaMap_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvAreaMap.KeyUp
        If e.KeyCode = Keys.Delete Then
            ' Only the first selected cell's column is checked, then every selected shape file
            ' cell is cleared to "".
            If Me.dgvAreaMap.SelectedCells(0).ColumnIndex = 3 Then
                Dim irec As Integer
                For irec = 0 To Me.dgvAreaMap.SelectedCells.Count - 1
                    If Me.dgvAreaMap.SelectedCells(irec).ColumnIndex = 3 Then
                        Me.dgvAreaMap.SelectedCells(irec).Value = ""
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub dgvAreaMap_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgvAreaMap.KeyPress
        Dim iKeyAsc As Integer = Asc(e.KeyChar)
        ' Codes 3, 22 and 13 are Ctrl+C, Ctrl+V and Enter. Only Ctrl+V has its own handling; the
        ' other two fall through to the grid's default behavior.
        Select Case iKeyAsc
            Case 3
            Case 22

                'paste the contents
                If (Me.dgvAreaMap.SelectedCells.Count > 0) Then
                    ' The paste is custom only when the first selected cell is in the shape file
                    ' column; other pastes keep the grid's default behavior.
                    If (Me.dgvAreaMap.SelectedCells(0).ColumnIndex = 3) Then
                        pasteTranslatedCell()
                        ' Marks the key as handled so the grid does not process the paste a second
                        ' time.
                        e.Handled = True
                    End If
                End If
            Case 13
        End Select
    End Sub

    Private Sub pasteTranslatedCell()
        ' Only string clipboard data is used; anything else leaves the cells unchanged.
        Dim data As IDataObject = Clipboard.GetDataObject()
        Dim alCopiedData As New ArrayList()
        If data.GetDataPresent("System.String", True) Then
            ' Assign copied contents in the CILIPBOARD temporarily to implement CUT/PASTE/and multi selection paste
            Dim sr As New System.IO.StringReader(data.GetData("System.String").ToString())
            Dim str As String
            ' Each text line becomes one value, so a column of cells copied from the grid gives
            ' one line per cell.
            While sr.Peek() >= 0
                str = sr.ReadLine()
                ' Lines consisting of a single Chr(0) are dropped before counting, so they take no
                ' cell.
                If str <> Chr(0) Then
                    alCopiedData.Add(str)
                End If
            End While
            ' A single copied line fills every selected shape file cell. With several lines, cells and lines
            ' are paired in order up to the smaller count, so 3 lines and 5 cells fill 3 cells.
            If alCopiedData.Count = 1 Then
                For i As Integer = 0 To Me.dgvAreaMap.SelectedCells.Count - 1
                    ' Selected cells outside the shape file column are skipped and keep their
                    ' values.
                    If Me.dgvAreaMap.SelectedCells(i).ColumnIndex = 3 Then
                        Me.dgvAreaMap.SelectedCells(i).Value = alCopiedData(0).ToString
                    End If
                Next
            ElseIf alCopiedData.Count > 1 Then
                For i As Integer = 0 To System.Math.Min(Me.dgvAreaMap.SelectedCells.Count - 1, alCopiedData.Count - 1)
                    If Me.dgvAreaMap.SelectedCells(i).ColumnIndex = 3 Then
                        Me.dgvAreaMap.SelectedCells(i).Value = alCopiedData(i).ToString
                    End If
                Next
            End If
        End If
    End Sub

End Class
