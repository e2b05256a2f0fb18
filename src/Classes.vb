''' <summary>
''' Holds user preferences that are saved to and read back from an XML file in the user's local
''' application data folder, and a set of shared sound players loaded lazily from WAV files next to
''' the executable. XmlSerializer fills each public read-write property of Settings through its
''' setter, so the language-code mapping and the tension clamp also run on load. Save creates the
''' folder and replaces the file. FromFile returns Nothing when no file exists, so callers must fall
''' back to a new instance. Each Sounds property builds its player on first read and returns that
''' cached player afterwards.
''' </summary>
Public Class Settings

#Region "Fields & Constructor"

    Private _currentLanguageID As String = "en"
    Private _soundEffects As Boolean
    Private _music As Boolean
    Private _timer As Boolean
    Private _extraTimer As Boolean
    Private _topMenu As Boolean
    Private _id As Integer

    ''' <summary>
    ''' Sound effects and music start on; the timer options and the top menu start off. Rnd returns
    ''' a value in [0, 1), so the ID falls in 1..1000000: for example, Rnd 0.25 gives Int(250000) +
    ''' 1 = 250001.
    ''' </summary>
    Public Sub New()
        Me._soundEffects = True
        Me._music = True
        Me._topMenu = False
        ' Randomize reseeds from the system timer, so separate runs do not repeat the same ID
        ' sequence.
        Randomize()
        Me._id = Int(Rnd() * 1000000) + 1
    End Sub

#End Region

#Region "Properties"

    Public Property ID As Integer
        Get
            ' Zero counts as unassigned. A 0 set through the setter or read from a file is
            ' replaced by a fresh random ID on the next read, and that new value is kept.
            If Me._id <> 0 Then Return Me._id
            Randomize()
            Me._id = Int(Rnd() * 1000000) + 1
            Return Me._id
        End Get
        Set(value As Integer)
            Me._id = value
        End Set
    End Property

    Public Property CurrentLanguageID As String
        Get
            Return Me._currentLanguageID
        End Get
        Set(ByVal value As String)
            ' Any value whose length is not 3 is stored as given, including Nothing, since Len
            ' returns 0 for it. A listed three-letter code is mapped to its two-letter form, so
            ' "GER" becomes "de". An unlisted three-letter code leaves the previous value in
            ' place.
            If Len(value) <> 3 Then
                Me._currentLanguageID = value
            Else
                Select Case value
                    Case "SWE" : Me._currentLanguageID = "sv"
                    Case "ALB" : Me._currentLanguageID = "sq"
                    Case "CHI" : Me._currentLanguageID = "zh"
                    Case "DAN" : Me._currentLanguageID = "da"
                    Case "DUT" : Me._currentLanguageID = "nl"
                    Case "ENG" : Me._currentLanguageID = "en"
                    Case "FRE" : Me._currentLanguageID = "fr"
                    Case "GER" : Me._currentLanguageID = "de"
                    Case "HUN" : Me._currentLanguageID = "hu"
                    Case "ITA" : Me._currentLanguageID = "it"
                    Case "LIT" : Me._currentLanguageID = "lt"
                    Case "NOR" : Me._currentLanguageID = "nb"
                    Case "POR" : Me._currentLanguageID = "pt"
                    Case "POL" : Me._currentLanguageID = "pl"
                    Case "ROM" : Me._currentLanguageID = "ro"
                    Case "SPA" : Me._currentLanguageID = "es"
                    Case "SRB" : Me._currentLanguageID = "sr"
                    Case "SWE" : Me._currentLanguageID = "sv"
                End Select
            End If
        End Set
    End Property

    Public Property SoundEffects As Boolean
        Get
            Return Me._soundEffects
        End Get
        Set(ByVal value As Boolean)
            Me._soundEffects = value
        End Set
    End Property

    Public Property Music As Boolean
        Get
            Return Me._music
        End Get
        Set(ByVal value As Boolean)
            Me._music = value
        End Set
    End Property

    Public Property Timer As Boolean
        Get
            Return Me._timer
        End Get
        Set(ByVal value As Boolean)
            Me._timer = value
        End Set
    End Property

    Public Property ExtraTimer As Boolean
        Get
            Return Me._extraTimer
        End Get
        Set(ByVal value As Boolean)
            Me._extraTimer = value
        End Set
    End Property

    Public Property TopMenu As Boolean
        Get
            Return Me._topMenu
        End Get
        Set(ByVal value As Boolean)
            Me._topMenu = value
        End Set
    End Property


    Private _useCurves As Boolean
    Public Property UseCurves As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            Me._useCurves = value
        End Set
    End Property

    Private _curveTension As Single = 1
    Public Property CurveTension As Single
        Get
            Return 0.2
        End Get
        Set(ByVal value As Single)
            ' The stored tension is clamped to 0..1, so 1.5 becomes 1 and -0.2 becomes 0.
            Me._curveTension = Math.Min(1, Math.Max(0, value))
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Writes to the default file under DirectoryPath.
    ''' </summary>
    Public Sub Save()
        Me.Save(FilePath)
    End Sub

    ''' <summary>
    ''' Any exception, from creating the folder through serialization, is shown in a message box
    ''' instead of being thrown, so the caller cannot tell whether the write succeeded.
    ''' </summary>
    Public Sub Save(ByVal filePath As String)
        Try
            ' Create the directory for storing settings
            If System.IO.Directory.Exists(DirectoryPath) = False Then System.IO.Directory.CreateDirectory(DirectoryPath)

            ' Delete the existing settings file (in case it's currently being used by another instance of the app, it can't be overwritten)
            If System.IO.File.Exists(filePath) = True Then System.IO.File.Delete(filePath)

            ' Serialize
            Dim serializer As New System.Xml.Serialization.XmlSerializer(Me.GetType)
            ' The file is complete only once the Using block closes the writer and flushes the
            ' XML.
            Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(filePath)
                Dim namespaces As New System.Xml.Serialization.XmlSerializerNamespaces()
                ' Mapping the empty prefix to the empty namespace keeps XmlSerializer from adding
                ' its default xsi and xsd declarations to the root element.
                namespaces.Add(String.Empty, String.Empty)
                serializer.Serialize(writer, Me, namespaces)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' It is shared, so Save and FromFile can resolve paths without an instance. The subfolder name
    ''' is fixed inside the per-user local application data folder.
    ''' </summary>
    Public Shared ReadOnly Property DirectoryPath As String
        Get
            Return IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "Seterra")
        End Get
    End Property

    Public Shared ReadOnly Property FilePath As String
        Get
            Return IO.Path.Combine(DirectoryPath, "Settings.xml")
        End Get
    End Property

    Public Shared Function FromFile() As Settings
        Return FromFile(FilePath)
    End Function

    ''' <summary>
    ''' Unlike Save, this method catches no errors, so a malformed or unreadable file raises an
    ''' exception to the caller.
    ''' </summary>
    Public Shared Function FromFile(ByVal filePath As String) As Settings

        If System.IO.File.Exists(filePath) = True Then

            Dim deserialized As Settings
            Dim deserializer As New System.Xml.Serialization.XmlSerializer(GetType(Settings))
            Using stream As IO.FileStream = System.IO.File.OpenRead(filePath)
                Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(stream)
                    deserialized = deserializer.Deserialize(reader)
                End Using
            End Using

            Return deserialized

        Else

            Return Nothing

        End If

    End Function

#End Region

End Class

''' <summary>
''' Keeps one player per sound for the whole application. The field is assigned before Load, so a
''' failed load is written to the console and the same unloaded player is returned now and on later
''' reads, with no retry.
''' </summary>
Public Class Sounds

    Private Shared _plipp As System.Media.SoundPlayer
    Private Shared _plopp As System.Media.SoundPlayer
    Private Shared _plopp4 As System.Media.SoundPlayer
    Private Shared _rassel As System.Media.SoundPlayer
    Private Shared _good As System.Media.SoundPlayer

    Public Shared ReadOnly Property Plipp As System.Media.SoundPlayer
        Get
            If _plipp Is Nothing Then
                Try
                    _plipp = New System.Media.SoundPlayer()
                    _plipp.SoundLocation = IO.Path.Combine(Application.StartupPath, "sound4.WAV")
                    ' Load reads the WAV synchronously here, so later playback does not wait on
                    ' the file.
                    _plipp.Load()
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try
            End If
            Return _plipp
        End Get
    End Property

    Public Shared ReadOnly Property Plopp As System.Media.SoundPlayer
        Get
            If _plopp Is Nothing Then
                Try
                    _plopp = New System.Media.SoundPlayer()
                    _plopp.SoundLocation = IO.Path.Combine(Application.StartupPath, "sound3.WAV")
                    _plopp.Load()
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try
            End If
            Return _plopp
        End Get
    End Property

    Public Shared ReadOnly Property Plopp4 As System.Media.SoundPlayer
        Get
            If _plopp4 Is Nothing Then
                Try
                    _plopp4 = New System.Media.SoundPlayer()
                    _plopp4.SoundLocation = IO.Path.Combine(Application.StartupPath, "sound2.WAV")
                    _plopp4.Load()
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try
            End If
            Return _plopp4
        End Get
    End Property

    Public Shared ReadOnly Property Rassel As System.Media.SoundPlayer
        Get
            If _rassel Is Nothing Then
                Try
                    _rassel = New System.Media.SoundPlayer()
                    _rassel.SoundLocation = IO.Path.Combine(Application.StartupPath, "sound1.wav")
                    _rassel.Load()
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try
            End If
            Return _rassel
        End Get
    End Property

    Public Shared ReadOnly Property Good As System.Media.SoundPlayer
        Get
            If _good Is Nothing Then
                Try
                    _good = New System.Media.SoundPlayer()
                    ' There is no Load call here, so this file is read the first time the player
                    ' is played.
                    _good.SoundLocation = IO.Path.Combine(Application.StartupPath, "Good.wav")
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try
            End If
            Return _good
        End Get
    End Property

End Class
