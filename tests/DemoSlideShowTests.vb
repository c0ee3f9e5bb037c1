Imports Demo_Slide_Show2010

''' <summary>
''' 002_DemoSlideShow2010: the start behind the licence prompt, the splash effect and the INI file.
''' </summary>
Public Class DemoSlideShowTests

    ''' <summary>
    ''' The path is joined by plain concatenation, so any separator comes from INIfile itself.
    ''' </summary>
    Private ReadOnly IniFile As String = Application.StartupPath & INIfile
    ''' <summary>
    ''' The INI file the start test deletes, so the program starts with no saved settings.
    ''' </summary>
    Private ReadOnly IniPath As String = IO.Path.Combine(Application.StartupPath, "SlideShowDemo.ini")

    ''' <summary>
    ''' Pumps messages until the condition holds or the time runs out.
    ''' </summary>
    Friend Shared Function WaitFor(ByVal condition As Func(Of Boolean), ByVal milliseconds As Integer) As Boolean
        ' The deadline is taken once; the loop checks the condition before each wait.
        Dim deadline As Date = Now.AddMilliseconds(milliseconds)
        Do Until condition() OrElse Now > deadline
            ' DoEvents keeps timers and paints running on this thread while it waits, and the 20
            ' ms sleep keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' The condition is checked once more, so a condition that comes true just as time runs out
        ' still returns True.
        Return condition()
    End Function

    <Fact>
    Public Sub StartWithWrongKeyRunsDemoThroughSplashToMainForm()
        IO.File.Delete(IniPath)
        Dim shown As New List(Of String)
        Dim buttonVisible As Boolean = True
        ' On each tick the driver records the Name of every visible form in the order first seen,
        ' answers the licence prompt with a wrong key, and closes frmMain after reading whether
        ' Button5_2 is visible.
        Dim driver As New Timer With {.Interval = 100}
        AddHandler driver.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If Not f.Visible Then Continue For
                    If Not shown.Contains(f.Name) Then shown.Add(f.Name)
                    If TypeOf f Is frmDialogs Then
                        DirectCast(f, frmDialogs).PwdKey.Text = "wrong key"
                        DirectCast(f, frmDialogs).OK_cmd.PerformClick()
                    ElseIf TypeOf f Is frmMain Then
                        buttonVisible = DirectCast(f, frmMain).Button5_2.Visible
                        f.Close()
                    End If
                Next
            End Sub
        driver.Start()
        ' The forms are driven by the timer while INI_write.Main runs, and the timer is stopped
        ' once it returns.
        INI_write.Main()
        driver.Stop()

        ' The prompt comes first, then the splash, then the main form, each recorded once.
        Assert.Equal({"frmDialogs", "frmEffect", "frmMain"}, shown)
        Assert.Equal(2, Run_SW)
        Assert.False(buttonVisible)
        Assert.Equal("", ReadINI("Passwd", "Prompt", "", IniFile))
    End Sub

    <Fact>
    Public Sub LicencePromptRefusesAnEmptyKey()
        ' Run_SW is reset, so the 2 read afterwards comes from this click alone.
        Run_SW = 0
        Dim prompt As New frmDialogs
        prompt.Show()
        prompt.PwdKey.Text = ""
        prompt.OK_cmd.PerformClick()
        Assert.Equal(2, Run_SW)
        Assert.True(prompt.IsDisposed)
    End Sub

    <Fact>
    Public Sub IniValuesAreWrittenReplacedAndReadWithTheirDefault()
        Dim file As String = IO.Path.Combine(Application.StartupPath, "settings-test.ini")
        IO.File.Delete(file)
        WriteIni("Slide", "Speed", "15", file)
        WriteIni("Slide", "Title", "Bento", file)
        ' Writing Speed a second time replaces 15 rather than adding a second key.
        WriteIni("Slide", "Speed", "30", file)
        Assert.Equal("30", ReadINI("Slide", "Speed", "", file))
        ' The section and key are found in lower case, so the lookup ignores case.
        Assert.Equal("Bento", ReadINI("slide", "title", "", file))
        ' The default is returned both for a missing key and, on the next line, for a missing
        ' section.
        Assert.Equal("none", ReadINI("Slide", "Missing", "none", file))
        Assert.Equal("none", ReadINI("Other", "Speed", "none", file))
    End Sub

    <Fact>
    Public Sub SplashCirclesGrowFromTheCentreOverThePicture()
        Dim splash As New frmEffect
        splash.Show()
        ' bmCopia is read at its centre and at (1, 1) while the splash runs.
        Dim centre As Func(Of Integer) = Function() bmCopia.GetPixel(bmCopia.Width \ 2, bmCopia.Height \ 2).ToArgb()
        Dim corner As Func(Of Integer) = Function() bmCopia.GetPixel(1, 1).ToArgb()
        ' The centre turns white within 1 s while the corner still shows the picture box's back
        ' colour; the white then reaches the corner within 3 s, and the splash hides itself within
        ' 6 s.
        Assert.True(WaitFor(Function() centre() = Color.White.ToArgb(), 1000))
        Assert.Equal(splash.Pic.BackColor.ToArgb(), corner())
        Assert.True(WaitFor(Function() corner() = Color.White.ToArgb(), 3000))
        Assert.True(WaitFor(Function() Not splash.Visible, 6000))
        splash.Close()
    End Sub
End Class
