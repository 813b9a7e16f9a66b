' Extends typeFruehererFamilienname with one optional value, nachweisdaten of type
' typeNachweisdaten, and gives the class its own conversion to and from XML strings and files. A
' shared serializer, built for this class on first use, drives Serialize and every Deserialize
' overload. SaveToFile writes the output of Serialize, and LoadFromFile passes the file's text to
' Deserialize(String). Serialize and SaveToFile are declared Overloads, so they are chosen only
' when the call is made through a variable of this class.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


''' <summary>
'''Früherer Familienname mit
'''            Nachweisdaten
'''A_070001
'''
'''A_070100
'''
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("type.FruehererFamiliennameMitNachweis", Namespace:="http://www.osci.de/xmeld33")>  _
Public Class typeFruehererFamiliennameMitNachweis
    Inherits typeFruehererFamilienname
    
    ''' <summary>
    ''' Stays Nothing until it is set, and while it is Nothing ShouldSerializenachweisdaten keeps
    ''' its element out of the output.
    ''' </summary>
    Private mnachweisdaten As typeNachweisdaten
    
    Public Property nachweisdaten As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Cached once for this class, separate from any serializer for the base type, and created on
    ''' first access.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeFruehererFamiliennameMitNachweis))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls this method by name convention and omits the nachweisdaten element when
    ''' it returns False, that is, when the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializenachweisdaten() As Boolean
        Return Not Object.Equals(Me.mnachweisdaten, Nothing)
    End Function
    
    ''' <summary>
    ''' Produces indented XML with two-space indentation and one attribute per line, using the
    ''' serializer built for this class.
    ''' </summary>
    Public Overloads Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        
        Try
            
            m = New MemoryStream
            
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            
            Dim xw As XmlWriter = xmlwriter.Create(m, xws)
            SerializerXml.Serialize(xw, Me)
            ' Rewinds before reading, because writing left the position at the end of the stream.
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            If (Not (r) Is Nothing) Then r.Dispose()
            If (Not (m) Is Nothing) Then m.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Resets obj and exception before trying, so on failure the result is False, obj is Nothing
    ''' and exception holds the cause.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As typeFruehererFamiliennameMitNachweis, ByRef exception As System.Exception) As Boolean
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
    
    ''' <summary>
    ''' Drops the exception and returns only the success flag.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As typeFruehererFamiliennameMitNachweis) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input throws ArgumentNullException from StringReader, and XML the serializer
    ''' cannot map to this class throws InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As typeFruehererFamiliennameMitNachweis
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(xmlreader.Create(sr)), typeFruehererFamiliennameMitNachweis)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open for the caller to
    ''' dispose.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As typeFruehererFamiliennameMitNachweis
        Return CType(SerializerXml.Deserialize(s), typeFruehererFamiliennameMitNachweis)
    End Function
    
    Public Overloads Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' The XML is built before the file is touched, so a serialization failure does not truncate an
    ''' existing file. WriteLine adds a trailing line break.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose()
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFruehererFamiliennameMitNachweis, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFruehererFamiliennameMitNachweis) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens the file read-only with FileMode.Open, so a missing file throws instead of being
    ''' created.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As typeFruehererFamiliennameMitNachweis
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            ' Closing the streams before parsing releases the file even if Deserialize then
            ' throws.
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then fs.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function
End Class
