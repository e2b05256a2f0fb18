''' <summary>
''' Drives the flags exercise through the main menu and its window. The tests click flags, restart,
''' open the top scores, save a score and check what the menu and the score store then show. The
''' checks on a window run in the callback given to WhenShown, which is set before cmdStart is
''' clicked; ThrowIfFailed follows each click. One test builds a game directly with a grid of over
''' 255 cells, and one checks where the window's menu is docked for each TopMenu setting.
''' </summary>
Public Class FlagsExerciseTests

    ''' <summary>
    ''' Rounds the middle of a flag's bounds to a pixel, e.g. (10, 20, 30, 16) gives (25, 28).
    ''' </summary>
    Private Shared Function Center(ByVal bounds As RectangleF) As Point
        Return Point.Round(New PointF(bounds.X + bounds.Width / 2, bounds.Y + bounds.Height / 2))
    End Function

    <Fact>
    Public Sub FlagsExercise_ScoresByTriesAndTheMainMenuShowsTheBestScore()
        Using menu As MainMenuForm = OpenMainMenu()
            SelectWorldPart(menu, "AFR")
            WhenShown(Of FlagsExerciseForm)(
                Sub(form)
                    Dim control As GameControl = form.GameControl
                    Dim game As FlagsGame = CType(form.Game, FlagsGame)
                    Assert.Equal(6, game.Flags.Count)
                    Assert.StartsWith("Click on ", game.CurrentQuestion.Text)

                    ' One wrong flag first: it is named, and the right one then counts as a second try.
                    Dim first As Flag = CType(game.CurrentQuestion.Element, Flag)
                    ' Any flag other than the asked one is a wrong answer.
                    Dim wrong As Flag = game.Flags.First(Function(f) f IsNot first)
                    ClickOn(control, Center(wrong.Bounds))
                    Assert.Equal(wrong.Name, control.WrongAnswerLabel.Text)
                    ClickOn(control, Center(first.Bounds))
                    ' The right flag on the second try is painted with Found2.
                    Assert.Equal(ColorTable.FlagColors.Found2, first.BackColor)

                    ' Set before the last click, so the score window that ends the exercise is
                    ' answered as soon as it opens.
                    WhenShown(Of ExerciseTopScoreForm)(Sub(scoreForm) SaveScore(scoreForm, "Tester"))
                    ' CurrentQuestion becomes Nothing once all six flags are found.
                    Do While game.CurrentQuestion IsNot Nothing
                        Dim element As Flag = CType(game.CurrentQuestion.Element, Flag)
                        ClickOn(control, Center(element.Bounds))
                        Assert.Equal(ColorTable.FlagColors.Found1, element.BackColor)
                    Loop
                    form.Close()
                End Sub)
            menu.cmdStart.PerformClick()
            ThrowIfFailed()

            ' Six found with seven answers.
            Assert.Equal("86%", menu.dgrExercises.Rows(0).Cells(1).Value)
            Assert.Equal("Tester", menu.dgrExercises.Rows(0).Cells(3).Value)
            ' The saved score is the only one stored for AFR_FLAGS.
            Dim saved As Score = Scores.GetScores("AFR_FLAGS").Single()
            Assert.Equal(86, saved.Value)
            Assert.Equal("Tester", saved.PlayerName)
        End Using
    End Sub

    <Fact>
    Public Sub RestartAndTopScoresButtons_StartAgainAndListTheSavedScores()
        Dim control As GameControl = Nothing
        Using menu As MainMenuForm = OpenMainMenu()
            ' Saved before the window opens, so the Top scores button lists it.
            Scores.AddScore(New Score With {.ExerciseID = "AFR_FLAGS", .PlayerName = "Earlier", .Value = 50, .Date = Now})
            SelectWorldPart(menu, "AFR")
            WhenShown(Of FlagsExerciseForm)(
                Sub(form)
                    Dim game As FlagsGame = CType(form.Game, FlagsGame)
                    Dim first As Flag = CType(game.CurrentQuestion.Element, Flag)
                    ClickOn(form.GameControl, Center(first.Bounds))
                    Assert.Single(game.QuestionsSolved)

                    ' Restart gives back all six questions, a zero score and every flag in the
                    ' exercise.
                    form.btnRestart.PerformClick()
                    Assert.Empty(game.QuestionsSolved)
                    Assert.Equal(6, game.Questions.Count)
                    Assert.NotNull(game.CurrentQuestion)
                    Assert.Equal(0, game.Score.Value)
                    Assert.All(game.Flags, Sub(f) Assert.Equal(GameElementStatus.InExercise, f.Status))

                    WhenShown(Of ExerciseTopScoreForm)(
                        Sub(scoreForm)
                            ' Opened from the button, the window only lists scores and has none in
                            ' edit.
                            Assert.False(scoreForm.EditMode)
                            Assert.Equal("Earlier", scoreForm.Scores.Single().PlayerName)
                            scoreForm.btnOK.PerformClick()
                        End Sub)
                    form.btnTopScores.PerformClick()
                    ' Kept so that its timer can be checked after the window and the menu are
                    ' gone.
                    control = form.GameControl
                    form.btnClose.PerformClick()
                End Sub)
            menu.cmdStart.PerformClick()
            ThrowIfFailed()
        End Using
        ' The closed window's clock stops with it.
        Assert.False(control.Timer.Enabled)
    End Sub

    <Fact>
    Public Sub FlagsGame_StartsAndResetsWithAGridOfMoreThan255Cells()
        StartProgram()
        Dim game As New FlagsGame(Program.Settings.Exercises.GetExerciseFromID("AFR_FLAGS"))
        Using control As New FlagsGameControl With {.Size = New Size(800, 600)}
            ' 20 columns by 15 rows is 300 cells, more than 255.
            game.MaximumColumns = 20
            game.MaximumRows = 15
            game.Reset()
            control.Game = game
            Assert.Equal(6, game.Flags.Count)
            ' Non-empty bounds show that the flags were laid out in the 800 by 600 control.
            Assert.False(game.Flags.First().Bounds.IsEmpty)
        End Using
    End Sub

    <Fact>
    Public Sub ExerciseWindow_PutsItsMenuWhereTheSettingSays()
        StartProgram()
        For Each topMenu As Boolean In New Boolean() {True, False}
            Program.Settings.CustomSettings.TopMenu = topMenu
            Using form As New FlagsExerciseForm
                ' The buttons sit in the menu panel, so their parent's dock shows where the menu
                ' went.
                Assert.Equal(If(topMenu, DockStyle.Top, DockStyle.Right), form.btnRestart.Parent.Dock)
            End Using
        Next
    End Sub

End Class
