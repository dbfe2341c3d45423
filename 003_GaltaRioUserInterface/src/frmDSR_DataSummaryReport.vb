''' <summary>
''' Lets the user pick a folder, either from a recent-folders list or a folder browser, choose one
''' database file in it, and export a summary report of that file as a spreadsheet into the reports
''' folder. The constructor applies right-to-left layout once. Load sets up the toolbar. Every
''' Activated reloads captions, colours and the recent-folder list. Finish runs
''' createDataSummaryReport, which builds the file path from the combo text and the selected item,
''' and reads the table prefix and language code from that file through getAndSet_Prefix,
''' checkLngExists_Database and getDefaultLngCode. It then runs the report component, whose progress
''' events drive the shared status bar.
''' </summary>
Public Class frmDSR_DataSummaryReport

    ''' <summary>
    ''' Declared WithEvents so DI_ProcessAt reaches oDI5_Report_DI_ProcessAt; it holds a component
    ''' only while createDataSummaryReport runs and is cleared in that method's Finally.
    ''' </summary>
    Private WithEvents oDI5_Report As DI5_DB_SummaryReport.DI5_DB_SummaryReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent so the child controls already exist when their
        ' right-to-left flags are set from the global gbRTL.
        If gbRTL Then
            SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Pnl1.Mirrored = gbRTL
            SetRightToLeft(Pnl1)
            DI5_SelectionList.diprop_RTL = gbRTL
        End If
    End Sub

    Private Sub frmDSR_DataSummaryReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setToolBar()

        ' The navigation bar buttons at indexes 3 and 2 are disabled as soon as the form loads,
        ' before the user can click them.
        uc_DI5_NavigationBar1.diprop_EnableButton(3) = False
        uc_DI5_NavigationBar1.diprop_EnableButton(2) = False

    End Sub

    Private Sub frmDSR_DataSummaryReport_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor paint before the preference and list work runs; since
        ' Activated fires on every return to the form, this work repeats each time.
        System.Windows.Forms.Application.DoEvents()
        ApplyUserPreferences()
        ' Single selection is needed because the selected items are joined onto the folder path as
        ' one file name.
        DI5_SelectionList.diprop_MultiSelect = False

        DI5_SelectionList.diprop_gradColor_1 = GaltaRio.UserInterface.goGradColor_1
        DI5_SelectionList.diprop_gradColor_2 = GaltaRio.UserInterface.goGradColor_2
        DI5_SelectionList.diprop_gradColor_bg = GaltaRio.UserInterface.goGradColor_bg
        SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        GetMRU(MRU_KEY.MRU_DATABASES, cmbFile)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' GetNavigationForm looks up the form after this one, by name, in garrDSRForms, and the
        ' result is shown within the "DSR" group.
        Call FindAndDisplayThisAppForm("DSR", CType(GetNavigationForm(garrDSRForms, Me.Name, "NEXT"), String))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim iDialogResult As DI5_MessageBox.frmMessage.Msg_Buttons
        iDialogResult = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If iDialogResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            ' Closing removes whichever tab is selected in the main window, which is the tab
            ' hosting this form while its bar is being clicked.
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' The tab stays open when createDataSummaryReport returns False, which happens when no
        ' file is selected or no language code can be read.
        If createDataSummaryReport() Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        Call FindAndDisplayThisAppForm("DSR", sFormName)
    End Sub

    Public Sub ApplyUserPreferences()
        Dim oTootTip As System.Windows.Forms.ToolTip
        ApplyFont(Me)
        Dim oLanguageDoc As System.Xml.XmlDocument = GetLanguageFile("")
        Try
            oTootTip = New System.Windows.Forms.ToolTip()
            With oTootTip
                .SetToolTip(cmdFile, GetLngStringValue(oLanguageDoc, "BROWSE"))
            End With
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLanguageDoc, "DSR_STEP_1")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            ' Gives the navigation bar the same form list that Next and FormSelection_Changed
            ' navigate through.
            uc_DI5_NavigationBar1.diprop_SetForms = CType(garrDSRForms, Array)
            SetNavigationBarText(oLanguageDoc, uc_DI5_NavigationBar1)
            lblFile.Text = GetLngStringValue(oLanguageDoc, "SELECTFILE")

            cmdFile.Width = 25
            cmdFile.Height = 21

            lblFile.Font = New System.Drawing.Font(lblFile.Font.FontFamily, lblFile.Font.Size, System.Drawing.FontStyle.Bold)
            SetSelectionList(oLanguageDoc, DI5_SelectionList)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            oLanguageDoc = Nothing
        End Try
    End Sub

    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        ' An empty selection is ignored; an item that is not a valid database is cleared, so a
        ' later Finish shows Enter_FileName instead of opening it.
        If DI5_SelectionList.diprop_GetSelectedItems <> "" Then
            ' Folder and item are joined with "/" the same way here, in createDataSummaryReport
            ' and in getAndSet_Prefix.
            If Not IsGaltaRio5Database(cmbFile.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems) Then
                ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                DI5_SelectionList.diprop_ClearSelectedItems = True
            End If
        End If
    End Sub

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        Try
            ' Setting diprop_Address loads that folder into the selection list; an exception from
            ' a bad folder is caught below and shown as an invalid selection, and the folder is
            ' then not recorded.
            DI5_SelectionList.diprop_Address = cmbFile.Text
            SetMRU(MRU_KEY.MRU_DATABASES, cmbFile.Text, cmbFile, False)
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click
        ' Any open global source database is disposed before browsing, even if the dialog is then
        ' cancelled.
        If Not gDL_SrcDB Is Nothing Then
            gDL_SrcDB.Dispose()
        End If
        With FolderBrowserDialog1
            Dim diaresult As System.Windows.Forms.DialogResult = .ShowDialog()
            If diaresult = Windows.Forms.DialogResult.OK Then
                SetMRU(MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFile, True)
                Try
                    ' Reads cmbFile.Text rather than SelectedPath, relying on SetMRU having just
                    ' placed the chosen path into the combo.
                    DI5_SelectionList.diprop_Address = cmbFile.Text
                Catch ex As Exception
                    ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End Try
            End If
        End With
    End Sub

    Private Sub setToolBar()
        With DI5_ToolBar1
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True

            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.sep2, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.sep1, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnReport, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnSchedule, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.RefreshRecord_Button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.sep2, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.cmbFind, False)
            ' Called after every show and enable flag is set on the toolbar.
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    Private Sub oDI5_Report_DI_ProcessAt(ByVal iProcessAt As Integer) Handles oDI5_Report.DI_ProcessAt
        ' Updates are applied only while the bar is below 100, so after a value of 100 arrives,
        ' later events leave the bar unchanged.
        If goStatusBar.progressBar.Value < 100 Then
            goStatusBar.progressBar.Value = iProcessAt
        End If
    End Sub

    ''' <summary>
    ''' Returns False without running the report when nothing is selected or no language code is
    ''' found. Otherwise it returns True, including after a caught report error that has already
    ''' been shown.
    ''' </summary>
    Private Function createDataSummaryReport() As Boolean
        If DI5_SelectionList.diprop_GetSelectedItems <> "" Then
            Me.Cursor = Cursors.WaitCursor
            SetProgressbar(0, 100)
            ' The bar is reset to 0 so progress events from this run start from an empty bar.
            goStatusBar.progressBar.Value = 0

            Try
                Dim sPrefix As String
                oDI5_Report = New DI5_DB_SummaryReport.DI5_DB_SummaryReport()
                With oDI5_Report
                    Dim sfilename As Object

                    ' For example, folder C:\Data and item x.mdb give C:\Data/x.mdb.
                    sfilename = cmbFile.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems

                    .diprop_Database_Name = sfilename
                    .diprop_Database_User = "Admin"
                    .diprop_Database_Password = "<db-password>"

                    ' The application language is used when its indicator table exists in the
                    ' file; otherwise the file's default language is used, and either code gets a
                    ' leading underscore, so en becomes _en.
                    If checkLngExists_Database(sfilename) Then
                        .diprop_Database_Language_code = "_" & gsAppLngCode
                    Else
                        Dim sLngCode As String = getDefaultLngCode(sfilename)
                        If sLngCode.Length = 0 Then
                            ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
                            ' This early return still runs the Finally below, so the report field
                            ' is cleared.
                            Return False
                        Else
                            .diprop_Database_Language_code = "_" & sLngCode
                        End If
                    End If

                    ' Each call opens the file again; an empty prefix leaves
                    ' diprop_Database_Prefix unset, while ABC becomes ABC_.
                    sPrefix = getAndSet_Prefix()
                    If sPrefix.Length > 0 Then
                        .diprop_Database_Prefix = sPrefix & "_"
                    End If
                    .diprop_Database_type = DI5_DB_SummaryReport.DI5_DB_SummaryReport.DBType.SOURCE

                    .diprop_LanguageFile = gsFldrLanguages & gsAppLng & ".xml"
                    .diprop_FontName = gsAppFontName
                    .diprop_FontSize = giAppFontSize

                    ' Mid keeps at most the first 245 characters of the name before .xls is added,
                    ' so sales.mdb becomes DB_Summary_Report_sales.xls in gsFldrReports.
                    .diprop_FileDestination = gsFldrReports & _
                      Mid("DB_Summary_Report_" & IO.Path.GetFileNameWithoutExtension(sfilename), 1, 245) & ".xls"

                    Dim thisThread = System.Threading.Thread.CurrentThread
                    Dim currCi = thisThread.CurrentCulture
                    Try
                        ' The report runs under en-US culture so culture-dependent formatting
                        ' inside it does not follow the user's locale; Finally restores the
                        ' previous culture even if the report throws.
                        thisThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                        .dimet_GetSummaryReport(True)
                    Finally
                        thisThread.CurrentCulture = currCi
                    End Try
                End With
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                oDI5_Report = Nothing
                ' Blocks until finalizers already queued have run; it does not itself start a
                ' collection.
                GC.WaitForPendingFinalizers()
            End Try

            goStatusBar.progressBar.Visible = False
            Me.Cursor = Cursors.Default
            Return True
        Else
            ShowMsg(MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
    End Function


    ''' <summary>
    ''' Returns the Language_Code of the row flagged -1 in Language_Default, which is the value
    ''' Access uses for True; on any error the message is shown and an empty string is returned.
    ''' </summary>
    Private Function getDefaultLngCode(ByVal sfilename) As String
        Dim sPrefix As String = getAndSet_Prefix()
        Dim sLngCode As String = ""

        Dim oDB As DI5_DB.DataBase = Nothing
        Try
            oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sfilename, "<db-password>", "", "")
            ' With prefix ABC the query reads from ABC_Language.
            sLngCode = oDB.ExecuteScalar("SELECT Language_Code FROM " & sPrefix & "_Language where Language_Default=-1")
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If oDB IsNot Nothing Then
                oDB.Dispose()
            End If
        End Try
        Return sLngCode
    End Function

    ''' <summary>
    ''' Starts as True and becomes False when the count query returns Nothing or throws, for example
    ''' when a table such as ABC_Indicator_en does not exist.
    ''' </summary>
    Private Function checkLngExists_Database(ByVal sfilename As String) As Boolean
        Dim sPrefix As String = getAndSet_Prefix()

        Dim oDB As DI5_DB.DataBase = Nothing
        checkLngExists_Database = True
        Try
            oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sfilename, "<db-password>", "", "")
            If oDB.ExecuteScalar("SELECT count(*) FROM " & sPrefix & "_Indicator_" & gsAppLngCode & " WHERE 1=1") = Nothing Then
                checkLngExists_Database = False
            End If
        Catch ex As Exception
            checkLngExists_Database = False
        Finally
            If oDB IsNot Nothing Then
                oDB.Dispose()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Runs the Import_Prefix query on the selected file and returns the first cell of the first
    ''' row. It sets nothing on the form. Errors, including an empty result, are shown and yield an
    ''' empty string.
    ''' </summary>
    Private Function getAndSet_Prefix() As String
        'validate file
        Dim oDB As DI5_DB.DataBase = Nothing
        Dim sPrefix As String = ""
        Dim oQuery As New DI5_DAQuery.Queries
        Dim sSearch As String

        Try
            sSearch = oQuery.Import_Prefix()
            Dim sfile As String = cmbFile.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems
            oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sfile, "<db-password>", "", "")
            sPrefix = oDB.ExecuteDataset(sSearch).Tables(0).Rows(0).Item(0)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If oDB IsNot Nothing Then
                oDB.Dispose()
            End If
            oQuery = Nothing
        End Try
        Return sPrefix
    End Function


    ''' <summary>
    ''' Stores spath as mru1 under the mru_dsr_summaryreport_folders key of pref.xml and shifts
    ''' older entries down one slot, so the oldest of four is dropped.
    ''' </summary>
    Private Sub fillcomboPref(ByVal spath As String)
        Dim ikey As String = "mru_dsr_summaryreport_folders"
        Dim oINIRead As DI5_INIFile.DI5_IniFileReader = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")
        With oINIRead
            ' The loop runs downward so each value is copied before it is overwritten: mru4 takes
            ' mru3, then mru3 takes mru2, then mru2 takes mru1. In "mru" & ii - 1 the subtraction
            ' happens first, giving mru3 when ii is 4.
            For ii As Integer = 4 To 2 Step -1
                .SetIniValue(ikey, "mru" & ii, .GetIniValue(ikey, "mru" & ii - 1))
            Next
            .SetIniValue(ikey, "mru1", spath)
            .OutputFilename = gsAppPath & "/pref.xml"
            .Save()
        End With
        oINIRead = Nothing

    End Sub

End Class
