' A TabPage whose Mirrored property adds the Windows right-to-left layout and no-inherit-layout
' extended styles to its window through CreateParams, outside design mode.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel

Public Class RTLTabPage
    Inherits TabPage
#Region "Change the form to the right-to-left layout"
    Private Const WS_EX_LAYOUTRTL As Integer = &H400000
    Private Const WS_EX_NOINHERITLAYOUT As Integer = &H100000
    Private _RTL As Boolean = False

    <Category("Appearance"), Description("Change to the right-to-left layout."), Localizable(True), DefaultValue(False)> _
    Public Property Mirrored() As Boolean
        Get
            Return _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' The change notification is raised only when the value actually changes.
            If Not (_RTL.Equals(Value)) Then
                _RTL = Value
                Call OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property


    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = New CreateParams
            cp = MyBase.CreateParams
            If (Me.Mirrored) Then 'Windows2000 and above, implemented here
                ' In the designer the page keeps its normal layout even when Mirrored is True.
                If Not (Me.DesignMode) Then
                    cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
                End If
            End If
            Return cp
        End Get
    End Property
#End Region
End Class
