' Builds a data range check report in Excel from a database file that the user picks on a
' navigation-bar step. A folder chosen through the combo or the folder browser becomes the address
' of the selection list. Picking a file there connects to it through ConnectDatabase, which checks
' the file and has ChangeDatabase reset the shared DRC selection and read the data prefix from the
' database. Finish reconnects and then calls createExcel_RC_Report, which queries the range check
' values, writes one block per IUSNID into a new workbook, saves it and opens it. State is shared
' through AppGeneral globals and the mFilePath field, so a connection must exist before the report
' query runs.
Imports GaltaRio.Lib.DI_LibBAL.UtilityDb
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports Microsoft.Office.Interop
Imports System.IO
Public Class frmDRC_RangeCheckReport
    Inherits GaltaRio.UserInterface.RTLForm

#Region " Declarations "
    ''' <summary>
    ''' Folder prefix for the selected database, set only in the combo selection handler to the
    ''' combo text, a slash and the selection at that moment. It is reset to empty first, so a
    ''' failed selection leaves no stale path. ConnectDatabase, ChangeDatabase and the report's
    ''' Source cell all put it in front of the selected item.
    ''' </summary>
    Dim mFilePath As String = ""
    'By Default this is 65536 but a lower limit is used
    Const MAX_EXCEL_ROWS As Integer = 50000
#End Region

#Region "Page Load/Activate Events"

    ''' <summary>
    ''' Mirrors the form and its tool, navigation, caption and selection controls only when the
    ''' global gbRTL flag is set; otherwise the designer layout is kept.
    ''' </summary>
    Sub New()
        MyBase.new()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        If gbRTL Then
            AppGeneral2.SetRTL(Me)
            ' set RTL to tool bar
            Me.DI5_ToolBar1.diprop_RTL = gbRTL
            ' set RTL to Navigation Bar
            Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            ' set RTL to CaptionBar
            Me.uc_DI5_CaptionBar.diprop_RTL = gbRTL

            Me.Pnl1.Mirrored = True
            AppGeneral2.SetRightToLeft(Me.Pnl1)
            ' set RTL to Selection List
            Me.DI5_SelectionList.diprop_RTL = gbRTL
            AppGeneral2.SetRightToLeft(Me.DI5_SelectionList)
        End If
    End Sub

    ''' <summary>
    ''' Runs once when the form loads: toolbar buttons start disabled, the DRC globals are
    ''' initialised and the file combo is filled from MRU list 0, the same list the file handlers
    ''' write to.
    ''' </summary>
    Private Sub frmDRC_RangeCheckReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Disable ToolBar buttons
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
        AppGeneral.Init_DRC_Objects()

        ' Set MRU of File combo
        AppGeneral2.GetMRU(0, Me.cmbFile)
    End Sub

    ''' <summary>
    ''' Runs on every activation, so captions, fonts and gradient colours are applied again each
    ''' time the tab is shown. The selection list is forced to single selection because the
    ''' connection and the report each use one selected file.
    ''' </summary>
    Private Sub frmDRC_RangeCheckReport_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Lets queued window messages, such as pending paints, be handled before the wait cursor
        ' is shown.
        System.Windows.Forms.Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor

        ApplyUserPreferences()
        Me.DI5_SelectionList.diprop_MultiSelect = False

        Me.DI5_SelectionList.diprop_gradColor_1 = DE_Module.goGradColor_1
        Me.DI5_SelectionList.diprop_gradColor_2 = DE_Module.goGradColor_2
        Me.DI5_SelectionList.diprop_gradColor_bg = DE_Module.goGradColor_bg

        DE_Module.SetControlGradientEffect(Me.PnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1)

        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region " NavigationBar events "

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Asks the navigation helper for the form after this one in the DRC form list, found by
        ' this form's name, and shows it.
        AppGeneral.FindAndDisplayThisAppForm("DRC", AppGeneral.GetNavigationForm(AppGeneral.garrDRCForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim retMsg As DI5_MessageBox.frmMessage.Msg_Buttons = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo)
        ' Ask for closing the application if clicked on Yes then exit from apllication
        If retMsg = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            ' A Yes answer removes the selected tab of the main window.
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

    End Sub

    ''' <summary>
    ''' Finish requires a selected file, forces the offline location and reconnects, so the report
    ''' runs against the current selection. The selection is checked again after ConnectDatabase
    ''' because an invalid file clears it there.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        If Me.DI5_SelectionList.diprop_GetSelectedItems = "" Then
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Enter_FileName)
        Else
            geDBLocation = DBLocation.offline
            ConnectDatabase()
            If Me.DI5_SelectionList.diprop_GetSelectedItems <> "" AndAlso createExcel_RC_Report() Then
                AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
            End If
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm("DRC", sFormName)
    End Sub

#End Region

#Region "Apply UserPreferences"
    ''' <summary>
    ''' Reads the language XML once and uses it for the caption, the navigation bar, the file label
    ''' and the selection list. Any failure is shown as an error message, and the captions not yet
    ''' set keep their old text. The window title is fixed English text, not taken from the language
    ''' file.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)

        Dim xmlDoc_Lng As System.Xml.XmlDocument = AppGeneral2.GetLanguageFile()
        Try
            Me.Text = "Template - Manage Indicators"

            Me.uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmlDoc_Lng, "DRC_STEP_1")
            Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
            Me.uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDRCForms
            ' Set NavigationBar captions
            AppGeneral.SetNavigationBarText(xmlDoc_Lng, Me.uc_DI5_NavigationBar1)
            Me.lblFile.Text = AppGeneral2.GetLngStringValue(xmlDoc_Lng, "SELECTFILE")
            ' Set Width & Height to match button sizes with combo
            Me.cmdFile.Width = 25
            Me.cmdFile.Height = 21

            'Set Selection List
            AppGeneral.SetSelectionList(xmlDoc_Lng, Me.DI5_SelectionList)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            xmlDoc_Lng = Nothing
        End Try
    End Sub
#End Region

#Region " File selection events , Private procedures "

    ''' <summary>
    ''' Points the selection list at the typed or chosen folder and records it in MRU list 0. If the
    ''' list rejects the address, the invalid-selection message is shown and mFilePath stays empty.
    ''' </summary>
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        mFilePath = ""
        Try
            Me.DI5_SelectionList.diprop_Address = cmbFile.Text
            AppGeneral2.SetMRU(0, cmbFile.Text, Me.cmbFile, False)
            mFilePath = cmbFile.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems
        Catch ex As Exception
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the folder browser at the default database folder, stores the picked folder in MRU
    ''' list 0 and points the selection list at the combo text. Unlike the combo handler, this does
    ''' not set mFilePath.
    ''' </summary>
    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click
        With Me.FolderBrowserDialog1
            .SelectedPath = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, .SelectedPath)

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                AppGeneral2.SetMRU(0, .SelectedPath, Me.cmbFile, True)
                Try
                    Me.DI5_SelectionList.diprop_Address = Me.cmbFile.Text
                Catch ex As Exception
                    AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection)
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Double-clicking a file connects to it at once, using the offline location, without building
    ''' a report; the wait cursor covers the connection.
    ''' </summary>
    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        If Me.DI5_SelectionList.diprop_GetSelectedItems <> "" Then
            Me.Cursor = Cursors.WaitCursor
            geDBLocation = DBLocation.offline
            ConnectDatabase()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Builds the range check report for the selected database and saves it to a user-chosen .xls
    ''' file. It then opens that file. Returns False when the save dialog is cancelled, no path is
    ''' given or building the report fails, and the caller then keeps the tab open.
    ''' </summary>
    Private Function createExcel_RC_Report() As Boolean

        ' Sheet row where the first indicator block starts, below the title in row 1 and the
        ' Source and Date rows 3 and 4. It is also the per-row multiplier when sizing the
        ' text-formatted column.
        Const METADATA_ROW As Integer = 6

        Dim sFilePath As String = ""
        Dim bReportCreated As Boolean = True

        Dim mExcelHelper As clsExcel
        Dim oExcelApp As Object
        Dim sSep As String

        With AppGeneral.gfrmMain.savetplFile
            .Filter = "Microsoft Excel Files(*.xls)|*.xls"
            .FileName = ""
            .InitialDirectory = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.SPREADSHEETS, .InitialDirectory)
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.Refresh()
                Me.Cursor = Cursors.WaitCursor
                sFilePath = .FileName
            Else
                Return False
            End If
        End With

        If sFilePath.Length > 0 Then

            mExcelHelper = New clsExcel(True)
            ' this value doesnt remains intact during excel operation
            sSep = Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator

            With Threading.Thread.CurrentThread

                ' The user's culture is kept here and put back in the outer Finally, whatever
                ' happens inside.
                Dim oExcelCultureInfo As Globalization.CultureInfo = .CurrentCulture

                Try
                    ' All Excel automation calls run under en-US; the user's culture is restored
                    ' only around the database query below.
                    .CurrentCulture = New Globalization.CultureInfo("en-US")

                    ' ******** Use console format for number data ********
                    Dim oExcelWorkBook As Object
                    Dim oExcelWorkSheet As Object
                    Const WS_NAME As String = "Range Check"

                    Try
                        mExcelHelper.LoadExcel()
                        oExcelApp = mExcelHelper.ExcelApp

                        oExcelWorkBook = oExcelApp.Workbooks.Add
                        ' The first sheet of the new workbook holds the whole report.
                        oExcelWorkSheet = CType(oExcelWorkBook.Worksheets.Item(1), Excel.Worksheet)
                        oExcelWorkSheet.Name = WS_NAME

                        ' add title 
                        oExcelWorkSheet.Cells(1, 1) = "Data Range Check Report"
                        oExcelWorkSheet.Cells(1, 1).font.bold = True
                        oExcelWorkSheet.Cells(1, 1).font.size = 20

                        oExcelWorkSheet.Range(oExcelWorkSheet.Cells(3, 1), oExcelWorkSheet.Cells(4, 2)).Font.Bold = True

                        oExcelWorkSheet.Cells(3, 1) = "Source"
                        ' Source is the folder prefix followed by the selected file name.
                        oExcelWorkSheet.Cells(3, 2) = mFilePath & Me.DI5_SelectionList.diprop_GetSelectedItems

                        oExcelWorkSheet.Cells(4, 1) = "Date and Time"
                        oExcelWorkSheet.Cells(4, 2) = Now().ToString


                        ' The range check query runs under the user's culture, and en-US is set
                        ' again before any more cells are written.
                        .CurrentCulture = oExcelCultureInfo

                        Dim dv As System.Data.DataView
                        dv = ExecuteMethod_DRC("GetValues_RangeCheck")

                        .CurrentCulture = New Globalization.CultureInfo("en-US")
                        Dim nTotalRows As Object
                        Dim iUsnId As Integer
                        Dim iRowIndex As Integer
                        Dim i As Integer
                        Dim rng As Object
                        ' With no rows, only the title, Source and Date cells are saved.
                        If dv.Count > 0 Then
                            nTotalRows = dv.Count
                            SetProgressbar(0, nTotalRows)
                            ' Initialize row counter
                            iRowIndex = METADATA_ROW
                            ' Starts at 0 so the first row's IUSNID differs and opens the first
                            ' block, provided that ID is not 0.
                            iUsnId = "0"

                            ' set text format for Data Value column
                            oExcelWorkSheet.Range(oExcelWorkSheet.cells(1, 4), oExcelWorkSheet.cells(Math.Min(nTotalRows * METADATA_ROW + 10, MAX_EXCEL_ROWS), 4)).NumberFormat = "@"

                            For Each oIUSRow As DataRowView In dv
                                ' When Indicator changes write its metadata
                                If oIUSRow("IUSNID") <> iUsnId Then
                                    iUsnId = oIUSRow("IUSNID")

                                    ' Make metadata captions bold
                                    oExcelWorkSheet.Range(oExcelWorkSheet.Cells(iRowIndex, 1), oExcelWorkSheet.Cells(iRowIndex + 5, 1)).Font.Bold = True

                                    oExcelWorkSheet.Cells(iRowIndex, 1) = "Indicator"
                                    oExcelWorkSheet.Cells(iRowIndex, 2) = oIUSRow("Indicator_Name")

                                    'text = Unit Name
                                    iRowIndex += 1
                                    oExcelWorkSheet.Cells(iRowIndex, 1) = "Unit"
                                    oExcelWorkSheet.Cells(iRowIndex, 2) = oIUSRow("Unit_Name")

                                    'text = Subgroup
                                    iRowIndex += 1
                                    oExcelWorkSheet.Cells(iRowIndex, 1) = "Subgroup"
                                    oExcelWorkSheet.Cells(iRowIndex, 2) = oIUSRow("Subgroup_Val")

                                    'text = Min Caption
                                    iRowIndex += 1
                                    oExcelWorkSheet.Cells(iRowIndex, 1) = "Min"
                                    oExcelWorkSheet.Cells(iRowIndex, 2) = oIUSRow("MIN_VALUE")

                                    'text = Max Caption
                                    iRowIndex += 1
                                    oExcelWorkSheet.Cells(iRowIndex, 1) = "Max"

                                    oExcelWorkSheet.Cells(iRowIndex, 2) = oIUSRow("MAX_VALUE")

                                    iRowIndex += 1

                                    ' Narrows the view to this indicator's rows. Each block is
                                    ' five metadata rows, one header row, the data rows and one
                                    ' blank row.
                                    dv.RowFilter = "IUSNID=" & iUsnId
                                    If dv.Count > 0 Then
                                        ' first row covering only column header so set i to 0
                                        i = 0
                                        ' Console format for data ' check colls and row and get adequate array dimension
                                        Dim DataArr(dv.Count, 5) As String

                                        DataArr(i, 0) = "Time"
                                        DataArr(i, 1) = "Area ID"
                                        DataArr(i, 2) = "Area Name"
                                        DataArr(i, 3) = "Data Value"
                                        DataArr(i, 4) = "Source"

                                        oExcelWorkSheet.Range(oExcelWorkSheet.Cells(iRowIndex, 1), oExcelWorkSheet.Cells(iRowIndex, 5)).Font.Italic = True
                                        oExcelWorkSheet.Range(oExcelWorkSheet.Cells(iRowIndex, 1), oExcelWorkSheet.Cells(iRowIndex, 5)).Interior.Color = RGB(Color.Gray.R, Color.Gray.G, Color.Gray.B)

                                        oExcelWorkSheet.Range(oExcelWorkSheet.Cells(iRowIndex, 1), oExcelWorkSheet.Cells(iRowIndex, 5)).Interior.Pattern = Excel.XlPattern.xlPatternSolid


                                        i = i + 1
                                        Dim sDataValue As String
                                        For Each oRowView As DataRowView In dv
                                            DataArr(i, 0) = oRowView("TIMEPERIOD")
                                            DataArr(i, 1) = oRowView("AREA_ID")
                                            DataArr(i, 2) = oRowView("AREA_NAME")
                                            ' A null data value becomes a single space. Numeric
                                            ' text, parsed here under en-US, has its dots replaced
                                            ' by the saved separator, so 12.5 is written as 12,5
                                            ' when the user's separator is a comma.
                                            sDataValue = (IIf(IsDBNull(oRowView("Data_Value")), " ", oRowView("Data_Value")))
                                            If IsNumeric(sDataValue) Then
                                                sDataValue = sDataValue.Replace(".", sSep)
                                            End If

                                            DataArr(i, 3) = sDataValue
                                            DataArr(i, 4) = oRowView("IC_NAME")
                                            i = i + 1
                                            ' The bar shows the sheet row reached. It is moved
                                            ' only while that row stays below nTotalRows, the
                                            ' upper value passed to SetProgressbar.
                                            If iRowIndex + i < nTotalRows Then
                                                goStatusBar.progressBar.Value = iRowIndex + i
                                            End If
                                        Next

                                        ' i ends one past the last data row; stepping back makes
                                        ' it dv.Count, so the range spans the header plus dv.Count
                                        ' rows, matching the array. For 3 data rows with the
                                        ' header at row 11, the range is rows 11 to 14.
                                        i = i - 1

                                        rng = oExcelWorkSheet.Range(oExcelWorkSheet.Cells(iRowIndex, 1), oExcelWorkSheet.Cells(iRowIndex + i, 5))
                                        ' One array assignment writes the whole block, far fewer
                                        ' COM calls than writing cell by cell.
                                        rng.Value = DataArr

                                        With rng
                                            .Columns(1).ColumnWidth = 10
                                            .Columns(2).ColumnWidth = 10
                                            .Columns(3).ColumnWidth = 30
                                            .Columns(4).ColumnWidth = 30
                                            .Columns(5).ColumnWidth = 30

                                            ' Assign borders to data range
                                            .Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = Excel.XlBorderWeight.xlThin
                                            .Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight = Excel.XlBorderWeight.xlThin
                                            .Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = Excel.XlBorderWeight.xlThin
                                            .Borders(Excel.XlBordersIndex.xlEdgeRight).Weight = Excel.XlBorderWeight.xlThin
                                            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlThin
                                            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlThin

                                        End With

                                        ' The next block starts after one blank row: a header at
                                        ' 11 and 3 data rows end at 14, so the next block starts
                                        ' at 16.
                                        iRowIndex = iRowIndex + i + 2
                                        ' reseting the filter
                                        dv.RowFilter = ""
                                    End If
                                End If



                                ' Checked only after a whole block is written, so the last block
                                ' may run past MAX_EXCEL_ROWS before the loop stops.
                                If iRowIndex > MAX_EXCEL_ROWS Then Exit For
                            Next
                        End If

                        ' An existing file at the chosen path is made writable and deleted first,
                        ' so SaveAs creates it fresh.
                        If File.Exists(sFilePath) Then
                            File.SetAttributes(sFilePath, FileAttributes.Normal)
                            File.Delete(sFilePath)
                        End If

                        ' Saves in shared access mode, leaving the other SaveAs arguments at their
                        ' defaults.
                        oExcelWorkBook.SaveAs(sFilePath, , , , , , Excel.XlSaveAsAccessMode.xlShared)

                    Catch ex As Exception
                        bReportCreated = False
                        AppGeneral.ShowErrorMessage(ex)
                    Finally
                        oExcelWorkSheet = Nothing
                        ' Every workbook open in this Excel instance is closed unsaved before the
                        ' helper shuts Excel down: the report was written by SaveAs above. This
                        ' also runs when building the report failed.
                        If oExcelApp IsNot Nothing Then
                            For Each oExcelWorkBook In oExcelApp.Workbooks
                                oExcelWorkBook.Close(False)
                            Next
                        End If
                        mExcelHelper.Close()
                    End Try
                Finally
                    ' Puts the user's culture back even when Excel or the query failed.
                    .CurrentCulture = oExcelCultureInfo
                End Try

            End With

            goStatusBar.progressBar.Visible = False
            ' This code is used to start the Ms Excel
            Try
                Dim startInfo As ProcessStartInfo
                ' Setting the Process Information which should be same in order to open/start the application 
                startInfo = New ProcessStartInfo(sFilePath)
                startInfo.WindowStyle = ProcessWindowStyle.Normal

                Dim p As Process
                ' this command is used to start the process 
                p = System.Diagnostics.Process.Start(startInfo)
            Catch ex As Exception

            End Try

            Return bReportCreated
        Else
            ' Reached when the dialog returned OK with an empty file name.
            Me.Cursor = Cursors.Default
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns False only when nothing is selected; otherwise it returns True. Its callers ignore
    ''' the result: an invalid file instead shows an error and clears the selection list.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean
        Dim bConnectDatabase As Boolean = True
        Dim sFileName As String = ""

        ' to avoid Null values
        If Me.DI5_SelectionList.diprop_GetSelectedItems = "" Then
            Return False
        End If
        sFileName = mFilePath & Me.DI5_SelectionList.diprop_GetSelectedItems
        ' The global keeps only the file name part of the full path.
        AppGeneral.gsDSR_Filename = System.IO.Path.GetFileName(sFileName)

        ' Only a file that passes the GaltaRio5 database check is connected.
        If AppGeneral2.IsGaltaRio5Database(sFileName) Then
            ChangeDatabase(DBLocation.offline, Trim(sFileName))
        Else
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error)
            Me.DI5_SelectionList.diprop_ClearSelectedItems = True
        End If
        Return bConnectDatabase
    End Function

    ''' <summary>Change the database for this application </summary>
    ''' <param name="eLocation">Offline or Online </param>
    ''' <param name="sDBName">Database name for the current application</param>
    ''' <remarks></remarks>
    Private Sub ChangeDatabase(ByVal eLocation As DBLocation, ByVal sDBName As String)
        ' Rebuilds the shared DRC selection from scratch. Values are reset, a fresh query set is
        ' created and the stored connection is dropped, both here and again at the end.
        With AppGeneral.goUserSelection_DRC
            Dim myDB As DI5_DB.DataBase

            .InitializeValues()
            .ResetData()
            AppGeneral.goDRC_queies = New DI5_DAQuery.Queries
            AppGeneral.goDBConnection_DRC = Nothing
            ' Only the offline (Access) location loads settings; for any other location the
            ' selection stays reset.
            If eLocation = DBLocation.offline Then
                myDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sDBName, "DB_PASSWORD_PLACEHOLDER", "", "")
                Dim dr As System.Data.DataRow
                Dim dv As System.Data.DataView
                ' Reads the first row returned by the DE_GetDatabase query. Its AvlDB_Prefix plus
                ' an underscore becomes DataPrefix, so a prefix X gives X_.
                dv = myDB.ExecuteDataset(AppGeneral.goDRC_queies.DE_GetDatabase).Tables(0).DefaultView
                dr = dv.Table.Rows(0)

                .DataPrefix = dr("AvlDB_Prefix").ToString & "_"
                .PageSize = 30
                .DbName = sDBName
                .SelectedDbName = Me.DI5_SelectionList.diprop_GetSelectedItems
                .DBSource = mFilePath
                .UserName = "admin"
                .ServerType = DI5_DB.DBServerType.MsAccess
                .Password = "DB_PASSWORD_PLACEHOLDER"

                ' The temporary connection is released once the settings are read.
                myDB.Dispose()
                myDB = Nothing

                ' The early return skips only the final clearing of goDBConnection_DRC, which was
                ' already cleared above.
                If Not CheckDatabaseAvailable() Then
                    Return
                End If
            End If

            AppGeneral.goDBConnection_DRC = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when a database name was both selected and set, and along the way it picks
    ''' DefaultLanguage. A missing selection, an empty DbName or any exception gives False; the
    ''' empty-name case gets it through the function's default return value.
    ''' </summary>
    Public Function CheckDatabaseAvailable() As Boolean
        With AppGeneral.goUserSelection_DRC
            Dim dv As System.Data.DataView
            Try
                If Not (.SelectedDbName Is Nothing) Then
                    If .DbName.Length > 0 Then 'This is because cancel gives '' as DbName, if we do not verify this it will execute wrong queries.
                        ' set the default language
                        dv = DE_Module.ExecuteMethod_DRC("GetLanguageName", False)
                        ' If the database has no language matching gsDBLngName, the language
                        ' flagged as default is used, if there is one; otherwise the app language
                        ' code is used. Apostrophes are doubled so the name is a valid Select
                        ' filter literal.
                        If Not dv.Table.Select("Language_Name = '" & Replace(DE_Module.gsDBLngName, "'", "''") & "'").Length > 0 Then
                            Dim dr As DataRow() = dv.Table.Select("Language_Default = true")
                            If dr.Length > 0 Then
                                .DefaultLanguage = "_" & dr(0)("Language_Code")
                            End If
                        Else
                            .DefaultLanguage = "_" & AppGeneral.gsAppLngCode
                        End If
                        Return True
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            Finally
                dv = Nothing
            End Try
        End With
    End Function
#End Region

End Class
