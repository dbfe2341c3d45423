' Lets the user either start a new file or pick an existing XML file from a folder, then passes
' that choice on through the shared navigation flow. Load applies preferences and forces New mode.
' The radio handler, folder browser and MRU combo decide which folder the selection list shows,
' and a double-click validates the picked file before storing its path. The result is carried in
' shared values (gsXMLFilePath, gbNewFile and gbReloadDataset) rather than returned. Navigation
' events clear the path when Open mode has no selection, then switch forms.
Option Strict On
Option Explicit On

Imports GaltaRio.Lib.DI_LibRTL
Imports GaltaRio.Lib.DI_LibRTL.Utilities


Public Class frmOpen

    #Region "Sub-routines/Functions"

    ''' <summary>
    ''' Activated fires every time the form regains focus, so returning here from another form
    ''' refreshes the navigation combo.
    ''' </summary>
    Private Sub frmOpen_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' FOLLOWING CODE ENSURES THAT NAVIGATION VIEW IS UP-TO-DATE.
        fillNavigationCombo(uc_DI5_NavigationBar1)


    End Sub

    Private Sub frmOpen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.applyUserPrefrences()
        ' Setting Checked in code does not raise Click, so the handler is called directly with
        ' Nothing arguments to apply New-mode state: controls disabled, path and selection
        ' cleared.
        RdNew.Checked = True
        RdNew_Clicked(Nothing, Nothing)

        If RdOpen.Checked = True Then
            DI5_SelectionList1.diprop_Extension = ".xml"
            ' IF MRU FILES EXIST, FILL COMBO BOX...
            getAndFillMRU(MRU_KEY.MRU_XML, cmbFile, True)

        End If
        
        ' PREPARE THE SELECTION BOX, SAME IF RADIO BUTTONS ARE CLICKED. 
        If cmbFile.Text <> "" Then
            ' The selection list's address follows the combo text, falling back to an empty
            ' address when the combo is blank.
            DI5_SelectionList1.diprop_Address = cmbFile.Text
        Else
            DI5_SelectionList1.diprop_Address = ""
        End If

    End Sub

    ''' <summary>
    ''' The browser starts at gsDefualtFolder, and only an OK result records the folder in the XML
    ''' MRU list through SetMRU.
    ''' </summary>
    Private Sub Bopen_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Bopen.Click
        Dim fdlg As New FolderBrowserDialog
        With fdlg
            .SelectedPath = gsDefualtFolder
            If .ShowDialog() = DialogResult.OK Then

                DI5_SelectionList1.diprop_Extension = ".xml"
                SetMRU(MRU_KEY.MRU_XML, .SelectedPath, cmbFile, True, True)

            End If
        End With
    End Sub

    ''' <summary>
    ''' Only text naming an existing directory is acted on. Typed or stale MRU entries leave the
    ''' selection list's address unchanged.
    ''' </summary>
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        'validate path first
        If IO.Directory.Exists(cmbFile.Text) Then
            DI5_SelectionList1.diprop_Extension = ".xml"

            SetMRU(MRU_KEY.MRU_XML, cmbFile.Text, cmbFile, False, True)

            If cmbFile.Text <> "" Then
                DI5_SelectionList1.diprop_Address = cmbFile.Text
            End If
        End If


    End Sub

    ''' <summary>
    ''' One handler serves both radio buttons. It clears gsXMLFilePath first, so switching mode
    ''' discards any file picked earlier. Open mode re-reads the MRU entries and points the list at
    ''' the combo's current text.
    ''' </summary>
    Private Sub RdNew_Clicked(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles RdNew.Click, RdOpen.Click

        gsXMLFilePath = ""
        If RdNew.Checked Then
            gbNewFile = True
            enableFormControls(False)
            DI5_SelectionList1.diprop_ClearSelectedItems = True
            DI5_SelectionList1.diprop_Address = ""
            DI5_SelectionList1.diprop_ClearSelectedItems = True

            
        ElseIf RdOpen.Checked = True Then
            gbNewFile = False
            enableFormControls(True)
            DI5_SelectionList1.diprop_Extension = ".xml"

            ' IF MRU FILES EXIST, FILL COMBO BOX...

            getAndFillMRU(MRU_KEY.MRU_XML, cmbFile, True)

            DI5_SelectionList1.diprop_Address = cmbFile.Text

        End If
        ' SET RECORDSET SO THAT ON ACTIVATE CODE LOADS ACCORDINGLY.
        gbReloadDataset = True
    End Sub

    ''' <summary>
    ''' A double-click on the file already stored is ignored. Otherwise the file is validated: a
    ''' valid file becomes gsXMLFilePath, while an invalid one shows a message and clears both the
    ''' selection and the path. Either outcome raises gbReloadDataset.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
        'getting new file name
        If gsXMLFilePath <> DI5_SelectionList1.diprop_GetFilenameWithPath Then
            If IsValidXML(DI5_SelectionList1.diprop_GetFilenameWithPath) Then
                gsXMLFilePath = DI5_SelectionList1.diprop_GetFilenameWithPath
                gbReloadDataset = True
            Else
                showMsg(MessageStrings.Invalid_file_format, CType(1, DI5_MessageBox.frmMessage.Msg_IconType), CType(1, DI5_MessageBox.frmMessage.Msg_ButtonType), True, Nothing)
                DI5_SelectionList1.diprop_ClearSelectedItems = True
                gsXMLFilePath = ""
                gbReloadDataset = True
            End If
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' In Open mode with nothing selected, the path is blanked so the next form does not keep a
        ' file chosen earlier.
        If DI5_SelectionList1.diprop_GetSelectedItems.Length = 0 And RdNew.Checked = False Then
            gsXMLFilePath = ""
            gbReloadDataset = True
        End If
        ' getNavigationForm finds the form that follows this one's name in oFormsArray.
        findAndDisplayThisAppForm(getNavigationForm(oFormsArray, Me.Name, "NEXT"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        clearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        'IF THE USER CLICKS ON THE CURRENT FORM IN THE NAV COMBO THEN DO NOT TAKE ANY ACTION. 
        If sFormName <> Me.Name Then
            ' This applies the same stale-path rule as the Next button before jumping to the
            ' chosen form.
            If DI5_SelectionList1.diprop_GetSelectedItems.Length = 0 And RdNew.Checked = False Then
                gsXMLFilePath = ""
                gbReloadDataset = True
            End If
            findAndDisplayThisAppForm(sFormName, Me)
            ' The combo is set back to this form's name, so it still shows this form after another
            ' one is displayed.
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If

    End Sub

    ''' <summary>
    ''' Configures the single-select XML list, caption, toolbar and Finish button. It runs from Load
    ''' before any mode is chosen.
    ''' </summary>
    Public Sub applyUserPrefrences()

        uc_DI5_CaptionBar.diprop_CaptionLeft = gsForms(0, 1)
        DI5_SelectionList1.diprop_MultiSelect = False
        Me.Text = PROJ_NAME
        disableAllToolBarButtons(DI5_ToolBar1)
        DI5_SelectionList1.diprop_Extension = ".xml"
        DI5_SelectionList1.diprop_SetTextFormat = "xml"
        setSelectionList(Nothing, DI5_SelectionList1)
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        ApplyLanguageSettings()

    End Sub

    ''' <summary>
    ''' The DataSet is read with its inline schema. The file passes only if the first three tables
    ''' are, case-insensitively, QUESTION, STRINGTBL and HEADERTBL in that order, with at least 16,
    ''' 3 and 2 columns. For example, a file whose Question table has 15 columns returns False.
    ''' </summary>
    Private Function IsValidXML(ByVal sfilename As String) As Boolean
        Dim ds As New DataSet
        Try
            ds.ReadXml(sfilename, XmlReadMode.ReadSchema)
            If ds.Tables.Count < 3 Then Return False       ' should contain minimum 3 tables
            If ds.Tables(0).TableName.ToUpper <> "QUESTION" Then Return False       ' first table should be named as question
            If ds.Tables(1).TableName.ToUpper <> "STRINGTBL" Then Return False      ' second table should be named as stringtbl
            If ds.Tables(2).TableName.ToUpper <> "HEADERTBL" Then Return False      ' third table should be named as headertbl

            If ds.Tables("Question").Columns.Count < 16 Then Return False          ' question table should contains minimum 16 columns 
            If ds.Tables("STRINGTBL").Columns.Count < 3 Then Return False          ' stringtbl should contain minimum 3 columns
            If ds.Tables("HEADERTBL").Columns.Count < 2 Then Return False          ' headertbl should contain minimum 2 columns

        Catch ex As Exception
            ' A file that cannot be read reports its error and counts as invalid. The Finally
            ' block disposes the DataSet on every path.
            showErrorMessage(ex)
            Return False
        Finally
            ds.Dispose()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The browse button, combo and list are only usable together, in Open mode.
    ''' </summary>
    Private Sub enableFormControls(ByVal bEnable As Boolean)

        Bopen.Enabled = bEnable
        cmbFile.Enabled = bEnable
        DI5_SelectionList1.Enabled = bEnable
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim oTooltip As New ToolTip

        Dim xmlDoc As New Xml.XmlDocument

        Try

            xmlDoc = GetLanguageFile()

            ' Texts are looked up by key in the loaded language file.
            RdNew.Text = GetLngString(xmlDoc, "NEW")
            RdOpen.Text = GetLngString(xmlDoc, "OPEN")
            oTooltip.SetToolTip(Bopen, GetLngString(xmlDoc, "Browse"))


            ' Right-to-left is only ever switched on here, never reset.
            If RTL = True Then
                cmbFile.RightToLeft = RightToLeft.Yes
                DI5_SelectionList1.diprop_RTL = RTL
            End If
            ' NAVIGATION BAR RELATED SETTINGS...

            SetNavigationToolTip(xmlDoc, uc_DI5_NavigationBar1)

        Catch ex As Exception
            ' Any failure is shown as a message and leaves the remaining texts and tooltips at
            ' their defaults.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region
End Class
