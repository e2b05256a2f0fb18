''' <summary>
''' Holds the result of a hit test as a read-only record: the element found, the point that was
''' tested and a distance, all set once by the constructor.
''' </summary>
Public Class GameHitTest

	Public Sub New(ByVal element As GameElement, ByVal point As PointF, ByVal distance As Double)
		_element = element
		_point = point
		_distance = distance
	End Sub

	Private _element As GameElement
	Public ReadOnly Property Element() As GameElement
		Get
			Return _element
		End Get
	End Property

	Private _point As PointF
	Public ReadOnly Property Point() As PointF
		Get
			Return _point
		End Get
	End Property

	Private _distance As Double
	Public ReadOnly Property Distance() As Double
		Get
			Return _distance
		End Get
	End Property

End Class
