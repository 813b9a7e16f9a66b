' Three XML-serializable data classes in the xjustiz namespace describe one nested part of a
' message: the first holds three Boolean flags, a choice object, two repeated element arrays, a
' claim object and a further sub-object, and the second and third are the choice and claim types
' it holds. Each class carries the same helper set built around one lazily created shared
' XmlSerializer. Serialize renders the instance to an indented string, and SaveToFile writes that
' string to disk. LoadFromFile reads a whole file into a string and hands it to Deserialize. The
' overloads with ByRef parameters catch any exception and report it through a Boolean result,
' while the others let exceptions propagate to the caller.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<Serializable(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten
    ''' <summary>
    ''' Each of these three flags is set to True by the matching property setter the first time a
    ''' value is assigned through it, and no setter ever clears it again.
    ''' </summary>
    Private _shouldSerializeweitereVollstreckungstitelGemaessAnlage As Boolean
    Private _shouldSerializeweitereSchuldnerGemaessAnlage As Boolean
    Private _shouldSerializeweitereGlaeubigerGemaessAnlage As Boolean

    ''' <summary>
    ''' The field default of True means a freshly constructed instance writes this element as true
    ''' until a caller assigns False.
    ''' </summary>
    Private mweitereGlaeubigerGemaessAnlage As Boolean = True

    Private mweitereSchuldnerGemaessAnlage As Boolean = True

    ''' <summary>
    ''' Holds the choice object whose single Boolean is written under one of several element names;
    ''' when Nothing, the element is left out, as ShouldSerializeauswahl_beschluss shows.
    ''' </summary>
    Private mauswahl_beschluss As _
        nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss

    ''' <summary>
    ''' Because the property carries XmlElement rather than XmlArray, each entry is written as a
    ''' repeated sibling element with no wrapper element, and a Nothing array writes none.
    ''' </summary>
    Private mvollstreckungstitel() As TypeZVSTRVollstreckungstitel

    ''' <summary>
    ''' Starts as True like the other two flag fields, so it is emitted as true unless changed.
    ''' </summary>
    Private mweitereVollstreckungstitelGemaessAnlage As Boolean = True

    Private mforderung As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung

    ''' <summary>
    ''' Repeated like the titles array: each entry becomes its own element with the dotted element
    ''' name given on the property, and Nothing produces no such elements.
    ''' </summary>
    Private mauswahl_ermaechtigungengerichtsvollzieher() As _
        nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieher

    Private mvomGerichtAuszufuellen As _
        nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen

    ''' <summary>
    ''' Shared by every instance of this class and filled on first use by SerializerXml; it is never
    ''' reset afterwards.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''<remarks/>
    Public Property weitereGlaeubigerGemaessAnlage() As Boolean
        Get
            Return mweitereGlaeubigerGemaessAnlage
        End Get
        Set(value As Boolean)
            mweitereGlaeubigerGemaessAnlage = value
            ' The setter runs on every assignment, including those the XmlSerializer makes while
            ' reading, so the flag is also set after a successful Deserialize that contained this
            ' element.
            _shouldSerializeweitereGlaeubigerGemaessAnlage = True
        End Set
    End Property

    '''<remarks/>
    Public Property weitereSchuldnerGemaessAnlage() As Boolean
        Get
            Return mweitereSchuldnerGemaessAnlage
        End Get
        Set(value As Boolean)
            mweitereSchuldnerGemaessAnlage = value
            _shouldSerializeweitereSchuldnerGemaessAnlage = True
        End Set
    End Property

    '''<remarks/>
    Public Property auswahl_beschluss() _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss
        Get
            Return mauswahl_beschluss
        End Get
        Set
            mauswahl_beschluss = Value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("vollstreckungstitel")> _
    Public Property vollstreckungstitel() As TypeZVSTRVollstreckungstitel()
        Get
            ' Returns the array reference held in the field, so changing its entries in place is
            ' seen by the next Serialize without calling the setter.
            Return mvollstreckungstitel
        End Get
        Set
            ' Nothing is accepted and simply means no vollstreckungstitel elements are written.
            mvollstreckungstitel = Value
        End Set
    End Property

    '''<remarks/>
    Public Property weitereVollstreckungstitelGemaessAnlage() As Boolean
        Get
            Return mweitereVollstreckungstitelGemaessAnlage
        End Get
        Set(value As Boolean)
            mweitereVollstreckungstitelGemaessAnlage = value
            _shouldSerializeweitereVollstreckungstitelGemaessAnlage = True
        End Set
    End Property

    '''<remarks/>
    Public Property forderung() As _
        nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung
        Get
            Return mforderung
        End Get
        Set
            mforderung = Value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("auswahl_ermaechtigungen.gerichtsvollzieher")> _
    Public Property auswahl_ermaechtigungengerichtsvollzieher() _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieher()
        Get
            Return mauswahl_ermaechtigungengerichtsvollzieher
        End Get
        Set
            mauswahl_ermaechtigungengerichtsvollzieher = Value
        End Set
    End Property

    '''<remarks/>
    Public Property vomGerichtAuszufuellen() _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen
        Get
            Return mvomGerichtAuszufuellen
        End Get
        Set
            mvomGerichtAuszufuellen = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the serializer for this exact type once, then hands back the cached one; Serialize,
    ''' both parsing overloads and therefore SaveToFile and LoadFromFile all depend on it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Only the first call pays the cost of creating the serializer; later calls reuse the
            ' stored instance.
            If _serializerXml Is Nothing Then
                _serializerXml =
                    (New System.Xml.Serialization.XmlSerializerFactory()) _
                        .CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializeweitereGlaeubigerGemaessAnlage() As Boolean
        ' Comparing a boxed Boolean with Nothing never finds them equal, so this returns True for
        ' both values: with the field False the element is still written, as false.
        Return Not Object.Equals(mweitereGlaeubigerGemaessAnlage, Nothing)
    End Function

    Public Overridable Function ShouldSerializeweitereSchuldnerGemaessAnlage() As Boolean
        Return Not Object.Equals(mweitereSchuldnerGemaessAnlage, Nothing)
    End Function

    Public Overridable Function ShouldSerializeweitereVollstreckungstitelGemaessAnlage() As Boolean
        ' Same boxing rule as the two flags above, so this flag is always emitted as well.
        Return Not Object.Equals(mweitereVollstreckungstitelGemaessAnlage, Nothing)
    End Function

    Public Overridable Function ShouldSerializeauswahl_beschluss() As Boolean
        ' For this reference-typed field the check is a plain null test: Nothing returns False and
        ' the element is omitted, any object returns True.
        Return Not Object.Equals(mauswahl_beschluss, Nothing)
    End Function

    Public Overridable Function ShouldSerializeforderung() As Boolean
        Return Not Object.Equals(mforderung, Nothing)
    End Function

    Public Overridable Function ShouldSerializevomGerichtAuszufuellen() As Boolean
        ' Omits the court-filled part whenever the field is Nothing.
        Return Not Object.Equals(mvomGerichtAuszufuellen, Nothing)
    End Function


    ''' <summary>
    ''' Documents the object into a string. 
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ' Output goes to memory first so the finished XML can be read back as one string.
            ms = New MemoryStream()
            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            ' Each attribute is placed on its own line; together with two-space indentation this
            ' shapes the text that SaveToFile writes to disk.
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)

            ' The shared serializer walks this instance and every nested object, consulting the
            ' ShouldSerialize functions to decide which elements appear.
            SerializerXml.Serialize(xw, Me)
            ' After writing, the stream position sits at the end; without rewinding, ReadToEnd
            ' would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            ' The StreamReader turns the bytes the XmlWriter produced back into text, which
            ' becomes the result.
            Return sr.ReadToEnd()
        Finally
            ' Both readers are disposed even when serialization throws, so no partial string is
            ' returned in that case.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses the object from a string.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,
                                       ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten,
                                       ByRef exception As Exception) _
        As Boolean
        ' Both outputs are cleared before anything else, so on failure the caller sees obj as
        ' Nothing and exception holding the cause.
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the string overload, which does the actual parsing.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            ' Any exception is caught here, including malformed XML and a root of the wrong type,
            ' and reported through the ByRef parameter instead of being thrown.
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String,
                                       ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten) _
        As Boolean
        ' Passing Nothing as the ByRef exception argument gives the callee a temporary, so the
        ' exception is discarded and the caller only learns success or failure from the Boolean.
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten
        Dim sr As StringReader = Nothing
        Try
            ' Wraps the text so XmlReader.Create can read it; the reader is disposed in the
            ' Finally block whether parsing succeeds or throws.
            sr = New StringReader(input)
            ' DirectCast throws if the serializer returns some other type, so a mismatched
            ' document fails here rather than yielding a wrong object.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),
                              nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten
        ' Reads from the stream's current position and leaves the stream open; closing it remains
        ' the caller's job.
        Return DirectCast(SerializerXml.Deserialize(s),
                          nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten)
    End Function

    ''' <summary>
    ''' Save the document to a file.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String,
                                           ByRef exception As Exception) As Boolean
        ' Cleared first so a successful save returns True with exception still Nothing.
        exception = Nothing
        Try
            ' Any failure, from serialization or file access, lands in the Catch below.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a serialization error throws before any
            ' existing file is touched.
            Dim inputXml As String = Serialize()
            Dim fileInfo As New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8 text.
            sw = fileInfo.CreateText
            ' WriteLine adds a line break after the XML, so the file ends with a newline that
            ' Serialize itself did not produce.
            sw.WriteLine(inputXml)
            ' Closing here flushes the text; the Dispose in Finally then also covers the path
            ' where an exception skipped this line.
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Load the object from a file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten,
                                        ByRef exception As Exception) As Boolean
        ' Resetting obj first guarantees it is Nothing whenever False is returned.
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the single-argument overload, which reads and parses the file.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten) _
        As Boolean
        ' As with Deserialize, the Nothing argument makes the exception detail unreachable for the
        ' caller.
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws when the file does not exist, and the read-only access means
            ' the file is never created or changed here.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            'read the file into a typed variable
            sr = New StreamReader(fs)
            ' The whole file is read into memory and both handles are closed before parsing, so a
            ' parse error never keeps the file open.
            Dim contents As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            ' Parsing goes through the string overload, so the same type check applies to file
            ' input.
            Return Deserialize(contents)
        Finally
            ' Disposing after the earlier Close is harmless and releases the handles if ReadToEnd
            ' threw.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
System.SerializableAttribute(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss
    ''' <summary>
    ''' Set by the ItemElementName setter and read by ShouldSerializeItemElementName to tell an
    ''' assigned value from the untouched default.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    ''' <summary>
    ''' Set by the Item setter on every assignment.
    ''' </summary>
    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' The single Boolean value carried by this choice; the element name it is written under is
    ''' held separately in mitemElementName.
    ''' </summary>
    Private mitem As Boolean

    ''' <summary>
    ''' Holds which of the element names on Item applies, as an enum value of ItemChoiceType2.
    ''' </summary>
    Private mitemElementName As ItemChoiceType2

    ''' <summary>
    ''' Cache for this class's own serializer, separate from the ones in the other two classes.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("beschluss.anordnungDerVollstreckungZurNachtzeitSonnUndFeiertage"), _
     System.Xml.Serialization.XmlElementAttribute("durchsuchungsbeschluss"), _
     System.Xml.Serialization.XmlElementAttribute("durchsuchungsbeschluss.beschlussAnordnungDerVollstreckungZurNachtzeitSonnUndFeiertage"), _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
    Public Property Item() As Boolean
        Get
            ' Through the XmlChoiceIdentifier on this property, the serializer writes the value
            ' under the element name selected by ItemElementName, and on reading sets
            ' ItemElementName from the element it met.
            Return mitem
        End Get
        Set(value As Boolean)
            mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ItemElementName() As ItemChoiceType2
        Get
            ' Ignored as an element of its own; it is used only as the choice identifier that
            ' names Item's element.
            Return mitemElementName
        End Get
        Set(value As ItemChoiceType2)
            ' Assigning any member, including one with underlying value 0, marks the choice as
            ' explicitly set.
            mitemElementName = value
            _shouldSerializeItemElementName = True
        End Set
    End Property

    ''' <summary>
    ''' Created once per process for this type and reused by Serialize and both parsing overloads.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml =
                    (New System.Xml.Serialization.XmlSerializerFactory()) _
                        .CreateSerializer(
                            GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializeItem() As Boolean
        ' The boxed Boolean never equals Nothing, so Item is always written, whether True or
        ' False.
        Return Not Object.Equals(mitem, Nothing)
    End Function

    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        ' An explicit assignment through the setter wins regardless of the enum value.
        If _shouldSerializeItemElementName Then Return True
        ' Without one, only a nonzero value counts: a fresh instance holds 0 and returns False,
        ' while a value of 2 returns True.
        Return CInt(mitemElementName) <> 0
    End Function


    ''' <summary>
    ''' Documents the object into a string. 
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)

            ' Writes only this choice object; it does not need the outer class to be serialized.
            SerializerXml.Serialize(xw, Me)
            ' Rewinding is needed here for the same reason as in the outer class: without it the
            ' read returns nothing.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses the object from a string.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,
                                       ByRef obj As _
                                           nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss,
                                       ByRef exception As Exception) _
        As Boolean
        ' Outputs are cleared up front so a failed parse leaves no stale object behind.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            ' Every exception type is caught, so callers of this overload never see a throw from
            ' parsing.
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String,
                                       ByRef obj As _
                                           nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss) _
        As Boolean
        ' The exception detail is dropped; only the Boolean reaches the caller.
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' The document must have this choice type as its root, or the DirectCast fails.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),
                              nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss
        ' The stream is read from where it stands and is not closed here.
        Return DirectCast(SerializerXml.Deserialize(s),
                          nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss)
    End Function

    ''' <summary>
    ''' Save the document to a file.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Errors from both Serialize and file creation are turned into a False result below.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' The XML is fully built before the target file is created or truncated.
            Dim inputXml As String = Serialize()
            Dim fileInfo As New FileInfo(fileName)
            ' Overwrites any existing file at that path.
            sw = fileInfo.CreateText
            sw.WriteLine(inputXml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Load the object from a file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As _
                                            nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss,
                                        ByRef exception As Exception) As Boolean
        ' Both ByRef outputs start as Nothing so only a successful load sets obj.
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            ' The caught exception is handed back unchanged.
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As _
                                            nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss) _
        As Boolean
        ' Nothing for the exception argument means the caller only gets True or False.
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_beschluss
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Throws when the path is missing; the file is opened for reading only.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            'read the file into a typed variable
            sr = New StreamReader(fs)
            ' Content is fully read into a string before parsing begins.
            Dim contents As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            ' Parsing happens after both file handles have been closed.
            Return Deserialize(contents)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
System.SerializableAttribute(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung
    ''' <summary>
    ''' Each of these three objects is written under its own dotted element name and left out when
    ''' Nothing.
    ''' </summary>
    Private manteilsarthauptforderungen As _
        nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen

    Private manteilsartteilforderungen As _
        nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsartteilforderungen

    Private manteilsartrestforderungen As _
        nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsartrestforderungen

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anteilsart.hauptforderungen")> _
    Public Property anteilsarthauptforderungen() _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen
        Get
            ' Returns the stored object itself, so edits to it show up in later output without
            ' reassigning.
            Return manteilsarthauptforderungen
        End Get
        Set
            ' Assigning Nothing removes the element from the next Serialize.
            manteilsarthauptforderungen = Value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anteilsart.teilforderungen")> _
    Public Property anteilsartteilforderungen() _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsartteilforderungen
        Get
            Return manteilsartteilforderungen
        End Get
        Set
            manteilsartteilforderungen = Value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anteilsart.restforderungen")> _
    Public Property anteilsartrestforderungen() _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsartrestforderungen
        Get
            Return manteilsartrestforderungen
        End Get
        Set
            manteilsartrestforderungen = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily built serializer for the claim type, shared by all of its instances.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml =
                    (New System.Xml.Serialization.XmlSerializerFactory()) _
                        .CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializeanteilsarthauptforderungen() As Boolean
        ' Only non-Nothing parts are written: with just the first part set, a single element
        ' appears and the other two are omitted.
        Return Not Object.Equals(manteilsarthauptforderungen, Nothing)
    End Function

    Public Overridable Function ShouldSerializeanteilsartteilforderungen() As Boolean
        ' Same null test as above for the second part.
        Return Not Object.Equals(manteilsartteilforderungen, Nothing)
    End Function

    Public Overridable Function ShouldSerializeanteilsartrestforderungen() As Boolean
        ' Same null test for the third part; with all three Nothing the claim serializes to an
        ' empty element.
        Return Not Object.Equals(manteilsartrestforderungen, Nothing)
    End Function


    ''' <summary>
    ''' Documents the object into a string. 
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)

            ' Nested objects of the three part types are serialized as children by the same call.
            SerializerXml.Serialize(xw, Me)
            ' Without this rewind the following read would start at the end and return an empty
            ' string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses the object from a string.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,
                                       ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung,
                                       ByRef exception As Exception) _
        As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates parsing to the string overload below.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String,
                                       ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung) _
        As Boolean
        ' The exception detail is lost on this path.
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' A root element of another type makes the cast fail and the exception propagate.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),
                              nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung
        ' Leaves ownership of the stream with the caller.
        Return DirectCast(SerializerXml.Deserialize(s),
                          nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung)
    End Function

    ''' <summary>
    ''' Save the document to a file.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Produced before the file is touched, so a failure here leaves any existing file
            ' intact.
            Dim inputXml As String = Serialize()
            Dim fileInfo As New FileInfo(fileName)
            ' Replaces the contents of an existing file at that path.
            sw = fileInfo.CreateText
            sw.WriteLine(inputXml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Load the object from a file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung,
                                        ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Failures of the single-argument overload are reported through the ByRef parameter.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung) _
        As Boolean
        ' Only the Boolean result reaches the caller here.
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) _
        As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file throws FileNotFoundException, which the wrapper overloads turn into a
            ' False result.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            'read the file into a typed variable
            sr = New StreamReader(fs)
            ' Reads the whole file as text before any XML parsing.
            Dim contents As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            ' Returns a new claim object built from the file's contents.
            Return Deserialize(contents)
        Finally
            ' Releases the file handles even if reading the text threw.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
