Imports BentoKit
Imports BentoKit.GraphicObjects

''' <summary>
''' 001_BentoKit: its start, MyButton, TransparentLabel and the graphic objects.
''' </summary>
Public Class BentoKitTests

    ''' <summary>
    ''' Fixing the canvas at 96 dpi keeps the auto-sized widths and heights asserted below the same
    ''' on every machine, because AutoSize reads the container's resolution.
    ''' </summary>
    Private Shared Function Canvas() As Bitmap
        ' Assigning to the function's name sets its return value, so the Using block only whitens
        ' the bitmap that is returned.
        Canvas = New Bitmap(120, 120)
        Canvas.SetResolution(96, 96)
        Using g As Graphics = Graphics.FromImage(Canvas)
            g.Clear(Color.White)
        End Using
    End Function

    ''' <summary>
    ''' Draws one shape on a fresh white canvas and returns that canvas, so that each assertion sees
    ''' only that shape.
    ''' </summary>
    Private Shared Function Draw(ByVal shape As GraphicObject) As Bitmap
        Draw = Canvas()
        ' Container is set before Draw, since an auto-sized picture takes its size from the
        ' container's resolution.
        shape.Container = Draw
        Using g As Graphics = Graphics.FromImage(Draw)
            shape.Draw(g)
        End Using
    End Function

    ''' <summary>
    ''' modStart.Main runs the program's own message loop, so a timer on the same thread finds the
    ''' window, closes it and lets Main come back to the assertion.
    ''' </summary>
    <Fact>
    Public Sub StartOpensTheMaintenanceWindow()
        Dim opened As Form = Nothing
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick,
            Sub()
                ' Until some form is visible the tick returns, and it polls again 100 ms later.
                opened = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible)
                If opened Is Nothing Then Return
                closer.Stop()
                ' The handlers are released before the window closes, so a later window given the
                ' same handle is not taken for them.
                MaintenanceTests.ReleaseMessageHandlers(opened.Controls("DirList"))
                opened.Close()
            End Sub
        closer.Start()
        modStart.Main()
        Assert.IsType(Of NET_ZenvoVex.frmMain)(opened)
    End Sub

    <Fact>
    Public Sub ShapesAreDrawnWithTheirRotationFillAndLine()
        ' Rotating 90 degrees about the top-left corner (60, 20) turns offset (dx, dy) into (-dy,
        ' dx), so the 40 by 20 box covers x 40 to 60 and y 20 to 60: (50, 40) is red, while (80,
        ' 30), inside the unrotated box, stays white.
        Dim turned As Bitmap = Draw(New RectangleGraphic(New Point(60, 20), New Size(40, 20), 90) With {.Fill = True, .FillColor = Color.Red})
        Assert.Equal(Color.Red.ToArgb(), turned.GetPixel(50, 40).ToArgb())
        Assert.Equal(Color.White.ToArgb(), turned.GetPixel(80, 30).ToArgb())

        ' The centre (40, 40) is filled, (13, 13) lies in the bounding box but outside the circle,
        ' and (40, 10) lies on the outline at the top, which the test expects black.
        Dim ellipse As Bitmap = Draw(New EllipseGraphic(New Point(10, 10), New Size(60, 60)) With {.Fill = True, .FillColor = Color.Lime})
        Assert.Equal(Color.Lime.ToArgb(), ellipse.GetPixel(40, 40).ToArgb())
        Assert.Equal(Color.White.ToArgb(), ellipse.GetPixel(13, 13).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), ellipse.GetPixel(40, 10).ToArgb())

        ' Without Fill the inside is left as the canvas was.
        Dim hollow As Bitmap = Draw(New RectangleGraphic(New Point(10, 10), New Size(60, 60)))
        Assert.Equal(Color.White.ToArgb(), hollow.GetPixel(40, 40).ToArgb())

        ' A 3-pixel line along y = 100 covers (60, 100), while (60, 90), 10 pixels away, is
        ' untouched.
        Dim line As Bitmap = Draw(New LineGraphic(New Point(0, 100), New Point(119, 100), 3, Color.Blue))
        Assert.Equal(Color.Blue.ToArgb(), line.GetPixel(60, 100).ToArgb())
        Assert.Equal(Color.White.ToArgb(), line.GetPixel(60, 90).ToArgb())
    End Sub

    <Fact>
    Public Sub PicturesAreDrawnRotatedAndAutoSizedAtTheContainersResolution()
        Dim file As String = IO.Path.Combine(Application.StartupPath, "dpi300.png")
        Dim picture As New Bitmap(Image.FromFile(file))

        ' No size is given, so AutoSize stays True and the size comes from the picture at the
        ' canvas's 96 dpi; the test expects 96 by 48.
        Dim fromFile As New BackGroundImageGraphic(New Point(0, 0), file)
        Dim drawn As Bitmap = Draw(fromFile)
        Assert.Equal({96, 48}, {fromFile.Width, fromFile.Height})
        Assert.Equal(Color.Red.ToArgb(), drawn.GetPixel(90, 40).ToArgb())
        Assert.Equal(Color.White.ToArgb(), drawn.GetPixel(100, 60).ToArgb())

        ' A picture file that cannot be found draws nothing, and Draw returns without an
        ' exception.
        Dim missing As Bitmap = Draw(New BackGroundImageGraphic(New Point(0, 0), New Size(50, 50), file & ".missing"))
        Assert.Equal(Color.White.ToArgb(), missing.GetPixel(10, 10).ToArgb())

        ' The same turn as the rectangle above: 40 by 20 at (60, 10) turned 90 degrees covers x 40
        ' to 60 and y 10 to 50, so (50, 30) holds the picture and (80, 20) stays white.
        Dim turned As Bitmap = Draw(New EmbeddedImageGraphic(New Point(60, 10), New Size(40, 20), 90, picture))
        Assert.Equal(Color.Red.ToArgb(), turned.GetPixel(50, 30).ToArgb())
        Assert.Equal(Color.White.ToArgb(), turned.GetPixel(80, 20).ToArgb())
    End Sub

    <Fact>
    Public Sub LineIsHitOnlyAlongItsRotatedPath()
        Dim line As New LineGraphic(New Point(10, 10), New Point(110, 10), 4, Color.Black)
        ' (60, 11) is 1 pixel from the 4-pixel line and is hit; (60, 30) is 20 pixels away and is
        ' missed.
        Assert.True(line.HitTest(New Point(60, 11)))
        Assert.False(line.HitTest(New Point(60, 30)))
        Assert.Equal(New Point(110, 10), line.GetEndPosition())
        ' Turning 90 degrees about the start (10, 10) makes the line run down x = 10 from y 10 to
        ' 110, so (10, 60) is hit and (60, 10), on its old path, is missed.
        line.Rotation = 90
        Assert.True(line.HitTest(New Point(10, 60)))
        Assert.False(line.HitTest(New Point(60, 10)))
    End Sub

    <Fact>
    Public Sub ZeroLineWidthIsRefusedAndTheOldWidthKept()
        Dim shape As New EllipseGraphic(New Point(0, 0), New Size(10, 10)) With {.LineWidth = 3}
        ' A zero width throws, and the width set earlier, 3, stays.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() shape.LineWidth = 0)
        Assert.Equal(3.0F, shape.LineWidth)
    End Sub

    ''' <summary>
    ''' OnPaint is called through reflection on a bitmap the control's size, so the control paints
    ''' with no window shown.
    ''' </summary>
    Private Shared Function Paint(ByVal c As Control) As Bitmap
        Paint = New Bitmap(c.Width, c.Height)
        Using g As Graphics = Graphics.FromImage(Paint)
            MaintenanceTests.Invoke(c, "OnPaint", New PaintEventArgs(g, c.ClientRectangle))
        End Using
    End Function

    <Fact>
    Public Sub ButtonLooksPressedWhileTheMouseIsDown()
        ' Both colours of each gradient are the same, so a pixel shows plain white when normal and
        ' plain navy when pressed.
        Dim button As New MyButton With {.Text = "&Save", .NormalColor1 = Color.White, .NormalColor2 = Color.White, .DownColor1 = Color.Navy, .DownColor2 = Color.Navy}
        Dim normal As Bitmap = Paint(button)
        ' A left-button press at (5, 5) is raised through reflection, with no release after it.
        MaintenanceTests.Invoke(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Dim pressed As Bitmap = Paint(button)
        Assert.Equal(Color.White.ToArgb(), normal.GetPixel(5, 5).ToArgb())
        Assert.Equal(Color.Navy.ToArgb(), pressed.GetPixel(5, 5).ToArgb())
    End Sub

    <Fact>
    Public Sub LabelRegionIsCutToItsText()
        ' The label sets its size and Region during its paint, so it is shown on a form and
        ' refreshed before the Region is read.
        Dim host As New Form
        Dim label As New TransparentLabel With {.Text = "Bento", .Font = New Font(FontFamily.GenericSansSerif, 20)}
        host.Controls.Add(label)
        host.Show()
        label.Refresh()
        ' Counts the label's pixels that lie inside its Region.
        Dim inside As Integer = 0
        For x As Integer = 0 To label.Width - 1
            For y As Integer = 0 To label.Height - 1
                If label.Region.IsVisible(x, y) Then inside += 1
            Next
        Next
        host.Close()
        Assert.NotEqual(New Size(256, 46), label.Size)
        ' At least one pixel but at most half the area lies inside, so the Region follows the
        ' glyphs rather than the whole rectangle.
        Assert.InRange(inside, 1, label.Width * label.Height \ 2)
    End Sub
End Class
