Option Strict On
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' UltraGrid with a Mirrored flag that the designer can store per language.
''' </summary>
Public Class RTLGrid
	Inherits Global.Infragistics.Win.UltraWinGrid.UltraGrid
    ' These constants are needed to flip the text/scrollbar to the left side and to
    ' negate the RTL.
    Private Const WS_EX_LAYOUTRTL As Integer = &H400000
    Private Const WS_EX_NOINHERITLAYOUT As Integer = &H100000
    ' The Declarations
    Private _RTL As Boolean = False


    ''' <summary>
    ''' Localizable lets a localized resource set mirroring for each language.
    ''' </summary>
    <System.ComponentModel.Category("Appearance"), _
        System.ComponentModel.Localizable(True), _
        System.ComponentModel.DefaultValue(False), _
        System.ComponentModel.Description("Change to the right-to-left layout.")> _
    Public Property Mirrored() As Boolean
        Get
            Return _RTL
        End Get
        Set(ByVal RTL As Boolean)
            ' Only a real change raises RightToLeftChanged, so setting the same value again does
            ' nothing.
            If Not _RTL.Equals(RTL) Then
                _RTL = RTL
                MyBase.OnRightToLeftChanged(System.EventArgs.Empty)
            End If
        End Set
    End Property
    ' This is for controls which inherit from the form
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As New System.Windows.Forms.CreateParams
            cp = MyBase.CreateParams
            If Me.Mirrored = True Then
                If Me.DesignMode = False Then
                End If
            End If
            Return cp
        End Get
    End Property

End Class
