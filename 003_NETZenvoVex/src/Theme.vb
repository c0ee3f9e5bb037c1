Imports System.Drawing.Drawing2D

''' <summary>
''' The skin laid under all of a borderless form's controls: a title band across the top that shows
''' Text, with minimize and maximize buttons when MinButton and MaxButton are set.
''' </summary>
Public Class Theme

    ''' <summary>
    ''' Height of the title band; the form's own controls start below it.
    ''' </summary>
    Private Const BandHeight As Integer = 38
    Private Const Corner As Integer = 24

    Public Sub New()
        InitializeComponent()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Property MinButton() As Boolean
        Get
            Return MinCmd.Visible
        End Get
        Set(ByVal value As Boolean)
            MinCmd.Visible = value
        End Set
    End Property

    Public Property MaxButton() As Boolean
        Get
            Return MaxCmd.Visible
        End Get
        Set(ByVal value As Boolean)
            MaxCmd.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The Theme's outline, a rectangle with rounded corners.
    ''' </summary>
    Private Function Outline() As GraphicsPath
        Dim gp As New GraphicsPath
        gp.AddArc(0, 0, Corner, Corner, 180, 90)
        gp.AddArc(Width - Corner, 0, Corner, Corner, 270, 90)
        gp.AddArc(Width - Corner, Height - Corner, Corner, Corner, 0, 90)
        gp.AddArc(0, Height - Corner, Corner, Corner, 90, 90)
        gp.CloseFigure()
        Return gp
    End Function

    ''' <summary>
    ''' Cuts the form's window region to the Theme's outline.
    ''' </summary>
    Public Sub SethWndRgn(ByVal f As Form)
        f.Region = New Region(Outline())
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using band As New LinearGradientBrush(New Point(0, 0), New Point(0, BandHeight), Color.MidnightBlue, Color.SteelBlue)
            e.Graphics.FillRectangle(band, 0, 0, Width, BandHeight)
        End Using
        TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(12, 0, Width - 80, BandHeight), Color.White, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
        Using border As New Pen(Color.MidnightBlue, 2)
            e.Graphics.DrawPath(border, Outline())
        End Using
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    Private Sub MinCmd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MinCmd.Click
        FindForm().WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' The form's bounds before the Theme maximized it, empty while it is not maximized. The Theme
    ''' sizes the form itself: Mono reads WindowState back as Normal while the window manager holds
    ''' a form maximized, and then never restores it.
    ''' </summary>
    Private NormalBounds As Rectangle

    Private Sub MaxCmd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MaxCmd.Click
        Dim f As Form = FindForm()
        If NormalBounds.IsEmpty Then
            NormalBounds = f.Bounds
            f.Bounds = Screen.FromControl(f).WorkingArea
        Else
            f.Bounds = NormalBounds
            NormalBounds = Rectangle.Empty
        End If
        Size = f.ClientSize
        SethWndRgn(f)
    End Sub
End Class
