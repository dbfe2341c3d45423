''' <summary>
''' This tab page's window is mirrored at creation when Mirrored is True. The RightToLeft property
''' is left alone.
''' </summary>
Public Class RTLTabPage
    Inherits System.Windows.Forms.TabPage

#Region " private Fields "

    ' RTL is Right To Left
    Private _RTL As Boolean = False

    ''' <summary>
    ''' These are Win32 extended window style bits that are OR-ed into ExStyle when the handle is
    ''' created.
    ''' </summary>
    Private Const WS_EX_LAYOUTRTL As Int32 = &H400000
    Private Const WS_EX_NOINHERITLAYOUT As Int32 = &H100000

#End Region


#Region " Properties "

#End Region


#Region " General Functions  "
    ' Set the RTL flag and Layout.
    ' 1. Left and Right will be mirrored.
    ' 2. Text will be drawn from Right to left.
    ' 3. All other changes as well .....

    <System.ComponentModel.Description _
     ("Change to the right-to-left layout."), _
     System.ComponentModel.Category("Appearance"), _
     System.ComponentModel.Localizable(True), _
     System.ComponentModel.DefaultValue(False)> _
    Public Property Mirrored() As Boolean
        Get
            Return _RTL
        End Get

        Set(ByVal Value As Boolean)
            ' Only a real change raises RightToLeftChanged, so repeating the current value has no
            ' effect.
            If Not _RTL.Equals(Value) Then
                _RTL = Value
                MyBase.OnRightToLeftChanged(System.EventArgs.Empty)
            End If
        End Set
    End Property

    ' Add the rtl flag to the <Ex style>
    Protected Overrides ReadOnly Property CreateParams() As _
                                     System.Windows.Forms.CreateParams
        Get
            Dim Params As New System.Windows.Forms.CreateParams
            Params = MyBase.CreateParams
            ' The designer surface stays unmirrored. At run time this window is mirrored, and its
            ' children do not inherit the mirroring.
            If Mirrored AndAlso Not Me.DesignMode Then
                Params.ExStyle = Params.ExStyle Or WS_EX_LAYOUTRTL Or _
                                       WS_EX_NOINHERITLAYOUT
            End If
            Return Params
        End Get
    End Property

#End Region


#Region " Protected Event ( On...() functions ) "

#End Region


#Region " Private Functions And Tasks "

#End Region

End Class
