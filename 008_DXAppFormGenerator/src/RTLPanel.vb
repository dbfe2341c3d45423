''' <summary>
''' Panel that can mirror its native window into a right-to-left layout. Setting Mirrored stores the
''' flag and raises the right-to-left changed notification, and CreateParams adds the layout
''' extended styles when the handle is built, except in the designer.
''' </summary>
Public Class RTLPanel
    Inherits System.Windows.Forms.Panel

    Private Const WS_EX_LAYOUTRTL As Integer = &H400000
    Private Const WS_EX_NOINHERITLAYOUT As Integer = &H100000

    Private _RTL As Boolean = False

    Public Sub New()
    End Sub

    <System.ComponentModel.Category("Appearance"), System.ComponentModel.DefaultValue(False), System.ComponentModel.Localizable(True), System.ComponentModel.Description("Change to the right-to-left layout.")> _
    Public Property Mirrored() As Boolean
        Get
            Return _RTL
        End Get
        Set(ByVal value As Boolean)
            If Not _RTL.Equals(value) Then
                _RTL = value
                MyBase.OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = New CreateParams()
            'Do not modify :: MyBase.CreateParams
            cp = MyBase.CreateParams

            If Me.Mirrored AndAlso Not Me.DesignMode Then

                ' WS_EX_NOINHERITLAYOUT keeps child windows from inheriting the mirrored layout,
                ' and these styles apply only when the window handle is created.
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
            End If
            Return cp
        End Get
    End Property
End Class
