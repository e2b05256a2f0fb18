''' <summary>
''' Shows a FlagsGame as a grid of flag cells with a question box that follows the mouse pointer;
''' clicking the flag the current question asks for answers it. Assigning Game, resizing and
''' resetting all call RefreshGameGraphicsValues, which gives each flag its Bounds. Mouse moves
''' reposition the question box and move the highlight onto the flag under the pointer. Clicks are
''' compared with the current question's element: a hit records the answer, advances the game and
''' finally shows the top-score dialog. A miss shows the clicked flag's name in a timed wrong-answer
''' label.
''' </summary>
Public Class FlagsGameControl
    Inherits GameControl

#Region "CONSTRUCTOR"

    Public Sub New()
        ' This matches the gray that PaintInternal fills, and the question font depends on the
        ' current language ID.
        BackColor = Color.FromArgb(255, 230, 230, 230)

        If My.Settings.CustomSettings.CurrentLanguageID = "CHI" Then
            _questionFont = New Font("SimHei", 17, FontStyle.Regular)
        Else
            _questionFont = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        End If

    End Sub

#End Region

#Region "EVENTS"

    ''' <summary>
    '''  Handles changes in the current question state
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnGameCurrentQuestionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim currentGame As FlagsGame = CType(Me.Game, FlagsGame)

        If currentGame IsNot Nothing Then
            Dim question As GameQuestion = currentGame.CurrentQuestion
            Dim spacing As Single = 3
            ' The old area is captured before resizing so that both the old and the new box areas
            ' get repainted.
            Dim rect As RectangleF = _questionRect
            rect.Inflate(spacing, spacing)

            If question Is Nothing Then
                _questionRect.Size = SizeF.Empty
            Else
                Using g As Graphics = CreateGraphics()
                    ' Only the size is measured here, from the question text in the question font;
                    ' the location comes from OnMouseMove.
                    _questionRect.Size = question.GetTextSize(g, _questionFont)
                End Using
                _questionRect.Inflate(5, 1)
            End If

            Invalidate(Rectangle.Round(rect))
            rect = _questionRect
            rect.Inflate(spacing, spacing)
            Invalidate(Rectangle.Round(rect))

        End If
    End Sub

#End Region

#Region "PROPERTIES"



    Private _flagUnderCursor As Flag
    Private Property FlagUnderCursor() As Flag
        Get
            Return _flagUnderCursor
        End Get
        Set(ByVal value As Flag)
            ' Reference comparison: the previous flag is un-highlighted and repainted before the
            ' new one is highlighted, and Nothing just clears the highlight.
            If Not _flagUnderCursor Is value Then
                If _flagUnderCursor IsNot Nothing Then
                    _flagUnderCursor.HighlightMode = False
                    Invalidate(_flagUnderCursor.RegionToInvalidate)
                End If

                _flagUnderCursor = value

                If _flagUnderCursor IsNot Nothing Then
                    _flagUnderCursor.HighlightMode = True
                    Invalidate(_flagUnderCursor.RegionToInvalidate)
                End If

            End If
        End Set
    End Property

    Public Overrides Property Game() As Game
        Get
            Return MyBase.Game
        End Get
        Set(ByVal value As Game)
            MyBase.Game = value
            ' Every assignment relays the grid, so a new game's flags get bounds at once.
            RefreshGameGraphicsValues()
        End Set
    End Property

    Private _questionFont As Font
    Private _questionRect As RectangleF

#End Region

#Region "METHODS"

    ''' <summary>
    ''' Lays the flags out row by row, left to right. Example: a 500x700 client with 5 columns and 7
    ''' rows gives 100x100 cells, and 12 flags fill rows of 5, 5 and 2.
    ''' </summary>
    Public Overrides Sub RefreshGameGraphicsValues()
        Dim currentGame As FlagsGame = CType(Me.Game, FlagsGame)
        If currentGame IsNot Nothing Then
            Dim colCount As Byte = currentGame.MaximumColumns
            Dim rowCount As Byte = currentGame.MaximumRows

            Dim flags As List(Of Flag) = currentGame.Flags
            Dim numFlags As Integer = flags.Count

            Dim area As Rectangle = ClientRectangle
            Dim rect As New RectangleF
            rect.X = area.X
            rect.Y = area.Y
            rect.Width = area.Width / colCount
            ' Rows are capped at 120 high, so a tall control leaves empty space under the last
            ' row.
            rect.Height = Math.Min(area.Height / rowCount, 120)

            Dim index As Integer = 0
            For row As Integer = 0 To rowCount - 1
                For col As Integer = 0 To colCount - 1
                    ' The loops stop at the last flag, so any grid cells left over stay empty.
                    If index >= numFlags Then Exit For
                    Dim f As Flag = flags(index)
                    f.Bounds = rect

                    If col = colCount - 1 Then
                        rect.X = area.X
                    Else
                        ' The next cell starts at the right edge of the one just placed; after the
                        ' last column X returns to the left, and Y advances once the row ends.
                        rect.X = f.Bounds.Right
                    End If
                    index += 1
                Next
                If index >= numFlags Then Exit For
                rect.Y += rect.Height
            Next

        End If
    End Sub

#End Region

#Region "RENDER PROPERTIES"



#End Region

#Region "RENDERING"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Paint order matters: the gray background goes first, then the base painting and the grid
        ' lines, then the question box, with the wrong-answer label on top.
        PaintInternal(e.Graphics)
        MyBase.OnPaint(e)
        PaintGrid(e.Graphics)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

        Dim question As GameQuestion = Game.CurrentQuestion
        If question IsNot Nothing Then
            Dim s As String = question.Text

            ' The white box is filled under the text so it stays readable over the flags.
            e.Graphics.FillRectangle(Brushes.White, _questionRect)

            Using f As StringFormat = question.GetStringFormat
                e.Graphics.DrawString(s, _questionFont, Brushes.Black, _questionRect, f)
            End Using
        End If

        If WrongAnswerLabel IsNot Nothing Then
            WrongAnswerLabel.Paint(e.Graphics)
        End If
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        ' The layout is refreshed before the base raises its events, so handlers already see the
        ' new flag bounds.
        RefreshGameGraphicsValues()
        MyBase.OnSizeChanged(e)
    End Sub

    Private Sub PaintGrid(ByVal g As Graphics)

        Dim currentGame As FlagsGame = CType(Me.Game, FlagsGame)
        If currentGame IsNot Nothing Then
            Dim colCount As Byte = currentGame.MaximumColumns
            Dim rowCount As Byte = currentGame.MaximumRows

            ' Grid lines are drawn only when there are more than two rows and more than two
            ' columns.
            If rowCount <= 2 Then Exit Sub
            If colCount <= 2 Then Exit Sub

            Dim area As Rectangle = ClientRectangle
            Dim gridLeft As Single = area.X
            Dim gridTop As Single = area.Y
            Dim gridRight As Single = area.Right
            Dim gridBottom As Single = area.Bottom

            Dim colWidth As Single = area.Width / colCount
            ' This uses the same cell formula as RefreshGameGraphicsValues, so the lines fall on
            ' the cell edges.
            Dim rowHeight As Single = Math.Min(area.Height / rowCount, 120)


            Using p As New Pen(Color.LightGray)
                For j As Integer = 1 To colCount - 1
                    gridLeft += colWidth
                    g.DrawLine(p, gridLeft, gridTop, gridLeft, gridBottom)
                Next
                gridLeft = area.X
                gridRight = area.Right
                For j As Integer = 1 To rowCount - 1
                    gridTop += rowHeight
                    g.DrawLine(p, gridLeft, gridTop, gridRight, gridTop)
                Next
            End Using
        End If
    End Sub

#End Region

#Region "MOUSE"

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim spacing As Single = 6

        Dim rect As RectangleF = _questionRect
        ' With no cursor the size stays zero, and the box sits exactly at the pointer.
        Dim sz As SizeF = Nothing
        If Cursor IsNot Nothing Then
            sz = Cursor.Size
        End If
        _questionRect.Location = e.Location
        ' The box is offset by half the cursor size so it appears below and to the right of the
        ' pointer. The old area (grown by 1) and the new area (grown by 6) are both repainted.
        _questionRect.Offset(sz.Width / 2, sz.Height / 2)

        Dim rc As Rectangle = Rectangle.Round(rect)
        rc.Inflate(1, 1)
        Invalidate(rc)
        rect = _questionRect
        rect.Inflate(spacing, spacing)
        Invalidate(Rectangle.Round(rect))

        Dim lastFlag As Flag = Nothing

        'Highlight element under cursor if it's not correct
        For Each item As Flag In TryCast(Me.Game, FlagsGame)._flags
            If item.Contains(e.Location) Then
                ' If cells overlap, the last matching flag in the list wins.
                lastFlag = item
            End If
        Next

        ' When the pointer is over no flag, the current highlight is left unchanged; over a found
        ' flag, the highlight is cleared.
        If lastFlag IsNot Nothing Then
            If Not lastFlag.Status = GameElementStatus.Found1 And Not lastFlag.Status = GameElementStatus.Found2 And Not lastFlag.Status = GameElementStatus.Found3 And Not lastFlag.Status = GameElementStatus.Found4 Then
                FlagUnderCursor = lastFlag
            Else
                FlagUnderCursor = Nothing
            End If
        End If

        MyBase.OnMouseMove(e)
    End Sub

    Private Sub PaintInternal(ByVal g As Graphics)

        Using b As Brush = New SolidBrush(Color.FromArgb(255, 230, 230, 230))
            ' Filling only the clip bounds keeps partial repaints cheap.
            g.FillRectangle(b, g.ClipBounds)
        End Using
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim currentGame As FlagsGame = CType(Me.Game, FlagsGame)
        If currentGame IsNot Nothing Then
            Dim question As GameQuestion = currentGame.CurrentQuestion
            If question IsNot Nothing Then
                Dim currentFlag As Flag = CType(question.Element, Flag)
                If currentFlag IsNot Nothing Then
                    'Check if the current flag is clicked, or the wrong flag
                    Dim soundEffects As Boolean = My.Settings.CustomSettings.SoundEffects
                    ' For a correct click the order is: record the answer, cancel any hint, set
                    ' the flag's status and repaint it, then move to the next question and update
                    ' the score.
                    If currentFlag.Contains(e.Location) Then
                        If soundEffects Then
                            Sounds.Plopp4.Play()
                        End If
                        'Answer a flag correctly
                        Dim answer As New GameAnswer(currentFlag)
                        question.Answers.Add(answer)
                        question.UpdateCorrectAnswer()
                        CancelHighlight()
                        currentGame.UpdateElementStatus(question, currentFlag)
                        Invalidate(currentFlag.RegionToInvalidate)
                        ClearWrongAnswerLabel()
                        currentGame.GenerateCurrentQuestion()
                        currentGame.UpdateScore()

                        'Update UI if this is the last question
                        If currentGame.Questions.Count = 0 Then
                            Timer.Stop()
                            With currentGame.Score
                                ' The score is stamped with the date and exercise ID before the
                                ' dialog receives it.
                                .Date = Now
                                .ExerciseID = currentGame.Exercise.ExerciseID
                            End With

                            'Play congratulation sound
                            If My.Settings.CustomSettings.Music Then
                                Sounds.Good.Play()
                            End If
                            'Display topscoreform
                            Dim f As ExerciseTopScoreForm = GetTopScoreForm()
                            f.lblExercise.Text = currentGame.Exercise.Name
                            f.ScoreInEdit = currentGame.Score
                            f.ShowDialog(Me)
                        End If

                    Else
                        'Test for hits (incorrect element)
                        Dim hit As GameHitTest = currentGame.HitTest(e.Location)
                        If hit IsNot Nothing Then
                            Dim clickedFlag As Flag = CType(hit.Element, Flag)
                            If clickedFlag IsNot Nothing Then

                                'Only premit answers from the majority of flags
                                Select Case clickedFlag.Status
                                    ' Only flags in the exercise or already found react to a wrong
                                    ' click; all other statuses are ignored.
                                    Case GameElementStatus.InExercise, GameElementStatus.Found1, GameElementStatus.Found2, GameElementStatus.Found3, GameElementStatus.Found4

                                        _lastWrongElement = clickedFlag
                                        AnimateWrongAnswerLabel(e.Location)
                                        ' Only an unanswered flag counts as a wrong answer;
                                        ' clicking a found flag just shows its name and updates
                                        ' the score.
                                        If clickedFlag.Status = GameElementStatus.InExercise Then
                                            If soundEffects Then
                                                Sounds.Rassel.Play()
                                            End If
                                            Dim answer As New GameAnswer(clickedFlag)
                                            question.Answers.Add(answer)
                                            ' Only wrong answers are added while a question is
                                            ' open, so the correct flag is highlighted from the
                                            ' third wrong click on.
                                            If question.Answers.Count > 2 Then
                                                HighlightCorrectAnswer()
                                            End If
                                        End If
                                        currentGame.UpdateScore()
                                End Select
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#Region "WRONG ANSWER"

    Protected Overrides Sub AnimateWrongAnswerLabel(ByVal center As PointF)
        ' The timer is stopped first so a pending tick cannot clear the label while it is being
        ' moved. Both the old and the new label areas, grown by 2, are repainted, and the
        ' restarted timer clears the label on its next tick.
        WrongAnswerTimer.Stop()
        If WrongAnswerLabel Is Nothing Then
            WrongAnswerLabel = New GameLabel
            WrongAnswerLabel.Border = Nothing
            WrongAnswerLabel.BackColor = Color.Transparent
        End If

        Dim spacing As Single = 2
        Dim r As RectangleF = WrongAnswerLabel.Bounds
        r.Inflate(spacing, spacing)

        If _lastWrongElement IsNot Nothing Then
            WrongAnswerLabel.Text = _lastWrongElement.Name
            Dim wrongFlag As Flag = CType(_lastWrongElement, Flag)
            ' The wrong element is cast to Flag, and its caption bounds are reused so the name
            ' appears exactly over the clicked cell.
            WrongAnswerLabel.Bounds = wrongFlag.Label.Bounds
        End If

        Invalidate(Rectangle.Round(r))
        r = WrongAnswerLabel.Bounds
        r.Inflate(spacing, spacing)
        Invalidate(Rectangle.Round(r))
        WrongAnswerTimer.Start()
    End Sub

    Protected Overrides Sub OnWrongAnswerTimerTick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ClearWrongAnswerLabel()
    End Sub

#End Region

#End Region

    Protected Overrides Sub OnGameReset(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.OnGameReset(sender, e)
        ' A reset picks a new set of flags, so they need fresh bounds.
        RefreshGameGraphicsValues()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' This runs after the relayout in OnSizeChanged, because the base OnSizeChanged raises
        ' OnResize, so the label moves to the wrong flag's new caption position.
        AnimateWrongAnswerLabel(PointF.Empty)
        MyBase.OnResize(e)
    End Sub
End Class
