''' <summary>
''' These tests drive the quiz for the "*" world part through its modal form, answering each
''' question by clicking inside the right option's bounds, and check the texts, the four distinct
''' options in separate rows, and the score. Further tests build a QuizGame with fewer countries
''' than rows, and click a quiz control that has no game or no question yet, expecting nothing to
''' throw.
''' </summary>
Public Class QuizExerciseTests

    <Fact>
    Public Sub QuizExercise_AsksWithFourOptionsUntilEveryCountryIsFound()
        Using menu As MainMenuForm = OpenMainMenu()
            ' The "*" world part holds the quiz exercise.
            SelectWorldPart(menu, "*")
            WhenShown(Of QuizExerciseForm)(
                Sub(form)
                    Dim game As QuizGame = CType(form.Game, QuizGame)
                    WhenShown(Of ExerciseTopScoreForm)(Sub(scoreForm) SaveScore(scoreForm, "Tester"))
                    Dim asked As Integer = 0
                    Do While game.CurrentQuestion IsNot Nothing
                        Dim question As GameQuestion = game.CurrentQuestion
                        Dim answer As QuizCountry = CType(question.Element, QuizCountry)
                        Assert.Equal(question.Text, form.lblQuestion.Text)
                        ' The question's wording depends on whether the capital or the country is
                        ' asked.
                        If answer.QuizMode = QuizMode.Capital Then
                            Assert.Equal("What is the capital of " & answer.Name & " ?", question.Text)
                        Else
                            Assert.Equal(answer.CapitalName & " is the capital of which country?", question.Text)
                        End If
                        ' Four different countries, the answer among them, each in its own row.
                        Assert.Equal(4, game.AnswerOptions.Distinct().Count())
                        Assert.Contains(answer, game.AnswerOptions)
                        ' Distinct Y values show that each option has its own row.
                        Assert.Equal(4, game.AnswerOptions.Select(Function(o) o.Bounds.Y).Distinct().Count())
                        Assert.All(game.AnswerOptions, Sub(o) Assert.False(o.Bounds.IsEmpty))

                        Dim wrong As QuizCountry = game.AnswerOptions.First(Function(o) o IsNot answer)
                        ' Only the first question gets a wrong click first; that option turns
                        ' Highlight1.
                        If asked = 0 Then
                            ' Adding 5 pixels to each coordinate puts the click inside the option,
                            ' not on its edge.
                            ClickOn(form.GameControl, Point.Round(wrong.Bounds.Location + New SizeF(5, 5)))
                            Assert.Equal(ColorTable.QuizColors.Highlight1, wrong.BackColor)
                        End If
                        ClickOn(form.GameControl, Point.Round(answer.Bounds.Location + New SizeF(5, 5)))
                        asked += 1
                    Loop
                    ' Six questions plus the one wrong click make seven answers. 6/7 is about
                    ' 85.7%, which the menu shows as 86%.
                    Assert.Equal(6, asked)
                    form.Close()
                End Sub)
            menu.cmdStart.PerformClick()
            ThrowIfFailed()

            ' Six found with seven answers.
            Assert.Equal("86%", menu.dgrExercises.Rows(0).Cells(1).Value)
        End Using
    End Sub

    <Fact>
    Public Sub QuizGame_WithFewerCountriesThanRowsLeavesTheLastRowsEmpty()
        StartProgram()
        ' Three countries are fewer than the four answer rows.
        Dim few As New Exercise With {.ExerciseID = "FEW", .Type = ExerciseType.Quiz}
        few.QuizCountries.AddRange(Program.Settings.Exercises.Item("*").Single().QuizCountries.Take(3))
        Using form As New QuizExerciseForm
            form.Game = New QuizGame(few)
            Dim game As QuizGame = CType(form.Game, QuizGame)
            ' The question is made on a worker thread with a 5 s limit, so a search for four
            ' distinct options that never ends fails the test instead of hanging it.
            Assert.True(Task.Run(AddressOf game.GenerateCurrentQuestion).Wait(5000))
            ' Three slots hold countries, and the rest are Nothing.
            Assert.Equal(3, game.AnswerOptions.Where(Function(o) o IsNot Nothing).Distinct().Count())
            ' Layout is refreshed first so that the row bounds exist before the click.
            form.GameControl.RefreshGameGraphicsValues()
            ' The click lands right of the first empty row's counter label, and then the control
            ' is drawn. Neither step may throw for the empty row.
            Dim emptyRow As RectangleF = game.CounterLabels(game.AnswerOptions.IndexOf(Nothing)).Bounds
            ClickOn(form.GameControl, Point.Round(New PointF(emptyRow.Right + 5, emptyRow.Y + 5)))
            Using bitmap As New Bitmap(form.GameControl.Width, form.GameControl.Height)
                form.GameControl.DrawToBitmap(bitmap, New Rectangle(Point.Empty, bitmap.Size))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub QuizControl_TakesTheMouseWithNoGameOrBeforeTheFirstQuestion()
        StartProgram()
        Using control As New QuizGameControl With {.Size = New Size(400, 400)}
            ' A control without a game must take the click without throwing.
            ClickOn(control, New Point(100, 100))
        End Using
        Using form As New QuizExerciseForm
            form.Game = New QuizGame(Program.Settings.Exercises.Item("*").Single())
            ' No question has been generated yet, so the click must leave CurrentQuestion as
            ' Nothing.
            ClickOn(form.GameControl, New Point(100, 100))
            Assert.Null(form.Game.CurrentQuestion)
        End Using
    End Sub

End Class
