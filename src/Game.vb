Imports System.ComponentModel

''' <summary>
''' Holds the unsolved questions in Questions and the solved ones in QuestionsSolved. A question
''' moves from the first list to the second when the current question raises Solved. Subclasses
''' supply the loading, painting and hit testing.
''' </summary>
Public Class Game
	Implements IDisposable

	Private _exercise As Exercise

	Private _questions As List(Of GameQuestion)
	Private _questionsSolved As List(Of GameQuestion)
	''' <summary>
	''' Because this field is WithEvents, assigning a new question unhooks the old one's Solved
	''' handler. Only the current question can move itself into QuestionsSolved.
	''' </summary>
	Private WithEvents _currentQuestion As GameQuestion
	''' <summary>Raised when the CurrentQuestion property has been set, when the user has solved the current question, or when the exercise is reset.</summary>
	Public Event CurrentQuestionChanged As EventHandler

	Private _randomizer As Random

	Private WithEvents _score As Score
	''' <summary>Raised when the ValueChanged event on the Score object fires.</summary>
	Public Event ScoreValueChanged As EventHandler
	''' <summary>Raised when the TimeChanged event on the Score object fires.</summary>
	Public Event ScoreTimeChanged As EventHandler
	''' <summary>Raised before the game is reset.</summary>
	Public Event Resetting As EventHandler
	''' <summary>Raised after the game has been reset.</summary>
	Public Event GameReset As EventHandler

	''' <summary>
	''' Constructs a new Game object.
	''' </summary>
	''' <param name="exercise">The exercise object used to feed the game with data.</param>
	Public Sub New(ByVal exercise As Exercise)
		' Passes True so that Initialize and then LoadQuestions run during construction.
		Me.New(exercise, True)
	End Sub

	''' <summary>
	''' Constructs a new Game object.
	''' </summary>
	''' <param name="exercise">The exercise object used to feed the game with data.</param>
	''' <param name="initialize">Whether the initialization routines Initialize() and LoadQuestions() should be called.</param>
	Protected Sub New(ByVal exercise As Exercise, ByVal initialize As Boolean)
		If exercise Is Nothing Then Throw New ArgumentNullException("exercise")

		_exercise = exercise
		_randomizer = New Random()

		' Both calls are overridable and run from the base constructor, before a derived class's
		' field initializers and constructor body. A subclass whose overrides need its own fields
		' can pass False and call them itself later.
		If initialize Then
			Me.Initialize()
			Me.LoadQuestions()
		End If
	End Sub

	''' <summary>
	''' Called from the constructor when the game object is being initialized before data is loaded.
	''' </summary>
	Protected Overridable Sub Initialize()

	End Sub

	''' <summary>
	''' Gets or sets the random object used by the game to generate questions.
	''' </summary>
	Protected Property Randomizer() As Random
		Get
			Return _randomizer
		End Get
		Set(ByVal value As Random)
			_randomizer = value
		End Set
	End Property

	''' <summary>
	''' Called from the constructor when the game object is ready to load questions.
	''' </summary>
	Protected Overridable Sub LoadQuestions()

	End Sub

	''' <summary>Gets the exercise object that serves as the data source.</summary>
	Public ReadOnly Property Exercise() As Exercise
		Get
			Return _exercise
		End Get
	End Property

#Region " Game Question Management "

	''' <summary>
	''' Gets all generated questions that have not yet been solved by the user.
	''' </summary>
	Public ReadOnly Property Questions() As List(Of GameQuestion)
		Get
			If _questions Is Nothing Then _questions = New List(Of GameQuestion)()
			Return _questions
		End Get
	End Property

	''' <summary>
	''' Gets the current question.
	''' </summary>
	Public Property CurrentQuestion() As GameQuestion
		Get
			Return _currentQuestion
		End Get
		Protected Set(ByVal value As GameQuestion)
			' This compares references, so setting the same question again raises no
			' CurrentQuestionChanged.
			If _currentQuestion Is value Then Return

			_currentQuestion = value
			RaiseEvent CurrentQuestionChanged(Me, EventArgs.Empty)
		End Set
	End Property

	''' <summary>
	''' Randomly picks a question from the Questions collection for use as the game's next question.
	''' </summary>
	Public Overridable Sub GenerateCurrentQuestion()
		Dim questionList As List(Of GameQuestion) = Me.Questions, count As Integer = questionList.Count
		If count > 0 Then
			' Random.Next(count) returns 0 to count - 1. It can pick the question that is already
			' current, and then no event is raised.
			Dim index As Integer = Randomizer.Next(count)
			Me.CurrentQuestion = questionList(index)
		Else
			' With no unsolved questions left, the current question becomes Nothing.
			Me.CurrentQuestion = Nothing
		End If
	End Sub

	''' <summary>
	''' Gets all questions that the user has successfully solved.
	''' </summary>
	Public ReadOnly Property QuestionsSolved() As List(Of GameQuestion)
		Get
			If _questionsSolved Is Nothing Then _questionsSolved = New List(Of GameQuestion)()
			Return _questionsSolved
		End Get
	End Property

#End Region

#Region " Score Handling "

	Public ReadOnly Property Score() As Score
		Get
			If _score Is Nothing Then _score = New Score()
			Return _score
		End Get
	End Property

	''' <summary>
	''' Updates the game score based on the current number of questions solved.
	''' </summary>
	Public Sub UpdateScore()
		' Get the current number of questions solved.
		Dim solved As List(Of GameQuestion) = Me.QuestionsSolved
		' The score is the number of solved questions as a percentage of all answers given on the
		' solved questions and the current one. Example: 3 solved with 1, 2 and 1 answers plus 1
		' answer on the current question gives 3 / 5 * 100 = 60. A current question that is already
		' solved is counted once, among the solved ones.
		Dim solvedCount As Integer = solved.Count

		' Add up the total number of answers given by solved questions.
		Dim current As GameQuestion = Me.CurrentQuestion
		Dim answerCount As Integer
		If current Is Nothing OrElse solved.Contains(current) Then
			answerCount = 0
		Else
			answerCount = current.Answers.Count
		End If
		For Each question As GameQuestion In solved
			answerCount += question.Answers.Count
		Next question

		' Determine the score.
		If answerCount = 0 Then
			' No answers yet gives a score of 0 instead of dividing by zero.
			Me.Score.Value = 0
		Else
			' "/" is floating-point division. CInt rounds to the nearest integer, so 2 / 3 * 100 =
			' 66.67 becomes 67.
			Me.Score.Value = CInt(solvedCount / answerCount * 100)
		End If
	End Sub

	Private Sub _currentQuestion_Solved(ByVal sender As Object, ByVal e As EventArgs) Handles _currentQuestion.Solved
		Dim question As GameQuestion = DirectCast(sender, GameQuestion)
		' The question stays CurrentQuestion after moving lists, until GenerateCurrentQuestion
		' picks another.
		Me.Questions.Remove(question)
		Me.QuestionsSolved.Add(question)
	End Sub

	Private Sub _score_TimeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _score.TimeChanged
		RaiseEvent ScoreTimeChanged(Me, EventArgs.Empty)
	End Sub

	Private Sub _score_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _score.ValueChanged
		RaiseEvent ScoreValueChanged(Me, EventArgs.Empty)
	End Sub

#End Region

#Region " Reset "

	''' <summary>Resets the game.</summary>
	Public Sub Reset()
		' Resetting lets listeners stop timers and clear highlights before the state changes.
		' GameReset fires only after the new first question exists.
		OnResetting()
		ResetInternal()
		OnReset()
	End Sub

	''' <summary>Called when the exercise is being reset, before generating the first question and removing all answers.</summary>
	Protected Overridable Sub ResetInternal()
		' Unhooks the old Score. The next Score access creates a fresh, hooked one. No
		' ScoreValueChanged fires for this, so listeners learn of it through GameReset.
		_score = Nothing

		' Move all questions back in the "Questions" collection except the latest question, and move the answers back to the labels.
		Dim question As GameQuestion = Me.CurrentQuestion
		If Not question Is Nothing Then
			' Empty the answers collection.
			question.Answers.Clear()

			' Change the status of the question element.
			With question.Element
				.Status = GameElementStatus.InExercise
			End With

			' Update the correct answer (it might have been changed when the user skipped questions).
			question.UpdateCorrectAnswer()

			' Update the element's status (recursive scheme).
			Me.UpdateElementStatus(question, question.Element)
		End If

		' Go through each solved question beginning with the latest one.
		Dim solvedList As List(Of GameQuestion) = Me.QuestionsSolved
		' Walks backwards so RemoveAt does not shift the indices still to be visited. Each
		' restored question is appended to the end of Questions.
		For index As Integer = solvedList.Count - 1 To 0 Step -1
			question = solvedList(index)

			' Empty the answers collection.
			question.Answers.Clear()

			' Change the status of the question element.
			With question.Element
				.Status = GameElementStatus.InExercise
			End With

			' Update the correct answer (it might have been changed when the user skipped questions).
			question.UpdateCorrectAnswer()

			' Update the element's status (recursive scheme).
			Me.UpdateElementStatus(question, question.Element)

			' Move the question into the "Questions" collection.
			solvedList.RemoveAt(index)
			Questions.Add(question)
		Next index

		' Generate a new question.
		Me.GenerateCurrentQuestion()
	End Sub

	''' <summary>Updates the element status.</summary>
	''' <param name="q">Question</param>
	''' <param name="e">Element</param>
	Public Overridable Sub UpdateElementStatus(ByVal q As GameQuestion, ByVal e As GameElement)
		' With zero answers the status always returns to InExercise. With 1, 2, 3 or more answers
		' it becomes Found1 to Found4, but only when CorrectAnswer is set. Otherwise the status is
		' left unchanged.
		If Not e Is Nothing AndAlso Not q Is Nothing Then
			Dim answers As List(Of GameAnswer) = q.Answers, count As Integer = answers.Count, hasCorrectAnswer As Boolean = Not q.CorrectAnswer Is Nothing
			Select Case count
				Case 0
					e.Status = GameElementStatus.InExercise
				Case 1
					If hasCorrectAnswer Then e.Status = GameElementStatus.Found1
				Case 2
					If hasCorrectAnswer Then e.Status = GameElementStatus.Found2
				Case 3
					If hasCorrectAnswer Then e.Status = GameElementStatus.Found3
				Case Is > 3
					If hasCorrectAnswer Then e.Status = GameElementStatus.Found4
			End Select
		End If
		' This runs even when e is Nothing, so overrides of UpdateElementBackColor must accept
		' Nothing.
		Me.UpdateElementBackColor(e)
	End Sub

	''' <summary>Updates the element's background color based on the element's status value.</summary>
	''' <param name="e">Element.</param>
	Public Overridable Sub UpdateElementBackColor(ByVal e As GameElement)
	End Sub

	''' <summary>Raises the Resetting event.</summary>
	Private Sub OnResetting()
		RaiseEvent Resetting(Me, EventArgs.Empty)
	End Sub

	''' <summary>Raises the GameReset event.</summary>
	Private Sub OnReset()
		RaiseEvent GameReset(Me, EventArgs.Empty)
	End Sub

#End Region

	''' <summary>Paints the game graphics.</summary>
	''' <param name="g">Graphics object to paint on.</param>
	Public Overridable Sub Paint(ByVal g As Graphics)

	End Sub

	Public Function HitTest(ByVal point As PointF) As GameHitTest
		' Nothing as the type filter means elements of any type are accepted.
		Return Me.HitTest(point, Nothing)
	End Function

	''' <summary>Finds the game element (e.g. label) at the given point, if any.</summary>
	''' <param name="point">Point.</param>
	''' <param name="typeFilter">Allow only GameElement instances of the specified type.</param>
	Public Overridable Function HitTest(ByVal point As PointF, ByVal typeFilter As System.Type) As GameHitTest
		' Nothing means no element is at the point.
		Return Nothing
	End Function

#Region " IDisposable Support "

	Private disposedValue As Boolean = False

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				' Only empties the lists. The questions and their elements are not disposed here.
				If _questions Is Nothing = False Then
					_questions.Clear()
				End If
				If _questionsSolved Is Nothing = False Then
					_questionsSolved.Clear()
				End If
			End If
		End If
		Me.disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

#End Region

End Class
