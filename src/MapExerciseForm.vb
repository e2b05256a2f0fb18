''' <summary>The exercise window of a map exercise.</summary>
Public Class MapExerciseForm
    Inherits ExerciseForm

    Public Sub New()
        MyBase.New(New MapGameControl)
    End Sub

End Class
