' Draws an ellipse onto a Graphics surface, filled if Fill is set, then outlined with LineColor
' and LineWidth, and rotated by Rotation degrees about its top-left corner. The constructors chain
' so that position is set first, then rotation, then size, and passing a size also turns AutoSize
' off.
Imports System.Drawing.Drawing2D

Namespace GraphicObjects
<System.Serializable()> _
Public Class EllipseGraphic : Inherits ShapeGraphic

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal graphicPosition As Point)
        MyClass.New()

        SetPosition(graphicPosition)
    End Sub

    Public Sub New(ByVal graphicPosition As Point, ByVal graphicSize As Size)
        MyClass.New(graphicPosition)

        SetSize(graphicSize)
        AutoSize = False
    End Sub

    Public Sub New(ByVal graphicPosition As Point, ByVal Rotation As Single)
        MyClass.New()

        SetPosition(graphicPosition)
        Me.Rotation = Rotation
    End Sub

    Public Sub New(ByVal graphicPosition As Point, ByVal graphicSize As Size, ByVal Rotation As Single)
        MyClass.New(graphicPosition, Rotation)

        SetSize(graphicSize)
        AutoSize = False
    End Sub

    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics)
        Dim pState As GraphicsContainer  ' For saving graphic state
        Dim mTransform As Matrix ' For rotating transform

        ' Save graphic state
        pState = g.BeginContainer
        ' Graphics.Transform returns a copy, so the rotation is applied to this copy and then
        ' assigned back to g.
        mTransform = g.Transform

        ' Rotate?
        If Not m_Rotation = 0 Then
            ' The pivot is (X, Y), the rectangle's top-left corner, not its center.
            mTransform.RotateAt(m_Rotation, New PointF(X, Y), Drawing2D.MatrixOrder.Append)
            g.Transform = mTransform
        End If

        ' Do the actual drawing
        Dim rect As New Rectangle(X, Y, Width, Height)

        ' The fill is drawn before the outline, so the outline stays visible on top of the fill's
        ' edge.
        If Fill Then
            Using brush As New SolidBrush(FillColor)
                g.FillEllipse(brush, rect)
            End Using
        End If

        Dim pen As New Pen(LineColor, LineWidth)

        g.DrawEllipse(pen, rect)
        pen.Dispose()

        ' Restore graphic state
        g.EndContainer(pState)
        ' The container has already restored g's transform, and this matrix is the method's own
        ' copy, so disposing it leaves g unchanged.
        mTransform.Dispose()
    End Sub

End Class
End Namespace
