Namespace My

    ''' <summary>
    ''' The start: MainMenuForm is the main form and frmSplash the splash screen. The language and
    ''' the exercises are loaded while the splash screen shows.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.MainMenuForm
        End Sub

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = My.Forms.frmSplash
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Languages.Load()
            LoadExercises()
        End Sub

        ''' <summary>
        ''' Fills My.Settings.Exercises anew from the exercise data file, with names in the
        ''' current language, and gives each exercise its best saved score.
        ''' </summary>
        Public Sub LoadExercises()
            Dim highScores As Dictionary(Of String, Score) = Scores.GetHighScores()
            For Each exercise As Exercise In My.Settings.Exercises.Load()
                If highScores.ContainsKey(exercise.ExerciseID) Then exercise.HighestScore = highScores(exercise.ExerciseID)
            Next
        End Sub

    End Class

End Namespace
