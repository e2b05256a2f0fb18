<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainMenuForm
    Inherits BaseForm

    'Hållare för objektlistan för formuläret.
    Private components As System.ComponentModel.IContainer

    'OBS: Den här proceduren krävs av Windows Form Designer.
    'Du kan inte ändra den med kodredigeraren.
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

    'Krävs av Windows Form Designer.
    'Det går att ändra den med hjälp av Windows Form Designer. 
    'Ändra inte den med kodredigeraren.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainMenuForm))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DesignerRectTracker1 As DesignerRectTracker = New DesignerRectTracker
        Dim cBlendItems1 As cBlendItems = New cBlendItems
        Dim DesignerRectTracker2 As DesignerRectTracker = New DesignerRectTracker
        Dim DesignerRectTracker3 As DesignerRectTracker = New DesignerRectTracker
        Dim cBlendItems2 As cBlendItems = New cBlendItems
        Dim DesignerRectTracker4 As DesignerRectTracker = New DesignerRectTracker
        Dim DesignerRectTracker5 As DesignerRectTracker = New DesignerRectTracker
        Dim cBlendItems3 As cBlendItems = New cBlendItems
        Dim DesignerRectTracker6 As DesignerRectTracker = New DesignerRectTracker
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgrExercises = New System.Windows.Forms.DataGridView
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.dgrWorldParts = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmdExit = New Seterra.CButton
        Me.btnAbout = New Seterra.CButton
        Me.cmdStart = New Seterra.CButton
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.colExerciseName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colScoreValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colScoreTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPlayerName = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgrExercises, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgrWorldParts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgrExercises
        '
        Me.dgrExercises.AllowDrop = True
        Me.dgrExercises.AllowUserToAddRows = False
        Me.dgrExercises.AllowUserToDeleteRows = False
        Me.dgrExercises.AllowUserToResizeColumns = False
        Me.dgrExercises.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgrExercises, "dgrExercises")
        Me.dgrExercises.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgrExercises.BackgroundColor = System.Drawing.Color.White
        Me.dgrExercises.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgrExercises.ColumnHeadersVisible = False
        Me.dgrExercises.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colExerciseName, Me.colScoreValue, Me.colScoreTime, Me.colPlayerName})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Gold
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrExercises.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgrExercises.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgrExercises.GridColor = System.Drawing.Color.White
        Me.dgrExercises.MinimumSize = New System.Drawing.Size(100, 100)
        Me.dgrExercises.MultiSelect = False
        Me.dgrExercises.Name = "dgrExercises"
        Me.dgrExercises.RowHeadersVisible = False
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.dgrExercises.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgrExercises.RowTemplate.Height = 20
        Me.dgrExercises.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgrExercises.VirtualMode = True
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackColor = System.Drawing.Color.Navy
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'dgrWorldParts
        '
        Me.dgrWorldParts.AllowDrop = True
        Me.dgrWorldParts.AllowUserToAddRows = False
        Me.dgrWorldParts.AllowUserToDeleteRows = False
        Me.dgrWorldParts.AllowUserToResizeColumns = False
        Me.dgrWorldParts.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgrWorldParts, "dgrWorldParts")
        Me.dgrWorldParts.BackgroundColor = System.Drawing.Color.White
        Me.dgrWorldParts.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgrWorldParts.ColumnHeadersVisible = False
        Me.dgrWorldParts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.Gold
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrWorldParts.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgrWorldParts.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgrWorldParts.GridColor = System.Drawing.Color.White
        Me.dgrWorldParts.MaximumSize = New System.Drawing.Size(631, 1000)
        Me.dgrWorldParts.MultiSelect = False
        Me.dgrWorldParts.Name = "dgrWorldParts"
        Me.dgrWorldParts.RowHeadersVisible = False
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.dgrWorldParts.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.dgrWorldParts.RowTemplate.Height = 20
        Me.dgrWorldParts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgrWorldParts.VirtualMode = True
        '
        'Column1
        '
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        '
        'cmdExit
        '
        resources.ApplyResources(Me.cmdExit, "cmdExit")
        Me.cmdExit.BackColor = System.Drawing.Color.White
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.cmdExit.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        cBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.cmdExit.ColorFillBlend = cBlendItems1
        Me.cmdExit.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.cmdExit.Corners.All = CType(16, Short)
        Me.cmdExit.Corners.LowerLeft = CType(16, Short)
        Me.cmdExit.Corners.LowerRight = CType(16, Short)
        Me.cmdExit.Corners.UpperLeft = CType(16, Short)
        Me.cmdExit.Corners.UpperRight = CType(16, Short)
        Me.cmdExit.FillType = Seterra.CButton.eFillType.GradientLinear
        Me.cmdExit.FillTypeLinear = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.cmdExit.FocalPoints.CenterPtX = 0.5368421!
        Me.cmdExit.FocalPoints.CenterPtY = 0.5813953!
        Me.cmdExit.FocalPoints.FocusPtX = 0.0!
        Me.cmdExit.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.cmdExit.FocusPtTracker = DesignerRectTracker2
        Me.cmdExit.ForeColor = System.Drawing.Color.Black
        Me.cmdExit.Image = Nothing
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdExit.ImageIndex = 0
        Me.cmdExit.ImageSize = New System.Drawing.Size(16, 16)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Shape = Seterra.CButton.eShape.Rectangle
        Me.cmdExit.SideImage = Nothing
        Me.cmdExit.SideImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.SideImageSize = New System.Drawing.Size(48, 48)
        Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.cmdExit.TextMargin = New System.Windows.Forms.Padding(2)
        Me.cmdExit.TextShadow = System.Drawing.Color.Transparent
        Me.cmdExit.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.cmdExit.UseMnemonic = True
        '
        'btnAbout
        '
        resources.ApplyResources(Me.btnAbout, "btnAbout")
        Me.btnAbout.BackColor = System.Drawing.Color.White
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btnAbout.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))}
        cBlendItems2.iPoint = New Single() {0.0!, 1.0!}
        Me.btnAbout.ColorFillBlend = cBlendItems2
        Me.btnAbout.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.btnAbout.Corners.All = CType(16, Short)
        Me.btnAbout.Corners.LowerLeft = CType(16, Short)
        Me.btnAbout.Corners.LowerRight = CType(16, Short)
        Me.btnAbout.Corners.UpperLeft = CType(16, Short)
        Me.btnAbout.Corners.UpperRight = CType(16, Short)
        Me.btnAbout.FillType = Seterra.CButton.eFillType.GradientLinear
        Me.btnAbout.FillTypeLinear = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnAbout.FocalPoints.CenterPtX = 1.0!
        Me.btnAbout.FocalPoints.CenterPtY = 0.4651163!
        Me.btnAbout.FocalPoints.FocusPtX = 0.0!
        Me.btnAbout.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.btnAbout.FocusPtTracker = DesignerRectTracker4
        Me.btnAbout.ForeColor = System.Drawing.Color.Black
        Me.btnAbout.Image = Nothing
        Me.btnAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAbout.ImageIndex = 0
        Me.btnAbout.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Shape = Seterra.CButton.eShape.Rectangle
        Me.btnAbout.SideImage = Nothing
        Me.btnAbout.SideImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAbout.SideImageSize = New System.Drawing.Size(48, 48)
        Me.btnAbout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.btnAbout.TextMargin = New System.Windows.Forms.Padding(2)
        Me.btnAbout.TextShadow = System.Drawing.Color.Transparent
        Me.btnAbout.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.btnAbout.UseMnemonic = True
        '
        'cmdStart
        '
        resources.ApplyResources(Me.cmdStart, "cmdStart")
        Me.cmdStart.BackColor = System.Drawing.Color.White
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.cmdStart.CenterPtTracker = DesignerRectTracker5
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))}
        cBlendItems3.iPoint = New Single() {0.0!, 1.0!}
        Me.cmdStart.ColorFillBlend = cBlendItems3
        Me.cmdStart.ColorFillSolid = System.Drawing.SystemColors.Control
        Me.cmdStart.Corners.All = CType(16, Short)
        Me.cmdStart.Corners.LowerLeft = CType(16, Short)
        Me.cmdStart.Corners.LowerRight = CType(16, Short)
        Me.cmdStart.Corners.UpperLeft = CType(16, Short)
        Me.cmdStart.Corners.UpperRight = CType(16, Short)
        Me.cmdStart.FillType = Seterra.CButton.eFillType.GradientLinear
        Me.cmdStart.FillTypeLinear = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.cmdStart.FocalPoints.CenterPtX = 0.4375!
        Me.cmdStart.FocalPoints.CenterPtY = 0.0!
        Me.cmdStart.FocalPoints.FocusPtX = 0.0!
        Me.cmdStart.FocalPoints.FocusPtY = 0.0!
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.cmdStart.FocusPtTracker = DesignerRectTracker6
        Me.cmdStart.ForeColor = System.Drawing.Color.Black
        Me.cmdStart.Image = Nothing
        Me.cmdStart.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdStart.ImageIndex = 0
        Me.cmdStart.ImageSize = New System.Drawing.Size(16, 16)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Shape = Seterra.CButton.eShape.Rectangle
        Me.cmdStart.SideImage = Nothing
        Me.cmdStart.SideImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdStart.SideImageSize = New System.Drawing.Size(48, 48)
        Me.cmdStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdStart.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.cmdStart.TextMargin = New System.Windows.Forms.Padding(2)
        Me.cmdStart.TextShadow = System.Drawing.Color.Transparent
        Me.cmdStart.TextSmoothingMode = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.cmdStart.UseMnemonic = True
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.AllowWebBrowserDrop = False
        resources.ApplyResources(Me.WebBrowser1, "WebBrowser1")
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Url = New System.Uri("about:blank", System.UriKind.Absolute)
        '
        'colExerciseName
        '
        resources.ApplyResources(Me.colExerciseName, "colExerciseName")
        Me.colExerciseName.Name = "colExerciseName"
        '
        'colScoreValue
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colScoreValue.DefaultCellStyle = DataGridViewCellStyle9
        resources.ApplyResources(Me.colScoreValue, "colScoreValue")
        Me.colScoreValue.Name = "colScoreValue"
        '
        'colScoreTime
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colScoreTime.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.colScoreTime, "colScoreTime")
        Me.colScoreTime.Name = "colScoreTime"
        '
        'colPlayerName
        '
        resources.ApplyResources(Me.colPlayerName, "colPlayerName")
        Me.colPlayerName.Name = "colPlayerName"
        '
        'MainMenuForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(108, Byte), Integer))
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.dgrExercises)
        Me.Controls.Add(Me.dgrWorldParts)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.KeyPreview = True
        Me.Name = "MainMenuForm"
        CType(Me.dgrExercises, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgrWorldParts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgrExercises As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents dgrWorldParts As System.Windows.Forms.DataGridView
    Friend WithEvents cmdExit As Seterra.CButton
    Friend WithEvents btnAbout As Seterra.CButton
    Friend WithEvents cmdStart As Seterra.CButton
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExerciseName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colScoreValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colScoreTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPlayerName As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
