''' <summary>
''' The Europe map is loaded with the nature map merged in, drawn by an 800 by 400 MapViewer into a
''' bitmap, and its pixels are sampled. France's back colour must appear inside France but not at
''' (400, 350). Changing the viewer's size must then raise Resize.
''' </summary>
Public Class MapViewerTests

    <Fact>
    Public Sub MapViewer_PaintsTheMapsCountriesInTheirLandColour()
        Dim map As Map = Map.FromFile("Europe.xml")
        map.Merge(Map.FromFile("EuropeNature.xml"))
        Using viewer As New MapViewer With {.Size = New Size(800, 400)}, bitmap As New Bitmap(800, 400)
            viewer.Map = map
            viewer.DrawToBitmap(bitmap, New Rectangle(0, 0, 800, 400))
            Dim landColour As Integer = map.FindGroup("FRA").BackColor.ToArgb()
            ' PointsInside samples every second pixel inside France's region bounds.
            Dim insideFrance As IEnumerable(Of Integer) = PointsInside(viewer, map.FindGroup("FRA")).Select(Function(p) bitmap.GetPixel(p.X, p.Y).ToArgb())
            Assert.Contains(landColour, insideFrance)
            Assert.NotEqual(landColour, bitmap.GetPixel(400, 350).ToArgb())

            ' A new size reaches the viewer's Resize handlers, and with them its repaint.
            Dim resized As Boolean = False
            AddHandler viewer.Resize, Sub() resized = True
            viewer.Size = New Size(400, 200)
            Assert.True(resized)
        End Using
    End Sub

End Class
