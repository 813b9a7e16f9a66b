' Two data classes model XJustiz GDS types, one for the producing software (product name, maker,
' version) and one for a process spanning several messages (process ID, message number, expected
' message count), and each converts itself to and from XML text or files. Every property is a
' plain string in a private field, and each ShouldSerialize function makes the XML serializer
' leave out an element whose value is Nothing or empty. Serialize is the single path to XML text:
' SaveToFile writes its result to disk. LoadFromFile reads a file's text and passes it to
' Deserialize(String). The Boolean overloads wrap the throwing ones and hand back either the
' object or the caught exception.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Übergreifende Informationen zum Datensatz gem. Common, Little und Submitting Rules.
''' </summary>
<Serializable(), System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Type.GDS.Herstellerinformation")>
Public Class TypeGDSHerstellerinformation

    ''' <summary>
    ''' Backing fields start as Nothing, and a field left Nothing or empty is omitted from the XML
    ''' by the matching ShouldSerialize function.
    ''' </summary>
    Private mnameDesProdukts As String
    Private mherstellerDesProdukts As String
    Private mversion As String

    Public Property nameDesProdukts() As String
        Get
            Return mnameDesProdukts
        End Get
        Set
            mnameDesProdukts = Value
        End Set
    End Property

    Public Property herstellerDesProdukts() As String
        Get
            Return mherstellerDesProdukts
        End Get
        Set
            mherstellerDesProdukts = Value
        End Set
    End Property

    Public Property version() As String
        Get
            Return mversion
        End Get
        Set
            mversion = Value
        End Set
    End Property

#Region "Serialization"

    ''' <summary>
    ''' One serializer is shared by all instances of this class, and it is built only when
    ''' SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    '''     XmlSerializer instance for XML serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' The first access builds a serializer for this exact type, and every later
                ' Serialize or Deserialize call reuses it.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSHerstellerinformation))
            End If
            Return _serializerXml
        End Get
    End Property

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' XmlSerializer finds this function by its name pattern and writes the element only on True.
    ''' For example, version = "" returns False, so no version element is written, and reading that
    ''' XML back leaves version as Nothing rather than "".
    ''' </summary>
    Public Overridable Function ShouldSerializenameDesProdukts() As Boolean
        Return Not (String.IsNullOrEmpty(nameDesProdukts))
    End Function
    Public Overridable Function ShouldSerializeherstellerDesProdukts() As Boolean
        Return Not (String.IsNullOrEmpty(herstellerDesProdukts))
    End Function
    Public Overridable Function ShouldSerializeversion() As Boolean
        Return Not (String.IsNullOrEmpty(version))
    End Function

    ''' <summary>
    ''' Serialiseert Me naar een XML document.
    ''' </summary>
    Public Overridable Function Serialize() As String

        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            ' Child elements are indented by two spaces and each attribute goes on its own line,
            ' so the output is meant for reading rather than for compact size.
            Dim writerSettings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim writer = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ' The writer has just filled the memory stream from position 0 onward, so it is
            ' rewound before the reader starts.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            ' The returned text is the whole document as the XmlWriter produced it, including its
            ' XML declaration.
            Serialize = sr.ReadToEnd
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
            If (Not ms Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML document.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSHerstellerinformation, ByRef exception As Exception) As Boolean
        ' Both out values are cleared before the attempt, so a failure leaves obj as Nothing and
        ' sets exception, and a success leaves exception as Nothing.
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
    ''' This overload throws the exception away, so the caller learns of a failure only from False
    ''' and obj being Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSHerstellerinformation) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSHerstellerinformation

        Dim sr As StringReader = Nothing
        Try
            ' Malformed XML, or a root element that does not match this type, makes XmlSerializer
            ' throw here, and the Boolean overloads catch that.
            sr = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSHerstellerinformation)
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSHerstellerinformation
        ' The stream is neither rewound nor disposed here, so the caller owns it and must place it
        ' at the start of the XML.
        Return CType(SerializerXml.Deserialize(s), TypeGDSHerstellerinformation)
    End Function

    ''' <summary>
    ''' Schrijft Me als XML naar een bestand.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
            ' The XML is built before the file is opened, so a serialization failure happens
            ' before an existing file is truncated.
            Dim xmlString = Serialize()
            Dim fi = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one, and it writes UTF-8.
            sw = fi.CreateText()
            ' WriteLine adds a line break after the document, so the saved file is one newline
            ' longer than Serialize's result.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Laad Me als XML van een bestand.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSHerstellerinformation, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSHerstellerinformation) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSHerstellerinformation
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist and throws otherwise, and the read-only
            ' access keeps this call from changing the file.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlText = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The whole text is read first and then parsed by Deserialize(String), so file input
            ' follows the same rules as string input.
            LoadFromFile = Deserialize(xmlText)
        Finally
            If (Not fs Is Nothing) Then
                fs.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region
#End Region

End Class
''' <summary>
''' Enthält amtliche und nichtamtliche Informationen zum Nachrichtenübergreifenden Prozess.
''' </summary>
<Serializable(), System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Type.GDS.NachrichtenuebergreifenderProzess")>
Public Class TypeGDSNachrichtenuebergreifenderProzess

    ''' <summary>
    ''' All three values are kept as unparsed strings, including the two that the XML schema types
    ''' as integers.
    ''' </summary>
    Private mprozessID As String
    Private mnachrichtenNummer As String
    Private mnachrichtenAnzahl As String

    ''' <summary>
    ''' Eindeutige ID des nachrichtenübergreifenden Prozesses
    ''' </summary>
    Public Property prozessID() As String
        Get
            Return mprozessID
        End Get
        Set
            mprozessID = Value
        End Set
    End Property

    ''' <summary>
    ''' Laufende Nummer der vorliegenden Nachricht innerhalb eines nachrichtenübergreifenden Prozesses
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
    Public Property nachrichtenNummer() As String
        Get
            ' The XmlElement attribute marks this element as xs:integer, but the value stays a
            ' String, so "12" round-trips as text and nothing in this class checks that it is
            ' numeric.
            Return mnachrichtenNummer
        End Get
        Set
            mnachrichtenNummer = Value
        End Set
    End Property

    ''' <summary>
    ''' Enthält die im Rahmen des nachrichtenübergreifenden Prozesses noch zu erwartende Anzahl an Nachrichten.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
    Public Property nachrichtenAnzahl() As String
        Get
            ' Like nachrichtenNummer, this is typed as xs:integer in the XML but is held here as
            ' raw text.
            Return mnachrichtenAnzahl
        End Get
        Set
            mnachrichtenAnzahl = Value
        End Set
    End Property

#Region "Serialization"

    ''' <summary>
    ''' This serializer is separate from the one in TypeGDSHerstellerinformation, because each class
    ''' builds one for its own type.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    '''     XmlSerializer instance for XML serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' The serializer is created lazily on first use and kept for the lifetime of the
                ' type.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSNachrichtenuebergreifenderProzess))
            End If
            Return _serializerXml
        End Get
    End Property

#Region "Serialize/Deserialize"

    Public Overridable Function ShouldSerializeprozessID() As Boolean
        Return Not (String.IsNullOrEmpty(prozessID))
    End Function
    ''' <summary>
    ''' Leaving nachrichtenNummer empty drops its element completely instead of writing an empty
    ''' integer element.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenNummer() As Boolean
        Return Not (String.IsNullOrEmpty(nachrichtenNummer))
    End Function
    Public Overridable Function ShouldSerializenachrichtenAnzahl() As Boolean
        Return Not (String.IsNullOrEmpty(nachrichtenAnzahl))
    End Function

    ''' <summary>
    ''' Serialiseert Me naar een XML document.
    ''' </summary>
    Public Overridable Function Serialize() As String

        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim writerSettings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            ' The writer and its settings match those of TypeGDSHerstellerinformation, so both
            ' classes produce XML with the same layout.
            Dim writer = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ' The stream is rewound so that ReadToEnd returns everything written, starting from
            ' the first byte.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Serialize = sr.ReadToEnd
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
            If (Not ms Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML document.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNachrichtenuebergreifenderProzess, ByRef exception As Exception) As Boolean
        ' Resetting obj first means that a caller who reuses a variable never keeps a stale object
        ' after a failed parse.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNachrichtenuebergreifenderProzess) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSNachrichtenuebergreifenderProzess

        Dim sr As StringReader = Nothing
        Try
            ' The StringReader is disposed in Finally, whether or not the parse succeeds.
            sr = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSNachrichtenuebergreifenderProzess)
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSNachrichtenuebergreifenderProzess
        ' The caller keeps ownership of the stream, which this call neither closes nor
        ' repositions.
        Return CType(SerializerXml.Deserialize(s), TypeGDSNachrichtenuebergreifenderProzess)
    End Function

    ''' <summary>
    ''' Schrijft Me als XML naar een bestand.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
            ' Serializing first means that no file is created or emptied when the object cannot be
            ' turned into XML.
            Dim xmlString = Serialize()
            Dim fi = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Laad Me als XML van een bestand.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNachrichtenuebergreifenderProzess, ByRef exception As Exception) As Boolean
        ' On success exception stays Nothing, and on failure obj stays Nothing, so exactly one of
        ' them is set when this returns.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNachrichtenuebergreifenderProzess) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSNachrichtenuebergreifenderProzess
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file makes the constructor throw before any reader is created, and Finally
            ' then skips the disposal calls.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlText = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The file's text goes through Deserialize(String), so a file holding another root
            ' element fails in the same way as a bad string.
            LoadFromFile = Deserialize(xmlText)
        Finally
            If (Not fs Is Nothing) Then
                fs.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region
#End Region

End Class
