' Base class for shapes that are outlined and optionally filled. It keeps the stroke width, stroke
' colour, fill colour and fill flag, starting from a 1-unit black stroke, a white fill colour and
' no fill.
Imports System
Namespace GraphicObjects
	<Serializable()>
	Public MustInherit Class ShapeGraphic
			Inherits GraphicObject
#Region "Properties"
		Protected m_lineWidth as Single 															'Stroke Width
		Protected m_lineColor as Color 																'stroke Color
		Protected m_fillColor as Color																'fill Color
		Protected m_fill as Boolean																	'fill flag

		Protected X1 as Integer
		Protected Y1 as Integer
		Protected Y2 as Integer
		Protected X2 as Integer

		Public Sub New()
			MyBase.New()
			m_lineWidth = 1.0
			m_lineColor = Color.Black
			m_fillColor = Color.White
			m_fill = False
			
			X1 = 0
			Y1 = 0
			Y2 = 0
			X2 = 0
		End Sub

		Public Overridable Property LineWidth as Single
			Get
				Return m_lineWidth
			End Get
			Set
				' Zero, negative and NaN widths all fail this test and throw, so this setter never
				' stores a width that is not positive. Derived constructors that set LineWidth
				' throw in the same way.
				If (Value > 0) Then
                    m_lineWidth = Value
                Else
                    Throw New ArgumentOutOfRangeException("LineWidth", "Line Width must be > 0")
                End If

            End Set
		End Property
		
		''' <summary>
		''' The stroke colour, fill colour and fill flag accept any value; the derived Draw methods
		''' read them on every call.
		''' </summary>
		Public Overrides Property LineColor as Color
			Get
				Return m_lineColor	
			End Get
			Set
				m_lineColor = Value
			End Set
		End Property
		
		Public Overrides Property Fill as Boolean
			Get
				return m_fill
			End Get
			Set
				m_fill = Value	
			End Set	
		End Property
		
		Public Overrides Property FillColor as Color
			Get
				Return m_fillColor
			End Get
			Set
					m_fillColor = Value
			End Set
		End Property
		
#End Region
	End Class
End Namespace
