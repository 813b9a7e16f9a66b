' Base type for code-list values. Each instance carries code and name as child elements, plus
' listURI and listVersionID as attributes. The XmlInclude list lets one serializer built for Code
' also write and read each listed derived code type. The Serialize/Deserialize region turns an
' instance into an XML string and back through a serializer created on first use, while SaveToFile
' and LoadFromFile go through those string methods to reach files. Overloads without an encoding
' use UTF-8, and those with a ByRef exception report failure as False instead of throwing.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xoev.de/schemata/code/1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeNachrichtentyp)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodePraefix)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeDVDVBehoerdenschluessel)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBehoerdenkennung)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeNachrichtentypTyp4)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeErreichbarkeit)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGemeindeVZAmtlicherGemeindeschluessel)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeZielstaat)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeXMeldITUebermittlungsanlassLandesspezifisch)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeXMeldITKonsequenzFehler)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeXMeldITFehlercodeslandesspezifisch)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeXMeldITArtderUntersuchung)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeXMeldITAenderungsart)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeXMeldNachrichten)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeXMeldDatenuebermittlungsanlaesse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeWohnungsstatus)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeWohnungsart)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeWiderspruecheUebermittlungssperrenEintragungErgebnis)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeWahlausschluss)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeVorausgefuellterMeldescheinAntwortstatus)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeVerwaltungspolitischeCodierungKreis)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeVerwaltungspolitischeCodierungBundesland)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeVerwaltungspolitischeCodierungBezirk)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeStornierung)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeStaatsangehoerigkeitGlaubhaftmachung)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeStaatsangehoerigkeit)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeStaat)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeRuecksendungeinerNachricht)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeReligionnichtSteuererhebend)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeReligionSteuererhebend)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodePassversagungStatus)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodePassundAusweisdokumente)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodePartnerschaftsinformation)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodePartnerdatenAnlassderFortschreibung)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBZStStornierung)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeAuskunftsfaehlermeld)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeMelderegisterauskunftErgebnisstatus)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeMelderegisterAbweichung)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeMeldebescheinigungZustellvariante)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeMeldebescheinigungAnforderungselement)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeMIMEType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeLRAAenderungAnlass)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeKircheHintergrundinformation)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGesetzlicherVertreter)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGeschlecht)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGebiet)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeFortschreibungAenderungsart)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeFamilienstandBeendigungsgrund)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeFamilienstand)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeEhegatteoderLebenspartner)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeDatenabrufPersonensucheAnforderungselement)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeDatenabrufNichterstellungGrund)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeDatenabrufFreieSucheAnforderungselement)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeDatenabrufFreieSucheAktualitaetSucheStatus)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeDatenabrufErgebnisstatus)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeDSRVBruttolieferungAnlass)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBfJFuehrungszeugnisVerwendungszweck)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBfJFuehrungszeugnisGebuehr)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBfJFuehrungszeugnisBehoerdenkennzeichen)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBfJFuehrungszeugnisAnfrageart)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBfJFuehrungszeugnisAnerkennungsformSonstige)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBZStHinweisaufInkonsistenz)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBZStFehlercodeFachlich)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBZStBeendigungderZustaendigkeit)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBZStAntwortIdNrEhegatteLebenspartner)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeBZStAnforderungIdNr)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeAuskunftssperre)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeAntwortstatus)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeAnschriftUnbekannt)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeAnmeldungStatus)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeAZRFehlercodeFachlich)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeAZRAnlass))>  _
    Partial Public Class Code
        
        ''' <summary>
        ''' Backing fields for the four public properties. They start as Nothing, and while a field
        ''' is Nothing the serializer leaves that element or attribute out of the XML.
        ''' </summary>
        Private mcode As String
        
        Private mname As String
        
        Private mlistURI As String
        
        Private mlistVersionID As String
        
        ''' <summary>
        ''' Serializer built for Code itself. It is separate from the serializers that derived
        ''' classes such as CodeGemeindeVZAmtlicherGemeindeschluessel keep for their own type.
        ''' </summary>
        Private Shared sSerializer As Xml.Serialization.XmlSerializer
        
        ''' <summary>
        ''' Unqualified form writes and reads the code element in no namespace, even though the type
        ''' itself belongs to the xoev code namespace. The token data type is the schema type the
        ''' serializer records for the value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="token")>  _
        Public Property code() As String
            Get
                Return Me.mcode
            End Get
            Set
                Me.mcode = value
            End Set
        End Property
        
        ''' <summary>
        ''' The name element, like code, is unqualified and so carries no namespace;
        ''' normalizedString is its schema data type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>  _
        Public Property name() As String
            Get
                Return Me.mname
            End Get
            Set
                Me.mname = value
            End Set
        End Property
        
        ''' <summary>
        ''' Marked as an attribute, so listURI appears on the code element itself rather than as a
        ''' child; anyURI is its schema type.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property listURI() As String
            Get
                Return Me.mlistURI
            End Get
            Set
                Me.mlistURI = value
            End Set
        End Property
        
        ''' <summary>
        ''' Also written as an attribute, next to listURI, with schema type normalizedString.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="normalizedString")>  _
        Public Property listVersionID() As String
            Get
                Return Me.mlistVersionID
            End Get
            Set
                Me.mlistVersionID = value
            End Set
        End Property
        
        #Region "Serialize/Deserialize"
        
        Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    ' Because of the XmlInclude attributes on Code, this serializer also handles
                    ' the listed subclasses. Serializing a
                    ' CodeGemeindeVZAmtlicherGemeindeschluessel through it writes xsi:type naming
                    ' the derived type, and reading such XML creates the derived instance.
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(Code))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Serialisiert ein Objekt in eine XML-String
        ''' </summary>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' sr and ms start as Nothing so the Finally block knows which objects exist when an
            ' exception interrupts the steps below.
            Dim sr As IO.StreamReader = Nothing
            Dim ms As IO.MemoryStream = Nothing
            Try
                ms = New IO.MemoryStream()
                Dim xs As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                ' The writer encodes with this encoding and names it in the XML declaration it
                ' emits; the reader below decodes with the same encoding so the text round-trips
                ' unchanged.
                xs.Encoding = encoding
                Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xs)
                ' Me may be a subclass instance. For types in the XmlInclude list the output
                ' carries xsi:type; for a subclass missing from the list the serializer throws.
                Serializer.Serialize(xw, Me)
                ' Rewinding is required because the writer leaves the position at the end; without
                ' it ReadToEnd would return an empty string.
                ms.Seek(0, IO.SeekOrigin.Begin)
                ' This StreamReader overload detects a leading byte-order mark and drops it, so
                ' the returned string starts with the XML declaration itself.
                sr = New IO.StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                ' Disposing sr also closes ms. ms is disposed on its own as well, so it is
                ' released when the failure happened before sr was created.
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        Public Overridable Function Serialize() As String
            ' Parameterless form; the result is the same as calling
            ' Serialize(System.Text.Encoding.UTF8).
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Deserialisiert ein Objekt aus einer XML-String
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Code, ByRef exception As System.Exception) As Boolean
            ' Outputs are reset before parsing, so after a False result obj is Nothing and
            ' exception holds the error, and after True exception is Nothing.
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
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Code) As Boolean
            ' The exception slot receives Nothing here, so the error detail is lost and only the
            ' Boolean reaches the caller.
            Return Deserialize(input, obj, Nothing)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As Code
            Dim ss As IO.StringReader = Nothing
            Try
                ' A Nothing input already fails in the StringReader constructor; malformed XML or
                ' a wrong root element makes the serializer throw.
                ss = New IO.StringReader(input)
                Dim xr As System.Xml.XmlReader = System.Xml.XmlReader.Create(ss)
                ' The result can be a derived instance when the XML carries xsi:type for one of
                ' the included types, so callers can test it with TypeOf.
                Return CType(Serializer.Deserialize(xr),Code)
            Finally
                If (Not (ss) Is Nothing) Then
                    ss.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s As IO.Stream) As Code
            ' The stream is read from its current position and is not closed here; disposing it
            ' stays with the caller.
            Return CType(Serializer.Deserialize(s),Code)
        End Function
        
        ''' <summary>
        ''' Serializes current Object into file
        ''' </summary>
        ''' <param name="fileName">full path of outupt xml file</param>
        ''' <param name="exception">Exceptions (if any)</param>
        ''' <returns>True if seriliazion was successful otherwiese false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            ' Runs the throwing overload and converts any exception into a False result plus the
            ' caught error.
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Defaults the encoding to UTF-8 while keeping the error-reporting form.
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' UTF-8 default for the throwing form; errors propagate to the caller.
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As IO.StreamWriter = Nothing
            Try
                ' The XML string is produced before the file is touched, so a serialization error
                ' leaves an existing file as it was.
                Dim xml As String = Me.Serialize(encoding)
                ' False means overwrite rather than append, and the same encoding used for the
                ' string is used for the file bytes.
                sw = New IO.StreamWriter(fileName, false, encoding)
                ' WriteLine appends a line break, so the file is one character sequence longer
                ' than the serialized string.
                sw.WriteLine(xml)
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
            End Try
        End Sub
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As Code, ByRef exception As System.Exception) As Boolean
            ' Clearing obj first guarantees a failed load returns Nothing instead of whatever the
            ' caller's variable held before.
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Code, ByRef exception As System.Exception) As Boolean
            ' Supplies UTF-8 and forwards both ByRef outputs unchanged.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Code) As Boolean
            ' Passes Nothing for the exception target, so only the Boolean and obj reach the
            ' caller.
            Return LoadFromFile(fileName, obj, Nothing)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As Code
            ' UTF-8 default for the throwing form; a missing file or bad XML raises an exception
            ' here.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As Code
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' FileMode.Open throws when the file is missing instead of creating it, and
                ' FileAccess.Read opens the file for reading only.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file, encoding)
                ' The whole file is read into memory first, so parsing works on a string rather
                ' than on the open file.
                Dim xmlString As String = sr.ReadToEnd
                ' The handle is released before Deserialize runs. The repeated disposals in
                ' Finally only matter when an exception skipped these two lines.
                sr.Close
                file.Close
                ' Goes through the string overload, so the same root and type rules apply as for
                ' XML passed in directly.
                Return Deserialize(xmlString)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        #End Region
    End Class
