Imports System.Data.Common
Imports System.IO

''' <summary>
''' The import of steps 2 to 4 (toolbar button 9): di_prp_Paranet names what is imported,
''' contributor profiles ("P"), comment types ("T") or comments ("N"), into the selected database.
''' The source is another DevInfo database (.mdb, its notes tables read through DI5_DB) or an XML
''' file of the same tables (a DataSet written with its schema, with the tables Notes_Profile,
''' Notes_Classification, Notes and Notes_Data). Profiles are matched by e-mail and comment types by name; what the
''' database already holds is not added twice.
''' </summary>
Public Class Frm_DX_Import
    Inherits RTLForm

    Private msParanet As String = ""
    Friend WithEvents txtFile As New TextBox
    Friend WithEvents btnBrowse As New Button
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        Dim oXML As Xml.XmlDocument = AppGeneral.GetLanguageFile("")
        Me.Text = AppGeneral.GetLngStringValue(oXML, "IMPORT")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ClientSize = New Size(440, 80)
        txtFile.SetBounds(10, 12, 380, 21)
        btnBrowse.SetBounds(396, 11, 32, 23)
        btnBrowse.Text = "..."
        btnOK.SetBounds(272, 46, 75, 23)
        btnOK.Text = AppGeneral.GetLngStringValue(oXML, "OK")
        btnCancel.SetBounds(353, 46, 75, 23)
        btnCancel.Text = AppGeneral.GetLngStringValue(oXML, "CANCEL")
        Me.Controls.AddRange(New Control() {txtFile, btnBrowse, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>"P" profiles, "T" comment types, "N" comments.</summary>
    Public Property di_prp_Paranet() As String
        Get
            Return msParanet
        End Get
        Set(ByVal Value As String)
            msParanet = Value
        End Set
    End Property

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        goDlgopen.Filter = MS_ACCESS_MDB & "|" & XML_XML
        goDlgopen.InitialDirectory = GetDefaultFolders(goDlgopen.InitialDirectory)
        If goDlgopen.ShowDialog() = DialogResult.OK Then txtFile.Text = goDlgopen.FileName
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If Not File.Exists(txtFile.Text) Then
            showMsg(geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
            Exit Sub
        End If
        Try
            Me.Cursor = Cursors.WaitCursor
            ImportFile(txtFile.Text)
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>Reads the notes tables of the source file, by their names without prefix and language.</summary>
    Private Function ReadSource(ByVal sFile As String) As DataSet
        Dim dsSource As New DataSet
        If Path.GetExtension(sFile).ToLower = ".xml" Then
            dsSource.ReadXml(sFile)
            Return dsSource
        End If
        Dim oSource As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sFile, gsMSACCESSPWD, "", "")
        Try
            Dim sPrefix As String = oSource.ExecuteScalar((New DI5_DAQuery.Queries).Import_Prefix()).ToString & "_"
            For Each sTable As String In New String() {"Notes_Profile", "Notes_Classification_" & gsAppLngCode, "Notes_" & gsAppLngCode, "Notes_Data"}
                Dim dtTable As DataTable = oSource.ExecuteDataset("SELECT * FROM " & sPrefix & sTable).Tables(0).Copy
                dtTable.TableName = sTable.Replace("_" & gsAppLngCode, "")
                dsSource.Tables.Add(dtTable)
            Next
        Finally
            oSource.Dispose()
        End Try
        Return dsSource
    End Function

    ''' <summary>Runs SQL on the selected database whose values are the parameters @p0, @p1 ... in order.</summary>
    Private Function Execute(ByVal sSql As String, ByVal ParamArray oValues() As Object) As Object
        Using oCommand As DbCommand = CType(goDE_DB.GetConnection, DbConnection).CreateCommand()
            oCommand.CommandText = sSql
            For i As Integer = 0 To oValues.Length - 1
                Dim oParameter As DbParameter = oCommand.CreateParameter()
                oParameter.ParameterName = "@p" & i
                oParameter.Value = If(oValues(i), DBNull.Value)
                oCommand.Parameters.Add(oParameter)
            Next
            Return oCommand.ExecuteScalar()
        End Using
    End Function

    ''' <summary>The NId of the profile with the source row's e-mail, added when the database lacks it.</summary>
    Private Function ProfileNId(ByVal drProfile As DataRow) As Integer
        Dim oNId As Object = Execute("SELECT Profile_NId FROM " & gsTblPrefix & "Notes_Profile WHERE Profile_EMail = @p0", drProfile("Profile_EMail").ToString)
        If oNId IsNot Nothing AndAlso Not IsDBNull(oNId) Then Return CInt(oNId)
        Execute("INSERT INTO " & gsTblPrefix & "Notes_Profile (Profile_Name, Profile_EMail, Profile_Country, Profile_Org, Profile_Org_Type) VALUES (@p0, @p1, @p2, @p3, @p4)", _
                drProfile("Profile_Name").ToString, drProfile("Profile_EMail").ToString, drProfile("Profile_Country").ToString, drProfile("Profile_Org").ToString, drProfile("Profile_Org_Type").ToString)
        Return CInt(goDE_DB.ExecuteScalar("SELECT @@IDENTITY"))
    End Function

    ''' <summary>
    ''' The NId of the comment type of that name in the current language; a new type is added to
    ''' every language of the database, marked "#" in the others, as step 3 adds one.
    ''' </summary>
    Private Function ClassificationNId(ByVal sName As String) As Integer
        Dim oNId As Object = Execute("SELECT Classification_NId FROM " & gsTblPrefix & "Notes_Classification_" & gsAppLngCode & " WHERE Classification_Name = @p0", sName)
        If oNId IsNot Nothing AndAlso Not IsDBNull(oNId) Then Return CInt(oNId)
        Dim iNId As Integer = -1
        For Each drLanguage As DataRow In dsLanguage.Tables(0).Rows
            Dim sLanguage As String = drLanguage(1).ToString
            Execute("INSERT INTO " & gsTblPrefix & "Notes_Classification_" & sLanguage & " (Classification_Name) VALUES (@p0)", _
                    If(sLanguage.Trim.ToLower = gsAppLngCode.Trim.ToLower, "", "#") & sName)
            If sLanguage.Trim.ToLower = gsAppLngCode.Trim.ToLower Then iNId = CInt(goDE_DB.ExecuteScalar("SELECT @@IDENTITY"))
        Next
        Return iNId
    End Function

    ''' <summary>Imports from the file what di_prp_Paranet names; returns how many source rows were taken.</summary>
    Public Function ImportFile(ByVal sFile As String) As Integer
        Dim dsSource As DataSet = ReadSource(sFile)
        Dim iCount As Integer = 0
        Select Case msParanet
            Case "P"
                For Each drProfile As DataRow In dsSource.Tables("Notes_Profile").Rows
                    ProfileNId(drProfile)
                    iCount += 1
                Next
            Case "T"
                For Each drType As DataRow In dsSource.Tables("Notes_Classification").Rows
                    ClassificationNId(drType("Classification_Name").ToString)
                    iCount += 1
                Next
            Case "N"
                ' Comments keep the data values (Data_NId) they are on, with their author and type
                ' found or added by e-mail and name.
                For Each drNote As DataRow In dsSource.Tables("Notes").Rows
                    Dim drProfiles() As DataRow = dsSource.Tables("Notes_Profile").Select("Profile_NId = " & CInt(drNote("Profile_NId")))
                    Dim drTypes() As DataRow = dsSource.Tables("Notes_Classification").Select("Classification_NId = " & CInt(drNote("Classification_NId")))
                    If drProfiles.Length = 0 OrElse drTypes.Length = 0 Then Continue For
                    Execute("INSERT INTO " & gsTblPrefix & "Notes_" & gsAppLngCode & " (Profile_NId, Classification_NId, Notes, Notes_DateTime, Notes_Approved) VALUES (@p0, @p1, @p2, @p3, @p4)", _
                            ProfileNId(drProfiles(0)), ClassificationNId(drTypes(0)("Classification_Name").ToString), drNote("Notes").ToString, _
                            CDate(drNote("Notes_DateTime")), CBool(drNote("Notes_Approved")))
                    Dim iNoteNId As Integer = CInt(goDE_DB.ExecuteScalar("SELECT @@IDENTITY"))
                    For Each drData As DataRow In dsSource.Tables("Notes_Data").Select("Notes_NId = " & CInt(drNote("Notes_NId")))
                        Execute("INSERT INTO " & gsTblPrefix & "Notes_Data (Notes_NId, Data_NId) VALUES (@p0, @p1)", iNoteNId, CInt(drData("Data_NId")))
                    Next
                    iCount += 1
                Next
                ' The viewer, while it runs, is told to show the new comments.
                If Not IsNothing(goDI5UIProc) AndAlso goDI5UIProc.HasExited = False Then
                    CType(oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).SaveImport()
                End If
        End Select
        Return iCount
    End Function
End Class
