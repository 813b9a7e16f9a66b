' Prints a delivery list for postal delivery orders (Post-ZU) onto a scanned form image, and
' collects its settings in a one-page wizard. Go checks that the image exists, then either focuses
' an open wizard or starts a new one through InitAssi. InitAssi loads and normalizes the settings
' from the registry. The wizard events then build the page from the private fields, check the
' input, copy it back into the fields, print, and finally write the settings back. PrintEL reads
' only the private fields, never the wizard controls, so those fields are the state that all the
' handlers share.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

Public Class clsEinlieferungsliste
    Inherits WSClass
    ''' <summary>
    ''' The caption does two jobs: Go uses it to find an already open wizard, and it is the last
    ''' part of the registry key, so renaming it orphans the saved settings.
    ''' </summary>
    Private Const FRMCAPTION As String = "Einlieferungsliste Post-ZU"
    ''' <summary>
    ''' Every persisted setting of this dialog is read and written under this key below
    ''' HKEY_CURRENT_USER.
    ''' </summary>
    Private ReadOnly REGKEY As String = WSRtmNet.clsCommon.PROG_ID & "\" & FRMCAPTION

    ''' <summary>
    ''' These values are wizard control indices on page 1. Three of them are special: btnVorschau is
    ''' a command ID, apgEinstellungen is a page number, and ctPrinter is the printer block created
    ''' by CreateWSPrinter(1, ...). That is why apgEinstellungen and ctPrinter can share the value
    ''' 1.
    ''' </summary>
    Private Enum eAssi
        btnVorschau = 100
        apgEinstellungen = 1
        ctPrinter = 1
        ctVorname = 2
        ctNachname = 3
        ctL1 = 4
        ctWert = 5
        ctL2 = 6
        ctZahlweise = 7
        ctKontoDrucken = 8
        ctKonto = 9
        ctFrankierung = 10
        ctKundenNr = 11
        ctAnzahlPostZU = 12
        ctAnzahlBehaelter = 13
        ctEinlieferungsdDatum = 14
        ctUnterschrift = 15
        ctMwSt = 16
    End Enum

    ''' <summary>
    ''' The numeric values are the 1-based option indices of the payment option button, and they are
    ''' stored as such in the registry.
    ''' </summary>
    Private Enum eZahlweise
        ezBar_Elektronisch = 1
        ezBar_ezPostcard = 2
    End Enum

    ''' <summary>
    ''' The numeric values match the order of the four franking options in the option button
    ''' caption. InitAssi uses the first and last member as the valid range.
    ''' </summary>
    Private Enum eFrankierungsArt
        frFRANKIT = 1
        frPostwertzeichen = 2
        frFrankierService = 3
        frKeineFrankierung = 4
    End Enum

    ''' <summary>
    ''' These are used only as the wizard's MinimumSize.
    ''' </summary>
    Private Const DEFAULTHEIGHT As Integer = 525
    Private Const DEFAULTWIDTH As Integer = 660
    ''' <summary>
    ''' This is the background form image, looked up in the Grafiken folder below the application
    ''' path.
    ''' </summary>
    Private Const Dateiname As String = "ELPost.jpg"
    Private mDevName As String
    Private mSchacht As Integer
    Private mDrucker As Druck
    Private mFrankierungsArt As eFrankierungsArt
    Private mZahlungsweise As eZahlweise
    Private mKundennr As String
    Private mAnzahlPostZU As Integer
    Private mAnzahlBehaelter As Integer
    Private mEinlieferungsdatum As String
    Private mMitUnterschrift As Boolean
    Private mMitMwst As Boolean
    Private mTypZustellung As Integer
    Private mPreview As Boolean
    Private mKontoID As Integer
    Private mKontoDrucken As Boolean
    Private ReadOnly mZahlungAbsender As Boolean
    Private mFileName As String
    Private mVorname As String
    Private mNachname As String
    Private mPDFKopie As Boolean
    Private mSplitterDistance As Integer
    Private mAnzahlDrucke As Integer

    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' Fills the descriptive fields inherited from WSClass; nothing else is initialized here.
    ''' </summary>
    Public Sub New()
        FRMRELEASE = "1.00"
        FRMDATE = "05.10.2020"
        FRMERSTELLTVON = "Hans Beispiel"
    End Sub

    ''' <summary>
    ''' Opens at most one wizard per caption: if a wizard form with FRMCAPTION already exists, it is
    ''' only focused. Without the image file nothing opens and a message is shown. OK is returned in
    ''' every case.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim frm As Form = Nothing
        Call MyBase.Go(GoParams)

        mFileName = clsRtm.MakePath(WSStart.App.Path, "Grafiken", Dateiname)
        If clsRtm.Exist(mFileName) Then
            If WSAllgemeinCode.GibForm(frm, "frmWSAssistent", FRMCAPTION) Then
                Call clsRtm.WSSetFocus(frm)
                frm = Nothing
            Else
                Call InitAssi()
            End If
        Else
            Call clsRtm.WSMsgBox("Datei nicht gefunden" & vbCr & "Eine zum Druck der Einlieferungsliste benötigte Datei konnte nicht gefunden werden. Bitte setzen Sie sich mit unserer Hotline in Verbindung.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Critical, Nothing)
        End If
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Loads every setting into the fields and clamps out-of-range values, so that AssLoadPage and
    ''' PrintEL can rely on valid enum values.
    ''' </summary>
    Private Sub InitAssi()
        Dim tmp As Integer
        ' Missing registry values come back as empty strings or, through IntVal, as zero; the
        ' checks below replace those zeros.
        mVorname = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Vorname")
        mNachname = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Nachname")
        mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mFrankierungsArt = CType(clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Frankierung")), eFrankierungsArt)
        mZahlungsweise = CType(clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlungsweise")), eZahlweise)
        mKontoID = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Konto"))
        mKontoDrucken = clsRtm.BoolOption(REGKEY, "KontoDrucken")
        mKundennr = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Kundennr")
        mMitUnterschrift = clsRtm.BoolOption(REGKEY, "MitUnterschrift")
        mMitMwst = clsRtm.BoolOption(REGKEY, "MitMwSt")
        ' The delivery date is not restored from the registry; it always starts from
        ' Allgemein.GVDatum in six-digit form.
        mEinlieferungsdatum = clsCommon.DateTo6(Allgemein.GVDatum)
        mPDFKopie = clsRtm.BoolOption(REGKEY, "PDFKopie")
        mAnzahlDrucke = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        ' Zero or a negative count would mean no copies, so the minimum is one.
        If mAnzahlDrucke <= 0 Then mAnzahlDrucke = 1

        ' A stored type of 0 or less, including a missing value, falls back to type 1. A type
        ' above 6 is kept as it is.
        tmp = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Typ"))
        If tmp > 0 Then
            mTypZustellung = tmp
        Else
            mTypZustellung = 1
        End If
        ' The user's own name is used only when both stored names are empty; a single empty name
        ' is kept.
        If Len(mVorname) + Len(mNachname) = 0 Then
            mVorname = Allgemein.Anwender.Vorname
            mNachname = Allgemein.Anwender.Nachname
        End If

        If Len(mDevName) = 0 Then
            ' GetDefaultPrinter receives mSchacht as well, so the tray may be replaced along with
            ' the device.
            mDevName = clsRtm.GetDefaultPrinter(mSchacht)
        End If
        If mFrankierungsArt < eFrankierungsArt.frFRANKIT Or mFrankierungsArt > eFrankierungsArt.frKeineFrankierung Then
            mFrankierungsArt = eFrankierungsArt.frPostwertzeichen
        End If
        If mZahlungsweise < eZahlweise.ezBar_Elektronisch Or mZahlungsweise > eZahlweise.ezBar_ezPostcard Then
            mZahlungsweise = eZahlweise.ezBar_Elektronisch
        End If
        ' Only accounts 1 and 2 exist, so any other stored value becomes 1.
        If mKontoID < 1 Or mKontoID > 2 Then mKontoID = 1
        ' A single page with the step display hidden, plus one extra command (ID 100) that
        ' triggers the preview in Assi_CommandClick.
        Assi = New frmWSAssistent()
        With Assi
            .ZeigSchritte = False
            .AnzahlSchritte = 1

            .RegistryName = "assEinlieferungsliste Post-ZU"
            .AddCommand(CInt(eAssi.btnVorschau), clsRtm.StandardText(StringIDs.Preview), "Seitenansicht der Einlieferungsliste", False, True, Nothing, Nothing, 0, False)
            .MinimumSize = New Size(DEFAULTWIDTH, DEFAULTHEIGHT)
            Call .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Computes the postage, the franking surcharge, the tax and the discount. It then draws three
    ''' sheets on the form image that differ only in their footer label, and prints or previews them
    ''' depending on mPreview.
    ''' </summary>
    Private Sub PrintEL()
        Dim i As Integer, TX As String = String.Empty
        Dim xNetto As Double
        Dim Puffer As Double, Porto As Double
        Dim xBrutto As Double, xRabatt As Double, xEndBetrag As Double
        Dim img As Image

        ' Type 1 takes its fee from GebuehrenErmittlung, while types 2 to 6 use fixed net prices
        ' that match list entries 1 to 5 in AssLoadPage. For any other type Porto stays 0, so
        ' xNetto stays 0 too.
        Select Case mTypZustellung
            Case 1
                Porto = GebuehrenErmittlung.GebuehrNeu("701", 1, 0, Nothing)
            Case 2
                Porto = 2.32
            Case 3
                Porto = 2.19
            Case 4
                Porto = 3.09
            Case 5
                Porto = 2.63
            Case 6
                Porto = 2.51
        End Select
        If Porto > 0 Then
            xNetto = Porto * mAnzahlPostZU
        End If

        ' A new printer object is created on every call and disposed at the end, so a preview run
        ' and the final print do not share output.
        mDrucker = New Druck(Assi, FRMCAPTION, 1, mPreview, mDevName, mSchacht)
        img = Image.FromFile(mFileName)
        If img IsNot Nothing Then
            ' The surcharge applies only to the franking service and grows in steps of 250 orders.
            ' For example, 300 orders give 12, and 1200 orders give 1200 × 0.006 + 15 = 22.2. A
            ' count of 0 matches no case and leaves Puffer at 0.
            Select Case mFrankierungsArt
                Case eFrankierungsArt.frFrankierService
                    Select Case mAnzahlPostZU
                        Case 1 To 250
                            Puffer = 9
                        Case 251 To 500
                            Puffer = 12
                        Case 501 To 750
                            Puffer = 15
                        Case 751 To 1000
                            Puffer = 18
                        Case Is > 1000
                            Puffer = mAnzahlPostZU * 0.006 + 15
                            Call clsRtm.Runden(clsCommon.Curr_Digits, Puffer, Nothing)
                    End Select
                Case Else
                    Puffer = 0
            End Select

            ' Despite its name, xBrutto holds only the tax amount on net plus surcharge. For
            ' example, with a net of 23.20, no surcharge and a full rate of 19, it is 4.408,
            ' rounded to 4.41 with two currency digits.
            xBrutto = (xNetto + Puffer) * (DBs.DBs.MWSt.Voll / 100)
            Call clsRtm.Runden(clsCommon.Curr_Digits, xBrutto, Nothing)
            ' The 1% discount is computed before the tax may be zeroed in the next step. For
            ' FRANKIT it therefore stays based on the unzeroed tax amount even when VAT is
            ' switched off.
            If mFrankierungsArt = eFrankierungsArt.frFRANKIT Then
                xRabatt = xBrutto * 0.01
                Call clsRtm.Runden(clsCommon.Curr_Digits, xRabatt, Nothing)
            Else
                xRabatt = 0
            End If
            If Not mMitMwst Then xBrutto = 0

            With mDrucker
                ' Three passes draw the same content. Each pass ends with AddPage, so the document
                ' has three filled pages before Print runs once.
                For i = 1 To 3
                    ' The image is stretched over 297 × 210 mm, a landscape A4 sheet, and all
                    ' coordinates below are in millimetres on that sheet.
                    Call .PlayGrafik(img, 0, 0, 297, 210, 300, 0)
                    Call .LinieMM(30, 145, 34.1, 201, True, DashStyle.Solid, 10)
                    Select Case i
                        Case 1 : TX = "Blatt 1 für die Deutsche Post AG"
                        Case 2 : TX = "Blatt 2 für den Kunden"
                        Case 3 : TX = "Blatt 3 Lieferschein"
                    End Select
                    Call .mm(33, 200, TX, 8, 128, Color.Black)

                    If mMitUnterschrift Then
                        Call Gemeinsam.DruckeUnterschrift(mDrucker, 254, 20)
                    End If

                    Dim Top As Double, Left As Double

                    ' This mark is drawn on every sheet regardless of any setting.
                    Left = 37.75
                    Top = 61
                    Call .mm(Left, Top, "X", 10, 0)

                    Left = 40
                    Top = 101
                    Call .mm(Left, Top, mVorname, 8, 0)
                    Call .mm(Left, Top + 50, mNachname, 8, 0)
                    ' Moves to 47.25 for the street and postal-code line below the name.
                    Left += +7.25
                    Call .mm(Left, Top, Allgemein.Anwender.Strasse, 8, 0)
                    Call .mm(Left, Top + 48, Allgemein.Anwender.PLZOrt, 8, 0)

                    ' Each digit goes into its own cell, 5 mm apart. The first digit is at 16.5,
                    ' so a 10-digit number ends at 61.5 and a 17-digit one at 96.5.
                    If Len(mKundennr) > 0 Then
                        Left = 47
                        Top = 15.5
                        For j = 1 To Len(mKundennr)
                            Call .mm(Left, Top + (j - 1) * 5 + 1, Mid(mKundennr, j, 1), 12, 0)
                        Next
                    End If

                    Left = 83
                    Top = 16
                    ' The mobile number is appended only when it exists, separated by " - ".
                    TX = Allgemein.Anwender.Telefon
                    If Len(Allgemein.Anwender.Mobil) > 0 Then
                        TX = TX & " - " & Allgemein.Anwender.Mobil
                    End If
                    Call .mm(Left, Top, TX, 8, 0)

                    Left = 147
                    Top = 39
                    Call .mm(Left, Top, clsRtm.WSStr(xNetto, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                    Top = 98
                    Call .mm(Left, Top, clsRtm.WSStr(xNetto + Puffer, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                    Top = 129
                    Call clsRtm.Runden(clsCommon.Curr_Digits, xBrutto, Nothing)
                    Call .mm(Left, Top, clsRtm.WSStr(xBrutto, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                    Top = 199
                    ' Grand total is net plus surcharge plus tax minus discount. For example, 10
                    ' orders of type 2 with FRANKIT give 23.20 + 0 + 4.41 − 0.04 = 27.57.
                    xEndBetrag = xNetto + Puffer + xBrutto - xRabatt
                    Call clsRtm.Runden(clsCommon.Curr_Digits, xEndBetrag, Nothing)
                    Call .mm(Left, 69, clsRtm.WSStr(Puffer, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                    Call .mm(Left, 159, clsRtm.WSStr(xRabatt, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                    Call .mm(Left, Top, clsRtm.WSStr(xEndBetrag, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))

                    ' Column 158 gets the net or 0,00 and column 169.5 gets the matching second
                    ' amount. The franking checkbox X is drawn only for the three real franking
                    ' types, at the Left chosen per type.
                    Select Case mFrankierungsArt
                        Case eFrankierungsArt.frKeineFrankierung
                            Call .mm(158, 199, "0,00", 8, CType(129, Druck.eWSDruckKonstantenVB6))
                            Call .mm(169.5, 199, clsRtm.WSStr(xEndBetrag, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                        Case Else
                            Select Case mFrankierungsArt
                                Case eFrankierungsArt.frFRANKIT
                                    Left = 187.25
                                    Call .mm(158, 199, clsRtm.WSStr(xNetto, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                                    Call .mm(169.5, 199, clsRtm.WSStr(xBrutto - xRabatt, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                                Case eFrankierungsArt.frPostwertzeichen
                                    Left = 197
                                    Call .mm(158, 199, clsRtm.WSStr(xNetto, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                                    Call .mm(169.5, 199, clsRtm.WSStr(xBrutto, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                                Case eFrankierungsArt.frFrankierService
                                    Left = 201.75
                                    Call .mm(158, 199, "0,00", 8, CType(129, Druck.eWSDruckKonstantenVB6))
                                    Call .mm(169.5, 199, clsRtm.WSStr(xEndBetrag, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                            End Select

                            Top = 16.75
                            Call .mm(Left, Top, "X", 10, 0)
                    End Select

                    ' Each delivery type has its own column, 5 mm apart: type 1 prints at 104 and
                    ' type 6 at 129.
                    Left = 99 + 5 * mTypZustellung
                    Top = 115
                    Call .mm(Left, Top, CStr(mAnzahlPostZU), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    Top = 154
                    Call .mm(Left, Top, clsRtm.WSStr(Porto, clsCommon.Curr_Digits, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    Top = 199
                    Call .mm(Left, Top, clsRtm.WSStr(xNetto, clsCommon.Curr_Digits, True, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    ' Count and net are repeated in a totals column at 134.5, independent of the
                    ' type.
                    Left = 134.5
                    Top = 115
                    Call .mm(Left, Top, CStr(mAnzahlPostZU), 8, CType(129, Druck.eWSDruckKonstantenVB6))
                    Top = 199
                    Call .mm(Left, Top, clsRtm.WSStr(xNetto, clsCommon.Curr_Digits, True, False), 8, CType(129, Druck.eWSDruckKonstantenVB6))

                    ' Selects the checkbox position for the payment mode; both modes share the row
                    ' at 70.75.
                    Select Case mZahlungsweise
                        Case eZahlweise.ezBar_Elektronisch
                            Left = 187.25
                        Case eZahlweise.ezBar_ezPostcard
                            Left = 192.25
                    End Select
                    Top = 70.75
                    Call .mm(Left, Top, "X", 10, 0)

                    ' IBAN and BIC are drawn one character every 2.5 mm for the account selected
                    ' by mKontoID, which is 1 or 2 after InitAssi or AssSaveResults.
                    If mKontoDrucken Then
                        'Bankverbindung
                        Left = 186
                        Top = 115.5
                        TX = Allgemein.Anwender.IBAN(mKontoID)
                        For j = 1 To Len(TX)
                            Call .mm(Left, Top + (j - 1) * 2.5, Mid(TX, j, 1), 8, 0)

                        Next
                        Left = 194.5
                        Top = 115.5
                        TX = Allgemein.Anwender.BIC(mKontoID)
                        For j = 1 To Len(TX)
                            Call .mm(Left, Top + (j - 1) * 2.5, Mid(TX, j, 1), 8, 0)
                        Next
                        Top = 144
                        Call .mm(Left, Top, Allgemein.Anwender.Bank(mKontoID), 8, 0)
                    End If

                    Left = 283
                    Top = 100
                    Call .mm(Left, Top, mEinlieferungsdatum, 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    ' The container count is printed only when it is greater than zero; a blank or
                    ' zero input leaves the field empty.
                    If mAnzahlBehaelter > 0 Then
                        Top = 110.5
                        Call .mm(Left, Top, CStr(mAnzahlBehaelter), 12, 256)
                    End If

                    Call .AddPage()
                Next
                ' Printing happens once, after all three pages exist, and mPreview decides between
                ' preview and printer.
                Call .Print(mPreview, -1)
            End With
            mDrucker?.Dispose()
            mDrucker = Nothing
            ' The open preview still draws the image, so it is released here only after printing.
            If Not mPreview Then img.Dispose()
        End If

    End Sub

    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize

    End Sub

    ''' <summary>
    ''' Checks page 1 in order and stops at the first failure, setting Msg, Cancel and the index of
    ''' the control to focus. The customer number, if given, must have 10 or 17 characters. Any
    ''' payment mode other than cash/electronic needs a number. The order count must be at least 1,
    ''' and the date must not be empty.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case 1
                    If Len(.Data(eAssi.ctKundenNr).Result) > 0 Then

                        If Len(.Data(eAssi.ctKundenNr).Result) <> 10 And Len(.Data(eAssi.ctKundenNr).Result) <> 17 Then
                            Msg = "Die Kundennummer muss 10 stellig sein, die Postcardnummer muss 17-stellig sein."
                            Cancel = True
                            ErrObjNr = CInt(eAssi.ctKundenNr)
                            Exit Sub
                        End If
                    End If

                    If clsRtm.IntVal(.Data(eAssi.ctZahlweise).Result) <> CInt(eZahlweise.ezBar_Elektronisch) Then
                        If Len(.Data(eAssi.ctKundenNr).Result) = 0 Then
                            Msg = "Sie müssen Ihre Postcard-Nummer angeben"
                            Cancel = True
                            ErrObjNr = CInt(eAssi.ctKundenNr)
                            Exit Sub
                        End If
                    End If

                    If clsRtm.IntVal(.Data(eAssi.ctAnzahlPostZU).Result) < 1 Then
                        Msg = "Sie müssen die Anzahl der Post-ZU's angeben"
                        Cancel = True
                        ErrObjNr = CInt(eAssi.ctAnzahlPostZU)
                        Exit Sub
                    End If

                    If Len(.Data(eAssi.ctEinlieferungsdDatum).Result) = 0 Then
                        Msg = "Sie müssen ein Einlieferungsdatum angeben"
                        Cancel = True
                        ErrObjNr = CInt(eAssi.ctEinlieferungsdDatum)
                        Exit Sub
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Builds page 1 from the current field values. Running AssLoadPage again therefore shows
    ''' whatever InitAssi or the last AssSaveResults left in the fields.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim hstr() As String, g As Double


        With Assi
            Select Case Page
                Case 1
                    Titel = "Drucken einer Einlieferungsliste"
                    Hilfe = "Wenn Sie die Produktmarke ""Postzustellungsauftrag"" der DPAG im Internet kaufen, benötigen Sie keine Einlieferungsliste, sondern werfen die Aufträge einfach in den Briefkasten."

                    ' Elemente is set to the last enum member, ctMwSt (16), before any Data(...)
                    ' index is configured.
                    .Elemente = eAssi.ctMwSt
                    ' The printer block becomes control 1 (ctPrinter), and AssSaveResults reads
                    ' device, tray, copy count, PDF copy flag and splitter position back from it.
                    .CreateWSPrinter(1,
                        mDevName, mSchacht,
                        mAnzahlDrucke,
                        False, False, True,
                        mPDFKopie, Nothing, Nothing,
                        mSplitterDistance)

                    With .Data(eAssi.ctVorname)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .MaxLength = 30
                        .UseWidth = True
                        .Caption = "V&orname"
                        .Result = mVorname
                    End With
                    With .Data(eAssi.ctNachname)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .MaxLength = 30
                        .LeftDistance = clsCommon.ABSTAND
                        .UseWidth = True
                        .Caption = "&Nachname"
                        .Result = mNachname
                    End With
                    Call .CreateData(eAssi.ctL1, assControlType.eLabel, Nothing, 0, Nothing, Nothing, Nothing)

                    Dim MwSt As Double
                    With .Data(eAssi.ctWert)
                        .Caption = "Zustellentgelt"

                        .TypeOfControl = assControlType.eListBox
                        ' The six entries match, in order, the six Porto cases in PrintEL; list
                        ' entry k corresponds to delivery type k + 1.
                        ReDim hstr(5)
                        ' MwSt is a factor such as 1.19 for a full rate of 19. The first entry
                        ' derives its net fee by dividing the gross fee by this factor and
                        ' rounding. For example, 23.80 / 1.19 gives a net of 20.00.
                        MwSt = (100 + DBs.DBs.MWSt.Voll) * 0.01
                        g = GebuehrenErmittlung.GebuehrNeu("701", 1, 1, Nothing) * (1 / MwSt)
                        g = clsRtm.Runden(clsCommon.Curr_Digits, g, Nothing)
                        hstr(0) = "Post-ZU: " & FormatCurrency(g * MwSt) & " (netto " & FormatCurrency(g) & ")"
                        hstr(1) = "PZA 10.000-71.999: " & FormatCurrency((2.32 * MwSt)) & " (netto " & FormatCurrency(2.32) & ")"
                        hstr(2) = "PZA ab 72.000: " & FormatCurrency((2.19 * MwSt)) & " (netto " & FormatCurrency(2.19) & ")"
                        hstr(3) = "ePZA 5.000-9.999: " & FormatCurrency((3.09 * MwSt)) & " (netto " & FormatCurrency(3.09) & ")"
                        hstr(4) = "ePZA 10.000-71.999: " & FormatCurrency((2.63 * MwSt)) & " (netto " & FormatCurrency(2.63) & ")"
                        hstr(5) = "ePZA ab 72.000: " & FormatCurrency((2.51 * MwSt)) & " (netto " & FormatCurrency(2.51) & ")"
                        .Data = hstr
                        .Result = CStr(mTypZustellung)
                    End With

                    Call .CreateData(eAssi.ctL2, assControlType.eLabel, Nothing, 0, Nothing, Nothing, Nothing)

                    With .Data(eAssi.ctZahlweise)
                        .TypeOfControl = assControlType.eOptionButton
                        .Caption = "Zahlungsweise~&Bar oder Electronic Cash|&Postcard (SEPA-Lastschrift)"
                        .Columns = 2
                        .Result = CStr(mZahlungsweise)
                    End With
                    ' The checkbox result is "1" or "0", and AssSaveResults turns any non-zero
                    ' value into True.
                    Call .CreateData(eAssi.ctKontoDrucken, assControlType.eChkBox, If(mKontoDrucken, "1", "0"), 0, "&Kontoangaben drucken", Nothing, Nothing)
                    With .Data(eAssi.ctKonto)
                        ' The account choice is offered only when a second IBAN exists. Otherwise
                        ' the control keeps no option-button type, and AssSaveResults then uses
                        ' account 1.
                        If Len(Allgemein.Anwender.IBAN(2)) > 0 Then
                            .TypeOfControl = assControlType.eOptionButton
                            .Columns = 2
                            .Caption = "Welches Konto soll verwendet werden?~&1 = " & Allgemein.Anwender.IBAN(1) & "|&2 = " & Allgemein.Anwender.IBAN(2)
                            .Result = CStr(mKontoID)
                        End If
                    End With
                    With .Data(eAssi.ctFrankierung)
                        .TypeOfControl = assControlType.eOptionButton
                        .Caption = "Frankierung~&FRANKIT|B&riefmarke|Fran&kierservice|Keine Frank&ierung"
                        .TooltipText = "Keine Frankierung = der Schalterbeamte frankiert die Post-ZU."
                        .Columns = 4
                        .Result = CStr(mFrankierungsArt)
                    End With

                    ' Digits only, at most 17, matching the 10- or 17-digit rule in AssValidate.
                    With .Data(eAssi.ctKundenNr)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN

                        .Caption = "Kunden-/Post&card-Nr."
                        .MaxLength = 17
                        .ShowUpDown = False
                        .Result = mKundennr
                    End With

                    With .Data(eAssi.ctAnzahlPostZU)
                        .FirstControl = True
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = 6
                        .Caption = "Anzahl Z&U's"
                        ' A count of 0, the state before the first save, shows an empty field
                        ' instead of "0".
                        .Result = If(mAnzahlPostZU > 0, CStr(mAnzahlPostZU), Nothing)
                    End With

                    With .Data(eAssi.ctAnzahlBehaelter)
                        .SameLine = True
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = 3
                        .Caption = "Anzahl &Behälter"
                        .Result = If(mAnzahlBehaelter > 0, CStr(mAnzahlBehaelter), Nothing)
                    End With

                    ' The field starts with the six-digit date from InitAssi. AssSaveResults
                    ' stores it back through DateTo8.
                    With .CreateData(eAssi.ctEinlieferungsdDatum, assControlType.eEditField, mEinlieferungsdatum, eEditfieldTypen.typDATUM,
                        "&Einlieferungsdatum", Nothing, Nothing)
                        .MaxLength = 8
                    End With

                    With .Data(eAssi.ctUnterschrift)
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "Untersc&hrift drucken"

                        .Result = If(mMitUnterschrift, "1", "0")
                    End With

                    With .Data(eAssi.ctMwSt)
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "inklusive &Mehrwwertsteuer"
                        .Result = If(mMitMwst, "1", "0")
                        .TooltipText = "Soll die Mehrwertsteuer eingerechnet werden?"
                    End With

            End Select
        End With
    End Sub

    Private Sub Assi_AssReady() Handles Assi.AssReady
        Call PrintEL()
    End Sub

    ''' <summary>
    ''' Copies every page-1 control back into the fields that PrintEL and AssTerminate use. The enum
    ''' casts here are not range-checked again; InitAssi clamps only the values read from the
    ''' registry.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case 1
                    With .Data(eAssi.ctPrinter)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mPDFKopie = .Dokumentation
                        mSplitterDistance = .SplitterDistance
                        mAnzahlDrucke = .AnzahlDrucke
                    End With
                    mVorname = .Data(eAssi.ctVorname).Result
                    mNachname = .Data(eAssi.ctNachname).Result
                    mTypZustellung = clsRtm.IntVal(.Data(eAssi.ctWert).Result)

                    mZahlungsweise = CType(clsRtm.IntVal(.Data(eAssi.ctZahlweise).Result), eZahlweise)
                    mKontoDrucken = clsRtm.IntVal(.Data(eAssi.ctKontoDrucken).Result) <> 0
                    If .Data(eAssi.ctKonto).TypeOfControl = assControlType.eOptionButton Then
                        mKontoID = clsRtm.IntVal(.Data(eAssi.ctKonto).Result)
                    Else
                        mKontoID = 1
                    End If
                    mFrankierungsArt = CType(clsRtm.IntVal(.Data(eAssi.ctFrankierung).Result), eFrankierungsArt)
                    mKundennr = .Data(eAssi.ctKundenNr).Result
                    ' IntVal turns an empty container field into 0, which PrintEL then leaves
                    ' unprinted.
                    mAnzahlPostZU = clsRtm.IntVal(.Data(eAssi.ctAnzahlPostZU).Result)
                    mAnzahlBehaelter = clsRtm.IntVal(.Data(eAssi.ctAnzahlBehaelter).Result)
                    mEinlieferungsdatum = clsCommon.DateTo8(.Data(eAssi.ctEinlieferungsdDatum).Result)
                    mMitUnterschrift = clsRtm.IntVal(.Data(eAssi.ctUnterschrift).Result) <> 0
                    mMitMwst = clsRtm.IntVal(.Data(eAssi.ctMwSt).Result) <> 0
            End Select
        End With
    End Sub

    ''' <summary>
    ''' The preview runs PrintEL only if validation passes. mPreview is set just for this call and
    ''' reset afterwards, so the finishing print from AssReady goes to the printer.
    ''' </summary>
    Private Sub Assi_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Assi.CommandClick
        Dim ltmp As Boolean, Mess As String = String.Empty, ErrObj As Integer
        If e.ID = CInt(eAssi.btnVorschau) Then
            Call Assi_AssValidate(eAssi.apgEinstellungen, ltmp, Mess, ErrObj)
            If Not ltmp Then
                mPreview = True
                Call PrintEL()
                mPreview = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Persists the settings for the next session. Order count, container count and delivery date
    ''' are not saved, so the next session starts with those fields empty and the date from
    ''' Allgemein.GVDatum.
    ''' </summary>
    Private Sub Assi_AssTerminate() Handles Assi.AssTerminate
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Vorname", mVorname)
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Nachname", mNachname)
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Frankierung", CStr(mFrankierungsArt))
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlungsweise", CStr(mZahlungsweise))
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Konto", CStr(mKontoID))
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Kundennr", mKundennr)
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Typ", CStr(mTypZustellung))
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)

        ' The flags go through BoolOption under the same key, matching how InitAssi reads them.
        clsRtm.BoolOption(REGKEY, "PDFKopie") = mPDFKopie
        clsRtm.BoolOption(REGKEY, "KontoDrucken") = mKontoDrucken

        clsRtm.BoolOption(REGKEY, "MitUnterschrift") = mMitUnterschrift
        clsRtm.BoolOption(REGKEY, "MitMwSt") = mMitMwst
    End Sub
End Class
