''' <summary>
''' Two-dimensional vector of doubles, used by Geometry to measure the distance from a point to a
''' segment. The dot-product operator supplies the projection and AngleBetween the direction test.
''' AngleBetween feeds the cross and dot products to Atan2, which gives a signed angle in degrees
''' from -180 to 180. For example, (1,0) and (0,1) give 90. Length is the Euclidean norm, 5 for
''' (3,4).
''' </summary>
Public Structure Vector
    Public _x As Double
    Public _y As Double

    Public Sub New(ByVal x As Double, ByVal y As Double)
        _x = x
        _y = y
    End Sub

    Public Property X() As Double
        Get
            Return _x
        End Get
        Set(ByVal value As Double)
            _x = value
        End Set
    End Property

    Public Property Y() As Double
        Get
            Return _y
        End Get
        Set(ByVal value As Double)
            _y = value
        End Set
    End Property

    Public Shared Function CrossProduct(ByVal vector1 As Vector, ByVal vector2 As Vector) As Double
        Return vector1._x * vector2._y - vector1._y * vector2._x
    End Function

    Public Shared Function AngleBetween(ByVal vector1 As Vector, ByVal vector2 As Vector) As Double
        Dim sin As Double = vector1._x * vector2._y - vector2._x * vector1._y
        Dim cos As Double = vector1._x * vector2._x + vector1._y * vector2._y

        Return Math.Atan2(sin, cos) * (180 / Math.PI)
    End Function

    Public Shared Operator -(ByVal vector1 As Vector, ByVal vector2 As Vector) As Vector
        Return New Vector(vector1.X - vector2.X, vector1.Y - vector2.Y)
    End Operator

    ' Dot product
    Public Shared Operator *(ByVal vector1 As Vector, ByVal vector2 As Vector) As Double
        Return vector1._x * vector2._x + vector1._y * vector2._y
    End Operator

    Public ReadOnly Property Length() As Double
        Get
            Return Math.Sqrt(_x * _x + _y * _y)
        End Get
    End Property

End Structure
