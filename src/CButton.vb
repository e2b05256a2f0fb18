Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

''' <summary>
''' A button drawn as a rounded rectangle, filled with a gradient or a solid colour, with its text
''' centred. ClickButtonArea is raised when a mouse button is released over it.
''' </summary>
Public Class CButton
    Inherits Button

    ''' <summary>
    ''' Solid paints ColorFillSolid; GradientLinear paints ColorFillBlend, and falls back to
    ''' ColorFillSolid when the blend has fewer than two colours.
    ''' </summary>
    Public Enum eFillType
        Solid
        GradientLinear
    End Enum

    Public Enum eShape
        Rectangle
    End Enum

    ''' <summary>The radius of each corner. Setting All sets all four.</summary>
    Public Class CornersProperty
        Public Property UpperLeft As Short
        Public Property UpperRight As Short
        Public Property LowerLeft As Short
        Public Property LowerRight As Short

        ''' <summary>
        ''' The getter only reports UpperLeft, so after the corners are set one by one, All can
        ''' differ from the other three.
        ''' </summary>
        Public Property All As Short
            Get
                Return UpperLeft
            End Get
            Set(ByVal value As Short)
                UpperLeft = value
                UpperRight = value
                LowerLeft = value
                LowerRight = value
            End Set
        End Property
    End Class

    Public Class cFocalPoints
        Public Property CenterPtX As Single
        Public Property CenterPtY As Single
        Public Property FocusPtX As Single
        Public Property FocusPtY As Single
    End Class

    ''' <summary>
    ''' Raised from OnMouseUp, and only when the release point is inside the client rectangle.
    ''' </summary>
    Public Event ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs)

    ''' <summary>
    ''' Created once per button; callers change its members, since it can't be replaced.
    ''' </summary>
    Public ReadOnly Property Corners As New CornersProperty
    Public ReadOnly Property FocalPoints As New cFocalPoints
    Public Property CenterPtTracker As DesignerRectTracker
    Public Property FocusPtTracker As DesignerRectTracker
    ''' <summary>
    ''' Nothing by default, so the default GradientLinear fill paints ColorFillSolid until a blend
    ''' is set.
    ''' </summary>
    Public Property ColorFillBlend As cBlendItems
    Public Property ColorFillSolid As Color = SystemColors.Control
    Public Property FillType As eFillType = eFillType.GradientLinear
    Public Property FillTypeLinear As LinearGradientMode = LinearGradientMode.Vertical
    Public Property Shape As eShape
    Public Property SideImage As Image
    Public Property SideImageAlign As ContentAlignment
    Public Property SideImageSize As Size
    Public Property ImageSize As Size
    ''' <summary>
    ''' The text rectangle loses Horizontal and Vertical pixels; Padding(2) takes 4 from both the
    ''' width and the height.
    ''' </summary>
    Public Property TextMargin As Padding = New Padding(2)
    Public Property TextShadow As Color
    Public Property TextSmoothingMode As TextRenderingHint = TextRenderingHint.ClearTypeGridFit

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ' The corners outside the rounded shape show the parent's colour.
        If Parent IsNot Nothing Then g.Clear(Parent.BackColor) Else g.Clear(BackColor)
        g.SmoothingMode = SmoothingMode.AntiAlias

        ' One pixel less in each direction keeps the outline's right and bottom edges inside the
        ' control: a 100 by 40 button gives a rectangle of 0, 0, 99, 39.
        Dim bounds As New Rectangle(0, 0, Width - 1, Height - 1)
        ' The path and the brush are disposed once the shape is filled and outlined.
        Using path As GraphicsPath = CreateShape(bounds), fill As Brush = CreateFill(bounds)
            g.FillPath(fill, path)
            Using outline As New Pen(Color.DimGray)
                g.DrawPath(outline, path)
            End Using
        End Using

        g.TextRenderingHint = TextSmoothingMode
        ' For a 140 by 36 button with the default margin, the text is centred in 2, 2, 136, 32.
        Dim textBounds As New Rectangle(TextMargin.Left, TextMargin.Top, Width - TextMargin.Horizontal, Height - TextMargin.Vertical)
        Using format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}, textBrush As New SolidBrush(ForeColor)
            g.DrawString(Text, Font, textBrush, textBounds, format)
        End Using
    End Sub

    ''' <summary>
    ''' The corners are added clockwise from the upper left, each arc sweeping 90 degrees inside a
    ''' square with sides of twice its radius; the path joins them with straight edges and
    ''' CloseFigure shuts the left edge. For bounds 139 wide and a radius of 12, the upper-right
    ''' square starts at x = 139 - 24 = 115.
    ''' </summary>
    Private Function CreateShape(ByVal bounds As Rectangle) As GraphicsPath
        Dim path As New GraphicsPath
        AddCorner(path, bounds.Left, bounds.Top, Corners.UpperLeft, 180)
        AddCorner(path, bounds.Right - Corners.UpperRight * 2, bounds.Top, Corners.UpperRight, 270)
        AddCorner(path, bounds.Right - Corners.LowerRight * 2, bounds.Bottom - Corners.LowerRight * 2, Corners.LowerRight, 0)
        AddCorner(path, bounds.Left, bounds.Bottom - Corners.LowerLeft * 2, Corners.LowerLeft, 90)
        path.CloseFigure()
        Return path
    End Function

    Private Shared Sub AddCorner(ByVal path As GraphicsPath, ByVal x As Integer, ByVal y As Integer, ByVal radius As Short, ByVal startAngle As Single)
        If radius > 0 Then
            path.AddArc(x, y, radius * 2, radius * 2, startAngle, 90)
        Else
            ' A radius of 0 or less adds a single point, so that corner stays square while the
            ' path still passes through it.
            path.AddLine(x, y, x, y)
        End If
    End Sub

    ''' <summary>
    ''' The returned brush belongs to the caller, which disposes it in OnPaint.
    ''' </summary>
    Private Function CreateFill(ByVal bounds As Rectangle) As Brush
        Dim blend As cBlendItems = ColorFillBlend
        If FillType = eFillType.GradientLinear AndAlso blend IsNot Nothing AndAlso blend.iColor IsNot Nothing AndAlso blend.iColor.Length > 1 Then
            ' The end colours passed here are replaced by the full blend on the next line.
            Dim gradient As New LinearGradientBrush(bounds, blend.iColor(0), blend.iColor(blend.iColor.Length - 1), FillTypeLinear)
            ' iPoint must hold one position per colour, from 0 up to 1, or GDI+ rejects the blend.
            gradient.InterpolationColors = New ColorBlend With {.Colors = blend.iColor, .Positions = blend.iPoint}
            Return gradient
        End If
        Return New SolidBrush(ColorFillSolid)
    End Function

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        ' For a 100 by 40 button, a release at (10, 10) raises the event and one at (150, 10) does
        ' not.
        If ClientRectangle.Contains(e.Location) Then RaiseEvent ClickButtonArea(Me, e)
        MyBase.OnMouseUp(e)
    End Sub

End Class

''' <summary>The colours of a gradient fill and their positions from 0 to 1.</summary>
Public Class cBlendItems
    ''' <summary>
    ''' iColor and iPoint pair up by index.
    ''' </summary>
    Public Property iColor As Color()
    Public Property iPoint As Single()
End Class

''' <summary>A rectangle that the designer uses to place a focal point.</summary>
Public Class DesignerRectTracker
    Public Property IsActive As Boolean
    Public Property TrackerRectangle As RectangleF
End Class
