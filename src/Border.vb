''' <summary>
''' Outline drawing information for labels and map elements: a thin black line unless changed.
''' </summary>
Public Class Border

    Private _color As Color = Color.Black
    Private _width As Single = 1

    Public Property Color() As Color
        Get
            Return _color
        End Get
        Set(ByVal value As Color)
            _color = value
        End Set
    End Property

    Public Property Width() As Single
        Get
            Return _width
        End Get
        Set(ByVal value As Single)
            _width = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a new pen of this colour and width. The caller disposes it.
    ''' </summary>
    Public Function CreatePen() As Pen
        Return New Pen(_color, _width)
    End Function

End Class
