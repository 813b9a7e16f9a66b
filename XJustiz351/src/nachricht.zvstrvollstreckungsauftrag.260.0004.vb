' Holds two optional child elements and converts the object to and from XML strings and files. The
' first is ref.schuldner of type TypeGDSRefRollennummer, and the second is auswahl_weiterleitung,
' whose type carries a weiterleitung choice. XmlSerializer writes the children in declaration
' order and skips each one whose ShouldSerialize method reports it unset. One shared serializer,
' built once, backs Serialize and Deserialize. The file methods add I/O on top of these, and the
' overloads with ByRef results trade exceptions for a False return.
Imports System.ComponentModel
Imports System.IO

Imports System.Xml
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl

    ''' <summary>
    ''' Written as the element ref.schuldner. The dotted name comes from the attribute on the
    ''' property, not from the field or property name.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer

    ''' <summary>
    ''' Written under the property name auswahl_weiterleitung, since no XmlElement attribute renames
    ''' it. It follows ref.schuldner in the output because the properties are declared in that
    ''' order.
    ''' </summary>
    Private mauswahl_weiterleitung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")>
    Property refschuldner() As TypeGDSRefRollennummer
        Get
            Return mrefschuldner
        End Get
        Set(ByVal value As TypeGDSRefRollennummer)
            mrefschuldner = value
        End Set
    End Property

    '''<remarks/>
    Property auswahl_weiterleitung() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung
        Get
            Return mauswahl_weiterleitung
        End Get
        Set(ByVal value As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung)
            mauswahl_weiterleitung = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' Created on first access and shared by every instance of this class, so the
            ' serializer is built once rather than on each call.
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl))
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Returns False while the field holds Nothing, so an unassigned reference produces no
    ''' ref.schuldner element.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Equals(mrefschuldner, Nothing)
    End Function

    ''' <summary>
    ''' Returns False while no weiterleitung choice object is attached, which leaves the element
    ''' out.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_weiterleitung() As Boolean
        Return Not Equals(mauswahl_weiterleitung, Nothing)
    End Function

    ''' <summary>
    ''' Produces indented XML text, with two spaces per level and attributes on separate lines, by
    ''' writing into a memory buffer and reading it back.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sw As StreamReader = Nothing
        Dim ms As MemoryStream = nothing
        try
            ms = New MemoryStream()
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter
            writer = XmlWriter.Create(ms, settings)

            ' Serialize using the XmlWriter.
            SerializerXml.Serialize(writer, Me)
            ' Flushing pushes the writer's buffered bytes into the memory stream. Without it the
            ' text read back could be cut short.
            writer.Flush()
            ' Moves back to the start, because after writing the position sits at the end and
            ' nothing would be read.
            ms.Seek(Offset:=0, loc:=SeekOrigin.Begin)
            sw = New StreamReader(ms)
            Serialize = sw.ReadToEnd
        finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True with obj set on success. On any exception it returns False, leaves obj as
    ''' Nothing and passes the exception out instead of throwing.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            return False
        End Try
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl) As Boolean
        return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Parses a whole XML string. A Nothing input or text the serializer cannot map to this class
    ''' throws, and the wrappers above turn that into a False return.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl
        Dim sr As StringReader = Nothing
        try
            sr = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl)
        finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes straight from the caller's stream and does not dispose it.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        try
            SaveToFile(fileName)
            return true
        catch ex as System.Exception
            exception = ex
            return false
        end try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        try
            ' Serializing first means a failure there leaves an existing file as it was.
            Dim xmlString as String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(FileName)
            ' CreateText overwrites an existing file or creates a new one, and writes UTF-8 text.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        finally
            if (streamWriter IsNot Nothing) Then
                streamWriter.Dispose
            end if
        end try
    End Sub

    ''' <summary>
    ''' Same pattern as the Deserialize wrapper. A missing file, a read failure or invalid XML all
    ''' end in False with obj set to Nothing.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        try
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl.LoadFromFile(fileName)
            return True
        catch ex As System.Exception
            exception = ex
            return False
        end try
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl) As Boolean
        return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Loads the full file text into memory, then parses it with Deserialize(String).
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString as String = sr.ReadToEnd
            ' Closing before parsing frees the file early. The Finally block disposes the streams
            ' if reading fails first.
            sr.Close()
            fs.Close()
            return Deserialize(xmlString)
        finally
            If fs IsNot Nothing Then 
                fs.Dispose()
            End If
            If sr IsNot Nothing Then 
                sr.Dispose()
            End If
        end try
    End Function

End Class
