''' <summary>
''' These tests cover the map exercise from the menu's Start button down to file parsing and
''' geometry. The form tests register WhenShown callbacks before clicking Start, because the
''' exercise form is modal and its checks must run from its own message loop; a nested WhenShown
''' answers the top score form that appears after the last question. Other tests build a MapGame
''' straight from a loaded exercise, read a small map file written to a temporary path, and check
''' the point-to-segment distance.
''' </summary>
Public Class MapExerciseTests

    <Fact>
    Public Sub MapExercise_AsksEveryListedElementAndSavesTheScore()
        Dim asked As New List(Of String)
        Using menu As MainMenuForm = OpenMainMenu()
            WhenShown(Of MapExerciseForm)(
                Sub(form)
                    ' The map-specific control holds the MapGame that supplies the questions.
                    Dim control As MapGameControl = CType(form.GameControl, MapGameControl)
                    Dim game As MapGame = control.Game
                    Assert.Equal("Europe: countries, capitals, the Alps and the Danube", form.Text)
                    Assert.StartsWith("Click on ", game.CurrentQuestion.Text)
                    ' A city's repaint region lies around the city.
                    Using g As Graphics = control.CreateGraphics()
                        For Each city As MapCity In game.Cities
                            Dim bounds As RectangleF = city.Region.GetBounds(g)
                            Assert.InRange(bounds.X + bounds.Width / 2, city.X - 1, city.X + 1)
                            Assert.InRange(bounds.Y + bounds.Height / 2, city.Y - 1, city.Y + 1)
                        Next
                    End Using
                    ' This is registered before answering so that it is already waiting when the
                    ' score form appears after the last question. SaveScore types "Tester" and
                    ' presses OK.
                    WhenShown(Of ExerciseTopScoreForm)(Sub(scoreForm) SaveScore(scoreForm, "Tester"))
                    ' CurrentQuestion becomes Nothing once every element has been asked.
                    Do While game.CurrentQuestion IsNot Nothing
                        Dim element As GameElement = game.CurrentQuestion.Element
                        asked.Add(element.ID)
                        ClickOn(control, PointInside(control, element))
                        ' A correct answer at the first click gives Found1.
                        Assert.Equal(GameElementStatus.Found1, element.Status)
                    Loop
                    form.Close()
                End Sub)
            menu.cmdStart.PerformClick()
            ThrowIfFailed()

            ' Sorting makes the check independent of question order. The ten IDs mix countries,
            ' cities, a range and a river.
            asked.Sort()
            Assert.Equal(New String() {"ALPS", "BERLIN", "DANUBE", "DEU", "ESP", "FRA", "ITA", "PARIS", "POL", "ROME"}, asked)
            ' Every element was found at the first click, so the score is 100%, and the saved name
            ' shows in column 3.
            Assert.Equal("100%", menu.dgrExercises.Rows(0).Cells(1).Value)
            Assert.Equal("Tester", menu.dgrExercises.Rows(0).Cells(3).Value)
        End Using
    End Sub

    <Fact>
    Public Sub MapGame_ShowsUnlistedAndNoQuizAreasWithoutAskingThem()
        StartProgram()
        ' The game is built without a form. StartProgram must run first so that the exercises are
        ' loaded.
        Using game As New MapGame(Program.Settings.Exercises.GetExerciseFromID("EUR_MAP"))
            Dim map As Map = game.Map
            ' The range and the river come from the second map file.
            Assert.Equal("ALPS", map.FindRange("ALPS").ID)
            ' Each status is checked together with its colour: a NoQuiz group, a group outside the
            ' exercise, and one inside it.
            Assert.Equal(GameElementStatus.NoQuiz, map.FindGroup("BAL").Status)
            Assert.Equal(GameElementStatus.Default, map.FindGroup("PRT").Status)
            Assert.Equal(ColorTable.LandColors.Default, map.FindGroup("PRT").BackColor)
            Assert.Equal(GameElementStatus.InExercise, map.FindGroup("FRA").Status)
            Assert.Equal(ColorTable.LandColors.InExercise, map.FindGroup("FRA").BackColor)
            Dim askedIDs As List(Of String) = game.Questions.Select(Function(q) q.Element.ID).ToList()
            Assert.DoesNotContain("BAL", askedIDs)
            Assert.DoesNotContain("PRT", askedIDs)
            ' Ten questions, the same count as the ten IDs asked in the full run.
            Assert.Equal(10, askedIDs.Count)
        End Using
    End Sub

    <Fact>
    Public Sub WrongClicks_NameTheElementAndTheCorrectOneBlinksAfterThree()
        Using menu As MainMenuForm = OpenMainMenu()
            WhenShown(Of MapExerciseForm)(
                Sub(form)
                    Dim control As MapGameControl = CType(form.GameControl, MapGameControl)
                    Dim game As MapGame = control.Game
                    Dim correct As GameElement = game.CurrentQuestion.Element
                    ' A point inside another country that no city, river or range lies near.
                    Dim wrong As MapAreaGroup = Nothing, point As Point
                    ' The loop looks for a point that HitTest gives to another exercise area and
                    ' that the correct element does not contain, since a city, river or range may
                    ' lie inside a country.
                    For Each area As MapAreaGroup In game.AreaGroups.Where(Function(a) a IsNot correct AndAlso a.Status = GameElementStatus.InExercise)
                        For Each candidate As Point In PointsInside(control, area)
                            If game.HitTest(candidate).Element Is area AndAlso Not correct.Contains(candidate) Then wrong = area : point = candidate : Exit For
                        Next
                        If wrong IsNot Nothing Then Exit For
                    Next
                    ' Three wrong clicks at the same point make three recorded answers.
                    For i As Integer = 1 To 3
                        ClickOn(control, point)
                    Next
                    Assert.Equal(wrong.Name, control.WrongAnswerLabel.Text)
                    Assert.Equal(3, game.CurrentQuestion.Answers.Count)
                    Assert.True(control.CorrectAnswerTimer.Enabled)
                    ' The correct answer blinks while the exercise waits.
                    Dim statuses As New HashSet(Of GameElementStatus)
                    ' This samples the correct element's status every 100 ms. It ticks inside the
                    ' exercise's modal loop.
                    Dim sampler As New Timer With {.Interval = 100}
                    AddHandler sampler.Tick, Sub() statuses.Add(correct.Status)
                    sampler.Start()
                    ' At 1500 ms about fifteen samples have been taken, enough to see both
                    ' Highlight1 and Highlight2 while the answer blinks.
                    Later(form, 1500,
                        Sub()
                            sampler.Dispose()
                            Assert.Contains(GameElementStatus.Highlight1, statuses)
                            Assert.Contains(GameElementStatus.Highlight2, statuses)

                            ClickOn(control, PointInside(control, correct))
                            ' Found after three wrong answers gives Found4, stops the blink timer
                            ' and leaves a score of 25.
                            Assert.Equal(GameElementStatus.Found4, correct.Status)
                            Assert.False(control.CorrectAnswerTimer.Enabled)
                            Assert.Equal(25, game.Score.Value)
                            form.Close()
                        End Sub)
                End Sub)
            menu.cmdStart.PerformClick()
            ThrowIfFailed()
        End Using
    End Sub

    <Fact>
    Public Sub MapFile_ReadsAnEmptyAreaAndARiverOfOnePoint()
        StartProgram()
        Dim file As String = IO.Path.GetTempFileName()
        ' Point coordinates are in millionths of a degree, so 46000000 is 46°. EMPTY has no
        ' points, while NEXT and the river SHORT each have one.
        IO.File.WriteAllText(file, "<Map><MapArea MapAreaID=""EMPTY"" /><MapArea MapAreaID=""NEXT""><MapAreatype>LAND</MapAreatype>" &
            "<MapPoint Lat=""45000000"" Long=""5000000"" /></MapArea><River RiverID=""SHORT""><MapPoint Lat=""46000000"" Long=""6000000"" /></River></Map>")
        Try
            Dim map As Map = Map.FromFile(file)
            Assert.Empty(map.FindGroup("EMPTY").Areas.Single().BorderPoints)
            Assert.Single(map.FindGroup("NEXT").Areas.Single().BorderPoints)
            ' This visible area is 400 by 400 pixels, spanning latitudes 40 to 50 and centred on
            ' longitude 5.
            Dim area As New VisibleArea With {.Width = 400, .Height = 400, .MinLatitude = 40, .MaxLatitude = 50, .MidLongitude = 5}
            Dim branch As MapRiverBranch = map.FindRiver("SHORT").Branches.Single()
            branch.RefreshGraphicsPath(area)
            ' The river's only point, projected to pixels, must be hit within a tolerance of 1, so
            ' a one-point branch still gets a path.
            Assert.True(branch.Contains(New PointF(area.Longitude2Pixel(46, 6), area.Latitude2Pixel(46)), 1))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub SegmentDistance_PastTheFarEndIsTheDistanceToThatEnd()
        ' The point (3,0) lies past the end (2,0) of the segment, so its distance is 1; the point
        ' (1,0) lies on the segment, so its distance is 0.
        Assert.Equal(1.0, Geometry.GetDistance(New PointF(3, 0), New PointF(0, 0), New PointF(2, 0)))
        Assert.Equal(0.0, Geometry.GetDistance(New PointF(1, 0), New PointF(0, 0), New PointF(2, 0)))
    End Sub

End Class
