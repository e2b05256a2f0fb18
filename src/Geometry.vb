Imports System.Drawing

Public Class Geometry
    ''' <summary>
    ''' Shortest distance from p to the segment s1-s2. A zero-length segment is measured as a point.
    ''' </summary>
    Public Shared Function GetDistance(ByVal p As PointF, ByVal s1 As PointF, ByVal s2 As PointF) As Double
        If s1 = s2 Then Return GetDistance(p, s1)

        ' Create s2 relative to s1
        Dim refS As Vector
        refS.X = s2.X - s1.X
        refS.Y = s2.Y - s1.Y

        ' Create P relative to s1
        Dim refP As Vector
        refP.X = p.X - s1.X
        refP.Y = p.Y - s1.Y

        ' Determine if angle between refP and refS exceeds 90 degrees
        Dim Angle As Double = Vector.AngleBetween(refP, refS)
        ' Past 90 degrees either way, p lies behind s1, so s1 is the nearest point.
        If Angle > 90 OrElse Angle < -90 Then
            ' Distance between s1 and p is the shortest
            Return refP.Length
        ElseIf (Angle = 0) AndAlso refP.Length <= refS.Length Then
            ' p is on s1 - s2
            Return 0
        Else
            Dim refV As New Vector

            ' Determine the point v, which is the extension of s, that creates a perpendicular line from the given point.
            refV.X = refS.X * ((refP * refS) / (refS * refS))
            refV.Y = refS.Y * ((refP * refS) / (refS * refS))

            ' Is the point of intersection (v) further away from s1 than s2?
            If refV.Length > refS.Length Then
                ' Yes, then what we want is the distance between s2 and p
                Return GetDistance(p, s2)
            Else
                ' No, then what we want is the distance between refV and refP
                ' since the line between refV and refP is perpendicular to the line between  s1 and s2.
                Return (refP - refV).Length
            End If
        End If
    End Function


    ''' <summary>
    ''' Plain Euclidean distance; (0, 0) to (3, 4) gives 5.
    ''' </summary>
    Public Shared Function GetDistance(ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long) As Double
        Return Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
    End Function


    Public Shared Function GetDistance(ByVal p1 As PointF, ByVal p2 As PointF) As Double
        Dim V As New Vector(p2.X - p1.X, p2.Y - p1.Y)
        Return V.Length
    End Function

End Class
