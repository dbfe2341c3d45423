Option Strict Off

' This type inherits most of its properties and methods from System.Windows.Forms.Form
' - it just implemets the logic needed to display the form right to left in Arabic.
Partial Public Class RTLForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Backing value for Mirrored; any nonzero value reads as mirrored.
	''' </summary>
	Private _RTL As System.Windows.Forms.RightToLeft

	' These constants are needed to flip the scrollbar to the left side and to
	' negate the RTL.
	Private Const WS_EX_LAYOUTRTL As Integer = &H400000
	Private Const WS_EX_NOINHERITLAYOUT As Integer = &H100000
	''' <summary>
	''' Index of the extended window style for GetWindowLong and SetWindowLong.
	''' </summary>
	Private Const GWL_EXSTYLE As Integer = -20
	' The Declarations
	Public Declare Auto Function GetWindowLong Lib "User32.dll" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal index As Integer) As Integer
    Public Declare Auto Function SetWindowLong Lib "User32.dll" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal index As Integer, ByVal ExStyle As Integer) As Integer
	<System.ComponentModel.Category("Appearance"), _
	 System.ComponentModel.DefaultValue(False), _
	 System.ComponentModel.Description("Indicates whether the form should be mirrored or not."), _
	 System.ComponentModel.Localizable(True)> _
	Public Property Mirrored() As Boolean
		Get
			Return _RTL <> 0
		End Get
		Set(ByVal value As Boolean)
			Try
				_RTL = value Or 0
				MyBase.OnRightToLeftChanged(System.EventArgs.Empty)
			Catch ex As Exception
			End Try
		End Set
	End Property
	' This is for controls which inherit from the form
	Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
		Get
			' CreateParams is read when the window handle is created, so Mirrored only affects
			' handles created afterwards.
			Dim cp As New System.Windows.Forms.CreateParams
			cp = MyBase.CreateParams
			If Me.Mirrored = True Then
                ' Turn off flip of parent first if the control is MDI child
				If Me.IsMdiChild And Not cp.Parent.Equals(IntPtr.Zero) Then
					' The MDI parent window gets both flags before this child's handle is created.
					SetWindowLong(cp.Parent, GWL_EXSTYLE, GetWindowLong(cp.Parent, GWL_EXSTYLE) Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT)
				End If
                ' if the control is not in designmode turn on  the flip and negate the RTL.
                If Me.DesignMode = False Then
                    ' Skipped in design mode so the designer surface is not mirrored.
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
