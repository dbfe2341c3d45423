Imports DI5_NavigationBar
Imports DI5_MessageBox

''' <summary>
''' Step 2 of 014 (the part names it in LoadForms but does not ship it; 003's step 2 drives 003's
''' own wizard arrays and main window, so it does not fit here). The user picks the target: the
''' blank template (gsFldrTemplates\New Template.tpl) or an existing DevInfo database. Next copies
''' it to the Jet working copy gsTemp_Path (bin\temp\Imp_To.mdb), opens goIMP_ConnectionTarget /
''' goIMP_QueriesTarget on it and sets gsIMP_Filename, gbIMP_SelectedDatabase and
''' IsTableStructureNeedsChange, which steps 3-9 read.
''' </summary>
Public Class frmIMP_SelectDataBase
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    Friend WithEvents RdTemplate As New RadioButton()
    Friend WithEvents RdDatabase As New RadioButton()
    Friend WithEvents txtFile As New TextBox()
    Friend WithEvents Bopen As New Button()
    Friend WithEvents lblCaption As New Label()
    Friend WithEvents uc_DI5_NavigationBar1 As New DI5_NavigationBar.DI5_NavigationBar()

    Public Sub New()
        MyBase.New()
        Me.Name = "frmIMP_SelectDataBase"
        Me.Text = "Step 2 - Select Database"
        Me.ClientSize = New Drawing.Size(640, 420)
        lblCaption.SetBounds(12, 10, 600, 24)
        lblCaption.Font = New Drawing.Font(lblCaption.Font, Drawing.FontStyle.Bold)
        RdTemplate.SetBounds(24, 50, 200, 22) : RdTemplate.Text = "Template" : RdTemplate.Checked = True
        RdDatabase.SetBounds(240, 50, 200, 22) : RdDatabase.Text = "Database"
        txtFile.SetBounds(24, 84, 540, 21)
        Bopen.SetBounds(570, 83, 25, 22) : Bopen.Text = "..."
        uc_DI5_NavigationBar1.Dock = DockStyle.Bottom
        Me.Controls.AddRange(New Control() {lblCaption, RdTemplate, RdDatabase, txtFile, Bopen, uc_DI5_NavigationBar1})
    End Sub

    Private Sub frmIMP_SelectDataBase_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        AppGeneral2.ApplyFont(Me)
        Dim lngXML As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
        lblCaption.Text = AppGeneral2.GetLngStringValue(lngXML, "IMP_STEP_2")
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.ArrayFormsName
        AppGeneral.SetNavigationBarText(lngXML, uc_DI5_NavigationBar1)
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        If txtFile.Text.Length = 0 Then txtFile.Text = TemplateFile()
    End Sub

    ''' <summary>The blank template the part opens (DbColumnInfoFactory reads the same file).</summary>
    Public Shared Function TemplateFile() As String
        Return IO.Path.Combine(AppGeneral.gsFldrTemplates & "", "New Template.tpl")
    End Function

    Private Sub RdTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdTemplate.Click
        txtFile.Text = TemplateFile()
    End Sub

    Private Sub RdDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdDatabase.Click
        txtFile.Text = ""
    End Sub

    Private Sub Bopen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bopen.Click
        Using dlg As New OpenFileDialog()
            dlg.Filter = If(RdTemplate.Checked, "Template (*.tpl)|*.tpl", "Microsoft Access(*.mdb)|*.mdb")
            If dlg.ShowDialog() = DialogResult.OK Then txtFile.Text = dlg.FileName
        End Using
    End Sub

    ''' <summary>
    ''' Copies the chosen target to the working copy gsTemp_Path (over any older copy) and records
    ''' the choice. Returns False when the file is missing.
    ''' </summary>
    Public Shared Function BuildWorkingCopy(ByVal sTarget As String, ByVal bDatabase As Boolean) As Boolean
        If sTarget Is Nothing OrElse Not IO.File.Exists(sTarget) Then Return False
        If String.IsNullOrEmpty(AppGeneral.gsTemp_Path) Then AppGeneral.gsTemp_Path = AppGeneral.TempFolderPath & "/Imp_To.mdb"
        AppGeneral.CheckTemperoryFolder()
        IO.File.Copy(sTarget, AppGeneral.gsTemp_Path, True)
        IO.File.SetAttributes(AppGeneral.gsTemp_Path, IO.FileAttributes.Normal)
        AppGeneral.gsIMP_Filename = sTarget
        AppGeneral.gbIMP_SelectedDatabase = bDatabase
        ' The import adds working columns to the target tables; step 8 restores them.
        AppGeneral.IsTableStructureNeedsChange = True
        Return True
    End Function

    ''' <summary>
    ''' Opens the Jet working copy (MS Access host) and points the target queries at its prefix and
    ''' language: the application language when the target has it, else the target's default.
    ''' </summary>
    Public Shared Sub OpenTarget()
        If AppGeneral.goIMP_QueriesTarget Is Nothing Then AppGeneral.goIMP_QueriesTarget = New DI5_DAQuery.Queries
        AppGeneral.goIMP_ConnectionTarget = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, AppGeneral.gsTemp_Path, DE_Module.gsMSACCESSPWD, "", "")
        Dim dv As DataView = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.DE_GetDatabase()).Tables(0).DefaultView
        Dim dr As DataRow = dv.Table.Rows(0)
        AppGeneral.goIMP_QueriesTarget.TablePrefix = dr.Item("AvlDB_Prefix").ToString()
        dv = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetDefaultLanguages(dr.Item("AvlDB_Prefix").ToString() & "_", True)).Tables(0).DefaultView
        If dv.Table.Select("Language_Code = '" & AppGeneral.gsAppLngCode & "'").Length > 0 Then
            AppGeneral.goIMP_QueriesTarget.Language = AppGeneral.gsAppLngCode
        Else
            Dim dra() As DataRow = dv.Table.Select("Language_Default = true")
            If dra.Length > 0 Then AppGeneral.goIMP_QueriesTarget.Language = CStr(dra(0).Item("Language_Code"))
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        If Not BuildWorkingCopy(txtFile.Text, RdDatabase.Checked) Then
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        Try
            Me.Cursor = Cursors.WaitCursor
            OpenTarget()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            AppGeneral.ShowErrorMessage(ex)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "PREVIOUS"))
    End Sub

    ''' <summary>Goto: as from step 1, the steps after this one need the target opened by Next.</summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If AppGeneral.goIMP_ConnectionTarget Is Nothing AndAlso sFormName.ToLower() <> "frmimp_selectfile" AndAlso sFormName.ToLower() <> Me.Name.ToLower() Then
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Select_Database, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
            Exit Sub
        End If
        AppGeneral.FindAndDisplayThisAppForm(sFormName)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing) = frmMessage.Msg_Buttons.Yes Then
            AppGeneral.CancelApplication()
        End If
    End Sub
End Class
