''' <summary>
''' Step 2: the DevInfo database (.mdb) or template (.tpl) whose indicators, units and subgroups
''' the questions use. A double-click on a file opens it (MS Access over ODBC) and sets
''' gDBConnection and gQuery, with the prefix and language of the file's default dataset.
''' </summary>
Public Class frmSelect
    Inherits frmWizardStep

    Friend WithEvents PCombo As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents rbDatabase As RadioButton
    Friend WithEvents rbTemplate As RadioButton
    Friend WithEvents cmbFile As ComboBox
    Friend WithEvents Bopen As Button
    ''' <summary>
    ''' Lists the files of the folder in cmbFile, filtered by the extension that the chosen radio
    ''' button sets. A double-click connects.
    ''' </summary>
    Friend WithEvents DI5_SelectionList1 As DI5_SelectionList.DI5_SelectionList

    Public Sub New()
        MyBase.New()
        miStep = 1
        PCombo = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        rbDatabase = New RadioButton
        rbTemplate = New RadioButton
        cmbFile = New ComboBox
        Bopen = New Button
        DI5_SelectionList1 = New DI5_SelectionList.DI5_SelectionList
        rbDatabase.SetBounds(15, 8, 100, 16)
        rbTemplate.SetBounds(139, 8, 100, 16)
        cmbFile.SetBounds(15, 29, 685, 21)
        cmbFile.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        cmbFile.DropDownStyle = ComboBoxStyle.DropDownList
        Bopen.SetBounds(706, 29, 25, 22)
        Bopen.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Bopen.Text = "..."
        PCombo.Width = Me.ClientSize.Width
        PCombo.Controls.AddRange(New Control() {rbDatabase, rbTemplate, cmbFile, Bopen})
        PCombo.Dock = DockStyle.Top
        PCombo.Height = 56
        ' The Fill list is added before the Top panel, so the panel claims its 56 pixels and the
        ' list fills what is left. Reversing the adds would put the list under the panel.
        DI5_SelectionList1.Dock = DockStyle.Fill
        PnlMain.Controls.Add(DI5_SelectionList1)
        PnlMain.Controls.Add(PCombo)
    End Sub

    Private Sub frmSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile()
        rbDatabase.Text = GetLngString(xmlDoc, "DATABASE")
        rbTemplate.Text = GetLngString(xmlDoc, "TEMPLATE")
        DI5_SelectionList1.diprop_MultiSelect = False
        setSelectionList(xmlDoc, DI5_SelectionList1)
        rbDatabase.Checked = True
        ' Runs the radio handler once so the extension, the MRU list and the folder match database
        ' mode. Its sender and e are unused.
        rbDatabase_Click(Nothing, Nothing)
    End Sub

    Private ReadOnly Property MruKey() As MRU_KEY
        Get
            ' Databases and templates keep separate MRU lists, chosen by which radio button is
            ' checked.
            If rbTemplate.Checked Then Return MRU_KEY.MRU_TEMPLATES
            Return MRU_KEY.MRU_DATABASES
        End Get
    End Property

    Private Sub rbDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDatabase.Click, rbTemplate.Click
        DI5_SelectionList1.diprop_Extension = IIf(rbTemplate.Checked, ".tpl", ".mdb")
        DI5_SelectionList1.diprop_SetTextFormat = IIf(rbTemplate.Checked, "tpl", "mdb")
        DI5_SelectionList1.diprop_ClearSelectedItems = True
        cmbFile.Items.Clear()
        getAndFillMRU(MruKey, cmbFile)
        ' Points the list at whatever folder the combo shows once the MRU list has filled it.
        DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub

    Private Sub Bopen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bopen.Click
        Dim fdlg As New FolderBrowserDialog
        fdlg.SelectedPath = cmbFile.Text
        If fdlg.ShowDialog() = DialogResult.OK Then
            ' Records the picked folder in the current mode's MRU list.
            SetMRU(MruKey, fdlg.SelectedPath, cmbFile)
            DI5_SelectionList1.diprop_Address = fdlg.SelectedPath
        End If
    End Sub

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        ' A listed folder that no longer exists leaves the list where it was.
        If IO.Directory.Exists(cmbFile.Text) Then DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub

    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
        ' The Boolean result is not used here: a failure has already shown its message, and
        ' CanLeave stops the user from moving on.
        connectDatabase(DI5_SelectionList1.diprop_GetFilenameWithPath)
    End Sub

    ''' <summary>
    ''' Opens the file and reads the prefix (DB_Available_Databases) and the default language of
    ''' its default dataset. A file that does not open leaves no connection and says so.
    ''' </summary>
    Friend Function connectDatabase(ByVal sFile As String) As Boolean
        Dim sPrefix As String
        Dim sLanguage As String
        ' The old connection is released first, so a file that fails to open leaves no connection
        ' at all. The Catch also clears gQuery to keep the two in step.
        DisposeConnection()
        Try
            gDBConnection = New Database(sFile, "<database-password>", Database.DBServerType.MS_ACCESS)
            sPrefix = Convert.ToString(gDBConnection.ExecuteScalar(Query.getDefaultPrefix()))
            ' The language is read with the prefix just found, so this order is required.
            sLanguage = Convert.ToString(gDBConnection.ExecuteScalar(Query.getDefaultLanguage(sPrefix)))
            ' With prefix "UT_" and language "en", this gives Query("UT_", "_en"), whose tables
            ' read UT_Indicator_en.
            gQuery = New Query(sPrefix, "_" & sLanguage)
            Return True
        Catch ex As Exception
            gDBConnection = Nothing
            gQuery = Nothing
            showMsg(MessageStrings.Connection_Failed, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
            Return False
        End Try
    End Function

    Protected Overrides Function CanLeave() As Boolean
        ' Called by Next and by the step list but not by Back, so the user can always go back
        ' without a database.
        If gDBConnection Is Nothing Then
            showMsg(MessageStrings.Select_Database_Template, , DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
            Return False
        End If
        Return True
    End Function
End Class
