' Holds a quiz question about one game element, a one-second timer that records when it started
' and owns a display label, and a helper that disposes list items. Answers are added to the
' question, then UpdateCorrectAnswer picks the answer tied to the same element object and raises
' Solved. The string format helpers centre and measure the question text for drawing.
Imports System.ComponentModel
Public Class GameQuestion

#Region "Members"

    Private _element As GameElement
    Private _text As String
    Private _answers As List(Of GameAnswer)
    Private _correctAnswer As GameAnswer

    Public Event Solved As EventHandler

#End Region

#Region "Constructor"

    Public Sub New(ByVal element As GameElement)
        If (element Is Nothing) Then Throw New ArgumentNullException("element")
        _element = element
        ' The default text is the language entry for key "LANG_9", a space, then the element's
        ' name; Text may replace it.
        _text = String.Format("{0} {1}", Languages.Item("LANG_9"), _element.Name)
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Element() As GameElement
        Get
            Return _element
        End Get
    End Property

    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            _text = value
        End Set
    End Property

    Public ReadOnly Property Answers() As List(Of GameAnswer)
        Get
            ' Created on first read, so Answers never returns Nothing.
            If (_answers Is Nothing) Then _answers = New List(Of GameAnswer)
            Return _answers
        End Get
    End Property

    Public ReadOnly Property CorrectAnswer() As GameAnswer
        Get
            Return _correctAnswer
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Clears the previous result first, so a call with no matching answer leaves CorrectAnswer as
    ''' Nothing. Matching is by object identity, not equality, and only the first match counts.
    ''' Solved is raised again on every call that finds a match.
    ''' </summary>
    Friend Sub UpdateCorrectAnswer()
        Dim answers = Me.Answers
        _correctAnswer = Nothing
        For Each answer In answers
            If (answer.Element Is Me.Element) Then
                _correctAnswer = answer
                OnSolved()
                Exit For
            End If
        Next
    End Sub

    Protected Overridable Sub OnSolved()
        RaiseEvent Solved(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "Helper Methods"

    Public Function GetStringFormat() As StringFormat
        ' Clone returns a separate StringFormat that the caller must dispose; GetTextSize does so
        ' with Using.
        Dim sf As StringFormat = StringFormat.GenericTypographic.Clone
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Return sf
    End Function

    Public Function GetTextSize(ByVal g As Graphics, ByVal font As Font) As SizeF
        Using sf As StringFormat = GetStringFormat()
            Return g.MeasureString(Me.Text, font, PointF.Empty, sf)
        End Using
    End Function

#End Region

End Class

Public Class GameTimer
    Inherits Timers.Timer

#Region "Members"

    Private _visible As Boolean
    Private _label As GameLabel
    Private _startDate As Date

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        ' Interval is in milliseconds, so Elapsed fires once a second after Start.
        Me.Interval = 1000
        _label = New GameLabel
        Me._label.Bounds = New RectangleF(PointF.Empty, New SizeF(500, 77))
        Me._label.BackColor = Color.Tomato
        Me._label.ForeColor = Color.White
        Me._label.Font = New Font(FontFamily.GenericSansSerif, 60)
        Me._label.Border = Nothing
    End Sub

#End Region

#Region "Properties"

    <DefaultValue(False)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    Public Property Label() As GameLabel
        Get
            Return _label
        End Get
        Set(ByVal value As GameLabel)
            ' The timer owns its label, so the one it replaces is released.
            If _label IsNot Nothing AndAlso _label IsNot value Then _label.Dispose()
            _label = value
        End Set
    End Property

    Public ReadOnly Property StartDate() As DateTime
        Get
            Return _startDate
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' This Start shadows the base Start rather than overriding it. StartDate is only stamped when
    ''' Start is called through a GameTimer reference; starting through the base type or through
    ''' Enabled skips it.
    ''' </summary>
    Public Shadows Sub Start()
        _startDate = Now
        MyBase.Start()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            If (_label IsNot Nothing) Then _label.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class

Public Class GameUtils

    ''' <summary>
    ''' A Nothing list is ignored. Items are disposed from last to first, items that do not
    ''' implement IDisposable are skipped, and the list is emptied only when clear is True.
    ''' </summary>
    Public Shared Sub ClearElements(ByVal elements As IList, ByVal dispose As Boolean, ByVal clear As Boolean)
        If (elements IsNot Nothing) Then
            If (dispose) Then
                For i As Integer = elements.Count - 1 To 0 Step -1
                    Dim d As IDisposable = TryCast(elements.Item(i), IDisposable)
                    If (d IsNot Nothing) Then d.Dispose()
                Next
            End If
            If (clear) Then elements.Clear()
        End If
    End Sub

End Class
