''' <summary>
''' The user32 window calls that dock this window beside the DevInfo viewer (DI5UI.exe):
''' SetWindowPos places and sizes a window, ShowWindow shows or minimises it.
''' </summary>
Public Class Win32Functions

    Public Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Boolean

    Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean

End Class
