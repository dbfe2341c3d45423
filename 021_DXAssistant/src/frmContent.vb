' Lets the user edit rich-text assistant notes for each section of the current topic, and turns
' the stored notes of all topics into one PDF eBook. Text typed in ucDI5Assistant is kept per
' section type in the shared gdtbTempTopic table whenever the section combo or the form changes.
' The Save button then writes those rows into the language-specific Assistant tables through
' SaveTempChanges and SaveAssistantContent, and copies the working database file back when
' offline. Next and Finish save the same way and then call CreateEbook. CreateEbook lays out each
' page in the second text control TextControl1, saves it as a PDF, counts its pages, builds a
' contents page from those counts, merges all the files and stores the result for every default
' language. gsCURFRM holds the section type shown in the editor, so it must name the section being
' left before SavePreviousAssistantInfo runs, and only then move to the new one.
Imports DI5_DB.DataBase
Imports DI5_DAQuery.Queries
Imports DI5_NavigationBar.DI5_NavigationBar
Imports DI5_MessageBox.frmMessage
Imports DI5_ToolBar.clsButton
Imports DI5_SelectionList.frmSelectionList
Imports DI5_ToolBar.DI5_ToolBar
Imports DI5_CaptionBar.DI5_CaptionBar
Imports DI5_Assistant.DI5_Assistant
Imports TXTextControl


Public Class frmContent

    ''' <summary>
    ''' Standard Win32 nCmdShow values for the ShowWindow declaration below.
    ''' </summary>
    Private Const SW_MINIMIZE As Integer = 6
    Private Const SW_MAXIMIZE As Integer = 3
    Private Const SW_RESTORE As Integer = 9

    ''' <summary>
    ''' Four line breaks put before the topic name on an eBook title page. CreateTopicPage adds
    ''' three more, so the title starts after seven empty lines.
    ''' </summary>
    Private Const TOP_MARGIN As String = vbCrLf & vbCrLf & vbCrLf & vbCrLf

    ''' <summary>
    ''' The merged eBook always starts with this fixed first page from the application's bin folder,
    ''' followed by SECONDPG_PDF, the contents page that CreateTopicForPDFWithPageNumber writes into
    ''' the temp folder.
    ''' </summary>
    Private FIRSTPG_PDF As String = gsAppPath & "/bin/TMP_eBook1.pdf"
    Private SECONDPG_PDF As String = gsTempFldrPath & "/TMP_eBook2.pdf"
    ''' <summary>
    ''' Prefix for the per-page temp PDFs. CreateEbook numbers them from 3 upward, for example
    ''' TMP_eBook3.pdf for the first topic's title page.
    ''' </summary>
    Private TEMP_PDF As String = "TMP_eBook"
    ''' <summary>
    ''' RTF template loaded into the editor when a section has neither a pending row in
    ''' gdtbTempTopic nor a stored row in the database.
    ''' </summary>
    Private DEFAULT_NOTE As String = gsAppPath & "/bin/DXA_Template.rtf"

    ''' <summary>
    ''' Checked by LoadDevInfoUserInterface before the viewer process is started; the process is
    ''' also started only while goDI5UIProc is Nothing.
    ''' </summary>
    Private mbDI5UILoaded As Boolean = False

    Private msLastFilePath As String = "" 'used to store full path of last opened file. scenario description : when user changes database then this variable will help to identify that the database is changed
    ''' <summary>
    ''' Topic nid seen at the last activation. The value -1 means the form has not been activated
    ''' yet, so the first activation refreshes only when gbMainDBChanged is set.
    ''' </summary>
    Private miLastTopicNid As Integer = -1
    ''' <summary>
    ''' Maps topic name and indicator text to the number of pages its sections take in the eBook. CreateEbook fills it
    ''' and the contents page reads it.
    ''' </summary>
    Private htTopics As New Hashtable

    Public Declare Auto Function SendMessage Lib "User32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, _
                        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U4)> ByVal Msg As Integer, _
                        ByVal wParam As Integer, _
                        ByVal lParam As Integer) As IntPtr
    'API Declaration
    Public Declare Function ShowWindow Lib "user32" Alias "ShowWindow" _
       (ByVal hWnd As IntPtr, _
        ByVal nCmdShow As System.Int32) As Boolean

    Private Sub frmContent_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' And binds tighter than Or, so this reads gbMainDBChanged Or (miLastTopicNid <> -1 And
        ' miLastTopicNid <> giTopicNid). For example, last 5 and current 7 refreshes; last -1
        ' refreshes only on the database flag.
        If (gbMainDBChanged Or miLastTopicNid <> -1 And miLastTopicNid <> giTopicNid) Then
            'If any of the Identifiers(Icon bar-->question mark button-->topic) changed then refresh the form.
            gsCURFRM = cmbSection.SelectedValue
            ShowTopicInfo(gsCURFRM)
            ' gsCURFRM is emptied so that a SelectedValueChanged raised while the combo is rebuilt
            ' and rebound below finds no section to save. The editor content is then not written
            ' under the old section type.
            gsCURFRM = ""
            miLastTopicNid = giTopicNid
            gbMainDBChanged = False 'Initialize this variable so that further 'Activate' event will not change this form
            Call CreateTopicSectionTbl()
            Call FillTopicSectionCombo()
        Else
            miLastTopicNid = giTopicNid
        End If
        ' Starts the external help viewer if no viewer process is currently held in goDI5UIProc.
        LoadDevInfoUserInterface()
        goFrmMain.SetToRight()
        ' Marks this form as current in the navigation bar and keeps Next available from here.
        ucDI5NavigationBar.diprop_SelectedItem = Name
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = True
        lblTopic.Text = gsTopicName
        lblIndicator.Text = gsIndicatorOrIUS

        'to save database at anytime of exit
        gbSaveDatabase = True

        'To format the text displayed in textcontrol properly as per the default language changed  available
        FormatTextControl(ucDI5Assistant)
    End Sub

    Private Sub frmContent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows the editor's button, ruler and status bars, then fixes the window border before
        ' preferences and the section list are applied.
        ucDI5Assistant.prp_ShowButtonBar = True
        ucDI5Assistant.prp_ShowRulerBar = True
        ucDI5Assistant.prp_ShowStatusBar = True
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        ApplyUserPreferences()

        Call CreateTopicSectionTbl()
        Call FillTopicSectionCombo()
        ' TextControl1 only renders eBook pages, so it is kept behind the visible ucDI5Assistant
        ' editor.
        TextControl1.SendToBack()
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        ' Runs the Save branch of the toolbar first. CreateEbook reads the Assistant rows from the
        ' database, so the pending edits must already be written there for the eBook to include
        ' them.
        ucDI5ToolBar_Clicked(3)
        saveChanges()
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        ' Previous only parks the current section's text in gdtbTempTopic. Unlike Next and Finish,
        ' nothing is written to the database and no eBook is built.
        gsCURFRM = cmbSection.SelectedValue
        SavePreviousAssistantInfo(gsCURFRM)
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Picking this same form in the navigation combo does nothing. Any other form first gets
        ' the current section parked in gdtbTempTopic, as with Previous.
        If sFormName <> Name Then
            gsCURFRM = cmbSection.SelectedValue
            SavePreviousAssistantInfo(gsCURFRM)

            FindAndDisplayThisAppForm(sFormName)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
        ' Same save and eBook steps as Next, but it ends with ClearObjects(False) instead of
        ' moving to another form.
        ucDI5ToolBar_Clicked(3)
        saveChanges()
        ClearObjects(False)
    End Sub

    Public Sub ApplyUserPreferences()
        'Captions
        ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(4, 1) 'Assistant is the fifth form

        'Language
        Dim xmlLangDoc As Xml.XmlDocument
        ' The language document supplies the navigation and toolbar texts set at the end of this
        ' method.
        xmlLangDoc = GetLanguageFile("")

        'Tool Bar
        DisableAllToolBarButtons(ucDI5ToolBar)
        setToolBarButtons()

        'Nav Bar
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Name
        SetNavigationBarText(xmlLangDoc, ucDI5NavigationBar)
        SetToolBarText(xmlLangDoc, ucDI5ToolBar)
    End Sub

    Private Sub cmbSection_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSection.SelectedValueChanged
        ' SelectedValue is Nothing while the combo's DataSource is cleared or rebound, and there
        ' is no section to switch to then.
        If IsNothing(cmbSection.SelectedValue) Then
            Exit Sub
        End If

        'first save any changes done in the current section
        If Not IsNothing(gsCURFRM) AndAlso gsCURFRM.Length > 0 Then
            ' The editor still holds the old section's text at this point. Moving gsCURFRM to the
            ' new value first would store that text under the new section's type.
            SavePreviousAssistantInfo(gsCURFRM)
        End If

        gsCURFRM = cmbSection.SelectedValue
        ShowTopicInfo(gsCURFRM)
    End Sub

    Private Sub ucDI5ToolBar_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        ' Button location 3 is Save and 4 is Delete. Save runs three steps in order: editor text
        ' into gdtbTempTopic, every temp row into the database, then the working database file
        ' copied over the last selected file.
        Select Case iButtonLocation
            Case 3 'Save
                SavePreviousAssistantInfo(gsCURFRM)
                SaveTempChanges()
                UpdateOriginalFile()
            Case 4 'Delete
                DeleteAssistantInfo(gsCURFRM, True)
        End Select

    End Sub

    ''' <summary>
    ''' Builds the eBook, then blocks the calling thread for one second before returning.
    ''' </summary>
    Public Sub saveChanges(Optional ByVal bCloseApp As Boolean = True)
        CreateEbook()
        Threading.Thread.Sleep(1000)
    End Sub

#Region "Initialization code for TOPIC SECTION combo"

    Public Sub FillTopicSectionCombo()
        ' The old binding is removed before DisplayMember and ValueMember are set, so the members
        ' apply to the new table when it is bound.
        If Not IsNothing(cmbSection.DataSource) Then
            cmbSection.DataSource = Nothing
        End If
        cmbSection.DisplayMember = "Section_Name"
        ' Section_Type codes such as "GW2" become the SelectedValue. They are what gsCURFRM holds
        ' and what is stored as Assistant_Type.
        cmbSection.ValueMember = "Section_Type"
        cmbSection.DataSource = gdtbTopicSection

    End Sub

    ''' <summary>
    ''' Rows appear in the combo in the order this is called from CreateTopicSectionTbl.
    ''' </summary>
    Private Sub InsertRowInSectionTbl(ByVal sName As String, ByVal sType As String)
        Dim dr As DataRow
        dr = gdtbTopicSection.NewRow
        dr("Section_Name") = sName
        dr("Section_Type") = sType
        gdtbTopicSection.Rows.Add(dr)
    End Sub

#End Region

#Region "Code for loading DI5UI(displays help file of DX)"
    ''' <summary>
    ''' Handler for the viewer's Exited event. Clearing goDI5UIProc lets the next activation of this
    ''' form start a new viewer.
    ''' </summary>
    Private Sub OnProcessExit(ByVal sender As Object, ByVal e As EventArgs)
        goDI5UIProc.Dispose()
        goDI5UIProc = Nothing

    End Sub
    ''' <summary>
    ''' Writes gsAppLng as both the interface and the database language into pref.xml, in the folder
    ''' given by gsDI5Path with each "/a" removed.
    ''' </summary>
    Private Sub SaveDI5UIProperties()
        'shifted all User Interface related preferences from Registry to pref.xml
        Dim myiniFileReader As New DI5_INIFile.DI5_IniFileReader(gsDI5Path.Replace("/a", "") & "/" & "pref.xml")
        Dim sSection As String = "language"
        myiniFileReader.SetIniValue(sSection, "languagename", gsAppLng)
        myiniFileReader.SetIniValue(sSection, "dblanguagename", gsAppLng)
        myiniFileReader.OutputFilename = gsDI5Path.Replace("/a", "") & "/" & "pref.xml"
        myiniFileReader.Save()
        myiniFileReader = Nothing
    End Sub

    ''' <summary>
    ''' The viewer is launched only while goDI5UIProc is Nothing, so repeated activations reuse a
    ''' running viewer. Preferences and pref.xml are written before the process starts.
    ''' </summary>
    Private Sub LoadDevInfoUserInterface()
        If mbDI5UILoaded = False Then
            If IsNothing(goDI5UIProc) Then
                SavePrefrences(gsDI5Path.Replace("/a", ""))
                SaveDI5UIProperties()
                goDI5UIProc = New Process
                goDI5UIProc.StartInfo.FileName = "C:\devinfo\DI5UI.exe"

                ' The viewer gets gsDI5Path followed by " /t DXA" as its command line.
                ' UseShellExecute False runs FileName directly as an executable path.
                goDI5UIProc.StartInfo.Arguments = gsDI5Path & " /t DXA"
                goDI5UIProc.StartInfo.UseShellExecute = False
                Try
                    goDI5UIProc.Start()
                Catch ex As Exception
                    ' No viewer was started: goDI5UIProc is cleared, as when the viewer exits.
                    goDI5UIProc = Nothing
                    ShowErrorMessage(ex)
                    Exit Sub
                End Try

                ' Exited is raised only when EnableRaisingEvents is True, so OnProcessExit depends
                ' on this line.
                goDI5UIProc.EnableRaisingEvents = True
                AddHandler goDI5UIProc.Exited, AddressOf OnProcessExit
            End If


        End If
    End Sub
#End Region

    Private Sub setToolBarButtons()

        'get toolbar object
        Dim udtToolbarObj As DI5_ToolBar.DI5_ToolBar = ucDI5ToolBar

        With udtToolbarObj
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ttbCancel, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)
            .diMet_LoadToolBarButtons()
        End With
    End Sub


    ''' <summary>
    ''' Deletes the note of section sType for the current topic. It collects the matching
    ''' Assistant_Nid values from the current-language table, asks for confirmation if requested,
    ''' removes those nids from every default language's table, then drops the section's rows from
    ''' gdtbTempTopic and empties the editor.
    ''' </summary>
    Private Sub DeleteAssistantInfo(ByVal sType As String, Optional ByVal bConfirmToDelete As Boolean = False)
        Dim dv As DataView
        Dim sTableName As String = ""
        Dim sQuery As String = ""
        ' The nid list starts with "0" so every id can be appended as "," plus nid. For example,
        ' nids 12 and 15 give "0,12,15".
        Dim strAll As String = "0"

        Dim bCanDelete As Boolean = False

        ' Without a current section there is nothing to delete, and no prompt is shown.
        If IsNothing(gsCURFRM) Then
            Exit Sub
        End If

        Try
            sTableName = gsTblPrefix & "Assistant" & gsDBLngCode
            sQuery = goDE_Queries.GetAssistantNid(sTableName, giTopicNid, sType)
            dv = goDE_DB.ExtractDataView(sQuery)
            For Each drv As DataRowView In dv
                strAll = strAll + "," + drv("Assistant_Nid").ToString
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dv) Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try

        If bConfirmToDelete Then
            ' The prompt is shown even when no database row exists. Answering No leaves both the
            ' database and gdtbTempTopic untouched.
            If ShowMsg(geMessageStrings.CONFIRM_TO_DELETE, Msg_IconType.Information, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Yes Then
                bCanDelete = True
            Else
                bCanDelete = False
            End If
        Else
            bCanDelete = True
        End If

        ' "0" alone has length 1, and one added nid makes it at least "0,1" (length 3). So this
        ' test means at least one database row was found.
        If strAll.Length > 2 Then
            If bCanDelete Then
                Me.Cursor = Cursors.WaitCursor
                'delete from eachlanguage table from DB
                Try
                    ' Nids read from the current-language table are applied to the Assistant table
                    ' of every default language. An error in one language is shown and the loop
                    ' goes on with the next.
                    dv = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
                    For Each drv As DataRowView In dv
                        sTableName = gsTblPrefix & "Assistant_" & drv("Language_Code").ToString
                        Try
                            goDE_DB.ExecuteNonQuery(goDE_Queries.DeleteTopicFrmAssistant(sTableName, strAll))
                        Catch ex As Exception
                            ShowErrorMessage(ex)
                        End Try
                    Next
                Catch ex As Exception
                    ShowErrorMessage(ex)
                Finally
                    If Not IsNothing(dv) Then
                        dv.Dispose()
                        dv = Nothing
                    End If
                End Try
            End If
        End If

        ' The temp rows and the editor are cleared on confirmation even when the database held no
        ' row for the section.
        If bCanDelete Then
            'delete from gdtbtemptopic(from preview purpose) 
            If gdtbTempTopic IsNot Nothing Then
                Me.Cursor = Cursors.WaitCursor

                Dim dr() As DataRow
                ' The filter uses gsCURFRM, not sType, together with the current topic nid.
                dr = gdtbTempTopic.Select("Assistant_Type='" & gsCURFRM & "' and Topic_Nid =" & giTopicNid)
                For i As Integer = 0 To dr.Length - 1
                    dr(i).Delete()
                    gdtbTempTopic.AcceptChanges()
                Next
                gdtbTempTopic.AcceptChanges()
            End If

            'set into texcontrol
            ucDI5Assistant.prp_SetValue = ""
        End If
        ' Resets the wait cursor set by either delete branch; it also runs when nothing was
        ' deleted.
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub ShowTopicInfo(ByVal sType As String)
        ' Loads the editor for section sType: a pending temp row if there is one, otherwise the
        ' stored database text, otherwise the template.
        GetAssistantInfo(gsTopicName, gsIndicatorOrIUSGID, sType, True)
    End Sub

    ''' <summary>
    ''' Stores the editor text for section sType in gdtbTempTopic. There are four cases. No row and
    ''' empty text: nothing happens. No row and text: a new row is added. A row and empty text:
    ''' DeleteAssistantInfo asks before removing it. A row and text: the row is updated.
    ''' </summary>
    Public Sub SavePreviousAssistantInfo(ByVal sType As String)
        If IsNothing(gdtbTempTopic) Then
            Exit Sub
        End If

        Dim dr1 As DataRow
        Dim drs() As DataRow

        'first time making entry in gdtbtemptopic
        drs = gdtbTempTopic.Select("Assistant_type ='" & sType & "'")

        If drs.Length = 0 Then
            If ucDI5Assistant.txtCtrl.Text.Length = 0 Then
                Exit Sub
            End If
            'make a new entry
            dr1 = gdtbTempTopic.NewRow
        Else
            'make updation and if content is empty then delete it from gdtbtemptopic
            dr1 = gdtbTempTopic.Select("Assistant_type ='" & sType & "'")(0)
            If ucDI5Assistant.txtCtrl.Text.Length = 0 Then
                DeleteAssistantInfo(sType, True)
                Exit Sub
            End If
        End If

        Dim itecontent As String = ucDI5Assistant.prp_GetValue()

        dr1("Assistant") = itecontent
        dr1("Assistant_Type") = sType
        dr1("Topic_Nid") = giTopicNid
        ' The order is taken from the database as the topic's highest Assistant_Order plus one. It
        ' is set again on every save of the row.
        dr1("Assistant_Order") = GetLastAssistantOrder()

        ' A row from NewRow stays detached until Rows.Add. A row found in the table is already
        ' attached, and adding it again would throw.
        If gdtbTempTopic.Select("Assistant_type ='" & sType & "'").Length = 0 Then
            gdtbTempTopic.Rows.Add(dr1)
        End If

        gdtbTempTopic.AcceptChanges()

        dr1 = Nothing
    End Sub

    Private Function GetLastAssistantOrder() As Integer
        Dim dv As DataView
        ' The highest order is read from the current-language table only, filtered by the current
        ' topic nid.
        Dim sSql As String = "Select MAX(Assistant_Order) from " & gsTblPrefix & "Assistant" & gsDBLngCode & " where Topic_Nid=" & giTopicNid
        dv = goDE_DB.ExtractDataView(sSql)

        ' MAX over no rows gives a null that converts to an empty string, so a topic's first note
        ' gets order 1. A maximum of 4 gives 5.
        If dv(0)(0).ToString = "" Then
            Return 1
        Else
            Return CDbl(CInt(dv(0)(0)).ToString) + 1
        End If


    End Function

    ''' <summary>
    ''' Returns True only when the database holds a row for this topic name and section type, and no
    ''' pending temp row took precedence. With bLoadEditorControl False, only that database check
    ''' runs; SaveAssistantContent uses it to choose between update and insert.
    ''' </summary>
    Private Function GetAssistantInfo(ByVal sTopicName As String, ByVal sIndicatorORIUSGID As String, ByVal sType As String, ByVal bLoadEditorControl As Boolean) As Boolean

        'if no record found in db then return false
        Dim dv As DataView
        Dim sSql As String = goDE_Queries.GetAssistantWTopicInfo(gsTblPrefix, gsDBLngCode, " where Topic_Name ='" & RemoveQuotes(sTopicName) & "' and  Assistant_Type='" & sType & "' ")

        Dim bFound As Boolean = True

        Try
            If bLoadEditorControl Then
                If Not IsNothing(gdtbTempTopic) Then

                    ' A pending temp row wins over the database: its text is loaded and bFound is
                    ' cleared, so the database is not queried and the function returns False.
                    Dim dr() As DataRow = gdtbTempTopic.Select("Assistant_Type='" & sType & "' and Topic_Nid =" & giTopicNid)
                    If dr.Length > 0 Then
                        ucDI5Assistant.prp_SetValue = dr(0)("Assistant")
                        bFound = False
                    Else
                        'if no info found in gdttempTopic then set assistant to " "
                        ucDI5Assistant.prp_SetValue = ""
                        ' After the editor is emptied, the template RTF is inserted at the
                        ' selection and the control font is set to Arial 9. A stored database row
                        ' found below then replaces this text.
                        ucDI5Assistant.txtCtrl.Selection.Load(DEFAULT_NOTE, TXTextControl.StreamType.RichTextFormat)
                        ucDI5Assistant.txtCtrl.Font = New Font("Arial", 9, FontStyle.Regular)
                    End If
                Else
                    'if no info found in gdttempTopic then set assistant to " "
                    ucDI5Assistant.prp_SetValue = ""
                    ucDI5Assistant.txtCtrl.Selection.Load(DEFAULT_NOTE, TXTextControl.StreamType.RichTextFormat)
                    ucDI5Assistant.txtCtrl.Font = New Font("Arial", 9, FontStyle.Regular)
                End If
            End If

            ' When the editor is not loaded, bFound stays True and the database decides the
            ' result.
            If bFound = True Then
                dv = goDE_DB.ExtractDataView(sSql)

                If dv.Count > 0 Then
                    If bLoadEditorControl Then
                        ucDI5Assistant.prp_SetValue = dv(0)("Assistant")
                    End If

                    Return True
                End If
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dv) Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Writes one section's text to the database. If a row already exists for the topic and type,
    ''' the current-language table is updated; an import asks before overwriting. Otherwise a new
    ''' row with the same text and order is inserted into the Assistant table of every default
    ''' language. Any write sets gbMainDBChanged, so the next activation refreshes the form.
    ''' </summary>
    Public Sub SaveAssistantContent(ByVal sTopicName As String, ByVal sIndicatorORIUSGID As String, ByVal sType As String, ByVal sText As String, Optional ByVal bForImport As Boolean = False)

        Me.Cursor = Cursors.WaitCursor

        Dim iTopicNid As Integer 'to get topic nid at the time of saving content

        Dim bCanSend As Boolean = True 'for overwrite situation
        Dim sSql As String = ""
        Dim sTableName As String = ""

        Try
            ' If the lookup throws, iTopicNid keeps its default 0 and the save goes on with it.
            iTopicNid = GetTopicNid(sTopicName)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        ' Quotes are removed from the text here. GetAssistantInfo removes them from the topic
        ' name.
        sText = RemoveQuotes(sText)

        If GetAssistantInfo(sTopicName, sIndicatorORIUSGID, sType, False) Then

            If bForImport Then 'this is specially when importing info.
                If ShowMsg(geMessageStrings.OVERWRITE, Msg_IconType.Warning, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Yes Then
                    bCanSend = True
                Else
                    bCanSend = False
                End If
            End If

            If bCanSend = True Then
                'make an updation
                sTableName = gsTblPrefix & "Assistant" & gsDBLngCode
                sSql = goDE_Queries.UpdateAssistantContent(sTableName, sText, iTopicNid, sType)

                Try
                    goDE_DB.ExecuteNonQuery(sSql)
                    gbMainDBChanged = True
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

            End If

        Else
            'make an insertion but before that get default languages
            Dim dv As DataView
            Try
                dv = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
                For Each drv As DataRowView In dv
                    sTableName = gsTblPrefix & "Assistant_" & drv("Language_Code").ToString
                    ' The order comes from GetLastAssistantOrder on each pass, and that method
                    ' reads the table for gsDBLngCode, whatever language table is being written.
                    sSql = goDE_Queries.CreateNewAssistantInfo(sTableName, iTopicNid, sType, sText, GetLastAssistantOrder())
                    goDE_DB.ExecuteNonQuery(sSql)
                    gbMainDBChanged = True
                Next
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                If Not IsNothing(dv) Then
                    dv.Dispose()
                    dv = Nothing
                End If
            End Try
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Public Sub UpdateOriginalFile()
        Me.Cursor = Cursors.WaitCursor
        ' Only for an offline database: the working copy at gsTempDBFilepath overwrites the last
        ' selected file, so saved changes reach the file the user opened.
        If IO.File.Exists(gsTempDBFilepath) And geDBLocation = DBLocation.offline Then
            Try
                IO.File.Copy(gsTempDBFilepath, gsLastSelectedFile, True)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub SaveTempChanges()
        'first clear the arraylist so that this function could be used without any problem.
        ghtAssistantOrder.Clear() 'clear hashtable bcoz we want to store entries from first time
        Me.Cursor = Cursors.WaitCursor
        If Not IsNothing(gdtbTempTopic) Then
            ' Each pending row is saved under the current gsTopicName, whatever its Topic_Nid. A
            ' failure on one row is shown and the loop goes on with the next.
            For Each dr As DataRow In gdtbTempTopic.Rows
                Try
                    SaveAssistantContent(gsTopicName, gsIndicatorOrIUSGID, dr("Assistant_Type"), dr("Assistant"), False)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            Next
        End If
        Me.Cursor = Cursors.Default
    End Sub

#Region "Code for eBook"
    ''' <summary>
    ''' Builds the eBook. arFiles(0) is the fixed first page and arFiles(1) the contents page. Then,
    ''' for each topic in order, come a title page, an introduction page if the introduction is not
    ''' empty, and one page file per non-empty section note. Each file's page count is added to the
    ''' topic's total in htTopics. The contents page is built from those totals, then all files are
    ''' merged and stored.
    ''' </summary>
    Private Sub CreateEbook()
        Dim dtbEBOOK As New DataTable
        Dim dv As DataView
        htTopics.Clear()
        ' The condition 1=2 matches no row, so this only brings the column layout of the topic
        ' table. CreateTempTableForTopics then fills the rows.
        dtbEBOOK = goDE_DB.ExecuteDataset(goDE_Queries.GetALLTopics(gsTblPrefix & "Assistant_Topic" & goDE_Queries.Language, " Where 1=2")).Tables(0)
        Dim dr As DataRow
        Dim sTopicName As String
        Dim sIndicator As String
        Dim sSql As String
        dtbEBOOK.Columns.Add("Indicator", GetType(String))
        Dim ipTopic As String = ""
        Dim iCount As Integer = 1
        Dim iValue As Integer = 0
        ' TextControl1 is switched to page view before any page is laid out and saved.
        TextControl1.ViewMode = TXTextControl.ViewMode.PageView

        Dim objReader As iTextSharp.text.pdf.PdfReader

        CreateTempTableForTopics(dtbEBOOK)

        Try 'for getting assistant
            Dim arFiles(1) As String
            arFiles(0) = FIRSTPG_PDF
            arFiles(1) = SECONDPG_PDF


            ' iValue is reset per topic and collects the PDF pages of that topic's files. For
            ' example, a one-page title, a two-page introduction and one one-page section give 4.
            For Each dr In dtbEBOOK.Rows
                sTopicName = dr("Topic_Name").ToString
                sIndicator = dr("Indicator").ToString
                iValue = 0
                ReDim Preserve arFiles(arFiles.Length)
                ' iCount is raised before each file name is built, and the name uses iCount + 1.
                ' The first topic's title page is arFiles(2), named TMP_eBook3.pdf.
                iCount = iCount + 1
                arFiles(iCount) = gsTempFldrPath & "/" & TEMP_PDF & (iCount + 1) & ".pdf" 'for storing topic,indicator and previous,current and Next Navigation buttons

                'For setting Topicname and Indicator
                ReDim Preserve arFiles(arFiles.Length)
                CreateTopicPage(sTopicName, sIndicator)
                CreatePDFFile(arFiles(iCount))
                ' Each page file is read back to count its pages, because the text length alone
                ' does not show how many pages a note takes.
                objReader = New iTextSharp.text.pdf.PdfReader(arFiles(iCount))
                iValue = iValue + objReader.NumberOfPages

                If dr("Topic_Intro").ToString.Length > 0 Then
                    ReDim Preserve arFiles(arFiles.Length)
                    iCount = iCount + 1
                    arFiles(iCount) = gsTempFldrPath & "/" & TEMP_PDF & (iCount + 1) & ".pdf" 'for storing topic,indicator and previous,current and Next Navigation buttons

                    CreatePageHeader(sTopicName, sIndicator, "Topic Introduction") 'create header
                    TextControl1.Selection.Load(dr("Topic_Intro").ToString, TXTextControl.StringStreamType.RichTextFormat)
                    CreatePDFFile(arFiles(iCount))
                    objReader = New iTextSharp.text.pdf.PdfReader(arFiles(iCount))
                    iValue = iValue + objReader.NumberOfPages
                End If

                Try
                    ' All Assistant rows of this topic are read from the current-language table.
                    ' Rows with empty text add no page.
                    sSql = goDE_Queries.GetALLTopics(gsTblPrefix & "Assistant" & gsDBLngCode, " where Topic_Nid=" & dr("Topic_Nid"))
                    ipTopic = ""
                    dv = goDE_DB.ExtractDataView(sSql)
                    For Each drv As DataRowView In dv
                        If drv("Assistant").ToString.Length > 0 Then
                            ReDim Preserve arFiles(arFiles.Length)
                            iCount = iCount + 1
                            arFiles(iCount) = gsTempFldrPath & "/" & TEMP_PDF & (iCount + 1) & ".pdf" 'for storing topic,indicator and previous,current and Next Navigation buttons
                            CreatePageHeader(sTopicName, sIndicator, GetViewName(drv("Assistant_Type").ToString)) 'create header
                            TextControl1.Selection.Load(drv("Assistant").ToString, TXTextControl.StringStreamType.RichTextFormat)
                            CreatePDFFile(arFiles(iCount))
                            objReader = New iTextSharp.text.pdf.PdfReader(arFiles(iCount))
                            iValue = iValue + objReader.NumberOfPages
                        End If
                    Next
                    ' Only the first topic with a given name and indicator is recorded, and the
                    ' contents page looks the counts up by both.
                    If Not htTopics.ContainsKey(sTopicName & sIndicator) Then
                        htTopics.Add(sTopicName & sIndicator, iValue)
                    End If
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try


            Next

            'Create Topics and indicator for PDFfile with pagenumber
            CreateTopicForPDFWithPageNumber(dtbEBOOK)

            Dim sPDFfilePath As String = gsTempFldrPath & "/eBook.pdf"

            ' Pages in the merged file follow the order of arFiles.
            PdfMerge.MergeFiles(sPDFfilePath, arFiles)

            'INSERT PDF INTO ACCESSDB 
            InsertPDF(sPDFfilePath)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dv) Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Lays out a title page in TextControl1: the topic name in Arial Black 24 bold, centred after
    ''' seven line breaks, and the indicator text on the next line when there is one. Errors are
    ''' shown and the control keeps whatever was laid out so far.
    ''' </summary>
    Private Sub CreateTopicPage(ByVal sTopicName As String, ByVal sIndicator As String)
        Try
            'For setting Topicname and Indicator
            sTopicName = TOP_MARGIN & vbCrLf & vbCrLf & vbCrLf & sTopicName
            With TextControl1

                .Clear()
                .ParagraphFormat.LineSpacing = 200
                .ParagraphFormat.Alignment = TXTextControl.HorizontalAlignment.Center
                .Font = New Font("Arial Black", 24, FontStyle.Bold, GraphicsUnit.Point)
                ' The topic name is set first and then selected in full, so the colour and bold
                ' apply to the whole title before the indicator is added.
                .Text = sTopicName & " "
                .Selection.Start = 0
                .Selection.Length = Me.TextControl1.Text.Length
                .Selection.ForeColor = Color.Black
                .Selection.Bold = True
                .Selection.ParagraphFormat.Alignment = TXTextControl.HorizontalAlignment.Center

                If sIndicator.Length > 0 Then
                    ' Putting the selection start at the end makes the indicator format and text
                    ' go after the title instead of replacing it.
                    .Selection.Start = Me.TextControl1.Text.Length
                    .Selection.ForeColor = Color.Black
                    .Selection.FontName = "Arial"
                    .Selection.FontSize = 200
                    .Selection.Bold = False
                    .Selection.ParagraphFormat.Alignment = TXTextControl.HorizontalAlignment.Center
                    .Selection.Text = vbCrLf & sIndicator
                End If
            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Clears TextControl1 and writes a header for a content page: the topic name in Arial Black 14
    ''' bold, the indicator on its own line when present, then a bold sub-header such as "Topic
    ''' Introduction".
    ''' </summary>
    Private Sub CreatePageHeader(ByVal sTopicName As String, ByVal sIndicator As String, ByVal sSubHeader As String)
        Try
            With TextControl1

                .Clear()
                .ParagraphFormat.LineSpacing = 120
                .ParagraphFormat.Alignment = TXTextControl.HorizontalAlignment.Center
                .Font = New Font("Arial Black", 14, FontStyle.Bold, GraphicsUnit.Point)
                .Text = sTopicName & " "
                .Selection.Start = 0
                .Selection.Length = Me.TextControl1.Text.Length
                .Selection.ForeColor = Color.Black
                .Selection.Bold = True

                If sIndicator.Length > 0 Then
                    .Selection.Start = Me.TextControl1.Text.Length
                    .Selection.ParagraphFormat.LineSpacing = 120
                    .Selection.ForeColor = Color.Black
                    .Selection.FontName = "Arial"
                    .Selection.FontSize = 200
                    .Selection.Bold = False
                    .Selection.Text = vbCrLf & sIndicator

                End If


                'for SubHeader like 'Topic Introduction' etc.
                .Selection.Start = Me.TextControl1.Text.Length
                .Selection.Bold = True
                .Selection.ParagraphFormat.LineSpacing = 150
                .Selection.Text = vbCrLf & sSubHeader & vbCrLf
                ' The caret is left at the end, so the Selection.Load in CreateEbook inserts the
                ' note text after the header instead of replacing it.
                .Selection.Start = Me.TextControl1.Text.Length

            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the full contents of TextControl1 as a PDF at sfilename, deleting any older file
    ''' first. On failure the error is shown and no new file is written, so the PdfReader that
    ''' follows in CreateEbook fails too.
    ''' </summary>
    Private Sub CreatePDFFile(ByVal sfilename As String)
        Try
            If IO.File.Exists(sfilename) Then
                IO.File.Delete(sfilename)
            End If
            Me.TextControl1.Save(sfilename, StreamType.AdobePDF)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills dtbTemp with one row per topic from the current-language topic table. Indicator_GID
    ''' holds up to three GIDs separated by " || " for indicator, unit and subgroup value. Their
    ''' names are looked up and joined between " (" and ") ". That text goes into the Indicator
    ''' column; Topic_name keeps the plain name.
    ''' </summary>
    Private Sub CreateTempTableForTopics(ByRef dtbTemp As DataTable)
        Dim dv As DataView
        Dim sTopic, sTopicIndicatorGID As String
        Dim drTemp As DataRow
        Dim sPrevTopic, sPrevIndicatorGID As String
        Dim iCounter As Integer = 1
        Dim ArTopic() As String

        Dim iIndID As Integer

        Dim sSQL As String = goDE_Queries.GetTopicInfo(gsTblPrefix & "Assistant_Topic" & gsDBLngCode, True, "", True, True)

        sPrevTopic = "" : sPrevIndicatorGID = ""

        Try
            dv = goDE_DB.ExtractDataView(sSQL)
            For Each drVtopic As DataRowView In dv

                sTopic = drVtopic("Topic_Name").ToString
                sTopicIndicatorGID = "" ' to remove indicator
                'Append indicator to a topic
                If drVtopic("Indicator_GID").ToString.Length > 0 Then
                    ' A value with one GID gives " (" plus the indicator name plus ") ". Each
                    ' further GID appends the unit name, then the subgroup value name, with no
                    ' separator.
                    ArTopic = Split(drVtopic("Indicator_GID").ToString, " || ")

                    If ArTopic.Length > 0 Then
                        sTopicIndicatorGID = sTopicIndicatorGID & " ("
                        sTopicIndicatorGID = sTopicIndicatorGID & GetValue(goDE_DB, goDE_Queries, ArTopic(0), meQueryType.Indicator, False)
                        If ArTopic.Length > 1 Then
                            sTopicIndicatorGID = sTopicIndicatorGID & GetValue(goDE_DB, goDE_Queries, ArTopic(1), meQueryType.Unit, False)
                            If ArTopic.Length > 2 Then
                                sTopicIndicatorGID = sTopicIndicatorGID & GetValue(goDE_DB, goDE_Queries, ArTopic(2), meQueryType.Subgroup_val, False)
                            End If
                        End If
                        sTopicIndicatorGID = sTopicIndicatorGID & ") "
                    End If


                    sTopic = sTopic & sTopicIndicatorGID
                End If

                drTemp = dtbTemp.NewRow
                drTemp("Topic_Nid") = drVtopic("Topic_nid").ToString
                drTemp("Topic_name") = drVtopic("Topic_name").ToString
                drTemp("Topic_Intro") = drVtopic("Topic_Intro").ToString
                drTemp("Indicator_GID") = drVtopic("Indicator_GID").ToString
                ' An empty Indicator_GID leaves this column empty, so the htTopics key is then
                ' just the topic name.
                drTemp("Indicator") = sTopicIndicatorGID
                dtbTemp.Rows.Add(drTemp)


            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dv) Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the contents page in TextControl1 as a two-column table of topic name and first
    ''' page number, and saves it as SECONDPG_PDF. The same topic query and indicator text as in
    ''' CreateTempTableForTopics are rebuilt, so the lookup key matches the htTopics keys that
    ''' CreateEbook stored.
    ''' </summary>
    Private Sub CreateTopicForPDFWithPageNumber(ByRef dtbTemp As DataTable)
        'Create for all languages
        Dim iIndID As Integer
        Dim dv As DataView
        Dim sSql As String = goDE_Queries.GetTopicInfo(gsTblPrefix & "Assistant_Topic" & gsDBLngCode, True, "", True, True)
        Dim sBlankSpace As String = TextControl1.Text.PadLeft(45, " ")
        Dim sText As String = ""
        Dim sTopickNid As String = ""
        Dim sTopicIndicatorGID As String
        Dim iCounter As Integer = 1
        ' Numbering starts at 3 because the first page and the contents page come before the first
        ' topic.
        Dim iNextPageNumber As Integer = 3
        Dim ArTopic() As String
        Dim arLstTopics As New ArrayList
        Try
            With TextControl1
                Try
                    .Clear()
                    .Text = "Contents" & vbCrLf
                    .SendToBack()
                    .Size = .PageSize
                    .Selection.Start = 0
                    .Selection.Length = Me.TextControl1.Text.Length
                    .Selection.Bold = False

                    .Selection.Start = Me.TextControl1.Text.Length
                    .Font = New Font("Arial", 12, FontStyle.Regular, GraphicsUnit.Point)
                    .Selection.Bold = False
                    .ParagraphFormat.LineSpacing = 150

                    dv = goDE_DB.ExtractDataView(sSql)
                    For Each drv As DataRowView In dv
                        sTopickNid = drv("Topic_Name").ToString
                        iCounter = iCounter + 1
                        sTopicIndicatorGID = ""
                        If drv("Indicator_GID").ToString.Length > 0 Then
                            ArTopic = Split(drv("Indicator_GID").ToString, " || ")

                            If ArTopic.Length > 0 Then
                                sTopicIndicatorGID = sTopicIndicatorGID & " ("
                                sTopicIndicatorGID = sTopicIndicatorGID & GetValue(goDE_DB, goDE_Queries, ArTopic(0), meQueryType.Indicator, False)
                                If ArTopic.Length > 1 Then
                                    sTopicIndicatorGID = sTopicIndicatorGID & GetValue(goDE_DB, goDE_Queries, ArTopic(1), meQueryType.Unit, False)
                                    If ArTopic.Length > 2 Then
                                        sTopicIndicatorGID = sTopicIndicatorGID & GetValue(goDE_DB, goDE_Queries, ArTopic(2), meQueryType.Subgroup_val, False)
                                    End If
                                End If
                                sTopicIndicatorGID = sTopicIndicatorGID & ") "
                            End If


                            sTopickNid = sTopickNid & sTopicIndicatorGID
                        End If

                        .Tables.Add(dv.Count, 2, 13)

                        .Tables.GetItem(13).Columns.GetItem(1).Width = 9000
                        If iCounter > dv.Count Then
                            arLstTopics.Add(drv("Topic_Name").ToString)
                        Else
                            arLstTopics.Add(drv("Topic_Name").ToString)
                        End If

                        ' Each topic's number is 3 plus the pages of all earlier topics. With
                        ' totals A=4, B=2, A starts on 3, B on 7 and C on 9.
                        arLstTopics.Add(iNextPageNumber)
                        ' A topic absent from htTopics converts to 0 and adds no pages.
                        iNextPageNumber = iNextPageNumber + CInt(htTopics.Item(sTopickNid))
                    Next

                    Dim i As Integer = 0
                    ' Cells are filled in order from arLstTopics, alternating name and page
                    ' number. A cell with no matching list entry throws, and the empty Catch
                    ' leaves it blank.
                    For Each tableCell As TXTextControl.TableCell In .Tables.GetItem(13).Cells
                        If tableCell.Position / 2 = 0 Then
                            tableCell.CellFormat.RightTextDistance = 0
                        End If
                        Try
                            tableCell.Text = arLstTopics(i)
                        Catch
                        End Try
                        i = i + 1
                    Next
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            End With
        Finally
            If Not IsNothing(dv) Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try


        ' The contents page is saved before the list and spacing settings below change
        ' TextControl1.
        CreatePDFFile(SECONDPG_PDF)
        TextControl1.Selection.ListFormat.Type = ListType.Bulleted
        TextControl1.ParagraphFormat.LineSpacing = 100

    End Sub


    'INSERT PDF INTO ACCESSDB 

    Private Sub InsertPDF(ByVal sfilename As String)
        ' Stores the PDF at sfilename in the eBook table of each default language. Existing eBook
        ' rows are deleted first, then one new row holding the whole file in its EBook column is
        ' added through an adapter. The adapter's command builder generates the insert when Update
        ' runs.
        Dim dv As DataView
        Dim oleCmdUserData As OleDb.OleDbCommand
        Dim oleDaGroupDb As OleDb.OleDbDataAdapter
        Dim oleCmdBUser As OleDb.OleDbCommandBuilder
        Dim dr As DataRow
        Dim ds As DataSet
        Dim sLngCode As String
        Dim sWhere As String
        Dim sTable As String
        Try
            dv = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
            For Each drv As DataRowView In dv
                sLngCode = "_" & drv("Language_Code").ToString


                'DELETE EXISTING PDF FROM DB
                Try
                    goDE_DB.ExecuteNonQuery(goDE_Queries.DeleteFrmEBook(gsTblPrefix, "_" & drv("Language_Code").ToString))
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

                oleCmdUserData = New OleDb.OleDbCommand
                oleCmdUserData.Connection = goDE_DB.GetConnection
                oleDaGroupDb = New OleDb.OleDbDataAdapter("Select * from  " & gsTblPrefix & "Assistant_eBook" & sLngCode, CType(goDE_DB.GetConnection, OleDb.OleDbConnection))
                oleCmdBUser = New OleDb.OleDbCommandBuilder(oleDaGroupDb)
                ds = New DataSet(gsTblPrefix & "Assistant_eBook" & sLngCode)
                ' AddWithKey also loads the table's key information while filling the DataSet.
                oleDaGroupDb.MissingSchemaAction = MissingSchemaAction.AddWithKey
                oleDaGroupDb.Fill(ds, gsTblPrefix & "Assistant_eBook" & sLngCode)
                dr = ds.Tables(0).NewRow()
                Try
                    Dim myFileStream As New System.IO.FileStream(sfilename, IO.FileMode.Open)
                    ' An upper bound of Length - 1 gives exactly Length bytes, enough for the
                    ' whole file.
                    Dim bytesData(CInt(myFileStream.Length - 1)) As Byte
                    myFileStream.Read(bytesData, 0, myFileStream.Length)
                    myFileStream.Close()
                    dr("EBook") = bytesData
                    ds.Tables(0).Rows.Add(dr)
                    oleDaGroupDb.Update(ds, gsTblPrefix & "Assistant_eBook" & sLngCode)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

                If Not IsNothing(oleCmdBUser) Then
                    oleCmdBUser.Dispose()
                    oleCmdBUser = Nothing
                End If
                If Not IsNothing(oleCmdUserData) Then
                    oleCmdUserData.Dispose()
                    oleCmdUserData = Nothing
                End If
                If Not IsNothing(oleDaGroupDb) Then
                    oleDaGroupDb.Dispose()
                    oleDaGroupDb = Nothing
                End If
            Next 'For Each Language
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dv) Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try
    End Sub
#End Region

#Region "GetValue of GID"

    ''' <summary>
    ''' Looks up a name, or with bForNID an NID, for one GID. The GID is quoted for the query, the
    ''' query and column are chosen by eQueryType, and the first row's value is returned. No row or
    ''' a failed query gives an empty string. For example, Unit with bForNID False reads Unit_Name.
    ''' </summary>
    Private Function GetValue(ByRef oDB_con As DI5_DB.DataBase, ByRef oDA_queries As DI5_DAQuery.Queries, ByVal sGID As String, ByVal eQueryType As meQueryType, Optional ByVal bForNID As Boolean = False) As String
        Dim sQuery As String = ""
        Dim dv As DataView
        Dim sValue As String = ""

        Dim sSelect As String = ""

        sGID = "'" & sGID & "'"
        Select Case eQueryType
            Case meQueryType.Indicator
                sQuery = oDA_queries.Get_IndicatorInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId, "", False)
                If Not bForNID Then
                    sSelect = "Indicator_Name"
                Else
                    sSelect = "Indicator_NID"
                End If

            Case meQueryType.Unit
                sQuery = oDA_queries.Get_UnitInfo_IDs(sGID, DI5_DAQuery.Queries.IDType.GId)
                If Not bForNID Then
                    sSelect = "Unit_Name"
                Else
                    sSelect = "Unit_NID"
                End If


            Case meQueryType.Subgroup_val
                sQuery = oDA_queries.Get_SubgroupValInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId)
                If Not bForNID Then
                    sSelect = "Subgroup_Val"
                Else
                    sSelect = "Subgroup_Val_NID"
                End If

        End Select


        Try
            dv = oDB_con.ExtractDataView(sQuery)
            If dv.Count > 0 Then
                sValue = dv(0)(sSelect).ToString
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dv) Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try

        Return sValue
    End Function

#End Region

    ''' <summary>
    ''' Builds a new gdtbTopicSection with 23 rows: Indicator, Time period, Area, four data-view
    ''' entries, four graph-wizard steps, five map-wizard steps and seven table-wizard steps. Labels
    ''' come from the language file and the codes become Assistant_Type. The combo keeps the old
    ''' table until FillTopicSectionCombo rebinds it, so the two calls go together.
    ''' </summary>
    Private Sub CreateTopicSectionTbl()


        If Not IsNothing(gdtbTopicSection) Then
            gdtbTopicSection.Dispose()
            gdtbTopicSection = Nothing
        End If
        gdtbTopicSection = New DataTable
        gdtbTopicSection.Columns.Add("Section_Name")
        gdtbTopicSection.Columns.Add("Section_Type")

        Dim xmlLangDoc As Xml.XmlDocument
        xmlLangDoc = GetLanguageFile("")

        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "INDICATOR"), "I")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "TIMEPERIOD"), "T")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "AREA"), "A")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "DATAVIEW_COMMON"), "DV")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "DATAVIEW_COMMON") & " - " & GetLngStringValue(xmlLangDoc, "SOURCECOMMON"), "DVS")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "DATAVIEW_COMMON") & " - " & GetLngStringValue(xmlLangDoc, "SUBGROUP"), "DVG")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "DATAVIEW_COMMON") & " - " & GetLngStringValue(xmlLangDoc, "UNIT"), "DVU")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP1"), "GW1")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP2"), "GW2")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP3"), "GW3")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP4"), "GW4")

        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "MAPWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP1"), "MW1")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "MAPWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP2"), "MW2")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "MAPWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP3"), "MW3")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "MAPWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP4"), "MW4")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "MAPWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP5"), "MW5")

        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP1"), "TW1")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP2"), "TW2")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP3"), "TW3")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP4"), "TW4")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP5"), "TW5")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP6"), "TW6")
        InsertRowInSectionTbl(GetLngStringValue(xmlLangDoc, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLangDoc, "STEP7"), "TW7")

    End Sub

    ''' <summary>
    ''' Delete released in the editor asks to delete the whole note of the current section. Enter
    ''' and A are caught but do nothing.
    ''' </summary>
    Private Sub ucDI5Assistant_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ucDI5Assistant.KeyUp
        Dim sel As Keys = e.KeyCode

        Select Case sel
            Case Keys.Enter

            Case Keys.Delete
                DeleteAssistantInfo(gsCURFRM, True)

            Case Keys.A
        End Select
    End Sub

    ''' <summary>
    ''' Same key handling for TextControl1: Delete asks to remove the current section's note.
    ''' </summary>
    Private Sub TextControl1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextControl1.KeyUp
        Dim sel As Keys = e.KeyCode

        Select Case sel
            Case Keys.Enter

            Case Keys.Delete
                DeleteAssistantInfo(gsCURFRM, True)

            Case Keys.A
        End Select
    End Sub

End Class
