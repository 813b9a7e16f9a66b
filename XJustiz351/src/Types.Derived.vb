' Binds two anonymous XJustiz schema types to XML, letting each write itself as indented XML text
' or to a file and be rebuilt from a string, stream or file. In both classes a shared
' XmlSerializer, created on first use, drives Serialize and every Deserialize overload, and the
' file methods only wrap those string methods with file access. Each operation comes in a throwing
' form and a Boolean form that catches the exception and returns it through a ByRef parameter. The
' first class carries one of two alternative Aktenzeichen forms in a single Object property, and
' the second carries two repeatable element lists.
Option Explicit On
Option Strict On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Datenstruktur eines vordefinierten komplexen Typs XML-Schemas mit dem Namen GDS_AktenzeichenAuswahl_aktenzeichen.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSAktenzeichenAuswahl_aktenzeichen

    ''' <summary>
    ''' Becomes True on every assignment to Item, even when the assigned value is Nothing.
    ''' </summary>
    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' Single slot for the choice, so it holds either the free-text String or the structured
    ''' Aktenzeichen, never both.
    ''' </summary>
    Private mitem As Object

    ''' <summary>
    ''' Shared by all instances of this class and created once, on first access through
    ''' SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' The runtime type of Item decides which of the two elements is written: a String becomes
    ''' aktenzeichen.freitext and a TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert
    ''' becomes aktenzeichen.strukturiert. On reading, the element name decides which type is
    ''' created. Each type appears once, so the mapping is unambiguous, and a value of any other
    ''' type cannot be serialized.
    ''' </summary>
    <XmlElementAttribute("aktenzeichen.freitext", GetType(String)),
     XmlElementAttribute("aktenzeichen.strukturiert", GetType(TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert))>
    Public Property Item() As Object
        Get
            Return mitem
        End Get
        Set(ByVal value As Object)
            mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAktenzeichenAuswahl_aktenzeichen))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer finds this method through the ShouldSerialize naming pattern, so when mitem is
    ''' Nothing no choice element is written at all, rather than an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(mitem, Nothing)
    End Function

    ''' <summary>
    ''' Serializes this instance into a memory stream with two-space indentation and each attribute
    ''' on its own line, then rewinds the stream and reads it back as the returned string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            ' Writing leaves the position at the end of the stream, so without rewinding,
            ' ReadToEnd would find nothing to read.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            ' Runs on success and on error; disposing the reader also closes the memory stream, so
            ' the later stream Dispose has no further effect.
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
            If (stream IsNot Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' obj and exception are reset before the attempt, so after a False result obj is Nothing and
    ''' exception holds the cause, for example an ArgumentNullException from StringReader when input
    ''' is Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAktenzeichenAuswahl_aktenzeichen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAktenzeichenAuswahl_aktenzeichen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing core of the string overloads; malformed XML or an unexpected root element surfaces
    ''' as an InvalidOperationException from XmlSerializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSAktenzeichenAuswahl_aktenzeichen
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)), TypeGDSAktenzeichenAuswahl_aktenzeichen)
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses from the stream's current position and leaves the stream open, because the caller
    ''' owns it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSAktenzeichenAuswahl_aktenzeichen
        Return CType(SerializerXml.Deserialize(s), TypeGDSAktenzeichenAuswahl_aktenzeichen)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialize runs before the file is touched, so a serialization error leaves an existing file
    ''' unchanged; CreateText then creates or overwrites the file, and WriteLine adds a line break
    ''' after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim outputFile As FileInfo = New FileInfo(fileName)
            writer = outputFile.CreateText()
            writer.WriteLine(xmlString)
            ' Closing flushes the text on success; if an exception occurs earlier, the Finally
            ' block still disposes the writer.
            writer.Close()
        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same contract as the Boolean Deserialize: obj is Nothing and False is returned for a
    ''' missing, unreadable or unparseable file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAktenzeichenAuswahl_aktenzeichen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAktenzeichenAuswahl_aktenzeichen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' FileMode.Open throws FileNotFoundException for a missing file; the whole content is read and
    ''' the file closed before Deserialize(String) parses it, so no handle stays open during
    ''' parsing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSAktenzeichenAuswahl_aktenzeichen
        Dim inputStream As FileStream = Nothing
        Dim inputReader As StreamReader = Nothing
        Try
            inputStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            inputReader = New StreamReader(inputStream)
            Dim xmlString As String = inputReader.ReadToEnd()
            inputReader.Close()
            inputStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (inputStream IsNot Nothing) Then
                inputStream.Dispose()
            End If
            If (inputReader IsNot Nothing) Then
                inputReader.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Datenstruktur eines vordefinierten komplexen Typs XML-Schemas mit dem Namen GDS_TeilakteXjustizfachspezifischeDaten_Inhalt.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSTeilakteXjustizfachspezifischeDatenInhalt

    ''' <summary>
    ''' One teilakte child element is written per array entry; there is no ShouldSerialize method
    ''' here, and a Nothing array simply produces no teilakte elements.
    ''' </summary>
    Private mteilakte() As TypeGDSTeilakte

    ''' <summary>
    ''' dokument entries are written after all teilakte entries because XmlSerializer follows
    ''' property declaration order.
    ''' </summary>
    Private mdokument() As TypeGDSDokument

    Private Shared _serializerXml As XmlSerializer

    <XmlElementAttribute("teilakte")>
    Public Property teilakte() As TypeGDSTeilakte()
        Get
            Return mteilakte
        End Get
        Set(ByVal value As TypeGDSTeilakte())
            ' Stores the caller's array reference itself, so later changes to that array's entries
            ' are seen by this object and by its next serialization.
            mteilakte = value
        End Set
    End Property

    <XmlElementAttribute("dokument")>
    Public Property dokument() As TypeGDSDokument()
        Get
            Return mdokument
        End Get
        Set(ByVal value As TypeGDSDokument())
            mdokument = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' This class keeps its own shared serializer, separate from the one in the class
                ' above, because each serializer is created for a single type.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSTeilakteXjustizfachspezifischeDatenInhalt))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
            If (stream IsNot Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTeilakteXjustizfachspezifischeDatenInhalt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTeilakteXjustizfachspezifischeDatenInhalt) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSTeilakteXjustizfachspezifischeDatenInhalt
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)), TypeGDSTeilakteXjustizfachspezifischeDatenInhalt)
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSTeilakteXjustizfachspezifischeDatenInhalt
        Return CType(SerializerXml.Deserialize(s), TypeGDSTeilakteXjustizfachspezifischeDatenInhalt)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim outputFile As FileInfo = New FileInfo(fileName)
            writer = outputFile.CreateText()
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTeilakteXjustizfachspezifischeDatenInhalt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTeilakteXjustizfachspezifischeDatenInhalt) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSTeilakteXjustizfachspezifischeDatenInhalt
        Dim inputStream As FileStream = Nothing
        Dim inputReader As StreamReader = Nothing
        Try
            inputStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            inputReader = New StreamReader(inputStream)
            Dim xmlString As String = inputReader.ReadToEnd()
            inputReader.Close()
            inputStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (inputStream IsNot Nothing) Then
                inputStream.Dispose()
            End If
            If (inputReader IsNot Nothing) Then
                inputReader.Dispose()
            End If
        End Try
    End Function
End Class
