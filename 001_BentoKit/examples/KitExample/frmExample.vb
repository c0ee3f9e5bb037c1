Imports BentoKit.GraphicObjects
Imports NET_ZenvoVex

''' <summary>
''' One of each: MyButton, TransparentLabel, the graphic objects on a surface, HeaderControl, and a
''' fileList that follows the folder picked in a dirList.
''' </summary>
Public Class frmExample
    Inherits Form

    <STAThread()>
    Shared Sub Main()
        Application.Run(New frmExample)
    End Sub

    Public Sub New()
        Text = "BentoKit example"
        ' No border, as 003's window: under Mono each NativeWindow that dirList and fileList hook onto
        ' the form adds a border's width again to the form's client offset.
        FormBorderStyle = FormBorderStyle.None
        ClientSize = New Size(760, 460)
        Dim picture As String = IO.Path.Combine(Application.StartupPath, "bento.png")

        Dim header As New HeaderControl With {.Location = New Point(0, 0), .Width = 760}
        Dim save As New BentoKit.MyButton With {.Text = "&Save", .Image = New Bitmap(Image.FromFile(picture), 32, 24),
            .ImageAlign = ContentAlignment.MiddleLeft, .TextAlign = ContentAlignment.MiddleRight, .Location = New Point(20, 60)}
        Dim label As New BentoKit.TransparentLabel With {.Text = "お弁当", .ForeColor = Color.DarkRed,
            .Font = New Font(Font.FontFamily, 24, FontStyle.Bold), .Location = New Point(200, 66)}

        Dim canvas As New Bitmap(360, 300)
        Dim embedded As New Bitmap(Image.FromFile(picture), 60, 40)
        canvas.SetResolution(96, 96)
        embedded.SetResolution(96, 96)
        Using g As Graphics = Graphics.FromImage(canvas)
            g.Clear(Color.White)
            Dim shapes As GraphicObject() = {
                New BackGroundImageGraphic(New Point(10, 10), picture),
                New EmbeddedImageGraphic(New Point(200, 20), 20, embedded),
                New RectangleGraphic(New Point(60, 140), New Size(100, 50), 30) With {.Fill = True, .FillColor = Color.LightBlue},
                New EllipseGraphic(New Point(200, 150), New Size(120, 70)) With {.Fill = True, .FillColor = Color.Orange},
                New LineGraphic(New Point(20, 280), New Point(340, 220), 3, Color.Green)}
            For Each shape As GraphicObject In shapes
                shape.Container = canvas
                shape.Draw(g)
            Next
        End Using
        Dim surface As New PictureBox With {.Image = canvas, .Size = canvas.Size, .Location = New Point(20, 140)}

        Dim folders As New dirList With {.Location = New Point(400, 60), .Size = New Size(340, 180)}
        Dim files As New fileList With {.Location = New Point(400, 250), .Size = New Size(340, 190)}
        Controls.AddRange({header, save, label, surface, folders, files})
        ' Mono drops what the label's first paint draws, since that paint resizes the label and sets
        ' its Region, so it is painted again once the form shows.
        AddHandler Shown, Sub() label.Refresh()
    End Sub
End Class
