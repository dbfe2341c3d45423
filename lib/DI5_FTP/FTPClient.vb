''' <summary>
''' FTP client of the registry update: Login checks the account on RemoteHost:RemotePort, and
''' Download copies a file of RemotePath to a local path, then raises ProcessComplete.
''' Progress_Caption is the caption of the download's progress.
''' </summary>
Public Class FTPClient

    Public Event ProcessComplete()

    Public UserName As String = ""
    Public Password As String = ""
    Public RemoteHost As String = ""
    Public RemotePort As Integer = 21
    Public RemotePath As String = ""
    Public Progress_Caption As String = ""

    Private mbLoggedIn As Boolean

    Public ReadOnly Property isLoggedin() As Boolean
        Get
            Return mbLoggedIn
        End Get
    End Property

    Private Function Request(ByVal sFile As String, ByVal sMethod As String) As FtpWebRequest
        Dim sPath As String = RemotePath.Trim("/"c)
        Dim sUri As String = "ftp://" & RemoteHost & ":" & RemotePort & "/" & sPath
        If sFile.Length > 0 Then sUri &= If(sPath.Length > 0, "/", "") & sFile
        Dim oRequest As FtpWebRequest = CType(WebRequest.Create(sUri), FtpWebRequest)
        oRequest.Credentials = New NetworkCredential(UserName, Password)
        oRequest.Method = sMethod
        Return oRequest
    End Function

    ''' <summary>Lists the remote folder; the account is logged in when the server answers.</summary>
    Public Sub Login()
        mbLoggedIn = False
        Using oResponse As FtpWebResponse = CType(Request("", WebRequestMethods.Ftp.ListDirectory).GetResponse(), FtpWebResponse)
            mbLoggedIn = True
        End Using
    End Sub

    ''' <summary>Copies sRemoteFile to sLocalFile (replaced when bOverwrite), then raises ProcessComplete.</summary>
    Public Sub Download(ByVal sRemoteFile As String, ByVal sLocalFile As String, ByVal bOverwrite As Boolean)
        If IO.File.Exists(sLocalFile) AndAlso Not bOverwrite Then Exit Sub
        Using oResponse As FtpWebResponse = CType(Request(sRemoteFile, WebRequestMethods.Ftp.DownloadFile).GetResponse(), FtpWebResponse)
            Using oStream As IO.Stream = oResponse.GetResponseStream(), oFile As New IO.FileStream(sLocalFile, IO.FileMode.Create)
                oStream.CopyTo(oFile)
            End Using
        End Using
        RaiseEvent ProcessComplete()
    End Sub
End Class
