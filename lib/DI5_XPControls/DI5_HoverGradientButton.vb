Imports System.Drawing.Drawing2D

Namespace Forms.Controls

    ''' <summary>
    ''' Flat image button of the list panels (select, remove, move up ...). It paints a vertical
    ''' gradient that changes while the mouse is over it (HoverColor1/2) and while it is pressed
    ''' (ClickColor1/2), with a border whose colour follows the same states. It is no Button: the
    ''' forms' font pass (ApplyFont) gives every Button the 75 x 21 size of a text button.
    ''' </summary>
    Public Class DI5_HoverGradientButton
        Inherits System.Windows.Forms.ButtonBase

        ''' <summary>
        ''' The three paint states. Pressed is entered only by the left mouse button, and each state
        ''' picks its own gradient pair, border colour and, for Pressed, image.
        ''' </summary>
        Private Enum ButtonState
            Normal
            Hover
            Pressed
        End Enum

        ''' <summary>
        ''' The current paint state. It is changed only through SetState, so each real change of
        ''' state repaints once.
        ''' </summary>
        Private meState As ButtonState = ButtonState.Normal

        ''' <summary>
        ''' Every gradient colour starts transparent, so until one is set only the parent behind the
        ''' button shows. BorderNormalColor also starts transparent, and OnPaint then draws no
        ''' border at rest.
        ''' </summary>
        Private mcBackColor1 As Color = Color.Transparent
        Private mcBackColor2 As Color = Color.Transparent
        Private mcHoverColor1 As Color = Color.Transparent
        Private mcHoverColor2 As Color = Color.Transparent
        Private mcClickColor1 As Color = Color.Transparent
        Private mcClickColor2 As Color = Color.Transparent
        Private mcBorderNormalColor As Color = Color.Transparent
        ''' <summary>
        ''' Hover and pressed borders are gray by default, so a button with no colours set still
        ''' shows a frame when it reacts.
        ''' </summary>
        Private mcBorderHoverColor As Color = Color.Gray
        Private mcBorderSelectedColor As Color = Color.Gray
        ''' <summary>
        ''' Defaults to True. When False, hovering keeps BorderNormalColor and only the gradient
        ''' changes.
        ''' </summary>
        Private mbBorderHover As Boolean = True
        Private moImageSelected As Image

        Public Sub New()
            MyBase.New()
            ' UserPaint and AllPaintingInWmPaint leave all drawing to OnPaint. Double buffering
            ' keeps each state repaint from flickering. SupportsTransparentBackColor must be set
            ' before the next line, because Windows Forms rejects a transparent BackColor without
            ' it.
            Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
                        ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)
            Me.BackColor = Color.Transparent
        End Sub

        Public Property BackColor1() As Color
            Get
                Return mcBackColor1
            End Get
            Set(ByVal Value As Color)
                ' Each appearance setter invalidates, so a change shows on the next paint, even in
                ' the designer.
                mcBackColor1 = Value : Invalidate()
            End Set
        End Property

        Public Property BackColor2() As Color
            Get
                Return mcBackColor2
            End Get
            Set(ByVal Value As Color)
                mcBackColor2 = Value : Invalidate()
            End Set
        End Property

        Public Property HoverColor1() As Color
            Get
                Return mcHoverColor1
            End Get
            Set(ByVal Value As Color)
                mcHoverColor1 = Value : Invalidate()
            End Set
        End Property

        Public Property HoverColor2() As Color
            Get
                Return mcHoverColor2
            End Get
            Set(ByVal Value As Color)
                mcHoverColor2 = Value : Invalidate()
            End Set
        End Property

        Public Property ClickColor1() As Color
            Get
                Return mcClickColor1
            End Get
            Set(ByVal Value As Color)
                mcClickColor1 = Value : Invalidate()
            End Set
        End Property

        Public Property ClickColor2() As Color
            Get
                Return mcClickColor2
            End Get
            Set(ByVal Value As Color)
                mcClickColor2 = Value : Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Whether the border is drawn in BorderHoverColor while the mouse is over the button.
        ''' </summary>
        Public Property BorderHover() As Boolean
            Get
                Return mbBorderHover
            End Get
            Set(ByVal Value As Boolean)
                mbBorderHover = Value : Invalidate()
            End Set
        End Property

        Public Property BorderNormalColor() As Color
            Get
                Return mcBorderNormalColor
            End Get
            Set(ByVal Value As Color)
                mcBorderNormalColor = Value : Invalidate()
            End Set
        End Property

        Public Property BorderHoverColor() As Color
            Get
                Return mcBorderHoverColor
            End Get
            Set(ByVal Value As Color)
                mcBorderHoverColor = Value : Invalidate()
            End Set
        End Property

        Public Property BorderSelectedColor() As Color
            Get
                Return mcBorderSelectedColor
            End Get
            Set(ByVal Value As Color)
                mcBorderSelectedColor = Value : Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Image shown while the button is pressed; without one the normal Image stays.
        ''' </summary>
        Public Property ImageSelected() As Image
            Get
                Return moImageSelected
            End Get
            Set(ByVal Value As Image)
                moImageSelected = Value : Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            ' Entering always shows the hover look, even if the button was left pressed.
            SetState(ButtonState.Hover)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            SetState(ButtonState.Normal)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Only the left button presses. A right click keeps the hover look.
            If e.Button = MouseButtons.Left Then SetState(ButtonState.Pressed)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' On release the state depends on where the pointer is. For example, pressing,
            ' dragging outside and releasing ends in Normal, not Hover.
            SetState(If(Me.ClientRectangle.Contains(e.Location), ButtonState.Hover, ButtonState.Normal))
        End Sub

        ''' <summary>
        ''' Repaints only when the state really changes, so repeated mouse events with the same
        ''' state cost nothing.
        ''' </summary>
        Private Sub SetState(ByVal eState As ButtonState)
            If meState <> eState Then
                meState = eState
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' The parent shows through transparent colours.
            MyBase.OnPaintBackground(e)

            ' Starts from the Normal look; the Select below overrides it for Hover and Pressed.
            Dim cColor1 As Color = mcBackColor1, cColor2 As Color = mcBackColor2
            Dim cBorder As Color = mcBorderNormalColor
            Dim oImage As Image = Me.Image
            Select Case meState
                Case ButtonState.Hover
                    cColor1 = mcHoverColor1 : cColor2 = mcHoverColor2
                    If mbBorderHover Then cBorder = mcBorderHoverColor
                Case ButtonState.Pressed
                    cColor1 = mcClickColor1 : cColor2 = mcClickColor2
                    cBorder = mcBorderSelectedColor
                    ' With no ImageSelected the pressed look keeps the normal Image and changes
                    ' only colours and border.
                    If moImageSelected IsNot Nothing Then oImage = moImageSelected
            End Select

            Dim oRect As Rectangle = Me.ClientRectangle
            ' Skips the gradient when the button has no area, since LinearGradientBrush rejects a
            ' zero-sized rectangle.
            If oRect.Width > 0 AndAlso oRect.Height > 0 Then
                Using oBrush As New LinearGradientBrush(oRect, cColor1, cColor2, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(oBrush, oRect)
                End Using
            End If

            If oImage IsNot Nothing Then
                ' The image keeps its own size; only its position follows ImageAlign.
                Dim oImgRect As Rectangle = AlignRect(oImage.Size, Me.ImageAlign)
                If Me.Enabled Then
                    e.Graphics.DrawImage(oImage, oImgRect)
                Else
                    ' A disabled button draws its image greyed out at the same spot instead of
                    ' hiding it.
                    ControlPaint.DrawImageDisabled(e.Graphics, oImage, oImgRect.X, oImgRect.Y, Color.Transparent)
                End If
            End If

            ' Any text is centred over the whole client area and drawn on top of the image,
            ' wrapping at word breaks.
            If Me.Text.Length > 0 Then
                TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, oRect, _
                    If(Me.Enabled, Me.ForeColor, SystemColors.GrayText), _
                    TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
            End If

            ' A border colour with zero alpha is skipped entirely. The rectangle ends at Width - 1
            ' and Height - 1 so its right and bottom edges fall inside the control.
            If cBorder.A > 0 Then
                Using oPen As New Pen(cBorder)
                    e.Graphics.DrawRectangle(oPen, 0, 0, oRect.Width - 1, oRect.Height - 1)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Starts from the centred position and moves x and y separately by the column and row of
        ''' the alignment. For a 24 x 24 button and a 16 x 16 image, centre gives x = 4, left gives
        ''' 2 and right gives 24 - 16 - 2 = 6. An image larger than the button gets negative
        ''' offsets.
        ''' </summary>
        Private Function AlignRect(ByVal oSize As Size, ByVal eAlign As ContentAlignment) As Rectangle
            Dim x As Integer = (Me.Width - oSize.Width) \ 2
            Dim y As Integer = (Me.Height - oSize.Height) \ 2
            Select Case eAlign
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    x = 2
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    x = Me.Width - oSize.Width - 2
            End Select
            Select Case eAlign
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    y = 2
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    y = Me.Height - oSize.Height - 2
            End Select
            Return New Rectangle(x, y, oSize.Width, oSize.Height)
        End Function

    End Class

End Namespace
