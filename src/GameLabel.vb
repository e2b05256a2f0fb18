Imports System.Drawing.Text
Imports System.Drawing.Drawing2D

''' <summary>
''' A label drawn onto a Graphics rather than a control. It owns its Font and disposes it.
''' </summary>
Public Class GameLabel
	Implements IDisposable

	Private _text As String
	Private _font As New Font(FontFamily.GenericSansSerif, 10)
	Private _bounds As RectangleF

	Private _foreColor As Color = Color.Black	' Foreground text color.
	Private _backColor As Color = Color.FromArgb(100, 255, 255, 255)	' Background color.

	Private _border As New Border()	' Border drawing information.
	Private _fitText As Boolean

	Public Property Text() As String
		Get
			Return _text
		End Get
		Set(ByVal value As String)
			_text = value
		End Set
	End Property

	''' <summary>Gets or sets the font used to draw the label.</summary>
	Public Property Font() As Font
		Get
			Return _font
		End Get
		Set(ByVal value As Font)
			' Paint, GetSize and Dispose use the same lock, so a font swap cannot interleave with
			' measuring, drawing or disposal.
			SyncLock Me.SyncRoot
				_font = value
			End SyncLock
		End Set
	End Property

	Public Property Bounds() As RectangleF
		Get
			Return _bounds
		End Get
		Set(ByVal value As RectangleF)
			_bounds = value
		End Set
	End Property

	Public Property BackColor() As Color
		Get
			Return _backColor
		End Get
		Set(ByVal value As Color)
			_backColor = value
		End Set
	End Property

	Public Property ForeColor() As Color
		Get
			Return _foreColor
		End Get
		Set(ByVal value As Color)
			_foreColor = value
		End Set
	End Property

	Public Property Border() As Border
		Get
			Return _border
		End Get
		Set(ByVal value As Border)
			_border = value
		End Set
	End Property

	''' <summary>Gets or sets whether the text should be resized to fit inside the label.</summary>
	Public Property FitText() As Boolean
		Get
			Return _fitText
		End Get
		Set(ByVal value As Boolean)
			_fitText = value
		End Set
	End Property

	Private _syncRoot As Object
	Public ReadOnly Property SyncRoot() As Object
		Get
			If _syncRoot Is Nothing Then Threading.Interlocked.CompareExchange(_syncRoot, New Object, Nothing)
			Return _syncRoot
		End Get
	End Property

	''' <summary>Gets the size of the text.</summary>
	''' <param name="g">Graphics context to use for the measurement.</param>
	''' <returns>The SizeF object with the text dimensions.</returns>
	Public Function GetSize(ByVal g As Graphics) As SizeF
		SyncLock Me.SyncRoot
			' Process if we have a font object.
			Dim labelFont As Font = Me.Font
			If Not labelFont Is Nothing Then
				Using format As StringFormat = Me.GetStringFormat()
					Return Me.GetSize(g, labelFont, format)
				End Using
			End If
		End SyncLock

		' For a SizeF structure, Nothing yields an empty size of 0 by 0.
		Return Nothing
	End Function

	Public Function GetSize(ByVal g As Graphics, ByVal font As Font, ByVal format As StringFormat) As SizeF
		Dim labelText As String = Me.Text
		If String.IsNullOrEmpty(labelText) Or font Is Nothing Then
			Return Nothing
		Else
			Return g.MeasureString(labelText, font, PointF.Empty, format)
		End If
	End Function

	''' <summary>Paints the label</summary>
	''' <param name="g">Graphics object to paint on.</param>
	Public Sub Paint(ByVal g As Graphics)
		' Make sure the bounds value is not empty.
		Dim labelBounds As RectangleF = Me.Bounds
		If labelBounds.IsEmpty Then Return

		' Paint the background.
		Dim fillColor As Color = Me.BackColor
		If Not fillColor.IsEmpty AndAlso Not fillColor = Color.Transparent Then
			Using brush As New SolidBrush(fillColor)
				g.FillRectangle(brush, labelBounds)
			End Using
		End If

		' Paint the text.
		SyncLock Me.SyncRoot
			' The container restores the caller's TextRenderingHint after the text is drawn.
			Dim containerRef As Drawing2D.GraphicsContainer = g.BeginContainer()
			g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

			' Paint the text.
			Dim labelText As String = Me.Text, labelFont As Font = Me.Font,
			 textColor As Color = Me.ForeColor
			If Not String.IsNullOrEmpty(labelText) AndAlso Not textColor.IsEmpty AndAlso Not textColor = Color.Transparent AndAlso labelFont Is Nothing = False Then
				' If specified, Resize the text rectangle size and calculate the font size so that the text fills the bounds rectangle.
				If Me.FitText Then
					Dim size As SizeF = Me.GetSize(g)
					' Shrinks the font by one point until the text fits strictly inside the
					' bounds. The smaller font is stored, so later paints start from it and it
					' never grows back; the label owns the font it replaces and disposes it. If
					' the text cannot fit at 1 point, the next Font constructor gets a size of 0
					' or less and throws.
					Do While size.Width >= labelBounds.Width OrElse size.Height >= labelBounds.Height
						Me.Font = New Font(labelFont.FontFamily, labelFont.Size - 1)
						labelFont.Dispose()
						labelFont = Me.Font
						size = Me.GetSize(g)
					Loop
				End If

				Using brush As New SolidBrush(textColor)
					' Calculate the text rectangle.
					Using format As StringFormat = Me.GetStringFormat()
						g.DrawString(labelText, labelFont, brush, labelBounds, format)
					End Using
				End Using
			End If

			g.EndContainer(containerRef)
		End SyncLock

		' Draw the border.
		Dim labelBorder As Border = Me.Border
		' Drawn last so the border lies over the background and the text.
		If Not labelBorder Is Nothing Then
			Using pen As Pen = labelBorder.CreatePen()
				g.DrawRectangle(pen, labelBounds.X, labelBounds.Y, labelBounds.Width, labelBounds.Height)
			End Using
		End If
	End Sub

	''' <summary>Gets the string format for the label (StringAlignment.Center for the almost all cases).</summary>
	Friend Function GetStringFormat() As StringFormat
		' GenericTypographic is shared, so it is cloned before its alignment is changed. Callers
		' dispose the clone.
		Dim result As StringFormat = DirectCast(StringFormat.GenericTypographic.Clone(), StringFormat)
		result.Alignment = StringAlignment.Center
		result.LineAlignment = StringAlignment.Center
		Return result
	End Function

#Region " IDisposable Support "

	Private disposedValue As Boolean = False ' To detect redundant calls

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				SyncLock Me.SyncRoot
					' After disposal Font is Nothing, so Paint skips the text and GetSize returns
					' an empty size.
					If Not _font Is Nothing Then
						_font.Dispose()
						_font = Nothing
					End If
				End SyncLock
			End If
		End If
		Me.disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

#End Region

End Class
