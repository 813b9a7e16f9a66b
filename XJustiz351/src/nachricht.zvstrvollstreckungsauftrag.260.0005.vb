' Holds a three-way either-or choice: one Boolean written under one of
' weiterleitungAnBevollmaechtigten, weiterleitungAnGlauebiger or weiterleitungAnZustaendigenGV,
' with conversion to and from XML strings and files. Item carries the value, and ItemElementName
' names the element used. The choice-identifier attribute ties ItemElementName to Item, and it
' never appears as its own XML node. Conversions go through one lazily created shared serializer.
' The file methods wrap the string methods, and the ByRef overloads report failure by returning
' False.
Imports System.ComponentModel
Imports System.IO

Imports System.Xml
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung

    Private _shouldSerializeItemElementName As Boolean

    Private _shouldSerializeItem As Boolean

    Private mitem As Boolean

    ''' <summary>
    ''' Chooses which of the three element names Item appears under. The serializer sets it from the
    ''' element read, and on writing it uses this value to name the element.
    ''' </summary>
    Private mitemElementName As ItemChoiceType15

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("weiterleitungAnBevollmaechtigten"),
     System.Xml.Serialization.XmlElementAttribute("weiterleitungAnGlauebiger"),
     System.Xml.Serialization.XmlElementAttribute("weiterleitungAnZustaendigenGV"),
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>
    Property Item() As Boolean
        Get
            Return mitem
        End Get
        Set(ByVal value As Boolean)
            mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ItemElementName() As ItemChoiceType15
        Get
            Return Me.mitemElementName
        End Get
        Set(ByVal value As ItemChoiceType15)
            Me.mitemElementName = value
            ' The flag lets ShouldSerializeItemElementName report True after an explicit
            ' assignment, even when the assigned value is the enum's zero member.
            _shouldSerializeItemElementName = True
        End Set
    End Property

    ''' <summary>
    ''' Creates the serializer once per class on first use and reuses it for every later call from
    ''' any instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung))
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Equals(mitem, Nothing)
    End Function

    ''' <summary>
    ''' Returns True if ItemElementName was ever set, otherwise only if its numeric value is
    ''' non-zero. For example, a fresh object gives False, and setting the zero member gives True
    ''' through the flag.
    ''' </summary>
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        If _shouldSerializeItemElementName Then Return True
        Return CInt(Me.mitemElementName) <> 0
    End Function

    ''' <summary>
    ''' Writes the object as indented XML into a memory stream and returns the decoded text.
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
            ' Forces the writer's pending bytes into the stream so the read below sees the
            ' complete document.
            writer.Flush()
            ' Resets the position to zero. Otherwise reading would start at the end and return an
            ' empty string.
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
    ''' Never throws. Failure gives False, obj as Nothing and the exception through the ByRef
    ''' parameter.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            return False
        End Try
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung) As Boolean
        ' Discards the exception, leaving only the Boolean result to signal failure.
        return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Parses a full XML string. Nothing, malformed XML or a document the serializer cannot map to
    ''' this class makes it throw.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung
        Dim sr As StringReader = Nothing
        try
            sr = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung)
        finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the given stream without closing or disposing it.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung)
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
            ' The XML is built before the file is touched, so a serialization error leaves
            ' existing content in place.
            Dim xmlString as String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(FileName)
            ' CreateText replaces any existing file content. WriteLine ends the XML with a line
            ' break.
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
    ''' A missing file, a read error or unparsable XML returns False with the exception and obj set
    ''' to Nothing.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        try
            obj = LoadFromFile(fileName)
            return True
        catch ex As System.Exception
            exception = ex
            return False
        end try
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung) As Boolean
        return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Opens an existing file read-only, reads all of its text, and parses it with
    ''' Deserialize(String).
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehlAuswahl_weiterleitung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString as String = sr.ReadToEnd
            ' Closing both streams before parsing releases the file. The Finally disposals cover a
            ' failure during opening or reading.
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
