Imports System.IO
Imports System.Xml

''' <summary>
''' Scores live in one XML file under the user's local application data. The readers stream through
''' it, while AddScore rewrites the whole file. ScoreAdded is shared, so subscribers hear about
''' every score added.
''' </summary>
Public Class Scores
	Public Shared Event ScoreAdded(ByVal score As Score)

	Public Shared ReadOnly Property DirectoryPath() As String
		Get
			Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Seterra")
		End Get
	End Property

	Public Shared ReadOnly Property FilePath() As String
		Get
			Return IO.Path.Combine(DirectoryPath, "Scores.xml")
		End Get
	End Property

	''' <summary>
	''' When the file is missing, the result is an empty list. When an ExerciseID attribute matches,
	''' Score.FromXml reads the rest of the score while the reader is positioned on that attribute.
	''' </summary>
	Public Shared Function GetScores(ByVal exerciseID As String) As List(Of Score)
		Dim result As New List(Of Score)
		Dim scoresPath As String = Scores.FilePath
		If IO.File.Exists(scoresPath) Then
			Dim reader As New XmlTextReader(scoresPath)
			' With no resolver, external DTDs and entities referenced by the file are not fetched.
			reader.XmlResolver = Nothing
			While reader.Read()
				Select Case reader.NodeType
					Case XmlNodeType.Element
						Select Case reader.Name
							Case Score.ElementName
								If reader.MoveToAttribute("ExerciseID") Then
									Dim tExerciseID As String = reader.ReadContentAsString
									If tExerciseID = exerciseID Then
										' read score
										Dim foundScore As Score = Score.FromXml(reader)
										result.Add(foundScore)
									End If
								End If
						End Select
				End Select
			End While
			reader.Close()
		End If
		Return result
	End Function

	Public Shared Function GetHighScores() As Dictionary(Of String, Score)
		Dim result As New Dictionary(Of String, Score)
		Dim scoresPath As String = Scores.FilePath
		If IO.File.Exists(scoresPath) Then
			Dim reader As New XmlTextReader(scoresPath)
			reader.XmlResolver = Nothing
			While reader.Read()
				Select Case reader.NodeType
					Case XmlNodeType.Element
						Select Case reader.Name
							Case Score.ElementName
								If reader.MoveToAttribute("ExerciseID") Then
									Dim tExerciseID As String = reader.ReadContentAsString
									' read score
									Dim foundScore As Score = Score.FromXml(reader)
									If result.ContainsKey(tExerciseID) Then
										' For each exercise, the greatest score by Score's >
										' operator is kept, and on a tie the first one stays. For
										' example, 70, then 90, then 80 leaves 90.
										If foundScore > result(tExerciseID) Then
											result(tExerciseID) = foundScore
										End If
									Else
										result.Add(tExerciseID, foundScore)
									End If
								End If
						End Select
				End Select
			End While
			reader.Close()
		End If
		Return result
	End Function

	Public Shared Sub AddScore(ByVal score As Score)
		Dim scoresPath As String = FilePath
		If File.Exists(scoresPath) Then

			' The existing content is copied node by node into memory, and the new score is
			' written just before the closing Scores tag. Building the text in memory lets the
			' file be overwritten only after the reader has released it.
			Using sw As New StringWriter
				Using xmlW As New XmlTextWriter(sw)
					xmlW.Formatting = Formatting.Indented
					Using xmlR As New Xml.XmlTextReader(scoresPath)
						xmlR.XmlResolver = Nothing
						While xmlR.Read = True
							Select Case xmlR.NodeType
								Case XmlNodeType.Element
									Select Case xmlR.Name
										Case "Scores"
											' The root start tag is written by hand rather than
											' copied, so the closing tag can be written later,
											' after the new score is inserted.
											xmlW.WriteStartElement("Scores")
											xmlR.Read()
										Case Else
											xmlW.WriteNode(xmlR, True)
									End Select
								Case XmlNodeType.EndElement
									Select Case xmlR.Name
										Case "Scores"
											score.Save(xmlW)
											xmlW.WriteEndElement()
										Case Else
											xmlW.WriteNode(xmlR, True)
									End Select
								Case Else
									xmlW.WriteNode(xmlR, True)
							End Select
						End While
					End Using
				End Using
				' This runs after the reader's Using block has closed the file, so it can be
				' replaced.
				IO.File.WriteAllText(scoresPath, sw.ToString)
			End Using
		Else
			' This is the first score. The folder is created if it is missing, and a new document
			' is written that holds only this score.
			Dim directoryName As String = DirectoryPath
			If Not Directory.Exists(directoryName) Then
				Directory.CreateDirectory(directoryName)
			End If
			Using xmlW As New XmlTextWriter(scoresPath, System.Text.Encoding.UTF8)
				xmlW.Formatting = Formatting.Indented

				xmlW.WriteStartDocument()
				xmlW.WriteStartElement("Scores")
				score.Save(xmlW)
				xmlW.WriteEndElement()
				xmlW.WriteEndDocument()
			End Using
		End If
		' The event is raised after either branch has finished writing.
		RaiseEvent ScoreAdded(score)
	End Sub

End Class
