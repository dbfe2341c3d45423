' Runs a modal dialog where the user picks a folder and files, then either imports Excel indicator
' workbooks into a new temporary database or records the path of one XML or RTF file. The caller
' sets FileType before showing the form, because the Load handler builds the title from it and the
' browse button uses it to choose the extension filter. On OK, cmdOK_Click passes the selection to
' ImportData for IUS. ImportData fills moDT_DB and moDT_Qry through InsertThisValue while Excel is
' driven over COM. The form only hides itself, so the caller can read GetTempDatabase or
' BrowsedFile after ShowDialog returns.
Imports Microsoft.Office.Core

Imports System.Data

Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System
Imports System.Windows.Forms

Public Class frmImport_DES : Inherits RTLForm

#Region "Variables"

    ''' <summary>
    ''' Chooses both the file extension offered in the selection list and the branch ImportData
    ''' takes; AREA sets no extension or multi-select in the browse handler.
    ''' </summary>
    Public Enum InformationType
        IUS = 0
        AREA = 1
        MD_XML = 2
        MD_RTF = 3
    End Enum

    ''' <summary>
    ''' Database and query helpers that exist only while ImportData runs; InsertThisValue reads
    ''' them, and the Finally block disposes the database and sets both to Nothing.
    ''' </summary>
    Private moDT_DB As DI5_DB.DataBase
    Private moDT_Qry As DI5_DAQuery.Queries

    Private meFileType As InformationType
    ''' <summary>
    ''' Path of the filled temporary database; it is set only by a successful ImportData, so it
    ''' keeps its earlier value if OK is pressed with nothing selected.
    ''' </summary>
    Private msTempDatabase As String
    ''' <summary>
    ''' Folder plus selected file for the XML and RTF modes; it starts empty so callers can test its
    ''' length.
    ''' </summary>
    Private msBrowsedFile As String = ""

#End Region 'Variables

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Mirrors the whole form layout when the application runs right-to-left, and flips the
        ' selection list and the path box to match.
        Me.Mirrored = AppGeneral.gbRTL
        If AppGeneral.gbRTL Then
            Me.DI5_SelectionList.diprop_RTL = AppGeneral.gbRTL
            Me.txtFolderLocation.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        End If
    End Sub

#End Region 'Constructor

#Region "Properties"

    Public Property FileType() As InformationType
        Get
            Return meFileType
        End Get
        Set(ByVal Value As InformationType)
            meFileType = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty until an IUS import finishes without error; an import that fails sets it to Nothing.
    ''' </summary>
    Public ReadOnly Property GetTempDatabase() As String
        Get
            Return msTempDatabase
        End Get
    End Property

    ''' <summary>
    ''' Holds a value only after OK in MD_XML or MD_RTF mode with a file selected.
    ''' </summary>
    Public ReadOnly Property BrowsedFile() As String
        Get
            Return msBrowsedFile
        End Get
    End Property

#End Region 'Properties

#Region "Event Procedures"

    ''' <summary>
    ''' Seeds the folder dialog's start path for the current file type, then on OK points the
    ''' selection list at the chosen folder with the matching extension and selection mode.
    ''' </summary>
    Private Sub btnopen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnopen.Click

        With Me.FolderBrowserDialog1
            If meFileType = InformationType.IUS Then
                ' The current SelectedPath is passed along with the spreadsheets folder key when
                ' asking for the default spreadsheet folder.
                .SelectedPath = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.SPREADSHEETS, .SelectedPath)

            ElseIf meFileType = InformationType.MD_XML Or meFileType = InformationType.MD_RTF Then
                ' Metadata modes keep whatever folder was chosen last.
                .SelectedPath = .SelectedPath

            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtFolderLocation.Text = .SelectedPath

                ' Only IUS allows several files, which is why ImportData must split the selection
                ' string while the metadata path is joined directly.
                Select Case meFileType
                    Case InformationType.IUS
                        Me.DI5_SelectionList.diprop_Extension = ".xls"
                        Me.DI5_SelectionList.diprop_MultiSelect = True

                    ' AREA leaves the list's previous extension and selection mode unchanged.
                    Case InformationType.AREA

                    Case InformationType.MD_XML
                        Me.DI5_SelectionList.diprop_Extension = ".xml"
                        Me.DI5_SelectionList.diprop_MultiSelect = False

                    Case InformationType.MD_RTF
                        Me.DI5_SelectionList.diprop_Extension = ".rtf"
                        Me.DI5_SelectionList.diprop_MultiSelect = False

                End Select

                ' The address is assigned after the extension and multi-select settings for this
                ' file type have been applied.
                Me.DI5_SelectionList.diprop_Address = Me.txtFolderLocation.Text
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the work for the current mode only when at least one file is selected, then hides the
    ''' dialog in every case so ShowDialog returns to the caller.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' The wait cursor and Refresh make the busy state visible before the long Excel import
        ' starts.
        If Me.DI5_SelectionList.diprop_GetSelectedItems.Length > 0 Then
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()

            ' Only IUS reaches ImportData from here, with the folder and the raw selection string.
            If meFileType = InformationType.IUS Then

                ImportData(Me.txtFolderLocation.Text, _
                    Me.DI5_SelectionList.diprop_GetSelectedItems)

            ElseIf meFileType = InformationType.MD_XML Or meFileType = InformationType.MD_RTF Then
                If Me.DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Then
                    msBrowsedFile = ""
                Else
                    ' In single-select mode the selection string is one file name, so this yields
                    ' a path such as folder/name.xml.
                    msBrowsedFile = Me.txtFolderLocation.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems
                End If
            End If

            Me.Cursor = Cursors.Default
        End If
        ' Hide rather than Close keeps the form and its properties alive for the caller.
        Me.hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.hide()
    End Sub

    ''' <summary>
    ''' Copies the blank template to a timestamped temporary database, then reads every worksheet of
    ''' every selected workbook through Excel automation. Each sheet is inserted as either an
    ''' indicator list or an indicator with its unit and subgroups. Excel, the workbooks and the
    ''' database are released whatever happens.
    ''' </summary>
    Private Sub ImportData(ByVal sFolderName As String, _
        ByVal sFileNames As String)

        ' The selection list joins multiple file names with this marker, so two files come back as
        ' "a.xls{[~]}b.xls" and split into two entries.
        Dim lasFiles() As String = Split(sFileNames, "{[~]}")

        ' Excel is created late-bound, so every workbook, sheet and range call is resolved at run
        ' time.
        Dim oExcel As Object = CreateObject("Excel.Application")
        Dim oWbkSource As Object 
        'doesn't work with Excel.Workbook
        Dim oSheetSource As Object
        Dim oRangeSource As Object
        Dim oRange As System.Array

        Dim asRange As System.Array

        Dim lsSearchCriteria As String

        Dim liIndexCol As Integer
        Dim liUnitCol As Integer
        Dim liSubgrouColumn As Integer

        Dim lsTempIndicator As String = ""
        Dim lsIndicator As String = ""
        Dim lsTempSubgroupVal As String = ""
        Dim lsTempSourceVal As String = ""
        Dim lsTempUnitVal As String = ""
        Dim lsTempDateVal As String = ""
        Dim lsTempSubgroupValNote As String = ""
        Dim lsUnit As String
        Dim lsAreaName As String

        Dim liSGNId As Integer

        Dim liRow As Integer
        Dim liRowCntr As Integer
        Dim liCntr As Integer
        Dim liCountVal As Integer
        Dim liTotalRows As Integer
        Dim lsTempDBPath As String

        ' The timestamp gives each import its own temporary file name.
        lsTempDBPath = AppGeneral.gsFldrTemp & "/Import_XLS" & ExportData.GetDateTimeStamp & ".tpl"

        lsTempSubgroupVal = ""
        lsTempSourceVal = ""
        lsTempDateVal = ""
        lsTempSubgroupValNote = ""

        lsUnit = ""
        lsAreaName = ""

        Try
        ' Any file left at the same path is removed first because File.Copy would fail if the
        ' target already exists.
        If System.IO.File.Exists(lsTempDBPath) Then System.IO.File.Delete(lsTempDBPath)

        ' The import writes into a fresh copy of the template, never into the template itself.
        System.IO.File.Copy(AppGeneral.gsFldrTemplates & "/New Template.tpl", lsTempDBPath)

        moDT_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, _
                  lsTempDBPath, _
                  "YOUR_DB_PASSWORD", "", "")

        moDT_Qry = New DI5_DAQuery.Queries

        'Make Database, add Table and Columns
        AppGeneral.TransformTemplateTables(moDT_DB, "en", AppGeneral.gsAppLngCode)

        moDT_Qry.Language = AppGeneral.gsAppLngCode

        ' The table prefix is read from the new database before any insert, since the query helper
        ' builds its table names with it.
        moDT_Qry.TablePrefix = moDT_DB.ExecuteScalar(moDT_Qry.Import_Prefix())


        ' Errors from any workbook are caught and reported. msTempDatabase is assigned only after
        ' every file has been read, and is cleared after a failure.
            liTotalRows = 0

            ' A first pass only counts worksheets so the progress bar maximum matches the total;
            ' the extra step added to the maximum leaves room beyond the last sheet.
            For liCntr = 0 To UBound(lasFiles)
                oExcel.Workbooks.Open(sFolderName & "/" & lasFiles(liCntr))
                ' Workbooks(1) is the file just opened only because every workbook is closed
                ' before the next one is opened.
                oWbkSource = oExcel.Workbooks(1)
                liTotalRows += oWbkSource.Worksheets.Count
                oWbkSource.Close(False)
            Next liCntr


            'Setting up Progress bar
            AppGeneral.SetProgressbar(1, liTotalRows + 1)

            ' The second pass reopens each file and processes it sheet by sheet.
            For liCntr = 0 To UBound(lasFiles)
                oExcel.Workbooks.Open(sFolderName & "/" & lasFiles(liCntr)) 
                'Opens file
                oWbkSource = oExcel.Workbooks(1)

                ' Worksheets are numbered from 1 in Excel's collection.
                For liCountVal = 1 To oWbkSource.Worksheets.Count ' for each worksheet within workbook 

                    oSheetSource = oWbkSource.Worksheets(liCountVal)

                    If meFileType = InformationType.IUS Then

                        ' Searching backwards for any value in column order returns a cell in the
                        ' rightmost used column, which tells the sheet's layout.
                        oRangeSource = oSheetSource.Cells.Find(What:="*", _
                            SearchDirection:=Excel.XlSearchDirection.xlPrevious, _
                            Searchorder:=Excel.XlSearchOrder.xlByColumns)

                        If Not oRangeSource Is Nothing Then

                            lsSearchCriteria = oRangeSource.Rows.Address

                            ' The address of that cell is turned back into a column number.
                            liIndexCol = oSheetSource.Range(lsSearchCriteria).Column

                            ' A sheet whose data ends in column 2 or 3 is treated as a plain
                            ' indicator list; any other width is read as a data sheet with its
                            ' header cells.
                            If liIndexCol = 3 Or liIndexCol = 2 Then

                                lsSearchCriteria = oSheetSource.Cells.Find( _
                                    What:="*", _
                                    SearchDirection:=Excel.XlSearchDirection.xlPrevious, _
                                    SearchOrder:=Excel.XlSearchOrder.xlByRows).Rows.Address

                                ' An address such as "$C$25" splits into "", "C" and "25", so
                                ' element 2 is the last used row.
                                asRange = Split(lsSearchCriteria, "$")
                                liRow = asRange(2)

                                ' Value of a multi-cell range comes back as a 2-D array indexed
                                ' from 1, starting at sheet row 6; so with liRow = 25 the loop
                                ' visits 20 rows.
                                oRange = oSheetSource.Range(oSheetSource.Cells(6, 1), oSheetSource.Cells(liRow, liIndexCol)).Value

                                For liRowCntr = 1 To oRange.GetUpperBound(0)
                                    lsIndicator = Nothing

                                    ' With two columns, column 1 holds the name and column 2 the
                                    ' identifier; with three, only column 3 is read and the
                                    ' identifier stays Nothing.
                                    If (liIndexCol = 2) Then
                                        lsTempIndicator = oRange(liRowCntr, 1)
                                        lsIndicator = oRange(liRowCntr, 2)

                                    Else
                                        lsTempIndicator = oRange(liRowCntr, 3)

                                    End If

                                    ' A Nothing or empty identifier gets a new GUID inside
                                    ' InsertThisValue.
                                    Me.InsertThisValue("indicator", lsTempIndicator, lsIndicator, -1, -1, -1)

                                Next liRowCntr

                            Else
                                ' Data sheets carry the indicator name in B5; an empty B5 means
                                ' the sheet is skipped.
                                lsTempIndicator = oSheetSource.Cells(5, 2).value
                                If lsTempIndicator Is Nothing Then lsTempIndicator = ""

                                If lsTempIndicator.Trim.Length > 0 Then ' Subgroup row

                                    lsTempSubgroupValNote = ""

                                    ' L5 supplies the indicator identifier and L7 the unit
                                    ' identifier, matching the name cells B5 and B7.
                                    lsIndicator = oSheetSource.Cells(5, 12).value

                                    liSubgrouColumn = Me.InsertThisValue("indicator", lsTempIndicator, lsIndicator, -1, -1, -1)


                                    lsTempUnitVal = oSheetSource.Cells(7, 2).value
                                    If lsTempUnitVal Is Nothing Then lsTempUnitVal = ""

                                    ' Despite the variable name, this value is passed as the unit
                                    ' identifier.
                                    lsTempDateVal = oSheetSource.Cells(7, 12).value

                                    ' The indicator and unit ids returned here are kept for the
                                    ' ius links made for every subgroup below.
                                    liUnitCol = Me.InsertThisValue("unit", lsTempUnitVal, lsTempDateVal, -1, -1, -1)

                                    oRangeSource = oSheetSource.Cells.Find( _
                                        What:="*", _
                                        SearchDirection:=Excel.XlSearchDirection.xlPrevious, _
                                        SearchOrder:=Excel.XlSearchOrder.xlByRows)

                                    If Not oRangeSource Is Nothing Then

                                        lsSearchCriteria = oRangeSource.Rows.Address

                                        asRange = Split(lsSearchCriteria, "$")

                                        liRow = asRange(2)

                                        ' Data rows start at row 11 and span columns A to L.
                                        oRangeSource = oSheetSource.Range(oSheetSource.Cells(11, 1), oSheetSource.Cells(liRow, 12))

                                        ' Sorting on column E puts equal subgroup names next to
                                        ' each other, so the loop below can skip repeats by
                                        ' comparing each row with the previous name only.
                                        oRangeSource.Sort(Key1:=oSheetSource.Range(oSheetSource.Cells(11, 5), oSheetSource.Cells(liRow, 5)), _
                                            Order1:=Excel.XlSortOrder.xlAscending, _
                                            Header:=Excel.XlYesNoGuess.xlGuess, _
                                            OrderCustom:=1, _
                                            MatchCase:=False, _
                                            Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                            DataOption1:=Excel.XlSortDataOption.xlSortNormal)

                                        oRange = oSheetSource.Range(oSheetSource.Cells(11, 1), oSheetSource.Cells(liRow, 12)).Value

                                        ' Rows 11 to liRow give liRow - 10 array rows; with liRow
                                        ' = 25 that is 15.
                                        For liRowCntr = 1 To (liRow - 10)
                                            lsTempSubgroupVal = oRange(liRowCntr, 5)

                                            If lsTempSubgroupVal Is Nothing Then lsTempSubgroupVal = ""

                                            If lsTempSubgroupVal.Length > 0 Then
                                                ' The comparison ignores case, so sorted values
                                                ' "Female", "female", "Male" insert only "Female"
                                                ' and "Male".
                                                If lsTempSubgroupValNote.ToLower <> lsTempSubgroupVal.ToLower Then
                                                    lsTempSubgroupValNote = lsTempSubgroupVal

                                                    lsTempSourceVal = oRange(liRowCntr, 12)

                                                    ' Column L of the first row for a subgroup supplies
                                                    ' that subgroup's identifier.
                                                    liSGNId = Me.InsertThisValue("subgroup", lsTempSubgroupVal, lsTempSourceVal, -1, -1, -1)

                                                    ' Links the sheet's indicator, unit and this
                                                    ' subgroup; the return value is not used.
                                                    Me.InsertThisValue("ius", , , liSubgrouColumn, liUnitCol, liSGNId)

                                                End If
                                            End If
                                        Next liRowCntr
                                    End If
                                End If
                            End If
                        End If

                    End If

                    ' This branch reads the same layout from row 11 and uses the indicator and
                    ' unit ids left in liSubgrouColumn and liUnitCol.
                    If meFileType = InformationType.AREA Then
                        lsTempIndicator = oSheetSource.Cells(5, 2).value
                        If lsTempIndicator Is Nothing Then lsTempIndicator = ""

                        If lsTempIndicator.Length > 0 Then 'Subgroup column
                            lsTempSubgroupValNote = ""

                            oRangeSource = oSheetSource.Cells.Find( _
                                What:="*", _
                                SearchDirection:=Excel.XlSearchDirection.xlPrevious, _
                                SearchOrder:=Excel.XlSearchOrder.xlByRows)

                            If Not oRangeSource Is Nothing Then

                                lsSearchCriteria = oRangeSource.Rows.Address

                                asRange = Split(lsSearchCriteria, "$")

                                liRow = asRange(2)

                                oRangeSource = oSheetSource.Range(oSheetSource.Cells(11, 1), oSheetSource.Cells(liRow, 12))

                                oRangeSource.Sort(Key1:=oSheetSource.Range(oSheetSource.Cells(11, 5), oSheetSource.Cells(liRow, 5)), _
                                    Order1:=Excel.XlSortOrder.xlAscending, _
                                    Header:=Excel.XlYesNoGuess.xlGuess, _
                                    OrderCustom:=1, _
                                    MatchCase:=False, _
                                    Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                    DataOption1:=Excel.XlSortDataOption.xlSortNormal)

                                oRange = oSheetSource.Range(oSheetSource.Cells(11, 1), oSheetSource.Cells(liRow, 12)).Value

                                For liRowCntr = 1 To (liRow - 10)
                                    lsTempSubgroupVal = oRange(liRowCntr, 5)

                                    If lsTempSubgroupVal Is Nothing Then lsTempSubgroupVal = ""

                                    If lsTempSubgroupVal.Length > 0 Then
                                        If lsTempSubgroupValNote.ToLower <> lsTempSubgroupVal.ToLower Then
                                            lsTempSubgroupValNote = lsTempSubgroupVal

                                            lsTempSourceVal = oRange(liRowCntr, 12)

                                            liSGNId = Me.InsertThisValue("subgroup", lsTempSubgroupVal, lsTempSourceVal, -1, -1, -1)

                                            Me.InsertThisValue("ius", , , liSubgrouColumn, liUnitCol, liSGNId)

                                        End If
                                    End If
                                Next liRowCntr
                            End If

                        End If
                    End If

                    'count for progressbar
                    If AppGeneral.goStatusBar.progressBar.Value < AppGeneral.goStatusBar.progressBar.Maximum Then
                        ' The step is capped at Maximum so the progress bar never receives a value
                        ' beyond its range.
                        AppGeneral.goStatusBar.progressBar.Value += 1
                    End If

                Next liCountVal
                'Close Workbook
                oWbkSource.Close(False)
            Next liCntr

            'assigning temp database Path

            msTempDatabase = lsTempDBPath

        Catch oErr As Exception
            ' On any failure the caller sees Nothing as the database path, and the message is
            ' shown to the user.
            msTempDatabase = Nothing
            MsgBox(oErr.Message)

        Finally
            'Release object references.
            oSheetSource = Nothing

            'Close workbooks
            For Each oWbkSource In oExcel.Workbooks
                ' Workbooks still open after an error are closed without saving before Excel
                ' quits, so the source files stay unchanged.
                oWbkSource.Close(False)
            Next

            'Quit Excel
            oExcel.Quit()
            oWbkSource = Nothing
            oExcel = Nothing

            'Close access database connection
            If moDT_DB IsNot Nothing Then moDT_DB.Dispose()
            moDT_DB = Nothing

            moDT_Qry = Nothing

            'Hide progress bar
            AppGeneral.goStatusBar.progressBar.Visible = False

            ' References to the COM objects were dropped above before the collector is called.
            AppGeneral2.GarbageCollector()

        End Try
    End Sub

    ''' <summary>
    ''' Creates an indicator, unit or subgroup value and returns its new id, or links three ids for
    ''' "ius". The table name is matched without case; "ius" and any unknown name return -1.
    ''' </summary>
    Private Function InsertThisValue(ByVal sTblName As String, _
            Optional ByVal sVal As String = "", _
            Optional ByVal sGId As String = "", _
            Optional ByVal iIndNId As Integer = -1, _
            Optional ByVal iUnitNId As Integer = -1, _
            Optional ByVal iSGNId As Integer = -1) As Integer

        Dim iNId As Integer = -1

        If sGId Is Nothing Then sGId = ""
        ' A missing identifier is replaced by a new GUID so every record gets one.
        If sGId.Length = 0 Then sGId = AppGeneral2.GetGUID

        Select Case sTblName.ToLower
            Case "indicator"
                iNId = Import_LookIn.CreateIndicator(sVal, sGId, " ", False, moDT_DB, moDT_Qry, 0, Nothing, Nothing)

            Case "unit"
                iNId = Import_LookIn.CreateUnit(sVal, sGId, False, moDT_DB, moDT_Qry, 0, Nothing, Nothing)

            Case "subgroup"
                iNId = Import_LookIn.CreateSG_Vals(sVal, sGId, False, -1, -1, -1, -1, moDT_DB, moDT_Qry, 0, Nothing, Nothing)

            Case "ius"
                ' The indicator, unit and subgroup ids are used here only; sVal and sGId are
                ' ignored for this case.
                Import_LookIn.CreateSubgroupValues(iIndNId, iUnitNId, iSGNId, moDT_DB, moDT_Qry)
        End Select

        Return iNId

    End Function

    ''' <summary>
    ''' Preferences are applied on Load, after the caller has set FileType, so the title matches the
    ''' mode.
    ''' </summary>
    Private Sub frmImport_DES_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.ApplyUserPreferences()

        ' The browse button size is set after preferences so the font change does not resize it.
        Me.btnopen.Size = New Size(25, 21)

    End Sub

    ''' <summary>
    ''' Applies the user's font, a title for the current file type, localized label and tooltip
    ''' texts, selection list captions and the right-to-left layout.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim oXMLDoc As System.Xml.XmlDocument
        Dim loToolTip As Object

        AppGeneral2.ApplyFont(Me)

        oXMLDoc = AppGeneral2.GetLanguageFile("")

        Select Case Me.meFileType
            ' IUS and AREA both read Excel workbooks, so they share one title.
            Case InformationType.IUS, InformationType.AREA
                Me.Text = "Excel"

            Case InformationType.MD_XML
                Me.Text = "XML"

            Case InformationType.MD_RTF
                Me.Text = "RTF"

        End Select

        Me.lblOpenLocation.Text = AppGeneral2.GetLngStringValue(oXMLDoc, "SELECT")
        loToolTip = New ToolTip
        loToolTip.SetToolTip(Me.cmdOK, AppGeneral2.GetLngStringValue(oXMLDoc, "OK"))
        loToolTip.SetToolTip(Me.cmdCancel, AppGeneral2.GetLngStringValue(oXMLDoc, "CANCEL"))
        loToolTip.SetToolTip(Me.btnOpen, AppGeneral2.GetLngStringValue(oXMLDoc, "BROWSE"))

        ' The selection list takes its captions from the same language document loaded above.
        AppGeneral.SetSelectionList(oXMLDoc, Me.DI5_SelectionList)

        oXMLDoc = Nothing

        AppGeneral2.SetRTL(Me, False)

    End Sub

#End Region 'Event Procedures

End Class
