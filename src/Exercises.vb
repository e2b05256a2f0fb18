Imports System.Xml

''' <summary>
''' The exercises of Files\Exercises.xml, listed by world part.
''' </summary>
Public Class Exercises

    Private ReadOnly _items As New List(Of Exercise)

    ''' <summary>
    ''' The exercises of one world part in file order, or an empty list when it has none.
    ''' </summary>
    Public ReadOnly Property Item(ByVal worldPartID As String) As List(Of Exercise)
        Get
            Return _items.FindAll(Function(ex) ex.WorldPartID = worldPartID)
        End Get
    End Property

    ''' <summary>Nothing when no exercise has the ID.</summary>
    Public Function GetExerciseFromID(ByVal exerciseID As String) As Exercise
        Return _items.Find(Function(ex) ex.ExerciseID = exerciseID)
    End Function

    ''' <summary>
    ''' Reads the exercises anew, with their names in the current language, and returns them.
    ''' </summary>
    Public Function Load() As List(Of Exercise)
        Dim document As New XmlDocument()
        document.XmlResolver = Nothing
        document.Load(IO.Path.Combine(My.Settings.FilesPath, "Exercises.xml"))
        _items.Clear()
        For Each node As XmlElement In document.DocumentElement.SelectNodes("Exercise")
            _items.Add(Exercise.FromXml(node))
        Next
        Return _items
    End Function

End Class
