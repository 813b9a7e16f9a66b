' Holds a root object with one child, verfahrensdaten, and converts it to and from XML text and
' files through one XmlSerializer that is created on first use and kept in a shared field. Saving
' calls Serialize to get a string and then writes it with FileInfo.CreateText. Loading reads the
' file text and passes it to the string Deserialize overload, which parses it through an
' XmlReader. Each throwing method has Boolean wrappers that clear their ByRef outputs first, catch
' any exception and return False, so callers can choose either style.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' XmlTypeAttribute sets the schema type name and namespace used for this class as an XML type, and
''' the property names below become the child element names.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Grunddaten", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSGrunddaten
	
	Private mverfahrensdaten As TypeGDSGrunddatenVerfahrensdaten
	
	Public Property verfahrensdaten() As TypeGDSGrunddatenVerfahrensdaten
		Get
			Return Me.mverfahrensdaten
		End Get
		Set
			Me.mverfahrensdaten = value
		End Set
	End Property
	
	''' <summary>
	''' Created on first access and then reused by every instance and static method of this class;
	''' nothing resets the field afterwards.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml() As XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				Dim sf As XmlSerializerFactory = New XmlSerializerFactory()
				_serializerXml = sf.CreateSerializer(GetType(TypeGDSGrunddaten))
			End If
			Return _serializerXml
		End Get
	End Property
	
	Private Shared _serializerXml As XmlSerializer
	
	''' <summary>
	''' XmlSerializer finds this method by its name and calls it before writing verfahrensdaten.
	''' Object.Equals with Nothing is True only for a null reference, so a missing child produces no
	''' element at all.
	''' </summary>
	Public Overridable Function ShouldSerializeverfahrensdaten() As Boolean
		Return Not ((Object.Equals(Me.mverfahrensdaten, Nothing)) = True)
	End Function
	
	Public Overridable Function Serialize() As String
		Dim sr As StreamReader = Nothing
		Dim ms As MemoryStream = Nothing
		Try 
			ms = New System.IO.MemoryStream()
			Dim writerSettings As XmlWriterSettings = New XmlWriterSettings()
			writerSettings.Indent = true
			writerSettings.IndentChars = "  "
			writerSettings.NewLineOnAttributes = true
			Dim writer As XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
			SerializerXml.Serialize(writer, Me)
			' The writer left the stream positioned at its end; without rewinding, ReadToEnd would
			' return an empty string.
			ms.Seek(0, SeekOrigin.Begin)
			sr = New StreamReader(ms)
			Return sr.ReadToEnd()
		Finally 
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
			If (Not (ms) Is Nothing) Then
				ms.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Both outputs are cleared before the attempt, so on failure obj is Nothing and exception
	''' holds what was thrown, for example ArgumentNullException when input is Nothing.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSGrunddaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = TypeGDSGrunddaten.Deserialize(input)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSGrunddaten) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function
	
	Public Shared Function Deserialize(ByVal input As String) As TypeGDSGrunddaten
		Dim sr As StringReader = Nothing
		Try 
			sr = New StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSGrunddaten)
		Finally 
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSGrunddaten
		Return CType(SerializerXml.Deserialize(s),TypeGDSGrunddaten)
	End Function
	
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try 
			SaveToFile(fileName)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	''' <summary>
	''' Serialization runs before the file is opened, so a serializer error leaves an existing file
	''' untouched. CreateText then replaces any earlier content, and WriteLine adds one line break
	''' after the XML.
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim sw As StreamWriter = Nothing
		Try 
			Dim xml As String = Serialize()
			Dim info As FileInfo = New FileInfo(fileName)
			sw = info.CreateText
			sw.WriteLine(xml)
			sw.Close
		Finally 
			If (Not (sw) Is Nothing) Then
				sw.Dispose
			End If
		End Try
	End Sub
	
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSGrunddaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = TypeGDSGrunddaten.LoadFromFile(fileName)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSGrunddaten) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSGrunddaten
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try 
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim xml As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return TypeGDSGrunddaten.Deserialize(xml)
		Finally 
			If (Not (file) Is Nothing) Then
				file.Dispose
			End If
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
End Class
