''' <summary>The exercise window of a flags exercise.</summary>
Public Class FlagsExerciseForm
    Inherits ExerciseForm

    Public Sub New()
        MyBase.New(New FlagsGameControl)
    End Sub

End Class
