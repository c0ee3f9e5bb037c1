' A label that draws its text and cuts its own Region down to the text's pixels, so the rest of
' the control shows what lies behind it. Setting Text or AutoSize, or changing ForeColor, calls
' Refresh, and the Paint handler does all the work. It sizes the control if AutoSize is on,
' renders the text onto a DeepPink-keyed bitmap, collects the key-colored pixels into a path, and
' sets Region to the full rectangle minus that path.
#Region "Imports"

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

#End Region

Public Partial Class TransparentLabel

    Private Txt As String
    ''' <summary>
    ''' Backs AutoSize; true by default, matching the DefaultValue attribute.
    ''' </summary>
    Private AutoSze As Boolean = True

    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Properties"

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Bindable(True),
     Category("Appearance")> Public Overrides Property Text() As String
        Get
            Return Txt
        End Get
        Set(ByVal Value As String)
            Txt = Value
            Refresh()
        End Set
    End Property

    <Category("Behavior"), DefaultValue(True)> Public Overrides Property AutoSize() As Boolean
        Get
            Return AutoSze
        End Get
        Set(ByVal Value As Boolean)
            AutoSze = Value
            Refresh()
        End Set
    End Property

#End Region

#Region "Methods"

    Private Sub TransparentLabel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles Me.Paint
        Try
            If AutoSze = True Then
                ' The control is resized on each paint; a measured 40.3 by 13.6 gives a Width of
                ' CInt(41.3) = 41 and a Height of CInt(14.6) = 15.
                Dim sz As SizeF = e.Graphics.MeasureString(Txt, Font)
                Width = CInt(sz.Width + 1F)
                Height = CInt(sz.Height + 1F)
            End If
            Dim bmp As New Bitmap(Width, Height)
            Dim g As Graphics = Graphics.FromImage(bmp)
            Dim keyBrush As New SolidBrush(Color.DeepPink), textBrush As New SolidBrush(ForeColor)
            g.FillRectangle(keyBrush, New Rectangle(0, 0, Width, Height))
            g.DrawString(Txt, Font, textBrush, 0, 0)
            Dim gp As New GraphicsPath
            ' Any pixel still exactly DeepPink after drawing belongs to no glyph and is added to
            ' the path as a 1 by 1 rectangle.
            For X As Int16 = 0 To Width - 1
                For Y As Int16 = 0 To Height - 1
                    Dim c As Color = bmp.GetPixel(X, Y)
                    If c.ToArgb = Color.DeepPink.ToArgb Then gp.AddRectangle(New Rectangle(X, Y, 1, 1))
                Next
            Next
            ' Once the shape is known, the bitmap is flooded with the text color, so the label
            ' shows as solid ForeColor clipped by Region.
            g.FillRectangle(textBrush, New Rectangle(0, 0, Width, Height))
            e.Graphics.DrawImage(bmp, 0, 0)
            Dim reg As New Region(New Rectangle(0, 0, Width, Height))
            ' What remains is every pixel the text touched, antialiased edges included.
            reg.Exclude(gp)
            ' A new Region repaints the label, so it is set only when the text's shape has changed;
            ' the Region it replaces is disposed.
            If Region IsNot Nothing AndAlso Region.Equals(reg, e.Graphics) Then
                reg.Dispose()
            Else
                Dim oldRegion As Region = Region
                Region = reg
                If oldRegion IsNot Nothing Then oldRegion.Dispose()
            End If
            keyBrush.Dispose()
            textBrush.Dispose()
            gp.Dispose()
            bmp.Dispose()
            g.Dispose()
        Catch
        End Try
    End Sub

    Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
        MyBase.OnForeColorChanged(e)
        ' Repaints so the new color is drawn.
        Refresh()
    End Sub

    Private Sub TransparentLabel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
    End Sub

#End Region

End Class
