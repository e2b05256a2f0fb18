''' <summary>
''' The colours the exercises paint their elements with, one set for each kind of element.
''' Found1 to Found4 tell whether an element was found at the first, second, third or a later
''' try; Highlight1 and Highlight2 alternate while the correct answer blinks.
''' </summary>
Public Class ColorTable

    ''' <summary>
    ''' Fields left out of a set stay Color.Empty. Only LandColors sets Water, only RiverColors sets
    ''' NoQuiz, and LandColors and CityColors leave Highlight1 empty.
    ''' </summary>
    Public Class ColorSet
        Public [Default] As Color
        Public InExercise As Color
        Public Found1 As Color
        Public Found2 As Color
        Public Found3 As Color
        Public Found4 As Color
        Public Highlight1 As Color
        Public Highlight2 As Color
        Public NoQuiz As Color
        Public Water As Color
    End Class

    ''' <summary>
    ''' The sets are shared and read-only only as references, so changing a field changes it for
    ''' every user of the set.
    ''' </summary>
    Public Shared ReadOnly LandColors As New ColorSet With {
        .Default = Color.FromArgb(200, 190, 160), .InExercise = Color.FromArgb(250, 240, 200),
        .Found1 = Color.FromArgb(110, 200, 90), .Found2 = Color.FromArgb(240, 220, 70),
        .Found3 = Color.FromArgb(250, 150, 50), .Found4 = Color.FromArgb(230, 70, 60),
        .Highlight2 = Color.FromArgb(255, 0, 0), .Water = Color.FromArgb(90, 140, 220)}

    ''' <summary>
    ''' Cities use the same Found colours as land, ranges, flags and the quiz.
    ''' </summary>
    Public Shared ReadOnly CityColors As New ColorSet With {
        .Default = Color.Gray, .InExercise = Color.White,
        .Found1 = Color.FromArgb(110, 200, 90), .Found2 = Color.FromArgb(240, 220, 70),
        .Found3 = Color.FromArgb(250, 150, 50), .Found4 = Color.FromArgb(230, 70, 60),
        .Highlight2 = Color.FromArgb(255, 0, 0)}

    ''' <summary>
    ''' Rivers have their own Found colours, one step darker than the other sets' Found colours.
    ''' </summary>
    Public Shared ReadOnly RiverColors As New ColorSet With {
        .Default = Color.FromArgb(60, 110, 200), .InExercise = Color.FromArgb(0, 60, 255),
        .Found1 = Color.FromArgb(40, 160, 40), .Found2 = Color.FromArgb(200, 180, 0),
        .Found3 = Color.FromArgb(230, 120, 0), .Found4 = Color.FromArgb(210, 30, 30),
        .Highlight1 = Color.White, .Highlight2 = Color.FromArgb(255, 0, 0),
        .NoQuiz = Color.FromArgb(120, 150, 200)}

    Public Shared ReadOnly RangeColors As New ColorSet With {
        .Default = Color.FromArgb(150, 120, 90), .InExercise = Color.FromArgb(140, 100, 60),
        .Found1 = Color.FromArgb(110, 200, 90), .Found2 = Color.FromArgb(240, 220, 70),
        .Found3 = Color.FromArgb(250, 150, 50), .Found4 = Color.FromArgb(230, 70, 60),
        .Highlight1 = Color.White, .Highlight2 = Color.FromArgb(255, 0, 0)}

    ''' <summary>
    ''' Default and InExercise are equal, so a flag looks the same before and during the exercise.
    ''' </summary>
    Public Shared ReadOnly FlagColors As New ColorSet With {
        .Default = Color.FromArgb(230, 230, 230), .InExercise = Color.FromArgb(230, 230, 230),
        .Found1 = Color.FromArgb(110, 200, 90), .Found2 = Color.FromArgb(240, 220, 70),
        .Found3 = Color.FromArgb(250, 150, 50), .Found4 = Color.FromArgb(230, 70, 60),
        .Highlight1 = Color.White, .Highlight2 = Color.FromArgb(255, 0, 0)}

    ''' <summary>
    ''' Highlight1 is a light red here instead of white, so the blink alternates between two reds.
    ''' </summary>
    Public Shared ReadOnly QuizColors As New ColorSet With {
        .Default = Color.FromArgb(220, 220, 220), .InExercise = Color.FromArgb(220, 220, 220),
        .Found1 = Color.FromArgb(110, 200, 90), .Found2 = Color.FromArgb(240, 220, 70),
        .Found3 = Color.FromArgb(250, 150, 50), .Found4 = Color.FromArgb(230, 70, 60),
        .Highlight1 = Color.FromArgb(230, 120, 120), .Highlight2 = Color.FromArgb(255, 0, 0)}

End Class
