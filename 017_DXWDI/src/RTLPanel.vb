' Panel that can be mirrored right to left. When Mirrored is true and the control is not in the
' designer, CreateParams adds the layout-RTL and no-inherit-layout extended styles. CreateParams
' is read when the window handle is created, so a change takes effect on the next handle creation.
Option Explicit On
Option Strict Off
Public Class RTLPanel
	Inherits Panel
	Private Const WS_EX_LAYOUTRTL As Integer = &H400000
	Private Const WS_EX_NOINHERITLAYOUT As Integer = &H100000
	' The Declarations
	Private _RTL As Boolean = False

	<System.ComponentModel.Category("Appearance"), _
  System.ComponentModel.Localizable(True), _
  System.ComponentModel.DefaultValue(False), _
  System.ComponentModel.Description("Change to the right-to-left layout.")> _
	Public Property Mirrored() As Boolean
		Get
			Return _RTL
		End Get
		Set(ByVal RTL As Boolean)
			' The Equals check sends the RightToLeftChanged notification only when the value
			' really changes.
			If Not _RTL.Equals(RTL) Then
				_RTL = RTL
				MyBase.OnRightToLeftChanged(System.EventArgs.Empty)
			End If
		End Set
	End Property
	Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
		Get
			Dim cp As New System.Windows.Forms.CreateParams
			cp = MyBase.CreateParams
			If Me.Mirrored = True Then
				' if the control is not in designmode turn on  the flip and negate the RTL.
				If Me.DesignMode = False Then
					' The style bits are OR-ed into the base ExStyle, so styles that are already
					' set are kept.
					cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
				End If
			End If
			Return cp
		End Get
	End Property
End Class
