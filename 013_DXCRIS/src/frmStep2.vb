Imports DI5_MessageBox.frmMessage

''' <summary>
''' Step 2, and step 3 of CRIS to DevInfo: the file the exchange reads, picked from a folder that
''' the recent-folders list remembers. DevInfo to CRIS takes the DevInfo database; CRIS to DevInfo
''' takes the CRIS XML file, then (ShowTemplates) the DevInfo template that the spreadsheets use.
''' </summary>
Public Class frmStep2
    Inherits frmBase

    Private mbShowTemplates As Boolean

    Friend Property ShowTemplates() As Boolean
        Get
            Return mbShowTemplates
        End Get
        Set(ByVal Value As Boolean)
            mbShowTemplates = Value
        End Set
    End Property

    ''' <summary>
    ''' True while the step asks for the CRIS XML file; its folders are kept in the exchange tool's
    ''' own DX_Pref.xml, those of databases and templates in the data-admin pref.xml.
    ''' </summary>
    Private ReadOnly Property IsCris() As Boolean
        Get
            Return Not mbShowTemplates AndAlso Not goProcess.isDevInfo2CRIS
        End Get
    End Property

    Private ReadOnly Property MruKey() As MRU_KEY
        Get
            If IsCris Then Return MRU_KEY.MRU_CRIS
            If mbShowTemplates Then Return MRU_KEY.MRU_TEMPLATES
            Return MRU_KEY.MRU_DATABASES
        End Get
    End Property

    Private ReadOnly Property Extensions() As String()
        Get
            If IsCris Then Return New String() {".cris", ".xml"}
            If mbShowTemplates Then Return New String() {".tpl"}
            Return New String() {".mdb"}
        End Get
    End Property

    Friend ReadOnly Property SelectedFile() As String
        Get
            If lstFiles.SelectedIndex < 0 Then Return ""
            Return IO.Path.Combine(cmbFolder.Text, lstFiles.SelectedItem.ToString)
        End Get
    End Property

    Private Sub FillFiles()
        lstFiles.Items.Clear()
        If Not IO.Directory.Exists(cmbFolder.Text) Then Exit Sub
        For Each sFile As String In IO.Directory.GetFiles(cmbFolder.Text)
            If Array.IndexOf(Extensions, IO.Path.GetExtension(sFile).ToLower) >= 0 Then
                lstFiles.Items.Add(IO.Path.GetFileName(sFile))
            End If
        Next
    End Sub

    Private Sub cmbFolder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFolder.TextChanged
        FillFiles()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Using oDialog As New FolderBrowserDialog
            oDialog.SelectedPath = cmbFolder.Text
            If oDialog.ShowDialog() = DialogResult.OK Then cmbFolder.Text = oDialog.SelectedPath
        End Using
    End Sub

    Public Overrides Function LoadStep() As Boolean
        If IsCris Then
            lblFile.Text = "CRIS XML file"
        ElseIf mbShowTemplates Then
            lblFile.Text = "DevInfo 5.0 template"
        Else
            lblFile.Text = "DevInfo 5.0 database"
        End If
        cmbFolder.Items.Clear()
        GetMRU(MruKey, cmbFolder, IsCris)
        FillFiles()
        Return True
    End Function

    Public Overrides Function ValidateStep() As Boolean
        If SelectedFile.Length = 0 Then Return False
        If IsCris Then Return CType(goProcess, Cris2Devinfo).IsValidCRISXML(SelectedFile)
        Return goProcess.IsDI5database(SelectedFile)
    End Function

    Public Overrides Function SetStepValue() As Boolean
        If IsCris Then
            goProcess.CrisXMLLocation = SelectedFile
        Else
            goProcess.DevInfoLocation = SelectedFile
        End If
        SetMRU(MruKey, cmbFolder.Text, cmbFolder, False, IsCris)
        Return True
    End Function

    Public Overrides Sub ShowInvalidatedMessage()
        If IsCris Then
            ShowMsg(MessageStrings.Select_Indicator, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
        ElseIf mbShowTemplates Then
            ShowMsg(MessageStrings.Select_Time, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
        Else
            ShowMsg(MessageStrings.Select_Database, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
        End If
    End Sub

    Public Overrides Function CancelConversion() As Boolean
        Return False
    End Function

End Class
