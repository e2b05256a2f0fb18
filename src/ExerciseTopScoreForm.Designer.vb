<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExerciseTopScoreForm
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DesignerRectTracker1 As Seterra.DesignerRectTracker = New Seterra.DesignerRectTracker
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExerciseTopScoreForm))
        Dim cBlendItems1 As Seterra.cBlendItems = New Seterra.cBlendItems
        Dim DesignerRectTracker2 As Seterra.DesignerRectTracker = New Seterra.DesignerRectTracker
        Me.lblExercise = New System.Windows.Forms.Label
        Me.dgvScores = New System.Windows.Forms.DataGridView
        Me.colRowNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPlayerName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colScoreValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnOK = New Seterra.CButton
        CType(Me.dgvScores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblExercise
        '
        Me.lblExercise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExercise.BackColor = System.Drawing.Color.White
        Me.lblExercise.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblExercise.Location = New System.Drawing.Point(6, 3)
        Me.lblExercise.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblExercise.Name = "lblExercise"
        Me.lblExercise.Size = New System.Drawing.Size(673, 40)
        Me.lblExercise.TabIndex = 0
        Me.lblExercise.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgvScores
        '
        Me.dgvScores.AllowUserToAddRows = False
        Me.dgvScores.AllowUserToDeleteRows = False
        Me.dgvScores.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvScores.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvScores.BackgroundColor = System.Drawing.Color.White
        Me.dgvScores.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvScores.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvScores.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvScores.ColumnHeadersVisible = False
        Me.dgvScores.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colRowNumber, Me.colPlayerName, Me.colScoreValue, Me.colTime})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Cornsilk
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvScores.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvScores.Location = New System.Drawing.Point(9, 47)
        Me.dgvScores.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvScores.MultiSelect = False
        Me.dgvScores.Name = "dgvScores"
        Me.dgvScores.RowHeadersVisible = False
        Me.dgvScores.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.dgvScores.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvScores.RowTemplate.Height = 20
        Me.dgvScores.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvScores.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvScores.ShowCellToolTips = False
        Me.dgvScores.Size = New System.Drawing.Size(670, 416)
        Me.dgvScores.TabIndex = 2
        Me.dgvScores.VirtualMode = True
        '
        'colRowNumber
        '
        Me.colRowNumber.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colRowNumber.DefaultCellStyle = DataGridViewCellStyle5
        Me.colRowNumber.HeaderText = ""
        Me.colRowNumber.Name = "colRowNumber"
        Me.colRowNumber.ReadOnly = True
        Me.colRowNumber.Width = 5
        '
        'colPlayerName
        '
        Me.colPlayerName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPlayerName.HeaderText = "Name"
        Me.colPlayerName.Name = "colPlayerName"
        '
        'colScoreValue
        '
        Me.colScoreValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colScoreValue.HeaderText = "Score"
        Me.colScoreValue.Name = "colScoreValue"
        Me.colScoreValue.ReadOnly = True
        Me.colScoreValue.Width = 5
        '
        'colTime
        '
        Me.colTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTime.HeaderText = "Time"
        Me.colTime.Name = "colTime"
        Me.colTime.ReadOnly = True
        Me.colTime.Width = 5
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.White
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btnOK.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        cBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.btnOK.ColorFillBlend = cBlendItems1
        Me.btnOK.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btnOK.Corners.All = CType(16, Short)
        Me.btnOK.Corners.LowerLeft = CType(16, Short)
        Me.btnOK.Corners.LowerRight = CType(16, Short)
        Me.btnOK.Corners.UpperLeft = CType(16, Short)
        Me.btnOK.Corners.UpperRight = CType(16, Short)
        Me.btnOK.FillType = Seterra.CButton.eFillType.GradientLinear
        Me.btnOK.FillTypeLinear = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnOK.FocalPoints.CenterPtX = 0.5185185!
        Me.btnOK.FocalPoints.CenterPtY = 0.5348837!
        Me.btnOK.FocalPoints.FocusPtX = 0.0!
        Me.btnOK.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btnOK.FocusPtTracker = DesignerRectTracker2
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOK.ForeColor = System.Drawing.Color.Black
        Me.btnOK.Image = Nothing
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnOK.ImageIndex = 0
        Me.btnOK.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnOK.Location = New System.Drawing.Point(220, 471)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Shape = Seterra.CButton.eShape.Rectangle
        Me.btnOK.SideImage = Nothing
        Me.btnOK.SideImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.SideImageSize = New System.Drawing.Size(48, 48)
        Me.btnOK.Size = New System.Drawing.Size(253, 43)
        Me.btnOK.TabIndex = 21
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.btnOK.TextMargin = New System.Windows.Forms.Padding(2)
        Me.btnOK.TextShadow = System.Drawing.Color.Transparent
        Me.btnOK.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.btnOK.UseMnemonic = True
        '
        'ExerciseTopScoreForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(687, 529)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblExercise)
        Me.Controls.Add(Me.dgvScores)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ExerciseTopScoreForm"
        Me.Padding = New System.Windows.Forms.Padding(15, 12, 15, 12)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "High Scores"
        CType(Me.dgvScores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblExercise As System.Windows.Forms.Label
    Friend WithEvents dgvScores As System.Windows.Forms.DataGridView
    Friend WithEvents colRowNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPlayerName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colScoreValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnOK As Seterra.CButton
End Class
