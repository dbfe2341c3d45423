''' <summary>
''' Form that can lay itself out right to left by adding the Win32 extended styles WS_EX_LAYOUTRTL
''' and WS_EX_NOINHERITLAYOUT when its window is created. Mirrored stores the choice and calls
''' OnRightToLeftChanged. CreateParams reads the choice each time a handle is built, so it affects
''' only windows created after it is set. As an MDI child, the form also ORs the same bits onto its
''' parent window through the user32 GetWindowLong and SetWindowLong imports.
''' </summary>
Public Class RTLForm
    Inherits System.Windows.Forms.Form

    Private Const WS_EX_LAYOUTRTL As Integer = &H400000
    Private Const WS_EX_NOINHERITLAYOUT As Integer = &H100000
    Private Const GWL_EXSTYLE As Integer = (-20)

    Private _RTL As System.Windows.Forms.RightToLeft

    <System.Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="SetWindowLongA", _
     CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function _
     SetWindowLong(ByVal hWnd As IntPtr, ByVal index As Integer, ByVal ExStyle As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="GetWindowLongA", _
     CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function _
     GetWindowLong(ByVal hWnd As IntPtr, ByVal index As Integer) As Integer
    End Function


    <System.ComponentModel.Description("Indicates whether the form should be mirrored or not."), _
     System.ComponentModel.Category("Appearance"), _
     System.ComponentModel.DefaultValue(False), _
     System.ComponentModel.Localizable(True)> _
    Public Property [Mirrored]() As Boolean
        Get
            ' Any non-zero stored value reads as True. The setter stores False as RightToLeft.No
            ' and True as a non-zero value, so the value round-trips.
            Return CBool(_RTL)
        End Get
        Set(ByVal Value As Boolean)
            Try
                _RTL = CType(Value, System.Windows.Forms.RightToLeft)
                OnRightToLeftChanged(EventArgs.Empty)
            Catch ex As Exception
            End Try
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cParam As New CreateParams
            ' Get the base CreateParams
            cParam = MyBase.CreateParams

            If (Me.Mirrored) Then
                ' For an MDI child with a parent handle, the parent's current extended style is
                ' read and both bits are ORed in, keeping its other bits, before this window's own
                ' style is set.
                If (Me.IsMdiChild And Not (cParam.Parent.Equals(IntPtr.Zero))) Then
                    ' Cascade the WS_EX_NOINHERITLAYOUT of the Parent.
                    SetWindowLong(cParam.Parent, GWL_EXSTYLE, GetWindowLong(cParam.Parent, GWL_EXSTYLE) Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT)
                End If
                ' In the designer the bits are left off, so the form shows unmirrored at design
                ' time even when Mirrored is True.
                If Not (Me.DesignMode) Then
                    ' Set WS_EX_NOINHERITLAYOUT & WS_EX_LAYOUTRTL bits according to Mirrored property
                    cParam.ExStyle = cParam.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
                End If
            End If
            Return cParam
        End Get
    End Property

    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
    End Sub
End Class
