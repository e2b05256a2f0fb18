''' <summary>
''' A part of the world that the main menu lists exercises for. The ID "*" is the whole world.
''' </summary>
Public Class WorldPart
    Public Property ID As String
    Public Property Name As String
End Class
