' Part of the translation form: it loads key/source/target strings into a three-column table shown
' in the grid, writes translated values back to a temporary XML file, and copies temporary files
' to the user's chosen destination. Load_grid builds mDataTable and points gdL_DataTable at the
' same table, so write_key_Attribute later reads exactly what the grid edited. Saving runs
' write_key_Attribute or the table update, then copy_file, then checkAndCopy. checkAndCopy sets
' mb_FileSaved, which DL_Save_Data returns; every cancel or rejection along the way clears it. The
' toolbar handler routes Finish, Import and Export by translation type.
Imports System.IO
Imports System.Xml
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibDARC
Imports GaltaRio.Lib.DI_LibBAL.DE_Module
Imports GaltaRio.Lib.DI_LibBAL.BAL_Module
Imports GaltaRio.Lib.DI_LibDARC.DARC_Module
Imports GaltaRio.Lib.DI_LibSDMX

Partial Public Class frmDL_TranslateLanguage
    Inherits RTLForm

    'Source/target language name field

    ' source language query object

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        'updates the target value for the selected row
        Select Case iButtonLocation
            ' Finish saves without returning a value; mb_FileSaved is left for callers to inspect.
            Case 3 'Finish
                If gDL_TranslationType = AppGeneral.enumDL_Type.XML Then
                    ' When the file was opened for editing, the XML is written straight back over
                    ' the selected file with no dialog, and the tab stays open because
                    ' bFinishBtnClicked is False.
                    If gsCurrentDL_Operation = "OPEN" Then
                        Call write_key_Attribute(bShowSaveDialog:=False, bFinishBtnClicked:=False)
                    Else
                        ' Any other XML operation shows the save dialog, and the tab is closed
                        ' once the copy succeeds.
                        Call write_key_Attribute(bFinishBtnClicked:=True)
                    End If
                Else
                    ' Setting this flag before the updates below is what marks the grid values as
                    ' the ones to keep.
                    mSaveValues = True
                    ' PiSP2: Preventing Changes in Assistant data in the MDB file...(Database Changes-Assistant...
                    If gbPiSP2 AndAlso gdL_SelectedTblName.ToUpper = "ASSISTANT" Then
                        ' The Assistant table takes its own update path and skips update_temp_tbl
                        ' entirely; Exit Sub stops the shared update below from also running.
                        UpdateAssistantInfo()
                        ' Passing False for both flags copies the temp database back over the
                        ' selected file without a dialog and keeps the tab open.
                        copy_file(gDL_newCopiedFile, "", False, False) ' either FINISH or SAVE is clicked.
                        ' when Save is clicked user cannot view the temp Mdb values changed.
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                    ' The grid edits must reach the temp table before the copy, or the copied file
                    ' would still hold the old values.
                    Call update_temp_tbl()
                    Call copy_file(gDL_newCopiedFile, "", False, False) ' either FINISH or SAVE is clicked.
                    ' when Save is clicked user cannot view the temp Mdb values changed.

                End If
            ' XML always imports a single set; for other types, the import-all flag switches to a
            ' whole-workbook import chosen from a dialog.
            Case 9 'Import data
                If gDL_TranslationType = AppGeneral.enumDL_Type.XML Then
                    Call import_data()
                End If

                If gDL_TranslationType <> AppGeneral.enumDL_Type.XML Then
                    If mbImp_And_Exp_All = False Then
                        Call import_data()
                    Else
                        With gfrmMain.opentplFile

                            ' The dialog starts in the default spreadsheets folder, with the
                            ' template save dialog's folder passed in as a second argument.
                            .InitialDirectory = GetDefaultFolders(AppGeneral.DefaultFolders.SPREADSHEETS, gfrmMain.savetplFile.InitialDirectory)
                            .FileName = ""

                            'Show Open File dialog...
                            .Filter = "excel file (*.xls)|*.xls"

                            If .ShowDialog() = DialogResult.OK Then
                                Me.Refresh()
                                ' The comparison ignores case, so a file chosen with an
                                ' upper-case ".XLS" extension is imported too.
                                If Path.GetExtension(.FileName).ToLower() = ".xls" Then
                                    ' Nothing is imported when the dialog is cancelled or the
                                    ' chosen file is not an .xls file.
                                    Call ImportAllTable(.FileName)
                                End If
                            End If
                        End With
                    End If
                End If
            ' Export mirrors Import: XML and single-table exports go through export_Data, while
            ' the import-all flag writes every table to one .xls file.
            Case 10 'Export data
                'Exports data from a temp table into a XML/TPL /MDB file
                If gDL_TranslationType = AppGeneral.enumDL_Type.XML Then
                    export_Data()
                End If

                If gDL_TranslationType <> AppGeneral.enumDL_Type.XML Then   ' TPL/MDB
                    If mbImp_And_Exp_All = False Then
                        Call export_Data()
                    Else
                        With SaveFileDialog1
                            ' The proposed name joins the selected file's base name, the source
                            ' language name and the target language with spaces, then passes it
                            ' through MakeValidFileName. For example, "Data.mdb", "English" and
                            ' "French [fr]" give "Data English French [fr]" before that cleanup.
                            .InitialDirectory = GetDefaultFolders(AppGeneral.DefaultFolders.SPREADSHEETS, gfrmMain.savetplFile.InitialDirectory)
                            'Default file name
                            .FileName = DE_Module.MakeValidFileName(Path.GetFileNameWithoutExtension(gdL_selectedFile) & " " & _
                                                                        mSrcLngName & " " & _
                                                                        gDL_trglng)

                            .Filter = "excel file (*.xls)|*.xls"

                            If .ShowDialog() = DialogResult.OK Then
                                Me.Refresh()
                                ' ExportAllTable_XLS runs only when the user confirms the dialog.
                                Call ExportAllTable_XLS(.FileName)
                            End If
                        End With
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's backing table from scratch and fills it from the working XML copy. It
    ''' merges target values from gDL_xmlLanguage_file when one is set; otherwise each target starts
    ''' as "#" plus the source text.
    ''' </summary>
    Private Sub Load_grid()

        ' The grid is detached first so it never shows a half-built table while the new one is
        ' filled.
        If Not moDL_UltraGrid.DataSource Is Nothing Then
            moDL_UltraGrid.DataSource = Nothing
        End If

        If Not mDataTable Is Nothing Then
            mDataTable = Nothing
        End If

        'fill the local datatable (mDatatable) with the data from the temp table
        mDataTable = New System.Data.DataTable(gdL_lastSelectedPath & gDL_trglng & gDL_srclng)
        If gdL_DataTable Is Nothing Then
            'do nothing 
        Else
            gdL_DataTable = Nothing
        End If
        ' Any earlier global table is dropped here. At the end it is pointed at mDataTable, so
        ' both names share one table.
        gdL_DataTable = New System.Data.DataTable(gdL_lastSelectedPath & gDL_trglng & gDL_srclng) 'The datatable

        Dim column As DataColumn = New DataColumn("Key Value")
        column.DataType = Type.GetType("System.String")
        mDataTable.Columns.Add(column)

        Dim column2 As DataColumn = New DataColumn("SourceString_" & gDL_srclng)
        column.DataType = Type.GetType("System.String")
        mDataTable.Columns.Add(column2)

        Dim column3 As DataColumn = New DataColumn("TargetString_" & gDL_trglng)
        column.DataType = Type.GetType("System.String")
        mDataTable.Columns.Add(column3)

        ' The target column defaults to Nothing, so rows added without a target hold DBNull.
        ' write_key_Attribute writes DBNull as an empty value.
        mDataTable.Columns(2).DefaultValue = Nothing
        Dim aColumns(1) As DataColumn
        aColumns(0) = column
        ' The key column is the primary key. This is what lets readKey_Attribute_LangFile look
        ' rows up with Rows.Find, and it makes a second row with an existing key raise
        ' ConstraintException.
        mDataTable.PrimaryKey = aColumns
        'end of datatable

        If gDL_xmlLanguage_file Is Nothing Or _
            gDL_xmlLanguage_file = "" Then
            ' With no language file to merge, targets are seeded from the source text.
            Call readKey_Attribute()

        Else
            Call readKey_Attribute_LangFile()
        End If

        'control user from adding and deleting (also used in adding entries)
        mDataTable.DefaultView.AllowNew = False
        ' The view forbids adding and deleting rows, so the set of keys stays fixed to what the
        ' source file supplied.
        mDataTable.DefaultView.AllowDelete = False

        ' From here on, writes through either reference change the same table.
        gdL_DataTable = mDataTable
    End Sub

    ''' <summary>
    ''' Reads gDL_newCopiedFile node by node. Each element with attributes becomes one row, with its
    ''' first attribute as the key and its second as the source text. The table is bound to the grid
    ''' only when at least one row was read.
    ''' </summary>
    Private Sub readKey_Attribute()
        Dim i As Object
        i = 1

        ' Progress runs from 0 to 3 and is set to 2 after reading.
        SetProgressbar(0, 3)

        Me.Cursor = Cursors.WaitCursor
        Dim newFileName As String
        Dim xmlReader_Imported As XmlTextReader
        newFileName = gDL_newCopiedFile

        xmlReader_Imported = New XmlTextReader(gDL_newCopiedFile)

        Try
            ' Rows are cleared first, so running this again replaces the grid contents instead of
            ' appending to them.
            mDataTable.Rows.Clear()
            'read the child nodes and fill values from the xml file into datatable
            While xmlReader_Imported.Read()
                'copy each key and attribute into temp table
                If xmlReader_Imported.HasAttributes And xmlReader_Imported.NodeType = XmlNodeType.Element Then
                    ' These four keys are file header entries rather than translatable strings.
                    ' They are skipped here and written back from Destination_Language.xml by
                    ' write_key_Attribute.
                    If xmlReader_Imported(0) <> "PAGEDIRECTION" And xmlReader_Imported(0) <> "FILE_VERSION" And _
                    xmlReader_Imported(0) <> "LANGUAGE_NAME" And xmlReader_Imported(0) <> "LANGUAGE_CODE" Then
                        Try
                            Dim RowX As DataRow
                            'Add to data table
                            RowX = mDataTable.NewRow()
                            'Column1 value = xml Column1 value
                            RowX.Item(0) = xmlReader_Imported(0)
                            'Column2 Value = xml Column2 value
                            RowX.Item(1) = xmlReader_Imported(1)
                            ' The target starts as the source text with a "#" in front. For
                            ' example, source "Open" gives target "#Open", which marks the row as
                            ' not yet translated.
                            RowX.Item(2) = "#" & xmlReader_Imported(1)
                            ' A duplicate key breaks the primary key and raises
                            ' ConstraintException. The empty Catch drops that row silently and
                            ' keeps the first occurrence.
                            mDataTable.Rows.Add(RowX)
                        Catch cException As ConstraintException
                        End Try
                    End If
                End If
            End While
            goStatusBar.progressBar.Value = 2
        Catch excep As Exception
            ShowErrorMessage(excep)
        Finally
            xmlReader_Imported.Close()
            xmlReader_Imported = Nothing
        End Try

        ' When no rows were read, the grid keeps the Nothing data source that Load_grid set.
        If mDataTable.Rows.Count > 0 Then
            moDL_UltraGrid.DataSource = mDataTable
            SetGrid("")
        End If
        goStatusBar.progressBar.Visible = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Works in two passes. The first fills keys and source text from gDL_newCopiedFile. The second
    ''' reads gDL_xmlLanguage_file and copies its second attribute into the target column of the row
    ''' with the matching key.
    ''' </summary>
    Private Sub readKey_Attribute_LangFile()
        Dim iProgress As Object
        iProgress = 1

        SetProgressbar(0, 5)

        Me.Cursor = Cursors.WaitCursor
        Dim newFileName As String
        Dim xmlReader_Imported As XmlTextReader
        newFileName = gDL_newCopiedFile

        xmlReader_Imported = New XmlTextReader(gDL_newCopiedFile)

        Try
            ' The first pass matches readKey_Attribute, except that targets are not seeded and
            ' duplicate keys are reported to the user.
            mDataTable.Rows.Clear()
            'read the child nodes and fill values
            While xmlReader_Imported.Read()
                'copy each key and attribute into temp table
                If xmlReader_Imported.HasAttributes And xmlReader_Imported.NodeType = XmlNodeType.Element Then
                    If xmlReader_Imported(0) <> "PAGEDIRECTION" And xmlReader_Imported(0) <> "FILE_VERSION" And _
                    xmlReader_Imported(0) <> "LANGUAGE_NAME" And xmlReader_Imported(0) <> "LANGUAGE_CODE" Then
                        Try
                            Dim RowX As DataRow
                            'Add to data table
                            RowX = mDataTable.NewRow
                            'Column1 value = xml Column1 value
                            RowX.Item(0) = xmlReader_Imported(0)
                            'Column2 Value = xml Column2 value
                            RowX.Item(1) = xmlReader_Imported(1)
                            mDataTable.Rows.Add(RowX)
                        Catch cException As ConstraintException
                            ' The duplicate is reported, and reading continues with the next node.
                            ShowErrorMessage(cException)
                        End Try
                    End If
                End If
            End While
            goStatusBar.progressBar.Value = 2
        Catch excep As Exception
            ShowErrorMessage(excep)

        Finally
            xmlReader_Imported.Close()
            xmlReader_Imported = Nothing
            goStatusBar.progressBar.Visible = False
        End Try

        iProgress = 1
        ' The progress maximum is the number of rows loaded in the first pass.
        SetProgressbar(0, mDataTable.Rows.Count)
        xmlReader_Imported = New XmlTextReader(gDL_xmlLanguage_file)

        Try
            Dim column3 As DataColumn = New DataColumn("Target String")
            While xmlReader_Imported.Read()
                'copy each key and attribute into temp table
                If xmlReader_Imported.HasAttributes And xmlReader_Imported.NodeType = XmlNodeType.Element Then
                    If xmlReader_Imported(0) <> "PAGEDIRECTION" And xmlReader_Imported(0) <> "FILE_VERSION" And _
                    xmlReader_Imported(0) <> "LANGUAGE_NAME" And xmlReader_Imported(0) <> "LANGUAGE_CODE" Then
                        Dim RowX As DataRow
                        'get row
                        RowX = mDataTable.Rows.Find(xmlReader_Imported(0)) 'to find the correct row by matching the node value in the xml with the one in the dataTable
                        'Target String value = xml Column2 value
                        If Not RowX Is Nothing Then
                            RowX(2) = xmlReader_Imported(1)
                        End If
                        ' AcceptChanges runs after each header-filtered element, so merged targets
                        ' count as unchanged data rather than pending edits.
                        mDataTable.AcceptChanges()
                    End If
                End If
                'setup progress bar
                If iProgress < mDataTable.Rows.Count - 3 Then
                    iProgress = iProgress + 1
                    goStatusBar.progressBar.Value = iProgress
                End If
            End While

        Catch oEx As NullReferenceException
            'Do nothing
        Catch x As Exception
            ShowErrorMessage(x)
        Finally
            xmlReader_Imported.Close()
            xmlReader_Imported = Nothing
        End Try

        If mDataTable.Rows.Count > 0 Then
            moDL_UltraGrid.DataSource = mDataTable
            SetGrid("")
        End If
        goStatusBar.progressBar.Visible = False
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Writes the shared table to an XML file in the temp folder. It writes a DOCTYPE, then four
    ''' header rows from Destination_Language.xml, then one Row element per table row. When not
    ''' exporting, it hands the file to copy_file. When exporting, the file stays as Export_XML.xml
    ''' in the temp folder.
    ''' </summary>
    Private Sub write_key_Attribute(Optional ByVal exporting As Boolean = False, Optional ByVal bShowSaveDialog As Boolean = True, Optional ByVal bFinishBtnClicked As Boolean = True)
        'writes from the gdL_DataTable to the temp XML file
        Dim tmp_file As String
        Dim iProgress As Object
        iProgress = 1

        SetProgressbar(0, gdL_DataTable.Rows.Count)

        Me.Cursor = Cursors.WaitCursor
        Dim TempFileName As String
        Dim bWriteFailed As Boolean = False

        If exporting Then
            TempFileName = gsFldrTemp & "/" & "Export_XML.xml"

        Else
            TempFileName = gsFldrTemp & "/" & gDL_trglng & ".xml"
            ' This name becomes the proposed file name in copy_file's XML save dialog. It is only
            ' set when not exporting.
            tmp_file = gDL_trglng & ".xml"
        End If

        Dim writer As New System.Xml.XmlTextWriter(TempFileName, Nothing)

        Try
            writer.Formatting = Formatting.Indented

            writer.WriteStartDocument()
            'write the root 
            writer.WriteDocType("root", Nothing, Nothing, _
                                "<!ELEMENT root ANY>" & _
                                vbTab & "<!ELEMENT Row ANY>" & _
                                vbTab & "<!ATTLIST Row key ID #REQUIRED>")

            writer.WriteStartElement("root") 'start the root element


            'Appending the base attributes from Destination_Language.xml
            Dim aDataRowView As DataRowView
            Dim dataSet1 As System.Data.DataSet = New System.Data.DataSet("GaltaRio5")

            Dim viewDlView As DataView
            Dim aRow As DataRow
            Dim destLangFileName As String = gsFldrTemplates & "/Destination_Language.xml"

            Try
                ' If this file cannot be read, bWriteFailed is set. Writing still goes on, but the
                ' result is never copied to a destination.
                Dim fileStream1 As System.IO.FileStream = New System.IO.FileStream(destLangFileName, IO.FileMode.Open)
                Dim xmlReader1 As XmlTextReader = New XmlTextReader(fileStream1)
                Try
                    dataSet1.ReadXml(xmlReader1)
                    dataSet1.Tables("Destination").DefaultView.Sort = "LANGUAGE_NAME"
                Catch x As Exception
                    bWriteFailed = True
                    ShowErrorMessage(x)
                Finally
                    xmlReader1.Close()
                    fileStream1.Close()
                    fileStream1 = Nothing
                    xmlReader1 = Nothing
                End Try

            Catch x As Exception
                bWriteFailed = True
                ShowErrorMessage(x)
            End Try

            'Loop through the records in the view to add to the writer
            viewDlView = dataSet1.Tables(0).DefaultView
            ' Single quotes are doubled to fit the RowFilter string literal. For example, a target
            ' of "O'Neil" becomes 'O''Neil'.
            viewDlView.RowFilter = "LANGUAGE_NAME ='" & Replace(gDL_trglng, "'", "''") & "'"


            For Each aDataRowView In viewDlView

                'Language Name
                writer.WriteStartElement("Row")
                writer.WriteAttributeString("key", "LANGUAGE_NAME")
                ' Columns 0 to 3 of the matching row are read by position as name, code, page
                ' direction and file version. DBNull is written as an empty value.
                If IsDBNull(aDataRowView(0)) Then
                    writer.WriteAttributeString("value", "")
                Else
                    writer.WriteAttributeString("value", aDataRowView(0))
                End If
                writer.WriteEndElement()

                'Language Code
                writer.WriteStartElement("Row")
                writer.WriteAttributeString("key", "LANGUAGE_CODE")
                If IsDBNull(aDataRowView(1)) Then
                    writer.WriteAttributeString("value", "")
                Else
                    writer.WriteAttributeString("value", aDataRowView(1))
                End If
                writer.WriteEndElement()

                'Page Direction
                writer.WriteStartElement("Row")
                writer.WriteAttributeString("key", "PAGEDIRECTION")
                If IsDBNull(aDataRowView(2)) Then
                    writer.WriteAttributeString("value", "")
                Else
                    writer.WriteAttributeString("value", aDataRowView(2))
                End If
                writer.WriteEndElement()

                'File Version
                writer.WriteStartElement("Row")
                writer.WriteAttributeString("key", "FILE_VERSION")
                If IsDBNull(aDataRowView(3)) Then
                    writer.WriteAttributeString("value", "")
                Else
                    writer.WriteAttributeString("value", aDataRowView(3))
                End If
                writer.WriteEndElement()

                ' Only the first matching language row supplies the header. When none matches, the
                ' file has no header rows.
                Exit For

            Next

            For Each aRow In gdL_DataTable.Rows

                writer.WriteStartElement("Row")
                ' Each row is written with its key and its target column (index 2). The source
                ' text is not stored in the output file.
                writer.WriteAttributeString("key", aRow.Item(0))

                If IsDBNull(aRow.Item(2)) Then
                    writer.WriteAttributeString("value", "")
                Else
                    writer.WriteAttributeString("value", aRow.Item(2))
                End If
                writer.WriteEndElement()

                ' This uses the same capped progress rule as the merge pass: the bar stops three
                ' short of the row count.
                If iProgress < gdL_DataTable.Rows.Count - 3 Then
                    iProgress = iProgress + 1
                    goStatusBar.progressBar.Value = iProgress
                End If

            Next


        Catch xEx As Exception
            bWriteFailed = True
            ShowErrorMessage(xEx)
        Finally
            writer.Close()
            writer = Nothing
        End Try

        goStatusBar.progressBar.Visible = False
        ' The copy runs only when nothing failed. On failure, mb_FileSaved is cleared so
        ' DL_Save_Data reports that the save did not happen.
        If Not exporting AndAlso Not bWriteFailed Then
            copy_file(TempFileName, tmp_file, bShowSaveDialog, bFinishBtnClicked)
            Me.Cursor = Cursors.Default
        ElseIf Not exporting Then
            mb_FileSaved = False
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Saves through the save dialog and keeps the tab open. XML types go through
    ''' write_key_Attribute; other types update the MDB data, then copy the temp database. Returns
    ''' the mb_FileSaved flag left by the copy step.
    ''' </summary>
    Public Function DL_Save_Data() As Boolean

        If gDL_TranslationType = AppGeneral.enumDL_Type.XML Then
            Call write_key_Attribute(bShowSaveDialog:=True, bFinishBtnClicked:=False)   'Saving a XML
        Else
            Call update_TblMdb_Data()
            'Saving a TPL
            Call copy_file(gDL_newCopiedFile, "", True, False)
        End If
        Return mb_FileSaved

    End Function

    ''' <summary>
    ''' Detaches the grid and drops both references to the shared table. It runs after a copy that
    ''' closes the tab.
    ''' </summary>
    Private Sub clear_controls()
        If Not moDL_UltraGrid.DataSource Is Nothing Then
            moDL_UltraGrid.DataSource = Nothing
        End If

        If Not mDataTable Is Nothing Then
            mDataTable = Nothing
        End If

        If Not gdL_DataTable Is Nothing Then
            gdL_DataTable = Nothing
        End If
        pnlAssistant.SendToBack()
    End Sub

    ''' <summary>
    ''' Picks the destination path and delegates the copy to checkAndCopy. Without a dialog, the
    ''' target is the originally selected file, which gets overwritten. With a dialog, the filter
    ''' and proposed name follow the translation type. Cancel or an invalid name clears
    ''' mb_FileSaved.
    ''' </summary>
    Private Sub copy_file(ByVal tempfilepath As String, Optional ByVal lngFileName As String = "", Optional ByVal bShowSaveDialog As Boolean = True, Optional ByVal bFinishBtnClicked As Boolean = True)
        Dim trg_path As String

        If bShowSaveDialog = False Then
            trg_path = gdL_lastSelectedPath & "/" & gdL_selectedFile
            checkAndCopy(trg_path, tempfilepath, bFinishBtnClicked)
        Else
            If gDL_TranslationType = AppGeneral.enumDL_Type.SPREADSHEET Then
                SaveFileDialog1.Filter = "Microsoft Template(*.tpl)|*.tpl"
                lngFileName = DE_Module.MakeValidFileName(lngFileName)
            ElseIf gDL_TranslationType = AppGeneral.enumDL_Type.MDB Then
                SaveFileDialog1.Filter = "Microsoft Access(*.mdb)|*.mdb"
                lngFileName = DE_Module.MakeValidFileName(lngFileName)
            Else
                'Removed .tt files since tt file name contains only Language name. In LanguageFiles folder 
                'there are no language file with language name. The files have and underscore('_') below.
                SaveFileDialog1.Filter = "XML Files(*.xml)|*.xml"
            End If

            SaveFileDialog1.InitialDirectory = gdL_lastSelectedPath & "/"

            ' Only XML types get the name check. The SPREADSHEET and MDB types both take the
            ' else branch, which proposes a ".tpl" or ".mdb" file name to match the type.
            If gDL_TranslationType = AppGeneral.enumDL_Type.XML Then
                SaveFileDialog1.DefaultExt = ".xml"
                SaveFileDialog1.FileName = lngFileName
                ' This replaces the folder set just above, so XML saves always open in the
                ' languages folder.
                SaveFileDialog1.InitialDirectory = gsFldrLanguages

                'to enable saving the file in the Language Files folder.
                If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                    ' The extension check ignores case. The base name must then also pass
                    ' DI5_FileNameCheck before anything is copied.
                    If Path.GetExtension(SaveFileDialog1.FileName).ToLower() = ".xml" Then
                        lngFileName = SaveFileDialog1.FileName
                        Dim fileNameCheckObject As New DI5_FileNameCheck.DI5_FileNameCheck

                        fileNameCheckObject.FileName = Path.GetFileNameWithoutExtension(lngFileName)

                        'if file name is Valid then
                        If fileNameCheckObject.IsFileNameValid Then
                            Me.Refresh()
                            trg_path = SaveFileDialog1.FileName
                            checkAndCopy(trg_path, tempfilepath, bFinishBtnClicked)
                        Else
                            mb_FileSaved = False
                            ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        End If
                    Else
                        mb_FileSaved = False
                        ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    End If
                Else
                    mb_FileSaved = False
                End If
            Else
                'mdb
                SaveFileDialog1.FileName = DE_Module.MakeValidFileName(Path.GetFileNameWithoutExtension(gdL_selectedFile)) & If(gDL_TranslationType = AppGeneral.enumDL_Type.SPREADSHEET, ".tpl", ".mdb")
                If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                    Me.Refresh()
                    trg_path = SaveFileDialog1.FileName
                    checkAndCopy(trg_path, tempfilepath, bFinishBtnClicked)
                Else
                    mb_FileSaved = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the temp file over the destination, then sets both saved flags. When bRemoveDLTab is
    ''' True, it closes the current tab and clears the grid. Any exception is shown, and the flags
    ''' keep their earlier values.
    ''' </summary>
    Private Sub checkAndCopy(ByVal trg_path As String, ByVal tempfilepath As String, Optional ByVal bRemoveDLTab As Boolean = True)
        Try
            If File.Exists(trg_path) = True Then

                ' Read-only and other attributes are reset so the delete can go ahead. A failed
                ' delete is ignored because File.Copy overwrites the target anyway.
                File.SetAttributes(trg_path, FileAttributes.Normal)
                Try
                    File.Delete(trg_path)
                Catch x As Exception
                End Try
            End If

            File.Copy(tempfilepath, trg_path, True)
            ' The saved flags are set only after File.Copy returns, so a failed copy never marks
            ' the data as saved.
            mb_FileSaved = True

            gbDL_AppSaved = True

            If bRemoveDLTab = True Then
                'remove the current tab page
                gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
                'clear controls
                clear_controls()
            End If

        Catch xEx As Exception
            ShowErrorMessage(xEx)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the source language's display name in mSrcLngName, which the Export default file name
    ''' uses. The function itself returns no value.
    ''' </summary>
    Private Function getSrcLngName() As String
        If gDL_TranslationType = AppGeneral.enumDL_Type.XML Then
            Dim srcLngEnd As Integer
            Dim srcLngStart As Integer = 0
            ' For XML, the name is everything up to and including the first "]". For example,
            ' "English [en] x" gives "English [en]". With no "]", IndexOf returns -1 and the name
            ' becomes empty.
            srcLngEnd = gDL_srclng.ToUpper.IndexOf("]")
            mSrcLngName = gDL_srclng.Substring(srcLngStart, srcLngEnd + 1)
        Else

            Dim source_code As String = gDL_srclng

            Try
                'obtain language name by code
                moDA_SrcQueries = New DI5_DAQuery.Queries
                moDA_SrcQueries.TablePrefix = mTablePrefix

                Dim lngNameSQL As String
                lngNameSQL = moDA_SrcQueries.get_languageName(source_code)
                ' This was previously executed against whichever database was in gDBW.
                ' Now we need to execute it on gDL_newCopiedFile.
                gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "<DB_PASSWORD>", "", "")
                mSrcLngName = CStr(gDL_SrcDB.ExecuteDataset(lngNameSQL).Tables(0).Rows(0).Item(0))
            Catch x As Exception
                ShowErrorMessage(x)
            Finally
                ' The connection is disposed whether or not the lookup succeeded.
                If Not gDL_SrcDB Is Nothing Then
                    gDL_SrcDB.Dispose()
                End If
                moDA_SrcQueries = Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Builds the query that fetches id and name columns for one table in the target language. When
    ''' not importing, it runs the query into mDataTable through fill_table and sets up the grid. It
    ''' returns the query text only when bImporting is True.
    ''' </summary>
    Private Function fetch_records_table(ByVal tbl_name As String, Optional ByVal sclassificationType As String = "", Optional ByVal parentID As Integer = 0, Optional ByVal bImporting As Boolean = False, Optional ByVal sImportTablePrefix As String = "", Optional ByVal bcreateMetadata_col As Boolean = False, Optional ByVal bcreateTopicIntro As Boolean = False) As String
        'tr = language name selected
        Dim tr_hash As Integer
        Dim pos As Integer
        Dim lngColumns As String
        Dim lngFinalFetchQuery As String

        pnlAssistant.SendToBack()

        'Needs to have all shortcuts removed...well not table names, but fields!
        Select Case tbl_name.ToUpper
            Case "NOTES_CLASSIFICATION"
                lngFinalFetchQuery = "CLASSIFICATION_NID"
                lngColumns = "CLASSIFICATION_NAME"
            Case "NOTES"
                lngFinalFetchQuery = "NOTES_NID"
                lngColumns = "NOTES"
            Case "ASSISTANT_TOPIC"
                lngFinalFetchQuery = "Topic_NId"
                lngColumns = "Topic_Name"
                ' ASSISTANT_TOPIC always turns the topic-intro option on, and three tables further
                ' down force the metadata column. These settings override whatever the caller
                ' passed.
                bcreateTopicIntro = True
            Case "INDICATOR_CLASSIFICATIONS"
                lngFinalFetchQuery = "IC_NID"
                lngColumns = "IC_NAME"
                bcreateMetadata_col = True  'Added so that indicator metadata gets translated correctly
            Case "AGEPERIOD"
                lngFinalFetchQuery = "AGEPERIOD_NID"
                lngColumns = "AGEPERIOD"
            Case "FOOTNOTE"
                lngFinalFetchQuery = "FootNote_NID"
                lngColumns = "FootNote"
            Case "AREA_LEVEL"
                lngFinalFetchQuery = "LEVEL_NID"
                lngColumns = "Area_Level_Name"
            Case "AREA_FEATURE_TYPE"
                lngFinalFetchQuery = "FEATURE_TYPE_NID"
                lngColumns = "FEATURE_TYPE"
            Case "SUBGROUP_VALS"
                lngFinalFetchQuery = "SUBGROUP_VAL_NID"
                lngColumns = "SUBGROUP_VAL"
            Case "SUBGROUP"
                lngFinalFetchQuery = "SUBGROUP_NID"
                lngColumns = "SUBGROUP_NAME"
            Case "AREA_MAP_METADATA"
                lngFinalFetchQuery = "METADATA_NID"
                lngColumns = "LAYER_NAME"
                bcreateMetadata_col = True    ' in order to get the metadata table also included in excel
            Case "INDICATOR"
                lngFinalFetchQuery = "INDICATOR_NID"
                lngColumns = "INDICATOR_NAME"
                bcreateMetadata_col = True    ' in order to get the metadata table also included in excel
            Case Else
                ' Tables not listed fall back to the <table>_NID and <table>_NAME columns. For
                ' example, "UNIT" uses UNIT_NID and UNIT_NAME.
                lngFinalFetchQuery = tbl_name & "_NID"
                lngColumns = tbl_name & "_NAME"
        End Select

        Dim fetch_query As String
        moDA_SrcQueries = New DI5_DAQuery.Queries
        ' A non-empty import prefix takes priority over the form's own table prefix.
        If sImportTablePrefix.Length > 0 Then
            moDA_SrcQueries.TablePrefix = sImportTablePrefix
        Else
            moDA_SrcQueries.TablePrefix = mTablePrefix
        End If
        moDA_SrcQueries.Language = gDL_srclng

        ' -- Language code can now have more than 3 chars... so did with language name ...
        tr_hash = InStr(gDL_trglng, "[", CompareMethod.Binary)
        pos = gDL_trglng.ToUpper.IndexOf("]")
        Dim tr = gDL_trglng.Substring(tr_hash, pos - tr_hash)

        If gDL_TranslationType = AppGeneral.enumDL_Type.MDB Then
            'this is required as ACCESS does not allow (arrtib1 xxx attrib2) ... use () for other fields
            fetch_query = moDA_SrcQueries.get_name_id(lngFinalFetchQuery, lngColumns, tbl_name, tr, sclassificationType, parentID, True)
        Else
            fetch_query = moDA_SrcQueries.get_name_id(lngFinalFetchQuery, lngColumns, tbl_name, tr, sclassificationType, parentID, False)
        End If

        moDA_SrcQueries = Nothing
        If bImporting = False Then
            goStatusBar.progressBar.Value = 2
            'now fill the table into mdatatable...
            fill_table(fetch_query, tbl_name, bcreateMetadata_col, bcreateTopicIntro)


            ' The grid is bound only when fill_table produced three or four columns. Any other
            ' shape, or no table, leaves the grid empty.
            If Not mDataTable Is Nothing And (mDataTable.Columns.Count = 3 Or mDataTable.Columns.Count = 4) Then
                SetGrid(gdL_SelectedTblName)
                'Set the column width to max length of text in that column 
                moDL_UltraGrid = SetColumnsMaxLength(moDL_UltraGrid)
            Else
                moDL_UltraGrid.DataSource = Nothing
            End If
            goStatusBar.progressBar.Value = 4
        Else
            ' In import mode, nothing is filled or shown; the caller runs the returned query
            ' itself.
            Return fetch_query
        End If

    End Function

End Class
