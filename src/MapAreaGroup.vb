' Turns a named group of map areas into a shape that can be drawn and hit-tested.
' UpdateMapRegionInfo takes the latitude/longitude bounding box of every area's border points.
' RefreshRegion projects each area for the current view and collects land and water outlines into
' two graphics paths and a combined Region, which Paint then fills and outlines. Rebuilding,
' painting and disposal all lock on SyncRoot, since each refresh replaces the paths wholesale.
Partial Public Class MapAreaGroup
    Inherits MapElement

#Region "Members"

    Private _areas As List(Of MapArea)
    ''' <summary>
    ''' Every group starts with its own Border instance; setting Border to Nothing turns off border
    ''' drawing in Paint.
    ''' </summary>
    Private _border As Border = New Border
    Private _alpha As Integer = 255
    Private _waterColor As Color

    ''' <summary>
    ''' Stays False until the first RefreshRegion, so Paint draws nothing before the paths exist.
    ''' </summary>
    Private _doPaint As Boolean
    Private _landPath As Drawing2D.GraphicsPath
    Private _waterPath As Drawing2D.GraphicsPath

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        Me.BackColor = ColorTable.LandColors.Default
        Me.WaterColor = ColorTable.LandColors.Water
    End Sub

#End Region

#Region "Properties"

    Public Property Border() As Border
        Get
            Return _border
        End Get
        Set(ByVal value As Border)
            _border = value
        End Set
    End Property

    Public Property Alpha() As Integer
        Get
            Return _alpha
        End Get
        Set(ByVal value As Integer)
            ' Clamped to the 0 to 255 range that Color.FromArgb accepts, so 300 is stored as 255
            ' and -5 as 0.
            If (value > 255) Then value = 255
            If (value < 0) Then value = 0
            _alpha = value
        End Set
    End Property

    Public Property WaterColor() As Color
        Get
            Return _waterColor
        End Get
        Set(ByVal value As Color)
            _waterColor = value
        End Set
    End Property

    Public Overrides Property Name() As String
        Get
            ' The displayed name is always the language entry for the group's ID. A value set here
            ' is stored on the base but is not returned by this getter.
            Return Languages.Item(Me.ID)
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property

    Public ReadOnly Property Areas() As List(Of MapArea)
        Get
            If (_areas Is Nothing) Then _areas = New List(Of MapArea)
            Return _areas
        End Get
    End Property

#End Region

#Region "Calculate"

    ''' <summary>
    ''' Takes the minimum and maximum latitude and longitude over all border points of all areas;
    ''' the nullable accumulators tell the first point apart from the rest. For points at (10, 20)
    ''' and (12, 18) the box is latitude 10 to 12 and longitude 18 to 20. A group with no points
    ''' gets an all-zero box.
    ''' </summary>
    Public Overrides Sub UpdateMapRegionInfo()
        Dim maxLat, maxLong, minLat, minLong As Double?
        For Each a As MapArea In Me.Areas
            For Each latlong As MapPoint In a.BorderPoints
                If (maxLat.HasValue) Then
                    maxLat = Math.Max(maxLat.Value, latlong.Latitude)
                Else
                    maxLat = latlong.Latitude
                End If
                If (minLat.HasValue) Then
                    minLat = Math.Min(minLat.Value, latlong.Latitude)
                Else
                    minLat = latlong.Latitude
                End If
                If (maxLong.HasValue) Then
                    maxLong = Math.Max(maxLong.Value, latlong.Longitude)
                Else
                    maxLong = latlong.Longitude
                End If
                If (minLong.HasValue) Then
                    minLong = Math.Min(minLong.Value, latlong.Longitude)
                Else
                    minLong = latlong.Longitude
                End If
            Next
        Next
        Dim regionInfo As MapRegionInfo = Me.MapRegionInfo
        If (maxLat.HasValue) Then
            regionInfo.MaxLatitude = maxLat.Value
        Else
            regionInfo.MaxLatitude = 0
        End If
        If (minLat.HasValue) Then
            regionInfo.MinLatitude = minLat.Value
        Else
            regionInfo.MinLatitude = 0
        End If
        If (maxLong.HasValue) Then
            regionInfo.MaxLongitude = maxLong.Value
        Else
            regionInfo.MaxLongitude = 0
        End If
        If (minLong.HasValue) Then
            regionInfo.MinLongitude = minLong.Value
        Else
            regionInfo.MinLongitude = 0
        End If
        Me.MapRegionInfo = regionInfo
    End Sub

    Public Overrides Sub RefreshRegion(ByVal pInfo As VisibleArea)
        ' The old region and paths are disposed and cleared inside the lock before rebuilding, so
        ' Paint never draws a disposed path.
        SyncLock Me.SyncRoot
            If (Me.Region IsNot Nothing) Then
                Me.Region.Dispose()
                Me.Region = Nothing
            End If
            If (_landPath IsNot Nothing) Then
                _landPath.Dispose()
                _landPath = Nothing
            End If
            If (_waterPath IsNot Nothing) Then
                _waterPath.Dispose()
                _waterPath = Nothing
            End If
            Dim useCurves As Boolean = My.Settings.CustomSettings.UseCurves
            Dim curveTension As Single = My.Settings.CustomSettings.CurveTension
            'Calculate path
            Dim points As List(Of PointF)
            For Each area As MapArea In Me.Areas
                ' Forces each area to reproject its points for pInfo; areas that end up with no
                ' points are left out.
                area.RefreshPoints(pInfo)
                points = area.Points
                If ((points IsNot Nothing) AndAlso (points.Count > 0)) Then
                    ' Only LAND and WATER areas contribute. Any other type, or a missing one, is
                    ' skipped, so such an area is neither drawn nor part of the region.
                    Select Case area.AreaType
                        Case "LAND"
                            If (_landPath Is Nothing) Then _landPath = New Drawing2D.GraphicsPath
                            If (useCurves) Then
                                ' With curves on, each area becomes a closed cardinal curve
                                ' through its points with the configured tension. Otherwise it
                                ' becomes a straight-edged polygon, closed as its own figure.
                                _landPath.AddClosedCurve(points.ToArray, curveTension)
                            Else
                                _landPath.AddPolygon(points.ToArray)
                                _landPath.CloseFigure()
                            End If
                        Case "WATER"
                            If (_waterPath Is Nothing) Then _waterPath = New Drawing2D.GraphicsPath
                            If (useCurves) Then
                                _waterPath.AddClosedCurve(points.ToArray, curveTension)
                            Else
                                _waterPath.AddPolygon(points.ToArray)
                                _waterPath.CloseFigure()
                            End If
                    End Select
                End If
            Next
            'Create region
            If (_landPath IsNot Nothing) Then Me.Region = New Region(_landPath)
            ' The region covers land and water together: it starts from land and unions water, or
            ' starts from water alone when there is no land. With neither, it stays Nothing.
            If (_waterPath IsNot Nothing) Then
                If (Me.Region Is Nothing) Then
                    Me.Region = New Region(_waterPath)
                Else
                    Me.Region.Union(_waterPath)
                End If
            End If
            _doPaint = True
        End SyncLock
    End Sub

#End Region

#Region "Paint"

    Public Overrides Sub Paint(ByVal g As Graphics)
        ' _doPaint is read outside the lock; the lock then guards the paths against a
        ' RefreshRegion running at the same time.
        If (_doPaint) Then
            SyncLock Me.SyncRoot
                ' This method changes the smoothing, compositing and interpolation settings, and
                ' the container restores the caller's settings at EndContainer.
                Dim state As Drawing2D.GraphicsContainer = g.BeginContainer

                'Draw land
                If (_landPath IsNot Nothing) Then
                    g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
                    g.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
                    g.InterpolationMode = Drawing2D.InterpolationMode.Low
                    'Fill
                    Dim fillBrush As New SolidBrush(Color.FromArgb(Me.Alpha, Me.BackColor))
                    Try
                        g.FillPath(fillBrush, _landPath)
                    Finally
                        If (fillBrush IsNot Nothing) Then fillBrush.Dispose()
                    End Try
                End If

                'Draw border
                Dim borderInfo As Border = Me.Border
                If (borderInfo IsNot Nothing) Then
                    Dim pen As Pen = borderInfo.CreatePen()
                    Try
                        ' In the default status the border is a shade darker than the fill colour;
                        ' any other status draws it black.
                        If Me.Status = GameElementStatus.Default Then
                            pen.Color = ControlPaint.Dark(Me.BackColor, 0.05F)
                        Else
                            pen.Color = Color.Black
                        End If
                        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        If (_landPath IsNot Nothing) Then g.DrawPath(pen, _landPath)
                        If (_waterPath IsNot Nothing) Then g.DrawPath(pen, _waterPath)
                    Finally
                        If (pen IsNot Nothing) Then pen.Dispose()
                    End Try
                End If

                'Draw water
                If (_waterPath IsNot Nothing) Then
                    ' Water is filled after the border is drawn, so its fill covers any part of
                    ' the border stroke that lies inside the water path.
                    g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
                    g.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
                    g.InterpolationMode = Drawing2D.InterpolationMode.Low
                    'Fill
                    Dim fillBrush As New SolidBrush(Color.FromArgb(Me.Alpha, Me.WaterColor))
                    Try
                        g.FillPath(fillBrush, _waterPath)
                    Finally
                        If (fillBrush IsNot Nothing) Then fillBrush.Dispose()
                    End Try
                End If

                g.EndContainer(state)
            End SyncLock
        End If
    End Sub

#End Region

#Region "Distance"

    ''' <summary>
    ''' A point that Contains reports as inside the group has distance 0. Otherwise the nearest area
    ''' wins, so areas at 12.5 and 4 give 4. Areas without cached points are ignored, and if no area
    ''' has any points the result is Nothing.
    ''' </summary>
    Public Overrides Function GetDistance(ByVal p As PointF) As Double?
        If (Me.Contains(p)) Then Return 0
        Dim distance As Double? = Nothing
        For Each area As MapArea In Me.Areas
            Dim areaDistance As Double? = area.GetDistance(p)
            If areaDistance.HasValue Then
                If (distance.HasValue) Then
                    distance = Math.Min(distance.Value, areaDistance.Value)
                Else
                    distance = areaDistance
                End If
            End If
        Next
        Return distance
    End Function

#End Region

#Region "Dispose"

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            SyncLock Me.SyncRoot
                'Dispose areas
                Dim a As List(Of MapArea) = Me.Areas
                ' Each area is disposed, last first, and the list is emptied before the paths are
                ' released, all under the same lock that painting uses.
                For i As Integer = a.Count - 1 To 0 Step -1
                    a.Item(i).Dispose()
                Next
                a.Clear()
                'Dispose path
                If (_landPath IsNot Nothing) Then
                    _landPath.Dispose()
                    _landPath = Nothing
                End If
                If (_waterPath IsNot Nothing) Then
                    _waterPath.Dispose()
                    _waterPath = Nothing
                End If
            End SyncLock
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
