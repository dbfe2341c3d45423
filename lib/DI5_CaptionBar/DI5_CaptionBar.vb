''' <summary>
''' The title strip at the top of each wizard step: the step's name on the left (bold) and an
''' optional note on the right. diprop_RTL swaps the two sides for right-to-left languages.
''' </summary>
Public Class DI5_CaptionBar
    Inherits System.Windows.Forms.UserControl

    Private lblLeft As New Label
    Private lblRight As New Label
    Private mbRTL As Boolean = False

    Public Sub New()
        MyBase.New()
        Me.Size = New Size(400, 26)
        lblLeft.Dock = DockStyle.Fill
        lblLeft.TextAlign = ContentAlignment.MiddleLeft
        lblLeft.AutoEllipsis = True
        lblLeft.Font = New Font("Arial", 9.0!, FontStyle.Bold)
        lblRight.Dock = DockStyle.Right
        lblRight.AutoSize = True
        lblRight.TextAlign = ContentAlignment.MiddleRight
        lblRight.Padding = New Padding(0, 6, 4, 0)
        Me.Controls.Add(lblLeft)
        Me.Controls.Add(lblRight)
    End Sub

    ''' <summary>
    ''' Text at the leading side: the name of the step.
    ''' </summary>
    Public Property diprop_CaptionLeft() As String
        Get
            Return lblLeft.Text
        End Get
        Set(ByVal Value As String)
            lblLeft.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Text at the trailing side; the designers assign it as an Object.
    ''' </summary>
    Public Property diprop_CaptionRight() As Object
        Get
            Return lblRight.Text
        End Get
        Set(ByVal Value As Object)
            lblRight.Text = If(Value Is Nothing, "", Value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Right-to-left: the step name moves to the right edge and the note to the left.
    ''' </summary>
    Public Property diprop_RTL() As Boolean
        Get
            Return mbRTL
        End Get
        Set(ByVal Value As Boolean)
            mbRTL = Value
            Me.RightToLeft = If(Value, RightToLeft.Yes, RightToLeft.No)
            lblRight.Dock = If(Value, DockStyle.Left, DockStyle.Right)
        End Set
    End Property

    ''' <summary>
    ''' The left caption follows the font the form gives the bar.
    ''' </summary>
    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        MyBase.OnFontChanged(e)
        lblLeft.Font = Me.Font
    End Sub

End Class
