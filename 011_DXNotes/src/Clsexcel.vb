' Hosts a hidden Excel instance inside a Windows Forms control by finding its main window handle,
' then reparenting and resizing that window through user32 calls. LoadExcel must run first. It
' creates the application, records the window handle in mxlHwnd, and captures the original window
' rectangle and status-bar setting. SetParent and SetAppSize then act on that handle. Close undoes
' these changes, quits Excel and terminates the process that owns the recorded window.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Public Class clsExcel

    Private mExcelApp As Excel.Application
    ''' <summary>
    ''' Handle of Excel's main window, found in LoadExcel; it is zero until then, and every window
    ''' call below depends on it.
    ''' </summary>
    Private mxlHwnd As Integer
    ''' <summary>
    ''' Screen rectangle of Excel's window before embedding, put back by Close.
    ''' </summary>
    Private mxlOriginalRect As rect
    ''' <summary>
    ''' Status bar setting as found at load, restored in Close.
    ''' </summary>
    Private mxlOriginalStatusBar As Boolean
    '
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function GetWindowRect Lib "user32" Alias "GetWindowRect" (ByVal hWnd As Integer, ByRef lpRect As rect) As Integer
    Private Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hWnd As Integer) As Integer
    Private Declare Function SetParent Lib "user32" Alias "SetParent" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Private Declare Function GetSystemMetrics Lib "user32" Alias "GetSystemMetrics" (ByVal nIndex As Integer) As Integer
    Private Declare Function MoveWindow Lib "user32" Alias "MoveWindow" (ByVal hWnd As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
    '
    Private Structure rect
        ''' <summary>
        ''' Field order Left, Top, Right, Bottom matches the Win32 RECT layout that GetWindowRect
        ''' fills.
        ''' </summary>
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Right_Renamed As Integer
        Dim Bottom As Integer
    End Structure
    '
    Private Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure
    '
    '
    Const ERROR_SUCCESS As Short = 0
    Const SM_CXFRAME As Short = 32
    Const SM_CYFRAME As Short = 33
    Const SM_CYCAPTION As Short = 4
    Const MIIM_STATE As Integer = &H1
    Const MIIM_ID As Integer = &H2
    Const WM_CLOSE As Short = 16
    '
    Public Property ExcelApp() As Excel.Application
        Get
            ExcelApp = mExcelApp
        End Get
        Set(ByVal Value As Excel.Application)
            mExcelApp = Value
        End Set
    End Property
    '
    Public Sub SetParent(ByVal Ptr As Integer)
        ' This call resolves to the user32 declaration by its two arguments. Ptr is the new parent
        ' window handle, and zero detaches, as Close does.
        SetParent(mxlHwnd, Ptr)
    End Sub
    '
    Public Sub SetAppSize(ByRef fraApp As Control, ByRef blnShowCaption As Boolean, ByRef blnShowStatusBar As Boolean)

        Dim rectFra As rect
        ' Screen coordinates of the host control. Only the width and height are used, since after
        ' reparenting Excel is placed relative to the parent's client area.
        GetWindowRect(fraApp.Handle.ToInt32, rectFra)
        Dim appHeight As Integer
        Dim appWidth As Integer
        Dim left As Integer
        Dim top As Integer

        ' Negative offsets push Excel's sizing border outside the host's visible area, and width
        ' and height grow by both borders. Example: a 400 by 300 host with a 4 pixel frame gives
        ' left -4, top -4, width 408 and height 308.
        left = 0 - GetSystemMetrics(SM_CXFRAME)
        top = 0 - GetSystemMetrics(SM_CYFRAME)
        appWidth = rectFra.Right_Renamed - rectFra.Left_Renamed - (left * 2)
        appHeight = rectFra.Bottom - rectFra.Top - (top * 2)

        If Not blnShowCaption Then
            ' Hiding the caption shifts the window up by one caption height and grows it by the
            ' same amount, so with a 20 pixel caption top becomes -24 and height 328.
            top = top - GetSystemMetrics(SM_CYCAPTION)
            appHeight = appHeight + GetSystemMetrics(SM_CYCAPTION)
        End If
        '
        If Not blnShowStatusBar Then
            ' No upward shift is made here, so the extra height runs past the host's bottom edge
            ' and pushes the status bar out of view.
            appHeight = appHeight + GetSystemMetrics(SM_CYCAPTION)
        End If

        MoveWindow(mxlHwnd, left, top, appWidth, appHeight, -1)

    End Sub
    '
    Public Sub New(Optional ByRef XlAppVisible As Boolean = True)

    End Sub
    '
    Public Sub LoadExcel()
        ' Kept across calls on this object, so the pre-embedding rectangle is recorded only on the
        ' first load.
        Static mxlOriginalRectCaptured As Boolean
        Dim WindowStateNormal As Object
        '
        On Error Resume Next
        mExcelApp = Nothing
        ' With On Error Resume Next in force, creation failures are ignored and retried until an
        ' instance exists; no retry limit applies.
        Do
            mExcelApp = CreateObject("Excel.Application")
        Loop Until Not mExcelApp Is Nothing

        With mExcelApp
            .DisplayAlerts = False 'Don't bother the user with alerts..i.e. overwrite files
            .Visible = False
            ' A temporary unique caption lets FindWindow pick this instance's XLMAIN window over
            ' any other open Excel window. The usual caption is restored right after.
            .Caption = "besuretofindthisinstance"
            mxlHwnd = FindWindow("XLMAIN", .Caption)
            .Caption = "Microsoft Excel"
            mxlOriginalStatusBar = .DisplayStatusBar
            .DisplayStatusBar = True
            '
            .CommandBars("Worksheet Menu Bar").Controls("&File").Controls("&New...").Enabled = False

            .CommandBars("Standard").Visible = False
            .CommandBars("Formatting").Visible = False
            .CommandBars("Drawing").Visible = False
            .CommandBars("Picture").Visible = False
            '
            .DisplayFormulaBar = True
            If .WindowState <> WindowStateNormal Then .WindowState = WindowStateNormal
            .Visible = False
        End With
        '
        If Not mxlOriginalRectCaptured Then
            GetWindowRect(mxlHwnd, mxlOriginalRect)
            mxlOriginalRectCaptured = True
        End If
        '
        SetForegroundWindow(mxlHwnd)

    End Sub
    '
    Private Sub Terminate_Excel(ByRef mxlHandel As Integer)
        Dim ReturnValue As Integer
        Dim hProcess As Integer
        Dim hThread As Integer
        Dim dwExitCode As Integer
        Dim dwProcessId As Integer
        ' Looks up the process that owns the Excel window; the returned thread id is not used.
        hThread = GetWindowThreadProcessId(mxlHandel, dwProcessId)
        hProcess = OpenProcess(2035711, 0, dwProcessId)
        ' OpenProcess returns zero on failure, so termination is attempted only with a nonzero
        ' handle, which is then closed.
        If hProcess <> ERROR_SUCCESS Then
            ReturnValue = TerminateProcess(hProcess, dwExitCode)
            CloseHandle(hProcess)
        End If
    End Sub
    '
    Public Sub Close()
        Dim wb As Excel.Workbook
        '
        On Error GoTo ErrorHandler
        '
        For Each wb In mExcelApp.Workbooks
            ' True saves changes to each workbook before it closes.
            wb.Close(True)
        Next
        '
        With mExcelApp
            .Visible = False 'Make sure your workbook doesn't reactivate Excel.
            .DisplayStatusBar = mxlOriginalStatusBar
            '
            .CommandBars("Worksheet Menu Bar").Controls("&File").Controls("&New...").Enabled = True
            '
            Call SetParent(mxlHwnd, 0) 'Be a polite guest and clean up after yourself.
            ' Restores the screen position and size captured on first load; the rectangle stores
            ' edges, so width and height are taken as differences.
            MoveWindow(mxlHwnd, mxlOriginalRect.Left_Renamed, mxlOriginalRect.Top, _
                        mxlOriginalRect.Right_Renamed - mxlOriginalRect.Left_Renamed, _
                        mxlOriginalRect.Bottom - mxlOriginalRect.Top, -1)
            .DisplayAlerts = False
            .Quit()
        End With
        '
        mExcelApp = Nothing
        ' After Quit, the process owning the recorded window is ended outright in case Excel keeps
        ' running. This relies on mxlHwnd still naming that window.
        Terminate_Excel(mxlHwnd)
        '
        Exit Sub
        '
ErrorHandler:
        ' Error 424 ends the cleanup at once. Any other error skips the failing statement and
        ' continues, so one failed step does not stop the rest.
        If Err.Number = 424 Then
            Exit Sub
        Else
            Resume Next
        End If

    End Sub

End Class
