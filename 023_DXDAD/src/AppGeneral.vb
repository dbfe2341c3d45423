Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
Imports DI5_ToolBar
Imports GaltaRio.Lib.DI5SystemFile
Imports GaltaRio.Lib.DI5Registration
Imports GaltaRio.Lib.DI5IO
Imports GaltaRio.Lib.DI_LibSpreadsheet
Imports GaltaRio.Lib.DI_LibDIGlobals
Imports System.Xml
Imports System.Xml.XPath
Imports DI5_SelectionList
Imports DI5_MessageBox
Imports DI5_INIFile
Imports System.Data
Imports System.Data.Odbc
Imports System.Runtime.InteropServices


Module AppGeneral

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

    ' The source database file (step 2); the area dialog reads it as AppGeneral.gsMainDatabaseFile.
    Public gsMainDatabaseFile As String = ""

    Public Enum mElementType
        ''' <summary>
        ''' Members after AREA count up by one, so OTHERS is 9.
        ''' </summary>
        NONE = -1
        AREA = 0
        INDICATOR
        SOURCE
        UNIT
        SUBGROUP
        TIMEPERIOD
        SEX
        LOCATION
        AGE
        OTHERS
    End Enum

    <DllImport("User32.dll")> _
    Public Function ShowWindowAsync(ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer
    End Function

    <STAThread()> _
    Sub main()

        Dim arrProcess() As Diagnostics.Process
        Dim handle As IntPtr
        ' When another process with the same name is running, its main window is minimized, then
        ' restored, and this instance exits before any form is built. ShowWindowAsync only posts
        ' the request to that window.
        If Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            arrProcess = Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)
            For Each oProc As Diagnostics.Process In arrProcess
                If oProc.Id <> System.Diagnostics.Process.GetCurrentProcess.Id Then
                    handle = oProc.MainWindowHandle
                    Exit For
                End If
            Next
            ShowWindowAsync(handle, ShowWindowConstants.SW_SHOWMINIMIZED)
            ShowWindowAsync(handle, ShowWindowConstants.SW_RESTORE)
            System.Windows.Forms.Application.ExitThread()
            System.Windows.Forms.Application.Exit()
            Exit Sub
        End If

        Dim sCommandLineValue As String
        Dim chDelim As Char

        sCommandLineValue = Environment.CommandLine
        chDelim = "*"

        ' goFrmMain must exist before LoadForms, which attaches every step form to it. Its
        ' ForeColor is only the default until preferences are read.
        goFrmMain = New frmMain()

        goGlobalColor = goFrmMain.ForeColor

        'to start with the bookmark form is loaded In this startup procedure
        'Load the forms here , refer to the comments of LoadForms Function for
        'more details
        LoadForms()

        If sCommandLineValue.Trim() <> "" Then
            Try
                ' The path follows "/a ". Example: app.exe /a C:\Data\ splits on "*" into "app.exe
                ' " and "C:\Data\". The trailing separator is trimmed to C:\Data so file names can
                ' be appended with "\". Without "/a " there is no second piece, the index throws
                ' and the path is cleared.
                sCommandLineValue = sCommandLineValue.Replace("/a ", chDelim)
                gsDAAppPath = sCommandLineValue.Split(chDelim)(1)
                If Right(gsDAAppPath, 1) = "\" Or Right(gsDAAppPath, 1) = "/" Then
                    gsDAAppPath = Mid(gsDAAppPath, 1, gsDAAppPath.Length - 1)
                End If
            Catch ex As Exception
                gsDAAppPath = ""
            End Try
        End If

        Try
            If gsDAAppPath.Trim().Length = 0 Then
                gsDAAppPath = "C:\DevInfo\DevInfo 5.0 Data Admin"
            End If

            If System.IO.Directory.Exists(gsDAAppPath) = True Then
                ' LoadSystemFile runs first and clears gsDAAppPath itself when da.xml is missing.
                LoadSystemFile()
                LoadPrefrences()
            Else
                gsDAAppPath = ""
            End If
        Catch ex As Exception
            gsDAAppPath = ""
        End Try

        If Not Directory.Exists(gsAppPath + "/bin") Then
            Directory.CreateDirectory(Application.StartupPath + "/bin")
        End If
        Try
            If Not (Directory.Exists(gsTempFldrPath)) Then
                Directory.CreateDirectory(gsTempFldrPath)
            End If
        Catch ex As Exception

        End Try
        ' Blocks until the main form closes.
        Application.Run(goFrmMain)

    End Sub

    Sub disableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.OPEN_FOLDER, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.EXTRACT, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.EDITSELECTED, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DELETESELECTED, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Export_button, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' Row i of sSPSFormsArray (form name, step caption) pairs with oFormsArray(i) and with the
    ''' index set in FindAndDisplayThisAppForm, so adding a step means changing all three. goFrmMain
    ''' must already exist, because each form becomes its MDI child.
    ''' </summary>
    Private Sub LoadForms()

        'initialize the array of Forms for the navigation toolbar As well As the form navigated from
        'the combo box

        sSPSFormsArray(0, 0) = "frmSelectDAD"
        sSPSFormsArray(0, 1) = "Step 1 - Select File"

        sSPSFormsArray(1, 0) = "frmSelectTemplate"
        sSPSFormsArray(1, 1) = "Step 2 - Select Database"

        sSPSFormsArray(2, 0) = "frmDefault"
        sSPSFormsArray(2, 1) = "Step 3 - Options"

        'initialize the forms
        oFormsArray(0) = New frmSelectDAD()
        oFormsArray(1) = New frmSelectTemplate()
        oFormsArray(2) = New frmDefault()

        'set the Mdi parent of the forms
        Dim i As Integer
        For i = 0 To UBound(oFormsArray)
            oFormsArray(i).MdiParent = goFrmMain
            ' Docked to fill with no border, so each step covers the main window's client area.
            oFormsArray(i).Dock = DockStyle.Fill
            oFormsArray(i).FormBorderStyle = FormBorderStyle.None

        Next

    End Sub

    Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String

        Dim iCnt As Integer
        Dim bFound As Boolean
        Dim sNextForm, sPrevForm As String
        ' sNextForm is taken before the found check, so the loop stops one row after the match and
        ' sNextForm holds the next name. Example with A,B,C and current B: "NEXT" gives C,
        ' anything else gives A. With current C, "NEXT" returns C itself. With current A, the
        ' previous name is Nothing. Names compare without regard to case, but sOrder must be
        ' exactly "NEXT".
        For iCnt = 0 To UBound(arrForms) 'for each form do the following
            sNextForm = arrForms(iCnt, 0)
            If bFound = True Then Exit For
            If arrForms(iCnt, 0).ToLower = sCurtFrmName.ToLower Then
                bFound = True 'When we find the current form name
            Else
                sPrevForm = arrForms(iCnt, 0)
            End If
        Next iCnt
        If sOrder = "NEXT" Then
            Return sNextForm 'return the next form name
        Else
            Return sPrevForm 'return the form name before this current form
        End If
    End Function

#Region "form navigation"

    ''' <summary>
    ''' An unknown name leaves iCurrentFormIndex as it was, so the current step is shown again.
    ''' </summary>
    Function FindAndDisplayThisAppForm(ByVal sFrmName As String, ByVal oHideForm As Object) As Boolean

        'the current form to be displayed is found and displayed
        'The value in iCurrentFormIndex is changed to the value
        'corresponding to its index this is done so that the form is loaded

        'for the application searchStep is not required since this does not jump to any
        'specific form.

        'find the index of the form to be displayed and set it as the current form index
        Select Case sFrmName
            Case "frmSelectDAD"
                iCurrentFormIndex = 0
            Case "frmSelectTemplate"
                iCurrentFormIndex = 1
            Case "frmDefault"
                iCurrentFormIndex = 2
            Case Else
        End Select

        'show and bring to front the form
        oFormsArray(iCurrentFormIndex).Show()
        oFormsArray(iCurrentFormIndex).BringToFront()

    End Function

#End Region

    Sub LoadSystemFile()
        'load the system file and register empty the global variables if the files are not available 
        If Not File.Exists(gsDAAppPath + "/da.xml") Then
            gsDAAppPath = ""
            Exit Sub
        End If
        ' The ISO folder, ISO file and registry paths are joined to gsDAAppPath, but the data and
        ' template folders are kept exactly as read.
        With (New DI5_IniFileReader(gsDAAppPath + "/da.xml"))
            gsISOFldrpath = gsDAAppPath + "/" + .GetIniValue("locations", "templates")
            gsCountryISOCode_Filename = gsISOFldrpath + "/" + .GetIniValue("locations", "iso_code_filename")
            gsRegPath = gsDAAppPath + "/" + .GetIniValue("locations", "registry") + "/" + .GetIniValue("locations", "registry_filename")
            gsDataFldrpath = .GetIniValue("locations", "def_data_folder")
            gsTemplateFldrpath = .GetIniValue("locations", "templates")
        End With
    End Sub

    Sub LoadPrefrences()
        'load the preferences file and use black as the global color if the file is not available
        If Not File.Exists(gsDAAppPath + "/pref.xml") Then
            goGlobalColor = Color.Black
            Exit Sub
        End If
        With (New DI5_IniFileReader(gsDAAppPath + "/pref.xml"))
            goGlobalColor = ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))
        End With

    End Sub

    Sub ClearObjects(Optional ByVal bAskToSave As Boolean = True)
        ' With bAskToSave False the application exits at once; otherwise it exits only on Yes.
        If Not bAskToSave Then
            goFrmMain.Cursor = Cursors.WaitCursor
            Application.Exit()
        Else
            If ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True) = frmMessage.Msg_Buttons.Yes Then
                goFrmMain.Cursor = Cursors.WaitCursor
                Application.Exit()
            End If
        End If

    End Sub

    'this function gets all the records of the user's choice from the database specified
    Function getRecords(ByVal sFilename As String, ByVal sTablePrefix As String, ByVal sLngCode As String, Optional ByVal meElementType As mElementType = mElementType.NONE, Optional ByVal bForSubgroup As Boolean = False, Optional ByVal sGID As String = "", Optional ByVal sSearchString As String = "%") As DataTable
        Dim sConstring As String
        sConstring = "Driver=Microsoft Access Driver (*.mdb);Dbq=" + sFilename + ";Uid=Admin;Pwd=YOUR_DB_PASSWORD;"
        'this condition is applicable for subgroup ( i.e - subgroup_nid is required when bFroSubgroup is true )
        If bForSubgroup = False Then
            Select Case meElementType
                Case mElementType.NONE
                Case Else
                    Return getTable(getSqlString_Elements(sTablePrefix, sLngCode, meElementType, sSearchString), sConstring)
            End Select
        Else
            Return getTable(getSubgroupSqlString(sTablePrefix, sLngCode, sGID), sConstring)
        End If
    End Function

    'this function runs the sql statement and returns the required table
    'this is a common function which makes the round trip to database.
    Function getTable(ByVal sqlString As String, ByVal sConstring As String) As DataTable
        Dim dsRecords As New System.Data.DataSet
        Try
            ' Fill opens and closes the connection itself.
            Dim objDataAdapter As New OdbcDataAdapter(sqlString, New OdbcConnection(sConstring))
            objDataAdapter.Fill(dsRecords)
            objDataAdapter.Dispose()
        Catch ex As Exception
            ShowErrorMessage(ex)
            Return New DataTable()
        End Try

        ' A copy is returned, so the table is detached from the local DataSet.
        Return dsRecords.Tables(0).Copy

    End Function

    '**********************************************************************************************
    'Purpose: this function returns the corresponding sql string after verifying the required input
    'Inputs: Table prefix , Lngcode , Element type as enum , searchstring as key word
    'Returns: function with the built sql string
    '**********************************************************************************************
    Function getSqlString_Elements(ByVal sTablePrefix As String, ByVal sLngCode As String, Optional ByVal meElementType As mElementType = mElementType.NONE, Optional ByVal sSearchString As String = "%") As String
        Dim sqlString As String = ""
        ' Single quotes are doubled so a name like Cote d'Ivoire stays inside the Access literal.
        ' "%" means no filter; any other value matches as a substring, e.g. "Ind" gives LIKE
        ' '%Ind%'.
        sSearchString = Replace(sSearchString, "'", "''")
        Select Case meElementType
            Case mElementType.AREA
                sqlString = "SELECT A.Area_NId, A.Area_Parent_NId, A.Area_ID, A.Area_Name, A.Area_GId, A.Area_Level, A.Area_Map, A.Area_Block, A.Area_Global "
                sqlString += " FROM [" & sTablePrefix & "Area" & sLngCode & "] A "
                If sSearchString <> "%" Then
                    sqlString += " where A.Area_Name like  '%" & sSearchString & "%'"
                End If
                sqlString += " ORDER BY A.Area_ID "
            Case mElementType.INDICATOR
                sqlString = "SELECT I.Indicator_NId, I.Indicator_Name, I.Indicator_GId "
                sqlString += ", I.Indicator_Global FROM [" & sTablePrefix & "Indicator" & sLngCode & "] I"
                If sSearchString <> "%" Then
                    sqlString += " where  I.Indicator_Name like  '%" & sSearchString & "%'"
                End If
                sqlString += " ORDER BY I.Indicator_Name"
            Case mElementType.SOURCE
                ' Sources are the classification rows with IC_Type 'SR'.
                sqlString = "SELECT IC_NID, IC_Parent_NId, IC_GId, IC_Name, IC_Global, IC_Info, IC_Type " & _
                  " FROM " & sTablePrefix & "Indicator_Classifications" & sLngCode & "  WHERE IC_Type='SR'"
                If sSearchString <> "%" Then
                    sqlString += " and IC_Name like  '%" & sSearchString & "%'"
                End If
                sqlString += " ORDER BY IC_Parent_NId, IC_Name"
            Case mElementType.SUBGROUP
                sqlString = "SELECT SGV.Subgroup_Val_NId, SGV.Subgroup_Val, SGV.Subgroup_Val_GId, SGV.Subgroup_Val_Global, SGV.Subgroup_val_Sex, SGV.Subgroup_Val_Age, SGV.Subgroup_Val_Location, SGV.Subgroup_Val_Others " & _
                 "FROM [" & sTablePrefix & "Subgroup_Vals" & sLngCode & "] SGV "
                If sSearchString <> "%" Then
                    sqlString += " where  SGV.Subgroup_Val like  '%" & sSearchString & "%'"
                End If
            Case mElementType.SEX
                ' Subgroup_Type 1 to 4 are the sex, location, age and other dimensions, matching
                ' the enum cases. The subgroup queries have no ORDER BY.
                sqlString = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global From " & sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = 1"
                If sSearchString <> "%" Then
                    sqlString += " and  Subgroup_Name like  '%" & sSearchString & "%'"
                End If
            Case mElementType.LOCATION
                sqlString = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global From " & sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = 2"
                If sSearchString <> "%" Then
                    sqlString += " and  Subgroup_Name like  '%" & sSearchString & "%'"
                End If
            Case mElementType.AGE
                sqlString = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global  From " & sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = 3"
                If sSearchString <> "%" Then
                    sqlString += " and Subgroup_Name like  '%" & sSearchString & "%'"
                End If
            Case mElementType.OTHERS
                sqlString = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global  From " & sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = 4"
                If sSearchString <> "%" Then
                    sqlString += " and Subgroup_Name like  '%" & sSearchString & "%'"
                End If
            Case mElementType.UNIT
                sqlString = "SELECT  U.Unit_NId, U.Unit_Name, U.Unit_Global, U.Unit_GId " & _
                 " FROM [" & sTablePrefix & "Unit" & sLngCode & "] U "
                If sSearchString <> "%" Then
                    sqlString += " where  U.Unit_Name like  '%" & sSearchString & "%'"
                End If
                sqlString += " ORDER BY U.Unit_Name"
            Case mElementType.TIMEPERIOD
                ' The time period table has no language suffix; sLngCode is unused here.
                sqlString = "SELECT  T.Timeperiod_NID, T.Timeperiod  FROM [" & sTablePrefix & "Timeperiod] T "
                If sSearchString <> "%" Then
                    sqlString += " where T.Timeperiod  like  '%" & sSearchString & "%'"
                End If
                sqlString += " ORDER BY T.Timeperiod"
        End Select
        ' An element type without a case returns an empty string.
        Return sqlString
    End Function

    '***********************************************************************************
    'purpose: this function returns the required sql statement for the subgroup table
    'inputs: sTablePrefix , sLngCode , sGID
    'returns: function with the built and verifed sql string
    '***********************************************************************************
    Function getSubgroupSqlString(ByVal sTablePrefix As String, ByVal sLngCode As String, ByVal sGid As String) As String
        Return "Select Subgroup_Nid From " + sTablePrefix + "Subgroup" & sLngCode & " Where  subgroup_gid  ='" & Replace(sGid, "'", "''") & "'"
    End Function

    '**************************************************************************
    'Purpose: sqlstring , returns the fetched records 
    'Parameters: sTablePrefix , sLngcode , iSexNId
    'Returns: Table with matching records 
    '**************************************************************************
    Function getMatchingSubgroup_VAls(ByVal sFilename As String, ByVal sTablePrefix As String, ByVal sLngCode As String, ByVal iSexNId As Integer, ByVal iLocationNid As Integer, ByVal iAgeNid As Integer, ByVal iOthersNid As Integer) As DataTable
        Dim sConstr As String
        sConstr = "Driver=Microsoft Access Driver (*.mdb);Dbq=" + sFilename + ";Uid=Admin;Pwd=YOUR_DB_PASSWORD;"
        Dim sqlString As String
        sqlString = "Select Subgroup_Val,Subgroup_Val_Gid from " + sTablePrefix + "Subgroup_Vals" + sLngCode + " where "
        ' iif maps a null dimension to 0, so passing 0 matches values without that dimension.
        ' Example: sex 1 and 0 for the rest returns only values with sex 1 and no location, age or
        ' other dimension.
        sqlString += " iif(subgroup_val_location is null , 0,subgroup_Val_location)  =" & iLocationNid & "  and "
        sqlString += " iif(subgroup_val_sex is null , 0,subgroup_Val_sex)  =" & iSexNId & "  and "
        sqlString += " iif(subgroup_val_age is null , 0,subgroup_Val_age)  =" & iAgeNid & "  and "
        sqlString += " iif(subgroup_val_others is null , 0,subgroup_Val_others)  =" & iOthersNid
        Return getTable(sqlString, sConstr)
    End Function

    Sub makeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)
        ' Passes the step table built in LoadForms, so LoadForms must run first.
        obj.diprop_SetForms = sSPSFormsArray
    End Sub

    Sub SetSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        With oUC_DI5SelectionList
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, "Available")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, "Selected")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, "Files")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, "Remove all")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, "Remove highlighted")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, "Select all")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, "Select highlighted")
            .SetListsLayout()
        End With
    End Sub

#Region "progress bar: protected"

    Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        ' Only the range is set; the current Value is left as it was.
        With goStatusBar.progressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With
    End Sub

#End Region

#Region "error handeling: public"

    Sub ShowErrorMessage(ByVal ex As System.Exception)
        ShowMsg(MessageStrings.APPLICATION_ERROR, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, False, ex)
    End Sub

#End Region

#Region "Language: public"

    ' RTL
    Public RTL As Boolean = False

    ''' <summary>
    ''' The Data Admin language file: the folder named by da.xml [locations] language and the file
    ''' named by pref.xml [language] app_lng. When it cannot be loaded the document is empty and
    ''' every lookup gives an empty string.
    ''' </summary>
    Friend Function GetLanguageFile() As XmlDocument
        Dim oXml As New XmlDocument
        Try
            oXml.Load(gsDAAppPath & "/" & New DI5_IniFileReader(gsDAAppPath & "/da.xml").GetIniValue("locations", "language") & "/" & New DI5_IniFileReader(gsDAAppPath & "/pref.xml").GetIniValue("language", "app_lng") & ".xml")
        Catch ex As Exception
        End Try
        Return oXml
    End Function

    ''' <summary>
    ''' Keys are upper-cased and found with GetElementById, so the language file's DTD declares the
    ''' id attribute.
    ''' </summary>
    Friend Function GetLngStringValue(ByVal oXml As XmlDocument, ByVal sKey As String) As String
        If oXml.GetElementById(sKey.ToUpper) Is Nothing Then Return String.Empty
        Return oXml.GetElementById(sKey.ToUpper).Attributes("value").Value
    End Function

    Public Sub SetRtl()
        RTL = (GetLngStringValue(GetLanguageFile(), "PAGEDIRECTION").ToLower = "rtl")
    End Sub

    Public Function RemoveQuotes(ByVal sItem As String) As String
        Return sItem.Replace("'", "''")
    End Function

#End Region

#Region "show message: public"


    Function ShowMsg(ByVal eMessageString As MessageStrings, Optional ByVal eIconType As frmMessage.Msg_IconType = frmMessage.Msg_IconType.None, Optional ByVal eButtonType As frmMessage.Msg_ButtonType = frmMessage.Msg_ButtonType.OK, Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As frmMessage.Msg_Buttons
        Dim objMsgBox As New frmMessage()
        Dim bHasError As Boolean = False
        Dim sCaption As String = ""
        Dim sStringValue As String
        objMsgBox.StartPosition = FormStartPosition.CenterScreen
        objMsgBox.Text = "DX DAD"

        ' An application error always shows the source, message and stack trace of ex, whatever
        ' bLngBased says, so ex must be given then. With bLngBased False the enum member's own
        ' name is the message text.
        If bLngBased = False Or eMessageString = MessageStrings.APPLICATION_ERROR Then
            If eMessageString = MessageStrings.APPLICATION_ERROR Then   'if it is an error cause then ex is required
                sStringValue = ex.Source + vbCr + ex.Message + vbCr + ex.StackTrace 'this is the error description
                bHasError = True
                sCaption = "EMAIL"
            Else
                sStringValue = eMessageString.ToString
            End If
        Else
            ' A member without a case here shows an empty message.
            Dim sValue As String = ""
            Select Case eMessageString
                Case MessageStrings.Enter_FileName
                    sValue = "Enter file name"
                Case MessageStrings.Confirm_to_exit
                    sValue = "Confirm to exit"
                Case MessageStrings.Entry_cannot_be_blank
                    sValue = "Entry cannot be blank"
                Case MessageStrings.Select_Database
                    sValue = "Select database or template in step 2"
                Case MessageStrings.Invalid_file_format
                    sValue = "Invaild file Format"
                Case MessageStrings.Path_Not_Found
                    sValue = "Path Not Found"
                Case MessageStrings.Invalid_Value
                    sValue = "Invalid Value"
            End Select
            sStringValue = sValue
        End If
        ShowMsg = objMsgBox.dimet_ShowMessageBox(sStringValue, eIconType, eButtonType, goFrmMain.Font.Name, goFrmMain.Font.Size, FontStyle.Regular, bLngBased, "OK", "CANCEL", "APPLY", "DONE", "YES", "NO", "RETRY", sCaption, "YES_TO_ALL", bHasError)
        objMsgBox.Dispose()
        objMsgBox = Nothing
        Return ShowMsg

    End Function

#End Region

#Region "Fill DAD Tree from Excel-DB file"


    Public Sub FillDADTree(ByVal sDADFilePath As String, ByVal tvDAD As TreeView)
        'Parameters: 
        '   sDADFilePath - File system path of the Excel-DB file whose data needs to be read and parsed into the DAD tree.
        '   tvDAD - Name of the DAD tree

        Dim sHTMLNode, sTempFile As String
        Dim iStartTableNode, iEndTableNode As Integer
        Dim sr As StreamReader
        Dim sw As StreamWriter
        Dim sHTML As String
        Dim iLVl0, iCount As Integer
        ' No separator is added, so gsTempFldrPath has to end with a path separator. The file is
        ' overwritten on every call.
        sTempFile = gsTempFldrPath & "DAD_WFDAD.xml" 'Path of the temp file

        '-----------------------------------------------------------------------
        'Load handels and read teh file content into a HTML string.
        sr = System.IO.File.OpenText(sDADFilePath)
        sHTML = sr.ReadToEnd
        sr.Close()

        'Indexes for the table node's opening and closing - ignore the previous nodes
        iStartTableNode = sHTML.IndexOf("<table", sHTML.IndexOf("<table") + 1) '- this find will start after the next "Table" node's celeration element
        iEndTableNode = sHTML.IndexOf("</table>", iStartTableNode)
        'Extract only table nodes
        sHTMLNode = sHTML.Substring(iStartTableNode, iEndTableNode - iStartTableNode + 8)
        ' Attributes are stripped so each tag becomes bare, e.g. <td class="x" width=20> turns
        ' into <td>. This must run before the replacements below, which only match bare tags.
        RemoveAttrib(sHTMLNode, "<table>")        'Reomve table node attributes
        RemoveAttrib(sHTMLNode, "<span>")        'Remove span node attributes 
        RemoveAttrib(sHTMLNode, "<tr>")      'Remove TR node attributes
        RemoveAttrib(sHTMLNode, "<td>")        'Remove TD node attributes
        RemoveAttrib(sHTMLNode, "<img>")        'Remove Image node attributes

        ' Image tags have no closing tag in HTML and would stop the XML parse, so they are dropped
        ' entirely.
        sHTMLNode = sHTMLNode.Replace("<img>", "")                              'Remove all Image nodes
        sHTMLNode = sHTMLNode.Replace("<nobr>", "")   'Remove all No Border (<nobr>) nodes 
        sHTMLNode = sHTMLNode.Replace("</nobr>", "")   'Remove all No Border (</nobr>) nodes 
        ' "&nbsp;" is not an XML entity. It must be removed before the next line, or it would
        ' become "&amp;nbsp;" and survive as text.
        sHTMLNode = sHTMLNode.Replace("&nbsp;", "")   'Remove all blank txt (&anbsp;)
        sHTMLNode = sHTMLNode.Replace("<span></span>", "") 'Remove this SPAN node
        sHTMLNode = sHTMLNode.Replace("&", "&amp;") 'Escaping '&' character to retain it with XML Parsing.

        'Copy the file contents with modified attributes after cleaning the wpports.....
        sw = New StreamWriter(sTempFile)
        sw.Write(sHTMLNode)
        sw.Close()

        'Create XPath for parsing the xml
        Try

            Dim xDoc As XPath.XPathDocument
            Dim xNav As XPath.XPathNavigator
            Dim xNodeIt As XPath.XPathNodeIterator
            Dim xSubNodeIt As XPath.XPathNodeIterator
            Dim iPlace As Integer
            Dim sNode1, sNode2, sNode3, sNode4 As String
            Dim sPrevNode1, sPrevNode2, sPrevNode3, sPrevNode4 As String
            Dim iTempIndex, iDAD_Index As Integer

            xDoc = New XPath.XPathDocument(sTempFile)
            xNav = xDoc.CreateNavigator()

            ' Rows must be direct children of the table element.
            xNodeIt = xNav.Select("/table/tr")
            iPlace = 1
            sNode1 = ""
            sNode2 = ""
            sNode3 = ""
            sNode4 = ""

            While xNodeIt.MoveNext
                'Skip first two rows - Fiscal Year record coming in first two records, which needs to be skipped while parsing
                If iPlace > 2 Then
                    'Save Previous Node sets
                    sPrevNode1 = sNode1
                    sPrevNode2 = sNode2
                    sPrevNode3 = sNode3
                    sPrevNode4 = sNode4

                    sNode1 = ""
                    sNode2 = ""
                    sNode3 = ""
                    sNode4 = ""

                    'Iterate child nodes
                    xSubNodeIt = xNodeIt.Current.SelectChildren(XPath.XPathNodeType.Element)
                    iCount = 1
                    While xSubNodeIt.MoveNext
                        Console.WriteLine(xSubNodeIt.Current.Value)
                        Select Case iCount
                            Case 1
                                sNode1 = xSubNodeIt.Current.Value
                            Case 2
                                sNode2 = xSubNodeIt.Current.Value
                            Case 3
                                sNode3 = xSubNodeIt.Current.Value
                            Case 4
                                sNode4 = xSubNodeIt.Current.Value
                        End Select

                        iCount += 1

                    End While

                    ' Row 3 starts the first top-level node and row 4 its first child. Later rows
                    ' are classified by which of the four cells are filled.
                    If iPlace = 3 Then
                        iLVl0 = tvDAD.Nodes.Add(sNode1).Index
                    ElseIf iPlace = 4 Then
                        tvDAD.Nodes(iLVl0).Nodes.Add(sNode1)
                        iTempIndex = 0
                    Else
                        '5, 8, 13
                        If sNode1 <> "" And sNode2 = "" And sNode3 = "" And sNode4 = "" Then

                            If sPrevNode1 <> "" And sPrevNode2 = "" And sPrevNode3 = "" And sPrevNode4 = "" Then
                                iLVl0 = tvDAD.Nodes.Add(sPrevNode1).Index
                                tvDAD.Nodes(iLVl0).Nodes.Add(sNode1)
                                iTempIndex = 0
                            ElseIf sPrevNode4 <> "" Then
                                tvDAD.Nodes(iLVl0).Nodes.Add(sNode1)
                                iTempIndex += 1
                            End If
                        ElseIf sNode4 <> "" Then
                            ' A row with the fourth cell filled becomes "cell1 - cell4" under the
                            ' current child, with the committed (cell2) and disbursed (cell3)
                            ' amounts as its two children. This relies on iTempIndex matching that
                            ' child's position.
                            iDAD_Index = tvDAD.Nodes(iLVl0).Nodes(iTempIndex).Nodes.Add(sNode1 + " - " + sNode4).Index
                            tvDAD.Nodes(iLVl0).Nodes(iTempIndex).Nodes(iDAD_Index).Nodes.Add("Committed - " & sNode2)
                            tvDAD.Nodes(iLVl0).Nodes(iTempIndex).Nodes(iDAD_Index).Nodes.Add("Disbursed - " & sNode3)
                        End If
                    End If
                End If

                iPlace += 1
            End While

            'remove the last node from all level 2 nodes
            For Each oNode As TreeNode In tvDAD.Nodes
                oNode.Nodes.Item(oNode.GetNodeCount(False) - 1).Remove()
            Next

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Removes everything between the tag name and the next "&gt;" for every opening tag that
    ''' starts with the name, changing sSrcHtml in place. Example for "&lt;td&gt;": in &lt;td
    ''' class="a"&gt; the removal starts 3 characters after "&lt;" and covers class="a", leaving
    ''' &lt;td&gt;. Matching is case-sensitive, and closing tags such as "&lt;/td&gt;" never match.
    ''' </summary>
    Private Sub RemoveAttrib(ByRef sSrcHtml As String, ByVal sElementType As String)
        Dim iIndex As Integer
        Dim iIndexClosed As Integer

        Dim flgLoop As Boolean = True
        Dim sElementTypeTemp As String = sElementType.Substring(0, sElementType.Length - 1) 'skip the last '>' character
        While flgLoop
            iIndex = sSrcHtml.IndexOf(sElementTypeTemp, iIndex)
            If iIndex <> -1 Then
                iIndexClosed = sSrcHtml.IndexOf(">", iIndex)
                sSrcHtml = sSrcHtml.Remove(iIndex + sElementType.Length - 1, iIndexClosed - iIndex - sElementType.Length + 1)
                ' Skipping the length of the bare tag moves past it, so the same tag is not found
                ' again.
                iIndex = iIndex + sElementType.Length
            Else
                flgLoop = False
            End If
        End While
    End Sub
#End Region


#Region "MRU related enum and functions"

    Enum MRU_KEY
        MRU_DATABASES
        MRU_TEMPLATES
        MRU_SPREADSHEETS
        MRU_DI4_DATABASES
        MRU_LANGUAGE
        MRU_REPORTS
        MRU_HTML
    End Enum

    'this function returns the specific xml key for accessibilty of the most recently used paths
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        Dim sMRUString As String = ""
        ' Taking Different keys for templates and databases.
        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                sMRUString = "mru_databases"
            Case MRU_KEY.MRU_DI4_DATABASES
                sMRUString = "mru_di4_databases"
            Case MRU_KEY.MRU_LANGUAGE
                sMRUString = "mru_language"
            Case MRU_KEY.MRU_REPORTS
                sMRUString = "mru_reports"
            Case MRU_KEY.MRU_SPREADSHEETS
                sMRUString = "mru_spreadsheets"
            Case MRU_KEY.MRU_TEMPLATES
                sMRUString = "mru_templates"
            Case MRU_KEY.MRU_HTML
                sMRUString = "mru_dad"
        End Select
        Return sMRUString
    End Function

    Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim iCnt As Integer
        Dim sMRUKey As String = findMRUString(eMruKey)
        Dim sMruPath As String = ""
        If bUseExchangePrefFile = False Then
            sMruPath = gsDAAppPath + "/pref.xml"
        Else
            sMruPath = gsAppPath + "/bin/DX_Pref.xml"
        End If
        If Not File.Exists(sMruPath) Then Exit Sub
        With (New DI5_IniFileReader(sMruPath))
            oCtrl.Items.Clear()
            Try
                ' At most four entries are read, keys mru1 to mru4, in the section named by
                ' findMRUString.
                For iCnt = 1 To 4
                    If .GetIniValue(sMRUKey, "mru" & CStr(iCnt)).Length > 0 Then
                        ' An entry whose path is not an existing directory is blanked and the file
                        ' is saved at once, so it is not listed again.
                        If Directory.Exists(.GetIniValue(sMRUKey, "mru" & CStr(iCnt))) Then
                            oCtrl.Items.Add(.GetIniValue(sMRUKey, "mru" & CStr(iCnt)))
                        Else
                            .SetIniValue(sMRUKey, "mru" & CStr(iCnt), "")
                            .OutputFilename = sMruPath
                            .Save()
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End With
        ' Selects the first listed entry, the most recent one still present.
        If oCtrl.Items.Count > 0 Then
            oCtrl.Text = oCtrl.Items.Item(0).ToString
        End If
    End Sub

    'this procedure moves the passed path to the top of the most recently used list
    Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim iCnt As Integer
        Dim sMRUKey As String = findMRUString(eMruKey)
        Dim sTempKey As String
        Dim bFoundAndSwapped As Boolean = False
        Dim sMruPath As String = ""
        If bUseExchangePrefFile = False Then
            sMruPath = gsDAAppPath + "/pref.xml"
        Else
            sMruPath = gsAppPath + "/bin/DX_Pref.xml"
        End If
        ' Nothing is written when the preferences file is absent; the list is only updated, never
        ' created.
        If Not File.Exists(sMruPath) Then Exit Sub
        Dim oIniReader As New DI5_IniFileReader(sMruPath)
        With oIniReader
            Try 'if error in doing the operation and writing the same to file then something might be wrong
                ' Paths compare without regard to case, so "C:\Data" and "c:\data" are the same
                ' entry.
                For iCnt = 1 To 4
                    If (.GetIniValue(sMRUKey, "mru" & CStr(iCnt)).Length > 0) Then
                        If .GetIniValue(sMRUKey, "mru" & CStr(iCnt)).ToUpper = sPath.ToUpper Then
                            bFoundAndSwapped = True
                            Exit For
                        End If
                    End If
                Next iCnt
            Catch ex As Exception
            End Try
        End With
        'if swap not done then do a cascade with the passed string and write the same
        'if swap done then stop
        Try
            'written the try because (.setinivalue()) is not handled inside class dispite it is a sub not a function 
            With oIniReader
                If bFoundAndSwapped = False Then
                    ' For a path not in the list, entries shift down one slot from the bottom up,
                    ' so each one is copied before it is overwritten, and mru4 drops off. Example:
                    ' A,B,C,D plus E gives E,A,B,C.
                    For iCnt = 4 To 2 Step -1
                        .SetIniValue(sMRUKey, "mru" & CStr(iCnt), .GetIniValue(sMRUKey, "mru" & CStr(iCnt - 1)))
                    Next iCnt
                    .SetIniValue(sMRUKey, "mru1", sPath)
                Else
                    ' For a path already listed, it swaps places with mru1 rather than rotating.
                    ' Example: A,B,C,D with C gives C,B,A,D. The stored text takes the casing of
                    ' sPath.
                    For iCnt = 1 To 4
                        If .GetIniValue(sMRUKey, "mru" & CStr(iCnt)).Length > 0 Then
                            If .GetIniValue(sMRUKey, "mru" & CStr(iCnt)).ToUpper = sPath.ToUpper Then
                                sTempKey = .GetIniValue(sMRUKey, "mru1")
                                .SetIniValue(sMRUKey, "mru1", sPath)
                                .SetIniValue(sMRUKey, "mru" & CStr(iCnt), sTempKey)
                                Exit For
                            End If
                        End If
                    Next
                End If
                .OutputFilename = sMruPath
                .Save()
            End With
            ' Reloads the combo from the saved file so it shows the new order.
            If bSetvalue = True Then
                GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)
            End If
        Catch ex As Exception
        End Try
        oIniReader = Nothing
    End Sub
#End Region

End Module
