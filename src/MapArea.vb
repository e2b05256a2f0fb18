''' <summary>
''' Holds one closed outline as geographic border points, plus a matching cached list of screen
''' points. RefreshPoints projects each latitude/longitude pair through a VisibleArea into pixels
''' and reuses the cache when its size still matches. GetDistance measures a screen point against
''' the cached outline, so it only gives a result after a successful refresh.
''' </summary>
Public Class MapArea
    Implements IDisposable

#Region "Members"

    Private _areaType As String
    Private _borderPoints As List(Of MapPoint)
    ''' <summary>
    ''' Stays Nothing until the first valid refresh, and Points returns it as it is, so callers must
    ''' allow for Nothing as well as an empty list.
    ''' </summary>
    Private _points As List(Of PointF)

#End Region

#Region "Properties"

    Public Property AreaType() As String
        Get
            Return _areaType
        End Get
        Set(ByVal value As String)
            _areaType = value
        End Set
    End Property

    Public ReadOnly Property BorderPoints() As List(Of MapPoint)
        Get
            If (_borderPoints Is Nothing) Then _borderPoints = New List(Of MapPoint)
            Return _borderPoints
        End Get
    End Property

#End Region

#Region "Calculate"

    Public Sub RefreshPoints(ByVal pInfo As VisibleArea)
        ' The one-argument form always recomputes the cached points.
        RefreshPoints(pInfo, True)
    End Sub

    Public Sub RefreshPoints(ByVal pInfo As VisibleArea, ByVal force As Boolean)
        ' An invalid view empties an existing cache rather than discarding it, so GetDistance
        ' returns Nothing until the next valid refresh.
        If (pInfo.IsValid) Then
            Dim bPoints = Me.BorderPoints
            Dim c As Integer = bPoints.Count
            If (c > 0) Then
                If (_points Is Nothing) Then
                    _points = New List(Of PointF)
                    'Add points
                    For Each latlong In Me.BorderPoints
                        ' Point holds integer coordinates, so points built here are whole pixels
                        ' before being widened to PointF.
                        Dim point As New Point
                        point.X = pInfo.Longitude2Pixel(latlong.Latitude, latlong.Longitude)
                        point.Y = pInfo.Latitude2Pixel(latlong.Latitude)
                        _points.Add(point)
                    Next
                ElseIf (_points.Count = c) Then
                    'Update existing points
                    If (force) Then
                        ' Reached only when the cache already has one entry per border point and
                        ' force is True; the entries are then updated in place. With force False
                        ' the existing positions are kept.
                        For i As Integer = 0 To bPoints.Count - 1
                            Dim latlong = bPoints.Item(i)
                            Dim point = _points.Item(i)
                            point.X = pInfo.Longitude2Pixel(latlong.Latitude, latlong.Longitude)
                            point.Y = pInfo.Latitude2Pixel(latlong.Latitude)
                            _points.Item(i) = point
                        Next
                    End If
                Else
                    'Update all points
                    _points.Clear()
                    ' The border point count has changed since the last refresh, so the cache is
                    ' rebuilt from scratch.
                    For Each latlong In Me.BorderPoints
                        Dim point As New Point
                        point.X = pInfo.Longitude2Pixel(latlong.Latitude, latlong.Longitude)
                        point.Y = pInfo.Latitude2Pixel(latlong.Latitude)
                        _points.Add(point)
                    Next
                End If
            End If
        ElseIf (_points IsNot Nothing) Then
            _points.Clear()
        End If
    End Sub

    Public ReadOnly Property Points() As List(Of PointF)
        Get
            Return _points
        End Get
    End Property

    ''' <summary>
    ''' Treats the cached points as a closed ring: with three points it measures to segments 0-1,
    ''' 1-2 and 2-0 and keeps the smallest result. A single point is measured directly, and a
    ''' missing or empty cache gives Nothing.
    ''' </summary>
    Public Function GetDistance(ByVal p As PointF) As Double?
        If (_points IsNot Nothing) Then
            Dim c As Integer = _points.Count
            If (c > 0) Then
                If (c > 1) Then
                    Dim distance As Double? = Nothing
                    For i As Integer = 0 To c - 1
                        Dim segmentDistance As Double
                        If (i = c - 1) Then
                            segmentDistance = Geometry.GetDistance(p, _points.Item(i), _points.Item(0))
                        Else
                            segmentDistance = Geometry.GetDistance(p, _points.Item(i), _points.Item(i + 1))
                        End If
                        If (Not distance.HasValue OrElse segmentDistance < distance.Value) Then distance = segmentDistance
                    Next
                    Return distance
                Else
                    Return Geometry.GetDistance(p, _points.Item(0))
                End If
            End If
        End If
        Return Nothing
    End Function

#End Region

#Region "Dispose"

    Private disposedValue As Boolean = False
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
