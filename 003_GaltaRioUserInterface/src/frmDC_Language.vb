' Lets the user manage language XML files kept in a customization folder under the temp folder,
' mark one of them as the default, and choose the font name, style and size, with every choice
' written to Pref.xml through UpdatePrefFile. Load fills the font lists, lists the language files
' and marks the saved default. Activated then applies localized captions and copies the saved font
' settings into the read-only text boxes. This order matters because getValueFrmPREF checks values
' against lists that LoadFontSettings has already filled. The field mlastIndex records which row
' carries the "yes" Default sub-item, and the default and delete handlers both keep it in step
' with the list.
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports System.IO
Public Class frmDC_Language
    Inherits RTLForm
    ''' <summary>
    ''' Built from gsFldrTemp when the form instance is created, so it uses whatever temp folder is
    ''' set at that moment.
    ''' </summary>
    Private msFldrPath As String = gsFldrTemp & "/customization/"
    ''' <summary>
    ''' Each language file here is named after its list item text plus ".xml", which is how the
    ''' delete handler finds it.
    ''' </summary>
    Private msLngFldrPath As String = msFldrPath & "language/"
    ''' <summary>
    ''' Index of the row whose Default column shows "yes", or -1 when no row has it. It starts at 0
    ''' before showDefaultLanguage has looked for a match.
    ''' </summary>
    Private mlastIndex As Integer = 0
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If gbRTL = True Then
            PnlMain.Mirrored = gbRTL
            lstVew_LngName.Mirrored = gbRTL
            LstFont.RightToLeft = RightToLeft.Yes
            lstSize.RightToLeft = RightToLeft.Yes
            lstStyle.RightToLeft = RightToLeft.Yes
            txtfont.RightToLeft = RightToLeft.Yes
            txtSize.RightToLeft = RightToLeft.Yes
            txtStyle.RightToLeft = RightToLeft.Yes
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
        End If
    End Sub

#Region " Variable Declarations and properties"

#End Region

#Region "Form Methods"
    Private Sub frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFontSettings()
        disableAllToolBarButtons(DI5_ToolBar1)
        ' OPEN, when an edit adaptation folder is set, and NEW do the same thing. Any other
        ' operation leaves the language list empty.
        If gsCurrentDC_Operation = "OPEN" And Not gsFldrEditAdaptation Is Nothing Then
            displayLangFiles(lstVew_LngName, msLngFldrPath, False, ".xml")
            showDefaultLanguage()
        ElseIf gsCurrentDC_Operation = "NEW" Then
            displayLangFiles(lstVew_LngName, msLngFldrPath, False, ".xml")
            showDefaultLanguage()
        End If
        gbDC_AppSaved = False
    End Sub
    ''' <summary>
    ''' Runs on every activation, so captions and saved font settings are reloaded from Pref.xml
    ''' each time the form regains focus.
    ''' </summary>
    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Cursor = Cursors.WaitCursor
        ApplyUserPreferences()
        getValueFrmPREF()
        SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        Me.Cursor = Cursors.Default
    End Sub

#Region "Nav Bar Events"
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        ' GetNavigationForm returns the form that comes after this one in garrDCForms, and that
        ' form is then shown.
        FindAndDisplayThisAppForm("DC", CType(GetNavigationForm(garrDCForms, Me.Name, "NEXT"), String))


    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim MsgResult As DI5_MessageBox.frmMessage.Msg_Buttons

        ' Closes the tab only on Yes. Nothing is saved here, although earlier list clicks have
        ' already been written to Pref.xml.
        MsgResult = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If MsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DC", CType(GetNavigationForm(garrDCForms, Me.Name, "PREV"), String))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

        Me.Cursor = Cursors.WaitCursor
        ' The tab is closed only when DC_SaveValues reports success. The cursor is restored in
        ' either case.
        If DC_SaveValues() Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
        Me.Cursor = Cursors.Default

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DC", sFormName)
    End Sub

#End Region


#End Region

#Region "User Defined Functions"
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim oXMLDoc As XmlDocument
        ' All captions and tooltips below are looked up by key in this XmlDocument.
        oXMLDoc = GetLanguageFile("")

        Try
            ' UC Bars Settings
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oXMLDoc, "DC_STEP_7")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            uc_DI5_NavigationBar1.diprop_SetForms = garrDCForms
            SetNavigationBarText(oXMLDoc, uc_DI5_NavigationBar1)

            cmdDelLng.Size = New Size(73, 21)
            cmdDefaultLang.Size = New Size(73, 21)
            cmdLngFile.Size = New Size(25, 21)

            ToolTip1.SetToolTip(cmdDelLng, GetLngStringValue(oXMLDoc, "DELETE"))
            ToolTip1.SetToolTip(cmdDefaultLang, GetLngStringValue(oXMLDoc, "DEFAULT"))
            ToolTip1.SetToolTip(cmdLngFile, GetLngStringValue(oXMLDoc, "BROWSE"))

            ' Column 0 holds the language name and column 1 holds the "yes" marker for the
            ' default.
            lstVew_LngName.Columns(0).Text = GetLngStringValue(oXMLDoc, "LANGUAGE")
            lstVew_LngName.Columns(1).Text = GetLngStringValue(oXMLDoc, "DEFAULT")
            lblFontName.Text = GetLngStringValue(oXMLDoc, "Font")
            lblFontStyle.Text = GetLngStringValue(oXMLDoc, "Style")
            lblFontSize.Text = GetLngStringValue(oXMLDoc, "Size")
            lblPreview.Text = GetLngStringValue(oXMLDoc, "PREVIEW")
        Catch ex As Exception
            ' If a lookup throws, the error is shown and the captions after the failing line keep
            ' their previous text.
            ShowErrorMessage(ex)

        Finally
            oXMLDoc = Nothing
        End Try

    End Sub
    Private Sub cmdDefaultLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefaultLang.Click
        ' For example, with mlastIndex 2 and row 4 selected, row 2 loses its sub-item, row 4 gains
        ' "yes", mlastIndex becomes 4 and row 4's name is saved as the language.
        If lstVew_LngName.SelectedItems.Count > 0 Then
            ' Guards against -1 and against an index that is past the end of the list. It also
            ' checks that the row really has a Default sub-item before removing it.
            If mlastIndex <> -1 AndAlso mlastIndex < lstVew_LngName.Items.Count AndAlso lstVew_LngName.Items(mlastIndex).SubItems.Count > 1 Then
                lstVew_LngName.Items(mlastIndex).SubItems.RemoveAt(1)
            End If
            Dim index As Integer = lstVew_LngName.SelectedItems(0).Index
            lstVew_LngName.Items(index).SubItems.Add("yes")
            mlastIndex = index
            UpdatePrefFile("language", "languagename", lstVew_LngName.SelectedItems(0).Text, False)
        End If
    End Sub

    Private Sub cmdDelLng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelLng.Click
        If lstVew_LngName.SelectedItems.Count > 0 Then
            ' The file is removed from disk before the list changes. Its name comes from the
            ' selected item's text.
            File.Delete(msLngFldrPath & lstVew_LngName.SelectedItems(0).Text & ".xml")


            ' Keeps mlastIndex pointing at the same row after removal shifts the rows up. For
            ' example, with the default at 3, deleting row 1 moves it to 2, and deleting row 3
            ' sets it to -1.
            If lstVew_LngName.SelectedItems(0).Index = mlastIndex Then
                mlastIndex = -1

            End If
            If lstVew_LngName.SelectedItems(0).Index < mlastIndex Then
                mlastIndex = mlastIndex - 1
            End If


            lstVew_LngName.Items.RemoveAt(lstVew_LngName.SelectedItems(0).Index)


            ' When the default row is gone, the first remaining row becomes the default and is
            ' saved. If the list is now empty, the fixed name on the next branch is stored
            ' instead.
            If mlastIndex = -1 And lstVew_LngName.Items.Count > 0 Then
                lstVew_LngName.Items.Item(0).SubItems.Add("yes")
                mlastIndex = 0
                UpdatePrefFile("language", "languagename", lstVew_LngName.Items(0).Text, False)
            ElseIf mlastIndex = -1 And lstVew_LngName.Items.Count = 0 Then
                UpdatePrefFile("language", "languagename", "DI_English [en]", False)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Discarding every keystroke makes the three boxes display-only, so they change only through
    ''' the list clicks.
    ''' </summary>
    Private Sub txtFonts_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtfont.KeyPress, txtStyle.KeyPress, txtSize.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Each list click saves its setting to Pref.xml at once, without waiting for Finish, and then
    ''' refreshes the preview.
    ''' </summary>
    Private Sub LstFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstFont.Click
        txtfont.Text = CType(LstFont.SelectedItem, String)
        UpdatePrefFile("language", "fontname", txtfont.Text, False)
        changePreview()
    End Sub


    Private Sub lstSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSize.Click
        txtSize.Text = CType(lstSize.SelectedItem, String)
        UpdatePrefFile("language", "fontsize", txtSize.Text, False)
        changePreview()
    End Sub
    Private Sub lstStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstStyle.Click

        txtStyle.Text = CType(lstStyle.SelectedItem, String)
        ' The style is stored as its integer code, not its name. getValueFrmPREF turns the code
        ' back into a name.
        UpdatePrefFile("language", "fontstyle", CStr(getFontStyle(txtStyle.Text)), False)
        changePreview()

    End Sub


    Private Sub cmdLngFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLngFile.Click
        ' This dialog object is shared with the main form, so the filter and multiselect settings
        ' stay on it after this handler ends.
        Dim oOpenDialog As OpenFileDialog = gfrmMain.opentplFile
        oOpenDialog.Filter = "XML Files(*.xml)|*.xml"
        oOpenDialog.Multiselect = True ' multiple files

        If oOpenDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor

            ' The maximum is the number of selected files, but the value only advances for valid
            ' names, so skipped files leave the bar short of full.
            SetProgressbar(0, oOpenDialog.FileNames.Length)
            goStatusBar.progressBar.Value = 0
            ' for each selected file name in the dialog
            Dim selectedFileName As String
            Dim aFileNameVal As New DI5_FileNameCheck.DI5_FileNameCheck
            For Each selectedFileName In oOpenDialog.FileNames

                ' Validation uses the name without its extension. Files that fail it are skipped
                ' without any message.
                aFileNameVal.FileName = System.IO.Path.GetFileNameWithoutExtension(selectedFileName)
                If aFileNameVal.IsFileNameValid Then
                    ' For a file already in the folder, it is overwritten only after confirmation,
                    ' and the list is left unchanged.
                    If File.Exists(msLngFldrPath & Path.GetFileName(selectedFileName)) Then
                        If ShowMsg(MessageStrings.File_Already_Exists_WantTo_Overwrite, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                            File.Copy(selectedFileName, msLngFldrPath & Path.GetFileName(selectedFileName), True)
                            ' Resetting the attributes to Normal clears read-only and similar
                            ' flags copied from the source, so a later File.Delete or overwrite of
                            ' this copy can succeed.
                            File.SetAttributes(msLngFldrPath & Path.GetFileName(selectedFileName), FileAttributes.Normal)
                        End If
                    Else
                        ' New rows are added without a Default sub-item, so they never show as the
                        ' default until chosen.
                        lstVew_LngName.Items.Add(System.IO.Path.GetFileNameWithoutExtension(selectedFileName))
                        File.Copy(selectedFileName, msLngFldrPath & Path.GetFileName(selectedFileName))
                        File.SetAttributes(msLngFldrPath & Path.GetFileName(selectedFileName), FileAttributes.Normal)
                    End If
                    ' Update progress bar
                    goStatusBar.progressBar.Value += 1
                End If
            Next
            goStatusBar.progressBar.Visible = False
            Me.Cursor = Cursors.Default
        End If
        oOpenDialog = Nothing
    End Sub

    ''' <summary>
    ''' Marks only the first row whose text equals the saved languagename. If no row matches,
    ''' nothing is marked and mlastIndex keeps its earlier value.
    ''' </summary>
    Private Sub showDefaultLanguage()
        If (lstVew_LngName.Items.Count > 0) Then
            Dim fileLocation As String = gsFldrTemp & "/customization/Pref.xml" 'default location
            Dim oIniReader As DI5_INIFile.DI5_IniFileReader
            Dim defaultLang As String
            Dim i As Integer
            Try
                oIniReader = New DI5_INIFile.DI5_IniFileReader(fileLocation)
                With oIniReader
                    defaultLang = .GetIniValue("language", "languagename")
                    With lstVew_LngName
                        For i = 0 To .Items.Count - 1
                            If (.Items.Item(i).Text = defaultLang) Then
                                .Items.Item(i).SubItems.Add("yes")
                                mlastIndex = i
                                Exit For
                            End If
                        Next
                    End With
                End With
                oIniReader = Nothing
            Catch expt As Exception
                ShowErrorMessage(expt)

            End Try
        End If


    End Sub

    ''' <summary>
    ''' Maps style names to codes equal to the System.Drawing.FontStyle values, for example "Italic"
    ''' gives 2. Any unmatched text ends the function without a Return, so it yields 0, the code for
    ''' Regular.
    ''' </summary>
    Private Function getFontStyle(ByVal fontStyle As String) As Integer
        Select Case fontStyle
            Case "Bold"
                Return 1
            Case "Italic"
                Return 2
            Case "Regular"
                Return 0
            Case "Underline"
                Return 4
            Case "Strikeout"
                Return 8
        End Select
    End Function

    ''' <summary>
    ''' The reverse of getFontStyle. Any other integer, including combined flags such as 3, returns
    ''' Nothing.
    ''' </summary>
    Private Function getFontStyleString(ByVal fontStyle As Integer) As String
        Select Case fontStyle
            Case 1
                Return "Bold"
            Case 2
                Return "Italic"
            Case 0
                Return "Regular"
            Case 4
                Return "Underline"
            Case 8
                Return "Strikeout"
        End Select
    End Function

    Private Sub LoadFontSettings()

        Dim i As Integer
        Dim objInstalledFonts As New Drawing.Text.InstalledFontCollection

        For i = 0 To objInstalledFonts.Families.Length - 1
            LstFont.Items.Add(objInstalledFonts.Families(i).Name)
        Next
        ' Preselects the first installed family as a starting value before Activated applies the
        ' saved settings.
        LstFont.SelectedItem = LstFont.Items(0)
        txtfont.Text = CType(LstFont.SelectedItem, String)

        Dim StyleTable As New System.Data.DataTable
        StyleTable.Columns.Add("StyleName")
        StyleTable.Columns.Add("StyleID")

        ' Styles are offered only where the first installed family supports them, and they are
        ' added in the order Bold, Italic, Regular, Underline, Strikeout.
        If objInstalledFonts.Families(0).IsStyleAvailable(FontStyle.Bold) Then
            StyleTable.Rows.Add("Bold", 1)
        End If

        If objInstalledFonts.Families(0).IsStyleAvailable(FontStyle.Italic) Then
            StyleTable.Rows.Add("Italic", 2)
        End If

        If objInstalledFonts.Families(0).IsStyleAvailable(FontStyle.Regular) Then
            StyleTable.Rows.Add("Regular", 0)
        End If

        If objInstalledFonts.Families(0).IsStyleAvailable(FontStyle.Underline) Then
            StyleTable.Rows.Add("Underline", 4)
        End If

        If objInstalledFonts.Families(0).IsStyleAvailable(FontStyle.Strikeout) Then
            StyleTable.Rows.Add("Strikeout", 8)
        End If
        objInstalledFonts.Dispose()

        Dim row As DataRow
        ' Only the name column is shown. The StyleID column is not read here.
        For Each row In StyleTable.Rows
            lstStyle.Items.Add(row.Item(0).ToString())
        Next

        lstStyle.SelectedItem = lstStyle.Items(0)
        txtStyle.Text = CType(lstStyle.SelectedItem, String)

        ' Sizes go in as Integer items, which is why selection below and in getValueFrmPREF
        ' converts the text to Integer first.
        For i = 6 To 50
            lstSize.Items.Add(i)
        Next

        lstSize.SelectedItem = CType("8", Integer)
        txtSize.Text = "8"
    End Sub

    ''' <summary>
    ''' The preview shows the font's own name drawn in the chosen font. If the style text matches no
    ''' case, the previous font is kept. If building the font throws, for example on empty size
    ''' text, the exception is swallowed and the preview is left unchanged.
    ''' </summary>
    Private Sub changePreview()
        lbl_dispPreview.Text = txtfont.Text
        Try
            Select Case txtStyle.Text.ToLower
                Case "bold"
                    lbl_dispPreview.Font = New Font(txtfont.Text, CSng(txtSize.Text), FontStyle.Bold)
                Case "italic"
                    lbl_dispPreview.Font = New Font(txtfont.Text, CSng(txtSize.Text), FontStyle.Italic)
                Case "regular"
                    lbl_dispPreview.Font = New Font(txtfont.Text, CSng(txtSize.Text), FontStyle.Regular)
                Case "strikeout"
                    lbl_dispPreview.Font = New Font(txtfont.Text, CSng(txtSize.Text), FontStyle.Strikeout)
                Case "underline"
                    lbl_dispPreview.Font = New Font(txtfont.Text, CSng(txtSize.Text), FontStyle.Underline)
            End Select
        Catch ex As Exception

        End Try

    End Sub

    Private Sub getValueFrmPREF()
        Dim fileLocation As String = gsFldrTemp & "/customization/Pref.xml" 'default location
        Dim oIniReader As DI5_INIFile.DI5_IniFileReader
        Try
            oIniReader = New DI5_INIFile.DI5_IniFileReader(fileLocation)
            With oIniReader
                txtfont.Text = .GetIniValue("language", "fontname")
                ' Each saved value is kept only if the matching list contains it. Otherwise the
                ' box is cleared so it does not show a value that cannot be selected.
                If (LstFont.FindStringExact(txtfont.Text) <> -1) Then
                    LstFont.SelectedItem = txtfont.Text
                Else
                    txtfont.Text = ""
                End If
                txtSize.Text = .GetIniValue("language", "fontsize")
                If (lstSize.FindStringExact(txtSize.Text) <> -1) Then
                    ' lstSize holds Integer items, so the text is converted before selecting.
                    lstSize.SelectedItem = CType(txtSize.Text, Integer)
                Else
                    txtSize.Text = ""
                End If
                ' Converts the stored integer code back to a name. If the code is unmatched, the
                ' name is Nothing, which leaves the box empty.
                txtStyle.Text = getFontStyleString(CInt(.GetIniValue("language", "fontstyle")))
                ' Unlike the font and size checks, this uses FindString, which matches on the
                ' start of an item's text.
                If (lstStyle.FindString(txtStyle.Text) <> -1) Then
                    lstStyle.SelectedItem = txtStyle.Text
                Else
                    txtStyle.Text = ""
                End If
            End With
            oIniReader = Nothing
        Catch expt As Exception
            ' A failure while reading or converting stops this method, and any fields after the
            ' failing one keep their current text.
            ShowErrorMessage(expt)

        End Try
    End Sub

#End Region


End Class
