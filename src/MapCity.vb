' Draws a city as a dot or, once found, as its name label, and hit-tests it around its pixel
' position. RefreshRegion projects Location through a VisibleArea into _x and _y, recentres the
' label, and rebuilds the Region that MapElement uses for invalidation. X, Y, Paint and
' GetDistance use the position from the last RefreshRegion. Setting Name or BackColor remeasures
' and recentres the label through UpdateLabel. Paint takes the dot size from HighlightMode, and
' the fill and form from Status.
Imports System.Drawing.Drawing2D

Public Class MapCity

    Inherits MapElement

    ''' <summary>
    ''' Hit radius used by GetDistance and the base dot width in Paint; highlight mode scales the
    ''' drawn width by 1.33.
    ''' </summary>
    Public Const DotRadius As Single = 12
    ''' <summary>
    ''' Extra margin, in pixels, added on every side of the measured and centred label.
    ''' </summary>
    Private Const Padding As Single = 2

    ''' <summary>
    ''' Geographic position read by RefreshRegion, which treats Nothing as off-map, and by
    ''' UpdateMapRegionInfo.
    ''' </summary>
    Public Location As MapPoint
    Public intSize As String
    Public bCapital As Boolean
    Public bChecked As Boolean
    Private _label As GameLabel
    Private _border As Border
    Private _useLabel As Boolean
    ''' <summary>
    ''' Pixel centre from the last RefreshRegion; -300,-300 when the city has no Location or the
    ''' area is invalid.
    ''' </summary>
    Private _x As Integer, _y As Integer


    Public Sub New()
        MyBase.New()
        _label = New GameLabel()
        BackColor = ColorTable.CityColors.Default
        _border = New Border()
        _border.Color = Color.Black
        _useLabel = True
    End Sub

    ''' <summary>
    ''' With an ID set, the shown name comes from Languages by that ID, and an assigned value is
    ''' only stored in the base.
    ''' </summary>
    Public Overrides Property Name() As String
        Get
            Dim id As String = Me.ID
            If (id IsNot Nothing) Then
                Return Languages.Item(id)
            Else
                Return MyBase.Name
            End If
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
            UpdateLabel()
        End Set
    End Property

    Public Property UseLabel() As Boolean
        Get
            Return _useLabel
        End Get
        Set(ByVal value As Boolean)
            _useLabel = value
        End Set
    End Property

    ''' <summary>
    ''' MapElement.BackColor already returns the 0.1-lightened color in highlight mode, so a
    ''' Highlight2 city is lightened a second time, by 0.3.
    ''' </summary>
    Public ReadOnly Property BackColorWithHighlight As Color
        Get
            Dim c As Color = BackColor

            If (HighlightMode) AndAlso (Status = GameElementStatus.Highlight2) Then
                Return ControlPaint.Light(c, 0.3F)
            Else
                Return c
            End If
        End Get
    End Property


    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
            UpdateLabel()
        End Set
    End Property

    ''' <summary>
    ''' Label size is measured with a throwaway control's Graphics, widened by 5 on each side,
    ''' centred on X,Y, then grown by Padding. Example: text measuring 40x14 becomes 50x14, is
    ''' placed at X-25,Y-7, and ends as 54x18 at X-27,Y-9.
    ''' </summary>
    Private Sub UpdateLabel()
        If (_label IsNot Nothing) Then
            _label.Text = Name
            _label.BackColor = BackColor

            Dim r As RectangleF
            Using ctl As New Control
                Using g As Graphics = ctl.CreateGraphics()
                    r.Size = _label.GetSize(g)
                    r.Inflate(5, 0)
                End Using
            End Using
            r.Location = New PointF(X - (r.Width / 2), Y - (r.Height / 2))
            r.Inflate(Padding, Padding)

            _label.Bounds = r
        End If
    End Sub


    ''' <summary>
    ''' Keeps the measured size and only recentres it, so RefreshRegion can move the label without
    ''' measuring the text again.
    ''' </summary>
    Private Sub UpdateLabelLocation()
        If (_label IsNot Nothing) Then
            Dim r As RectangleF = _label.Bounds
            r.Location = New PointF(X - (r.Width / 2), Y - (r.Height / 2))
            _label.Bounds = r
        End If
    End Sub

    ''' <summary>
    ''' The box is a fixed one-degree margin around Location; for example, 48,2 gives latitude 47 to
    ''' 49 and longitude 1 to 3.
    ''' </summary>
    Public Overrides Sub UpdateMapRegionInfo()
        Dim mri As MapRegionInfo = MapRegionInfo
        mri.MinLatitude = Location.Latitude - 1
        mri.MaxLatitude = Location.Latitude + 1
        mri.MinLongitude = Location.Longitude - 1
        mri.MaxLongitude = Location.Longitude + 1
        MapRegionInfo = mri
    End Sub

    Public Overrides Sub RefreshRegion(ByVal pInfo As VisibleArea)
        Dim mp As MapPoint = Location

        If (mp IsNot Nothing) AndAlso (pInfo.IsValid) Then
            _y = pInfo.Latitude2Pixel(mp.Latitude)
            _x = pInfo.Longitude2Pixel(mp.Latitude, mp.Longitude)
        Else
            ' Negative coordinates place the city left of and above the drawing surface's origin.
            _x = -300
            _y = -300
        End If

        UpdateLabelLocation()

        Using ctl As New Control
            Using g As Graphics = ctl.CreateGraphics
                ' Rebuilt after _x and _y change so that RegionToInvalidate follows the new
                ' position. The old region is released first.
                If (Region IsNot Nothing) Then Region.Dispose()
                ' Centred on _x,_y, twice (label width + 5) wide and 40 tall; a 50-wide label
                ' gives 110x40 starting at _x-55,_y-20.
                Region = New Region(New Rectangle(_x - (_label.GetSize(g).Width + 5.0), _y - 20, 2 * (_label.GetSize(g).Width + 5.0), 40))
            End Using
        End Using
    End Sub

    Public ReadOnly Property X() As Integer
        Get
            Return _x
        End Get
    End Property

    Public ReadOnly Property Y() As Long
        Get
            Return _y
        End Get
    End Property

    ''' <summary>
    ''' Statuses not named in either Case draw nothing.
    ''' </summary>
    Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics)
        Dim dotR As Integer, bgColor As Color

        If (HighlightMode) Then
            ' 12 x 1.33 = 15.96, which rounds to 16 when assigned to Integer; the ellipse box is
            ' then X-8,Y-8,16,16.
            dotR = (DotRadius * 1.33)
        Else
            dotR = DotRadius
        End If

        Select Case Status
            Case GameElementStatus.Default, GameElementStatus.InExercise, GameElementStatus.NoQuiz, GameElementStatus.Highlight1, GameElementStatus.Highlight2
                Dim r As New RectangleF(X - (dotR \ 2), Y - (dotR \ 2), dotR, dotR)

                ' A white dot marks the city while it is in the exercise or under Highlight1, but
                ' only when the label is used.
                If (UseLabel) And ((Status = GameElementStatus.InExercise) Or (Status = GameElementStatus.Highlight1)) Then
                    bgColor = Color.White
                Else
                    bgColor = BackColorWithHighlight
                End If

                Using br As New SolidBrush(bgColor)
                    g.FillEllipse(br, r)
                End Using

                If (_border IsNot Nothing) Then
                    Using p As Pen = _border.CreatePen()
                        g.DrawEllipse(p, r)
                    End Using
                End If

            Case GameElementStatus.Found1, GameElementStatus.Found2, GameElementStatus.Found3, GameElementStatus.Found4
                If UseLabel Then

                    ' A found city shown by its label has the label border made transparent on
                    ' each paint.
                    _label.Border.Color = Color.Transparent
                    _label.Paint(g)
                Else
                    Dim r As New RectangleF(X - (dotR \ 2), Y - (dotR \ 2), dotR, dotR)

                    Using br As New SolidBrush(BackColor)
                        g.FillEllipse(br, r)
                    End Using

                    If (_border IsNot Nothing) Then
                        Using p As Pen = _border.CreatePen()
                            g.DrawEllipse(p, r)
                        End Using
                    End If

                End If

        End Select
    End Sub

    ''' <summary>
    ''' GetDistance clamps to 0 and always has a value, so this is True whenever p lies within
    ''' DotRadius of the centre.
    ''' </summary>
    Public Overrides Function Contains(ByVal p As PointF) As Boolean
        Dim d As Nullable(Of Double) = GetDistance(p)
        Return (d.HasValue) AndAlso (d.Value <= 0)
    End Function

    ''' <summary>
    ''' Example: a point 20 pixels from the centre gives 20 - 12 = 8, and one 5 pixels away gives 0.
    ''' The hit radius of 12 is wider than the drawn dot's half-width of 6.
    ''' </summary>
    Public Overrides Function GetDistance(ByVal p As PointF) As Nullable(Of Double)
        Dim cp As New PointF(X, Y)
        Dim d As Double
        d = (Geometry.GetDistance(cp, p) - DotRadius)
        If (d < 0) Then d = 0

        Return d
    End Function


    ''' <summary>
    ''' Only the label is released here; the Region is released by MapElement.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            If (_label IsNot Nothing) Then
                _label.Dispose()
            End If

        End If

        MyBase.Dispose(disposing)
    End Sub

End Class
