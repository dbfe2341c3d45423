Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Public Class clsExcel

    ' Handles an embedded, hidden instance of Excel, including shutting
    ' it down and the handling of its instance handle.
    Private Const ERROR_SUCCESS As Short = 0
    Private Const SM_CXFRAME As Short = 32
    Private Const SM_CYFRAME As Short = 33
    Private Const SM_CYCAPTION As Short = 4
    Private Const MIIM_STATE As Integer = &H1
    Private Const MIIM_ID As Integer = &H2
    Private Const WM_CLOSE As Short = &H10
    Private Declare Function FindWindow Lib "user32" Alias _
    "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName _
    As String) As Integer
    Private Declare Function GetWindowRect Lib "user32" _
    (ByVal hWnd As Integer, ByRef lpRect As rect) As Integer
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal _
    hWnd As Integer) As Integer
    Private Declare Function SetParent Lib "user32" (ByVal hWndChild As _
    Integer, ByVal hWndNewParent As Integer) As Integer
    Private Declare Function GetSystemMetrics Lib "user32" (ByVal _
    nIndex As Integer) As Integer
    Private Declare Function MoveWindow Lib "user32" (ByVal hWnd As _
    Integer, ByVal X As Integer, ByVal Y As Integer, _
    ByVal nWidth As Integer, ByVal nHeight As Integer, _
    ByVal bRepaint As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
    Private Declare Function SetFocus Lib "user32.dll" (ByVal hwnd As Integer) As Integer
    Private Declare Function GetDesktopWindow Lib "user32.dll" () As Integer
    Private Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure
    Private Structure rect
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
    Private mExcelApp As Excel.Application
    Private mxlHwnd As Integer
    Private mxlOriginalRect As rect
    Private mxlOriginalStatusBar As Boolean

    Public Property ExcelApp() As Excel.Application
        Get
            Return mExcelApp
        End Get
        Set(ByVal Value As Excel.Application)
            mExcelApp = Value
        End Set
    End Property
    Public Sub SetFocus()
        ' The one-argument call resolves to the user32 declaration, not to this method.
        SetFocus(mxlHwnd)
    End Sub
    Public Sub SetParent(ByVal Ptr As Integer)
        SetParent(mxlHwnd, Ptr)
    End Sub
    ' SetAppSize attempts to move the embedded Excel into the spoiler frame
    ' with a size and position that will eliminate the scrollbars.
    Public Sub SetAppSize(ByRef fraApp As System.Windows.Forms.Control, _
            ByRef blnShowCaption As Boolean, ByRef blnShowStatusBar As Boolean)
        Dim udtWindow As clsExcel.rect
        Dim lngLeft As Integer
        Dim lngTop As Integer
        Dim lngWidth As Integer
        Dim lngHeight As Integer

        GetWindowRect(fraApp.Handle.ToInt32(), udtWindow)

        ' Negative offsets push Excel's sizing border outside the frame. The width grows by both
        ' borders, so a 400-pixel frame with a 4-pixel border gives left -4 and width 408.
        lngLeft = -GetSystemMetrics(SM_CXFRAME)
        lngTop = -GetSystemMetrics(SM_CYFRAME)
        lngWidth = (udtWindow.Right - udtWindow.Left) - (lngLeft * 2)
        lngHeight = (udtWindow.Bottom - udtWindow.Top) - (lngTop * 2)

        If Not blnShowCaption Then
            ' The caption is moved above the frame's top edge, and the height grows by the same
            ' amount so the bottom edge stays put.
            lngTop = lngTop - GetSystemMetrics(SM_CYCAPTION)
            lngHeight = lngHeight + GetSystemMetrics(SM_CYCAPTION)
        End If
        If Not blnShowStatusBar Then
            ' The status bar is pushed below the frame's bottom edge, using the caption height as
            ' the amount.
            lngHeight = lngHeight + GetSystemMetrics(SM_CYCAPTION)
        End If
        MoveWindow(mxlHwnd, lngLeft, lngTop, lngWidth, lngHeight, True)
    End Sub
    Public Sub New(Optional ByRef XlAppVisible As Boolean = True)
        MyBase.New() 'constructor
    End Sub

    ' LoadExcel starts a hidden instance of Excel and prepares it for
    ' embedding in this project.  The function takes no arguments.
    Public Sub LoadExcel()
        Static xlStopLoading As Boolean
        Dim xlWindowState As Object

        On Error Resume Next
        mExcelApp = Nothing
        ' With errors suppressed, CreateObject is called until an instance is returned or the
        ' call raises an error, in which case nothing is loaded.
        Do    'Try to Load Excel
            mExcelApp = CType(CreateObject("Excel.Application"), Excel.Application)
        Loop Until mExcelApp IsNot Nothing OrElse Err.Number <> 0
        If mExcelApp Is Nothing Then Exit Sub

        With mExcelApp
            .DisplayAlerts = False
            .Visible = False        'Start with Excel Hidden
            ' A temporary caption that no other window should carry lets FindWindow pick this
            ' instance's XLMAIN window rather than another running Excel. The normal caption is
            ' put back straight after.
            .Caption = "besuretofindthisinstance"
            mxlHwnd = FindWindow("XLMAIN", .Caption)
            .Caption = "Microsoft Excel"

            'find out if statusbar visible & turn on
            mxlOriginalStatusBar = .DisplayStatusBar
            .DisplayStatusBar = True

            'Turn off the Workbook New Menu Item, because we are disabling it
            .CommandBars("Worksheet Menu Bar").Controls("&File").Controls("&New...").Enabled = False

            'turn off toolbars

            .CommandBars("Standard").Visible = False
            .CommandBars("Formatting").Visible = False
            .CommandBars("Drawing").Visible = False
            .CommandBars("Picture").Visible = False

            .DisplayFormulaBar = True
            If .WindowState <> xlWindowState Then
                .WindowState = xlWindowState
            End If
            .Visible = False
        End With

        ' The static flag is kept across calls, so the window rectangle is recorded only on the
        ' first load. Later loads leave the first rectangle in place, and Close restores to it.
        If Not xlStopLoading Then
            GetWindowRect(mxlHwnd, mxlOriginalRect)
            xlStopLoading = True
        End If

        SetForegroundWindow(mxlHwnd)
    End Sub

    ' Closes and unloads the instance of Excel that we've created.
    Public Sub Close()
        Dim xlWorkBook As Excel.Workbook

        On Error GoTo Err_No_Assoc_Open

        'Cycle through open workbooks and close them.
        For Each xlWorkBook In mExcelApp.Workbooks
            ' True saves each workbook before it is closed.
            xlWorkBook.Close(True)
        Next

        mExcelApp.Visible = False

        'Restore to original state.
        With mExcelApp
            .DisplayStatusBar = mxlOriginalStatusBar
            .CommandBars("Worksheet Menu Bar").Controls("&File").Controls("&New...").Enabled = True
        End With

        ' The window is made top-level again before it is moved back to its recorded screen
        ' rectangle.
        SetParent(mxlHwnd, 0)           'Reset parent
        MoveWindow(mxlHwnd, mxlOriginalRect.Left, mxlOriginalRect.Top, (mxlOriginalRect.Right - mxlOriginalRect.Left), (mxlOriginalRect.Bottom - mxlOriginalRect.Top), True)

        'Excel just won't shut down.
        mExcelApp.DisplayAlerts = False
        mExcelApp.Quit()
        mExcelApp = Nothing
        ' The process is found through the window handle saved in LoadExcel. If that window no
        ' longer exists, no process is opened and nothing is terminated.
        Terminate_Excel(mxlHwnd)
        Exit Sub

Err_No_Assoc_Open:
        ' Error 424 (object required) or 91 (object variable not set) is raised when no Excel
        ' instance is held, so there is nothing to close. Any other error resumes at the next
        ' statement, so the later restore steps still run.
        If Err.Number = 424 Or Err.Number = 91 Then
            Exit Sub
        End If
        Resume Next
    End Sub
    Private Sub Terminate_Excel(ByRef mxlHandel As Integer)
        Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
        Const SYNCHRONIZE As Integer = &H100000
        ' &HF0000 Or &H100000 Or &HFFF gives &H1F0FFF.
        Const PROCESS_ALL_ACCESS As Integer = (STANDARD_RIGHTS_REQUIRED Or SYNCHRONIZE Or 4095)
        Dim mlngResult As Integer
        Dim hProc As Integer
        Dim hRes As Integer
        Dim dll As Integer
        Dim lngThreadId As Integer
        ' The return value is the thread id. The process id comes back through the ByRef argument.
        lngThreadId = GetWindowThreadProcessId(mxlHandel, dll)
        hProc = OpenProcess(PROCESS_ALL_ACCESS, 0, dll)
        If hProc <> 0 Then
            hRes = TerminateProcess(hProc, mlngResult)
            CloseHandle(hProc)
        End If
    End Sub
    Public Sub DetachExcel()
        With mExcelApp
            .Visible = False

            'Restore to original state.
            .DisplayStatusBar = mxlOriginalStatusBar

            'restore toolbars
            .CommandBars("Standard").Visible = True
            .CommandBars("Formatting").Visible = True
            .DisplayFormulaBar = True
            .CommandBars("Worksheet Menu Bar").Controls("&File").Controls("&New...").Enabled = True

            .DisplayAlerts = False
            .WindowState = Excel.XlWindowState.xlNormal

            .Visible = False
        End With

        ' Excel is handed back to the desktop and kept running, unlike Close, which ends the
        ' process.
        SetParent(mxlHwnd, GetDesktopWindow())
        mExcelApp.Visible = False
    End Sub
End Class
'--------------------------------------------------------------------
'CLASS: ProgressStatus
'Status Bar control containing a child progressbar
'to indicate progress when something lengthy (non-nested
'Do...loop ) is going on.
'----------------------------------------------------

Public Class ProgressStatus
    Inherits StatusBar
    Public progressBar As System.Windows.Forms.ProgressBar

    Private _progressBar As Integer

    Public Sub New()
        MyBase.New()

        progressBar = New System.Windows.Forms.ProgressBar
        _progressBar = -1

        progressBar.Hide()
        Me.Controls.Add(progressBar)
    End Sub

    Public Property setProgressBar() As Integer
        Get
            Return _progressBar
        End Get
        Set(ByVal Value As Integer)
            _progressBar = Value
            ' An owner-drawn panel raises DrawItem, which positions the progress bar. The value
            ' must be a valid panel index, and -1 means no panel has been assigned.
            Me.Panels(_progressBar).Style = StatusBarPanelStyle.OwnerDraw
        End Set
    End Property

    Private Sub Reposition(ByVal sender As Object, _
                           ByVal sbdevent As StatusBarDrawItemEventArgs) Handles Me.DrawItem

        ' The progress bar follows the panel's bounds on every redraw.
        progressBar.Location = New System.Drawing.Point( _
                    sbdevent.Bounds.X, sbdevent.Bounds.Y)
        progressBar.Size = New System.Drawing.Size( _
                    sbdevent.Bounds.Width, sbdevent.Bounds.Height)

    End Sub

End Class
Public Class ValueDescriptionPair
    '********************************************
    'The text and itemdata of combo items are stored
    'together in the Items collection of the combo.
    '********************************************

    Public Text As String
    Public ItemData As Object

    Public Sub New(ByVal NewText As String, ByVal NewItemData As Object)
        Text = NewText
        ItemData = NewItemData
    End Sub

    ''' <summary>
    ''' A combo shows an item's ToString, so only Text is displayed, while ItemData travels with the
    ''' item.
    ''' </summary>
    Public Overrides Function toString() As String
        Return Text
    End Function

End Class
