' Holds one postal address (names, street split into street name and house number, postcode and
' city, contact data and bank details) and turns it into text or printed output. A country code in
' front of the postcode, such as "CH-8000", is resolved by ExtractLandName into an upper-case
' country name. Land, Drucken, DruckenKompakt and ToString use that name, and Analyse uses it
' through Land and OhneLand. Analyse fills the cached line array once, and AdressBlock, Zeilen and
' DruckZeile then read from it. Drucken prints in a fixed order (corner marks, then the header
' from DruckeKopf, an optional side note, then the address block), shrinking the font until the
' block fits.
Imports System.Runtime.InteropServices
<ComVisible(False)>
Public Class Adresse : Inherits WSDispose : Implements ICloneable, Kommunikation.IKommunikation
    ''' <summary>
    ''' Height and width in mm of the address window. DruckeEcken draws its marks at these distances
    ''' from the start point, and PruefeSchriftGroesse uses MAXSPALTE as the default width limit.
    ''' </summary>
    Private Const MAXZEILE = 40.0#
    Private Const MAXSPALTE = 85.0#
    ''' <summary>
    ''' Smallest font size used by the shrinking loops in Drucken and PruefeSchriftGroesse.
    ''' DruckeEcken also passes it as an argument to LinieMM.
    ''' </summary>
    Private Const MINGROESSE = 10
    ''' <summary>
    ''' Font size for the header lines (sender line and Vorausverfügungen) printed by DruckeKopf.
    ''' </summary>
    Private Const KOPFGROESSE = 7

    Private mBankverbindung As Bankverbindung
    Private mName1 As String = String.Empty
    Private mName2 As String = String.Empty
    Private mVorname As String = String.Empty
    Private mNachname As String = String.Empty
    Private mPLZ As String = String.Empty
    Private mOrt As String = String.Empty
    Private mStrasse As String = String.Empty
    ''' <summary>
    ''' mStrasse keeps the full street text exactly as it was set. These four fields hold the parts
    ''' split from it by the Strasse setter, or values set one by one, and the Strasse getter builds
    ''' its result from these parts only.
    ''' </summary>
    Private mStrName As String
    Private mHausNummer As String
    Private mHausNrBis As String
    Private mHsNrZusatz As String
    Private mAnrede As String = String.Empty
    Private mAz As String = String.Empty  ' Aktenzeichen des Verfahrensbevollmächtigten
    Private mAdrAnrede As String = String.Empty
    Private mLand As String = String.Empty
    Private mParent As Object = Nothing
#Region "Neue Eigenschaften seit Version 3.1.2006.0"
    Private mTitel As String = String.Empty
    Private mZusatz As String = String.Empty
    Private mZusatz2 As String = String.Empty
    Private mTelefon As String = String.Empty
    Private mEmail As String = String.Empty
    Private mFax As String = String.Empty
    Private mMobil As String = String.Empty
    Private mOSCI As String = String.Empty
    Private mTelefon_Geschaeftlich As String = String.Empty


    ''' <summary>
    ''' Set once Analyse has run. None of the setters clears it, so mDruckZeilen and mAnzahlZeilen
    ''' reflect the field values at the first call of AdressBlock or Zeilen.
    ''' </summary>
    Private mAnalysiert As Boolean
    Private mAnzahlZeilen As Integer
    ''' <summary>
    ''' Filled by Analyse with one entry per printed line. When Analyse finds no Vorname, it stays a
    ''' 9-slot array of Nothing.
    ''' </summary>
    Private mDruckZeilen() As String = Nothing
    ''' <summary>
    ''' Created only on the first non-empty write through the Property setter. Until then every read
    ''' returns Nothing.
    ''' </summary>
    Private mProperties As Dictionary(Of String, String) = Nothing

#End Region
    Public Sub New()
    End Sub

    ''' <summary>
    ''' 3.1.2006.0
    ''' </summary>
    ''' <param name="Name1"></param>
    ''' <param name="Name2"></param>
    ''' <param name="Strasse"></param>
    ''' <param name="PLZOrt"></param>
    ''' <remarks></remarks>
    Public Sub New(Name1 As String, Name2 As String, Strasse As String, PLZOrt As String)
        ' The whole constructor is skipped when Name1 is empty, leaving every field at its
        ' default.
        If Len(Name1) > 0 Then
            mName1 = Name1
            mName2 = Name2
            mStrasse = Strasse
            If Len(PLZOrt) > 0 Then
                Dim p As Integer
                ' The split happens at the first space. "12345 Stadt" gives PLZ "12345" and Ort
                ' "Stadt". Text without a space sets neither field.
                p = InStr(PLZOrt, " ")
                If p > 0 Then
                    mPLZ = Left(PLZOrt, p - 1)
                    mOrt = Mid(PLZOrt, p + 1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts from Vorname and appends Nachname only when it is non-empty. With Vorname "A" and
    ''' Nachname "B" the result is "A, B", or "A B" with OhneKomma. With an empty Vorname the result
    ''' starts with the separator, as in ", B".
    ''' </summary>
    Public ReadOnly Property NameKomplett(Optional ByVal OhneKomma As Boolean = False) As String
        Get
            Dim NK As String
            NK = mVorname
            If Len(mNachname) > 0 Then
                If OhneKomma = True Then
                    NK = NK & " " & mNachname
                Else
                    NK = NK & ", " & mNachname
                End If
            End If
            Return (NK)
        End Get
    End Property
    Public ReadOnly Property AdressBlock As String
        Get
            ' Analyse runs lazily on the first read and is not repeated afterwards.
            If mAnalysiert = False Then Analyse()
            If clsRtm.IsBound(mDruckZeilen) Then
                ' When Analyse found no Vorname, slot 0 is Nothing, so the property returns
                ' Nothing rather than an empty string.
                If mDruckZeilen(0) IsNot Nothing Then Return Join(mDruckZeilen, vbCrLf)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Bank, BIC and IBAN go through the Bankverbindung getter, so even reading one of them on a
    ''' new Adresse creates a Bankverbindung instance.
    ''' </summary>
    Public Property Bank As String
        Get
            Return Bankverbindung.Bank
        End Get
        Set(value As String)
            Bankverbindung.Bank = value
        End Set
    End Property
    Public Property BIC As String
        Get
            Return Bankverbindung.BIC
        End Get
        Set(value As String)
            Bankverbindung.BIC = value
        End Set
    End Property
    Public Property IBAN As String
        Get
            Return Bankverbindung.IBAN
        End Get
        Set
            Bankverbindung.IBAN = Value
        End Set
    End Property

    Public Property Bankverbindung As Bankverbindung
        Get
            ' Lazy creation also applies after the property has been set to Nothing: the next read
            ' creates a fresh, empty instance.
            If mBankverbindung Is Nothing Then
                mBankverbindung = New Bankverbindung
            End If
            Return mBankverbindung
        End Get
        Set(value As Bankverbindung)
            mBankverbindung = value
        End Set
    End Property

    Public Property [Property](ByVal Key As String) As String
        Get
            ' Returns Nothing when no dictionary exists yet or the key is missing.
            [Property] = Nothing
            If mProperties IsNot Nothing Then
                If mProperties.ContainsKey(Key) Then [Property] = mProperties(Key)
            End If
        End Get
        Set
            ' Nothing and empty strings are ignored and never stored.
            If Value IsNot Nothing Then
                If Len(Value) > 0 Then
                    If mProperties Is Nothing Then mProperties = New Dictionary(Of String, String)
                    ' Only the first write for a key is stored. A later Set with the same key
                    ' leaves the old value unchanged.
                    If mProperties.ContainsKey(Key) = False Then mProperties.Add(Key, Value)
                End If
            End If
        End Set
    End Property


    Public Property Zusatz2() As String
        Get
            Return mZusatz2
        End Get
        Set(AdressZusatz2 As String)
            mZusatz2 = AdressZusatz2
        End Set
    End Property
    Public Property Zusatz() As String
        Get
            Return mZusatz
        End Get
        Set(ZusatzAdresse As String)
            mZusatz = ZusatzAdresse
        End Set
    End Property
    Public Property Titel() As String
        Get
            Return mTitel
        End Get
        Set(value As String)
            mTitel = value
        End Set
    End Property
    Public Property Parent As Object
        Get
            Return mParent
        End Get
        Set(Parent_Value As Object)
            mParent = Parent_Value
        End Set
    End Property
    ''' <summary>
    ''' Takes the country-free "PLZ Ort" text from OhneLand and, when it starts with a digit,
    ''' removes everything up to the first space. "12345 Stadt" gives "Stadt".
    ''' </summary>
    Public Function OrtsName() As String
        Dim S As String
        S = OhneLand()
        If Len(S) > 0 Then
            If IsNumeric(Left(S, 1)) = True Then
                Dim I As Integer = InStr(S, " ")
                If I > 0 Then S = LTrim(Mid(S, I + 1))
            End If
        End If
        Return (S)
    End Function
    Public Property Land() As String
        Get
            Dim Staat As String
            Staat = String.Empty
            ' An explicit Land value wins. Otherwise the name is derived from a country prefix in
            ' the postcode.
            If Len(mLand) > 0 Then
                Staat = mLand
            Else
                If Len(mPLZ) > 0 Then
                    Dim S As String = Nothing
                    ' Only the country name is kept here; the cleaned postcode written into S is
                    ' discarded. For mPLZ "CH-8000" the result is "SCHWEIZ", and for a plain
                    ' numeric postcode it stays empty.
                    ExtractLandName(Staat, S)
                End If
            End If
            Return (Staat)
        End Get
        Set(ByVal AdressLand As String)
            mLand = AdressLand
        End Set
    End Property
    Public Function bt() As String
        Return (Adr1Zeile())
    End Function
    Public Property AdrAnrede() As String
        Get
            Return mAdrAnrede
        End Get
        Set(ByVal AnredeText As String)
            mAdrAnrede = AnredeText
        End Set
    End Property
    Public Function Adr1Zeile() As String
        'Name1, Name 2m Strasse, PLZ und Ort ohne Land
        Adr1Zeile = String.Empty

        ' When every name, street and place field is empty the result stays String.Empty.
        ' Otherwise the parts are joined with ", ".
        If Len(mVorname) + Len(mNachname) + Len(mStrasse) + Len(mPLZ) + Len(mOrt) + Len(mName1) + Len(mName2) > 0 Then

            Adr1Zeile = mVorname
            ' Vorname takes priority. Name1 is used only when Vorname is empty, and Name2 only
            ' when Nachname is empty.
            If Len(Adr1Zeile) = 0 Then Adr1Zeile = mName1
            ' Persoenlicher Vorname
            If Len(mNachname) > 0 Then
                Adr1Zeile = Adr1Zeile & " " & mNachname
            ElseIf Len(mName2) > 0 Then
                Adr1Zeile = Adr1Zeile & ", " & mName2
            End If
            If Len(mStrasse) > 0 Then Adr1Zeile = Adr1Zeile & ", " & mStrasse
            ' With Vorname "A", Nachname "B", Strasse "Weg 1", PLZ "12345" and Ort "Stadt" the
            ' result is "A B, Weg 1, 12345 Stadt". Without a postcode, the PLZOrt getter adds a
            ' space before Ort.
            If Len(mPLZ) > 0 Then
                Adr1Zeile = Adr1Zeile & ", " & mPLZ & " " & mOrt
            Else
                Adr1Zeile = Adr1Zeile & ", " & PLZOrt
            End If
        End If
    End Function
    Public Property Name1() As String
        Get
            ' The fallback is written into mName1 itself, so after one read VollName, Adr1Zeile
            ' and the printed lines also see Vorname as Name1.
            If Len(mName1) = 0 AndAlso Len(mVorname) > 0 Then mName1 = mVorname
            Return mName1
        End Get
        Set(ByVal Name_Value As String)
            mName1 = Name_Value
        End Set
    End Property
    Public Property Name2() As String
        Get
            ' As with Name1, the fallback from Nachname is stored in the field on the first read.
            If Len(mName2) = 0 AndAlso Len(mNachname) > 0 Then mName2 = mNachname
            Return mName2
        End Get
        Set(ByVal Name_Value As String)
            mName2 = Name_Value
        End Set
    End Property
    Public Property Vorname() As String
        Get
            Return mVorname
        End Get
        Set(ByVal Name_Value As String)
            mVorname = Name_Value
        End Set
    End Property
    Public Property Nachname() As String
        Get
            Return mNachname
        End Get
        Set(ByVal Name_Value As String)
            mNachname = Name_Value
        End Set
    End Property
    Public Property Strasse() As String
        Get
            Dim S As String
            ' A range end takes priority over a suffix. StrName "Weg", HausNummer "12" and
            ' HausNrBis "14" give "Weg 12-14". With suffix "a" and no range end they give "Weg
            ' 12a".
            If Len(mHausNrBis) > 0 Then S = "-" & mHausNrBis Else S = mHsNrZusatz
            S = RTrim(S)
            Return RTrim(mStrName & " " & mHausNummer & S)
        End Get
        Set(ByVal Strasse_Value As String)
            mStrasse = Strasse_Value
            mStrName = mStrasse
            ' MachStrasseHsNr cuts the house number off mStrName through its ByRef argument.
            ' "Hauptstrasse 12a" leaves mStrName "Hauptstrasse" and returns "12a".
            mHausNummer = MachStrasseHsNr(mStrName)
            ' MachHausnrZusatz then splits "12a" into mHausNummer "12" and mHsNrZusatz "a", again
            ' through ByRef. mHausNrBis is not touched by this setter.
            mHsNrZusatz = MachHausnrZusatz(mHausNummer)
        End Set
    End Property
    Public Property StrName() As String
        Get
            Return mStrName
        End Get
        Set
            mStrName = Value
        End Set
    End Property
    Public Property HausNummer() As String
        Get
            Return mHausNummer
        End Get
        Set
            mHausNummer = Value
            ' MachHausnrZusatz also rewrites mHausNummer through its ByRef argument, so "12-14"
            ' leaves "12" in the field and returns "-14".
            mHsNrZusatz = Trim(MachHausnrZusatz(mHausNummer))
            If Len(mHsNrZusatz) > 0 Then
                ' A suffix starting with "-" is a range end: "12-14" ends with mHausNrBis "14" and
                ' no suffix. Any other suffix clears the range end. With no suffix at all,
                ' mHausNrBis keeps its earlier value.
                If mHsNrZusatz.StartsWith("-") Then
                    mHausNrBis = Trim(mHsNrZusatz.Substring(1))
                    mHsNrZusatz = Nothing
                Else
                    mHausNrBis = Nothing
                End If
            End If
        End Set
    End Property
    Public Property HausNrBis() As String
        Get
            Return mHausNrBis
        End Get
        Set(ByVal Von_Value As String)
            mHausNrBis = Von_Value
        End Set
    End Property
    Public Property HausNrZusatz() As String
        Get
            Return mHsNrZusatz
        End Get
        Set(ByVal Name_Value As String)
            mHsNrZusatz = Name_Value
        End Set
    End Property
    Public Property PLZ() As String
        Get
            Return mPLZ
        End Get
        Set
            mPLZ = Value
        End Set
    End Property
    Public Property Ort() As String
        Get
            Return mOrt
        End Get
        Set
            mOrt = Value
        End Set
    End Property
    Public Property PLZOrt() As String
        Get
            ' Always contains the separating space, so with both parts empty the result is a
            ' single space.
            Return mPLZ & " " & mOrt
        End Get
        Set(ByVal Name_Value As String)
            If Len(Name_Value) > 0 Then
                Dim I As Integer = Name_Value.IndexOf(" ")
                ' IndexOf must be greater than 0, so text without a space or starting with a space
                ' leaves PLZ and Ort unchanged.
                If I > 0 Then
                    mPLZ = Name_Value.Substring(0, I)
                    mOrt = Name_Value.Substring(Name_Value.IndexOf(" ") + 1)
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property GemeineSchluessel() As String
        Get
            Dim Schluessel As String = Nothing
            ' The full PLZOrt and Strasse texts as built by their getters are passed, not the raw
            ' fields.
            clsPlzOrt.PLZOrt(PLZOrt, Strasse, Nothing, Nothing, Schluessel, False)
            Return Schluessel
        End Get
    End Property

    Private Function CreateBLZ(ByVal IBAN As String) As String
        Dim Ergebnis As String

        Ergebnis = String.Empty
        If Len(IBAN) > 0 Then
            ' Only a 22-character IBAN starting with "DE" (any case) is split. The bank code is
            ' the 8 characters from position 5, so for "DEkk" followed by 18 digits it is digits 1
            ' to 8 of that block. Any other input gives String.Empty.
            If Len(IBAN) = 22 Then
                If IBAN.StartsWith("DE", True, Globalization.CultureInfo.CurrentCulture) Then
                    Ergebnis = Mid(IBAN, 5, 8)
                End If
            End If
        End If
        Return Ergebnis
    End Function
    Private Function CreateKontoNr(ByVal IBAN As String) As String
        Dim Ergebnis As String

        Ergebnis = String.Empty
        If Len(IBAN) > 0 Then
            If Len(IBAN) = 22 Then
                If IBAN.StartsWith("DE", True, System.Globalization.CultureInfo.CurrentCulture) Then
                    ' The account number is taken from the last 10 characters of the same
                    ' 22-character German IBAN.
                    Ergebnis = clsRtm.IntVal(Right(IBAN, 10))
                End If
            End If
        End If
        Return Ergebnis
    End Function
    Public Property Anrede() As String
        Get
            Return mAnrede
        End Get
        Set(ByVal Name_Value As String)
            mAnrede = Name_Value
        End Set
    End Property
    Public Property Az() As String 'Aktenzeichen des Verfahrensbevollmächtigten
        Get
            Return mAz
        End Get
        Set(ByVal Name_Value As String)
            mAz = Name_Value
        End Set
    End Property
    Public Property Telefon() As String Implements Kommunikation.IKommunikation.Telefon
        Get
            Return mTelefon
        End Get
        Set(ByVal Name_Value As String)
            mTelefon = Name_Value
        End Set
    End Property
    Public Property Email() As String Implements Kommunikation.IKommunikation.Email
        Get
            Return mEmail
        End Get
        Set(ByVal Name_Value As String)
            mEmail = Name_Value
        End Set
    End Property
    Public Property Fax() As String Implements Kommunikation.IKommunikation.Fax
        Get
            Return mFax
        End Get
        Set(ByVal Name_Value As String)
            mFax = Name_Value
        End Set
    End Property
    Public Property Mobil() As String Implements Kommunikation.IKommunikation.Mobil
        Get
            Return mMobil
        End Get
        Set(value As String)
            mMobil = value
        End Set
    End Property
    Public Property OSCI() As String Implements Kommunikation.IKommunikation.OSCI 'OSCI-Postfachadresse
        Get
            Return mOSCI
        End Get
        Set(Name_Value As String)
            mOSCI = Name_Value
        End Set
    End Property
    Public Property Telefon_Geschaeftlich() As String Implements Kommunikation.IKommunikation.Telefon_Geschaeftlich
        Get
            Return mTelefon_Geschaeftlich
        End Get
        Set(value As String)
            mTelefon_Geschaeftlich = value
        End Set
    End Property

    ''' <summary>
    ''' Joins Vorname and Name1 with a space, or returns Name1 alone when there is no Vorname.
    ''' </summary>
    Public Function VollName() As String
        '18.03.2004 - Neue Funktion
        If Len(mVorname) > 0 Then
            Return mVorname & " " & mName1
        Else
            Return mName1
        End If
    End Function
    ''' <summary>
    ''' Sendet die Adresse an den Drucker
    ''' </summary>
    ''' <param name="Drucker">Ziel des Ausdruckes</param>
    ''' <param name="Zeile">Startzeile in mm</param>
    ''' <param name="Spalte">Startspalte in mm</param>
    ''' <param name="SchriftGroesse">Schriftgröße in Punkt (Std = 12)</param>
    ''' <param name="VorausVfg1">Vorausverfügung 1</param>
    ''' <param name="VorausVfg2">Vorausverfügung 2</param>
    ''' <param name="Absender">Absenderhinweis-Adresse</param>
    ''' <param name="EckenTyp">Eckmarkierungen drucken, default kein Druck</param>
    ''' <param name="HinweisLinks">Linkshinweis bei Copien (Rechtsanwalt, Schuldner)</param>
    ''' <remarks>Kein Einzel-Druck; Reihenfolge erforderlich</remarks>
    Public Sub Drucken(ByVal Drucker As Druck _
                       , ByVal Zeile As Double _
                       , ByVal Spalte As Double _
                       , Optional ByVal SchriftGroesse As Integer = 12 _
                       , Optional ByVal VorausVfg1 As String = Nothing _
                       , Optional ByVal VorausVfg2 As String = Nothing _
                       , Optional ByVal Absender As Adresse = Nothing _
                       , Optional ByVal EckenTyp As eEckTyp = eEckTyp.eKeineEcken _
                       , Optional ByVal HinweisLinks As String = Nothing _
                       )
        Dim Y As Double
        Dim PosZeile As Double
        Dim PosSpalte As Double
        Dim MitHinweis As Boolean

        If Drucker IsNot Nothing Then
            ' The global options are loaded before rtmMain.gAdresseMitAnrede is read further down.
            If rtmMain.GlobalsInitalized = False Then rtmMain.InitGlobals()

            PosZeile = Zeile
            With Drucker
                ' Corner marks use the unshifted start point. The text itself is indented 3 mm
                ' right and down from it.
                If EckenTyp > eEckTyp.eKeineEcken Then DruckeEcken(Drucker, EckenTyp, Zeile, Spalte)
                PosSpalte = Spalte + 3
                PosZeile = PosZeile + 3

                ' DruckeKopf returns the row of its last header line. The address block begins one
                ' text height below that row.
                PosZeile = DruckeKopf(Drucker, PosZeile, PosSpalte, Absender, VorausVfg1, VorausVfg2)
                If Len(HinweisLinks) > 0 Then
                    Dim PRGID As String
                    ' The comparison is case-insensitive. "SCHULDNER" prints no side note, and any
                    ' other non-empty text is printed.
                    If UCase(HinweisLinks) = "SCHULDNER" Then
                        If Len(clsCommon.PROG_ID) > 0 Then PRGID = "\" & clsCommon.PROG_ID Else PRGID = Nothing
                    Else
                        MitHinweis = True
                    End If
                    If MitHinweis Then
                        ' The note is printed at 8 pt rotated by 90, 20 mm below the start row and
                        ' 3 mm left of the start column, outside the address window.
                        Drucker.mm(20 + Zeile, Spalte - 3, HinweisLinks, 8, Druck.eWSDruckKonstantenVB6.wsNormal, 90)
                        Drucker.mm(Zeile, Spalte, "     ", 8, Druck.eWSDruckKonstantenVB6.wsNormal, 0)
                    End If
                End If

                Dim LandName As String
                Dim pl As String = mPLZ
                ' pl starts as mPLZ and comes back without the country prefix. For "CH-8000" the
                ' result is LandName "SCHWEIZ" and pl "8000", and for "12345" the result is no
                ' country and pl "12345".
                ExtractLandName(LandName, pl)
                Dim DruckText As String = Nothing
                ' Anrede persönliche zufügen:
                '27.11.2013 - Anrede in Adresse hat verschiedene Bedeutung und wird nun in Standardanredeformel übergeben
                If rtmMain.gAdresseMitAnrede Then If Len(mAdrAnrede) > 0 Then DruckText = DruckText & mAdrAnrede & " "
                If Len(mTitel) > 0 Then DruckText = DruckText & mTitel & " "
                If Len(VollName) > 0 Then DruckText = DruckText & VollName() & vbCrLf

                'Zweite Name-zeile
                If Len(mName2) > 0 Then DruckText = DruckText & mName2 & vbCrLf
                ' Zusatz and Zusatz2 are read through their properties, which return the same
                ' fields.
                If Len(Zusatz) > 0 Then DruckText = DruckText & Zusatz & vbCrLf
                If Len(Zusatz2) > 0 Then DruckText = DruckText & Zusatz2 & vbCrLf
                'Strasse zufügen
                If Len(mStrasse) > 0 Then DruckText = DruckText & mStrasse & vbCrLf
                ' The postcode/city line, and with it the country line, is printed only when
                ' there is a postcode.
                If Len(pl) > 0 Then
                    ' 18.01.2013 - der Ort (Opitonal) fehlt sonst
                    DruckText = DruckText & pl & " " & Ort & vbCrLf
                    If Len(LandName) > 0 Then DruckText = DruckText & LandName & vbCrLf
                End If

                Dim tlh As Double
                ' Shrinking loop. After each trial SetzTextMM, Y is compared with PosZeile + 34,
                ' and the size drops by one while the block ends lower. Starting at 12 with a
                ' block that never fits, sizes 12 and 11 are tried and the loop ends at 10,
                ' because 10 > MINGROESSE is false.
                Do
                    tlh = .TextHeight("A")
                    Y = PosZeile + tlh
                    .SetzTextMM(DruckText, Y, PosSpalte, 82, SchriftGroesse, Druck.eWSDruckKonstantenVB6.wsNormal, tlh, True, True, System.Drawing.Color.Black)
                    ' Leaves the loop with the current size as soon as the block ends within 34 mm
                    ' of the header row.
                    If Y <= PosZeile + 34 Then Exit Do
                    SchriftGroesse -= 1
                Loop While SchriftGroesse > MINGROESSE
                ' The final print reads the text height again and restarts Y from PosZeile, so the
                ' block is placed from the same start row as the last trial, at the chosen size.
                tlh = .TextHeight("A")
                Y = PosZeile + tlh
                .SetzTextMM(DruckText, Y, PosSpalte, 82, SchriftGroesse, Druck.eWSDruckKonstantenVB6.wsNormal, tlh)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Prints the address as one comma-separated line. The country name and, when MitAktenzeichen
    ''' is set, the file reference mAz are appended at the end.
    ''' </summary>
    Public Function DruckenKompakt(ByVal Drucker As Druck, ByVal Zeile As Double, ByVal Spalte As Double, ByVal Attr As Druck.eWSDruckKonstantenVB6 _
                                    , Optional ByVal SchriftGroesse As Integer = 12 _
                                    , Optional ByVal MaxBreite As Double = 0 _
                                    , Optional ByVal MitAktenzeichen As Boolean = False _
                                    ) As Double
        Dim AltesZeile As Double
        Dim ZeilenHoehe As Double
        Dim TextAdresse As String

        If Drucker IsNot Nothing Then
            Dim LandName As String = Nothing
            Dim Postleitzahl As String = mPLZ
            ExtractLandName(LandName, Postleitzahl)
            TextAdresse = VollName()
            If Len(mName2) > 0 Then TextAdresse = TextAdresse & ", " & mName2
            If Len(mStrasse) > 0 Then TextAdresse = TextAdresse & ", " & mStrasse
            ' The postcode comes from ExtractLandName, so a country prefix is dropped here and the
            ' country name follows after Ort.
            If Len(Postleitzahl) > 0 Then TextAdresse = TextAdresse & ", " & Postleitzahl & " "
            TextAdresse = TextAdresse & mOrt
            If Len(LandName) > 0 Then TextAdresse = TextAdresse & ", " & LandName
            If MitAktenzeichen Then If Len(mAz) > 0 Then TextAdresse = TextAdresse & ", AZ: " & mAz
            AltesZeile = Zeile
            ' The requested size is also passed as the minimum, so the search loop in
            ' PruefeSchriftGroesse has no steps. The size comes back unchanged, except that 0
            ' becomes MINGROESSE.
            SchriftGroesse = PruefeSchriftGroesse(Drucker, SchriftGroesse, TextAdresse, SchriftGroesse, MaxBreite)
            With Drucker
                ZeilenHoehe = .TextHeight("A")
                .SetzTextMM(TextAdresse, Zeile, Spalte, MaxBreite, SchriftGroesse, Attr, ZeilenHoehe, False, False, System.Drawing.Color.Black)
            End With
        End If
        ' The result is how far Zeile moved, minus one line height. When Drucker is Nothing,
        ' AltesZeile and ZeilenHoehe stay 0 and the passed Zeile is returned.
        Return (Zeile - AltesZeile - ZeilenHoehe)
    End Function
    Public Function Zeilen() As Integer
        If mAnalysiert = False Then Analyse()
        Return (mAnzahlZeilen)
    End Function
    Public Function DruckZeile(ByVal Index As Integer) As String
        DruckZeile = String.Empty
        If Index > 0 Then
            ' Index is 1-based. 0, negative values and values above Zeilen() give String.Empty.
            If Index <= Zeilen() Then
                Return mDruckZeilen(Index - 1)
            End If
        End If

    End Function
    ''' <summary>
    ''' Fills mDruckZeilen in a fixed line order: salutation (if enabled), VollName, Nachname,
    ''' Zusatz, Zusatz2, street, postcode and place, country. It counts the lines in mAnzahlZeilen.
    ''' </summary>
    Private Sub Analyse(Optional ByVal Device As clsPrintFunctions = Nothing)
        Dim lf As String
        ' Nine slots are enough, because at most eight lines can be added below.
        ReDim mDruckZeilen(8)
        mAnzahlZeilen = 0
        ' Only an address with a Vorname is split into lines. Otherwise the count stays 0 and the
        ' array stays unshrunk.
        If Len(mVorname) > 0 Then
            If rtmMain.GlobalsInitalized = False Then rtmMain.InitGlobals()

            '27.11.2013 - Anrede in Adresse hat verschiedene Bedeutung und wird nun in Standardanredeformel übergeben
            If rtmMain.gAdresseMitAnrede Then
                If Len(mAdrAnrede) > 0 Then
                    mDruckZeilen(mAnzahlZeilen) = mAdrAnrede
                    mAnzahlZeilen += 1
                End If
            End If
            mDruckZeilen(mAnzahlZeilen) = VollName
            mAnzahlZeilen += 1
            ' Nachname gets a line of its own, below the VollName line built from Vorname and
            ' Name1.
            If Len(mNachname) > 0 Then
                mDruckZeilen(mAnzahlZeilen) = mNachname
                mAnzahlZeilen += 1
            End If
            If Len(Zusatz) > 0 Then
                mDruckZeilen(mAnzahlZeilen) = mZusatz
                mAnzahlZeilen += 1
            End If
            If Len(mZusatz2) > 0 Then
                mDruckZeilen(mAnzahlZeilen) = mZusatz2
                mAnzahlZeilen += 1
            End If
            If Len(mStrasse) > 0 Then
                mDruckZeilen(mAnzahlZeilen) = mStrasse
                mAnzahlZeilen += 1
            End If
            ' The place line comes from OhneLand, which strips the country prefix. When Land
            ' yields a name, that line is upper-cased and the country follows as the last line.
            If Len(mPLZ) + Len(mOrt) > 0 Then
                mDruckZeilen(mAnzahlZeilen) = OhneLand()
                mAnzahlZeilen += 1
                lf = Land
                If Len(lf) > 0 Then
                    mDruckZeilen(mAnzahlZeilen - 1) = UCase(mDruckZeilen(mAnzahlZeilen - 1))
                    mDruckZeilen(mAnzahlZeilen) = lf
                    mAnzahlZeilen += 1
                End If
            End If
            ' Shrinks the array to exactly mAnzahlZeilen entries, so AdressBlock joins no trailing
            ' empty slots.
            ReDim Preserve mDruckZeilen(mAnzahlZeilen - 1)
        End If
        mAnalysiert = True

    End Sub
    Private Function PruefeSchriftGroesse(ByVal Drucker As Druck, ByVal StartGroesse As Integer, ByVal Text As String, Optional ByVal MindestGroesse As Integer = 0, Optional ByVal MaxBreite As Double = 0) As Integer
        Dim GroesseI As Integer
        Dim GroesseOK As Integer
        Dim MinGroesse As Integer
        Dim MxBreite As Double
        Dim PosZeile As Double

        With Drucker
            ' A minimum of 0 means MINGROESSE, and a width of 0 means MAXSPALTE.
            If MindestGroesse = 0 Then
                MinGroesse = MINGROESSE
            Else
                MinGroesse = MindestGroesse
            End If
            If MaxBreite = 0 Then
                MxBreite = MAXSPALTE
            Else
                MxBreite = MaxBreite
            End If
            If StartGroesse < MinGroesse Then StartGroesse = MinGroesse
            ' Counts down from StartGroesse to MinGroesse + 1 and returns the first size at which
            ' TextWidth(Text) exceeds MxBreite. If none does, MinGroesse is used.
            For GroesseI = StartGroesse To MinGroesse + 1 Step -1
                .FontSize = GroesseI
                PosZeile = 10
                .SetzTextMM("   ", PosZeile, 10, MxBreite, GroesseI, Druck.eWSDruckKonstantenVB6.wsNormal)

                If .TextWidth(Text) > MxBreite Then
                    GroesseOK = GroesseI
                    Exit For
                End If
            Next

            If GroesseOK = 0 Then
                .FontSize = MinGroesse
                PosZeile = 10
                ' After the loop GroesseI equals MinGroesse, whether the loop ran out or never
                ' ran, so this print uses the minimum size as well.
                .SetzTextMM(Text, PosZeile, 10, 1, GroesseI, Druck.eWSDruckKonstantenVB6.wsNormal, GroesseI, True, True, System.Drawing.Color.White)
                GroesseOK = MinGroesse
            End If
        End With
        Return (GroesseOK)
    End Function
    Private Sub ExtractLandName(ByRef DiesesLand As String, ByRef PLZ As String)
        ' Works from the trimmed mPLZ field. The ByRef PLZ argument is only an output and its
        ' incoming value is ignored.
        Dim P As String = Trim(mPLZ)
        Dim Trennzeich As Integer
        Dim ll As Integer
        Dim CC As String

        ' Below 5 characters the sub returns without writing either ByRef argument, so callers
        ' keep the values they passed in.
        If Len(P) < 5 Then Exit Sub ' Keine Land-PLZ Kombination
        If IsNumeric(Left(P, 1)) = True Then ' Keine Land-Kennung
            DiesesLand = Nothing
            PLZ = mPLZ
            Exit Sub
        End If
        ' The separator is whichever comes first, a space or a hyphen. "A 1010" splits at position
        ' 2, and "CH-8000" splits at position 3.
        Trennzeich = InStr(P, " ")
        ll = InStr(P, "-")
        If Trennzeich > 0 Then
            If ll > 0 Then If ll < Trennzeich Then Trennzeich = ll
        Else
            Trennzeich = ll
        End If
        ' A separator later than position 4 means the prefix would be longer than three
        ' characters, so the text is treated as having no country code.
        If Trennzeich <= 0 OrElse Trennzeich > 4 Then
            DiesesLand = Nothing
            PLZ = mPLZ
            Exit Sub
        End If
        CC = UCase(Trim(Left(P, Trennzeich - 1)))
        PLZ = Trim(Mid(P, Trennzeich + 1))
        ' Handles a prefix followed by both separators, such as "F -75000", which leaves PLZ
        ' "75000".
        If Left(PLZ, 1) = "-" Then PLZ = Trim(Mid(PLZ, 2))
        'Code auf zwei oder drei Zeichen kuerzen und als string liefern
        If Len(CC) > 0 Then
            ' Codes that are not listed leave DiesesLand as the caller passed it. Callers pass an
            ' empty value, so the branch below then returns the whole trimmed text as PLZ.
            Select Case CC
                Case "A"
                    DiesesLand = "Österreich"
                Case "AND"
                    DiesesLand = "Andorra"
                Case "B"
                    DiesesLand = "Belgien"
                Case "BG"
                    DiesesLand = "Bulgarien"
                Case "BY"
                    DiesesLand = "Weißrussland"
                Case "BIH"
                    DiesesLand = "Bosnien und Herzegowina"
                Case "CH"
                    DiesesLand = "Schweiz"
                Case "CY"
                    DiesesLand = "Zypern"
                Case "D"
                    ' "D" maps to no country, so such a postcode keeps its prefix, for example
                    ' "D-12345", and no country line is printed.
                    DiesesLand = Nothing
                Case "CZ"
                    DiesesLand = "Tschechische Republik"
                Case "DK"
                    DiesesLand = "Dänemark"
                Case "E"
                    DiesesLand = "Spanien"
                Case "EST"
                    DiesesLand = "Estland"
                Case "F"
                    DiesesLand = "Frankreich"
                Case "FL"
                    DiesesLand = "Liechtenstein"
                Case "FIN"
                    DiesesLand = "Finnland"
                Case "GB"
                    DiesesLand = "Großbritannien"
                Case "GBA"
                    DiesesLand = "Alderney"
                Case "GBG"
                    DiesesLand = "Guernsey"
                Case "GBJ"
                    DiesesLand = "Jersey"
                Case "GBM"
                    DiesesLand = "Insel Man"
                Case "GBZ"
                    DiesesLand = "Gibraltar"
                Case "GE"
                    DiesesLand = "Georgien"
                Case "GR"
                    DiesesLand = "Griechenland"
                Case "H"
                    DiesesLand = "Ungarn"
                Case "HR"
                    DiesesLand = "Kroatien"
                Case "I"
                    DiesesLand = "Italien"
                Case "IRL"
                    DiesesLand = "Irland"
                Case "IS"
                    DiesesLand = "Island"
                Case "KS"
                    DiesesLand = "Kirgisistan"
                Case "KZ"
                    DiesesLand = "Kasachstan"
                Case "L"
                    DiesesLand = "Luxemburg"
                Case "LU"
                    DiesesLand = "Luxemburg"
                Case "LT"
                    DiesesLand = "Litauen"
                Case "LV"
                    DiesesLand = "Lettland"
                Case "M"
                    DiesesLand = "Malta"
                Case "MC"
                    DiesesLand = "Monaco"
                Case "MD"
                    DiesesLand = "Moldawien"
                Case "MK"
                    DiesesLand = "Mazedonien"
                Case "N"
                    DiesesLand = "Norwegen"
                Case "NA"
                    DiesesLand = "Niederländische Antillen"
                Case "NL"
                    DiesesLand = "Niederlande"
                Case "P"
                    DiesesLand = "Portugal"
                Case "PL"
                    DiesesLand = "Polen"
                Case "RO"
                    DiesesLand = "Rumänien"
                Case "RSM"
                    DiesesLand = "San Marino"
                Case "RUS"
                    DiesesLand = "Russland"
                Case "S"
                    DiesesLand = "Schweden"
                Case "SCG"
                    DiesesLand = "Serbien und Montenegro"
                Case "SK"
                    DiesesLand = "Slowakische Republik"
                Case "SLO"
                    DiesesLand = "Slowenien"
                Case "TR"
                    DiesesLand = "Türkei"
                Case "TN"
                    DiesesLand = "Tunesien"
                Case "UA"
                    DiesesLand = "Ukraine"
                Case "UZ"
                    DiesesLand = "Usbekistan"
                Case "V"
                    DiesesLand = "Vatikanstadt"
            End Select
            ' When a country was found, both the country name and the cleaned postcode are
            ' returned in upper case.
            If Len(DiesesLand) > 0 Then
                DiesesLand = UCase(DiesesLand)
                PLZ = UCase(PLZ)
            Else
                DiesesLand = Nothing
                PLZ = P
            End If
        Else
            DiesesLand = Nothing
        End If
    End Sub
    Private Function OhneLand() As String
        ' Drops every leading non-digit character. "CH-8000 Zürich" becomes "8000 Zürich". Without
        ' a postcode, " Stadt" contains no digit and becomes empty.
        Dim LandPLZOrt As String = mPLZ & " " & mOrt
        Do While Len(LandPLZOrt) > 0 And IsNumeric(Left(LandPLZOrt, 1)) = False
            LandPLZOrt = Mid(LandPLZOrt, 2)
        Loop

        ' The place line is upper-cased only when Land yields a country.
        If Len(Land) > 0 Then LandPLZOrt = UCase(LandPLZOrt)
        Return (LandPLZOrt)
    End Function
    ''' <summary>
    ''' Uses the same line order and country handling as the block printed by Drucken, but has no
    ''' Name2 line.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim Ergebnis As String
        Dim LandName As String
        Dim PL As String

        LandName = Nothing
        PL = mPLZ
        ExtractLandName(LandName, PL)
        Ergebnis = Nothing
        '27.11.2013 - Anrede in Adresse hat verschiedene Bedeutung und wird nun in Standardanredeformel übergeben
        If rtmMain.gAdresseMitAnrede Then If Len(mAdrAnrede) > 0 Then Ergebnis = Ergebnis & mAdrAnrede & " "
        If Len(mTitel) > 0 Then Ergebnis = Ergebnis & mTitel & " "
        If Len(VollName) > 0 Then Ergebnis = Ergebnis & VollName() & vbCrLf
        If Len(Zusatz) > 0 Then Ergebnis = Ergebnis & Zusatz & vbCrLf
        If Len(Zusatz2) > 0 Then Ergebnis = Ergebnis & Zusatz2 & vbCrLf
        If Len(mStrasse) > 0 Then Ergebnis = Ergebnis & mStrasse & vbCrLf
        If Len(PL) > 0 Then
            Ergebnis = Ergebnis & PL & " " & Ort & vbCrLf
            If Len(LandName) > 0 Then Ergebnis = Ergebnis & LandName & vbCrLf
        End If
        ' Telefon, Fax und Email bewust nicht hier eingebaut!

        Return (Ergebnis)
    End Function
    ''' <summary>
    ''' Marks the four corners of an 85 by 40 mm window whose top-left corner is at Zeile/Spalte.
    ''' Each case calls LinieMM with the corner points offset by MAXSPALTE and MAXZEILE.
    ''' </summary>
    Private Sub DruckeEcken(ByVal Drucker As Druck, ByVal Ecktyp As eEckTyp, ByVal Zeile As Double, ByVal Spalte As Double)
        If Drucker IsNot Nothing Then
            With Drucker
                Select Case Ecktyp
                    ' Each corner gets two 3 mm strokes pointing inward along the window edges.
                    Case eEckTyp.eStrichEcken
                        .LinieMM(Zeile, Spalte, Zeile, Spalte + 3)
                        .LinieMM(Zeile, Spalte, Zeile + 3, Spalte)
                        .LinieMM(Zeile, Spalte + MAXSPALTE, Zeile, Spalte + MAXSPALTE - 3)
                        .LinieMM(Zeile, Spalte + MAXSPALTE, Zeile + 3, Spalte + MAXSPALTE)
                        .LinieMM(Zeile + MAXZEILE, Spalte, Zeile + MAXZEILE - 3, Spalte)
                        .LinieMM(Zeile + MAXZEILE, Spalte, Zeile + MAXZEILE, Spalte + 3)
                        .LinieMM(Zeile + MAXZEILE, Spalte + MAXSPALTE, Zeile + MAXZEILE, Spalte + MAXSPALTE - 3)
                        .LinieMM(Zeile + MAXZEILE, Spalte + MAXSPALTE, Zeile + MAXZEILE - 3, Spalte + MAXSPALTE)
                    ' Each corner gets a 3 mm cross centred on the corner point (±1.5 mm).
                    Case eEckTyp.eKreuz
                        .LinieMM(Zeile, Spalte - 1.5, Zeile, Spalte + 1.5, False, System.Drawing.Drawing2D.DashStyle.Solid, MINGROESSE)
                        .LinieMM(Zeile - 1.5, Spalte, Zeile + 1.5, Spalte)

                        .LinieMM(Zeile, Spalte + MAXSPALTE - 1.5, Zeile, Spalte + MAXSPALTE + 1.5)
                        .LinieMM(Zeile - 1.5, Spalte + MAXSPALTE, Zeile + 1.5, Spalte + MAXSPALTE)

                        .LinieMM(Zeile + MAXZEILE, Spalte - 1.5, Zeile + MAXZEILE, Spalte + 1.5)
                        .LinieMM(Zeile + MAXZEILE - 1.5, Spalte, Zeile + MAXZEILE + 1.5, Spalte)

                        .LinieMM(Zeile + MAXZEILE, Spalte + MAXSPALTE - 1.5, Zeile + MAXZEILE, Spalte + MAXSPALTE + 1.5)
                        .LinieMM(Zeile + MAXZEILE - 1.5, Spalte + MAXSPALTE, Zeile + MAXZEILE + 1.5, Spalte + MAXSPALTE)
                    ' Each corner gets a line whose start and end are the same point.
                    Case eEckTyp.ePunktEcken
                        .LinieMM(Zeile, Spalte, Zeile, Spalte, False, System.Drawing.Drawing2D.DashStyle.Solid, 50)
                        .LinieMM(Zeile, Spalte + MAXSPALTE, Zeile, Spalte + MAXSPALTE)

                        .LinieMM(Zeile + MAXZEILE, Spalte, Zeile + MAXZEILE, Spalte)
                        .LinieMM(Zeile + MAXZEILE, Spalte + MAXSPALTE, Zeile + MAXZEILE, Spalte + MAXSPALTE)
                    ' A single LinieMM call from the top-left to the bottom-right corner, with the
                    ' flag argument set to True.
                    Case eEckTyp.eGanzerRahmen
                        .LinieMM(Zeile, Spalte, Zeile + MAXZEILE, Spalte + MAXSPALTE, True, System.Drawing.Drawing2D.DashStyle.Solid, MINGROESSE)
                End Select
            End With
        End If
    End Sub
    Private Function DruckeKopf(ByVal Drucker As Druck, ByVal StartZeile As Double, ByVal StartSpalte As Double, ByVal Absender As Adresse, ByVal VorausVfg1 As String, ByVal VorausVfg2 As String) As Double
        Dim AAdresse As String
        Dim ZeilenHoehe As Double

        If Drucker IsNot Nothing Then
            With Drucker
                ' ZeilenHoehe is read right after a SetzTextMM call at KOPFGROESSE.
                .SetzTextMM("A", 10, 10, 10, KOPFGROESSE, Druck.eWSDruckKonstantenVB6.wsNormal, 5, True, True, System.Drawing.Color.Black)
                ZeilenHoehe = .TextHeight("A")
                If Absender IsNot Nothing Then
                    With Absender
                        AAdresse = .Adr1Zeile
                    End With
                    ' The sender line goes one line height below the start row and is underlined.
                    ' Its text is the one-line form from Adr1Zeile.
                    StartZeile = StartZeile + ZeilenHoehe
                    .mm(StartZeile, StartSpalte, AAdresse, KOPFGROESSE, Druck.eWSDruckKonstantenVB6.wsUnterstrichen, 0)
                    ' One more line height is added only when a Vorausverfügung follows, and 2 mm
                    ' are always added. ZeilenHoehe is then zeroed so that the first
                    ' Vorausverfügung prints at the row reached here.
                    If Len(VorausVfg1) + Len(VorausVfg2) > 0 Then StartZeile = StartZeile + ZeilenHoehe
                    StartZeile = StartZeile + 2
                    ZeilenHoehe = 0
                End If
                ' Vorausverfuegungen oder -vermerke
                If Len(VorausVfg1) > 0 Then
                    StartZeile = StartZeile + ZeilenHoehe
                    .mm(StartZeile, StartSpalte, VorausVfg1, KOPFGROESSE, Druck.eWSDruckKonstantenVB6.wsNormal, 0)
                    ' Between two Vorausverfügungen the gap is a fixed 2.5 mm. Without a sender,
                    ' the first one prints one line height below the start row.
                    If Len(VorausVfg2) > 0 Then StartZeile = StartZeile + 2.5
                    ZeilenHoehe = 0
                End If
                If Len(VorausVfg2) > 0 Then
                    StartZeile = StartZeile + ZeilenHoehe
                    .mm(StartZeile, StartSpalte, VorausVfg2, KOPFGROESSE, Druck.eWSDruckKonstantenVB6.wsNormal, 0)
                End If

            End With
        End If
        Return (StartZeile)
    End Function
    ''' <summary>
    ''' Wenn vorhanden wird die Hausnummer 
    ''' ergänzt durch den Bis-Wert abgetrennt
    ''' </summary>
    ''' <param name="Strasse"></param>
    ''' <returns>
    ''' Wenn vorhanden wird die Hausnummer 
    ''' ergänzt durch den Bis-Wert abgetrennt
    ''' </returns>
    ''' <remarks></remarks>
    Private Function MachStrasseHsNr(ByRef Strasse As String) As String
        Dim SL As Integer
        Dim p As Integer
        Dim GefundenPosition As Integer
        Dim EndeSuche As Boolean
        Dim GefundeneHausNummer As String = Nothing

        If Len(Strasse) > 0 Then
            SL = Len(Strasse)
            ' Scans from the right end. The first digit found starts the number, and the scan
            ' continues left to a space or dot. That separator splits the text only if the
            ' character before it is not one of the values 45 to 57 ('-', '.', '/', digits). "Weg
            ' 12 - 14" therefore splits into "Weg" and "12 - 14".
            For GefundenPosition = SL To 1 Step -1
                p = clsRtm.ByteVal(Strasse, GefundenPosition)
                If EndeSuche = True Then
                    If p >= 48 And p <= 57 Then
                    Else
                        If p = 32 Or p = 46 Then
                            'Aktuell neue Pruefung auf Trennstriche (IL - RO)
                            If GefundenPosition > 1 Then
                                p = clsRtm.ByteVal(Strasse, GefundenPosition - 1)
                            Else
                                p = 0
                            End If
                            If p < 45 Or p > 57 Then
                                GefundeneHausNummer = Trim(Mid(Strasse, GefundenPosition + 1))
                                Strasse = Trim(Left(Strasse, GefundenPosition - 1))
                                Exit For
                            End If
                        End If
                    End If
                Else
                    ' Characters to the right of the last digit, such as the "a" in "12a", are
                    ' passed over and end up in the house number.
                    If p >= 48 And p <= 57 Then EndeSuche = True
                End If
            Next
        End If
        Return (GefundeneHausNummer)
    End Function
    Private Function MachHausnrZusatz(ByRef Hausnummer As String) As String
        Dim SL As Integer
        Dim p As Integer
        Dim GefundenPosition As Integer
        Dim EndeSuche As Boolean
        Dim HausNrZusatz As String = Nothing

        If Len(Hausnummer) > 0 Then
            SL = Len(Hausnummer)
            For GefundenPosition = SL To 1 Step -1
                p = clsRtm.ByteVal(Hausnummer, GefundenPosition)
                ' Scans from the right and marks the first non-digit. The next digit to its left
                ' is where the number is cut.
                If IsNumeric(Mid(Hausnummer, GefundenPosition, 1)) = False Then
                    EndeSuche = True
                ElseIf EndeSuche = True And IsNumeric(Mid(Hausnummer, GefundenPosition, 1)) = True Then
                    ' The first digit met after a non-digit (scanning from the right) ends the
                    ' number. For example, "12a" gives the suffix "a" and leaves "12" in the ByRef
                    ' argument. A range suffix such as "-14" is returned the same way and leaves
                    ' the start number in place. A number with no non-digit character returns
                    ' Nothing.
                    HausNrZusatz = Trim(Mid(Hausnummer, GefundenPosition + 1))
                    Hausnummer = Trim(Left(Hausnummer, GefundenPosition))
                    ' Ein Bereich als Zusatztext bleibt mit der Startnummer erhalten.
                    Exit For
                End If
            Next
        End If
        Return (HausNrZusatz)
    End Function
    ''' <summary>
    ''' MemberwiseClone makes a shallow copy, so the clone shares its Bankverbindung, its property
    ''' dictionary and its cached print lines with the original.
    ''' </summary>
    Public Overloads Function Clone() As Object Implements ICloneable.Clone
        'Setzt eine Kopie dieser Klasse zurück.
        Return (MemberwiseClone())
    End Function
    Private Sub Adresse_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        ' Clearing the dictionary also empties it for every clone made with Clone, because they
        ' share the same instance.
        mProperties?.Clear()
        mProperties = Nothing

        ' The Bankverbindung is disposed here, including one that may be shared with a clone.
        mBankverbindung?.Dispose()
        mBankverbindung = Nothing

        mDruckZeilen = Nothing
        mDruckZeilen = Nothing

    End Sub
#Region "enumerations"
    <ComVisible(False)>
    Public Enum eEckTyp
        ''' <summary>
        ''' Drucken draws corner marks only for values above eKeineEcken.
        ''' </summary>
        eKeineEcken = 0
        eStrichEcken
        eKreuz
        ePunktEcken
        eGanzerRahmen
    End Enum
#End Region
End Class
