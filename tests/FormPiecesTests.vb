Imports System.Reflection

Public Class FormPiecesTests

    ''' <summary>
    ''' Maps one label to a known text ID, one to an ID with no text, and the form itself to a
    ''' third.
    ''' </summary>
    Private Class TranslatedForm
        Inherits BaseForm

        Friend ReadOnly Known As New Label With {.Text = "designer"}
        Friend ReadOnly Unknown As New Label With {.Text = "designer"}

        Protected Overrides Sub CreateTranslatableObjects(ByVal d As Dictionary(Of Object, Object))
            d(Known) = "LANG_1"
            d(Unknown) = "NO_SUCH_TEXT"
            ' The form is a key like any control, so its title is translated too.
            d(Me) = "LANG_11"
        End Sub
    End Class

    <Fact>
    Public Sub Translate_SetsKnownTextsAndKeepsTheDesignersText()
        StartProgram()
        Using form As New TranslatedForm
            ' Called directly, since the form is never shown and OnLoad never runs.
            form.Translate()
            Assert.Equal("Start", form.Known.Text)
            ' An ID with no text gives an empty string, so the designer's text stays.
            Assert.Equal("designer", form.Unknown.Text)
            Assert.Equal("High Scores", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CButton_RaisesClickButtonAreaForAReleaseOverIt()
        Using button As New CButton With {.Size = New Size(100, 40)}
            Dim raised As New List(Of Point)
            AddHandler button.ClickButtonArea, Sub(sender, e) raised.Add(e.Location)
            ' OnMouseUp is protected, so it is reached by reflection to feed in points without a
            ' real mouse.
            Dim onMouseUp As MethodInfo = GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' (10, 10) is inside the 100 by 40 button; (150, 10) is past its right edge.
            For Each location As Point In New Point() {New Point(10, 10), New Point(150, 10)}
                onMouseUp.Invoke(button, New Object() {New MouseEventArgs(MouseButtons.Left, 1, location.X, location.Y, 0)})
            Next
            Assert.Equal(New Point() {New Point(10, 10)}, raised)
        End Using
    End Sub

    <Fact>
    Public Sub CButton_FillsItsShapeWithTheGradient()
        ' Empty text keeps glyphs off the sampled pixels.
        Using button As New CButton With {.Size = New Size(100, 40), .Text = ""}, bitmap As New Bitmap(100, 40)
            button.Corners.All = 8
            button.ColorFillBlend = New cBlendItems With {.iColor = New Color() {Color.Red, Color.Blue}, .iPoint = New Single() {0, 1}}
            button.DrawToBitmap(bitmap, New Rectangle(0, 0, 100, 40))
            ' Both points are inside the shape with 8-pixel corners; the default vertical gradient
            ' runs from red at the top to blue at the bottom.
            Dim top As Color = bitmap.GetPixel(50, 3), bottom As Color = bitmap.GetPixel(50, 36)
            Assert.True(top.R > top.B AndAlso bottom.B > bottom.R, top.ToString & " " & bottom.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub TopScoreForm_ShowsThePlaceTheScoreAndTheTimeWhole()
        StartProgram()
        ' Opened as the Top scores button opens it (the list only), then as the end of an
        ' exercise does (a score in edit).
        For Each inEdit As Boolean In New Boolean() {False, True}
            ' Two hours, five minutes and five seconds is 125 minutes and 5 seconds.
            Dim score As New Score With {.Value = 100, .Time = New TimeSpan(2, 5, 5)}
            Using form As New ExerciseTopScoreForm
                ' In edit the score is the one being entered; otherwise it is already in the list.
                form.Scores = If(inEdit, New List(Of Score), New List(Of Score) From {score})
                If inEdit Then form.ScoreInEdit = score
                form.Show()
                ' Lets the shown form lay out and size its columns before they are measured.
                Application.DoEvents()
                Dim style As DataGridViewCellStyle = form.dgvScores.RowsDefaultCellStyle
                ' Row 9 is the tenth place, the widest place number; each column must fit its
                ' formatted text plus the cell padding.
                For Each cell As DataGridViewCell In New DataGridViewCell() {form.dgvScores.Rows(9).Cells(0), form.dgvScores.Rows(0).Cells(2), form.dgvScores.Rows(0).Cells(3)}
                    Assert.True(cell.OwningColumn.Width >= TextRenderer.MeasureText(CStr(cell.FormattedValue), style.Font).Width + style.Padding.Horizontal, inEdit & " " & CStr(cell.FormattedValue))
                Next
                ' Whole hours are folded into the minutes instead of being shown apart.
                Assert.Equal("125:05", form.dgvScores.Rows(0).Cells(3).FormattedValue)
            End Using
        Next
    End Sub

End Class
