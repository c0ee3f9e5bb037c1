Namespace GraphicObjects
    ''' <summary>
    ''' The base of the graphic objects that draw a picture.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class ImageGraphic
        Inherits GraphicObject

        Protected m_ImagePath As String

        Public Property ImagePath As String
            Get
                Return m_ImagePath
            End Get
            Set(ByVal Value As String)
                m_ImagePath = Value
            End Set
        End Property

        Public MustOverride Function GetImage() As Image
    End Class
End Namespace
