Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml

''' <remarks/>
<Serializable(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSNatuerlichePersonAuswahl_auskunftssperre

#Region "Fields"
    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("auskunftssperre.details", GetType(TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails)), _
     System.Xml.Serialization.XmlElementAttribute("auskunftssperre.vorhanden", GetType(Boolean))> _
  Public Property Item() As Object
        Get
            ' Item takes either a
            ' TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails, written as
            ' auskunftssperre.details, or a Boolean, written as auskunftssperre.vorhanden. The
            ' runtime type picks the element name, and any other type makes serialization throw
            ' InvalidOperationException.
            Return Me.mitem
        End Get
        Set(value As Object)
            Me.mitem = value
            Me._shouldSerializeItem = True
        End Set
    End Property

    Private _shouldSerializeItem As Boolean
    Private mitem As Object
#End Region

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current TypeGDSNatuerlichePersonAuswahl_auskunftssperre object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sreader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim writerSettings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)

            ' Rewind so the reader starts at the first byte written rather than at the end.
            ms.Seek(0, SeekOrigin.Begin)
            sreader = New StreamReader(ms)
            Return sreader.ReadToEnd

        Finally

            If Not sreader Is Nothing Then
                sreader.Dispose()
            End If

            If Not ms Is Nothing Then
                ms.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeGDSNatuerlichePersonAuswahl_auskunftssperre object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeGDSNatuerlichePersonAuswahl_auskunftssperre object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_auskunftssperre, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' On failure obj stays Nothing and the exception is handed back instead of thrown.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_auskunftssperre) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSNatuerlichePersonAuswahl_auskunftssperre
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' The element name found decides the type placed in Item, so callers must test Item
            ' with TypeOf before casting it.
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSNatuerlichePersonAuswahl_auskunftssperre)
        Finally

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGDSNatuerlichePersonAuswahl_auskunftssperre object
    ''' </summary>
    ''' <param name="s">Stream from which the TypeGDSNatuerlichePersonAuswahl_auskunftssperre object is to be deserialized.</param>
    ''' <returns>String as TypeGDSNatuerlichePersonAuswahl_auskunftssperre object</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSNatuerlichePersonAuswahl_auskunftssperre
        ' The stream is neither rewound nor closed here.
        Return DirectCast(SerializerXml.Deserialize(s), TypeGDSNatuerlichePersonAuswahl_auskunftssperre)
    End Function

    ''' <summary>
    ''' Serializes current TypeGDSNatuerlichePersonAuswahl_auskunftssperre object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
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
            ' Serializing first means a failure leaves an existing file as it was. CreateText then
            ' overwrites the file.
            Dim xmlString As String = Serialize()

            Dim xmlfile As FileInfo = New FileInfo(fileName)

            sw = xmlfile.CreateText()

            sw.WriteLine(xmlString)
            sw.Close()

        Finally
            If Not sw Is Nothing Then
                sw.Dispose()
            End If

        End Try
    End Sub

#End Region


#Region "LoadFromFile"

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGDSNatuerlichePersonAuswahl_auskunftssperre object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGDSNatuerlichePersonAuswahl_auskunftssperre object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_auskunftssperre, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_auskunftssperre) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSNatuerlichePersonAuswahl_auskunftssperre
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' The whole file is read into a string and both streams are closed before parsing
            ' begins.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return Deserialize(xmlString)
        Finally

            If Not fs Is Nothing Then
                fs.Dispose()
            End If

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

#End Region


#Region "XmlSerializer"

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Created on first access and then shared by all later calls of this class.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSNatuerlichePersonAuswahl_auskunftssperre))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#End Region


#Region "ShouldSerialize"
    ''' <remarks/>
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' A Boolean False is a boxed value, not Nothing, so it is still written as
        ' auskunftssperre.vorhanden with false. Only Nothing leaves the choice out.
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function


#End Region


End Class
