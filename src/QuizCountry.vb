' Shows a quiz item as a rectangular text label that holds either a country name or its capital's
' name, both looked up in Languages by ID and chosen by QuizMode. Changing ID, CapitalID or
' QuizMode rebuilds the label text at once. Painting fills the bounds (lighter while highlighted),
' draws the text, shrinking the font while FitText is set, and then draws any border. Hit testing
' and invalidation use the same label bounds.
Imports System.Drawing.Drawing2D

Public Class QuizCountry
    Inherits GameElement

#Region "Constructors"

    Public Sub New()
        _label.Font = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular)
        _label.BackColor = Color.FromArgb(255, 220, 220, 220)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The getter ignores the stored base name and always reads the text for ID from Languages; the
    ''' setter still stores into the base.
    ''' </summary>
    Public Overrides Property Name() As String
        Get
            Return Languages.Item(ID)
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property

    Private _highlightMode As Boolean
    Public Overridable Property HighlightMode() As Boolean
        Get
            Return _highlightMode
        End Get
        Set(ByVal value As Boolean)
            _highlightMode = value
        End Set
    End Property

    Private _capitalID As String
    Public ReadOnly Property CapitalName() As String
        Get
            Return Languages.Item(CapitalID)
        End Get
    End Property

    Public Overrides Property ID() As String
        Get
            Return MyBase.ID
        End Get
        Set(ByVal value As String)
            ' Comparing before assigning means the label text is only looked up again when the ID
            ' actually changes.
            If MyBase.ID <> value Then
                MyBase.ID = value
                UpdateLabelText()
            End If
        End Set
    End Property

    Public Property CapitalID() As String
        Get
            Return _capitalID
        End Get
        Set(ByVal value As String)
            If _capitalID <> value Then
                _capitalID = value
                UpdateLabelText()
            End If
        End Set
    End Property

    Private _quizMode As QuizMode
    Public Property QuizMode() As QuizMode
        Get
            Return _quizMode
        End Get
        Set(ByVal value As QuizMode)
            If _quizMode <> value Then
                _quizMode = value
                UpdateLabelText()
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    Private _label As New GameLabel

    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return _label.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _label.BackColor = value
        End Set
    End Property

    Public Property Bounds() As RectangleF
        Get
            Return _label.Bounds
        End Get
        Set(ByVal value As RectangleF)
            _label.Bounds = value
        End Set
    End Property

    ''' <summary>
    ''' Any QuizMode other than Capital or Country leaves the label text unchanged.
    ''' </summary>
    Private Sub UpdateLabelText()
        Select Case Me.QuizMode
            Case Seterra.QuizMode.Capital
                _label.Text = Me.CapitalName
            Case Seterra.QuizMode.Country
                _label.Text = Me.Name
        End Select
    End Sub

    Public Overrides Sub Paint(ByVal g As Graphics)
        Dim labelBounds As RectangleF = Me.Bounds
        ' Empty bounds skip all drawing, including the border.
        If labelBounds.IsEmpty Then
            Return
        End If

        If HighlightMode Then
            Using brush As New SolidBrush(Color.FromArgb(255, 240, 240, 240))
                g.FillRectangle(brush, labelBounds)
            End Using
        Else
            Using brush As New SolidBrush(Me.BackColor)
                g.FillRectangle(brush, labelBounds)
            End Using
        End If

        Dim labelBorder As Border
        Dim containerState As GraphicsContainer
        Dim labelFont As Font
        Dim foreColor As Color
        Dim text As String

        ' Holds SyncRoot while the label's text, font and color are read and the font may be
        ' replaced; the background fill and the border are drawn outside the lock.
        SyncLock Me.SyncRoot
            containerState = g.BeginContainer
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

            text = _label.Text
            labelFont = _label.Font
            foreColor = _label.ForeColor

            ' Text is drawn only when there is text, a font, and a fore color that is neither
            ' empty nor transparent.
            If Not String.IsNullOrEmpty(text) AndAlso _
                Not foreColor.IsEmpty AndAlso _
                foreColor <> Color.Transparent AndAlso _
                Not labelFont Is Nothing Then
                If _label.FitText Then
                    Dim labelSize As SizeF = _label.GetSize(g)
                    ' Shrinks by 1 point until the text is strictly smaller than the box in both
                    ' directions: a 12pt text measured 110 wide in a 100-wide box drops to 11pt
                    ' and is measured again. The smaller font is kept in the label, so later
                    ' paints start from it.
                    While labelSize.Width >= labelBounds.Width OrElse labelSize.Height >= labelBounds.Height
                        _label.Font = New Font(labelFont.FontFamily, labelFont.Size - 1)
                        labelFont = _label.Font
                        labelSize = _label.GetSize(g)
                    End While
                End If

                Using brush As New SolidBrush(foreColor)
                    g.DrawString(text, labelFont, brush, labelBounds, _label.GetStringFormat())
                End Using
            End If

            g.EndContainer(containerState)
        End SyncLock

        labelBorder = _label.Border
        If Not labelBorder Is Nothing Then
            Using pen As Pen = labelBorder.CreatePen
                g.DrawRectangle(pen, labelBounds.X, labelBounds.Y, labelBounds.Width, labelBounds.Height)
            End Using
        End If
    End Sub

    Public Overrides Function Contains(ByVal p As System.Drawing.PointF) As Boolean
        Return _label.Bounds.Contains(p)
    End Function

    Public Overrides ReadOnly Property RegionToInvalidate() As Object
        Get
            Dim labelBounds As RectangleF = Me.Bounds
            ' Widens the rectangle by 1 pixel on each side, so the border line drawn on the bounds
            ' edge is repainted too.
            labelBounds.Inflate(1, 1)
            Return Rectangle.Round(labelBounds)
        End Get
    End Property

#End Region

End Class
