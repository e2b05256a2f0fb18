''' <summary>
''' Represents one flag cell in the grid: it loads its picture from the flags folder on first use
''' and keeps a caption label along the bottom of its bounds. It fits the picture into the space
''' above that label. Setting Bounds positions the label, and ImageContainerBounds and ImageBounds
''' derive from Bounds and the label's height. Paint then draws the background, the picture, the
''' caption once the flag is found, and an outline. The image and label are loaded, painted and
''' disposed under the shared SyncRoot lock.
''' </summary>
Public Class Flag
    Inherits GameElement

    ''' <summary>
    ''' Set by the control while the pointer is over this flag; it turns the background light gray
    ''' and keeps the 1-pixel inset off in Paint.
    ''' </summary>
    Private _highlightMode As Boolean
    Public Overridable Property HighlightMode() As Boolean
        Get
            Return _highlightMode
        End Get
        Set(ByVal value As Boolean)
            _highlightMode = value
        End Set
    End Property

    ''' <summary>
    ''' Recomputed on every ImageBounds read from the current container size, so it only holds the
    ''' last computed value.
    ''' </summary>
    Private ImageMargin As Single

    Public Overrides Property Name() As String
        Get
            ' Reads the localized text by ID, so the label set below shows that lookup rather than
            ' the value just passed in.
            Return Languages.Item(Me.ID)
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
            Label.Text = Name
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the filename (without path) denoted for the image of the current country
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private _fileName As String
    Public Property FileName() As String
        Get
            Return _fileName
        End Get
        Set(ByVal value As String)
            _fileName = value
        End Set
    End Property

    Private ReadOnly Property FilePath() As String
        Get
            ' Combined from the current settings folder on each read, but it only matters until
            ' Image has loaded once.
            Return System.IO.Path.Combine(My.Settings.FlagsPath, FileName)
        End Get
    End Property


    Private _image As Image
    Public ReadOnly Property Image() As Image
        Get
            ' The load is lazy: once a picture loads it is cached, while a missing file or failed
            ' load leaves it Nothing and is retried on the next read.
            If _image Is Nothing Then
                Dim imagePath As String = FilePath
                If System.IO.File.Exists(imagePath) Then
                    Try
                        SyncLock SyncRoot
                            _image = System.Drawing.Image.FromFile(imagePath)
                        End SyncLock
                    Catch ex As Exception
                        ' After a failure the image stays Nothing, so ImageBounds falls back to
                        ' the whole container and Paint skips the picture.
                        Console.WriteLine(ex.ToString)
                    End Try
                End If
            End If
            Return _image
        End Get
    End Property


    Private _bounds As RectangleF
    Public Property Bounds() As RectangleF
        Get
            Return _bounds
        End Get
        Set(ByVal value As RectangleF)
            ' Only a real change relays the label. Example: bounds (0,0,100,120) with a 10 pt
            ' label font give a label 22 high at Y 98.
            If Not _bounds.Equals(value) Then
                _bounds = value

                'Position label at the bottom of the rect
                With Label
                    Dim labelBounds As New RectangleF

                    labelBounds.X = _bounds.X
                    labelBounds.Width = _bounds.Width
                    SyncLock .SyncRoot
                        ' The height is the font size in points plus 12 of padding, read under the
                        ' label's own lock.
                        labelBounds.Height = .Font.SizeInPoints + 12
                    End SyncLock
                    labelBounds.Y = _bounds.Bottom - labelBounds.Height
                    Label.Bounds = labelBounds
                End With

            End If
        End Set
    End Property


    Private _label As GameLabel
    Public ReadOnly Property Label() As GameLabel
        Get
            ' Created on first use with no border and a transparent background, so it paints only
            ' its text over the flag's cell.
            If _label Is Nothing Then
                _label = New GameLabel
                _label.Border = Nothing
                _label.BackColor = Color.Transparent
                _label.Text = Name
            End If
            Return _label
        End Get
    End Property


    Public ReadOnly Property ImageContainerBounds() As RectangleF
        Get
            ' This is the cell minus the label strip at the bottom; reading Label creates it if
            ' needed.
            Return New RectangleF(_bounds.X, _bounds.Y, _bounds.Width, _bounds.Height - Label.Bounds.Height)
        End Get
    End Property

    Public ReadOnly Property ImageBounds() As RectangleF
        Get
            Dim img As Image = Image
            If img Is Nothing Then
                Return ImageContainerBounds
            Else
                Dim imgSize As Size = img.Size
                Dim containerBounds As RectangleF = ImageContainerBounds

                If HighlightMode Or Status = GameElementStatus.Found1 Or Status = GameElementStatus.Found2 Or Status = GameElementStatus.Found3 Or Status = GameElementStatus.Found4 Or Status = GameElementStatus.Highlight1 Then
                    ImageMargin = Math.Min(containerBounds.Width / 8, containerBounds.Height / 8)
                Else
                    ImageMargin = Math.Min(containerBounds.Width / 8, containerBounds.Height / 8)
                End If
                ' Negative inflation shrinks each side by the margin. For a 100x98 container the
                ' margin is min(12.5, 12.25) = 12.25, leaving 75.5x73.5.
                containerBounds.Inflate(-ImageMargin, -ImageMargin)

                'Resize the image if necessary
                Dim zoom As Single = Math.Min(containerBounds.Width / imgSize.Width, containerBounds.Height / imgSize.Height)

                Dim rect As New RectangleF

                ' A 60x40 picture in that 75.5x73.5 area gets zoom min(1.258, 1.8375), so it draws
                ' 75.5 wide and about 50.3 high.
                rect.Width = imgSize.Width * zoom
                rect.Height = imgSize.Height * zoom

                'Center the image horizontally
                rect.X = containerBounds.X + (containerBounds.Width - rect.Width) / 2
                ' The picture is top-aligned, not centered vertically; any spare height stays
                ' below it, above the label.
                rect.Y = containerBounds.Y

                Return rect
            End If
        End Get
    End Property

    Public Overrides Sub Paint(ByVal g As Graphics)

        'Paint the image
        Dim flagBounds As RectangleF = Bounds
        Dim drawBounds As Rectangle

        'Paint background
        If HighlightMode Then
            Using b As New SolidBrush(Color.FromArgb(255, 240, 240, 240))
                g.FillRectangle(b, flagBounds)
            End Using
        Else
            Using b As New SolidBrush(BackColor)
                g.FillRectangle(b, flagBounds)
            End Using
        End If

        drawBounds = Rectangle.Round(ImageBounds)
        'Prevent flag background color from being seen behind partially opaque flags
        If Not HighlightMode Then
            drawBounds.Inflate(-1, -1)
        End If


        ' Dispose takes the same lock, so the image and label cannot be disposed while they are
        ' being drawn.
        SyncLock SyncRoot
            'Paint the flag
            Dim img As Image = Image
            If img IsNot Nothing Then
                ' The container restores the caller's quality settings at EndContainer, so the
                ' high-quality modes apply only to this picture.
                Dim container As Drawing2D.GraphicsContainer = g.BeginContainer
                g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g.DrawImage(img, drawBounds)
                g.EndContainer(container)
            End If

            ' The name stays hidden until the flag is answered with one of the found states.
            Select Case Status
                Case GameElementStatus.Found1, GameElementStatus.Found2, GameElementStatus.Found3, GameElementStatus.Found4
                    Label.Paint(g)
            End Select

            'Paint the outline
            Using p As New Pen(Color.Black)
                ' The outline frames the picture rectangle, not the whole cell.
                g.DrawRectangle(p, drawBounds)
            End Using
        End SyncLock
    End Sub

    Public Overrides Function Contains(ByVal p As PointF) As Boolean
        ' Hit testing uses the whole cell, including the label strip and margins.
        Return Bounds.Contains(p)
    End Function

    Public Overrides ReadOnly Property RegionToInvalidate() As Object
        Get
            Dim r As RectangleF = Bounds
            ' Growing by one pixel before rounding makes the repaint cover the cell's edges.
            r.Inflate(1, 1)
            Return Rectangle.Round(r)
        End Get
    End Property


#Region "DISPOSE"

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The image and label are released only on an explicit dispose, and under the lock Paint
        ' uses.
        If disposing Then
            SyncLock SyncRoot
                If _image IsNot Nothing Then _image.Dispose()
                If _label IsNot Nothing Then _label.Dispose()
            End SyncLock

        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region


End Class
