' Holds the XML data classes for a natural person in the XJustiz namespace. There is a full-name
' record, a person record and two nested anonymous types. The person record joins names, birth and
' death data, addresses, nationality, contact and bank data, and the two nested types. Properties
' sit on private backing fields. List and object properties create an empty instance the first
' time they are read, and ShouldSerialize methods tell XmlSerializer to skip empty lists and
' object fields that are still Nothing. Each class caches its own shared XmlSerializer. Serialize
' and Deserialize convert between an instance and XML text, and SaveToFile and LoadFromFile wrap
' them around a file. The Boolean overloads catch any exception and return it through a ByRef
' parameter instead of throwing.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace XJustiz.V2_4_0


    '''<comment>
    ''' Typbezeichnung: TypeGDS.Voller_Name
    '''</comment>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Type.GDS.Voller_Name", [Namespace]:="http://www.xjustiz.de")>  _
    Public Class TypeGDSVoller_Name

        ''' <summary>
        ''' Plain string name parts. Each stays Nothing until it is assigned, and XmlSerializer
        ''' leaves a Nothing string out of the output, so an unset part produces no element at all.
        ''' </summary>
        Private mvorname As String

        Private mrufname As String

        Private mtitel As String

        Private mnamensvorsatz As String

        Private mnachname As String

        Private mgeburtsname As String

        ''' <summary>
        ''' Backing list for the repeated nachname.alt elements. It can be Nothing until the
        ''' nachnamealt getter first runs.
        ''' </summary>
        Private mnachnamealt As List(Of String)

        Private mnamenszusatz As String


        '''<comment>
        ''' Vornamen der Person, in Deutschland z. B. gemäß Eintrag im vorhandenen Ausweisdokument
        '''</comment>
        Public Property vorname() As String
            Get
                Return Me.mvorname
            End Get
            Set(ByVal value As String)
                Me.mvorname = value
            End Set
        End Property


        '''<comment>
        ''' Bekannter Rufname einer Person, nicht der standesamtlich eingetragene Vorname(n)
        '''</comment>
        Public Property rufname() As String
            Get
                Return Me.mrufname
            End Get
            Set(ByVal value As String)
                Me.mrufname = value
            End Set
        End Property


        '''<comment>
        ''' Deutscher (akademischer) Titel, z. B. gemäß Eintrag im vorhandenen Ausweisdokument. Ausländische Titel gehören in den Namenszusatz.
        '''</comment>
        Public Property titel() As String
            Get
                Return Me.mtitel
            End Get
            Set(ByVal value As String)
                Me.mtitel = value
            End Set
        End Property


        '''<comment>
        ''' Familiennamenzusatz, Präposition (Namensvorsatz), z. B. „von“, „van der“
        '''</comment>
        Public Property namensvorsatz() As String
            Get
                Return Me.mnamensvorsatz
            End Get
            Set(ByVal value As String)
                Me.mnamensvorsatz = value
            End Set
        End Property


        '''<comment>
        ''' Familienname, in Deutschland z. B. gemäß Eintrag im vorhandenen Ausweisdokument
        '''</comment>
        Public Property nachname() As String
            Get
                Return Me.mnachname
            End Get
            Set(ByVal value As String)
                Me.mnachname = value
            End Set
        End Property


        '''<comment>
        ''' Geburtsname einer Person
        '''</comment>
        Public Property geburtsname() As String
            Get
                Return Me.mgeburtsname
            End Get
            Set(ByVal value As String)
                Me.mgeburtsname = value
            End Set
        End Property


        '''<comment>
        ''' Alte Familiennamen. Z. B. Namensänderung bei Eheschließung. Einschließlich der Namenszusätze nach dem letzten Namensänderungsstempel.
        '''</comment>
        <System.Xml.Serialization.XmlElementAttribute("nachname.alt")>  _
        Public Property nachnamealt() As List(Of String)
            Get
                ' Because the list is created on first read, callers can Add to nachnamealt
                ' directly without a Nothing check, and ShouldSerializenachnamealt always gets a
                ' list back.
                If (Me.mnachnamealt Is Nothing) Then
                    Me.mnachnamealt = New List(Of String)
                End If
                Return Me.mnachnamealt
            End Get
            Set(ByVal value As List(Of String))
                ' Assigning Nothing is allowed. The next read of nachnamealt then replaces it with
                ' a new empty list.
                Me.mnachnamealt = value
            End Set
        End Property


        '''<comment>
        ''' Familiennamenzusatz, Präposition (Namensnachsatz), z. B. „gen. Knuthausen“
        '''</comment>
        Public Property namenszusatz() As String
            Get
                Return Me.mnamenszusatz
            End Get
            Set(ByVal value As String)
                Me.mnamenszusatz = value
            End Set
        End Property

        ''' <summary>
        ''' One serializer per class, shared by all instances and by the static Deserialize
        ''' overloads. It is kept and reused after first use instead of being rebuilt for every
        ''' call.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                ' Built lazily on the first Serialize, Deserialize or LoadFromFile call rather
                ' than when the class loads.
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSVoller_Name))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' XmlSerializer calls this by name before writing nachnamealt and omits the elements when
        ''' it returns False. The getter never returns Nothing, so the count decides. An empty list
        ''' gives 0 &gt; 0 = False and no nachname.alt appears. A list of two names gives True and
        ''' two sibling nachname.alt elements. And evaluates both sides, which works here because
        ''' the getter has already supplied a list.
        ''' </summary>
        Public Overridable Function ShouldSerializenachnamealt() As Boolean
            Return ((Not (Me.nachnamealt) Is Nothing) _
                        And (Me.nachnamealt.Count > 0))
        End Function

        ''' <summary>
        ''' Converts this instance to XML text. The shared serializer writes into a memory stream
        ''' through an XmlWriter, then the stream is rewound and read back as a string.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim sReader As StreamReader = Nothing
            Dim sMemoryStream As MemoryStream = Nothing

            Try
                sMemoryStream = New MemoryStream
                ' Default writer settings mean no indentation, so the XML comes back without line
                ' breaks between elements.
                Dim sWriterSettings As New XmlWriterSettings()
                Dim sWriter As XmlWriter = XmlWriter.Create(sMemoryStream, sWriterSettings)

                ' Writes every property whose ShouldSerialize method, if it has one, returns True,
                ' and every non-Nothing string.
                Serializer.Serialize(sWriter, Me)

                ' The writer leaves the stream positioned at its end. Without this seek, ReadToEnd
                ' would start there and return an empty string.
                sMemoryStream.Seek(0, SeekOrigin.Begin)

                sReader = New StreamReader(sMemoryStream)
                ' The Finally block still runs after this value is computed, so the returned
                ' string survives disposal of the reader and stream.
                Return sReader.ReadToEnd()
            Finally
                ' Disposing the StreamReader also closes the memory stream it wraps, so the second
                ' Dispose finds it already closed, which a Stream tolerates.
                If (Not (sReader) Is Nothing) Then sReader.Dispose()
                If (Not (sMemoryStream) Is Nothing) Then sMemoryStream.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Non-throwing parse. obj and exception are cleared first. On failure the caller gets obj
        ''' = Nothing, the caught exception and False. On success obj holds the new instance,
        ''' exception stays Nothing, and the result is True.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSVoller_Name, ByRef exception As System.Exception) As Boolean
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
        ''' Same as the three-argument form, but the caught exception is dropped, leaving only the
        ''' Boolean result and obj.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSVoller_Name) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses XML text and throws on failure. A Nothing input makes the StringReader
        ''' constructor throw ArgumentNullException. Malformed XML, or XML the serializer cannot map
        ''' to this type, surfaces as InvalidOperationException.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSVoller_Name
            Dim sReader As StringReader = Nothing
            Try
                sReader = New StringReader(input)
                ' The cast succeeds whenever parsing succeeds, because this serializer was created
                ' for exactly this type.
                Return CType(Serializer.Deserialize(XmlReader.Create(sReader)), TypeGDSVoller_Name)
            Finally
                If (Not (sReader) Is Nothing) Then sReader.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Reads from the stream's current position. The stream is not closed here and remains the
        ''' caller's to dispose.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGDSVoller_Name
            Return CType(Serializer.Deserialize(s), TypeGDSVoller_Name)
        End Function

        ''' <summary>
        ''' Non-throwing save. It returns False with the exception when serializing or writing the
        ''' file fails, and True otherwise.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                ' The XML is built before the file is opened, so a serialization failure leaves
                ' any existing file at fileName untouched.
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)

                ' CreateText creates the file or overwrites an existing one, and writes UTF-8
                ' text.
                streamWriter = xmlFile.CreateText()
                ' WriteLine adds a line terminator after the XML. A reader accepts whitespace
                ' after the root element, so LoadFromFile still parses the file.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                ' Matters when WriteLine throws before Close is reached. After a normal Close,
                ' this Dispose has nothing left to release.
                If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Non-throwing load. A missing or unreadable file and invalid XML all give False, obj =
        ''' Nothing and the exception.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSVoller_Name, ByRef exception As System.Exception) As Boolean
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

        ''' <summary>
        ''' Same as the three-argument form, but the caught exception is discarded.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSVoller_Name) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads the whole file into a string and closes it before parsing, so the file is no
        ''' longer held open while Deserialize runs or if it throws.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSVoller_Name
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist. Otherwise FileNotFoundException is
                ' thrown before anything is read, and read-only access lets another reader open
                ' the file at the same time.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' StreamReader uses a byte order mark if present and otherwise reads UTF-8, the
                ' encoding SaveToFile writes.
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

                Return Deserialize(xmlString)
            Finally
                ' On the normal path both objects are already closed, so these calls matter only
                ' when reading throws. Disposing them again, in either order, is harmless.
                If (Not (file) Is Nothing) Then file.Dispose()
                If (Not (sr) Is Nothing) Then sr.Dispose()
            End Try
        End Function
    End Class


    '''<comment>
    ''' Typbezeichnung: TypeGDS.NatuerlichePerson
    '''</comment>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Type.GDS.NatuerlichePerson", [Namespace]:="http://www.xjustiz.de")>  _
    Public Class TypeGDSNatuerlichePerson

        ''' <summary>
        ''' Backing fields for the person's properties. Reference fields stay Nothing until their
        ''' getter is first read or a value is assigned. For the single-object fields, that
        ''' difference alone decides whether the element is written; see the ShouldSerialize methods
        ''' that test the fields directly.
        ''' </summary>
        Private mvollerName As List(Of TypeGDSVoller_Name)

        Private mweitererName As List(Of String)

        Private mgeburt As TypeGDSGeburt

        Private mtod As TypeGDSTod

        Private mgeschlecht As CodeGDSGeschlecht

        Private mfamilienstand As CodeGDSFamilienstand

        Private manschrift As List(Of TypeGDSAnschrift)

        Private manschriftgerichtsfach As TypeGDSAnschriftGerichtsfach

        Private mstaatsangehoerigkeit As List(Of CodeGDSStaaten)

        Private mpersonalstatut As CodeGDSPersonalstatut

        Private mberuf As List(Of String)

        Private mtelekommunikation As List(Of TypeGDSTelekommunikation)

        Private mbankverbindung As List(Of TypeGDSBankverbindung)

        Private mauskunftssperre As TypeGDSNatuerlichePersonAuskunftssperre

        Private mherkunftsland As List(Of CodeGDSStaaten)

        Private msprache As List(Of String)

        Private mauswahl_zustaendige_Institution As List(Of TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution)


        '''<comment>
        ''' Aufzählung der Namensbestandteile der Person
        '''</comment>
        <System.Xml.Serialization.XmlElementAttribute("vollerName")>  _
        Public Property vollerName() As List(Of TypeGDSVoller_Name)
            Get
                ' Like every list property in this class, the list is created on first read, so
                ' entries can be added without a Nothing check. Each entry becomes its own
                ' vollerName element with no wrapper element.
                If (Me.mvollerName Is Nothing) Then
                    Me.mvollerName = New List(Of TypeGDSVoller_Name)
                End If
                Return Me.mvollerName
            End Get
            Set(ByVal value As List(Of TypeGDSVoller_Name))
                Me.mvollerName = value
            End Set
        End Property


        ''' <summary>
        ''' Repeated weitererName string elements, one per list entry. An empty list writes none
        ''' because ShouldSerializeweitererName returns False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("weitererName")>  _
        Public Property weitererName() As List(Of String)
            Get
                If (Me.mweitererName Is Nothing) Then
                    Me.mweitererName = New List(Of String)
                End If
                Return Me.mweitererName
            End Get
            Set(ByVal value As List(Of String))
                Me.mweitererName = value
            End Set
        End Property


        '''<comment>
        ''' Angaben zur Geburt der Person
        '''</comment>
        Public Property geburt() As TypeGDSGeburt
            Get
                ' Reading geburt when it is unset creates and stores an empty TypeGDSGeburt.
                ' ShouldSerializegeburt tests only whether the field is set, so after a read such
                ' as person.geburt.ToString() the output contains a geburt element even though
                ' nothing in it was filled.
                If (Me.mgeburt Is Nothing) Then
                    Me.mgeburt = New TypeGDSGeburt
                End If
                Return Me.mgeburt
            End Get
            Set(ByVal value As TypeGDSGeburt)
                Me.mgeburt = value
            End Set
        End Property


        '''<comment>
        ''' Angaben zum Ableben der Person
        '''</comment>
        Public Property tod() As TypeGDSTod
            Get
                ' Same lazy creation as geburt. Merely reading tod is enough to make
                ' ShouldSerializetod return True.
                If (Me.mtod Is Nothing) Then
                    Me.mtod = New TypeGDSTod
                End If
                Return Me.mtod
            End Get
            Set(ByVal value As TypeGDSTod)
                Me.mtod = value
            End Set
        End Property


        '''<comment>
        ''' Geschlecht ist ein leerer Typ mit Attributen. Dient zur Identifizierung und Versorgung der Attribute.
        '''</comment>
        Public Property geschlecht() As CodeGDSGeschlecht
            Get
                ' An empty CodeGDSGeschlecht is created on first read. Assigning Nothing through
                ' the setter removes geschlecht from the output again, because
                ' ShouldSerializegeschlecht then sees Nothing.
                If (Me.mgeschlecht Is Nothing) Then
                    Me.mgeschlecht = New CodeGDSGeschlecht
                End If
                Return Me.mgeschlecht
            End Get
            Set(ByVal value As CodeGDSGeschlecht)
                Me.mgeschlecht = value
            End Set
        End Property


        '''<comment>
        ''' Familienstand einer Person
        '''</comment>
        Public Property familienstand() As CodeGDSFamilienstand
            Get
                ' Lazily created like the other single-object properties, with the same effect on
                ' ShouldSerializefamilienstand.
                If (Me.mfamilienstand Is Nothing) Then
                    Me.mfamilienstand = New CodeGDSFamilienstand
                End If
                Return Me.mfamilienstand
            End Get
            Set(ByVal value As CodeGDSFamilienstand)
                Me.mfamilienstand = value
            End Set
        End Property


        ''' <summary>
        ''' Repeated anschrift elements, one per list entry. Each TypeGDSAnschrift is written
        ''' through this class's serializer.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("anschrift")>  _
        Public Property anschrift() As List(Of TypeGDSAnschrift)
            Get
                If (Me.manschrift Is Nothing) Then
                    Me.manschrift = New List(Of TypeGDSAnschrift)
                End If
                Return Me.manschrift
            End Get
            Set(ByVal value As List(Of TypeGDSAnschrift))
                Me.manschrift = value
            End Set
        End Property


        ''' <summary>
        ''' The attribute gives the XML name anschrift.gerichtsfach, which differs from the property
        ''' name by the dot. Only one such element is allowed, unlike the anschrift list.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("anschrift.gerichtsfach")>  _
        Public Property anschriftgerichtsfach() As TypeGDSAnschriftGerichtsfach
            Get
                If (Me.manschriftgerichtsfach Is Nothing) Then
                    Me.manschriftgerichtsfach = New TypeGDSAnschriftGerichtsfach
                End If
                Return Me.manschriftgerichtsfach
            End Get
            Set(ByVal value As TypeGDSAnschriftGerichtsfach)
                Me.manschriftgerichtsfach = value
            End Set
        End Property


        ''' <summary>
        ''' Repeated staatsangehoerigkeit elements, one CodeGDSStaaten per entry, so several
        ''' nationalities can be listed.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("staatsangehoerigkeit")>  _
        Public Property staatsangehoerigkeit() As List(Of CodeGDSStaaten)
            Get
                If (Me.mstaatsangehoerigkeit Is Nothing) Then
                    Me.mstaatsangehoerigkeit = New List(Of CodeGDSStaaten)
                End If
                Return Me.mstaatsangehoerigkeit
            End Get
            Set(ByVal value As List(Of CodeGDSStaaten))
                Me.mstaatsangehoerigkeit = value
            End Set
        End Property


        '''<comment>
        ''' Personalstatut einer Person
        '''</comment>
        Public Property personalstatut() As CodeGDSPersonalstatut
            Get
                ' Lazily created like geburt. Reading it alone makes ShouldSerializepersonalstatut
                ' return True.
                If (Me.mpersonalstatut Is Nothing) Then
                    Me.mpersonalstatut = New CodeGDSPersonalstatut
                End If
                Return Me.mpersonalstatut
            End Get
            Set(ByVal value As CodeGDSPersonalstatut)
                Me.mpersonalstatut = value
            End Set
        End Property


        '''<comment>
        ''' Frei formulierbare Berufsbezeichnung der Person
        '''</comment>
        <System.Xml.Serialization.XmlElementAttribute("beruf")>  _
        Public Property beruf() As List(Of String)
            Get
                If (Me.mberuf Is Nothing) Then
                    Me.mberuf = New List(Of String)
                End If
                Return Me.mberuf
            End Get
            Set(ByVal value As List(Of String))
                Me.mberuf = value
            End Set
        End Property


        '''<comment>
        ''' Angaben zur Telekommunikation einer Person
        '''</comment>
        <System.Xml.Serialization.XmlElementAttribute("telekommunikation")>  _
        Public Property telekommunikation() As List(Of TypeGDSTelekommunikation)
            Get
                If (Me.mtelekommunikation Is Nothing) Then
                    Me.mtelekommunikation = New List(Of TypeGDSTelekommunikation)
                End If
                Return Me.mtelekommunikation
            End Get
            Set(ByVal value As List(Of TypeGDSTelekommunikation))
                Me.mtelekommunikation = value
            End Set
        End Property


        '''<comment>
        ''' Angabe zu der Bankverbindung einer Person
        '''</comment>
        <System.Xml.Serialization.XmlElementAttribute("bankverbindung")>  _
        Public Property bankverbindung() As List(Of TypeGDSBankverbindung)
            Get
                If (Me.mbankverbindung Is Nothing) Then
                    Me.mbankverbindung = New List(Of TypeGDSBankverbindung)
                End If
                Return Me.mbankverbindung
            End Get
            Set(ByVal value As List(Of TypeGDSBankverbindung))
                Me.mbankverbindung = value
            End Set
        End Property


        '''<comment>
        ''' Angabe zu einer Auskunftssperre einer Person
        '''</comment>
        Public Property auskunftssperre() As TypeGDSNatuerlichePersonAuskunftssperre
            Get
                ' Reading auskunftssperre creates an empty TypeGDSNatuerlichePersonAuskunftssperre
                ' whose three strings are Nothing. Serialized in that state, it gives an
                ' auskunftssperre element with no child elements.
                If (Me.mauskunftssperre Is Nothing) Then
                    Me.mauskunftssperre = New TypeGDSNatuerlichePersonAuskunftssperre
                End If
                Return Me.mauskunftssperre
            End Get
            Set(ByVal value As TypeGDSNatuerlichePersonAuskunftssperre)
                Me.mauskunftssperre = value
            End Set
        End Property


        '''<comment>
        ''' Angabe des Landes, aus dem die Person stammt, z. B. gemäß Melderegisterauskunft
        '''</comment>
        <System.Xml.Serialization.XmlElementAttribute("herkunftsland")>  _
        Public Property herkunftsland() As List(Of CodeGDSStaaten)
            Get
                If (Me.mherkunftsland Is Nothing) Then
                    Me.mherkunftsland = New List(Of CodeGDSStaaten)
                End If
                Return Me.mherkunftsland
            End Get
            Set(ByVal value As List(Of CodeGDSStaaten))
                Me.mherkunftsland = value
            End Set
        End Property


        '''<comment>
        ''' Angabe der Sprache, auf Basis von ISO 639.    Die Sprachgruppe "None" sollte dann angegeben werden, wenn eine Person z.B. aufgrund einer körperlichen Einschränkung ihre Sprache nicht artikulieren kann.    Beispiel: <sprache>zxx</code>
        '''</comment>
        <System.Xml.Serialization.XmlElementAttribute("sprache")>  _
        Public Property sprache() As List(Of String)
            Get
                If (Me.msprache Is Nothing) Then
                    Me.msprache = New List(Of String)
                End If
                Return Me.msprache
            End Get
            Set(ByVal value As List(Of String))
                Me.msprache = value
            End Set
        End Property


        '''<comment>
        ''' Spezifiziert eine Zuständige Institution oder Behörde (Person, Unternehmen, Dienstleister oder öffentliche Verwaltung)
        '''</comment>
        <System.Xml.Serialization.XmlElementAttribute("auswahl_zustaendige_Institution")>  _
        Public Property auswahl_zustaendige_Institution() As List(Of TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution)
            Get
                ' Each entry holds one chosen alternative. The list can mix entries of either
                ' kind.
                If (Me.mauswahl_zustaendige_Institution Is Nothing) Then
                    Me.mauswahl_zustaendige_Institution = New List(Of TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution)
                End If
                Return Me.mauswahl_zustaendige_Institution
            End Get
            Set(ByVal value As List(Of TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution))
                Me.mauswahl_zustaendige_Institution = value
            End Set
        End Property

        ''' <summary>
        ''' Shared fields belong to each class separately, so this cache is independent of
        ''' TypeGDSVoller_Name's and is built for the person type. Nested name records are handled
        ''' inside it.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSNatuerlichePerson))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' The getter never returns Nothing, so only the count matters. A person with one
        ''' vollerName entry gives True and one element, and a fresh instance gives 0 &gt; 0 = False
        ''' and none. Calling this also creates the list as a side effect. The list-based methods
        ''' below follow the same rule.
        ''' </summary>
        Public Overridable Function ShouldSerializevollerName() As Boolean
            Return ((Not (Me.vollerName) Is Nothing) _
                        And (Me.vollerName.Count > 0))
        End Function

        Public Overridable Function ShouldSerializeweitererName() As Boolean
            Return ((Not (Me.weitererName) Is Nothing) _
                        And (Me.weitererName.Count > 0))
        End Function

        Public Overridable Function ShouldSerializeanschrift() As Boolean
            Return ((Not (Me.anschrift) Is Nothing) _
                        And (Me.anschrift.Count > 0))
        End Function

        Public Overridable Function ShouldSerializestaatsangehoerigkeit() As Boolean
            Return ((Not (Me.staatsangehoerigkeit) Is Nothing) _
                        And (Me.staatsangehoerigkeit.Count > 0))
        End Function

        Public Overridable Function ShouldSerializeberuf() As Boolean
            Return ((Not (Me.beruf) Is Nothing) _
                        And (Me.beruf.Count > 0))
        End Function

        Public Overridable Function ShouldSerializetelekommunikation() As Boolean
            Return ((Not (Me.telekommunikation) Is Nothing) _
                        And (Me.telekommunikation.Count > 0))
        End Function

        Public Overridable Function ShouldSerializebankverbindung() As Boolean
            Return ((Not (Me.bankverbindung) Is Nothing) _
                        And (Me.bankverbindung.Count > 0))
        End Function

        Public Overridable Function ShouldSerializeherkunftsland() As Boolean
            Return ((Not (Me.herkunftsland) Is Nothing) _
                        And (Me.herkunftsland.Count > 0))
        End Function

        Public Overridable Function ShouldSerializesprache() As Boolean
            Return ((Not (Me.sprache) Is Nothing) _
                        And (Me.sprache.Count > 0))
        End Function

        Public Overridable Function ShouldSerializeauswahl_zustaendige_Institution() As Boolean
            Return ((Not (Me.auswahl_zustaendige_Institution) Is Nothing) _
                        And (Me.auswahl_zustaendige_Institution.Count > 0))
        End Function

        ''' <summary>
        ''' Tests the field rather than the getter, so calling this does not create a TypeGDSGeburt.
        ''' It returns False only while geburt has never been read or assigned, or was set to
        ''' Nothing; an existing but empty geburt returns True. The object-based methods below work
        ''' the same way.
        ''' </summary>
        Public Overridable Function ShouldSerializegeburt() As Boolean
            Return Not Object.Equals(Me.mgeburt, Nothing)
        End Function

        Public Overridable Function ShouldSerializetod() As Boolean
            Return Not Object.Equals(Me.mtod, Nothing)
        End Function

        Public Overridable Function ShouldSerializegeschlecht() As Boolean
            Return Not Object.Equals(Me.mgeschlecht, Nothing)
        End Function

        Public Overridable Function ShouldSerializefamilienstand() As Boolean
            Return Not Object.Equals(Me.mfamilienstand, Nothing)
        End Function

        Public Overridable Function ShouldSerializeanschriftgerichtsfach() As Boolean
            Return Not Object.Equals(Me.manschriftgerichtsfach, Nothing)
        End Function

        Public Overridable Function ShouldSerializepersonalstatut() As Boolean
            Return Not Object.Equals(Me.mpersonalstatut, Nothing)
        End Function

        Public Overridable Function ShouldSerializeauskunftssperre() As Boolean
            Return Not Object.Equals(Me.mauskunftssperre, Nothing)
        End Function

        ''' <summary>
        ''' Same memory-stream round trip as in TypeGDSVoller_Name. Nested records are written by
        ''' this one serializer call, not by their own Serialize methods.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim sReader As StreamReader = Nothing
            Dim sMemoryStream As MemoryStream = Nothing

            Try
                sMemoryStream = New MemoryStream
                Dim sWriterSettings As New XmlWriterSettings()
                Dim sWriter As XmlWriter = XmlWriter.Create(sMemoryStream, sWriterSettings)

                Serializer.Serialize(sWriter, Me)

                sMemoryStream.Seek(0, SeekOrigin.Begin)

                sReader = New StreamReader(sMemoryStream)
                Return sReader.ReadToEnd()
            Finally
                If (Not (sReader) Is Nothing) Then sReader.Dispose()
                If (Not (sMemoryStream) Is Nothing) Then sMemoryStream.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Non-throwing parse of a person document. obj is Nothing and the exception is set
        ''' whenever False is returned.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePerson, ByRef exception As System.Exception) As Boolean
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
        ''' Same as the three-argument form, but the caught exception is discarded.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePerson) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Throws ArgumentNullException for Nothing input, and InvalidOperationException for XML
        ''' the person serializer cannot map.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSNatuerlichePerson
            Dim sReader As StringReader = Nothing
            Try
                sReader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(sReader)), TypeGDSNatuerlichePerson)
            Finally
                If (Not (sReader) Is Nothing) Then sReader.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Reads from the stream's current position and leaves the stream open for the caller.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGDSNatuerlichePerson
            Return CType(Serializer.Deserialize(s), TypeGDSNatuerlichePerson)
        End Function

        ''' <summary>
        ''' Returns False with the cause when building the XML or writing the file fails.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Overwrites fileName with the serialized person followed by a line break. The XML is
        ''' built completely before the file is created.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)

                streamWriter = xmlFile.CreateText()
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Returns False with the cause for a missing file, an I/O error or XML that does not
        ''' parse.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePerson, ByRef exception As System.Exception) As Boolean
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

        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePerson) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' The file is read completely and closed before Deserialize runs, so a parse error does
        ''' not leave it open.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSNatuerlichePerson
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
                If (Not (file) Is Nothing) Then file.Dispose()
                If (Not (sr) Is Nothing) Then sr.Dispose()
            End Try
        End Function
    End Class


    '''<comment>
    ''' Typbezeichnung: TypeGDS.NatuerlichePerson.Auskunftssperre
    '''</comment>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
    Public Class TypeGDSNatuerlichePersonAuskunftssperre

        ''' <summary>
        ''' Three plain strings. This class has no ShouldSerialize methods, so each string is
        ''' written when it is not Nothing and omitted when it is. The XML mapping marks the type as
        ''' anonymous.
        ''' </summary>
        Private mgrundlage As String

        Private mumfang As String

        Private msperrstufe As String


        '''<comment>
        ''' Angabe des Paragraphen, auf dem die Auskunftssperre beruht, z. B. § 51 BMG
        '''</comment>
        Public Property grundlage() As String
            Get
                Return Me.mgrundlage
            End Get
            Set(ByVal value As String)
                Me.mgrundlage = value
            End Set
        End Property


        ''' <summary>
        ''' Stored without any format check. Whatever string is assigned is written as is, with XML
        ''' special characters escaped by the writer.
        ''' </summary>
        Public Property umfang() As String
            Get
                Return Me.mumfang
            End Get
            Set(ByVal value As String)
                Me.mumfang = value
            End Set
        End Property


        ''' <summary>
        ''' Also an unchecked string. Nothing here limits its values.
        ''' </summary>
        Public Property sperrstufe() As String
            Get
                Return Me.msperrstufe
            End Get
            Set(ByVal value As String)
                Me.msperrstufe = value
            End Set
        End Property

        ''' <summary>
        ''' Its own serializer cache, used when this record is serialized or parsed on its own.
        ''' Inside a person document, the person's serializer writes it instead.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSNatuerlichePersonAuskunftssperre))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes this record alone as a complete document, independent of any enclosing
        ''' person.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim sReader As StreamReader = Nothing
            Dim sMemoryStream As MemoryStream = Nothing

            Try
                sMemoryStream = New MemoryStream
                Dim sWriterSettings As New XmlWriterSettings()
                Dim sWriter As XmlWriter = XmlWriter.Create(sMemoryStream, sWriterSettings)

                Serializer.Serialize(sWriter, Me)

                sMemoryStream.Seek(0, SeekOrigin.Begin)

                sReader = New StreamReader(sMemoryStream)
                Return sReader.ReadToEnd()
            Finally
                If (Not (sReader) Is Nothing) Then sReader.Dispose()
                If (Not (sMemoryStream) Is Nothing) Then sMemoryStream.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Non-throwing parse with the same obj and exception contract as the other classes:
        ''' Nothing and the exception on failure.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonAuskunftssperre, ByRef exception As System.Exception) As Boolean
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

        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonAuskunftssperre) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Throws for Nothing input, or for XML this class's serializer cannot map to the record.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSNatuerlichePersonAuskunftssperre
            Dim sReader As StringReader = Nothing
            Try
                sReader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(sReader)), TypeGDSNatuerlichePersonAuskunftssperre)
            Finally
                If (Not (sReader) Is Nothing) Then sReader.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Reads from the stream's current position without closing the stream.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGDSNatuerlichePersonAuskunftssperre
            Return CType(Serializer.Deserialize(s), TypeGDSNatuerlichePersonAuskunftssperre)
        End Function

        ''' <summary>
        ''' Returns False with the exception instead of throwing when serializing or writing fails.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Serializes first, then creates or overwrites the file and writes the XML with a trailing
        ''' line break.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)

                streamWriter = xmlFile.CreateText()
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Non-throwing load. It returns False, obj = Nothing and the exception for any failure
        ''' while reading or parsing.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonAuskunftssperre, ByRef exception As System.Exception) As Boolean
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

        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonAuskunftssperre) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads the file completely and closes it, then parses the text with Deserialize.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSNatuerlichePersonAuskunftssperre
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
                If (Not (file) Is Nothing) Then file.Dispose()
                If (Not (sr) Is Nothing) Then sr.Dispose()
            End Try
        End Function
    End Class


    '''<comment>
    ''' Typbezeichnung: TypeGDS.NatuerlichePerson.Auswahl_zustaendige_Institution
    '''</comment>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
    Public Class TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution

        Private _shouldSerializeItem As Boolean

        ''' <summary>
        ''' Holds the single chosen alternative. Its runtime type decides which XML element is
        ''' written.
        ''' </summary>
        Private mitem As Object


        ''' <summary>
        ''' Choice mapping. A TypeGDSNatuerlichePersonAuswahl_zustaendige_InstitutionBehoerde is
        ''' written as behoerde and a TypeGDSOrganisation as sonstige. When reading, the element
        ''' name decides which of the two types is created. The setter accepts any object, but
        ''' serializing an Item of another type fails with InvalidOperationException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("behoerde", GetType(TypeGDSNatuerlichePersonAuswahl_zustaendige_InstitutionBehoerde)),  _
         System.Xml.Serialization.XmlElementAttribute("sonstige", GetType(TypeGDSOrganisation))>  _
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set(ByVal value As Object)
                Me.mitem = value

                Me._shouldSerializeItem = true
            End Set
        End Property

        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    ' Separate cache for this choice type, built on first standalone Serialize or
                    ' Deserialize.
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Only Nothing suppresses the element. Either alternative is written, even when all its
        ''' own fields are empty.
        ''' </summary>
        Public Overridable Function ShouldSerializeItem() As Boolean
            Return Not Object.Equals(Me.mitem, Nothing)
        End Function

        ''' <summary>
        ''' Writes this choice alone as a document. The chosen alternative is its only child
        ''' element, and there is no child when Item is Nothing.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim sReader As StreamReader = Nothing
            Dim sMemoryStream As MemoryStream = Nothing

            Try
                sMemoryStream = New MemoryStream
                Dim sWriterSettings As New XmlWriterSettings()
                Dim sWriter As XmlWriter = XmlWriter.Create(sMemoryStream, sWriterSettings)

                Serializer.Serialize(sWriter, Me)

                sMemoryStream.Seek(0, SeekOrigin.Begin)

                sReader = New StreamReader(sMemoryStream)
                Return sReader.ReadToEnd()
            Finally
                If (Not (sReader) Is Nothing) Then sReader.Dispose()
                If (Not (sMemoryStream) Is Nothing) Then sMemoryStream.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Non-throwing parse. On False, obj is Nothing and the exception explains the failure.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution, ByRef exception As System.Exception) As Boolean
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

        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Throws for Nothing input or unmappable XML. A child element other than behoerde or
        ''' sonstige does not fill Item.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution
            Dim sReader As StringReader = Nothing
            Try
                sReader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(sReader)), TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution)
            Finally
                If (Not (sReader) Is Nothing) Then sReader.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Parses from the stream's current position and leaves the stream open.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution
            Return CType(Serializer.Deserialize(s), TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution)
        End Function

        ''' <summary>
        ''' Returns False with the exception when saving fails, and True otherwise.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Builds the XML first, then creates or overwrites fileName with it.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)

                streamWriter = xmlFile.CreateText()
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Returns False, obj = Nothing and the exception for a missing file or invalid content.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution, ByRef exception As System.Exception) As Boolean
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

        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads and closes the file before parsing, the same as the other LoadFromFile overloads.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSNatuerlichePersonAuswahl_zustaendige_Institution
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
                If (Not (file) Is Nothing) Then file.Dispose()
                If (Not (sr) Is Nothing) Then sr.Dispose()
            End Try
        End Function
    End Class
End Namespace
