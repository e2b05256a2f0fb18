Namespace My

	<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
	 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
	 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
	Partial Friend NotInheritable Class MySettings
		Inherits Global.System.Configuration.ApplicationSettingsBase

		''' <summary>
		''' Wrapping the instance with Synchronized makes access to its settings values thread-safe.
		''' This single shared instance is what Default returns.
		''' </summary>
		Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
		Private Shared addedHandler As Boolean

		Private Shared addedHandlerLockObject As New Object

		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
		Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
			If My.Application.SaveMySettingsOnExit Then
				My.Settings.Save()
			End If
		End Sub
#End If
#End Region

		Public Shared ReadOnly Property [Default]() As MySettings
			Get

#If _MyType = "WindowsForms" Then
					   ' This is double-checked locking. Only the first read of Default attaches
					   ' the Shutdown handler, so AutoSaveSettings is registered once, even when
					   ' several threads read Default at the same time.
					   If Not addedHandler Then
							SyncLock addedHandlerLockObject
								If Not addedHandler Then
									AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
									addedHandler = True
								End If
							End SyncLock
						End If
#End If
				Return defaultInstance
			End Get
		End Property

		Private _worldParts As List(Of WorldPart)
		Private _exercises As Exercises
		Private _customSettings As Settings

		''' <summary>
		''' Both paths are recomputed on each call, relative to the directory the executable started
		''' from.
		''' </summary>
		Public ReadOnly Property FilesPath() As String
			Get
				Return IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Files")
			End Get
		End Property
		Public ReadOnly Property FlagsPath() As String
			Get
				Return IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Flags")
			End Get
		End Property


		Public ReadOnly Property USCulture() As Globalization.CultureInfo
			Get
				' GetCultureInfo returns a cached, read-only culture, so repeated reads do not
				' build new objects.
				Return Globalization.CultureInfo.GetCultureInfo("en-us")
			End Get
		End Property

		Public ReadOnly Property WorldParts() As List(Of WorldPart)
			Get
				' The list is built on the first read and the same instance is returned
				' afterwards, so changes made by callers persist. The "*" entry stands for the
				' whole world, next to the six regional entries.
				If _worldParts Is Nothing Then
					_worldParts = New List(Of WorldPart)
					Dim worldPart As WorldPart
					worldPart = New WorldPart
					worldPart.ID = "EUR"
					worldPart.Name = "Europa" ' Europe
					_worldParts.Add(worldPart)
					worldPart = New WorldPart
					worldPart.ID = "NOR"
					worldPart.Name = "North America"
					_worldParts.Add(worldPart)
					worldPart = New WorldPart
					worldPart.ID = "SYD"
					worldPart.Name = "South America"
					_worldParts.Add(worldPart)
					worldPart = New WorldPart
					worldPart.ID = "AFR"
					worldPart.Name = "Africa"
					_worldParts.Add(worldPart)
					worldPart = New WorldPart
					worldPart.ID = "ASI"
					worldPart.Name = "Asia"
					_worldParts.Add(worldPart)
					worldPart = New WorldPart
					worldPart.ID = "AUS"
					worldPart.Name = "Australasia"
					_worldParts.Add(worldPart)
					worldPart = New WorldPart
					worldPart.ID = "*"
					worldPart.Name = "The World"
					_worldParts.Add(worldPart)
				End If
				Return _worldParts
			End Get
		End Property

		Public ReadOnly Property Exercises() As Exercises
			Get
				If _exercises Is Nothing Then
					_exercises = New Exercises
				End If
				Return _exercises
			End Get
		End Property

		Public ReadOnly Property CustomSettings() As Settings
			Get
				' The settings are resolved in this order. First comes the settings file. If there
				' is none, new settings are created, take a language from the command line and are
				' saved. Next, a legacy registry value is migrated. Last, the command line
				' overrides again. Any exception is written to the console and swallowed.
				If _customSettings Is Nothing Then
					Try
						_customSettings = Seterra.Settings.FromFile()
						If _customSettings Is Nothing Then
							_customSettings = New Seterra.Settings
							' check command line for lang
							Dim commandLine As String
							For Each commandLine In Environment.GetCommandLineArgs
								' An argument starting with "lang" or "/lang" gives its last two
								' characters as the language ID. For example, "/lang=de" sets
								' "de".
								If Left(commandLine, 4) = "lang" Or Left(commandLine, 5) = "/lang" Then
									_customSettings.CurrentLanguageID = Right(commandLine, 2)
								End If
							Next
							_customSettings.Save()
						End If
						' remove old registry entry
						Dim regKey As Microsoft.Win32.RegistryKey
						Using softwareKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software")
							' The subkey is opened writable so its value can be deleted. It stays
							' open after softwareKey is disposed and is closed further down.
							regKey = softwareKey.OpenSubKey("Seterra", True)
						End Using
						If regKey IsNot Nothing Then
							Dim languageCode As String
							languageCode = CStr(regKey.GetValue("Language", "-"))
							' The "-" default means the value is absent. A value that is present
							' is copied, deleted and saved, so the migration happens only once.
							If languageCode <> "-" Then
								_customSettings.CurrentLanguageID = languageCode
								regKey.DeleteValue("Language")
								_customSettings.Save()
							End If
							regKey.Close()
						End If
						' This runs after the registry migration, so a command-line language wins
						' for this run. It is not saved here, so it changes only the in-memory
						' settings.
						For Each commandLine As String In Environment.GetCommandLineArgs
							If Left(commandLine, 4) = "lang" Or Left(commandLine, 5) = "/lang" Then
								_customSettings.CurrentLanguageID = Right(commandLine, 2)
							End If
						Next
					Catch ex As Exception
						Console.WriteLine(ex.ToString)

					End Try

					' This is the fallback when loading threw before anything was assigned.
					If _customSettings Is Nothing Then
						_customSettings = New Seterra.Settings
					End If
				End If
				Return _customSettings
			End Get
		End Property

		Public Const VERSIONMAJOR As String = "4.02"
		Public Const VERSIONMINOR As String = "29"
		''' <summary>
		''' MapViewer's constructor uses these bounds for its visible latitude range.
		''' </summary>
		Public Const MAX_LATITUDE As Int32 = 90
		Public Const MIN_LATITUDE As Int32 = -90

	End Class
End Namespace

Namespace My
	<Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
	 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
	Friend Module MySettingsProperty

		<Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
		Friend ReadOnly Property Settings() As Global.Seterra.My.MySettings
			Get
				' Going through Default also triggers the one-time registration of the auto-save
				' handler.
				Return Global.Seterra.My.MySettings.Default
			End Get
		End Property
	End Module
End Namespace
