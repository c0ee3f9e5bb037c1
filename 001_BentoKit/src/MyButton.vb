' An owner-drawn button that paints its own gradient background, one-pixel border, optional image
' and caption according to the latest mouse event. Each mouse override saves the previous state,
' records the new one and repaints at once before raising the base event. OnPaint then picks
' brushes and offsets from the current state and, on a mouse-up, from the state before it. The
' colour and font properties only store a value and invalidate the control, so a change shows on
' the next paint.
Partial Public Class MyButton
    Inherits Button

#Region " Enumerations "


    ''' <summary>
    ''' _MouseState is the state being painted now, and _OldMouseState is the one before the latest
    ''' mouse event. OnPaint needs both to tell a release after a press apart from any other
    ''' mouse-up.
    ''' </summary>
    Private _MouseState As MouseState = MouseState.MouseUp
    Private _OldMouseState As MouseState = MouseState.MouseUp
    ''' <summary>
    ''' MouseHover is set as soon as the pointer enters the control, not after a hover delay.
    ''' </summary>
    Private Enum MouseState
        MouseHover
        MouseDown
        MouseLeave
        MouseUp
    End Enum


#End Region

#Region " Variables "

    Sub New()
        Me.InitializeComponent()
    End Sub


    ''' <summary>
    ''' The two ends of the normal fill gradient; both start as the system control colour, looked up
    ''' by name.
    ''' </summary>
    Private _FillColor1 As Color = Color.FromName("Control")
    Private _FillColor2 As Color = Color.FromName("Control")
    ''' <summary>
    ''' By default, pressing uses the hover gradient's two colours in reverse order, so the shading
    ''' flips when the button is clicked.
    ''' </summary>
    Private _HoverColor1 As Color = Color.SkyBlue
    Private _HoverColor2 As Color = Color.Azure
    Private _ClickColor1 As Color = Color.Azure
    Private _ClickColor2 As Color = Color.SkyBlue
    ''' <summary>
    ''' This border colour is used when idle. The focus colour is used for hover, press and a
    ''' release after a press; it depends only on the mouse state, not on keyboard focus.
    ''' </summary>
    Private _BorderColor As Color = Color.Black
    Private _BorderFocusColor As Color = Color.Blue
    Private _FontHoverColor As Color = Color.Black

    ''' <summary>
    ''' The button keeps its own font instead of the base font; the Font override below returns this
    ''' field.
    ''' </summary>
    Private _Font As New Font("ＭＳ Ｐゴシック", 10)

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Each setter stores the colour and calls Invalidate, so the control repaints on the next
    ''' paint cycle rather than at once.
    ''' </summary>
    Public Property NormalColor1() As Color
        Get
            Return Me._FillColor1
        End Get
        Set(ByVal value As Color)
            Me._FillColor1 = value
            Me.Invalidate()
        End Set
    End Property

    Public Property NormalColor2() As Color
        Get
            Return Me._FillColor2
        End Get
        Set(ByVal value As Color)
            Me._FillColor2 = value
            Me.Invalidate()
        End Set
    End Property

    Public Property HoverColor1() As Color
        Get
            Return Me._HoverColor1
        End Get
        Set(ByVal value As Color)
            Me._HoverColor1 = value
            Me.Invalidate()
        End Set
    End Property

    Public Property HoverColor2() As Color
        Get
            Return Me._HoverColor2
        End Get
        Set(ByVal value As Color)
            Me._HoverColor2 = value
            Me.Invalidate()
        End Set
    End Property

    Public Property DownColor1() As Color
        Get
            Return Me._ClickColor1
        End Get
        Set(ByVal value As Color)
            Me._ClickColor1 = value
            Me.Invalidate()
        End Set
    End Property

    Public Property DownColor2() As Color
        Get
            Return Me._ClickColor2
        End Get
        Set(ByVal value As Color)
            Me._ClickColor2 = value
            Me.Invalidate()
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return Me._BorderColor
        End Get
        Set(ByVal value As Color)
            Me._BorderColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property BorderFocusColor() As Color
        Get
            Return Me._BorderFocusColor
        End Get
        Set(ByVal value As Color)
            Me._BorderFocusColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property FontHoverColor() As Color
        Get
            Return Me._FontHoverColor
        End Get
        Set(ByVal value As Color)
            Me._FontHoverColor = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Overriding Font keeps the value in _Font, which OnPaint uses both to measure and to draw the
    ''' caption.
    ''' </summary>
    Public Overrides Property Font() As Font
        Get
            Return Me._Font
        End Get
        Set(ByVal value As Font)
            Me._Font = value
            Me.Invalidate()
        End Set
    End Property


#End Region

#Region " Draw Control "

    Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)

        Dim TextX As Integer = 0
        Dim TextY As Integer = 0
        Dim ImageX As Integer = 0
        Dim ImageY As Integer = 0

        Dim TextSize As New SizeF
        ' NoWrap keeps the caption on one line, which matches the single-line measurement used for
        ' alignment.
        Dim sf As New StringFormat(StringFormatFlags.NoWrap)
        Dim measuredText As String
        ' All brushes span from y 0 to Height. The two text brushes use one colour at both ends,
        ' so they paint the caption in a flat colour.
        Dim hoverBrush As Brush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), Me._HoverColor1, Me._HoverColor2)
        Dim normalBrush As Brush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), Me._FillColor1, Me._FillColor2)
        Dim textBrush As Brush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), Me.ForeColor, Me.ForeColor)
        Dim hoverTextBrush As Brush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), Me._FontHoverColor, Me._FontHoverColor)
        Dim downBrush As Brush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), Me._ClickColor1, Me._ClickColor2)


        ' With HotkeyPrefix.Show, an ampersand is drawn as an underline under the next character,
        ' so the text is measured without the first '&'; for example, '&Save' is measured as
        ' 'Save'. Only the first ampersand is removed.
        sf.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
        If Me.Text.IndexOf("&") <> -1 Then
            measuredText = Me.Text.Remove(Me.Text.IndexOf("&"), 1)
            TextSize = pevent.Graphics.MeasureString(measuredText, Me.Font)
        Else
            TextSize = pevent.Graphics.MeasureString(Me.Text, Me.Font)
        End If


        ' The text is inset 1 pixel from the left and top edges, 2 pixels from the bottom and not
        ' at all from the right. Centring rounds each half with Convert.ToInt32, which rounds
        ' halves to even. For example, Height 25 and a text height of 13 give TextY = 12 - 6 = 6.
        Select Case Me.TextAlign
            Case ContentAlignment.BottomCenter
                TextX = Convert.ToInt32(Me.Width / 2) - Convert.ToInt32(TextSize.Width / 2)
                TextY = Me.Height - Convert.ToInt32(TextSize.Height) - 2
            Case ContentAlignment.BottomLeft
                TextX = 1
                TextY = Me.Height - Convert.ToInt32(TextSize.Height) - 2
            Case ContentAlignment.BottomRight
                TextX = Me.Width - Convert.ToInt32(TextSize.Width)
                TextY = Me.Height - Convert.ToInt32(TextSize.Height) - 2
            Case ContentAlignment.MiddleCenter
                TextX = Convert.ToInt32(Me.Width / 2) - Convert.ToInt32(TextSize.Width / 2)
                TextY = Convert.ToInt32(Me.Height / 2) - Convert.ToInt32(TextSize.Height / 2)
            Case ContentAlignment.MiddleLeft
                TextX = 1
                TextY = Convert.ToInt32(Me.Height / 2) - Convert.ToInt32(TextSize.Height / 2)
            Case ContentAlignment.MiddleRight
                TextX = Me.Width - Convert.ToInt32(TextSize.Width)
                TextY = Convert.ToInt32(Me.Height / 2) - Convert.ToInt32(TextSize.Height / 2)
            Case ContentAlignment.TopCenter
                TextX = Convert.ToInt32(Me.Width / 2) - Convert.ToInt32(TextSize.Width / 2)
                TextY = 1
            Case ContentAlignment.TopLeft
                TextX = 1
                TextY = 1
            Case ContentAlignment.TopRight
                TextX = Me.Width - Convert.ToInt32(TextSize.Width)
                TextY = 1
        End Select

        ' The image is inset 5 pixels from every edge it is aligned to; with no image, the offsets
        ' stay 0 and are never used.
        If Me.Image IsNot Nothing Then

            Select Case Me.ImageAlign
                Case ContentAlignment.BottomCenter
                    ImageX = Convert.ToInt32(Me.Width / 2) - Convert.ToInt32(Me.Image.Width / 2)
                    ImageY = Me.Height - Me.Image.Height - 5
                Case ContentAlignment.BottomLeft
                    ImageX = 5
                    ImageY = Me.Height - Me.Image.Height - 5
                Case ContentAlignment.BottomRight
                    ImageX = Me.Width - Me.Image.Width - 5
                    ImageY = Me.Height - Me.Image.Height - 5
                Case ContentAlignment.MiddleCenter
                    ImageX = Convert.ToInt32(Me.Width / 2) - Convert.ToInt32(Me.Image.Width / 2)
                    ImageY = Convert.ToInt32(Me.Height / 2) - Convert.ToInt32(Me.Image.Height / 2)
                Case ContentAlignment.MiddleLeft
                    ImageX = 5
                    ImageY = Convert.ToInt32(Me.Height / 2) - Convert.ToInt32(Me.Image.Height / 2)
                Case ContentAlignment.MiddleRight
                    ImageX = Me.Width - Me.Image.Width - 5
                    ImageY = Convert.ToInt32(Me.Height / 2) - Convert.ToInt32(Me.Image.Height / 2)
                Case ContentAlignment.TopCenter
                    ImageX = Convert.ToInt32(Me.Width / 2) - Convert.ToInt32(Me.Image.Width / 2)
                    ImageY = 5
                Case ContentAlignment.TopLeft
                    ImageX = 5
                    ImageY = 5
                Case ContentAlignment.TopRight
                    ImageX = Me.Width - Me.Image.Width - 5
                    ImageY = 5
            End Select

        End If


        ' Every state paints the background, border, image and text in that order, so the caption
        ' always ends up on top.
        Select Case Me._MouseState

            Case MouseState.MouseDown

                ' The pressed look uses the click gradient and the focus border, and shifts the
                ' image and text 2 pixels right and down so the face appears pushed in.
                pevent.Graphics.FillRectangle(downBrush, Me.ClientRectangle)
                ControlPaint.DrawBorder(pevent.Graphics, Me.ClientRectangle, Me._BorderFocusColor, ButtonBorderStyle.Solid)

                If Me.Image IsNot Nothing Then
                    pevent.Graphics.DrawImage(Me.Image, New Point(ImageX + 2, ImageY + 2))
                End If

                ' Pressed text uses the hover text colour, not ForeColor.
                pevent.Graphics.DrawString(Me.Text, Me.Font, hoverTextBrush, TextX + 2, TextY + 2, sf)

            Case MouseState.MouseHover

                pevent.Graphics.FillRectangle(hoverBrush, Me.ClientRectangle)
                ControlPaint.DrawBorder(pevent.Graphics, Me.ClientRectangle, Me._BorderFocusColor, ButtonBorderStyle.Solid)

                If Me.Image IsNot Nothing Then
                    pevent.Graphics.DrawImage(Me.Image, New Point(ImageX, ImageY))
                End If

                pevent.Graphics.DrawString(Me.Text, Me.Font, hoverTextBrush, TextX, TextY, sf)

            ' Leaving the control paints the same look as a plain mouse-up.
            Case MouseState.MouseLeave

                pevent.Graphics.FillRectangle(normalBrush, Me.ClientRectangle)
                ControlPaint.DrawBorder(pevent.Graphics, Me.ClientRectangle, Me._BorderColor, ButtonBorderStyle.Solid)

                If Me.Image IsNot Nothing Then
                    pevent.Graphics.DrawImage(Me.Image, New Point(ImageX, ImageY))
                End If

                pevent.Graphics.DrawString(Me.Text, Me.Font, textBrush, TextX, TextY, sf)

            Case MouseState.MouseUp

                ' A release that follows a press shows the hover look, without the 2-pixel shift;
                ' a mouse-up after any other state paints the normal look.
                If _OldMouseState = MouseState.MouseDown Then

                    pevent.Graphics.FillRectangle(hoverBrush, Me.ClientRectangle)
                    ControlPaint.DrawBorder(pevent.Graphics, Me.ClientRectangle, Me._BorderFocusColor, ButtonBorderStyle.Solid)

                    If Me.Image IsNot Nothing Then
                        pevent.Graphics.DrawImage(Me.Image, New Point(ImageX, ImageY))
                    End If

                    pevent.Graphics.DrawString(Me.Text, Me.Font, hoverTextBrush, TextX, TextY, sf)

                Else

                    pevent.Graphics.FillRectangle(normalBrush, Me.ClientRectangle)
                    ControlPaint.DrawBorder(pevent.Graphics, Me.ClientRectangle, Me._BorderColor, ButtonBorderStyle.Solid)

                    If Me.Image IsNot Nothing Then
                        pevent.Graphics.DrawImage(Me.Image, New Point(ImageX, ImageY))
                    End If

                    pevent.Graphics.DrawString(Me.Text, Me.Font, textBrush, TextX, TextY, sf)

                End If

        End Select

        ' The brushes and string format are created on every paint and freed here.
        hoverBrush.Dispose()
        normalBrush.Dispose()
        textBrush.Dispose()
        hoverTextBrush.Dispose()
        downBrush.Dispose()
        sf.Dispose()

    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)

        ' Saving the old state before changing it lets OnPaint see what came before. Refresh
        ' repaints synchronously, so the new look appears before the base event handlers run.
        _OldMouseState = _MouseState
        _MouseState = MouseState.MouseHover
        Me.Refresh()
        MyBase.OnMouseEnter(New EventArgs)

    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)

        _OldMouseState = _MouseState
        _MouseState = MouseState.MouseLeave
        Me.Refresh()
        MyBase.OnMouseLeave(New EventArgs)

    End Sub

    ''' <summary>
    ''' Handlers of MouseDown see the button already painted as pressed.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)

        _OldMouseState = _MouseState
        _MouseState = MouseState.MouseDown
        Me.Refresh()
        MyBase.OnMouseDown(e)

    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)

        ' Only the last two states are kept, so a leave and re-enter between the press and the
        ' release changes the look the release gets. For example, Down, Leave, Enter, Up leaves
        ' the hover state as the old state, so the normal look is painted.
        _OldMouseState = _MouseState
        _MouseState = MouseState.MouseUp
        Me.Refresh()
        MyBase.OnMouseUp(e)

    End Sub

#End Region

End Class
