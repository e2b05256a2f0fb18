Partial Public Class GameControl

	Friend WrongAnswerLabel As GameLabel
	Friend _lastWrongElement As GameElement
	Private WithEvents _game As Game
	Private _correctAnswerFlag As Boolean
	Private _topScoresFormRef As New WeakReference(Nothing)

	Public Sub New()
		MyBase.New()
		' Turning Opaque off lets the background be painted. Turning Selectable off and TabStop
		' off keeps the control from taking focus.
		Me.SetStyle(ControlStyles.Opaque Or ControlStyles.Selectable, False)
		' Double buffering avoids flicker when the game repaints. ResizeRedraw repaints the whole
		' surface on resize.
		Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)
		Me.SetStyle(ControlStyles.ResizeRedraw, True)
		Me.TabStop = False
		' Must come first, because InitializeGameTimer uses the Timer that InitializeComponent
		' creates.
		Me.InitializeComponent()
		Me.InitializeGameTimer()
	End Sub

#Region " Game "

	Public Overridable Property Game() As Game
		Get
			Return _game
		End Get
		Set(ByVal value As Game)
			' Assigning the WithEvents field moves all game event handlers to the new game. An
			' empty or transparent exercise color keeps the current BackColor.
			_game = value

			Dim g As Game = Me.Game
			If g Is Nothing Then Return
			Dim backgroundColor As Color = g.Exercise.BackgroundColor
			If Not backgroundColor.IsEmpty AndAlso Not backgroundColor = Color.Transparent Then
				Me.BackColor = backgroundColor
			End If
		End Set
	End Property

	Protected Overridable Sub OnGameCurrentQuestionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _game.CurrentQuestionChanged

	End Sub

	Protected Overridable Sub OnGameReset(ByVal sender As Object, ByVal e As EventArgs) Handles _game.GameReset
		' Redraw and reset the timer.
		Me.Invalidate()
		' Reapplies the label size and font that fit-text shrinking may have reduced, then
		' restarts the clock.
		Me.InitializeGameTimer()

		' Reset the top scores form reference.
		_topScoresFormRef.Target = Nothing
	End Sub

	Protected Overridable Sub OnGameResetting(ByVal sender As Object, ByVal e As EventArgs) Handles _game.Resetting
		' Stops the clock first, so no elapsed time is written into the score that ResetInternal
		' discards.
		Me.Timer.Stop()
		Me.CancelHighlight()
		Me.ClearWrongAnswerLabel()
	End Sub

	Protected Overridable Sub OnGameScoreTimeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _game.ScoreTimeChanged

	End Sub

	Protected Overridable Sub OnGameScoreUpdated(ByVal sender As Object, ByVal e As EventArgs) Handles _game.ScoreValueChanged

	End Sub

#End Region

#Region " UI Events "

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		' Pass the graphics object to the Game object which will paint the game.
		Dim currentGame As Game = Me.Game
		If Not currentGame Is Nothing Then
			currentGame.Paint(e.Graphics)
		End If
	End Sub

#End Region

#Region " Game Timer "

	Protected Sub InitializeGameTimer()
		' Update timer's label's size depending on whether the advanced timer is enabled or not.
		Dim timerControl As GameTimer = Me.Timer
		Dim timerSettings As Settings = My.Settings.CustomSettings
		If Not timerSettings Is Nothing AndAlso timerSettings.ExtraTimer Then
			timerControl.Label.Bounds = New RectangleF(PointF.Empty, New SizeF(500, 77))
			timerControl.Label.Font = New Font(FontFamily.GenericSansSerif, 60)
		Else
			timerControl.Label.Bounds = New RectangleF(PointF.Empty, New SizeF(280, 54))
			timerControl.Label.Font = New Font(FontFamily.GenericSansSerif, 40)
		End If

		' Enable the fit text label's property to accommodate the new label size dynamically.
		Me.Timer.Label.FitText = True

		' Start the game timer.
		Me.Timer.Visible = True
		Me.Timer.Start()
	End Sub

	''' <summary>Sets the game timer to the appropriate time value.</summary>
	Private Sub Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer.Elapsed
		Dim currentGame As Game = Me.Game
		' SynchronizingObject is this control, so Elapsed runs on the UI thread. The time shown is
		' the signal time minus the timer's start date.
		If Not currentGame Is Nothing Then currentGame.Score.Time = (e.SignalTime - Me.Timer.StartDate)
	End Sub

#End Region

#Region " Correct answer "

	Protected Sub CancelHighlight()
		Me.CorrectAnswerTimer.Stop()
		' Clearing the flag makes the next highlight start with Highlight1. The element keeps
		' whichever highlight status it last had.
		_correctAnswerFlag = False
	End Sub

	Private Sub CorrectAnswerTimer_Tick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles CorrectAnswerTimer.Elapsed
		' Process if the Game property is set.
		Dim currentGame As Game = Me.Game
		If Not currentGame Is Nothing Then
			' Process if there is a current question.
			Dim question As GameQuestion = currentGame.CurrentQuestion
			If Not question Is Nothing Then
				' Toggle the status of the current question element.
				Dim element As GameElement = question.Element, status As GameElementStatus = GameElementStatus.Highlight1
				' Alternates Highlight1 and Highlight2 on each tick. At 500 ms this gives one full
				' blink per second.
				If _correctAnswerFlag Then status = GameElementStatus.Highlight2
				element.Status = status
				currentGame.UpdateElementBackColor(element)

				' Trigger the label to repaint.
				Me.Invalidate(element.RegionToInvalidate)

				' Invert the flag.
				_correctAnswerFlag = Not _correctAnswerFlag
			End If
		End If
	End Sub

	Protected Sub HighlightCorrectAnswer()
		' The Enabled check keeps a repeated call from restarting a blink already in progress. The
		' 500 ms interval overrides the designer's 1000.
		If Not Me.CorrectAnswerTimer.Enabled Then
			Me.CorrectAnswerTimer.Interval = 500
			Me.CorrectAnswerTimer.Start()
		End If
	End Sub

#End Region

#Region " Wrong answer "

	Protected Overridable Sub AnimateWrongAnswerLabel(ByVal center As PointF)
	End Sub

	''' <summary>Clears the wrong answer label.</summary>
	Friend Overridable Sub ClearWrongAnswerLabel()
		Me.WrongAnswerTimer.Stop()
		If Not _lastWrongElement Is Nothing Then _lastWrongElement = Nothing
		If Not Me.WrongAnswerLabel Is Nothing Then
			' Calculate the label's inflated bounds rectangle.
			Dim amount As Single = 2
			Dim labelBounds As RectangleF = Me.WrongAnswerLabel.Bounds
			labelBounds.Inflate(amount, amount)

			' Invalidate the label region.
			Me.WrongAnswerLabel.Bounds = RectangleF.Empty
			Me.Invalidate(Rectangle.Round(labelBounds))
		End If
	End Sub

	''' <summary>Fires when the wrong answer timer ticks.</summary>
	Protected Overridable Sub OnWrongAnswerTimerTick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles WrongAnswerTimer.Elapsed
	End Sub

#End Region

	Public Overridable Sub RefreshGameGraphicsValues()

	End Sub

	''' <summary>
	''' Gets the top score form repository connected to the current exercise in the game.
	''' </summary>
	Friend Function GetTopScoreForm() As ExerciseTopScoreForm
		' If the reference is no longer alive, create a new form. The target is read once, so a
		' collection between a check and the read cannot return Nothing.
		Dim form As ExerciseTopScoreForm = DirectCast(_topScoresFormRef.Target, ExerciseTopScoreForm)
		If form Is Nothing Then
			' Create a new form, load it with scores, and set it as the target for the reference.
			form = New ExerciseTopScoreForm()
			form.Scores = Seterra.Scores.GetScores(Me.Game.Exercise.ExerciseID)
			_topScoresFormRef.Target = form
		End If

		' Return the form.
		Return form
	End Function

End Class
