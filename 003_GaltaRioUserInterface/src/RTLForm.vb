' Adds a Mirrored property to the partial RTLForm class that turns on Windows right-to-left window
' layout. When Mirrored is set, CreateParams adds the layout-RTL and no-inherit-layout extended
' styles to the form's own window. For an MDI child it also writes them onto the parent window
' through GetWindowLong and SetWindowLong.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Partial Public Class RTLForm
    ''' <summary>
    ''' Win32 extended window style bits for right-to-left layout and for not passing that layout on
    ''' to child windows.
    ''' </summary>
    Private Const WS_EX_LAYOUTRTL As Integer = &H400000
    Private Const WS_EX_NOINHERITLAYOUT As Integer = &H100000
    ''' <summary>
    ''' Index that makes GetWindowLong and SetWindowLong read and write the extended style.
    ''' </summary>
    Private Const GWL_EXSTYLE As Integer = (-20)

    <System.Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="GetWindowLongA", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal index As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="SetWindowLongA", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal index As Integer, ByVal ExStyle As Integer) As Integer
    End Function

    Private _RTL As RightToLeft
    <System.ComponentModel.Localizable(True), _
     System.ComponentModel.Category("Appearance"), _
     System.ComponentModel.DefaultValue(False), _
     System.ComponentModel.Description("Indicates whether the form should be mirrored or not.")> _
        Public Property Mirrored() As Boolean
        Get
            ' The flag is kept as a RightToLeft value; True converts to -1, which is not zero, so
            ' the getter returns True.
            Return CInt(_RTL) <> 0
        End Get
        Set(ByVal Value As Boolean)
            ' Exceptions from the conversion or the change notification are swallowed.
            Try
                _RTL = CType(CInt(Value), RightToLeft)
                Call OnRightToLeftChanged(EventArgs.Empty)
            Catch exc As Exception
            End Try
        End Set
    End Property

    ' override CreateParams
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = New CreateParams
            cp = MyBase.CreateParams
            If (Me.Mirrored) Then 'Windows2000 and above, implemented here
                ' The parent window already exists, so its extended style is read, the two bits
                ' are added, and it is written back directly.
                If (IsMdiChild) And Not (cp.Parent.Equals(System.IntPtr.Zero)) Then
                    SetWindowLong(cp.Parent, GWL_EXSTYLE, GetWindowLong(cp.Parent, GWL_EXSTYLE) Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT)
                End If
                ' In the designer the form's own window is left unmirrored.
                If (Not Me.DesignMode) Then
                    cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
                End If
            End If
            Return cp
        End Get
    End Property

    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
    End Sub
End Class
