''' <summary>
''' The window in which an exercise is played. Its game control fills the window, beside a small
''' menu of buttons along the top or down the right side, as the TopMenu setting says, that
''' restart the exercise, show its top scores and close the window.
''' </summary>
Public Class ExerciseForm
    Inherits BaseForm

    Private ReadOnly _gameControl As GameControl
    Friend WithEvents btnRestart As New CButton
    Friend WithEvents btnTopScores As New CButton
    Friend WithEvents btnClose As New CButton

    Protected Sub New(ByVal gameControl As GameControl)
        _gameControl = gameControl
        _gameControl.Dock = DockStyle.Fill

        Dim menu As New FlowLayoutPanel
        menu.BackColor = Color.FromArgb(0, 0, 108)
        If My.Settings.CustomSettings.TopMenu Then
            menu.Dock = DockStyle.Top
            menu.Height = 46
        Else
            menu.Dock = DockStyle.Right
            menu.FlowDirection = FlowDirection.TopDown
            menu.Width = 152
        End If
        For Each button As CButton In New CButton() {btnRestart, btnTopScores, btnClose}
            button.Size = New Size(140, 36)
            button.Font = New Font("Microsoft Sans Serif", 9.75!)
            button.Corners.All = 12
            button.ColorFillBlend = New cBlendItems With {.iColor = New Color() {Color.FromArgb(255, 215, 0), Color.FromArgb(255, 255, 192)}, .iPoint = New Single() {0, 1}}
            menu.Controls.Add(button)
        Next

        ' The control added first is docked last, so the game control fills what the menu leaves.
        Controls.Add(_gameControl)
        Controls.Add(menu)
        ClientSize = New Size(1000, 680)
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Protected Overrides Sub CreateTranslatableObjects(ByVal d As Dictionary(Of Object, Object))
        MyBase.CreateTranslatableObjects(d)
        d(btnRestart) = "EXERCISE_RESTART"
        d(btnTopScores) = "EXERCISE_TOPSCORES"
        d(btnClose) = "EXERCISE_CLOSE"
    End Sub

    ''' <summary>Hands the game to the game control. The title shows the exercise's name.</summary>
    Public Property Game() As Game
        Get
            Return _gameControl.Game
        End Get
        Set(ByVal value As Game)
            _gameControl.Game = value
            Text = value.Exercise.Name
        End Set
    End Property

    Public ReadOnly Property GameControl() As GameControl
        Get
            Return _gameControl
        End Get
    End Property

    ''' <summary>The exercise starts with its first question.</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Game.GenerateCurrentQuestion()
    End Sub

    Private Sub btnRestart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRestart.Click
        Game.Reset()
    End Sub

    Private Sub btnTopScores_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTopScores.Click
        Dim scoreForm As ExerciseTopScoreForm = _gameControl.GetTopScoreForm()
        scoreForm.lblExercise.Text = Game.Exercise.Name
        scoreForm.ShowDialog(Me)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
