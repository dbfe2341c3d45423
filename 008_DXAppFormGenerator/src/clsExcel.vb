Imports Microsoft.Office.Core
''' <summary>
''' Drives one hidden Excel instance through COM and through its top-level window handle, so it
''' can be placed inside a host control.
''' </summary>
Public Class clsExcel


    Private Const ERROR_SUCCESS As Short = 0
    Private Const SM_CXFRAME As Short = 32
    Private Const SM_CYFRAME As Short = 33
    Private Const SM_CYCAPTION As Short = 4
    Private Const MIIM_STATE As Integer = &H1
    Private Const MIIM_ID As Integer = &H2
    Private Const WM_CLOSE As Short = &H10
    Private mExcelApp As Excel.Application
    Private mxlHwnd As Integer
    ''' <summary>
    ''' Field order and 32-bit width must match the Win32 RECT that GetWindowRect fills: left,
    ''' top, right, bottom.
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
    ''' <summary>
    ''' Screen rectangle of Excel's window before embedding, taken once per object. Close moves
    ''' the window back here.
    ''' </summary>
    Private mxlOriginalRect As rect
    Private mxlOriginalStatusBar As Boolean

    Public Property ExcelApp() As Excel.Application
        Get
            ExcelApp = mExcelApp
        End Get
        Set(ByVal Value As Excel.Application)
            mExcelApp = Value
        End Set
    End Property

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function GetWindowRect Lib "user32" (ByVal hWnd As Integer, ByRef lpRect As rect) As Integer
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Integer
    Private Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Integer) As Integer
    Private Declare Function MoveWindow Lib "user32" (ByVal hWnd As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
    ''' <summary>
    ''' Overload resolution by argument count sends this call to the user32 SetParent. After it,
    ''' Excel's window is a child of Ptr and its coordinates are relative to Ptr's client area.
    ''' </summary>
    Public Sub SetParent(ByVal Ptr As Integer)
        SetParent(mxlHwnd, Ptr)
    End Sub
    ''' <summary>
    ''' Stretches Excel so its frame, and optionally its caption and status bar, fall outside
    ''' the host's edges. Call SetParent with fraApp's handle first, because MoveWindow then
    ''' takes client coordinates. Only the host's width and height are used.
    ''' </summary>
    Public Sub SetAppSize(ByRef fraApp As Windows.Forms.Control, ByRef blnShowCaption As Boolean, ByRef blnShowStatusBar As Boolean)
        Dim xlRec As rect
        Dim NewWidth As Integer, NewHieght As Integer
        Dim YOffset As Integer
        Dim XOffset As Integer
        GetWindowRect(fraApp.Handle.ToInt32, xlRec)

        XOffset = -GetSystemMetrics(SM_CXFRAME)
        YOffset = -GetSystemMetrics(SM_CYFRAME)
        ' Example: a host of 800x600 with frame 4 and caption 19 gives x -4, y -4, width 808
        ' and height 608 before the caption and status bar steps.
        NewWidth = xlRec.Right - xlRec.Left - (XOffset * 2)
        NewHieght = xlRec.Bottom - xlRec.Top - (YOffset * 2)
        If Not blnShowCaption Then
            ' Hiding the caption moves the top up by its height and adds that height. In the
            ' example this gives y -23 and height 627.
            YOffset = YOffset - GetSystemMetrics(SM_CYCAPTION)
            NewHieght = NewHieght + GetSystemMetrics(SM_CYCAPTION)
        End If
        If Not blnShowStatusBar Then
            ' The caption height is used as the status bar height, pushing the bar below the
            ' host's bottom edge. With both hidden the example ends at height 646.
            NewHieght = NewHieght + GetSystemMetrics(SM_CYCAPTION)

        End If
        MoveWindow(mxlHwnd, XOffset, YOffset, NewWidth, NewHieght, True)

    End Sub

    ''' <summary>
    ''' Excel is not started here; LoadExcel starts it.
    ''' </summary>
    Public Sub New(Optional ByRef XlAppVisible As Boolean = True)

    End Sub

    Public Sub LoadExcel()
        Static XLopen As Boolean

        Dim xlCS As CommandBarControl
        Dim cbrBar As Microsoft.Office.Core.CommandBar

        'If the call to CreateObject fails, because Excel is
        'already starting, we just try again.
        On Error Resume Next
        mExcelApp = Nothing
TryAgain:
        ' Under On Error Resume Next a failed CreateObject leaves Nothing. The loop retries
        ' with no delay or limit, so LoadExcel does not return until an instance exists.
        mExcelApp = CreateObject("Excel.Application")

        'never throw an error because if i can't
        'create an instance of EXcel then I'm up
        'crap creek anyway.
        If mExcelApp Is Nothing Then GoTo TryAgain
        With mExcelApp

            'This variable will be used for our special instance
            'finding strategy.  We set the Caption here to hold
            'a special value that we hope doesn't exist in any
            'other workbook open at the time.  We'll use this
            'value to identify our special instance of Excel.
            .DisplayAlerts = False
            .Visible = False
            .Caption = "besuretofindthisinstance"

            'NOTE: We now have a very new way to identify our special
            'instance of Excel!
            mxlHwnd = FindWindow("XLMAIN", .Caption)

            ' The title is reset only after FindWindow has the handle. The handle does not
            ' depend on the title.
            .Caption = "Microsoft Excel"
            'Now I can show the status bar.
            mxlOriginalStatusBar = .DisplayStatusBar
            .DisplayStatusBar = True
            'Got to disable the new button,
            'if we don't one of our users could
            'close this window. (Bad)
            xlCS = mExcelApp.CommandBars("Worksheet Menu Bar").Controls("&File")
            xlCS.Controls("&New...").Enabled = False

            'Get ride of all the command bars.  We'll
            'provide our own method to save files

            For Each cbrBar In .CommandBars
                With cbrBar
                    .Visible = False
                End With
            Next

            'The user won't have a menu bar to close
            'the window if we don't give them a
            'formula bar, who will.... Well, umm, we will.
            .DisplayFormulaBar = True
            If .WindowState <> Excel.XlWindowState.xlMaximized Then
                .WindowState = Excel.XlWindowState.xlMaximized
            End If

            .Visible = False
        End With

        ' Static locals in an instance method belong to the object. The original rectangle is
        ' taken on the first load only, and later loads keep it.
        If Not XLopen Then
            GetWindowRect(mxlHwnd, mxlOriginalRect)
            XLopen = True
        End If

        Call SetForegroundWindow(mxlHwnd)

    End Sub

    ''' <summary>
    ''' Ends the process that owns the window handle, with exit code 0. A stale or zero handle
    ''' gives process id 0, OpenProcess fails and nothing happens.
    ''' </summary>
    Private Sub Terminate_Excel(ByRef mxlHandel As Integer)
        Dim hProcess As Integer, threadID As Integer
        Dim procID As Integer
        Dim Result As Integer
        Const PROCESS_ALL_ACCESS As Integer = &H1F0FFF

        threadID = GetWindowThreadProcessId(mxlHandel, procID)
        hProcess = OpenProcess(PROCESS_ALL_ACCESS, 0, procID)

        If hProcess <> 0 Then
            Result = TerminateProcess(hProcess, Nothing)
            CloseHandle(hProcess)
        End If
    End Sub

    ''' <summary>
    ''' Order: workbooks are saved and closed, settings restored, the window detached and moved
    ''' back to its original screen place, then Excel quit and its process ended.
    ''' </summary>
    Public Sub Close()
        Dim WB As Excel.Workbook

        On Error GoTo FormUnload
        'Close all workbooks if open.
        For Each WB In mExcelApp.Workbooks

            ' Close(True) saves each workbook's changes.
            WB.Close(True)

        Next
        mExcelApp.Visible = False
        mExcelApp.DisplayStatusBar = mxlOriginalStatusBar
        'Make sure to re-enable the new button.
        Dim xlCS As CommandBarControl
        xlCS = mExcelApp.CommandBars("Worksheet Menu Bar").Controls("&File")
        xlCS.Controls("&New...").Enabled = True

        Call SetParent(mxlHwnd, 0)
        MoveWindow(mxlHwnd, mxlOriginalRect.Left, mxlOriginalRect.Top, mxlOriginalRect.Right - mxlOriginalRect.Left, mxlOriginalRect.Bottom - mxlOriginalRect.Top, True)

        mExcelApp.DisplayAlerts = False
        mExcelApp.Quit()
        mExcelApp = Nothing

        ' Uses the handle captured at load, so the process is ended after the COM reference
        ' has been dropped.
        Terminate_Excel(mxlHwnd)

        Exit Sub
FormUnload:
        ' Error 424 (object required), for example when mExcelApp is Nothing, resumes at the
        ' next step. Any other error leaves the remaining steps undone, including ending the
        ' process.
        If Err.Number = 424 Then
            Resume Next
        Else
            Exit Sub
        End If

    End Sub
End Class
