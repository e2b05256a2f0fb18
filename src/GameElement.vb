Imports System.Drawing.Drawing2D

''' <summary>
''' Base for drawable, hit-testable game items. By default it paints nothing, contains no point, has
''' no distance and invalidates an empty rectangle.
''' </summary>
Public Class GameElement
	Implements IDisposable

	Private _syncRoot As Object
	Private _backColor As Color
	Private _name As String
	Private _id As String
	Private _status As GameElementStatus

	Public Overridable Property BackColor() As Color
		Get
			Return _backColor
		End Get
		Set(ByVal value As Color)
			_backColor = value
		End Set
	End Property

	''' <summary>Gets or sets the name of the element.</summary>
	Public Overridable Property Name() As String
		Get
			Return _name
		End Get
		Set(ByVal value As String)
			_name = value
		End Set
	End Property

	''' <summary>Gets or sets the 3-letter unique ID for the element.</summary>
	Public Overridable Property ID() As String
		Get
			Return _id
		End Get
		Set(ByVal value As String)
			_id = value
		End Set
	End Property

	''' <summary>Gets or sets the element's current exercise status.</summary>
	Public Property Status() As GameElementStatus
		Get
			Return _status
		End Get
		Set(ByVal value As GameElementStatus)
			' Setting the same status again does nothing.
			If _status = value Then Return
			_status = value
		End Set
	End Property

	Public ReadOnly Property SyncRoot() As Object
		Get
			' CompareExchange publishes only the first object when threads race, so every caller
			' locks on the same instance.
			If _syncRoot Is Nothing Then Threading.Interlocked.CompareExchange(_syncRoot, New Object, Nothing)
			Return _syncRoot
		End Get
	End Property

	''' <summary>Gets the region to invalidate when the element is redrawn (e.g. Rectangle for labels, GraphicsDrawingPath for paths).</summary>
	Public Overridable ReadOnly Property RegionToInvalidate() As Object

		Get
			' The value is passed to Control.Invalidate, so overrides should return a type that
			' Invalidate accepts.
			Return Rectangle.Empty
		End Get
	End Property

	''' <summary>Paints the element</summary>
	''' <param name="g">Graphics object to paint on.</param>
	Public Overridable Sub Paint(ByVal g As Graphics)

	End Sub

	''' <summary>Determines whether the element contains the specified point.</summary>
	''' <param name="p">Point to determine condition for.</param>
	Public Overridable Function Contains(ByVal p As PointF) As Boolean
		Return False
	End Function

	''' <summary>
	''' Nothing means no distance is available, which differs from a distance of 0.
	''' </summary>
	Public Overridable Function GetDistance(ByVal p As PointF) As Double?
		Return Nothing
	End Function

#Region " IDisposable Support "
	Private disposedValue As Boolean = False

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
		End If
		Me.disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class
