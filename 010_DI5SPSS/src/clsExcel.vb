' Hosts a hidden Excel instance inside a Windows Forms control through Win32 window calls.
' LoadExcel starts Excel by COM, finds its main window by a temporary unique caption and stores
' the handle in mxlHwnd, along with the original window rectangle and status-bar setting, then
' hides toolbars and disables File > New. SetParent and SetAppSize reparent that window into a
' host control and stretch it so its frame falls outside the host's visible area. Close and
' DetachExcel undo the UI changes from the stored state; Close also quits Excel and ends its
' process, while DetachExcel leaves it running under the desktop.
Option Strict Off
Option Explicit On 

Public Class clsExcel

    ''' <summary>
    ''' Same field order as the Win32 RECT that GetWindowRect fills.
    ''' </summary>
    Private Structure rect
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    Private Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function GetWindowRect Lib "user32" (ByVal hWnd As Integer, ByRef lpRect As rect) As Integer
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Integer
    Private Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Integer) As Integer
    Private Const SM_CXFRAME As Short = 32
    Private Const SM_CYFRAME As Short = 33
    Private Const SM_CYCAPTION As Short = 4
    Private Const MIIM_STATE As Integer = 1
    Private Const MIIM_ID As Integer = 2
    Private Const WM_CLOSE As Short = 16
    
    Private Declare Function MoveWindow Lib "user32" (ByVal hWnd As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer

    Private mExcelApp As Excel.Application
    Private Const ERROR_SUCCESS As Short = 0
    ''' <summary>
    ''' Set by LoadExcel; every window call uses it, so it stays 0 until LoadExcel has run.
    ''' </summary>
    Private mxlHwnd As Integer
    ''' <summary>
    ''' Screen rectangle recorded on the first successful LoadExcel, used by Close to put the window
    ''' back where it was.
    ''' </summary>
    Private mxlOriginalRect As rect
    ''' <summary>
    ''' Status-bar setting found at load, written back by Close and DetachExcel.
    ''' </summary>
    Private mxlOriginalStatusBar As Boolean
    
    
    Public Property ExcelApp() As Excel.Application
        Get
            Return mExcelApp
        End Get
        Set(ByVal Value As Excel.Application)
            mExcelApp = Value
        End Set
    End Property
Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Integer, ByRef lpdwProcessId As Integer) As Integer
Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer

    ''' <summary>
    ''' The Integer argument binds to the user32 SetFocus declaration, not to this Sub.
    ''' </summary>
    Public Sub SetFocus()
        SetFocus(mxlHwnd)
    End Sub

    ''' <summary>
    ''' Moves Excel's window into the control with handle Ptr; SetAppSize's coordinates are then
    ''' relative to that control.
    ''' </summary>
    Public Sub SetParent(ByVal Ptr As Integer)
        SetParent(mxlHwnd, Ptr)
    End Sub
Private Declare Function SetFocus Lib "user32.dll" (ByVal hwnd As Integer) As Integer

Private Declare Function GetDesktopWindow Lib "user32.dll" () As Integer
    
    ''' <summary>
    ''' Places the window at minus the frame size and widens it by both frames, so only the client
    ''' area shows. Example: a 400x300 host, frame 4, caption 19, both flags False gives x=-4,
    ''' y=-23, width 408, height 346, pushing the caption above the host and the bottom strip below
    ''' it.
    ''' </summary>
    Public Sub SetAppSize(ByRef fraApp As System.Windows.Forms.Control, ByRef blnShowCaption As Boolean, ByRef blnShowStatusBar As Boolean)
        Dim rcWin As rect
        Dim r As Integer
        Dim intClientWidth As Integer
        Dim intClientHeight As Integer

        ' Only the width and height of this screen rectangle are used, so the host's position on
        ' screen does not matter.
        r = GetWindowRect(fraApp.Handle.ToInt32, rcWin)

        Dim BorderWidth, Ybw As Integer
        BorderWidth = -GetSystemMetrics(SM_CXFRAME)
        Ybw = -GetSystemMetrics(SM_CYFRAME)

        intClientWidth = rcWin.Right - rcWin.Left - (BorderWidth * 2)
        intClientHeight = ((rcWin.Bottom - rcWin.Top) - (Ybw * 2))
        If Not blnShowCaption Then
            Ybw = Ybw - GetSystemMetrics(SM_CYCAPTION)
            intClientHeight = intClientHeight + GetSystemMetrics(SM_CYCAPTION)
        End If
        If Not blnShowStatusBar Then
            intClientHeight = intClientHeight + GetSystemMetrics(SM_CYCAPTION)
        End If

        r = MoveWindow(mxlHwnd, BorderWidth, Ybw, intClientWidth, intClientHeight, -1)

    End Sub

    Public Sub New(Optional ByRef XlAppVisible As Boolean = True)
        MyBase.New()

    End Sub

    Public Sub LoadExcel()
        On Error Resume Next
        ' Static keeps its value across calls on this instance, so later loads do not overwrite
        ' the recorded original rectangle.
        Static mxlSizeIsOriginal As Boolean
        Dim r As Integer
        Dim d As Object = Excel.XlWindowState.xlMaximized
        mExcelApp = Nothing
XlAppErr:
        ' Errors are swallowed here, so Nothing means creation failed and the load stops.
        mExcelApp = CreateObject("Excel.Application")

        If mExcelApp Is Nothing Then
            Exit Sub
        End If

        With mExcelApp
            .DisplayAlerts = False
            .Visible = False
            ' A caption no other window should have lets FindWindow pick this instance's XLMAIN
            ' window rather than another running Excel.
            .Caption = "besuretofindthisinstance"

            mxlHwnd = FindWindow("XLMAIN", mExcelApp.Caption)
            .Caption = "Microsoft Excel"

            mxlOriginalStatusBar = .DisplayStatusBar
            .DisplayStatusBar = True

            Dim CommandBarMenuBar As Microsoft.Office.Core.CommandBarControl

            CommandBarMenuBar = .CommandBars.Item("Worksheet Menu Bar").Controls.Item("&File")
            CommandBarMenuBar.Controls("&New...").Enabled = False

            .CommandBars.Item("Standard").Visible = False
            .CommandBars.Item("Formatting").Visible = False
            .CommandBars.Item("Drawing").Visible = False
            .CommandBars.Item("Picture").Visible = False

            .DisplayFormulaBar = True
            ' Maximized inside the host, the workbook window fills Excel's client area.
            If .WindowState <> d Then
                .WindowState = d
            End If
            .Visible = False

        End With

        If Not mxlSizeIsOriginal Then
            r = GetWindowRect(mxlHwnd, mxlOriginalRect)
            mxlSizeIsOriginal = True
        End If
        ' If FindWindow failed, mxlHwnd is 0 and these window calls do nothing useful.
        r = SetForegroundWindow(mxlHwnd)

    End Sub
    ''' <summary>
    ''' Looks up the process owning the window, opens it and ends it with exit code 0; the handle is
    ''' closed after use.
    ''' </summary>
    Private Sub Terminate_Excel(ByRef mxlHandel As Integer)
        Dim c As Integer
        Dim ProcessID As Integer
        Dim ProcessHwnd As Integer

        c = GetWindowThreadProcessId(mxlHandel, ProcessID)

        ProcessHwnd = OpenProcess(&H1F0FFF, 0, ProcessID)

        ' Under Option Strict Off, False compares as 0, so this runs only when OpenProcess
        ' returned a handle.
        If ProcessHwnd <> False Then
            c = TerminateProcess(ProcessHwnd, 0)
            c = CloseHandle(ProcessHwnd)
        End If

    End Sub

    Public Sub Close()
        Dim wb As Excel.Workbook
        Dim c As Integer
        On Error GoTo ErrHandler

        ' Each open workbook is closed with its changes saved.
        For Each wb In mExcelApp.Workbooks
            wb.Close(True)
        Next

        With mExcelApp
            .Visible = False

            .DisplayStatusBar = mxlOriginalStatusBar

            Dim CommandBarMenuBar As Microsoft.Office.Core.CommandBarControl

            CommandBarMenuBar = .CommandBars.Item("Worksheet Menu Bar").Controls.Item("&File")
            CommandBarMenuBar.Controls("&New...").Enabled = True
        End With
        ' The window is detached and restored before Quit, while the handle still refers to a live
        ' window.
        c = SetParent(mxlHwnd, 0)
        c = MoveWindow(mxlHwnd, mxlOriginalRect.Left, mxlOriginalRect.Top, mxlOriginalRect.Right - mxlOriginalRect.Left, mxlOriginalRect.Bottom - mxlOriginalRect.Top, -1)

        mExcelApp.DisplayAlerts = False
        mExcelApp.Quit()
        mExcelApp = Nothing
        ' The handle is read before the window can disappear; ending the process clears any Excel
        ' left after Quit.
        Terminate_Excel(mxlHwnd)
        Exit Sub
ErrHandler:
        ' Error 424 (object required), as when no Excel was loaded, ends the method; any other
        ' error resumes at the next statement.
        If Err.Number = 424 Then Exit Sub
        Resume Next
    End Sub

    ''' <summary>
    ''' Errors in the COM calls before the error handler below reach the caller.
    ''' </summary>
    Public Sub DetachExcel()
        Dim xlApp As Excel.Application
        Dim c As Integer

        xlApp = mExcelApp

        With xlApp
            .Visible = False
            .DisplayStatusBar = mxlOriginalStatusBar
            .CommandBars.Item("Standard").Visible = True
            .CommandBars.Item("Formatting").Visible = True
            .DisplayFormulaBar = True

            Dim CommandBarMenuBar As Microsoft.Office.Core.CommandBarControl
            CommandBarMenuBar = .CommandBars.Item("Worksheet Menu Bar").Controls.Item("&File")
            CommandBarMenuBar.Controls("&New...").Enabled = True

            .DisplayAlerts = False
            .WindowState = Excel.XlWindowState.xlNormal
            .Visible = False
        End With

        ' Excel stays running and hidden, only moved out of the panel. As in Close, a failed
        ' window call is skipped so that the caller's step still goes on.
        On Error Resume Next
        c = SetParent(mxlHwnd, GetDesktopWindow())

        xlApp.Visible = False

        xlApp = Nothing
    End Sub

End Class
