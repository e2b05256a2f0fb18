Public Class SmokeTests
    <Fact>
    Public Sub Smoke()
        Assert.Equal("Start", Languages.Item("LANG_1"))
        Console.WriteLine(Application.StartupPath)
        Program.Application.LoadExercises()
        Assert.Equal(1, Program.Settings.Exercises.Item("EUR").Count)
    End Sub
End Class
