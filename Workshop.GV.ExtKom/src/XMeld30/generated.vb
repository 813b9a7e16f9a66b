Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Namespace XMeld30

    ''' <summary>
    ''' Wrapper for one person's address in the search result. Item holds at most one of three
    ''' variants: foreign, domestic with a blocking note, or unknown. XmlInclude lets the serializer
    ''' accept a typePersonensucheAbrufdatenKindAnschrift wherever this type is expected, and such
    ''' an instance is written with an xsi:type attribute.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.AnschriftMelderecht", [Namespace]:="http://www.osci.de/xmeld30"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Workshop.GV.ExtKom.XMeld30.typePersonensucheAbrufdatenKindAnschrift)) _
    >
    Public Class typePersonensucheAbrufdatenAnschriftMelderecht

        ''' <summary>
        ''' The element name written for Item follows its runtime type. A
        ''' typeAnschriftMelderechtAusland becomes anschrift.ausland, a
        ''' typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk becomes anschrift.inland, and
        ''' a typeAnschriftMelderechtUnbekannt becomes anschrift.unbekannt. Reading works the other
        ''' way round, so the element name alone decides which type Item holds afterwards. Any other
        ''' type makes the serializer throw, and Nothing writes no element at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("anschrift.ausland", GetType(Workshop.GV.ExtKom.XMeld30.typeAnschriftMelderechtAusland)),  _
         System.Xml.Serialization.XmlElementAttribute("anschrift.inland", GetType(Workshop.GV.ExtKom.XMeld30.typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk)),  _
         System.Xml.Serialization.XmlElementAttribute("anschrift.unbekannt", GetType(Workshop.GV.ExtKom.XMeld30.typeAnschriftMelderechtUnbekannt))> _
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set
                Me.mitem = value
            End Set
        End Property

        Private mitem As Object

#Region "Serialize/Deserialize"
        ''' <summary>
        ''' Serialisiert eine Instanz dieser Klasse in einen XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>Der serialisierte XML-<see cref="String"/></returns>
        Public Overridable Function Serialize(encoding As Encoding) As String
            Dim [xmlReader] As StreamReader = Nothing
            Dim [memoryStream] As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim [xmlWriterSettings] As New XmlWriterSettings()
                ' The writer names this encoding in the XML declaration, for example
                ' encoding="utf-8" for Encoding.UTF8. The same encoding decodes the bytes again
                ' below, so the returned text matches its declaration.
                xmlWriterSettings.Encoding = encoding
                Dim [xmlWriter] As XmlWriter = xmlWriter.Create(memoryStream, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ' Writing leaves the position at the end of the stream. Rewinding is required, or
                ' ReadToEnd would return an empty string.
                memoryStream.Seek(0, SeekOrigin.Begin)
                ' The reader skips a leading byte order mark, so the returned string starts with
                ' the XML declaration itself.
                xmlReader = New StreamReader(memoryStream, encoding)
                Return xmlReader.ReadToEnd()
            Finally
                If Not xmlReader Is Nothing Then xmlReader.Dispose()
                If Not memoryStream Is Nothing Then memoryStream.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Serialisiert eine Instanz dieser Klasse in einen XML-<see cref="String"/>
        ''' </summary>
        ''' <returns>Der serialisierte XML-<see cref="String"/></returns>
        Public Overridable Function Serialize() As String
            ' Default overload: UTF-8, the same default used by SaveToFile and LoadFromFile.
            Return Serialize(encoding:=Encoding.UTF8)
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <param name="obj">In diesem Objekt wird der deserialisierte Objekt-Graph zurückgegeben</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, kann über diesen Parameter zurückgegeben werden</param>
        ''' <returns>True, wenn erfolgreich deserialisiert wurde</returns>
        Public Shared Function Deserialize(input As String, ByRef obj As typePersonensucheAbrufdatenAnschriftMelderecht, ByRef exception As Exception) As Boolean
            ' Both results are cleared first, so on failure the caller sees Nothing for obj and
            ' only the newly caught exception, never a value left from an earlier call.
            exception = Nothing
            obj = Nothing
            Try
                obj = typePersonensucheAbrufdatenAnschriftMelderecht.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <param name="obj">In diesem Objekt wird der deserialisierte Objekt-Graph zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich deserialisiert wurde</returns>
        Public Shared Function Deserialize(input As String, ByRef obj As typePersonensucheAbrufdatenAnschriftMelderecht) As Boolean
            ' The exception is discarded, and only the Boolean reports failure.
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <returns>Das deserialisierte Objekt</returns>
        Public Shared Function Deserialize(input As String) As typePersonensucheAbrufdatenAnschriftMelderecht
            Dim [stringReader] As StringReader = Nothing
            Try
                ' Nothing as input makes the StringReader constructor throw ArgumentNullException.
                stringReader = New StringReader(input)
                ' The serializer accepts only a root element matching this type's XML name and
                ' namespace, and any other root throws InvalidOperationException. So after a
                ' successful read, the DirectCast always matches.
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), typePersonensucheAbrufdatenAnschriftMelderecht)
            Finally
                If Not stringReader Is Nothing Then stringReader.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit einem <see cref="Stream"/>
        ''' </summary>
        ''' <param name="s">Der <see cref="Stream"/>, der geladen werden soll</param>
        ''' <returns>Das deserialisierte Objekt</returns>
        Public Shared Function Deserialize(s As Stream) As typePersonensucheAbrufdatenAnschriftMelderecht
            ' The stream is read from its current position and is neither rewound nor closed here;
            ' the caller keeps ownership of it.
            Return DirectCast(Serializer.Deserialize(s), typePersonensucheAbrufdatenAnschriftMelderecht)
        End Function

        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>True, wenn erfolgreich gespeichert wurde</returns>
        Public Overridable Function SaveToFile(fileName As String, encoding As Encoding, ByRef exception As Exception) As Boolean
            ' Cleared before the attempt, so a True result always comes with exception set to
            ' Nothing.
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich gespeichert wurde</returns>
        Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
            ' Default overload: writes UTF-8.
            Return SaveToFile(fileName, encoding:=Encoding.UTF8, exception:=exception)
        End Function
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        Public Overridable Sub SaveToFile(fileName As String)
            SaveToFile(fileName, encoding:=Encoding.UTF8)
        End Sub
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        Public Overridable Sub SaveToFile(fileName As String, encoding As Encoding)
            Dim [streamWriter] As StreamWriter = Nothing
            Try
                ' The XML is built before the file is opened, so a serialization failure throws
                ' without creating or truncating the target file.
                Dim [xmlString] As String = Serialize(encoding:=encoding)
                ' False means overwrite: an existing file is replaced and a missing one is
                ' created. The same encoding is used for the declaration and for the bytes
                ' written, so the two agree.
                streamWriter = New StreamWriter(fileName, False, encoding)
                ' WriteLine leaves a line break after the root element; this trailing whitespace
                ' is accepted when the file is loaded again.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If Not streamWriter Is Nothing Then streamWriter.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, encoding As Encoding, ByRef obj As typePersonensucheAbrufdatenAnschriftMelderecht, ByRef exception As Exception) As Boolean
            exception = Nothing
            ' obj stays Nothing whenever loading fails.
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding:=encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As typePersonensucheAbrufdatenAnschriftMelderecht, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, encoding:=Encoding.UTF8, obj:=obj, exception:=exception)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As typePersonensucheAbrufdatenAnschriftMelderecht) As Boolean
            Dim exception As Exception = Nothing
            ' The exception is discarded, and only the Boolean reports failure.
            Return LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <returns>Die geladene Instanz</returns>
        Public Shared Function LoadFromFile(fileName As String) As typePersonensucheAbrufdatenAnschriftMelderecht
            ' Default overload: reads as UTF-8 unless a byte order mark says otherwise.
            Return LoadFromFile(fileName, encoding:=Encoding.UTF8)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>Die geladene Instanz</returns>
        Public Shared Function LoadFromFile(fileName As String, encoding As Encoding) As typePersonensucheAbrufdatenAnschriftMelderecht
            Dim [fileStream] As FileStream = Nothing
            Dim [stringReader] As StreamReader = Nothing
            Try
                ' FileMode.Open requires an existing file. A missing file throws
                ' FileNotFoundException, which the Boolean overloads turn into a False result.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' The given encoding is only a fallback, because a byte order mark at the start of
                ' the file takes precedence when reading.
                stringReader = New StreamReader(fileStream, encoding)
                Dim [xmlString] As String = stringReader.ReadToEnd()
                ' Both readers are closed before parsing so the file handle is released while
                ' deserialization runs. Calling Dispose in the Finally block after Close has no
                ' further effect.
                stringReader.Close()
                fileStream.Close()

                Return Deserialize(xmlString)
            Finally
                If Not fileStream Is Nothing Then fileStream.Dispose()
                If Not stringReader Is Nothing Then stringReader.Dispose()
            End Try
        End Function
#End Region

#Region "XmlSerializer"
        ''' <summary>
        ''' <see cref="XmlSerializer"/> für die Serialisierung und Deserialisierung dieser Klasse
        ''' </summary>
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                ' Built on first use and kept in the shared field, so every instance and overload
                ' of this class reuses one serializer instead of creating a new one per call.
                If sSerializer Is Nothing Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenAnschriftMelderecht))
                Return sSerializer
            End Get
        End Property
        Private Shared sSerializer As XmlSerializer
#End Region
        
    End Class

    ''' <summary>
    ''' Foreign address under registration law. Item holds either the state code or the
    ''' zurechtnichtuebermittelt flag, never both.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.AnschriftMelderecht.Ausland", [Namespace]:="http://www.osci.de/xmeld30"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    Public Class typeAnschriftMelderechtAusland

        ''' <summary>
        ''' Item holds either a CodeGebiet, written as staat, or a boxed Boolean, written as
        ''' zurechtnichtuebermittelt. Both are read back as those same types, so callers must test
        ''' the runtime type before casting. For example, Item = True gives
        ''' &lt;zurechtnichtuebermittelt&gt;true&lt;/zurechtnichtuebermittelt&gt;.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("staat", GetType(Workshop.GV.ExtKom.XMeld30.CodeGebiet)),  _
         System.Xml.Serialization.XmlElementAttribute("zurechtnichtuebermittelt", GetType(Boolean))> _
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set
                Me.mitem = value
            End Set
        End Property

        Private mitem As Object

#Region "Serialize/Deserialize"
        ''' <summary>
        ''' Serialisiert eine Instanz dieser Klasse in einen XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>Der serialisierte XML-<see cref="String"/></returns>
        Public Overridable Function Serialize(encoding As Encoding) As String
            Dim [xmlReader] As StreamReader = Nothing
            Dim [memoryStream] As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim [xmlWriterSettings] As New XmlWriterSettings()
                xmlWriterSettings.Encoding = encoding
                Dim [xmlWriter] As XmlWriter = xmlWriter.Create(memoryStream, xmlWriterSettings)
                ' Writes into the memory stream with the declaration naming the chosen encoding;
                ' the bytes are decoded again with that same encoding.
                Serializer.Serialize(xmlWriter, Me)
                ' Rewinding is required after writing, or ReadToEnd would return an empty string.
                memoryStream.Seek(0, SeekOrigin.Begin)
                xmlReader = New StreamReader(memoryStream, encoding)
                Return xmlReader.ReadToEnd()
            Finally
                If Not xmlReader Is Nothing Then xmlReader.Dispose()
                If Not memoryStream Is Nothing Then memoryStream.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Serialisiert eine Instanz dieser Klasse in einen XML-<see cref="String"/>
        ''' </summary>
        ''' <returns>Der serialisierte XML-<see cref="String"/></returns>
        Public Overridable Function Serialize() As String
            Return Serialize(encoding:=Encoding.UTF8)
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <param name="obj">In diesem Objekt wird der deserialisierte Objekt-Graph zurückgegeben</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, kann über diesen Parameter zurückgegeben werden</param>
        ''' <returns>True, wenn erfolgreich deserialisiert wurde</returns>
        Public Shared Function Deserialize(input As String, ByRef obj As typeAnschriftMelderechtAusland, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            ' obj and exception were cleared just before, so a failure leaves obj as Nothing.
            Try
                obj = typeAnschriftMelderechtAusland.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <param name="obj">In diesem Objekt wird der deserialisierte Objekt-Graph zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich deserialisiert wurde</returns>
        Public Shared Function Deserialize(input As String, ByRef obj As typeAnschriftMelderechtAusland) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <returns>Das deserialisierte Objekt</returns>
        Public Shared Function Deserialize(input As String) As typeAnschriftMelderechtAusland
            Dim [stringReader] As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                ' A root element other than type.AnschriftMelderecht.Ausland in the xmeld30
                ' namespace throws InvalidOperationException; Nothing as input throws
                ' ArgumentNullException.
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), typeAnschriftMelderechtAusland)
            Finally
                If Not stringReader Is Nothing Then stringReader.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit einem <see cref="Stream"/>
        ''' </summary>
        ''' <param name="s">Der <see cref="Stream"/>, der geladen werden soll</param>
        ''' <returns>Das deserialisierte Objekt</returns>
        Public Shared Function Deserialize(s As Stream) As typeAnschriftMelderechtAusland
            ' The caller owns the stream, which is read from its current position and not closed
            ' here.
            Return DirectCast(Serializer.Deserialize(s), typeAnschriftMelderechtAusland)
        End Function

        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>True, wenn erfolgreich gespeichert wurde</returns>
        Public Overridable Function SaveToFile(fileName As String, encoding As Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich gespeichert wurde</returns>
        Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, encoding:=Encoding.UTF8, exception:=exception)
        End Function
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        Public Overridable Sub SaveToFile(fileName As String)
            SaveToFile(fileName, encoding:=Encoding.UTF8)
        End Sub
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        Public Overridable Sub SaveToFile(fileName As String, encoding As Encoding)
            Dim [streamWriter] As StreamWriter = Nothing
            Try
                ' Serializing before opening the file means a failure here leaves any existing
                ' file unchanged.
                Dim [xmlString] As String = Serialize(encoding:=encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If Not streamWriter Is Nothing Then streamWriter.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, encoding As Encoding, ByRef obj As typeAnschriftMelderechtAusland, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding:=encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeAnschriftMelderechtAusland, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, encoding:=Encoding.UTF8, obj:=obj, exception:=exception)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeAnschriftMelderechtAusland) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <returns>Die geladene Instanz</returns>
        Public Shared Function LoadFromFile(fileName As String) As typeAnschriftMelderechtAusland
            Return LoadFromFile(fileName, encoding:=Encoding.UTF8)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>Die geladene Instanz</returns>
        Public Shared Function LoadFromFile(fileName As String, encoding As Encoding) As typeAnschriftMelderechtAusland
            Dim [fileStream] As FileStream = Nothing
            Dim [stringReader] As StreamReader = Nothing
            Try
                ' A missing file throws FileNotFoundException, and the Boolean overloads report it
                ' as False.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                stringReader = New StreamReader(fileStream, encoding)
                Dim [xmlString] As String = stringReader.ReadToEnd()
                stringReader.Close()
                fileStream.Close()

                Return Deserialize(xmlString)
            Finally
                If Not fileStream Is Nothing Then fileStream.Dispose()
                If Not stringReader Is Nothing Then stringReader.Dispose()
            End Try
        End Function
#End Region

#Region "XmlSerializer"
        ''' <summary>
        ''' <see cref="XmlSerializer"/> für die Serialisierung und Deserialisierung dieser Klasse
        ''' </summary>
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                ' Created once on first use and shared by all instances of this class.
                If sSerializer Is Nothing Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typeAnschriftMelderechtAusland))
                Return sSerializer
            End Get
        End Property
        Private Shared sSerializer As XmlSerializer
#End Region
        
    End Class

    ''' <summary>
    ''' Domestic address together with the bedingterSperrvermerk flag. On a new instance both
    ''' elements are written, because the address starts non-empty and the flag is a value type.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.Anschrift.InlandMitSperrvermerk", [Namespace]:="http://www.osci.de/xmeld30"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    Public Class typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk

        <System.Xml.Serialization.XmlElementAttribute("anschrift.inland")> _
        Public Property anschriftinland() As Meldeanschrift
            Get
                Return Me.manschriftinland
            End Get
            Set
                Me.manschriftinland = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty Meldeanschrift, so a new instance never returns Nothing here and
        ''' writes an anschrift.inland element even when none of its fields were set.
        ''' </summary>
        Private manschriftinland As Meldeanschrift = New Meldeanschrift()

        Public Property bedingterSperrvermerk() As Boolean
            Get
                Return Me.mbedingterSperrvermerk
            End Get
            Set
                Me.mbedingterSperrvermerk = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to True. The serializer builds instances through the parameterless constructor,
        ''' so input without a bedingterSperrvermerk element also yields True, not False.
        ''' </summary>
        Private mbedingterSperrvermerk As Boolean = True

#Region "Serialize/Deserialize"
        ''' <summary>
        ''' Serialisiert eine Instanz dieser Klasse in einen XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>Der serialisierte XML-<see cref="String"/></returns>
        Public Overridable Function Serialize(encoding As Encoding) As String
            Dim [xmlReader] As StreamReader = Nothing
            Dim [memoryStream] As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim [xmlWriterSettings] As New XmlWriterSettings()
                xmlWriterSettings.Encoding = encoding
                Dim [xmlWriter] As XmlWriter = xmlWriter.Create(memoryStream, xmlWriterSettings)
                ' The encoding set on the writer appears in the XML declaration and is also used
                ' to read the bytes back.
                Serializer.Serialize(xmlWriter, Me)
                ' Rewinding is required after writing, or ReadToEnd would return an empty string.
                memoryStream.Seek(0, SeekOrigin.Begin)
                xmlReader = New StreamReader(memoryStream, encoding)
                Return xmlReader.ReadToEnd()
            Finally
                If Not xmlReader Is Nothing Then xmlReader.Dispose()
                If Not memoryStream Is Nothing Then memoryStream.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Serialisiert eine Instanz dieser Klasse in einen XML-<see cref="String"/>
        ''' </summary>
        ''' <returns>Der serialisierte XML-<see cref="String"/></returns>
        Public Overridable Function Serialize() As String
            Return Serialize(encoding:=Encoding.UTF8)
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <param name="obj">In diesem Objekt wird der deserialisierte Objekt-Graph zurückgegeben</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, kann über diesen Parameter zurückgegeben werden</param>
        ''' <returns>True, wenn erfolgreich deserialisiert wurde</returns>
        Public Shared Function Deserialize(input As String, ByRef obj As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <param name="obj">In diesem Objekt wird der deserialisierte Objekt-Graph zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich deserialisiert wurde</returns>
        Public Shared Function Deserialize(input As String, ByRef obj As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <returns>Das deserialisierte Objekt</returns>
        Public Shared Function Deserialize(input As String) As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk
            Dim [stringReader] As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                ' A root element other than
                ' type.Personensuche.Abrufdaten.Anschrift.InlandMitSperrvermerk in the xmeld30
                ' namespace throws InvalidOperationException. An omitted bedingterSperrvermerk
                ' element keeps its default of True.
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk)
            Finally
                If Not stringReader Is Nothing Then stringReader.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit einem <see cref="Stream"/>
        ''' </summary>
        ''' <param name="s">Der <see cref="Stream"/>, der geladen werden soll</param>
        ''' <returns>Das deserialisierte Objekt</returns>
        Public Shared Function Deserialize(s As Stream) As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk
            ' The caller owns the stream, which is read from its current position and not closed
            ' here.
            Return DirectCast(Serializer.Deserialize(s), typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk)
        End Function

        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>True, wenn erfolgreich gespeichert wurde</returns>
        Public Overridable Function SaveToFile(fileName As String, encoding As Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich gespeichert wurde</returns>
        Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, encoding:=Encoding.UTF8, exception:=exception)
        End Function
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        Public Overridable Sub SaveToFile(fileName As String)
            SaveToFile(fileName, encoding:=Encoding.UTF8)
        End Sub
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        Public Overridable Sub SaveToFile(fileName As String, encoding As Encoding)
            Dim [streamWriter] As StreamWriter = Nothing
            Try
                ' Serializing before opening the file means a failure here leaves any existing
                ' file unchanged.
                Dim [xmlString] As String = Serialize(encoding:=encoding)
                ' Overwrites an existing file using the same encoding as the declaration.
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If Not streamWriter Is Nothing Then streamWriter.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, encoding As Encoding, ByRef obj As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding:=encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, encoding:=Encoding.UTF8, obj:=obj, exception:=exception)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <returns>Die geladene Instanz</returns>
        Public Shared Function LoadFromFile(fileName As String) As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk
            Return LoadFromFile(fileName, encoding:=Encoding.UTF8)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>Die geladene Instanz</returns>
        Public Shared Function LoadFromFile(fileName As String, encoding As Encoding) As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk
            Dim [fileStream] As FileStream = Nothing
            Dim [stringReader] As StreamReader = Nothing
            Try
                ' A missing file throws FileNotFoundException, and the Boolean overloads report it
                ' as False.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                stringReader = New StreamReader(fileStream, encoding)
                Dim [xmlString] As String = stringReader.ReadToEnd()
                stringReader.Close()
                fileStream.Close()

                Return Deserialize(xmlString)
            Finally
                If Not fileStream Is Nothing Then fileStream.Dispose()
                If Not stringReader Is Nothing Then stringReader.Dispose()
            End Try
        End Function
#End Region

#Region "XmlSerializer"
        ''' <summary>
        ''' <see cref="XmlSerializer"/> für die Serialisierung und Deserialisierung dieser Klasse
        ''' </summary>
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                ' Created once on first use and shared by all instances of this class.
                If sSerializer Is Nothing Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk))
                Return sSerializer
            End Get
        End Property
        Private Shared sSerializer As XmlSerializer
#End Region
        
    End Class

    ''' <summary>
    ''' Unknown address: the anschriftUnbekannt flag plus the sachverhalt code for the reason. Both
    ''' elements are written on a new instance because neither starts as Nothing.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.AnschriftMelderecht.Unbekannt", [Namespace]:="http://www.osci.de/xmeld30"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    Public Class typeAnschriftMelderechtUnbekannt

        Public Property anschriftUnbekannt() As Boolean
            Get
                Return Me.manschriftUnbekannt
            End Get
            Set
                Me.manschriftUnbekannt = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to True. A new or freshly read instance reports True unless the XML or the
        ''' caller sets it to False.
        ''' </summary>
        Private manschriftUnbekannt As Boolean = True

        Public Property sachverhalt() As CodeAnschriftUnbekannt
            Get
                Return Me.msachverhalt
            End Get
            Set
                Me.msachverhalt = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty CodeAnschriftUnbekannt, so sachverhalt is never Nothing on a new
        ''' instance and its element is always written.
        ''' </summary>
        Private msachverhalt As CodeAnschriftUnbekannt = New CodeAnschriftUnbekannt()

#Region "Serialize/Deserialize"
        ''' <summary>
        ''' Serialisiert eine Instanz dieser Klasse in einen XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>Der serialisierte XML-<see cref="String"/></returns>
        Public Overridable Function Serialize(encoding As Encoding) As String
            Dim [xmlReader] As StreamReader = Nothing
            Dim [memoryStream] As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim [xmlWriterSettings] As New XmlWriterSettings()
                xmlWriterSettings.Encoding = encoding
                Dim [xmlWriter] As XmlWriter = xmlWriter.Create(memoryStream, xmlWriterSettings)
                ' The encoding set on the writer appears in the XML declaration and is also used
                ' to read the bytes back.
                Serializer.Serialize(xmlWriter, Me)
                ' Rewinding is required after writing, or ReadToEnd would return an empty string.
                memoryStream.Seek(0, SeekOrigin.Begin)
                xmlReader = New StreamReader(memoryStream, encoding)
                Return xmlReader.ReadToEnd()
            Finally
                If Not xmlReader Is Nothing Then xmlReader.Dispose()
                If Not memoryStream Is Nothing Then memoryStream.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Serialisiert eine Instanz dieser Klasse in einen XML-<see cref="String"/>
        ''' </summary>
        ''' <returns>Der serialisierte XML-<see cref="String"/></returns>
        Public Overridable Function Serialize() As String
            Return Serialize(encoding:=Encoding.UTF8)
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <param name="obj">In diesem Objekt wird der deserialisierte Objekt-Graph zurückgegeben</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, kann über diesen Parameter zurückgegeben werden</param>
        ''' <returns>True, wenn erfolgreich deserialisiert wurde</returns>
        Public Shared Function Deserialize(input As String, ByRef obj As typeAnschriftMelderechtUnbekannt, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = typeAnschriftMelderechtUnbekannt.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <param name="obj">In diesem Objekt wird der deserialisierte Objekt-Graph zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich deserialisiert wurde</returns>
        Public Shared Function Deserialize(input As String, ByRef obj As typeAnschriftMelderechtUnbekannt) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit dem XML-<see cref="String"/>
        ''' </summary>
        ''' <param name="input">Ein <see cref="String"/>, der das zu deserialisierende Objekt enthält</param>
        ''' <returns>Das deserialisierte Objekt</returns>
        Public Shared Function Deserialize(input As String) As typeAnschriftMelderechtUnbekannt
            Dim [stringReader] As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                ' A root element other than type.AnschriftMelderecht.Unbekannt in the xmeld30
                ' namespace throws InvalidOperationException. An omitted anschriftUnbekannt
                ' element keeps its default of True.
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), typeAnschriftMelderechtUnbekannt)
            Finally
                If Not stringReader Is Nothing Then stringReader.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Deserialisiert die Instanz mit einem <see cref="Stream"/>
        ''' </summary>
        ''' <param name="s">Der <see cref="Stream"/>, der geladen werden soll</param>
        ''' <returns>Das deserialisierte Objekt</returns>
        Public Shared Function Deserialize(s As Stream) As typeAnschriftMelderechtUnbekannt
            ' The caller owns the stream, which is read from its current position and not closed
            ' here.
            Return DirectCast(Serializer.Deserialize(s), typeAnschriftMelderechtUnbekannt)
        End Function

        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>True, wenn erfolgreich gespeichert wurde</returns>
        Public Overridable Function SaveToFile(fileName As String, encoding As Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich gespeichert wurde</returns>
        Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, encoding:=Encoding.UTF8, exception:=exception)
        End Function
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        Public Overridable Sub SaveToFile(fileName As String)
            SaveToFile(fileName, encoding:=Encoding.UTF8)
        End Sub
        ''' <summary>
        ''' Speichert diese Instanz in eine Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, in dem die Instanz gespeichert werden soll</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        Public Overridable Sub SaveToFile(fileName As String, encoding As Encoding)
            Dim [streamWriter] As StreamWriter = Nothing
            Try
                ' Serializing before opening the file means a failure here leaves any existing
                ' file unchanged.
                Dim [xmlString] As String = Serialize(encoding:=encoding)
                ' Overwrites an existing file using the same encoding as the declaration.
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If Not streamWriter Is Nothing Then streamWriter.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, encoding As Encoding, ByRef obj As typeAnschriftMelderechtUnbekannt, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding:=encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="exception">Eine Ausnahme, die evtl. passierte, wird hier zurückgegeben</param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeAnschriftMelderechtUnbekannt, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, encoding:=Encoding.UTF8, obj:=obj, exception:=exception)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="obj">Das deserialisierte Objekt wird hier zurückgegeben</param>
        ''' <returns>True, wenn erfolgreich geladen wurde</returns>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeAnschriftMelderechtUnbekannt) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <returns>Die geladene Instanz</returns>
        Public Shared Function LoadFromFile(fileName As String) As typeAnschriftMelderechtUnbekannt
            Return LoadFromFile(fileName, encoding:=Encoding.UTF8)
        End Function
        ''' <summary>
        ''' Lädt eine Instanz dieser Klasse aus einer Datei
        ''' </summary>
        ''' <param name="fileName">Der Pfad, aus dem die Instanz geladen werden soll</param>
        ''' <param name="encoding">Der zu verwendende <see cref="Encoding"/></param>
        ''' <returns>Die geladene Instanz</returns>
        Public Shared Function LoadFromFile(fileName As String, encoding As Encoding) As typeAnschriftMelderechtUnbekannt
            Dim [fileStream] As FileStream = Nothing
            Dim [stringReader] As StreamReader = Nothing
            Try
                ' A missing file throws FileNotFoundException, and the Boolean overloads report it
                ' as False.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                stringReader = New StreamReader(fileStream, encoding)
                Dim [xmlString] As String = stringReader.ReadToEnd()
                ' Closed before parsing so the file handle is released while deserialization runs.
                stringReader.Close()
                fileStream.Close()

                Return Deserialize(xmlString)
            Finally
                If Not fileStream Is Nothing Then fileStream.Dispose()
                If Not stringReader Is Nothing Then stringReader.Dispose()
            End Try
        End Function
#End Region

#Region "XmlSerializer"
        ''' <summary>
        ''' <see cref="XmlSerializer"/> für die Serialisierung und Deserialisierung dieser Klasse
        ''' </summary>
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                ' Created once on first use and shared by all instances of this class.
                If sSerializer Is Nothing Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typeAnschriftMelderechtUnbekannt))
                Return sSerializer
            End Get
        End Property
        Private Shared sSerializer As XmlSerializer
#End Region
        
    End Class

End Namespace
