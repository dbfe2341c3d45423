Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <summary>
''' Form that can mirror its whole layout through the extended window style, instead of through the
''' RightToLeft property.
''' </summary>
Public Class RTLForm

    ''' <summary>
    ''' Used only to add the mirroring style to an MDI child's existing parent window.
    ''' </summary>
    Public Declare Auto Function GetWindowLong Lib "User32.dll" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal index As Integer) As Integer
    Public Declare Auto Function SetWindowLong Lib "User32.dll" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal index As Integer, ByVal ExStyle As Integer) As Integer


    ' control styles used 
    Const WS_EX_LAYOUTRTL As Integer = &H400000
    ' adds RIGHTTOLEFTLAYOUT to any control when placed into the constructor
    Const WS_EX_NOINHERITLAYOUT As Integer = &H100000
    ' prevents inheriting parental layout flags from applying to child controls
    Const GWL_EXSTYLE As Integer = (-20)
    ' used for requesting and setting extended window style flags

    Private _RTL As RightToLeft
    ' the right-to-left mirroring flag

    <Category("Appearance") _
    , Localizable(True) _
    , DefaultValue(False) _
    , Description("Indicates whether the form should be mirrored or not.") _
    > Public Property Mirrored() As Boolean
        Get
            ' The field is a RightToLeft value, so True is stored as Yes and False as No; its
            ' initial value No reads back as False.
            Return _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' handles exceptions
            Try
                ' value is the RTL flag
                _RTL = Value
                ' parameter is state of mirroring
                ' forces control to regenerate its interface
                OnRightToLeftChanged(EventArgs.Empty)

            Catch ex As Exception

                ' when an exception occurs, do nothing

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Windows Forms reads this when the window handle is created, so Mirrored only shapes windows
    ''' created after it is set.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get

            ' creates a CreateParams for adjusting form or control style
            ' default style is LTR for window creation
            Dim cp As CreateParams = MyBase.CreateParams

            ' controls are added to the RTL instance
            ' but reside in another object
            If Mirrored Then
                ' window placement and orientation become RTL
                ' windows drawn within the client area display relative to right edge
                If IsMdiChild And Not cp.Parent.Equals(IntPtr.Zero) Then

                    ' sets the "geometry" of the window
                    SetWindowLong(cp.Parent, GWL_EXSTYLE, GetWindowLong(cp.Parent, GWL_EXSTYLE) Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT)
                End If


                ' design-time windows do not exhibit default windows behaviors
                ' prevents RIGHTTOLEFTLAYOUT setting from propogating windows in design mode
                If Not Me.DesignMode Then

                    ' changing the style flags register by adding RIGHTTOLEFTLAYOUT
                    cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
                End If

            End If

            ' returns the parametrised window
            Return cp

        End Get
    End Property

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)

        ' call the method's base first, to get default behavior
        MyBase.OnControlAdded(e)

    End Sub

End Class
''' <summary>
''' Tab control that mirrors itself through the extended window style.
''' </summary>
Public Class RTLTabControl
    Inherits TabControl     '//a class must inherit from a baseclass

    ' control styles used
    Const WS_EX_LAYOUTRTL As Int32 = &H400000
    ' adds right to left layout to any control when placed into the constructor
    Const WS_EX_NOINHERITLAYOUT As Int32 = &H100000
    ' prevents inheriting parental layout flag from applying to child controls
    Private _RTL As Boolean = False
    ''' <summary>
    ''' DefaultValue matches the field's initial False, so the designer writes nothing while
    ''' unmirrored; Localizable lets each culture's resources set it.
    ''' </summary>
    <Category("Appearance")> _
    <Description("Change to the right-to-left layout.")> _
    <Localizable(True)> _
    <DefaultValue(False)> _
    Public Property Mirrored() As Boolean
        Get
            Return _RTL
            '//get the value of the private variable
        End Get
        Set(ByVal Value As Boolean)
            '//set the value of the private variable
            If Not _RTL.Equals(Value) Then
                ' flag has a be changed
                _RTL = Value
                ' parameter is state of mirroring
                ' resets the orientation of the control
                OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Skipped in design mode so the designer surface keeps its normal layout.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' used for adjusting form or control style
            '//defines how the tabcontrol is going to behave
            ' default style is LTR for window creation
            Dim cp As CreateParams = MyBase.CreateParams
            '//calls the get part of the CreateParams program
            If Mirrored And Not Me.DesignMode Then
                ' adding layout right-to-left and not left-to-right
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
            End If
            ' NOINHERITLAYOUT keeps child windows from picking up the mirrored layout from this
            ' control.
            Return cp
            '//return value to the create params
        End Get
    End Property
End Class
''' <summary>
''' Toolbar that mirrors itself; unlike the tab control, the style is also set in design mode.
''' </summary>
Public Class RTLToolBar
    Inherits ToolBar

    ' control styles used 
    Const WS_EX_LAYOUTRTL As Int32 = &H400000 '  adds RIGHTTOLEFTLAYOUT to any control when placed into the constructor
    Private _RTL As Boolean = False         '  the right-to-left mirroring flag
    <Category("Appearance")> _
    <Description("Change to the right-to-left layout.")> _
    <DefaultValue(False)> _
    <Localizable(True)> _
    Public Property Mirrored() As Boolean
        Get
            Return _RTL   '  returns the value of the RTL flag
        End Get
        Set(ByVal [On] As Boolean)
            If Not _RTL.Equals([On]) Then       '  the flag has a be changed
                _RTL = [On]                       '  value is the RTL flag
                OnRightToLeftChanged(EventArgs.Empty)  '  resets the orientation of the control
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only LAYOUTRTL is added, without NOINHERITLAYOUT, so windows created inside it can inherit
    ''' the mirrored layout.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams   '  default style is LTR for window creation
            If Mirrored Then                    '  controls are added to the RTL instance but reside elsewhere
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL   '  changing the style flags register by adding RIGHTTOLEFTLAYOUT
            End If
            Return cp   '  returns the parametrised window
        End Get
    End Property

End Class
''' <summary>
''' Panel that mirrors itself outside design mode without passing the layout to its children.
''' </summary>
Public Class RTLPanel
    Inherits System.Windows.Forms.Panel

    Const WS_EX_LAYOUTRTL As Int32 = &H400000
    ' adds RIGHTTOLEFTLAYOUT to any control when placed into the constructor
    Const WS_EX_NOINHERITLAYOUT As Int32 = &H100000
    ' prevents inheriting parental layout flags from applying to child controls
    Private _RTL As Boolean = False
    ' the right-to-left mirroring flag
    <Category("Appearance") _
    , Localizable(True) _
    , DefaultValue(False) _
    , Description("Change to the right-to-left layout.") _
    > Public Property Mirrored() As Boolean
        Get
            ' returns the value of the RTL flag
            Return _RTL
        End Get
        Set(ByVal value As Boolean)
            ' the flag has a be changed
            If Not _RTL.Equals(value) Then
                ' value is the RTL flag
                _RTL = value
                ' parameter is state of mirroring
                ' resets the orientation of the control
                OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same style rule as the tab control: both flags, and only outside design mode.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' used for adjusting form or control style
            ' default style is LTR for window creation
            Dim cp As CreateParams = MyBase.CreateParams
            ' controls are added to the RTL instance
            ' but reside elsewhere
            If Mirrored And Not Me.DesignMode Then
                ' changing the style flags register by
                ' adding RIGHTTOLEFTLAYOUT
                cp.ExStyle = cp.ExStyle _
                Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
            End If
            ' returns the parametrised window
            Return cp
        End Get
    End Property
End Class

''' <summary>
''' Status bar that mirrors itself outside design mode without passing the layout to its children.
''' </summary>
Public Class RTLStatusBar
    Inherits System.Windows.Forms.StatusBar

    Const WS_EX_LAYOUTRTL As Int32 = &H400000
    ' adds RIGHTTOLEFTLAYOUT to any control when placed into the constructor
    Const WS_EX_NOINHERITLAYOUT As Int32 = &H100000
    ' prevents inheriting parental layout flag from applying to child controls
    Private _RTL As Boolean = False
    ' the right-to-left mirroring flag
    <Category("Appearance") _
    , Localizable(True) _
    , DefaultValue(False) _
    , Description("Change to the right-to-left layout.") _
    > Public Property Mirrored() As Boolean
        Get
            ' returns the value of the RTL flag
            Return _RTL
        End Get
        Set(ByVal value As Boolean)
            ' the flag has a be changed
            If Not _RTL.Equals(value) Then
                ' value is the RTL flag
                _RTL = value
                ' parameter is state of mirroring
                ' resets the orientation of the control
                OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same style rule as the panel.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' used for adjusting form or control style
            ' default style is LTR for window creation
            Dim cp As CreateParams = MyBase.CreateParams
            ' controls are added to the RTL instance
            ' but reside elsewhere
            If Mirrored And Not Me.DesignMode Then
                ' changing the style flags register by
                ' adding RIGHTTOLEFTLAYOUT
                cp.ExStyle = cp.ExStyle _
                Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
            End If
            ' returns the parametrised window
            Return cp
        End Get
    End Property
End Class

''' <summary>
''' Tab page that mirrors itself outside design mode, for use inside a mirrored tab control.
''' </summary>
Public Class RTLTabPage
    Inherits TabPage
    ' control styles used
    ' adds RIGHTTOLEFTLAYOUT to any control when placed into the constructor
    Const WS_EX_LAYOUTRTL As Int32 = &H400000
    ' prevents inheriting parental layout flag from applying to child controls
    Const WS_EX_NOINHERITLAYOUT As Int32 = &H100000
    ' the right-to-left mirroring flag
    Private _RTL As Boolean = False
    <Category("Appearance") _
    , Localizable(True) _
    , DefaultValue(False) _
    , Description("Change to the right-to-left layout.") _
    > Public Property Mirrored() As Boolean
        Get
            ' returns the value of the RTL flag
            Return _RTL
        End Get
        Set(ByVal value As Boolean)
            ' the flag has a be changed
            If Not _RTL.Equals(value) Then
                ' value is the RTL flag
                _RTL = value
                ' parameter is state of mirroring
                ' resets the orientation of the control
                OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same style rule as the panel.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' used for adjusting form or control style
            Dim cp As CreateParams = MyBase.CreateParams

            ' controls are added to the RTL instance but reside elsewhere
            If Mirrored And Not Me.DesignMode Then
                ' changing the style flags register by adding RIGHTTOLEFTLAYOUT
                cp.ExStyle = cp.ExStyle _
                Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
            End If
            ' returns the parametrised window
            Return cp
        End Get
    End Property

End Class

''' <summary>
''' Tree view that mirrors itself; the style is set even in design mode.
''' </summary>
Public Class RTLTreeView
    Inherits TreeView
    ' control styles used
    ' adds RIGHTTOLEFTLAYOUT to any control when placed into the constructor
    Const WS_EX_LAYOUTRTL As Int32 = &H400000
    '  the right-to-left mirroring flag
    Private _RTL As Boolean = False
    <Description("Change to the right-to-left layout.") _
    , Category("Appearance") _
    , DefaultValue(False) _
    , Localizable(True) _
    > Public Property Mirrored() As Boolean
        Get
            '  returns the value of the RTL flag
            Return _RTL
        End Get
        Set(ByVal Value As Boolean)
            If _RTL <> Value Then        '  the flag has a be changed
                _RTL = Value   '  value is the RTL flag
                OnRightToLeftChanged(EventArgs.Empty)   '  resets the orientation of the control
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only LAYOUTRTL is added, so windows created inside can inherit the mirrored layout.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            '  used for adjusting form or control style
            Dim cp As CreateParams = MyBase.CreateParams
            ' default style is LTR for window creation
            If Mirrored Then
                ' controls are added to the RTL instance
                ' but reside elsewhere
                ' changing the style flags register by adding RIGHTTOLEFTLAYOUT
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL
            End If
            '  returns the parametrised window
            Return cp
        End Get
    End Property
End Class
''' <summary>
''' List view that mirrors itself and sends list view messages in its constructor.
''' </summary>
Public Class RTLListView
    Inherits ListView
    ''' <summary>
    ''' Passed by reference to SendMessage, so field order and sizes must match the native list view
    ''' item structure.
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

    Const WS_EX_LAYOUTRTL As Int32 = &H400000
    Private _RTL As Boolean = False

    Public Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' LVM_GETITEM is &amp;H1005 and LVM_SETITEM is &amp;H1006.
    ''' </summary>
    Public Const LVM_GETITEM As Integer = LVM_FIRST + 5
    Public Const LVM_SETITEM As Integer = LVM_FIRST + 6
    Public Const LVIF_TEXT As Integer = &H1
    Public Const LVIF_IMAGE As Integer = &H2

    ''' <summary>
    ''' Same base as LVM_FIRST; LVM_SETEXTENDEDLISTVIEWSTYLE comes to &amp;H1036.
    ''' </summary>
    Public Const LVW_FIRST As Integer = &H1000
    Public Const LVM_SETEXTENDEDLISTVIEWSTYLE As Integer = LVW_FIRST + 54
    Public Const LVS_EX_FULLROWSELECT As Integer = &H20
    Public Const LVS_EX_GRIDLINES As Integer = &H1
    Public Const LVS_EX_HEADERDRAGDROP As Integer = &H10
    Public Const LVS_EX_SUBITEMIMAGES As Integer = &H2
    Public Const LVS_EX_CHECKBOXES As Integer = &H4
    Public Const LVS_EX_TRACKSELECT As Integer = &H8
    Public Const LVS_EX_ONECLICKACTIVATE As Integer = &H40

    ''' <summary>
    ''' Overload for messages whose parameters are plain handles or numbers.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage")> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Overload that marshals an LV_ITEM by reference for item get and set messages.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage")> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As LV_ITEM) As Boolean
    End Function

    ''' <summary>
    ''' Reading Handle creates the window here, while Mirrored is still False.
    ''' </summary>
    Public Sub New()
        '  access to the required elements for improved control rendering
        Dim msg As New Message()
        '  Properties transferred in the managed lParams struct of a Message object
        msg.HWnd = Me.Handle   '  handle for the instance of the control
        msg.Msg = LVM_SETEXTENDEDLISTVIEWSTYLE   '  Message value for extended ListView style
        msg.LParam = CType(LVS_EX_GRIDLINES + LVS_EX_SUBITEMIMAGES, IntPtr)   '  Value to instantiate the style by
        msg.WParam = CType(LVS_EX_GRIDLINES + LVS_EX_SUBITEMIMAGES, IntPtr)
        ' Goes through this control's own message handling rather than the native SendMessage
        ' declared above.
        Me.WndProc(msg)   '  passes the Message to the framework for processing as a Windows message
    End Sub

    <Description("Change to the right-to-left layout.") _
    , Category("Appearance") _
    , DefaultValue(False) _
    , Localizable(True) _
    > Public Property Mirrored() As Boolean
        '  the right-to-left mirroring flag
        Get
            '  returns the value of the RTL flag
            Return _RTL
        End Get
        Set(ByVal Value As Boolean)
            If _RTL <> Value Then        '  the flag has a be changed
                _RTL = Value      '  value is the RTL flag
                OnRightToLeftChanged(EventArgs.Empty)   '  resets the orientation of the control
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only LAYOUTRTL is added and it applies in design mode too.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams   '  default style is LTR for window creation
            If Mirrored Then  '  adds RIGHTTOLEFTLAYOUT to any control when placed into the constructor
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL  '  changing the style flags register by adding RIGHTTOLEFTLAYOUT
            End If
            Return cp   '  returns the parametrised window
        End Get
    End Property
End Class
#Region "ProgressStatus"

''' <summary>
''' Status bar that hosts one ProgressBar as a child and lays it over a chosen panel.
''' </summary>
Public Class ProgressStatus
    Inherits StatusBar

    Public progressBar As New ProgressBar()
    ''' <summary>
    ''' -1 means no panel has been chosen yet.
    ''' </summary>
    Private _progressBar As Integer = -1

    Public Sub New()
        MyBase.New()
        ' The bar starts hidden and the constructor never shows it.
        progressBar.Hide()
        Me.Controls.Add(progressBar)
    End Sub

    ''' <summary>
    ''' Index of the panel that holds the progress bar.
    ''' </summary>
    Public Property setProgressBar() As Integer
        Get
            Return _progressBar
        End Get
        Set(ByVal Value As Integer)
            _progressBar = Value
            ' The index must be a valid panel index, or the Panels indexer throws after the field
            ' has already been changed.
            Me.Panels(_progressBar).Style = StatusBarPanelStyle.OwnerDraw

        End Set
    End Property

    ''' <summary>
    ''' Owner drawing makes DrawItem fire for the chosen panel, and each draw moves and sizes the
    ''' bar to that panel's bounds.
    ''' </summary>
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles MyBase.DrawItem

        ' draw a progressbar in the specified area of the statusbar
        ' the panel is specified by the index number set by the user

        progressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
        ' Only the bar's position and size are set here; it stays hidden until something shows it.
        progressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)

    End Sub


End Class
#End Region
