' Runs the cash-count (Kassensturz) dialog and prints it, in one of two layouts: a Hessen layout
' and a general one. Go either focuses a dialog that is already open or calls InitForm, which
' builds the input form from field definitions stored in the database and adds the command
' buttons. When the form is shown, clsKassensturz.Go gathers the book amounts and raises Ready;
' the Ready handler copies them into numbered fields and calls Calculate. Calculate derives the
' actual cash, the target cash and the balance from those field indices. The flag mNoChangeEvent
' blocks the Change and LostFocus handlers while fields are filled by code, and Ready clears it.
' Printing builds a Druck document from the field captions and values; in Hessen it also adds a GV
' 15A overlay page filled from named variables.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm

Imports Workshop.GVDaten

''' <summary>
''' Every field is addressed by a literal 1-based index into frmKassensturzNeu.Text, so the two
''' layouts stored as "Kassensturz HS" and "Kassensturz neu" must keep these index positions.
''' </summary>
Public Class clsKassensturzBKE : Inherits WSClass

    ''' <summary>
    ''' IDs passed to AddButton and dispatched in frmKassensturzNeu_CommandClick. btnSchliessen is 0
    ''' and is handled as the close command. The others start at 101 and count up by one.
    ''' </summary>
    Private Enum eMyButtons
        btnSchliessen = 0
        btnRechnen = 101
        btnEinlesen
        btnKB1Zeigen
        btnDR1Uebersicht
        btnUeberweisungen
        btnVorschau
        btnDrucken
        btnGV13
        btnRename
        btnEntnahme
        btnRestbetragHolen
    End Enum

    ''' <summary>
    ''' Field positions of the general layout. The code uses the literal numbers, which line up with
    ''' these members: 6 is the actual cash, 23 the target cash, 25 the balance, 26 the amount still
    ''' to withdraw, 28 to 30 the three renamable free fields and 31 the transfer flag.
    ''' </summary>
    Private Enum eFelder
        ioBargeld = 1
        ioVorablieferungen
        ioGuthabenKonto1
        ioGuthabenKonto2
        ioNichtGutgeschriebeneEinzahlungen
        ioKassenIstBestand
        ioEingezahltKB1
        ioVerwendetKB1
        ioDaherNichtVerwendet
        ioNichtAbgeliefertSpalte5
        ioNichtAbgeliefertSpalte6
        ioNichtAbgeliefertSpalte7
        ioNichtUebertragenDR1_5ab
        ioNichtUebertragenDR1_5cg
        ioSonstigeNichtVerbuchteBetraege
        ioNichtDurchgefuehrteUeberweisungen
        ioNichtAbgebuchteUeberweisungen
        ioAuslagenKV711_712
        ioAuslagenKV713
        ioAuslagen10A
        ioBetraegeDokuPauschaleALT
        ioSummeAuslagen
        ioKassenSollBestand
        ioBereitsEntnommen
        ioSaldo
        ioNochZuentnehmen
        ioEinbehalteneBetraegeBKEntSchVO
        ioFreieEingabeA
        ioFreieEingabeB
        ioFreieEingabeC
        ioMitUeberweisungen
    End Enum

    ''' <summary>
    ''' Field positions of the Hessen layout. 1 to 20 are the count (8 actual cash, 18 target cash,
    ''' 19 balance, 20 transfer flag), 22 to 35 are the gross statement and 36 to 45 the running
    ''' statement. ClearControls clears exactly 1 to 45.
    ''' </summary>
    Private Enum eFelderHS

        ioBargeld = 1
        ioVorablieferungen
        ioGuthabenKonto1
        ioGuthabenKonto2
        ioNichtGutgeschriebeneEinzahlungen
        ioScheckbetraege
        ioAuszahlung10B_11
        ioKassenIstBestand
        ioNichtVerwendetKB1
        ioNichtAbgeliefertSpalte5
        ioNichtAbgeliefertSpalte6
        ioSonstigeNichtVerbuchteBetraege
        ioNichtAusgezahlt10B
        ioNichtAusgezahlt11
        ioSummeNichtAbgebuchteUeberweisungen
        ioDokupauschale
        ioDokuPauschaleEntnommen
        ioKassenSollBestand
        ioSaldo
        ioMitUeberweisungen

        ' Bruttoabrechnung

        ioAbrGebuehren = 22
        ioAbrDokuPauschale
        ioAbrWegegeld
        ioAbrReisekosten
        ioAbrAuslagenpauschale
        ioAbrAuslagen10A
        ioAbrSpalte12
        ioAbrSpalte13
        ioAbrGetaetigteEntnahmen
        ioAbrKontofuehrung
        ioAbrSummeEntnehmbar
        ioAbrUeberschuss
        ioAbrAbzglSummeEntnehmbar
        ioAbrErgebnis

        ' laufende Abrechnung

        ioMAWegegelder = 36
        ioMAReisekosten
        ioMAAuslagenpauschale
        ioMAAuslagen10A
        ioMAGetaetigteEntnahmen
        ioMAKontoFuehrung
        ioMASummeEntnehmbar
        ioMAUeberschuss
        ioMAAbzglSummeEntnehmbar
        ioMAErgebnis
    End Enum

    Private Const FRMCAPTION = "Kassensturz"
    ''' <summary>
    ''' Row ID of the GV 15A protocol. DruckeGV15A uses it both for the Protokoll row and for the
    ''' Overlay rows joined to text blocks.
    ''' </summary>
    Private Const IDGV15AHESSEN = 395

    ''' <summary>
    ''' Registry subkey under HKEY_CURRENT_USER. It holds the values MitUeberweisungen, Drucker,
    ''' Schacht and "Freie Eingabe A" to "C".
    ''' </summary>
    Private ReadOnly REGKEY As String

    Private ReadOnly mHID As Integer
    ''' <summary>
    ''' Copied from Allgemein.Schalter.AbrechnungBKE in InitForm. It hides the GV 13 button, blocks
    ''' PrintGV13 and is passed to every mKassensturz.Go call.
    ''' </summary>
    Private mNullstellung As Boolean
    Private mMitUeberweisungen As Boolean
    ''' <summary>
    ''' True while fields are written by code (initial load, re-read, transfer toggle). In that
    ''' state Change and LostFocus do nothing, so loading cannot trigger recalculation or re-entry.
    ''' mKassensturz_Ready sets it back to False after its final Calculate.
    ''' </summary>
    Private mNoChangeEvent As Boolean
    Private mIstBestand As Double
    Private mSollBestand As Double
    Private mSaldo As Double
    Private mSummeAuslagen As Double
    ''' <summary>
    ''' Set by Calculate to the expense total minus Allgemein.KB2.Entnahme. Entnehmen uses it as the
    ''' upper limit of a withdrawal.
    ''' </summary>
    Private mNochZuEntnehmen As Double
    Private mSummeBKE As Double
    Private mScheckBetraege As Double
    Private ReadOnly mAuszahlungSP10B_11 As Double

    Private mDevName As String
    Private mSchacht As Integer
    Private mDrucker As Druck
    ''' <summary>
    ''' Field definitions loaded by ReadCTLFromDB. Their captions supply the printed row labels, and
    ''' positions 28 to 30 take the user-defined free-entry names.
    ''' </summary>
    Private mIOFeld() As WSIO

    ''' <summary>
    ''' Set once the user edits field 2. In the general layout, Ready then stops overwriting that
    ''' field with the computed advance delivery.
    ''' </summary>
    Private mVorablieferungChanged As Boolean
    Private mIstHessen As Boolean

    WithEvents mKassensturz As clsKassensturz
    WithEvents frmKassensturzNeu As IOM
    WithEvents frmRechnen As frmBetrag

    ''' <summary>
    ''' Arguments returned by the calculator's Ready event. ShowRechnen hands them to the next
    ''' calculator call.
    ''' </summary>
    Private mArgs As Dictionary(Of String, Object)

    Private mLetzteAbrechnungVorhanden As Boolean
    ''' <summary>
    ''' True until the first Ready. While it is true, a LostFocus reruns mKassensturz.Go before
    ''' calculating, so the book amounts are present.
    ''' </summary>
    Private mFirstStart As Boolean

    ''' <summary>
    ''' Builds the registry key from the program ID and sets the form metadata fields of WSClass.
    ''' </summary>
    Public Sub New()
        REGKEY = PROG_ID & "\Kassensturz"
        FRMRELEASE = "1.00"
        FRMDATE = "14.02.2020"
        FRMERSTELLTVON = "Evvirex Tallenix"
    End Sub

    ''' <summary>
    ''' If a frmIOM window with this caption already exists, it is only focused, which prevents a
    ''' second dialog. Otherwise the transfer option is read from the registry (any nonzero value
    ''' means True) and is forced to False in Hessen before the form is built. The function returns
    ''' OK in both cases.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim frm As Form = Nothing
        MyBase.Go(GoParams)
        If WSAllgemeinCode.GibForm(frm, "frmIOM", FRMCAPTION) Then
            WSSetFocus(frm)
            frm = Nothing
        Else
            mMitUeberweisungen = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "MitUeberweisungen")) <> 0
            If Allgemein.Schalter.Bundesland = eBundeslaender.HESSEN Then mMitUeberweisungen = False
            mFirstStart = True
            InitForm()
        End If
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Builds the IOM window. The form name selects which stored layout ReadCTLFromDB and
    ''' InitDialogRest load. If no field definitions are read (count 0), no window is shown.
    ''' </summary>
    Private Sub InitForm()
        mIstHessen = Allgemein.Schalter.Bundesland = eBundeslaender.HESSEN
        Dim sText As String
        Dim i As Integer, iLen As Integer
        Dim sFormName As String = "Kassensturz "
        If mIstHessen Then
            sFormName &= "HS"
        Else
            sFormName &= "neu"
        End If
        frmKassensturzNeu = New IOM(sFormName)
        If WSAllgemeinCode.ReadCTLFromDB(sFormName, mIOFeld, 0, Nothing) > 0 Then
            ' Set before any field exists, so that filling the form cannot fire a calculation. It
            ' stays True until mKassensturz_Ready has filled and calculated the fields.
            mNoChangeEvent = True
            mVorablieferungChanged = False
            mNullstellung = Allgemein.Schalter.AbrechnungBKE
            mKassensturz = New clsKassensturz(mIstHessen)
            With frmKassensturzNeu
                .Owner = Me
                .CloseButtonOnly = True
                ' "Rest holen" exists only in Hessen. It fills field 7 from the last statement's
                ' remaining amount.
                If Allgemein.Schalter.Bundesland = eBundeslaender.HESSEN Then .AddButton(eMyButtons.btnRestbetragHolen, "Rest holen", "Abzuliefernden Restbetrag aus dem letzten Abschluss holen")
                .AddButton(eMyButtons.btnRechnen, "&Rechnen", "Öffnet ein neues Fenster zur Berechnung von Beträgen und übernimmt den Betrag in das Feld ""Bargeld""")
                .AddButton(eMyButtons.btnEinlesen, "Neu &Einlesen", "Alle gespeicherten Daten neu einlesen (manuell zu tätigende Eingaben bleiben unverändert)")
                .AddButton(eMyButtons.btnKB1Zeigen, "&KB-I zeigen", "Zeigt alle Buchungen des KB-I, in denen noch ein Rest vorhanden ist")
                .AddButton(eMyButtons.btnUeberweisungen, "&Überw.", "Zeigt die gespeicherten Überweisungen an")
                .AddButton(eMyButtons.btnVorschau, StandardText(StringIDs.Preview), "Vorschau des Kassensturzes")
                .AddButton(eMyButtons.btnDrucken, StandardText(StringIDs.[Print]), "Drucken des Kassensturzes")
                ' GV 13 is offered only for the general layout without Nullstellung, and PrintGV13
                ' checks Nullstellung again.
                If Not mNullstellung AndAlso Not mIstHessen Then .AddButton(eMyButtons.btnGV13, "GV &13", "Drucken des Formulars GV 13")
                If Not mIstHessen Then
                    .AddButton(eMyButtons.btnDR1Uebersicht, "DR-&I-Übersicht", "Zeigt die Übersicht des DR-I")
                    .AddButton(eMyButtons.btnRename, "Name &ändern", "Ändern Sie die Namen der letzten 3 Eingabefelder")
                    .AddButton(eMyButtons.btnEntnahme, "Ent&nahme", "Entnehmen Sie die Ihnen zustehenden Beträge")
                    ' Codes 65 to 67 give the letters A to C of the registry values "Freie Eingabe
                    ' A" to "C". The expression i - 65 + 28 maps them to fields 28, 29 and 30.
                    For i = 65 To 67
                        sText = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Freie Eingabe " & Chr(i))
                        If Len(sText) > 0 Then
                            With mIOFeld(i - 65 + 28)
                                ' The stored name is padded or cut to the visible length of the
                                ' current caption. An ampersand adds one character, because it
                                ' marks the access key and takes no visible space. For example, a
                                ' 20-character caption and the stored text "Porto" give "Porto"
                                ' followed by 15 spaces.
                                iLen = Len(OptText(.Caption))
                                If InStr(sText, "&") > 0 Then iLen += 1
                                .Caption = Left(sText & Space(iLen), iLen)
                            End With
                        End If
                    Next
                    ' With Nullstellung, the letter markers in the captions of fields 13 and 14
                    ' are relabelled: "+b" becomes "-c" and "c-" becomes "d-".
                    If Allgemein.Schalter.AbrechnungBKE Then
                        mIOFeld(13).Caption = Replace(mIOFeld(13).Caption, "+b", "-c")
                        mIOFeld(14).Caption = Replace(mIOFeld(14).Caption, "c-", "d-")
                    End If
                End If
                ' If the dialog setup fails, the form reference is dropped and the window is never
                ' shown.
                If Not Allgemein.InitDialogRest(frmKassensturzNeu, sFormName, mIOFeld, False, True, False) Then
                    frmKassensturzNeu = Nothing
                    Exit Sub
                End If
                ' Fields 3 and 4 are relabelled with the IBAN of the first and second service
                ' account where one exists. This changes only the live IOM caption, not mIOFeld,
                ' which is why the general printout reads those two captions from the IOM.
                For i = 0 To 1
                    sText = Allgemein.Anwender.IBAN_Printformat(i + 1)
                    If Len(sText) > 0 Then
                        sText = "Guthaben auf dem " & CStr(i + 1) & ". Dienstkonto (" & sText & ")"
                        frmKassensturzNeu.IOM.IO(3 + i).Caption = sText
                    End If
                Next
                ' Showing the form raises Shown, and frmKassensturzNeu_Shown then starts the first
                ' data load.
                .Go(MyBase.GoParams, FRMCAPTION, sFormName, False, True)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Opens the amount calculator modally and passes the previously returned arguments. Its result
    ''' arrives in frmRechnen_Ready or frmRechnen_Cancel.
    ''' </summary>
    Private Sub ShowRechnen()
        frmRechnen = New frmBetrag
        frmRechnen.Go(New GoParams(MyBase.GoParams.ProgID, mArgs, MDITypes.Modal, Nothing, wsIcons.eIcons.TASCHENRECHNER, Nothing))
    End Sub

    ''' <summary>
    ''' Recomputes all derived fields from the current field texts and shows the result as a status
    ''' message. Each intermediate sum is passed through Runden with Curr_Digits before it is
    ''' written or compared with zero. The field indices differ between the Hessen and the general
    ''' layout.
    ''' </summary>
    Private Sub Calculate()
        Dim sMsg As String
        Dim dSumme As Double, dErgebnis As Double
        Dim abr As DatenSeq
        With frmKassensturzNeu
            If mIstHessen Then
                mScheckBetraege = WSVal(.Text(6))
                Runden(Curr_Digits, mSummeAuslagen, Nothing)
                ' In Hessen, fields 1 to 5 are added and the cheques (6) and payments (7) are
                ' subtracted. For example, 500 + 100 + 1000 + 0 + 50 − 30 − 20 gives an actual
                ' cash amount of 1600.
                mIstBestand = WSVal(.Text(1)) + WSVal(.Text(2)) + WSVal(.Text(3)) + WSVal(.Text(4)) + WSVal(.Text(5)) - WSVal(.Text(6)) - WSVal(.Text(7))
                Runden(Curr_Digits, mIstBestand, Nothing)
                ' The target cash is fields 9 to 16 minus the withdrawn documentation lump sum in
                ' field 17.
                mSollBestand = WSVal(.Text(9)) + WSVal(.Text(10)) + WSVal(.Text(11)) + WSVal(.Text(12)) + WSVal(.Text(13)) + WSVal(.Text(14)) + WSVal(.Text(16)) + WSVal(.Text(15)) - WSVal(.Text(17))
                Runden(Curr_Digits, mSollBestand, Nothing)
                mSaldo = mIstBestand - mSollBestand
                Runden(Curr_Digits, mSaldo, Nothing)
                mNochZuEntnehmen = mSummeAuslagen - Allgemein.KB2.Entnahme
                Runden(Curr_Digits, mNochZuEntnehmen, Nothing)
                abr = Allgemein.Abrechnung
                mSummeBKE = WSVal(abr(49)) + WSVal(abr(50)) + WSVal(abr(51)) + WSVal(abr(52))
                abr = Nothing
                .Text(8) = WSStr(mIstBestand, 2, False, False)
                .Text(18) = WSStr(mSollBestand, 2, False, False)
                .Text(19) = WSStr(mSaldo, 2, False, False)
                ' InsertMsg fills %1 with "Überschuss" for a positive balance or "Fehlbetrag" for
                ' a negative one, and %2 with the absolute amount. A balance of exactly zero
                ' reports that the cash matches.
                If mSaldo <> 0 Then
                    sMsg = "Es besteht ein %1 von %2"
                    InsertMsg(sMsg, 1, If(mSaldo > 0, "Überschuss", "Fehlbetrag"))
                    InsertMsg(sMsg, 2, WSStr(Math.Abs(mSaldo), Curr_Digits, True, False))
                Else
                    sMsg = "Die Kasse stimmt"
                End If
                If mMitUeberweisungen Then
                    .Text(20) = "1"
                Else
                    .Text(20) = "0"
                End If
                ' Gross statement: fields 22 to 29 minus withdrawals (30) and account fees (31)
                ' give the withdrawable total. It is written to both 32 and 34. The balance goes
                ' to 33, and 35 is the balance minus that total.
                dSumme = WSVal(.Text(22)) + WSVal(.Text(23)) + WSVal(.Text(24)) + WSVal(.Text(25)) + WSVal(.Text(26)) + WSVal(.Text(27)) + WSVal(.Text(28)) + WSVal(.Text(29)) - WSVal(.Text(30)) - WSVal(.Text(31))
                Runden(Curr_Digits, dSumme, Nothing)
                .Text(32) = WSStr(dSumme, 2, False, False)
                .Text(33) = WSStr(mSaldo, 2, False, False)
                .Text(34) = WSStr(dSumme, 2, False, False)
                dErgebnis = mSaldo - dSumme
                Runden(Curr_Digits, dErgebnis, Nothing)
                .Text(35) = WSStr(dErgebnis, 2, False, False)
                ' The running statement works the same way: fields 36 to 39 minus 40 and 41 give
                ' the total for 42 and 44, the balance goes to 43, and 45 is the balance minus the
                ' total.
                dSumme = WSVal(.Text(36)) + WSVal(.Text(37)) + WSVal(.Text(38)) + WSVal(.Text(39)) - WSVal(.Text(40)) - WSVal(.Text(41))
                Runden(Curr_Digits, dSumme, Nothing)
                .Text(42) = WSStr(dSumme, 2, False, False)
                .Text(43) = WSStr(mSaldo, 2, False, False)
                .Text(44) = WSStr(dSumme, 2, False, False)
                dErgebnis = mSaldo - dSumme
                Runden(Curr_Digits, dErgebnis, Nothing)
                .Text(45) = WSStr(dErgebnis, 2, False, False)
            Else
                ' General layout: the expense total is fields 18 to 21. In the printout these four
                ' form the inner column that field 22 sums up.
                mSummeAuslagen = WSVal(.Text(20)) + WSVal(.Text(18)) + WSVal(.Text(19)) + WSVal(.Text(21))
                Runden(Curr_Digits, mSummeAuslagen, Nothing)
                mIstBestand = WSVal(.Text(1)) + WSVal(.Text(2)) + WSVal(.Text(3)) + WSVal(.Text(4)) + WSVal(.Text(5))
                Runden(Curr_Digits, mIstBestand, Nothing)
                ' The target cash starts from KB-I paid-in (7) minus used (8), so field 9 is not
                ' added separately. It then adds fields 10 to 17 and the expense total.
                mSollBestand = WSVal(.Text(7)) - WSVal(.Text(8)) + WSVal(.Text(10)) + WSVal(.Text(11)) + WSVal(.Text(12)) + WSVal(.Text(13)) + WSVal(.Text(14)) + WSVal(.Text(15)) + WSVal(.Text(16)) + WSVal(.Text(17)) + mSummeAuslagen
                Runden(Curr_Digits, mSollBestand, Nothing)
                ' Amounts already withdrawn through KB-II count toward the cash. For example, an
                ' actual cash amount of 1000, a withdrawal of 50 and a target of 1020 give a
                ' surplus of 30.
                mSaldo = mIstBestand + Allgemein.KB2.Entnahme - mSollBestand
                Runden(Curr_Digits, mSaldo, Nothing)
                Runden(Curr_Digits, mSummeAuslagen, Nothing)
                mNochZuEntnehmen = mSummeAuslagen - Allgemein.KB2.Entnahme
                Runden(Curr_Digits, mNochZuEntnehmen, Nothing)
                abr = Allgemein.Abrechnung
                mSummeBKE = WSVal(abr(49)) + WSVal(abr(50)) + WSVal(abr(51)) + WSVal(abr(52))
                abr = Nothing
                .Text(6) = WSStr(mIstBestand, 2, False, False)
                .Text(23) = WSStr(mSollBestand, 2, False, False)
                .Text(25) = WSStr(mSaldo, 2, False, False)
                If mSaldo <> 0 Then
                    sMsg = "Es besteht ein %1 von %2"
                    InsertMsg(sMsg, 1, If(mSaldo > 0, "Überschuss", "Fehlbetrag"))
                    InsertMsg(sMsg, 2, WSStr(Math.Abs(mSaldo), Curr_Digits, True, False))
                Else
                    sMsg = "Die Kasse stimmt"
                End If
                .Text(22) = WSStr(mSummeAuslagen, 2, False, False)
                .Text(27) = WSStr(mSummeBKE, 2, False, False)
                .Text(24) = WSStr(Allgemein.KB2.Entnahme, 2, False, False)
                .Text(26) = WSStr(mNochZuEntnehmen, 2, False, False)
                ' Field 31 mirrors the transfer flag. Because the value is written while
                ' mNoChangeEvent is True, this write does not trigger the toggle logic in
                ' frmKassensturzNeu_Change.
                If mMitUeberweisungen Then
                    .Text(31) = "1"
                Else
                    .Text(31) = "0"
                End If
            End If
            .SetStatus(sMsg, wsIcons.eIcons.NOICON)
        End With
    End Sub

    ''' <summary>
    ''' Moves focus away from the current field and lists the KB-I bookings.
    ''' </summary>
    Private Sub ShowKB1()
        frmKassensturzNeu.SetFocusField(0)
        Kassenbuch.GetKB1Buchungen(Nothing, True, False, 0)
    End Sub

    Private Sub ShowDR1Uebersicht()
        frmKassensturzNeu.SetFocusField(0)
        WSMsgBox("DR-I-Übersicht fehlt noch")
    End Sub

    ''' <summary>
    ''' Starts program 92500 with Data = 1 and Single = True only when transfers are stored.
    ''' Otherwise it shows a notice and returns focus to the form.
    ''' </summary>
    Private Sub ShowUeberweisungen()
        If Allgemein.Ueberweisungen.Count > 0 Then
            Dim args As New Dictionary(Of String, Object)
            With args
                .Add("Data", 1)
                .Add("Single", True)
            End With
            WSStart.CallProgID(92500, args)
        Else
            WSMsgBox("Es sind keine Überweisungen gespeichert.", "Überweisungen zeigen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
            frmKassensturzNeu.SetFocusField(0)
        End If
    End Sub

    ''' <summary>
    ''' Returns A from its first character that is not a hyphen (character code 45) to the end. An
    ''' empty string, or one made only of hyphens, gives an empty string. For example, "--- Summe"
    ''' becomes " Summe", which callers then Trim. It is used to print total captions without their
    ''' leading dashes.
    ''' </summary>
    Private Function TrimMinus(A As String) As String
        Dim i As Integer
        Dim sResult As String = String.Empty
        If Len(A) > 0 Then
            For i = 1 To Len(A)
                If Asc(Mid(A, i, 1)) <> 45 Then
                    sResult = Mid(A, i)
                    Exit For
                End If
            Next
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Prints or previews the count, and only once InitForm has created mKassensturz. Printer and
    ''' tray come from the registry, with the default printer as fallback. Druck.Wahl lets the user
    ''' confirm the choice, and an empty result cancels the print and leaves the registry untouched.
    ''' </summary>
    Public Overrides Sub Drucken(OwnerObject As IWin32Window, Preview As Boolean, NoGUI As Boolean)
        If mKassensturz IsNot Nothing Then
            mDevName = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
            mSchacht = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
            If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
            mDrucker = New Druck(OwnerObject, "Kassensturz " & DateSort(Allgemein.GVDatum), 1, Preview, mDevName, mSchacht)
            Dim sText As String
            Dim y As Double
            Dim i As Integer
            Dim dTop As Double, dX As Double, dSaldo As Double
            With mDrucker
                mDevName = .Wahl(REGKEY, False)
                If Len(mDevName) > 0 Then
                    mSchacht = .DruckerschachtNummer
                    .JobName = "Kassensturz " & DateSort(Allgemein.GVDatum)
                    ' The copy is saved as a PDF under Dok, then the last two characters of
                    ' GVDatum, then Kassenbücher, all inside the application data folder.
                    .DocPath = MakePath(New String() {WSStart.App_DataDir, "Dok", Right(Allgemein.GVDatum, 2), "Kassenbücher"})
                    .Copytype = Druck.eCopyTypes.CopyToPDF
                    y = 20
                    ' The title names the last KB-II number used, which is the current KB-II
                    ' number minus one.
                    .mm(y, 105, "Kassensturz vom " & Allgemein.GVDatum & " bis KB-II-Nr. " & CStr(Allgemein.KB2.Nummer - 1), 14, CType(257, Druck.eWSDruckKonstantenVB6), 0)
                    y += 6
                    .mm(y, 105, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name, 12, CType(257, Druck.eWSDruckKonstantenVB6))
                    y += 10
                    dTop = y
                    If mIstHessen Then
                        ' Rows 1 to 5 are printed as additions in the outer column at 180 mm. Rows
                        ' 6 and 7 are printed as subtractions in the inner column at 150 mm, each
                        ' with its sign 25 mm to the left of the amount.
                        For i = 1 To 7
                            If i < 6 Then
                                dX = 180
                            Else
                                dX = 150
                            End If
                            .mm(y, 25, OptText(mIOFeld(i).Caption), 12, CType(0, Druck.eWSDruckKonstantenVB6))
                            .mm(y, dX - 25, If(i < 6, "+", "-"), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            .mm(y, dX, FormatCurrency(WSVal(frmKassensturzNeu.Text(i))), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            y += 6
                        Next
                        y += 2
                        .mm(y, 25, Trim(TrimMinus(OptText(mIOFeld(8).Caption))), 12, CType(1, Druck.eWSDruckKonstantenVB6))
                        .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(8))), 12, CType(129, Druck.eWSDruckKonstantenVB6))
                        y += 1
                        .LinieMM(y, 25, y, 180, False, CType(-1, DashStyle), 20)
                        ' The block label is printed rotated by 90 degrees, vertically centred
                        ' between the block top dTop and the underline.
                        .mm(dTop + (y - dTop) / 2, 20, "Kassen-Ist-Bestand", 12, CType(256, Druck.eWSDruckKonstantenVB6), 90)
                        y += 10
                        dTop = y
                        For i = 9 To 17
                            If i < 17 Then
                                dX = 180
                            Else
                                dX = 150
                            End If
                            .mm(y, 25, OptText(mIOFeld(i).Caption), 12, CType(0, Druck.eWSDruckKonstantenVB6), 0)
                            .mm(y, dX - 25, If(i < 17, "+", "-"), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            .mm(y, dX, FormatCurrency(WSVal(frmKassensturzNeu.Text(i))), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            y += 6
                        Next
                        y += 2
                        .mm(y, 25, Trim(TrimMinus(OptText(mIOFeld(18).Caption))), 12, CType(1, Druck.eWSDruckKonstantenVB6))
                        .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(18))), 12, CType(129, Druck.eWSDruckKonstantenVB6))
                        y += 1
                        .LinieMM(y, 25, y, 180, False, CType(-1, DashStyle), 20)
                        .mm(dTop + (y - dTop) / 2, 20, "Kassen-Soll-Bestand", 12, CType(256, Druck.eWSDruckKonstantenVB6), 90)
                        y += 6
                        .mm(y, 25, Trim(TrimMinus(OptText(mIOFeld(19).Caption))) & " (Istbestand abzgl Sollbestand)", 12, CType(1, Druck.eWSDruckKonstantenVB6), 0)
                        .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(19))), 12, CType(129, Druck.eWSDruckKonstantenVB6))
                        y += 1
                        .LinieMM(y, 25, y, 180, False, CType(-1, DashStyle), 20)
                        y += 10
                        Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)
                        ' Adds the GV 15A overlay page to the same document before it is printed
                        ' below.
                        DruckeGV15A()
                    Else
                        For i = 1 To 5
                            ' Fields 3 and 4 take their label from the live IOM caption, which may
                            ' carry the IBAN set in InitForm.
                            If i = 3 OrElse i = 4 Then
                                .mm(y, 25, OptText(frmKassensturzNeu.IOM.IO(i).Caption), 12, CType(0, Druck.eWSDruckKonstantenVB6))
                            Else
                                .mm(y, 25, OptText(mIOFeld(i).Caption), 12, CType(0, Druck.eWSDruckKonstantenVB6))
                            End If
                            .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(i))), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            y += 6
                        Next
                        y += 2
                        .mm(y, 25, Trim(TrimMinus(OptText(mIOFeld(6).Caption))), 12, CType(1, Druck.eWSDruckKonstantenVB6))
                        .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(6))), 12, CType(129, Druck.eWSDruckKonstantenVB6))
                        y += 1
                        .LinieMM(y, 25, y, 180, False, CType(-1, DashStyle), 20)
                        .mm(dTop + (y - dTop) / 2, 20, "Kassen-Ist-Bestand", 12, CType(256, Druck.eWSDruckKonstantenVB6), 90)
                        y += 10
                        dTop = y
                        For i = 7 To 8
                            .mm(y, 25, OptText(mIOFeld(i).Caption), 12, CType(0, Druck.eWSDruckKonstantenVB6), 0)
                            .mm(y, 150, FormatCurrency(WSVal(frmKassensturzNeu.Text(i))), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            y += 6
                        Next
                        y += 2
                        ' Rows 9 to 17 and the expense total 22 go in the outer column. The
                        ' individual expenses 18 to 21 go in the inner column at 150 mm.
                        For i = 9 To 22
                            Select Case i
                                Case Is < 18
                                    dX = 180
                                Case 22
                                    dX = 180
                                Case Else
                                    dX = 150
                            End Select
                            .mm(y, 25, OptText(mIOFeld(i).Caption), 12, CType(0, Druck.eWSDruckKonstantenVB6), 0)
                            .mm(y, dX, FormatCurrency(WSVal(frmKassensturzNeu.Text(i))), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            y += 6
                        Next
                        y += 2
                        .mm(y, 25, Trim(TrimMinus(OptText(mIOFeld(23).Caption))), 12, CType(1, Druck.eWSDruckKonstantenVB6))
                        .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(23))), 12, CType(129, Druck.eWSDruckKonstantenVB6))
                        y += 1
                        .LinieMM(y, 25, y, 180, False, CType(-1, DashStyle), 20)
                        .mm(dTop + (y - dTop) / 2, 20, "Kassen-Soll-Bestand", 12, CType(256, Druck.eWSDruckKonstantenVB6), 90)
                        y += 6
                        .mm(y, 25, Trim(TrimMinus(OptText(mIOFeld(24).Caption))), 12, CType(0, Druck.eWSDruckKonstantenVB6), 0)
                        .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(24))), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        y += 6
                        .mm(y, 25, Trim(TrimMinus(OptText(mIOFeld(25).Caption))), 12, CType(1, Druck.eWSDruckKonstantenVB6), 0)
                        .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(25))), 12, CType(129, Druck.eWSDruckKonstantenVB6))
                        y += 1
                        .LinieMM(y, 25, y, 180, False, CType(-1, DashStyle), 20)
                        y += 10
                        .mm(y, 25, Trim(TrimMinus(OptText(mIOFeld(26).Caption))), 12, CType(1, Druck.eWSDruckKonstantenVB6))
                        .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(26))), 12, CType(129, Druck.eWSDruckKonstantenVB6))
                        y += 1
                        .LinieMM(y, 25, y, 180, False, CType(-1, DashStyle), 20)
                        y += 8
                        ' The closing sentence is chosen from the sign of the balance in field 25:
                        ' zero means balanced, a negative value is reported as a shortfall by its
                        ' absolute amount, and a positive value as a surplus.
                        dSaldo = WSVal(frmKassensturzNeu.Text(25))
                        Select Case dSaldo
                            Case 0
                                sText = "Die Kasse ist ausgeglichen"
                            Case Is < 0
                                sText = "Es besteht ein Fehlbetrag in Höhe von " & FormatCurrency(Math.Abs(dSaldo))
                            Case Else
                                sText = "Es besteht ein Überschuss in Höhe von " & FormatCurrency(dSaldo)
                        End Select
                        .mm(y, 25, sText & "!", 12, CType(3, Druck.eWSDruckKonstantenVB6))
                        y += 8
                        ' Fields 27 to 30 are printed last: the retained amounts and the three
                        ' free-entry fields under their user-defined names.
                        For i = 27 To 30
                            .mm(y, 25, OptText(mIOFeld(i).Caption), 12, CType(0, Druck.eWSDruckKonstantenVB6))
                            .mm(y, 180, FormatCurrency(WSVal(frmKassensturzNeu.Text(i))), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            y += 6
                        Next
                    End If
                    Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)
                    .Print(Preview, -1)
                    ' The chosen printer and tray are saved only after printing, so the next print
                    ' starts with them.
                    RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
                    RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Stores an empty string for an empty value, so every key exists for the overlay. A VB
    ''' Collection rejects a duplicate key, so each key may be added only once per collection.
    ''' </summary>
    Private Sub AddToCVars(Inhalt As String, Key As String)
        With Allgemein.CVars
            If Len(Inhalt) > 0 Then
                .Add(Inhalt, Key)
            Else
                .Add("", Key)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Creates a new CVars collection on every call, which keeps the keys unique. It exports the
    ''' date and the Hessen statement fields 22 to 33, 35 to 43 and 45 under the names the GV 15A
    ''' overlay uses. Fields 34 and 44 repeat 32 and 42 and are not exported.
    ''' </summary>
    Private Sub CreateVars()
        Allgemein.CVars = New Collection
        With frmKassensturzNeu
            AddToCVars(Allgemein.GVDatum, "DATUMKASSENSTURZ")
            AddToCVars(.Text(22), "ABRGEBUEHRENANTEIL")
            AddToCVars(.Text(23), "ABRDOKUPAUSCHALE")
            AddToCVars(.Text(24), "ABRWEGEGELD")
            AddToCVars(.Text(25), "ABRREISEKOSTEN")
            AddToCVars(.Text(26), "ABRAUSLAGENPAUSCHALE")
            AddToCVars(.Text(27), "ABRAUSLAGEN10A")
            AddToCVars(.Text(28), "ABRSPALTE12")
            AddToCVars(.Text(29), "ABRSPALTE13")
            AddToCVars(.Text(30), "ABRSPALTE14")
            AddToCVars(.Text(31), "ABRKONTOFUEHRUNG")
            AddToCVars(.Text(32), "ABRSUMMEENTNEHMBAR")
            AddToCVars(.Text(33), "ABRUEBERSCHUSS")
            AddToCVars(.Text(35), "ABRERGEBNISNULLPRUEFUNG")
            AddToCVars(.Text(36), "LFDWEGEGELD")
            AddToCVars(.Text(37), "LFDREISEKOSTEN")
            AddToCVars(.Text(38), "LFDAUSLAGENPAUSCHALE")
            AddToCVars(.Text(39), "LFDAUSLAGEN10A")
            AddToCVars(.Text(40), "LFDENTNAHMEN")
            AddToCVars(.Text(41), "LFDKONTOFUEHRUNG")
            AddToCVars(.Text(42), "LFDSUMMEENTNEHMBAR")
            AddToCVars(.Text(43), "LFDUEBERSCHUSS")
            AddToCVars(.Text(45), "LFDERGEBNISNULLPRUEFUNG")
        End With
    End Sub

    ''' <summary>
    ''' Reads the protocol name from the Protokoll row, then the overlay positions joined with their
    ''' text blocks ordered by page. Only when both reads return a reader does it build the
    ''' variables and print the overlay onto a new page. It must run while mDrucker is open, before
    ''' Print.
    ''' </summary>
    Private Sub DruckeGV15A()
        Dim sSQL As String = "SELECT * FROM Protokoll WHERE ID = " & CStr(IDGV15AHESSEN)
        Dim dr As WSDatareader
        Dim sProtokollName As String
        dr = WSAllgemeinCode.OpenWorkshopMDB(sSQL, Nothing, Nothing, Nothing, False, 0)
        If dr IsNot Nothing Then
            sProtokollName = dr.Item("ProtokollName").ToString()
            dr.Close()
            Dim sSQLOverlay As String = "SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID WHERE Overlay.ProtokollID = " & CStr(IDGV15AHESSEN) & "  ORDER BY Overlay.Seite;"
            dr = WSAllgemeinCode.OpenWorkshopMDB(sSQLOverlay, Nothing, Nothing, Nothing, False, 0)
            If dr IsNot Nothing Then
                CreateVars()
                With mDrucker
                    .AddPage(CType(0, Druck.ePageOrientation))
                    Allgemein.PrintOverlay(mDrucker, dr, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, sProtokollName, -1, False, False, Nothing)
                    dr.Close()
                    dr = Nothing
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick one of the three free fields and rename it, with at most 40 characters.
    ''' SelectBox returns the 1-based choice: 1 maps to "Freie Eingabe A" and field 28. An empty
    ''' name saves nothing. The visible label changes only after the dialog is reopened, because
    ''' InitForm applies the names when the controls are built.
    ''' </summary>
    Private Sub RenameCtrls()
        Dim i As Integer
        Dim sName As String
        Dim items As New List(Of SelectboxItem)
        For i = 65 To 67
            items.Add(New SelectboxItem(RTrim(mIOFeld(i - 65 + 28).Caption)))
        Next
        i = SelectBox(items, "Feldnamen ändern", 1, Nothing, -1, eStartPosition.Erster, 0, False, eSelectboxStyle.Liste)
        If i > 0 Then
            sName = WSInputBox(eEditfieldTypen.typALLES, "Feldnamen ändern", "Geben Sie einen neuen Feldnamen ein (max. 40 Zeichen)", RTrim(mIOFeld(i - 1 + 28).Caption), True, -0.125, 40, Nothing, 0, 0)
            If Len(sName) > 0 Then
                RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Freie Eingabe " & Chr(i + 64), sName)
                mIOFeld(i - 1 + 28).Caption = sName
                WSMsgBox("Sie müssen den Kassensturz jetzt einmal schließen und wieder neu öffnen, um die Änderung wirksam werden zu lassen.", "Feldnamen ändern", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
            End If
        End If
    End Sub

    Private Sub PrintGV13()
        If mNullstellung Then
            WSMsgBox("Für den Kassensturz mit Nullstellung kann zur Zeit noch kein Formular GV 13 gedruckt werden.", "Formular GV 13 drucken", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
        Else
            Dim args As Dictionary(Of String, Object)
            Dim dBetrag As Double
            ' The month before the GV date is used, except in January, which stays January. For a
            ' March date, the start number is the KB number stored for February plus one.
            Dim eMon As Enums.eMonat = CType(Month(CDate(DateTo8(Allgemein.GVDatum))), Enums.eMonat)
            If eMon > 1 Then eMon = CType(eMon - 1, Enums.eMonat)
            args = New Dictionary(Of String, Object)
            With args
                With mKassensturz
                    .Bargeld = WSVal(frmKassensturzNeu.Text(1))
                    .VorabLieferung = WSVal(frmKassensturzNeu.Text(2))
                    .GuthabenKonto1 = WSVal(frmKassensturzNeu.Text(3))
                    .GuthabenKonto2 = WSVal(frmKassensturzNeu.Text(4))
                    .NichtGutgeschriebeneEinzahlungen = WSVal(frmKassensturzNeu.Text(5))
                    .NichtAbgebuchteUeberweisungen = WSVal(frmKassensturzNeu.Text(17))
                    .SonstigeEingegangeneBetraege = WSVal(frmKassensturzNeu.Text(15))
                    .VonKBNr = IntVal(Allgemein.KB2.Jahreswert(eMon, Enums.eJahreswert.KBNummer) + 1)
                    .SummeSpalte4 = Allgemein.KB2.Summen.Eingezahlt + Allgemein.KB2.DruckBuchungen.Summe(4)
                    .AnzahlUeberweisungen = Allgemein.Ueberweisungen.Count
                End With
                .Add("DATEN", mKassensturz)
                With Allgemein.KB2
                    args.Add("VONKBNR", .Jahreswert(eMon, Enums.eJahreswert.KBNummer) + 1)
                    args.Add("BISKBNR", .Nummer - 1)
                    args.Add("SPALTE4", WSStr(.Summen.Eingezahlt + .DruckBuchungen.Summe(4), 2, False, False))
                End With
                .Add("BARGELD", frmKassensturzNeu.Text(1))
                .Add("ABLIEFERUNG", frmKassensturzNeu.Text(2))
                .Add("GUTHABEN", frmKassensturzNeu.Text(3))
                .Add("EINZAHLUNGEN", frmKassensturzNeu.Text(5))
                .Add("UEBERWEISUNGEN", frmKassensturzNeu.Text(17))
                dBetrag = WSVal(frmKassensturzNeu.Text(6))
                ' The actual and target cash are passed only when positive. Otherwise the key gets
                ' Nothing or an empty string.
                If dBetrag > 0 Then
                    .Add("ISTBESTAND", CStr(dBetrag))
                Else
                    .Add("ISTBESTAND", Nothing)
                End If
                .Add("EINGEZAHLTKBI", frmKassensturzNeu.Text(7))
                .Add("VERWENDETKBI", frmKassensturzNeu.Text(8))
                .Add("NICHTVERWENDETKBI", frmKassensturzNeu.Text(9))
                .Add("SPALTE5", frmKassensturzNeu.Text(10))
                .Add("SPALTE6", frmKassensturzNeu.Text(11))
                .Add("DRI5AB", frmKassensturzNeu.Text(13))
                .Add("SONSTIGES", frmKassensturzNeu.Text(15))
                .Add("SPALTE11", frmKassensturzNeu.Text(16))
                dBetrag = WSVal(frmKassensturzNeu.Text(23))
                If dBetrag > 0 Then
                    .Add("SOLLBESTAND", dBetrag)
                Else
                    .Add("SOLLBESTAND", "")
                End If
                ' Exactly one of KASSEGLEICH, UEBERSCHUSS or FEHLBETRAG is added, depending on the
                ' sign of the rounded difference between field 6 and the target value read just
                ' above.
                dBetrag = WSVal(frmKassensturzNeu.Text(6)) - dBetrag
                Runden(Curr_Digits, dBetrag, "")
                If dBetrag = 0 Then
                    .Add("KASSEGLEICH", "1")
                ElseIf dBetrag > 0 Then
                    .Add("UEBERSCHUSS", WSStr(dBetrag, 2, False, False))
                Else
                    .Add("FEHLBETRAG", WSStr(dBetrag, 2, False, False))
                End If
                .Add("ANZAHLDRI", mKassensturz.AnzahlDRISachen)
                .Add("DRISACHEN", mKassensturz.DRISachen)
                .Add("ANZAHLUEBERWEISUNGEN", mKassensturz.AnzahlUeberweisungen)
                .Add("UEBERW", mKassensturz.AlleUeberweisungen)
            End With
            ' Program 97400 receives all values collected above, including the clsKassensturz
            ' object under DATEN.
            WSStart.CallProgID(97400, args)
        End If
    End Sub

    ''' <summary>
    ''' Recalculates first, so the limit reflects the current fields. A valid amount raises
    ''' KB2.Entnahme to field 24 plus the amount and recalculates. For example, with expenses of 100
    ''' and 20 already taken, the limit is 80; entering 50 sets Entnahme to 70 and field 26 to 30.
    ''' Zero or a cancelled entry changes nothing.
    ''' </summary>
    Private Sub Entnehmen()
        Calculate()
        If mNochZuEntnehmen > 0 Then
            Dim dBetrag As Double
            Dim sEingabe As String = WSInputBox(eEditfieldTypen.typWERT, "Entnahme " & CurrName, "Geben Sie hier den zu entnehmenden Betrag ein (maximal " & FormatCurrency(mNochZuEntnehmen) & ").", WSStr(mNochZuEntnehmen, 2, False, False), True, 0.01, mNochZuEntnehmen, Nothing, 2, 0)
            dBetrag = WSVal(sEingabe)
            If dBetrag > 0 AndAlso dBetrag <= mNochZuEntnehmen Then
                Allgemein.KB2.Entnahme = WSVal(frmKassensturzNeu.Text(24)) + dBetrag
                Calculate()
            ElseIf dBetrag > mNochZuEntnehmen Then
                ' An amount above the limit offers a new attempt, which calls Entnehmen again and
                ' so recalculates first.
                If WSMsgBox("Sie können nur maximal " & WSStr(mNochZuEntnehmen, 2, False, False) & " " & CurrName & " entnehmen." & vbCrLf & "Noch ein Versuch?", "Entnahme", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes Then
                    dBetrag = 0
                    Entnehmen()
                End If
            End If
        Else
            WSMsgBox("Es ist kein Betrag zum Entnehmen verfügbar.", FRMCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Closes an open calculator and disposes the calculation and printer objects when this class
    ''' is disposed.
    ''' </summary>
    Private Sub clsKassensturzBKE_DisposeWS() Handles MyBase.DisposeWS
        frmRechnen?.Schliessen()
        frmRechnen = Nothing
        mArgs = Nothing
        mKassensturz?.Dispose()
        mKassensturz = Nothing
        mDrucker?.Dispose()
        mDrucker = Nothing
    End Sub

    Private Sub frmKassensturzNeu_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmKassensturzNeu.CommandClick
        Dim dRest As Double
        Select Case e.ID
            Case eMyButtons.btnRestbetragHolen
                ' The remaining amount is written to field 7 only when it is positive, so a zero
                ' or missing amount leaves the field as it is.
                If mKassensturz IsNot Nothing Then dRest = mKassensturz.LetzteAbrechnung.AbzuliefernderRestbetrag
                If dRest > 0 Then frmKassensturzNeu.Text(7) = WSStr(dRest, 2, False, False)
            Case eMyButtons.btnRechnen
                ShowRechnen()
            Case eMyButtons.btnEinlesen
                ' A re-read resets the load flags and clears every field before Go. Because Ready
                ' adds the other received amounts to the current value of field 12 or 15, clearing
                ' first keeps them from being counted twice.
                mFirstStart = True
                mVorablieferungChanged = False
                mNoChangeEvent = True
                ClearControls()
                mKassensturz.Go(mNullstellung, mMitUeberweisungen, False)
                frmKassensturzNeu.SetFocusField(0)
            Case eMyButtons.btnKB1Zeigen
                ShowKB1()
            Case eMyButtons.btnDR1Uebersicht
                ShowDR1Uebersicht()
            Case eMyButtons.btnUeberweisungen
                ShowUeberweisungen()
            Case eMyButtons.btnVorschau, eMyButtons.btnDrucken
                Drucken(frmKassensturzNeu.IOM, e.ID = eMyButtons.btnVorschau, False)
            Case eMyButtons.btnGV13
                PrintGV13()
            Case eMyButtons.btnRename
                RenameCtrls()
            Case eMyButtons.btnEntnahme
                Entnehmen()
            Case eMyButtons.btnSchliessen
                ' The transfer option is saved only when the close command arrives.
                RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "MitUeberweisungen", mMitUeberweisungen)
        End Select
    End Sub

    ''' <summary>
    ''' Reacts only to user edits. Editing field 2 marks the advance delivery as user-set and
    ''' recalculates. Toggling the transfer flag reloads the book amounts with the new option.
    ''' </summary>
    Private Sub frmKassensturzNeu_Change(Index As Integer) Handles frmKassensturzNeu.Change
        If Not mNoChangeEvent Then
            Dim iVorablieferung As Integer, iMitUeberweisungen As Integer
            If mIstHessen Then
                iVorablieferung = 2
                iMitUeberweisungen = 20
            Else
                iVorablieferung = 2
                iMitUeberweisungen = 31
            End If
            Select Case Index
                Case iVorablieferung
                    mVorablieferungChanged = True
                    Calculate()
                Case iMitUeberweisungen
                    mNoChangeEvent = True
                    mMitUeberweisungen = IntVal(frmKassensturzNeu.Text(Index)) <> 0
                    Dim iSonstige As Integer = If(mIstHessen, 12, 15)
                    ' Ready adds the other received amounts on top of the current field value, so
                    ' the previously loaded share is removed first. For example, 100 entered plus
                    ' 40 loaded is 140, which becomes 100, and if the new load is 55, Ready makes
                    ' it 155.
                    frmKassensturzNeu.Text(iSonstige) = WSStr(WSVal(frmKassensturzNeu.Text(iSonstige)) - mKassensturz.SonstigeEingegangeneBetraege, 2, False, False)
                    mKassensturz.Go(mNullstellung, mMitUeberweisungen, False)
                    Calculate()
                    ' Released here once the reload has run. mKassensturz_Ready also releases it
                    ' after it has filled the fields.
                    mNoChangeEvent = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Recalculates whenever a field loses focus. Before the first Ready it also reruns the data
    ''' load, so the calculation does not run on empty book fields.
    ''' </summary>
    Private Sub frmKassensturzNeu_LostFocus(Index As Integer) Handles frmKassensturzNeu.LostFocus
        If Not mNoChangeEvent Then
            If mFirstStart Then mKassensturz.Go(mNullstellung, mMitUeberweisungen, False)
            Calculate()
        End If
    End Sub

    ''' <summary>
    ''' Fills the book amounts into the fields, recalculates, and only then re-enables the change
    ''' handlers, so the writes made here and in Calculate do not start another calculation.
    ''' </summary>
    Private Sub mKassensturz_Ready() Handles mKassensturz.Ready
        WSStart.ChangeMouse(False)
        Dim dGebuehr As Double
        With mKassensturz
            If mIstHessen Then
                frmKassensturzNeu.Text(2) = WSStr(.VorabLieferung, 2, False, False)
                frmKassensturzNeu.Text(9) = WSStr(.NichtVerwendetKBI, 2, False, False)
                frmKassensturzNeu.Text(10) = WSStr(.NichtAbgeliefertSpalte5, 2, False, False)
                frmKassensturzNeu.Text(11) = WSStr(.NichtAbgeliefertSpalte6, 2, False, False)
                frmKassensturzNeu.Text(12) = WSStr(WSVal(frmKassensturzNeu.Text(12)) + .SonstigeEingegangeneBetraege, 2, False, False)
                frmKassensturzNeu.Text(14) = WSStr(.NichtDurchgefuehrteUeberweisungen, 2, False, False)
                frmKassensturzNeu.Text(16) = WSStr(.DokuPauschale, 2, False, False)
                ' In Hessen, fields 22 to 31 are filled from the last statement when one exists,
                ' and the account fee only when it is positive. Otherwise the running statement
                ' fields 36 to 40 are filled from the current amounts.
                mLetzteAbrechnungVorhanden = .LetzteAbrechnung.AbschlussVorhanden
                If mLetzteAbrechnungVorhanden Then
                    frmKassensturzNeu.Text(22) = WSStr(.LetzteAbrechnung.Verguetung, 2, False, False)
                    frmKassensturzNeu.Text(23) = WSStr(.LetzteAbrechnung.DokuPauschale, 2, False, False)
                    frmKassensturzNeu.Text(24) = WSStr(.LetzteAbrechnung.Wegegeld, 2, False, False)
                    frmKassensturzNeu.Text(25) = WSStr(.LetzteAbrechnung.ReiseKosten, 2, False, False)
                    frmKassensturzNeu.Text(26) = WSStr(.LetzteAbrechnung.AuslagenPauschale, 2, False, False)
                    frmKassensturzNeu.Text(27) = WSStr(.LetzteAbrechnung.Auslagen10A, 2, False, False)
                    frmKassensturzNeu.Text(28) = WSStr(.LetzteAbrechnung.PKHWegegeld, 2, False, False)
                    frmKassensturzNeu.Text(29) = WSStr(.LetzteAbrechnung.PKHAuslagen, 2, False, False)
                    frmKassensturzNeu.Text(30) = WSStr(.LetzteAbrechnung.Entnahmen10B, 2, False, False)
                    dGebuehr = .LetzteAbrechnung.KontoFuehrungsgebuehr
                    If dGebuehr > 0 Then frmKassensturzNeu.Text(31) = WSStr(dGebuehr, 2, False, False)
                Else
                    frmKassensturzNeu.Text(36) = WSStr(.Wegegeld, 2, False, False)
                    frmKassensturzNeu.Text(37) = WSStr(.Reisekosten, 2, False, False)
                    frmKassensturzNeu.Text(38) = WSStr(.AuslagenKV713, 2, False, False)
                    frmKassensturzNeu.Text(39) = WSStr(.AuslagenKV701_710, 2, False, False)
                    frmKassensturzNeu.Text(40) = WSStr(.Entnahmen, 2, False, False)
                End If
            Else
                ' A value the user has entered in field 2 survives a reload.
                If Not mVorablieferungChanged Then frmKassensturzNeu.Text(2) = WSStr(.VorabLieferung, 2, False, False)
                frmKassensturzNeu.Text(7) = WSStr(.EingezahltKBI, 2, False, False)
                frmKassensturzNeu.Text(8) = WSStr(.VerwendetKBI, 2, False, False)
                frmKassensturzNeu.Text(9) = WSStr(.NichtVerwendetKBI, 2, False, False)
                frmKassensturzNeu.Text(10) = WSStr(.NichtAbgeliefertSpalte5, 2, False, False)
                frmKassensturzNeu.Text(11) = WSStr(.NichtAbgeliefertSpalte6, 2, False, False)
                frmKassensturzNeu.Text(12) = WSStr(.DokuPauschale, 2, False, False)
                frmKassensturzNeu.Text(13) = WSStr(.DRI5ab, 2, False, False)
                frmKassensturzNeu.Text(14) = WSStr(.DRI5cg, 2, False, False)
                frmKassensturzNeu.Text(15) = WSStr(WSVal(frmKassensturzNeu.Text(15)) + .SonstigeEingegangeneBetraege, 2, False, False)
                frmKassensturzNeu.Text(16) = WSStr(.NichtDurchgefuehrteUeberweisungen, 2, False, False)
                frmKassensturzNeu.Text(18) = WSStr(.AuslagenKV711_712, 2, False, False)
                frmKassensturzNeu.Text(19) = WSStr(.AuslagenKV713, 2, False, False)
                frmKassensturzNeu.Text(20) = WSStr(.AuslagenKV701_710, 2, False, False)
                frmKassensturzNeu.Text(21) = WSStr(.DokuPauschaleAlt, 2, False, False)
                frmKassensturzNeu.Text(24) = WSStr(.BereitsEntnommen, 2, False, False)
            End If
        End With
        mFirstStart = False
        Calculate()
        mNoChangeEvent = False
    End Sub

    Private Sub frmRechnen_Cancel() Handles frmRechnen.Cancel
        frmKassensturzNeu.SetFocusField(0)
    End Sub

    ''' <summary>
    ''' A positive total replaces the cash field, and anything else clears it. The returned
    ''' arguments are kept for the next calculator call.
    ''' </summary>
    Private Sub frmRechnen_Ready(Summe As Double, Args As Dictionary(Of String, Object)) Handles frmRechnen.Ready
        With frmKassensturzNeu
            .SetFocusField(0)
            If Summe > 0 Then
                .Text(1) = WSStr(Summe, Curr_Digits, False, False)
            Else
                .Text(1) = Nothing
            End If
        End With
        mArgs = Args
    End Sub

    ''' <summary>
    ''' Clears fields 1 to 45 in Hessen and 1 to 31 otherwise, which matches the two field
    ''' enumerations.
    ''' </summary>
    Private Sub ClearControls()
        Dim i As Integer, iBis As Integer, iVon As Integer
        If mIstHessen Then
            iVon = 1
            iBis = 45
        Else
            iVon = 1
            iBis = 31
        End If
        For i = iVon To iBis
            frmKassensturzNeu.Text(i) = Nothing
        Next
    End Sub

    ''' <summary>
    ''' The first data load starts only once the window is visible, and its result arrives in
    ''' mKassensturz_Ready.
    ''' </summary>
    Private Sub frmKassensturzNeu_Shown(sender As Object, e As EventArgs) Handles frmKassensturzNeu.Shown
        mKassensturz.Go(mNullstellung, mMitUeberweisungen, False)
    End Sub

    ''' <summary>
    ''' When the form window is disposed, this object is disposed with it.
    ''' </summary>
    Private Sub frmKassensturzNeu_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles frmKassensturzNeu.DisposeWS
        Me.Dispose()
    End Sub

End Class
