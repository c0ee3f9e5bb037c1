' Draws a user control as a button with a vertical two-colour gradient fill, a 3D border and
' centred gradient text. Each colour, text and font property stores its value and invalidates the
' control, so the next paint uses it. Mouse enter and leave set the hover flag, and mouse down and
' up set the pressed flag. Each mouse handler repaints at once, and OnPaint picks the fill from
' the hover flag and the border from the pressed flag.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Drawing

Public Class GradiantButton
    Inherits System.Windows.Forms.UserControl
    Private _OutlineColor As Color = Color.White
    Private _FillColor As Color = Color.Gray
    Private _FillColor_Gradiant As Color = Color.SteelBlue
    Private _FillColorHover As Color = Color.Beige
    Private _FillColorHover_Gradiant As Color = Color.Beige
    Private _TextColor As Color = Color.Black
    Private _TextColor_Gradiant As Color = Color.Black
    Private _Text As String = ""
    ''' <summary>
    ''' True while the pointer is over the control; OnPaint then fills with the hover gradient
    ''' instead of the normal one.
    ''' </summary>
    Private SwapMouse As Boolean = False
    ''' <summary>
    ''' True between mouse down and mouse up; OnPaint then draws a Bump border instead of an Etched
    ''' one.
    ''' </summary>
    Private DownMouse As Boolean = False
    Private textFont As Font = New Font("MS UI Gothic", 10)
    Public Property FillColor() As Color
        Get
            Return _FillColor
        End Get
        Set(ByVal value As Color)
            _FillColor = value
            Invalidate()
        End Set
    End Property
    Public Property FillColor_Gradiant() As Color
        Get
            Return _FillColor_Gradiant
        End Get
        Set(ByVal value As Color)
            _FillColor_Gradiant = value
            Invalidate()
        End Set
    End Property
    Public Property FillColorHover() As Color
        Get
            Return _FillColorHover
        End Get
        Set(ByVal value As Color)
            _FillColorHover = value
            Invalidate()
        End Set
    End Property
    Public Property FillColorHover_Gradiant() As Color
        Get
            Return _FillColorHover_Gradiant
        End Get
        Set(ByVal value As Color)
            _FillColorHover_Gradiant = value
            Invalidate()
        End Set
    End Property
    Public Property TextColor() As Color
        Get
            Return _TextColor
        End Get
        Set(ByVal value As Color)
            _TextColor = value
            Invalidate()
        End Set
    End Property
    Public Property TextColor_Gradiant() As Color
        Get
            Return _TextColor_Gradiant
        End Get
        Set(ByVal value As Color)
            _TextColor_Gradiant = value
            Invalidate()
        End Set
    End Property
    Public Property ButtonText() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
            Invalidate()
        End Set
    End Property
    Public Property ButtonFont() As Font
        Get
            Return textFont
        End Get
        Set(ByVal value As Font)
            textFont = value
            Invalidate()
        End Set
    End Property
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' With all painting in OnPaint and double buffered, the full-rectangle fill does not
        ' flicker; ResizeRedraw repaints after any size change, which the gradient needs because
        ' it spans the whole height.
        Me.SetStyle(Windows.Forms.ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(Windows.Forms.ControlStyles.DoubleBuffer, True)
        Me.SetStyle(Windows.Forms.ControlStyles.ResizeRedraw, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim TextSize As New System.Drawing.SizeF
        Dim fillBrush As System.Drawing.Brush
        Dim hoverBrush As System.Drawing.Brush
        Dim textBrush As System.Drawing.Brush
        ' Every brush runs from (0,0) to (0,Height), so its colour changes from the top edge to
        ' the bottom edge.
        hoverBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), FillColorHover, FillColorHover_Gradiant)
        fillBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), _FillColor, _FillColor_Gradiant)
        textBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), _TextColor, _TextColor_Gradiant)
        If SwapMouse = True Then
            e.Graphics.FillRectangle(hoverBrush, Me.ClientRectangle)
        Else
            e.Graphics.FillRectangle(fillBrush, Me.ClientRectangle)
        End If
        If DownMouse = True Then
            ControlPaint.DrawBorder3D(e.Graphics, Me.ClientRectangle, Border3DStyle.Bump)
        Else
            ControlPaint.DrawBorder3D(e.Graphics, Me.ClientRectangle, Border3DStyle.Etched)
        End If
        ' Text is centred by subtracting half the measured size from half the control size, each
        ' half rounded separately; for example, width 100 and text width 41 give 50 - 20 = 30,
        ' since Convert.ToInt32 rounds 20.5 to the even value 20.
        TextSize = e.Graphics.MeasureString(_Text, textFont)
        e.Graphics.DrawString(_Text, textFont, textBrush, System.Convert.ToInt32(Me.Width / 2) - System.Convert.ToInt32(TextSize.Width / 2), System.Convert.ToInt32(Me.Height / 2) - System.Convert.ToInt32(TextSize.Height / 2))
        ' The brushes are created on every paint and released here, so none is kept between
        ' repaints.
        hoverBrush.Dispose()
        fillBrush.Dispose()
        textBrush.Dispose()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        SwapMouse = False
        ' Refresh repaints synchronously, so the normal fill is drawn before the base raises
        ' MouseLeave.
        Me.Refresh()
        MyBase.OnMouseLeave(New System.EventArgs)
    End Sub


    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        SwapMouse = True
        Me.Refresh()
        MyBase.OnMouseEnter(New System.EventArgs)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The hover flag is separate, so pressing while hovered shows the hover fill with a Bump
        ' border.
        DownMouse = True
        Me.Refresh()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        DownMouse = False
        Me.Refresh()
        MyBase.OnMouseUp(e)
    End Sub
End Class
