Public Class QuizExerciseTests

    <Fact>
    Public Sub QuizExercise_AsksWithFourOptionsUntilEveryCountryIsFound()
        Using menu As MainMenuForm = OpenMainMenu()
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
                        If answer.QuizMode = QuizMode.Capital Then
                            Assert.Equal("What is the capital of " & answer.Name & " ?", question.Text)
                        Else
                            Assert.Equal(answer.CapitalName & " is the capital of which country?", question.Text)
                        End If
                        ' Four different countries, the answer among them, each in its own row.
                        Assert.Equal(4, game.AnswerOptions.Distinct().Count())
                        Assert.Contains(answer, game.AnswerOptions)
                        Assert.Equal(4, game.AnswerOptions.Select(Function(o) o.Bounds.Y).Distinct().Count())
                        Assert.All(game.AnswerOptions, Sub(o) Assert.False(o.Bounds.IsEmpty))

                        Dim wrong As QuizCountry = game.AnswerOptions.First(Function(o) o IsNot answer)
                        If asked = 0 Then
                            ClickOn(form.GameControl, Point.Round(wrong.Bounds.Location + New SizeF(5, 5)))
                            Assert.Equal(ColorTable.QuizColors.Highlight1, wrong.BackColor)
                        End If
                        ClickOn(form.GameControl, Point.Round(answer.Bounds.Location + New SizeF(5, 5)))
                        asked += 1
                    Loop
                    Assert.Equal(6, asked)
                    form.Close()
                End Sub)
            menu.cmdStart.PerformClick()
            ThrowIfFailed()

            ' Six found with seven answers.
            Assert.Equal("86%", menu.dgrExercises.Rows(0).Cells(1).Value)
        End Using
    End Sub

End Class
