''' <summary>
''' An exercise's entry for an area, range or river of its map.
''' </summary>
Public Class ExerciseElement
    ''' <summary>Shown as part of the exercise but never asked.</summary>
    Public Property NoQuiz As Boolean
End Class
