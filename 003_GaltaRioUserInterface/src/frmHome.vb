' Displays the application name, product version and a build stamp taken from the executable
' file's last write time, filled in once when the form loads. On each resize it centres the
' picture inside Panel1 and places the progress panel at a fixed offset from the picture.
Option Strict On
Option Explicit On
Imports System.IO
Public Class frmHome

    Public Function ApplyUserPreferences() As Object
        '------------------------------------------------------------------
        'Purpose:   Applies users customisation settings to form.
        '------------------------------------------------------------------

        lblAdapName.Text = gsAppName
        lblAdapName.Font = New Font("Microsoft Sans Serif", 14, FontStyle.Bold)
        lblReleaseNumber.Text = Application.ProductVersion

        Dim dt_LastWriteTime As DateTime
        ' This timestamp reflects when the executable file was last written on disk, not a value
        ' stored inside it.
        dt_LastWriteTime = File.GetLastWriteTime(Application.ExecutablePath)
        ' The stamp is a four-digit year, then a two-digit month and day, then " - ", then the
        ' 24-hour hour and minute, with no other separators.
        lblAppCompileTimeDate.Text = dt_LastWriteTime.Year.ToString("0000") & _
                                        dt_LastWriteTime.Month.ToString("00") & _
                                        dt_LastWriteTime.Day.ToString("00") & _
                                        " - " & _
                                        dt_LastWriteTime.Hour.ToString("00") & _
                                        dt_LastWriteTime.Minute.ToString("00")

    End Function

	Private Sub frmHome_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        '------------------------------------------------------------------
        'Purpose:   Handles form resize events.
        '------------------------------------------------------------------

        With Panel1
            ' For example, a panel 800 wide and a picture 600 wide give Left 100. CInt rounds a
            ' half to the nearest even number.
            picImage.Left = CInt((.Width - picImage.Width) / 2)
            picImage.Top = CInt((.Height - picImage.Height) / 2)
        End With

        ' These fixed pixel offsets follow the picture's new position, so they must run after the
        ' centring above.
        pnlProgressParent.Top = picImage.Top + 200
        pnlProgressParent.Left = picImage.Left + 511

    End Sub

	Private Sub frmHome_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------------------------------------------------------------------
        'Purpose:   Applies user preferences when loading this form.
        '------------------------------------------------------------------

        ApplyUserPreferences()

    End Sub
End Class
