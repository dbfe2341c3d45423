' Lets the user pick a folder and one or more .sps or .spo files, then turns them into output
' files before moving to the next form. CreateSPSSConnection is the main path. It treats the
' selection as several files when the list returns items joined by "{[~]}". For several files it
' checks each one for a matching .dxs file and for usable .sav references, logging gaps to an HTML
' file, then builds one output per surviving file. For a single file it rewrites the file's GET
' FILE lines, restarts the automation application and saves the designated output. State is shared
' through AppGeneral globals and the form's log writer, which must be opened by WriteLogFileHeader
' before the other Write helpers run.
Imports System.IO
Imports GaltaRio.Lib.DI_LibRTL.IniFile
Imports DI5_MessageBox
Imports System.Xml
Imports GaltaRio.Lib.DI_LibRTL.XmlDocumentEx

Public Class frmSelectSPSS
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
    ''' <summary>
    ''' Holds the last item clicked in the selection list. The Information toolbar button does
    ''' nothing while it is empty.
    ''' </summary>
    Dim msSelectedAVL As String
    ''' <summary>
    ''' Set to a single-file type on load and on a radio click. CreateSPSSConnection switches it to
    ''' a MULTIPLE_ type when more than one item is selected. CreateSPOFile chooses its branch from
    ''' this value.
    ''' </summary>
    Dim meSelectedFileType As meFILETYPE
    ''' <summary>
    ''' Full path of the chosen .spo in single-SPO mode, which CreateSPOFile opens directly. It is
    ''' cleared for every other mode.
    ''' </summary>
    Dim msSPOFileNameWPath As String
    ''' <summary>
    ''' Reset to 0 whenever the input changes. Set to the entry position during
    ''' CreateMultipleSPOFiles.
    ''' </summary>
    Dim miSPOIndex As Integer
    ''' <summary>
    ''' Path of the HTML log built by WriteLogFileHeader and opened by showlogfile.
    ''' </summary>
    Dim msHtmlfile As String
    ''' <summary>
    ''' Log writer, open from WriteLogFileHeader until WriteClosingTags closes it. Every Write
    ''' helper uses it only in multi-file mode.
    ''' </summary>
    Dim mOutput As StreamWriter
    ''' <summary>
    ''' Name of the .sav file that could not be resolved by the last CheckAndChangeGetFileStatement
    ''' call. CheckSavFiles clears it before each file and appends it to that file's log entry.
    ''' </summary>
    Dim msMissingSavFile As String

    ''' <summary>
    ''' The two single types follow the radio buttons. The MULTIPLE_ types are set only by
    ''' CreateSPSSConnection, when the selection splits into more than one item.
    ''' </summary>
    Enum meFILETYPE
        SPSS_File = 0
        SPO_File = 1
        MULTIPLE_SPSS_FILE = 2
        MULTIPLE_SPO_FILE = 3
    End Enum
#Region "Constructor"
    ''' <summary>
    ''' Sets the string fields to empty so that Length checks such as the one in the toolbar handler
    ''' never meet Nothing. Mirroring is applied after InitializeComponent, once the controls exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'To retain the SPSS settings to be used for next DX Apps ,if any.
        msSelectedAVL = ""
        msSPOFileNameWPath = ""
        msHtmlfile = ""
        msMissingSavFile = ""
        'Designer
        InitializeComponent()

        Me.Mirrored = AppGeneral.RTL
    End Sub
#End Region

#Region "Control events "

    ''' <summary>
    ''' Starts in .sps mode: disables navigation button 4, enables the Information button, loads the
    ''' .sps folder MRU into cmbFile and points the selection list at the combo's text.
    ''' </summary>
    Private Sub Frm_SelectSPSS_Load(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles Me.Load
        ucDI5NavigationBar.diprop_EnableButton(4) = False
        rbnSPSS.Checked = True
        meSelectedFileType = meFILETYPE.SPSS_File
        AppGeneral.DisableAllToolBarButtons(ucDI5ToolBar)
        'enable only information for spss
        SetToolBar(ucDI5ToolBar, True)

        'Setting the extension of file in selection list
        If rbnSPSS.Checked Then
            ucDI5SelectionList.diprop_Extension = ".sps"
            AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_SPS, cmbFile, True)
        ElseIf rbnSPO.Checked Then
            ucDI5SelectionList.diprop_Extension = ".spo"
            AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_SPO, cmbFile, True)
        End If

        ' With an empty MRU the combo has no text, so the list address stays unset.
        If cmbFile.Text <> "" Then
            ucDI5SelectionList.diprop_Address = cmbFile.Text
        End If

    End Sub
    ''' <summary>
    ''' Re-applies language and layout unless a file name is set and a file has been processed. The
    ''' gbSpssFilechanged flag is set to True only after a successful run.
    ''' </summary>
    Private Sub Frm_SelectSPSS_Activated(ByVal sender As Object, _
              ByVal e As System.EventArgs) Handles Me.Activated
        AppGeneral.goFrmMain.Cursor = Cursors.Default

        If (AppGeneral.gsSPS_Filename = "" Or AppGeneral.gbSpssFilechanged = False) Then
            ApplyUserPreferences()
        End If
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

    End Sub
    ''' <summary>
    ''' Advances only on True. Every early Exit Function in CreateSPSSConnection returns the default
    ''' False, so the user stays on this form.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        If CreateSPSSConnection() = True Then
            AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsSPSFormsArray, Me.Name, "NEXT"))
        End If
    End Sub

    ''' <summary>
    ''' All cleanup on Cancel is left to AppGeneral.ClearObjects.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub

    ''' <summary>
    ''' Going back needs no validation and does not touch the current selection.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsSPSFormsArray, Me.Name, "PREV"))
    End Sub
    ''' <summary>
    ''' Jumping from the navigation combo needs a selection. The template form needs only the file
    ''' step. Every other form also needs gsMainDatabaseFile to be set. On any refusal the combo is
    ''' set back to this form.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) _
    Handles ucDI5NavigationBar.DINav_FormSelection_Changed


        ' Resetting the combo to this form, as the branches below do, is ignored here because the
        ' name matches.
        If sFormName <> Me.Name Then
            If ucDI5SelectionList.diprop_GetSelectedItems.Length = 0 Then
                AppGeneral.ShowMsg(AppGeneral.geMessageStrings.ENTER_FILENAME, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                AppGeneral.gsSPS_Filename = ""
                ucDI5NavigationBar.diprop_SelectedItem = Me.Name
            Else

                ' The comparison is case-insensitive because of ToUpper.
                If sFormName.ToUpper = "FRMSELECTTEMPLATE" Then

                    If CreateSPSSConnection() = True Then
                        AppGeneral.FindAndDisplayThisAppForm(sFormName)
                    End If
                Else
                    If AppGeneral.gsMainDatabaseFile.Length = 0 Then
                        AppGeneral.ShowMsg(AppGeneral.geMessageStrings.SELECT_DATABASE, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
                    Else

                        If CreateSPSSConnection() = True Then
                            AppGeneral.FindAndDisplayThisAppForm(sFormName)
                        End If
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Text typed or picked in the combo is saved to the MRU only when it names an existing
    ''' directory. Any other text leaves the extension and the list address as they were.
    ''' </summary>
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged

        ' A new folder means any earlier output index no longer applies.
        miSPOIndex = 0 'Initializing it to 0 as new input file added by user.
        'for checking if path is there and folders are there then only saving the path in mru key 
        If System.IO.Directory.Exists(cmbFile.Text) = True Then
            If rbnSPSS.Checked Then
                ucDI5SelectionList.diprop_Extension = ".sps"
                AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_SPS, cmbFile.Text, cmbFile, False, True)

            ElseIf rbnSPO.Checked Then
                ucDI5SelectionList.diprop_Extension = ".spo"
                AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_SPO, cmbFile.Text, cmbFile, False, True)

            End If
            If cmbFile.Text <> "" Then
                ucDI5SelectionList.diprop_Address = cmbFile.Text
            End If
        End If

    End Sub

    Private Sub butBrowse_Click(ByVal sender As System.Object, _
              ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Reuses the shared folder dialog from AppGeneral. Setting the local to Nothing at the end
        ' leaves that shared dialog in place.
        Dim l_dlgFld As System.Windows.Forms.FolderBrowserDialog
        l_dlgFld = AppGeneral.goDlgfld

        ' Starts browsing at the data folder only when that folder exists, and otherwise keeps the
        ' dialog's last path.
        If System.IO.Directory.Exists(AppGeneral.gsSPSSDataFldrpath) Then
            l_dlgFld.SelectedPath = AppGeneral.gsSPSSDataFldrpath
        End If

        ' The chosen folder is stored under the MRU key for the current radio, so .sps and .spo
        ' folders keep separate histories.
        If l_dlgFld.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If rbnSPSS.Checked Then
                ucDI5SelectionList.diprop_Extension = ".sps"
                AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_SPS, l_dlgFld.SelectedPath, cmbFile, True, True)
            ElseIf rbnSPO.Checked Then
                ucDI5SelectionList.diprop_Extension = ".spo"
                AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_SPO, l_dlgFld.SelectedPath, cmbFile, True, True)

            End If
        End If
        l_dlgFld = Nothing

    End Sub
    ''' <summary>
    ''' Handles both radio buttons. It clears multi-file mode, enables the Information button only
    ''' for .sps, reloads the matching MRU and sets the list address even when it is empty, unlike
    ''' Load.
    ''' </summary>
    Private Sub rbnSPSS_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles rbnSPSS.Click, rbnSPO.Click

        AppGeneral.gbMultipleFiles = False 'Resetting it to false.
        miSPOIndex = 0 'Initializing it to 0 as new input file added by user.
        ucDI5SelectionList.diprop_MultiSelect = True
        If rbnSPSS.Checked Then
            SetToolBar(ucDI5ToolBar, True)

            ucDI5SelectionList.diprop_Extension = ".sps"
            AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_SPS, cmbFile, True)

        ElseIf rbnSPO.Checked Then

            SetToolBar(ucDI5ToolBar, False)
            ucDI5SelectionList.diprop_Extension = ".spo"
            AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_SPO, cmbFile, True)


        End If
        ucDI5SelectionList.diprop_Address = cmbFile.Text
        ' Only single-file types are set here. CreateSPSSConnection decides later whether the
        ' selection holds several files.
        If rbnSPSS.Checked = True Then
            meSelectedFileType = meFILETYPE.SPSS_File
        Else
            meSelectedFileType = meFILETYPE.SPO_File
        End If

    End Sub

    ''' <summary>
    ''' Only toolbar location 5 is handled. It opens frmInformation modally for the current folder
    ''' and the last clicked item, and does nothing until an item has been clicked.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) _
    Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Dim lfrmInformation As frmInformation
        Select Case iButtonLocation
            Case 5
                If msSelectedAVL.Length = 0 Then
                    Exit Sub
                End If
                lfrmInformation = New frmInformation()
                lfrmInformation.prp_FilePath = cmbFile.Text
                lfrmInformation.prp_FileName = msSelectedAVL
                lfrmInformation.ShowDialog()
        End Select

    End Sub
    ''' <summary>
    ''' The last click wins. Multi-selection does not change this field.
    ''' </summary>
    Private Sub DI5_SelectionList2_ClickAVL(ByVal selValue As String) Handles ucDI5SelectionList.ClickAVL

        msSelectedAVL = selValue

    End Sub
#End Region

#Region "Local Functions"

    ''' <summary>
    ''' Reloads the language XML and rebuilds the caption, selection list, navigation combo, label
    ''' layout and tooltip. It runs on every qualifying activation.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        Dim lXMLDoc As Xml.XmlDocument
        ' A Static local is created once and kept between calls, so repeated activations reuse one
        ' ToolTip instead of adding new ones.
        Static lTTip As New ToolTip

        '-------------Get language file--------------
        lXMLDoc = AppGeneral.GetLanguageFile()

        ' Row 0, column 1 of gsSPSFormsArray serves as both the caption and the selected
        ' navigation item.
        ucDI5CaptionBar.diprop_CaptionLeft = AppGeneral.gsSPSFormsArray(0, 1)
        ucDI5CaptionBar.diprop_RTL = AppGeneral.RTL
        ucDI5SelectionList.diprop_MultiSelect = True
        'Set the selection list
        AppGeneral.SetSelectionList(lXMLDoc, ucDI5SelectionList)

        'Create Combo For Navigation
        ucDI5NavigationBar.diprop_RTL = AppGeneral.RTL
        AppGeneral.MakeNavigationCombo(ucDI5NavigationBar)

        'Setting the Navigation Bar Selected item 
        ucDI5NavigationBar.diprop_SelectedItem = AppGeneral.gsSPSFormsArray(0, 1)
        ' Places each label just after its radio. Example: rbnSPSS.Left 10 and Width 20 give
        ' lblSPSS.Left 33. A 40-wide label then gives rbnSPO.Left 83, and a 20-wide rbnSPO gives
        ' lblSPO.Left 106.
        lblSPSS.Left = rbnSPSS.Left + rbnSPSS.Width + 3
        rbnSPO.Left = lblSPSS.Left + lblSPSS.Width + 10
        lblSPO.Left = rbnSPO.Left + rbnSPO.Width + 3
        lTTip.SetToolTip(btnBrowse, AppGeneral.GetLngStringValue(lXMLDoc, "Browse"))
        'Apply Language settings
        ApplyLanguageSettings(lXMLDoc)
    End Sub

    ''' <summary>
    ''' Sets up the large toolbar and changes only the Information button's state. Buttons are
    ''' loaded last, after the bar properties and the flag are set.
    ''' </summary>
    Public Sub SetToolBar(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar, Optional ByVal bEnableInformation As Boolean = True)

        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, bEnableInformation)
            .diMet_LoadToolBarButtons()
        End With

    End Sub

    ''' <summary>
    ''' Compares the name with gsLastSelectedFile and stores it, updating gbFileChanged as a side
    ''' effect. Two calls with "D:\d/a.sps" return True and then False. An empty selection always
    ''' counts as changed and clears the stored name.
    ''' </summary>
    Private Function IsInputFileChanged(ByVal sFilenameWPath As String) As Boolean

        If ucDI5SelectionList.diprop_GetSelectedItems.Length = 0 Then
            AppGeneral.gbFileChanged = True
            AppGeneral.gsLastSelectedFile = ""
            Return True
        End If

        If (sFilenameWPath <> AppGeneral.gsLastSelectedFile) Then
            AppGeneral.gsLastSelectedFile = sFilenameWPath
            AppGeneral.gbFileChanged = True
        Else
            AppGeneral.gbFileChanged = False
        End If
        Return AppGeneral.gbFileChanged
    End Function
    Private Function CreateSPSSConnection() As Boolean
        Dim lsFileName As String
        Dim lbFilesNotOKayORValid As Boolean

        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        lsFileName = ""
        ' Both branches of the split test below replace this value.
        lsFileName = cmbFile.Text & "/" & msSelectedAVL

        'Code added for multiple attachment
        If meSelectedFileType = meFILETYPE.MULTIPLE_SPSS_FILE Then

            lsFileName = ucDI5SelectionList.diprop_GetSelectedItems
        End If

        ' gsDXSFldr is the folder plus "/". GetDXMfiles and the ghtDXSFileNames keys are built
        ' from it.
        AppGeneral.gsDXSFldr = cmbFile.Text & "/"

        'For multiple files
        If Split(ucDI5SelectionList.diprop_GetSelectedItems, "{[~]}", -1, CompareMethod.Binary).Length > 1 Then
            ' VB Split returns one element for an empty string, so an empty selection takes the
            ' single-file branch. Example: folder "D:\d" and item "a.sps" give "D:\d/a.sps".
            If rbnSPSS.Checked Then
                meSelectedFileType = meFILETYPE.MULTIPLE_SPSS_FILE
            Else
                meSelectedFileType = meFILETYPE.MULTIPLE_SPO_FILE
            End If
            lsFileName = ucDI5SelectionList.diprop_GetSelectedItems
            AppGeneral.gbMultipleFiles = True
        Else

            If rbnSPSS.Checked Then
                meSelectedFileType = meFILETYPE.SPSS_File
            Else
                meSelectedFileType = meFILETYPE.SPO_File
            End If
            lsFileName = cmbFile.Text & "/" & ucDI5SelectionList.diprop_GetSelectedItems
            AppGeneral.gbMultipleFiles = False
        End If

        ' In multi-file mode lsFileName is the raw "{[~]}"-joined item list, not a path.
        If AppGeneral.gbMultipleFiles Then


            msSPOFileNameWPath = ""
            AppGeneral.gsSPS_Filename = lsFileName

            If AppGeneral.gsSPS_Filename.Length = 0 Then
                AppGeneral.goFrmMain.Cursor = Cursors.Default
                AppGeneral.ShowMsg(AppGeneral.geMessageStrings.ENTER_FILENAME, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
            ' AndAlso skips the .sav check when the .dxs check is declined. Each check shows its
            ' own Yes/No prompt, and answering No makes the call return False.
            If ((CheckForDxsFiles(lsFileName) = True) AndAlso (CheckSavFiles(lsFileName) = True)) Then

                lbFilesNotOKayORValid = False
            Else
                lbFilesNotOKayORValid = True
            End If

            ' Exit Function returns False and clears the stored names, so the next attempt is
            ' treated as a changed input.
            If lbFilesNotOKayORValid Then

                AppGeneral.gsSPS_Filename = ""
                AppGeneral.gsLastSelectedFile = ""
                AppGeneral.goFrmMain.Cursor = Cursors.Default
                Exit Function
            End If
        End If
        ' When the name equals the last processed one, the earlier output is kept and True is
        ' returned without rerunning. In multi-file mode the checks above have already run by
        ' then.
        If IsInputFileChanged(lsFileName) Then

            '-----------------Initialising it to zero
            miSPOIndex = 0
            'Close all filehandles and sets the private variable to 'Nothing'
            AppGeneral.CloseSPSS()

            ' A single .spo is opened directly, so the syntax name is cleared. Every other type
            ' stores its name, or list, in gsSPS_Filename for CreateSPOFile.
            If meSelectedFileType = meFILETYPE.SPO_File Then
                msSPOFileNameWPath = lsFileName
                AppGeneral.gsSPS_Filename = ""
            Else
                msSPOFileNameWPath = ""
                AppGeneral.gsSPS_Filename = lsFileName
            End If
            AppGeneral.goFrmMain.Text = "DX App SPSS-" & System.IO.Path.GetFileName(lsFileName)

            ' gsSPS_Filename was set from a list with more than one item, so the multi-file branch
            ' normally reaches CreateMultipleSPOFiles and returns True.
            If meSelectedFileType = meFILETYPE.MULTIPLE_SPSS_FILE Or meSelectedFileType = meFILETYPE.MULTIPLE_SPO_FILE Then
                If AppGeneral.gsSPS_Filename.Length = 0 Then
                    AppGeneral.goFrmMain.Cursor = Cursors.Default
                    AppGeneral.ShowMsg(AppGeneral.geMessageStrings.ENTER_FILENAME, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                Else
                    AppGeneral.goFrmMain.Text = "DX App SPSS"
                    CreateMultipleSPOFiles(AppGeneral.gsSPS_Filename)
                    Return True
                End If
            Else

                ' An empty selection leaves lsFileName as the folder plus "/", so File.Exists
                ' fails and the user is asked for a file name.
                If System.IO.File.Exists(lsFileName) = True And ucDI5SelectionList.diprop_GetSelectedItems.Length > 0 Then

                    ' For .sps files ChangeSavPath returns True when a GET FILE or INCLUDE
                    ' reference could not be resolved. On success the file has already been
                    ' rewritten in place.
                    If meSelectedFileType = meFILETYPE.SPSS_File Then
                        If ChangeSavPath() = True Then
                            AppGeneral.goFrmMain.Cursor = Cursors.Default
                            ' Highlights the failing file in the list so the user can remove it.
                            ucDI5SelectionList.diprop_SetSelectedItems = System.IO.Path.GetFileName(lsFileName)
                            MsgBox(".sav file for '" & System.IO.Path.GetFileName(lsFileName) & "' not found. Please remove this file from the selection list.", , "DX App SPSS")
                            AppGeneral.gsSPS_Filename = ""
                            AppGeneral.gsLastSelectedFile = ""
                            Exit Function
                        End If
                    End If

                    ' The progress bar runs 0 to 4 but is only advanced to 3 before being hidden.
                    AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
                    AppGeneral.SetProgressbar(0, 4)
                    AppGeneral.goStatusBar.progressBar.Value = 1
                    Try


                        'Closing the spss filehandle
                        AppGeneral.CloseSPSS()

                        Try
                            ' The old application instance is quit and a new one is created for
                            ' each run. Errors from Quit are ignored so that a dead instance
                            ' cannot stop a new one from being made.
                            If Not IsNothing(AppGeneral.goSpssApp) Then
                                AppGeneral.goSpssApp.Quit()
                            End If
                        Catch ex As Exception
                        End Try

                        'Creating the new filehandle '
                        AppGeneral.goSpssApp = CType(CreateObject("Spss.Application", ""), spsswin.ISpssApp)


                    Catch ex As Exception
                        AppGeneral.ShowErrorMessage(ex)
                    End Try

                    ' Marks a processed file so that later activations skip ApplyUserPreferences.
                    AppGeneral.gbSpssFilechanged = True
                    AppGeneral.goStatusBar.progressBar.Value = 2

                    CreateSPOFile()
                    AppGeneral.goStatusBar.progressBar.Value = 3
                    AppGeneral.goFrmMain.Cursor = Cursors.Default
                    AppGeneral.goStatusBar.progressBar.Visible = False
                    Return True
                Else
                    AppGeneral.goFrmMain.Cursor = Cursors.Default
                    AppGeneral.ShowMsg(AppGeneral.geMessageStrings.ENTER_FILENAME, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    AppGeneral.gsSPS_Filename = ""
                    AppGeneral.goFrmMain.Text = "DX App SPSS"
                    Return False
                End If
            End If

        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Rebuilds ghtDXSFileNames from scratch. For each selected file, sorted, whose .dxs file
    ''' exists in gsDXSFldr, it maps the .dxs path to a numbered temp .spo path. Files without a
    ''' .dxs file are listed in the log and in a Yes/No prompt. Returns True when nothing is missing
    ''' or the user chooses to continue.
    ''' </summary>
    Private Function CheckForDxsFiles(ByVal sFiles As String) As Boolean
        Dim liFileCount As Integer
        Dim lsFileName As String
        Dim lsMissingFile As String
        Dim lFiles() As String
        Dim lSelList As DI5_SelectionList.DI5_SelectionList
        Dim iLoop As Integer
        liFileCount = Split(sFiles, "{[~]}", -1, CompareMethod.Binary).Length
        lsMissingFile = ""
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        If Not IsNothing(AppGeneral.ghtDXSFileNames) Then
            AppGeneral.ghtDXSFileNames = Nothing

        End If
        'Array containing al dxs files
        AppGeneral.ghtDXSFileNames = New SortedList

        WriteLogFileHeader()
        WriteMissingHeader(True)
        ' Sorting fixes the temp numbering. With "b.sps{[~]}a.sps", a gets Temp0 and b gets Temp1.
        lFiles = Split(sFiles, "{[~]}", -1, CompareMethod.Binary)
        Array.Sort(lFiles)

        For Each lsFileName In lFiles
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor

            ' Closes any open automation handles before each file check.
            AppGeneral.CloseSPSS()

            ' GetDXMfiles returns True when the .dxs file is missing.
            If GetDXMfiles(lsFileName) = False Then

                ' The counter goes up only for files that are found, so temp numbers stay
                ' consecutive. Example: "D:\d/a.dxs" maps to gsTempFldrPath followed directly by
                ' "DX App SPSS_Temp0.spo".
                AppGeneral.ghtDXSFileNames.Add(AppGeneral.gsDXSFldr & System.IO.Path.GetFileNameWithoutExtension(lsFileName) & ".dxs", AppGeneral.gsTempFldrPath & "DX App SPSS_Temp" & iLoop & ".spo")
                iLoop += 1
            Else
                lSelList = New DI5_SelectionList.DI5_SelectionList
                If lsMissingFile.Length > 0 Then
                    lsMissingFile &= " , "
                End If

                lsMissingFile &= lsFileName
                WriteMissingValues(cmbFile.Text & "/" & lsFileName)

            End If

        Next

        WriteCloseMissingHeaderTags()
        WriteClosingTags()
        ' The log is shown whether the user answers Yes or No.
        If lsMissingFile.Length > 0 Then

            If System.Windows.Forms.MessageBox.Show(".dxs file for '" & lsMissingFile & "' not found." & vbNewLine & " Continue?", "DX App SPSS", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                showlogfile()
                Return True
            Else
                showlogfile()
                Return False
            End If
        Else 'Else part added after discussion.
            Return True
        End If
    End Function
    ''' <summary>
    ''' Checks the .sav references of each selected .sps file, and rewrites each valid file in place
    ''' through ChangeSavPath. Files that fail are logged and removed from ghtDXSFileNames so that
    ''' they are not processed. In multi-.spo mode the loop does nothing and True is returned.
    ''' </summary>
    Private Function CheckSavFiles(ByVal sFiles As String) As Boolean
        Dim liFileCount As Integer
        Dim lsFileName As String
        Dim lsMissingFile As String
        Dim lFiles() As String
        Dim liLoop As Integer
        liFileCount = Split(sFiles, "{[~]}", -1, CompareMethod.Binary).Length
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        lsMissingFile = ""
        WriteLogFileHeader()
        WriteMissingHeader(False)
        lFiles = Split(sFiles, "{[~]}", -1, CompareMethod.Binary)
        For liLoop = 0 To lFiles.Length - 1
            lsFileName = lFiles(liLoop)
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            'If disk file is spss file then get the save file path from GET FILE statement.
            If meSelectedFileType = meFILETYPE.MULTIPLE_SPSS_FILE Then
                ' gsSPS_Filepath is the second place CheckAndChangeGetFileStatement looks for a
                ' relative .sav name.
                AppGeneral.gsSPS_Filepath = cmbFile.Text

                ' Cleared first so the log entry below names only a .sav file missing from this
                ' .sps file.
                msMissingSavFile = ""
                ''''Looking if SAV file is present in SAV file path or not
                If ChangeSavPath(cmbFile.Text & "/" & lsFileName) = True Then
                    If lsMissingFile.Length > 0 Then
                        lsMissingFile &= " , "
                    End If
                    lsMissingFile &= lsFileName
                    'code added for removing dxs key from dxshashtable if sav file not found
                    removeFrmHashtable(lsFileName)

                    ' When the missing .sav name is known it follows the .sps path after a tab and
                    ' " - ".
                    If msMissingSavFile.Length > 0 Then
                        WriteMissingValues(cmbFile.Text & "/" & lsFileName & vbTab & " - " & msMissingSavFile)
                    Else
                        WriteMissingValues(cmbFile.Text & "/" & lsFileName)
                    End If

                End If
            End If
        Next

        WriteCloseMissingHeaderTags()
        WriteClosingTags()
        If lsMissingFile.Length > 0 Then

            If System.Windows.Forms.MessageBox.Show(".sav file for '" & lsMissingFile & "' not found." & vbNewLine & " Continue?", "DX App SPSS", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                showlogfile()
                Return True
            Else
                showlogfile()
                Return False
            End If
        Else 'Else part added after discussion.
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds the same key as CheckForDxsFiles. A name with no entry is left alone.
    ''' </summary>
    Private Sub removeFrmHashtable(ByVal sFileName As String)
        If AppGeneral.ghtDXSFileNames.ContainsKey(AppGeneral.gsDXSFldr & System.IO.Path.GetFileNameWithoutExtension(sFileName) & ".dxs") Then
            AppGeneral.ghtDXSFileNames.Remove(AppGeneral.gsDXSFldr & System.IO.Path.GetFileNameWithoutExtension(sFileName) & ".dxs")

        End If
    End Sub


    ''' <summary>
    ''' Builds one output per entry left in ghtDXSFileNames, in key order. Each entry's key gives
    ''' the source file name in the chosen folder, and its value is the temp .spo destination. The
    ''' application is restarted once before the loop, and CreateSPOFile runs for each entry.
    ''' </summary>
    Private Sub CreateMultipleSPOFiles(ByVal sFiles As String)
        Dim liFileCount As Integer
        Dim sSPOFileName As String
        Dim bSpofileCreated As Boolean
        Dim liFileIndex As Integer
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor

        liFileCount = Split(sFiles, "{[~]}", -1, CompareMethod.Binary).Length
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        Dim lsExtension As String
        lsExtension = ""
        If (liFileCount = 0) Then
            AppGeneral.ShowMsg(AppGeneral.geMessageStrings.PATH_NOT_FOUND, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            AppGeneral.gsSPS_Filename = ""
            AppGeneral.gsLastSelectedFile = ""
        Else
            ' The source extension follows the radio button: .sps sources are run, and .spo
            ' sources are copied.
            If rbnSPSS.Checked Then
                lsExtension = ".sps"
            ElseIf rbnSPO.Checked Then
                lsExtension = ".spo"
            End If

            Dim lentry As System.Collections.DictionaryEntry

            Try
                AppGeneral.CloseSPSS()
                Try
                    If Not IsNothing(AppGeneral.goSpssApp) Then
                        AppGeneral.goSpssApp.Quit()
                    End If
                Catch ex As Exception
                End Try
                'Creating the new filehandle '
                AppGeneral.goSpssApp = CType(CreateObject("Spss.Application", ""), spsswin.ISpssApp)


            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
            'Processing the Files for spofile creation 
            For Each lentry In AppGeneral.ghtDXSFileNames
                ' Example: key "D:\d/a.dxs" in .sps mode gives "a.sps", then "D:\d/a.sps" as the
                ' source, while the entry's value, such as "...Temp0.spo", is the destination.
                sSPOFileName = System.IO.Path.GetFileNameWithoutExtension(lentry.Key.ToString) & lsExtension

                AppGeneral.CloseSPSS()
                sSPOFileName = cmbFile.Text & "/" & sSPOFileName
                AppGeneral.SetProgressbar(0, 4)
                AppGeneral.goStatusBar.progressBar.Value = 1

                AppGeneral.gbSpssFilechanged = True

                AppGeneral.goStatusBar.progressBar.Value = 2
                ' The output index is the entry's position in the loop.
                miSPOIndex = liFileIndex

                ' Argument order matters: the first argument is the source and the second is where
                ' the output is written.
                CreateSPOFile(sSPOFileName, lentry.Value.ToString)
                AppGeneral.goStatusBar.progressBar.Value = 3

                AppGeneral.goFrmMain.Cursor = Cursors.Default
                AppGeneral.goStatusBar.progressBar.Visible = False
                bSpofileCreated = True
                liFileIndex += 1
            Next


        End If

    End Sub

    ''' <summary>
    ''' Opens the HTML log with its associated program. Any failure, such as an empty path or no
    ''' viewer, is ignored so that the check can go on. The main form is refreshed afterwards.
    ''' </summary>
    Private Sub showlogfile()
        Try

            Dim l_process As System.Diagnostics.Process

            Dim ProcStartInfo As New System.Diagnostics.ProcessStartInfo(msHtmlfile)
            ProcStartInfo.WindowStyle = ProcessWindowStyle.Normal


            l_process = System.Diagnostics.Process.Start(ProcStartInfo)


        Catch ex As Exception
        End Try
        AppGeneral.goFrmMain.Refresh()
    End Sub

    ''' <summary>
    ''' sFileName is the source, .sps or .spo, and sSPOFilename is the output path used in
    ''' multi-file modes. Single-file calls pass neither and fall back to gsSPS_Filename and the
    ''' existing gsSPO_Filepath.
    ''' </summary>
    Private Sub CreateSPOFile(Optional ByVal sFileName As String = "", Optional ByVal sSPOFilename As String = "")
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor

        ' Single-file modes delete the previous output first. Multi-file modes delete their own
        ' temp destination below.
        If meSelectedFileType <> meFILETYPE.MULTIPLE_SPSS_FILE And meSelectedFileType <> meFILETYPE.MULTIPLE_SPO_FILE Then
            Try
                If System.IO.File.Exists(AppGeneral.gsSPO_Filepath) Then
                    System.IO.File.Delete(AppGeneral.gsSPO_Filepath)
                End If
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try

        End If

        ' ... "Open" from existing
        If meSelectedFileType = meFILETYPE.SPO_File Then
            ' A single .spo is opened as it is, with no syntax run and no copy.
            Try
                AppGeneral.goSpssOutputDoc = AppGeneral.goSpssApp.OpenOutputDoc(msSPOFileNameWPath)
                'Close Output doc  
                If AppGeneral.gbMultipleFiles Then
                    AppGeneral.closeSPOObject()
                End If
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        ElseIf meSelectedFileType = meFILETYPE.MULTIPLE_SPO_FILE Then
            Try
                ' Multi-.spo mode copies the source .spo to the temp path, replacing any earlier
                ' copy.
                AppGeneral.gsSPO_Filepath = sSPOFilename
                If System.IO.File.Exists(AppGeneral.gsSPO_Filepath) Then
                    System.IO.File.Delete(AppGeneral.gsSPO_Filepath)
                End If
                System.IO.File.Copy(sFileName, AppGeneral.gsSPO_Filepath)
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        Else
            If meSelectedFileType = meFILETYPE.MULTIPLE_SPSS_FILE Then
                AppGeneral.gsSPO_Filepath = sSPOFilename
                If System.IO.File.Exists(AppGeneral.gsSPO_Filepath) Then
                    Try
                        System.IO.File.Delete(AppGeneral.gsSPO_Filepath)
                    Catch ex As Exception
                        AppGeneral.ShowErrorMessage(ex)
                    End Try
                End If
            End If

            ' Single .sps calls pass no name, so the selected syntax file is used.
            If sFileName.Trim.Length = 0 Then
                sFileName = AppGeneral.gsSPS_Filename
            End If
            Try

                Try
                    If Not IsNothing(AppGeneral.goSpssApp) Then
                        ' The upper bound is read once. Each Close removes document 0, so closing
                        ' index 0 count times closes them all.
                        For ii As Integer = 0 To AppGeneral.goSpssApp.Documents.SyntaxDocCount - 1
                            AppGeneral.goSpssApp.Documents.GetSyntaxDoc(0).Close()
                        Next
                    End If

                    If Not IsNothing(AppGeneral.goSyntaxDoc) Then
                        AppGeneral.goSyntaxDoc = Nothing
                    End If
                    If Not IsNothing(AppGeneral.goSpssOutputDoc) Then
                        AppGeneral.goSpssOutputDoc = Nothing
                    End If

                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try

                'Opens and executes the Syntaxdocument
                System.Threading.Thread.Sleep(1000)

                ' The syntax file is opened and then run through ExecuteInclude with its document
                ' path.
                AppGeneral.goSyntaxDoc = AppGeneral.goSpssApp.OpenSyntaxDoc(sFileName)
                AppGeneral.goSpssApp.ExecuteInclude(AppGeneral.goSyntaxDoc.GetDocumentPath(), False)


                ' Polls IsBusy until the application is idle, then saves the designated output
                ' document to gsSPO_Filepath.
                Do While (True)
                    If AppGeneral.goSpssApp.IsBusy <> True Then
                        AppGeneral.goSpssOutputDoc = AppGeneral.goSpssApp.GetDesignatedOutputDoc
                        AppGeneral.goSpssOutputDoc.SaveAs(AppGeneral.gsSPO_Filepath)

                        'changes for multiple files
                        If AppGeneral.gbMultipleFiles Then
                            AppGeneral.closeSPOObject()

                        Else 'reload for single file
                            AppGeneral.goSpssOutputDoc = AppGeneral.goSpssApp.OpenOutputDoc(AppGeneral.gsSPO_Filepath)

                        End If
                        Exit Do
                    End If

                Loop


            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        End If
        AppGeneral.goFrmMain.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns True when the .dxs file is absent. Example: "a.sps" with gsDXSFldr "D:\d/" checks
    ''' for "D:\d/a.dxs".
    ''' </summary>
    Private Function GetDXMfiles(ByVal sfileName As String) As Boolean

        Dim lsdxsFileName As String
        Dim lsdxsFilePath As String

        GetDXMfiles = False
        lsdxsFileName = System.IO.Path.GetFileNameWithoutExtension(sfileName) & ".dxs"

        lsdxsFilePath = AppGeneral.gsDXSFldr & lsdxsFileName

        If Not System.IO.File.Exists(lsdxsFilePath) Then
            GetDXMfiles = True
        Else
            GetDXMfiles = False
        End If


    End Function
    ''' <summary>
    ''' Runs only in multi-file mode. It starts a new HTML log named from the long date and the
    ''' time, and disposes any earlier writer first. The time text is the second space-separated
    ''' part of Now with colons turned into dots, such as "14:05:09" becoming "14.05.09".
    ''' </summary>
    Private Sub WriteLogFileHeader()
        If AppGeneral.gbMultipleFiles = False Then
            'Continue
        Else
            msHtmlfile = ""
            If System.IO.Directory.Exists("C:\devinfo\Spreadsheets") = False Then
                System.IO.Directory.CreateDirectory("C:\devinfo\Spreadsheets")
            End If
            msHtmlfile = "C:\devinfo\Spreadsheets\LOG_" & "DX App SPSS" & System.DateTime.Today.ToLongDateString & "-" & Replace(System.DateTime.Now.ToString.Split(" "c)(1), ":", ".") & ".html"
            Try
                ' Names have one-second resolution. A second log started in the same second
                ' deletes and replaces the first.
                If System.IO.File.Exists(msHtmlfile) = True Then
                    System.IO.File.Delete(msHtmlfile)
                End If
                'create log file
                ' Ensure fileStream is created only once.
                If mOutput IsNot Nothing Then
                    mOutput.Dispose()
                    mOutput = Nothing
                End If

                ' If creating the writer fails, the error is shown. Later Write helpers then catch
                ' and show their own errors.
                mOutput = New StreamWriter(msHtmlfile, False, System.Text.Encoding.UTF8)

                ' write head contents
                mOutput.Write("<HTML >" & "<HEAD>" & "<TITLE> " & "DX App SPSS Log " & "</TITLE>" & "</BR>")
                mOutput.Write("<Font face='Arial'>")
                mOutput.Write("<Body>" & "<br>")

            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes a heading and opens an ordered list. WriteCloseMissingHeaderTags must close it after
    ''' the WriteMissingValues calls.
    ''' </summary>
    Private Sub WriteMissingHeader(ByVal bDXM As Boolean)
        If AppGeneral.gbMultipleFiles = False Then
            'Continue
        Else
            Try
                If bDXM Then
                    mOutput.Write("<BR>" & "<B>Missing *.dxm files " & " : " & "</B>" & "<Hr>" & "<OL type=" & "1" & ">")
                Else
                    mOutput.Write("<BR>" & "<B>Missing *.sav files " & " : " & "</B>" & "<hr>" & "<OL type=" & "1" & ">")
                End If
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Closes the list opened by WriteMissingHeader.
    ''' </summary>
    Private Sub WriteCloseMissingHeaderTags()
        If AppGeneral.gbMultipleFiles = False Then
            'Continue
        Else
            Try
                mOutput.Write("</OL> ")
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Adds one list item. The text is written as it is.
    ''' </summary>
    Private Sub WriteMissingValues(ByVal sValue As String)
        If AppGeneral.gbMultipleFiles = False Then
            'Continue
        Else
            Try
                mOutput.Write("<LI>" & sValue & " </LI>")
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Ends the HTML and closes the writer. Each check calls this, so each check produces its own
    ''' complete log.
    ''' </summary>
    Private Sub WriteClosingTags()
        If AppGeneral.gbMultipleFiles = False Then
            'Continue
        Else

            Try
                mOutput.Write("</body></html>")
                mOutput.Close()
                mOutput.Dispose()
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads only the first line of gsSPS_Filename and takes the text after the exact lower-case
    ''' "get file =". It strips single quotes and the final period, then tests whether that path
    ''' exists. Example: "get file ='D:\x\a.sav'." gives "D:\x\a.sav".
    ''' </summary>
    Private Function ValidateSAVFilepath() As Boolean
        ValidateSAVFilepath = True
        Dim loSr As System.IO.StreamReader
        Dim lsLine As String
        loSr = New System.IO.StreamReader(AppGeneral.gsSPS_Filename)

        lsLine = loSr.ReadLine()

        If lsLine = Nothing Then
            ValidateSAVFilepath = False
        End If

        '' ... First row must contains GET FILE statement ... 
        If Split(lsLine, "get file =", -1, CompareMethod.Binary).Length < 1 Then
            ValidateSAVFilepath = False
            'Expected GET FILE statement
        End If
        lsLine = Split(lsLine, "get file =", -1, CompareMethod.Binary)(1)
        lsLine = lsLine.Replace("'", "")
        lsLine = lsLine.Substring(0, lsLine.Length - 1)

        If Not System.IO.File.Exists(lsLine) Then
            ValidateSAVFilepath = False
        End If
        loSr.Close()
        loSr = Nothing
    End Function
    ''' <summary>
    ''' With no argument, the selected syntax file is used. True means a reference could not be
    ''' resolved, and both callers treat it as failure.
    ''' </summary>
    Private Function ChangeSavPath(Optional ByVal sOriginalFile As String = "") As Boolean

        ' ... Has path been changed by user?
        If sOriginalFile.Trim.Length = 0 Then
            sOriginalFile = AppGeneral.gsSPS_Filename
        End If

        Return processSPSSFile(sOriginalFile)

    End Function
    ''' <summary>
    ''' Only a valid run replaces the original with the rewritten temp copy: the original is
    ''' deleted, then the copy is moved into its place.
    ''' </summary>
    Private Sub ReplaceOriginalSPSFile(ByRef bInvalidFile As Boolean, ByVal sOriginalFile As String, ByVal sTempSPSSFile As String)
        If bInvalidFile = False Then
            Try
                System.IO.File.Delete(sOriginalFile)
                System.IO.File.Move(sTempSPSSFile, sOriginalFile)
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Case-insensitive after trimming, and accepts zero or one space before "=". "GET FILE = 'x'"
    ''' matches, but "get  file=" with two spaces does not.
    ''' </summary>
    Private Function IsGetFileLine(ByVal sline As String) As Boolean
        If sline.ToLower.Trim.StartsWith("get file =") Then
            Return True
        ElseIf sline.ToLower.Trim.StartsWith("get file=") Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same matching rule as IsGetFileLine, for INCLUDE FILE lines.
    ''' </summary>
    Private Function IsIncludeFileLine(ByVal sline As String) As Boolean
        If sline.ToLower.Trim.StartsWith("include file=") Then
            Return True
        ElseIf sline.ToLower.Trim.StartsWith("include file =") Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Resolves a .sav file that was not found, through the shared ghtSavFiles cache keyed by file
    ''' name. A cached path is written without asking. Otherwise the user picks a .sav file, and the
    ''' answer is cached. A cancel is cached as an empty string and marks the file invalid.
    ''' </summary>
    Private Sub ChangeGETFileStatement(ByRef oSw As StreamWriter, ByRef bInvalidFile As Boolean, ByVal sfilename As String)
        Try
            Dim ldlgFileOpen As Windows.Forms.OpenFileDialog
            ' Open Savfile dialog
            ldlgFileOpen = AppGeneral.goDlgopen

            ' The dialog starts in the chosen folder, with the missing file's name filled in.
            ldlgFileOpen.InitialDirectory = cmbFile.Text
            ldlgFileOpen.FileName = System.IO.Path.GetFileName(sfilename)
            ldlgFileOpen.FileName = ldlgFileOpen.FileName.ToString.Trim
            If AppGeneral.ghtSavFiles.ContainsKey(ldlgFileOpen.FileName) Then
                'Checking if key exists in hashtable
                If AppGeneral.ghtSavFiles.Item(ldlgFileOpen.FileName).ToString.Length = 0 Then
                    ' An earlier cancel marks the file invalid at once in multi-file mode. In
                    ' single-file mode the dialog is shown again.
                    If AppGeneral.gbMultipleFiles Then
                        bInvalidFile = True
                        Exit Sub
                    End If
                Else
                    ' The rewritten statement uses single quotes and a terminating period, the
                    ' form the GET FILE parser above expects.
                    oSw.WriteLine("get file ='" & AppGeneral.ghtSavFiles.Item(ldlgFileOpen.FileName).ToString & "'.")
                    bInvalidFile = False
                    Exit Sub

                End If
            End If

            ldlgFileOpen.Filter = "Sav files(*.sav)|*.sav"
            If ldlgFileOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                oSw.WriteLine("get file ='" & ldlgFileOpen.FileName & "'.")
                If AppGeneral.ghtSavFiles.ContainsKey(System.IO.Path.GetFileName(sfilename).ToString.Trim) = False Then
                    AppGeneral.ghtSavFiles.Add(System.IO.Path.GetFileName(sfilename).ToString.Trim, ldlgFileOpen.FileName.ToString.Trim)
                End If
            Else
                If AppGeneral.ghtSavFiles.ContainsKey(System.IO.Path.GetFileName(sfilename).ToString.Trim) = False Then
                    AppGeneral.ghtSavFiles.Add(System.IO.Path.GetFileName(sfilename).ToString.Trim, "")
                End If
                bInvalidFile = True

            End If

            ldlgFileOpen = Nothing
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Tries the path as written first. If it exists, the normalized line goes to sOriginalLine and
    ''' bfileExist is set so that the caller writes it. Next it tries the name under gsSPS_Filepath,
    ''' writing the line here and clearing bfileExist so it is not written twice. Otherwise it asks
    ''' the user. Any exception marks the file invalid.
    ''' </summary>
    Private Sub CheckAndChangeGetFileStatement(ByVal sline As String, ByRef oSw As StreamWriter, ByRef bInvalidFile As Boolean, ByRef bfileExist As Boolean, ByRef sOriginalLine As String)
        Try
            If (System.IO.File.Exists(sline)) Then
                sOriginalLine = "get file ='" & System.IO.Path.GetFullPath(sline).ToString & "'."
                bfileExist = True
            ElseIf System.IO.File.Exists(AppGeneral.gsSPS_Filepath & "/" & sline) Then
                oSw.WriteLine("get file ='" & AppGeneral.gsSPS_Filepath & "/" & sline & "'.")
                bfileExist = False
            Else
                ChangeGETFileStatement(oSw, bInvalidFile, sline)
                bfileExist = False

            End If
        Catch ex As Exception
            bInvalidFile = True
        End Try
        ' Records the missing file's name for the CheckSavFiles log entry.
        If bInvalidFile Then
            msMissingSavFile = System.IO.Path.GetFileName(sline)
        Else
            msMissingSavFile = ""
        End If

    End Sub

    ''' <summary>
    ''' Copies the syntax file line by line to a temp file of the same name in gsTempFldrPath,
    ''' rewriting GET FILE and INCLUDE FILE references. Included files are processed in turn. The
    ''' temp copy replaces the original only when every reference resolves. Returns True when the
    ''' file is invalid.
    ''' </summary>
    Private Function processSPSSFile(ByVal sOriginalFile As String) As Boolean
        Dim loSr As StreamReader
        Dim bGetStatement As Boolean
        Dim bInvalidFile As Boolean

        Dim lsLine As String

        Dim loSw As StreamWriter
        Dim sOriginalLine As String
        Dim sTempSPSSFile As String

        Dim sIncludeSPSSFile As String

        Try
            loSr = New System.IO.StreamReader(sOriginalFile)
            bInvalidFile = False
            bGetStatement = False


            sTempSPSSFile = AppGeneral.gsTempFldrPath & "/" & System.IO.Path.GetFileName(sOriginalFile)
            Try
                If System.IO.File.Exists(sTempSPSSFile) Then
                    System.IO.File.Delete(sTempSPSSFile)
                End If
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try

            loSw = New StreamWriter(sTempSPSSFile)

            Try
                Do

                    lsLine = loSr.ReadLine
                    sOriginalLine = lsLine
                    'for checking the last line
                    If lsLine Is Nothing Then
                        Exit Do
                    End If
                    If IsGetFileLine(lsLine) Then

                        ' Splitting the lower-cased line lower-cases the extracted path. Example:
                        ' "GET FILE='D:\Data\A.sav'." gives "'d:\data\a.sav'.", then
                        ' "d:\data\a.sav" once the quotes and the last character are removed.
                        If lsLine.ToLower.IndexOf("get file=") > -1 Then
                            lsLine = Split(lsLine.ToLower, "get file=", -1, CompareMethod.Binary)(1)
                        ElseIf lsLine.ToLower.IndexOf("get file =") > -1 Then
                            lsLine = Split(lsLine.ToLower, "get file =", -1, CompareMethod.Binary)(1)

                        End If

                        lsLine = lsLine.Replace("'", "")
                        lsLine = lsLine.Replace("""", "")
                        ' Drops the last character, which is the terminating period in the
                        ' expected form.
                        lsLine = lsLine.Substring(0, lsLine.Length - 1)


                        ' Base names starting with "tmp" or "aggr", such as "tmp_1.sav", are
                        ' written back unchanged without any existence check.
                        If System.IO.Path.GetFileNameWithoutExtension(lsLine).ToLower.Trim.StartsWith("tmp") Or System.IO.Path.GetFileNameWithoutExtension(lsLine).ToLower.Trim.StartsWith("aggr") Then 'Condition changed after discussion .
                            bGetStatement = True
                        Else
                            bGetStatement = False
                            CheckAndChangeGetFileStatement(lsLine, loSw, bInvalidFile, bGetStatement, sOriginalLine)
                        End If
                        ' Returning inside Try still runs Finally. The streams are closed, and the
                        ' original is left untouched because the file is invalid.
                        If bInvalidFile Then
                            Return bInvalidFile
                        End If
                        If bGetStatement Then
                            loSw.WriteLine(sOriginalLine)
                        End If

                    Else
                        ' Example: "INCLUDE FILE='C:\old\b.sps'." becomes "INCLUDE
                        ' FILE=C:\old\b.sps", then "C:\old\b.sps" after a case-insensitive
                        ' Replace, then "b.sps" under the chosen folder.
                        If IsIncludeFileLine(lsLine) Then
                            lsLine = lsLine.Replace("'", "")
                            lsLine = lsLine.Replace("""", "")
                            lsLine = lsLine.Substring(0, lsLine.Length - 1)
                            If lsLine.ToLower.IndexOf("include file =") > -1 Then
                                lsLine = Replace(lsLine, "include file =", "", 1, -1, CompareMethod.Text)
                            Else
                                lsLine = Replace(lsLine, "include file=", "", 1, -1, CompareMethod.Text)
                            End If

                            ' The included file is looked up only by name in the chosen folder.
                            ' When it is missing, the original line is kept, and sOriginalLine
                            ' still holds that whole line.
                            If System.IO.File.Exists(cmbFile.Text & "/" & System.IO.Path.GetFileName(lsLine).TrimStart) Then
                                sOriginalLine = cmbFile.Text & "/" & System.IO.Path.GetFileName(lsLine).TrimStart
                                loSw.WriteLine("include file ='" & cmbFile.Text & "/" & System.IO.Path.GetFileName(lsLine).TrimStart & "'.")
                            Else
                                loSw.WriteLine(sOriginalLine)
                            End If

                            ' Recursion rewrites the included file in place as well. An include
                            ' that does not exist marks the including file invalid.
                            sIncludeSPSSFile = sOriginalLine
                            If System.IO.File.Exists(sIncludeSPSSFile) Then
                                bInvalidFile = processSPSSFile(sIncludeSPSSFile)
                            Else
                                bInvalidFile = True
                            End If
                            If bInvalidFile Then
                                Return bInvalidFile
                            End If
                        Else
                            ' Every other line is copied unchanged.
                            loSw.WriteLine(lsLine)
                        End If
                    End If
                Loop While lsLine IsNot Nothing
            Catch ex As Exception
                bInvalidFile = True
                AppGeneral.ShowErrorMessage(ex)
            Finally
                ' Both streams must be closed before ReplaceOriginalSPSFile can delete the
                ' original and move the temp file into its place.
                loSr.Close()
                loSw.Close()
                loSr = Nothing
                loSw.Close()
                loSw = Nothing
                ' ...  replace original spsfile
                ReplaceOriginalSPSFile(bInvalidFile, sOriginalFile, sTempSPSSFile)
            End Try
            Return bInvalidFile

        Catch ex As Exception
            ' Reached when the reader or writer cannot be opened. The reader may still be Nothing,
            ' and the file counts as invalid.
            If loSr IsNot Nothing Then
                loSr.Close()
            End If
            AppGeneral.ShowErrorMessage(ex)
            Return True
        End Try

    End Function


    ''' <summary>
    ''' Applies the language XML to the navigation bar and toolbar and mirrors the combo panel for
    ''' right-to-left layouts. The radio texts stay fixed whatever the language.
    ''' </summary>
    Private Sub ApplyLanguageSettings(ByRef xmlLngFile As System.Xml.XmlDocument)

        AppGeneral.SetNavigationBarText(xmlLngFile, ucDI5NavigationBar)
        AppGeneral.SetToolBarText(xmlLngFile, ucDI5ToolBar)
        pnlCombo.Mirrored = AppGeneral.RTL
        If AppGeneral.RTL = True Then
            cmbFile.RightToLeft = RightToLeft.Yes
        End If
        rbnSPO.Text = "SPO"
        rbnSPSS.Text = "SPSS"


        AppGeneral.SetToolBarText(xmlLngFile, ucDI5ToolBar)

    End Sub

#End Region
End Class
