''' <summary>
''' Mutable latitude and longitude pair locating map elements geographically.
''' </summary>
Public Class MapPoint
    Public Latitude As Double
    Public Longitude As Double

    Public Sub New()
    End Sub
End Class
