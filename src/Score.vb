Imports System.IO
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Text
Imports System.Globalization

Public Class Score
	Implements IComparable(Of Score)

	Private Const Separator As String = "|"
	Private _exerciseID As String
	Private _playerName As String
	Private _value As Int32
	Private _time As TimeSpan
	Private _date As Date
	Public Shared ReadOnly ElementName As String = "Score"

	' these constitute the cryptographic key
	Private Shared ReadOnly IV As Byte() = New Byte(7) {1, 2, 3, 4, 5, 6, 7, 8}
	Private Shared Key As Byte() = New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}

	Public Sub New()
	End Sub

	Public Event ValueChanged As EventHandler
	Public Event TimeChanged As EventHandler

	Public Property ExerciseID() As String
		Get
			Return _exerciseID
		End Get
		Set(ByVal newValue As String)
			_exerciseID = newValue
		End Set
	End Property

	Public Property PlayerName() As String
		Get
			Return _playerName
		End Get
		Set(ByVal newValue As String)
			_playerName = newValue
		End Set
	End Property

	Public Property Value() As Int32
		Get
			Return _value
		End Get
		Set(ByVal newValue As Int32)
			If newValue > 100 Then
				newValue = 100
			End If
			If newValue < 0 Then
				newValue = 0
			End If
			If _value <> newValue Then
				_value = newValue
				RaiseEvent ValueChanged(Me, EventArgs.Empty)
			End If
		End Set
	End Property

	Public Property Time() As TimeSpan
		Get
			Return _time
		End Get
		Set(ByVal newValue As TimeSpan)
			If _time <> newValue Then
				_time = newValue
				RaiseEvent TimeChanged(Me, EventArgs.Empty)
			End If
		End Set
	End Property

	Public Property [Date]() As Date
		Get
			Return _date
		End Get
		Set(ByVal newValue As Date)
			_date = newValue
		End Set
	End Property

	Public Function GetCode() As String
		Dim st As New Text.StringBuilder
		st.Append(ExerciseID)
		st.Append(Separator)
		st.Append(PlayerName)
		st.Append(Separator)
		st.Append(Value.ToString("N0"))
		st.Append(Separator)
		st.Append(CInt(Time.TotalSeconds).ToString("N0"))
		st.Append(Separator)
		st.Append([Date].Year.ToString)
		st.Append(Separator)
		st.Append([Date].Month.ToString)
		st.Append(Separator)
		st.Append([Date].Day.ToString)
		st.Append(Separator)
		st.Append([Date].Hour.ToString)
		st.Append(Separator)
		st.Append([Date].Minute.ToString)

		Return st.ToString
	End Function

	Public Function GetEncryptedCode() As String
		Dim tdsProvider As New TripleDESCryptoServiceProvider

		Try
			' first we create the variable MemoryStream which will hold our result.
			Using ms As New MemoryStream()
				' For our encryption process, in our case TripleDES, we use a CryptoStream,
				' which will encrypt our data based on a key and initialization vector.
				Dim utf8Encoding As New UTF8Encoding
				Using cs As New CryptoStream(ms, tdsProvider.CreateEncryptor(Key, IV), CryptoStreamMode.Write)
					' Once the cryptostream was created, we write the data in it, and we know it will encrypt it.
					Dim toEncrypt As Byte() = utf8Encoding.GetBytes(Me.GetCode)
					cs.Write(toEncrypt, 0, toEncrypt.Length)
				End Using

				' We have everything encrypted and written on the MemoryStream we use the ToArray() method
				' to obtain all the bytes, then the toBase64String to return a string from the
				' Base 64 conversion
				Dim encrypted As Byte() = ms.ToArray
				Return System.Convert.ToBase64String(encrypted)
			End Using
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		Finally
			' Clear the TripleDES class
			tdsProvider.Clear()
		End Try
		Return Nothing
	End Function

	Public Function ToXml() As String
		Using st As New StringWriter
			Using xmlW As New XmlTextWriter(st)
				Save(xmlW)
			End Using
			Return st.ToString
		End Using
	End Function

	Public Sub Save(ByRef xmlW As XmlTextWriter)
		xmlW.WriteStartElement(ElementName)
		xmlW.WriteAttributeString("ExerciseID", ExerciseID)
		xmlW.WriteAttributeString("Name", PlayerName)
		xmlW.WriteAttributeString("Score", Value.ToString("N0"))
		xmlW.WriteAttributeString("Time", CInt(Time.TotalSeconds).ToString("N0"))
		xmlW.WriteAttributeString("Date", [Date].ToString(My.Settings.USCulture))
		xmlW.WriteAttributeString("VerificationCode", GetEncryptedCode)
		xmlW.WriteEndElement()
	End Sub

	Public Shared Function FromXml(ByRef reader As XmlTextReader) As Score
		Dim newScore As New Score
		If reader.MoveToAttribute("ExerciseID") Then
			newScore.ExerciseID = reader.ReadContentAsString
		End If

		If reader.MoveToAttribute("Name") Then
			newScore.PlayerName = reader.ReadContentAsString
		End If

		If reader.MoveToAttribute("Score") Then
			Dim attributeValue As String = reader.ReadContentAsString
			Int32.TryParse(attributeValue, newScore.Value)
		End If

		If reader.MoveToAttribute("Time") Then
			Dim attributeValue As String = reader.ReadContentAsString
			Dim seconds As Double
			If Double.TryParse(attributeValue, seconds) Then
				newScore.Time = TimeSpan.FromSeconds(seconds)
			End If
		End If

		If reader.MoveToAttribute("Date") Then
			Dim attributeValue As String = reader.ReadContentAsString
			Date.TryParse(attributeValue, My.Settings.USCulture, DateTimeStyles.None, newScore.Date)
		End If

		Return newScore
	End Function

	Public Function CompareTo(ByVal other As Score) As Int32 Implements IComparable(Of Score).CompareTo
		If other Is Nothing Then
			Return 1
		End If
		If Value = other.Value Then
			' if same value, consider score time
			If Time = other.Time Then
				' if same time decide difference by date
				Return [Date].CompareTo(other.Date)
			Else
				Dim comp As Int32 = Time.CompareTo(other.Time)
				' decide equality by time
				If comp = 0 Then
					Return 0
				ElseIf comp < 0 Then
					' shorter time is better
					Return 1
				Else
					Return -1
				End If
			End If
		Else
			Return Value.CompareTo(other.Value)
		End If
	End Function

	Public Shared Operator >(ByVal score1 As Score, ByVal score2 As Score) As Boolean
		Return score1.CompareTo(score2) > 0
	End Operator
	Public Shared Operator <(ByVal score1 As Score, ByVal score2 As Score) As Boolean
		Return score1.CompareTo(score2) < 0
	End Operator

End Class
