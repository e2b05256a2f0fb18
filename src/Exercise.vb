Imports System.Xml

''' <summary>
''' One exercise of the exercise data file: its type, its name in the current language, the map
''' view and the elements it shows and asks for.
''' </summary>
Public Class Exercise

    Public Property ExerciseID As String
    Public Property WorldPartID As String
    Public Property Name As String
    Public Property Type As ExerciseType
    Public Property HighestScore As Score

    ''' <summary>Color.Empty keeps the game control's or the colour table's own colour.</summary>
    Public Property BackgroundColor As Color
    Public Property LandDefaultColor As Color
    Public Property LandInExerciseColor As Color

    ''' <summary>The map view: the latitude bounds and the middle longitude, in degrees.</summary>
    Public Property dblMinLat As Double
    Public Property dblMaxLat As Double
    Public Property dblMidLong As Double

    ''' <summary>File names under Files. The first map is the base and the others are merged in.</summary>
    Public ReadOnly Property MapFiles As New List(Of String)
    Public ReadOnly Property Cities As New List(Of MapCity)
    Public ReadOnly Property Flags As New List(Of Flag)
    Public ReadOnly Property QuizCountries As New List(Of QuizCountry)

    Private ReadOnly _areas As New Dictionary(Of String, ExerciseElement)
    Private ReadOnly _ranges As New Dictionary(Of String, ExerciseElement)
    Private ReadOnly _rivers As New Dictionary(Of String, ExerciseElement)

    ''' <summary>
    ''' The exercise's entry for a map area group, or Nothing when the exercise doesn't list it.
    ''' </summary>
    Public Function GetArea(ByVal id As String) As ExerciseElement
        Return GetElement(_areas, id)
    End Function

    Public Function GetRange(ByVal id As String) As ExerciseElement
        Return GetElement(_ranges, id)
    End Function

    Public Function GetRiver(ByVal id As String) As ExerciseElement
        Return GetElement(_rivers, id)
    End Function

    Private Shared Function GetElement(ByVal elements As Dictionary(Of String, ExerciseElement), ByVal id As String) As ExerciseElement
        Dim element As ExerciseElement = Nothing
        elements.TryGetValue(id, element)
        Return element
    End Function

    ''' <summary>
    ''' Reads one Exercise element of the exercise data file. Coordinates are in millionths of a
    ''' degree, as in the map files; the view bounds are in degrees.
    ''' </summary>
    Public Shared Function FromXml(ByVal node As XmlElement) As Exercise
        Dim result As New Exercise
        result.ExerciseID = node.GetAttribute("ExerciseID")
        result.WorldPartID = node.GetAttribute("WorldPartID")
        result.Name = Languages.Item(node.GetAttribute("NameID"))
        result.Type = [Enum].Parse(GetType(ExerciseType), node.GetAttribute("Type"))
        result.BackgroundColor = ColorTranslator.FromHtml(node.GetAttribute("BackgroundColor"))
        result.LandDefaultColor = ColorTranslator.FromHtml(node.GetAttribute("LandDefaultColor"))
        result.LandInExerciseColor = ColorTranslator.FromHtml(node.GetAttribute("LandInExerciseColor"))
        result.dblMinLat = Val(node.GetAttribute("MinLat"))
        result.dblMaxLat = Val(node.GetAttribute("MaxLat"))
        result.dblMidLong = Val(node.GetAttribute("MidLong"))

        For Each child As XmlElement In node.SelectNodes("*")
            Dim id As String = child.GetAttribute("ID")
            Select Case child.Name
                Case "MapFile"
                    result.MapFiles.Add(child.InnerText)
                Case "Area"
                    result._areas(id) = New ExerciseElement With {.NoQuiz = (child.GetAttribute("NoQuiz") = "true")}
                Case "Range"
                    result._ranges(id) = New ExerciseElement With {.NoQuiz = (child.GetAttribute("NoQuiz") = "true")}
                Case "River"
                    result._rivers(id) = New ExerciseElement With {.NoQuiz = (child.GetAttribute("NoQuiz") = "true")}
                Case "City"
                    Dim city As New MapCity
                    city.ID = id
                    city.Location = New MapPoint
                    city.Location.Latitude = Val(child.GetAttribute("Lat")) / 1000000
                    city.Location.Longitude = Val(child.GetAttribute("Long")) / 1000000
                    result.Cities.Add(city)
                Case "Flag"
                    Dim countryFlag As New Flag
                    countryFlag.ID = id
                    countryFlag.FileName = child.GetAttribute("File")
                    result.Flags.Add(countryFlag)
                Case "Country"
                    Dim country As New QuizCountry
                    country.ID = id
                    country.CapitalID = child.GetAttribute("CapitalID")
                    result.QuizCountries.Add(country)
            End Select
        Next
        Return result
    End Function

End Class
