' Holds three optional strings, nameDesProdukts, herstellerDesProdukts and version, and serializes
' them as XML elements through a lazily created shared XmlSerializer. One ShouldSerialize method
' per property decides whether its element is written. Serialize and the string and stream
' Deserialize overloads do the conversion, while SaveToFile and LoadFromFile move the same text
' through a file. The Boolean overloads wrap those by catching any exception and returning it
' through a ByRef argument.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Herstellerinformation", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSHerstellerinformation
	
	Private mnameDesProdukts As String
	
	Private mherstellerDesProdukts As String
	
	Private mversion As String
	
	Public Property nameDesProdukts() As String
		Get
			Return Me.mnameDesProdukts
		End Get
		Set
			Me.mnameDesProdukts = value
		End Set
	End Property
	
	Public Property herstellerDesProdukts() As String
		Get
			Return Me.mherstellerDesProdukts
		End Get
		Set
			Me.mherstellerDesProdukts = value
		End Set
	End Property
	
	Public Property version() As String
		Get
			Return Me.mversion
		End Get
		Set
			Me.mversion = value
		End Set
	End Property
	
	''' <summary>
	''' The field is filled on the first call and then shared by all instances, so repeated
	''' serialization does not rebuild the mapping for this type.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml() As XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				Dim sf As XmlSerializerFactory = New XmlSerializerFactory()
				_serializerXml = sf.CreateSerializer(GetType(TypeGDSHerstellerinformation))
			End If
			Return _serializerXml
		End Get
	End Property
	
	Private Shared _serializerXml As XmlSerializer
	
	''' <summary>
	''' XmlSerializer looks for methods named ShouldSerialize plus a property name and skips that
	''' property's element when they return False.
	''' </summary>
	Public Overridable Function ShouldSerializenameDesProdukts() As Boolean
		Return Not ((String.IsNullOrEmpty(Me.nameDesProdukts)) = True)
	End Function
	
	Public Overridable Function ShouldSerializeherstellerDesProdukts() As Boolean
		Return Not ((String.IsNullOrEmpty(Me.herstellerDesProdukts)) = True)
	End Function
	
	''' <summary>
	''' Example: with nameDesProdukts = "A", herstellerDesProdukts = Nothing and version = "", only
	''' the nameDesProdukts element is written, because IsNullOrEmpty is True for both Nothing and
	''' the empty string.
	''' </summary>
	Public Overridable Function ShouldSerializeversion() As Boolean
		Return Not ((String.IsNullOrEmpty(Me.version)) = True)
	End Function
	
	''' <summary>
	''' Output is indented by two spaces per level with each attribute on its own line. The text
	''' comes back through a StreamReader over the same MemoryStream, which also consumes a
	''' byte-order mark if the writer emitted one.
	''' </summary>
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
	
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSHerstellerinformation, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = TypeGDSHerstellerinformation.Deserialize(input)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	''' <summary>
	''' Works like the three-argument form but discards the exception, so only the Boolean tells the
	''' caller whether obj was filled.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSHerstellerinformation) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function
	
	Public Shared Function Deserialize(ByVal input As String) As TypeGDSHerstellerinformation
		Dim sr As StringReader = Nothing
		Try 
			sr = New StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSHerstellerinformation)
		Finally 
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSHerstellerinformation
		Return CType(SerializerXml.Deserialize(s),TypeGDSHerstellerinformation)
	End Function
	
	''' <summary>
	''' Returns False instead of throwing when serializing, creating or writing the file fails, and
	''' hands the caught exception back through the ByRef argument.
	''' </summary>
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
	
	''' <summary>
	''' On failure obj stays Nothing, because it is cleared before the call and assigned only when
	''' LoadFromFile returns.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSHerstellerinformation, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = TypeGDSHerstellerinformation.LoadFromFile(fileName)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSHerstellerinformation) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSHerstellerinformation
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try 
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim xml As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return TypeGDSHerstellerinformation.Deserialize(xml)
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
