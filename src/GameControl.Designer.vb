Partial Class GameControl
	Inherits System.Windows.Forms.Control

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Me._game Is Nothing = False Then Me._game.Dispose()
			If Not Me.WrongAnswerLabel Is Nothing Then
				Me.WrongAnswerLabel.Dispose()
			End If
			Me.Timer.Dispose()
			Me.CorrectAnswerTimer.Dispose()
			Me.WrongAnswerTimer.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents Timer As Seterra.GameTimer
	Friend WithEvents CorrectAnswerTimer As System.Timers.Timer
	Friend WithEvents WrongAnswerTimer As System.Timers.Timer

#Region " Component Designer code "
    Private Sub InitializeComponent()
        Dim _GameLabel1 As New GameLabel
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(GameControl))
        Me.Timer = New Seterra.GameTimer
        Me.CorrectAnswerTimer = New System.Timers.Timer
        Me.WrongAnswerTimer = New System.Timers.Timer
        CType(Me.Timer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CorrectAnswerTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrongAnswerTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer
        '
        Me.Timer.Interval = 1000
        _GameLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        _GameLabel1.Border = Nothing
        _GameLabel1.Bounds = CType(resources.GetObject("GameLabel1.Bounds"), System.Drawing.RectangleF)
        _GameLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 60.0!)
        _GameLabel1.ForeColor = System.Drawing.Color.White
        _GameLabel1.Text = Nothing
        Me.Timer.Label = _GameLabel1
        Me.Timer.SynchronizingObject = Me
        '
        'CorrectAnswerTimer
        '
        Me.CorrectAnswerTimer.Interval = 1000
        Me.CorrectAnswerTimer.SynchronizingObject = Me
        '
        'WrongAnswerTimer
        '
        Me.WrongAnswerTimer.Interval = 4000
        Me.WrongAnswerTimer.SynchronizingObject = Me
        CType(Me.Timer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CorrectAnswerTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrongAnswerTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
