' Runs a map quiz on screen: the game draws the map through MapGame.Paint, and this control draws
' a white question box, a wrong-answer label and a score/time label on top of it. Mouse moves
' place the question box next to the pointer, highlight an eligible element under it, and hide the
' timer label while the pointer is over that label. Mouse clicks compare the clicked element with
' the current question's element, record answers, move to the next question and, once no questions
' remain, stop the timer and show the top-score dialog. The handlers share state: _questionRect
' gets its size when the question changes and its location on mouse move; _elementUnderCursor is
' set on mouse move and read on click; _lastWrongElement and _wrongAnswerLocation are set on a
' wrong click and used again after a resize. Each redraw invalidates both the old and the new
' rectangle, each widened by a few pixels.
Imports System.Drawing.Drawing2D
Imports System.Timers

Public Class MapGameControl
    Inherits GameControl

    Public Sub New()
        MyBase.New()

        ' The "CHI" language setting gets SimHei at 17pt regular, and every other language gets a
        ' 12pt bold sans-serif, so the question text stays readable in both scripts.
        If My.Settings.CustomSettings.CurrentLanguageID = "CHI" Then
            _questionFont = New Font("SimHei", 17, FontStyle.Regular)
        Else
            _questionFont = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        End If

        BackColor = Color.Navy
    End Sub

    ''' <summary>
    ''' Exposes the base game as a MapGame, so the handlers below can call map members such as
    ''' HitTest and VisibleArea without casting; the value itself is stored in the base.
    ''' </summary>
    Public Shadows Property Game() As MapGame
        Get
            Return MyBase.Game
        End Get
        Set(ByVal value As MapGame)
            MyBase.Game = value
        End Set
    End Property

    Private _questionFont As Font
    ''' <summary>
    ''' Its size is set from the current question's text measurement when the question changes, and
    ''' its location follows the mouse in OnMouseMove.
    ''' </summary>
    Private _questionRect As RectangleF
    Protected Overrides Sub OnGameCurrentQuestionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim currentGame As MapGame = Me.Game
        If currentGame Is Nothing Then
            Return
        End If

        Const FeatherSize As Single = 3
        ' Copies the old box before resizing it, so the area it used to cover is repainted as well
        ' as the new one. The 3-pixel feather covers anti-aliased edges: an old box of 100x20 at
        ' (50,60) invalidates (47,57,106,26).
        Dim rect As RectangleF = _questionRect
        rect.Inflate(FeatherSize, FeatherSize)

        Dim currentQuestion As GameQuestion = currentGame.CurrentQuestion
        If currentQuestion Is Nothing Then
            ' With no question the box shrinks to nothing, so the later invalidation covers only
            ' the old area.
            _questionRect.Size = SizeF.Empty
        Else
            Using g As Graphics = CreateGraphics()
                _questionRect.Size = currentQuestion.GetTextSize(g, _questionFont)
            End Using
            ' Adds 5 pixels of padding on each side and 1 pixel above and below: text measured at
            ' 80x18 gives a 90x20 box.
            _questionRect.Inflate(5, 1)
        End If

        Invalidate(Rectangle.Round(rect))

        rect = _questionRect
        rect.Inflate(FeatherSize, FeatherSize)
        Invalidate(Rectangle.Round(rect))
    End Sub

    Protected Overrides Sub OnGameScoreTimeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The score label text is only rebuilt when the timer option is on in the user's settings.
        If My.Settings.CustomSettings.Timer Then
            RefreshTimerLabel()
        End If
    End Sub

    Protected Overrides Sub OnGameScoreUpdated(ByVal sender As Object, ByVal e As System.EventArgs)
        If My.Settings.CustomSettings.Timer Then
            RefreshTimerLabel()
        End If
    End Sub

    Private Sub PaintInternal(ByVal g As Graphics)
        Dim currentGame As MapGame = Me.Game
        If currentGame Is Nothing Then
            Return
        End If

        ' Draws the map first, so every overlay below paints on top of it.
        currentGame.Paint(g)

        ' The container limits the quality and anti-alias settings to the question box;
        ' EndContainer restores the caller's settings before the wrong-answer and timer labels are
        ' drawn.
        Dim containerState As GraphicsContainer = g.BeginContainer

        g.CompositingQuality = CompositingQuality.HighSpeed
        g.InterpolationMode = InterpolationMode.Low
        g.PixelOffsetMode = PixelOffsetMode.HighSpeed
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

        Dim currentQuestion As GameQuestion = currentGame.CurrentQuestion
        If Not currentQuestion Is Nothing Then
            Dim questionText As String = currentQuestion.Text

            g.FillRectangle(Brushes.White, _questionRect)

            Using questionFormat As StringFormat = currentQuestion.GetStringFormat
                g.DrawString(questionText, _questionFont, Brushes.Black, _questionRect, questionFormat)
            End Using
        End If

        g.EndContainer(containerState)

        If Not Me.WrongAnswerLabel Is Nothing Then
            Me.WrongAnswerLabel.Paint(g)
        End If

        If My.Settings.CustomSettings.Timer Then
            ' Timer.Visible is cleared while the pointer is over the timer label, so the label
            ' steps aside for the map beneath it.
            If Me.Timer.Visible Then
                Me.Timer.Label.Paint(g)
            End If
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        PaintInternal(e.Graphics)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim currentGame As MapGame = Me.Game
        If currentGame Is Nothing Then
            Return
        End If

        Dim element As MapElement = Nothing
        Dim hitTest As GameHitTest = Nothing

        Dim currentQuestion As GameQuestion = currentGame.CurrentQuestion

        ' Resets the location to (0,0); it only takes the click point when a click during a
        ' question hits nothing.
        _lastMouseDownLocation = New Point
        If currentQuestion Is Nothing Then
            ' With no current question, a click on an element that is in the exercise or already
            ' found only shows that element's name; no answer is recorded.
            hitTest = currentGame.HitTest(e.Location, Nothing)

            If Not hitTest Is Nothing Then
                element = hitTest.Element
                If Not element Is Nothing Then
                    Select Case element.Status
                        Case GameElementStatus.InExercise, _
                            GameElementStatus.Found1, _
                            GameElementStatus.Found2, _
                            GameElementStatus.Found3, _
                            GameElementStatus.Found4
                            Me._lastWrongElement = element
                            AnimateWrongAnswerLabel(e.Location)
                            _wrongAnswerLocation = New MapPoint()
                            ' Stores the click as latitude and longitude rather than pixels, so
                            ' UpdateWrongAnswerLabel can project it back after the visible area
                            ' changes size. The longitude conversion also takes the Y coordinate.
                            _wrongAnswerLocation.Latitude = currentGame.VisibleArea.Pixel2Lat(e.Location.Y)
                            _wrongAnswerLocation.Longitude = currentGame.VisibleArea.Pixel2Longitude(e.Location.Y, e.Location.X)
                    End Select
                End If
            End If
        Else
            Dim correctElement As MapElement = currentQuestion.Element

            If correctElement Is Nothing Then
                Return
            End If

            Dim useSoundEffects As Boolean = My.Settings.CustomSettings.SoundEffects
            ' Tests the correct element's own shape before any hover or hit test, so a click
            ' inside it counts as correct even when another element would be hit first.
            If correctElement.Contains(e.Location) Then
                'Correct element
                If useSoundEffects Then Sounds.Plopp4.Play()
                Dim answer As New GameAnswer(correctElement)
                currentQuestion.Answers.Add(answer)

                ' The order matters: the answer is recorded and highlighting is removed, then
                ' UpdateElementStatus runs while this question is still current, and only after
                ' that does GenerateCurrentQuestion replace it.
                currentQuestion.UpdateCorrectAnswer()

                CancelHighlight()

                correctElement.HighlightMode = False

                'Determine if Timer should be visible
                currentGame.UpdateElementStatus(currentQuestion, correctElement)

                Me.Invalidate(correctElement.RegionToInvalidate)
                ClearWrongAnswerLabel()

                currentGame.GenerateCurrentQuestion()

                currentGame.UpdateScore()

                ' An empty question list after generating the next question means the exercise is
                ' finished. The score is stamped with the current time and exercise ID, and the
                ' modal dialog owned by this control blocks until it is closed.
                If currentGame.Questions.Count = 0 Then
                    Timer.Stop()

                    Dim finalScore As Score = currentGame.Score
                    finalScore.Date = Now
                    finalScore.ExerciseID = currentGame.Exercise.ExerciseID

                    Dim scoreForm As ExerciseTopScoreForm = GetTopScoreForm()

                    scoreForm.lblExercise.Text = currentGame.Exercise.Name
                    scoreForm.ScoreInEdit = finalScore
                    scoreForm.ShowDialog(Me)
                End If
            Else
                ' Reuses the element that OnMouseMove highlighted, which it only sets for
                ' InExercise, NoQuiz, Highlight1 and Highlight2 elements; otherwise it does a
                ' fresh hit test.
                If Not _elementUnderCursor Is Nothing Then
                    element = _elementUnderCursor
                Else
                    hitTest = currentGame.HitTest(e.Location, Nothing)
                    If hitTest Is Nothing Then
                        ' A click on empty map records its location and returns without touching
                        ' the answers or the score.
                        _lastMouseDownLocation = e.Location
                        Return
                    End If
                    element = hitTest.Element
                End If

                If Not element Is Nothing Then
                    If element Is correctElement Then
                        'Correct element
                        If useSoundEffects Then Sounds.Plopp4.Play()
                        Dim answer As New GameAnswer(correctElement)
                        currentQuestion.Answers.Add(answer)

                        currentQuestion.UpdateCorrectAnswer()

                        CancelHighlight()

                        correctElement.HighlightMode = False

                        'Determine if Timer should be visible
                        currentGame.UpdateElementStatus(currentQuestion, correctElement)

                        Me.Invalidate(correctElement.RegionToInvalidate)
                        ClearWrongAnswerLabel()

                        currentGame.GenerateCurrentQuestion()

                        currentGame.UpdateScore()

                        If currentGame.Questions.Count = 0 Then
                            Timer.Stop()

                            Dim finalScore As Score = currentGame.Score
                            finalScore.Date = Now
                            finalScore.ExerciseID = currentGame.Exercise.ExerciseID

                            Dim scoreForm As ExerciseTopScoreForm = GetTopScoreForm()

                            scoreForm.lblExercise.Text = currentGame.Exercise.Name
                            scoreForm.ScoreInEdit = finalScore
                            scoreForm.ShowDialog(Me)
                        End If
                    Else
                        ' A wrong element with one of these statuses shows its name, but only an
                        ' InExercise element is added as a wrong answer. Found elements just show
                        ' the label and update the score.
                        Select Case element.Status
                            Case GameElementStatus.InExercise, _
                                GameElementStatus.Found1, _
                                GameElementStatus.Found2, _
                                GameElementStatus.Found3, _
                                GameElementStatus.Found4
                                Me._lastWrongElement = element
                                AnimateWrongAnswerLabel(e.Location)
                                _wrongAnswerLocation = New MapPoint()
                                _wrongAnswerLocation.Latitude = currentGame.VisibleArea.Pixel2Lat(e.Location.Y)
                                _wrongAnswerLocation.Longitude = currentGame.VisibleArea.Pixel2Longitude(e.Location.Y, e.Location.X)

                                If element.Status = GameElementStatus.InExercise Then
                                    If useSoundEffects Then Sounds.Rassel.Play()
                                    Dim answer As New GameAnswer(element)
                                    currentQuestion.Answers.Add(answer)

                                    ' The check is for exactly three: after three wrong InExercise
                                    ' clicks on one question (answer counts 1, 2, 3), the correct
                                    ' element is highlighted, and only the third click triggers
                                    ' this.
                                    If currentQuestion.Answers.Count = 3 Then
                                        HighlightCorrectAnswer()

                                        'Determine if Timer should be visible
                                        currentGame.UpdateElementStatus(currentQuestion, correctElement)

                                        Me.Invalidate(correctElement.RegionToInvalidate)
                                    End If
                                End If
                                currentGame.UpdateScore()
                        End Select
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Set only through the ElementUnderCursor property, so the element's HighlightMode stays in
    ''' step with this field.
    ''' </summary>
    Private _elementUnderCursor As MapElement

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Const FeatherSize As Single = 3
        Dim labelRect As RectangleF = Me._questionRect
        labelRect.Inflate(FeatherSize, FeatherSize)

        ' Stays a zero size when there is no current cursor, so the box then sits exactly at the
        ' pointer.
        Dim cursorSize As SizeF = Nothing
        Dim currentCursor As Cursor = Cursor.Current
        If Not currentCursor Is Nothing Then
            cursorSize = currentCursor.Size
        End If

        ' Places the box at the pointer, offset by half the cursor size: with a 32x32 cursor and
        ' the pointer at (200,150), the box starts at (216,166).
        _questionRect.Location = e.Location
        _questionRect.Offset(cursorSize.Width / 2, cursorSize.Height / 2)

        Invalidate(Rectangle.Round(labelRect))

        labelRect = Me._questionRect
        labelRect.Inflate(FeatherSize, FeatherSize)

        Invalidate(Rectangle.Round(labelRect))

        Dim currentGame As MapGame = Me.Game
        If currentGame Is Nothing Then
            ElementUnderCursor = Nothing
        Else
            Dim currentQuestion As GameQuestion = currentGame.CurrentQuestion
            If currentQuestion Is Nothing Then
                ElementUnderCursor = Nothing
            Else
                Dim correctElement As MapElement = currentQuestion.Element
                If correctElement Is Nothing Then
                    ElementUnderCursor = Nothing
                Else
                    Dim hitTest As GameHitTest = currentGame.HitTest(e.Location, Nothing)
                    ' The cursor shows SizeAll where the hit test finds nothing and Default over
                    ' anything it does find.
                    If hitTest Is Nothing Then
                        ElementUnderCursor = Nothing
                        Me.Cursor = Cursors.SizeAll
                    Else
                        Me.Cursor = Cursors.Default
                        If Not hitTest.Element Is Nothing Then
                            Select Case hitTest.Element.Status
                                ' Found elements are left out here, so they are never
                                ' hover-highlighted or taken as the hovered element on a click.
                                Case GameElementStatus.InExercise, GameElementStatus.NoQuiz, GameElementStatus.Highlight1, GameElementStatus.Highlight2
                                    ElementUnderCursor = hitTest.Element
                                Case Else
                                    ElementUnderCursor = Nothing
                            End Select
                        Else
                            ElementUnderCursor = Nothing
                        End If
                    End If
                End If
            End If
        End If

        ' Hides or shows the timer label depending on whether the pointer is inside it.
        RefreshTimerLabel(e.Location)

        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        ' Passes (-1,-1), which lies outside the client area, so a label the pointer has just left
        ' is shown again.
        RefreshTimerLabel(New PointF(-1, -1))
    End Sub

    Private Property ElementUnderCursor() As MapElement
        Get
            Return _elementUnderCursor
        End Get
        Set(ByVal value As MapElement)
            ' Returning early for the same element avoids highlighting and invalidating it again
            ' on every mouse move over it.
            If _elementUnderCursor Is value Then
                Return
            End If

            ' The old element loses its highlight and the new one gains it, and both regions are
            ' invalidated so each repaints in its new state.
            If Not _elementUnderCursor Is Nothing Then
                _elementUnderCursor.HighlightMode = False
                Me.Invalidate(_elementUnderCursor.RegionToInvalidate)
            End If

            _elementUnderCursor = value

            If Not _elementUnderCursor Is Nothing Then
                _elementUnderCursor.HighlightMode = True
                Me.Invalidate(_elementUnderCursor.RegionToInvalidate)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Records whether the pointer was inside the timer label, so visibility and invalidation only
    ''' change when the pointer crosses the label's edge.
    ''' </summary>
    Private _isMouseInTimerLabel As Boolean
    Private Sub RefreshTimerLabel(ByVal point As PointF)
        ' When the timer is not enabled, the label's visibility is left as it is.
        If Not Timer.Enabled Then
            Return
        End If

        If Timer.Label.Bounds.Contains(point) Then
            If Not _isMouseInTimerLabel Then
                Timer.Visible = False
                Dim rect As RectangleF = Timer.Label.Bounds
                rect.Inflate(2, 2)
                Invalidate(Rectangle.Round(rect))
                _isMouseInTimerLabel = True
            End If
        Else
            If _isMouseInTimerLabel Then
                Timer.Visible = True
                Dim rect As RectangleF = Timer.Label.Bounds
                rect.Inflate(2, 2)
                Invalidate(Rectangle.Round(rect))
                _isMouseInTimerLabel = False
            End If
        End If
    End Sub

    Private Sub RefreshTimerLabel()
        Dim currentGame As MapGame = Me.Game
        If currentGame Is Nothing Then
            Return
        End If

        Dim currentScore As Score = currentGame.Score

        Dim timerLabel As GameLabel = Timer.Label
        ' Builds text such as "87% 03:05" from a value of 87.4 and a time of 3 minutes 5 seconds.
        ' Minutes come from the whole TotalMinutes, so 75 minutes shows as "75:05" and is not
        ' wrapped into hours.
        timerLabel.Text = currentScore.Value.ToString("N0") & "% " & Math.Floor(currentScore.Time.TotalMinutes).ToString("#00") & ":" & currentScore.Time.Seconds.ToString("00")
        ' A hidden label is only re-texted; it repaints when it becomes visible again.
        If Timer.Visible Then
            Dim rect As RectangleF = Timer.Label.Bounds
            rect.Inflate(2, 2)
            Invalidate(Rectangle.Round(rect))
        End If
    End Sub

    Private _refreshOnSizeChanged As Boolean
    ''' <summary>
    ''' When this is false, resizing the control leaves the game's visible area and the wrong-answer
    ''' label where they were.
    ''' </summary>
    Public Property RefreshOnSizeChanged() As Boolean
        Get
            Return _refreshOnSizeChanged
        End Get
        Set(ByVal value As Boolean)
            _refreshOnSizeChanged = value
        End Set
    End Property

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        If RefreshOnSizeChanged Then
            Dim currentGame As MapGame = Me.Game
            If Not currentGame Is Nothing Then
                Dim area As VisibleArea = currentGame.VisibleArea
                area.Width = Me.ClientSize.Width
                area.Height = Me.ClientSize.Height
                ' Writes the area back to the game with the new client size, then re-places the
                ' wrong-answer label, because its stored latitude and longitude now project to
                ' different pixels.
                currentGame.VisibleArea = area
                UpdateWrongAnswerLabel()
            End If
        End If

        MyBase.OnSizeChanged(e)
    End Sub

    Public Overrides Sub RefreshGameGraphicsValues()
        Dim currentGame As MapGame = Me.Game
        If Not currentGame Is Nothing Then
            Dim currentExercise As Exercise = currentGame.Exercise
            If Not currentExercise Is Nothing Then
                ' Rebuilds the projection from the exercise's latitude limits and middle longitude
                ' at the current client size, then repaints the whole control.
                Dim area As New VisibleArea
                area.MaxLatitude = currentExercise.dblMaxLat
                area.MinLatitude = currentExercise.dblMinLat
                area.MidLongitude = currentExercise.dblMidLong
                area.Width = Me.ClientSize.Width
                area.Height = Me.ClientSize.Height

                currentGame.VisibleArea = area
                Invalidate()
            End If
        End If
    End Sub

    Private _wrongAnswerLocation As MapPoint

    Private Sub UpdateWrongAnswerLabel()
        Dim currentGame As MapGame = Me.Game
        Dim label As GameLabel = Me.WrongAnswerLabel
        If currentGame Is Nothing OrElse label Is Nothing OrElse _lastWrongElement Is Nothing OrElse _wrongAnswerLocation Is Nothing Then
            Return
        End If

        Dim labelSize As SizeF
        Using g As Graphics = CreateGraphics()
            labelSize = label.GetSize(g)
        End Using
        ' Projects the stored wrong-click position back to pixels and centers the label on it: a
        ' 60x20 label centered at (300,200) starts at (270,190) and, after the 2-pixel feather,
        ' becomes (268,188,64,24).
        Dim labelCenter As PointF = New PointF(currentGame.VisibleArea.Longitude2Pixel(_wrongAnswerLocation.Latitude, _wrongAnswerLocation.Longitude), _
            currentGame.VisibleArea.Latitude2Pixel(_wrongAnswerLocation.Latitude))

        Dim labelBounds As New RectangleF(labelCenter.X - labelSize.Width / 2, labelCenter.Y - labelSize.Height / 2, labelSize.Width, labelSize.Height)

        Const FeatherSize As Single = 2
        labelBounds.Inflate(FeatherSize, FeatherSize)

        ' The check uses the exact type, so only a MapCity gets the city-relative placement. A
        ' found city puts the label at the city point, shifted left by a third of its width; any
        ' other city centers it 6 pixels below the city.
        If _lastWrongElement.GetType Is GetType(MapCity) Then
            Dim city As MapCity = CType(_lastWrongElement, MapCity)

            If city.Status = GameElementStatus.Found1 Or _
                city.Status = GameElementStatus.Found2 Or _
                city.Status = GameElementStatus.Found3 Or _
                city.Status = GameElementStatus.Found4 Then
                labelBounds.Location = New PointF(city.X - labelBounds.Width / 3, city.Y)
            Else
                labelBounds.Location = New PointF(city.X - labelBounds.Width / 2, city.Y + 6)
            End If

            ClearWrongAnswerLabel()
        End If

        label.Bounds = labelBounds
    End Sub

    Protected Overrides Sub AnimateWrongAnswerLabel(ByVal center As PointF)
        ' Stops the pending timer first, so a tick from an earlier wrong answer cannot clear the
        ' new label.
        WrongAnswerTimer.Stop()

        If WrongAnswerLabel Is Nothing Then
            WrongAnswerLabel = New GameLabel()
        End If

        ' The label gets a black background at alpha 100 and near-white text, so the map stays
        ' visible underneath.
        WrongAnswerLabel.BackColor = Color.FromArgb(100, 0, 0, 0)
        WrongAnswerLabel.Border.Color = Color.Transparent
        WrongAnswerLabel.ForeColor = Color.FromArgb(255, 235, 235, 235)

        Dim labelBounds As RectangleF

        Const FeatherSize As Single = 2
        ' Keeps the label's previous bounds, so the area it used to cover is repainted after it
        ' moves.
        Dim rect As RectangleF = WrongAnswerLabel.Bounds
        rect.Inflate(FeatherSize, FeatherSize)

        If Not _lastWrongElement Is Nothing Then
            WrongAnswerLabel.Text = _lastWrongElement.Name
            Dim labelSize As SizeF
            Using g As Graphics = CreateGraphics()
                labelSize = WrongAnswerLabel.GetSize(g)
            End Using

            labelBounds = New RectangleF(center.X - labelSize.Width / 2, center.Y - labelSize.Height / 2, labelSize.Width, labelSize.Height)
            ' Pads the measured text by 7 pixels on each side and 2 above and below.
            labelBounds.Inflate(FeatherSize + 5, FeatherSize)

            If _lastWrongElement.GetType Is GetType(MapCity) Then
                Dim city As MapCity = CType(_lastWrongElement, MapCity)

                ' A found city that shows its own label gives this label the city's back color at
                ' alpha 200 and black text, then returns after ClearWrongAnswerLabel without
                ' restarting the timer.
                If city.UseLabel And _
                    (city.Status = GameElementStatus.Found1 Or _
                    city.Status = GameElementStatus.Found2 Or _
                    city.Status = GameElementStatus.Found3 Or _
                    city.Status = GameElementStatus.Found4) Then
                    labelBounds.Location = New PointF(city.X - labelBounds.Width / 2, city.Y - labelBounds.Height / 2)
                    WrongAnswerLabel.BackColor = Color.FromArgb(200, city.BackColor)
                    WrongAnswerLabel.ForeColor = Color.Black
                    ClearWrongAnswerLabel()
                    Return
                Else
                    labelBounds.Location = New PointF(city.X - labelBounds.Width / 2, city.Y + 6)
                End If
            End If
        End If

        ' If there is no wrong element, labelBounds is still the default empty rectangle.
        WrongAnswerLabel.Bounds = labelBounds

        Invalidate(Rectangle.Round(rect))

        rect = WrongAnswerLabel.Bounds
        rect.Inflate(FeatherSize, FeatherSize)
        Invalidate(Rectangle.Round(rect))

        ' Restarting the timer lets OnWrongAnswerTimerTick clear the label once the interval
        ' passes.
        WrongAnswerTimer.Start()
    End Sub

    Protected Overrides Sub OnWrongAnswerTimerTick(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        If Me.WrongAnswerLabel Is Nothing Then
            Return
        End If

        ClearWrongAnswerLabel()
    End Sub

    Friend _lastMouseDownLocation As Point

    ''' <summary>
    ''' The font created in the constructor is disposed only on an explicit dispose.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Me._questionFont.Dispose()
            Me._questionFont = Nothing
        End If

        MyBase.Dispose(disposing)
    End Sub

End Class
