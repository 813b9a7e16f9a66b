' Wraps a single code value for the local instrument element of a pain.001.001.03 message and
' converts it to and from XML with a cached XmlSerializer. The code is plain text with no
' validation. ShouldSerializeCd keeps Cd out of the output when the value is Nothing or empty, so
' such an instance serializes to an element with no content. The file methods go through Serialize
' and the string Deserialize, and the Boolean overloads catch every exception and return it
' through ByRef arguments.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace SEPA.Ueberweisung

    <Serializable()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class LocalInstrumentSEPA

#Region "Properties"

        ''' <summary>
        ''' Holds the code exactly as assigned: no trimming, case change or length check happens
        ''' when it is set.
        ''' </summary>
        Private mcd As String

        ''' <summary>
        ''' One serializer for the whole class, shared by all instances and built on demand by
        ''' Serializer.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Property Cd() As String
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
                ' Built on the first access and stored, so every later call reuses the same
                ' serializer instead of creating another.
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(LocalInstrumentSEPA))
                End If

                Return sSerializer
            End Get
        End Property

        Public Overridable Function ShouldSerializeCd() As Boolean
            ' Checks the value, not just its presence. Cd = "" behaves like Nothing and omits the
            ' element, while Cd = " " is not empty and is written as a single space.
            Return Not String.IsNullOrEmpty(Cd)
        End Function

        ''' <summary>
        ''' Serilizes current LocalInstrumentSEPA to a string
        ''' </summary>
        ''' <returns>XMl string</returns>
        Public Overridable Function Serialize() As String
            Dim stringReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                ' Default writer settings: an XML declaration, no indentation, and UTF-8 bytes
                ' into the memory stream.
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ' Rewinding is required, because after writing the position sits at the end and
                ' ReadToEnd would return an empty string.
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
        ''' Deserializes workflow markup into an LocalInstrumentSEPA object
        ''' </summary>
        ''' <param name="input">string workflow markup to deserialize</param>
        ''' <param name="obj">Output LocalInstrumentSEPA object</param>
        ''' <param name="exception">output Exception value if deserialize failed</param>
        ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As LocalInstrumentSEPA, ByRef exception As Exception) As Boolean
            exception = Nothing
            ' obj is cleared before parsing, so a caller that ignores the return value still sees
            ' Nothing after a failure, never a leftover object.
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
        ''' Same as the three-argument form, with the exception discarded.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As LocalInstrumentSEPA) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As LocalInstrumentSEPA
            Dim stringReader As StringReader = Nothing
            Try
                ' StringReader lets the XmlReader parse the text in memory. The reader itself is
                ' not disposed here; only the StringReader is released in Finally.
                stringReader = New StringReader(input)
                Return (CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), LocalInstrumentSEPA))
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function


        ''' <summary>
        ''' Parses from the stream's current position and leaves the stream open for the caller to
        ''' close.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As Stream) As LocalInstrumentSEPA
            Return CType(Serializer.Deserialize(s), LocalInstrumentSEPA)
        End Function

        ''' <summary>
        ''' Serializes current LocalInstrumentSEPA object into file
        ''' </summary>
        ''' <param name="fileName">full path of outupt xml file</param>
        ''' <param name="exception">output Exception value if deserialize failed</param>
        ''' <returns>True if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            exception = Nothing

            Try
                ' Any failure while serializing or writing, such as a missing directory or denied
                ' access, is returned through exception with a False result.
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
                ' Serialization runs before the file is opened, so a failure here leaves any
                ' existing file as it was.
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                ' CreateText overwrites an existing file of the same name without warning.
                streamWriter = xmlFile.CreateText()
                streamWriter.WriteLine(xmlString)
                ' Close flushes the text; the Dispose in Finally only matters when an exception
                ' skipped this line.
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
        ''' <param name="obj">Output LocalInstrumentSEPA object</param>
        ''' <param name="exception">output Exception value if deserialize failed</param>
        ''' <returns>True if can load the file; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As LocalInstrumentSEPA, ByRef exception As Exception) As Boolean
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

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As LocalInstrumentSEPA) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As LocalInstrumentSEPA
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' A missing file throws here, before any reading, and the Boolean overloads report
                ' that as False.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The file is read completely and closed before parsing, so parse errors never
                ' keep the file open.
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
