''' <summary>
''' Finds the Data Admin folder for the exchange tools. The Data Admin program starts each tool
''' with "/a &lt;Data Admin folder&gt;"; a tool started by hand finds the folder from its own
''' place in the install layout (the exchange folder lies inside the Data Admin folder).
''' </summary>
Public Class DevInfo

    Private Const DA_SYSTEM_FILE As String = "da.xml"
    Private Const PREF_FILE As String = "pref.xml"
    Private Const LANGUAGE_FOLDER As String = "Language"

    ''' <summary>
    ''' Splits the tool's command line into (0) the Data Admin folder given after "/a", without a
    ''' trailing slash, (1) the language and (2) the language code. Missing entries are "", which
    ''' the callers read as "keep the default".
    ''' </summary>
    Public Shared Function GetDACommandLineArgs(ByVal sCommandLine As String) As String()
        Dim sArgs() As String = {"", "", ""}
        If sCommandLine Is Nothing Then Return sArgs
        Dim iPos As Integer = sCommandLine.IndexOf("/a ", StringComparison.OrdinalIgnoreCase)
        If iPos >= 0 Then
            Dim sPath As String = sCommandLine.Substring(iPos + 3).Trim().Trim(""""c)
            If sPath.Length > 1 AndAlso (sPath.EndsWith("\") OrElse sPath.EndsWith("/")) Then
                sPath = sPath.Substring(0, sPath.Length - 1)
            End If
            sArgs(0) = sPath
        End If
        Return sArgs
    End Function

    ''' <summary>
    ''' The installed Data Admin folder: the nearest folder, from the running program's folder
    ''' upwards, that holds da.xml; "" when there is none.
    ''' </summary>
    Public Shared Function GetDevInfoDataAdminPath() As String
        Return FindFolderWith(DA_SYSTEM_FILE)
    End Function

    ''' <summary>
    ''' The installed user interface folder, whose pref.xml and Language folder the tools read: the
    ''' nearest folder, from the running program's folder upwards, that holds both (a tool's own
    ''' pref.xml beside it is not the interface's); "" when there is none.
    ''' </summary>
    Public Shared Function GetDevInfoUserInterfacePath() As String
        Return FindFolderWith(PREF_FILE, LANGUAGE_FOLDER)
    End Function

    Private Shared Function FindFolderWith(ByVal sFileName As String, Optional ByVal sFolderName As String = "") As String
        Dim oDir As IO.DirectoryInfo = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While oDir IsNot Nothing
            If IO.File.Exists(IO.Path.Combine(oDir.FullName, sFileName)) AndAlso IO.Directory.Exists(IO.Path.Combine(oDir.FullName, sFolderName)) Then Return oDir.FullName
            oDir = oDir.Parent
        End While
        Return ""
    End Function

End Class
