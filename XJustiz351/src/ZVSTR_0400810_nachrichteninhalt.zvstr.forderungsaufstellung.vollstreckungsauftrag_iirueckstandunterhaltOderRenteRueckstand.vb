' Holds the arrears details of one berechtigter entry: a rueckstand.hoeheUndZeitraum block, a
' zinsen.vollstreckungstitel amount and any number of zinsen items. It also converts them to and
' from XML text and files. The Decimal amount cannot be Nothing, so its presence is tracked by a
' private flag that its setter raises and ShouldSerializezinsenvollstreckungstitel returns.
' Because XmlSerializer fills the property through that setter when reading, an object loaded from
' XML writes the element again exactly when the input contained it. The block is written only when
' set, and all conversions share one serializer built on first use.
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Anonymous schema type with no type name of its own; it appears inline as the rueckstand element
''' of the per-berechtigter entry class.
''' </summary>
<Serializable(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlType(AnonymousType:=True, Namespace:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand

    ''' <summary>
    ''' Starts False and turns True on the first assignment; no code here resets it, so once set the
    ''' element stays in the output whatever value follows.
    ''' </summary>
    Private _shouldSerializezinsenvollstreckungstitel As Boolean

    Private mrueckstandhoeheUndZeitraum As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum
    ''' <summary>
    ''' A plain 0 here cannot show whether the value was given, which is why the flag above decides
    ''' about output instead.
    ''' </summary>
    Private mzinsenvollstreckungstitel As Decimal
    ''' <summary>
    ''' Each item becomes a separate zinsen element without a wrapper; a Nothing array writes none,
    ''' and no ShouldSerialize check applies.
    ''' </summary>
    Private mzinsen() As TypeZVSTRZinsen

    <System.Xml.Serialization.XmlElement("rueckstand.hoeheUndZeitraum")> _
    Public Property rueckstandhoeheUndZeitraum() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum
        Get
            Return Me.mrueckstandhoeheUndZeitraum
        End Get
        Set(ByVal value As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum)
            Me.mrueckstandhoeheUndZeitraum = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement("zinsen.vollstreckungstitel")> _
    Public Property zinsenvollstreckungstitel() As Decimal
        Get
            Return Me.mzinsenvollstreckungstitel
        End Get
        Set(ByVal value As Decimal)
            Me.mzinsenvollstreckungstitel = value
            ' Runs both for an explicit assignment and for a zinsen.vollstreckungstitel element
            ' met during deserialization, so presence survives a load and save.
            Me._shouldSerializezinsenvollstreckungstitel = True
        End Set
    End Property

    <System.Xml.Serialization.XmlElement("zinsen")> _
    Public Property zinsen() As TypeZVSTRZinsen()
        Get
            Return Me.mzinsen
        End Get
        Set(ByVal value As TypeZVSTRZinsen())
            Me.mzinsen = value
        End Set
    End Property

#Region " Serialize/Deserialize "

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Serializer Xml Object
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built once and then reused by every instance and by the Shared methods, since
            ' creating an XmlSerializer is costly.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Returns the flag rather than testing the value: a new object writes no
    ''' zinsen.vollstreckungstitel, but after zinsenvollstreckungstitel = 0 the output contains that
    ''' element with the value 0.
    ''' </summary>
    Public Overridable Function ShouldSerializezinsenvollstreckungstitel() As Boolean
        Return Me._shouldSerializezinsenvollstreckungstitel
    End Function

    ''' <summary>
    ''' The block is written only when a reference is set.
    ''' </summary>
    Public Overridable Function ShouldSerializerueckstandhoeheUndZeitraum() As Boolean
        Return Not (Object.Equals(Me.mrueckstandhoeheUndZeitraum, Nothing))
    End Function

    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand object into an XML encoded string
    ''' </summary>
    ''' <returns>string (XML)</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream

            ' Indentation settings only affect layout; the element content is the same either way.
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ' Rewound because the write left the position at the end; ReadToEnd then returns the
            ' full text instead of an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            ' Disposing the StreamReader also closes ms; the extra Dispose of the MemoryStream has
            ' no effect.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand object
    ''' </summary>
    ''' <param name="input">string (XML) to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand, ByRef exception As System.Exception) As Boolean
        ' Outputs are cleared first, so obj is Nothing whenever False is returned.
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from Deserialize(String), such as for malformed XML or a Nothing
            ' input, is captured rather than thrown.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Wrapper that ignores the exception detail.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)

            ' Uses the cached serializer; bad XML throws InvalidOperationException to the caller,
            ' and the Finally still disposes the StringReader.
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            Return CType(SerializerXml.Deserialize(xmlReader), TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Does not close or dispose s; the caller owns the stream and its position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serializing first means an error here throws before the file is created or
            ' truncated.
            Dim xml As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            ' CreateText replaces an existing file's content with UTF-8 text.
            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reports any load error through exception and False, with obj reset to Nothing first.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstand
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open with read access: a missing file throws FileNotFoundException and
            ' nothing is created.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            'read the file as one string
            sr = New System.IO.StreamReader(fs)
            'Loads the file to a string Type variable
            Dim input As String = sr.ReadToEnd
            sr.Close()
            fs.Close()
            ' The file content is fully read and the stream closed before Deserialize(String)
            ' parses it.
            Return Deserialize(input)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class
