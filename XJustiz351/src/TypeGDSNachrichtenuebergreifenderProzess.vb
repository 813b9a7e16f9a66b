' Holds three string values, prozessID, nachrichtenNummer and nachrichtenAnzahl, and converts them
' to and from XML. Each value is written only when it is neither Nothing nor empty. Like the
' header types, the class builds one shared serializer on first use, which Serialize, both
' Deserialize forms and the file helpers all go through. The Boolean overloads catch any exception
' and return it through a ByRef argument instead of throwing.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
'''<para>
'''Gruppierungselement zur Verknüpfung von Nachrichten eines übergreifenden Vorgangs
'''</para>
''' </summary>
<Serializable> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Type.GDS.NachrichtenuebergreifenderProzess", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSNachrichtenuebergreifenderProzess

    Private mprozessID As String

    Private mnachrichtenNummer As String

    Private mnachrichtenAnzahl As String

    Private Shared _serializerXml As XmlSerializer

    Public Property prozessID() As String
        Get
            Return Me.mprozessID
        End Get
        Set
            Me.mprozessID = value
        End Set
    End Property

    ''' <summary>
    ''' Declared as String with the XML data type integer, which XmlSerializer maps to a string
    ''' member. A value such as "12345678901234567890", too large for Long, still round-trips
    ''' unchanged as text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Property nachrichtenNummer() As String
        Get
            Return Me.mnachrichtenNummer
        End Get
        Set
            Me.mnachrichtenNummer = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same string-for-integer mapping as nachrichtenNummer, so a number beyond the Long
    ''' range is kept exactly as written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Property nachrichtenAnzahl() As String
        Get
            Return Me.mnachrichtenAnzahl
        End Get
        Set
            Me.mnachrichtenAnzahl = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves prozessID out when it is Nothing or "", so an unset process ID writes no element at
    ''' all.
    ''' </summary>
    Public Overridable Function ShouldSerializeprozessID() As Boolean
        Return Not String.IsNullOrEmpty(Me.prozessID)
    End Function

    ''' <summary>
    ''' For example, if nachrichtenNummer is "", IsNullOrEmpty is True and this returns False, so
    ''' the element is omitted. After reloading, the property is then Nothing rather than "".
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenNummer() As Boolean
        Return Not String.IsNullOrEmpty(Me.nachrichtenNummer)
    End Function

    Public Overridable Function ShouldSerializenachrichtenAnzahl() As Boolean
        Return Not String.IsNullOrEmpty(Me.nachrichtenAnzahl)
    End Function

    ''' <summary>
    ''' Built through XmlSerializerFactory on the first access, then reused for every later call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeGDSNachrichtenuebergreifenderProzess))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Writes to a MemoryStream with two-space indentation and one attribute per line, then reads
    ''' the bytes back as the returned string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim str As String = Nothing
        Dim Sr As StreamReader = Nothing
        Dim Ms As MemoryStream = Nothing
        Try
            Ms = New MemoryStream
            Dim Xws As XmlWriterSettings = New XmlWriterSettings()
            With Xws
                .Indent = True
                .IndentChars = ("  ")
                .NewLineOnAttributes = True
            End With
            Dim Xw As XmlWriter = XmlWriter.Create(Ms, Xws)
            SerializerXml.Serialize(Xw, Me)
            ' Rewinds the stream because the writer leaves it positioned at its end.
            Ms.Seek(0, SeekOrigin.Begin)
            Sr = New StreamReader(Ms)
            str = Sr.ReadToEnd()
        Finally
            If Not Sr Is Nothing Then
                Sr.Dispose()
            End If
            If Not Ms Is Nothing Then
                Ms.Dispose()
            End If
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Clears obj and exception before trying. Any exception from the parse is caught, stored in
    ''' exception, and reported as False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNachrichtenuebergreifenderProzess, ByRef exception As System.Exception) As Boolean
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
    ''' Same as the three-argument form, but the caught exception is dropped, so the cause of a
    ''' False result is lost.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNachrichtenuebergreifenderProzess) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' A Nothing input throws when the StringReader is built, and empty or malformed XML throws
    ''' from the serializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSNachrichtenuebergreifenderProzess
        Dim Sr As StringReader = Nothing
        Try
            Sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(Sr)), TypeGDSNachrichtenuebergreifenderProzess)
        Finally
            If Not Sr Is Nothing Then
                Sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses from the caller's stream at its current position and does not close the stream
    ''' afterwards.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSNachrichtenuebergreifenderProzess
        Return CType(SerializerXml.Deserialize(s), TypeGDSNachrichtenuebergreifenderProzess)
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
        Dim Sw As StreamWriter = Nothing
        Try
            ' Serializes first, so an exception here leaves an existing file unchanged.
            Dim str As String = Serialize
            Dim Fi As FileInfo = New FileInfo(fileName)
            ' Creates the file or truncates an existing one before writing the text and a trailing
            ' line break.
            Sw = Fi.CreateText
            Sw.WriteLine(str)
            Sw.Close()
        Finally
            If Not Sw Is Nothing Then
                Sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNachrichtenuebergreifenderProzess, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNachrichtenuebergreifenderProzess) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSNachrichtenuebergreifenderProzess
        Dim Fs As FileStream = Nothing
        Dim Sr As StreamReader = Nothing
        Try
            ' FileMode.Open with read access requires an existing file. A missing file throws
            ' here, and nothing is created.
            Fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Sr = New StreamReader(Fs)
            Dim str As String = Sr.ReadToEnd()
            Sr.Close()
            Fs.Close()
            ' The text has been read completely and both readers are closed before parsing.
            ' Finally disposes them again, which also covers a read failure.
            Return Deserialize(str)
        Finally
            If Not Fs Is Nothing Then
                Fs.Dispose()
            End If
            If Not Sr Is Nothing Then
                Sr.Dispose()
            End If
        End Try
    End Function
End Class
