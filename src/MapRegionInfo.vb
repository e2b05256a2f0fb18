''' <summary>
''' Geographic bounding box in latitude and longitude. Intersects tests overlap with another box.
''' When MinLongitude exceeds MaxLongitude, this box is taken to cross the 180 meridian and is split
''' into -180 to MaxLongitude and MinLongitude to 180; for example, 170 to -170 tests both pieces.
''' The other box is never split.
''' </summary>
Public Structure MapRegionInfo

    Public Property MinLatitude As Double
    Public Property MaxLatitude As Double
    Public Property MinLongitude As Double
    Public Property MaxLongitude As Double

    Public Function Intersects(ByVal mri As MapRegionInfo)
        Dim otherArea As RectangleF = RectangleF.FromLTRB(mri.MinLongitude, mri.MinLatitude, mri.MaxLongitude, mri.MaxLatitude)
        Dim area As RectangleF

        If (MinLongitude <= MaxLongitude) Then
            area = RectangleF.FromLTRB(MinLongitude, MinLatitude, MaxLongitude, MaxLatitude)
            Return area.IntersectsWith(otherArea)
        Else
            area = RectangleF.FromLTRB(-180, MinLatitude, MaxLongitude, MaxLatitude)
            If (area.IntersectsWith(otherArea)) Then Return True

            area = RectangleF.FromLTRB(MinLongitude, MinLatitude, 180, MaxLatitude)
            Return area.IntersectsWith(otherArea)
        End If
    End Function
End Structure
