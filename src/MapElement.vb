''' <summary>
''' Base class for drawable map elements. It holds a pixel Region used for hit testing and
''' invalidation, a highlight flag and a geographic bounding box. BackColor returns the base color
''' lightened by 0.1 while HighlightMode is on, and its setter stores the unlightened color.
''' RegionToInvalidate gives the Region, or Rectangle.Empty when there is none, and Contains tests
''' the Region under the SyncRoot lock, returning False without one. UpdateMapRegionInfo and
''' RefreshRegion are empty hooks: subclasses fill MapRegionInfo with geographic bounds and rebuild
''' pixel shapes for a VisibleArea. MapRegionInfo holds a boxed structure, so subclasses read a
''' copy, change it and assign it back. Dispose releases and clears the Region under the lock.
''' </summary>
Public Class MapElement

    Inherits GameElement

    Private _region As Region
    Private _highlightMode As Boolean
    Private _mapRegionInfo As MapRegionInfo

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property MapRegionInfo As Object
        Get
            Return _mapRegionInfo
        End Get
        Protected Set(ByVal value As Object)
            _mapRegionInfo = value
        End Set
    End Property

    Public Overridable Sub UpdateMapRegionInfo()
    End Sub

    Public Overrides Property BackColor() As Color
        Get
            If (HighlightMode) Then
                Return HighlightColor
            Else
                Return MyBase.BackColor
            End If
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
        End Set
    End Property

    Public Overridable ReadOnly Property HighlightColor() As Color
        Get
            Dim c As Color = MyBase.BackColor
            Return ControlPaint.Light(c, 0.1!)
        End Get
    End Property

    Public Overridable Property HighlightMode As Boolean
        Get
            Return _highlightMode
        End Get
        Set(value As Boolean)
            _highlightMode = value
        End Set
    End Property

    Public Property Region() As Region
        Get
            Return _region
        End Get
        Protected Set(ByVal value As Region)
            _region = value
        End Set
    End Property

    Public Overrides ReadOnly Property RegionToInvalidate() As Object
        Get
            Dim r As Region = Region
            If (r IsNot Nothing) Then Return r
            Return Rectangle.Empty
        End Get
    End Property

    Public Overridable Sub RefreshRegion(ByVal pInfo As VisibleArea)
    End Sub

    Public Overrides Function Contains(ByVal p As PointF) As Boolean
        SyncLock SyncRoot
            Dim r As Region = Region()

            If (r IsNot Nothing) Then
                Return (r.IsVisible(p))
            End If
        End SyncLock

        Return False
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If (disposing) Then
            SyncLock SyncRoot
                If (_region IsNot Nothing) Then
                    _region.Dispose()
                    _region = Nothing
                End If
            End SyncLock
        End If

        MyBase.Dispose(disposing)
    End Sub

End Class
