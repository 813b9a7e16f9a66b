' Runs quick actions for the open file (mAkte): it prints protocol forms and builds messages,
' either directly or by handing prepared data on to another program ID. Go takes the file from the
' arguments or from the active form, copies option values from the argument dictionary into
' fields, and then dispatches to DoProtokoll or DoNachricht. Both routes first resolve the
' recipient through SetEmpfaenger, which may open ChooseEmpfaenger. That selection sets mAnAlle,
' which makes the later loops walk every Schuldner or Drittschuldner. SetEmpfaenger stores the fax
' number, mail address and delivery kind in fields that are read later, so it must run before the
' message is built. The printer job lives in mDrucker and is disposed at the end of each run and
' in DisposeWS.
Imports System.Collections.Generic
Imports System.Linq
Imports Workshop.WSRtmNet
Imports System.ServiceModel
Imports Workshop.GVDaten.Nachrichten
Imports Workshop.GVDaten.DBs

Partial Public Class clsExpressAction
    Inherits WSRtmNet.WSClass
    Const FRMRELEASE = "1.00"
    Const FRMDATE = "29.11.2018"
    Const FRMERSTELLTVON = "Max Mustermann"
    ''' <summary>
    ''' Selects whether ChooseEmpfaenger lists the file's Schuldner or its Drittschuldner.
    ''' </summary>
    Private Enum eAdrTyp
        tSchuldner = 0
        tDrittSchuldner
    End Enum

    ''' <summary>
    ''' Registry path under which DoProtokoll reads the saved page selection of a form, in the
    ''' "\Seiten" subkey, as the value named by the form ID followed by "Pages".
    ''' </summary>
    Private ReadOnly RegKey As String = WSRtmNet.clsCommon.PROG_ID & "\Protokolldruck"

    ''' <summary>
    ''' Program ID taken from GoParams. It selects the action in Go, changes which choices
    ''' ChooseEmpfaenger offers, and is the target when work is handed on through CallProgID.
    ''' </summary>
    Private mProgID As Integer

    ''' <summary>
    ''' Filled by ExtractArgs from the argument dictionary. cData is a protocol ID for the protocol
    ''' actions and a text shortcut for the message actions, and DoProtokoll may replace it with a
    ''' reference ID.
    ''' </summary>
    Private cData As String
    Private cEmpfaenger As String
    Private cNummer As String
    ''' <summary>
    ''' When False, both actions hand their prepared data to mProgID instead of printing. When True,
    ''' they print, fax or mail directly, and ChooseEmpfaenger offers "An Alle" for some program
    ''' IDs.
    ''' </summary>
    Private cSofortDruck As Boolean
    Private cDruckerName As String
    Private cSchacht As Integer
    Private cDuplex As Integer
    Private cDINA3 As Boolean
    ''' <summary>
    ''' Read only in DoNachricht, where it chooses between mail, fax and plain print.
    ''' </summary>
    Private cVersandArt As eNachrichtenVersand

    ''' <summary>
    ''' Set only by ChooseEmpfaenger when the user picks "An Alle". The loops then fetch each
    ''' Schuldner or Drittschuldner by index instead of reusing one address.
    ''' </summary>
    Private mAnAlle As Boolean
    Private mZettel As Boolean
    Private mVerfuegung As Boolean
    Private mAutoKR As Boolean
    ''' <summary>
    ''' True when the selection box returned 0; it suppresses the missing-recipient message in
    ''' DoNachricht.
    ''' </summary>
    Private mCancel As Boolean
    ''' <summary>
    ''' Delivery kind from the recipient's address record, written by SetEmpfaenger. DoNachricht
    ''' resets it to eKeineZU first, so only address data can turn delivery on.
    ''' </summary>
    Private mZustellArt As eNachrZU
    Private mMitZustellung As Boolean
    Private mMitVorblatt As Boolean
    ''' <summary>
    ''' Fax number and mail address of the last recipient resolved by SetEmpfaenger; DoNachricht
    ''' uses them when sending by fax or e-mail.
    ''' </summary>
    Private mFaxNr As String
    Private meMailAdresse As String
    ''' <summary>
    ''' Printer job shared by all loop passes; it is disposed and cleared at the end of DoProtokoll,
    ''' DoNachricht and DisposeWS.
    ''' </summary>
    Private mDrucker As WSRtmNet.Druck
    Private mAkte As DRAkte

    Public Overrides Function Go(ByVal GoParams As WSRtmNet.GoParams) As System.Windows.Forms.DialogResult
        MyBase.Go(GoParams)
        ' With On Error Resume Next, a failing statement is skipped and execution continues. An
        ' error raised inside the called procedures ends that procedure and resumes in Go, so Go
        ' returns OK in every case.
        On Error Resume Next
        ' The file is taken from the arguments if present, otherwise from the active form's "Akte"
        ' object. It is then stored back into Args, so later handoffs through CallProgID carry it.
        If GoParams.Args.ContainsKey("Akte") Then
            mAkte = GoParams.Args("Akte")
        Else
            If WSStart.MainForm.ActiveForm Is Nothing Then
            Else
                mAkte = WSStart.MainForm.ActiveForm.Object("Akte")
            End If
            If mAkte IsNot Nothing Then
                GoParams.Args.Add("Akte", mAkte)
            End If
        End If
        ExtractArgs(GoParams.Args)
        mProgID = GoParams.ProgID.ID
        ' 94010, 94040 and 94050 build messages; 94050 sets the Zettel flag and 94040 the
        ' Verfuegung flag. 93020 and 93021 print protocols, the latter with delivery handling. Any
        ' other ID is forwarded unchanged.
        Select Case mProgID
            Case 94010, 94040, 94050
                mZettel = mProgID = 94050
                mVerfuegung = mProgID = 94040
                DoNachricht()
            Case 93020
                DoProtokoll(False, GoParams.Args)
            Case 93021
                DoProtokoll(True, GoParams.Args)
            Case Else
                WSRtmNet.WSStart.CallProgID(mProgID, GoParams.Args)
        End Select
        Return Windows.Forms.DialogResult.OK
    End Function

    Private Sub ExtractArgs(ByVal Args As Dictionary(Of String, Object))
        ' Each key is optional, and only keys that are present overwrite their fields. A value
        ' that fails the implicit conversion is skipped by On Error Resume Next, leaving the
        ' earlier field value.
        On Error Resume Next
        If Args IsNot Nothing Then
            With Args
                If .ContainsKey("Data") Then cData = .Item("Data")
                If .ContainsKey("Empfaenger") Then cEmpfaenger = .Item("Empfaenger")
                If .ContainsKey("Nummer") Then cNummer = .Item("Nummer")
                If .ContainsKey("Sofortdruck") Then cSofortDruck = .Item("Sofortdruck")
                If .ContainsKey("Druckername") Then cDruckerName = .Item("Druckername")
                If .ContainsKey("Schacht") Then cSchacht = .Item("Schacht")
                If .ContainsKey("Duplex") Then cDuplex = .Item("Duplex")
                If .ContainsKey("DINA3") Then cDINA3 = .Item("DINA3")
                If .ContainsKey("VersandArt") Then cVersandArt = .Item("VersandArt")
            End With
            ' If only a Nummer is given, it becomes the recipient: an empty Empfaenger with Nummer
            ' "1234" ends with cEmpfaenger "1234" and cNummer empty.
            If Len(cEmpfaenger) = 0 AndAlso Len(cNummer) > 0 Then
                cEmpfaenger = cNummer
                cNummer = vbNullString
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints a protocol form, or hands it on, once per recipient. It loads the Protokoll row by
    ''' the ID in cData, follows a nonzero ReferenzID to the form whose overlays are used, checks
    ''' for a printer and resolves the recipient list. For each address it fills CVars with the form
    ''' ID and the ZUST values. With cSofortDruck it prints through DruckeSeiten and writes a
    ''' history entry; otherwise it adds the address and form name to Args and calls mProgID.
    ''' </summary>
    Private Sub DoProtokoll(ByVal Zustellung As Boolean, ByVal Args As Dictionary(Of String, Object))

        Dim rsProt As WSDatareader = Nothing
        Dim Adresse As Adresse = Nothing
        Dim iEmpfaenger As Integer
        Dim iCount As Integer
        Dim cProtName As String = String.Empty
        Dim cBlister As String

        Dim bUseRef As Boolean
        Dim SeitenArr() As String
        Dim n As Integer
        Dim iTest As Double
        Dim bTest As Boolean
        Dim SPStapel As Integer
        Dim SPFachUseStapel As Boolean
        Dim SPEinzug As Boolean
        Dim cSPTray As String = String.Empty

        ' Nothing happens without an open file.
        If mAkte IsNot Nothing Then
            rsProt = WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB("SELECT * FROM Protokoll WHERE ID = " & Val(cData), Nothing, vbNullString)
            If rsProt IsNot Nothing Then
                With rsProt
                    If Not (IsDBNull(.Item("ReferenzID").ToString)) Then
                        ' With a nonzero ReferenzID, the overlays come from the referenced form,
                        ' while the name and stacking settings stay those of the requested row.
                        ' cData is switched so that the later queries use the referenced ID.
                        If clsRtm.IntVal(.Item("ReferenzID").ToString) <> 0 Then
                            bUseRef = True
                            cData = .Item("ReferenzID".ToString)
                            cProtName = .Item("ProtokollName").ToString
                            SetStapelVars(rsProt, SPStapel, SPFachUseStapel, SPEinzug, cSPTray)
                        Else
                            bUseRef = False
                        End If
                    End If
                    ' Without a reference, the stacking settings also come from the requested row,
                    ' so SetStapelVars reads that row on both paths.
                    If Not (bUseRef) Then
                        SetStapelVars(rsProt, SPStapel, SPFachUseStapel, SPEinzug, cSPTray)
                    End If
                End With
                ' Overlay lines are sorted by page, row and column. A Nothing result leads below
                ' either to the missing-form message or to the handoff.
                rsProt = WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID WHERE (((Overlay.ProtokollID) = " & Val(cData) & ")) ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte")
            End If
            If rsProt IsNot Nothing Then
                ' An unknown or empty printer name is replaced by the default printer for the
                ' tray. If that also fails, a warning is shown and nothing prints.
                If Not ExistPrinter(cDruckerName) Then
                    cDruckerName = clsRtm.GetDefaultPrinter(cSchacht)
                End If
                If ExistPrinter(cDruckerName) Then
                    iCount = 1
                    ' Delivery uses the recipient in cEmpfaenger. With "An Alle", the pass count
                    ' becomes the number of Schuldner for -3 or of Drittschuldner for -7; other
                    ' codes keep one pass.
                    If Zustellung Then
                        cBlister = "Z"
                        SetEmpfaenger(Adresse)
                        If mAnAlle Then
                            iTest = Val(cEmpfaenger)
                            If iTest = -3 Then
                                iCount = mAkte.AnzahlSchuldner
                            ElseIf iTest = -7 Then
                                iCount = mAkte.AnzahlDrittschuldner
                            End If
                        End If
                    Else
                        cBlister = "P"
                        ' A plain protocol always goes to a Schuldner. With more than one,
                        ' cEmpfaenger is forced to "-3" so SetEmpfaenger shows the selection box,
                        ' and "An Alle" repeats the form for each of them.
                        If mAkte.AnzahlSchuldner > 1 Then
                            cEmpfaenger = "-3"
                            SetEmpfaenger(Adresse)
                            If mAnAlle Then
                                iCount = mAkte.AnzahlSchuldner
                            End If
                        Else
                            Adresse = mAkte.Schuldner(1)
                        End If
                    End If

                    For iEmpfaenger = 1 To iCount
                        ' CVars is rebuilt for each recipient so that keys from the previous pass
                        ' cannot collide in the Collection. PRTID holds the form ID after any
                        ' reference switch.
                        CVars = New Collection
                        CVars.Add(cData, "PRTID")
                        ' After "An Alle", pass 2 of 3 Schuldner uses Schuldner(2); otherwise the
                        ' single address from SetEmpfaenger is reused on every pass.
                        If mAnAlle Then
                            iTest = Val(cEmpfaenger)
                            If iTest = -3 Then
                                Adresse = mAkte.Schuldner(iEmpfaenger)
                            ElseIf iTest = -7 Then
                                Adresse = mAkte.DrittSchuldner(iEmpfaenger)
                            End If
                        End If

                        If Adresse IsNot Nothing Then

                            CVars.Add(Adresse.Name1, "ZUSTNAME1")
                            ' Unless names carry a birthday, a Name2 starting with "*" is cleared
                            ' before it goes into ZUSTNAME2.
                            If Not (Schalter.NameMitGeburtstag) Then
                                If Left(Adresse.Name2, 1) = "*" Then
                                    Adresse.Name2 = vbNullString
                                End If
                            Else

                            End If
                            CVars.Add(Adresse.Strasse, "ZUSTSTRASSE")
                            CVars.Add(Adresse.Name2, "ZUSTNAME2")
                            CVars.Add(Adresse.PLZOrt, "ZUSTORT")

                            ' Reread for each recipient. The name is taken from this row only when
                            ' no reference was followed, so a referenced form keeps the name of
                            ' the requested row.
                            rsProt = WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB("SELECT * FROM Protokoll WHERE ID = " & Val(cData))

                            If rsProt IsNot Nothing Then
                                If Not (bUseRef) Then
                                    cProtName = rsProt.Item("ProtokollName").ToString
                                End If
                            End If
                            If cSofortDruck Then
                                ' A saved value "x|0|2" skips entry 0 and shifts each later entry
                                ' by one, giving " AND ( Seite = 1 OR  Seite = 3)", which is
                                ' passed to DruckeSeiten. A value without "|" or no saved value
                                ' leaves cBlister empty.
                                cBlister = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey & "\Seiten", cData & "Pages")
                                If Len(cBlister) > 0 Then
                                    SeitenArr = Split(cBlister, "|")
                                    cBlister = vbNullString
                                    If clsRtm.IsBound(SeitenArr) Then
                                        If UBound(SeitenArr) > 0 Then
                                            cBlister = " AND ("
                                            For n = 1 To UBound(SeitenArr)
                                                cBlister = cBlister & " Seite = " & Val(SeitenArr(n)) + 1
                                                If n < UBound(SeitenArr) Then
                                                    cBlister = cBlister & " OR "
                                                End If
                                            Next n
                                            cBlister = RTrim(cBlister) & ")"
                                        Else
                                            cBlister = vbNullString
                                        End If
                                    Else
                                        cBlister = vbNullString
                                    End If
                                End If

                                ' A fresh printer job is made per recipient, with the tray and A3
                                ' or A4 paper taken from the arguments; the previous job is
                                ' disposed first.
                                mDrucker?.Dispose()
                                mDrucker = New WSRtmNet.Druck(Nothing, "Protokolldruck", 1, WSStart.IstIde)
                                With mDrucker
                                    .DruckerName = cDruckerName
                                    .DruckerschachtNummer = cSchacht
                                    .PaperSize = IIf(cDINA3, Drawing.Printing.PaperKind.A3, Drawing.Printing.PaperKind.A4)
                                End With
                                bTest = DruckeSeiten(cData, WSStart.IstIde, mDrucker, "", mAkte, cDINA3, 0, Nothing, cDuplex, False, False, cBlister, 1, False, cSchacht, cProtName, Nothing, Nothing, Druck.eCopyTypes.CopyToPrinterAndPDF,
                                                     SPStapel, SPFachUseStapel, SPEinzug, cSPTray, Nothing)
                                ' When DruckeSeiten returns False, the prepared job is sent with
                                ' Print.
                                If Not (bTest) Then
                                    mDrucker.Print()
                                End If
                                ' Each printed recipient gets a history entry marked "Z" for
                                ' delivery or "P" for protocol, and the file is written
                                ' immediately.
                                mAkte.History.Add(If(Zustellung, "Z", "P"), cProtName & " für " & Adresse.Name1 & " " & Adresse.Name2)
                                mAkte.Schreiben(False)
                            Else
                                ' Dic refers to the same dictionary as Args, so Adresse and
                                ' Formular are added to the caller's arguments before mProgID is
                                ' called.
                                Dim Dic As Dictionary(Of String, Object) = Args
                                With Dic
                                    .Add("Adresse", Adresse)
                                    .Add("Formular", cProtName)
                                End With
                                WSRtmNet.WSStart.CallProgID(mProgID, Args)
                            End If
                        Else
                            ' Shown for each pass in which no address was resolved, for example
                            ' after the selection box was cancelled.
                            clsRtm.WSMsgBox("Der gewünschte Empfänger ist nicht in der Akte gespeichert.", "Fehler", , TDStandardIcon.Information)
                        End If
                    Next iEmpfaenger
                    mDrucker?.Dispose()
                    mDrucker = Nothing
                Else
                    clsRtm.WSMsgBox("Sie haben keinen Drucker ausgewählt.", "Drucker fehlt", , TDStandardIcon.Warning_Orange)
                End If
            ElseIf clsRtm.IntVal(cData) > 0 Then
                clsRtm.WSMsgBox("Das Formular mit der ID " & cData & " wurde nicht in der Datenbank gefunden." & vbCr & "Bitte überprüfen Sie die Konfiguration des Buttons.", "Formular fehlt", , TDStandardIcon.Information)
            Else
                WSRtmNet.WSStart.CallProgID(mProgID, Args)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds and outputs a message from the text shortcut in cData, for one recipient or all of
    ''' them. It resolves the recipient, then reads text, copy count, stack, appointment, question,
    ''' period and delivery flags from the text record. Unless the action is a Verfuegung or Zettel,
    ''' it prepares a cost calculation, then fills one clsNachricht per recipient. Without
    ''' cSofortDruck each message goes to mProgID; with it the message is faxed, mailed or printed,
    ''' followed by delivery if the text asks for it.
    ''' </summary>
    Private Sub DoNachricht()
        Dim Adresse As Adresse = Nothing
        Dim bTermin As Boolean
        Dim iAnzahl As Integer
        Dim iStapel As Integer
        Dim Dic As Dictionary(Of String, Object)
        Dim i As Integer
        Dim TextKR As clsKostenrechnung = Nothing
        Dim Nachricht As String = String.Empty
        Dim bSchreibvorlage As Boolean
        Dim bFrage As Boolean
        Dim Nach As clsNachricht = Nothing
        Dim rsText As clsWSRecord = Nothing
        Dim rsRef As clsWSRecord = Nothing
        Dim Zeitraum As Integer

        ' Reset before SetEmpfaenger, so a recipient without an address record leaves delivery
        ' off.
        mZustellArt = eNachrZU.eKeineZU

        If Len(cData) > 0 Then
            SetEmpfaenger(Adresse)
            Dim dSumme As Double
            Dim cbTest As Boolean

            ' With "An Alle", the loop runs over every Schuldner (-3) or Drittschuldner (-7). The
            ' selection left Adresse Nothing in that case, which is why the check below also
            ' accepts iEnde > 1.
            Dim iEnde As Integer = 1
            If mAnAlle Then
                Dim iTest As Double = Val(cEmpfaenger)
                If iTest = -3 Then
                    iEnde = mAkte.AnzahlSchuldner
                ElseIf iTest = -7 Then
                    iEnde = mAkte.AnzahlDrittschuldner
                End If
            End If
            If Adresse IsNot Nothing OrElse iEnde > 1 Then
                If Not (ExistPrinter(cDruckerName)) Then
                    cDruckerName = clsRtm.GetDefaultPrinter(cSchacht)
                End If
                If Len(cDruckerName) > 0 Then
                    If ExistPrinter(cDruckerName) Then
                        If DBs.Texte IsNot Nothing Then
                            With DBs.Texte
                                ' Text records are found by shortcut through index 1; a missing
                                ' shortcut ends the method with a message.
                                rsText = .Records.Index(1).FindRecord(cData)
                                If rsText IsNot Nothing Then
                                    Nachricht = WSRtmNet.clsRtm.ConvertTextToRTF(rsText.Fields(3))
                                    ' A value of 1 in field 8 makes bSchreibvorlage False, which
                                    ' later sets KeineUnterSchrift on the message.
                                    bSchreibvorlage = clsRtm.IntVal(rsText.Fields(8)) <> 1
                                    iAnzahl = clsRtm.IntVal(rsText.Fields(6))
                                    ' Automatic cost calculation applies only to files in register
                                    ' DR1, and only when the option is set.
                                    If mAkte.Register = eSperren.DR1 Then
                                        mAutoKR = Options.EinstellungenNachrichten.KRAutomatisch
                                    Else
                                        mAutoKR = False
                                    End If
                                    iStapel = clsRtm.IntVal(rsText.Fields(10))
                                    bTermin = clsRtm.IntVal(rsText.Fields(11))
                                    bFrage = clsRtm.IntVal(rsText.Fields(12)) <> 0
                                    Zeitraum = clsRtm.IntVal(rsText.Fields(13))
                                    mMitVorblatt = False
                                    mMitZustellung = False
                                    ' mZustellArt is nonzero only when the recipient's address
                                    ' record gave a delivery kind. Only then can fields 14 and 15
                                    ' turn on delivery and the Vorblatt.
                                    If mZustellArt Then
                                        mMitZustellung = Val(rsText.Fields(14)) <> 0
                                        If mMitZustellung Then
                                            mMitVorblatt = clsRtm.IntVal(rsText.Fields(15)) <> 0
                                        Else
                                            mMitVorblatt = False
                                        End If
                                    End If

                                    ' Verfuegung and Zettel get no cost calculation. On the
                                    ' automatic path the file's cost fields are used and dSumme
                                    ' stays 0. Otherwise chain 4 of the text supplies the entries,
                                    ' or, if that is empty, chain 4 of the text named in field 5,
                                    ' and dSumme is their total.
                                    If Not (mVerfuegung) AndAlso Not (mZettel) Then
                                        If Not (mAutoKR) Then
                                            If rsText.Kette(4).Count > 0 Then
                                                With rsText.Kette(4)
                                                    TextKR = BuildKRObject(.Inhalt)
                                                End With
                                                If TextKR IsNot Nothing Then
                                                    dSumme = TextKR.SummeGesamt()
                                                End If
                                            Else
                                                If Len(rsText.Fields(5)) > 0 Then
                                                    rsRef = .Records.Index(1).FindRecord(rsText.Fields(5))
                                                    If rsRef IsNot Nothing Then
                                                        If rsRef.Kette(4).Count > 0 Then
                                                            With rsRef.Kette(4)
                                                                TextKR = BuildKRObject(.Inhalt)
                                                            End With
                                                            If TextKR IsNot Nothing Then
                                                                dSumme = TextKR.SummeGesamt()
                                                            End If
                                                        End If
                                                        rsRef = Nothing
                                                    End If
                                                End If
                                            End If
                                        Else
                                            TextKR = BuildKRDRI()
                                        End If
                                    End If
                                Else
                                    WSRtmNet.clsRtm.WSMsgBox("Das Textkürzel """ & cData & """ kann nicht gefunden werden.", "Fehler", , TDStandardIcon.Warning_Orange)
                                    mDrucker = Nothing
                                    Exit Sub
                                End If
                            End With
                        End If
                        ' One printer job serves all recipients of this run and is disposed after
                        ' the loop.
                        mDrucker = New WSRtmNet.Druck(Nothing, "Nachrichtendruck", 1, False, cDruckerName, cSchacht)
                        For i = 1 To iEnde
                            If mAnAlle Then
                                Dim iTest As Double = Val(cEmpfaenger)
                                If iTest = -3 Then
                                    Adresse = mAkte.Schuldner(i)
                                ElseIf iTest = -7 Then
                                    Adresse = mAkte.DrittSchuldner(i)
                                End If
                            End If

                            If mDrucker IsNot Nothing Then
                                Nach = New clsNachricht
                                With Nach
                                    ' Payment hint and cost booking are switched off when the
                                    ' recipient code is -3 or -4: "-1" gives True and "-3" gives
                                    ' False.
                                    cbTest = Val(cEmpfaenger) <> -3 And Val(cEmpfaenger) <> -4
                                    .Adresse = Adresse
                                    .Akte = mAkte
                                    .AlsTermin = bTermin
                                    ' A copy count below 1 in the text record is raised to 1.
                                    .AnzahlDrucke = IIf(iAnzahl < 1, 1, iAnzahl)
                                    .AufStapel = iStapel
                                    .BerechnungsDatum = GVDatum
                                    .CopyType = IIf(WSStart.IstIde, Druck.eCopyTypes.CopyToPrinterAndPDF, Druck.eCopyTypes.CopyToPrinter)
                                    .Datum = clsCommon.DateTo6(GVDatum)
                                    .DRNr = mAkte.DRNr
                                    .Drucker = mDrucker
                                    .DruckeZahlungsHinweis = cbTest
                                    .Duplex = cDuplex
                                    .Gruss = Anreden(11)
                                    .InsertHistory = True
                                    .KeineUnterSchrift = Not (bSchreibvorlage)
                                    .KostenRechnung = TextKR
                                    .KostenSchuldner = mAkte.Zahlungsweg(eZahlungsweg.KSchuldner)
                                    .KostenSchuldner.Kosteneinzug = mAkte.Zahlungsweg(eZahlungsweg.KSchuldner).Kosteneinzug
                                    .KostenVerbuchen = cbTest
                                    .Kurzbezeichnung = rsText.Fields(2)
                                    .MitNachfrage = bFrage
                                    .MitVorblatt = mMitVorblatt
                                    .MitZustellung = mMitZustellung
                                    .Papiertyp = IIf(Options.EinstellungenNachrichten.EndlosPapierVerwenden, 41, 9)
                                    .Register = mAkte.Register
                                    .RTFBox = Nachricht
                                    ' The Rubrum text depends on the recipient code; see
                                    ' MachRubrum.
                                    .Rubrum = MachRubrum(cEmpfaenger)
                                    .Schacht = cSchacht
                                    .SummeKR = dSumme
                                    .Verfuegung = mVerfuegung
                                    .Vorschau = WSStart.IstIde
                                    .Wert = mAkte.GesamtForderung
                                    .Zeitraum = Zeitraum
                                    .Zettel = mZettel
                                    .ZustellArt = IIf(mMitZustellung, mZustellArt, eNachrZU.eKeineZU)
                                    If TextKR IsNot Nothing Then
                                        ' This is a string comparison, so only the exact code "-3"
                                        ' suppresses printing of the cost calculation.
                                        .DruckeKostenrechnung = cEmpfaenger <> "-3"
                                    End If
                                    ' A Verfuegung gets no Anrede. Otherwise the default is used
                                    ' unless the address has its own Anrede, which gets the
                                    ' configured suffix appended.
                                    If Not (mVerfuegung) Then
                                        .Anrede = Anreden(1)
                                        If Adresse IsNot Nothing Then
                                            If Len(Adresse.Anrede) > 0 Then
                                                .Anrede = Adresse.Anrede & Options.EinstellungenNachrichten.AnhangAnrede
                                            End If
                                        End If
                                    End If
                                    ' Mail and fax use the address data captured by SetEmpfaenger;
                                    ' any other Versandart clears both.
                                    Select Case cVersandArt
                                        Case eNachrichtenVersand.nveMail
                                            .FaxNummer = Nothing
                                            .MailAdresse = meMailAdresse
                                            .PerEMail = True
                                            .PerFax = False
                                        Case eNachrichtenVersand.nvFax
                                            .FaxNummer = mFaxNr
                                            .MailAdresse = Nothing
                                            .PerEMail = False
                                            .PerFax = True
                                        Case Else
                                            .FaxNummer = Nothing
                                            .MailAdresse = Nothing
                                            .PerEMail = False
                                            .PerFax = False
                                    End Select
                                    ' A3 messages not sent by fax go to the printer only,
                                    ' overriding the earlier CopyType.
                                    If cDINA3 AndAlso Not (cVersandArt = eNachrichtenVersand.nvFax) Then
                                        .CopyType = Druck.eCopyTypes.CopyToPrinter
                                    End If
                                    ' Without immediate output, each recipient's prepared message
                                    ' is handed to mProgID in a new dictionary.
                                    If Not (cSofortDruck) Then
                                        Dic = New Dictionary(Of String, Object)
                                        With Dic
                                            .Add("Nachricht", Nach)
                                        End With
                                        WSRtmNet.WSStart.CallProgID(mProgID, Dic)
                                        Dic = Nothing
                                    Else
                                        Select Case cVersandArt
                                            ' The message is faxed first. With A3, the same
                                            ' message is printed again as a marked copy, with cost
                                            ' booking and history insertion switched off for that
                                            ' second pass.
                                            Case eNachrichtenVersand.nvFax
                                                DruckeNachricht(Nach, False, False, False)
                                                If cDINA3 Then
                                                    With Nach
                                                        ' If no printer name was given, the message printer
                                                        ' option is used.
                                                        If Len(cDruckerName) = 0 Then
                                                            .DruckerName = Options.EinstellungenNachrichten.Drucker
                                                        Else
                                                            .DruckerName = cDruckerName
                                                        End If
                                                        .Drucker = mDrucker
                                                        .KostenVerbuchen = False
                                                        .InsertHistory = False
                                                        .HinweisKopie = True
                                                        .PerFax = False
                                                        .FaxNummer = mFaxNr
                                                        .CopyType = Druck.eCopyTypes.CopyToPrinterAndPDF
                                                        DruckeNachricht(Nach, False, False, False)
                                                    End With
                                                End If
                                            Case eNachrichtenVersand.nveMail
                                                ' If the mail cannot be created, the user is told
                                                ' and the message is printed instead.
                                                If Not (NachrichtPerEMail(Nach, Nothing, True, True, cDINA3, False, cDruckerName, cSchacht, False, False)) Then
                                                    clsRtm.WSMsgBox("Das Erstellen einer E-Mail ist fehlgeschlagen." & vbCr & vbCr &
                                                                    "Die Nachricht wird jetzt ausgedruckt.",
                                                                    "Nachricht per E-Mail", , 65530)
                                                    DruckeNachricht(Nach, False, False, False)
                                                End If
                                            Case Else
                                                DruckeNachricht(Nach, False, False, False)
                                        End Select
                                    End If
                                End With
                                ' Delivery is prepared only after immediate output, and only when
                                ' both the text and the address record allowed it.
                                If mMitZustellung AndAlso cSofortDruck Then
                                    MachZustellung(mAkte, Adresse, mZustellArt, mMitVorblatt, GVDatum, Nach.Kurzbezeichnung, WSStart.IstIde, False, False, False,
                                                   clsRtm.BoolOption(REGKEY_POSTZU, "HinweisAufVorblatt"),
                                                   clsRtm.BoolOption(REGKEY_POSTZU, "ZusatzAufVorblatt"))
                                End If
                            End If
                        Next

                    Else
                        WSRtmNet.clsRtm.WSMsgBox("Sie haben keinen Drucker ausgewählt.", "Drucker fehlt", , TDStandardIcon.Warning_Orange)
                    End If
                End If
            Else
                ' With no address and an open file, the missing-recipient message is shown unless
                ' the selection box was cancelled; without a file, a different message is shown.
                If Not (mAkte Is Nothing) Then
                    If Not (mCancel) Then
                        WSRtmNet.clsRtm.WSMsgBox("Der gewünschte Empfänger ist nicht in der Akte gespeichert.", "Fehler", , TDStandardIcon.Information)
                    End If
                Else
                    WSRtmNet.clsRtm.WSMsgBox("Es ist keine Akte geöffnet.", "Fehler", , TDStandardIcon.Information)
                End If
            End If
        Else
            ' Without a text shortcut, mProgID is called with only the file.
            Dic = New Dictionary(Of String, Object)
            With Dic
                .Add("Akte", mAkte)
            End With
            WSRtmNet.WSStart.CallProgID(mProgID, Dic)
            Dic = Nothing
        End If
        ' Releases the shared printer job after all recipients are done.
        mDrucker?.Dispose()
        mDrucker = Nothing

        rsText = Nothing
    End Sub

    ''' <summary>
    ''' Builds a cost calculation directly from the file's cost fields, all dated GVDatum. Kosten5A
    ''' and Kosten5B are summed into one fee line, and Kosten5C to Kosten5G each become one line.
    ''' Returns Nothing when no file is open.
    ''' </summary>
    Private Function BuildKRDRI() As clsKostenrechnung

        BuildKRDRI = Nothing

        If mAkte IsNot Nothing Then
            BuildKRDRI = New clsKostenrechnung(mAkte)
            With BuildKRDRI
                .Add("", GVDatum, "100-102,600", "Gebühr(en)", 1, mAkte.Kosten5A + mAkte.Kosten5B, 0, 1, 2)
                .Add("", GVDatum, "700", "Dokumentenpauschale", 1, mAkte.Kosten5C, 0, 3, 2)
                .Add("", GVDatum, "711", "Wegegeld", 1, mAkte.Kosten5D, 0, 4, 2)
                .Add("", GVDatum, "712", "Reisekosten", 1, mAkte.Kosten5E, 0, 5, 2)
                .Add("", GVDatum, mAkte.KVAPNummer, "Auslagenpauschale", 1, mAkte.Kosten5F, 0, 6, 2)
                .Add("", GVDatum, "701-710,713", "Sonstige Auslagen", 1, mAkte.Kosten5G, 0, 7, 2)
            End With
        End If
    End Function
    ''' <summary>
    ''' Turns cEmpfaenger into an address. Negative codes pick a party of the file, with fallbacks:
    ''' no GL-Vertreter gives the Gläubiger, no SV-Vertreter gives a Schuldner, and no
    ''' Zahlungsempfänger gives the Kosten-Schuldner. More than one Schuldner or Drittschuldner
    ''' opens ChooseEmpfaenger. Any other value is looked up as an address number.
    ''' </summary>
    Private Sub SetEmpfaenger(ByRef Adr As WSRtmNet.Adresse)
        Dim rs As clsWSRecord = Nothing
        Dim bSuccess As Boolean = True

        If mAkte IsNot Nothing Then
            With mAkte
                Select Case Val(cEmpfaenger)
                    Case -1 'Gläubiger
                        Adr = .Glaeubiger
                    Case -2 'GL-Vertreter
                        If .HatGlVertreter Then
                            Adr = .GlVertreter
                        Else
                            Adr = .Glaeubiger
                        End If
                    Case -3 'SV-Schuldner
                        If .AnzahlSchuldner > 1 Then
                            'Auswahlfenster!
                            ChooseEmpfaenger(Adr, eAdrTyp.tSchuldner)
                        Else
                            Adr = .Schuldner(1)
                        End If
                    Case -4 'SV-Vertreter
                        If .HatSchVertreter Then
                            Adr = .SchVertreter
                        Else
                            If .AnzahlSchuldner > 1 Then
                                'Auswahlfenster!
                                ChooseEmpfaenger(Adr, eAdrTyp.tSchuldner)
                            Else
                                Adr = .Schuldner(1)
                            End If
                        End If
                    Case -5 'Zahlungs-Empfänger
                        If .HatZahlungsempfaenger Then
                            Adr = .Zahlungsweg(eZahlungsweg.ZEmpfaenger)
                        Else
                            Adr = .Zahlungsweg(eZahlungsweg.KSchuldner)
                        End If
                    Case -6 'Kosten-Schuldner
                        Adr = .Zahlungsweg(eZahlungsweg.KSchuldner)
                    Case -7 'SV-Drittschuldner
                        ' With no Drittschuldner, Adr stays as it was passed in.
                        If .AnzahlDrittschuldner > 0 Then
                            If .AnzahlDrittschuldner > 1 Then
                                'Auswahlfenster!
                                ChooseEmpfaenger(Adr, eAdrTyp.tDrittSchuldner)
                            Else
                                Adr = .DrittSchuldner(1)
                            End If
                        End If
                    ' On the address-number path, bSuccess becomes False so the second lookup
                    ' below is skipped, because this record already supplies the fields.
                    Case Else
                        bSuccess = False
                        If DBs.Adressen IsNot Nothing Then
                            rs = AdressenIndex(fAdrNummer).MoveTo(cEmpfaenger)
                            ' A new Adresse is created even when no record matches, so the caller
                            ' then receives an address with empty fields.
                            If Adr Is Nothing Then
                                Adr = New WSRtmNet.Adresse
                            End If
                            If rs IsNot Nothing Then
                                With rs
                                    ' The number is compared again after MoveTo, so only an exact
                                    ' match fills the address.
                                    If .Fields(fAdrNummer) = cEmpfaenger Then
                                        Adr.Name1 = .Fields(fAdrName1)
                                        Adr.Name2 = .Fields(fAdrName2)
                                        Adr.Strasse = .Fields(fAdrStrasse)
                                        Adr.PLZOrt = .Fields(fAdrPLZOrt)
                                        Adr.Anrede = .Fields(fAdrAnredeBrief)
                                        Adr.Fax = .Fields(fAdrFax)
                                        Adr.Email = .Fields(fAdrEMail)
                                        mFaxNr = Adr.Fax
                                        meMailAdresse = Adr.Email
                                        ' The delivery kind is stored in the record as a number
                                        ' and converted into the enum field.
                                        mZustellArt = CInt(.Fields(fAdrZustellArt))
                                    End If
                                End With
                            End If
                        End If
                End Select
            End With
        End If

        ' For a party of the file, the address record is found from the address itself; it
        ' supplies the fax, mail and delivery kind, and an Anrede already set on the address wins.
        If bSuccess Then
            If Adr IsNot Nothing Then
                rs = FindAdrRecord(Adr)
                If rs IsNot Nothing Then
                    With rs
                        If Len(Adr.Anrede) = 0 Then
                            Adr.Anrede = .Fields(fAdrAnredeBrief)
                        End If
                        mFaxNr = .Fields(fAdrFax)
                        meMailAdresse = .Fields(fAdrEMail)
                        mZustellArt = CInt(.Fields(fAdrZustellArt))
                    End With
                End If
            End If
        End If

        rs = Nothing

    End Sub
    ''' <summary>
    ''' Shows a selection box of Schuldner or Drittschuldner and returns the chosen one through Adr.
    ''' The list text holds the title, then "An Alle" for program IDs 93020, 93021 and 94010 with
    ''' immediate output, then one "Name1 Name2" entry per person, all separated by "|". iEntry maps
    ''' choice numbers to person indexes. With "An Alle" (iEntry 0), choice 1 means all and choice 3
    ''' gives Schuldner(2); without it (iEntry 1), choice 3 gives Schuldner(3). Choice 0 counts as
    ''' cancel and leaves Adr unchanged.
    ''' </summary>
    Private Sub ChooseEmpfaenger(ByRef Adr As WSRtmNet.Adresse, ByVal Typ As eAdrTyp)

        Dim iChoice As Integer
        Dim SelIt As WSRtmNet.SelectboxItemHelper
        Dim i As Integer
        Dim cRet As String = "Empfänger auswählen|"
        Dim iEntry As Integer

        ' Reset on every call, so an earlier "An Alle" never carries over.
        mAnAlle = False

        If mAkte IsNot Nothing Then
            If mProgID = 93021 OrElse mProgID = 93020 OrElse mProgID = 94010 Then
                If cSofortDruck Then
                    cRet = cRet & "An Alle|"
                    iEntry = 0
                Else
                    iEntry = 1
                End If
            Else
                iEntry = 1
            End If
            With mAkte
                If Typ = eAdrTyp.tSchuldner Then
                    For i = 1 To .AnzahlSchuldner
                        cRet = cRet & .Schuldner(i).Name1 & " " & .Schuldner(i).Name2 & "|"
                    Next i
                Else
                    For i = 1 To .AnzahlDrittschuldner
                        cRet = cRet & .DrittSchuldner(i).Name1 & " " & .DrittSchuldner(i).Name2 & "|"
                    Next i
                End If
                ' The trailing "|" is removed before the text is turned into items.
                cRet = Left(cRet, Len(cRet) - 1)
                SelIt = clsRtm.SelectboxConvertTextToItemHelper(cRet)
                clsRtm.SelectBox(SelIt, iChoice)
                mCancel = iChoice = 0
                ' "All" is tied to choice 1 only when that entry was offered; the 94010 test gives
                ' the same result, since that case also sets iEntry to 0.
                If mProgID = 94010 AndAlso cSofortDruck Then
                    mAnAlle = iChoice = 1
                Else
                    If iEntry = 0 Then
                        mAnAlle = iChoice = 1
                    End If
                End If
                If Not (mAnAlle) Then
                    If Not (mCancel) Then
                        If Typ = eAdrTyp.tSchuldner Then
                            Adr = .Schuldner(iChoice - 1 + iEntry)
                        Else
                            Adr = .DrittSchuldner(iChoice - 1 + iEntry)
                        End If
                    End If
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Builds the heading text of a message from the recipient code. -1 gives "eigene" against the
    ''' first Schuldner; -2 gives the Gläubiger with Az against the first Schuldner; -3 gives the
    ''' Gläubiger, plus the GL-Vertreter when the switch is set, "gegen Sie"; any other code gives
    ''' the same against the first Schuldner. Example for -3 without a representative: "G, AZ: 12" +
    ''' CR + "gegen Sie". Returns Nothing without a file.
    ''' </summary>
    Private Function MachRubrum(ByVal Empfaenger As String) As String
        Dim cRubrum As String = vbNullString
        Dim cName As String = Nothing

        If mAkte IsNot Nothing Then
            Select Case Val(Empfaenger)
                Case -1
                    cRubrum = "eigene " & vbCr & "gegen " & RubrumZeile(mAkte.Schuldner(1))
                Case -2
                    cRubrum = RubrumZeile(mAkte.Glaeubiger, True)
                    cRubrum = cRubrum & "gegen " & RubrumZeile(mAkte.Schuldner(1))
                Case -3
                    cRubrum = RubrumZeile(mAkte.Glaeubiger, True)
                    If mAkte.HatGlVertreter Then
                        If Schalter.RubrumGlMitVertreter Then
                            cRubrum = cRubrum & "vertreten durch "
                            cRubrum = cRubrum & RubrumZeile(mAkte.GlVertreter, True)
                        End If
                    End If
                    cRubrum = cRubrum & "gegen Sie"
                Case Else
                    cRubrum = RubrumZeile(mAkte.Glaeubiger, True)
                    If mAkte.HatGlVertreter Then
                        If Schalter.RubrumGlMitVertreter Then
                            cRubrum = cRubrum & "vertreten durch "
                            cRubrum = cRubrum & RubrumZeile(mAkte.GlVertreter, True)
                        End If
                    End If
                    cRubrum = cRubrum & "gegen " & RubrumZeile(mAkte.Schuldner(1))
            End Select
            ' Only the variants ending in a RubrumZeile end with CR; "gegen Sie" does not, so it
            ' is left as it is.
            If Right(cRubrum, 1) = vbCr Then cRubrum = Left(cRubrum, Len(cRubrum) - 1)
            cName = MehrereSchuldner(cRubrum)
        End If

        Return cName

    End Function
    ''' <summary>
    ''' Appends " und andere" when the file has more than one Schuldner; returns an empty string
    ''' without a file.
    ''' </summary>
    Private Function MehrereSchuldner(ByVal Text As String) As String

        MehrereSchuldner = vbNullString

        If mAkte IsNot Nothing Then
            If mAkte.AnzahlSchuldner > 1 Then
                MehrereSchuldner = Text & " und andere"
            Else
                MehrereSchuldner = Text
            End If
        End If

    End Function

    ''' <summary>
    ''' Joins Name1 with each non-empty Name2, Strasse and PLZOrt, plus Az if MitAZ is set,
    ''' separated by ", ", and always ends with CR. For example, Name1 "A", Strasse "B", PLZOrt "C"
    ''' gives "A, B, C" + CR. A Nothing address gives Nothing.
    ''' </summary>
    Private Function RubrumZeile(ByVal Adresse As WSRtmNet.Adresse, Optional ByVal MitAZ As Boolean = False) As String

        RubrumZeile = Nothing

        If Adresse IsNot Nothing Then
            With Adresse
                RubrumZeile = .Name1
                If Len(.Name2) > 0 Then RubrumZeile = RubrumZeile & ", " & .Name2
                If Len(.Strasse) > 0 Then RubrumZeile = RubrumZeile & ", " & .Strasse
                If Len(.PLZOrt) > 0 Then RubrumZeile = RubrumZeile & ", " & .PLZOrt
                If MitAZ Then
                    If Len(.Az) > 0 Then
                        RubrumZeile = RubrumZeile & ", AZ: " & .Az
                    End If
                End If
                RubrumZeile = RubrumZeile & vbCr
            End With
        End If

    End Function

    ''' <summary>
    ''' Releases the printer job and the file reference when the base class raises DisposeWS.
    ''' </summary>
    Private Sub clsExpressAction_DisposeWS() Handles MyBase.DisposeWS

        mDrucker?.Dispose()
        mDrucker = Nothing
        mAkte = Nothing

    End Sub

End Class
