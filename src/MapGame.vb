' A map quiz game that loads one or more map files named by the exercise, marks the map's area
' groups, ranges, rivers and the exercise's cities as quizzed or not, and turns the quizzed ones
' into questions. Initialize must run before LoadQuestions, because LoadQuestions only picks
' elements whose Status Initialize set to InExercise. Setting VisibleArea fits the view to the
' elements, rebuilds the four displayed lists (AreaGroups, Ranges, Cities, Rivers) and recomputes
' every element's screen region. Paint and HitTest then work only on those displayed lists, and
' the status-to-color methods decide how each element is drawn.
Imports System
Imports System.Drawing
Imports System.Collections.Generic

Public Class MapGame
    Inherits Game

#Region "Object initialization"
    Public Sub New(ByVal exercise As Exercise)
        MyBase.New(exercise)
    End Sub
    Protected Overrides Sub Initialize()
        ' Marks each map element that the exercise names and gives it a back color. An element the
        ' exercise does not name keeps whatever Status it already had; only its back color is
        ' recomputed from that status.
        Dim ex As Exercise = Exercise
        Dim map As Map = Me.Map

        'Areas
        For Each a As MapAreaGroup In map.AreaGroups
            'Update map region information for all elements
            a.UpdateMapRegionInfo()

            'Set element status & backcolor based on exercise
            Dim ee As ExerciseElement = ex.GetArea(a.ID)
            If (Not ee Is Nothing) Then
                If ee.NoQuiz Then
                    a.Status = GameElementStatus.NoQuiz
                Else
                    a.Status = GameElementStatus.InExercise
                End If
            End If
            UpdateElementBackColor(a)

            'Set water color
            Dim bg As Color = ex.BackgroundColor
            ' The exercise background is copied to every area group as its water color, but only
            ' when it is neither empty nor transparent; otherwise each group keeps its own water
            ' color.
            If (Not bg.IsEmpty AndAlso Not bg = Color.Transparent) Then a.WaterColor = bg
        Next

        'Ranges
        For Each a As MapRange In map.Ranges
            'Update map region information for all elements
            a.UpdateMapRegionInfo()

            ' Ranges follow the same rule as area groups: NoQuiz ranges get a color but no
            ' question, and ranges the exercise does not list are left alone.
            Dim ee As ExerciseElement = ex.GetRange(a.ID)
            If (Not ee Is Nothing) Then
                If ee.NoQuiz Then
                    a.Status = GameElementStatus.NoQuiz
                Else
                    a.Status = GameElementStatus.InExercise
                End If
            End If
            UpdateElementBackColor(a)
        Next

        'Cities
        For Each e As MapCity In ex.Cities
            'Update map region information for all elements
            e.UpdateMapRegionInfo()
            'Set element status & backcolor based on exercise
            e.Status = GameElementStatus.InExercise
            ' Unlike the other element kinds, every city comes from the exercise itself, so all of
            ' them are InExercise and none are NoQuiz.
            UpdateElementBackColor(e)
            ' Cities are added to the displayed list here. RefreshElements clears and refills that
            ' list, so the same city is never held twice.
            Me.Cities.Add(e)
        Next

        'Rivers
        For Each e As MapRiver In map.Rivers
            'Update map region information for all elements
            e.UpdateMapRegionInfo()
            'Set element status & backcolor based on exercise
            Dim ee As ExerciseElement = ex.GetRiver(e.ID)
            If (Not ee Is Nothing) Then
                If ee.NoQuiz Then
                    e.Status = GameElementStatus.NoQuiz
                Else
                    e.Status = GameElementStatus.InExercise
                End If
            End If
            ' A river with no control points of its own gets them from its branches, appended in
            ' branch order. A river that already has at least one control point is left unchanged.
            If e.ControlPoints.Count < 1 Then
                For Each b As MapRiverBranch In e.Branches
                    e.ControlPoints.AddRange(b.Points)
                Next
            End If
            UpdateElementBackColor(e)
        Next
    End Sub
    ''' <summary>
    ''' Builds one question per element whose Status is InExercise, in the order areas, cities,
    ''' ranges, rivers. NoQuiz and unlisted elements are still drawn but are never asked. This
    ''' depends on Initialize having set the statuses first.
    ''' </summary>
    Protected Overrides Sub LoadQuestions()
        Dim map As Map = Me.Map
        Dim ex As Exercise = Exercise
        Dim gq As List(Of GameQuestion) = Me.Questions

        'Areas
        For Each e As MapAreaGroup In map.AreaGroups
            If e.Status = GameElementStatus.InExercise Then
                gq.Add(New GameQuestion(e))
            End If
        Next

        'Cities
        For Each e As MapCity In ex.Cities
            If e.Status = GameElementStatus.InExercise Then
                gq.Add(New GameQuestion(e))
            End If
        Next

        'Ranges
        For Each e As MapRange In map.Ranges
            If e.Status = GameElementStatus.InExercise Then
                gq.Add(New GameQuestion(e))
            End If
        Next

        'Rivers
        For Each e As MapRiver In map.Rivers
            If e.Status = GameElementStatus.InExercise Then
                gq.Add(New GameQuestion(e))
            End If
        Next
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Current view window. UpdateProjectionInfo writes its latitude and mid-longitude fields
    ''' directly, and painting and hit testing read it.
    ''' </summary>
    Private _visibleArea As VisibleArea
    Public Property VisibleArea() As VisibleArea
        Get
            Return _visibleArea
        End Get
        Set(ByVal value As VisibleArea)
            ' Assigning a value equal to the current one does nothing. Otherwise the order
            ' matters: the bounds are fitted first, then RefreshElements culls ranges against the
            ' new visible box, and only then are regions recomputed for the rebuilt lists.
            If Not _visibleArea.Equals(value) Then
                _visibleArea = value
                UpdateProjectionInfo()
                RefreshElements()
                RefreshRegions()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Fits the view only when the current VisibleArea is not valid. It takes the union of the
    ''' bounding boxes of the displayed elements: area groups count when InExercise or NoQuiz, and
    ''' the other kinds count only when InExercise. Because the setter calls this before
    ''' RefreshElements, it reads the lists as they stood before the rebuild.
    ''' </summary>
    Public Sub UpdateProjectionInfo()
        Dim va As VisibleArea = Me.VisibleArea

        ' Each Nullable starts with no value. The first counted element seeds it, and later
        ' elements only widen it through Max and Min.
        If Not va.IsValid Then
            Dim maxLatitude, maxLongitude, minLatitude, minLongitude As Nullable(Of Double)
            For Each e As MapAreaGroup In AreaGroups
                If e.Status = GameElementStatus.InExercise OrElse e.Status = GameElementStatus.NoQuiz Then
                    If maxLatitude.HasValue Then
                        maxLatitude = Math.Max(maxLatitude.Value, e.MapRegionInfo.MaxLatitude)
                    Else
                        maxLatitude = e.MapRegionInfo.MaxLatitude
                    End If

                    If minLatitude.HasValue Then
                        minLatitude = Math.Min(minLatitude.Value, e.MapRegionInfo.MinLatitude)
                    Else
                        minLatitude = e.MapRegionInfo.MinLatitude
                    End If

                    If maxLongitude.HasValue Then
                        maxLongitude = Math.Max(maxLongitude.Value, e.MapRegionInfo.MaxLongitude)
                    Else
                        maxLongitude = e.MapRegionInfo.MaxLongitude
                    End If

                    If minLongitude.HasValue Then
                        minLongitude = Math.Min(minLongitude.Value, e.MapRegionInfo.MinLongitude)
                    Else
                        minLongitude = e.MapRegionInfo.MinLongitude
                    End If
                End If
            Next

            For Each e As MapCity In Cities
                If e.Status = GameElementStatus.InExercise Then
                    If maxLatitude.HasValue Then
                        maxLatitude = Math.Max(maxLatitude.Value, e.MapRegionInfo.MaxLatitude)
                    Else
                        maxLatitude = e.MapRegionInfo.MaxLatitude
                    End If

                    If minLatitude.HasValue Then
                        minLatitude = Math.Min(minLatitude.Value, e.MapRegionInfo.MinLatitude)
                    Else
                        minLatitude = e.MapRegionInfo.MinLatitude
                    End If

                    If maxLongitude.HasValue Then
                        maxLongitude = Math.Max(maxLongitude.Value, e.MapRegionInfo.MaxLongitude)
                    Else
                        maxLongitude = e.MapRegionInfo.MaxLongitude
                    End If

                    If minLongitude.HasValue Then
                        minLongitude = Math.Min(minLongitude.Value, e.MapRegionInfo.MinLongitude)
                    Else
                        minLongitude = e.MapRegionInfo.MinLongitude
                    End If
                End If
            Next

            For Each e As MapRange In Ranges
                If e.Status = GameElementStatus.InExercise Then
                    If maxLatitude.HasValue Then
                        maxLatitude = Math.Max(maxLatitude.Value, e.MapRegionInfo.MaxLatitude)
                    Else
                        maxLatitude = e.MapRegionInfo.MaxLatitude
                    End If

                    If minLatitude.HasValue Then
                        minLatitude = Math.Min(minLatitude.Value, e.MapRegionInfo.MinLatitude)
                    Else
                        minLatitude = e.MapRegionInfo.MinLatitude
                    End If

                    If maxLongitude.HasValue Then
                        maxLongitude = Math.Max(maxLongitude.Value, e.MapRegionInfo.MaxLongitude)
                    Else
                        maxLongitude = e.MapRegionInfo.MaxLongitude
                    End If

                    If minLongitude.HasValue Then
                        minLongitude = Math.Min(minLongitude.Value, e.MapRegionInfo.MinLongitude)
                    Else
                        minLongitude = e.MapRegionInfo.MinLongitude
                    End If
                End If
            Next

            For Each e As MapRiver In Rivers
                If e.Status = GameElementStatus.InExercise Then
                    If maxLatitude.HasValue Then
                        maxLatitude = Math.Max(maxLatitude.Value, e.MapRegionInfo.MaxLatitude)
                    Else
                        maxLatitude = e.MapRegionInfo.MaxLatitude
                    End If

                    If minLatitude.HasValue Then
                        minLatitude = Math.Min(minLatitude.Value, e.MapRegionInfo.MinLatitude)
                    Else
                        minLatitude = e.MapRegionInfo.MinLatitude
                    End If

                    If maxLongitude.HasValue Then
                        maxLongitude = Math.Max(maxLongitude.Value, e.MapRegionInfo.MaxLongitude)
                    Else
                        maxLongitude = e.MapRegionInfo.MaxLongitude
                    End If

                    If minLongitude.HasValue Then
                        minLongitude = Math.Min(minLongitude.Value, e.MapRegionInfo.MinLongitude)
                    Else
                        minLongitude = e.MapRegionInfo.MinLongitude
                    End If
                End If
            Next

            ' Each bound is written only if some element supplied it. With no counted element at
            ' all, the view keeps its previous latitudes and mid-longitude.
            If maxLatitude.HasValue Then
                _visibleArea.MaxLatitude = maxLatitude.Value
            End If
            If minLatitude.HasValue Then
                _visibleArea.MinLatitude = minLatitude.Value
            End If
            If maxLongitude.HasValue AndAlso minLongitude.HasValue Then
                ' Only the centre longitude is stored, not the two edges. For example, min 10 and
                ' max 30 give MidLongitude 20, and the grid later spans 20 ± 180.
                _visibleArea.MidLongitude = (maxLongitude.Value + minLongitude.Value) / 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the four displayed lists from the map and the exercise. Area groups and cities are
    ''' always all included. Ranges are included only when their box intersects the visible box, and
    ''' rivers only when the exercise lists them, whether quizzed or NoQuiz.
    ''' </summary>
    Public Sub RefreshElements()
        Dim ex As Exercise = Exercise
        Dim map As Map = Me.Map
        Dim visibleBBox As MapRegionInfo = Me.VisibleArea.MapRegionInfo

        'Areas
        AreaGroups.Clear()
        For Each e As MapAreaGroup In map.AreaGroups
            AreaGroups.Add(e)
        Next

        'Ranges
        Ranges.Clear()
        For Each e As MapRange In map.Ranges
            If visibleBBox.Intersects(e.MapRegionInfo) Then
                Ranges.Add(e)
            End If
        Next

        'Cities
        Cities.Clear()
        For Each e As MapCity In ex.Cities
            Cities.Add(e)
        Next

        'Rivers
        Rivers.Clear()
        For Each e As MapRiver In map.Rivers
            Dim ee As ExerciseElement = ex.GetRiver(e.ID)
            If Not ee Is Nothing Then
                Rivers.Add(e)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Asks every displayed element to recompute its region for the current visible area. Elements
    ''' left out of the lists by RefreshElements keep their old regions.
    ''' </summary>
    Public Sub RefreshRegions()
        Dim va As VisibleArea = Me.VisibleArea
        For Each e As MapAreaGroup In AreaGroups
            e.RefreshRegion(va)
        Next
        For Each e As MapRange In Ranges
            e.RefreshRegion(va)
        Next
        For Each e As MapCity In Cities
            e.RefreshRegion(va)
        Next
        For Each e As MapRiver In Rivers
            e.RefreshRegion(va)
        Next
    End Sub
    ''' <summary>
    ''' Loaded on first access. The first file in the exercise's MapFiles creates the map and each
    ''' later file is merged into it, so merge order follows list order.
    ''' </summary>
    Private _map As Map
    Public ReadOnly Property Map() As Map
        Get
            ' With no exercise, or an empty MapFiles list, _map stays Nothing, and loading is
            ' tried again on the next access.
            If _map Is Nothing Then
                Dim ex As Exercise = Exercise
                If Not ex Is Nothing Then
                    'Load map files
                    Dim mapfiles As List(Of String) = ex.MapFiles
                    Dim len As Integer = mapfiles.Count
                    For i As Integer = 0 To len - 1
                        Dim s As String = mapfiles.Item(i)
                        If i = 0 Then
                            _map = Map.FromFile(s)
                        Else
                            _map.Merge(Map.FromFile(s))
                        End If
                    Next
                End If
            End If
            Return _map
        End Get
    End Property

    ''' <summary>
    ''' The element lists are created on first access, so callers never see Nothing. Dispose reads
    ''' the backing fields directly, so a list that was never touched reaches it as Nothing.
    ''' </summary>
    Private _areaGroups As List(Of MapAreaGroup)
    Public ReadOnly Property AreaGroups() As List(Of MapAreaGroup)
        Get
            If _areaGroups Is Nothing Then
                _areaGroups = New List(Of MapAreaGroup)
            End If
            Return _areaGroups
        End Get
    End Property

    Private _cities As List(Of MapCity)
    Public ReadOnly Property Cities() As List(Of MapCity)
        Get
            If _cities Is Nothing Then
                _cities = New List(Of MapCity)
            End If
            Return _cities
        End Get
    End Property

    Private _ranges As List(Of MapRange)
    Public ReadOnly Property Ranges() As List(Of MapRange)
        Get
            If _ranges Is Nothing Then
                _ranges = New List(Of MapRange)
            End If
            Return _ranges
        End Get
    End Property

    Private _rivers As List(Of MapRiver)
    Public ReadOnly Property Rivers() As List(Of MapRiver)
        Get
            If _rivers Is Nothing Then
                _rivers = New List(Of MapRiver)
            End If
            Return _rivers
        End Get
    End Property

#End Region

#Region "Painting"
    ''' <summary>
    ''' The drawing order sets the stacking: grid at the bottom, then land and water, ranges,
    ''' rivers, and cities on top.
    ''' </summary>
    Public Overrides Sub Paint(ByVal g As Graphics)
        PaintGrid(g)
        PaintAreaGroups(g)
        PaintRanges(g)
        PaintRivers(g)
        PaintCities(g)
    End Sub
    Private Sub PaintGrid(ByVal g As Graphics)
        PaintGrid(10, Color.Aqua, g)
    End Sub
    ''' <summary>
    ''' The grid color is fixed inside this method at a dark blue with a 1-pixel pen, so the color
    ''' passed by the caller does not reach the pen. Any exception is written to the console and the
    ''' rest of the grid is skipped.
    ''' </summary>
    Private Sub PaintGrid(ByVal intDensity As Integer, ByVal gridColor As Color, ByVal g As Graphics)
        Try
            Dim grid As Pen = New Pen(Color.Green)

            'Define the visible part of the grid
            Dim bottomLatitude As Single = Math.Max(-89, _visibleArea.MinLatitude)
            Dim topLatitude As Single = Math.Min(89, _visibleArea.MaxLatitude)

            'Define grid color and thickness
            grid.Color = Color.FromArgb(255, 36, 36, 132)
            grid.Width = 1

            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            Dim va As VisibleArea = Me.VisibleArea
            'Draw longitude grid
            For latCount As Integer = Math.Round(bottomLatitude) \ intDensity * 8 - 8 To Math.Round(topLatitude) \ intDensity * 8 - 1 + 8
                ' Meridians cover 360 degrees centred on MidLongitude. For example, MidLongitude
                ' 20 and density 10 give longCount from -16 to 20, so meridians are drawn every 10
                ' degrees from -160 to 200.
                For longCount As Integer = Math.Round(_visibleArea.MidLongitude - 180) / intDensity To Math.Round(_visibleArea.MidLongitude + 180) / intDensity
                    Dim intX1, intX2 As Long, intY1, intY2 As Long
                    intX1 = va.Longitude2Pixel(latCount * intDensity / 8, longCount * intDensity)
                    intY1 = va.Latitude2Pixel(latCount * intDensity / 8)

                    intX2 = va.Longitude2Pixel(latCount * intDensity / 8 + intDensity / 8, longCount * intDensity)
                    intY2 = va.Latitude2Pixel(latCount * intDensity / 8 + intDensity / 8)
                    intY2 += 1

                    g.DrawLine(grid, intX1, intY1, intX2, intY2)
                Next
            Next

            'Draw latitude grid
            For latCount As Integer = Math.Round(bottomLatitude) \ intDensity To Math.Round(topLatitude) \ intDensity
                ' Parallels whose absolute latitude reaches MAX_LATITUDE are skipped. Each drawn
                ' parallel runs the full 360 degrees around MidLongitude.
                If Math.Abs(latCount * intDensity) < My.MySettings.MAX_LATITUDE Then
                    Dim intX1, intX2 As Long, intY1, intY2 As Long
                    intX1 = va.Longitude2Pixel(latCount * intDensity, _visibleArea.MidLongitude - 180)
                    intY1 = va.Latitude2Pixel(latCount * intDensity)

                    intX2 = va.Longitude2Pixel(latCount * intDensity, _visibleArea.MidLongitude + 180)
                    intY2 = va.Latitude2Pixel(latCount * intDensity)

                    g.DrawLine(grid, intX1, intY1, intX2, intY2)
                End If
            Next

            grid.Dispose()

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Two passes: groups whose first area is not WATER are painted first, then water groups on top
    ''' of them. The first area alone decides which pass a group belongs to.
    ''' </summary>
    Private Sub PaintAreaGroups(ByVal g As Graphics)
        For Each e As MapAreaGroup In AreaGroups
            If e.Areas(0).AreaType <> "WATER" Then e.Paint(g)
        Next
        For Each e As MapAreaGroup In AreaGroups
            If e.Areas(0).AreaType = "WATER" Then e.Paint(g)
        Next
    End Sub
    Private Sub PaintRanges(ByVal g As Graphics)
        For Each e As MapRange In Ranges
            ' Ranges still at Default status are not drawn at all.
            If e.Status <> GameElementStatus.Default Then e.Paint(g)
        Next
    End Sub
    Private Sub PaintRivers(ByVal g As Graphics)
        For Each e As MapRiver In Rivers
            e.Paint(g)
        Next
    End Sub
    ''' <summary>
    ''' Found cities are painted first so that cities still in play (InExercise, Highlight1,
    ''' Highlight2, Default) are drawn over them. Cities with any other status, such as NoQuiz, are
    ''' not painted.
    ''' </summary>
    Private Sub PaintCities(ByVal g As Graphics)
        For Each e As MapCity In Cities
            If e.Status = GameElementStatus.Found1 Or e.Status = GameElementStatus.Found2 Or e.Status = GameElementStatus.Found3 Or e.Status = GameElementStatus.Found4 Then
                e.Paint(g)
            End If
        Next
        For Each e As MapCity In Cities
            If e.Status = GameElementStatus.InExercise Or e.Status = GameElementStatus.Highlight1 Or e.Status = GameElementStatus.Highlight2 Or e.Status = GameElementStatus.Default Then
                e.Paint(g)
            End If
        Next
    End Sub
#End Region

#Region "Hit test"
    ''' <summary>
    ''' With no filter, the nearest of the city, river and range hits wins. Each comparison uses a
    ''' strict less-than, so on a tie the earlier kind is kept, with cities ahead of rivers and
    ''' rivers ahead of ranges. Area groups are tried only when nothing else was hit or the best hit
    ''' is farther than 15.
    ''' </summary>
    Public Overrides Function HitTest(ByVal point As PointF, ByVal typeFilter As Type) As GameHitTest
        Dim result As GameHitTest = Nothing

        If typeFilter Is Nothing Then
            'Return the closest element
            Dim cityTest As GameHitTest = CityHitTest(point)
            If Not cityTest Is Nothing Then
                result = cityTest
            End If
            Dim riverTest As GameHitTest = RiverHitTest(point)
            If Not riverTest Is Nothing Then
                If result Is Nothing Then
                    result = riverTest
                Else
                    If riverTest.Distance < result.Distance Then
                        result = riverTest
                    End If
                End If
            End If
            Dim rangeTest As GameHitTest = RangeHitTest(point)
            If Not rangeTest Is Nothing Then
                If result Is Nothing Then
                    result = rangeTest
                Else
                    If rangeTest.Distance < result.Distance Then
                        result = rangeTest
                    End If
                End If
            End If

            ' For example, a city at distance 40 is replaced by an area group that contains the
            ' point, while a city at distance 10 is kept. If no area group contains the point, the
            ' farther hit stands.
            If result Is Nothing Then
                result = AreaGroupHitTest(point)
            ElseIf result.Distance > 15 Then
                'If an element other than an area group is found, but the distance to the nearest area group is zero, use the area group
                Dim areaGroupTest As GameHitTest = AreaGroupHitTest(point)
                If Not areaGroupTest Is Nothing Then
                    result = areaGroupTest
                End If
            End If
        Else
            'Return element of specified type
            If typeFilter Is GetType(MapCity) Then
                Return CityHitTest(point)
            ElseIf typeFilter Is GetType(MapRiver) Then
                Return RiverHitTest(point)
            ElseIf typeFilter Is GetType(MapRange) Then
                Return RangeHitTest(point)
            ElseIf typeFilter Is GetType(MapAreaGroup) Then
                Return AreaGroupHitTest(point)
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Check if the specified point is on a city
    ''' </summary>
    Private Function CityHitTest(ByVal point As PointF) As GameHitTest
        ' Keeps the nearest non-Default city with a distance under 200, or returns Nothing. Unlike
        ' the river, range and area tests, NoQuiz cities are not skipped here.
        Dim result As GameHitTest = Nothing
        Dim distance As Nullable(Of Double) = Nothing

        For Each e As MapCity In Cities
            If e.Status <> GameElementStatus.Default Then
                Dim dist As Nullable(Of Double) = e.GetDistance(point)
                If dist.HasValue AndAlso dist.Value < 200 Then
                    If distance.HasValue Then
                        If dist.Value < distance.Value Then
                            distance = dist
                            result = New GameHitTest(e, point, dist.Value)
                        End If
                    Else
                        distance = dist
                        result = New GameHitTest(e, point, dist.Value)
                    End If
                End If
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Check if the specified point is on a river
    ''' </summary>
    Private Function RiverHitTest(ByVal point As PointF) As GameHitTest
        ' Returns the nearest river that is neither Default nor NoQuiz and reports a distance.
        ' Rivers have no distance cutoff, so any quizzable river can be the answer.
        Dim result As GameHitTest = Nothing
        Dim distance As Nullable(Of Double) = Nothing

        For Each e As MapRiver In Rivers
            If e.Status <> GameElementStatus.Default And e.Status <> GameElementStatus.NoQuiz Then
                Dim dist As Nullable(Of Double) = e.GetDistance(point)
                If dist.HasValue Then
                    If distance.HasValue Then
                        If dist.Value < distance.Value Then
                            distance = dist
                            result = New GameHitTest(e, point, dist.Value)
                        End If
                    Else
                        distance = dist
                        result = New GameHitTest(e, point, dist.Value)
                    End If
                End If
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Check if the specified point is on a range
    ''' </summary>
    Private Function RangeHitTest(ByVal point As PointF) As GameHitTest
        ' Same nearest-element search as for rivers, without a distance cutoff, over the displayed
        ' ranges.
        Dim result As GameHitTest = Nothing
        Dim distance As Nullable(Of Double) = Nothing

        For Each e As MapRange In Ranges
            If e.Status <> GameElementStatus.Default And e.Status <> GameElementStatus.NoQuiz Then
                Dim dist As Nullable(Of Double) = e.GetDistance(point)
                If dist.HasValue Then
                    If distance.HasValue Then
                        If dist.Value < distance.Value Then
                            distance = dist
                            result = New GameHitTest(e, point, dist.Value)
                        End If
                    Else
                        distance = dist
                        result = New GameHitTest(e, point, dist.Value)
                    End If
                End If
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Check if the specified point is in an area group
    ''' </summary>
    Private Function AreaGroupHitTest(ByVal point As PointF) As GameHitTest
        ' Returns the first group in list order that contains the point, with distance 0.
        ' Overlapping groups are not compared, and Default and NoQuiz groups are ignored.
        Dim result As GameHitTest = Nothing

        For Each e As MapAreaGroup In AreaGroups
            If e.Status <> GameElementStatus.Default And e.Status <> GameElementStatus.NoQuiz Then
                If e.Contains(point) Then
                    result = New GameHitTest(e, point, 0)
                    Return result
                End If
            End If
        Next

        Return result
    End Function
#End Region

#Region "Element status and colors"
    ''' <summary>
    ''' With no question, or in any case other than the one below, the base class decides the
    ''' status.
    ''' </summary>
    Public Overrides Sub UpdateElementStatus(ByVal q As GameQuestion, ByVal e As GameElement)
        If q Is Nothing Then
            MyBase.UpdateElementStatus(q, e)
        Else
            Dim answerCount As Integer = q.Answers.Count
            Dim foundIt As Boolean = Not q.CorrectAnswer Is Nothing

            ' After the third answer with still no correct one, only the element's back color
            ' changes, to the Highlight2 color for its type. Its Status is left as it was. An
            ' element of any other type gets an empty Color.
            If answerCount = 3 And Not foundIt Then
                'Highlight correct answer
                Dim c As Color
                Dim city As MapCity = TryCast(e, MapCity)
                If Not city Is Nothing Then
                    c = ColorTable.CityColors.Highlight2
                Else
                    Dim river As MapRiver = TryCast(e, MapRiver)
                    If Not river Is Nothing Then
                        c = ColorTable.RiverColors.Highlight2
                    Else
                        Dim range As MapRange = TryCast(e, MapRange)
                        If Not range Is Nothing Then
                            c = ColorTable.RangeColors.Highlight2
                        Else
                            Dim area As MapAreaGroup = TryCast(e, MapAreaGroup)
                            If Not area Is Nothing Then
                                c = ColorTable.LandColors.Highlight2
                            End If
                        End If
                    End If
                End If

                If foundIt Then
                    e.Status = GameElementStatus.Found3
                End If

                e.BackColor = c
            Else
                MyBase.UpdateElementStatus(q, e)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on the runtime type, tested in the order city, river, range, area group. A null
    ''' element, or one of any other type, is left unchanged.
    ''' </summary>
    Public Overrides Sub UpdateElementBackColor(ByVal e As GameElement)
        If Not e Is Nothing Then
            Dim city As MapCity = TryCast(e, MapCity)
            If Not city Is Nothing Then
                UpdateCityBackColor(city)
            Else
                Dim river As MapRiver = TryCast(e, MapRiver)
                If Not river Is Nothing Then
                    UpdateRiverBackColor(river)
                Else
                    Dim range As MapRange = TryCast(e, MapRange)
                    If Not range Is Nothing Then
                        UpdateRangeBackColor(range)
                    Else
                        Dim area As MapAreaGroup = TryCast(e, MapAreaGroup)
                        If Not area Is Nothing Then
                            UpdateAreaGroupBackColor(area)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Highlight1 cities reuse the InExercise color, so they look the same as cities still in play.
    ''' NoQuiz has no case, so such a city keeps its previous color.
    ''' </summary>
    Private Sub UpdateCityBackColor(ByVal city As MapCity)
        Select Case city.Status
            Case GameElementStatus.Default
                city.BackColor = ColorTable.CityColors.Default
            Case GameElementStatus.InExercise
                city.BackColor = ColorTable.CityColors.InExercise
            Case GameElementStatus.Found1
                city.BackColor = ColorTable.CityColors.Found1
            Case GameElementStatus.Found2
                city.BackColor = ColorTable.CityColors.Found2
            Case GameElementStatus.Found3
                city.BackColor = ColorTable.CityColors.Found3
            Case GameElementStatus.Found4
                city.BackColor = ColorTable.CityColors.Found4
            Case GameElementStatus.Highlight1
                city.BackColor = ColorTable.CityColors.InExercise
            Case GameElementStatus.Highlight2
                city.BackColor = ColorTable.CityColors.Highlight2
        End Select
    End Sub
    ''' <summary>
    ''' Each river status has its own color in the river table, including NoQuiz.
    ''' </summary>
    Private Sub UpdateRiverBackColor(ByVal river As MapRiver)
        Select Case river.Status
            Case GameElementStatus.Default
                river.BackColor = ColorTable.RiverColors.Default
            Case GameElementStatus.InExercise
                river.BackColor = ColorTable.RiverColors.InExercise
            Case GameElementStatus.Found1
                river.BackColor = ColorTable.RiverColors.Found1
            Case GameElementStatus.Found2
                river.BackColor = ColorTable.RiverColors.Found2
            Case GameElementStatus.Found3
                river.BackColor = ColorTable.RiverColors.Found3
            Case GameElementStatus.Found4
                river.BackColor = ColorTable.RiverColors.Found4
            Case GameElementStatus.Highlight1
                river.BackColor = ColorTable.RiverColors.Highlight1
            Case GameElementStatus.Highlight2
                river.BackColor = ColorTable.RiverColors.Highlight2
            Case GameElementStatus.NoQuiz
                river.BackColor = ColorTable.RiverColors.NoQuiz
        End Select
    End Sub
    ''' <summary>
    ''' Each range status maps to the matching range color, except NoQuiz, which takes its color
    ''' from the river table.
    ''' </summary>
    Private Sub UpdateRangeBackColor(ByVal range As MapRange)
        Select Case range.Status
            Case GameElementStatus.Default
                range.BackColor = ColorTable.RangeColors.Default
            Case GameElementStatus.InExercise
                range.BackColor = ColorTable.RangeColors.InExercise
            Case GameElementStatus.Found1
                range.BackColor = ColorTable.RangeColors.Found1
            Case GameElementStatus.Found2
                range.BackColor = ColorTable.RangeColors.Found2
            Case GameElementStatus.Found3
                range.BackColor = ColorTable.RangeColors.Found3
            Case GameElementStatus.Found4
                range.BackColor = ColorTable.RangeColors.Found4
            Case GameElementStatus.Highlight1
                range.BackColor = ColorTable.RangeColors.Highlight1
            Case GameElementStatus.Highlight2
                range.BackColor = ColorTable.RangeColors.Highlight2
            Case GameElementStatus.NoQuiz
                range.BackColor = ColorTable.RiverColors.NoQuiz
        End Select
    End Sub
    ''' <summary>
    ''' Exercise-supplied land colors take precedence over the table. An empty exercise color, or a
    ''' missing exercise, falls back to ColorTable.LandColors.
    ''' </summary>
    Private Sub UpdateAreaGroupBackColor(ByVal mag As MapAreaGroup)
        Dim ex As Exercise = Exercise
        Dim defaultColor, inExerciseColor As Color
        If Not ex Is Nothing Then
            defaultColor = ex.LandDefaultColor
            inExerciseColor = ex.LandInExerciseColor
        End If

        Select Case mag.Status
            Case GameElementStatus.Default
                If defaultColor.IsEmpty Then
                    mag.BackColor = ColorTable.LandColors.Default
                Else
                    mag.BackColor = defaultColor
                End If
            Case GameElementStatus.InExercise
                If inExerciseColor.IsEmpty Then
                    mag.BackColor = ColorTable.LandColors.InExercise
                Else
                    mag.BackColor = inExerciseColor
                End If
            ' NoQuiz and Highlight1 groups share the InExercise color. For example, when the
            ' exercise sets LandInExerciseColor, all three statuses draw in that one color.
            Case GameElementStatus.NoQuiz
                If inExerciseColor.IsEmpty Then
                    mag.BackColor = ColorTable.LandColors.InExercise
                Else
                    mag.BackColor = inExerciseColor
                End If
            Case GameElementStatus.Found1
                mag.BackColor = ColorTable.LandColors.Found1
            Case GameElementStatus.Found2
                mag.BackColor = ColorTable.LandColors.Found2
            Case GameElementStatus.Found3
                mag.BackColor = ColorTable.LandColors.Found3
            Case GameElementStatus.Found4
                mag.BackColor = ColorTable.LandColors.Found4
            Case GameElementStatus.Highlight2
                mag.BackColor = ColorTable.LandColors.Highlight2
            Case GameElementStatus.Highlight1
                If inExerciseColor.IsEmpty Then
                    mag.BackColor = ColorTable.LandColors.InExercise
                Else
                    mag.BackColor = inExerciseColor
                End If
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Runs only for disposing true. The four element lists are cleared first, with the cities list
    ''' using a different first flag from the others, and then the loaded map, if any, is disposed
    ''' before the base class.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            GameUtils.ClearElements(_areaGroups, True, True)
            GameUtils.ClearElements(_cities, False, True)
            GameUtils.ClearElements(_ranges, True, True)
            GameUtils.ClearElements(_rivers, True, True)

            If Not _map Is Nothing Then _map.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
