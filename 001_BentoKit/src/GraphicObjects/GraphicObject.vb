Imports System.Drawing.Drawing2D

Namespace GraphicObjects
    ''' <summary>
    ''' The base of every graphic object: a position, a size and a rotation in degrees about the
    ''' top-left corner (X, Y). AutoSize stays True until a size is given.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class GraphicObject
        Protected m_Position As Point
        Protected m_Size As Size
        Protected m_Rotation As Single
        Private m_AutoSize As Boolean = True
        ''' <summary>
        ''' The image the object is drawn into; AutoSize reads its resolution.
        ''' </summary>
        <NonSerialized()> Private m_Container As Image

        Public Sub SetPosition(ByVal Value As Point)
            m_Position = Value
        End Sub

        Public Function GetPosition() As Point
            Return m_Position
        End Function

        Public Sub SetSize(ByVal Value As Size)
            m_Size = Value
        End Sub

        Public ReadOnly Property X As Integer
            Get
                Return m_Position.X
            End Get
        End Property

        Public ReadOnly Property Y As Integer
            Get
                Return m_Position.Y
            End Get
        End Property

        Public Property Width As Integer
            Get
                Return m_Size.Width
            End Get
            Set(ByVal Value As Integer)
                m_Size.Width = Value
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return m_Size.Height
            End Get
            Set(ByVal Value As Integer)
                m_Size.Height = Value
            End Set
        End Property

        Public Property Rotation As Single
            Get
                Return m_Rotation
            End Get
            Set(ByVal Value As Single)
                m_Rotation = Value
            End Set
        End Property

        Public Property AutoSize As Boolean
            Get
                Return m_AutoSize
            End Get
            Set(ByVal Value As Boolean)
                m_AutoSize = Value
            End Set
        End Property

        Public Property Container As Image
            Get
                Return m_Container
            End Get
            Set(ByVal Value As Image)
                m_Container = Value
            End Set
        End Property

        Public Overridable Property LineColor As Color
        Public Overridable Property Fill As Boolean
        Public Overridable Property FillColor As Color

        Public MustOverride Sub Draw(ByVal g As Graphics)

        ''' <summary>
        ''' True when pt lies inside the object's bounds, rotated as Draw rotates them.
        ''' </summary>
        Public Overridable Function HitTest(ByVal pt As Point) As Boolean
            Using bounds As New GraphicsPath, turn As New Matrix
                bounds.AddRectangle(New Rectangle(X, Y, Width, Height))
                turn.RotateAt(m_Rotation, New PointF(X, Y), MatrixOrder.Append)
                bounds.Transform(turn)
                Return bounds.IsVisible(pt)
            End Using
        End Function
    End Class
End Namespace
