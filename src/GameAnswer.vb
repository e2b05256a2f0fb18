''' <summary>
''' Records one element the user picked as an answer.
''' </summary>
Public Class GameAnswer

	'
	' I've left this class mostly empty with the hope that it can be shused for other purposes later on.
	'

	Private _element As GameElement
	Public Sub New(ByVal element As GameElement)
		' Rejecting Nothing guarantees Element is never Nothing.
		If element Is Nothing Then Throw New ArgumentNullException("element")
		_element = element
	End Sub

	Public ReadOnly Property Element() As GameElement
		Get
			Return _element
		End Get
	End Property

End Class
