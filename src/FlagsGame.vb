''' <summary>
''' Game that fills a grid with flags drawn at random from the exercise and asks one question per
''' flag.
''' </summary>
Public Class FlagsGame
    Inherits Game

#Region "CONSTRUCTOR"

    ''' <summary>
    ''' Creates a new game
    ''' </summary>
    ''' <param name="exercise">The exercise that will be played</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal exercise As Exercise)
        ' Initialize must run before LoadQuestions, because questions are built from the Flags
        ' list it fills.
        MyBase.New(exercise, False)
        Initialize()
        LoadQuestions()
    End Sub

#End Region

#Region "EVENTS"

    Public Event MaximumColumnsChanged As EventHandler
    Public Event MaximumRowsChanged As EventHandler

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' The default 5 by 7 grid holds at most 35 flags.
    ''' </summary>
    Private _maxColumns As Byte = 5
    ''' <summary>
    ''' Gets or sets the maximum number of columns in the grid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MaximumColumns() As Byte
        Get
            Return _maxColumns
        End Get
        Set(ByVal value As Byte)
            ' Changing the size only raises the event. Flags are picked again on the next
            ' Initialize, not here.
            If _maxColumns <> value Then
                _maxColumns = value
                RaiseEvent MaximumColumnsChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Private _maxRows As Byte = 7
    ''' <summary>
    ''' Gets ot sets the maximum number of rows in the grid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MaximumRows() As Byte
        Get
            Return _maxRows
        End Get
        Set(ByVal value As Byte)
            If _maxRows <> value Then
                _maxRows = value
                RaiseEvent MaximumRowsChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

#End Region

#Region "METHODS"

    ''' <summary>
    ''' Initializes the game
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        'Create a list with all possible flags to pick from
        Dim flagPool As New List(Of Flag)
        ' Reading Image loads the file, so only flags whose image exists and opens can enter the
        ' grid.
        For Each item As Flag In Exercise.Flags
            If item.Image IsNot Nothing Then
                flagPool.Add(item)
            End If
        Next

        'Clear the collection of flags
        Flags.Clear()

        'Determine how many flags can be added to the grid
        Dim maxFlags As Integer = CInt(MaximumRows) * MaximumColumns

        'Add a flag randomnly if there's less flags than the max number of possible flags
        While flagPool.Count > 0
            ' Stops when the grid is full or the pool runs out. With fewer eligible flags than
            ' cells, the trailing cells stay empty.
            If Flags.Count >= maxFlags Then
                Exit While
            Else
                ' Drawing without replacement, so each flag appears at most once.
                Dim randomIndex As Integer = Randomizer.Next(flagPool.Count)
                Dim randomFlag As Flag = flagPool.Item(randomIndex)
                Flags.Add(randomFlag)
                ' The status is set before the color update so the flag gets the InExercise color.
                randomFlag.Status = GameElementStatus.InExercise
                UpdateElementBackColor(randomFlag)
                flagPool.RemoveAt(randomIndex)
            End If
        End While
    End Sub

    ''' <summary>
    ''' Loads all questions of a game
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub LoadQuestions()
        ' One question per grid flag, in grid order.
        With Questions
            .Clear()
            For Each item As Flag In Flags
                Dim question As New GameQuestion(item)
                .Add(question)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Resets everything in the game
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ResetInternal()
        ' Order matters: the score is cleared, flags are picked again and questions rebuilt before
        ' GenerateCurrentQuestion reads the new Questions.
        With Score
            .Time = TimeSpan.Zero
            .Value = 0
        End With
        QuestionsSolved.Clear()
        Initialize()
        LoadQuestions()
        GenerateCurrentQuestion()
    End Sub

    ''' <summary>
    ''' Paints the flags on the control
    ''' </summary>
    ''' <param name="g"></param>
    ''' <remarks></remarks>
    Private Sub PaintFlags(ByVal g As Graphics)
        For Each item As Flag In Flags
            item.Paint(g)
        Next
    End Sub

    ''' <summary>
    ''' Tests for a hit element in the game
    ''' </summary>
    ''' <param name="point"></param>
    ''' <param name="typeFilter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function HitTest(ByVal point As PointF, ByVal typeFilter As Type) As GameHitTest
        Dim test As GameHitTest = Nothing

        For Each item As Flag In Flags
            ' The first flag in list order that contains the point wins. Nothing is returned when
            ' none does.
            If item.Contains(point) Then
                test = New GameHitTest(item, point, 0)
                Return test
            End If
        Next

        Return test
    End Function

    ''' <summary>
    ''' Sets the background color of a flag
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateElementBackColor(ByVal e As GameElement)
        If e IsNot Nothing Then
            ' Statuses not listed here keep their current BackColor.
            Select Case e.Status
                Case GameElementStatus.Default
                    e.BackColor = ColorTable.FlagColors.Default
                Case GameElementStatus.InExercise
                    e.BackColor = ColorTable.FlagColors.InExercise
                Case GameElementStatus.Found1
                    e.BackColor = ColorTable.FlagColors.Found1
                Case GameElementStatus.Found2
                    e.BackColor = ColorTable.FlagColors.Found2
                Case GameElementStatus.Found3
                    e.BackColor = ColorTable.FlagColors.Found3
                Case GameElementStatus.Found4
                    e.BackColor = ColorTable.FlagColors.Found4
                Case GameElementStatus.Highlight1
                    e.BackColor = ColorTable.FlagColors.Highlight1
                Case GameElementStatus.Highlight2
                    e.BackColor = ColorTable.FlagColors.Highlight2
            End Select
        End If
    End Sub

#End Region

#Region "RENDERING"

    ''' <summary>
    ''' Player paint routine
    ''' </summary>
    ''' <param name="g"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics)
        PaintFlags(g)
    End Sub

#End Region

#Region "READ PROPERTIES"

    ''' <summary>
    ''' This is Friend so the control can walk it directly. The constructor's Initialize reads
    ''' Flags, so it is set once construction finishes.
    ''' </summary>
    Friend _flags As List(Of Flag)
    ''' <summary>
    ''' Gets the flags used in the current exercise
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Flags() As List(Of Flag)
        Get
            If _flags Is Nothing Then
                _flags = New List(Of Flag)
            End If
            Return _flags
        End Get
    End Property

#End Region

#Region "DISPOSE"

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            GameUtils.ClearElements(_flags, False, True)
        End If
        MyBase.Dispose(disposing)

    End Sub

#End Region


End Class
