''' <summary>
''' Tests that the exercises load and are listed by world part and by ID, that LoadExercises gives
''' an exercise its best saved score, that a solved current question is scored once, and that
''' three-letter language codes map to two-letter ones. Each test but the last starts the program
''' first, so the settings hold the loaded exercises.
''' </summary>
Public Class ExerciseModelTests

    <Fact>
    Public Sub Exercises_ListByWorldPartAndFindByID()
        StartProgram()
        With Program.Settings.Exercises
            ' A world part with no exercises gives an empty list, not Nothing, because Item
            ' filters with FindAll.
            Assert.Empty(.Item("NOR"))
            Assert.Equal("AFR_FLAGS", .Item("AFR").Single().ExerciseID)
            ' Item compares IDs exactly, so "*" lists only the exercises whose own world part is
            ' "*", here the single quiz.
            Assert.Equal(ExerciseType.Quiz, .Item("*").Single().Type)
            Assert.Equal("Africa: flags", .GetExerciseFromID("AFR_FLAGS").Name)
            Assert.Null(.GetExerciseFromID("NO_SUCH_EXERCISE"))
        End With
    End Sub

    <Fact>
    Public Sub LoadExercises_GivesEachExerciseItsBestSavedScore()
        StartProgram()
        ' The higher value wins; with equal values the shorter time wins.
        For Each saved As Score In New Score() {
                New Score With {.ExerciseID = "AFR_FLAGS", .PlayerName = "Slow", .Value = 80, .Time = TimeSpan.FromSeconds(60)},
                New Score With {.ExerciseID = "AFR_FLAGS", .PlayerName = "Fast", .Value = 80, .Time = TimeSpan.FromSeconds(30)},
                New Score With {.ExerciseID = "AFR_FLAGS", .PlayerName = "Low", .Value = 40, .Time = TimeSpan.FromSeconds(10)}}
            Scores.AddScore(saved)
        Next
        ' Load clears the list and builds new Exercise objects, so the exercise is looked up again
        ' afterwards instead of being held from before.
        Program.Application.LoadExercises()
        Assert.Equal("Fast", Program.Settings.Exercises.GetExerciseFromID("AFR_FLAGS").HighestScore.PlayerName)
        ' An exercise with no saved score keeps HighestScore as Nothing.
        Assert.Null(Program.Settings.Exercises.GetExerciseFromID("EUR_MAP").HighestScore)
    End Sub

    <Fact>
    Public Sub UpdateScore_CountsASolvedCurrentQuestionOnce()
        StartProgram()
        Using game As New FlagsGame(Program.Settings.Exercises.GetExerciseFromID("AFR_FLAGS"))
            game.GenerateCurrentQuestion()
            Dim question As GameQuestion = game.CurrentQuestion
            ' Answering with the question's own element is a correct first try.
            question.Answers.Add(New GameAnswer(question.Element))
            question.UpdateCorrectAnswer()
            ' Solved, and still current until the next question is generated.
            Assert.Contains(question, game.QuestionsSolved)
            ' UpdateScore runs while the solved question is still current; 100 shows it was
            ' counted once, not twice.
            game.UpdateScore()
            Assert.Equal(100, game.Score.Value)
        End Using
    End Sub

    <Fact>
    Public Sub Settings_MapThreeLetterLanguageCodes()
        Dim settings As New Settings
        ' "SWE" becomes "sv", the unknown "XYZ" leaves "sv" in place, and a two-letter code such
        ' as "de" is kept as given.
        settings.CurrentLanguageID = "SWE"
        Assert.Equal("sv", settings.CurrentLanguageID)
        settings.CurrentLanguageID = "XYZ"
        Assert.Equal("sv", settings.CurrentLanguageID)
        settings.CurrentLanguageID = "de"
        Assert.Equal("de", settings.CurrentLanguageID)
    End Sub

End Class
