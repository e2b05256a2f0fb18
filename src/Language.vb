' Holds one language's texts keyed by text ID, filled by LoadDictionary from Texts.xml in the
' configured files folder and read back through the default indexer. The loader streams the XML
' once, keeping a pending key and a pending translation. A Text element sets the key. A
' DefaultTranslation fills the translation only while it is still empty, and a Translation whose
' LanguageID matches this language always overwrites it. So a matching translation wins over the
' default in either element order. The Text end tag stores the pair and resets both.
Imports System.Xml
Imports System.IO

Imports System.Collections.Generic

Public Class Language
    Private _id As String
    Public _name As String

    ''' <summary>
    ''' Maps text ID to translation; rebuilt on each LoadDictionary call and holds only IDs whose
    ''' translation was non-empty.
    ''' </summary>
    Private _dictionary As Dictionary(Of String, String)

    ''' <summary>
    ''' Friend, so only code in this assembly creates instances; the dictionary stays empty until
    ''' LoadDictionary runs.
    ''' </summary>
    Friend Sub New(ByVal id As String, ByVal name As String)
        _id = id
        _name = name
        _dictionary = New Dictionary(Of String, String)
    End Sub


    Public ReadOnly Property ID() As String
        Get
            Return _id
        End Get
    End Property


    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public Sub LoadDictionary()
        ' Clearing first makes a reload replace the old texts rather than merge with them.
        _dictionary.Clear()

        Dim dictFile As String = Path.Combine(My.Settings.FilesPath, "Texts.xml")

        Using reader As XmlTextReader = New XmlTextReader(dictFile)
            ' With no resolver, external references in the file are not resolved.
            reader.XmlResolver = Nothing
            ' Pending key and translation of the Text element being read; both carry across Read
            ' calls until its end tag.
            Dim keyID As String = Nothing
            Dim keyTranslation As String = Nothing
            With reader
                While .Read()
                    Select Case .NodeType
                        Case XmlNodeType.Element
                            Select Case .Name
                                Case "Text"
                                    If .MoveToAttribute("TextID") Then
                                        keyID = .ReadContentAsString()
                                    Else
                                        Console.WriteLine("TextID not found")
                                    End If
                                Case "DefaultTranslation"
                                    ' An empty element has no text node: reading on would
                                    ' pass the Text end tag.
                                    If .IsEmptyElement Then Exit Select
                                    ' Steps from the element start onto its text node, which
                                    ' ReadContentAsString then consumes.
                                    .Read()
                                    ' Since english is loaded first, we won't overwrite it with later default translations
                                    If keyTranslation Is Nothing Then
                                        keyTranslation = .ReadContentAsString()
                                    End If
                                Case "Translation"
                                    If .MoveToAttribute("LanguageID") Then
                                        ' Only the translation for this language's own ID is
                                        ' taken; translations for other languages are passed over.
                                        If ID = .ReadContentAsString() Then
                                            .Read()
                                            keyTranslation = .ReadContentAsString()
                                        End If
                                    Else
                                        Console.WriteLine("LanguageID attribute not found")
                                    End If
                            End Select
                        Case XmlNodeType.EndElement
                            Select Case .Name
                                Case "Text"
                                    ' A missing or empty translation stores nothing, so the
                                    ' indexer returns Nothing and Languages.Item can fall back to
                                    ' English.
                                    If Not String.IsNullOrEmpty(keyTranslation) Then
                                        ' Assigning by key means a repeated TextID replaces the
                                        ' earlier entry instead of throwing.
                                        _dictionary(keyID) = keyTranslation
                                    End If
                                    ' Resetting is required, or the next Text element's
                                    ' DefaultTranslation would be blocked by this element's text.
                                    keyID = Nothing
                                    keyTranslation = Nothing
                            End Select
                    End Select

                End While
            End With
        End Using

    End Sub


    Default Public ReadOnly Property Item(ByVal itemID As String) As String
        Get
            ' A Nothing or empty ID would make the dictionary throw, so it is checked first;
            ' unknown IDs also return Nothing rather than throwing.
            If Not String.IsNullOrEmpty(itemID) AndAlso _dictionary.ContainsKey(itemID) Then
                Return _dictionary(itemID)
            Else
                Return Nothing
            End If

        End Get
    End Property

    ''' <summary>
    ''' String conversions show the display name, for example "German", rather than the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name

    End Function

End Class
