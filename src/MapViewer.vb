''' <summary>
''' A map control that draws each area group of its assigned Map and keeps the groups' regions
''' matched to the control's visible area, which holds the client size and a latitude range of 90 to
''' -90. The visible area is passed to every group's RefreshRegion when the map is set, when the
''' control is created and when it is resized, so OnPaint only asks each group to paint onto the
''' Graphics. ElementUnderCursor switches one element's highlight on or off and repaints only the
''' regions involved.
''' </summary>
Public Class MapViewer

	Private _elementUnderCursor As MapElement
	Private _map As Map
	Private _visibleArea As VisibleArea

	''' <summary>
	''' Opaque is turned off so the background is painted before OnPaint. Double buffering reduces
	''' flicker, and ResizeRedraw repaints the whole control on every resize.
	''' </summary>
	Public Sub New()
		MyBase.SetStyle(ControlStyles.Selectable Or ControlStyles.Opaque, False)
		MyBase.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)
		MyBase.SetStyle(ControlStyles.ResizeRedraw, True)
		MyBase.TabStop = False
		_visibleArea.MaxLatitude = My.MySettings.MAX_LATITUDE
		_visibleArea.MinLatitude = My.MySettings.MIN_LATITUDE
		_visibleArea.Width = ClientSize.Width
		_visibleArea.Height = ClientSize.Height
	End Sub

	Public Property Map() As Map
		Get
			Return _map
		End Get
		Set(ByVal value As Map)
			_map = value
			' Regions are recomputed at once, so a newly assigned map paints at the current size.
			Me.RefreshGraphicsValues()
		End Set
	End Property

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		Dim currentMap As Map = Me.Map
		If currentMap IsNot Nothing Then
			For Each groupArea As MapAreaGroup In currentMap.AreaGroups
				groupArea.Paint(e.Graphics)
			Next groupArea
		End If
	End Sub

	Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)

	End Sub

	Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)

	End Sub

	Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)

	End Sub

	Private Property ElementUnderCursor() As MapElement
		Get
			Return _elementUnderCursor
		End Get
		Set(ByVal value As MapElement)

			' Assigning the same element again does nothing. Otherwise both the old region and the
			' new region are invalidated, so the old highlight is cleared and the new one is
			' drawn.
			If _elementUnderCursor IsNot value Then
				If _elementUnderCursor IsNot Nothing Then
					_elementUnderCursor.HighlightMode = False
					Me.Invalidate(_elementUnderCursor.RegionToInvalidate)
				End If
				_elementUnderCursor = value
				If _elementUnderCursor IsNot Nothing Then
					_elementUnderCursor.HighlightMode = True
					Me.Invalidate(_elementUnderCursor.RegionToInvalidate)
				End If
			End If
		End Set
	End Property

	Protected Overrides Sub OnCreateControl()
		MyBase.OnCreateControl()
		RefreshGraphicsValues()
	End Sub

	Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
		_visibleArea.Width = ClientSize.Width
		_visibleArea.Height = ClientSize.Height
		RefreshGraphicsValues()
		' The base call raises SizeChanged, so its handlers run only after the regions match the
		' new size.
		MyBase.OnSizeChanged(e)
	End Sub

	Public Sub RefreshGraphicsValues()
		Dim currentMap As Map = Me.Map
		If currentMap IsNot Nothing Then
			For Each groupArea As MapAreaGroup In currentMap.AreaGroups
				groupArea.RefreshRegion(_visibleArea)
			Next groupArea
		End If
	End Sub
End Class
