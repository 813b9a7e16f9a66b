' Implements one XML code list entry as a Code subclass whose constructor fills in the list
' identifier and version. A shared XmlSerializer, built on first use, handles every conversion, so
' strings, streams and files all produce the same XML form. Saving serializes to a string and
' writes it to a file; loading reads the whole file into a string and deserializes that. Overloads
' returning Boolean turn exceptions from their throwing counterparts into False and an optional
' ByRef exception.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System
Imports System.IO
Imports System.ComponentModel

Namespace XJustiz.V2_4_0


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Zinstyp", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSZinstyp
    Inherits Code

    Private Shared _Serializer As XmlSerializer
    ''' <summary>
    ''' First access builds the serializer for this type; every later access returns that cached
    ''' object.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If (_Serializer Is Nothing) Then
                _Serializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSZinstyp))
            End If

            Return _Serializer
        End Get
    End Property


    ''' <summary>
    ''' Shadows hides the inherited Serialize, so the version that runs follows the reference's
    ''' declared type.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String

        Dim xmlReader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing

        Try

            memStream = New MemoryStream()

            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            Dim writer As XmlWriter = XmlWriter.Create(memStream, xmlWriterSettings)
            Serializer.Serialize(writer, Me)

            ' Rewinding is needed because the serializer leaves the position at the end of what it
            ' wrote.
            memStream.Seek(0, SeekOrigin.Begin)

            xmlReader = New StreamReader(memStream)

            Return xmlReader.ReadToEnd()
        Finally

            If (xmlReader IsNot Nothing) Then
                xmlReader.Dispose()
            End If

            If (memStream IsNot Nothing) Then
                memStream.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Both outputs start as Nothing, so when False is returned obj stays Nothing and exception
    ''' holds the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, _
                   ByRef obj As CodeGDSZinstyp, _
                   ByRef exception As System.Exception) As Boolean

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

    Public Shared Function Deserialize(ByVal input As String, _
                                       ByRef obj As CodeGDSZinstyp) As Boolean
        ' Calls the three-argument overload with Nothing, so the exception object is discarded.
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As CodeGDSZinstyp

        Dim stringReader As StringReader = Nothing

        Try

            ' A Nothing string makes the StringReader constructor throw ArgumentNullException.
            stringReader = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeGDSZinstyp)

        Finally

            If (stringReader IsNot Nothing) Then
                stringReader.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Parsing begins at the stream's current position, and the caller remains responsible for
    ''' closing the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSZinstyp
        Return CType(Serializer.Deserialize(s), CodeGDSZinstyp)
    End Function

    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, _
                                                   ByRef exception As System.Exception) As Boolean

        ' Resets the exception output so a True result leaves it Nothing.
        exception = Nothing

        Try

            SaveToFile(fileName)
            Return True

        Catch ex As System.Exception

            exception = ex
            Return False

        End Try

    End Function

    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)

        Dim streamWriter As StreamWriter = Nothing

        Try

            ' The string is produced before the file is opened, so a serialization failure leaves
            ' the disk unchanged.
            Dim xmlString As String = Serialize()

            Dim info As FileInfo = New FileInfo(fileName)

            ' CreateText truncates or creates the file, and WriteLine appends a line break after
            ' the XML.
            streamWriter = info.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            ' Disposing in Finally releases the file handle even when writing throws; after Close
            ' it has no further effect.
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If

        End Try

    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, _
                                        ByRef obj As CodeGDSZinstyp, _
                                        ByRef exception As System.Exception) As Boolean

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

    Public Shared Function LoadFromFile(ByVal fileName As String, _
                                        ByRef obj As CodeGDSZinstyp) As Boolean

        Return LoadFromFile(fileName, obj, Nothing)

    End Function

    ''' <summary>
    ''' Opening with FileMode.Open throws for a missing file. The contents are read in full and the
    ''' file closed before parsing begins.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSZinstyp
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try

            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally

            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If

        End Try

    End Function

    Public Sub New()
        MyBase.New()
        ' Sets the code list identifier and version inherited from Code for each new instance.
        listURI = "urn:xoev-de:xjustiz:codeliste:GDS.Zinstyp"
        listVersionID = "2.0"
    End Sub
End Class
End Namespace
