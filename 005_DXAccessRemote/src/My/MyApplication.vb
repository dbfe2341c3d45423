' Keeps the application to a single instance: a second copy brings the running one forward and
' cancels its own startup. Otherwise it takes a data folder from the text after "/a " on the
' command line, or uses a fixed default, and loads the system file and preferences only if that
' folder exists.
Namespace My
    Partial Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim sCLStr As String = System.Environment.CommandLine
            Dim chDelimeter As Char = "*"
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                Dim parr As Process() = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
                Dim iOther As Integer = 0
                ' The list holds at least two processes, and this check picks whichever of the
                ' first two is not this one.
                If parr(0).Id = Process.GetCurrentProcess.Id Then iOther = 1
                ' There is already one running and there is no MainWindowHandle to activate it with.
                ' So do the following:  
                ShowWindowAsync(parr(iOther).MainWindowHandle, 2)
                ShowWindowAsync(parr(iOther).MainWindowHandle, 9)
                ' Cancel the startup event so we quietly quit the app.
                e.Cancel = True
            Else
                gsDAAppPath = ""
                If sCLStr.Trim() <> "" Then
                    Try
                        ' Example: "app.exe /a D:\Data\" becomes "app.exe *D:\Data\", giving
                        ' "D:\Data\" and then "D:\Data"; without "/a " index 1 throws and the path
                        ' is cleared.
                        sCLStr = sCLStr.Replace("/a ", chDelimeter)
                        gsDAAppPath = sCLStr.Split(chDelimeter)(1)
                        If Right(gsDAAppPath, 1) = "\" Or Right(gsDAAppPath, 1) = "/" Then
                            gsDAAppPath = Mid(gsDAAppPath, 1, gsDAAppPath.Length - 1)
                        End If
                    Catch exp1 As Exception
                        gsDAAppPath = ""
                    End Try
                End If
                Try
                    If gsDAAppPath.Trim().Length = 0 Then gsDAAppPath = "C:\DevInfo\DevInfo 5.0 Data Admin"
                    If IO.Directory.Exists(gsDAAppPath) Then
                        LoadSystemFile()
                        Call LoadPrefrences()
                    Else
                        ' An empty gsDAAppPath signals that no usable folder was found.
                        gsDAAppPath = ""
                    End If
                Catch exp1 As Exception
                    gsDAAppPath = ""
                End Try
            End If

        End Sub

    End Class
End Namespace
