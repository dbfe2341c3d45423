' A form that can be mirrored right to left: Mirrored stores the flag, and CreateParams reads it
' to add Win32 RTL layout styles to the window and, for an MDI child, to its MDI client parent.
Option Strict On 
Option Explicit On 

Public Class RTLForm
    Inherits System.Windows.Forms.Form
    Private _RTL As RightToLeft

    Private Const WS_EX_LAYOUTRTL As Int32 = &H400000
    Private Const WS_EX_NOINHERITLAYOUT As Int32 = &H100000
    Private Const GWL_EXSTYLE As Int32 = (-20)

    Declare Auto Function GetWindowLong Lib "User32.dll" Alias _
    "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal index As Int32) As Int32
    Declare Auto Function SetWindowLong Lib "User32.dll" Alias _
    "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal index As Int32, _
    ByVal ExStyle As Int32) As Int32

    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Localizable(True)> _
    <System.ComponentModel.Description _
    ("Indicates whether the form should be mirrored or not.")> _
    Public Property Mirrored() As Boolean
        Get
            ' Any non-zero stored value reads as True, including the -1 that the setter stores for
            ' True.
            Return CType(_RTL, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' CInt(True) is -1 in VB, so True is kept as -1 and False as RightToLeft.No (0);
                ' any exception raised here is ignored.
                _RTL = CType(CInt(Value), RightToLeft)
                MyBase.OnRightToLeftChanged(System.EventArgs.Empty)
            Catch ex As Exception
            End Try
        End Set
    End Property
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim CP As New System.Windows.Forms.CreateParams
            CP = MyBase.CreateParams
            If Mirrored Then
                ' The parent already exists as a window, so its extended style is changed directly
                ' through SetWindowLong rather than through these params.
                If (IsMdiChild And Not CP.Parent.Equals(IntPtr.Zero)) Then
                    SetWindowLong(CP.Parent, GWL_EXSTYLE, _
                    GetWindowLong(CP.Parent, GWL_EXSTYLE) Or WS_EX_LAYOUTRTL Or _
                    WS_EX_NOINHERITLAYOUT)
                End If
                ' In the designer the form itself stays unmirrored.
                If Not Me.DesignMode Then

                    CP.ExStyle = CP.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
                End If
            End If
            Return CP
        End Get
    End Property
    ''' <summary>
    ''' Only passes the notification on to the base class and adds no mirroring to child controls.
    ''' </summary>
    Protected Overloads Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)

    End Sub

End Class
