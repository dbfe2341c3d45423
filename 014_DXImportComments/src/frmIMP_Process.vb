' Ends the import wizard: it lists the source files that were imported, and on Finish it saves the
' target database, writes an HTML import log and exits. Results from earlier steps reach it only
' through shared globals in AppGeneral. These are the target connection and query builder, the
' mode flags gbExcelorMDB and gbXmlFile, the source path lists joined by {[~]}, and the
' skipped-item strings. Finish must run in this order: delete any existing file at the chosen
' path, CreateLog, DropTable, register the database name, dispose the connection, then compact.
' The log reads tables that DropTable later removes. The Activated handler rebuilds captions,
' toolbar and the file list each time the form gains focus.
#Region " Imports "

Imports GaltaRio.Lib.DI_LibRTL
Imports DI5_MessageBox.frmMessage
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.text
Imports DI5_DAQuery


#End Region

Public Class frmIMP_Process
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    ''' <summary>
    ''' InitializeComponent must run first, because the mirroring below is set on lstFile and the
    ''' toolbar, navigation and caption bars, which exist only after that call. Every one reads the
    ''' same gbRTL flag, so the whole form flips direction together.
    ''' </summary>
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Mirrored = AppGeneral.gbRTL

        'Support for Right to left
        lstFile.Mirrored = AppGeneral.gbRTL
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL

    End Sub

    ' Dataset and Datatable contain the information of duplicate records

    Private DSet_DuplicateRec As New DataSet

    ''' <summary>
    ''' Finish passes this table to CreateLog outside database mode. In database mode CreateLog
    ''' reads every table in DSet_DuplicateRec instead.
    ''' </summary>
    Private DTable_DuplicateRec As New DataTable


#Region " Form  And  Items events  "

    ''' <summary>
    ''' Runs on every activation, not only the first, so texts, toolbar state and the file list are
    ''' rebuilt from the current globals each time. All toolbar buttons are disabled first, and
    ''' setToolBarButtons then enables the ones this step allows.
    ''' </summary>
    Private Sub frmIMP_Process_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Call ApplyUserPreferences()

        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' Set Toolbar property and Enable buttons
        Call setToolBarButtons(DI5_ToolBar1)
        Me.Refresh()

        ' SetListData, reached through ApplyUserPreferences, switches to the wait cursor and does
        ' not restore it, so the cursor is reset here.
        Me.Cursor = Cursors.Default

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Location 10 is the only button location handled. It saves a copy of the import mapping XML
    ''' to a chosen path, overwriting any existing file of that name. A copy failure is shown to the
    ''' user rather than thrown.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation
            Case 10
                Dim sfdSaveAs As New SaveFileDialog
                sfdSaveAs.Filter = "XML Files(*.xml)|*.xml"

                If sfdSaveAs.ShowDialog = DialogResult.OK Then
                    Try
                        File.Copy(AppGeneral.gsIMPMappingFile, sfdSaveAs.FileName, True)
                    Catch ex As Exception
                        AppGeneral.ShowErrorMessage(ex)
                    End Try
                End If
        End Select
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

        Try

            ' The initial folder comes from GetDefaultFolders for the DATABASE kind, with the
            ' dialog's current folder passed as the second argument.
            AppGeneral.goFrmMain.savetplFile.InitialDirectory = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, AppGeneral.goFrmMain.savetplFile.InitialDirectory)
            AppGeneral.goFrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
            ' Suggests the import file's name up to its first dot; for example "survey.final.xls"
            ' gives "survey".
            AppGeneral.goFrmMain.savetplFile.FileName = Split(AppGeneral.gsIMP_Filename, ".")(0)
            AppGeneral.goFrmMain.savetplFile.DefaultExt = ".mdb"

            If AppGeneral.goFrmMain.savetplFile.ShowDialog() = DialogResult.OK Then
                Dim sDatabase As String
                Try
                    ' Attributes such as read-only are cleared before deletion, since File.Delete
                    ' fails on a read-only file. If deletion still fails, for example because the
                    ' file is open elsewhere, the user is warned and Finish returns without
                    ' exiting.
                    If File.Exists(AppGeneral.goFrmMain.savetplFile.FileName) = True Then
                        File.SetAttributes(AppGeneral.goFrmMain.savetplFile.FileName, FileAttributes.Normal)
                        File.Delete(AppGeneral.goFrmMain.savetplFile.FileName)
                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    AppGeneral.ShowMsg(AppGeneral.MessageStrings.File_In_Use, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
                    Exit Sub
                End Try

                ' To refresh the screen irrespective of form  resizing condition  
                Me.Refresh()

                ' Stops without touching the target when no file name came back.
                If AppGeneral.goFrmMain.savetplFile.FileName = "" Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor

                ' To create the Import Log
                If AppGeneral.gbExcelorMDB = True Then
                    ' In database mode CreateLog gets Nothing and reads duplicates from
                    ' DSet_DuplicateRec. The log is written before DropTable because its queries
                    ' use keys such as IND, UNIT, AREA and IUS that DropTable then removes.
                    Call CreateLog(AppGeneral.goFrmMain.savetplFile.FileName, Nothing)
                Else
                    Call CreateLog(AppGeneral.goFrmMain.savetplFile.FileName, DTable_DuplicateRec)
                End If


                ' To drop the unwanted and empty tables
                Call DropTable()

                ' To add template filename into db_available_databases table
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.SPT_Insert_newDBName(Path.GetFileName(AppGeneral.goFrmMain.savetplFile.FileName)))
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Select * From DB_Available_Databases")

                ' To store the path from which database is save   
                sDatabase = AppGeneral.goFrmMain.savetplFile.FileName

                ' The connection is disposed before the garbage collection helper and the
                ' compaction call, so no connection from this form still has the database file
                ' open while it is compacted.
                AppGeneral.goIMP_ConnectionTarget.Dispose()

                ' closing back the access file  

                Call AppGeneral2.GarbageCollector()

                ' to Compact the DataBase
                AppGeneral2.CompactDataBase(AppGeneral.gsTemp_Path, sDatabase)

                Me.Cursor = Cursors.Default
            End If
            ' Reached both after a completed save and when the save dialog is cancelled. Only the
            ' file-in-use path, the empty-name path and a caught exception return without exiting.
            Application.Exit()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)

            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Next and Previous ask GetNavigationForm for the neighbour of this form's Name in
    ''' ArrayFormsName and show it. The selection handler below jumps straight to the chosen form
    ''' name.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        ' Only a Yes answer releases resources through CancelApplication; No leaves the wizard on
        ' this step.
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, Msg_IconType.Error, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Yes Then

            ' To release the resources if user click cancel button
            AppGeneral.CancelApplication()
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm(sFormName)

    End Sub

#End Region

#Region " Public Methods  "

    ''' <summary>
    ''' Loads the language XML and fills the caption, list column, toolbar and navigation texts from
    ''' its keys. It enables Finish and passes the form sequence that the navigation handlers use.
    ''' It ends by calling SetListData, so every call also reloads lstFile.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim xnlLang As Xml.XmlDocument
        'Set Application Font in the controls of the form 
        Call AppGeneral2.ApplyFont(Me)

        xnlLang = AppGeneral2.GetLanguageFile()

        ' To set the string from Resouce_English file
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xnlLang, "IMP_STEP_8")
        lstFile.Columns(0).Text = AppGeneral2.GetLngStringValue(xnlLang, "IMPORT")

        ' Set Toolbar Text
        AppGeneral.SetToolBarText(xnlLang, DI5_ToolBar1)

        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.ArrayFormsName

        ' Set Navigationbar Text
        AppGeneral.SetNavigationBarText(xnlLang, uc_DI5_NavigationBar1)

        col_location.Text = AppGeneral2.GetLngStringValue(xnlLang, "File")

        xnlLang = Nothing

        ' Append items in  the listBox 
        Call SetListData()

    End Sub

    ''' <summary>
    ''' Configures the large DI5-style toolbar and enables the Save button on top of the
    ''' all-disabled state set in the Activated handler. The load call must stay after the property
    ''' settings.
    ''' </summary>
    Sub setToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, True)

            ' Reflect the Property changes at run Time
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' Drops the working tables one statement at a time, each by key through the target query
    ''' builder. IUSUM is dropped only outside database mode, so in database mode it stays in the
    ''' saved file.
    ''' </summary>
    Private Sub DropTable()

        'To drop the empty tables
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("IND"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("UNIT"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("SUB"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("AREA"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("IUS"))

        'Dropping unmatched Tables

        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("INDUM"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("UNITUM"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("SUBUM"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("AREAUM"))

        If AppGeneral.gbExcelorMDB = False Then
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("IUSUM"))
        End If


        ' Dropping Data Table
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("DATA"))

        ' Dropping FN Table
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("FN"))

        ' Dropping Time table
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("TIME"))

        ' Dropping Source Table
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("SOURCE"))

    End Sub

    ''' <summary>
    ''' Writes the HTML import report for the target database path sDatabase. The mode comes from
    ''' the flags: gbExcelorMDB gives Database, else gbXmlFile gives XML, else Spreadsheet. The mode
    ''' sets the file prefix, the header labels, the source of duplicate rows and the flag passed to
    ''' the IUS-skipped query. dT_DuplicateRec is read only outside database mode, and rows are
    ''' written only when it is not Nothing.
    ''' </summary>
    Private Sub CreateLog(ByVal sDatabase As String, ByVal dT_DuplicateRec As DataTable)

        Dim iCounter As Integer, iTotalcount As Integer, iLoopCTR As Integer

        Dim sCompareVal As String = ""
        Dim sColor As String
        Dim sLogFileName As String = String.Empty

        'Directory to store files
        If Directory.Exists(AppGeneral.gsFldrDefSpreadsheets) Then
            sLogFileName = AppGeneral.gsFldrDefSpreadsheets
        ElseIf Directory.Exists("C:\DevInfo") Then
            sLogFileName = "C:\DevInfo\"
        End If

        Dim strProcessed() As String, strspread() As String, strExcelFiles() As String

        ' Set  log file name 
        Dim sHTMLFileName As String

        Dim sModule As String = ""
        If AppGeneral.gbExcelorMDB Then
            sModule = "Database"
            ' The name carries the long date and the time, with colons replaced by dots because
            ' Windows file names cannot contain colons; a time part of 10:05:07 becomes 10.05.07.
            ' The time is the second space-separated piece of the current date-time text.
            sHTMLFileName = sLogFileName & "Log_ImportDB -" & Date.Today.ToLongDateString & "-" & Replace(Date.Now.ToString.Split(" ")(1), ":", ".") & ".html"
        ElseIf AppGeneral.gbXmlFile Then
            sModule = "XML"
            sHTMLFileName = sLogFileName & "Log_ImportXML -" & Date.Today.ToLongDateString & "-" & Replace(Date.Now.ToString.Split(" ")(1), ":", ".") & ".html"
        Else
            sModule = "Spreadsheet"
            sHTMLFileName = sLogFileName & "Log_Import -" & Date.Today.ToLongDateString & "-" & Replace(Date.Now.ToString.Split(" ")(1), ":", ".") & ".html"
        End If


        ' Reinitialize the counter value  in order to begin from 0 
        ' This counter maintain row count value
        iCounter = 0
        ' Make sure that file does not exist before opening the file


        If File.Exists(sHTMLFileName) Then
            ' A log already saved under the same name, within the same second, is removed before
            ' the writer opens.
            File.Delete(sHTMLFileName)
        End If

        'Define the Font string
        sColor = "<font style=""FONT-FAMILY:" & AppGeneral.gsAppFontName & ">"

        'Open Stream
        Dim sw As StreamWriter = New StreamWriter(sHTMLFileName, False, Encoding.UTF8)
        ' The writer is opened before Try, so Finally closes it whenever writing starts. A failure
        ' while writing is shown to the user and leaves a partial log on disk.
        Try

        ' Direction of Text is Right to left if true else Left to Right
        Dim sDirection As String = "ltr"
        If AppGeneral.gbRTL Then sDirection = "rtl"
        sw.Write("<HTML dir='" & sDirection & "'><HEAD><TITLE> Log </TITLE></BR>")
        sw.Write("<Font face='Arial'>")
        'Write to file

        sw.Write("<a name='Top'></a>")
        sw.Write("<H1>Database Administration Log </H1></Head><BR>")

        sw.Write("<Body><B>Module</B> : Import " & sModule & " <br>")
        sw.Write("<B>Destination Database</B> : " & sDatabase & "<br>")

        ' Adds the results of the same count query called with True and with False; for example,
        ' 120 and 30 give 150. Spreadsheet mode adds the total to the global giIMP_Log_Data, XML
        ' mode overwrites it, and database mode leaves it unchanged.
        iTotalcount = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.GetIMP_Log_DataValues(True))

        iTotalcount += AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.GetIMP_Log_DataValues(False))

        sCompareVal = ""

        ' Sorting puts files from the same folder next to each other, so the loop writes a folder
        ' only when it differs from the previous one. For example, C:\a\x.xls, C:\a\y.xls and
        ' C:\b\z.xls write C:\a and then C:\b.
        strExcelFiles = Split(AppGeneral.gsExcelfilePath, "{[~]}")

        System.Array.Sort(strExcelFiles)
        If sModule.ToLower = "spreadsheet" Then

            sw.Write("<B>Spreadsheet Folder</B> :")

            ' Write the folders of the selected Spreadsheets


            For iCounter = 0 To strExcelFiles.Length - 1
                If sCompareVal.Length = 0 Then
                    sCompareVal = Path.GetDirectoryName(strExcelFiles(iCounter))
                    sw.Write(sCompareVal & "<br>")
                ElseIf sCompareVal <> Path.GetDirectoryName(strExcelFiles(iCounter)) Then
                    sCompareVal = Path.GetDirectoryName(strExcelFiles(iCounter))
                    sw.Write(sCompareVal & "<br>")
                End If
            Next iCounter

            AppGeneral.giIMP_Log_Data += iTotalcount

        Else
            ' In the other modes each source path is listed in full instead of by folder.
            sw.Write("<B>Source Database</B> : ")


            For iCounter = 0 To strExcelFiles.Length - 1
                sw.Write(strExcelFiles(iCounter) & "<br>")
            Next iCounter

            If sModule.ToLower = "xml" Then
                AppGeneral.giIMP_Log_Data = iTotalcount
            End If
        End If


        sw.Write("<B>Date</B> : " & Date.Today() & "<br>")

        ' The start time is cut from the stored start text the same way the end time is cut from
        ' the current date-time: the second space-separated piece.
        sw.Write("<B>Start Time</B> : " & AppGeneral.gsIMP_StartTime.Split(" ")(1) & "<BR>")

        sw.Write("<B>End Time</B> : " & Date.Now().ToString.Split(" ")(1) & "<BR>")

        ' Only the label changes, depending on whether an existing database rather than a template
        ' was chosen; both branches print gsIMP_Path.
        If AppGeneral.gbIMP_SelectedDatabase = False Then
            sw.Write("<B>Template</B> :" & AppGeneral.gsIMP_Path & " <BR>")
        Else
            sw.Write("<B>Database</B> :" & AppGeneral.gsIMP_Path & " <BR>")
        End If

        sw.Write("<Table width=20% Border=0 Cellspacing=0 Cellpadding=0>")

        ' Arguments 0, 1 and 2 select the Time, Source and Data counts for this small summary
        ' table.
        sw.Write("<tr><td>Time</td><td>" & AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.IMP_Log_GetTimeSourceCount(0)) & "</td></tr>")

        sw.Write("<tr><td>Source</td><td>" & AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.IMP_Log_GetTimeSourceCount(1)) & "</td></tr>")

        sw.Write("<tr><td>Data</td><td>" & AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.IMP_Log_GetTimeSourceCount(2)) & "</td></tr></Table>")

        ' These links point to anchors written further down; Top is the anchor at the start of the
        ' report.
        sw.Write("<h3><a href=#IUS_Log>Indicator-Unit-Subpop and Area Log</a><br>")
        sw.Write("<a href=#Gen_Log>General Log</a><br>")
        sw.Write("<a href=#IUSSkipped>Indicator-Unit-Subpop Skipped</a><br>")
        sw.Write("<a href=#Spr_Log>Spreadsheets</a><br></h3><hr>")

        ' Write Unmatched indicators Name

        sw.Write("<br><h3><a name='IUS_Log'></a>Indicator-Unit-Subpop and Area Log</h3>")

        sw.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")

        sw.Write("<tr><td><b>Unmatched Indicators</b></td><td><a href=#Top>Back to Top</a></td></tr>")
        sw.Write("<tr><td bgcolor=E0E0E0 ><b>" & sModule & " Indicator</b></td><td bgcolor=E0E0E0><b>Template Indicator</b></td></tr>")


        ' Each unmatched block reads the first table returned for its key with False (IND, UNIT,
        ' SG, then AREA) and prints the source name beside the MMapTO column. An empty result
        ' leaves only the block headers.
        With AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("IND", False)).Tables(0)

            If .Rows.Count > 0 Then
                For iCounter = 0 To (.Rows.Count - 1)


                    sw.Write("<tr><td>" & .Rows(iCounter).Item("Indicator_Name") & "</td><td>" & _
                             .Rows(iCounter).Item("MMapTO") & "</td></tr>")


                Next
            End If

        End With

        sw.Write("</Table>")


        ' This portion  unmatched Units information  
        sw.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")

        sw.Write("<br><tr><td><b>Unmatched Units</b></td><td><a href=#Top>Back to Top</a></td></tr>")
        sw.Write("<tr><td bgcolor=E0E0E0 ><b>" & sModule & " Units</b></td><td bgcolor=E0E0E0><b>Template Units</b></td></tr>")


        With AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("UNIT", False)).Tables(0)


            If .Rows.Count > 0 Then
                For iCounter = 0 To (.Rows.Count - 1)

                    sw.Write("<tr><td>" & .Rows(iCounter).Item("Unit_Name") & "</td><td> " & _
                                                .Rows(iCounter).Item("MMapto") & "</td></tr>")


                Next
            End If

        End With

        sw.Write("</table>")

        sw.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")

        sw.Write("<br><tr><td><b>Unmatched Subpop</b></td><td><a href=#Top>Back to Top</A></td></tr>")
        sw.Write("<tr><td bgcolor=E0E0E0 ><b>" & sModule & " Subpops</b></td><td bgcolor=E0E0E0><b>Template Subpops</b></td></tr>")

        ' This portion is to print unmatched Subpopulation information
        With AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("SG", False)).Tables(0)


            If .Rows.Count > 0 Then
                For iCounter = 0 To (.Rows.Count - 1)

                    sw.Write("<tr><td>" & .Rows(iCounter).Item("Subgroup_Val") & "</td><td> " & _
                             .Rows(iCounter).Item("MMapto") & "</td></tr>")


                Next
            End If

        End With

        sw.Write("</Table><br>")


        'unmatched Area
        sw.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")

        sw.Write("<tr><td><b>Unmatched Area</b></td><td><a href=#Top>Back to Top</A></td></tr>")
        sw.Write("<tr><td bgcolor=E0E0E0 ><b>" & sModule & " Areas</b></td><td bgcolor=E0E0E0><b>Template Areas</b></td></tr>")

        With AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("AREA", False)).Tables(0)


            If .Rows.Count > 0 Then
                For iCounter = 0 To (.Rows.Count - 1)

                    sw.Write("<tr><td>" & .Rows(iCounter).Item("Area_Name") & "</td><td> " & _
                             .Rows(iCounter).Item("MMapto") & "</td></tr>")
                Next
            End If

        End With

        sw.Write("</Table><br><hr>")

        sw.Write("<h3><a name='Gen_Log'>General Log</h3>")

        ' This portion is to write duplicate records
        sw.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")

        sw.Write("<tr><td><b>Duplicate Records</b><br><br></td></tr>")
        sw.Write("<tr><td bgcolor=E0E0E0><b>Indicator</b></td><td bgcolor=E0E0E0><b>Unit</b></td><td bgcolor=E0E0E0><b>Subpop</b></td>" & _
              "<td bgcolor=E0E0E0><b>Time</b></td><td bgcolor=E0E0E0><b>AreaID</b></td><td bgcolor=E0E0E0><b>Source</b></td></tr><tr><td>&nbsp</td></tr>")

        ' Database Import
        If AppGeneral.gbExcelorMDB = True Then

            Dim dTable As DataTable

            ' Database mode prints duplicates from every table in DSet_DuplicateRec, using the
            ' same six columns as the spreadsheet branch.
            For iLoopCTR = 0 To DSet_DuplicateRec.Tables.Count - 1


                dTable = DSet_DuplicateRec.Tables(iLoopCTR)

                If dTable.Rows.Count > 0 Then

                    For iCounter = 0 To (dTable.Rows.Count - 1)
                        sw.Write("<tr><td>" & dTable.Rows(iCounter).Item("Indicator_Name") & "</td><td> " & _
                                                     dTable.Rows(iCounter).Item("Unit_Name") & "</td><td>" & _
                                                     dTable.Rows(iCounter).Item("Subgroup_Val") & "</td><td>" & _
                                                     dTable.Rows(iCounter).Item("TimePeriod") & " </td><td>" & _
                                                     dTable.Rows(iCounter).Item("Area_ID") & "</td><td>" & _
                                                     dTable.Rows(iCounter).Item("IC_Name") & "</td></tr>")

                    Next

                End If
                dTable = Nothing
            Next

            sw.Write("</Table><br><hr>")
        Else
            ' Spreadsheet Import

            If dT_DuplicateRec IsNot Nothing Then
                With dT_DuplicateRec
                    If .Rows.Count > 0 Then
                        For iCounter = 0 To (.Rows.Count - 1)
                            sw.Write("<tr><td>" & dT_DuplicateRec.Rows(iCounter).Item("Indicator_Name") & "</td><td> " & _
                                                     dT_DuplicateRec.Rows(iCounter).Item("Unit_Name") & "</td><td>" & _
                                                     dT_DuplicateRec.Rows(iCounter).Item("Subgroup_Val") & "</td><td>" & _
                                                     dT_DuplicateRec.Rows(iCounter).Item("TimePeriod") & " </td><td>" & _
                                                     dT_DuplicateRec.Rows(iCounter).Item("Area_ID") & "</td><td>" & _
                                                     dT_DuplicateRec.Rows(iCounter).Item("IC_Name") & "</td></tr>")

                        Next

                    End If
                End With


                sw.Write("</Table><br><hr>")

            End If
        End If


        ' This portion is to write Skipped Indicator_Unit_Subpop
        sw.Write("<h3><a name='IUSSkipped'></a>Indicator-Unit-Subpop Skipped</h3><br>")
        sw.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0><tr><td bgcolor=E0E0E0><b>Indicator</b></td><td bgcolor=E0E0E0><b>Unit</b></td>" & _
                              "<td bgcolor=E0E0E0><b>Subpop</b></td><td bgcolor=E0E0E0><b>FileName</b></td></tr><tr><td><b>&nbsp</b></td></tr>")


        ' Database Import
        If AppGeneral.gbExcelorMDB = True Then
            ' To write Indicator_Unit_Subpop Skipped
            Dim dTableIUSSKIP As DataTable
            ' The IUS-skipped query takes True in database mode and False otherwise. Both results
            ' are read through the same MIndName, MUnitName, MSGName and SrcDBName columns.
            dTableIUSSKIP = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("IUS", True)).Tables(0)

            If dTableIUSSKIP.Rows.Count > 0 Then
                For iCounter = 0 To (dTableIUSSKIP.Rows.Count - 1)
                    sw.Write("<tr><td>" & dTableIUSSKIP.Rows(iCounter).Item("MIndName") & "</td><td> " & _
                                                 dTableIUSSKIP.Rows(iCounter).Item("MUnitName") & "</td><td> " & _
                                                 dTableIUSSKIP.Rows(iCounter).Item("MSGName") & "</td><td>" & _
                                                 dTableIUSSKIP.Rows(iCounter).Item("SrcDBName") & "</td></tr>")
                Next
            End If

            dTableIUSSKIP = Nothing
        Else
            ' Spreadsheet Import

            Dim dTableIUSSKIP As DataTable

            ' To write Indicator_Unit_Subpop Skipped
            dTableIUSSKIP = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("IUS", False)).Tables(0)

            If dTableIUSSKIP.Rows.Count > 0 Then
                For iCounter = 0 To (dTableIUSSKIP.Rows.Count - 1)
                    sw.Write("<tr><td>" & dTableIUSSKIP.Rows(iCounter).Item("MIndName") & "</td><td> " & _
                                         dTableIUSSKIP.Rows(iCounter).Item("MUnitName") & "</td><td> " & _
                                         dTableIUSSKIP.Rows(iCounter).Item("MSGName") & "</td><td>" & _
                                         dTableIUSSKIP.Rows(iCounter).Item("SrcDBName") & "</td></tr>")

                Next
            End If

            dTableIUSSKIP = Nothing
        End If
        sw.Write("</Table><br>")

        ' Entries are split on {{*}}, and each entry's fields are split on {{~}}. A length of 1
        ' means no separator, so the section is skipped. The loop ignores the last piece, which is
        ' empty when every entry ends with {{*}}. For example, "C:\s\a.xls{{~}}3{{*}}" gives one
        ' item, "a.xls [$B$13]".
        strProcessed = Split(AppGeneral.gsAreaskiped, "{{*}}")

        If strProcessed.Length <> 1 Then
            sw.Write("<hr><h3> Area Skipped </h3><ol>")

            For iCounter = 0 To strProcessed.Length - 2
                strspread = Split(strProcessed(iCounter), "{{~}}")

                ' Only the file name is shown. The second field plus 10 becomes the row of an
                ' absolute column-B reference, and a non-numeric field makes CInt throw into the
                ' outer Catch.
                sw.Write("<li>" & System.IO.Path.GetFileName(strspread(0)) & "  [$B$" & CStr(CInt(strspread(1)) + 10) & "]")
            Next

            sw.Write("</ol>")
        End If

        ' Same format, with a third field, the area ID, printed after the cell reference.
        strProcessed = Split(AppGeneral.gsAreaNotfound, "{{*}}")

        If strProcessed.Length <> 1 Then

            sw.Write("<hr><h3> AreaID not found </h3><ol>")

            For iCounter = 0 To strProcessed.Length - 2
                strspread = Split(strProcessed(iCounter), "{{~}}")

                sw.Write("<li>" & System.IO.Path.GetFileName(strspread(0)) & "  [$B$" & CStr(CInt(strspread(1)) + 10) & "] Area ID [" & strspread(2) & "]. Not found in Template")

            Next

            sw.Write("</ol>")

        End If

        ' The Subgroup, Time, Source and Data sections repeat this pattern with columns E, A, F
        ' and D.
        strProcessed = Split(AppGeneral.gsSubskiped, "{{*}}")

        If strProcessed.Length <> 1 Then
            sw.Write("<hr><h3> Subgroup Skipped </h3><ol>")

            For iCounter = 0 To strProcessed.Length - 2
                strspread = Split(strProcessed(iCounter), "{{~}}")

                sw.Write("<li>" & System.IO.Path.GetFileName(strspread(0)) & "  [$E$" & CStr(CInt(strspread(1)) + 10) & "]")

            Next

            sw.Write("</ol>")

        End If

        strProcessed = Split(AppGeneral.gsTimeskiped, "{{*}}")

        If strProcessed.Length <> 1 Then
            sw.Write("<hr><h3> Time Skipped </h3><ol>")

            For iCounter = 0 To strProcessed.Length - 2
                strspread = Split(strProcessed(iCounter), "{{~}}")

                sw.Write("<li>" & System.IO.Path.GetFileName(strspread(0)) & "  [$A$" & CStr(CInt(strspread(1)) + 10) & "]")

            Next

            sw.Write("</ol>")

        End If

        strProcessed = Split(AppGeneral.gsSourceskiped, "{{*}}")

        If strProcessed.Length <> 1 Then
            sw.Write("<hr><h3> Source Skipped </h3><ol>")

            For iCounter = 0 To strProcessed.Length - 2
                strspread = Split(strProcessed(iCounter), "{{~}}")

                sw.Write("<li>" & System.IO.Path.GetFileName(strspread(0)) & "  [$F$" & CStr(CInt(strspread(1)) + 10) & "]")
            Next

            sw.Write("</ol>")

        End If

        strProcessed = Split(AppGeneral.gsDatakiped, "{{*}}")
        If strProcessed.Length <> 1 Then
            sw.Write("<hr><h3> Data Skipped </h3><ol>")
            For iCounter = 0 To strProcessed.Length - 2
                strspread = Split(strProcessed(iCounter), "{{~}}")
                sw.Write("<li>" & System.IO.Path.GetFileName(strspread(0)) & "  [$D$" & CStr(CInt(strspread(1)) + 10) & "]")

            Next
            sw.Write("</ol><hr>")
        End If

        ' gsExcelfilenames, split on the same {[~]} separator, supplies the processed list, which
        ' is written in stored order, unlike the sorted folder list above.
        strExcelFiles = Split(AppGeneral.gsExcelfilenames, "{[~]}")
        sw.Write("<h3><a name='Spr_Log'></a>" & sModule & " Processed</h3><ol>")

        For iCounter = 0 To strExcelFiles.Length - 1
            sw.Write("<Li>" & strExcelFiles(iCounter) & "<br>")
        Next
        sw.Write("</ol></Body></HTML>")

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            sw.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Fills lstFile with one entry per path in gsExcelfilePath. For each entry it resets the
    ''' progress bar to 0 of 100 and replaces the global source Queries instance, so
    ''' goIMP_QueriesSource is a fresh object afterwards. The wait cursor is left on for the caller
    ''' to reset.
    ''' </summary>
    Private Sub SetListData()

        Dim I As Integer
        Dim strTmp() As String, sIndName As String, sdummy As String, stmpName As String, sTable As String, sIndID As String

        sTable = "UT_"
        sdummy = ""
        stmpName = ""

        sIndID = String.Empty
        strTmp = Split(AppGeneral.gsExcelfilePath, "{[~]}")

        sIndName = strTmp(I)

        Me.Cursor = Cursors.WaitCursor

        ' clear the data and property of the listbox
        lstFile.Items.Clear()

        For I = 0 To strTmp.Length - 1


            AppGeneral.SetProgressbar(0, 100)

            If Not AppGeneral.goIMP_QueriesSource Is Nothing Then
                AppGeneral.goIMP_QueriesSource = Nothing
            End If


            ' Create a new instance of Queries Class
            AppGeneral.goIMP_QueriesSource = New Queries()

            sIndName = strTmp(I)

            lstFile.Items.Add((sIndName))

            lstFile.Refresh()

        Next


    End Sub

#End Region

#Region " Shared Variables "

    ''' <summary>
    ''' Indicator starts at 1, so Unit and Subgroup_val take 2 and 3.
    ''' </summary>
    Enum meQueryType
        Indicator = 1
        Unit
        Subgroup_val

    End Enum
#End Region
End Class
