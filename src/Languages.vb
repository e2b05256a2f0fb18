''' <summary>
''' Keeps a fixed table of Language objects keyed by two-letter ID in a shared dictionary, and
''' resolves texts through it. The shared constructor fills the table and loads the English
''' dictionary, so the fallback is ready before any lookup. Current reads the language setting on
''' every call and maps an unregistered ID to English. Load fills that language's dictionary and
''' must run again after the setting changes. Until then, the chosen language's dictionary is empty
''' and every Item falls back to English. Item tries Current first and falls back to Default when
''' the result is Nothing or empty. An ID unknown to both returns Nothing.
''' </summary>
Public Class Languages

    ' Lets hold all languages here
    Private Shared _items As Dictionary(Of String, Language) = New Dictionary(Of String, Language)()
    Shared Sub New()
        _items.Add("sq", New Language("sq", "Albanian"))
        _items.Add("zh", New Language("zh", "Chinese (simplified)"))
        _items.Add("cs", New Language("cs", "Czech"))
        _items.Add("da", New Language("da", "Danish"))
        _items.Add("nl", New Language("nl", "Dutch"))
        _items.Add("en", New Language("en", "English"))
        _items.Add("fr", New Language("fr", "French"))
        _items.Add("de", New Language("de", "German"))
        _items.Add("el", New Language("el", "Greek"))
        _items.Add("hu", New Language("hu", "Hungarian"))
        _items.Add("id", New Language("id", "Indonesian"))
        _items.Add("it", New Language("it", "Italian"))
        _items.Add("ga", New Language("ga", "Irish"))
        _items.Add("lt", New Language("lt", "Lithuanian"))
        _items.Add("nb", New Language("nb", "Norwegian"))
        _items.Add("pl", New Language("pl", "Polish"))
        _items.Add("pt", New Language("pt", "Portuguese (Brazil)"))
        _items.Add("ro", New Language("ro", "Romanian"))
        _items.Add("ru", New Language("ru", "Russian"))
        _items.Add("sr", New Language("sr", "Serbian"))
        _items.Add("sm", New Language("sm", "Samoan"))
        _items.Add("es", New Language("es", "Spanish"))
        _items.Add("sv", New Language("sv", "Swedish"))
        _items.Add("tr", New Language("tr", "Turkish"))
        _items.Add("uz", New Language("uz", "Uzbek"))


        ' Load default language
        Languages.[Default].LoadDictionary()
    End Sub

    Public Sub New()
    End Sub

    Public Shared Sub Load()
        Current.LoadDictionary()
    End Sub

    Public Shared ReadOnly Property [Default]() As Language
        Get
            Return _items("en")
        End Get
    End Property

    Public Shared ReadOnly Property Current() As Language
        Get
            Dim languageID As String = My.Settings.CustomSettings.CurrentLanguageID
            If Not _items.ContainsKey(languageID) Then
                languageID = "en"
            End If

            Return _items(languageID)
        End Get
    End Property

    Public Shared ReadOnly Property AvailableLanguages() As IEnumerable(Of Language)
        Get
            Return _items.Values
        End Get
    End Property

    Public Shared ReadOnly Property Item(ByVal itemID As String) As String
        Get
            Dim val As String = Current(itemID)
            If String.IsNullOrEmpty(val) Then
                val = [Default](itemID)
            End If
            Return val
        End Get
    End Property

End Class
