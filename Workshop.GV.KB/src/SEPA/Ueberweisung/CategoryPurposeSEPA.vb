Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace SEPA.Ueberweisung

	''' <summary>
	''' Holds one purpose code, Cd. When Cd is Nothing or empty, the element is written with no
	''' child.
	''' </summary>
	<Serializable()>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")>
	<System.Diagnostics.DebuggerStepThrough()>
	<System.ComponentModel.DesignerCategoryAttribute("code")>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
	Public Class CategoryPurposeSEPA

#Region "Properties"

		Private mcd As String

		''' <summary>
		''' Shared and created on first use; the null check is not locked.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

		Public Property Cd As String
			Get
				Return mcd
			End Get
			Set
					Me.mcd = value
			End Set
		End Property
#End Region

#Region "Serialize/Deserialize"

		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
					If sSerializer Is Nothing Then
						sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CategoryPurposeSEPA))
					End If

					Return sSerializer
			End Get
		End Property

		Public Overridable Function ShouldSerializeCd() As Boolean
			' "" and Nothing are both omitted, so an empty code reads back as Nothing.
			Return Not String.IsNullOrEmpty(Cd)
		End Function


		''' <summary>
		''' Serilizes current CategoryPurposeSEPA to a string
		''' </summary>
		''' <returns>XMl string</returns>
		Public Overridable Function Serialize() As String
			' Serializes into memory, then rewinds and reads the text back, including the XML
			' declaration.
			Dim stringReader As StreamReader = Nothing
			Dim memoryStream As MemoryStream = Nothing
			Try
				memoryStream = New MemoryStream()
				Dim xmlWriterSettings As New XmlWriterSettings()
				Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
				Serializer.Serialize(xmlWriter, Me)
				' Writing leaves the position at the end; without the rewind the result is "".
				memoryStream.Seek(0, SeekOrigin.Begin)
				stringReader = New StreamReader(memoryStream)
				Return stringReader.ReadToEnd()
			Finally
				If stringReader IsNot Nothing Then
					stringReader.Dispose()
				End If

				If memoryStream IsNot Nothing Then
					memoryStream.Dispose()
				End If
			End Try
		End Function


		''' <summary>
		''' Deserializes workflow markup into an CategoryPurposeSEPA object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output CategoryPurposeSEPA object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As CategoryPurposeSEPA, ByRef exception As Exception) As Boolean
			' Cleared first, so failure never leaves a stale obj.
			exception = Nothing
			obj = Nothing

			Try
					obj = Deserialize(input)
					Return True
			Catch ex As Exception
					exception = ex
					Return False
			End Try
		End Function

		''' <summary>
		''' Drops the exception; only the Boolean signals failure.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As CategoryPurposeSEPA) As Boolean
			Dim exception As Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function

		Public Shared Function Deserialize(ByVal input As String) As CategoryPurposeSEPA
			Dim stringReader As StringReader = Nothing
			Try
					stringReader = New StringReader(input)
					' Nothing input or invalid XML throws here, and nothing is caught.
					Return (CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CategoryPurposeSEPA))
			Finally
					If stringReader IsNot Nothing Then
						stringReader.Dispose()
					End If
			End Try
		End Function


		''' <summary>
		''' Reads from the current position of s; the caller disposes it.
		''' </summary>
		Public Shared Function Deserialize(ByVal s As Stream) As CategoryPurposeSEPA
			Return CType(Serializer.Deserialize(s), CategoryPurposeSEPA)
		End Function

		''' <summary>
		''' Serializes current CategoryPurposeSEPA object into file
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>True if can serialize and save into file; otherwise, false</returns>
		Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
			exception = Nothing

			Try
				SaveToFile(fileName)
				Return True
			Catch ex As Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overridable Sub SaveToFile(ByVal fileName As String)
			Dim streamWriter As StreamWriter = Nothing
			Try
					Dim xmlString As String = Serialize()
					Dim xmlFile As FileInfo = New FileInfo(fileName)
					' Creates the file or overwrites an existing one.
					streamWriter = xmlFile.CreateText()
					streamWriter.WriteLine(xmlString)
					streamWriter.Close()
			Finally
					If streamWriter IsNot Nothing Then
						streamWriter.Dispose()
					End If
			End Try
		End Sub

		''' <summary>
		''' Creates an object from a file. Returns true if you pass a valid file path.
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="obj">Output CategoryPurposeSEPA object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>True if can load the file; otherwise, false</returns>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CategoryPurposeSEPA, ByRef exception As Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = LoadFromFile(fileName)
				Return True
			Catch ex As Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CategoryPurposeSEPA) As Boolean
			Dim exception As Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function

		Public Shared Function LoadFromFile(ByVal fileName As String) As CategoryPurposeSEPA
			Dim file As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try
				' A missing file throws FileNotFoundException.
				file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(file)
				' Reads the whole file and closes it before deserializing.
				Dim xmlFileContent As String = sr.ReadToEnd()
				sr.Close()
				file.Close()

				Return Deserialize(xmlFileContent)
			Finally
				If file IsNot Nothing Then
					file.Dispose()
				End If

				If sr IsNot Nothing Then
					sr.Dispose()
				End If
			End Try
		End Function
#End Region

	End Class
End Namespace
