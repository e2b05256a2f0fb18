' One strand of a river: geographic points, a draw color and the pixel path built from them.
' RefreshGraphicsPath projects the points through a VisibleArea into a GraphicsPath, as a curve or
' as straight lines depending on the user settings. Contains and GetDistance both walk consecutive
' pairs of the path's PathPoints. The path is created once and reset on later refreshes.
Imports System.Drawing.Drawing2D

Public Class MapRiverBranch
    Private _points As List(Of MapPoint)
    Private _graphicsPath As GraphicsPath
    ''' <summary>
    ''' Overwritten by MapRiver whenever its BackColor or HighlightMode is set.
    ''' </summary>
    Private _backColor As Color = ColorTable.RiverColors.Default


    Public Sub New()

    End Sub

    Public ReadOnly Property Points As List(Of MapPoint)
        Get
            If (_points Is Nothing) Then _points = New List(Of MapPoint)
            Return _points
        End Get
    End Property


    Public Property BackColor As Color
        Get
            Return _backColor
        End Get
        Set(ByVal value As Color)
            _backColor = value
        End Set
    End Property


    ''' <summary>
    ''' Built and replaced only by RefreshGraphicsPath or derived classes; MapRiver disposes it.
    ''' </summary>
    Public Property GraphicsPath As GraphicsPath
        Get
            Return _graphicsPath
        End Get
        Protected Set(ByVal value As GraphicsPath)
            _graphicsPath = value
        End Set
    End Property

    ''' <summary>
    ''' Resetting keeps one GraphicsPath per branch across refreshes. With an invalid area the path
    ''' stays empty, so Contains returns False and GetDistance returns Nothing. Points that are
    ''' Nothing are skipped.
    ''' </summary>
    Public Sub RefreshGraphicsPath(ByVal vArea As VisibleArea)
        If (GraphicsPath Is Nothing) Then
            GraphicsPath = New GraphicsPath
        Else
            GraphicsPath.Reset()
        End If

        With GraphicsPath
            .FillMode = FillMode.Winding

            If (vArea.IsValid) Then
                Dim pixelPoints As New List(Of Point)
                For Each latlong As MapPoint In Me.Points
                    If Not IsNothing(latlong) Then
                        Dim mp As New Point

                        mp.X = vArea.Longitude2Pixel(latlong.Latitude, latlong.Longitude)
                        mp.Y = vArea.Latitude2Pixel(latlong.Latitude)

                        pixelPoints.Add(mp)
                    End If
                Next

                If (pixelPoints.Count > 0) Then
                    Dim curveSettings As Settings = My.Settings.CustomSettings
                    ' Curves or straight segments are chosen by the user settings each time the
                    ' path is rebuilt. A curve needs two points, so a single point is added as a
                    ' line.
                    If (curveSettings.UseCurves) AndAlso pixelPoints.Count > 1 Then
                        .AddCurve(pixelPoints.ToArray(), curveSettings.CurveTension)
                    Else
                        .AddLines(pixelPoints.ToArray())
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Each consecutive pair of path points is measured with Geometry.GetDistance, and the first
    ''' within distance returns True; 3 points give the pairs 0-1 and 1-2. With curves, PathPoints
    ''' holds Bézier control points, so the tested pairs only follow the drawn curve approximately.
    ''' A single-point path is measured to that point.
    ''' </summary>
    Public Function Contains(ByVal p As PointF, ByVal distance As Double) As Boolean
        Dim gp As GraphicsPath = GraphicsPath

        If (gp IsNot Nothing) Then
            Dim n As Integer = gp.PointCount

            If (n > 0) Then
                Dim gpPts() As PointF = gp.PathPoints

                If (n > 1) Then
                    For i As Integer = 0 To (n - 2)
                        Dim p1 As PointF = gpPts(i)
                        Dim p2 As PointF = gpPts(i + 1)
                        Dim d As Double = Geometry.GetDistance(p, p1, p2)
                        If (d <= distance) Then Return True

                    Next
                Else
                    Dim d As Double = Geometry.GetDistance(p, gpPts(0))
                    If (d <= distance) Then Return True
                End If

            End If

        End If

        Return False
    End Function

    ''' <summary>
    ''' Smallest distance over the same consecutive pairs that Contains tests, the direct distance
    ''' for a single point, or Nothing when there is no path or it is empty.
    ''' </summary>
    Public Function GetDistance(ByVal p As PointF) As Nullable(Of Double)
        Dim gp As GraphicsPath = GraphicsPath

        If (gp IsNot Nothing) Then
            Dim n As Integer = gp.PointCount

            If (n > 0) Then
                Dim gpPts() As PointF = gp.PathPoints
                Dim d As Nullable(Of Double)

                If (n > 1) Then
                    For i As Integer = 0 To (n - 2)
                        Dim p1 As PointF = gpPts(i)
                        Dim p2 As PointF = gpPts(i + 1)
                        Dim dt As Double = Geometry.GetDistance(p, p1, p2)

                        If (d.HasValue) Then
                            d = Math.Min(d.Value, dt)
                        Else
                            d = dt
                        End If
                    Next

                    Return d
                ElseIf (n = 1) Then
                    Return Geometry.GetDistance(p, gpPts(0))
                End If
            End If
        End If

        Return Nothing
    End Function

End Class
