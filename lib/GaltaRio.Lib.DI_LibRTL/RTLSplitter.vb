Imports System.ComponentModel
''' <summary>
''' Splitter that mirrors itself, as part 002's RTLSplitter does. The style is set even in
''' design mode and without NOINHERITLAYOUT, so child windows can take on the mirroring.
''' </summary>
Public Class RTLSplitter
    Inherits System.Windows.Forms.Splitter

    ' adds RIGHTTOLEFTLAYOUT to any control when placed into the constructor
    Const WS_EX_LAYOUTRTL As Int32 = &H400000
    ' the right-to-left mirroring flag
    Private _RTL As Boolean = False

    <Category("Appearance") _
    , Description("Change to the right-to-left layout.") _
    , DefaultValue(False) _
    , Localizable(True) _
    > Public Property Mirrored() As Boolean
        Get
            Return _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' Setting the same value again is ignored and raises no event.
            If _RTL <> Value Then
                _RTL = Value
                OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If Mirrored Then
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL
            End If
            Return cp
        End Get
    End Property
End Class
