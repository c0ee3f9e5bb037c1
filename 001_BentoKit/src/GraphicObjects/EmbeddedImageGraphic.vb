' Draws an image object held in memory at the graphic's position, optionally rotated. The
' constructors chain so that each one adds a single setting (position and image, then rotation or
' size) on top of the previous one. The image is assigned directly instead of loaded from a path,
' and Draw reads the same field that GetImage and the Image property return.
Imports Microsoft.VisualBasic
Imports System

Namespace GraphicObjects
	<Serializable()> _
	Public Class EmbeddedImageGraphic
			Inherits ImageGraphic

			' Data Store for Images - will be serialized unless it is marked "NonSerialized"
			Protected m_Image as Image	

			' Default Ctor 
			Public Sub New()
				MyBase.new()
				' nothing to do
			End Sub

			Public Sub New(graphicPosition as Point, startingImage as Image)
				Me.New()
				Me.SetPosition(graphicPosition)
				Me.Image = startingImage
			End Sub

			' Set Size
			Public Sub New(graphicPosition as Point, graphicSize as Size, startingImage as Image)
				Me.New(graphicPosition, startingImage)
				Me.SetSize(graphicSize)
				' An explicit size turns AutoSize off, so Draw keeps the given size instead of
				' deriving it from the image.
				Me.AutoSize = false
			End Sub
			
			Public Sub New(graphicPosition as Point, Rotation as Single, startingImage as Image)
				Me.New(graphicPosition, startingImage)	
				Me.Rotation = Rotation
			End Sub

			' Konstruktor mit Größe
			Public Sub New(graphicPosition as Point, graphicSize as Size, Rotation as Single, startingImage as Image)
				Me.New(graphicPosition, Rotation, startingImage)
				Me.SetSize(graphicSize)

				Me.AutoSize = false
			End Sub

			' Set/Get implementation
			Public Property Image as Image
				Get
					Return Me.m_Image
				End Get
				Set
						Me.m_Image = Value
				End Set
			End Property

			Public Overrides Function GetImage() as Image
				Return(Me.Image)
			End Function

		Public Overrides Sub Draw(g as Graphics)

				Dim gc as System.Drawing.Drawing2D.GraphicsContainer = g.BeginContainer() 

				Dim gm As Drawing2D.Matrix = g.Transform
				
				' The rotation pivots at (X,Y) and is appended to a copy of the current transform;
				' EndContainer later restores the caller's transform.
				If m_Rotation <> 0 Then
					gm.RotateAt(m_Rotation, New PointF(X,Y), System.Drawing.Drawing2D.MatrixOrder.Append)
					g.Transform  = gm
				End If


				If Me.m_Image IsNot Nothing Then

					' AutoSize scales the image's pixel size by the ratio of the container's
					' resolution to the image's own. For example, a 300-pixel-wide image at 150
					' dpi on a 96 dpi container gives Width 300 / 150 * 96 = 192.
					If Me.AutoSize Then
						Me.Width = CInt (m_Image.Width / m_Image.HorizontalResolution  * (Me.Container.HorizontalResolution))
						Me.Height = CInt (m_Image.Height/ m_Image.VerticalResolution * (Me.Container.VerticalResolution))
					End If

					g.DrawImage(m_Image, X, Y, Width, Height)
				End If

				g.EndContainer(gc)
				gm.Dispose()
        End Sub

    End Class
End Namespace
