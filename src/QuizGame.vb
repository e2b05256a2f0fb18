' Runs a multiple-choice country quiz over the exercise's countries. Each question shows either a
' country's name or its capital's name, chosen at random, and the player picks from
' NumberOfAnswers slots. The constructor builds two lists of equal length, answer slots and
' numbered counter labels. It then collects the exercise's countries and turns each one into a
' question. GenerateCurrentQuestion picks a random remaining question, puts its country in a
' random slot and fills the other slots with distinct other countries. Paint and HitTest then work
' over these slots and skip empty ones. UpdateElementBackColor maps each element status to a quiz
' color.
Imports System.Drawing
Imports System.Windows.Forms


Public Class QuizGame
    Inherits Game

    ''' <summary>
    ''' Width of every counter label; QuizGameControl also uses it to place the answer column to the
    ''' right of the counters.
    ''' </summary>
    Public Const CounterLabelWidth As Single = 25.0F

    ''' <summary>
    ''' Default count of four sets the length of both slot lists in the constructor.
    ''' </summary>
    Private _numberOfAnswers As Byte = 4
    Public Property NumberOfAnswers() As Byte
        Get
            Return _numberOfAnswers
        End Get

        Private Set(ByVal value As Byte)
            ' Rebuilds both slot lists for the new count: option slots reset to Nothing, and
            ' counter labels recreated and numbered from 1.
            _numberOfAnswers = value
            _answerOptions.Clear()
            ' Setting Capacity after Clear sizes it exactly, so the loop bound below adds one
            ' Nothing per slot.
            _answerOptions.Capacity = _numberOfAnswers
            For N As Integer = 0 To _answerOptions.Capacity - 1
                _answerOptions.Add(Nothing)
            Next

            _counterLabels.Clear()
            For N As Integer = 0 To _counterLabels.Capacity - 1
                Dim l As New GameLabel()
                l.Border = Nothing
                l.BackColor = Color.Transparent
                l.Font = New Font(l.Font.FontFamily, 15.0F, FontStyle.Bold)
                l.ForeColor = Color.Yellow
                l.Text = (N + 1).ToString()
                Dim R As RectangleF = l.Bounds
                R.Width = CounterLabelWidth
                l.Bounds = R
                _counterLabels.Add(l)
            Next

        End Set
    End Property

    ''' <summary>
    ''' Counter label N belongs to answer slot N; QuizGameControl lays the two out side by side in
    ''' the same row.
    ''' </summary>
    Private _counterLabels As List(Of GameLabel)
    Public ReadOnly Property CounterLabels() As List(Of GameLabel)
        Get
            Return _counterLabels
        End Get
    End Property

    ''' <summary>
    ''' Fixed-length list of answer slots; an unused slot holds Nothing, so every reader must check
    ''' for it.
    ''' </summary>
    Private _answerOptions As List(Of QuizCountry)
    Public ReadOnly Property AnswerOptions() As List(Of QuizCountry)
        Get
            Return _answerOptions
        End Get
    End Property

    ''' <summary>
    ''' Mode of the current question, copied onto the question's country and onto every other option
    ''' country.
    ''' </summary>
    Private _quizMode As QuizMode

    Public Sub New(ByVal exercise As Exercise)
        MyBase.New(exercise, False)

        ' A list created with a capacity is still empty; the loop below gives it Count 4 so slots
        ' can be assigned by index.
        _answerOptions = New List(Of QuizCountry)(_numberOfAnswers)

        For N As Integer = 0 To _answerOptions.Capacity - 1
            _answerOptions.Add(Nothing)
        Next

        _counterLabels = New List(Of GameLabel)(_numberOfAnswers)
        For N As Integer = 0 To _counterLabels.Capacity - 1
            Dim l As New GameLabel()
            l.Border = Nothing
            l.BackColor = Color.Transparent
            l.Font = New Font(FontFamily.GenericSansSerif, 15.0F, FontStyle.Bold)
            l.ForeColor = Color.Black
            l.Text = (N + 1).ToString()
            Dim R As RectangleF = l.Bounds
            R.Width = CounterLabelWidth
            l.Bounds = R
            _counterLabels.Add(l)
        Next

        ' Order matters: LoadQuestions builds one question per entry of QuizCountries, which
        ' Initialize fills.
        Initialize()
        LoadQuestions()
    End Sub

    Private _quizCountries As List(Of QuizCountry)
    Public ReadOnly Property QuizCountries() As List(Of QuizCountry)
        Get
            ' Created on first use, so the property never returns Nothing.
            If _quizCountries Is Nothing Then
                _quizCountries = New List(Of QuizCountry)
            End If
            Return _quizCountries
        End Get
    End Property


    Protected Overrides Sub Initialize()

        Dim countries = QuizCountries

        ' Countries are only added here, never cleared, so running Initialize twice would list
        ' each country twice.
        For Each c In Exercise.QuizCountries
            c.Status = GameElementStatus.InExercise
            UpdateElementBackColor(c)
            countries.Add(c)
        Next
    End Sub

    Protected Overrides Sub LoadQuestions()
        Dim questions = Me.Questions
        ' Clearing first keeps exactly one question per country, even when questions are loaded
        ' again.
        questions.Clear()

        For Each c In QuizCountries
            questions.Add(New GameQuestion(c))
        Next
    End Sub

    Public Overrides Sub GenerateCurrentQuestion()

        Dim questions = Me.Questions
        Dim questionsLeft As Integer = questions.Count
        ' With no questions left, CurrentQuestion becomes Nothing in the Else branch.
        If questionsLeft > 0 Then
            Dim qi As Integer = Randomizer.Next(questionsLeft)
            Dim q = questions(qi)

            ' Next(11) yields 0 to 10, and Mod 2 turns this into 0 in six of eleven draws and 1 in
            ' the other five.
            _quizMode = Randomizer.Next(11) Mod 2

            Dim c = DirectCast(q.Element, QuizCountry)
            c.QuizMode = _quizMode
            c.Status = GameElementStatus.InExercise
            UpdateElementBackColor(c)
            Select Case _quizMode
                Case QuizMode.Capital
                    q.Text = String.Format("{0} {1} {2}", Languages.Item("LANG_13"), c.Name, Languages.Item("LANG_14"))
                Case QuizMode.Country
                    q.Text = String.Format("{0} {1}", c.CapitalName, Languages.Item("LANG_10"))
            End Select

            ' Old options are cleared so the Contains checks below see only this question's
            ' countries.
            For N As Integer = 0 To _answerOptions.Count - 1
                _answerOptions(N) = Nothing
            Next
            ' The correct country lands in any slot from 0 to NumberOfAnswers - 1 with equal
            ' chance.
            Dim oi As Integer = Randomizer.Next(NumberOfAnswers)
            _answerOptions(oi) = c

            ' Indices of the still-free slots; filled from the end of this list, so slots fill
            ' from the highest index down.
            Dim otherOptions As New List(Of Integer)()
            For N As Integer = 0 To NumberOfAnswers - 1
                If N <> oi Then
                    otherOptions.Add(N)
                End If
            Next

            ' Fills the other slots with distinct countries chosen at random, until every country
            ' is an option. With fewer countries than slots, the last free slots stay Nothing.
            While otherOptions.Count > 0 AndAlso NumberOfAnswers - otherOptions.Count < QuizCountries.Count
                ' Index of the correct country, which the draws below must avoid.
                Dim currentCI = QuizCountries.IndexOf(c)
                Dim ci As Integer = currentCI
                Dim c2 As QuizCountry = c
                ' Repeats only while the draw hits the correct country's index. Any other draw
                ' ends it, and if that country is already an option nothing is placed and the
                ' outer loop draws again.
                While ci = currentCI AndAlso _answerOptions.Contains(c2)
                    ci = Randomizer.Next(QuizCountries.Count)
                    If ci <> currentCI Then
                        c2 = QuizCountries(ci)
                        If Not _answerOptions.Contains(c2) Then
                            ' Taking the last free index lets RemoveAt shrink the list by one per
                            ' placement.
                            Dim i As Integer = otherOptions.Count - 1

                            c2.Status = GameElementStatus.InExercise
                            UpdateElementBackColor(c2)
                            c2.QuizMode = _quizMode
                            _answerOptions(otherOptions(i)) = c2
                            otherOptions.RemoveAt(i)
                        End If
                    End If
                End While
            End While

            ' Published only after all options are placed, so readers of CurrentQuestion see a
            ' complete set of slots.
            CurrentQuestion = q
        Else
            CurrentQuestion = Nothing
        End If
    End Sub

    Public Overrides Sub Paint(ByVal g As Graphics)
        PaintCounterLabels(g)
        PaintAnswerOptions(g)
    End Sub

    Private Sub PaintCounterLabels(ByVal g As Graphics)
        For Each l In CounterLabels
            l.Paint(g)
        Next
    End Sub

    Private Sub PaintAnswerOptions(ByVal g As Graphics)
        For Each c In Me.AnswerOptions
            If c IsNot Nothing Then c.Paint(g)
        Next
    End Sub

    ''' <summary>
    ''' A hit test on an empty slot area finds nothing, because Nothing entries are skipped.
    ''' </summary>
    Public Overrides Function HitTest(ByVal point As PointF, ByVal typeFilter As System.Type) As GameHitTest
        ' Returns the first option containing the point, or Nothing. Empty slots are passed over.
        Dim hr As GameHitTest = Nothing
        For Each c In AnswerOptions
            If c IsNot Nothing AndAlso c.Contains(point) Then
                hr = New GameHitTest(c, point, 0)
                Return hr
            End If
        Next

        Return hr
    End Function

    ''' <summary>
    ''' Statuses not listed here leave BackColor unchanged, and a Nothing element is ignored.
    ''' </summary>
    Public Overrides Sub UpdateElementBackColor(ByVal e As GameElement)
        If e IsNot Nothing Then
            Select Case e.Status
                Case GameElementStatus.Default
                    e.BackColor = ColorTable.QuizColors.Default
                    Return
                Case GameElementStatus.InExercise
                    e.BackColor = ColorTable.QuizColors.InExercise
                    Return
                Case GameElementStatus.Found1
                    e.BackColor = ColorTable.QuizColors.Found1
                    Return
                Case GameElementStatus.Found2
                    e.BackColor = ColorTable.QuizColors.Found2
                    Return
                Case GameElementStatus.Found3
                    e.BackColor = ColorTable.QuizColors.Found3
                    Return
                Case GameElementStatus.Found4
                    e.BackColor = ColorTable.QuizColors.Found4
                    Return
                Case GameElementStatus.Highlight1
                    e.BackColor = ColorTable.QuizColors.Highlight1
                    Return
                Case GameElementStatus.Highlight2
                    e.BackColor = ColorTable.QuizColors.Highlight2
                    Return
            End Select
        End If
    End Sub

End Class
