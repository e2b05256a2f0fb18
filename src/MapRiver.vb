' Draws a river as branches of geographic points and hit-tests it in pixels. RefreshRegion
' rebuilds each branch's pixel path for the visible area, joins their bounds into the invalidation
' rectangle, and projects the separate control points to pixels. Paint strokes each branch path in
' that branch's color. Changes to BackColor or HighlightMode push the current color into every
' branch, so the white highlight reaches the drawing. Contains tests branch segments, while
' GetDistance measures only to control points. SyncRoot guards branch paths and control pixels
' across refresh, paint, hit testing and disposal.
Imports System.Drawing.Drawing2D

Public Class MapRiver : Inherits MapElement

    ''' <summary>
    ''' Passed to each branch's Contains as the pixel tolerance.
    ''' </summary>
    Private Const HitTestDistance As Double = 6 '(Pixels)

    Private _branches As List(Of MapRiverBranch)
    Private _controlPoints As List(Of MapPoint)
    ''' <summary>
    ''' Control points projected by the last RefreshRegion, in the same order as ControlPoints.
    ''' </summary>
    Private _controlPixelPoints As List(Of PointF)
    ''' <summary>
    ''' Pixel bounds of all branch paths plus a 2-pixel margin, rebuilt by RefreshRegion.
    ''' </summary>
    Private _regionToInvalidate As Rectangle

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Unlike MapCity, there is no fallback to the base name when reading.
    ''' </summary>
    Public Overrides Property Name() As String
        Get
            Return Languages.Item(ID)
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property

    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
            RefreshBranchesColors()
        End Set
    End Property

    ''' <summary>
    ''' MapElement.BackColor returns this in highlight mode, so a highlighted river is drawn white.
    ''' </summary>
    Public Overrides ReadOnly Property HighlightColor() As Color
        Get
            Return Color.White
        End Get
    End Property


    Public Overrides Property HighlightMode As Boolean
        Get
            Return MyBase.HighlightMode
        End Get
        Set(value As Boolean)
            MyBase.HighlightMode = value
            RefreshBranchesColors()
        End Set
    End Property

    ''' <summary>
    ''' Replaces each branch's color with the current BackColor, including the highlight color,
    ''' whenever BackColor or HighlightMode is set.
    ''' </summary>
    Protected Sub RefreshBranchesColors()
        Dim bgColor As Color = BackColor
        For Each b As MapRiverBranch In Branches
            b.BackColor = bgColor
        Next
    End Sub


    Public ReadOnly Property Branches As List(Of MapRiverBranch)
        Get
            ' Created on first access, so callers never get Nothing.
            If (_branches Is Nothing) Then _branches = New List(Of MapRiverBranch)
            Return _branches
        End Get
    End Property

    Public ReadOnly Property ControlPoints As List(Of MapPoint)
        Get
            If (_controlPoints Is Nothing) Then _controlPoints = New List(Of MapPoint)
            Return _controlPoints
        End Get
    End Property

    ''' <summary>
    ''' Takes the minimum and maximum over every point of every branch, ignoring ControlPoints; the
    ''' nullables mark whether any point has been seen. Points at 10,20 and 12,18 give latitude 10
    ''' to 12 and longitude 18 to 20. With no points, all four bounds are 0, and MinLongitude never
    ''' exceeds MaxLongitude.
    ''' </summary>
    Public Overrides Sub UpdateMapRegionInfo()

        Dim bs As List(Of MapRiverBranch) = Branches

        Dim maxLat As Nullable(Of Double)
        Dim minLat As Nullable(Of Double)
        Dim maxLong As Nullable(Of Double)
        Dim minLong As Nullable(Of Double)

        For Each b As MapRiverBranch In bs
            For Each pt As MapPoint In b.Points

                If (maxLat.HasValue) Then
                    maxLat = Math.Max(maxLat.Value, pt.Latitude)
                Else
                    maxLat = pt.Latitude
                End If

                If (minLat.HasValue) Then
                    minLat = Math.Min(minLat.Value, pt.Latitude)
                Else
                    minLat = pt.Latitude
                End If


                If (maxLong.HasValue) Then
                    maxLong = Math.Max(maxLong.Value, pt.Longitude)
                Else
                    maxLong = pt.Longitude
                End If

                If (minLong.HasValue) Then
                    minLong = Math.Min(minLong.Value, pt.Longitude)
                Else
                    minLong = pt.Longitude
                End If
            Next
        Next

        ' A copy of the boxed structure, changed and then assigned back at the end.
        Dim mri As MapRegionInfo = MapRegionInfo


        If (maxLat.HasValue) Then
            mri.MaxLatitude = maxLat
        Else
            mri.MaxLatitude = 0
        End If

        If (minLat.HasValue) Then
            mri.MinLatitude = minLat
        Else
            mri.MinLatitude = 0
        End If

        If (maxLong.HasValue) Then
            mri.MaxLongitude = maxLong
        Else
            mri.MaxLongitude = 0
        End If

        If (minLong.HasValue) Then
            mri.MinLongitude = minLong
        Else
            mri.MinLongitude = 0
        End If

        MapRegionInfo = mri
    End Sub

    Public Overrides Sub RefreshRegion(ByVal pInfo As VisibleArea)
        SyncLock SyncRoot
            Dim bounds As New RectangleF()
            For Each b As MapRiverBranch In Branches
                b.RefreshGraphicsPath(pInfo)
                ' Until bounds has a positive width, the next branch's bounds replace it instead
                ' of being joined to it.
                If (bounds.Width > 0) Then
                    bounds = RectangleF.Union(bounds, b.GraphicsPath.GetBounds())
                Else
                    bounds = b.GraphicsPath.GetBounds()
                End If
            Next

            _regionToInvalidate = Rectangle.Round(bounds)
            ' The margin covers the 2-pixel pen stroke, which reaches past the path's geometric
            ' bounds.
            _regionToInvalidate.Inflate(2, 2)

            ' The list is reused and cleared so GetDistance only sees points from the current
            ' projection.
            If (_controlPixelPoints Is Nothing) Then
                _controlPixelPoints = New List(Of PointF)
            Else
                _controlPixelPoints.Clear()
            End If

            For Each cp As MapPoint In ControlPoints
                Dim p As New PointF
                p.Y = pInfo.Latitude2Pixel(cp.Latitude)
                ' The X coordinate needs latitude as well as longitude.
                p.X = pInfo.Longitude2Pixel(cp.Latitude, cp.Longitude)
                _controlPixelPoints.Add(p)
            Next
        End SyncLock
    End Sub

    Public Overrides ReadOnly Property RegionToInvalidate() As Object
        Get
            Return _regionToInvalidate
        End Get
    End Property

    ''' <summary>
    ''' One pen is reused with its color switched per branch; branches whose path has not been built
    ''' yet are skipped. Any exception is written to the console, not raised. The smoothing mode is
    ''' left set on the caller's Graphics.
    ''' </summary>
    Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics)
        Try

            Dim bg As Color = BackColor

            Using p As New Pen(bg, 2)
                g.SmoothingMode = SmoothingMode.HighQuality
                p.MiterLimit = 1

                SyncLock SyncRoot
                    For Each b As MapRiverBranch In Branches
                        Dim gp As GraphicsPath = b.GraphicsPath
                        If (gp IsNot Nothing) Then
                            p.Color = b.BackColor
                            g.DrawPath(p, gp)
                        End If
                    Next
                End SyncLock
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' True as soon as any branch has a segment within HitTestDistance of p.
    ''' </summary>
    Public Overrides Function Contains(ByVal p As PointF) As Boolean
        SyncLock SyncRoot
            For Each b As MapRiverBranch In Branches
                If (b.Contains(p, HitTestDistance)) Then Return True
            Next
        End SyncLock

        Return False
    End Function

    ''' <summary>
    ''' Nearest distance from p to a projected control point, or Nothing when there are none; branch
    ''' paths are not considered.
    ''' </summary>
    Public Overrides Function GetDistance(ByVal p As System.Drawing.PointF) As System.Nullable(Of Double)
        Dim d As Nullable(Of Double)

        SyncLock SyncRoot
            For Each cp As PointF In _controlPixelPoints
                Dim d2 As Double = Geometry.GetDistance(p, cp)

                If (d.HasValue) Then
                    If (d2 < d) Then d = d2
                Else
                    d = d2
                End If
            Next
        End SyncLock

        Return d
    End Function

    ''' <summary>
    ''' Disposes every branch path, then empties the branch list, all under the lock that Paint and
    ''' hit tests also take.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            SyncLock SyncRoot
                Dim branchList As List(Of MapRiverBranch) = Me.Branches

                For i As Integer = (branchList.Count - 1) To 0 Step -1
                    Dim gp As GraphicsPath = branchList(i).GraphicsPath

                    If (gp IsNot Nothing) Then gp.Dispose()
                Next

                branchList.Clear()
            End SyncLock
        End If

        MyBase.Dispose(disposing)
    End Sub

End Class
