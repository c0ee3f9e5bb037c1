' Represents a straight line as a start point plus a signed width and height, so the end point is
' the start plus the size. It draws the line with the inherited pen settings, rotated about its
' start point, and hit-tests against that same rotated line.
Namespace GraphicObjects
<Serializable()>
Public Class LineGraphic
	Inherits ShapeGraphic
			
			Public Sub New()
			End Sub
			
			Public Sub New(startPosition as Point)
				Me.New()
				Me.SetStartPosition(startPosition)
			End Sub
			
			''' <summary>
			''' The end is stored relative to the start, so the start must be set before
			''' SetEndPosition is called.
			''' </summary>
			Public Sub New(startPosition as Point, endPosition as Point)
				Me.New(startPosition)
				Me.SetEndPosition(endPosition)
				Me.AutoSize = false
			End Sub
			
			Public Sub New(startPosition as Point, endPosition as Point, lineWidth as single, lineColor as color)
				Me.New(startPosition)
				Me.SetEndPosition(endPosition)
				Me.LineWidth = lineWidth
				Me.LineColor = lineColor
				Me.AutoSize = false
			End Sub
			
			Public Overrides Function HitTest(pt as Point) as Boolean
				
				Dim selectionPath as System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
				Dim selectionPathMatrix as System.Drawing.Drawing2D.Matrix = New System.Drawing.Drawing2D.Matrix()
				
				Dim pen as Pen = New Pen(LineColor, LineWidth)
				' The path and rotation match those in Draw. IsOutlineVisible widens the line by
				' the pen width, so a click anywhere within the drawn stroke counts as a hit.
				selectionPath.AddLine(X,Y,X+Width,Y+Height)
				selectionPathMatrix.RotateAt(Me.Rotation, new PointF(X,Y), System.Drawing.Drawing2D.MatrixOrder.Append)
				selectionPath.Transform(selectionPathMatrix)
				
				HitTest = selectionPath.IsOutlineVisible(pt, pen)
				pen.Dispose()
				selectionPathMatrix.Dispose()
				selectionPath.Dispose()
			End Function
			
			Public Function GetStartPosition() as Point
				return(Me.GetPosition())
			End Function
			
			Public Sub SetStartPosition(Value as Point)
				Me.SetPosition(Value)
			End Sub
			
			Public Function GetEndPosition() as Point
				Dim ret as Point = New Point(m_Position.X, m_Position.Y)
				ret.X += m_Size.Width
				ret.Y += m_Size.Height
				return ret
			End Function
			
			''' <summary>
			''' Width and height may be negative: start (10,20) and end (4,50) give Width -6 and
			''' Height 30, and GetEndPosition adds them back to return (4,50). Moving the start
			''' later keeps the size, so the end moves with it.
			''' </summary>
			Public Sub SetEndPosition(Value as Point)
				m_Size.Width = (Value.X - m_Position.X)
				m_Size.Height = (Value.Y - m_Position.Y)
			End Sub
		

			
			Public Overrides Sub Draw(g as Graphics)

				Dim gc as System.Drawing.Drawing2D.GraphicsContainer = g.BeginContainer() 

				Dim gm As Drawing2D.Matrix = g.Transform
				
				If m_Rotation <> 0 Then
					gm.RotateAt(m_Rotation, New PointF(X,Y), System.Drawing.Drawing2D.MatrixOrder.Append)
					g.Transform  = gm
				End If

				Dim ln As Pen = New Pen(LineColor, LineWidth)
				g.DrawLine(ln, X, Y, X + Width, Y + Height)
				ln.Dispose()

				g.EndContainer(gc)
				gm.Dispose()
			End Sub


End Class
End Namespace
