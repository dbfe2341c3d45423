' Holds the shared state and helpers for a five-step wizard: global paths, the open connection and
' query builder, the step forms, and the message, MRU and lookup routines. main allows only one
' running instance, reads another application's folder from the command line, resets a temp
' folder, builds the step forms through loadForms, and then runs the main form.
' findAndDisplayThisAppForm moves between steps but falls back to an earlier step while the XML
' path or database path is still empty. GetTimeperiodNID and GetSourceNid find or insert rows
' through gDBConnection and gQuery, so both must be set first; disposeConnection clears them
' together with the selected database path.
Imports DI5_ToolBar
Imports DI5_INIFile
Imports System.Windows.Forms
Imports DI5_SelectionList
Imports DI5_MessageBox
Imports System.Xml
Imports System.Data

Module AppGeneral
#Region "Local Variable Declarations"
    ''' <summary>
    ''' Win32 call that changes a window's show state without waiting for that window's thread to
    ''' respond; main uses it to bring an already running instance forward.
    ''' </summary>
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer
    'Number of forms to be loaded in the application
    Private Const Total_Forms As Integer = 4
    ''' <summary>
    ''' Preference file read from the folder held in gsDAAppPath when getAndFillMRU or SetMRU is
    ''' called with bUseExchangePrefFile False.
    ''' </summary>
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const APPLICATION_NAME As String = "DX App Import XML"
    Public Const DA_APP_SYS_FILE As String = "da.xml"
    Public gFrmMain As frmMain
    Public gDBConnection As Database
    Public gQuery As Query
    Public gbMdbToImport As Boolean
    ''' <summary>
    ''' Values match the Win32 show-window commands; names that share a value, such as SW_NORMAL and
    ''' SW_SHOWNORMAL, are aliases.
    ''' </summary>
    Public Enum ShowWindowConstants As Integer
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
    'Contains Path of the File that contains User Defined Preferences.
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"
    ' Contains Application Path
    Public gsAppPath As String = Application.StartupPath
    ' contains Temp Folder Path
    Public gsTempFldrPath As String = gsAppPath & "/temp"
    'Contains Temp Access Database Path
    Public gsTempDatabasePath As String = gsTempFldrPath & "/TempTable.mdb"
    ' Contains Database Path that is Selected by the User.
    Public gsSelectedDatabasePath As String = ""
    'Contains path of XML File that is selected by the User.
    Public gsXMLfilePath As String = ""
    ' Contains path of the the DevInfo Data Admin Application
    Public gsDAAppPath As String = ""
    ''' <summary>
    ''' Both flags start True, so the first check made against them sees a change.
    ''' </summary>
    Public gbXMLFileCollectionChanged As Boolean = True
    Public gbFileorDBChanged As Boolean = True
    'This Array holds the Form Key and Form names that gets loaded in the Appliaction
    Public sFormNameArray(Total_Forms, 1) As String
    'Array of Forms to display in the application
    Public oFrmArray(Total_Forms) As Form
    'Variable indicates the current form index among the set of forms in the Import XML, Template or DevInfo MDB.
    Private iCurrentFormIndex As Integer = 0
    ''' <summary>
    ''' Sorted collection shared across forms; nothing in this module reads or fills it.
    ''' </summary>
    Public gMappedAreas As SortedList
#End Region
#Region "Function main"
    ' Function Name : main
    ' Input(s)      : 
    ' Returns       : NONE
    ' Description   : Startup method will be called when Application Starts
    ' Multi language String used : N / A
    <STAThread()> Public Sub main()
        ' Only the text after "/a " is used, and it runs to the end of the command line, so any
        ' later arguments become part of the path.
        Dim sCommandLine As String
        Dim cDeliminator As Char = "*"
        ' Single-instance guard: another process with the same name gets its main window minimised
        ' and then restored, which brings it forward, and this instance quits before creating any
        ' form.
        If Diagnostics.Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Dim ArrayProc As Process() = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
            For Each oProc As Process In ArrayProc
                If oProc.Id <> Process.GetCurrentProcess.Id Then
                    ShowWindowAsync(oProc.MainWindowHandle, ShowWindowConstants.SW_SHOWMINIMIZED)
                    ShowWindowAsync(oProc.MainWindowHandle, ShowWindowConstants.SW_RESTORE)
                    Exit For
                End If
            Next
            Application.ExitThread()
            Application.Exit()
            Return
        End If
        ' Environment.CommandLine includes the executable path, so it is rarely blank. Example:
        ' "app.exe" /a C:\x\ becomes "app.exe" *C:\x\, and element 1 after the split is C:\x\,
        ' trimmed to C:\x. Without "/a " the split gives one element, index 1 throws, and the
        ' Catch leaves the path empty.
        sCommandLine = Environment.CommandLine
        If sCommandLine.Trim <> "" Then
            Try
                sCommandLine = sCommandLine.Replace("/a ", cDeliminator)

                gsDAAppPath = sCommandLine.Split(cDeliminator)(1)
                If Right(gsDAAppPath, 1) = "\" Or Right(gsDAAppPath, 1) = "/" Then
                    gsDAAppPath = Mid(gsDAAppPath, 1, gsDAAppPath.Length - 1)
                End If
            Catch ex As Exception
                gsDAAppPath = ""
            End Try
        End If

        ' The main form must exist before loadForms, because every step form is given it as
        ' MdiParent.
        gFrmMain = New frmMain

        Try
            ' An empty path falls back to a fixed default folder; a path that does not exist on
            ' disk is cleared, so the MRU routines later find no preference file and do nothing.
            If gsDAAppPath.Trim.Length = 0 Then gsDAAppPath = "C:\devinfo\DevInfo 5.0 Data Admin"
            If Not System.IO.Directory.Exists(gsDAAppPath) Then gsDAAppPath = ""
        Catch ex As Exception
            gsDAAppPath = ""
        End Try
        ' Empties the temp folder on each start. Only top-level files are deleted, so a subfolder
        ' or a locked file makes Directory.Delete fail; the empty Catch hides that, and
        ' CreateDirectory below does nothing when the folder still exists.
        If System.IO.Directory.Exists(gsTempFldrPath) Then
            Try
                Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(gsTempFldrPath)
                Dim fi As System.IO.FileInfo
                For Each fi In di.GetFiles
                    fi.Delete()
                Next
                System.IO.Directory.Delete(gsTempFldrPath)
            Catch ex As Exception
            End Try
        End If
        System.IO.Directory.CreateDirectory(gsTempFldrPath)

        loadForms()

        Application.Run(CType(gFrmMain, Form))
    End Sub
#End Region
#Region "Load Forms"
    ''' <summary>
    ''' Column 0 of sFormNameArray holds the key that findAndDisplayThisAppForm and
    ''' getNavigationForm match on, and column 1 holds the caption shown by the navigation bar. Row
    ''' order is step order, and oFrmArray uses the same indexes.
    ''' </summary>
    Public Sub loadForms()
        sFormNameArray(0, 0) = "Frm_DX_SelectXML"
        sFormNameArray(0, 1) = "Step 1 - Select XML"

        sFormNameArray(1, 0) = "Frm_DX_SelectTemplate"
        sFormNameArray(1, 1) = "Step 2 - Select Template"

        sFormNameArray(2, 0) = "Frm_DX_IUSMApping"
        sFormNameArray(2, 1) = "Step 3 - IUS Mapping"

        sFormNameArray(3, 0) = "Frm_DX_AreaMapping"
        sFormNameArray(3, 1) = "Step 4 - Area Mapping"

        sFormNameArray(4, 0) = "Frm_DX_Finish"
        sFormNameArray(4, 1) = "Step 5 - Process"

        Dim iLoop As Integer
        oFrmArray(0) = New Frm_DX_SelectXML
        oFrmArray(1) = New Frm_DX_SelectTemplate
        oFrmArray(2) = New Frm_DX_IUSMApping
        oFrmArray(3) = New Frm_DX_AreaMapping
        oFrmArray(4) = New Frm_DX_Finish

        'load each form 
        For iLoop = 0 To UBound(oFrmArray)
            ' Each step is a borderless MDI child that fills the main form, so showing one and
            ' calling BringToFront swaps the visible step.
            oFrmArray(iLoop).MdiParent = gFrmMain
            oFrmArray(iLoop).Dock = DockStyle.Fill
            oFrmArray(iLoop).FormBorderStyle = FormBorderStyle.None
        Next
    End Sub
    ''' <summary>
    ''' Walks the rows in order, setting sNextform on every pass, and stops one row after the
    ''' current form is found. Example: current "Frm_DX_IUSMApping" (row 2) gives next row 3 and
    ''' previous row 1. For the last row, "next" returns that same row. For the first row,
    ''' "previous" returns Nothing. If the name is not found, both results are the last row. The
    ''' comparison ignores case, but sOrder must be exactly "NEXT" to get the forward result.
    ''' </summary>
    Public Function getNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String
        Dim iLoop As Integer
        Dim bFoundCurrent As Boolean
        Dim sNextform As String, sPreviousFrm As String
        For iLoop = 0 To UBound(arrForms)
            sNextform = arrForms(iLoop, 0)
            If bFoundCurrent Then
                Exit For
            End If
            If arrForms(iLoop, 0).ToLower = sCurtFrmName.ToLower Then
                bFoundCurrent = True
            Else
                sPreviousFrm = arrForms(iLoop, 0)
            End If
        Next
        If sOrder = "NEXT" Then
            Return sNextform
        Else
            Return sPreviousFrm
        End If
    End Function
    ' Function Name : findAndDisplayThisAppForm
    ' Input(s)      : sFrmName: Form Name to display
    '                 oHideForm:Form Object that be hide
    ' Returns       : NONE
    ' Description   : This function will display the given form
    ' Multi language String used : N / A
    Public Sub findAndDisplayThisAppForm(ByVal sFrmName As String, ByVal oHideForm As Object)
        'If current index is greater than zero then check weather any form is loaded before it or not
        Dim iOldFrmIndex As Integer = iCurrentFormIndex
        ' Requested names are matched case-sensitively against the keys in loadForms. An unknown
        ' name leaves the index unchanged, so the current step is shown again.
        Select Case sFrmName
            Case "Frm_DX_SelectXML"
                iCurrentFormIndex = 0
            Case "Frm_DX_SelectTemplate"
                ' Checks run in order, XML first and then database, and each failed check shows
                ' its own message. Example: asking for step 4 with an XML file chosen but no
                ' database shows "Select database or template" and lands on step 2 (index 1).
                If Not validateFilePath(True) Then
                    iCurrentFormIndex = 0
                Else
                    iCurrentFormIndex = 1
                End If
            Case "Frm_DX_IUSMApping"
                If Not validateFilePath(True) Then
                    iCurrentFormIndex = 0
                ElseIf Not validateFilePath(False) Then
                    iCurrentFormIndex = 1
                Else
                    iCurrentFormIndex = 2
                End If
            Case "Frm_DX_AreaMapping"
                If Not validateFilePath(True) Then
                    iCurrentFormIndex = 0
                ElseIf Not validateFilePath(False) Then
                    iCurrentFormIndex = 1
                Else
                    iCurrentFormIndex = 3
                End If
            Case "Frm_DX_Finish"
                If Not validateFilePath(True) Then
                    iCurrentFormIndex = 0
                ElseIf Not validateFilePath(False) Then
                    iCurrentFormIndex = 1
                Else
                    iCurrentFormIndex = 4
                End If
        End Select
        oFrmArray(iCurrentFormIndex).Show()
        oFrmArray(iCurrentFormIndex).BringToFront()
    End Sub
    ''' <summary>
    ''' Hands the whole key and caption table to the navigation bar, so loadForms must run first or
    ''' the bar receives empty entries.
    ''' </summary>
    Public Sub makeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)
        obj.diprop_SetForms = sFormNameArray

    End Sub
    ''' <summary>
    ''' Returns True unless the checked global path is empty, in which case the user is told which
    ''' selection is missing. disposeConnection clears gsSelectedDatabasePath, so after it runs the
    ''' database check fails again.
    ''' </summary>
    Private Function validateFilePath(ByVal bXML As Boolean) As Boolean
        validateFilePath = True
        If bXML Then
            If gsXMLfilePath.Length = 0 Then
                showMsg(geMessageStrings.Select_XML, , frmMessage.Msg_ButtonType.OK)
                Return False
            End If
        Else
            If gsSelectedDatabasePath.Length = 0 Then
                showMsg(geMessageStrings.Select_Database, , frmMessage.Msg_ButtonType.OK)
                Return False
            End If
        End If
    End Function
#End Region
#Region "Disable All ToolBar button"
    ''' <summary>
    ''' Sets toolbar style, disables each listed button, and reloads the buttons last so the enable
    ''' states take effect in the rebuilt bar.
    ''' </summary>
    Public Sub disableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.tlbBack, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DIFix_Next_Record, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.ttbCancel, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DIFix_Undo, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.ENdtPicker, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.ENPrintLanguage, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Button_Help, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.BTN_IMPORTDB, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.ENImportPDA, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
#End Region
#Region "Apply Column Sort on list view"
    Public Sub ApplyColumnSort(ByVal lvwTemp As ListView, ByVal iColNum As Integer)

        Dim iSortOrder As Integer

        With lvwTemp
            ' Each click toggles the order; a list whose Sorting is None or Descending becomes
            ' Ascending.
            If (.Sorting = SortOrder.Ascending) Then
                .Sorting = SortOrder.Descending
                iSortOrder = 4
            Else
                .Sorting = SortOrder.Ascending
                iSortOrder = 3
            End If

            ' A new sorter is attached on every call so it carries the current column and
            ' direction, and Sort then reorders the items with it.
            .ListViewItemSorter = New ColumnSorter(.Sorting, iColNum)

            .Sort()
        End With
    End Sub
#End Region
#Region " Set Selection List Captions and Layout "
    ''' <summary>
    ''' Captions are set before SetListsLayout so the layout is computed with the final button and
    ''' list texts.
    ''' </summary>
    Public Sub setSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        With oUC_DI5SelectionList
            '**** Set UC Captions 
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, "Available")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, "Selected")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, "Files")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, "Remove All")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, "Remove Highlighted")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, "Select All")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, "Select Highlighted")

            .SetListsLayout()
        End With
    End Sub
#End Region
#Region "Exit Form"
    ''' <summary>
    ''' Returns True when the application is closing. If the user declines the exit prompt, nothing
    ''' is assigned, so the function returns the default False.
    ''' </summary>
    Public Function removeForms(Optional ByVal bAskToSave As Boolean = True) As Boolean

        If Not bAskToSave Then
            gFrmMain.Cursor = Cursors.WaitCursor


            ' The connection is released before Application.Exit so the database is not left open.
            disposeConnection()
            Application.Exit()
            Return True
        ElseIf showMsg(geMessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question) = frmMessage.Msg_Buttons.Yes Then
            gFrmMain.Cursor = Cursors.WaitCursor


            disposeConnection()
            Application.Exit()
            Return True
        End If
    End Function
#End Region
    ''' <summary>
    ''' Resets the connection, query builder and selected database path together, so later step
    ''' navigation treats the database as not yet chosen. Calling it with no open connection does
    ''' nothing.
    ''' </summary>
    Public Sub disposeConnection()
        If gDBConnection IsNot Nothing Then
            gDBConnection.Dispose()
            gDBConnection = Nothing
            gQuery = Nothing
            gsSelectedDatabasePath = ""
        End If
    End Sub
#Region "GetTimeperiodNID"
    ''' <summary>
    ''' Returns the time period id as text, or "" when the time period is blank or any step fails.
    ''' Without sKey it reads DATA_VALUE from the row whose Key is TIMEPERIOD. With sKey it reads
    ''' the TIMEPERIOD column of that key's row.
    ''' </summary>
    Public Function GetTimeperiodNID(ByRef dtbData As DataTable, Optional ByVal sKey As String = "") As String
        Dim dtbTemp As DataTable
        Dim sCurrentTimePeriod As String
        Dim sTimeperiodNid As String = ""
        sCurrentTimePeriod = ""
        Try
            If sKey.Length = 0 Then
                'Check for TimePeriod based on data/key ...
                sCurrentTimePeriod = dtbData.Select("Key = 'TIMEPERIOD'")(0)("DATA_VALUE").ToString
            Else
                'Check for TimePeriod based on AREA ID ...
                sCurrentTimePeriod = dtbData.Select("Key = '" & sKey & "'")(0)("TIMEPERIOD").ToString
            End If
            ' ToString turns a DBNull cell into an empty string, so the trimmed length test is
            ' what catches missing values.
            If IsDBNull(sCurrentTimePeriod) OrElse sCurrentTimePeriod.Trim.Length = 0 Then
                'Nothing to add ...
                Return sTimeperiodNid
            End If

            'Get existing Nid of the TimePeriod from MDB...
            dtbTemp = gDBConnection.ExecuteDataset(gQuery.GetTimePeriod(sCurrentTimePeriod, Query.eIDType.NAMEs)).Tables(0)
            If (dtbTemp.Rows.Count > 0) Then
                sTimeperiodNid = dtbTemp.Rows(0)(0).ToString
            Else
                ' Insert-then-read: @@IDENTITY returns the last identity value generated on this
                ' connection, so the insert and the scalar query must run on the same
                ' gDBConnection with no other insert between them.
                gDBConnection.executeNonQuery(gQuery.DB_InsertUpdate_Time(Query.eQueryType.Insert, sCurrentTimePeriod, ""))
                sTimeperiodNid = gDBConnection.ExecuteScalar("SELECT @@IDENTITY").ToString
            End If
            dtbTemp.Dispose()
            dtbTemp = Nothing
        Catch errExc As Exception
            showErrorMessage(errExc)
        End Try
        Return sTimeperiodNid
    End Function
#End Region
#Region "GetSourceNid"
    ''' <summary>
    ''' Returns the source id, or 0 when the source text is blank or an error occurs. If the source
    ''' is missing, it first makes sure a parent row exists and then inserts the source under that
    ''' parent's id.
    ''' </summary>
    Public Function GetSourceNid(ByRef dtbData As DataTable, Optional ByVal sKey As String = "") As Integer
        Dim dtbTemp As DataTable
        Dim sCurrentSource As String
        Dim sSubsrcCurrSource() As String
        Dim iSourceNid As Integer = 0
        Try
            'Checking for key based row having key value as SRC_PUBLISHER 
            If sKey.Length = 0 Then
                ' As in GetTimeperiodNID, no matching row throws inside the Try, the error is
                ' shown, and the result is 0.
                sCurrentSource = dtbData.Select("key = 'SRC_PUBLISHER'")(0)("DATA_VALUE").ToString
            Else
                sCurrentSource = dtbData.Select("key = '" & sKey & "'")(0)("SOURCE").ToString
            End If
            If IsDBNull(sCurrentSource) Or sCurrentSource.Trim.Length = 0 Then
                Return 0
            End If
            ' Single quotes are doubled so the name can sit inside a SQL literal; later inserts
            ' store this doubled-quote form too.
            sCurrentSource = removeQuotes(sCurrentSource)
            dtbTemp = gDBConnection.ExecuteDataset(gQuery.DB_SelectSource(sCurrentSource, False)).Tables(0)
            If (dtbTemp.Rows.Count > 0) Then
                'Global Source added while importing MDB.
                iSourceNid = dtbTemp.Rows(0)("IC_Nid")
            Else
                'Enter the Global Source even if not checked for this case.
                Dim sGlblSourceNid As String
                ' Parent name comes from the text before the first underscore. Example:
                ' "ABC_Survey" gives parent "ABC", and "ABC_Survey" is inserted as its child. For
                ' "A_B_C" only parts 0 and 1 are passed when creating the parent, while the child
                ' keeps the full name.
                sSubsrcCurrSource = sCurrentSource.Split("_")
                If sSubsrcCurrSource.Length >= 2 Then
                    Dim dtbGlblSource As DataTable
                    dtbGlblSource = gDBConnection.ExecuteDataset(gQuery.DB_SelectSource(sSubsrcCurrSource(0), True)).Tables(0)
                    If dtbGlblSource.Rows.Count > 0 Then
                        sGlblSourceNid = dtbGlblSource.Rows(0)(0)
                        ' If Global source is not present
                    Else
                        'adding Global source
                        gDBConnection.executeNonQuery(gQuery.DB_AddSource(Query.eQueryType.Insert, sSubsrcCurrSource(0), sSubsrcCurrSource(1), "", getGUID.ToUpper(), 0, -1))
                        sGlblSourceNid = gDBConnection.ExecuteScalar("SELECT @@IDENTITY")
                    End If
                    'Now adding subsource
                    gDBConnection.executeNonQuery(gQuery.DB_AddSource(Query.eQueryType.Insert, sSubsrcCurrSource(0), sCurrentSource, "", getGUID.ToUpper(), CInt(sGlblSourceNid), -1))
                    iSourceNid = gDBConnection.ExecuteScalar("SELECT @@IDENTITY")
                    dtbGlblSource.Dispose()
                    dtbGlblSource = Nothing
                Else
                    Dim dtbGlblSource As DataTable
                    ' Names without an underscore are grouped under a parent named "Global".
                    ' Example: "Survey" is stored as child "Global_Survey".
                    dtbGlblSource = gDBConnection.ExecuteDataset(gQuery.DB_SelectSource("Global", True)).Tables(0)
                    If dtbGlblSource.Rows.Count > 0 Then
                        sGlblSourceNid = dtbGlblSource.Rows(0)(0)
                        ' If Global source is not present
                    Else
                        'adding Global source
                        gDBConnection.executeNonQuery(gQuery.DB_AddSource(Query.eQueryType.Insert, "Global", "", "", getGUID.ToUpper(), 0, -1))
                        sGlblSourceNid = gDBConnection.ExecuteScalar("SELECT @@IDENTITY")
                    End If
                    'Now adding subsource
                    gDBConnection.executeNonQuery(gQuery.DB_AddSource(Query.eQueryType.Insert, "Global", "Global_" & sCurrentSource, "", getGUID.ToUpper(), CInt(sGlblSourceNid), -1))
                    iSourceNid = gDBConnection.ExecuteScalar("SELECT @@IDENTITY")
                    dtbGlblSource.Dispose()
                    dtbGlblSource = Nothing
                End If

            End If

            dtbTemp.Dispose()
            dtbTemp = Nothing
        Catch errExc As Exception
            showErrorMessage(errExc)
        End Try
        Return iSourceNid
    End Function
#End Region
#Region "Get GUID"
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Name          : getGUID
    ' Inputs        :
    ' Outputs       : GUID
    ' Description   : Returns Unique GUID
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function getGUID() As String
        ' Returns a new random GUID in hyphenated, lowercase hex form; callers that need uppercase
        ' convert it themselves.
        Return System.Guid.NewGuid.ToString
    End Function
#End Region
#Region "remove Quotes"
    Public Function removeQuotes(ByVal sItem As String) As String
        ' Doubles each single quote for use inside a SQL string literal, e.g. it's becomes it''s.
        ' Null input throws.
        removeQuotes = sItem.Replace("'", "''")
    End Function
#End Region
#Region "Remove Regional Thousand Seperator"
    Public Function removeRegionalThousandSeperator(ByVal sDataValue As String) As String
        ' Separators are removed only when IsNumeric accepts the text under the current culture.
        ' Example: with "," as the group separator, "1,234" becomes "1234"; "abc" is returned
        ' unchanged.
        If IsNumeric(sDataValue) Then
            removeRegionalThousandSeperator = sDataValue.Replace(Application.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
        Else
            removeRegionalThousandSeperator = sDataValue
        End If
    End Function
#End Region
#Region "Show Error Message"
    Public Sub showErrorMessage(ByVal ex As Exception)
        ' Passes bLngBased False so the exception text is shown instead of a fixed phrase.
        showMsg(AppGeneral.geMessageStrings.APPLICATION_ERROR, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, False, ex)
    End Sub
#End Region
#Region "ShowMsg"
    ''' <summary>
    ''' Builds the text, shows the modal message box, disposes it, and returns the button that was
    ''' pressed. For APPLICATION_ERROR, ex must be supplied because its Source, Message and
    ''' StackTrace make up the text; only that case adds the EMAIL button and the error flag.
    ''' </summary>
    Public Function showMsg(ByVal eMessageString As geMessageStrings, Optional ByVal eIconType As frmMessage.Msg_IconType = frmMessage.Msg_IconType.Error, Optional ByVal eButtonType As frmMessage.Msg_ButtonType = frmMessage.Msg_ButtonType.YesNo, Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As frmMessage.Msg_Buttons
        Dim frmMsgBox As New frmMessage
        Dim bError As Boolean = False
        Dim sMailButtoncaption As String = ""
        With frmMsgBox
            .StartPosition = FormStartPosition.CenterScreen
            .Text = APPLICATION_NAME
            Dim sMessageToShow As String
            If Not bLngBased Or eMessageString = geMessageStrings.APPLICATION_ERROR Then
                If eMessageString = geMessageStrings.APPLICATION_ERROR Then
                    sMessageToShow = ex.Source & Chr(13) & ex.Message & Chr(13) & ex.StackTrace
                    bError = True
                    sMailButtoncaption = "EMAIL"
                Else
                    ' Not language based: CStr gives the member's underlying number, e.g. "12" for
                    ' Select_Language, rather than a phrase.
                    sMessageToShow = CStr(eMessageString)
                End If
            Else
                Dim sMessage As String = ""
                ' Only six members have a phrase here; any other member shows an empty message.
                Select Case eMessageString
                    Case geMessageStrings.Enter_FileName
                        sMessage = "Enter file name"
                    Case geMessageStrings.Confirm_to_exit
                        sMessage = "Confirm to exit"
                    Case geMessageStrings.Entry_cannot_be_blank
                        sMessage = "Entry cannot be blank"
                    Case geMessageStrings.Select_Database
                        sMessage = "Select database or template"
                    Case geMessageStrings.Invalid_file_format
                        sMessage = "Invaild file Format"
                    Case geMessageStrings.Select_XML
                        sMessage = "Select XML File"
                End Select
                sMessageToShow = sMessage
            End If
            ' Uses the main form's font name, with its size rounded to an integer, so gFrmMain
            ' must already exist.
            showMsg = .dimet_ShowMessageBox(sMessageToShow, eIconType, eButtonType, gFrmMain.Font.Name, _
                                            CInt(gFrmMain.Font.Size), FontStyle.Regular, bLngBased, "", "", "", "", "", "", "", _
                                            sMailButtoncaption, "", bError)
            .Dispose()
        End With
    End Function
#End Region
#Region "CheckfileisSelected"
    ''' <summary>
    ''' Returns False and prompts when nothing is in the selected list; callers should stop on
    ''' False.
    ''' </summary>
    Public Function IsFileSelected(ByRef DI5_SelectionList As DI5_SelectionList.DI5_SelectionList) As Boolean
        If DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Then
            showMsg(geMessageStrings.Enter_FileName, , frmMessage.Msg_ButtonType.OK)
            Return False
        Else
            Return True
        End If
    End Function
#End Region
#Region "MRU"
#Region "Enum"
    ''' <summary>
    ''' findMRUString maps each value to a section name in the preference file.
    ''' </summary>
    Public Enum MRU_KEY As Integer
        MRU_DATABASES = 0
        MRU_TEMPLATES = 1
        MRU_SPREADSHEETS = 2
        MRU_DI4_DATABASES = 3
        MRU_LANGUAGE = 4
        MRU_REPORTS = 5
        MRU_XML = 6
    End Enum
#End Region
#Region "Find MRU String"
    ''' <summary>
    ''' Note that MRU_XML maps to the "mru_pda_import" section. A value with no case returns "",
    ''' which then names an empty section.
    ''' </summary>
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        Dim sMRUKeyName As String = ""

        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                sMRUKeyName = "mru_databases"
            Case MRU_KEY.MRU_DI4_DATABASES
                sMRUKeyName = "mru_di4_databases"
            Case MRU_KEY.MRU_LANGUAGE
                sMRUKeyName = "mru_language"
            Case MRU_KEY.MRU_REPORTS
                sMRUKeyName = "mru_reports"
            Case MRU_KEY.MRU_SPREADSHEETS
                sMRUKeyName = "mru_spreadsheets"
            Case MRU_KEY.MRU_TEMPLATES
                sMRUKeyName = "mru_templates"
            Case MRU_KEY.MRU_XML
                sMRUKeyName = "mru_pda_import"
        End Select
        Return sMRUKeyName
    End Function
#End Region
#Region "Getting and Filling mru"
    ' bUseExchangePrefFile : 
    '                   - True: Gets the MRU value from DX_Pref.xml file
    '                   - False: Gets the MRU value from Pref.xml file 
    Public Sub getAndFillMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)
        ' Fills the combo with up to four remembered paths, mru1 first, so the most recent one
        ' becomes the combo text. If the preference file is missing, it returns early and the
        ' combo is not cleared.
        Dim iLoop As Integer
        Dim sMruName As String = findMRUString(eMruKey)
        Dim oIniReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFilePath As String = ""
        If Not bUseExchangePrefFile Then
            sPrefFilePath = gsDAAppPath & "/" + DA_APP_PREF_FILE
        Else
            sPrefFilePath = gsAppPath & "/bin/" + DX_APP_PREF_File
        End If
        If Not System.IO.File.Exists(sPrefFilePath) Then
            Exit Sub
        End If

        oIniReader = New DI5_INIFile.DI5_IniFileReader(sPrefFilePath)
        oCtrl.Items.Clear()
        With oIniReader
            Try
                For iLoop = 1 To 4
                    If .GetIniValue(sMruName, "mru" & iLoop).Length > 0 Then
                        ' An entry is kept only if Directory.Exists reports it as an existing
                        ' folder. Otherwise the entry is blanked and the file saved straight away,
                        ' so stale paths are removed for good.
                        If System.IO.Directory.Exists(.GetIniValue(sMruName, "mru" & iLoop)) Then
                            oCtrl.Items.Add(.GetIniValue(sMruName, "mru" & iLoop))
                        Else
                            .SetIniValue(sMruName, "mru" & iLoop, "")
                            .OutputFilename = sPrefFilePath
                            .Save()
                        End If

                    End If
                Next
            Catch
            End Try
        End With
        oIniReader = Nothing
        If (oCtrl.Items.Count > 0) Then
            oCtrl.Text = oCtrl.Items(0).ToString
        End If
    End Sub
#End Region
#Region "setting MRU"
    ' bUseExchangePrefFile : 
    '                   - True: Sets the MRU value in DX_Pref.xml file
    '                   - False: Sets the MRU value in Pref.xml file 
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)
        ' Records sPath as most recent within four slots, matching existing entries without regard
        ' to case.
        Dim bFound As Boolean
        Dim iLoop As Integer
        Dim sMruName As String = findMRUString(eMruKey)
        bFound = False
        Dim oIniReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFilePath As String = ""
        If Not bUseExchangePrefFile Then
            sPrefFilePath = gsDAAppPath & "/" + DA_APP_PREF_FILE
        Else
            sPrefFilePath = gsAppPath & "/bin/" + DX_APP_PREF_File
        End If
        If Not System.IO.File.Exists(sPrefFilePath) Then
            Exit Sub
        End If
        oIniReader = New DI5_INIFile.DI5_IniFileReader(sPrefFilePath)

        With oIniReader
            Try
                For iLoop = 1 To 4
                    If .GetIniValue(sMruName, "mru" & iLoop).Length > 0 AndAlso .GetIniValue(sMruName, "mru" & iLoop).ToUpper = sPath.ToUpper Then
                        bFound = True
                        Exit For
                    End If
                Next
            Catch
            End Try

            Try
                If Not bFound Then
                    ' New path: slots shift down and the old mru4 is dropped. Example: [A,B,C,D]
                    ' adding E gives [E,A,B,C].
                    For iLoop = 4 To 2 Step -1
                        .SetIniValue(sMruName, "mru" & iLoop, .GetIniValue(sMruName, "mru" & iLoop - 1))
                    Next
                    .SetIniValue(sMruName, "mru1", sPath)
                Else
                    ' Known path: it is swapped with mru1, not moved to the front. Example:
                    ' [A,B,C,D] setting C gives [C,B,A,D]. The caller's casing of sPath is what
                    ' gets stored.
                    For iLoop = 1 To 4
                        If .GetIniValue(sMruName, "mru" & iLoop).Length > 0 AndAlso .GetIniValue(sMruName, "mru" & iLoop).ToUpper = sPath.ToUpper Then
                            Dim sTemp As String 'sTemp is backup variable
                            sTemp = .GetIniValue(sMruName, "mru1")
                            .SetIniValue(sMruName, "mru1", sPath)
                            .SetIniValue(sMruName, "mru" & iLoop, sTemp)
                            Exit For
                        End If
                    Next
                End If
                .OutputFilename = sPrefFilePath
                ' Saved before the combo is refilled, because getAndFillMRU reads the file again
                ' from disk.
                .Save()
                'setting values
                If bSetvalue Then
                    getAndFillMRU(eMruKey, oCtrl, bUseExchangePrefFile)
                End If
            Catch
            End Try
        End With
        oIniReader = Nothing
    End Sub
#End Region
#End Region
#Region "Messages"
    ''' <summary>
    ''' APPLICATION_ERROR is -1 and the other members count up from 0 in order. showMsg depends on
    ''' these values when it prints a member's number.
    ''' </summary>
    Public Enum geMessageStrings
        APPLICATION_ERROR = -1
        Confirm_to_exit
        Confirm_to_delete
        Entry_already_exists
        Invalid_file_format
        Select_Database
        Connection_Failed
        Connection_Success
        Enter_FileName
        Entry_cannot_be_blank
        Invalid_Value
        Overwrite
        SaveFile
        Select_Language
        Invalid_File_Selection
        Invalid_Selections
        Select_XML
    End Enum

#End Region

End Module
