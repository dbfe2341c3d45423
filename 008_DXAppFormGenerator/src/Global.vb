' Runs a wizard that builds question-form XML files, and shares state and helpers with its step
' forms. Main allows a single instance, finds a data-admin folder from the command line, loads
' language settings, and starts the main window with six docked step forms. The shared DataSet
' gdtsDSetQuestions is prepared by ProcessXMLDataset, which adds the working columns SNo, PageNo
' and TEMP and any missing tables. saveFile undoes that preparation: it rebuilds paging, expands
' grid cells into questions, hides jump targets, appends fixed rows and drops the working columns
' before WriteXml. Navigation checks gsXMLFilePath and gDBConnection; the remaining helpers cover
' language strings, message boxes, grid styling and MRU lists.
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml

Module [Global]
    ''' <summary>
    ''' Identifiers passed to showMsg. For most language-based entries the numeric value becomes the
    ''' language key "MSG_" plus the number, so renumbering an entry changes which text appears.
    ''' Invalid_Value and Invalid_Selections both carry 13, so showMsg cannot tell them apart.
    ''' </summary>
    Enum MessageStrings
        ''' <summary>
        ''' showMsg treats this value specially: it builds the text from the exception and never
        ''' looks it up in the language file.
        ''' </summary>
        APPLICATION_ERROR = -1
        Confirm_to_exit = 1
        Confirm_to_delete = 2
        Entry_already_exists = 3
        Invalid_file_format = 4
        No_records_found = 5
        Select_Database = 6
        Connection_Failed = 7
        Connection_Success = 8
        Enter_FileName = 10
        Select_Language = 16
        Invalid_File_Selection = 12
        Invalid_Selections = 13
        Save_File = 15
        Invalid_Default_Value = 23
        Select_Database_Template = 38
        Select_XML = 39
        Select_Unit = 34
        Select_Indicator = 26
        Select_SubGroup = 35
        Invalid_Formula = 37
        Invalid_Value = 13
        Invalid_Subgroup_Value = 36
        Question_Text = 101
        Question_Not_Found = 102
        String_Not_Found = 103
        Invalid_Page_No = 104
    End Enum
    'MRU keys
    Enum MRU_KEY
        ''' <summary>
        ''' findMRUString turns each value into a section name of the preferences file that holds
        ''' the mru1..mru4 entries.
        ''' </summary>
        MRU_DATABASES = 0
        MRU_TEMPLATES = 1
        MRU_SPREADSHEETS = 2
        MRU_DI4_DATABASES = 3
        MRU_LANGUAGE = 4
        MRU_REPORTS = 5
        MRU_XML = 6
    End Enum
    ''' <summary>
    ''' Show-state commands for ShowWindowAsync. Several names share a value; for example, SW_NORMAL
    ''' and SW_SHOWNORMAL are both 1.
    ''' </summary>
    Enum ShowWindowConstants
        SW_SHOWNORMAL = 1
        SW_NORMAL = 1
        SW_SHOWMINIMIZED = 2
        SW_SHOWMAXIMIZED = 3
        SW_MAXIMIZE = 3
        SW_SHOWNOACTIVATE = 4
        SW_SHOW = 5
        SW_MINIMIZE = 6
        SW_SHOWMINNOACTIVE = 7
        SW_SHOWNA = 8
        SW_RESTORE = 9
        SW_SHOWDEFAULT = 10
        SW_FORCEMINIMIZE = 11
        SW_MAX = 11
    End Enum

    ''' <summary>
    ''' Win32 call that posts a show-state change to a window, possibly in another process, without
    ''' waiting for it. Main uses it to bring forward an instance that is already running.
    ''' </summary>
    Declare Function ShowWindowAsync Lib "User32.dll" _
    (ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer
    '***************************
    'Global Variables
    '***************************
    Public gsAppCmdPath As String ' Commandline path
    ''' <summary>
    ''' Read once, when the module initialises. The schema template, the DX preferences and the
    ''' application preferences file are all resolved from here, and Main quits without showing a
    ''' window if it is empty.
    ''' </summary>
    Public gsAppPath As String = Application.StartupPath
    Public gsAppFontName As String
    Public giAppFontSize As Integer
    Public giAppFontStyle As FontStyle
    ''' <summary>
    ''' Filled by loadPrefFile from General/DefaultFolder; saveFile uses it as the starting folder
    ''' of the save dialog.
    ''' </summary>
    Public gsDefualtFolder As String = ""
    ''' <summary>
    ''' Holds six wizard steps, each as a form name and a caption, in wizard order.
    ''' </summary>
    Public gsForms(5, 1) As String
    ''' <summary>
    ''' Indices match the rows of gsForms, one instance per step. findAndDisplayThisAppForm shows
    ''' the entry at iCurrentFormIndex.
    ''' </summary>
    Public oFormsArray(5) As Form
    ''' <summary>
    ''' Index into oFormsArray of the step most recently shown. It is reset to 0 when a step's
    ''' preconditions fail.
    ''' </summary>
    Public iCurrentFormIndex As Integer
    ''' <summary>
    ''' MDI parent of every step form. showMsg reads its font, so it must exist before any message
    ''' is shown.
    ''' </summary>
    Public gFrmMain As frmMain
    Public gbMdbToImport As Boolean ' used t o indicate Whether it is for Mdb to Pda Temp File conversion
    ''' <summary>
    ''' True while a new file is being built. ProcessXMLDataset then loads only the schema, saveFile
    ''' asks for a file name, and navigation skips the XML-path check.
    ''' </summary>
    Public gbNewFile As Boolean
    Public gbEdit As Boolean
    ''' <summary>
    ''' The later wizard steps refuse to open while this is Nothing. DisposeConnection disposes it
    ''' and clears it together with gQuery.
    ''' </summary>
    Public gDBConnection As Database
    Public gQuery As Query
    ''' <summary>
    ''' Path of the opened or last-saved file. Navigation checks only that it is non-empty, and
    ''' saving an existing file overwrites it.
    ''' </summary>
    Public gsXMLFilePath As String = ""
    ''' <summary>
    ''' Set False by createDataSet and True after each successful write. clearObjects offers to save
    ''' while it is False.
    ''' </summary>
    Public gbSaved As Boolean = True
    ''' <summary>
    ''' The one working DataSet every step edits. ProcessXMLDataset replaces it with a new instance
    ''' each time it runs.
    ''' </summary>
    Friend gdtsDSetQuestions As DataSet
    ''' <summary>
    ''' Read from the question row keyed Font_Family on load and written back as the FONT_FAMILY row
    ''' by addFinalValues.
    ''' </summary>
    Public gsFontFamily As String = ""
    ''' <summary>
    ''' Cleared by ProcessXMLDataset once the DataSet has been built.
    ''' </summary>
    Public gbReloadDataset As Boolean = True
    Public gdtbTransLang As DataTable

    '***************************
    'Global Constants
    '***************************
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    ''' <summary>
    ''' GetLngFolderPath reads this file from gsAppCmdPath to find the language folder.
    ''' </summary>
    Public Const DA_APP_SYS_FILE As String = "da.xml"
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"
    ''' <summary>
    ''' loadPrefFile reads this file from gsAppPath; the data-admin copy read by GetLanguageFileName
    ''' uses DA_APP_PREF_FILE instead.
    ''' </summary>
    Public Const APP_PREF_FILE As String = "Pref.xml"
    ''' <summary>
    ''' createDataSet loads a schema of this name from bin/Template under gsAppPath, spelling the
    ''' path out itself.
    ''' </summary>
    Public Const APP_XML_SCHEMA_FILE As String = "PDA.xsd"
    ''' <summary>
    ''' Window caption of every box shown by showMsg.
    ''' </summary>
    Public Const PROJ_NAME As String = "DX App Form Generator"
    ''' <summary>
    ''' Separates the fields packed into one grid cell's value. createQuestionFromGridCellValue
    ''' splits on it and reads fields by position.
    ''' </summary>
    Public Const gSeprator As String = "{{~}}"
    ''' <summary>
    ''' Not read by any method in this module, which sizes its form arrays at six.
    ''' </summary>
    Public Const Total_Forms As Integer = 4

    ''' <summary>
    ''' DataSet table lookups by name fall back to a case-insensitive match, so code that writes
    ''' "question" reaches this same table as long as no other table differs only in case.
    ''' </summary>
    Public Const QUESTION_TABLE_NAME As String = "Question"
    ''' <summary>
    ''' Separates question numbers inside one JumpNext entry, as in "3 &amp; 4". updateVisibleColumn
    ''' splits on it.
    ''' </summary>
    Public Const JUMPNEXT_QUESTION_SEPARATOR As String = " & "
    ''' <summary>
    ''' Separates entries in a question's JumpNext value, and question keys in a page's Questions
    ''' column, as in "Q1,Q2".
    ''' </summary>
    Public Const JUMPNEXT_STRING_SEPARATOR As String = ","

    ''' <summary>
    ''' One row per page. CreatePagesTable gives both columns the default String type, so Page_No
    ''' holds text and filters on it compare strings.
    ''' </summary>
    Public Const PAGES_TABLE_NAME As String = "Pages"
    ''' <summary>
    ''' Page number column; savePageInfo fills it with 1 up to the last page number found.
    ''' </summary>
    Public Const PAGE_NO_COLUMN_NAME As String = "Page_No"
    ''' <summary>
    ''' Comma-joined question keys on the page, built by getMappedQuestion and split again by
    ''' setPageNoFromPages.
    ''' </summary>
    Public Const QUESTIONS_COLUMN_NAME As String = "Questions"

    ''' <summary>
    ''' A value of "-1" marks a question that is not a grid cell. Any other value names the grid
    ''' that a generated cell question came from.
    ''' </summary>
    Public Const GRID_ID_COLUMN_NAME As String = "Grid_ID"
    ''' <summary>
    ''' Prefix for per-grid table names; addGridTypeQuestionsInfo itself reads the TEMP_ variant.
    ''' </summary>
    Public Const GRID_TYPE_TABLE_NAME As String = "GridTypeTable_"
    ''' <summary>
    ''' Prefix plus the grid ID gives the per-grid cell table that is expanded into questions at
    ''' save time, such as Temp_GridTypeTable_2.
    ''' </summary>
    Public Const TEMP_GRID_TYPE_TABLE_NAME As String = "Temp_GridTypeTable_"
    Public Const GRID_HEADER_COLUMN_NAME As String = "Header"
    Public Const GRID_TEXT_COLUMN_NAME As String = "Text"
    Public Const GRID_ROWS_COLUMN_NAME As String = "Rows"
    Public Const GRID_COLUMNS_COLUMN_NAME As String = "Columns"
    Public Const APP_NAME As String = "Dx App Form Generator"

    ''' <summary>
    ''' Two-row lookup table (Checked = 1, Unchecked = 0), added by ProcessXMLDataset when it is
    ''' missing.
    ''' </summary>
    Public Const MULTIPLEOPTIONVALS_TABLE_NAME As String = "MultipleOptionValsTable"
    Public Const ITEM_COLUMN_NAME As String = "Item"
    Public Const VALUE_COLUMN_NAME As String = "Value"
    Public Const ITEM_COLUMN_CAPTION As String = "Item"
    Public Const VALUE_COLUMN_CAPTION As String = "Value"
    Public ButtonFont As String
    Public ButtonFontSize As Integer
    Public ButtonFontStyle As Integer

    <STAThread()> _
    Public Sub Main()
        ' Asterisk is not allowed in Windows paths, so swapping the "/a " switch for it lets a
        ' single Split isolate the folder argument.
        Dim cSeparator As Char = "*".Chars(0)
        Dim sCommandLine As String
        Dim oProcesses() As Process

        ' Only one instance: restore the running one and quit
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' More than one process with this name means another instance is already running. The
            ' first entry that is not the current process is restored, and this process ends.
            oProcesses = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
            Dim oRunning As Process = oProcesses(0)
            ' With exactly two matches, entry 0 may be this very process, so entry 1 is taken
            ' instead.
            If oRunning.Id = Process.GetCurrentProcess.Id Then oRunning = oProcesses(1)
            ' Minimising and then restoring the other instance's main window makes it reappear in
            ' its normal state.
            ShowWindowAsync(oRunning.MainWindowHandle, ShowWindowConstants.SW_SHOWMINIMIZED)
            ShowWindowAsync(oRunning.MainWindowHandle, ShowWindowConstants.SW_RESTORE)
            ' No message loop is running yet, so leaving Main is what actually ends this instance;
            ' no form has been created.
            Application.ExitThread()
            Application.Exit()
            Exit Sub
        End If

        ' Environment.CommandLine includes the program path. For example, `gen.exe /a D:\data\`
        ' becomes `gen.exe *D:\data\`; element 1 is `D:\data\`, and the trailing slash is trimmed
        ' to `D:\data`.
        sCommandLine = Environment.CommandLine
        ' Without the "/a " switch the Split yields a single element, index 1 throws, and the
        ' catch leaves the path empty.
        If sCommandLine.Trim <> "" Then
            Try
                sCommandLine = sCommandLine.Replace("/a ", cSeparator)
                gsAppCmdPath = sCommandLine.Split(cSeparator)(1)
                ' The trailing separator is removed because later code appends "/" and file names
                ' directly to this path.
                If Right(gsAppCmdPath, 1) = "\" Or Right(gsAppCmdPath, 1) = "/" Then
                    gsAppCmdPath = Mid(gsAppCmdPath, 1, gsAppCmdPath.Length - 1)
                End If
            Catch ex As Exception
                gsAppCmdPath = ""
            End Try
        End If

        Try
            If gsAppCmdPath.Trim.Length = 0 Then
                ' An empty path falls back to a fixed default folder. The check below empties it
                ' again when that folder is absent, so gsAppCmdPath ends up either an existing
                ' folder or empty.
                gsAppCmdPath = "C:\galtario\GaltaRio 5.0 Data Admin"
            End If
            If Not System.IO.Directory.Exists(gsAppCmdPath) Then
                gsAppCmdPath = ""
            End If
        Catch ex As Exception
            gsAppCmdPath = ""
        End Try

        ' Language settings are loaded only from an existing data-admin folder. Otherwise
        ' LanguageFolder and LanguageFileName stay empty, GetLanguageFile returns an empty
        ' document, and every looked-up caption is "".
        If System.IO.Directory.Exists(gsAppCmdPath) Then
            GetLngFolderPath()
            GetLanguageFileName()
            SetRtl()
        End If

        ' The main form must exist before loadforms, which makes it the MDI parent of every step,
        ' and before any showMsg call, which reads its font.
        gFrmMain = New frmMain
        If gsAppPath.Length > 0 Then
            loadforms()
            Application.Run(gFrmMain)
        Else
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Walks the countable questions (not CALCULATE or AGGREGATE, key starting with Q) in SNO
    ''' order. The file passes only if page numbers never decrease, page 1 comes first whenever any
    ''' page is set, and either all or none of these questions have a page. lastPageNo returns the
    ''' last page seen, for savePageInfo. Examples: pages 1,1,2 pass with lastPageNo 2; pages 2,1
    ''' fail; pages 1,(blank),2 fail because only 2 of 3 questions are paged.
    ''' </summary>
    Private Function IsValidPagingInfo(ByRef lastPageNo As Integer) As Boolean
        Dim retValue As Boolean = False
        Dim questionCount As Integer
        Dim questionView As DataView
        Dim firstPageIsValid As Boolean = False
        Dim bValidPages As Boolean = True
        Dim iPagedQuestions As Integer = 0

        ' The sorted view is built over a copy of the table, so the live Question table is left
        ' untouched.
        questionView = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Copy.DefaultView
        Try
            questionView.Sort = "SNO"

            ' Uses the same filter as the loop but without the PageNo condition, giving the total
            ' that the all-or-none rule compares against.
            questionCount = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Select("AnsType<>'CALCULATE' AND AnsType<>'AGGREGATE' and Key like 'Q%'").Length

            For Each questionRow As DataRowView In questionView
                ' The Q-prefix and PageNo conditions use AndAlso, so a question with no page is
                ' skipped before CInt is applied to its empty value.
                If questionRow("AnsType").ToString() <> "CALCULATE" And questionRow("AnsType").ToString <> "AGGREGATE" And _
                        questionRow("Key").ToString().StartsWith("Q") AndAlso questionRow("PageNo").ToString.Length > 0 Then

                    ' Validate Question Number for a page
                    If CInt(questionRow("PageNo")) < lastPageNo And lastPageNo <> 0 Then
                        ' A decrease marks the file invalid without updating lastPageNo, so later
                        ' questions are still compared with the highest page reached.
                        bValidPages = False
                    Else
                        retValue = True
                        lastPageNo = questionRow("PageNo")
                        ' Because numbers may not decrease, firstPageIsValid can only be set when
                        ' the first paged question sits on page 1.
                        If lastPageNo = 1 Then firstPageIsValid = True
                    End If
                    iPagedQuestions += 1
                End If
            Next

            'Validate questions and pages count
            If lastPageNo <> 0 And firstPageIsValid = False Then
                bValidPages = False
            End If

            ' Zero paged questions is accepted and means no paging; any other count must cover
            ' every countable question.
            If iPagedQuestions <> questionCount And iPagedQuestions <> 0 Then
                bValidPages = False
            End If

        Catch Ex As Exception
            ' Any exception counts as invalid paging, and the error is shown before False is
            ' returned.
            bValidPages = False
            showErrorMessage(Ex)
        End Try
        Return bValidPages
    End Function

    ''' <summary>
    ''' Rebuilds the Pages table from each question's PageNo: it empties the table, adds one row for
    ''' each page from 1 to lastPageNo, then drops the working PageNo column so it is not written to
    ''' the file. A lastPageNo of 0 leaves Pages empty.
    ''' </summary>
    Private Sub savePageInfo(ByVal lastPageNo As Integer)
        Dim dRow As DataRow
        Dim pageNo As Integer = 0

        Dim pageRows() As DataRow

        Dim questionKeys As String = String.Empty

        Try
            ' Clear all rows before inserting again
            gdtsDSetQuestions.Tables(PAGES_TABLE_NAME).Clear()
            ' Commits the cleared state, so the rows added next are the table's only content.
            gdtsDSetQuestions.Tables(PAGES_TABLE_NAME).AcceptChanges()

            If lastPageNo <> 0 Then
                ' Every number in the range gets a row. If questions use pages 1 and 3, page 2
                ' still gets a row, with an empty Questions value.
                For ii As Integer = 1 To lastPageNo
                    'Update a row if exists
                    pageNo = ii
                    pageRows = gdtsDSetQuestions.Tables(PAGES_TABLE_NAME).Select("Page_No ='" & pageNo & "'")
                    If pageRows.Length > 0 Then
                        pageRows(0).Item(QUESTIONS_COLUMN_NAME) = getMappedQuestion(pageNo)
                    Else
                        dRow = gdtsDSetQuestions.Tables(PAGES_TABLE_NAME).NewRow

                        dRow.Item(PAGE_NO_COLUMN_NAME) = ii
                        dRow.Item(QUESTIONS_COLUMN_NAME) = getMappedQuestion(pageNo)
                        gdtsDSetQuestions.Tables(PAGES_TABLE_NAME).Rows.Add(dRow)
                    End If
                Next
            End If

            gdtsDSetQuestions.Tables(PAGES_TABLE_NAME).AcceptChanges()
            ' Now remove the PageNo column
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Remove("PageNo")
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
        Catch Ex As Exception
            showErrorMessage(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the keys of all question rows on one page, in SNO order, joined with commas. For
    ''' example, Q1 and Q4 on page 2 give "Q1,Q4". Any error returns "" after the error is shown.
    ''' </summary>
    Private Function getMappedQuestion(ByVal pageNo As Integer) As String
        Dim qustionView As DataView
        Dim questionKeys As String = String.Empty

        Try
            ' Filtering and sorting run over a copy, so the live table's view settings stay
            ' unchanged.
            qustionView = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Copy.DefaultView
            qustionView.RowFilter = "PageNo='" & pageNo & "'"
            qustionView.Sort = "SNO"

            For Each questionRow As DataRowView In qustionView
                If questionKeys.Length > 0 Then
                    questionKeys &= JUMPNEXT_STRING_SEPARATOR
                End If
                questionKeys &= questionRow("Key").ToString

            Next
        Catch Ex As Exception
            questionKeys = ""
            showErrorMessage(Ex)
        End Try
        Return questionKeys
    End Function
    ''' <summary>
    ''' The pages step (frmMultipleQuestions) keeps its pages in the Pages table ("Q1,Q2" per page);
    ''' the paging check and savePageInfo read them from each question's PageNo.
    ''' </summary>
    Private Sub setPageNoFromPages()
        ' Every PageNo is cleared first, so a question no longer listed on any page ends up with
        ' no page.
        Dim questionRows() As DataRow
        For Each questionRow As DataRow In gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows
            questionRow("PageNo") = DBNull.Value
        Next
        For Each pageRow As DataRow In gdtsDSetQuestions.Tables(PAGES_TABLE_NAME).Rows
            ' Splitting an empty Questions value yields one empty key, which matches no question.
            For Each questionKey As String In Split(pageRow(QUESTIONS_COLUMN_NAME).ToString, JUMPNEXT_STRING_SEPARATOR)
                questionRows = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Select("Key = '" & questionKey & "'")
                ' A key that matches no question is ignored. A key listed on two pages takes the
                ' Page_No of the later page row.
                If questionRows.Length > 0 Then questionRows(0)("PageNo") = pageRow(PAGE_NO_COLUMN_NAME)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Marks the document unsaved and loads only the schema, giving empty tables in the DataSet
    ''' that ProcessXMLDataset has just created.
    ''' </summary>
    Public Sub createDataSet()
        Try
            gbSaved = False
            gdtsDSetQuestions.ReadXmlSchema(gsAppPath & "/bin/Template/PDA.xsd")
        Catch Ex As Exception
            showErrorMessage(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' The paging check runs first, and a failure writes nothing and returns False. Cancelling the
    ''' dialog writes nothing but still returns True. The steps run in a fixed order: Pages is
    ''' rebuilt before grid cells become questions, so generated cell questions never appear on a
    ''' page. addFinalValues runs last, so TotalQuestions includes the cell questions and SNo and
    ''' TEMP are dropped just before writing.
    ''' </summary>
    Public Function saveFile(Optional ByVal bClose As Boolean = True) As Boolean
        Dim bRetValue As Boolean = True
        Dim lastPageNo As Integer = 0

        ' Before saving, validate the paging infomation
        setPageNoFromPages()
        If IsValidPagingInfo(lastPageNo) Then
            ''Check If it is NewFile to keep whether Dlgsave is asking or not.
            If gbNewFile Then
                Dim dlgSave As New SaveFileDialog
                With dlgSave
                    .InitialDirectory = gsDefualtFolder
                    .Filter = "Xml Files(*.xml)|*.xml"
                    .FileName = ""

                    If .ShowDialog() = DialogResult.OK Then
                        savePageInfo(lastPageNo)
                        addGridTypeQuestionsInfo()
                        updateVisibleColumn()
                        addFinalValues()
                        ' Any existing file at the chosen path is deleted, then the whole DataSet
                        ' is written together with its schema, which ProcessXMLDataset's
                        ' ReadSchema reload needs.
                        If System.IO.File.Exists(.FileName) Then
                            System.IO.File.Delete(.FileName)
                        End If

                        gdtsDSetQuestions.WriteXml(.FileName, XmlWriteMode.WriteSchema)
                        gbSaved = True

                        ' With bClose the application ends through clearObjects. Otherwise the
                        ' file becomes the current one, so the next save writes to the same path
                        ' without asking.
                        If bClose Then
                            clearObjects(False)
                        Else
                            gbNewFile = False
                            gsXMLFilePath = .FileName
                        End If
                    End If

                End With
            Else
                ' The current file is deleted before the save steps run, and the new content is
                ' written to the same path.
                If System.IO.File.Exists(gsXMLFilePath) Then
                    System.IO.File.Delete(gsXMLFilePath)
                End If

                savePageInfo(lastPageNo)
                addGridTypeQuestionsInfo()
                updateVisibleColumn()
                addFinalValues()
                gdtsDSetQuestions.WriteXml(gsXMLFilePath, XmlWriteMode.WriteSchema)
                gbSaved = True
                If bClose Then
                    clearObjects(False)
                End If
            End If
        Else
            bRetValue = False
            ' Nothing has been written at this point; the message names the page-number rule that
            ' was broken.
            showMsg(MessageStrings.Invalid_Page_No, , DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
        End If
        Return bRetValue
    End Function
    ''' <summary>
    ''' Removes question rows generated from grid cells (Grid_ID other than "-1") but keeps the grid
    ''' question itself (AnsType 'Grid Type'). Select returns a fixed array, so removing rows inside
    ''' the loop does not disturb the iteration.
    ''' </summary>
    Public Sub removeAllGridCellsQuestion()
        Dim questionRows() As DataRow
        Dim iCount As Integer

        Try
            questionRows = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Select("Grid_ID<> '-1' and AnsType <>'Grid Type'")
            For iCount = 0 To questionRows.Length - 1
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Remove(questionRows(iCount))
            Next
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
        Catch Ex As Exception
            showErrorMessage(Ex)
        End Try
    End Sub
    Private Sub addGridTypeQuestionsInfo()
        Dim gridTypeTable As DataTable
        Dim gridTypeTableName As String
        Dim count As Integer = 0
        Dim cellCount As Integer = 0
        Dim cellID As Integer = 0
        Try
            ' Grid IDs 1 to Tables.Count - 6 are tried (Question, StringTbl, HeaderTbl,
            ' MultipleOptionValsTable, Pages and GridTypeTable, then one table per grid). With 9
            ' tables, that is IDs 1 to 3.
            count = gdtsDSetQuestions.Tables.Count - 6
            If count > 0 Then
                For i As Integer = 1 To count
                    ' Tables(0) is taken as the Question table, and a grid is expanded only when
                    ' at least one question row carries its ID.
                    If gdtsDSetQuestions.Tables(0).Select("Grid_ID='" & i & "'").Length > 0 Then
                        gridTypeTableName = TEMP_GRID_TYPE_TABLE_NAME & i
                        cellID = 0
                        ' The cell table name is the TEMP_ prefix plus the grid number, for
                        ' example Temp_GridTypeTable_3. A grid without such a table is skipped
                        ' silently.
                        If gdtsDSetQuestions.Tables.Contains(gridTypeTableName) Then
                            gridTypeTable = gdtsDSetQuestions.Tables(gridTypeTableName)
                            ' Both loops start at 1, so the first row and first column never
                            ' become questions. cellID runs row by row and restarts for each grid:
                            ' in a 3x3 table, cells (1,1), (1,2), (2,1) and (2,2) get 1, 2, 3 and
                            ' 4.
                            For row As Integer = 1 To gridTypeTable.Rows.Count - 1
                                For cell As Integer = 1 To gridTypeTable.Columns.Count - 1
                                    cellID += 1
                                    createQuestionFromGridCellValue(gridTypeTable.Rows(row).Item(cell).ToString, i.ToString, cellID)
                                Next
                            Next
                        End If
                    End If
                Next
            End If
        Catch Ex As Exception
            showErrorMessage(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' An empty cell is skipped. Otherwise the value must split into at least 14 fields; a shorter
    ''' value throws on indexing, the error is shown, and no question is added.
    ''' </summary>
    Private Sub createQuestionFromGridCellValue(ByVal cellValue As String, ByVal gridID As String, ByVal cellID As Integer)
        Dim sQuestionText As String = String.Empty
        Dim sIndicatorGid As String = String.Empty
        Dim sUnitGid As String = String.Empty
        Dim sSubgroupGid As String = String.Empty
        Dim sAnsType As String = String.Empty
        Dim sStrID As String = String.Empty
        Dim sGrid_ID As String = String.Empty
        Dim sdefaultValue As String = String.Empty
        Dim sQuestionNumber As String = String.Empty
        Dim iHeaderID As String = String.Empty
        Dim bRequired As String = String.Empty
        Dim sdatavalue As String = String.Empty
        Dim sminvalue As String = String.Empty
        Dim smaxvalue As String = String.Empty
        Try
            If cellValue.Length > 0 Then
                Dim items() As String = Split(cellValue, gSeprator)
                sQuestionText = items(1).ToString
                sIndicatorGid = items(3).ToString
                sUnitGid = items(5).ToString
                sSubgroupGid = items(6).ToString
                sAnsType = items(8).ToString
                sdatavalue = items(10).ToString
                sminvalue = items(11).ToString
                smaxvalue = items(12).ToString
                sdefaultValue = items(13).ToString
                ' The question number is the cell's position within its grid, so Q_Txt becomes,
                ' for example, "Q3" for the third cell.
                sQuestionNumber = cellID.ToString
                addNewQuestionInfo(sQuestionText, sIndicatorGid, sUnitGid, sSubgroupGid, sAnsType, "", gridID, sdefaultValue, sQuestionNumber, 0, False, smaxvalue, sminvalue, sdatavalue)
            End If
        Catch Ex As Exception
            showErrorMessage(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one question row and commits it at once. The key is "Q" plus one more than the
    ''' number of keys starting with Q, so with 12 such keys the new row gets Q13, and SNo becomes
    ''' 13. Numeric_Value follows the answer type: TBN copies the data value, CB takes the ID of the
    ''' stringtbl row whose Display_String equals the data value, and every other type stores "".
    ''' </summary>
    Private Sub addNewQuestionInfo(ByVal sQuestionText As String, ByVal sIndicatorGid As String, ByVal sUnitGid As String, _
      ByVal sSubgroupGid As String, ByVal sAnsType As String, _
       ByVal sStrID As String, ByVal sGrid_ID As String, ByVal sdefaultValue As String, ByVal sQuestionNumber As String, _
        ByVal iHeaderID As Integer, ByVal bRequired As Boolean, ByVal sMinValue As String, _
        ByVal sMaxValue As String, ByVal sDataValue As String)
        Dim dRow As DataRow
        Dim sNumericValue As String = String.Empty
        Try
            dRow = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).NewRow
            With gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME)
                dRow.Item("key") = "Q" & .Select("Key Like 'Q%'").Length + 1
                dRow.Item("IUS") = sQuestionText
                dRow.Item("I_Gid") = sIndicatorGid
                dRow.Item("U_Gid") = sUnitGid
                dRow.Item("S_Gid") = sSubgroupGid
                dRow.Item("AnsType") = sAnsType
                dRow.Item("Str_ID") = sStrID
                dRow.Item(GRID_ID_COLUMN_NAME) = sGrid_ID
                'Added Data_Value And Numeric Value
                dRow.Item("Default_Value") = sdefaultValue
                ' CALCULATE and AGGREGATE rows store only DATA_VALUE; Numeric_Value is left unset
                ' for them.
                If sAnsType.ToUpper = "CALCULATE" Or sAnsType.ToUpper = "AGGREGATE" Then
                    dRow.Item("DATA_VALUE") = sDataValue
                Else
                    dRow.Item("DATA_VALUE") = sDataValue
                    If sAnsType.ToUpper = "TBN" Then
                        sNumericValue = sDataValue
                    ElseIf sAnsType.ToUpper = "CB" Then
                        ' removeQuotes doubles apostrophes so the value can sit inside the quoted
                        ' filter literal. A data value with no matching display string leaves
                        ' Numeric_Value empty.
                        If gdtsDSetQuestions.Tables("stringtbl").Select("Display_String='" & removeQuotes(sDataValue) & "'").Length > 0 Then
                            sNumericValue = gdtsDSetQuestions.Tables("stringtbl").Select("Display_String='" & removeQuotes(sDataValue) & "'")(0).Item("ID").ToString
                        End If
                    End If
                    dRow.Item("Numeric_Value") = sNumericValue
                End If
                dRow.Item("Q_Txt") = IIf(sQuestionNumber.Length = 0, "", "Q" & sQuestionNumber)
                ' A header ID of 0 means no header and is stored as an empty string.
                dRow.Item("Q_Header") = IIf(iHeaderID = 0, "", iHeaderID)
                ' Column 0 is read as the key, so SNo becomes the key's digits, for example 13
                ' from Q13.
                dRow.Item("SNo") = Replace(dRow.Item(0), "Q", "")
                dRow.Item("Required") = bRequired
                dRow.Item("Min") = sMinValue
                dRow.Item("Max") = sMaxValue
                .Rows.Add(dRow)
            End With
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
        Catch Ex As Exception
            showErrorMessage(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Makes sure each fixed metadata row exists exactly once. TIMEPERIOD, SRC_PUBLISHER,
    ''' NAME_INTERVIEWER, SRC_TITLE and SRC_YEAR get AnsType TB; AREA, LATITUDE, LONGITUDE and
    ''' GPS_LOCATION get none. Existing rows with these keys are left as they are. TotalQuestions
    ''' and FONT_FAMILY are always deleted and recreated so they match the current state. Finally
    ''' the working columns are dropped.
    ''' </summary>
    Private Sub addFinalValues()
        Dim dRow As DataRow
        Try
            If gdtsDSetQuestions.Tables("question").Select("Key = 'TIMEPERIOD'").Length = 0 Then
                dRow = gdtsDSetQuestions.Tables("question").NewRow
                dRow("Key") = "TIMEPERIOD"
                dRow("IUS") = "TimePeriod"
                dRow("AnsType") = "TB"
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
                dRow = Nothing
            End If

            If gdtsDSetQuestions.Tables("question").Select("Key = 'SRC_PUBLISHER'").Length = 0 Then
                dRow = gdtsDSetQuestions.Tables("question").NewRow
                dRow("Key") = "SRC_PUBLISHER"
                dRow("IUS") = "Source PUBLISHER"
                dRow("AnsType") = "TB"
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
                dRow = Nothing
            End If

            If gdtsDSetQuestions.Tables("question").Select("Key = 'NAME_INTERVIEWER'").Length = 0 Then
                dRow = gdtsDSetQuestions.Tables("question").NewRow
                dRow("Key") = "NAME_INTERVIEWER"
                dRow("IUS") = "Name of Interviewer"
                dRow("AnsType") = "TB"
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
                dRow = Nothing
            End If

            If gdtsDSetQuestions.Tables("question").Select("Key = 'SRC_TITLE'").Length = 0 Then
                dRow = gdtsDSetQuestions.Tables("question").NewRow
                dRow("Key") = "SRC_TITLE"
                dRow("IUS") = "Source title"
                dRow("AnsType") = "TB"
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
                dRow = Nothing
            End If

            If gdtsDSetQuestions.Tables("question").Select("Key = 'SRC_YEAR'").Length = 0 Then
                dRow = gdtsDSetQuestions.Tables("question").NewRow
                dRow("Key") = "SRC_YEAR"
                dRow("IUS") = "Source year"
                dRow("AnsType") = "TB"
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
                dRow = Nothing
            End If

            If gdtsDSetQuestions.Tables("question").Select("Key = 'AREA'").Length = 0 Then
                dRow = gdtsDSetQuestions.Tables("question").NewRow
                dRow("Key") = "AREA"
                dRow("IUS") = "Area"
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
                dRow = Nothing
            End If

            If gdtsDSetQuestions.Tables("question").Select("Key = 'LATITUDE'").Length = 0 Then
                dRow = gdtsDSetQuestions.Tables("question").NewRow
                dRow("Key") = "LATITUDE"
                dRow("IUS") = "LATITUDE"
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
                dRow = Nothing
            End If

            If gdtsDSetQuestions.Tables("question").Select("Key = 'LONGITUDE'").Length = 0 Then
                dRow = gdtsDSetQuestions.Tables("question").NewRow
                dRow("Key") = "LONGITUDE"
                dRow("IUS") = "LONGITUDE"
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
                dRow = Nothing
            End If

            If gdtsDSetQuestions.Tables("question").Select("Key = 'GPS_LOCATION'").Length = 0 Then
                dRow = gdtsDSetQuestions.Tables("question").NewRow
                dRow("Key") = "GPS_LOCATION"
                dRow("IUS") = "GPS_LOCATION"
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
                dRow = Nothing
            End If

            ' TotalQuestions is rebuilt on every save, and its IUS holds the count of keys
            ' starting with Q. None of the fixed keys starts with Q, so with 10 questions and 4
            ' grid cells the value is 14.
            If gdtsDSetQuestions.Tables("question").Select("Key = 'TotalQuestions'").Length <> 0 Then
                gdtsDSetQuestions.Tables("question").Select("Key = 'TotalQuestions'")(0).Delete()
            End If
            ' Commits the deletion so the old TotalQuestions row is gone before the new one is
            ' added and counted around.
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
            dRow = gdtsDSetQuestions.Tables("question").NewRow
            dRow("Key") = "TotalQuestions"
            dRow("IUS") = gdtsDSetQuestions.Tables("question").Select("Key like 'Q%'").Length
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
            dRow = Nothing

            'Added for font selection
            If gdtsDSetQuestions.Tables("question").Select("Key='FONT_FAMILY'").Length > 0 Then
                gdtsDSetQuestions.Tables("question").Select("Key='FONT_FAMILY'")(0).Delete()
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
            End If
            dRow = gdtsDSetQuestions.Tables("question").NewRow
            dRow("Key") = "FONT_FAMILY"
            dRow("IUS") = gsFontFamily
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows.Add(dRow)
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
            dRow = Nothing

            ' SNo and TEMP are working columns added by ProcessXMLDataset, and are removed so they
            ' stay out of the saved XML. Column lookup ignores case, so "Sno" matches "SNo".
            If gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Contains("Sno") Then
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Remove("Sno")
            End If
            If gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Contains("TEMP") Then
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Remove("TEMP")
            End If
        Catch Ex As Exception
            showErrorMessage(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads only the default save folder, from the preferences file next to the application.
    ''' </summary>
    Public Sub loadPrefFile()
        Dim pref_file As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\" & APP_PREF_FILE, False)

        gsDefualtFolder = pref_file.GetIniValue("General", "DefaultFolder")

    End Sub
    ''' <summary>
    ''' Finds the element whose ID-typed attribute equals the upper-cased key and returns its value
    ''' attribute, or "" when there is none. GetElementById only sees attributes that the document's
    ''' DTD or schema declares as IDs. Unlike GetLngString, this has no Try, so a matching element
    ''' without a value attribute throws.
    ''' </summary>
    Friend Function getLngStringValue(ByVal oxmlLngFile As XmlDocument, ByVal p_Key As String) As String
        Dim retValue As String = ""
        Dim selNode As XmlElement
        selNode = oxmlLngFile.GetElementById(p_Key.ToUpper)
        If Not (selNode Is Nothing) Then retValue = selNode.Attributes("value").Value
        getLngStringValue = retValue
        oxmlLngFile = Nothing
    End Function
    Public Sub loadforms()
        Dim xmlLngFile As System.Xml.XmlDocument = New System.Xml.XmlDocument
        xmlLngFile = GetLanguageFile()
        ' Each row pairs a form name with its localized step caption. The row order here is the
        ' wizard order that getNavigationForm walks, and it must match the oFormsArray indices
        ' below.
        gsForms(0, 0) = "frmOpen"
        gsForms(0, 1) = GetLngString(xmlLngFile, "DSR_STEP_1")
        gsForms(1, 0) = "frmSelect"
        gsForms(1, 1) = GetLngString(xmlLngFile, "IMP_STEP_2")
        gsForms(2, 0) = "frmSelectFont"
        gsForms(2, 1) = GetLngString(xmlLngFile, "DX_FG_STEP3")
        gsForms(3, 0) = "frmRequiredQuestions"
        gsForms(3, 1) = GetLngString(xmlLngFile, "DX_FG_STEP4")
        gsForms(4, 0) = "FrmQuestions"
        gsForms(4, 1) = GetLngString(xmlLngFile, "DX_FG_STEP5")
        gsForms(5, 0) = "frmMultipleQuestions"
        gsForms(5, 1) = GetLngString(xmlLngFile, "DX_FG_STEP6")

        ' One instance per step is created up front and reused. Each is docked borderless inside
        ' gFrmMain, which must already exist.
        oFormsArray(0) = New frmOpen
        oFormsArray(1) = New frmSelect
        oFormsArray(2) = New frmSelectFont
        oFormsArray(3) = New frmRequiredQuestions
        oFormsArray(4) = New FrmQuestions
        oFormsArray(5) = New frmMultipleQuestions
        For ii As Integer = 0 To UBound(oFormsArray)
            oFormsArray(ii).MdiParent = gFrmMain
            oFormsArray(ii).Dock = DockStyle.Fill
            oFormsArray(ii).FormBorderStyle = FormBorderStyle.None
        Next
    End Sub
    Public Sub fillNavigationCombo(ByRef oNvBar As DI5_NavigationBar.DI5_NavigationBar)
        ' Hands the whole name/caption array to the navigation bar, so its entries follow the row
        ' order of gsForms.
        oNvBar.diprop_SetForms = gsForms
    End Sub
    ''' <summary>
    ''' Walks gsForms in order. sPrevFrm keeps the last name before the match, and sNextFrm takes
    ''' the name one row after it. For "frmSelectFont" (row 2) the result is next
    ''' frmRequiredQuestions and previous frmSelect. Matching the last row gives that same form as
    ''' next; matching the first row gives "" as previous. arrForms supplies only its
    ''' first-dimension upper bound. Any sOrder other than exactly "NEXT" returns the previous form.
    ''' </summary>
    Public Function getNavigationForm(ByVal arrForms As Array, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String
        Dim iKey As Integer = 0
        Dim ii As Integer
        Dim sRet As String = String.Empty
        Dim bfound As Boolean
        Dim sNextFrm As String = String.Empty
        Dim sPrevFrm As String = String.Empty

        For ii = 0 To UBound(arrForms)
            sNextFrm = gsForms(ii, 0)
            If bfound Then
                Exit For
            End If

            If gsForms(ii, 0).ToLower = sCurtFrmName.ToLower Then
                bfound = True
            Else
                sPrevFrm = gsForms(ii, 0)
            End If
        Next

        If sOrder = "NEXT" Then
            Return sNextFrm
        Else
            Return sPrevFrm
        End If
    End Function
    'purpose shows the form in the main window. If already exists , shows the same, if not , creates a new form object and shows the same.
    Public Function findAndDisplayThisAppForm(ByVal sFrmName As String, ByVal oHideForm As Object) As Boolean
        Dim bRetvalue As Boolean
        Dim iPrev As Integer
        iPrev = iCurrentFormIndex
        Select Case sFrmName.ToUpper
            Case "FRMOPEN"
                iCurrentFormIndex = 0
            Case "FRMSELECT"
                ' Existing files need a chosen XML path before the selection step opens; new files
                ' go straight through.
                If gbNewFile Then
                    iCurrentFormIndex = 1
                Else
                    If Not validateFilePath(True) Then
                        iCurrentFormIndex = 0
                        Exit Function
                    Else
                        iCurrentFormIndex = 1
                    End If
                End If
        End Select
        ' The later steps share two checks: existing files need an XML path, and every file needs
        ' a database connection.
        If sFrmName.ToUpper = "FRMSELECTFONT" Or sFrmName.ToUpper = "FRMREQUIREDQUESTIONS" Or sFrmName.ToUpper = "FRMQUESTIONS" Or sFrmName.ToUpper = "FRMMULTIPLEQUESTIONS" Then
            If Not gbNewFile Then
                If Not validateFilePath(True) Then
                    iCurrentFormIndex = 0
                    Exit Function
                End If
            End If

            If gDBConnection Is Nothing Then
                showMsg(MessageStrings.Select_Database, , DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
                Exit Function
            End If
        End If
        Select Case sFrmName.ToUpper

            Case "FRMSELECTFONT"
                If gDBConnection Is Nothing Then
                    showMsg(MessageStrings.Select_Database, , DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
                    Exit Function
                Else
                    If gbNewFile Then
                        ' For new files only the connection is rechecked; existing files need both
                        ' the XML path and the connection.
                        If validateFilePath(False) Then
                            iCurrentFormIndex = 2
                        Else
                            iCurrentFormIndex = 1
                        End If
                    Else
                        If validateFilePath(True) Then
                            If validateFilePath(False) Then
                                iCurrentFormIndex = 2
                            Else
                                iCurrentFormIndex = 1
                            End If
                        Else
                            iCurrentFormIndex = 0
                        End If

                    End If
                End If
            Case "FRMQUESTIONS"
                If gDBConnection Is Nothing Then
                    showMsg(MessageStrings.Select_Database, , DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
                    Exit Function
                Else
                    iCurrentFormIndex = 4

                End If

            Case "FRMREQUIREDQUESTIONS"
                If gDBConnection Is Nothing Then
                    showMsg(MessageStrings.Select_Database, , DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
                    Exit Function
                Else
                    iCurrentFormIndex = 3
                End If
            Case "FRMMULTIPLEQUESTIONS"
                iCurrentFormIndex = 5
        End Select

        ' Forms that are not shown stay open behind the one brought to the front.
        oFormsArray(iCurrentFormIndex).Show()
        oFormsArray(iCurrentFormIndex).BringToFront()

    End Function
    ''' <summary>
    ''' True checks that an XML path was chosen; False checks that a database connection exists.
    ''' Each failure shows its own message. Only emptiness is checked, not whether the file exists.
    ''' </summary>
    Private Function validateFilePath(ByVal bXML As Boolean) As Boolean
        Dim bRetVal As Boolean = True
        If bXML Then
            If gsXMLFilePath.Length = 0 Then
                showMsg(MessageStrings.Select_XML, , DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
                Return False
            End If
        Else
            If gDBConnection Is Nothing Then
                showMsg(MessageStrings.Select_Database, , DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
                Return False
            End If

        End If


        Return bRetVal
    End Function
    ''' <summary>
    ''' Ends the application after optional confirmation and an offer to save. saveFile is called
    ''' with its default bClose, so it re-enters clearObjects(False). By then gbSaved is True, so
    ''' the inner call goes straight to disposal and exit, and the outer DisposeConnection finds
    ''' nothing left to dispose.
    ''' </summary>
    Public Function clearObjects(ByVal bConditional As Boolean) As Boolean
        Dim bRetVal As Boolean = True
        ' Only the conditional path asks for confirmation; answering No returns False and keeps
        ' everything open.
        If bConditional AndAlso showMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.No Then
            Return False
        End If
        If gbSaved = False Then
            If showMsg(MessageStrings.Save_File, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                saveFile()
            End If
        End If
        DisposeConnection()
        Application.Exit()
        Return bRetVal
    End Function
#Region " Tool Bar Settings "


    ''' <summary>
    ''' Switches the toolbar to the large DI5 style with tooltips, disables each listed button, then
    ''' loads the buttons.
    ''' </summary>
    Public Sub disableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ENTERKEY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_LoadToolBarButtons()
        End With

    End Sub
#End Region
    ''' <summary>
    ''' Marks every question visible, then hides each question named as a jump target and makes it
    ''' not required. In each comma-separated JumpNext entry, the text before the first underscore
    ''' is skipped and the rest is a " &amp; " list of question numbers, so "Yes_3 &amp; 4,No_5"
    ''' hides Q3, Q4 and Q5.
    ''' </summary>
    Private Sub updateVisibleColumn()
        Dim tmpjump() As String
        Dim tmpstr As String
        Dim iCount As Integer = 0
        Dim sTmpJumpNext() As String
        Dim iRow As Integer = 0
        Dim questionRow, quesRow As DataRow
        Dim jumpQno As String

        Try
            For Each questionRow In gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows
                questionRow("Visible") = True
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
            Next
            For Each questionRow In gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Rows
                If questionRow("JumpNext").ToString.Length > 0 Then
                    tmpjump = Split(questionRow("JumpNext").ToString, [Global].JUMPNEXT_STRING_SEPARATOR)
                    Try
                        For Each tmpstr In tmpjump
                            ' An entry without an underscore gives IndexOf -1, so the whole entry
                            ' is used as the number list.
                            tmpstr = tmpstr.Substring(tmpstr.IndexOf("_") + 1)
                            sTmpJumpNext = Split(tmpstr, [Global].JUMPNEXT_QUESTION_SEPARATOR)
                            For Each jumpQno In sTmpJumpNext
                                ' A number that matches no question makes index 0 throw. The inner
                                ' catch shows the error and skips the rest of that question's
                                ' entries, and the outer loop moves on to the next question.
                                quesRow = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Select("Key ='Q" & jumpQno & "'")(0)
                                quesRow("Visible") = False
                                quesRow("Required") = False
                                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
                            Next
                        Next
                    Catch Ex As Exception
                        showErrorMessage(Ex)
                    End Try
                End If
            Next
        Catch Ex As Exception
            showErrorMessage(Ex)
        End Try
    End Sub

#Region "XML Section"
    ''' <summary>
    ''' The document is passed ByRef, so when it is Nothing the caller's variable also receives the
    ''' loaded language file. Captions are set before SetListsLayout lays the lists out.
    ''' </summary>
    Public Sub setSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        If IsNothing(oXML) Then oXML = GetLanguageFile()
        With oUC_DI5SelectionList
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, GetLngString(oXML, "AVAILABLE"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, GetLngString(oXML, "SELECTED"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, GetLngString(oXML, "FILES"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, GetLngString(oXML, "REMOVEALL"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, GetLngString(oXML, "REMOVEHIGHLIGHTED"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, GetLngString(oXML, "SELECTALL"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, GetLngString(oXML, "SELECTHIGHLIGHTED"))
            .SetListsLayout()
        End With
    End Sub
#End Region
#Region "DataSet"
    ''' <summary>
    ''' Builds a fresh DataSet, either from the schema alone for new files or from the XML file with
    ''' its embedded schema. It then adds the working columns SNo, PageNo and TEMP unconditionally;
    ''' this works because saveFile removes all three before writing. Columns that older files lack
    ''' are added, as are the option-values, Pages and GridTypeTable tables when missing.
    ''' </summary>
    Public Sub ProcessXMLDataset()
        Dim cTempColumn As DataColumn
        Dim cVisibleColumn As DataColumn
        Dim dtMultipleOptionVals As DataTable
        Dim dtPages As DataTable
        Try
            gdtsDSetQuestions = New DataSet
            ' Read the Schema Contents and Open the Document
            If gbNewFile Then
                createDataSet() ' if New Document then Create All the tables in the document
                gbSaved = False
            Else
                'read the xml file name given by the user
                gdtsDSetQuestions.ReadXml(gsXMLFilePath, XmlReadMode.ReadSchema)
            End If

            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Add("SNo", GetType(Integer))
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Add("PageNo", GetType(Integer))
            'Check whether Min and Max columns are available for the file
            If gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Contains("Max") = False Then
                With gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns
                    .Add(New DataColumn("Min", GetType(String)))
                    .Add(New DataColumn("Max", GetType(String)))
                End With
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
            End If
            'checking Default_Value column is available or not, if not add the column
            If gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Contains("Default_Value") = False Then
                With gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns
                    .Add(New DataColumn("Default_Value", GetType(String)))

                End With
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
            End If
            'checking Visible column is available or not
            If gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Contains("Visible") = False Then
                With gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns
                    cVisibleColumn = New DataColumn("Visible", GetType(Boolean))
                    ' New rows default to visible; updateVisibleColumn recomputes every row's
                    ' value at save time.
                    cVisibleColumn.DefaultValue = True
                    .Add(cVisibleColumn)
                End With
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()

            End If

            If gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Contains(GRID_ID_COLUMN_NAME) = False Then
                With gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns
                    .Add(New DataColumn(GRID_ID_COLUMN_NAME, GetType(String)))
                    ' New question rows default to "-1", meaning not a grid cell.
                    gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns(GRID_ID_COLUMN_NAME).DefaultValue = "-1"
                End With
                gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
            End If

            ' Its "..." default applies to every new question row; addFinalValues drops the column
            ' before writing.
            cTempColumn = New DataColumn("TEMP")   'Column TEMP is required for Translations
            cTempColumn.DataType = GetType(String)
            cTempColumn.DefaultValue = "..."
            gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Columns.Add(cTempColumn)
            ' Matches the FONT_FAMILY row written by addFinalValues, because filter comparisons
            ' ignore case.
            If gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Select("Key='Font_Family'").Length > 0 Then
                gsFontFamily = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Select("Key='Font_Family'")(0).Item("IUS").ToString
            End If
            If gbNewFile Or Not gdtsDSetQuestions.Tables.Contains([Global].MULTIPLEOPTIONVALS_TABLE_NAME) Then
                dtMultipleOptionVals = New DataTable
                dtMultipleOptionVals = CreateMultipleOptionValsTable(dtMultipleOptionVals)
                gdtsDSetQuestions.Tables.Add(dtMultipleOptionVals)
                gdtsDSetQuestions.AcceptChanges()
            End If
            If gbNewFile Or Not gdtsDSetQuestions.Tables.Contains([Global].PAGES_TABLE_NAME) Then
                dtPages = New DataTable
                dtPages = CreatePagesTable(dtPages)
                gdtsDSetQuestions.Tables.Add(dtPages)
                gdtsDSetQuestions.AcceptChanges()
            End If

            processGridTypeTable()
            ' Marks the DataSet as built.
            gbReloadDataset = False
        Catch ex As Exception

            showErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds an empty GridTypeTable with five untyped columns when the loaded file lacks one.
    ''' </summary>
    Private Sub processGridTypeTable()
        Dim gridTable As DataTable
        Dim column As DataColumn
        Try
            If Not gdtsDSetQuestions.Tables.Contains("GridTypeTable") Then

                gridTable = New DataTable("GridTypeTable")
                With gridTable.Columns
                    column = New DataColumn([Global].GRID_ID_COLUMN_NAME, GetType(String))
                    .Add(column)

                    .Add(New DataColumn([Global].GRID_HEADER_COLUMN_NAME))

                    .Add(New DataColumn([Global].GRID_TEXT_COLUMN_NAME))

                    .Add(New DataColumn([Global].GRID_ROWS_COLUMN_NAME))

                    .Add(New DataColumn([Global].GRID_COLUMNS_COLUMN_NAME))
                End With

                gridTable.AcceptChanges()
                gdtsDSetQuestions.Tables.Add(gridTable)
            End If
            gdtsDSetQuestions.AcceptChanges()
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Disposes the passed table and builds a new one with two rows: Checked = 1 and Unchecked = 0.
    ''' The parameter is ByVal, so the caller must use the return value, which ProcessXMLDataset
    ''' does.
    ''' </summary>
    Private Function CreateMultipleOptionValsTable(ByVal MultipleOptionValsTable As DataTable) As DataTable
        Dim dRow As DataRow
        Dim retTbl As New DataTable
        Try
            If Not IsNothing(MultipleOptionValsTable) Then
                MultipleOptionValsTable.Dispose()
                MultipleOptionValsTable = Nothing
            End If

            MultipleOptionValsTable = New DataTable([Global].MULTIPLEOPTIONVALS_TABLE_NAME)
            MultipleOptionValsTable.Columns.Add(New DataColumn([Global].ITEM_COLUMN_NAME))
            MultipleOptionValsTable.Columns.Add(New DataColumn([Global].VALUE_COLUMN_NAME))

            dRow = MultipleOptionValsTable.NewRow
            dRow.Item(ITEM_COLUMN_NAME) = "Checked"
            dRow.Item(VALUE_COLUMN_NAME) = "1"
            MultipleOptionValsTable.Rows.Add(dRow)

            dRow = Nothing
            dRow = MultipleOptionValsTable.NewRow
            dRow.Item(ITEM_COLUMN_NAME) = "Unchecked"
            dRow.Item(VALUE_COLUMN_NAME) = "0"
            MultipleOptionValsTable.Rows.Add(dRow)

            MultipleOptionValsTable.AcceptChanges()

            retTbl = MultipleOptionValsTable
        Catch ex As Exception
            retTbl = MultipleOptionValsTable
            showErrorMessage(ex)
        End Try
        Return retTbl
    End Function
    ''' <summary>
    ''' Builds an empty Pages table with two String columns. As with the option-values table, only
    ''' the return value reaches the caller.
    ''' </summary>
    Private Function CreatePagesTable(ByVal PagesTable As DataTable) As DataTable
        Dim retTbl As New DataTable
        Try
            If Not IsNothing(PagesTable) Then
                PagesTable.Dispose()
                PagesTable = Nothing
            End If

            PagesTable = New DataTable([Global].PAGES_TABLE_NAME)
            PagesTable.Columns.Add(New DataColumn([Global].PAGE_NO_COLUMN_NAME))
            PagesTable.Columns.Add(New DataColumn([Global].QUESTIONS_COLUMN_NAME))

            PagesTable.AcceptChanges()
            retTbl = PagesTable
        Catch ex As Exception
            retTbl = PagesTable
            showErrorMessage(ex)
        End Try
        Return retTbl
    End Function
#End Region
#Region "String handling Section"
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted DataTable filter literal; for
    ''' example, it's becomes it''s.
    ''' </summary>
    Public Function removeQuotes(ByVal sItem As String) As String
        Return sItem.Replace("'", "''")
    End Function
#End Region
#Region "Database objects handling section"
    ''' <summary>
    ''' Does nothing when there is no connection; otherwise it disposes the connection and clears
    ''' both it and gQuery.
    ''' </summary>
    Public Sub DisposeConnection()
        If Not gDBConnection Is Nothing Then
            gDBConnection.Dispose()
            gDBConnection = Nothing
            gQuery = Nothing
        End If
    End Sub
#End Region
#Region "MessageString Handling section"
    ''' <summary>
    ''' Uses the non-language path with an error icon and an OK button. The text is the exception's
    ''' Source, Message and StackTrace, separated by carriage returns, and the email option is
    ''' offered.
    ''' </summary>
    Public Sub showErrorMessage(ByVal ex As Exception)
        showMsg(MessageStrings.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, ex)
    End Sub
    ''' <summary>
    ''' Language-based messages use the key "MSG_" plus the enum number. Question_Text,
    ''' Question_Not_Found, String_Not_Found and Invalid_Page_No use their own DX_FG_ keys. Unlisted
    ''' values show empty text. gFrmMain must exist because its font is used.
    ''' </summary>
    Public Function showMsg(ByVal eMessageString As MessageStrings, Optional ByVal eIconType As DI5_MessageBox.frmMessage.Msg_IconType = DI5_MessageBox.frmMessage.Msg_IconType.Information, Optional ByVal eButtonType As DI5_MessageBox.frmMessage.Msg_ButtonType = DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As DI5_MessageBox.frmMessage.Msg_Buttons
        Dim oMsg As New DI5_MessageBox.frmMessage
        Dim bFlag As Boolean = False
        Dim caption As String = ""
        oMsg.StartPosition = FormStartPosition.CenterScreen
        Dim sMsg As String
        Dim sMsgRet As DI5_MessageBox.frmMessage.Msg_Buttons
        ' The language file is loaded again on every call, both for the message text and for the
        ' button captions.
        Dim xmlLngFile As System.Xml.XmlDocument = GetLanguageFile()
        oMsg.Text = PROJ_NAME
        ' APPLICATION_ERROR always takes this branch, even when bLngBased is True, and needs a
        ' non-Nothing ex. Any other value with bLngBased False shows only its number; Save_File,
        ' for example, shows "15".
        If Not bLngBased Or eMessageString = MessageStrings.APPLICATION_ERROR Then
            If eMessageString = MessageStrings.APPLICATION_ERROR Then
                sMsg = ex.Source & vbCr & ex.Message & vbCr & ex.StackTrace
                bFlag = True  'show the email link
                caption = "EMAIL"
            Else
                sMsg = CInt(eMessageString)
            End If
        Else
            Dim strVal As String = ""
            Select Case eMessageString
                Case MessageStrings.Select_XML
                    ' Select_XML and Invalid_Subgroup_Value go through getLngStringValue, which,
                    ' unlike GetLngString, lets lookup errors propagate.
                    strVal = getLngStringValue(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Enter_FileName
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Confirm_to_exit
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Select_Database
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Connection_Failed
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Select_Database_Template
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))

                Case MessageStrings.Invalid_file_format
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Select_Unit
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Select_Indicator
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Question_Text
                    strVal = GetLngString(xmlLngFile, "DX_FG_FILL_QUE_TEXT")
                Case MessageStrings.Select_SubGroup
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Entry_already_exists
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Invalid_Formula
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Question_Not_Found
                    strVal = GetLngString(xmlLngFile, "DX_FG_QUE_NOT_FOUND")
                Case MessageStrings.String_Not_Found
                    strVal = GetLngString(xmlLngFile, "DX_FG_STRING_NOT_FOUND")
                Case MessageStrings.Save_File
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Invalid_Selections
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Invalid_Default_Value
                    strVal = GetLngString(xmlLngFile, "MSG_" & CInt(eMessageString))
                Case MessageStrings.Invalid_Page_No
                    strVal = GetLngString(xmlLngFile, "DX_FG_INVALID_PAGE_NO")
                Case MessageStrings.Invalid_Subgroup_Value
                    strVal = getLngStringValue(xmlLngFile, "MSG_" & CInt(eMessageString))
            End Select
            sMsg = strVal
        End If
        ' The button captions are localized, and the main form's font name and size are used. The
        ' returned value is the button the user pressed.
        sMsgRet = oMsg.dimet_ShowMessageBox(sMsg, eIconType, eButtonType, gFrmMain.Font.Name, gFrmMain.Font.Size, FontStyle.Regular, bLngBased, GetLngString(xmlLngFile, "OK"), GetLngString(xmlLngFile, "CANCEL"), GetLngString(xmlLngFile, "APPLY"), GetLngString(xmlLngFile, "DONE"), GetLngString(xmlLngFile, "YES"), GetLngString(xmlLngFile, "NO"), GetLngString(xmlLngFile, "RETRY"), caption, GetLngString(xmlLngFile, "YES_TO_ALL"), bFlag)
        oMsg.Dispose()
        oMsg = Nothing
        Return sMsgRet
    End Function

#End Region
#Region "UltraGrid Style Settings"
    ''' <summary>
    ''' Read-only grid style: rows cannot be added, deleted or updated, and columns auto-fit to the
    ''' grid width.
    ''' </summary>
    Public Sub setGrid(ByVal UGQuestions As Infragistics.Win.UltraWinGrid.UltraGrid)
        With UGQuestions.DisplayLayout
            .GroupByBox.Hidden = True
            .Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
            .Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .Override.HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            .Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
            .Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
            .Override.CellMultiLine = Infragistics.Win.DefaultableBoolean.False
            .Appearance.BackColor = Color.White

            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
            .Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free
            .Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
            .Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn
            .Override.ColumnAutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.VisibleRows
            .Appearance.BorderColor = Color.Gray
        End With
    End Sub
    ''' <summary>
    ''' Editable grid style with a fixed add-row on top, sorting on header click, and multi-line
    ''' cells. With bEnterKey False, Enter is given Tab's key mappings.
    ''' </summary>
    Public Sub SetUltraGrid(ByVal oGrid As Infragistics.Win.UltraWinGrid.UltraGrid, Optional ByVal bEnterKey As Boolean = False)
        'Set the Run Time property of Grid
        With oGrid
            .DisplayLayout.Override.BorderStyleRowSelector = Infragistics.Win.UIElementBorderStyle.InsetSoft
            .DisplayLayout.Appearance.BorderColor = Color.LightGray
            .DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
            .DisplayLayout.GroupByBox.Hidden = True
            .DisplayLayout.Override.CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            .DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.LightGray
            .DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black
            .DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .DisplayLayout.Override.RowSelectorAppearance.BackColor = Color.LightGray
            .DisplayLayout.Override.SelectedRowAppearance.BackColor = Color.LightGray
            .DisplayLayout.Override.RowSelectorStyle = Infragistics.Win.HeaderStyle.XPThemed
            .DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
            .UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnRowChange
            .DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
            ' This assignment replaces the LightGray active-row background set a few lines
            ' earlier.
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = ColorTranslator.FromHtml("#F1EFE2")
        End With

        ' THIS MUST BE SET HERE ATER SETTING CELLMULTILINE TO TRUE
        Dim oActionMap As Infragistics.Win.UltraWinGrid.GridKeyActionMapping
        'Remove the hard coded enter action from grid
        ' Default Key Action for the Enter Key move down to next cell
        ' Make enter act like TAB so it will move to right cell and then down on lower 'end' of each row
        If Not bEnterKey Then
            ' For each Tab mapping found, a copy with the same action and states is bound to
            ' Enter, so Enter moves across cells the way Tab does.
            Dim oEnum As Infragistics.Win.UltraWinGrid.GridKeyActionMappings.GridKeyActionMappingEnumerator
            oEnum = oGrid.KeyActionMappings.GetEnumerator
            Do While oEnum.MoveNext
                oActionMap = oEnum.Current

                If oActionMap.KeyCode = Keys.Tab Then
                    oActionMap = New Infragistics.Win.UltraWinGrid.GridKeyActionMapping(Keys.Enter, oActionMap.ActionCode, oActionMap.StateDisallowed, oActionMap.StateRequired, oActionMap.SpecialKeysDisallowed, oActionMap.SpecialKeysRequired)
                    oGrid.KeyActionMappings.Add(oActionMap)
                End If
            Loop
        End If

        'Add down key action map
        oActionMap = New Infragistics.Win.UltraWinGrid.GridKeyActionMapping(Keys.Down, Infragistics.Win.UltraWinGrid.UltraGridAction.BelowCell, Infragistics.Win.UltraWinGrid.UltraGridState.InternalOption, Infragistics.Win.UltraWinGrid.UltraGridState.EditorInEditMode, Infragistics.Win.SpecialKeys.All, Infragistics.Win.SpecialKeys.None)
        ' Down moves to the cell below only while a cell editor is in edit mode and no modifier
        ' key is held; the Up mapping below mirrors it.
        oGrid.KeyActionMappings.Add(oActionMap)
        'Add up key action map
        oActionMap = New Infragistics.Win.UltraWinGrid.GridKeyActionMapping(Keys.Up, Infragistics.Win.UltraWinGrid.UltraGridAction.AboveCell, Infragistics.Win.UltraWinGrid.UltraGridState.InternalOption, Infragistics.Win.UltraWinGrid.UltraGridState.EditorInEditMode, Infragistics.Win.SpecialKeys.All, Infragistics.Win.SpecialKeys.None)
        oGrid.KeyActionMappings.Add(oActionMap)

    End Sub
    ''' <summary>
    ''' Active row stays white and only the active cell is shaded gray.
    ''' </summary>
    Public Sub SetActiveRowAppearance(ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid)
        With grid
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.White
            .DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black
            .DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.LightGray
        End With
    End Sub
#End Region
#Region "MRU related code"
    'retrieve the most recently used
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        ' Values with no case here give an empty section name.
        Dim sKey As String = ""
        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                sKey = "mru_databases"
            Case MRU_KEY.MRU_DI4_DATABASES
                sKey = "mru_di4_databases"
            Case MRU_KEY.MRU_LANGUAGE
                sKey = "mru_language"
            Case MRU_KEY.MRU_REPORTS
                sKey = "mru_reports"
            Case MRU_KEY.MRU_SPREADSHEETS
                sKey = "mru_spreadsheets"
            Case MRU_KEY.MRU_TEMPLATES
                sKey = "mru_templates"
            Case MRU_KEY.MRU_XML
                sKey = "mru_pda_format"
        End Select
        Return sKey
    End Function

    ''' <summary>
    ''' Reads up to four entries, mru1 to mru4, from the chosen preferences file into the combo box.
    ''' An entry is listed only if a directory exists at that path; a stale entry is blanked and the
    ''' file saved. A missing preferences file leaves the combo untouched. Read errors are
    ''' swallowed. The first listed entry becomes the combo text.
    ''' </summary>
    Public Sub getAndFillMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim ii As Integer
        Dim sKey As String = findMRUString(eMruKey)
        'If pref file not found, then exit sub
        Dim oPwfile As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = ""
        If Not bUseExchangePrefFile Then
            sPrefFile = gsAppCmdPath & "/pref.xml"
        Else
            sPrefFile = gsAppPath & "/bin/DX_Pref.xml"
        End If
        If Not System.IO.File.Exists(sPrefFile) Then
            Exit Sub
        End If
        oPwfile = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
        oCtrl.Items.Clear()
        With oPwfile
            Try
                For ii = 1 To 4
                    If .GetIniValue(sKey, "mru" & ii).Length > 0 Then
                        If IO.Directory.Exists(.GetIniValue(sKey, "mru" & ii)) Then
                            oCtrl.Items.Add(.GetIniValue(sKey, "mru" & ii))
                        Else
                            .SetIniValue(sKey, "mru" & ii, "")
                            .OutputFilename = sPrefFile
                            .Save()
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End With
        oPwfile = Nothing
        If oCtrl.Items.Count > 0 Then
            oCtrl.Text = oCtrl.Items(0).ToString
        End If
    End Sub

    ''' <summary>
    ''' Moves sPath to the front of the four-entry list, comparing paths case-insensitively. A new
    ''' path shifts the entries down and drops the old mru4: [A,B,C,D] plus E gives [E,A,B,C]. A
    ''' known path swaps places with mru1: choosing C in [A,B,C,D] gives [C,B,A,D]. The file is then
    ''' saved and, when bSetvalue is set, the combo is refilled.
    ''' </summary>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim bAvailable As Boolean
        Dim ii As Integer
        Dim sKey As String = findMRUString(eMruKey)
        Dim sTempString As String
        'see if it exitsts
        bAvailable = False
        'If pref file not found, then exit sub
        Dim oPwfile As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = ""
        If Not bUseExchangePrefFile Then
            sPrefFile = gsAppCmdPath & "/pref.xml"
        Else
            sPrefFile = gsAppPath & "/bin/DX_Pref.xml"
        End If
        If Not System.IO.File.Exists(sPrefFile) Then
            Exit Sub
        End If
        oPwfile = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
        With oPwfile
            Try
                For ii = 1 To 4
                    If .GetIniValue(sKey, "mru" & ii).Length > 0 Then
                        If .GetIniValue(sKey, "mru" & ii).ToUpper() = sPath.ToUpper Then
                            bAvailable = True
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End With
        'It it is not available at all, then shift all values down
        Try
            With oPwfile
                If Not bAvailable Then
                    'Shift all values down
                    For ii = 4 To 2 Step -1
                        .SetIniValue(sKey, "mru" & ii, .GetIniValue(sKey, "mru" & (ii - 1)))
                    Next
                    .SetIniValue(sKey, "mru1", sPath)
                Else
                    'shift those above down till the one that is newly matched
                    For ii = 1 To 4
                        If .GetIniValue(sKey, "mru" & ii).Length > 0 Then
                            If .GetIniValue(sKey, "mru" & ii).ToUpper() = sPath.ToUpper Then
                                sTempString = .GetIniValue(sKey, "mru1")
                                .SetIniValue(sKey, "mru1", sPath)
                                .SetIniValue(sKey, "mru" & ii, sTempString)
                                Exit For
                            End If
                        End If
                    Next
                End If
                .OutputFilename = sPrefFile
                .Save()
            End With
            If bSetvalue Then
                getAndFillMRU(eMruKey, oCtrl, bUseExchangePrefFile)
            End If
        Catch ex As Exception
        End Try
        oPwfile = Nothing
    End Sub

#End Region
#Region "Language Handling routines"

    ''' <summary>
    ''' Folder of the language files, ending in "/"; it stays empty when no data-admin folder was
    ''' found.
    ''' </summary>
    Public LanguageFolder As String = String.Empty
    Public LanguageFileName As String = String.Empty
    ''' <summary>
    ''' Set by SetRtl; SetToolBarText passes it on to the toolbar.
    ''' </summary>
    Public RTL As Boolean = False

    'this method gets the source language folder path from the da.xml file
    Private Sub GetLngFolderPath()
        ' The folder is gsAppCmdPath, then the locations/language value from da.xml, then "/". For
        ' example, a value "lng" gives "<path>/lng/".
        Dim oSysFile As New DI5_INIFile.DI5_IniFileReader(gsAppCmdPath & "/" & DA_APP_SYS_FILE)
        With oSysFile
            LanguageFolder = gsAppCmdPath & "/" & .GetIniValue("locations", "language") & "/"
        End With
    End Sub

    'this method updates the name of the source language file
    Private Sub GetLanguageFileName()
        ' The language file name is the language/app_lng value from the data-admin preferences
        ' file plus ".xml".
        Dim pref_File As New DI5_INIFile.DI5_IniFileReader(gsAppCmdPath & "/" & DA_APP_PREF_FILE)
        With pref_File
            LanguageFileName = pref_File.GetIniValue("language", "app_lng") & ".xml"
        End With
        pref_File = Nothing
    End Sub

    'gets the XMLDocument for the source language folder path
    Friend Function GetLanguageFile() As XmlDocument
        ' A failed load is swallowed and an empty document is returned, so every later lookup
        ' yields "".
        Dim oXml As New XmlDocument
        Try
            oXml.Load(Path.Combine(LanguageFolder, LanguageFileName))
        Catch ex As Exception
        End Try
        Return oXml
    End Function

    'set the layout if the language is RTL and also sets the RTL variable
    Friend Sub SetRtl()
        Dim oXl As XmlDocument = GetLanguageFile()
        ' The PAGEDIRECTION value is compared case-insensitively; any value other than "rtl",
        ' including an empty one, gives left-to-right.
        If GetLngString(oXl, "PAGEDIRECTION").ToLower = "rtl" Then
            RTL = True
        Else
            RTL = False
        End If
    End Sub

    'Function to get the string corresponding to the key from the source language XML File
    Friend Function GetLngString(ByVal xmlFileName As XmlDocument, ByVal Key As String) As String
        Dim Value As String = String.Empty
        Try
            If xmlFileName.GetElementById(Key.ToUpper) IsNot Nothing Then
                Value = xmlFileName.GetElementById(Key.ToUpper).Attributes("value").Value
            End If
        Catch ex As Exception
        End Try
        Return Value
    End Function
#End Region
#Region "Set language to navigationbar"
    ''' <summary>
    ''' The document is passed ByRef, so the caller receives the language file when it passed
    ''' Nothing. Only the four wizard button captions and the tooltip flag are set.
    ''' </summary>
    Public Sub SetNavigationToolTip(ByRef oXML As XmlDocument, ByVal oUC_DI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar)
        If IsNothing(oXML) Then oXML = GetLanguageFile()
        With oUC_DI5NavigationBar
            .diprop_ShowtoolTip = True
            .diprop_CancelText = GetLngString(oXML, "Cancel")
            .diprop_BackText = GetLngString(oXML, "Back")
            .diprop_NextText = GetLngString(oXML, "Next")
            .diprop_FinishText = GetLngString(oXML, "Finish")
        End With
    End Sub
#End Region
#Region "Set language for toolbar"
    ''' <summary>
    ''' Copies the right-to-left flag to the toolbar and localizes each listed button's text. The
    ''' document is passed ByRef, like the other caption helpers.
    ''' </summary>
    Public Sub SetToolBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5_ToolBar As DI5_ToolBar.DI5_ToolBar)
        If IsNothing(oXML) Then oXML = GetLanguageFile()
        With oUC_DI5_ToolBar
            .diprop_RTL = RTL
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.New_button, GetLngString(oXML, "New"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, GetLngString(oXML, "EDIT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, GetLngString(oXML, "Delete"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Save_button, GetLngString(oXML, "SAVE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Information_button, GetLngString(oXML, "Information"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, GetLngString(oXML, "Sort"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print_button, GetLngString(oXML, "Print"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import_button, GetLngString(oXML, "Import"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export_button, GetLngString(oXML, "Export"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search_button, GetLngString(oXML, "SEARCH"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, GetLngString(oXML, "DOCKHORIZONTALLY"))
            .diprop_ShowToolTips = True
        End With
    End Sub
#End Region

End Module
