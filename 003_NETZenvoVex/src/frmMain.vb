''' <summary>
''' Maintenance window for the picture records of the images table in ImagesDB.mdb, each with a
''' category, a file name, calories and a unit price. A category button calls LoadList, which writes
''' that category's pictures into the Temp folder and walks the folder tree there with GotoPath.
''' Selecting the Temp node runs T1_AfterSelect, which lists the files through getFiles, and
''' Timer2_Tick then draws their thumbnails with GetThumb and adjSize. Clicking an item shows the
''' picture and fills the fields from its record, which DeleteCmd and DataUpdateCmd then act on
''' through FileSelect and FileType. DataAddCmd instead stores a picture picked from FileList, which
''' SetDir fills from the folder chosen in DirList.
''' </summary>
Public Class frmMain
    Private app_path As String = System.Environment.CurrentDirectory
    ''' <summary>
    ''' Full path of the tree node last selected, set only by T1_AfterSelect; Timer2_Tick compares
    ''' it with its own copy to know when to start loading from the first item again.
    ''' </summary>
    Public GPath As String
    Public Folder_Num As Integer
    ''' <summary>
    ''' Thumbnail canvas: adjSize draws each 160 by 160 thumbnail into a new bitmap here, and
    ''' GetThumb stores a clone in im1 and then disposes it, so it is only usable between those two
    ''' steps.
    ''' </summary>
    Private B As Bitmap
    ''' <summary>
    ''' True while GotoPath walks the tree, so that T1_AfterSelect on the intermediate nodes clears
    ''' the list without reading files; GotoPath turns it off before the last path part so that the
    ''' final node is listed.
    ''' </summary>
    Private FastGo As Boolean
    ''' <summary>
    ''' While True, Timer2_Tick loads only visible items and keeps running; T1_AfterSelect sets it
    ''' False.
    ''' </summary>
    Private Searching As Boolean
    Private last_Foldr_Index As Integer
    ''' <summary>
    ''' The item that Timer2_Tick loads next in list order; ClearAll starts it again at 0.
    ''' </summary>
    Private LI As Integer
    ''' <summary>
    ''' One flag per list item, indexed by ListViewItem.Index, that turns True once the item has its
    ''' thumbnail or needs none; ClearAll makes two entries and getFiles one more than the item
    ''' count.
    ''' </summary>
    Private Loaded() As Boolean
    ''' <summary>
    ''' Divisor that leaves room for the frame in a thumbnail: a picture fitted to 160 pixels is
    ''' drawn 133 pixels wide, since 160 / 1.2 rounds to 133.
    ''' </summary>
    Private BorderS As Double = 1.2
    Private MaxCnt As Integer
    ''' <summary>
    ''' Folder chosen in DirList, with its separator; DataAddCmd_Click and
    ''' FileList_SelectedIndexChanged append a FileList name and extension to it.
    ''' </summary>
    Private path As String
    ''' <summary>
    ''' Picture extensions that SetDir accepts; Settings fills indexes 0 to 7 and SetDir compares
    ''' exactly those.
    ''' </summary>
    Private Formats(8) As String
    Private LvL As ListViewItem
    ''' <summary>
    ''' adjSize makes its pens from these four colours; colbl draws the outer border of a framed
    ''' thumbnail and colbs its right and bottom edges.
    ''' </summary>
    Private colts As Color = SystemColors.ControlDark
    Private coltl As Color = SystemColors.Control
    Private colbs As Color = SystemColors.ControlDarkDark
    Private WithEvents DriveList As driveList
    Private WithEvents DirList As dirList
    Private colbl As Color = SystemColors.ControlLightLight

    ''' <summary>
    ''' The form handed out by DefInstance; the constructor stores itself here when DefInstance is
    ''' building it or when this form is the entry point's class.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmMain
    ''' <summary>
    ''' True only while the DefInstance getter runs the constructor, so that the new form registers
    ''' itself.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>
    ''' Used with message &amp;HA1 and value 2, which tell Windows the left button went down on the
    ''' caption, so the window moves with the mouse although it is dragged by its body.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function ReleaseCapture Lib "user32" Alias "ReleaseCapture" () As Integer

    Public Sub New()
        MyBase.New()
        ' Only the first form becomes the default instance; later forms are ordinary instances.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    ' A failure while reading the entry point is ignored and leaves no default
                    ' instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A missing or disposed form is replaced by a new one, so a closed form is never handed out
    ''' again.
    ''' </summary>
    Public Shared Property DefInstance() As frmMain
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMain()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMain)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the caption on Theme and the form, sizes Theme to the client area and lets it shape the
    ''' window through SethWndRgn, then sets the window to 1024 by 768.
    ''' </summary>
    Private Sub OnStart()
        Theme.Text = " お弁当作成キット-メンテナンスプログラム    " & "Version 2.10 "
        Me.Text = Theme.Text
        ' Theme is hidden while it is laid out and shown again once the window has its size.
        Theme.Visible = False
        With Theme
            .Top = 0
            .Left = 0
            .Height = Me.ClientRectangle.Height
            .Width = Me.ClientRectangle.Width
            .SethWndRgn(Me)
        End With
        ' Theme was sized from the client area as it stood before this resize.
        Me.Width = 1024
        Me.Height = 768
        Theme.Visible = True

    End Sub
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '多重起動チェック
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            ' UBound above 0 means at least two processes of this name run, this one included; End
            ' then stops the program at once.
            MsgBox("本システムは既に起動されています。", MsgBoxStyle.Critical)
            End
        End If
        Dim Temp As String

        ' The Temp folder under the startup folder receives the pictures that LoadList writes out;
        ' it is created here when missing and removed by Quit_cmd_Click.
        ApriPath = Application.StartupPath
        Temp = ApriPath + "\Temp"
        If Dir(Temp, vbDirectory) = "" Then MkDir(Temp)
        OnStart()
        Me.Show()
    End Sub
    Private Sub Quit_cmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Quit_cmd.Click
        ' Errors are skipped, so a missing Temp folder or a file still in use does not stop the
        ' exit.
        On Error Resume Next
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Files go first because RmDir removes only an empty folder.
        Kill(ApriPath + "\Temp\*.*")
        RmDir(ApriPath + "\Temp")

        DefInstance.Close()
        DefInstance.Dispose()

        System.Windows.Forms.Cursor.Current = Cursors.Default
        End

    End Sub

    Private Sub frmMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' The window is dragged only while the left button is held down.
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' The mouse capture is released so that the system can take over the drag that SendMessage
        ' starts.
        Call ReleaseCapture()
        Call SendMessage(Me.Handle.ToInt32, &HA1, 2, 0)
    End Sub

    ''' <summary>
    ''' ListType 1, 2 and 3 choose the BENTO, RAISU and OKAZU records; each record's picture is
    ''' written to Temp, and the tree is then walked to Temp so that listing and thumbnails go
    ''' through T1_AfterSelect and Timer2_Tick. Errors are skipped, and any other ListType leaves
    ''' the query empty.
    ''' </summary>
    Public Sub LoadList(ByVal ListType As Integer)
        On Error Resume Next
        Dim FileName As String = Nothing
        StatusBar.Panels(2).Text = ""

        L2.Items.Clear()

        On Error Resume Next
        ' Files of the last listing are deleted so that Temp holds only this category's pictures.
        Kill(ApriPath + "\Temp\*.*")

        Dim vData As ADODB.Connection
        vData = New ADODB.Connection
        vData.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\ImagesDB.mdb;")

        Dim rs As New ADODB.Recordset
        Dim strSQL As String = Nothing
        If ListType = 1 Then
            strSQL = "Select * from images where category = 'BENTO' "
        ElseIf ListType = 2 Then
            strSQL = "Select * from images where category = 'RAISU' "
        ElseIf ListType = 3 Then
            strSQL = "Select * from images where category = 'OKAZU' "
        End If

        ' Cursor type 1 (keyset) and lock type 3 (optimistic) give a RecordCount that can be used
        ' for the progress bar's maximum.
        rs.Open(strSQL, vData, 1, 3)
        If rs.EOF = True Then
            vData.Close()
            Cursor.Current = System.Windows.Forms.Cursors.Default
            StatusBar.Panels(3).Text = ""
            Exit Sub
        End If

        Dim Stm As ADODB.Stream
        Stm = New ADODB.Stream
        ' Type 1 is binary, so the BinData bytes are written out unchanged.
        Stm.Type = 1

        Dim J As Integer = 0
        Dim tmpName As String

        PB1.Maximum = rs.RecordCount
        PB1.Visible = True
        While (rs.EOF = False)
            ' The stream is opened and closed once per record, so that each file holds only that
            ' record's bytes.
            Stm.Open()
            Stm.Write(rs.Fields("BinData").Value)

            ' The file is named by the record's FileName, and an existing file of that name is
            ' overwritten.
            tmpName = ApriPath + "\Temp\" & rs.Fields("FileName").Value
            Stm.SaveToFile(tmpName, ADODB.SaveOptionsEnum.adSaveCreateOverWrite)
            Stm.Close()

            PB1.Value = J + 1
            J = J + 1

            rs.MoveNext()
        End While
        ' MaxCnt is the number of extracted pictures.
        MaxCnt = J
        rs.Close()
        vData.Close()

        ' A fresh canvas replaces any one that GetThumb disposed.
        B = New Bitmap(160, 160, Imaging.PixelFormat.Format24bppRgb)
        Application.DoEvents()

        Dim Drives() As String
        ' This local, not the field, receives the Temp path; the field changes only in
        ' T1_AfterSelect.
        Dim GPath As String

        Drives = IO.Directory.GetLogicalDrives
        Dim I As Integer
        ' The drives are added again for each listing, so those of the last listing are cleared first.
        T1.Nodes.Clear()
        For I = 0 To UBound(Drives)
            ' The root without its separator, for example "C:", becomes the drive node text that
            ' GotoPath matches.
            Me.Add_Drive(IO.Path.GetPathRoot(Drives(I)).TrimEnd(IO.Path.DirectorySeparatorChar))
        Next

        GPath = ApriPath + "\Temp"

        ' Selecting down to Temp runs T1_AfterSelect, which lists the written files and starts
        ' Timer2.
        GotoPath(GPath)

        StatusBar.Panels(2).Text = "　検索数　：　" & Format(J, "##0")

        PB1.Visible = False
        Exit Sub
ErrHandle:
        MsgBox("Error #" & Err.Number & vbCrLf & Err.Description, MsgBoxStyle.OkOnly, "Load Image Error")
        Resume Next
    End Sub

    ''' <summary>
    ''' Path must end with a separator. Without once, the folders of Path become children of N, and
    ''' each child gets its first subfolder, so it shows whether it can be expanded; with once, the
    ''' search stops at the first folder found.
    ''' </summary>
    Sub getSubFolders(ByVal Path As String, ByVal N As System.Windows.Forms.TreeNode, _
                      Optional ByVal once As Boolean = False)
        On Error GoTo ErrHandle
        ' A node is taken as already filled, and left alone, when it has more than one descendant
        ' and its first child is not the "<>" placeholder; a node holding only the placeholder has
        ' one descendant and is filled.
        If N.GetNodeCount(True) > 1 AndAlso N.Nodes(0).Text <> "<>" Then Exit Sub

        Dim Fname As String, Z As Integer, Attrib As FileAttribute
        ' Hidden and system entries are listed as well, so that hidden folders appear in the tree.
        Fname = Dir(Path, FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.Directory)
        ' Clearing first also removes the "<>" placeholder that Add_Drive gave the node.
        N.Nodes.Clear()

        Do While Fname <> ""
            ' An entry removed since Dir listed it counts as no folder, where GetAttr would raise
            ' and end the listing.
            Attrib = If(IO.Directory.Exists(Path & Fname), FileAttribute.Directory, FileAttribute.Normal)
            ' "." and ".." name the folder itself and its parent.
            If (Attrib And FileAttribute.Directory) <> 0 AndAlso Fname <> "." AndAlso Fname <> ".." Then
                N.Nodes.Add(Fname)
                If once Then Exit Do
            End If
            ' The recursion below runs only after this loop ends, because each Dir call with
            ' arguments restarts the single listing that Dir() continues.
            Fname = Dir()
        Loop
        If Not once Then
            For Z = 0 To N.GetNodeCount(False) - 1
                ' FullPath joins node texts with the tree's separator: the node App under the
                ' drive node "C:" gives "C:\App\".
                getSubFolders(N.Nodes(Z).FullPath & "\", N.Nodes(Z), True)
            Next
        End If
' Any error ends the method here and keeps the nodes added so far.
ErrHandle:
    End Sub

    ''' <summary>
    ''' Dir with ReadOnly returns both normal and read-only files. Loaded is indexed by
    ''' ListViewItem.Index and gets an entry for each listed file, and one more.
    ''' </summary>
    Public Sub getFiles(ByVal Path As String)
        On Error GoTo ErrHandle

        Dim Fname As String
        ' Path comes without a trailing separator: "C:\App\Temp" is searched as "C:\App\Temp\*.*".
        Fname = Dir(Path & "\*.*", FileAttribute.ReadOnly)
        Do While Fname <> ""
            add_item(Path, Fname)
            Fname = Dir()
        Loop
        ' Sized after listing because the size follows the item count, and Timer2_Tick indexes it
        ' by each item's Index.
        ReDim Loaded(L2.Items.Count)
' An error while listing jumps here without the resize, so Loaded keeps the two entries that
' ClearAll gave it.
ErrHandle:
        ' An empty folder lists nothing to focus.
        If L2.Items.Count > 0 Then L2.Items(0).Focused = True
    End Sub

    ''' <summary>
    ''' Adds a drive node with a "&lt;&gt;" placeholder child, so the node shows an expand sign
    ''' before any folder is read; expanding it runs getSubFolders, which replaces the placeholder.
    ''' </summary>
    Public Sub Add_Drive(ByVal Path As String)
        Dim N As New System.Windows.Forms.TreeNode
        T1.Nodes.Add(N)
        N.Text = Path
        N.SelectedImageIndex = N.ImageIndex
        N.Nodes.Add("<>").ImageIndex = 2
    End Sub

    Private Sub add_item(ByVal path As String, ByVal File_Name As String)
        AddThumbItem(path & "\" & File_Name)
    End Sub

    Private Sub AddThumbItem(ByVal path As String, Optional ByVal ImageIndex As Integer = -1)
        Dim I As New System.Windows.Forms.ListViewItem(GetSlash(path))
        ' Besides the item text, the sub items are three "..." marks, the full path and two
        ' blanks, so SubItems(4) holds the full path that GetThumb, Timer2_Tick and L2_Click read.
        Dim Strs() As String = Split("...;" + "...;" + "...;" + path + ";" + " " + ";" + " ", ";")
        I.SubItems.AddRange(Strs)
        L2.Items.Add(I)
    End Sub

    ''' <summary>
    ''' Resets all that belongs to one listing: thumbnails, preview, items, Timer2_Tick's place in
    ''' the list and the loaded flags.
    ''' </summary>
    Public Sub ClearAll()
        im1.Images.Clear()
        Folder_Num = 0
        P1.Image = Nothing
        L2.Items.Clear()
        LI = 0
        ' Two entries, which getFiles replaces once it knows the item count.
        ReDim Loaded(1)
    End Sub
    ''' <summary>
    ''' Loads the file named in item i's full-path column into P1, has adjSize draw it into B,
    ''' stores a copy in im1 and points the item at it.
    ''' </summary>
    Private Sub GetThumb(ByVal i As Integer)
        ' Errors are skipped, so a file that is not a picture leaves the item without a thumbnail,
        ' and Timer2_Tick still marks it as loaded.
        On Error Resume Next
        Dim Src As String
        Src = L2.Items(i).SubItems(4).Text
        P1.Image = Nothing

        Dim fs As New IO.FileStream(Src, IO.FileMode.Open, IO.FileAccess.Read)
        P1.Image = System.Drawing.Image.FromStream(fs)
        fs.Close()
        Application.DoEvents()

        If Not P1.Image Is Nothing Then
            adjSize()
            ' A clone is stored because B is disposed below and adjSize makes a new one for the
            ' next picture.
            im1.Images.Add(B.Clone())
            L2.Items(i).ImageIndex = (im1.Images.Count - 1)
            Dim tmp As Boolean
            ' Changing Selected twice leaves the selection as it was while making the list redraw
            ' the item with its new image.
            tmp = L2.Items(i).Selected
            L2.Items(i).Selected = Not tmp
            L2.Items(i).Selected = tmp
            B.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Draws P1's image centred on a new 160 by 160 bitmap in B. With Strech_Image, the size of P1
    ''' is scaled so that its longer side is 160 and then divided by BorderS, on a GetBrush
    ''' background with a frame. A P1 of 320 by 240 gives Mult 2, a picture of 133 by 100 at left 14
    ''' and top 30, and 131 by 98 at 15, 31 after the inset. Without it, the picture keeps P1's size
    ''' on im1's transparent colour.
    ''' </summary>
    Private Sub adjSize(Optional ByVal Strech_Image As Boolean = True)
        Dim Mult As Double = 1
        Const TWidth As Integer = 160
        Const THeight As Integer = 160
        Dim PN As Pen = New Pen(colbl)
        Dim PNts As Pen = New Pen(colts)
        Dim PNtl As Pen = New Pen(coltl)
        Dim PNbs As Pen = New Pen(colbs)
        B = New Bitmap(THeight, TWidth, Imaging.PixelFormat.Format32bppPArgb)
        Dim G As Graphics = Graphics.FromImage(B)
        If Strech_Image Then
            If P1.Height > P1.Width Then
                Mult = P1.Height / TWidth
            Else
                Mult = P1.Width / THeight
            End If
            G.Clear(SystemColors.Control)
        Else
            G.Clear(im1.TransparentColor)
        End If

        Dim IH, IW As Integer

        IW = CInt(P1.Width / Mult)
        IH = CInt(P1.Height / Mult)

        If Strech_Image Then
            IH = CInt(IH / BorderS)
            IW = CInt(IW / BorderS)
        End If

        Dim T, L As Integer
        T = CInt((TWidth - IH) / 2)
        L = CInt((THeight - IW) / 2)

        Dim Rect As New System.Drawing.Rectangle(L, T, IW, IH)
        Dim BRect As New System.Drawing.Rectangle(0, 0, THeight, TWidth)
        ' The one-pixel inset keeps the picture inside the frame lines.
        Rect.Inflate(-1, -1)
        PN.Width = 1.5
        PNts.Width = 1.5

        If Not P1.Image Is Nothing Then
            If Strech_Image Then
                Using Br As Brush = GetBrush(THeight, TWidth)
                    PNtl.Brush = Br
                    G.FillRectangle(Br, 0, 0, THeight, TWidth)
                End Using
                G.DrawRectangle(PN, BRect)
                ' The right and bottom edges are drawn at 159, the last pixel row and column.
                G.DrawLine(PNbs, THeight - 1, 0, THeight - 1, TWidth)
                G.DrawLine(PNbs, 0, TWidth - 1, THeight, TWidth - 1)
            End If
            G.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            G.DrawImage(P1.Image, Rect)
            G.Dispose()
            ' P1 is emptied so that the next GetThumb starts without an image; the drawing stays
            ' in B.
            P1.Image = Nothing
            Application.DoEvents()
        End If
        G.Dispose()
        PN.Dispose()
        PNts.Dispose()
        PNtl.Dispose()
        PNbs.Dispose()
    End Sub

    ''' <summary>
    ''' Selects the node for path one level at a time, first the drive node and then each part among
    ''' the children of the selected node. Each selection expands the node, which fills its
    ''' children. For "C:\App\Temp" the parts are "C:", "App" and "Temp": "C:" matches no child, App
    ''' is selected while FastGo is on, and only Temp is listed.
    ''' </summary>
    Public Sub GotoPath(ByVal path As String)
        Dim I As Integer
        Dim Paths() As String
        ' A bare drive such as "C:" becomes "C:\" so that GetPathRoot sees a root.
        If Microsoft.VisualBasic.Right(path, 1) = ":" Then path = path & "\"
        FastGo = True

        Try
            For I = 0 To T1.GetNodeCount(False) - 1
                If IO.Path.GetPathRoot(path).TrimEnd(IO.Path.DirectorySeparatorChar).ToLower = T1.Nodes(I).Text.ToLower Then T1.SelectedNode = T1.Nodes(I)
            Next

            ' Both characters in the split are the backslash on Windows.
            Paths = path.Split("\", IO.Path.DirectorySeparatorChar)
            For I = 0 To Paths.Length - 1
                ' The last part is selected with FastGo off, so that T1_AfterSelect reads its
                ' files.
                If I = Paths.Length - 1 Then FastGo = False
                Dim j As Integer
                With T1.SelectedNode
                    For j = 0 To .GetNodeCount(False) - 1
                        If .Nodes(j).Text = Paths(I) Then
                            T1.SelectedNode = .Nodes(j)
                            Application.DoEvents()
                            Exit For
                        End If
                    Next
                End With
            Next
        Catch
            Beep()
            MsgBox(Err.Description)
        Finally
            FastGo = False
        End Try
    End Sub

    ''' <summary>
    ''' Loads thumbnails a few at a time: first every unloaded item whose icon lies inside the
    ''' list's visible area, then, unless Searching, the next unloaded item in list order from LI.
    ''' The timer runs on until a tick finds every item loaded.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim DoneLoading As Boolean
        ' The timer is off while loading, so that the DoEvents calls below cannot start a tick
        ' within this one.
        Timer2.Enabled = False
        If L2.Items.Count < 1 And Not Searching Then Exit Sub
        Dim i As Integer
        Dim BBounds As System.Drawing.Rectangle

        Try
            ' An item counts as visible only when its icon lies within the list's width and
            ' height.
            For i = L2.Items.Count - 1 To 0 Step -1
                If Not Loaded(L2.Items(i).Index) Then
                    BBounds = L2.Items(i).GetBounds(ItemBoundsPortion.Icon)
                    If BBounds.Top < L2.Height And BBounds.Bottom >= 0 And BBounds.Right < L2.Width And BBounds.Left >= 0 Then
                        ' A path ending with a separator is a folder, which needs no thumbnail.
                        If Microsoft.VisualBasic.Right(L2.Items(i).SubItems(4).Text, 1) = "\" Then
                            Loaded(L2.Items(i).Index) = True
                        Else
                            GetThumb(L2.Items(i).Index)
                            Loaded(L2.Items(i).Index) = True
                        End If
                        Application.DoEvents()
                    End If
                End If
            Next
        Catch
        End Try

        ' Static keeps the folder of the last tick between calls.
        Static Last_Folder As String

        If Not Searching Then
            ' LI keeps its place between ticks. It is reset when GPath changes and when the list
            ' is cleared for a new listing.

            Try
                If GPath <> Last_Folder And Not Searching Then
                    LI = 0
                    Last_Folder = GPath
                    DoneLoading = False
                End If

                If Not DoneLoading Then

                    ' Loaded items move LI on; the first unloaded one is loaded and the tick ends.
                    ' With three items where 0 and 2 are loaded, one tick loads item 1, and the
                    ' next moves LI to 3 and ends loading.
                    Do While True
                        If Not Loaded(L2.Items(LI).Index) Then
                            If Microsoft.VisualBasic.Right(L2.Items(LI).SubItems(4).Text, 1) = "\" Then
                                Loaded(L2.Items(LI).Index) = True
                            Else
                                GetThumb(L2.Items(LI).Index)
                                Loaded(L2.Items(LI).Index) = True
                            End If
                            Exit Do
                        Else
                            LI = LI + 1
                            ' DoneLoading is a local that starts False on each tick, so only a
                            ' tick that moves LI past the last item stops the timer; a caught
                            ' error keeps it running.
                            If LI >= L2.Items.Count And Not Searching Then DoneLoading = True
                        End If
                        If DoneLoading Then Exit Do
                    Loop
                End If
            Catch
            End Try
        End If

        Last_Folder = GPath
        ' When every item is loaded, the timer stays off until T1_AfterSelect starts it again.
        If Not DoneLoading Then Timer2.Enabled = True

    End Sub

    Private Sub T1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles T1.AfterSelect
        im1.Images.Clear()

        ' The timer is stopped before the lists are cleared, so that no tick runs on items being
        ' removed.
        Timer2.Enabled = False

        ' Expanding runs T1_AfterExpand, which fills the children that GotoPath looks through
        ' next.
        e.Node.Expand()
        GPath = e.Node.FullPath
        Searching = False

        Me.ClearAll()
        If Not FastGo Then
            Me.Text = e.Node.Text & " - Image Explorer"

            getFiles(GPath)

            Timer2.Enabled = True

        End If
    End Sub

    Private Sub T1_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles T1.AfterExpand
        ' The trailing separator is needed because getSubFolders appends the folder names straight
        ' to the path.
        getSubFolders(e.Node.FullPath & IO.Path.DirectorySeparatorChar, e.Node)
    End Sub

    ''' <summary>
    ''' Shows the focused item's picture, puts its file name in txtName and, for the record of that
    ''' name in FileType's category, puts its calories and price in the fields.
    ''' </summary>
    Private Sub L2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles L2.Click

        Dim F As System.IO.FileStream
        Dim c As Char() = New Char(0) {"\"}

        F = New System.IO.FileStream(L2.FocusedItem.SubItems.Item(4).Text, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Try
            ' The picture is copied into a new Bitmap so that it does not depend on the stream
            ' closed in Finally.
            Picture.Image = New Bitmap(Image.FromStream(F))
        Catch ex As Exception
            ' A file that is not a readable picture shows none; the record's fields still show.
            Picture.Image = Nothing
        Finally
            F.Close()
        End Try
        Picture.Refresh()

        ' FileSelect keeps the full path; DeleteCmd_Click and DataUpdateCmd_Click later take the
        ' record's name from it.
        UseLastDir = L2.FocusedItem.SubItems.Item(4).Text
        StatusBar.Panels(1).Text = UseLastDir
        FileSelect = UseLastDir
        ' LastIndexOfAny counts from 0 and Mid from 1, so adding 2 starts after the last
        ' backslash: "C:\T\a.jpg" gives 4, then 6, then "a.jpg"; with no backslash, -1 gives 1 and
        ' the whole string.
        Dim pos As Integer = FileSelect.LastIndexOfAny(c) + 2
        txtName.Text = Mid(FileSelect, pos)

        Dim strSQL As String = Nothing

        Dim vData As ADODB.Connection
        vData = New ADODB.Connection
        vData.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\ImagesDB.mdb;")

        Dim rs As New ADODB.Recordset

        If FileType = 1 Then
            syurui.Text = "弁当箱"
            strSQL = "Select * from images where category = 'BENTO' and FileName = '" & SqlText(txtName.Text) & "'"
        ElseIf FileType = 2 Then
            syurui.Text = "ライス"
            strSQL = "Select * from images where category = 'RAISU' and FileName = '" & SqlText(txtName.Text) & "'"
        ElseIf FileType = 3 Then
            syurui.Text = "おかず"
            strSQL = "Select * from images where category = 'OKAZU' and FileName = '" & SqlText(txtName.Text) & "'"
        End If

        rs.Open(strSQL, vData, 1, 3)
        ' With no matching record, the calorie and price fields keep what they held.
        If rs.EOF = True Then
            vData.Close()
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        txtCal.Text = rs.Fields("Cal").Value
        txtTanka.Text = rs.Fields("Tanka").Value

        rs.Close()
        vData.Close()

        ' The picture box takes the picture's own size.
        If Picture.Image IsNot Nothing Then Picture.Size = Picture.Image.Size
        Exit Sub

    End Sub

    Private Sub Theme_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Theme.MouseMove
        If e.Button <> MouseButtons.Left Then Exit Sub
        Call ReleaseCapture()
        Call SendMessage(Me.Handle.ToInt32, &HA1, 2, 0)
    End Sub

    ''' <summary>
    ''' Lists the BENTO records; the RAISU and OKAZU handlers below do the same with category
    ''' numbers 2 and 3.
    ''' </summary>
    Private Sub BentoListCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BentoListCmd.Click
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        L2.Items.Clear()

        LoadList(1)
        FileType = 1

        ' Delete and update act on a listed record, and adding acts on a file from FileList, so
        ' listing a category enables the first two and disables adding; DirList_DoubleClick does
        ' the reverse.
        DeleteCmd.Enabled = True
        DataAddCmd.Enabled = False
        DataUpdateCmd.Enabled = True

        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub RaisuListCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RaisuListCmd.Click
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        L2.Items.Clear()

        LoadList(2)
        FileType = 2

        DeleteCmd.Enabled = True
        DataAddCmd.Enabled = False
        DataUpdateCmd.Enabled = True

        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub OkazuListCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkazuListCmd.Click
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        L2.Items.Clear()

        LoadList(3)
        FileType = 3

        DeleteCmd.Enabled = True
        DataAddCmd.Enabled = False
        DataUpdateCmd.Enabled = True

        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub DeleteCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteCmd.Click
        Dim strSQL As String = Nothing
        Dim c As Char() = New Char(0) {"\"}
        Dim strFileName As String
        Dim pos As Integer
        Dim DoneSQL As Object

        ' Errors are skipped, so a failed delete still relists the category.
        On Error Resume Next
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        pos = FileSelect.LastIndexOfAny(c) + 2
        strFileName = Mid(FileSelect, pos)

        Dim vData As ADODB.Connection
        vData = New ADODB.Connection
        vData.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\ImagesDB.mdb;")

        If FileType = 1 Then
            strSQL = "Delete * from images where category = 'BENTO' and FileName = '" & SqlText(strFileName) & "'"
        ElseIf FileType = 2 Then
            strSQL = "Delete * from images where category = 'RAISU' and FileName = '" & SqlText(strFileName) & "'"
        ElseIf FileType = 3 Then
            strSQL = "Delete * from images where category = 'OKAZU' and FileName = '" & SqlText(strFileName) & "'"
        End If

        ' DoneSQL receives the number of records affected.
        vData.Execute(strSQL, DoneSQL)

        vData.Close()

        Picture.Controls.Clear()

        L2.Items.Clear()
        ' Relisting removes the deleted picture from Temp and from the list.
        LoadList(FileType)
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' After checking the fields, sets the category, name, calories and price of the record named
    ''' by FileSelect, then relists FileType's category.
    ''' </summary>
    Private Sub DataUpdateCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataUpdateCmd.Click
        Dim strSQL As String = Nothing
        Dim c As Char() = New Char(0) {"\"}
        Dim strFileName As String
        Dim pos As Integer
        Dim DoneSQL As Object

        If syurui.Text = Nothing Then
            MsgBox("種類が指定されていません。")
            Exit Sub
        End If

        If txtName.Text = Nothing Then
            MsgBox("名称が入力されていません。")
            Exit Sub
        End If

        ' Calories and price must be numbers; an empty field is none.
        If Not IsNumeric(txtCal.Text) Then
            MsgBox("カロリーが入力されていません。")
            Exit Sub
        End If

        If Not IsNumeric(txtTanka.Text) Then
            MsgBox("単価が入力されていません。")
            Exit Sub
        End If

        On Error Resume Next
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        pos = FileSelect.LastIndexOfAny(c) + 2
        strFileName = Mid(FileSelect, pos)

        Dim vData As ADODB.Connection
        vData = New ADODB.Connection
        vData.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\ImagesDB.mdb;")

        If syurui.Text = "弁当箱" Then
            ' Str writes the number with a period as the decimal separator whatever the locale,
            ' while CDbl reads the field by the locale.
            strSQL = "Update images set category = 'BENTO' , FileName = '" & SqlText(txtName.Text) & "' , cal = " & Str(CDbl(txtCal.Text)) & ", tanka = " & Str(CDbl(txtTanka.Text)) & " where FileName = '" & SqlText(strFileName) & "'"
        ElseIf syurui.Text = "ライス" Then
            strSQL = "Update images set category = 'RAISU' , FileName = '" & SqlText(txtName.Text) & "' , cal = " & Str(CDbl(txtCal.Text)) & ", tanka = " & Str(CDbl(txtTanka.Text)) & " where FileName = '" & SqlText(strFileName) & "'"
        ElseIf syurui.Text = "おかず" Then
            strSQL = "Update images set category = 'OKAZU' , FileName = '" & SqlText(txtName.Text) & "' , cal = " & Str(CDbl(txtCal.Text)) & ", tanka = " & Str(CDbl(txtTanka.Text)) & " where FileName = '" & SqlText(strFileName) & "'"
        End If
        ' The same name may stand in another category: only the record of the category listed,
        ' where it was clicked, is changed.
        strSQL = strSQL & " and category = '" & Choose(FileType, "BENTO", "RAISU", "OKAZU") & "'"

        vData.Execute(strSQL, DoneSQL)

        vData.Close()

        L2.Items.Clear()
        ' The listing is FileType's category, so a record moved to another category drops out of
        ' it.
        LoadList(FileType)
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Stores the file selected in FileList as a new record with the category from syurui and the
    ''' name, calories and price from the fields, unless that category already has the name;
    ''' FileType follows the new record, so the relisting shows it.
    ''' </summary>
    Private Sub DataAddCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataAddCmd.Click
        Dim vData As ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim Stm As ADODB.Stream
        Dim strSQL As String = Nothing

        If syurui.Text = Nothing Then
            MsgBox("種類が指定されていません。")
            Exit Sub
        End If

        If txtName.Text = Nothing Then
            MsgBox("名称が入力されていません。")
            Exit Sub
        End If

        If Not IsNumeric(txtCal.Text) Then
            MsgBox("カロリーが入力されていません。")
            Exit Sub
        End If

        If Not IsNumeric(txtTanka.Text) Then
            MsgBox("単価が入力されていません。")
            Exit Sub
        End If

        strSQL = Nothing
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        vData = New ADODB.Connection
        vData.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\ImagesDB.mdb;")

        rs = New ADODB.Recordset

        If syurui.Text = "弁当箱" Then
            FileType = 1
            strSQL = "Select * from images where category = 'BENTO' and FileName = '" & SqlText(txtName.Text) & "'"
        ElseIf syurui.Text = "ライス" Then
            FileType = 2
            strSQL = "Select * from images where category = 'RAISU' and FileName = '" & SqlText(txtName.Text) & "'"
        ElseIf syurui.Text = "おかず" Then
            FileType = 3
            strSQL = "Select * from images where category = 'OKAZU' and FileName = '" & SqlText(txtName.Text) & "'"
        End If

        ' The query looks for the name in the chosen category, so the same name may still be used
        ' in another category.
        rs.Open(strSQL, vData, 1, 3)
        If rs.EOF = True Then

            rs.Close()
            ' The whole table is opened by name to add the row.
            rs.Open("images", vData, 1, 3)
            rs.AddNew()

            Stm = New ADODB.Stream
            Stm.Type = 1
            Stm.Open()
            Try
                ' The folder in path, the name and the extension from FileList together give the
                ' file's full path.
                Stm.LoadFromFile(path & FileList.SelectedItems(0).Text & FileList.SelectedItems(0).SubItems(1).Text)
            Catch ex As Exception
                ' With no file selected, or one that can't be read, nothing is added, and the
                ' stream, the new row and the connection are closed.
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Critical Error")
                Stm.Close()
                rs.CancelUpdate()
                rs.Close()
                vData.Close()
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End Try

            ' Read with no count returns the whole file, since LoadFromFile leaves the stream at
            ' its start.
            rs.Fields("BinData").Value = Stm.Read()
            Stm.Close()

            If syurui.Text = "弁当箱" Then
                rs.Fields("category").Value = "BENTO"
            ElseIf syurui.Text = "ライス" Then
                rs.Fields("category").Value = "RAISU"
            ElseIf syurui.Text = "おかず" Then
                rs.Fields("category").Value = "OKAZU"
            End If

            rs.Fields("FileName").Value = txtName.Text
            rs.Fields("cal").Value = txtCal.Text
            rs.Fields("tanka").Value = txtTanka.Text

            rs.Update()
        Else
            ' The name already exists in this category, so nothing is added.
            MsgBox("名称が既に登録されています。")
            rs.Close()
            vData.Close()
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        rs.Close()
        vData.Close()

        L2.Items.Clear()
        LoadList(FileType)
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Doubles each single quote so that a value can sit between quotes in SQL: a'b becomes a''b.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    Private Sub Settings()

        ' Activated runs this on every activation, so the columns are added only while there are
        ' none.
        If FileList.Columns.Count = 0 Then
            FileList.Columns.Add("名称", 130, HorizontalAlignment.Left)
            FileList.Columns.Add("タイプ", 120, HorizontalAlignment.Left)
        End If

        Formats(0) = ".jpg"
        Formats(1) = ".bmp"
        Formats(2) = ".tif"
        Formats(3) = ".png"
        Formats(4) = ".gif"
        Formats(5) = ".emf"
        Formats(6) = ".wmf"
        Formats(7) = ".jpeg"

    End Sub

    ''' <summary>
    ''' Lists the picture files of DirList's folder in FileList, with the name without extension and
    ''' the extension as a second column.
    ''' </summary>
    Private Sub SetDir()
        Dim File_New As Boolean
        Cursor = Cursors.WaitCursor

        FileList.Items.Clear()

        Dim TempDir = New System.IO.DirectoryInfo(DirList.selectedPath & "\")

        Dim FilesInDir As System.IO.FileInfo() = TempDir.GetFiles()
        Dim i As Integer
        Dim k As Integer

        Dim S As Short

        Try
            For i = 0 To FilesInDir.Length - 1

                File_New = False
                For k = 0 To 7
                    ' The extension includes its period, as Formats does: "cake.jpg" gives ".jpg",
                    ' S is 4 and the listed name is "cake".
                    If FilesInDir(i).Extension = Formats(k) Then
                        File_New = True
                        Exit For
                    End If
                Next

                If File_New = True Then
                    S = FilesInDir(i).Extension.Length
                    ' Every item uses image 0.
                    LvL = FileList.Items.Add(FilesInDir(i).Name.Remove(FilesInDir(i).Name.Length - S, S), 0)
                    LvL.SubItems.Add(FilesInDir(i).Extension)
                End If

            Next

        Catch ex As Exception
            Cursor = Cursors.Default
        End Try
        ' Ends with the separator so that file names can be appended directly.
        path = DirList.selectedPath & IO.Path.DirectorySeparatorChar
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' AutoSize first gives the picture box the picture's size, and StretchImage then keeps that
    ''' size for the preview.
    ''' </summary>
    Private Sub FileList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileList.SelectedIndexChanged
        Picture.SizeMode = PictureBoxSizeMode.AutoSize

        Try
            ' Clearing the selection leaves no SelectedItems(0); the error this raises is ignored
            ' and the preview keeps its picture.
            Picture.Image = New Bitmap(System.Drawing.Image.FromFile(path & FileList.SelectedItems(0).Text & FileList.SelectedItems(0).SubItems(1).Text))
        Catch ex As Exception
        End Try

        Picture.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    ''' <summary>
    ''' path is refreshed on each activation, so that it follows DirList even before SetDir runs.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        path = DirList.selectedPath & IO.Path.DirectorySeparatorChar
        Settings()
    End Sub

    Private Sub DriveList_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles DriveList.SelectedIndexChanged
        Try
            DirList.Name = DriveList.Name
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Critical Error")
        End Try
    End Sub

    ''' <summary>
    ''' Lists the folder's pictures for adding, so only DataAddCmd stays enabled.
    ''' </summary>
    Private Sub DirList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DirList.DoubleClick
        Call SetDir()
        DeleteCmd.Enabled = False
        DataAddCmd.Enabled = True
        DataUpdateCmd.Enabled = False
    End Sub

End Class
