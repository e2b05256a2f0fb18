''' <summary>
''' The exercise window of a quiz exercise. The question shows above the answer options, which are
''' laid out anew for each question.
''' </summary>
Public Class QuizExerciseForm
    Inherits ExerciseForm

    Friend ReadOnly lblQuestion As New Label

    Public Sub New()
        MyBase.New(New QuizGameControl)
        lblQuestion.Dock = DockStyle.Top
        lblQuestion.Height = 60
        lblQuestion.BackColor = Color.White
        lblQuestion.Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Bold)
        lblQuestion.TextAlign = ContentAlignment.MiddleCenter
        Controls.Add(lblQuestion)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        AddHandler Game.CurrentQuestionChanged, AddressOf Game_CurrentQuestionChanged
        AddHandler Game.GameReset, AddressOf Game_CurrentQuestionChanged
        MyBase.OnLoad(e)
    End Sub

    Private Sub Game_CurrentQuestionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim question As GameQuestion = Game.CurrentQuestion
        If question Is Nothing Then lblQuestion.Text = "" Else lblQuestion.Text = question.Text
        GameControl.RefreshGameGraphicsValues()
        GameControl.Invalidate()
    End Sub

End Class
