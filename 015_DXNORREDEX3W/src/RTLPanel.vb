''' <summary>
''' Panel version of the same mirroring. When Mirrored is True and the panel is not in design mode,
''' CreateParams adds the right-to-left layout and no-inherit-layout extended styles to the window
''' being created. Unlike the form, it stores a plain Boolean and does not touch any parent window.
''' </summary>
Public Class RTLPanel
    Inherits System.Windows.Forms.Panel

    Private Const WS_EX_LAYOUTRTL As Integer = 4194304
    Private Const WS_EX_NOINHERITLAYOUT As Integer = 1048576

    Private _RTL As Boolean = False

    <System.ComponentModel.Description("Change to the right-to-left layout."), System.ComponentModel.Category("Appearance"), System.ComponentModel.Localizable(True), System.ComponentModel.DefaultValue(False)> Public Property [Mirrored]() As Boolean
        Get
            Return _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' Only a real change calls OnRightToLeftChanged, so assigning the current value does
            ' nothing.
            If Not (_RTL.Equals(Value)) Then
                _RTL = Value
                OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cParam As CreateParams = New CreateParams

            cParam = MyBase.CreateParams
            If (Me.Mirrored) Then
                If Not (Me.DesignMode) Then
                    ' Set WS_EX_NOINHERITLAYOUT & WS_EX_LAYOUTRTL bits according to Mirrored property
                    cParam.ExStyle = cParam.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
                End If
            End If

            Return cParam
        End Get
    End Property

End Class
