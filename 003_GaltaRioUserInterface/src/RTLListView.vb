' A ListView that can be switched to Windows right-to-left layout through Mirrored, which
' CreateParams turns into the layout-RTL extended style bit. The constructor forces handle
' creation and passes LVM_SETEXTENDEDLISTVIEWSTYLE to its own WndProc to switch on grid lines and
' subitem images. The rest declares list view message and style constants, the LV_ITEM structure
' and two SendMessage overloads for calling the native control.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices


Public Class RTLListView
    Inherits ListView

#Region "Change ListView to the right-to-left layout"
    Private Const WS_EX_LAYOUTRTL As Integer = &H400000
    Private _RTL As Boolean = False


    Public Sub New()
        MyBase.New()

        ' With .NET 1.1 ( oh my.. ) .NET don't handle correctly grid lines
        ' in a right-to left layout, so we try to do it manually...
        Dim m As New Message()
        ' Reading Handle here creates the native window, so CreateParams is read while _RTL is
        ' still False.
        m.HWnd = Handle
        ' LVM_SETEXTENDEDLISTVIEWSTYLE is &H1000 + 54, that is &H1036.
        m.Msg = LVM_SETEXTENDEDLISTVIEWSTYLE
        ' The style bits sum to 1 + 2 = &H3.
        m.LParam = New IntPtr(LVS_EX_GRIDLINES + LVS_EX_SUBITEMIMAGES)
        ' For this message WParam is the mask of styles to change and LParam their new values, so
        ' passing 3 in both turns on exactly these two bits.
        m.WParam = New IntPtr(LVS_EX_GRIDLINES + LVS_EX_SUBITEMIMAGES)
        ' The message goes straight to this control's WndProc rather than through SendMessage.
        Me.WndProc(m)

    End Sub

    <Category("Appearance"), Description("Change to the right-to-left layout."), Localizable(True), DefaultValue(False)> _
    Public Property Mirrored() As Boolean
        Get
            Return _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' The change notification is raised only when the value actually changes.
            If (_RTL <> Value) Then
                _RTL = Value
                Call OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property


    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = New CreateParams()

            cp = MyBase.CreateParams()

            ' Only the layout-RTL bit is added, with no design-mode check.
            If (Me.Mirrored) Then
                'Windows2000 and above, implemented here
                cp.ExStyle = (cp.ExStyle Or WS_EX_LAYOUTRTL)
            End If

            Return cp
        End Get
    End Property
#End Region

#Region "Used to draw node checkboxes with the right orientation"

    Public Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' Item get and set messages work out to &amp;H1005 and &amp;H1006.
    ''' </summary>
    Public Const LVM_GETITEM As Integer = LVM_FIRST + 5
    Public Const LVM_SETITEM As Integer = LVM_FIRST + 6
    Public Const LVIF_TEXT As Integer = &H1
    Public Const LVIF_IMAGE As Integer = &H2
    Public Const LVW_FIRST As Integer = &H1000
    Public Const LVM_SETEXTENDEDLISTVIEWSTYLE As Integer = LVW_FIRST + 54

    Public Const LVS_EX_GRIDLINES As Integer = &H1
    Public Const LVS_EX_SUBITEMIMAGES As Integer = &H2
    Public Const LVS_EX_CHECKBOXES As Integer = &H4
    Public Const LVS_EX_TRACKSELECT As Integer = &H8
    Public Const LVS_EX_HEADERDRAGDROP As Integer = &H10
    Public Const LVS_EX_FULLROWSELECT As Integer = &H20
    Public Const LVS_EX_ONECLICKACTIVATE As Integer = &H40

#Region "WinAPI functions"

    ''' <summary>
    ''' Mirrors the native list view item structure field by field for marshalling; mask says which
    ''' fields are valid, such as LVIF_TEXT or LVIF_IMAGE.
    ''' </summary>
    Public Structure LV_ITEM
        Public mask As Integer
        Public iItem As Integer
        Public iSubItem As Integer
        Public state As UInteger
        Public stateMask As UInteger
        Public pszText As String
        Public cchTextMax As Integer
        Public iImage As Integer
        Public lParam As IntPtr
    End Structure
    <DllImport("user32.dll")> Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' This overload passes an LV_ITEM by reference, so the native side can fill it in.
    ''' </summary>
    <DllImport("user32.dll")> Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As LV_ITEM) As Boolean
    End Function
#End Region


#End Region
End Class
