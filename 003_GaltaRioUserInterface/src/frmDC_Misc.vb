' Edits the DC wizard's miscellaneous settings: a default Access database file and the background
' colour of selected lists. Each activation applies localized captions and then reloads both
' settings from their stored files into the controls. The navigation bar events either open the
' previous or next form in garrDCForms, save and close the tab on Finish, or close it after a Yes
' confirmation on Cancel. Changes to the checkbox, browse button and colour label are written to
' the files as soon as they are made.
Imports System.Xml

Partial Public Class frmDC_Misc
    Inherits RTLForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If gbRTL = True Then
            ' In RTL mode the form is mirrored, and the flag is also passed to the two bar
            ' controls, which keep their own RTL setting.
            SetRTL(Me, True)
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
        End If

    End Sub

    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' This runs on every activation, so coming back to this tab refills the controls from the
        ' stored files.
        gbDC_AppSaved = False

        disableAllToolBarButtons(DI5_ToolBar1)

        Cursor = Cursors.WaitCursor

        ' Captions and navigation text are set before load_values, so the values land on controls
        ' that are already labelled.
        ApplyUserPreferences()
        load_values()

        SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        Cursor = Cursors.Default

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' The target is found from this form's name within the DC form list, so the order comes
        ' from garrDCForms.
        FindAndDisplayThisAppForm("DC", GetNavigationForm(garrDCForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        Dim enResult As DI5_MessageBox.frmMessage.Msg_Buttons
        enResult = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If enResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            ' The tab closes only on Yes; any other answer leaves the form open.
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DC", GetNavigationForm(garrDCForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

        Cursor = Cursors.WaitCursor

        ' The tab closes only when the save returns True, so a failed save keeps the form open for
        ' correction.
        If DC_SaveValues() = True Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If

        Cursor = Cursors.Default

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DC", sFormName)
    End Sub

    ' Applies customization values
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)

        Dim objLanguageFile As XmlDocument = GetLanguageFile("")

        Try

            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(objLanguageFile, "DC_STEP_9")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            uc_DI5_NavigationBar1.diprop_SetForms = garrDCForms
            SetNavigationBarText(objLanguageFile, uc_DI5_NavigationBar1)
            ' The browse button is given a fixed size here, regardless of layout or font.
            cmdDBFile.Size = New Size(25, 21)

            Me.ToolTip1.SetToolTip(Me.cmdDBFile, GetLngStringValue(objLanguageFile, "BROWSE"))

            Me.chkBx_DefaultDB.Text = GetLngStringValue(objLanguageFile, "DEFAULT_DATABASE")
            Me.lbl_sellstBGColor.Text = GetLngStringValue(objLanguageFile, "SELECTED_LIST_BACKCOLOR")

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            objLanguageFile = Nothing
        End Try

    End Sub

    Private Sub cmdDBFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDBFile.Click

        With gfrmMain.opentplFile

            ' The dialog shows only .mdb files.
            .Filter = "Microsoft Access(*.mdb)|*.mdb"
            If .ShowDialog = DialogResult.OK Then
                txtDBName.Text = .FileName
                ' Modify Customization File
                UpdatePrefFile("database", "default_database", System.IO.Path.GetFileName(.FileName), False)
                ' The preference file keeps only the file name, while the global keeps the full
                ' path; picking C:\data\x.mdb stores "x.mdb" and C:\data\x.mdb respectively.
                gsDC_DefaultDBFileWPath = .FileName
            End If
        End With

    End Sub

    Private Sub chkBx_DefaultDB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBx_DefaultDB.CheckedChanged
        ' Checking the box only enables the controls; nothing is stored until a file is browsed.
        If chkBx_DefaultDB.Checked = True Then
            txtDBName.Enabled = True
            cmdDBFile.Enabled = True
        Else
            ' Unchecking clears the textbox, the preference entry and the global path together, so
            ' no stale default remains.
            txtDBName.Text = ""
            UpdatePrefFile("database", "default_database", "", False)
            gsDC_DefaultDBFileWPath = ""
            txtDBName.Enabled = False
            cmdDBFile.Enabled = False

        End If
    End Sub


    Private Sub lbl_SelLstBgCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_DispSelLstBgCol.Click
        lbl_DispSelLstBgCol.BackColor = browseColor(lbl_DispSelLstBgCol.BackColor)
        ' ToHtml gives "#FF8000" for RGB (255,128,0), or a name such as "Red" for named colours,
        ' and FromHtml in load_values reads either form back.
        updateDI5UIFile("graphics", "sellistbgcolor", System.Drawing.ColorTranslator.ToHtml(lbl_DispSelLstBgCol.BackColor))
    End Sub

    Private Sub load_values()
        getValueFrmPREF()

        lbl_DispSelLstBgCol.BackColor = System.Drawing.ColorTranslator.FromHtml(getValueFrmDI5UI("graphics", "sellistbgcolor"))

    End Sub

    Private Sub getValueFrmPREF()

        Dim sPrefFile As String
        Dim objDIIniFileReader As DI5_INIFile.DI5_IniFileReader

        ' Get the file name with path
        sPrefFile = gsFldrTemp & "/customization/" & "Pref.xml"

        Try
            ' Initialize File object with file that we want to read
            objDIIniFileReader = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
            With objDIIniFileReader
                ' The box is enabled before the read, then disabled again when no default is
                ' stored.
                txtDBName.Enabled = True
                txtDBName.Text = .GetIniValue("database", "default_database")
                If txtDBName.Text.Length > 0 Then
                    ' Setting Checked runs the CheckedChanged handler if the state changes;
                    ' unchecking it there clears a preference entry that is already empty.
                    chkBx_DefaultDB.Checked = True
                Else
                    txtDBName.Enabled = False
                    chkBx_DefaultDB.Checked = False
                End If
            End With
            objDIIniFileReader = Nothing
        Catch ex As Exception
            ' A failed read shows the error and leaves the controls as they were.
            ShowErrorMessage(ex)
        End Try
    End Sub
End Class
