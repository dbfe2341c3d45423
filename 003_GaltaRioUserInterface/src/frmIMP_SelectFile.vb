' Drives the first step of the import wizard, where the user picks a spreadsheet, Access database
' or XML source and the choice is stored in shared global variables that later wizard forms read.
' The radio buttons set the selection list's text format and extension and reload the
' recent-folders combo. Choosing a folder from the combo or the browse dialog points the list at
' that folder. Double-clicking in the list drops any open target connection and stores the picked
' path in gsExcelfilePath, and database picks are each checked by IsGaltaRio5Database. The
' navigation handlers will not leave this step while gsExcelfilePath is empty.
Imports System.Data.SqlClient
Imports DI5_XPControls
Imports DI5_MessageBox
Imports System.Xml
Public Class frmIMP_SelectFile
    Inherits RTLForm

    Dim mFilePath As String = ""
    ''' <summary>
    ''' Created once by ApplyUserPreferences and reused, so each activation of the form does not
    ''' build another ToolTip.
    ''' </summary>
    Private mToolTip As ToolTip

    ''' <summary>
    ''' When gbRTL is set, mirrors the form and passes the right-to-left flag to each custom
    ''' control, since SetRTL on the form alone is not relied on to reach them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        If gbRTL = True Then
            SetRTL(Me, True)
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            DI5_SelectionList1.diprop_RTL = gbRTL
            Call SetRightToLeft(DI5_SelectionList1)
            PCombo.Mirrored = gbRTL
            Call SetRightToLeft(PCombo)
        End If

    End Sub

    Private Sub frmIMP_SelectFile_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Call ApplyUserPreferences()
    End Sub

    ''' <summary>
    ''' Resets the shared import flags and path so a selection from an earlier run is not carried
    ''' into this one. Because RdSpreadsheet is checked just before the If, the spreadsheet branch
    ''' is the one taken on load.
    ''' </summary>
    Private Sub frmIMP_SelectFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gbIMP_Fileselected = False
        gsExcelfilePath = ""
        RdSpreadsheet.Checked = True
        gbExcelorMDB = False
        gbXmlFile = False
        DI5_SelectionList1.diprop_ClearListOnAddressChange = False
        Call disableAllToolBarButtons(DI5_ToolBar1)
        ' The temp database path is built by plain concatenation with a forward slash, so
        ' gsFldrTemp is expected to have no trailing separator.
        gsTemp_Path = gsFldrTemp & "/Imp_To.mdb"
        If RdSpreadsheet.Checked = True Then
            DI5_SelectionList1.diprop_SetTextFormat = "Data_"
            DI5_SelectionList1.diprop_Extension = ".xls"
            Call GetMRU(MRU_KEY.MRU_SPREADSHEETS, cmbFile)
            gbExcelorMDB = False
        ElseIf RdDatabase.Checked = True Then
            DI5_SelectionList1.diprop_SetTextFormat = "mdb"
            DI5_SelectionList1.diprop_Extension = ".mdb"
            Call GetMRU(MRU_KEY.MRU_DATABASES, cmbFile)
            gbExcelorMDB = True
            gbXmlFile = False
        End If
        ' Finish stays disabled on this first step; the user can only move on through Next or the
        ' form list.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    ''' <summary>
    ''' Points the list at the folder typed or picked in the combo and records that folder in the
    ''' recent list for the active type. With RdXml checked, neither branch runs, so the address
    ''' changes but nothing is recorded. Any exception is reported as an invalid file selection.
    ''' </summary>
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        Try
            DI5_SelectionList1.diprop_Address = cmbFile.Text
            If RdSpreadsheet.Checked = True Then
                DI5_SelectionList1.diprop_SetTextFormat = "Data_"
                DI5_SelectionList1.diprop_Extension = ".xls"
                gbExcelorMDB = False
                Call SetMRU(MRU_KEY.MRU_SPREADSHEETS, cmbFile.Text, cmbFile, False)
            ElseIf RdDatabase.Checked = True Then
                DI5_SelectionList1.diprop_SetTextFormat = "mdb"
                DI5_SelectionList1.diprop_Extension = ".mdb"
                gbExcelorMDB = True
                Call SetMRU(MRU_KEY.MRU_DATABASES, cmbFile.Text, cmbFile, False)
            End If
        Catch e1 As Exception
            ShowMsg(MessageStrings.Invalid_File_Selection, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Unlike DoubleClickAVL, this handler stores the path but leaves gbIMP_Fileselected unchanged.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickSEL() Handles DI5_SelectionList1.DoubleClickSEL
        Me.Cursor = Cursors.WaitCursor
        If Not goIMP_ConnectionTarget Is Nothing Then
            ' Both target references are cleared together, so the form-list handler sees
            ' goIMP_ConnectionTarget as Nothing and sends the user back to database selection.
            goIMP_ConnectionTarget.Dispose()
            goIMP_ConnectionTarget = Nothing
            goIMP_QueriesTarget = Nothing
        End If
        Call GarbageCollector()
        gsIMP_Filename = ""
        Call SetMainFormText()
        gsExcelfilePath = DI5_SelectionList1.diprop_GetFilenameWithPath
        Me.Cursor = Cursors.Default
    End Sub




    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
        Dim ipos As Integer
        Dim s() As String
        Me.Cursor = Cursors.WaitCursor
        If Not goIMP_ConnectionTarget Is Nothing Then
            goIMP_ConnectionTarget.Dispose()
            goIMP_ConnectionTarget = Nothing
            goIMP_QueriesTarget = Nothing
        End If
        Call GarbageCollector()
        gsIMP_Filename = ""
        Call SetMainFormText()
        gsExcelfilenames = DI5_SelectionList1.diprop_GetSelectedItems
        gsExcelfilePath = DI5_SelectionList1.diprop_GetFilenameWithPath
        ' The path string can hold several paths joined by "{[~]}"; for example "a.mdb{[~]}b.mdb"
        ' splits into two entries. Text without the delimiter yields a one-element array.
        s = Split(gsExcelfilePath, "{[~]}")

        If RdDatabase.Checked Then
            For ipos = 0 To s.Length - 1
                ' The first file that fails the check stops the loop. The selection is cleared and
                ' gsExcelfilePath is emptied, so Next and the form list refuse to advance, and
                ' gbIMP_Fileselected is left as it was.
                If IsGaltaRio5Database(s(ipos)) = False Then
                    ShowMsg(MessageStrings.Invalid_File_Selection, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    DI5_SelectionList1.diprop_ClearSelectedItems = True
                    gsExcelfilePath = ""
                    Me.Cursor = Cursors.Default
                    gbExcelorMDB = True
                    Exit Sub
                Else
                    gbExcelorMDB = True
                End If
            Next
        End If

        ' For XML neither block changes the type flags, but the selection is still marked as made
        ' below.
        If RdSpreadsheet.Checked Then
            gsExcelfilenames = DI5_SelectionList1.diprop_GetSelectedItems
            gbExcelorMDB = False
        End If

        gbIMP_Fileselected = True
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The dialog opens in the default folder for the chosen type, and XML falls into the database
    ''' default through the Else. On OK the list reads its address from the combo, so it follows
    ''' whatever SetMRU left in cmbFile.Text. With XML checked, neither branch runs and no recent
    ''' entry is written.
    ''' </summary>
    Private Sub Bopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bopen.Click
        With FolderBrowserDialog
            If RdSpreadsheet.Checked Then
                .SelectedPath = GetDefaultFolders(DefaultFolders.SPREADSHEETS, gfrmMain.savetplFile.InitialDirectory)
            Else
                .SelectedPath = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
            End If

            If .ShowDialog() = DialogResult.OK Then
                If RdSpreadsheet.Checked = True Then
                    DI5_SelectionList1.diprop_SetTextFormat = "Data_"
                    DI5_SelectionList1.diprop_Extension = ".xls"
                    Call SetMRU(MRU_KEY.MRU_SPREADSHEETS, .SelectedPath, cmbFile, True)
                    gbExcelorMDB = False
                ElseIf RdDatabase.Checked = True Then
                    DI5_SelectionList1.diprop_SetTextFormat = "mdb"
                    DI5_SelectionList1.diprop_Extension = ".mdb"
                    Call SetMRU(MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFile, True)
                    gbExcelorMDB = True
                    gbXmlFile = False
                End If
                DI5_SelectionList1.diprop_Address = cmbFile.Text
            End If
        End With

    End Sub

    Private Sub RdDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdDatabase.Click
        ' Clearing the selection first keeps files of the previous type from staying selected
        ' after the extension changes.
        DI5_SelectionList1.diprop_ClearSelectedItems = True
        gbExcelorMDB = True
        gbXmlFile = False
        DI5_SelectionList1.diprop_SetTextFormat = "mdb"
        DI5_SelectionList1.diprop_Extension = ".mdb"
        Call GetMRU(MRU_KEY.MRU_DATABASES, cmbFile)
        DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub

    Private Sub RdSpreadsheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdSpreadsheet.Click
        DI5_SelectionList1.diprop_ClearSelectedItems = True
        gbExcelorMDB = False
        gbXmlFile = False
        DI5_SelectionList1.diprop_SetTextFormat = "Data_"
        DI5_SelectionList1.diprop_Extension = ".xls"
        Call GetMRU(MRU_KEY.MRU_SPREADSHEETS, cmbFile)
        DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub

    Private Sub RdXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdXml.Click
        ' Unlike the other two types, no recent list is loaded here, so the combo keeps whatever
        ' folders the previous type had filled in.
        DI5_SelectionList1.diprop_ClearSelectedItems = True
        gbExcelorMDB = False
        gbXmlFile = True
        DI5_SelectionList1.diprop_SetTextFormat = "xml"
        DI5_SelectionList1.diprop_Extension = ".xml"
        DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub

#Region " NavigationBar Events "

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' An empty path means nothing valid was picked. The user is kept on this form instead of
        ' being passed to the next one.
        If gsExcelfilePath.Length = 0 Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.OK, True, Nothing)
            DI5_SelectionList1.diprop_ClearSelectedItems = True
            FindAndDisplayThisAppForm("IMP", "frmimp_selectfile")
            Exit Sub
        End If
        ' GetNavigationForm looks up the form that follows this one in garrIMPForms.
        FindAndDisplayThisAppForm("IMP", GetNavigationForm(garrIMPForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The wizard tab is removed only when the user confirms with Yes.
        If ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.YesNo, True, Nothing) = frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("IMP", GetNavigationForm(garrIMPForms, Me.Name, "PREV"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    ''' <summary>
    ''' Returning to this form is always allowed, and any other form first needs a selected path.
    ''' Database selection is reachable once a path exists, but later forms also need an open target
    ''' connection; without one the user is redirected to database selection.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If sFormName.ToLower = "frmimp_selectfile" Then
            Exit Sub
        ElseIf gsExcelfilePath.Length = 0 Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.OK, True, Nothing)
            uc_DI5_NavigationBar1.diprop_SelectedItem = "frmimp_selectfile"
            Exit Sub
        ElseIf sFormName.ToLower() = "frmimp_selectdatabase" Then
            FindAndDisplayThisAppForm("IMP", "frmimp_selectdatabase")
        ElseIf goIMP_ConnectionTarget Is Nothing Then
            ShowMsg(MessageStrings.Select_Database, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.OK, True, Nothing)
            FindAndDisplayThisAppForm("IMP", "frmimp_selectdatabase")
        Else
            FindAndDisplayThisAppForm("IMP", sFormName)
        End If
    End Sub

#End Region

#Region " ApplyUserPreferences "

    ''' <summary>
    ''' Called on every activation, so the language texts, the tooltip and the layout are reapplied
    ''' each time the form comes to the front.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Call ApplyFont(Me)

        'Get the Variables for the Active Form from the Active Language of the Language file
        Dim xmlDoc As XmlDocument
        Dim oToolTip As ToolTip

        xmlDoc = GetLanguageFile("")

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDoc, "IMP_STEP_1")

        'Set ToolBar Tooltip Text
        Call SetToolBarText(xmlDoc, DI5_ToolBar1)

        'Set the Navigation Bar
        uc_DI5_NavigationBar1.diprop_SetForms = garrIMPForms
        Call SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)

        'Set tooltips
        If mToolTip Is Nothing Then mToolTip = New ToolTip
        oToolTip = mToolTip
        With oToolTip
            .SetToolTip(Bopen, GetLngStringValue(xmlDoc, "BROWSE"))
        End With

        'Set Selection List
        Call SetSelectionList(xmlDoc, DI5_SelectionList1)

        Dim grBuff As Graphics

        '//-- Buttons
        Bopen.Size = New Size(25, 21)

        RdDatabase.Text = GetLngStringValue(xmlDoc, "DATABASE")
        RdSpreadsheet.Text = GetLngStringValue(xmlDoc, "SPREADSHEET")
        RdXml.Text = GetLngStringValue(xmlDoc, "XML")

        grBuff = RdSpreadsheet.CreateGraphics
        ' Places RdDatabase 100 pixels past the end of the spreadsheet label's measured text. For
        ' example, Left 10 with a text width of 80 puts it at 190, so a longer translated label
        ' does not overlap it.
        RdDatabase.Left = CInt(RdSpreadsheet.Left + grBuff.MeasureString(RdSpreadsheet.Text, RdSpreadsheet.Font).Width + 100)
        grBuff.Dispose()
        grBuff = Nothing

        xmlDoc = Nothing


        ' Multi-selection lets several files be chosen at once, which is why DoubleClickAVL splits
        ' the returned path on its delimiter.
        DI5_SelectionList1.diprop_MultiSelect = True
    End Sub

#End Region

End Class
