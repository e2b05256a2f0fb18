Imports System.Reflection

Public Class MainMenuTests

    <Fact>
    Public Sub Start_ShowsTheWorldPartsAndTheFirstPartsExercisesInEnglish()
        ' OpenMainMenu resets the settings to English, deletes the saved scores and pumps messages
        ' once, so both grids are already filled when the asserts run.
        Using menu As MainMenuForm = OpenMainMenu()
            ' There is one row per world part, and these are the same seven IDs that the next test
            ' clicks on.
            Assert.Equal(7, menu.dgrWorldParts.RowCount)
            Assert.Equal(1, menu.dgrExercises.RowCount)
            Assert.Equal("Europe: countries, capitals, the Alps and the Danube", menu.dgrExercises.Rows(0).Cells(0).Value)
            ' Column 3 holds the player's name, which becomes "Tester" once a score is saved.
            ' Because StartProgram deleted the scores file, it shows "---" here.
            Assert.Equal("---", menu.dgrExercises.Rows(0).Cells(3).Value)
            Assert.Equal("Start", menu.cmdStart.Text)
            Assert.Equal("About / Settings", menu.btnAbout.Text)
            Assert.NotNull(menu.PictureBox2.Image)
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnTheRegionPicture_SelectsTheWorldPartUnderThePointer()
        ' Each point is in PictureBox2's own pixels and is expected to fall in the region of the
        ' world part named by its key. "*" is a world part ID too.
        Dim clicks As New Dictionary(Of String, Point) From {
            {"EUR", New Point(500, 50)}, {"NOR", New Point(150, 60)}, {"SYD", New Point(260, 180)},
            {"AFR", New Point(520, 160)}, {"ASI", New Point(700, 60)}, {"AUS", New Point(850, 180)},
            {"*", New Point(20, 240)}}
        Using menu As MainMenuForm = OpenMainMenu()
            For Each click As KeyValuePair(Of String, Point) In clicks
                ' ClickOn calls OnMouseMove and then OnMouseDown directly, so the selection must
                ' change during that call, with no message loop running.
                ClickOn(menu.PictureBox2, click.Value)
                ' The current row index is looked up in Settings.WorldParts, so the grid rows must
                ' stay in that list's order.
                Assert.Equal(click.Key, Program.Settings.WorldParts(menu.dgrWorldParts.CurrentCellAddress.Y).ID)
                ' The exercise grid is refilled for the new part, and its row count is compared
                ' with that part's exercise list.
                Assert.Equal(Program.Settings.Exercises.Item(click.Key).Count, menu.dgrExercises.RowCount)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialog_SwitchesToSwedishAndSavesTheSettings()
        ' The dialog changes the language and writes the settings file, so Finally puts the
        ' program back to English, whatever the asserts do.
        Try
            Using menu As MainMenuForm = OpenMainMenu()
                ' WhenShown is registered first because the dialog is modal. PerformClick blocks
                ' until the dialog closes, and the polling timer fires inside the dialog's own
                ' message loop.
                WhenShown(Of frmAbout)(
                    Sub(about)
                        about.cboLanguage.SelectedItem = Languages.AvailableLanguages.First(Function(l) l.ID = "sv")
                        about.cboTopMenu.Text = "Top"
                        about.cbSoundEffects.Checked = False
                        about.btnOK.PerformClick()
                    End Sub)
                menu.btnAbout.PerformClick()
                ' A failed assert inside the dialog closes it and is kept. ThrowIfFailed throws it
                ' here, once PerformClick has returned.
                ThrowIfFailed()

                Assert.Equal("Starta", menu.cmdStart.Text)
                Assert.Equal("Avsluta", menu.cmdExit.Text)
                Assert.Equal("Europa: länder, huvudstäder, Alperna och Donau", menu.dgrExercises.Rows(0).Cells(0).Value)
                ' Swedish has no text of its own for Paris: the English one is used.
                Assert.Equal("Paris", Languages.Item("PARIS"))
                ' The settings are read back from the file, which proves that OK saved them and
                ' did not only apply them.
                Dim saved As Settings = Settings.FromFile()
                Assert.Equal("sv", saved.CurrentLanguageID)
                Assert.True(saved.TopMenu)
                Assert.False(saved.SoundEffects)
            End Using
        Finally
            ' StartProgram resets the language and TopMenu but not SoundEffects, so that setting
            ' is restored here before reloading.
            Program.Settings.CustomSettings.SoundEffects = True
            StartProgram()
        End Try
    End Sub

    <Fact>
    Public Sub SettingsDialog_OpensWithTheCurrentSettings()
        Using menu As MainMenuForm = OpenMainMenu()
            WhenShown(Of frmAbout)(
                Sub(about)
                    ' StartProgram left English with TopMenu False, which the dialog shows as
                    ' "Right".
                    Assert.Equal("en", CType(about.cboLanguage.SelectedItem, Language).ID)
                    Assert.Equal("Right", about.cboTopMenu.Text)
                    about.btnOK.PerformClick()
                End Sub)
            menu.btnAbout.PerformClick()
            ThrowIfFailed()
            ' Pressing OK with nothing changed keeps English as the current language.
            Assert.Equal("en", Languages.Current.ID)
        End Using
    End Sub

    <Fact>
    Public Sub RegionWithoutExercises_StartsNothingAndAKeyOpensNoDialog()
        Using menu As MainMenuForm = OpenMainMenu()
            SelectWorldPart(menu, "NOR")
            ' NOR has no exercises, so Start has nothing to begin.
            Assert.Equal(0, menu.dgrExercises.RowCount)
            Dim dialogs As New List(Of String)
            ' This timer closes and records any visible form other than the menu. A modal dialog
            ' would otherwise block PerformClick, and the timer can only tick inside such a
            ' dialog's message loop.
            Dim poll As New Timer With {.Interval = 50}
            AddHandler poll.Tick,
                Sub()
                    For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot menu AndAlso f.Visible).ToList()
                        dialogs.Add(dialog.Text)
                        dialog.Close()
                    Next
                End Sub
            poll.Start()
            menu.cmdStart.PerformClick()
            Dim onKeyPress As MethodInfo = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' The key press is raised through the protected OnKeyPress by reflection, just as
            ' ClickOn raises mouse events.
            onKeyPress.Invoke(menu.dgrWorldParts, New Object() {New KeyPressEventArgs("a"c)})
            poll.Dispose()
            Assert.Empty(dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub Texts_AnEmptyDefaultTranslationLosesNoOtherText()
        ' The file's text is kept so that Finally can write it back unchanged.
        Dim file As String = IO.Path.Combine(Program.Settings.FilesPath, "Texts.xml")
        Dim texts As String = IO.File.ReadAllText(file)
        Try
            ' An entry with an empty DefaultTranslation is inserted just before LANG_3, so the
            ' entry after it must still be read correctly.
            IO.File.WriteAllText(file, texts.Replace("<Text TextID=""LANG_3"">", "<Text TextID=""EMPTY""><DefaultTranslation /></Text><Text TextID=""LANG_3"">"))
            StartProgram()
            ' LANG_1 lies before the inserted entry and LANG_3 after it, so both sides of it are
            ' checked.
            Assert.Equal("Start", Languages.Item("LANG_1"))
            Assert.Equal("Exit", Languages.Item("LANG_3"))
            Assert.Null(Languages.Item("EMPTY"))
        Finally
            ' Writing the original text back and reloading leaves the languages as the other tests
            ' expect them.
            IO.File.WriteAllText(file, texts)
            StartProgram()
        End Try
    End Sub

End Class
