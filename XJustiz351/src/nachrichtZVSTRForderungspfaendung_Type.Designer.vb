Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports GDS
Imports WSRtmNet

#Region "Class: nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke"

<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
    System.ComponentModel.DesignerCategoryAttribute("code"),
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
 Partial Public Class nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke
    Inherits System.Object

#Region "Class Member Declarations"
    Private _shouldSerializedatum As Boolean
    Private _shouldSerializewertinEuro As Boolean

    Private mnummer As String
    Private mwertinEuro As Decimal
    Private mdatum As Date

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

    '''<remarks/>
    Public Property nummer As String
        Get
            Return Me.mnummer
        End Get
        Set
            Me.mnummer = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("wert.inEuro")>
    Public Property wertinEuro As Decimal
        Get
            Return Me.mwertinEuro
        End Get
        Set
            Me.mwertinEuro = value
            Me._shouldSerializewertinEuro = True
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public Property datum As Date
        Get
            Return Me.mdatum
        End Get
        Set
            Me.mdatum = value
            Me._shouldSerializedatum = True
        End Set
    End Property


#Region "Serializer/Deserializer/Cloner"
    '''<remarks/>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml =
                New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(
                GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke))
            End If
            Return _serializerXml
        End Get
    End Property

    '''<remarks/>
    Public Overridable Function ShouldSerializewertinEuro() As Boolean
        Return Me._shouldSerializewertinEuro
    End Function

    '''<remarks/>
    Public Overridable Function ShouldSerializedatum() As Boolean
        Return Me._shouldSerializedatum
    End Function

    '''<remarks/>
    Public Overridable Function ShouldSerializenummer() As Boolean
        Return Not String.IsNullOrEmpty(Me.nummer)
    End Function

    Public Overridable Function Serialize() As String
        Dim output As String
        Dim rd As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim ws As New XmlWriterSettings()
            ws.Indent = True
            ws.IndentChars = "  "
            ws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, ws)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            rd = New StreamReader(ms)
            output = rd.ReadToEnd()
        Finally
            If (rd IsNot Nothing) Then
                rd.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
        Return output
    End Function

    Public Shared Function Deserialize(input As String,
                                       ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke,
                                       ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String,
                                       ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke)
    End Function

    Public Overridable Function SaveToFile(fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke,
                                        ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke.Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region
End Class

#End Region

#Region "Class: nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege"

<Serializable>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
    System.ComponentModel.DesignerCategoryAttribute("code"),
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
 Partial Public Class nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege
    Inherits System.Object

#Region "Class Member Declarations"
    Private _shouldSerializeantragerteilungEinerAusfertigung As Boolean
    Private mantragerteilungEinerAusfertigung As Boolean

    Private mantragzustellung As CodeZVSTRAntragZustellung
    Private mpkh As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh
    Private mantragweiterer As String

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

    '''<remarks/>
    Public Sub New()
        MyBase.New()
        Me.mantragerteilungEinerAusfertigung = True
    End Sub

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("antrag.erteilungEinerAusfertigung")>
    Public Property antragerteilungEinerAusfertigung As Boolean
        Get
            Return Me.mantragerteilungEinerAusfertigung
        End Get
        Set
            Me.mantragerteilungEinerAusfertigung = value
            Me._shouldSerializeantragerteilungEinerAusfertigung = True
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("antrag.zustellung")>
    Public Property antragzustellung As CodeZVSTRAntragZustellung
        Get
            Return Me.mantragzustellung
        End Get
        Set
            Me.mantragzustellung = value
        End Set
    End Property

    '''<remarks/>
    Public Property pkh As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh
        Get
            Return Me.mpkh
        End Get
        Set
            Me.mpkh = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("antrag.weiterer")>
    Public Property antragweiterer As String
        Get
            Return Me.mantragweiterer
        End Get
        Set
            Me.mantragweiterer = value
        End Set
    End Property

#Region "Serializer/Deserializer/Cloner"
    '''<remarks/>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml =
                New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(
                GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege))
            End If
            Return _serializerXml
        End Get
    End Property

    '''<remarks/>
    Public Overridable Function ShouldSerializeantragerteilungEinerAusfertigung() As Boolean
        Return Not Equals(Me.mantragerteilungEinerAusfertigung, Nothing)
    End Function

    '''<remarks/>
    Public Overridable Function ShouldSerializeantragzustellung() As Boolean
        Return Not Equals(Me.mantragzustellung, Nothing)
    End Function

    '''<remarks/>
    Public Overridable Function ShouldSerializepkh() As Boolean
        Return Not Equals(Me.mpkh, Nothing)
    End Function

    '''<remarks/>
    Public Overridable Function ShouldSerializeantragweiterer() As Boolean
        Return Not String.IsNullOrEmpty(Me.antragweiterer)
    End Function

    Public Overridable Function Serialize() As String
        Dim output As String
        Dim rd As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim ws As New XmlWriterSettings()
            ws.Indent = True
            ws.IndentChars = "  "
            ws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, ws)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            rd = New StreamReader(ms)
            output = rd.ReadToEnd()
        Finally
            If (rd IsNot Nothing) Then
                rd.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
        Return output
    End Function

    Public Shared Function Deserialize(input As String,
                                       ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege,
                                       ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String,
                                       ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege)
    End Function

    Public Overridable Function SaveToFile(fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege,
                                        ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege.Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region
End Class

#End Region

#Region "Class: nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh"

<Serializable>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
    System.ComponentModel.DesignerCategoryAttribute("code"),
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
 Partial Public Class nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh
    Inherits System.Object

#Region "Class Member Declarations"
    Private _shouldSerializepkhbewilligen As Boolean
    Private mglaeubiger As TypeGDSRefRollennummer

    Private mpkhbewilligen As Boolean

    Private mrabeiordnung As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

    '''<remarks/>
    Public Sub New()
        MyBase.New()
        Me.mpkhbewilligen = False
    End Sub

    '''<remarks/>
    Public Property glaeubiger As TypeGDSRefRollennummer
        Get
            Return Me.mglaeubiger
        End Get
        Set
            Me.mglaeubiger = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("pkh.bewilligen")>
    Public Property pkhbewilligen As Boolean
        Get
            Return Me.mpkhbewilligen
        End Get
        Set
            Me.mpkhbewilligen = value
            Me._shouldSerializepkhbewilligen = True
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ra.beiordnung")>
    Public Property rabeiordnung As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung
        Get
            Return Me.mrabeiordnung
        End Get
        Set
            Me.mrabeiordnung = value
        End Set
    End Property

#Region "Serializer/Deserializer/Cloner"
    '''<remarks/>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml =
                New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(
                GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh))
            End If
            Return _serializerXml
        End Get
    End Property

    '''<remarks/>
    Public Overridable Function ShouldSerializepkhbewilligen() As Boolean
        Return Not Equals(Me.mpkhbewilligen, Nothing)
    End Function

    '''<remarks/>
    Public Overridable Function ShouldSerializeglaeubiger() As Boolean
        Return Not Equals(Me.mglaeubiger, Nothing)
    End Function

    '''<remarks/>
    Public Overridable Function ShouldSerializerabeiordnung() As Boolean
        Return Not Equals(Me.mrabeiordnung, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim output As String
        Dim rd As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim ws As New XmlWriterSettings()
            ws.Indent = True
            ws.IndentChars = "  "
            ws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, ws)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            rd = New StreamReader(ms)
            output = rd.ReadToEnd()
        Finally
            If (rd IsNot Nothing) Then
                rd.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
        Return output
    End Function

    Public Shared Function Deserialize(input As String,
                                       ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh,
                                       ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String,
                                       ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh)
    End Function

    Public Overridable Function SaveToFile(fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh,
                                        ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkh.Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region
End Class
#End Region

#Region "Class: nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung"

<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
    System.ComponentModel.DesignerCategoryAttribute("code"),
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
 Partial Public Class nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung
    Inherits System.Object

#Region "Class Member Declarations"
    Private _shouldSerializerabeiordnen As Boolean
    Private mrabeiordnen As Boolean

    Private mbegruendung As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung
    Private mbeizuordnenderRechtsanwalt As TypeGDSRefRollennummer

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

    '''<remarks/>
    Public Sub New()
        MyBase.New()
        Me.mrabeiordnen = True
    End Sub

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ra.beiordnen")>
    Public Property rabeiordnen As Boolean
        Get
            Return Me.mrabeiordnen
        End Get
        Set
            Me.mrabeiordnen = value
            Me._shouldSerializerabeiordnen = True
        End Set
    End Property

    '''<remarks/>
    Public Property begruendung As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung
        Get
            Return Me.mbegruendung
        End Get
        Set
            Me.mbegruendung = value
        End Set
    End Property

    '''<remarks/>
    Public Property beizuordnenderRechtsanwalt As TypeGDSRefRollennummer
        Get
            Return Me.mbeizuordnenderRechtsanwalt
        End Get
        Set
            Me.mbeizuordnenderRechtsanwalt = value
        End Set
    End Property

#Region "Serializer/Deserializer/Cloner"
    '''<remarks/>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml =
                New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(
                GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung))
            End If
            Return _serializerXml
        End Get
    End Property

    '''<remarks/>
    Public Overridable Function ShouldSerializerabeiordnen() As Boolean
        Return Not Equals(Me.mrabeiordnen, Nothing)
    End Function

    '''<remarks/>
    Public Overridable Function ShouldSerializebegruendung() As Boolean
        Return Not Equals(Me.mbegruendung, Nothing)
    End Function

    '''<remarks/>
    Public Overridable Function ShouldSerializebeizuordnenderRechtsanwalt() As Boolean
        Return Not Equals(Me.mbeizuordnenderRechtsanwalt, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim output As String
        Dim rd As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim ws As New XmlWriterSettings()
            ws.Indent = True
            ws.IndentChars = "  "
            ws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, ws)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            rd = New StreamReader(ms)
            output = rd.ReadToEnd()
        Finally
            If (rd IsNot Nothing) Then
                rd.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
        Return output
    End Function

    Public Shared Function Deserialize(input As String,
                                       ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung,
                                       ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String,
                                       ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung)
    End Function

    Public Overridable Function SaveToFile(fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung,
                                        ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnung.Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region
End Class

#End Region
