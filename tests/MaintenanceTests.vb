Imports System.Reflection
Imports NET_ZenvoVex

''' <summary>
''' 003_NETZenvoVex: the maintenance window driven through its own handlers, on the ImagesDB.mdb
''' beside the tests.
''' </summary>
Public Class MaintenanceTests
    Implements IDisposable

    ''' <summary>
    ''' The folder of pictures, made again by each test's constructor.
    ''' </summary>
    Private ReadOnly Pics As String = IO.Path.Combine(Application.StartupPath, "pics")
    ''' <summary>
    ''' The text of each message box closed so far, in order; tests compare it with the messages
    ''' they expect.
    ''' </summary>
    Private ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' The 50 ms timer that closes message boxes, which keeps the handlers from waiting on a user.
    ''' </summary>
    Private ReadOnly MessageCloser As New Timer With {.Interval = 50}
    Private ReadOnly Main As frmMain

    ''' <summary>
    ''' An empty images table, a folder of pictures, and the window shown and activated.
    ''' </summary>
    Public Sub New()
        ' The images table is emptied for every test, since xUnit makes a new instance of this
        ' class for each one.
        Dim db As ADODB.Connection = OpenDatabase()
        ' Jet's "Delete * from" is passed through the ADODB connection, which turns it into
        ' "Delete from" for SQLite.
        db.Execute("Delete * from images")
        db.Close()
        IO.Directory.CreateDirectory(Pics)
        ' A 320 by 240 red picture and a 200 by 300 blue one: the first is wider than high, the
        ' second higher than wide.
        MakePicture("wide.png", 320, 240, Color.Red)
        MakePicture("tall.png", 200, 300, Color.Blue)
        ' The closer starts before the window is made, so a message box raised during start-up is
        ' also answered.
        AddHandler MessageCloser.Tick, AddressOf CloseMessageBoxes
        MessageCloser.Start()
        Main = New frmMain
        Main.Show()
        ' OnActivated is raised through reflection, so what the window does on activation runs
        ' whether or not the window manager activates it.
        Invoke(Main, "OnActivated")
    End Sub

    ''' <summary>
    ''' The message handlers are released before the window closes, as ReleaseMessageHandlers
    ''' requires.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        MessageCloser.Stop()
        ReleaseMessageHandlers(Member(Of dirList)("DirList"))
        Main.Close()
    End Sub

    ''' <summary>
    ''' The controls' message handlers stay on their form's window for the program's life; a test
    ''' releases them before the window goes, so that a later window given the same handle is not
    ''' taken for them.
    ''' </summary>
    Friend Shared Sub ReleaseMessageHandlers(ParamArray ByVal controls() As Control)
        For Each c As Control In controls
            ' Reads each control's non-public msgHandler property as a NativeWindow and releases
            ' its handle; a control without that property makes this throw.
            CType(c.GetType().GetProperty("msgHandler", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c), NativeWindow).ReleaseHandle()
        Next
    End Sub

    Private Sub MakePicture(ByVal name As String, ByVal width As Integer, ByVal height As Integer, ByVal fill As Color)
        ' The bitmap is saved inside the Using block, before it and its Graphics are disposed.
        Using b As New Bitmap(width, height), g As Graphics = Graphics.FromImage(b)
            g.Clear(fill)
            b.Save(IO.Path.Combine(Pics, name), Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>
    ''' Answers each message box as a user would, keeping its text.
    ''' </summary>
    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        ' A copy of OpenForms is walked, since closing a form changes the collection.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            ' A form counts as a message box when its type has a non-public instance field
            ' msgbox_text; that field's value is what gets recorded.
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing AndAlso f.Visible Then
                Messages.Add(CStr(text.GetValue(f)))
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Calls a non-public instance method by name, taking one EventArgs that defaults to
    ''' EventArgs.Empty.
    ''' </summary>
    Friend Shared Sub Invoke(ByVal target As Object, ByVal method As String, Optional ByVal args As EventArgs = Nothing)
        Dim m As MethodInfo = Nothing
        Dim t As Type = target.GetType()
        ' Each type is searched with DeclaredOnly from the most derived type upward, so the
        ' nearest declaration is called; a name found nowhere leaves t as Nothing and the next
        ' search throws.
        Do While m Is Nothing
            m = t.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            t = t.BaseType
        Loop
        m.Invoke(target, {If(args, EventArgs.Empty)})
    End Sub

    Private Function Member(Of T)(ByVal name As String) As T
        ' Reads a non-public instance property of frmMain and casts it to T.
        Return CType(GetType(frmMain).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), T)
    End Function

    ''' <summary>
    ''' The add job: the pictures folder picked through the drive message, listed by a double-click,
    ''' one file selected (its preview shown), the fields filled, then データ追加.
    ''' </summary>
    Private Sub Add(ByVal kind As String, ByVal name As String, ByVal file As String, Optional ByVal cal As String = "350", Optional ByVal tanka As String = "480")
        ' Message &H1001 with the folder's path is how the pictures folder is picked for the add
        ' job.
        API.SendMessage(Main.Handle, &H1001, 0, Pics)
        ' The double-click on DirList lists the picked folder in FileList.
        Invoke(Member(Of dirList)("DirList"), "OnDoubleClick")
        ' An item is matched on its first two columns joined, which must spell the whole file
        ' name; First throws when none does.
        Main.FileList.Items.Cast(Of ListViewItem).First(Function(i) i.Text & i.SubItems(1).Text = file).Selected = True
        ' Selecting the file shows its preview before the fields are filled.
        Assert.NotNull(Main.Picture.Image)
        Main.syurui.Text = kind
        Main.txtName.Text = name
        Main.txtCal.Text = cal
        Main.txtTanka.Text = tanka
        Invoke(Main.DataAddCmd, "OnClick")
    End Sub

    Private Function Listed(ByVal name As String) As ListViewItem
        ' Finds a record's row in L2 by its text; First throws when no row has that name.
        Return Main.L2.Items.Cast(Of ListViewItem).First(Function(i) i.Text = name)
    End Function

    Private Sub ShowRecord(ByVal name As String)
        ' L2's click is raised with FocusedItem already set to the record's row.
        Main.L2.FocusedItem = Listed(name)
        Invoke(Main.L2, "OnClick")
    End Sub

    Private Shared Function OpenDatabase() As ADODB.Connection
        OpenDatabase = New ADODB.Connection
        ' The backslash before the file name becomes the machine's separator in
        ' ADODB.Connection.Open, which uses only the Data Source part.
        OpenDatabase.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\ImagesDB.mdb;")
    End Function

    Private Function Count(ByVal where As String) As Integer
        ' The Recordset reads every matching row on Open, so RecordCount is the count; the where
        ' text is pasted into the SQL as it stands.
        Dim db As ADODB.Connection = OpenDatabase(), rs As New ADODB.Recordset
        rs.Open("Select * from images where " & where, db, 1, 3)
        Count = rs.RecordCount
        db.Close()
    End Function

    <Fact>
    Public Sub StartMakesTempAndLaysTheSkinWithItsTitle()
        ' After start the Temp folder exists, the skin's title is the form's Text, and the form's
        ' Region leaves out the corner pixel (0, 0), which lies outside the rounded outline, but
        ' keeps (512, 384).
        Assert.True(IO.Directory.Exists(IO.Path.Combine(Application.StartupPath, "Temp")))
        Assert.Contains("メンテナンスプログラム", Main.Theme.Text)
        Assert.Equal(Main.Theme.Text, Main.Text)
        Assert.False(Main.Region.IsVisible(0, 0))
        Assert.True(Main.Region.IsVisible(512, 384))
    End Sub

    <Fact>
    Public Sub ThemeMaxButtonMaximizesTheWindowAndRestoresIt()
        Dim normal As Rectangle = Main.Bounds
        ' The first click stores the normal bounds and fills the working area; the second restores
        ' them, and each click recuts the Region.
        Invoke(Main.Theme.MaxCmd, "OnClick")
        Assert.Equal(Screen.FromControl(Main).WorkingArea, Main.Bounds)
        ' The Theme is resized to the form's client area before the Region is cut, so the Region
        ' grows with the window and shrinks back on restore.
        Assert.True(Main.Region.IsVisible(1100, 700))
        Invoke(Main.Theme.MaxCmd, "OnClick")
        Assert.Equal(normal, Main.Bounds)
        Assert.False(Main.Region.IsVisible(1100, 700))
    End Sub

    <Fact>
    Public Sub AddedRecordsAreListedByCategoryWithThumbnailsAndCount()
        ' The apostrophe in kara'age checks that a quote in a name reaches the table and the list
        ' intact.
        Add("弁当箱", "wide", "wide.png")
        Add("弁当箱", "tall", "tall.png")
        Add("おかず", "kara'age", "wide.png")
        ' No message box means each of the three adds was accepted.
        Assert.Empty(Messages)

        Invoke(Main.BentoListCmd, "OnClick")
        ' The 弁当箱 list holds only its two records, tall before wide.
        Assert.Equal({"tall", "wide"}, Main.L2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' A file named after the record is written into Temp.
        Assert.True(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Temp", "wide")))
        Assert.Contains("2", Main.StatusBar.Panels(2).Text)
        ' The thumbnails can arrive after the click returns, so the test waits up to 5 s for two
        ' of them.
        Assert.True(DemoSlideShowTests.WaitFor(Function() Main.im1.Images.Count = 2, 5000))

        Invoke(Main.OkazuListCmd, "OnClick")
        ' The tree holds one node for each logical drive.
        Assert.Equal(IO.Directory.GetLogicalDrives().Length, Main.T1.Nodes.Count)
        Assert.Equal("kara'age", Main.L2.Items(0).Text)
        ShowRecord("kara'age")
        Assert.Equal({"おかず", "kara'age", "350", "480"}, {Main.syurui.Text, Main.txtName.Text, Main.txtCal.Text, Main.txtTanka.Text})
        Assert.NotNull(Main.Picture.Image)
    End Sub

    <Fact>
    Public Sub ClickOnARecordWithoutAReadablePictureShowsItsFieldsAndNoPicture()
        ' A file holding text rather than a picture is added, then deleted, so the record's
        ' picture can be neither decoded nor found.
        Dim bad As String = IO.Path.Combine(Pics, "bad.png")
        IO.File.WriteAllText(bad, "no picture")
        Add("弁当箱", "wide", "wide.png")
        Add("弁当箱", "bad", "bad.png", cal:="120")
        IO.File.Delete(bad)
        Invoke(Main.BentoListCmd, "OnClick")
        ShowRecord("bad")
        Assert.Equal({"bad", "120"}, {Main.txtName.Text, Main.txtCal.Text})
        Assert.Null(Main.Picture.Image)
    End Sub

    ''' <summary>
    ''' Picking a folder in the tree lists a thumbnail for each of its pictures, whatever the last
    ''' category held, and an empty folder lists nothing, with no error.
    ''' </summary>
    <Fact>
    Public Sub TreeListsEachPictureOfTheFolderAndAnEmptyFolderQuietly()
        ' A folder with three copies of the wide picture and an empty folder.
        Dim three As String = IO.Path.Combine(Application.StartupPath, "three")
        Dim empty As String = IO.Path.Combine(Application.StartupPath, "empty")
        IO.Directory.CreateDirectory(three)
        IO.Directory.CreateDirectory(empty)
        For Each name As String In {"a.png", "b.png", "c.png"}
            IO.File.Copy(IO.Path.Combine(Pics, "wide.png"), IO.Path.Combine(three, name), True)
        Next
        Add("弁当箱", "wide", "wide.png")
        Invoke(Main.BentoListCmd, "OnClick")
        ' The tree is moved to a folder while the last list still shows a category, and three
        ' thumbnails must arrive.
        Main.GotoPath(three)
        Assert.True(DemoSlideShowTests.WaitFor(Function() Main.im1.Images.Count = 3, 5000))
        Main.GotoPath(empty)
        ' GPath holds the path with backslashes, so they are turned into the machine's separator
        ' before comparing.
        Assert.Equal(empty, Main.GPath.Replace("\", IO.Path.DirectorySeparatorChar))
        Assert.Empty(Main.L2.Items)
        Assert.Empty(Messages)
    End Sub

    ''' <summary>
    ''' adjSize draws the picture centred, its longer side 160 / 1.2, on the thumbnail's background.
    ''' </summary>
    <Fact>
    Public Sub ThumbnailsAreScaledIntoTheirCell()
        Add("ライス", "wide", "wide.png")
        Add("ライス", "tall", "tall.png")
        Invoke(Main.RaisuListCmd, "OnClick")
        ' Waits until every row has a thumbnail, that is an ImageIndex of 0 or more.
        Assert.True(DemoSlideShowTests.WaitFor(Function() Main.L2.Items.Cast(Of ListViewItem).All(Function(i) i.ImageIndex >= 0), 5000))
        Dim wide As Bitmap = CType(Main.im1.Images(Listed("wide").ImageIndex), Bitmap)
        Dim tall As Bitmap = CType(Main.im1.Images(Listed("tall").ImageIndex), Bitmap)
        ' A wide picture leaves bands above and below it and a tall one bands at the sides, so
        ' each pair of pixels samples the picture once and a band once.
        Assert.Equal(Color.Red.ToArgb(), wide.GetPixel(20, 80).ToArgb())
        Assert.NotEqual(Color.Red.ToArgb(), wide.GetPixel(80, 20).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), tall.GetPixel(80, 20).ToArgb())
        Assert.NotEqual(Color.Blue.ToArgb(), tall.GetPixel(20, 80).ToArgb())
    End Sub

    <Fact>
    Public Sub AddRefusesEmptyFieldsAndANameAlreadyInTheCategory()
        ' Eight adds give six messages: an empty type, name, calorie or price is refused, a price
        ' of abc gets the same message as an empty one, and WIDE is refused as a duplicate of
        ' wide.
        Add("", "wide", "wide.png")
        Add("弁当箱", "", "wide.png")
        Add("弁当箱", "wide", "wide.png", cal:="")
        Add("弁当箱", "wide", "wide.png", tanka:="")
        Add("弁当箱", "wide", "wide.png", tanka:="abc")
        Add("弁当箱", "wide", "wide.png")
        Add("弁当箱", "WIDE", "tall.png")
        ' The same name under ライス is accepted, since names are checked within one category.
        Add("ライス", "wide", "tall.png")
        Assert.Equal({"種類が指定されていません。", "名称が入力されていません。", "カロリーが入力されていません。", "単価が入力されていません。", "単価が入力されていません。", "名称が既に登録されています。"}, Messages)
        ' Exactly one record is stored per category, under the codes BENTO and RAISU.
        Assert.Equal(1, Count("category = 'BENTO'"))
        Assert.Equal(1, Count("category = 'RAISU'"))

        ' With no file selected the add is refused with a seventh message, and nothing is stored.
        Main.FileList.SelectedItems.Clear()
        Main.txtName.Text = "no file"
        Invoke(Main.DataAddCmd, "OnClick")
        Assert.Equal(7, Messages.Count)
        Assert.Equal(0, Count("FileName = 'no file'"))
    End Sub

    <Fact>
    Public Sub ChangeRewritesTheRecordAndRefusesEachEmptyField()
        Add("弁当箱", "wide", "wide.png")
        Add("ライス", "wide", "wide.png")
        Invoke(Main.BentoListCmd, "OnClick")
        ShowRecord("wide")
        ' Each field is emptied on its own and restored after the refused change, so each click
        ' meets exactly one empty field.
        For Each field As Control In {Main.syurui, Main.txtName, Main.txtCal, Main.txtTanka}
            Dim kept As String = field.Text
            field.Text = ""
            Invoke(Main.DataUpdateCmd, "OnClick")
            field.Text = kept
        Next
        ' A calorie of abc gets the same message as an empty one.
        Main.txtCal.Text = "abc"
        Invoke(Main.DataUpdateCmd, "OnClick")
        Assert.Equal({"種類が指定されていません。", "名称が入力されていません。", "カロリーが入力されていません。", "単価が入力されていません。", "カロリーが入力されていません。"}, Messages)

        Main.txtName.Text = "big"
        Main.txtCal.Text = "900"
        ' The change rewrites name and calories, keeps the price 480, leaves the ライス record alone,
        ' and shows the new name in L2.
        Invoke(Main.DataUpdateCmd, "OnClick")
        Assert.Equal(1, Count("FileName = 'big' and Cal = 900 and Tanka = 480"))
        Assert.Equal(1, Count("category = 'RAISU' and FileName = 'wide'"))
        Assert.Equal("big", Main.L2.Items(0).Text)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheShownRecord()
        Add("おかず", "wide", "wide.png")
        Add("おかず", "tall", "tall.png")
        Invoke(Main.OkazuListCmd, "OnClick")
        ShowRecord("tall")
        ' Delete removes the record shown last, and L2 then lists only the other one.
        Invoke(Main.DeleteCmd, "OnClick")
        Assert.Equal(0, Count("FileName = 'tall'"))
        Assert.Equal({"wide"}, Main.L2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    ''' <summary>
    ''' Moving the mouse over the body with the left button down sends the window-drag message
    ''' (WM_NCLBUTTONDOWN on the caption) to the form; moving it with no button down does not.
    ''' </summary>
    <Fact>
    Public Sub MovingOverTheBodySendsTheDragMessage()
        ' The spy hooks the form's window and logs each message that reaches it.
        Dim spy As New MessageSpy(Main.Handle)
        Invoke(Main, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 10, 10, 0))
        Dim hovering As Integer = spy.Received(&HA1).Count()
        Invoke(Main, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 10, 10, 0))
        ' The hook is released before asserting, so a failed assertion leaves nothing attached to
        ' the window.
        spy.ReleaseHandle()
        Assert.Equal(0, hovering)
        ' A wParam of 2 is the caption hit-test code, so the form is dragged as if by its title
        ' bar.
        Assert.Contains(New IntPtr(2), spy.Received(&HA1))
    End Sub

    <Fact>
    Public Sub DriveListTellsDirListWhichDriveToShow()
        Dim drives As driveList = Member(Of driveList)("DriveList")
        Dim folders As dirList = Member(Of dirList)("DirList")
        API.SendMessage(Main.Handle, &H1001, 0, Pics)
        ' Setting -1 and then 0 makes the selection change even when item 0 was already selected.
        drives.SelectedIndex = -1
        drives.SelectedIndex = 0
        Assert.Equal("\", folders.selectedPath)
        Assert.NotEmpty(folders.Nodes)
    End Sub

    <Fact>
    Public Sub GetSlashKeepsTheLastPartOfAPath()
        ' A trailing backslash is passed over, so C:\Docs\ gives Docs; a name without one comes
        ' back whole.
        Assert.Equal("a.txt", GetSlash("C:\Docs\a.txt"))
        Assert.Equal("Docs", GetSlash("C:\Docs\"))
        Assert.Equal("name", GetSlash("name"))
    End Sub

    <Fact>
    Public Sub FileListFollowsTheFolderPickedInDirList()
        ' The three controls are only made and added to a panel with no form, and nothing throws.
        Dim loose As New Panel
        loose.Controls.AddRange({New dirList, New fileList, New driveList})

        Dim host As New Form, folders As New dirList, files As New fileList
        ' Before it is on a form, the list already shows the PNG files of its current folder.
        files.filter = "*.png"
        Assert.Equal({"dpi300.png"}, files.Items.Cast(Of String))
        host.Controls.Add(folders)
        host.Controls.Add(files)
        host.Show()
        ' Tree nodes are keyed by full path; Single needs exactly one node for the pictures
        ' folder.
        Dim node As TreeNode = folders.Nodes.Find(Pics, True).Single()
        folders.SelectedNode = node
        ' The handlers are released before the host closes.
        ReleaseMessageHandlers(folders, files)
        host.Close()
        ' The order of the files is not fixed, so the names are sorted before comparing.
        Assert.Equal({"tall.png", "wide.png"}, files.Items.Cast(Of String).OrderBy(Function(f) f))
    End Sub

    ''' <summary>
    ''' Records the wParam of each message that reaches a window.
    ''' </summary>
    Private Class MessageSpy
        Inherits NativeWindow
        ''' <summary>
        ''' Whole messages are kept; Received picks out the wParams of one message number as a list
        ''' taken at call time.
        ''' </summary>
        Private ReadOnly Log As New List(Of Message)

        Public Sub New(ByVal handle As IntPtr)
            ' The spy takes over an existing window; each message is logged and then passed on
            ' through MyBase.WndProc.
            AssignHandle(handle)
        End Sub

        Public Function Received(ByVal msg As Integer) As IEnumerable(Of IntPtr)
            Return Log.Where(Function(m) m.Msg = msg).Select(Function(m) m.WParam).ToList()
        End Function

        Protected Overrides Sub WndProc(ByRef m As Message)
            Log.Add(m)
            MyBase.WndProc(m)
        End Sub
    End Class
End Class
