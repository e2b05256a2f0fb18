''' <summary>
''' Enumerations naming exercise kinds, per-element game status, and country-or-capital quiz modes.
''' </summary>
Public Enum ExerciseType
    Map
    Flags
    Quiz
End Enum
Public Enum GameElementStatus
    [Default]
    InExercise
    NoQuiz
    Found1
    Found2
    Found3
    Found4
    Highlight1
    Highlight2
End Enum
Public Enum QuizMode
    Country
    Capital
End Enum
