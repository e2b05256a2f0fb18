' Shows a QuizGame on screen. It stacks counter labels and answer options in rows, highlights the
' option under the mouse and scores clicks. Assigning Game or resizing recomputes the row layout
' from the client rectangle. Mouse moves change the highlighted option through
' QuizCountryUnderCursor, which repaints only the affected regions. A click on the current
' question's country records a correct answer and moves to the next question after a short pause.
' Once no questions remain, it stops the timer and shows the top-score dialog. A click on any
' other option still in the exercise records a wrong answer and marks that option.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Threading
Imports System.Reflection

Public Class QuizGameControl
    Inherits GameControl


    ''' <summary>
    ''' Option currently highlighted; change it only through QuizCountryUnderCursor so the highlight
    ''' flags stay in step.
    ''' </summary>
    Private _quizCountryUnderCursor As QuizCountry

    Public Overrides Property Game() As Game
        Get
            Return MyBase.Game
        End Get
        Set(ByVal value As Game)
            MyBase.Game = value
            ' The layout is recomputed on every assignment, so slot bounds match this control's
            ' current size.
            RefreshGameGraphicsValues()
        End Set
    End Property

    Public Overrides Sub RefreshGameGraphicsValues()
        ' Game must be a QuizGame or Nothing; CType throws for any other game type.
        Dim g = CType(Game, QuizGame)

        If g IsNot Nothing Then
            Dim rc = ClientRectangle
            Dim numOfAnswerOptions As Byte = g.NumberOfAnswers
            Dim rr As New RectangleF()
            Dim ra As New RectangleF()
            Dim margin As Single = 10.0F

            rr.X = rc.X
            rr.Y = rc.Y + margin
            ' Example: height 450, four options, margin 10 gives (450 - 5 * 10) / 4 = 100, so rows
            ' start at 10, 120, 230 and 340, with a margin above, between and below them.
            rr.Height = (rc.Height - (numOfAnswerOptions + 1) * margin) / numOfAnswerOptions
            rr.Width = QuizGame.CounterLabelWidth

            ra.X = rr.Right
            ra.Y = rr.Y
            ra.Height = rr.Height
            ' The answer column fills the width right of the counter column, less one pixel; a
            ' width of 400 gives 400 - 25 - 1 = 374.
            ra.Width = rc.Width - rr.Right - 1.0F

            For N As Integer = 0 To numOfAnswerOptions - 1
                Dim c = g.CounterLabels(N)
                If c IsNot Nothing Then
                    c.Bounds = rr
                End If
                ' Empty slots get no bounds, but the row still advances, so slot N always sits in
                ' row N.
                Dim a = g.AnswerOptions(N)
                If a IsNot Nothing Then
                    a.Bounds = ra
                End If

                rr.Y = rr.Bottom + margin
                ra.Y = rr.Y

            Next
        End If
    End Sub


    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        Dim qc As QuizCountry = Nothing

        ' Without a game there are no options, and before the first question the slots are empty.
        Dim quiz As QuizGame = TryCast(Game, QuizGame)
        If quiz IsNot Nothing Then
            ' The loop does not stop at the first match, so if bounds ever overlapped, the last
            ' option containing the point would win.
            For Each c In quiz.AnswerOptions
                If c IsNot Nothing AndAlso c.Contains(e.Location) Then
                    qc = c
                End If

            Next
        End If
        ' When the pointer is over no option, the existing highlight is left as it is.
        If qc IsNot Nothing Then
            ' Options in any Found status cannot be highlighted, and moving onto one clears the
            ' current highlight.
            If Not qc.Status = GameElementStatus.Found1 And Not qc.Status = GameElementStatus.Found2 And _
               Not qc.Status = GameElementStatus.Found3 And Not qc.Status = GameElementStatus.Found4 Then
                QuizCountryUnderCursor = qc
            Else
                QuizCountryUnderCursor = Nothing
            End If
        End If

        MyBase.OnMouseMove(e)

    End Sub

    Private Property QuizCountryUnderCursor() As QuizCountry
        Get
            Return _quizCountryUnderCursor
        End Get
        Set(ByVal value As QuizCountry)
            ' The old option is unhighlighted and repainted before the new one is highlighted, so
            ' this property keeps at most one option highlighted.
            If _quizCountryUnderCursor IsNot value Then
                If _quizCountryUnderCursor IsNot Nothing Then
                    _quizCountryUnderCursor.HighlightMode = False
                    Invalidate(_quizCountryUnderCursor.RegionToInvalidate)
                End If
                _quizCountryUnderCursor = value
                If _quizCountryUnderCursor IsNot Nothing Then
                    _quizCountryUnderCursor.HighlightMode = True
                    Invalidate(_quizCountryUnderCursor.RegionToInvalidate)
                End If
            End If
        End Set
    End Property

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        ' Rows are recomputed from the new client size before the base handler runs.
        RefreshGameGraphicsValues()
        MyBase.OnSizeChanged(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)

        Dim g = CType(Game, QuizGame)
        If g IsNot Nothing Then
            Dim q = g.CurrentQuestion
            If q IsNot Nothing Then
                Dim qc = CType(q.Element, QuizCountry)
                If qc IsNot Nothing Then
                    Dim soundEffects As Boolean = My.Settings.CustomSettings.SoundEffects
                    ' The click counts as correct only when it falls inside the question's own
                    ' country, and this is checked before any hit test.
                    If (qc.Contains(e.Location)) Then
                        ' Clicked on correct answer option (the country with the highlighted capital)
                        If soundEffects Then
                            Sounds.Plopp4.Play()
                        End If
                        ' Add an answer to the country
                        Dim answer = New GameAnswer(qc)
                        q.Answers.Add(answer)
                        q.UpdateCorrectAnswer()

                        g.UpdateElementStatus(q, qc)
                        qc.HighlightMode = False
                        Invalidate(qc.RegionToInvalidate)
                        ' Lets the invalidated region repaint before the 300 ms sleep in
                        ' GenerateCurrentQuestion blocks this thread.
                        Application.DoEvents()
                        ' Invoke from the control's own thread runs at once, so the next question
                        ' exists before UpdateScore and the end check.
                        Invoke(New MethodInvoker(AddressOf GenerateCurrentQuestion))
                        g.UpdateScore()
                        ' The game ends when the question list is empty; the score gets the
                        ' current time and the exercise ID before the dialog edits it.
                        If g.Questions.Count = 0 Then
                            Timer.Stop()
                            Dim score = g.Score
                            score.Date = Now
                            score.ExerciseID = g.Exercise.ExerciseID
                            If My.Settings.CustomSettings.Music Then
                                Sounds.Good.Play()
                            End If
                            Dim topScoreForm As ExerciseTopScoreForm = GetTopScoreForm()
                            topScoreForm.lblExercise.Text = g.Exercise.Name
                            topScoreForm.ScoreInEdit = score
                            topScoreForm.ShowDialog(Me)
                        End If
                        Return
                    Else
                        Dim hitTest = g.HitTest(e.Location)

                        If hitTest IsNot Nothing Then
                            Dim c = CType(hitTest.Element, QuizCountry)

                            If c IsNot Nothing Then
                                Select Case c.Status
                                    ' Only an InExercise option counts as a wrong answer. It
                                    ' becomes Highlight1, so later clicks on it fall to Case Else
                                    ' and it is penalized once. Found options only refresh the
                                    ' score.
                                    Case GameElementStatus.InExercise, GameElementStatus.Found1, GameElementStatus.Found2, GameElementStatus.Found3, GameElementStatus.Found4
                                        ' Clicked on wrong answer option (a country without the highlighted capital)
                                        If c.Status = GameElementStatus.InExercise Then
                                            If soundEffects Then
                                                Sounds.Rassel.Play()
                                            End If
                                            Dim answer As GameAnswer = New GameAnswer(c)
                                            q.Answers.Add(answer)
                                            ' Select the other country by marking it
                                            c.Status = GameElementStatus.Highlight1
                                            g.UpdateElementStatus(q, c)
                                            Invalidate(c.RegionToInvalidate)
                                        End If
                                        g.UpdateScore()
                                    Case Else
                                End Select
                            End If
                        End If

                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sleeps 300 ms on the calling thread, which leaves the control unresponsive meanwhile, before
    ''' the game draws a new question.
    ''' </summary>
    Private Sub GenerateCurrentQuestion()

        Dim g = CType(Game, QuizGame)

        If g IsNot Nothing Then
            Thread.Sleep(300)
            g.GenerateCurrentQuestion()
        End If
    End Sub


End Class
