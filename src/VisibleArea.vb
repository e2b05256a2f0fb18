''' <summary>
''' Converts between latitude/longitude and pixel positions in a view of a given Width and Height.
''' The horizontal scale at each latitude is sqrt(8100 - latitude²), which is 90 at the equator and
''' 0 at ±90. Changing the latitude bounds, size or centre longitude recomputes the cached
''' LatitudeFactor and the derived MinLongitude and MaxLongitude. Longitude2Pixel and
''' Pixel2Longitude invert each other using the same factors, as Latitude2Pixel and Pixel2Lat do for
''' rows. Because this is a structure, changing a copy through its setters leaves the original
''' untouched.
''' </summary>
Public Structure VisibleArea

    Private _width As Double
    Public Property Width As Double
        Get
            Return Me._width
        End Get
        Set(ByVal value As Double)
            ' Recalculation runs only when the value actually changes; every setter has the same
            ' guard.
            If Me._width <> value Then
                Me._width = value
                Me.UpdateLongitudes()
            End If
        End Set
    End Property

    Private _height As Double
    Public Property Height As Double
        Get
            Return Me._height
        End Get
        Set(ByVal value As Double)
            If Me._height <> value Then
                Me._height = value
                Me.UpdateLongitudes()
            End If
        End Set
    End Property

    Private _latitudeFactor As Double
    Private Sub UpdateLatitudeFactor()
        ' The factor grows as the range's mid-latitude moves away from the equator, from 90 when
        ' centred on the equator up to 140 at a pole. For example, bounds 50..70 give a midpoint
        ' of 60; 60/90*50 = 33.3, which rounds to 33, so the factor is 123.
        Me._latitudeFactor = 90 + Math.Round(Math.Abs((Me._maxLatitude + Me._minLatitude) / 2) / 90 * 50)
    End Sub
    Public ReadOnly Property LatitudeFactor As Double
        Get
            Return Me._latitudeFactor
        End Get
    End Property

#Region "Höjd"

    Private _maxLatitude As Double
    Public Property MaxLatitude As Double
        Get
            Return Me._maxLatitude
        End Get
        Set(ByVal value As Double)
            If Me._maxLatitude <> value Then
                Me._maxLatitude = value
                ' The factor must be updated first, because UpdateLongitudes goes through
                ' Pixel2Longitude, which reads LatitudeFactor.
                Me.UpdateLatitudeFactor()
                Me.UpdateLongitudes()
            End If
        End Set
    End Property

    Private _minLatitude As Double
    Public Property MinLatitude As Double
        Get
            Return Me._minLatitude
        End Get
        Set(ByVal value As Double)
            If Me._minLatitude <> value Then
                Me._minLatitude = value
                Me.UpdateLatitudeFactor()
                Me.UpdateLongitudes()
            End If
        End Set
    End Property

#End Region

#Region "Bredd"

    Private _minLongitude As Double
    Public ReadOnly Property MinLongitude() As Double
        Get
            Return Me._minLongitude
        End Get
    End Property

    Private _maxLongitude As Double
    Public ReadOnly Property MaxLongitude() As Double
        Get
            Return Me._maxLongitude
        End Get
    End Property

    Private _midLongitude As Double
    Public Property MidLongitude As Double
        Get
            Return Me._midLongitude
        End Get
        Set(ByVal value As Double)
            If Me._midLongitude <> value Then
                Me._midLongitude = value
                Me.UpdateLongitudes()
            End If
        End Set
    End Property

    Private Sub UpdateLongitudes()
        Dim intLatitude2Pixel As Integer
        Dim sngLatitudeUp As Double = Me.MaxLatitude
        Dim sngLatitudeDown As Double = Me.MinLatitude

        ' Pick the latitude nearest the equator inside the range, where a parallel is widest, so
        ' the min and max longitudes cover the widest row. A bound of exactly 0 is the equator row;
        ' if both are 0, no branch matches and row 0 is used.
        If sngLatitudeUp > 0 AndAlso sngLatitudeDown < 0 Then ' De bägge latituderna är olika tecken
            intLatitude2Pixel = Me.Latitude2Pixel(0)
        ElseIf sngLatitudeUp > 0 AndAlso sngLatitudeDown >= 0 Then ' De bägge latituderna är positiva
            intLatitude2Pixel = Me.Latitude2Pixel(sngLatitudeDown)
        ElseIf sngLatitudeUp <= 0 AndAlso sngLatitudeDown < 0 Then ' De bägge latituderna är negativa
            intLatitude2Pixel = Me.Latitude2Pixel(sngLatitudeUp)
        End If

        ' Converting columns 0 and Width on that row gives the left and right longitude edges;
        ' Pixel2Longitude wraps values past ±180.
        Me._minLongitude = Me.Pixel2Longitude(intLatitude2Pixel, 0)
        Me._maxLongitude = Me.Pixel2Longitude(intLatitude2Pixel, Me.Width)
    End Sub

#End Region

    Public Function Longitude2Pixel(ByVal latitude As Double, ByVal longitude As Double) As Long
        ' För en latitud och longitud avgörs var den ska placeras i rutan
        Dim sngLongitudeDifference As Double
        Dim sngLongitudeFactor As Double
        Dim sngLatitudeDifference As Double
        Dim sngLatitudeFactor As Double

        ' De går fan om y = 90 eller -90 då norr och söder pol ligger parallella med övre och undre sidan
        ' på programmets graffönster(pictureBox1) och går aldrig att beräkna.
        If latitude = My.MySettings.MAX_LATITUDE OrElse latitude = My.MySettings.MIN_LATITUDE Then Return Width / 2

        sngLatitudeFactor = LatitudeFactor
        ' A view whose latitude bounds were never set has a factor of 0, so it returns 0 rather
        ' than dividing by it.
        If sngLatitudeFactor = 0 Then Return 0

        sngLatitudeDifference = Me.MaxLatitude - Me.MinLatitude
        If sngLatitudeDifference = 0 Then Return 0

        ' Pixels per degree of latitude.
        sngLongitudeFactor = Height / sngLatitudeDifference

        ' Relativt sträckan från mittenstrecket i graff figuren (dockningsställets longitud)
        sngLongitudeDifference = longitude - Me.MidLongitude
        ' Example: Width 800, Height 400, bounds 50..70 (factor 123, 20 px per degree), latitude
        ' 60, longitude 10 east of MidLongitude. Then sqrt(8100-3600) ≈ 67.08; times 10, divided
        ' by 123, times 20 gives ≈ 109.1; the result is 400 + 109.1 ≈ 509.
        Return Width / 2 + Math.Sqrt(8100 - latitude * latitude) * sngLongitudeDifference / sngLatitudeFactor * sngLongitudeFactor
    End Function

    Public Function Latitude2Pixel(ByVal latitude As Double) As Integer
        Dim sngHeight As Double = Me.Height
        If sngHeight = 0 Then Return 0

        ' Latitudes beyond the MySettings limits are clamped, so they land on the same row as the
        ' limit.
        Dim sngLatitude As Double = Math.Min(Math.Max(latitude, My.MySettings.MIN_LATITUDE), My.MySettings.MAX_LATITUDE)

        ' Subtracting from Height flips the transposed position, so the result is measured from
        ' the opposite edge of the view.
        Return Me.Height - Transpose(0, Me.Height, Me.MinLatitude, Me.MaxLatitude, sngLatitude)
    End Function

    Public ReadOnly Property IsValid As Boolean
        Get
            ' Equal bounds would leave Pixel2Longitude dividing by a zero latitude span.
            Return Not Me.MaxLatitude = Me.MinLatitude
        End Get
    End Property

    Public Function Pixel2Longitude(ByVal intY As Long, ByVal intX As Long) As Single
        Dim sngLongitude As Single

        ' The column becomes relative to the view's centre. Integer division drops the half pixel
        ' for odd widths, so width 801 gives centre 400.
        intX = intX - CLng(Me.Width) \ 2

        ' Avgör vilken latitud pixeln ligger i
        Dim sngLatitude As Single = Me.Pixel2Lat(intY)
        Dim sngScreenRatio As Single = Me.Height / (Me.MaxLatitude - Me.MinLatitude)

        ' At the clamped limits the method returns MidLongitude instead of evaluating the
        ' square-root term.
        If sngLatitude = My.MySettings.MAX_LATITUDE Or sngLatitude = My.MySettings.MIN_LATITUDE Then Return Me.MidLongitude

        ' This inverts Longitude2Pixel: the pixel offset is divided by the width factor and by
        ' pixels per degree, then multiplied by LatitudeFactor. In the earlier example, an offset
        ' of 109 at latitude 60 gives about 10 degrees east of MidLongitude.
        sngLongitude = Me.MidLongitude + intX / Math.Sqrt(8100 - sngLatitude * sngLatitude) * Me.LatitudeFactor / sngScreenRatio

        ' A single wrap brings results just past the antimeridian back into -180..180, so 190
        ' becomes -170.
        If sngLongitude < -180 Then
            sngLongitude = 360 + sngLongitude
        ElseIf sngLongitude > 180 Then
            sngLongitude = sngLongitude - 360
        End If

        Return sngLongitude
    End Function

    Public Function Pixel2Lat(ByVal intY As Long) As Single
        Dim sngLatitude As Single

        ' Transpose receives the bounds in the order MaxLatitude, MinLatitude against the row
        ' range 0..Height; the result is then clamped to the MySettings limits.
        sngLatitude = Transpose(Me.MaxLatitude, Me.MinLatitude, 0, Me.Height, intY)

        If sngLatitude > My.MySettings.MAX_LATITUDE Then sngLatitude = My.MySettings.MAX_LATITUDE
        If sngLatitude < My.MySettings.MIN_LATITUDE Then sngLatitude = My.MySettings.MIN_LATITUDE

        Return sngLatitude
    End Function

    Public ReadOnly Property MapRegionInfo() As MapRegionInfo
        Get
            ' Builds a new snapshot of the current bounds, so later changes to this view do not
            ' alter it.
            Return New MapRegionInfo With {
                .MinLatitude = Me.MinLatitude,
                .MaxLatitude = Me.MaxLatitude,
                .MinLongitude = Me.MinLongitude,
                .MaxLongitude = Me.MaxLongitude}
        End Get
    End Property

End Structure
