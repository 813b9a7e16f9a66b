' Builds XJustiz messages of type 0005005 as object trees and saves them as N0005005.xml in a
' given folder, with helper factories that fill the header, the case data and the document
' entries. CreateNachricht0005005 first stores the user name, service abbreviation, personnel
' number and message version in module fields. It then lets MachBasisNachricht build the header
' through CreateKopf and a single Instanzdaten entry through CreateInstanzdaten, and
' CreateSchriftgutObjekte adds one Dokument per attachment path. The header and Instanzdaten
' helpers read those module fields, so the fields must be set before the helpers run; otherwise
' the sender text, the authority text and the version are built from Nothing.
#Region "Option(s)"
Option Explicit On
Option Strict On

#End Region

Imports Workshop

Public Module ModXJustiz

#Region "Declaration(s) XJustiz"
    Friend Const XJUSTIZVERSION As String = "3.6.2"
    ''' <summary>
    ''' Sachgebiet code that CreateInstanzdaten always writes into its single instance entry; the
    ''' matching list version is read separately through CodeListe_Version.
    ''' </summary>
    Friend Const SONSTIGESACHEN As String = "034"
#End Region

#Region "Declaration(s) - Header"
    ''' <summary>
    ''' Sender details shared by CreateKopf and CreateInstanzdaten; CreateNachricht0005005
    ''' overwrites all three on every call, so helpers called later directly see the values of the
    ''' last call.
    ''' </summary>
    Friend mAnwenderName As String
    Friend mDienstKurz As String
    Friend mPersonalNummer As String
    ''' <summary>
    ''' Header version for MachBasisNachricht; only CreateNachricht0005005 sets it, so it stays
    ''' Nothing until that function has run once.
    ''' </summary>
    Private mVersion As String
#End Region

#Region "CreateNachricht0005005"
    ''' <summary>
    ''' Returns the full path of the written file, or Nothing when no file exists there after
    ''' saving; KennungIntern receives the header's own message ID. With no recipient it leaves
    ''' early and returns the path, although nothing was written.
    ''' </summary>
    <Obsolete("Bitte umstellen auf XJustizAktuell.Create...")>
    Public Function CreateNachricht0005005(ByRef KennungIntern As String, Speicherort As String, AnwenderName As String, Dienstkurz As String, PersonalNummer As String, Empfaenger As WSRtmNet.Adresse, Betreff As String, Attachments As List(Of String)) As String
        CreateNachricht0005005 = WSRtmNet.clsRtm.MakePath(Speicherort, "N0005005.xml")
        If Empfaenger Is Nothing Then Exit Function
        Dim NachrichtBasis As New nachrichtgdsuebermittlungSchriftgutobjekte0005005
        If NachrichtBasis Is Nothing Then Exit Function
        mAnwenderName = AnwenderName
        mDienstKurz = Dienstkurz
        mPersonalNummer = PersonalNummer
        mVersion = GVDaten.Nachrichten.Version()
        ' Any older file at the target is removed first, so the existence check after saving
        ' succeeds only if this run wrote the file.
        If WSRtmNet.clsRtm.Exist(CreateNachricht0005005) Then WSRtmNet.clsRtm.WSKill(CreateNachricht0005005)
        ' The module fields must already be set at this point, since CreateKopf and
        ' CreateInstanzdaten read them.
        KennungIntern = MachBasisNachricht(NachrichtBasis, Empfaenger, Betreff)
        ' Nothing or an empty list gives an empty Schriftgutobjekte object, not Nothing.
        NachrichtBasis.schriftgutobjekte = CreateSchriftgutObjekte(Attachments)
        NachrichtBasis.SaveToFile(CreateNachricht0005005)
        NachrichtBasis = Nothing
        If Not WSRtmNet.clsRtm.Exist(CreateNachricht0005005) Then CreateNachricht0005005 = Nothing

    End Function

#End Region

#Region "Private Function(s)"

    ''' <summary>
    ''' Fills the header and Grunddaten of any message based on TypeGDSBasisnachricht and returns
    ''' the header's own message ID; it returns Nothing without changes when Nachricht is Nothing.
    ''' Adr must not be Nothing, because its fields are read without a check.
    ''' </summary>
    Friend Function MachBasisNachricht(Nachricht As TypeGDSBasisnachricht, Adr As WSRtmNet.Adresse, Betreff As String) As String

        Dim Empfaenger As String
        Dim Instanzen As New List(Of TypeGDSInstanzdaten)
        Dim Kopf As TypeGDSNachrichtenkopf
        Dim Grunddaten As TypeGDSGrunddaten
        MachBasisNachricht = Nothing
        If Nachricht Is Nothing Then Exit Function
        With Adr
            Empfaenger = .Name1
            ' Len treats Nothing as 0, so an absent Name2 is skipped; Name1 "Amtsgericht" with
            ' Name2 "Nord" gives "Amtsgericht Nord".
            If Len(.Name2) > 0 Then Empfaenger = Empfaenger & " " & .Name2
        End With
        ' Arguments are positional: the recipient name goes both into SafeID, which CreateKopf
        ' uses as the sender Aktenzeichen, and into EmpfName. AzEmpfaenger is left out, so the
        ' recipient Aktenzeichen also falls back to that name.
        Kopf = CreateKopf(mVersion, Empfaenger, Empfaenger, Nothing)
        '----------------------------------------------------------------------------
        'Die eindeutige KennungIntern (eindeutige Nachrichten-ID des eigenen Systems)
        'soll uns zur Identifikation der zurückfließenden Meldungen dienen
        '----------------------------------------------------------------------------
        MachBasisNachricht = Kopf.absender.eigeneNachrichtenID
        ' Exactly one instance entry is sent, and it is built from the subject text.
        Instanzen.Add(CreateInstanzdaten(Betreff))
        Grunddaten = New TypeGDSGrunddaten
        Grunddaten.verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {.instanzdaten = Instanzen.ToArray()}
        Nachricht.nachrichtenkopf = Kopf
        Nachricht.grunddaten = Grunddaten
    End Function

    Friend Function CreateHerstellerInfo() As TypeGDSHerstellerinformation
        CreateHerstellerInfo = New TypeGDSHerstellerinformation With {
         .herstellerDesProdukts = WSRtmNet.WSStart.App.CompanyName,
         .nameDesProdukts = WSRtmNet.WSStart.App.Title,
         .version = WSRtmNet.WSStart.ProgrammVersion()
         }
    End Function

    ''' <summary>
    ''' Builds the single instance entry for MachBasisNachricht: the fixed Sachgebiet, the sender
    ''' text as authority, the personnel number (or "unbekannt" when it is empty) as file number,
    ''' and the subject as the only Verfahrensgegenstand.
    ''' </summary>
    Friend Function CreateInstanzdaten(Betreff As String) As TypeGDSInstanzdaten
        CreateInstanzdaten = New TypeGDSInstanzdaten
        Dim VerfahrensGegenstand As New TypeGDSVerfahrensgegenstand
        CreateInstanzdaten.sachgebiet = New CodeGDSSachgebietTyp3
        With CreateInstanzdaten
            With .sachgebiet
                .listVersionID = CodeListe_Version(GVDaten.Enums.eCodeliste.Sachgebiet)
                .code = ModXJustiz.SONSTIGESACHEN
            End With
            ' Same "Dienstkurz Anwendername" text as the sender in CreateKopf; when both are empty
            ' it is a single space.
            .auswahl_instanzbehoerde = CreateBehoerde(mDienstKurz & " " & mAnwenderName)
            '----------------------------------------------------------------------------------------------------
            'Da bei unserer Nachricht kein Aktenzeichen des Empfängers ergänzt wird,
            'muss mal eines eingefügt werden. Andernfalls
            'kann das der Fachanwendung ungehorsam machen (anraunzen).
            'Da unseren Empfänger aber nichts Konkretesn bekannt is, schicken wir hier
            'einfach die Personalnummer des SbU
            '
            '18.07.2006 Aktenzeichen als einzelner Parameter übergeben wird, ist eine
            '           Anpassung ohne weiteres möglich
            '----------------------------------------------------------------------------------------------------
            .aktenzeichen = CreateAktenzeichen(If(Len(mPersonalNummer) > 0, mPersonalNummer, "unbekannt"))
            .verfahrensgegenstand = {New TypeGDSVerfahrensgegenstand With {.gegenstand = Betreff}}
        End With
    End Function

    ''' <summary>
    ''' Returns a one-element array whose fields are set only for non-empty arguments; Len treats
    ''' Nothing and "" alike, so omitted and empty parameters both leave the field unset.
    ''' </summary>
    Friend Function CreateInstanzen(Optional Abteilung As String = Nothing,
                                 Optional Az As String = Nothing,
                                 Optional AuswInstBehoerde As String = Nothing,
                                 Optional InstanzNr As String = Nothing,
                                 Optional KurzRubrum As String = Nothing,
                                 Optional Sachgebiet As String = Nothing,
                                 Optional SachgebietZusatz As String = Nothing,
                                 Optional Telekommunikation As String = Nothing,
                                 Optional VerfahrensGegenstand As String = Nothing,
                                 Optional VerfahrenInstanzNr As String = Nothing) As TypeGDSInstanzdaten()
        Dim Instanz(0) As TypeGDSInstanzdaten, Komm(0) As TypeGDSKommunikation
        Instanz(0) = New TypeGDSInstanzdaten
        With Instanz(0)
            If Len(Abteilung) > 0 Then
                .abteilung = Abteilung
                ' A file number is written only together with a department; Az given alone is
                ' ignored.
                If Len(Az) > 0 Then .aktenzeichen = CreateAktenzeichen(Az)
            End If
            If Len(AuswInstBehoerde) > 0 Then .auswahl_instanzbehoerde = New TypeGDSBehoerde With {.Item = AuswInstBehoerde}
            If Len(InstanzNr) > 0 Then .instanznummer = InstanzNr
            If Len(KurzRubrum) > 0 Then .kurzrubrum = KurzRubrum
            If Len(Sachgebiet) > 0 Then
                .sachgebiet = New CodeGDSSachgebietTyp3
                With .sachgebiet
                    .code = Sachgebiet
                    .listVersionID = CodeListe_Version(GVDaten.Enums.eCodeliste.Sachgebiet)
                End With
            End If
            If Len(SachgebietZusatz) > 0 Then .sachgebietszusatz = SachgebietZusatz
            If Len(Telekommunikation) > 0 Then
                ' The one-element Komm array is attached only here, so without Telekommunikation
                ' the field stays unset.
                Komm(0) = CreateKommunikation(Telekommunikation)
                .telekommunikation = Komm
            End If
            If Len(VerfahrensGegenstand) > 0 Then
                Dim VG As TypeGDSVerfahrensgegenstand
                VG = CreateVerfahrensGegenstand(VerfahrensGegenstand)
                .verfahrensgegenstand = {VG}
            End If
            If Len(VerfahrenInstanzNr) > 0 Then .verfahrensinstanznummer = VerfahrenInstanzNr
        End With
        Return Instanz
    End Function

    Friend Function CreateAktenzeichen(AZ As String) As TypeGDSAktenzeichen
        Return New TypeGDSAktenzeichen With {.auswahl_aktenzeichen = New TypeGDSAktenzeichenAuswahl_aktenzeichen With {.Item = AZ}}
    End Function


    Friend Function CreateBehoerde(Behoerde As String) As TypeGDSBehoerde
        Return New TypeGDSBehoerde With {
         .Item = Behoerde
         }
    End Function

    ''' <summary>
    ''' Wert defaults to Nothing, which for a Double is 0.
    ''' </summary>
    Friend Function CreateVerfahrensGegenstand(Gegenstand As String,
                                            Optional Wert As Double = Nothing) As TypeGDSVerfahrensgegenstand
        Dim VG As New TypeGDSVerfahrensgegenstand
        With VG
            .gegenstand = Gegenstand
            ' A value of 0 counts as absent, so 0 is never written as gegenstandswert; 150.5 gives
            ' a Geldbetrag with zahl 150.5.
            If Not Wert = Nothing Then .gegenstandswert = New TypeGDSGeldbetrag With {.zahl = Wert}
        End With
        Return VG
    End Function

    Friend Function CreateKommunikation(KommunikationsCode As String) As TypeGDSKommunikation
        Dim k As New TypeGDSKommunikation
        With k
            .telekommunikationsart = New CodeGDSTelekommunikationsart
            With .telekommunikationsart
                ' This code list version is fixed here instead of being read through
                ' CodeListe_Version like the other lists.
                .listVersionID = "2.2"
                .code = KommunikationsCode
            End With
        End With
        Return k
    End Function

    ''' <summary>
    ''' Nothing or an empty list yields an object with no dokument array set.
    ''' </summary>
    Friend Function CreateSchriftgutObjekte(Dateien As List(Of String)) As TypeGDSSchriftgutobjekte
        Dim SGO As New TypeGDSSchriftgutobjekte
        If Not Dateien Is Nothing AndAlso Dateien.Count > 0 Then
            SGO = New TypeGDSSchriftgutobjekte
            Dim DokumentList As New List(Of TypeGDSDokument)
            ' The loop is 1-based to produce the container numbers "1", "2", and so on, while i -
            ' 1 reads the matching list item; three files get the numbers 1 to 3 in list order.
            For i As Integer = 1 To Dateien.Count
                Dim Dok As TypeGDSDokument = CreateDokument(Dateien(i - 1))
                ' Overwrites the "0" that CreateDokument sets, because Nummer is never assigned
                ' there.
                Dok.identifikation.nummerImUebergeordnetenContainer = CStr(i)
                DokumentList.Add(Dok)
            Next
            SGO.dokument = DokumentList.ToArray()
            ' ToArray already copied the items, so clearing the list leaves SGO.dokument intact.
            DokumentList.Clear()
        End If
        Return SGO
    End Function

    ''' <summary>
    ''' Builds one Dokument with a fresh GUID as id and exactly one Datei entry for the given path;
    ''' the caller sets the real container number afterwards.
    ''' </summary>
    Friend Function CreateDokument(DateiName As String) As TypeGDSDokument
        Dim DateiList As New List(Of TypeGDSDokumentXjustizfachspezifischeDatenDatei)
        Dim Datei As TypeGDSDokumentXjustizfachspezifischeDatenDatei
        Dim Nummer As Integer
        CreateDokument = New TypeGDSDokument With {.identifikation = New TypeGDSXdomeaIdentifikationObjektType}
        With CreateDokument
            With .identifikation
                .id = WSRtmNet.clsRtm.GUIDToString()
                .nummerImUebergeordnetenContainer = CStr(Nummer)
            End With
            .xjustizfachspezifischeDaten = New TypeGDSDokumentXjustizfachspezifischeDaten
            With .xjustizfachspezifischeDaten
                .dokumentklasse = New CodeGDSDokumentklasseTyp3
                With .dokumentklasse
                    .listVersionID = CodeListe_Version(GVDaten.Enums.eCodeliste.Dokumentklasse)
                    .code = "001"
                End With
                .akteneinsicht = False
                '----------------------------------------------------------------------------------------------------------------------------
                'Je Eintrag im Array doc stehen dann - anders als bei der Empfangsbestätigung -
                'der Name der Datei, Dokumentklasse und der Bestandteil, siehe unter Nachrichtenaufbau.
                '
                ' 02.09.2011 Bestandteiltyp präzisiert
                '----------------------------------------------------------------------------------------------------------------------------
                Datei = New TypeGDSDokumentXjustizfachspezifischeDatenDatei()
                Datei.dateiname = WSRtmNet.clsRtm.FileName(DateiName, False)
                Datei.bestandteil = New CodeGDSBestandteiltyp
                With Datei.bestandteil
                    .listVersionID = CodeListe_Version(GVDaten.Enums.eCodeliste.Bestandteil)
                    .code = "001"
                End With
                DateiList.Add(Datei)
                ' The list holds only this one entry, so datei is always a one-element array.
                .datei = DateiList.ToArray()
            End With
        End With
    End Function

    ''' <summary>
    ''' The sender text comes from mDienstKurz and mAnwenderName, and each call creates a new GUID
    ''' as the own message ID, so two headers never share an ID source call.
    ''' </summary>
    Friend Function CreateKopf(XJustizVersion As String, SafeID As String, EmpfName As String,
                            EmpfSafeID As String, Optional AzEmpfaenger As String = Nothing) As TypeGDSNachrichtenkopf
        Dim AzAbsender As String = SafeID
        ' Example: with AzEmpfaenger omitted and EmpfName "Amtsgericht Nord", the recipient file
        ' number is "Amtsgericht Nord".
        Dim AzEmpf As String = If(Len(AzEmpfaenger) > 0, AzEmpfaenger, EmpfName)
        CreateKopf = New TypeGDSNachrichtenkopf With {
         .xjustizVersion = XJustizVersion,
         .erstellungszeitpunkt = CDate(WSRtmNet.clsCommon.DateTimeIso8601())
     }
        With CreateKopf
            '--------------------------------------------------------------------
            'Absender und Empfänger
            '--------------------------------------------------------------------
            '26.10.2011 Angleich
            .absender = New TypeGDSNachrichtenkopfAbsender
            With .absender
                .informationen = New TypeGDSKommunikationspartner
                .informationen.auswahl_kommunikationspartner = New TypeGDSKommunikationspartnerAuswahl_kommunikationspartner
                .informationen.auswahl_kommunikationspartner.Item = mDienstKurz & " " & mAnwenderName
                .aktenzeichen = AzAbsender
                ' This GUID is the value MachBasisNachricht returns as KennungIntern.
                .eigeneNachrichtenID = WSRtmNet.clsRtm.GUIDToString()
                'Keine externe Nachrichten-ID
            End With
            '--------------------------------------------------------------------
            'Empfänger
            '--------------------------------------------------------------------
            '26.10.2011 Angleich
            .empfaenger = New TypeGDSNachrichtenkopfEmpfaenger
            With .empfaenger
                .informationen = New TypeGDSKommunikationspartner
                .informationen.auswahl_kommunikationspartner = New TypeGDSKommunikationspartnerAuswahl_kommunikationspartner
                .informationen.auswahl_kommunikationspartner.Item = EmpfName
                .auswahl_aktenzeichen.Item = AzEmpf
            End With
            '--------------------------------------------------------------------
            'Herstellerinformation
            '--------------------------------------------------------------------
            .herstellerinformation = ModXJustiz.CreateHerstellerInfo()
        End With
    End Function

#End Region



End Module
