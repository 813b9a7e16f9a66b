' Collects the data of one outgoing EGVP message and writes it as a folder below the configured
' import path. The folder holds a nachricht.xml with the message fields and attachment list, a
' stylesheet taken from the Tabfiles table, an attachments subfolder with copies of the files, an
' XJustiz message file and finally a key=value cover file. Callers fill the properties first and
' then call Speichern, which reads all its state from the private fields. XMLDatei and VvzDatei
' also append to the attachment list that Speichern copies. GetSignaturCode maps the signature
' enum to the one-letter code used both in nachricht.xml and in the cover file.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

Public Class clsEGVPNachricht
    Inherits WSClass

    Private Const GOVELLODATEI As String = "govello.txt"
    Private Const NACHRICHTDATEINAME As String = "nachricht"
    Private Const NACHRICHTENVERZEICHNIS As String = "Nachrichten"
    Private Const ANHAENGEVERZEICHNIS As String = "attachments"
    ''' <summary>
    ''' Upper bound on the free text: the Text setter cuts longer input to this many characters and
    ''' Speichern cuts again when writing Freitext, so 6000 characters end up as the first 5000.
    ''' </summary>
    Private Const TEXTMAXLENGTH As Integer = 5000
    Private Const XJUSTIZNACHRICHT As String = "xjustiz_nachricht.xml"


    Private mEGVPFachdatenImportPfad As String
    Private mText As String
    Private mEmpfaenger As String
    Private mEmpfaenger_ID As String
    Private mKennungIntern As String
    Private mBetreff As String
    Private mAZEmpfaenger As String
    Private mAZAbsender As String
    ''' <summary>
    ''' Set only in the constructor; written as typ in the cover file and as the Nachrichtentyp
    ''' element in nachricht.xml.
    ''' </summary>
    Private ReadOnly mNachrichtentyp As String 'Bleibt erst mal so, soll nicht geändert werden können
    Private mSignatur As Enums.eSignatur
    Private meBO As Boolean
    ''' <summary>
    ''' Both are set at the start of every Speichern call, not in the constructor, so they stay
    ''' empty until the first save; CreationTime also feeds the folder name.
    ''' </summary>
    Private mCreationDate As String
    Private mCreationTime As String
    ''' <summary>
    ''' Holds the full path of the folder Speichern created, assigned only after nachricht.xml has
    ''' been saved.
    ''' </summary>
    Private mNachrichtOrdner As String

    Private mPathXJustizNachricht As String

    Public Sub New()
        mNachrichtentyp = "Allgemeine Nachricht"
        mSignatur = Enums.eSignatur.eOhneSignatur
    End Sub

    Public Property PathXJustizNachricht As String
        Get
            PathXJustizNachricht = mPathXJustizNachricht
        End Get
        Set(Value As String)
            mPathXJustizNachricht = Value
        End Set
    End Property

    Public ReadOnly Property NachrichtOrdner As String
        Get
            NachrichtOrdner = mNachrichtOrdner
        End Get
    End Property

    Public ReadOnly Property CreationDate As String
        Get
            CreationDate = mCreationDate
        End Get
    End Property

    Public ReadOnly Property CreationTime As String
        Get
            CreationTime = mCreationTime
        End Get
    End Property

    Public ReadOnly Property KennungIntern As String
        Get
            KennungIntern = mKennungIntern
        End Get
    End Property

    Private mAkte As DRAkte

    Public Property Akte As DRAkte
        Get
            Akte = mAkte
        End Get
        Set(Value As DRAkte)
            mAkte = Value
        End Set
    End Property

    Public Property eBO As Boolean
        Get
            eBO = meBO
        End Get
        Set(Value As Boolean)
            meBO = Value
        End Set
    End Property

    Public ReadOnly Property Nachrichtentyp As String
        Get
            Nachrichtentyp = mNachrichtentyp
        End Get
    End Property

    Public Property FachdatenImportPfad As String
        Get
            FachdatenImportPfad = mEGVPFachdatenImportPfad
        End Get
        Set(Value As String)
            mEGVPFachdatenImportPfad = Value
        End Set
    End Property

    Public Property Text As String
        Get
            Text = mText
        End Get
        Set(Value As String)
            mText = Value
            If Len(mText) > TEXTMAXLENGTH Then
                mText = Left$(mText, TEXTMAXLENGTH)
            End If
        End Set
    End Property

    Public Property Empfaenger_ID As String
        'Neue Eigenschaft zum Setzen der Empfängerkennung
        Get
            Empfaenger_ID = mEmpfaenger_ID
        End Get
        Set(Value As String)
            mEmpfaenger_ID = Value
        End Set
    End Property

    Public Property Empfaenger As String
        Get
            Empfaenger = mEmpfaenger
        End Get
        Set(Value As String)
            mEmpfaenger = Value
        End Set
    End Property

    Public Property Betreff As String
        Get
            Betreff = mBetreff
        End Get
        Set(Value As String)
            mBetreff = Value
        End Set
    End Property

    Public Property AZEmpfaenger As String
        Get
            AZEmpfaenger = mAZEmpfaenger
        End Get
        Set(Value As String)
            mAZEmpfaenger = Value
        End Set
    End Property

    Public Property AZAbsender As String
        Get
            AZAbsender = mAZAbsender
        End Get
        Set(Value As String)
            mAZAbsender = Value
        End Set
    End Property

    Public Property Signatur As Enums.eSignatur
        Get
            Signatur = mSignatur
        End Get
        Set(value As Enums.eSignatur)
            mSignatur = value
        End Set
    End Property

    '
    'Funktion: Speichern
    '
    'Speichert die Nachricht in den angegebenen Ordner
    Public Function Speichern(Optional ByRef OrdnerNachricht As String = Nothing,
        Optional ByRef XMLDateiPfad As String = Nothing) As Boolean

        ' Returns True only when the XJustiz file sits in the attachments folder and the cover
        ' file was written. The early exits for a missing import path or folder return False and
        ' leave OrdnerNachricht unchanged, while later failures still hand back the partly filled
        ' folder.
        Dim xDocument As System.Xml.XmlDocument
        Dim xElement As System.Xml.XmlElement
        Dim xNode As System.Xml.XmlNode
        Dim strNachrichtOrdner As String
        Dim Nachrichtentyp As String
        Dim swText As System.IO.StreamWriter
        Dim AnhangOrdner As String = String.Empty
        Dim Anhaenge() As String
        Dim i As Integer
        Dim xmlH As clsXMLHelper
        Dim Value As String
        Dim DateiName As String
        Dim Index As String
        Dim NewFileName As String
        Dim nextNumber As Integer
        Dim Param As XJustizParameter
        Dim Result As XJustizResult

        'Ergebniscode prüfen
        Dim XJustizVersion As String = String.Empty
        Dim eJustizOkay As Boolean

        'Prüfen, ob der Ordner über das Programm EGVP bereitgestellt wurde
        If Len(mEGVPFachdatenImportPfad) = 0 Then
            ' An empty import path ends the call here with False, before any folder or file is
            ' touched.
            Call clsRtm.WSMsgBox("Der FachdatenImportPfad wurde nicht festgelegt." & vbCr & "Die Nachricht kann nicht gespeichert werden." &
                vbCr & vbCr & "Pfad: " & mEGVPFachdatenImportPfad,
                TypeName(Me) & ".Speichern", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
            Exit Function
        End If

        'Bedingungen für die EGVP-Nachricht. Siehe Pflichtenheft vom 08.10.2014
        'Name = typ
        'Inhalt = Nachrichtenart
        '
        '[nachricht]
        'typ=Allgemeine Nachricht
        'id=2.16.276.0.28.24.1
        'key=USER_ID
        'signiveau=q
        'betreff=Aktenübergabe
        'nachricht=nachricht.xml
        'stylesheet=nachricht.xsl
        'nachricht_id=Antwort
        '
        If Len(mAZAbsender) = 0 Then
            ' Without a sender reference, the base name of a temporary file name is used, so the
            ' folder name and Aktenzeichen_Absender get a generated value.
            mAZAbsender = clsRtm.BaseName(clsRtm.TempFileName)
        End If
        'Creationdate und CreationTime festlegen
        mCreationDate = clsCommon.DA8
        mCreationTime = clsCommon.Time

        'Ordnernamen erzeugen und anlegen
        strNachrichtOrdner = Replace(
            "Nachricht_" & mAZAbsender & "_" & clsCommon.JulianDay(clsCommon.DA8) & Replace(CreationTime, clsCommon.Sep_Time, Nothing),
            "/", "")
        ' The folder name joins the sender reference, today's Julian day and the creation time
        ' with clsCommon.Sep_Time removed, then drops every slash. For example, a reference 12/24
        ' gives Nachricht_1224_ followed by the day number and the time digits, placed below
        ' Nachrichten in the import path.
        strNachrichtOrdner = clsRtm.MakePath({mEGVPFachdatenImportPfad, NACHRICHTENVERZEICHNIS, strNachrichtOrdner})

        'Nachrichtentyp muss dem Wert entsprechen der in Greenshow hinterlegt ist
        Nachrichtentyp = "Antwort" '"Antwort" / "Rueckantwort"

        'Ordner anlegen
        clsRtm.CreatePath(strNachrichtOrdner)
        ' The outcome of CreatePath is checked through the file system; a folder that still does
        ' not exist ends the call with False.
        If Not System.IO.Directory.Exists(strNachrichtOrdner) Then
            Call clsRtm.WSMsgBox("Der Ordner """ & strNachrichtOrdner & """ für die Nachricht kann nicht angelegt werden.",
                "EGVP-Nachricht speichern", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
            Exit Function
        End If
        ' Clears files left from an earlier run in the same folder; Kill raises an error when
        ' nothing matches.
        On Error Resume Next
        Kill(clsRtm.MakePath(strNachrichtOrdner, "*.*"))
        On Error GoTo 0

        xDocument = New System.Xml.XmlDocument

        xmlH = New clsXMLHelper With {
            .XML = xDocument
        }
        ' clsXMLHelper works directly on xDocument, so the UTF-8 declaration is added before the
        ' root element is attached.
        xmlH.AddXMLFormat(clsXMLHelper.eEncoding.eEncodingUTF8)

        xmlH.XMLMotherNode = xDocument.CreateElement("Nachricht")

        'Child-Elemente erzeugen
        With xmlH
            ' Children are written in a fixed order matching the properties of
            ' clsEGVPNachrichtXML; Betreff and both references are cut to 255 characters and
            ' Freitext to TEXTMAXLENGTH.
            .CreateChild(.XMLMotherNode, "Nachrichtentyp", mNachrichtentyp, Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
            .CreateChild(.XMLMotherNode, "Signaturniveau", GetSignaturCode(), Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
            .CreateChild(.XMLMotherNode, "Empfaengerkennung", mEmpfaenger_ID, Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
            .CreateChild(.XMLMotherNode, "Betreff", Left$(mBetreff, 255), Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
            .CreateChild(.XMLMotherNode, "Aktenzeichen_Empfaenger", Left$(mAZEmpfaenger, 255), Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
            .CreateChild(.XMLMotherNode, "Aktenzeichen_Absender", Left$(mAZAbsender, 255), Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
            .CreateChild(.XMLMotherNode, "Freitext", Left$(mText, TEXTMAXLENGTH), Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
            ' Each non-empty attachment path gets an Anlage element with Art Anhang, the current
            ' ISO 8601 time and the umlaut-free file name; paths are listed here even if the file
            ' is missing, while the copy step below skips missing files.
            If clsRtm.IsBound(mAnhaenge) Then
                For i = LBound(mAnhaenge) To UBound(mAnhaenge)
                    If Len(mAnhaenge(i)) > 0 Then
                        xNode = .XMLMotherNode.AppendChild(.Element("Anlage", Nothing))
                        With xNode
                            .Attributes.SetNamedItem(xmlH.AttributExt("Art", "Anhang"))
                            .Attributes.SetNamedItem(xmlH.AttributExt("Hinzugefuegt_am", clsCommon.DateTimeIso8601()))
                            .Attributes.SetNamedItem(xmlH.AttributExt("Name",
                                clsRtm.DateiOhneUmlaute(clsRtm.FileName(mAnhaenge(i), False), True)))
                        End With
                    End If
                Next
            End If
        End With

        ' The root is appended only after all children and attachments are built, then saved under
        ' the name the cover file's nachricht line points to.
        xDocument.AppendChild(xmlH.XMLMotherNode)
        xDocument.Save(clsRtm.MakePath(strNachrichtOrdner, "nachricht.xml"))
        mNachrichtOrdner = strNachrichtOrdner
        xElement = Nothing
        xDocument = Nothing

        ' The stylesheet lands next to nachricht.xml as nachricht.xsl, matching the stylesheet
        ' line of the cover file.
        Call CreateStylesheetNachricht(clsRtm.MakePath(strNachrichtOrdner))

        '
        'Anhänge kopieren
        AnhangOrdner = clsRtm.MakePath(strNachrichtOrdner, ANHAENGEVERZEICHNIS)
        ' The attachments folder is created even when there are no attachments, because the
        ' XJustiz file is placed there further down.
        clsRtm.CreatePath(AnhangOrdner)

        If clsRtm.IsBound(mAnhaenge) Then
            On Error Resume Next
            Kill(clsRtm.MakePath(AnhangOrdner, "*.*"))
            On Error GoTo 0

            ' Anhaenge gets one slot per entry of mAnhaenge and is filled from the front through
            ' nextNumber; empty paths, missing files and failed copies take no slot, and the array
            ' is trimmed afterwards.
            ReDim Anhaenge(UBound(mAnhaenge) - LBound(mAnhaenge))
            nextNumber = 0
            For i = LBound(mAnhaenge) To UBound(mAnhaenge)
                If Len(mAnhaenge(i)) > 0 AndAlso clsRtm.Exist(mAnhaenge(i)) Then
                    DateiName = clsRtm.FileName(mAnhaenge(i), False)
                    On Error Resume Next
                    FileCopy(mAnhaenge(i), clsRtm.MakePath(AnhangOrdner, DateiName))
                    ' A failed copy shows a message and gets no slot; processing then continues.
                    If Err.Number <> 0 Then
                        Call clsRtm.WSMsgBox("Die Datei """ & DateiName & """ konnte nicht in die EGVP-Nachricht kopiert werden" & vbCr & "Bitte überprüfen Sie, ob im Nachrichtordner """ & strNachrichtOrdner & """ der Unterordner ""attachments"" vorhanden ist bzw. erzeugt werden kann/darf. Überprüfen Sie auch, ob die Datei im Ordner """ & clsRtm.PathName(mAnhaenge(i)) & """ vorhanden ist und von dort kopiert werden kann." & vbCr & "Prüfen Sie auch, ob eventuell ein Antivirenprogramm das Kopieren verhindert.",
                            "EGVP-Nachricht erstellen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
                        On Error GoTo 0
                        Continue For
                    End If
                    On Error GoTo 0
                    Value = clsRtm.DateiOhneUmlaute(DateiName, True)

                    ' When DateiOhneUmlaute changes the name, the copy is renamed. If that name is
                    ' taken, Index starts empty and grows by one through clsRtm.IntVal on each
                    ' clash, placed between base name and extension until a free name turns up.
                    If DateiName <> Value Then
                        Index = Nothing
                        Do While True
                            NewFileName = clsRtm.MakePath(AnhangOrdner, clsRtm.BaseName(Value) & Index & "." & clsRtm.ExtName(Value))

                            If clsRtm.Exist(NewFileName) Then
                                Index = clsRtm.IntVal(Index) + 1
                            Else
                                Exit Do
                            End If
                        Loop

                        Rename(clsRtm.MakePath(AnhangOrdner, DateiName), NewFileName)
                        DateiName = clsRtm.FileName(NewFileName, False)
                    End If
                    ' The final name on disk, not the source path, is what the XJustiz parameters
                    ' receive.
                    Anhaenge(nextNumber) = DateiName
                    nextNumber = nextNumber + 1
                End If
            Next i
        End If
        ' Example: three entries with one empty path and one failed copy leave nextNumber at 1, so
        ' Anhaenge is cut to one element; with nothing copied, or no list at all, it becomes
        ' Nothing and the parameters get an empty list.
        If nextNumber > 0 Then
            ReDim Preserve Anhaenge(nextNumber - 1)
        Else
            Anhaenge = Nothing
        End If

        ' A ready XJustiz file given through PathXJustizNachricht is moved, not copied, so it is
        ' gone from its old place afterwards; success is judged only by the file existing at the
        ' target.
        If Len(mPathXJustizNachricht) > 0 AndAlso clsRtm.Exist(mPathXJustizNachricht) Then
            'Datei verschieben, ansonsten nicht noch einmal erzeugen
            System.IO.File.Move(mPathXJustizNachricht, clsRtm.MakePath(AnhangOrdner, XJUSTIZNACHRICHT))
            eJustizOkay = clsRtm.Exist(clsRtm.MakePath(AnhangOrdner, XJUSTIZNACHRICHT))
        Else
            ' XJustizVersion starts empty in every call, so the version is always looked up for
            ' the ZenVG type; if Init fails, it is passed on empty.
            If Len(XJustizVersion) = 0 Then
                Dim vers As New clsXMLVersion()
                If vers.Init(Enums.eXMLTyp.eXMLTyp_ZenVG) Then
                    XJustizVersion = vers.XJustizVersion
                End If
                vers = Nothing
            End If
            ' The generated message uses the current user as sender and this object's recipient
            ' name and reference, with the final attachment names from the folder.
            Param = New XJustizParameter With {
                .AnwenderName = Allgemein.Anwender.Name,
                .Dienstkurz = Allgemein.Anwender.DienstKurz,
                .Speicherort = WSStart.App_DataDir,
                .Betreff = mBetreff,
                .XJustizVersion = XJustizVersion,
                .Attachments = If(Anhaenge Is Nothing, New List(Of String), Anhaenge.ToList),
                .Absender = Allgemein.Anwender.Adresse(False),
                .Empfaenger = New WSRtmNet.Adresse With {
                    .Name1 = mEmpfaenger,
                    .Az = mAZEmpfaenger
                }
            }
            'Neue XJustiz
            Dim adapter As IXJustizNachrichten = XHelper.XJustizAktuell
            ' The adapter reports its output file in Result.XMLDateiName; that file is moved in
            ' under the fixed name, and a failed result leaves eJustizOkay False.
            Result = adapter.CreateNachricht0005005(Param, Nothing)
            If Result.Okay Then
                'Umbenennen in xjustiz_nachricht.xml im Anhangordner
                System.IO.File.Move(Result.XMLDateiName, clsRtm.MakePath(AnhangOrdner, XJUSTIZNACHRICHT))
                eJustizOkay = clsRtm.Exist(clsRtm.MakePath(AnhangOrdner, XJUSTIZNACHRICHT))
            End If
            adapter = Nothing
        End If

        ' The cover file is written only once the XJustiz file is in place. Its lines repeat typ,
        ' recipient ID and signature code, while nachricht_id takes the local value Antwort rather
        ' than the Nachrichtentyp property.
        If eJustizOkay Then
            swText = clsRtm.OpenWrite(clsRtm.MakePath(strNachrichtOrdner, GOVELLODATEI))
            ' If the cover file cannot be opened, the call returns False although all other files
            ' already exist.
            If swText IsNot Nothing Then
                clsRtm.WS_Print(swText, "typ=" & mNachrichtentyp)
                clsRtm.WS_Print(swText, "id=" & mEmpfaenger_ID)
                clsRtm.WS_Print(swText, "key= USER_ID")
                clsRtm.WS_Print(swText, "signiveau=" & GetSignaturCode())
                clsRtm.WS_Print(swText, "betreff=" & mBetreff)
                clsRtm.WS_Print(swText, "nachricht=nachricht.xml")
                clsRtm.WS_Print(swText, "stylesheet=nachricht.xsl")
                clsRtm.WS_Print(swText, "nachricht_id=" & Nachrichtentyp)
                clsRtm.WS_Close(swText)
                If swText IsNot Nothing Then
                    swText.Dispose()
                End If
                swText = Nothing
            Else
                'Konnte Deckblatt nicht speichern
                eJustizOkay = False
            End If
        End If

        ' Set for success and for every failure past the folder checks, so the caller can find the
        ' folder in either case.
        OrdnerNachricht = strNachrichtOrdner
        Return eJustizOkay
    End Function

    '
    'Funktion: GetSignaturCode
    '
    Private Function GetSignaturCode() As String
        'Signatur 1:1 aus der Schnittstellenbeschreibung (greenshow-integration-tm01-1.1.pdf)
        'o Signatur oder Siegel nicht benötigt
        'f Fortgeschrittene Namensbasierte Signatur oder Siegel
        'q Qualifizierte Signatur oder Siegel
        Select Case mSignatur
            Case Enums.eSignatur.eFortgeschritteneSignatur
                Return "f"
            Case Enums.eSignatur.eQualifizierteSignatur
                Return "q"
        End Select
        ' Any other value, including eOhneSignatur set by the constructor, yields o.
        Return "o"
    End Function

    '
    'Funktion: CreateStylesheetNachricht
    '
    'Kopiert die Datei aus der Tabfiles in den aktuellen Nachrichtordner
    Private Sub CreateStylesheetNachricht(Pfad As String)
        Dim sSQL As String
        Dim rst As WSDatareader
        Dim swText As System.IO.StreamWriter
        Dim StylesheetDatei As String = Nothing
        Dim Stylesheet As String
        Dim lauf As Integer


        ' The stylesheet text comes from the Inhalt column of the Tabfiles row keyed
        ' nachricht.xsl.
        sSQL = "SELECT * FROM Tabfiles WHERE Kennung = 'nachricht.xsl'"
        rst = WSAllgemeinCode.OpenWorkshopMDB(sSQL, Nothing, Nothing, StylesheetDatei, False, lauf)
        If rst IsNot Nothing Then
            ' Only when lauf is above zero after the query is a file written; with no matching
            ' row, no stylesheet file appears in the folder.
            If lauf > 0 Then
                'Datei kopieren
                'Inhalt in der Datei
                StylesheetDatei = clsRtm.MakePath(Pfad, "nachricht.xsl")
                ' Written as UTF-8; an empty Inhalt still leaves an empty file behind.
                swText = clsRtm.OpenWrite(StylesheetDatei, System.Text.Encoding.UTF8)
                If swText IsNot Nothing Then
                    Stylesheet = rst("Inhalt").ToString()
                    If Len(Stylesheet) > 0 Then
                        'Stylesheet wird in die Datei geschrieben
                        swText.WriteLine(Stylesheet)
                    End If
                    swText.Close()
                End If
            End If
        End If
    End Sub

    Private mXMLDatei As String
    Public Property XMLDatei As String
        Get
            XMLDatei = mXMLDatei
        End Get
        Set(value As String)
            mXMLDatei = value
            ' Every set appends the path to the attachment list, so setting it twice lists the
            ' file twice, and assigning Anhaenge afterwards drops it again.
            AnhangHinzufuegen(mXMLDatei)
        End Set
    End Property

    Private mVvzDatei As String
    Public Property VvzDatei As String
        Get
            VvzDatei = mVvzDatei
        End Get
        Set(value As String)
            ' Works like XMLDatei: each set appends the path as another attachment.
            mVvzDatei = value
            'Als Anhang hinzufügen
            AnhangHinzufuegen(mVvzDatei)
        End Set
    End Property

    Private mAnhaenge() As String
    ''' <summary>
    ''' Empty paths are ignored; otherwise the array grows by one, for example from three to four
    ''' entries with the new path last, or is created with a single slot when still unbound.
    ''' </summary>
    Private Sub AnhangHinzufuegen(Datei As String)
        If Len(Datei) > 0 Then
            'Als Anhang hinzufügen
            If clsRtm.IsBound(mAnhaenge) Then
                ReDim Preserve mAnhaenge(UBound(mAnhaenge) + 1)
            Else
                ReDim mAnhaenge(0)
            End If
            mAnhaenge(UBound(mAnhaenge)) = Datei
        End If
    End Sub

    Public Property Anhaenge As String()
        Get
            Anhaenge = mAnhaenge
        End Get
        Set(value As String())
            ' Replaces the whole list, including paths added through XMLDatei or VvzDatei, so it
            ' must be set before those.
            mAnhaenge = value
        End Set
    End Property

End Class
