' Models the nachricht.gds.fehler.0005007 document root and the entry type it lists. The root
' holds nachrichtenkopf, grunddaten and a fachdaten array of nachrichtgdsfehler0005007Fehler
' items, each with an auswahl_fehlercode and a zusatzinformation text. Serializing the root writes
' the items as well through the root's single cached XmlSerializer, which consults the item
' class's ShouldSerialize methods by name. The item class's own serializer and file methods come
' into play only when an entry is handled by itself. Both classes wrap their throwing methods in
' Boolean overloads that return the exception through a ByRef argument.
Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization



<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.gds.fehler.0005007", [Namespace]:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtgdsfehler0005007

    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    ''' <summary>
    ''' Nothing in this class creates the array, so it stays Nothing until a caller assigns it or
    ''' deserialization fills it.
    ''' </summary>
    Private mfachdaten() As nachrichtgdsfehler0005007Fehler
    
     ''' <summary>
     ''' Emitted as an xsi attribute on the root with the same default as the basis message. The
     ''' incoming document's value replaces it on read.
     ''' </summary>
     <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0005_nachrichten_3_1.xsd"
    
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property
    
     ''' <summary>
     ''' Written as a fachdaten wrapper element with one fehler child per entry, in array order, so
     ''' an array of three items yields three fehler elements. IsNullable False on the items means a
     ''' Nothing entry is skipped rather than written as a nil element, so after a round trip the
     ''' array comes back without it. There is no ShouldSerializefachdaten, so whether the wrapper
     ''' is written follows the serializer's own rules for arrays.
     ''' </summary>
     <System.Xml.Serialization.XmlArrayItemAttribute("fehler", IsNullable:=false)>  _
    Public Property fachdaten() As nachrichtgdsfehler0005007Fehler()
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property

    ''' <summary>
    ''' Covers the nested Fehler items too, so a whole document is read or written in one pass
    ''' without using the item class's separate cache.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtgdsfehler0005007))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Leaves out the header element when no header object is set. grunddaten below follows the
    ''' same rule.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
           Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
    End Function

    Public Overridable Function ShouldSerializegrunddaten() As Boolean
           Return Not Object.Equals(Me.mgrunddaten, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try
            memStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings With
            {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim w As XmlWriter = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(w, Me)
            ' Needed because the position sits at the end after writing, where ReadToEnd would
            ' find nothing.
            memStream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If memStream IsNot Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Resets both ByRef arguments, then delegates to the string overload. A parse error, such as a
    ''' root element that is not nachricht.gds.fehler.0005007, ends up in exception and the method
    ''' returns False.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtgdsfehler0005007, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtgdsfehler0005007) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtgdsfehler0005007
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The serializer was created for this class alone, so the cast always meets this type.
            ' The StringReader is disposed in Finally even when the parse throws.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtgdsfehler0005007)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position and leaves it open.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtgdsfehler0005007
        Return CType(SerializerXml.Deserialize(s), nachrichtgdsfehler0005007)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializing before the file is created means a failure cannot replace an older file
            ' with an empty or partial one.
            Dim serialized As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            streamWriter = info.CreateText()
            streamWriter.WriteLine(serialized)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgdsfehler0005007, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgdsfehler0005007) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtgdsfehler0005007
        Dim fileStream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' A missing file or a path naming a directory throws here, before any parsing. The
            ' text is then read fully and both streams are closed ahead of Deserialize.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(fileStream)
            Dim xml As String = reader.ReadToEnd
            reader.Close()
            fileStream.Close()

            Return Deserialize(xml)
        Finally
            If fileStream IsNot Nothing Then
                fileStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' One error entry inside fachdaten. Its XmlType is anonymous, so the entry has no schema type name
''' of its own. Inside a document its element name comes from the XmlArrayItem attribute on the
''' parent's fachdaten property.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtgdsfehler0005007Fehler

    ''' <summary>
    ''' Holds the selected error code object. It is written only while not Nothing, as
    ''' ShouldSerializeauswahl_fehlercode decides.
    ''' </summary>
    Private mauswahl_fehlercode As nachrichtgdsfehler0005007FehlerAuswahl_fehlercode
    
    Private mzusatzinformation As String
    
    Public Property auswahl_fehlercode() As nachrichtgdsfehler0005007FehlerAuswahl_fehlercode
        Get
            Return Me.mauswahl_fehlercode
        End Get
        Set
            Me.mauswahl_fehlercode = value
        End Set
    End Property
    
    Public Property zusatzinformation() As String
        Get
            Return Me.mzusatzinformation
        End Get
        Set
            Me.mzusatzinformation = value
        End Set
    End Property

    ''' <summary>
    ''' Serves only standalone use of a single entry, such as calling Serialize on one item. Entries
    ''' inside a full message go through the root class's serializer.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtgdsfehler0005007Fehler))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializeauswahl_fehlercode() As Boolean
           Return Not Object.Equals(Me.mauswahl_fehlercode, Nothing)
    End Function

    ''' <summary>
    ''' Empty and Nothing are both suppressed. zusatzinformation = "" writes no element, and reading
    ''' the entry back yields Nothing, so an empty text does not survive a round trip.
    ''' </summary>
    Public Overridable Function ShouldSerializezusatzinformation() As Boolean
           Return Not String.IsNullOrEmpty(zusatzinformation)
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try
            memStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings With
            {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim w As XmlWriter = XmlWriter.Create(memStream, settings)
            ' The root element of this output is derived from this class, not the fehler name the
            ' parent's XmlArrayItem assigns. Text produced here therefore differs from the entry's
            ' form inside a full message.
            SerializerXml.Serialize(w, Me)
            memStream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If memStream IsNot Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same failure contract as the root's Boolean Deserialize: whenever False is returned, obj is
    ''' Nothing and exception is set.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtgdsfehler0005007Fehler, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtgdsfehler0005007Fehler) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtgdsfehler0005007Fehler
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtgdsfehler0005007Fehler)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As nachrichtgdsfehler0005007Fehler
        Return CType(SerializerXml.Deserialize(s), nachrichtgdsfehler0005007Fehler)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim serialized As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            streamWriter = info.CreateText()
            streamWriter.WriteLine(serialized)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgdsfehler0005007Fehler, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgdsfehler0005007Fehler) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtgdsfehler0005007Fehler
        Dim fileStream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' Reads the whole file before parsing. The Finally block disposes both streams again,
            ' which does nothing after the explicit Close calls but still covers the case where
            ' ReadToEnd throws.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(fileStream)
            Dim xml As String = reader.ReadToEnd
            reader.Close()
            fileStream.Close()

            Return Deserialize(xml)
        Finally
            If fileStream IsNot Nothing Then
                fileStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
End Class
