' Keeps a set of program options as named values in the registry, spread over three subkeys
' (Ratenzahlung, Quotelung, Ueberweisung) of the program's root key. Each property reads or writes
' through RegLesen, RegSchreiben or BoolOption on every access. Nothing is cached, so a change
' made through one instance is seen at once by any other, and no load or save call is needed.
' Numbers are parsed on read with IntVal or WSVal, some after the stored text is cut to a fixed
' length. A few getters put in defaults, clamp values or move an older value to its newer place.
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet
Imports Workshop.QR.Forms

''' <summary>
''' Holds no fields of its own beyond the three key paths, so every property is a thin mapping from
''' a property name to a subkey and a value name, and the two names often differ.
''' </summary>
Public Class clsOptRatenzahlung
    Inherits WSDispose

    ''' <summary>
    ''' Main subkey for most options. The Quotelung and Ueberweisung subkeys sit beside it under the
    ''' same PROG_ID root, so a value name such as Drucker or Schacht means a different setting
    ''' under each of the three.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Ratenzahlung"
    Private ReadOnly REGKEYQUOTELUNG As String = clsCommon.PROG_ID & "\Quotelung"
    Private ReadOnly REGKEYUEBER As String = clsCommon.PROG_ID & "\Ueberweisung"

    Public Property StatistikEintragen As Boolean
        Get
            ' BoolOption is used as a parameterised property keyed by subkey and value name; it is
            ' read in the getter and assigned in the setter, and the hive is left to it.
            Return BoolOption(REGKEY, "StatistikEintragen")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "StatistikEintragen") = value
        End Set
    End Property

    Public Property BuchungsdatumNichtPruefen As Boolean
        Get
            Return BoolOption(REGKEY, "BuchungsdatumNichtPruefen")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "BuchungsdatumNichtPruefen") = value
        End Set
    End Property

    Public Property GlaeubigerKuerzel_TZ As String
        Get
            ' String options are returned exactly as RegLesen gives them, with no trimming or
            ' default. The TZ and RZ variants are stored as separate value names.
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "GLKuerzelTZ")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "GLKuerzelTZ", value)
        End Set
    End Property

    Public Property GlaeubigerKuerzel_RZ As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "GLKuerzelRZ")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "GLKuerzelRZ", value)
        End Set
    End Property

    Public Property SchuldnerKuerzel_TZ As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SNKuerzelTZ")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SNKuerzelTZ", value)
        End Set
    End Property

    Public Property SchuldnerKuerzel_RZ As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SNKuerzelRZ")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SNKuerzelRZ", value)
        End Set
    End Property

    Public Property Drucker As String
        Get
            Dim res As String = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
            ' A stored printer name is used only if ExistPrinter accepts it. Otherwise a fresh
            ' PrinterSettings supplies the system default printer's name.
            If Not ExistPrinter(res) Then
                ' The fallback name is only returned, not written back, so the registry keeps the
                ' old name and the check runs again on each read.
                res = New System.Drawing.Printing.PrinterSettings().PrinterName
            End If
            Return res
        End Get
        Set(value As String)
            ' Any name is stored as given, including one that does not exist; the getter's check
            ' is the only place it is caught.
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", value)
        End Set
    End Property

    Public Property Schacht As Integer
        Get
            ' Only the first four characters of the stored text reach IntVal. A stored 12345 reads
            ' back as 1234, and -1234 reads back as -123.
            Return IntVal(Left(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"), 4))
        End Get
        Set(value As Integer)
            ' The Integer is handed to RegSchreiben whole, so values wider than four characters do
            ' not survive a round trip through the getter.
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", value)
        End Set
    End Property

    Public Property SammelQuittungInJuengsterAkte As Boolean
        Get
            Return BoolOption(REGKEY, "SammelQuittungInJuengsterAkte")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "SammelQuittungInJuengsterAkte") = value
        End Set
    End Property

    Public Property AnzahlQuotelungWieAkten As Boolean
        Get
            ' Stored under AnzahlDruckeWieAkten, not under the property's own name.
            Return BoolOption(REGKEY, "AnzahlDruckeWieAkten")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "AnzahlDruckeWieAkten") = value
        End Set
    End Property

    Public Property ErsatzbelegNICHTDrucken As Boolean
        Get
            ' The value name is plain Ersatzbeleg, and the Boolean is passed through unchanged, so
            ' True stored there is what this NICHT-named property returns.
            Return BoolOption(REGKEY, "Ersatzbeleg")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "Ersatzbeleg") = value
        End Set
    End Property

    Public Property KeinUeberzahlungsVermerk As Boolean
        Get
            ' Same pattern: KeinUeberzahlungsVermerk returns the Ueberzahlungsvermerk value as
            ' stored, without inversion.
            Return BoolOption(REGKEY, "Ueberzahlungsvermerk")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "Ueberzahlungsvermerk") = value
        End Set
    End Property

    Public Property MinSaldo As Double
        Get
            Dim res As Double = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "MinSaldo"))
            ' A parsed result of exactly 0 is replaced by 2.5, so 0 cannot be kept as a minimum:
            ' storing 0 reads back as 2.5, while storing 0.01 reads back as 0.01.
            If res = 0 Then res = 2.5
            Return res
        End Get
        Set(value As Double)
            ' Written as a Double and parsed back with WSVal, so what is read depends on how WSVal
            ' handles the text RegSchreiben stored.
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "MinSaldo", value)
        End Set
    End Property

    Public Property AkteOhneSaldoAnzeigen As Boolean
        Get
            ' The value name is NullSaldo.
            Return BoolOption(REGKEY, "NullSaldo")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "NullSaldo") = value
        End Set
    End Property

    Public Property DruckerQuotelung As String
        Get
            ' The Quotelung subkey is the current home of this printer name. The older value under
            ' REGKEY is only read when this one is empty.
            Dim res As String = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYQUOTELUNG, "Drucker")
            If Len(res) = 0 Then
                ' Moves the older value once. It is read from REGKEY, written to the Quotelung
                ' subkey, then deleted from REGKEY. Writing before deleting means the name is not
                ' lost if the delete step runs first. While both places stay empty, every read
                ' repeats this write and delete.
                res = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerQuotelung")
                RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYQUOTELUNG, "Drucker", res)
                RegLoeschen(HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerQuotelung")
            End If
            Return res
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYQUOTELUNG, "Drucker", value)
        End Set
    End Property

    Public Property SchachtQuotelung As Integer
        Get
            ' Kept under the Quotelung key, apart from the Schacht property under REGKEY.
            ' Unlike Schacht, no Left cut is applied here.
            Return IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYQUOTELUNG, "Schacht"))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYQUOTELUNG, "Schacht", value)
        End Set
    End Property
    Public Property AnzahldruckeQuotelung As Integer
        Get
            ' Reads below 1, such as 0 or -3, come back as 1, so callers always get at least one
            ' print.
            Dim res As Integer = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYQUOTELUNG, "Anzahldrucke"))
            If res < 1 Then
                res = 1
            End If
            Return res
        End Get
        Set(value As Integer)
            ' The same floor is applied before writing, so the stored value is never below 1 when
            ' set through this property.
            If value < 1 Then
                value = 1
            End If
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYQUOTELUNG, "Anzahldrucke", value)
        End Set
    End Property
    Public Property DuplexQuotelung As Boolean
        Get
            ' Kept under the Quotelung key, apart from DuplexNachrichten's "Duplex" under
            ' REGKEY.
            Return BoolOption(REGKEYQUOTELUNG, "Duplex")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEYQUOTELUNG, "Duplex") = value
        End Set
    End Property
    Public Property DuplexNachrichten As Boolean
        Get
            Return BoolOption(REGKEY, "Duplex")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "Duplex") = value
        End Set
    End Property
    Public Property DokuQuotelung As Boolean
        Get
            ' Stored under REGKEY, not the Quotelung subkey, although the name refers to
            ' Quotelung.
            Return BoolOption(REGKEY, "DokuQuotelung")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "DokuQuotelung") = value
        End Set
    End Property
    Public Property DruckeFordQuotelung As Boolean
        Get
            ' The value name is DruckeFord.
            Return BoolOption(REGKEY, "DruckeFord")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "DruckeFord") = value
        End Set
    End Property
    Public Property DruckerNachrichten As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerNachrichten")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerNachrichten", value)
        End Set
    End Property

    Public Property SchachtNachrichten As Integer
        Get
            ' Uses the same four-character cut as Schacht, so a stored 12345 reads as 1234.
            Return IntVal(Left(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtNachrichten"), 4))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtNachrichten", value)
        End Set
    End Property
    Public Property EndlosNachrichten As Boolean
        Get
            Return BoolOption(REGKEY, "Endlospapier")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "EndlosPapier") = value
        End Set
    End Property

    Public Property AuszugNr As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AuszugNr")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AuszugNr", value)
        End Set
    End Property

    Public Property LetzteZahlungsweise As Integer
        Get
            ' Only the first three characters are parsed. A stored 12 reads as 12, and a stored
            ' 1234 reads as 123.
            Return IntVal(Left(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlweise"), 3))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlweise", value)
        End Set
    End Property

    Public Property ZahlungsOrt As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlungsort")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlungsort", value)
        End Set
    End Property
    Public Property VersteigerungsTermin As String
        Get
            ' Dates and times for these appointments are kept as raw strings; no parsing or
            ' validation happens here.
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Versteigerungstermin")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Versteigerungstermin", value)
        End Set
    End Property
    Public Property UhrzeitVersteigerungstermin As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "UhrzeitVersteigerungstermin")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "UhrzeitVersteigerungstermin", value)
        End Set
    End Property

    Public Property Zahlungstermin As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlungstermin")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlungstermin", value)
        End Set
    End Property
    Public Property UhrzeitZahlungstermin As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "UhrzeitZahlungstermin")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "UhrzeitZahlungstermin", value)
        End Set
    End Property

    Public Property TermineSpeichern As Boolean
        Get
            ' The value name is CHKTerminSpeichern.
            Return BoolOption(REGKEY, "CHKTerminSpeichern")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "CHKTerminSpeichern") = value
        End Set
    End Property

    Public Property MitteilungAnSchuldner As Boolean
        Get
            Return BoolOption(REGKEY, "MitteilungSchuldner")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "MitteilungSchuldner") = value
        End Set
    End Property
    Public Property ZahlungBeimSchuldner As Boolean
        Get
            Return BoolOption(REGKEY, "ZahlungBeimSchuldner")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "ZahlungBeimSchuldner") = value
        End Set
    End Property
    Public Property WegegeldAnsetzen As Boolean
        Get
            Return BoolOption(REGKEY, "Wegegeld")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "Wegegeld") = value
        End Set
    End Property
    Public Property KuerzelGeldempfangsvollmacht As String
        Get
            ' Holds an abbreviation string under the value name Geldempfangsvollmacht.
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Geldempfangsvollmacht")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Geldempfangsvollmacht", value)
        End Set
    End Property

    Public Property Sammelquittung As Boolean
        Get
            Return BoolOption(REGKEY, "Sammelquittung")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "Sammelquittung") = value
        End Set
    End Property
    Public Property DruckeQuotelung As Boolean
        Get
            Return BoolOption(REGKEY, "DruckeQuotelung")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "DruckeQuotelung") = value
        End Set
    End Property


    Public Property KopieDrucken As Boolean
        Get
            Return BoolOption(REGKEY, "KopieDrucken")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "KopieDrucken") = value
        End Set
    End Property
    Public Property Dokumentation As Boolean
        Get
            Return BoolOption(REGKEY, "Dokumentation")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "Dokumentation") = value
        End Set
    End Property

    Public Property KeineVermerke As Boolean
        Get
            Return BoolOption(REGKEY, "KeineVermerke")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "KeineVermerke") = value
        End Set
    End Property

    Public Property IndexScheck As Integer
        Get
            ' At most nine characters reach IntVal. A stored 2147483647 reads back as 214748364.
            Return IntVal(Left(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "IndexScheck"), 9))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "IndexScheck", value)
        End Set
    End Property

    Public Property Spaltenbreite As String
        Get
            ' Kept as one raw string; its format is left entirely to whoever writes and reads it.
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Spaltenbreite")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Spaltenbreite", value)
        End Set
    End Property

    Public Property AlleSchuldner As Boolean
        Get
            Return BoolOption(REGKEY, "AlleSchuldner")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "AlleSchuldner") = value
        End Set
    End Property

    Public Property VonJahr As String
        Get
            ' Returned as text; no conversion to a year number is done here.
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "VonJahr")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "VonJahr", value)
        End Set
    End Property

    Public Property UseMinSaldo As Boolean
        Get
            ' A separate switch. The MinSaldo getter does not consult it and applies its 2.5
            ' default regardless.
            Return BoolOption(REGKEY, "UseMinSaldo")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "UseMinSaldo") = value
        End Set
    End Property

    Public Property UnterschriftDrucken As Boolean
        Get
            Return BoolOption(REGKEY, "UnterschriftDrucken")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "UnterschriftDrucken") = value
        End Set
    End Property
    Public Property DruckerErsatzbeleg As String
        Get
            ' Lives in the Ueberweisung subkey. Unlike Drucker, there is no ExistPrinter check or
            ' default fallback, so a stale name is returned as stored.
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYUEBER, "Drucker")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYUEBER, "Drucker", value)
        End Set
    End Property

    Public Property SchachtErsatzBeleg As Integer
        Get
            ' Unlike Schacht and SchachtNachrichten, no Left cut is applied before parsing.
            Return IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYUEBER, "Schacht"))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYUEBER, "Schacht", value)
        End Set
    End Property

    ''' <summary>
    ''' Handler for the base class DisposeWS event. It has nothing to release because every value
    ''' lives in the registry rather than in the instance.
    ''' </summary>
    Private Sub clsProgDaten_DisposeWS() Handles MyBase.DisposeWS
    End Sub
End Class
