' Draws a rectangle at the graphic's position and size, optionally filled, and rotated about its
' top-left corner by the inherited rotation.
Namespace GraphicObjects
	<Serializable()>
	Public Class RectangleGraphic
		Inherits ShapeGraphic
			
			Public Sub New()
			End Sub
			
			Public Sub New(graphicPosition as Point)
				Me.New()
				Me.SetPosition(graphicPosition)
			End Sub
		
			' Zusätzlicher Konstruktor
			Public Sub New(graphicPosition as Point, graphicSize as Size)
				Me.New(graphicPosition)
				Me.SetSize(graphicSize)
				Me.AutoSize = false
			End Sub
		
			' Konstructor setzt sofort die Rotation mit ein
			Public Sub New(graphicPosition as Point, Rotation as Single)
				Me.New()
				Me.SetPosition(graphicPosition)
				Me.Rotation = Rotation
			End Sub
			
			' Full Constructor
			Public Sub New(graphicPosition as Point, graphicSize as Size, Rotation as Single)
				Me.New(graphicPosition, Rotation)
				Me.SetSize(graphicSize)
				Me.AutoSize = false
			End Sub
		
			Public Overrides Sub Draw(g as Graphics)
				
				Dim gc as System.Drawing.Drawing2D.GraphicsContainer = g.BeginContainer() 

				Dim gm As Drawing2D.Matrix = g.Transform
				
				' The rotation pivots at the top-left corner (X,Y); the graphics container
				' restores the caller's transform afterwards.
				If m_Rotation <> 0 Then
					gm.RotateAt(m_Rotation, New PointF(X,Y), System.Drawing.Drawing2D.MatrixOrder.Append)
					g.Transform  = gm
				End If

	
				Dim rect as Rectangle = new Rectangle(X,Y,Width,Height)
				' The fill is painted before the outline so the border stays on top of it; when
				' Fill is false, only the outline is drawn.
				if Me.Fill Then
					Using brush as New SolidBrush(Me.FillColor)
						g.FillRectangle(brush, rect)
					End Using
				End If

				' draw outlines
				Dim ln As Pen = New Pen(LineColor, LineWidth)
				g.DrawRectangle(ln, rect)
				ln.Dispose()

				g.EndContainer(gc)
				gm.Dispose()

				
			End Sub
		End Class
End Namespace
