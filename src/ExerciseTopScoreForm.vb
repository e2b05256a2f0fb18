''' <summary>
''' A top-score table whose grid asks for each cell's value on demand through CellValueNeeded. At
''' most one entry, ScoreInEdit, can have its player name typed in before OK records it.
''' </summary>
Public Class ExerciseTopScoreForm
    Inherits BaseForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub CreateTranslatableObjects(ByVal d As System.Collections.Generic.Dictionary(Of Object, Object))
        MyBase.CreateTranslatableObjects(d)
        ' Adds the form itself to the base class's translatable objects under this key.
        d(Me) = "LANG_11"
    End Sub

    Public ReadOnly Property EditMode() As Boolean
        Get
            ' This is true only while a score is waiting for its name; btnOK_Click clears it once
            ' the score is saved.
            Return Not _scoreInEdit Is Nothing
        End Get
    End Property

    Private Sub RefreshRowCount()
        ' At least ten rows are always shown, so a short list is padded with blank rows. With 3
        ' scores, rows 4 to 10 get only a row number from CellValueNeeded.
        Dim rowCount = Math.Max(10, Me.Scores.Count)
        dgvScores.RowCount = rowCount
        ' Mono sizes AllCells columns without the cells' padding and so cuts their values short.
        ' Each is kept at least as wide as its widest value and that padding, and sized again,
        ' since Mono does not widen a column to a raised minimum until it sizes it.
        Dim style = dgvScores.RowsDefaultCellStyle
        For Each column In New DataGridViewColumn() {colRowNumber, colScoreValue, colTime}
            For Each row As DataGridViewRow In dgvScores.Rows
                ' MinimumWidth only ever grows here, so a column never narrows when the list
                ' changes.
                column.MinimumWidth = Math.Max(column.MinimumWidth, TextRenderer.MeasureText(CStr(row.Cells(column.Index).FormattedValue), style.Font).Width + style.Padding.Horizontal)
            Next
            dgvScores.AutoResizeColumn(column.Index)
        Next
    End Sub

    Private _scores As List(Of Score)
    ''' <summary>
    ''' The getter creates an empty list on first read, so readers never get Nothing, even after
    ''' Nothing was assigned.
    ''' </summary>
    Public Property Scores() As List(Of Score)
        Get
            If _scores Is Nothing Then
                _scores = New List(Of Score)
            End If
            Return _scores
        End Get
        Set(ByVal value As List(Of Score))
            _scores = value
            AddScoreInEdit()
            ' Sort followed by Reverse gives descending order by Score's own comparison. When a
            ' score is in edit, ordering is left to AddScoreInEdit, which sorts only when it has
            ' to insert that score.
            If _scoreInEdit Is Nothing AndAlso Not _scores Is Nothing Then
                _scores.Sort()
                _scores.Reverse()
            End If
            RefreshRowCount()
        End Set
    End Property

    Private _scoreInEdit As Score
    Public Property ScoreInEdit() As Score
        Get
            Return _scoreInEdit
        End Get
        Set(ByVal value As Score)
            _scoreInEdit = value
            Me.AddScoreInEdit()
            RefreshRowCount()
        End Set
    End Property

    Private Sub AddScoreInEdit()
        Dim currentScores = Me.Scores
        Dim editScore = Me.ScoreInEdit
        ' Contains stops a second copy when this runs again from the grid events. The new score's
        ' place comes from re-sorting, so callers find its row afterwards with IndexOf.
        If Not editScore Is Nothing AndAlso Not currentScores.Contains(editScore) Then
            currentScores.Add(editScore)
            currentScores.Sort()
            currentScores.Reverse()
        End If
    End Sub

    Private Sub RefreshEditState()
        If _scoreInEdit Is Nothing Then
            dgvScores.EndEdit()
        Else
            AddScoreInEdit()

            ' AddScoreInEdit above guarantees the score is in the list, so IndexOf gives its row,
            ' and column 1 is its player-name cell.
            Dim index = Scores.IndexOf(_scoreInEdit)
            Dim cell = dgvScores.Rows(index).Cells(1)

            ' Any edit in progress is committed before the current cell moves.
            dgvScores.EndEdit()
            If dgvScores.CurrentCell IsNot cell Then
                ' If setting CurrentCell throws, the error is only written to the console and
                ' editing is still started.
                Try
                    dgvScores.CurrentCell = cell
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try
            End If
            ' CellBeginEdit lets this edit proceed only for the pending score's name cell.
            dgvScores.BeginEdit(False)
        End If
    End Sub

    Private Sub dgvScores_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles dgvScores.CellValueNeeded
        Dim rowScore As Score = Nothing
        Dim allScores = Me.Scores
        ' Padding rows past the end of the list get no score, so only their number column is
        ' filled.
        If e.RowIndex < allScores.Count Then
            rowScore = allScores(e.RowIndex)
        End If

        Select Case e.ColumnIndex
            Case 0
                e.Value = e.RowIndex + 1
            Case 1
                If Not rowScore Is Nothing Then
                    e.Value = rowScore.PlayerName
                End If
            Case 2
                If Not rowScore Is Nothing Then
                    ' "N0" shows a whole number with grouping, so a value of 87.6 shows as "88%".
                    e.Value = rowScore.Value.ToString("N0") & "%"
                End If
            Case 3
                If Not rowScore Is Nothing Then
                    ' Minutes are counted in total rather than wrapping at the hour: 75 seconds
                    ' shows "01:15" and 65 minutes 5 seconds shows "65:05".
                    e.Value = Math.Floor(rowScore.Time.TotalMinutes).ToString("#00") & ":" & rowScore.Time.Seconds.ToString("00")
                End If
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim newScore = ScoreInEdit
        If Not newScore Is Nothing Then
            ' The score is stored through Scores.AddScore first. Clearing ScoreInEdit afterwards
            ' takes the form out of edit mode.
            Global.Seterra.Scores.AddScore(newScore)
            Me.ScoreInEdit = Nothing
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ExerciseTopScoreForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter acts like OK and saves any pending score.
        If e.KeyCode = Keys.Return Then
            btnOK_Click(sender, e)
        End If
    End Sub

    Private Sub frmExerciseTopScores_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Once the form is visible, this puts the cursor in the pending score's name cell.
        RefreshEditState()
        ' The sound plays only when music is on and a new score is pending.
        If My.Settings.CustomSettings.Music And Not _scoreInEdit Is Nothing Then
            Sounds.Good.Play()
        End If
    End Sub

    Private Sub dgvScores_CellValuePushed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles dgvScores.CellValuePushed
        ' Only a value pushed for the pending score's name cell is written back; all other pushed
        ' values are ignored.
        If Not _scoreInEdit Is Nothing Then
            Me.AddScoreInEdit()

            Dim index = Me.Scores.IndexOf(_scoreInEdit)

            If e.RowIndex = index Then
                If e.ColumnIndex = 1 Then
                    _scoreInEdit.PlayerName = CStr(e.Value)
                End If
            End If
        End If
    End Sub

    Private Sub dgvScores_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvScores.CellBeginEdit
        ' Every cell is read-only except the name cell in the pending score's row, and with no
        ' pending score nothing can be edited.
        If Not _scoreInEdit Is Nothing Then
            Me.AddScoreInEdit()

            Dim index = Me.Scores.IndexOf(_scoreInEdit)

            If e.RowIndex = index Then
                If e.ColumnIndex = 1 Then
                    e.Cancel = False
                Else
                    e.Cancel = True
                End If
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub dgvScores_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvScores.CellContentClick

    End Sub

    Private Sub ExerciseTopScoreForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
