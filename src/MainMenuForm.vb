' Runs the main menu: a list of world parts on the left, a list of exercises for the selected part
' on the right, a clickable world map and an optional web panel. Both grids are filled on demand
' through CellValueNeeded. The current row of each grid is mapped by position into
' My.Settings.WorldParts and My.Settings.Exercises, so changing the world part row redraws the map
' and resets the exercise row count. Starting an exercise opens a modal game form. New scores
' reported through Scores.ScoreAdded update each exercise's best score, which the exercise grid
' then shows.
Imports System.Web

Public Class MainMenuForm
    '	Main window for the application.

    Public Sub New()
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Denna rad krävs av Windows Form-designern.
        InitializeComponent()

        ' Lägg till all kod för initiering efter anropet till InitializeComponent.
        AddHandler Scores.ScoreAdded, AddressOf Scores_ScoreAdded
    End Sub

    ''' <summary>
    ''' Registers which language key each button's text comes from. The base class registers its own
    ''' controls first, and these entries are added to the same dictionary.
    ''' </summary>
    Protected Overrides Sub CreateTranslatableObjects(ByVal d As System.Collections.Generic.Dictionary(Of Object, Object))
        MyBase.CreateTranslatableObjects(d)
        d(cmdStart) = "LANG_1"
        d(btnAbout) = "LANG_5"
        d(cmdExit) = "LANG_3"
    End Sub

    ''' <summary>
    ''' Keeps the exercise's best score up to date. Scores for an unknown exercise ID are ignored.
    ''' The first score for an exercise always becomes its best, and a later one replaces it only
    ''' when the Score comparison operator ranks it higher.
    ''' </summary>
    Private Sub Scores_ScoreAdded(ByVal Score As Seterra.Score)
        ' Handler for when a new score has been added to the highscore database.

        ' Save it as the highest score for the corresponding exercise.
        Dim Exercise As Exercise = My.Settings.Exercises.GetExerciseFromID(Score.ExerciseID)
        If Exercise IsNot Nothing Then
            Dim HighestScore As Score = Exercise.HighestScore
            If HighestScore Is Nothing Then
                Exercise.HighestScore = Score
            Else
                If Score > HighestScore Then
                    Exercise.HighestScore = Score
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The world part rows must exist before RefreshExercisesGrid runs, because that method reads
    ''' the current world part row. The window is then stretched to the full height of the desktop
    ''' working area.
    ''' </summary>
    Private Sub frmMainMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshWorldPartGrid()
        RefreshExercisesGrid()
        Me.Top = 0
        Me.Height = SystemInformation.WorkingArea.Height
    End Sub

    ''' <summary>
    ''' A grid row index maps directly onto a position in My.Settings.WorldParts. The property
    ''' returns Nothing when no cell is current (row -1) or when the row lies past the end of the
    ''' list.
    ''' </summary>
    Private ReadOnly Property CurrentWorldPart() As WorldPart
        Get
            Dim Address As Point = dgrWorldParts.CurrentCellAddress
            If Address.Y >= 0 Then
                With My.Settings.WorldParts
                    If Address.Y < .Count Then
                        Return .Item(Address.Y)
                    End If
                End With
            End If
            Return Nothing
        End Get
    End Property

    Private Sub RefreshWorldPartGrid()
        Dim WorldParts As List(Of WorldPart) = My.Settings.WorldParts
        ' Only the row count is set here. The names are supplied later, row by row, through
        ' CellValueNeeded.
        dgrWorldParts.RowCount = WorldParts.Count
    End Sub

    Private Sub dgrWorldParts_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles dgrWorldParts.CellValueNeeded
        Dim WorldParts As List(Of WorldPart) = My.Settings.WorldParts
        ' Rows outside the list get no value. Only column 0 (the name) is filled.
        If e.RowIndex >= 0 AndAlso e.RowIndex < WorldParts.Count Then
            Dim WorldPart As WorldPart = WorldParts.Item(e.RowIndex)
            Select Case e.ColumnIndex
                Case 0
                    e.Value = WorldPart.Name
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of the current row, whether it comes from the keyboard, a mouse click
    ''' or SelectWorldPart. It swaps the map, optionally plays a sound, resets the exercise list for
    ''' the new part and returns focus to the world part grid.
    ''' </summary>
    Private Sub dgrWorldParts_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrWorldParts.CurrentCellChanged
        RefreshWorldMap()
        If My.Settings.CustomSettings.SoundEffects = True Then
            Sounds.Plipp.Play()
        End If
        RefreshExercisesGrid()
        Me.dgrWorldParts.Focus()

    End Sub

    Private Sub RefreshWorldMap()
        ' Each world part ID selects its own highlighted map image. An ID not listed here leaves
        ' the previous image in place.
        Select Case CurrentWorldPart.ID
            Case "EUR"
                PictureBox2.Image = My.Resources.MainMenuMaps.EUR

            Case "NOR"
                PictureBox2.Image = My.Resources.MainMenuMaps.NOR

            Case "SYD"
                PictureBox2.Image = My.Resources.MainMenuMaps.SYD

            Case "AFR"
                PictureBox2.Image = My.Resources.MainMenuMaps.AFR

            Case "ASI"
                PictureBox2.Image = My.Resources.MainMenuMaps.ASI

            Case "AUS"
                PictureBox2.Image = My.Resources.MainMenuMaps.AUS

            Case "*"
                PictureBox2.Image = My.Resources.MainMenuMaps.WORLD
        End Select
    End Sub

    ''' <summary>
    ''' Uses the exercise list stored under the current world part's ID, indexed by the exercise
    ''' grid's current row. It returns Nothing if there is no current row, no world part, or the row
    ''' is past the end of the list.
    ''' </summary>
    Private ReadOnly Property CurrentExercise() As Exercise
        Get
            Dim Address As Point = dgrExercises.CurrentCellAddress
            If Address.Y >= 0 Then
                Dim WorldPart As WorldPart = CurrentWorldPart
                If WorldPart IsNot Nothing Then
                    With My.Settings.Exercises.Item(WorldPart.ID)
                        If Address.Y < .Count Then
                            Return .Item(Address.Y)
                        End If
                    End With
                End If
            End If
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Invalidate forces the visible cells to be requested again, because the row count alone may
    ''' not change when another part happens to have the same number of exercises.
    ''' </summary>
    Private Sub RefreshExercisesGrid()
        Dim WorldPart As WorldPart = CurrentWorldPart
        If WorldPart Is Nothing Then
            dgrExercises.RowCount = 0
        Else
            With My.Settings.Exercises.Item(WorldPart.ID)
                dgrExercises.RowCount = .Count
                dgrExercises.Invalidate()
            End With
        End If
    End Sub

    Private Sub dgrExercises_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrExercises.CurrentCellChanged
        If My.Settings.CustomSettings.SoundEffects = True Then
        End If
    End Sub

    ''' <summary>
    ''' Column 0 shows the name, column 1 the best score as a whole-number percentage, column 2 the
    ''' best time as minutes:seconds, and column 3 the player. Columns 1 to 3 stay empty when there
    ''' is no best score.
    ''' </summary>
    Private Sub dgrExercises_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles dgrExercises.CellValueNeeded
        Dim WorldPart As WorldPart = CurrentWorldPart
        If WorldPart IsNot Nothing Then
            With My.Settings.Exercises.Item(WorldPart.ID)
                If e.RowIndex >= 0 AndAlso e.RowIndex < .Count Then
                    Dim Exercise As Exercise = .Item(e.RowIndex)
                    Dim Score As Score = Exercise.HighestScore
                    Select Case e.ColumnIndex
                        Case 0
                            e.Value = Exercise.Name
                        Case 1
                            If Score IsNot Nothing Then e.Value = Score.Value.ToString("N0") & "%"
                        Case 2
                            ' Whole minutes come from TotalMinutes, so times over an hour keep
                            ' counting minutes. For example, 125 seconds gives 2.08 minutes,
                            ' floored to "02", plus 5 seconds shown as "05", making "02:05".
                            If Score IsNot Nothing Then e.Value = Math.Floor(Score.Time.TotalMinutes).ToString("#00") & ":" & Score.Time.Seconds.ToString("00")
                        Case 3
                            If Score IsNot Nothing Then e.Value = Score.PlayerName
                            ' A missing score leaves the value Nothing, which compares equal to ""
                            ' in Visual Basic. Both a missing score and a blank player name
                            ' therefore show "---".
                            If e.Value = "" Then e.Value = "---"
                    End Select
                End If
            End With
        End If
    End Sub

    Private Sub dgrExercises_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrExercises.DoubleClick
        StartExercise()
    End Sub

    ''' <summary>
    ''' Does nothing without a current exercise. An unhandled type leaves ExerciseForm as Nothing
    ''' and nothing is shown.
    ''' </summary>
    Private Sub StartExercise()
        Dim Exercise As Exercise = CurrentExercise
        Dim ExerciseForm As ExerciseForm = Nothing
        If Exercise Is Nothing Then Return
        Select Case Exercise.Type
            Case ExerciseType.Map
                Dim Game As New MapGame(Exercise)
                ExerciseForm = New MapExerciseForm()
                ExerciseForm.Game = Game
                ' The game control's current size and the exercise's latitude and longitude bounds
                ' are copied into a local VisibleArea. It is then written back through the
                ' Game.VisibleArea setter, so the game receives all the values together.
                With CType(ExerciseForm.GameControl, MapGameControl)
                    .RefreshOnSizeChanged = True
                    Dim Area As VisibleArea = Game.VisibleArea
                    Area.Width = .Width
                    Area.Height = .Height
                    Area.MinLatitude = Exercise.dblMinLat
                    Area.MaxLatitude = Exercise.dblMaxLat
                    Area.MidLongitude = Exercise.dblMidLong
                    Game.VisibleArea = Area
                End With

            Case ExerciseType.Flags
                Dim Game As New FlagsGame(Exercise)
                ExerciseForm = New FlagsExerciseForm()
                ExerciseForm.Game = Game

            Case ExerciseType.Quiz
                Dim Game As New QuizGame(Exercise)
                ExerciseForm = New QuizExerciseForm()
                ExerciseForm.Game = Game
        End Select

        ' Using disposes the form after the modal dialog closes. Invalidate makes the grid pick up
        ' a best score changed by ScoreAdded. An error while showing the dialog is shown to the
        ' user, and the grid and Me.Show are refreshed even then.
        If ExerciseForm IsNot Nothing Then
            Try
                Using ExerciseForm
                    ExerciseForm.ShowDialog()
                End Using
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
                MsgBox(ex.Message)
            Finally
                dgrExercises.Invalidate()
                Me.Show()
            End Try
        End If

    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        StartExercise()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        ' The language ID is captured before the dialog opens, so a language chosen inside it can
        ' be detected afterwards.
        Using AboutForm As New frmAbout
            Dim CurrentLanguageID As String = Languages.Current.ID
            AboutForm.StartPosition = FormStartPosition.CenterParent
            If AboutForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Work happens only when the dialog ends with OK and the language really changed.
                ' Exercises are reloaded before RefreshExercisesGrid, so the row count comes from
                ' the reloaded lists.
                If CurrentLanguageID <> Languages.Current.ID Then
                    Translate()
                    My.Application.LoadExercises()
                    dgrWorldParts.Invalidate()
                    RefreshExercisesGrid()
                    dgrExercises.Invalidate()
                End If
            End If
        End Using

    End Sub
    ' Translate the form.
    Public Overrides Sub Translate()
        ' When the web panel is visible, its page is reloaded with query values for the current
        ' language, the version (major and minor parts URL-encoded, with spaces removed from the
        ' minor part) and the installation ID.
        MyBase.Translate()
        If WebBrowser1.Visible Then
            WebBrowser1.Url = New Uri("http://www2.mapquiz.example/default.aspx?l=" & My.Settings.CustomSettings.CurrentLanguageID & "&ver=" & HttpUtility.UrlEncode(My.MySettings.VERSIONMAJOR) & "." & HttpUtility.UrlEncode(Replace(My.MySettings.VERSIONMINOR, " ", "")) & "&id=" & My.Settings.CustomSettings.ID)
        End If
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Any loaded page whose title lacks the expected product name hides the panel for good.
        ' The blank page is exempt, so an empty browser is not hidden.
        If WebBrowser1.Url.ToString <> "about:blank" Then
            If InStr(WebBrowser1.Document.Title.ToString, "Seterra") = 0 Then
                WebBrowser1.Visible = False
            End If
        End If
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' Open links in default browser instead.
        If e.Url.AbsoluteUri <> "about:blank" Then
            ' Navigation is allowed only to the home site and to the blank page. Any other HTTP,
            ' HTTPS or mailto target is handed to the system's default handler, and every other
            ' scheme is simply blocked, because navigation is cancelled in both cases.
            If InStr(e.Url.AbsoluteUri, "www2.mapquiz.example") = 0 Then
                If e.Url.Scheme = Uri.UriSchemeHttp OrElse e.Url.Scheme = Uri.UriSchemeHttps OrElse e.Url.Scheme = Uri.UriSchemeMailto Then
                    Process.Start(e.Url.AbsoluteUri)
                End If
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dgrExercises_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgrExercises.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter starts the current exercise by the same path as a double-click. Left moves
            ' focus back to the world part list, mirroring Right in dgrWorldParts_KeyDown.
            dgrExercises_DoubleClick(sender, e)
        ElseIf e.KeyCode = Keys.Left Then
            dgrWorldParts.Focus()
        End If
    End Sub

    Private Sub dgrWorldParts_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrWorldParts.CellContentClick

    End Sub

    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        ' Find which region is clicked.
        Dim x As Long = e.X / PictureBox2.Width * 1008
        Dim y As Long = e.Y / PictureBox2.Height * 249
        ' Each region bitmap is sampled at the same point, and regions are tested in a fixed
        ' order, so the first match wins. A region counts as hit when the pixel's brightness lies
        ' strictly between 0.3 and 0.5. South America instead tests for a green channel above 110
        ' together with brightness below 0.5. A point that matches no region selects the whole
        ' world.
        If My.Resources.MainMenuMaps.EUR.GetPixel(x, y).GetBrightness > 0.3 And My.Resources.MainMenuMaps.EUR.GetPixel(x, y).GetBrightness < 0.5 Then
            ' Europe
            SelectWorldPart("EUR")
        ElseIf My.Resources.MainMenuMaps.NOR.GetPixel(x, y).GetBrightness > 0.3 And My.Resources.MainMenuMaps.NOR.GetPixel(x, y).GetBrightness < 0.5 Then
            ' Nordic contries
            SelectWorldPart("NOR")
        ElseIf My.Resources.MainMenuMaps.SYD.GetPixel(x, y).G > 110 And My.Resources.MainMenuMaps.SYD.GetPixel(x, y).GetBrightness < 0.5 Then
            ' South America
            SelectWorldPart("SYD")
        ElseIf My.Resources.MainMenuMaps.ASI.GetPixel(x, y).GetBrightness > 0.3 And My.Resources.MainMenuMaps.ASI.GetPixel(x, y).GetBrightness < 0.5 Then
            ' Asia
            SelectWorldPart("ASI")
        ElseIf My.Resources.MainMenuMaps.AUS.GetPixel(x, y).GetBrightness > 0.3 And My.Resources.MainMenuMaps.AUS.GetPixel(x, y).GetBrightness < 0.5 Then
            ' Australia och New Zealand
            SelectWorldPart("AUS")
        ElseIf My.Resources.MainMenuMaps.AFR.GetPixel(x, y).GetBrightness > 0.3 And My.Resources.MainMenuMaps.AFR.GetPixel(x, y).GetBrightness < 0.5 Then
            ' Africa
            SelectWorldPart("AFR")
        Else
            ' whole world
            SelectWorldPart("*")
        End If
    End Sub

    ''' <summary>
    ''' Setting CurrentCell raises CurrentCellChanged, which updates the map and the exercise list.
    ''' An unknown ID changes nothing, and if IDs repeat, the last matching row is selected.
    ''' </summary>
    Private Sub SelectWorldPart(ByVal strWorldPartID As String)
        For i As Integer = 0 To My.Settings.WorldParts.Count - 1
            If My.Settings.WorldParts(i).ID = strWorldPartID Then
                dgrWorldParts.CurrentCell = dgrWorldParts.Rows(i).Cells(0)
            End If
        Next
    End Sub

    Private Sub btnAbout_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAbout.ClickButtonArea

    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

    End Sub


    Private Sub dgrExercises_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrExercises.CellContentClick

    End Sub

    Private Sub dgrWorldParts_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgrWorldParts.KeyPress
        Debug.WriteLine(e.KeyChar)
    End Sub

    Private Sub dgrWorldParts_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgrWorldParts.KeyDown
        ' Right moves focus to the exercise list, so the keyboard alone can pass between the two
        ' grids.
        If e.KeyCode = Keys.Right Then
            Me.dgrExercises.Focus()
        End If
    End Sub

    Private Sub dgrWorldParts_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrWorldParts.GotFocus

    End Sub

    Private Sub dgrWorldParts_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrWorldParts.LostFocus

    End Sub
End Class
