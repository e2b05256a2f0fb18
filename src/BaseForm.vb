''' <summary>
''' A form whose texts come from the current language. Subclasses map their controls, and the form
''' itself, to text IDs in CreateTranslatableObjects. The form is translated when it loads.
''' </summary>
Public Class BaseForm
    Inherits Form

    Protected Overridable Sub CreateTranslatableObjects(ByVal d As Dictionary(Of Object, Object))
    End Sub

    ''' <summary>
    ''' Sets each mapped object's text to Languages.Item of its ID. Where the current language and
    ''' English have no text, the designer's text stays.
    ''' </summary>
    Public Overridable Sub Translate()
        Dim d As New Dictionary(Of Object, Object)
        CreateTranslatableObjects(d)
        For Each pair As KeyValuePair(Of Object, Object) In d
            Dim text As String = Languages.Item(pair.Value)
            If Not String.IsNullOrEmpty(text) Then pair.Key.Text = text
        Next
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Translate()
        MyBase.OnLoad(e)
    End Sub

End Class
