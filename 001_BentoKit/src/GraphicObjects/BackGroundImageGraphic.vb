Imports Microsoft.VisualBasic
Imports System

Namespace GraphicObjects
	<Serializable()> _
	Public Class BackGroundImageGraphic
			Inherits ImageGraphic

			' Data Store for Images - will be serialized unless it is marked "NonSerialized"
			<NonSerialized()> Protected m_Image as Image	

			' Default Ctor 
			Public Sub New()
				MyBase.new()
				' nothing to do
			End Sub

			Public Sub New(graphicPosition as Point, ImagePath as String)
				Me.New()
				Me.SetPosition(graphicPosition)
				Me.ImagePath = ImagePath
			End Sub

		' Set Size
			Public Sub New(graphicPosition as Point, graphicSize as Size, ImagePath as String)
				Me.New(graphicPosition, ImagePath)
				Me.SetSize(graphicSize)
				Me.AutoSize = false
			End Sub

			' Konstruktor mit Rotation
			Public Sub New(graphicPosition as Point, Rotation as Single, ImagePath as String)
				Me.New(graphicPosition, ImagePath)	
				Me.Rotation = Rotation
			End Sub

			' Konstruktor mit Größe
			Public Sub New(graphicPosition as Point, graphicSize as Size, Rotation as Single, ImagePath as String)
				Me.New(graphicPosition, Rotation, ImagePath)
				Me.SetSize(graphicSize)

				Me.AutoSize = false
			End Sub

			''' <summary>
			''' The image is loaded once and then cached. Any failure, such as a missing or
			''' unreadable file or data that is not an image, returns Nothing. Since m_Image stays
			''' Nothing in that case, the load is tried again on every call.
			''' </summary>
			Public Overrides Function GetImage() as Image
				Try
					If m_Image is Nothing Then
						' The file is read into memory and closed at once, also when its data is not
						' an image; the image keeps the memory stream it needs for its lifetime.
						m_Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(m_ImagePath)))
					End If

					Return m_Image
				Catch ex as Exception
					Return nothing
				End Try
			End Function

		Public Overrides Sub Draw(g as Graphics)

				Dim gc as System.Drawing.Drawing2D.GraphicsContainer = g.BeginContainer() 

				Dim gm As Drawing2D.Matrix = g.Transform
				
				If m_Rotation <> 0 Then
					gm.RotateAt(m_Rotation, New PointF(X,Y), System.Drawing.Drawing2D.MatrixOrder.Append)
					g.Transform  = gm
				End If

				Dim Image as Image = Me.GetImage()
				' When no image could be loaded, nothing is drawn, and the Graphics state is still
				' restored by EndContainer.
				If Image IsNot Nothing Then

					If Me.AutoSize Then
						' AutoSize gives the same physical size at the container's resolution. For
						' example, 300 px at 300 dpi in a 96 dpi container gives 96 px. Width and
						' Height are overwritten on every paint.
						Me.Width = CInt (Image.Width / Image.HorizontalResolution  * (Me.Container.HorizontalResolution))
						Me.Height = CInt (Image.Height/ Image.VerticalResolution * (Me.Container.VerticalResolution))
					End If

					g.DrawImage(Image, X, Y, Width, Height)

				End If

				g.EndContainer(gc)
				gm.Dispose()
			End Sub

    End Class
End Namespace
