' Collects the data for a standing-order form in a two-page wizard, prints the form from stored
' text overlays and, on request, runs the wizard a second time for a second order. Go calls
' ExtractArgs, which fills the fields from the argument dictionary, the address record and the
' Akte's first Drittschuldner. InitAssi then adds the printer settings saved in the registry and
' starts the wizard. From there the wizard events drive everything. LoadPage fills the controls
' from the fields, AssValidate checks the required entries, AssSaveResults copies the entries back
' and may update the address record, and AssReady saves the settings, builds CVars and prints. In
' two-order mode, mSecondStart decides whether page 1 shows the first order's values or the
' second's.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.Druck
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.DBs.DBs
Imports Workshop.GVDaten.Gemeinsam

Public Class clsDauerauftrag
    Inherits WSClass

    ''' <summary>
    ''' Used as the wizard caption, as the title of the message box in Go and as the last part of
    ''' REGKEY.
    ''' </summary>
    Const FRMCAPTION = "Dauerauftrag einrichten"

    ''' <summary>
    ''' InitAssi reads printer, tray, copy count and option states from this registry path, and
    ''' AssReady writes them back, so the choices carry over to the next run.
    ''' </summary>
    Private ReadOnly REGKEY As String = PROG_ID & "\" & FRMCAPTION

    ''' <summary>
    ''' Selects the rows of the Overlay table, by ProtokollID, that PrintDauerauftrag prints as the
    ''' form.
    ''' </summary>
    Const PrtID = 321

    'Dauerauftragsdaten
    Private mBankName1 As String
    Private mBankName2 As String
    Private mBankStrasse As String
    Private mBankPLZOrt As String
    Private mKontoinhaberName1 As String
    Private mKontoinhaberName2 As String
    Private mKontoinhaberStrasse As String
    Private mKontoinhaberPLZOrt As String
    Private mGebDatum As String
    Private mKontoinhaberIBAN As String
    Private mKontoinhaberBIC As String
    Private mVerwendungszweck As String
    ''' <summary>
    ''' Amount of the order being entered; on the second pass of two-order mode, Assi_LoadPage
    ''' overwrites it with mBetrag1.
    ''' </summary>
    Private mBetrag As Double
    Private mBetrag1 As Double
    ''' <summary>
    ''' Set only when the caller passes a "Betrag1" key, whatever its value.
    ''' </summary>
    Private mZweiterDauerauftrag As Boolean 'vom Kontoprogramm aus soll der Auftrag für zwei Daueraufträge gedruckt werden
    Private mSecondStart As Boolean 'wird auf True gesetzt, wenn man das erste Mal fertig ist und nur der Parameter mZweiterDauerauftrag = True, wenn zwei Dauerauftäge eingerichtet werden
    ''' <summary>
    ''' The dates come from DateTo6 in ExtractArgs, and CreateVars turns them back with DateTo8 for
    ''' printing.
    ''' </summary>
    Private mErsteAusfuehrung As String
    Private mErsteAusfuehrung1 As String
    Private mLetzteAusfuehrung As String
    ''' <summary>
    ''' Holds the day with the suffix added in ExtractArgs, so an argument of "15" becomes "15. des
    ''' Monats".
    ''' </summary>
    Private mAusfuehrungstag As String
    Private mAusfuehrungstag1 As String
    Private mAnzahlRaten As String
    Private mTurnus As String
    ''' <summary>
    ''' InitAssi keeps this between 1 and 3, and CreateVars prints it as KOPFVORGABE.
    ''' </summary>
    Private mAbsenderDruck As eAbsenderDruck

    'Zahlungsempfänger
    Private mEmpfaenger As Integer
    Private mEmpfName As String     'Soll als Kontoinhaber-Name angesehen werden
    Private mEmpfIBAN As String     'Soll als Kontoinhaber-Kontonummer angesehen werden

    'Drucksteuerungsvariablen
    Private mMitDienstbezeichnung As Boolean

    Private mDevName As String
    Private mSchacht As Integer
    ''' <summary>
    ''' InitAssi raises this to at least 1 before the wizard starts.
    ''' </summary>
    Private mAnzahlDrucke As Integer

    Private mAbtretungDrucken As Boolean

    Private mDrucker As Druck
    Private ReadOnly mHID As Integer
    ''' <summary>
    ''' Index passed to Anwender.IBAN for the default recipient account. ExtractArgs turns a
    ''' negative value into 1, but a value of 0 stays 0.
    ''' </summary>
    Private mKontoIndex As Integer

    ''' <summary>
    ''' True when the amount, first date and last date all came from the arguments. LoadPage then
    ''' disables and locks those controls and the execution-day control.
    ''' </summary>
    Private mLocked As Boolean

    ''' <summary>
    ''' Required: without it ExtractArgs returns False and the wizard never opens. PrintDauerauftrag
    ''' reads its SchoenDRNr and DocPath.
    ''' </summary>
    Private mAkte As DRAkte

    'Recordset Adressenkartei
    Private mRec As clsWSRecord
    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' Pages count from 1, and nPages is the step count given to the wizard.
    ''' </summary>
    Private Enum ePages
        nPages = 2
        assPageAllgDaten = 1        'Datenerfassung
        assPageDruckerauswahl = 2   'Druckerauswahl
    End Enum

    ''' <summary>
    ''' Page 2 numbers its controls from 1 again, so the same value means a different control
    ''' depending on the page. cfAllgemein and cfDruckauswahl are the control counts set as
    ''' Elemente.
    ''' </summary>
    Private Enum eAssCtrls
        'Page Allgemeine Daten
        ctBankName1 = 1
        ctBankName2 = 2
        ctBankStrasse = 3
        ctBankPLZOrt = 4

        ctKontoinhaberName1 = 5
        ctKontoinhaberName2 = 6
        ctKontoinhaberStrasse = 7
        ctKontoinhaberPLZOrt = 8
        ctGebDatum = 9

        ctKontonummer = 10
        ctBankleitzahl = 11
        ctBetrag = 12
        ctVerwendungsZweck = 13

        ctErsteAusfuehrung = 14
        ctLetzteAusfuehrung = 15
        ctAusfuehrungstag = 16
        ctTurnus = 17
        ctEinkuenfte = 18

        cfAllgemein = 18

        'Page Druckerauswahl
        ctDrucker = 1
        ctAnzahlDrucke = 2
        ctAbsender = 3
        ctEmpfaenger = 4
        ctEmpfName = 5
        ctEmpfIBAN = 6
        ctMitDienstbezeichnung = 7
        ctAbtretungDrucken = 8

        cfDruckauswahl = 8
    End Enum

    ''' <summary>
    ''' Values follow the order of the option buttons on page 2 and go to the registry as integers.
    ''' </summary>
    Private Enum eAbsenderDruck
        absGV = 1
        absKontoinhaber = 2
        absKein = 3
    End Enum


    ''' <summary>
    ''' Returns DialogResult.OK in every case, including when no Akte was passed and only the
    ''' message box was shown.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)
        If ExtractArgs(GoParams.Args) Then
            InitAssi()
        Else
            WSMsgBox("Es wurde kein Akte-Objekt übergeben.", FRMCAPTION)
        End If
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Copies the caller's arguments into the fields, then fills the bank and account holder from
    ''' the record. The bank comes from the Akte's first Drittschuldner when it has one, and
    ''' otherwise from the record's bank field. Returns True only when an Akte was passed.
    ''' </summary>
    Private Function ExtractArgs(ByVal Args As Dictionary(Of String, Object)) As Boolean
        ' Reset so that every run starts with the first of possibly two orders.
        mSecondStart = False
        If Not Args Is Nothing Then
            With Args
                If .ContainsKey("Akte") Then mAkte = CType(.Item("Akte"), DRAkte)
                If .ContainsKey("Betrag") Then mBetrag = WSVal(CStr(.Item("Betrag")))
                If .ContainsKey("Betrag1") Then
                    mBetrag1 = WSVal(CStr(.Item("Betrag1")))
                    mZweiterDauerauftrag = True
                Else
                    mZweiterDauerauftrag = False
                End If

                If .ContainsKey("Record") Then
                    ' Values of any other type are ignored, and mRec keeps whatever it held
                    ' before.
                    If TypeOf .Item("Record") Is clsWSRecord Then
                        mRec = CType(.Item("Record"), clsWSRecord)
                    End If
                End If

                If .ContainsKey("KontoIndex") Then mKontoIndex = IntVal(.Item("KontoIndex"))

                If .ContainsKey("StartDatum") Then
                    If Len(CStr(.Item("StartDatum"))) > 0 Then mErsteAusfuehrung = DateTo6(CStr(.Item("StartDatum")))
                End If
                If .ContainsKey("StartDatum1") Then
                    ' If StartDatum1 is present but empty, the second order starts on the first
                    ' order's date. If the key is missing, mErsteAusfuehrung1 is left as it was.
                    If Len(CStr(.Item("StartDatum1"))) > 0 Then mErsteAusfuehrung1 = DateTo6(CStr(.Item("StartDatum1"))) Else mErsteAusfuehrung1 = mErsteAusfuehrung
                End If
                If .ContainsKey("EndeDatum") Then mLetzteAusfuehrung = DateTo6(CStr(.Item("EndeDatum")))
                If .ContainsKey("Ausfuehrungstag") Then mAusfuehrungstag = CStr(.Item("Ausfuehrungstag")) & ". des Monats"
                If .ContainsKey("Ausfuehrungstag1") Then mAusfuehrungstag1 = CStr(.Item("Ausfuehrungstag1")) & ". des Monats"
                If .ContainsKey("AnzahlRaten") Then mAnzahlRaten = CStr(.Item("AnzahlRaten"))
                If .ContainsKey("Turnus") Then mTurnus = CStr(.Item("Turnus"))
            End With

            ' The record defaults are used only when a record was passed; without one, only the
            ' values from the arguments are used.
            If Not mRec Is Nothing Then
                With mRec
                    If Not mAkte Is Nothing Then
                        If mAkte.AnzahlDrittschuldner > 0 Then
                            With mAkte.DrittSchuldner(1)
                                mBankName1 = .Name1
                                mBankName2 = .Name2
                                mBankStrasse = .Strasse
                                mBankPLZOrt = .PLZOrt
                            End With
                        Else
                            mBankName1 = .Fields(fAdrBank)
                        End If
                    Else
                        mBankName1 = .Fields(fAdrBank)
                    End If


                    mKontoinhaberName1 = .Fields(fAdrName1)
                    mKontoinhaberName2 = .Fields(fAdrName2)
                    mKontoinhaberStrasse = .Fields(fAdrStrasse)
                    mKontoinhaberPLZOrt = .Fields(fAdrPLZOrt)
                    If Len(.Fields(fAdrGebDatum)) > 0 Then mGebDatum = DateTo6(.Fields(fAdrGebDatum))

                    ' A stored IBAN is used as is. Without one, an IBAN is built from the record's
                    ' BLZ and account number. If both are empty, the IBAN stays empty.
                    If Len(.Fields(fAdrIBAN)) = 0 Then
                        If Len(.Fields(fAdrKonto)) > 0 Then mKontoinhaberIBAN = BankenVerzeichnis.IBAN(.Fields(fAdrBLZ), .Fields(fAdrKonto), False)
                    Else
                        mKontoinhaberIBAN = .Fields(fAdrIBAN)
                    End If
                    ' Without a stored BIC, the BIC is looked up from the record's BLZ.
                    If Len(.Fields(fAdrBIC)) = 0 Then
                        mKontoinhaberBIC = BankenVerzeichnis.BIC(.Fields(fAdrBLZ))
                    Else
                        mKontoinhaberBIC = .Fields(fAdrBIC)
                    End If

                End With
                ' The purpose text defaults to the Akte's SchoenDRNr, and only when a record was
                ' also passed.
                If Not mAkte Is Nothing Then mVerwendungszweck = mAkte.SchoenDRNr
            End If
        End If
        If mKontoIndex < 0 Then mKontoIndex = 1
        ' Example: Betrag 50 with StartDatum and EndeDatum given locks the fields, while Betrag 0
        ' or a missing date leaves them editable. All three parts are always evaluated, because
        ' this is And and not AndAlso.
        mLocked = ((mBetrag > 0) And (Len(mErsteAusfuehrung) > 0) And (Len(mLetzteAusfuehrung) > 0))

        ' Only the Akte is required; missing record or amount keys still let the wizard start.
        Return (Not mAkte Is Nothing)

    End Function


    ''' <summary>
    ''' Loads the saved printer and option settings, sets the default recipient to the user,
    ''' replaces out-of-range values and starts the wizard.
    ''' </summary>
    Private Sub InitAssi()

        mDevName = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Schacht"))
        mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "AnzahlDrucke"))
        mAbtretungDrucken = (IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Abtretung")) <> 0)
        mAbsenderDruck = CType(IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "AbsenderDruck")), eAbsenderDruck)
        mMitDienstbezeichnung = (IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "MitDienstbezeichnung")) <> 0)
        ' The recipient starts as option 1, with the user's name and the user's IBAN at
        ' mKontoIndex. AssChange refills these when the option changes.
        mEmpfaenger = 1 'GV
        mEmpfName = Anwender.Name
        mEmpfIBAN = Anwender.IBAN(mKontoIndex)

        ' Example: a registry value of 0 or 4 is replaced by absKontoinhaber.
        If mAbsenderDruck < 1 Or mAbsenderDruck > 3 Then mAbsenderDruck = eAbsenderDruck.absKontoinhaber

        If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
        ' Example: a stored copy count of 0 becomes 1.
        If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1

        Assi = New frmWSAssistent
        With Assi
            .AutoTitleWidth = True
            .MinimumSize = New Drawing.Size(200, 200)
            ' In two-order mode the wizard's RestartPage is page 1. AssReady sets it to 0 after
            ' the second order is printed.
            If mZweiterDauerauftrag Then .RestartPage = 1
            .RegistryName = "assDauerauftrag einrichten"
            .FormCaption = FRMCAPTION

            .AnzahlSchritte = ePages.nPages
            .Schritt(ePages.assPageAllgDaten) = "Allg. Daten"
            .Schritt(ePages.assPageDruckerauswahl) = "Druckerauswahl"

            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' On F5 in Bank Name 1, fills the four bank controls from a Drittschuldner of the Akte. With
    ''' exactly one, it is used directly. With several, a selection box lists them by name and
    ''' place, and the chosen number is expected in objNr. The controls are filled only when objNr
    ''' ends up above 0.
    ''' </summary>
    Private Sub Assi_FKey(Page As Integer, Index As Integer, FKeyNumber As Integer) Handles Assi.AssFKey
        Dim objNr As Integer
        Dim s As String
        With Assi
            Select Case Page
                Case ePages.assPageAllgDaten
                    Select Case Index
                        Case eAssCtrls.ctBankName1
                            Select Case FKeyNumber
                                Case 5
                                    If Not mAkte Is Nothing Then
                                        With mAkte
                                            Select Case .AnzahlDrittschuldner
                                                Case 1
                                                    objNr = 1
                                                Case Is > 1
                                                    ' The first entry, "Drittschuldner", heads the list,
                                                    ' and each item is followed by "|".
                                                    s = "Drittschuldner|"
                                                    For objNr = 1 To .AnzahlDrittschuldner
                                                        s = s & .DrittSchuldner(objNr).Name1 & ", " & .DrittSchuldner(objNr).PLZOrt & ("|")
                                                    Next
                                                    ' Removes the trailing "|". With two entries the
                                                    ' text becomes "Drittschuldner|Name1, PLZOrt|Name1,
                                                    ' PLZOrt".
                                                    s = Left$(s, Len(s) - 1)
                                                    SelectBox(SelectboxConvertTextToItemHelper(s), objNr, -1, eStartPosition.keine)
                                            End Select
                                        End With
                                    End If
                            End Select
                    End Select
            End Select
            If objNr > 0 Then
                With mAkte.DrittSchuldner(objNr)
                    ' Data indices 1 to 4 are ctBankName1 to ctBankPLZOrt on page 1.
                    Assi.Data(1).Result = .Name1
                    Assi.Data(2).Result = .Name2
                    Assi.Data(3).Result = .Strasse
                    Assi.Data(4).Result = .PLZOrt
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the controls of a page each time it loads, with the fields as initial values, so
    ''' values saved earlier appear again when the user goes back.
    ''' </summary>
    Private Sub Assi_LoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            Select Case Page
                Case ePages.assPageAllgDaten
                    ' On the second pass, the second order's amount, first date and day replace
                    ' the first order's values before the controls are filled. All other entries
                    ' carry over as they were saved in the first pass.
                    If mSecondStart Then
                        mBetrag = mBetrag1
                        mErsteAusfuehrung = mErsteAusfuehrung1
                        mAusfuehrungstag = mAusfuehrungstag1
                    End If

                    Titel = "Geben Sie hier die Daten für den Dauerauftrag ein"
                    ' The help text and main title show which of the two orders is being entered.
                    If mZweiterDauerauftrag Then
                        If Not mSecondStart Then
                            Hilfe = "1. von 2 Daueraufträgen"
                            .MainTitle = "1. DA"
                        Else
                            Hilfe = "2. von 2 Daueraufträgen"
                            .MainTitle = "2. DA"
                        End If
                    End If
                    .Elemente = eAssCtrls.cfAllgemein

                    With .Data(eAssCtrls.ctBankName1)
                        .Hilfe = "Name der Bank (F3 = Adressen, F5 = Drittschuldner)"
                        .Extensions = "@F3 für Adress-Datenbank@1«AppDataDir»Adress:1:Adressen:0.3=Name1,@630"
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "Bank Name &1"
                        .AutoSelect = True
                        .TooltipText = "Name 1 der Bank"
                        .Result = mBankName1
                    End With
                    With .Data(eAssCtrls.ctBankName2)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "Bank Name 2"
                        .AutoSelect = True
                        .TooltipText = "@630"
                        .Result = mBankName2
                    End With
                    With .Data(eAssCtrls.ctBankStrasse)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "Bank Strasse"
                        .AutoSelect = True
                        .Extensions = "@630"
                        .Result = mBankStrasse
                    End With
                    With .Data(eAssCtrls.ctBankPLZOrt)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "Bank PLZ/Ort"
                        .AutoSelect = True
                        .Extensions = "@630"
                        .Result = mBankPLZOrt
                    End With
                    With .Data(eAssCtrls.ctKontoinhaberName1)
                        .Hilfe = "Mit F3 greifen Sie auf die Adress-Datenbank zu"
                        .TypeOfControl = assControlType.eEditField
                        .Extensions = "@F3=Suche in Adressdatenbank@1«AppDataDir»Adress:1:Adressen:0.3=Name1,4=Geburtsdatum,5=IBAN,6=BIC,-4=Bank@630"
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "&Kontoinhaber Name 1"
                        .AutoSelect = True
                        .Result = mKontoinhaberName1
                    End With
                    With .Data(eAssCtrls.ctKontoinhaberName2)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "Name 2"
                        .AutoSelect = True
                        .Extensions = "@630"
                        .Result = mKontoinhaberName2
                    End With
                    With .Data(eAssCtrls.ctKontoinhaberStrasse)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "Strasse"
                        .AutoSelect = True
                        .Extensions = "@630"
                        .Result = mKontoinhaberStrasse
                    End With
                    With .Data(eAssCtrls.ctKontoinhaberPLZOrt)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "PLZ/Ort"
                        .AutoSelect = True
                        .Extensions = "@630"
                        .TooltipText = "PLZ/Ort des Kontoinhabers"
                        .Result = mKontoinhaberPLZOrt
                    End With
                    With .Data(eAssCtrls.ctGebDatum)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .Caption = "&Geb.-Datum"
                        .MaxLength = 8
                        .AutoSelect = True
                        .TooltipText = "Geburtsdatum des Kontoinhabers"
                        .Result = mGebDatum
                        .ShowUpDown = True
                    End With
                    With .Data(eAssCtrls.ctKontonummer)
                        .TypeOfControl = assControlType.eEditField
                        .Extensions = "@0KI@630"
                        .Decimals = 1
                        .Typ = eEditfieldTypen.typZIFFERN

                        .MaxLength = 35
                        .Caption = "IBAN"
                        .AutoSelect = True
                        .TooltipText = "IBAN des Kontoinhabers"
                        .Result = mKontoinhaberIBAN
                    End With
                    With .Data(eAssCtrls.ctBankleitzahl)
                        .Extensions = "@F3 für BLZ-Datenbank@0BIC@1«RtmDir»Banken:5:Auswahl BLZ:0=5:1@7BLZ:Adresse.BLZ"
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .Decimals = 1
                        .MaxLength = 11
                        .ShowUpDown = False
                        .Caption = "BIC"
                        .AutoSelect = True
                        .TooltipText = "BIC des Kontoinhabers"
                        .Result = mKontoinhaberBIC
                    End With
                    With .Data(eAssCtrls.ctBetrag)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typWERT
                        .Caption = "&Betrag"
                        .MaxLength = 11
                        ' The amount, first date, last date and execution day are all disabled and
                        ' locked when mLocked is set.
                        .Enabled = Not mLocked
                        .Locked = mLocked
                        .TooltipText = "Höhe des Dauerauftrags"
                        .Decimals = 2
                        ' An amount of 0 leaves the field empty instead of showing 0.
                        If mBetrag > 0 Then .Result = WSStr(mBetrag, Curr_Digits)
                    End With
                    With .Data(eAssCtrls.ctVerwendungsZweck)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "&Verwendungszweck"
                        .AutoSelect = True
                        .TooltipText = "DR-Nummer als Verwendungszweck für den Dauerauftrag"
                        .Result = mVerwendungszweck
                    End With
                    With .Data(eAssCtrls.ctErsteAusfuehrung)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .Caption = "E&rste Ausführung"
                        .MaxLength = 8
                        .Enabled = Not mLocked
                        .Locked = mLocked
                        .TooltipText = "Datum der ersten Ausführung"
                        .Result = mErsteAusfuehrung
                        .ShowUpDown = True
                    End With
                    With .Data(eAssCtrls.ctLetzteAusfuehrung)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .Caption = "Le&tzte Ausführung"
                        .MaxLength = 8
                        .Enabled = Not mLocked
                        .Locked = mLocked
                        .TooltipText = "Datum der letzten Ausführung"
                        .Result = mLetzteAusfuehrung
                        .ShowUpDown = True
                    End With
                    With .Data(eAssCtrls.ctAusfuehrungstag)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "Ausführungstag"
                        .AutoSelect = True
                        .Enabled = Not mLocked
                        .Locked = mLocked
                        .Result = mAusfuehrungstag
                    End With
                    With .Data(eAssCtrls.ctTurnus)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .UseWidth = -1
                        .Caption = "&Turnus"
                        .Result = mTurnus
                    End With
                Case ePages.assPageDruckerauswahl
                    Titel = "Wählen Sie hier den Drucker aus"
                    .Elemente = eAssCtrls.cfDruckauswahl
                    With .Data(eAssCtrls.ctDrucker)
                        .TypeOfControl = assControlType.ePrinter
                        .Caption = "Drucker"
                        .UseHeight = 30 * 60
                        .Result = mDevName
                        ' The tray goes to the printer control as text in Result2.
                        .Result2 = CStr(mSchacht)
                    End With
                    With .Data(eAssCtrls.ctAbsender)
                        .TypeOfControl = assControlType.eOptionButton
                        .Caption = "Absender~&1. GV als Absender drucken|&2. Kontoinhaber als Absender drucken|&3. Keinen Absender drucken"
                        .Hilfe = "Wählen Sie aus, ob der Auftrag zur Einrichtung eines Dauerauftrages einen Briefkopf haben soll."
                        .Result = CStr(mAbsenderDruck)
                    End With
                    ' The recipient controls are created only with an Akte. Without one,
                    ' mEmpfaenger, mEmpfName and mEmpfIBAN keep the defaults from InitAssi.
                    If Not mAkte Is Nothing Then
                        'Bei Pfändungen
                        With .Data(eAssCtrls.ctEmpfaenger)
                            .TypeOfControl = assControlType.eOptionButton
                            .Caption = "Zahlungsempfänger~&1. Gerichtsvollzieher|&2. Zahlungsempfänger"
                            .Columns = 2
                            .Result = CStr(mEmpfaenger)
                            ' Changes of this option raise AssChange, which refills the
                            ' recipient's name and IBAN.
                            .RaiseEvents = True
                        End With
                        With .Data(eAssCtrls.ctEmpfName)
                            .TypeOfControl = assControlType.eEditField
                            .Extensions = "@630"
                            .Typ = eEditfieldTypen.typALLES
                            .UseWidth = -1
                            .Caption = "&Name des Empfängers"
                            .AutoSelect = True
                            .Result = mEmpfName
                        End With
                        With .Data(eAssCtrls.ctEmpfIBAN)
                            .TypeOfControl = assControlType.eEditField
                            .Extensions = "@0KI@630"
                            .Decimals = 1
                            .Typ = eEditfieldTypen.typZIFFERN

                            .MaxLength = 35
                            .Caption = "&IBAN"
                            .AutoSelect = True
                            .TooltipText = "IBAN des Zahlungsempfängers"
                            .Result = mEmpfIBAN
                        End With

                    End If

                    .CreateCheckbox(eAssCtrls.ctMitDienstbezeichnung, "Dienstbezeichnung (&kurz) vor den GV-Namen stellen?", mMitDienstbezeichnung)
                    .CreateCheckbox(eAssCtrls.ctAbtretungDrucken, "A&btretungsvereinbarung drucken", mAbtretungDrucken, "Wenn diese Option angehakt ist, wird eine Abtretungserklärung zusätzlich gedruckt.", vbCr)

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Reads the overlay text blocks for PrtID, ordered by page, and prints them through a Druck
    ''' object. The Druck object is set up with the title, copy count, printer and tray, vertical
    ''' duplex and a PDF copy into the Akte's DocPath. A logbook entry for the amount and SchoenDRNr
    ''' follows. mAkte must be set, because its SchoenDRNr and DocPath are read.
    ''' </summary>
    Private Sub PrintDauerauftrag(OwnerObject As Windows.Forms.IWin32Window)
        Dim rs As WSDatareader = Nothing
        Dim Filter As String = String.Empty

        ' Without the assignment, only page 1 of the overlay is read. The same Filter is also
        ' passed to PrintOverlay.
        If Not mAbtretungDrucken Then Filter = " AND Overlay.Seite = 1"

        'Texte raussuchen
        Dim sql As String = "SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID " &
                            "WHERE (((Overlay.ProtokollID) = " & PrtID & ")" & Filter & ") " &
                            "ORDER BY Overlay.Seite;"

        Dim CursorType As Integer
        ' If no reader comes back, nothing is printed and no logbook entry is written.
        rs = OpenWorkshopMDB(sql, Assi, Nothing)
        If Not rs Is Nothing Then
            mDrucker = New Druck(OwnerObject, "Dauerauftrag einrichten vom " & DateTo8(GVDatum) & " zu " & mAkte.SchoenDRNr, mAnzahlDrucke, IstIde, mDevName, mSchacht)
            With mDrucker
                .Duplex = Printing.Duplex.Vertical
                .DocPath = mAkte.DocPath
                .Copytype = eCopyTypes.CopyToPDF
                .ApplicationName = App.Title
                .Author = Anwender.Name
                PrintOverlay(mDrucker, rs, mAkte, False, 0, Nothing, IntVal(eWSDruckKonstantenVB6.wsNormal), False, False,
                             Filter, mAnzahlDrucke, Nothing, -1, False, False, Nothing)
                ' The signature is added only when CursorType is above 3 and the repayment-plan
                ' option for printing the signature is on. The query reports no cursor type here,
                ' so CursorType stays 0.
                If CursorType > 3 Then
                    If Options.TilgungsPlan.UnterschriftDrucken Then
                        DruckeUnterschrift(mDrucker, 267, 170)
                    End If
                End If
                .Print()
            End With

            'Eintrag ins Logbuch
            Call SchreibeLogBuch("Dauerauftrag i.H.v. " & WSStr(mBetrag, Curr_Digits, True) & " für " & mAkte.SchoenDRNr & " erstellt")

            ' The Druck object is disposed only when IstIde is False; otherwise it stays
            ' referenced in mDrucker.
            If Not IstIde Then
                mDrucker.Dispose()
                mDrucker = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills CVars with one value per placeholder name for the overlay print, using the fields set
    ''' in AssSaveResults. AssReady calls it just before PrintDauerauftrag. Each key is added once,
    ''' since a Collection rejects duplicate keys.
    ''' </summary>
    Private Sub CreateVars()
        Dim BLZ As String

        CVars = New Collection
        With CVars
            .Add("Dauerauftrag", "PRTNAME")
            .Add(mBankName1, "ZUSTNAME1")
            .Add(mBankName2, "ZUSTNAME2")
            .Add(mBankStrasse, "ZUSTSTRASSE")
            .Add(mBankPLZOrt, "ZUSTORT")
            .Add(mKontoinhaberName1, "KONTOINHABERNAME1")
            .Add(mKontoinhaberName2, "KONTOINHABERNAME2")
            .Add(mKontoinhaberStrasse, "KONTOINHABERSTRASSE")
            .Add(mKontoinhaberPLZOrt, "KONTOINHABERPLZORT")
            ' KONTOINHABERGEBDATUM is left out entirely when no birth date was entered.
            If Len(mGebDatum) > 0 Then .Add(DateTo8(mGebDatum), "KONTOINHABERGEBDATUM")
            .Add(FormatiereVar(mKontoinhaberIBAN, "I"), "KONTOINHABERKONTONUMMER")
            .Add(mKontoinhaberBIC, "KONTOINHABERBLZ")
            ' The account holder's bank name is the same bank name as ZUSTNAME1.
            .Add(mBankName1, "KONTOINHABERBANK")

            ' Example: with the checkbox on and option 1, the name becomes DienstKurz, a space and
            ' mEmpfName. With option 2, the plain name is used.
            If mMitDienstbezeichnung And mEmpfaenger = 1 Then
                .Add(Anwender.DienstKurz & " " & mEmpfName, "ZAHLUNGSEMPFAENGERNAME")
            Else
                .Add(mEmpfName, "ZAHLUNGSEMPFAENGERNAME")
            End If

            .Add(FormatiereVar(mEmpfIBAN, "I"), "ZAHLUNGSEMPFAENGERKONTONUMMER")

            ' In a German IBAN, characters 5 to 12 are the bank code, so "DEppBBBBBBBBkkkkkkkkkk"
            ' gives "BBBBBBBB". From that code, the recipient's BIC and bank name are looked up.
            BLZ = Mid(mEmpfIBAN, 5, 8)
            .Add(Banken.BIC(BLZ), "ZAHLUNGSEMPFAENGERBLZ")
            .Add(Banken.Name(BLZ), "ZAHLUNGSEMPFAENGERBANK")
            .Add(mVerwendungszweck, "VERWENDUNGSZWECK")

            .Add(WSStr(mBetrag, Curr_Digits, True), "TGPRATE")
            .Add(DateTo8(mErsteAusfuehrung), "TGPSTART")
            .Add(DateTo8(mLetzteAusfuehrung), "TGPENDE")
            .Add(mAusfuehrungstag, "TGPTAG")
            .Add(mTurnus, "TGPRHYTHMUS")
            .Add("Einkünfte", "EINKUENFTE")

            .Add(CStr(mAbsenderDruck), "KOPFVORGABE")
            ' ABTRETUNG is added only when the assignment page is to be printed.
            If mAbtretungDrucken Then .Add("1", "ABTRETUNG")
            .Add("Dauerauftrag", "TGPZAHLUNGSWEISE")
        End With
    End Sub

    ''' <summary>
    ''' Drops the references to the wizard, record, printer and Akte.
    ''' </summary>
    Private Sub Class_Terminate()
        Assi = Nothing
        mRec = Nothing
        mDrucker = Nothing
        mAkte = Nothing
    End Sub

    ''' <summary>
    ''' When the recipient option changes, fills name and IBAN with the user's data for option 1, or
    ''' with the Akte's Zahlungsempfaenger for option 2. If the Akte has no Zahlungsempfaenger,
    ''' option 2 leaves the previous text in place.
    ''' </summary>
    Private Sub Assi_AssChange(Page As Integer, Index As Integer) Handles Assi.AssChange
        With Assi
            Select Case Page
                Case ePages.assPageDruckerauswahl
                    Select Case Index
                        Case eAssCtrls.ctEmpfaenger
                            If Not mAkte Is Nothing Then
                                Select Case .Value(Index)
                                    Case 1 'GV
                                        .Text(eAssCtrls.ctEmpfName) = Anwender.Name
                                        .Text(eAssCtrls.ctEmpfIBAN) = Anwender.IBAN(mKontoIndex)

                                    Case 2 'ZE
                                        If Not mAkte.Zahlungsempfaenger Is Nothing Then
                                            .Text(eAssCtrls.ctEmpfName) = mAkte.Zahlungsempfaenger.NameKomplett
                                            .Text(eAssCtrls.ctEmpfIBAN) = mAkte.Zahlungsempfaenger.IBAN
                                        End If
                                End Select
                            End If
                    End Select
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Checks the page's required entries in a fixed order and reports only the first one that
    ''' fails, with its message and control number. Cancel follows from ErrObjNr, so each branch
    ''' that fails must set a positive control number.
    ''' </summary>
    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case ePages.assPageAllgDaten
                    If Len(.Result(eAssCtrls.ctBankName1)) = 0 Then
                        Msg = "Sie müssen wenigstens den Namen der Bank angeben"
                        ErrObjNr = eAssCtrls.ctBankName1

                    ElseIf Len(.Result(eAssCtrls.ctKontoinhaberName1)) = 0 Then
                        Msg = "Sie müssen die Adresse des Kontoinhabers vollständig angeben"
                        ErrObjNr = eAssCtrls.ctKontoinhaberName1

                    ElseIf Len(.Result(eAssCtrls.ctKontoinhaberStrasse)) = 0 Then
                        Msg = "Sie müssen die Adresse des Kontoinhabers vollständig angeben"
                        ErrObjNr = eAssCtrls.ctKontoinhaberStrasse

                    ElseIf Len(.Result(eAssCtrls.ctKontoinhaberPLZOrt)) = 0 Then
                        Msg = "Sie müssen die Adresse des Kontoinhabers vollständig angeben"
                        ErrObjNr = eAssCtrls.ctKontoinhaberPLZOrt

                    ElseIf Len(.Result(eAssCtrls.ctKontonummer)) = 0 Then
                        Msg = "Sie müssen die IBAN des Kontoinhabers angeben"
                        ErrObjNr = eAssCtrls.ctKontonummer

                    ElseIf Len(.Result(eAssCtrls.ctBankleitzahl)) = 0 Then
                        Msg = "Sie müssen den BIC des Kontoinhabers angeben"
                        ErrObjNr = eAssCtrls.ctBankleitzahl

                    ' Only an amount of exactly 0 is rejected here.
                    ElseIf .ResultValue(eAssCtrls.ctBetrag) = 0 Then
                        Msg = "Sie müssen einen Betrag angeben"
                        ErrObjNr = eAssCtrls.ctBetrag

                    ElseIf Len(.Result(eAssCtrls.ctVerwendungsZweck)) = 0 Then
                        Msg = "Sie müssen einen Verwendungszweck angeben"
                        ErrObjNr = eAssCtrls.ctVerwendungsZweck

                    ElseIf Len(.Result(eAssCtrls.ctErsteAusfuehrung)) = 0 Then
                        Msg = "Sie müssen ein Datum für die erste Ausführung angeben"
                        ErrObjNr = eAssCtrls.ctErsteAusfuehrung

                    ElseIf Len(.Result(eAssCtrls.ctLetzteAusfuehrung)) = 0 Then
                        Msg = "Sie müssen ein Datum für die letzte Ausführung angeben"
                        ErrObjNr = eAssCtrls.ctLetzteAusfuehrung

                    ElseIf Len(.Result(eAssCtrls.ctAusfuehrungstag)) = 0 Then
                        Msg = "Sie müssen einen Ausführungstag angeben"
                        ErrObjNr = eAssCtrls.ctAusfuehrungstag

                    ElseIf Len(.Result(eAssCtrls.ctTurnus)) = 0 Then
                        Msg = "Sie müssen einen Turnus angeben"
                        ErrObjNr = eAssCtrls.ctTurnus

                    End If

                Case ePages.assPageDruckerauswahl
                    If Len(.Data(eAssCtrls.ctDrucker).Druckername) = 0 Then
                        Msg = "Sie müssen einen Drucker auswählen"
                        ErrObjNr = eAssCtrls.ctDrucker

                    ElseIf .ResultValue(eAssCtrls.ctAnzahlDrucke) < 1 Then
                        Msg = "Sie müssen die Anzahl der Drucke angeben"
                        ErrObjNr = eAssCtrls.ctAnzahlDrucke

                    ElseIf .ResultValue(eAssCtrls.ctEmpfaenger) < 1 Then
                        Msg = "Sie müssen einen Empänger auswählen"
                        ErrObjNr = eAssCtrls.ctEmpfaenger

                    ElseIf Len(.Result(eAssCtrls.ctEmpfIBAN)) = 0 Then
                        Msg = "Sie müssen eine gültige IBAN angeben"
                        ErrObjNr = eAssCtrls.ctEmpfIBAN

                    ElseIf Left$(.Result(eAssCtrls.ctEmpfIBAN), 2) <> "DE" Then
                        Msg = "Der Dauerauftrag funktioniert zur Zeit nur mit deutschen Bankverbindungen"
                        ErrObjNr = eAssCtrls.ctEmpfIBAN
                    End If
            End Select

            Cancel = (ErrObjNr > 0)
        End With

    End Sub

    ''' <summary>
    ''' Copies the entries of the page just left back into the fields. For page 1 it may also fill
    ''' in the BIC and update the address record.
    ''' </summary>
    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case ePages.assPageAllgDaten
                    mBankName1 = .Result(eAssCtrls.ctBankName1)
                    mBankName2 = .Result(eAssCtrls.ctBankName2)
                    mBankStrasse = .Result(eAssCtrls.ctBankStrasse)
                    mBankPLZOrt = .Result(eAssCtrls.ctBankPLZOrt)
                    mKontoinhaberName1 = .Result(eAssCtrls.ctKontoinhaberName1)
                    mKontoinhaberName2 = .Result(eAssCtrls.ctKontoinhaberName2)
                    mKontoinhaberStrasse = .Result(eAssCtrls.ctKontoinhaberStrasse)
                    mKontoinhaberPLZOrt = .Result(eAssCtrls.ctKontoinhaberPLZOrt)
                    mGebDatum = .Result(eAssCtrls.ctGebDatum)
                    mKontoinhaberIBAN = .Result(eAssCtrls.ctKontonummer)
                    mKontoinhaberBIC = .Result(eAssCtrls.ctBankleitzahl)
                    mVerwendungszweck = .Result(eAssCtrls.ctVerwendungsZweck)
                    mBetrag = .ResultValue(eAssCtrls.ctBetrag)
                    mErsteAusfuehrung = .Result(eAssCtrls.ctErsteAusfuehrung)
                    mLetzteAusfuehrung = .Result(eAssCtrls.ctLetzteAusfuehrung)
                    mAusfuehrungstag = .Result(eAssCtrls.ctAusfuehrungstag)
                    mTurnus = .Result(eAssCtrls.ctTurnus)
                    'Adress-Satz updaten
                    If Not mRec Is Nothing AndAlso UCase$(mKontoinhaberName1 & mKontoinhaberStrasse) = UCase$(mRec.Fields(fAdrName1) & mRec.Fields(fAdrStrasse)) Then
                        If Len(mKontoinhaberBIC) = 0 Then
                            If Not IsNumeric(mKontoinhaberIBAN) Then
                                If Not Len(mKontoinhaberIBAN) < 12 Then
                                    mKontoinhaberBIC = BankenVerzeichnis.BIC(Mid(mKontoinhaberIBAN, 5, 8))
                                End If
                            End If
                        End If
                    End If

                    If Not mRec Is Nothing Then
                        With mRec
                            If Len(mKontoinhaberIBAN) > 0 Then
                                ' The stored IBAN is upper-cased, but the entered one is not. When
                                ' they differ, IBAN, BIC and bank name are written and the record
                                ' is updated, even if the name check above did not match.
                                If UCase$(.Fields(fAdrIBAN)) <> mKontoinhaberIBAN Then
                                    .Fields(fAdrIBAN) = mKontoinhaberIBAN
                                    .Fields(fAdrBIC) = mKontoinhaberBIC
                                    .Fields(fAdrBank) = mBankName1
                                    .Update()
                                End If
                            End If
                        End With
                    End If


                Case ePages.assPageDruckerauswahl
                    With .Data(eAssCtrls.ctDrucker)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mAnzahlDrucke = .AnzahlDrucke
                    End With
                    mAbsenderDruck = IntVal(.Data(eAssCtrls.ctAbsender).Result)

                    ' The recipient is read only when its controls were created, that is, with an
                    ' Akte.
                    If Not mAkte Is Nothing Then
                        'Bei Pfändungen
                        mEmpfaenger = IntVal(.Data(eAssCtrls.ctEmpfaenger).Result)
                        mEmpfName = .Result(eAssCtrls.ctEmpfName)
                        mEmpfIBAN = .Result(eAssCtrls.ctEmpfIBAN)
                    End If
                    mMitDienstbezeichnung = .ResultBoolean(eAssCtrls.ctMitDienstbezeichnung)
                    mAbtretungDrucken = .ResultBoolean(eAssCtrls.ctAbtretungDrucken)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Runs after the last page: it saves the settings to the registry, builds CVars and prints. In
    ''' two-order mode, finishing the first order sets mSecondStart, so the next page-1 load uses
    ''' the second order's values. Finishing the second order sets RestartPage to 0.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady

        Call RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Drucker", mDevName)
        Call RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Schacht", CStr(mSchacht))
        Call RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "AnzahlDrucke", CStr(mAnzahlDrucke))
        Call RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Abtretung", mAbtretungDrucken)
        Call RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "MitDienstbezeichnung", mMitDienstbezeichnung)
        ' Stored as an integer so that InitAssi can read it back with IntVal and range-check it.
        Call RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "AbsenderDruck", CInt(mAbsenderDruck))

        ' CreateVars must run before printing, because the printed overlay takes its values from
        ' CVars.
        CreateVars()
        PrintDauerauftrag(Assi)

        If mZweiterDauerauftrag Then
            If mSecondStart Then
                Assi.RestartPage = 0
            Else
                mSecondStart = True
            End If
        End If
    End Sub

End Class
