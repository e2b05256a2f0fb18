Imports System.Reflection

' The tests share the program's settings, languages and exercises, and drive its forms.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's pieces as its start does, clicks its controls and answers its modal
''' dialogs from their own message loops.
''' </summary>
Friend Module TestSupport

    Private _failure As Exception

    ''' <summary>
    ''' English, no saved scores, and the exercises loaded anew, as the program starts.
    ''' </summary>
    Friend Sub StartProgram()
        Program.Settings.CustomSettings.CurrentLanguageID = "en"
        Program.Settings.CustomSettings.TopMenu = False
        If IO.File.Exists(Scores.FilePath) Then IO.File.Delete(Scores.FilePath)
        Languages.Load()
        Program.Application.LoadExercises()
    End Sub

    ''' <summary>The main menu as the program shows it at start, with Europe selected.</summary>
    Friend Function OpenMainMenu() As MainMenuForm
        StartProgram()
        Dim menu As New MainMenuForm
        menu.Show()
        Application.DoEvents()
        Return menu
    End Function

    Friend Sub SelectWorldPart(ByVal menu As MainMenuForm, ByVal worldPartID As String)
        Dim index As Integer = Program.Settings.WorldParts.FindIndex(Function(part) part.ID = worldPartID)
        menu.dgrWorldParts.CurrentCell = menu.dgrWorldParts.Rows(index).Cells(0)
    End Sub

    ''' <summary>
    ''' Runs action on the first visible form of type T, from the message loop of the modal dialog
    ''' that shows it. A failure closes that form and is thrown again by ThrowIfFailed.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        Dim poll As New Timer With {.Interval = 50}
        AddHandler poll.Tick,
            Sub(sender, e)
                Dim form As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                If form Is Nothing Then Return
                poll.Dispose()
                Run(form, Sub() action(form))
            End Sub
        poll.Start()
    End Sub

    ''' <summary>Runs action later, from the message loop of the form's modal dialog.</summary>
    Friend Sub Later(ByVal form As Form, ByVal milliseconds As Integer, ByVal action As Action)
        Dim delay As New Timer With {.Interval = milliseconds}
        AddHandler delay.Tick,
            Sub(sender, e)
                delay.Dispose()
                Run(form, action)
            End Sub
        delay.Start()
    End Sub

    Private Sub Run(ByVal form As Form, ByVal action As Action)
        Try
            action()
        Catch ex As Exception
            If _failure Is Nothing Then _failure = ex
            form.Close()
        End Try
    End Sub

    Friend Sub ThrowIfFailed()
        Dim failure As Exception = _failure
        _failure = Nothing
        If failure IsNot Nothing Then Throw New Exception("A modal dialog's check failed", failure)
    End Sub

    ''' <summary>Types the player's name into the edited score and saves it.</summary>
    Friend Sub SaveScore(ByVal form As ExerciseTopScoreForm, ByVal playerName As String)
        Assert.True(form.EditMode)
        form.dgvScores.EditingControl.Text = playerName
        form.dgvScores.EndEdit()
        form.btnOK.PerformClick()
    End Sub

    ''' <summary>
    ''' The pointer moved to the point and the left mouse button pressed there, as the control
    ''' receives them.
    ''' </summary>
    Friend Sub ClickOn(ByVal control As Control, ByVal point As Point)
        For Each handler As String In New String() {"OnMouseMove", "OnMouseDown"}
            Dim method As MethodInfo = GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance)
            method.Invoke(control, New Object() {New MouseEventArgs(MouseButtons.Left, 1, point.X, point.Y, 0)})
        Next
    End Sub

    ''' <summary>The points of the control that the element contains, every second pixel.</summary>
    Friend Iterator Function PointsInside(ByVal control As Control, ByVal element As GameElement) As IEnumerable(Of Point)
        Dim area As RectangleF
        Dim mapElement As MapElement = TryCast(element, MapElement)
        If mapElement IsNot Nothing AndAlso mapElement.Region IsNot Nothing Then
            Using g As Graphics = control.CreateGraphics()
                area = mapElement.Region.GetBounds(g)
            End Using
        Else
            area = CType(element.RegionToInvalidate, Rectangle)
        End If
        For y As Integer = CInt(area.Top) To CInt(area.Bottom) Step 2
            For x As Integer = CInt(area.Left) To CInt(area.Right) Step 2
                If element.Contains(New PointF(x, y)) Then Yield New Point(x, y)
            Next
        Next
    End Function

    Friend Function PointInside(ByVal control As Control, ByVal element As GameElement) As Point
        Return PointsInside(control, element).First()
    End Function

End Module
