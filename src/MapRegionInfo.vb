Public Structure MapRegionInfo

    Public Property MinLatitude As Double
    Public Property MaxLatitude As Double
    Public Property MinLongitude As Double
    Public Property MaxLongitude As Double

    ''' <summary>
    ''' Min &gt; Max longitude marks a box crossing the ±180 meridian. It is tested as two pieces.
    ''' Example: 170..-170 becomes -180..-170 and 170..180. The argument box is never split.
    ''' </summary>
    Public Function Intersects(ByVal mri As MapRegionInfo)
        Dim minLong As Double = MinLongitude
        Dim maxLong As Double = MaxLongitude


        Dim area2 As RectangleF = RectangleF.FromLTRB(mri.MinLongitude, mri.MinLatitude, mri.MaxLongitude, mri.MaxLatitude)
        Dim area1 As RectangleF

        If (minLong <= maxLong) Then
            area1 = RectangleF.FromLTRB(minLong, MinLatitude, maxLong, MaxLatitude)
            Return area1.IntersectsWith(area2)
        Else
            area1 = RectangleF.FromLTRB(-180, MinLatitude, maxLong, MaxLatitude)
            If (area1.IntersectsWith(area2)) Then Return True

            area1 = RectangleF.FromLTRB(minLong, MinLatitude, 180, MaxLatitude)
            Return area1.IntersectsWith(area2)
        End If
    End Function
End Structure
