''' <summary>
''' The window calls of the main window: ShowWindow shows or minimizes the DevInfo viewer's window
''' (user32); SetWindowPos places a window of this program (flags 36, SWP_NOZORDER or
''' SWP_FRAMECHANGED, keep its Z order). A window of another program is not placed from here.
''' </summary>
Public Module Win32Functions
    Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean

    Public Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, _
                                 ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Boolean
        Dim oWindow As Control = Control.FromHandle(hWnd)
        If oWindow Is Nothing Then Return False
        oWindow.SetBounds(x, y, cx, cy)
        Return True
    End Function
End Module
