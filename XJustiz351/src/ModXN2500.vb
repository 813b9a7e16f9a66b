' Reads two XJustiz 3.5.1 message types that move DR files between offices: a data exchange
' message (2500001), which becomes new DRAkte objects in the result, and a takeover confirmation
' (2500002), which stamps a handover note on the matching locally held Akten. LiesN2500001 finds
' the attachment file and a Safe-ID. ImportData then chains Lieskopf (header and version check),
' LiesFachdaten2500001 (summary lines) and AktenSpeichern (one DRAkte per file, filled by
' LiesVerfahrensdaten and LiesSonderakten); each step runs only when the previous one returned
' True. The steps pass data through module fields such as mAkten, mSafeID, mEmpfName and
' mBeteiligungen rather than through parameters, so they must run in this order. Old and new DR
' numbers go to the caller in Result.AktenInfo.
Imports Workshop
Imports Workshop.WSRtmNet

Public Module ModXN2500
  ''' <summary>
  ''' Compared for exact string equality with the header's xjustizVersion in Lieskopf, so any other
  ''' version string, even a close one, stops the import.
  ''' </summary>
  Private Const XJustizVersion As String = "3.5.1"
  ''' <summary>
  ''' Name of the message sender taken from the header; it becomes Result.Empfaenger.Name1 and is
  ''' written into Vermerk(1) of every imported Akte.
  ''' </summary>
  Private mEmpfName As String = String.Empty
  ''' <summary>
  ''' Participants of the current message, loaded lazily by LiesVerfahrensdaten and searched by
  ''' FindeBeteiligter; cleared at the start of each import so a new message reloads them.
  ''' </summary>
  Private mBeteiligungen As List(Of TypeGDSBeteiligung)

  Private mDatei As String
  Private mNachrichtenOrdner As String

  ''' <summary>
  ''' Safe-ID first read from Govello.txt or message.preferences by ReadGovello, then replaced in
  ''' Lieskopf by the header's first aktenzeichenabsender when that field is present.
  ''' </summary>
  Private mSafeID As String
  ''' <summary>
  ''' The files (fachdaten) of the message being imported; the index into this list is the same
  ''' index i used for mAltDR, mNeuDR and the new DR numbers.
  ''' </summary>
  Private mAkten As List(Of TypeGVZSonderakte)
  ''' <summary>
  ''' One formatted summary line per file, built by LiesFachdaten2500001 and handed to the caller as
  ''' AktenInfo.Aktenliste.
  ''' </summary>
  Private mAktenListe As List(Of String)
  Private mAktenInfo As String
  ''' <summary>
  ''' Old and new DR numbers collected per file in AktenSpeichern, in the same order as mAkten, and
  ''' returned through Result.AktenInfo.
  ''' </summary>
  Private mAltDR As List(Of GVDaten.Gemeinsam.tUebernahmeDR)
  Private mNeuDR As List(Of GVDaten.Gemeinsam.tUebernahmeDR)
  Private mNaechste As Integer
  ''' <summary>
  ''' Created on first use in LiesTitel and kept for the module's lifetime, so later titles reuse
  ''' the same court address lookup.
  ''' </summary>
  Private mGerAdr As GVDaten.clsGerAdressen

  ''' <summary>
  ''' Loads the confirmation from Parameter.Speicherort and, for each entry, finds the local Akte by
  ''' the handing-over side's DR number and writes where it went. Result.Okay becomes True when the
  ''' message holds at least one entry, whether or not any local Akte was found; if the file cannot
  ''' be loaded, Result is returned untouched.
  ''' </summary>
  Friend Function LiesN2500002(Parameter As GVDaten.XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As GVDaten.XJustizResultGVZ
    Dim NachrichtNeu As New nachrichtgvzuebernahmebestaetigung2500002
    Dim Result As New GVDaten.XJustizResultGVZ
    Dim Abs As String = String.Empty

    NachrichtNeu = nachrichtgvzuebernahmebestaetigung2500002.LoadFromFile(Parameter.Speicherort)
    If NachrichtNeu IsNot Nothing Then
      With NachrichtNeu
        ' The sender name comes from auswahl_absender in a 3.5.1 header; when the header also has
        ' an absender block, the assignment below replaces it.
        If .nachrichtenkopf.auswahl_absender?.Item IsNot Nothing Then Abs = .nachrichtenkopf.auswahl_absender.Item.ToString
        ' A 3.6.2 header (XJustiz362 reads its confirmations here) names the sender in its absender block.
        If .nachrichtenkopf.absender IsNot Nothing Then Abs = CStr(.nachrichtenkopf.absender.informationen.auswahl_kommunikationspartner.Item)
        If WSRtmNet.clsRtm.IsBound(.fachdaten) Then
          Dim LastIndex As Integer = .fachdaten.Count - 1

          Result.Okay = LastIndex >= 0
          For i As Integer = 0 To LastIndex
            With .fachdaten(i)
              ' The key is the register plus the DR number with the last two characters of the
              ' year appended as text; for drnummer "123" and drjahrgang "2023" the lookup string
              ' is "12323".
              Dim Akt As GVDaten.DRAkte = GVDaten.Allgemein.Register.Akte(.azabgebenderGV.drregister, .azabgebenderGV.drnummer & Right(.azabgebenderGV.drjahrgang, 2))

              If Akt IsNot Nothing Then
                ' Slot 4 of the note holds the handover text, with the receiving side's number
                ' formatted by MachDRNr6st; slot 1 is used for the takeover note written during
                ' import. Only Akten found in the register are changed and written.
                Akt.Vermerk(4) = "Überg. an " & Abs & " unter " & GVDaten.Allgemein.MachDRNr6st(.azuebernehmenderGV.drnummer & Right(.azuebernehmenderGV.drjahrgang, 2), True)
                Akt.Schreiben()
                Akt = Nothing
              End If
            End With
          Next
        End If
      End With
    End If

    Return Result
  End Function

  ''' <summary>
  ''' Entry point for importing a data exchange message. It expects the XML at
  ''' NachrichtenOrdner\attachments\xjustiz_nachricht.xml, reads a Safe-ID, loads the message and
  ''' runs ImportData. On a missing or unreadable file it shows the German message in Info and
  ''' returns with Okay False.
  ''' </summary>
  Friend Function LiesN2500001(Parameter As GVDaten.XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As GVDaten.XJustizResultGVZ
    Dim Okay As Boolean
    Dim Info As String = String.Empty
    Dim NachrichtNeu As nachrichtgvzdatenaustausch2500001 = Nothing
    Dim Result As New GVDaten.XJustizResultGVZ

    mNachrichtenOrdner = Parameter.NachrichtenOrdner
    ' Reset so that the first call to LiesVerfahrensdaten in this import loads the participants of
    ' this message instead of reusing those of an earlier one.
    mBeteiligungen = Nothing
    mDatei = WSRtmNet.clsRtm.MakePath(mNachrichtenOrdner, "attachments", "xjustiz_nachricht.xml")
    Okay = WSRtmNet.clsRtm.Exist(mDatei)
    If Not Okay Then Info = "Die Übergabedatei """ & WSRtmNet.clsRtm.FileName(mDatei) & """ wurde nicht gefunden."

    If Okay Then
      ' A missing Safe-ID only produces a warning; the import carries on, since Lieskopf can still
      ' take the ID from the message header.
      If ReadGovello() = False Then WSRtmNet.clsRtm.WSMsgBox("Scheinbar wurde keine ""Govello.TXT"" gefunden, eine Safe-ID konnte nicht ermittelt werden." & vbNewLine & vbNewLine &
                                                             "Eine automatiserte Bestätigung der Übernahme kann somit nicht erfolgen.")

      NachrichtNeu = nachrichtgvzdatenaustausch2500001.LoadFromFile(mDatei)
      Okay = NachrichtNeu IsNot Nothing
      If Not Okay Then
        Info = "Die Übergabedatei """ & WSRtmNet.clsRtm.FileName(mDatei) & """ konnte nicht gelesen werden."
      End If
    End If
    If Okay Then
      Okay = ImportData(NachrichtNeu, Result)
    Else
      WSRtmNet.clsRtm.WSMsgBox(Info)
    End If
    Result.Okay = Okay

    Return Result
  End Function

  ''' <summary>
  ''' Runs the three import steps in order and stops at the first that returns False. AktenSpeichern
  ''' depends on Lieskopf having created Result.AktenInfo and on LiesFachdaten2500001 having filled
  ''' mAkten, mAktenInfo and mAktenListe.
  ''' </summary>
  Private Function ImportData(N2500001 As nachrichtgvzdatenaustausch2500001, Result As GVDaten.XJustizResultGVZ) As Boolean
    ImportData = False
    If N2500001 IsNot Nothing Then
      If Lieskopf(N2500001, Result) Then
        If LiesFachdaten2500001(N2500001) Then
          ImportData = AktenSpeichern(N2500001, Result)
        End If
      End If
    End If
    Return ImportData
  End Function

  ''' <summary>
  ''' Looks for a Safe-ID in files of the folder two PathName steps above mDatei. Govello.txt is
  ''' read first; message.preferences is tried only when Govello.txt does not exist. Returns True
  ''' when mSafeID is non-empty afterwards, and because mSafeID is a module field, a value left from
  ''' an earlier call also counts.
  ''' </summary>
  Private Function ReadGovello() As Boolean
    Dim LinesFI As WSRtmNet.WSStreamReader
    Dim PathName As String = String.Empty
    Dim Zeile As String
    ' Counts path separators in mDatei; with fewer than three there are not enough folder levels
    ' to go up, so neither file is searched.
    Dim FileNr As Integer = WSRtmNet.clsRtm.Tally(mDatei, WSRtmNet.clsCommon.SEP_PATH)

    If FileNr > 2 Then
      PathName = WSRtmNet.clsRtm.PathName(WSRtmNet.clsRtm.PathName(mDatei))
      Dim FileName As String = WSRtmNet.clsRtm.MakePath(PathName, "Govello.txt")
      If WSRtmNet.clsRtm.Exist(FileName) Then
        LinesFI = WSRtmNet.clsRtm.OpenWSStream(FileName)
        If LinesFI IsNot Nothing Then
          Do Until LinesFI.EndOfStream
            ' The whole line is upper-cased before the test, so the ID taken from Govello.txt is
            ' upper case; the first line starting with "ID=" wins and the rest of the file is
            ' skipped.
            Zeile = UCase(LinesFI.ReadLine)
            If Left(Zeile, 3) = "ID=" Then
              mSafeID = Mid(Zeile, 4)
              Exit Do
            End If
          Loop
          LinesFI.Close()
          LinesFI = Nothing
        End If
      Else
        FileName = WSRtmNet.clsRtm.MakePath(PathName, "message.preferences")
        If WSRtmNet.clsRtm.Exist(FileName) Then
          LinesFI = WSRtmNet.clsRtm.OpenWSStream(FileName)
          If LinesFI IsNot Nothing Then
            Do Until LinesFI.EndOfStream
              Zeile = LinesFI.ReadLine
              ' Matching ignores case, but the value keeps its original case because it is cut
              ' from the unconverted line: for "sender.userid=Ab1" the ID becomes "Ab1".
              If UCase(Zeile).StartsWith("SENDER.USERID") Then
                ' FileNr is reused here to hold the position of the first "="; a matching line
                ' without "=" is skipped and the search goes on.
                FileNr = InStr(UCase(Zeile), "=")
                If FileNr > 0 Then
                  mSafeID = Mid(Zeile, FileNr + 1)
                  Exit Do
                End If
              End If
            Loop
            LinesFI.Close()
            LinesFI = Nothing
          End If
        End If
      End If
    End If

    Return Len(mSafeID) > 0
  End Function

  ''' <summary>
  ''' Checks the header version and builds a formatted info text for the caller. The function's
  ''' return value is only assigned when the version matches; otherwise it stays False and
  ''' ImportData stops. Result.Empfaenger, Result.Absender and AktenInfo.AbsenderInfo are filled in
  ''' both cases, whenever a header exists.
  ''' </summary>
  Private Function Lieskopf(N2500001 As nachrichtgvzdatenaustausch2500001, ByRef Result As GVDaten.XJustizResultGVZ) As Boolean
    Dim Info As String = String.Empty
    Dim EmpfaengerSafe As String = String.Empty

    If N2500001.nachrichtenkopf IsNot Nothing Then
      With N2500001.nachrichtenkopf
        If .xjustizVersion = XJustizVersion Then
          If .xjustizVersion.Length > 0 Then Info = "~fXJustiz-Version:~f " & .xjustizVersion & vbNewLine & vbNewLine
          If .auswahl_absender.Item IsNot Nothing Then
            mEmpfName = .auswahl_absender.Item.ToString
            Info = Info & "~fÜbergabe erzeugt von:~f " & vbTab & mEmpfName & vbNewLine
          End If
          ' Only the first entry of the sender's file reference list is used, and it replaces any
          ' Safe-ID found by ReadGovello.
          If .aktenzeichenabsender IsNot Nothing Then
            mSafeID = .aktenzeichenabsender(0)
          End If
          Info = Info & "~fSafe-ID des Absenders:~f " & vbTab & mSafeID & vbNewLine
          If .aktenzeichenempfaenger IsNot Nothing Then
            EmpfaengerSafe = .aktenzeichenempfaenger(0)
            Info = Info & "~fÜbergabe der Akten an:~f " & vbTab & EmpfaengerSafe & vbNewLine
          End If
          Info = Info & "~fÜbergabe wurde erstellt am:~f " & vbTab & .erstellungszeitpunkt & vbNewLine & vbNewLine
          With .herstellerinformation
            Info = Info & "Übergabe erzeugt mit ~f" & .nameDesProdukts & "~f von ~f" & .herstellerDesProdukts & "~f."
          End With

          ' Info always contains at least the Safe-ID line at this point, so this returns True
          ' whenever the version matched.
          Lieskopf = Info.Length > 0
        Else
          WSRtmNet.clsRtm.WSMsgBox("Diese XJustiz-Nachricht ist nicht im Format der Version 3.5.1 erstellt worden." & vbNewLine &
                                           "Das Einlesen von Übergaben funktioniert nur im Format der Version.", "Hinweis",
                                           WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Warning_Orange)
        End If
      End With

      ' AktenInfo is created here, and AktenSpeichern later writes into it without checking, which
      ' is one reason Lieskopf must run first.
      If Result.AktenInfo Is Nothing Then Result.AktenInfo = New GVDaten.AktenInfo
      ' Roles are mirrored: the message sender and its Safe-ID become the result's Empfaenger, and
      ' the recipient reference from the header becomes the result's Absender.Name1.
      With Result
        .Empfaenger = New WSRtmNet.Adresse
        .Empfaenger.Name1 = mEmpfName
        .Empfaenger.OSCI = mSafeID
        .Absender = New WSRtmNet.Adresse
        .Absender.Name1 = EmpfaengerSafe
        .AktenInfo.AbsenderInfo = Info
      End With
    End If
  End Function

  ''' <summary>
  ''' Maps an order type code to a one-letter abbreviation. Several codes share a letter (4 and 5
  ''' give "A", 21 and 22 give "F"), and codes not listed, such as 1 or 6, give an empty string.
  ''' </summary>
  Private Function GibTextArtAuftrag(Art As GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart) As String
    Dim Info As String = String.Empty

    Select Case Art
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._2___Pfändung
        Info = "Z"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._3___Pfändung
        Info = "P"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._4___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._5___Pfändung
        Info = "A"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._8___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._9___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._10___Pfändung
        Info = "U"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._11___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._12___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._13___Pfändung
        Info = "D"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._14___Pfändung
        Info = "V"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._16___Pfändung
        Info = "H"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._17___Pfändung
        Info = "W"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._18___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._19___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._20___Pfändung
        Info = "R"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._21___Pfändung
        Info = "F"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._22___Pfändung
        Info = "F"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._23___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._24___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._25___Pfändung
        Info = "E"
      Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._26___Pfändung, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Auftragsart._27___Pfändung
        Info = "G"
    End Select
    Return Info
  End Function

  ''' <summary>
  ''' Copies fachdaten into mAkten and builds one summary line per file into mAktenListe, plus the
  ''' overall count text in mAktenInfo. The result depends on mAktenInfo being non-empty.
  ''' </summary>
  Private Function LiesFachdaten2500001(N2500001 As nachrichtgvzdatenaustausch2500001) As Boolean
    Dim Info As String = String.Empty
    Dim DR As String = String.Empty
    Dim LastIndex As Integer
    Dim AnzSAZ As Integer
    Dim AuftragsArt As List(Of TypeGVZSonderakteAuftragsart) = Nothing

    If N2500001 IsNot Nothing Then
      If WSRtmNet.clsRtm.IsBound(N2500001.fachdaten) Then
        mAkten = N2500001.fachdaten.ToList
        AnzSAZ = mAkten.Count
        If AnzSAZ > 0 Then
          mAktenListe = New List(Of String)
          LastIndex = AnzSAZ - 1
          For i As Integer = 0 To LastIndex
            ' The template is reassigned on every pass because InsertMsg fills its numbered
            ' placeholders %1 to %6 in place.
            Info = "ursprünglich: DR-%1%2 vom %3, Art d.Auftrags %4, %5 Titel, %6 Beteiligte."
            DR = Nothing
            AuftragsArt?.Clear()

            ' The register number is shown as a row of the letter I: register 2 gives "II",
            ' register 3 gives "III".
            WSRtmNet.clsRtm.InsertMsg(Info, 1, New String("I"c, mAkten(i).drregister.ToInteger))
            WSRtmNet.clsRtm.InsertMsg(Info, 2, GVDaten.Allgemein.MachDRNr6st(mAkten(i).drnummer & Right(mAkten(i).drjahrgang, 2), True))
            WSRtmNet.clsRtm.InsertMsg(Info, 3, mAkten(i).eingangsdatum.ToString("d"))

            AuftragsArt = mAkten(i).auftrag.ToList
            ' Each pass overwrites DR, so the summary shows the letter of the last order type
            ' only, while AktenSpeichern joins the letters of all order types.
            For L As Integer = 0 To AuftragsArt.Count - 1
              DR = GibTextArtAuftrag(AuftragsArt(L).auftragsartcode.code)
            Next
            WSRtmNet.clsRtm.InsertMsg(Info, 4, DR)
            If mAkten(i).schuldtitel IsNot Nothing Then
              WSRtmNet.clsRtm.InsertMsg(Info, 5, mAkten(i).schuldtitel.Count.ToString)
            Else
              WSRtmNet.clsRtm.InsertMsg(Info, 5, "ohne Titel")
            End If
            ' The participant count is the number of role references of this file, not the number
            ' of distinct participants in the message.
            WSRtmNet.clsRtm.InsertMsg(Info, 6, mAkten(i).refrollennummer.Length.ToString)
            mAktenListe.Add(Info)
          Next

          mAktenInfo = "Es wurden insgesamt " & AnzSAZ.ToString & " Akten in dieser Übergabedatei gefunden."

        End If
      End If

      LiesFachdaten2500001 = mAktenInfo.Length > 0
    End If
  End Function

  ''' <summary>
  ''' Creates one DRAkte per entry in mAkten and appends it to Result.Akten. Each new Akte is
  ''' flagged as a takeover with electronic receipt, dated with GVDatum and given the local district
  ''' number. Old and new numbers go to mAltDR and mNeuDR. Returns True when Result.Akten holds any
  ''' Akte, including Akten that were already in it.
  ''' </summary>
  Private Function AktenSpeichern(N2500001 As nachrichtgvzdatenaustausch2500001, ByRef Result As GVDaten.XJustizResultGVZ) As Boolean
    Dim DRAkte As GVDaten.DRAkte
    Dim LastIndex As Integer
    Dim DR As String = String.Empty
    ' Read once from the current user's registry key GV\DR2 and stored on every imported Akte.
    Dim InternBez As String = WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GV\DR2", "Bezirksnummer")
    Dim AuftragsArt As List(Of TypeGVZSonderakteAuftragsart)
    Dim AltDR As New GVDaten.Gemeinsam.tUebernahmeDR

    LastIndex = mAkten.Count - 1
    mAltDR = New List(Of GVDaten.Gemeinsam.tUebernahmeDR)
    mNeuDR = New List(Of GVDaten.Gemeinsam.tUebernahmeDR)

    If Result.Akten Is Nothing Then Result.Akten = New List(Of GVDaten.DRAkte)
    For i As Integer = 0 To LastIndex
      DR = Nothing

      DRAkte = New GVDaten.DRAkte
      With DRAkte
        .Uebernahme = True
        .NeuesKR2022 = True
        AuftragsArt = mAkten(i).auftrag.ToList
        ' AltDR first receives the old register, number and year for mAltDR, then the new year and
        ' number for mNeuDR below.
        AltDR.DRJahr = mAkten(i).drjahrgang
        AltDR.DRNummer = mAkten(i).drnummer
        AltDR.DRRegister = mAkten(i).drregister
        mAltDR.Add(AltDR)

        ' Letters of all order types are joined in message order; order types 3 and 14 give "PV".
        For L As Integer = 0 To AuftragsArt.Count - 1
          DR = DR & GibTextArtAuftrag(AuftragsArt(L).auftragsartcode.code)
        Next
        ' Integer addition happens first and the two-digit year is appended as text: with i = 2
        ' and a GVDatum ending in "24", the number is (mNaechste + 2) followed by "24".
        .DRNr = mNaechste + i & Right(GVDaten.Allgemein.GVDatum, 2)
        .Register = mAkten(i).drregister
        AltDR.DRJahr = Right(GVDaten.Allgemein.GVDatum, 2)
        AltDR.DRNummer = mNaechste + i
        mNeuDR.Add(AltDR)
        .AuftragsEingang = WSRtmNet.clsCommon.DateTo6(GVDaten.Allgemein.GVDatum)
        .ArtAuftrag = DR
        .EingangElektronisch = True
        .InterneBezNr = InternBez
        .AGXJustizID = GVDaten.Allgemein.Anwender.AGXJustizID

        ' Participants are assigned before the claims and titles from LiesSonderakten are added to
        ' the same Akte.
        LiesVerfahrensdaten(N2500001, mAkten(i).refrollennummer.ToList, DRAkte)
        LiesSonderakten(i, DRAkte)

        ' Entry i of mAltDR was added earlier in this pass, so the takeover note in Vermerk(1)
        ' names the sender and the old number in six-digit form.
        If mAltDR IsNot Nothing AndAlso mAltDR.Count >= i Then
          If mAltDR(i).DRJahr IsNot Nothing Then
            .Vermerk(1) = "Übern. v. " & mEmpfName & ", " &
                            GVDaten.Allgemein.MachDRNr6st(mAltDR(i).DRNummer & Right(mAltDR(i).DRJahr, 2), True)
          End If
        End If
      End With
      Result.Akten.Add(DRAkte)
    Next
    ' AktenInfo was created by Lieskopf; the number lists and the summary from
    ' LiesFachdaten2500001 are handed over here.
    With Result.AktenInfo
      .AltDR = mAltDR
      .NeuDR = mNeuDR
      .Zusammenfassung = mAktenInfo
      .Aktenliste = mAktenListe
    End With

    Return Result.Akten.Count > 0
  End Function

  ''' <summary>
  ''' Adds the claims and titles of file Index in mAkten to Akte: every booking goes through
  ''' LiesForderung and every title through LiesTitel.
  ''' </summary>
  Private Sub LiesSonderakten(Index As Integer, ByRef Akte As GVDaten.DRAkte)
    If Akte IsNot Nothing AndAlso Index <= mAkten.Count Then
      Dim LastIndex As Integer
      Dim GVZVerf As TypeGVZSonderakte = mAkten(Index)

      With GVZVerf
        If .forderung IsNot Nothing Then
          If WSRtmNet.clsRtm.IsBound(.forderung.buchung) Then
            LastIndex = .forderung.buchung.Length - 1
            For i As Integer = 0 To LastIndex
              LiesForderung(Akte, .forderung.buchung(i))
            Next
          End If
        End If
        If WSRtmNet.clsRtm.IsBound(.schuldtitel) Then
          LastIndex = .schuldtitel.Length - 1
          For i As Integer = 0 To LastIndex
            LiesTitel(Akte, .schuldtitel(i))
          Next
        End If
      End With
    End If
  End Sub

  ''' <summary>
  ''' Adds one booking to the matching amount field of the Akte. Amounts accumulate with +=, so
  ''' several bookings of one kind add up: two bookings of code 1 worth 100 and 50 raise
  ''' FestgesetzteKosten by 150. Codes without a case are ignored.
  ''' </summary>
  Private Sub LiesForderung(ByRef Akte As GVDaten.DRAkte, Buchung As TypeGVZForderungBuchung)
    If Akte IsNot Nothing AndAlso Buchung IsNot Nothing Then
      Dim Betrag As Double = Buchung.betrag.zahl

      ' Some codes share a target: 2 and 8 go to SonstZVKosten, 3 and 7 to KostenFruehererZV, and
      ' 4 and 5 to AntragsKostenVAK.
      Select Case CType(Buchung.buchungsart.code, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart)
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._1___Pfändung
          Akte.FestgesetzteKosten += Betrag
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._2___Pfändung
          Akte.SonstZVKosten += Betrag
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._3___Pfändung
          Akte.KostenFruehererZV += Betrag
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._4___Pfändung
          Akte.AntragsKostenVAK += Betrag
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._5___Pfändung
          Akte.AntragsKostenVAK += Betrag
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._6___Pfändung
          Akte.AntragsKosten += Betrag
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._7___Pfändung
          Akte.KostenFruehererZV += Betrag
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._8___Pfändung
          Akte.SonstZVKosten += Betrag
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._9___Pfändung
          Akte.TitulierteZinsen += Betrag
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._10___Pfändung
          Akte.VorgerMahnkosten += Betrag
        ' Payments are added with the booking date in short date format as the first argument and
        ' the amount as the second.
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._11___Pfändung
          Akte.Zahlungen.Add(Buchung.datum.ToString("d"), Betrag)
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._12___Pfändung
          Akte.Zahlungen.Add(Buchung.datum.ToString("d"), Betrag)
        ' Codes 13 to 17 and Sonstige all count as part of the main claim: the amount is added,
        ' the claim type is set to the total claim, and interest is taken from the booking.
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._13___Pfändung
          Akte.Forderung_Betrag += Betrag
          Akte.Forderungsart = GVDaten.Enums.eForderungsArt.GesForderung
          MachZinsen(Akte, Buchung)
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._14___Pfändung
          Akte.Forderung_Betrag += Betrag
          Akte.Forderungsart = GVDaten.Enums.eForderungsArt.GesForderung
          MachZinsen(Akte, Buchung)
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._15___Pfändung
          Akte.Forderung_Betrag += Betrag
          Akte.Forderungsart = GVDaten.Enums.eForderungsArt.GesForderung
          MachZinsen(Akte, Buchung)
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._16___Pfändung
          Akte.Forderung_Betrag += Betrag
          Akte.Forderungsart = GVDaten.Enums.eForderungsArt.GesForderung
          MachZinsen(Akte, Buchung)
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart._17___Pfändung
          Akte.Forderung_Betrag += Betrag
          If Akte.Forderungsart <> GVDaten.Enums.eForderungsArt.GesForderung Then Akte.Forderungsart = GVDaten.Enums.eForderungsArt.GesForderung
          MachZinsen(Akte, Buchung)
        Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Buchungsart.Sonstige
          Akte.Forderung_Betrag += Betrag
          Akte.Forderungsart = GVDaten.Enums.eForderungsArt.GesForderung
          MachZinsen(Akte, Buchung)
      End Select
    End If
  End Sub

  ''' <summary>
  ''' Adds an interest entry built from the booking's rate, its amount as the base and its start and
  ''' end dates in short date format. Method 1 passes an empty second argument and method 2 passes
  ''' "BA". Kosten is False for every call in this module.
  ''' </summary>
  Private Sub MachZinsen(Akte As GVDaten.DRAkte, Buchung As TypeGVZForderungBuchung, Optional Kosten As Boolean = False)
    If Akte IsNot Nothing AndAlso Buchung IsNot Nothing Then
      With Buchung
        ' A method code of 0, or none (a booking without interest, as CreateForderung writes it),
        ' creates no interest entry. Codes above 0 other than 1 and 2 also add nothing.
        If CInt(.zinsmethode?.code) > 0 Then
          Select Case CType(.zinsmethode.code, GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Zinsmethode)
            Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Zinsmethode._1__Zinsmethode
              Akte.Zinsen.Add(.zinssatz, "", .betrag.zahl, .zinsbeginndatum.ToString("d"), .zinsendedatum.ToString("d"), Kosten)
            Case GVDaten.XJustiz.EnumsXJustiz.Code_GVZ_Zinsmethode._2__Zinsmethode
              Akte.Zinsen.Add(.zinssatz, "BA", .betrag.zahl, .zinsbeginndatum.ToString("d"), .zinsendedatum.ToString("d"), Kosten)
          End Select
        End If
      End With
    End If
  End Sub

  ''' <summary>
  ''' Adds one enforcement title to the Akte. The issuer name comes from the court address lookup
  ''' when the issuing authority is a court code; otherwise the item's own text is used. The
  ''' description falls back to the title type code with dashes turned into spaces.
  ''' </summary>
  Private Sub LiesTitel(Akte As GVDaten.DRAkte, Titel As TypeGVZSchuldtitel)
    Dim AusVONAm As String = String.Empty
    Dim Gericht As CodeGDSGerichteTyp3
    Dim Bez As String = String.Empty
    Dim AdrBehoerde As WSRtmNet.Adresse = Nothing

    If Akte IsNot Nothing Then

      With Titel
        Bez = Titel.titelbezeichnung
        If TypeOf Titel.auswahl_ausstellendeBehoerde.Item Is CodeGDSGerichteTyp3 Then
          Gericht = Titel.auswahl_ausstellendeBehoerde.Item
          ' The lookup object is created once and kept in mGerAdr for all later titles; an empty
          ' court code or an unknown court leaves the issuer name empty.
          If mGerAdr Is Nothing Then mGerAdr = New GVDaten.clsGerAdressen
          If Len(Gericht.code) > 0 Then
            AdrBehoerde = mGerAdr.Gericht(Gericht.code)
            If AdrBehoerde IsNot Nothing Then AusVONAm = AdrBehoerde.Name1
          End If
        ElseIf Titel.auswahl_ausstellendeBehoerde IsNot Nothing Then
          AusVONAm = Titel.auswahl_ausstellendeBehoerde.Item.ToString
        End If

        ' For example, a title type code whose text is "A-B" would give the description "A B".
        If Len(Bez) = 0 Then Bez = Replace(.titelart.code.ToString, "-", " ")
        Akte.Titel.Add(Bez, AusVONAm, .titeldatum.ToString("d"), .aktenzeichen.auswahl_aktenzeichen.Item.ToString, .zustelldatum.ToString("d"), False)
      End With
    End If
  End Sub

  ''' <summary>
  ''' Returns the first participant that has a role with number RollenNr and sets Code to that
  ''' role's designation. For RollenNr of 0 or less, or no match, it returns Nothing and leaves Code
  ''' unchanged.
  ''' </summary>
  Private Function FindeBeteiligter(RollenNr As Integer, ByRef Code As GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung) As TypeGDSBeteiligter
    Dim Beteiligter As TypeGDSBeteiligter = Nothing

    If mBeteiligungen IsNot Nothing Then
      If RollenNr > 0 Then

        Dim LastIndex As Integer
        Dim Bet As TypeGDSBeteiligung

        LastIndex = mBeteiligungen.Count - 1
        For i As Integer = 0 To LastIndex
          Bet = mBeteiligungen(i)
          With Bet
            ' The outer For bound was evaluated when that loop started, so reusing LastIndex for
            ' the inner role list does not change how many participants are searched.
            LastIndex = .rolle.Count - 1
            For L As Integer = 0 To LastIndex
              With .rolle(L)
                If clsRtm.IntVal(.rollennummer) = RollenNr Then
                  Beteiligter = Bet.beteiligter
                  Code = .rollenbezeichnung.code
                  Exit For
                End If
              End With
            Next
          End With
          ' Exit For above leaves only the inner loop; this check ends the outer loop once a match
          ' was found.
          If Beteiligter IsNot Nothing Then Exit For
        Next
      End If
    End If
    Return Beteiligter
  End Function

  ''' <summary>
  ''' Resolves each role reference of one file to a participant and its role code, and passes the
  ''' participant data to AdresseZuordnen, which puts the address into the right field of the Akte.
  ''' </summary>
  Private Sub LiesVerfahrensdaten(N2500001 As nachrichtgvzdatenaustausch2500001, Rolle As List(Of TypeGDSRefRollennummer), ByRef Akte As GVDaten.DRAkte)
    Dim LastIndex As Integer
    Dim Beteiligter As TypeGDSBeteiligter
    Dim Code As GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung
    Dim TmpValue As Object = Nothing

    If Akte IsNot Nothing Then
      ' Loaded only once per import, from the message's procedure data, and shared by all files of
      ' the message.
      If mBeteiligungen Is Nothing Then mBeteiligungen = N2500001.grunddaten.verfahrensdaten.beteiligung.ToList
      If Rolle IsNot Nothing Then
        LastIndex = Rolle.Count - 1
        If LastIndex >= 0 Then
          For i As Integer = 0 To LastIndex
            Beteiligter = FindeBeteiligter(clsRtm.IntVal(Rolle(i).refrollennummer), Code)
            If Beteiligter IsNot Nothing Then TmpValue = Beteiligter.auswahl_beteiligter.Item
            AdresseZuordnen(TmpValue, Akte, Code)
          Next
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Builds an address from an organisation or a natural person using the first postal address;
  ''' house number and place are joined with spaces ("Hauptstr." and "5" give "Hauptstr. 5"). Bank
  ''' data is copied only for organisations whose first bank connection has an IBAN. Any other item
  ''' type gives an empty, non-Nothing address.
  ''' </summary>
  Private Function AdresseSpeichern(Itm As Object) As WSRtmNet.Adresse
    Dim Adresse As WSRtmNet.Adresse = Nothing

    If Itm IsNot Nothing Then
      Adresse = New WSRtmNet.Adresse
      Select Case True
        Case TypeOf Itm Is TypeGDSOrganisation
          Dim Org As TypeGDSOrganisation = Itm
          With Org
            Adresse.Name1 = .bezeichnung.bezeichnungaktuell
            Adresse.Strasse = .anschrift(0).strasse
            If Len(.anschrift(0).hausnummer) > 0 Then Adresse.Strasse = Adresse.Strasse & " " & .anschrift(0).hausnummer
            Adresse.PLZOrt = .anschrift(0).postleitzahl & " " & .anschrift(0).ort
            If WSRtmNet.clsRtm.IsBound(.bankverbindung) Then
              If Len(.bankverbindung(0).iban) > 0 Then
                Adresse.IBAN = .bankverbindung(0).iban
                Adresse.BIC = .bankverbindung(0).bic
                Adresse.Bank = .bankverbindung(0).bank
              End If
            End If
          End With
        Case TypeOf Itm Is TypeGDSNatuerlichePerson
          Dim Natur As TypeGDSNatuerlichePerson
          Natur = Itm
          With Natur
            Adresse.Name1 = .vollerName.vorname & " " & .vollerName.nachname
            Adresse.Strasse = .anschrift(0).strasse
            If Len(.anschrift(0).hausnummer) > 0 Then Adresse.Strasse = Adresse.Strasse & " " & .anschrift(0).hausnummer
            Adresse.PLZOrt = .anschrift(0).postleitzahl & " " & .anschrift(0).ort
          End With
      End Select
    End If
    Return Adresse
  End Function

  ''' <summary>
  ''' Puts the address into the Akte field chosen by the role code. Single-slot roles such as the
  ''' creditor are overwritten by a later participant with the same role. Debtors and third-party
  ''' debtors are appended at the next free index. Role codes without a case are ignored.
  ''' </summary>
  Private Function AdresseZuordnen(Itm As Object, ByRef Akte As GVDaten.DRAkte, ThisCode As GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung) As Boolean
    Dim AdrVonUnter As WSRtmNet.Adresse
    Dim NeuesWeg As GVDaten.ZahlungswegAdresse = Nothing
    Dim Schuldnr As GVDaten.clsSchuldner

    If Itm IsNot Nothing Then
      AdrVonUnter = AdresseSpeichern(Itm)
      If AdrVonUnter IsNot Nothing Then
        Select Case ThisCode
          Case GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._395,
               GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._903
            Akte.Glaeubiger = AdrVonUnter
          Case GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._9003
            Akte.GlVertreter = AdrVonUnter
          Case GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._393
            Schuldnr = New GVDaten.clsSchuldner
            With Schuldnr
              .Name1 = AdrVonUnter.Name1
              .Name2 = AdrVonUnter.Name2
              .Strasse = AdrVonUnter.Strasse
              .PLZOrt = AdrVonUnter.PLZOrt
              .Az = AdrVonUnter.Az
            End With
            ' The debtor takes the address fields into a new clsSchuldner at index AnzahlSchuldner
            ' + 1, after the debtors already stored on the Akte.
            Akte.Schuldner(Akte.AnzahlSchuldner + 1) = Schuldnr
          Case GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._9002,
               GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._9001
            ' True for _9002 (code 088, lawyer) and False for _9001 (152). Both write the same
            ' representative address.
            Akte.SchVertreterAnwalt = ThisCode = GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._9002
            Akte.SchVertreter = AdrVonUnter
          Case GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._9000
            Akte.DrittSchuldner(Akte.AnzahlDrittschuldner + 1) = AdrVonUnter
          Case GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._334
            NeuesWeg = New GVDaten.ZahlungswegAdresse
            With NeuesWeg
              .Name1 = AdrVonUnter.Name1
              .Name2 = AdrVonUnter.Name2
              .Strasse = AdrVonUnter.Strasse
              .PLZOrt = AdrVonUnter.PLZOrt
              .Az = AdrVonUnter.Az
            End With
            Akte.KostenSchuldner = NeuesWeg
          ' Roles 243 and 244 both set the payment recipient, and role 334 sets the cost debtor,
          ' each as a new ZahlungswegAdresse copied from the address.
          Case GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._243, GVDaten.XJustiz.EnumsXJustiz.Code_GDS_Rollenbezeichnung._244
            NeuesWeg = New GVDaten.ZahlungswegAdresse
            With NeuesWeg
              .Name1 = AdrVonUnter.Name1
              .Name2 = AdrVonUnter.Name2
              .Strasse = AdrVonUnter.Strasse
              .PLZOrt = AdrVonUnter.PLZOrt
              .Az = AdrVonUnter.Az
            End With
            Akte.Zahlungsempfaenger = NeuesWeg
        End Select
      End If
    End If
  End Function

  ''' <summary>
  ''' Wraps a plain file reference string in the nested aktenzeichen type used by XJustiz messages.
  ''' </summary>
  Friend Function CreateAktenzeichen(AZ As String) As TypeGDSAktenzeichen
    Return New TypeGDSAktenzeichen With {
      .auswahl_aktenzeichen = New TypeGDSAktenzeichenAuswahl_aktenzeichen With {
        .Item = AZ
      }
    }
  End Function

  ''' <summary>
  ''' Wraps an authority name string in a TypeGDSBehoerde via its Item field.
  ''' </summary>
  Friend Function CreateBehoerde(Behoerde As String) As TypeGDSBehoerde
    Return New TypeGDSBehoerde With {.Item = Behoerde}
  End Function
End Module
