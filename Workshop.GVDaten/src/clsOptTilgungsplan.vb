' Exposes the options for printing repayment plans as properties that read and write values under
' one registry key below the program's own key. Integer, string and enum settings are stored as
' text in HKEY_LOCAL_MACHINE through RegLesen and RegSchreiben and converted with IntVal on read.
' Yes/no flags go through clsRtm.BoolOption instead. Several getters replace a missing or
' out-of-range value with a default, so a fresh installation works without any stored values. The
' notice text for the debtor is either a built-in default or a user-defined text, chosen by a
' stored flag that the text setter keeps in step.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

Public Class clsOptTilgungsplan : Inherits WSDispose
    ''' <summary>
    ''' Subkey shared by every property here; all settings live together in this one key.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Tilgungsplan"
    ''' <summary>
    ''' Built-in notice text, returned whenever no user-defined text is active; the
    ''' HinweisTextSchuldner setter compares against it to decide whether a custom text exists.
    ''' </summary>
    Private Const DEFTEXTSCHULDNER As String = "Bitte beachten Sie, dass Sie die Zahlungsfristen UNBEDINGT einhalten. Verzögerungen sind mir umgehend mitzuteilen und führen unter Umständen zur sofortigen Beendigung der Ratenzahlung und Fortführung der Zwangsvollstreckung. Hierbei entstehen weitere Kosten und Zinsen!" & vbCrLf & vbCrLf & "Die im Tilgungsplan angegebene Forderung und Kosten dienen nur zur vorläufigen Berechnung. Irrtum und Nachberechnung bleibt vorbehalten. Die endgültige Höhe der Kosten wird nach Eingang der jeweiligen Rate festgestellt, Rechtsgrundlage ist das Gerichtsvollzieherkostengesetz (GVKostG)."
    Public Property StatistikEintragen As Integer
        Get
            ' A missing or non-numeric entry comes back through IntVal, so callers see whatever
            ' IntVal yields for that text.
            Return IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "StatistikEintragen"))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "StatistikEintragen", CStr(value))
        End Set
    End Property
    Public Property SprechstdBindung As Integer
        Get
            Return IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SprechstdBindung"))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SprechstdBindung", CStr(value))
        End Set
    End Property
    ''' <summary>
    ''' Each index has its own value name made by appending the number, so index 3 reads and writes
    ''' "WochentagSprechstunde3". Any integer is accepted, and nothing here limits the range.
    ''' </summary>
    Default Public Property WochentagSprechstunde(Index As Integer) As Integer
        Get
            Return IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "WochentagSprechstunde" & Index))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "WochentagSprechstunde" & Index, CStr(value))
        End Set
    End Property
    Public Property Rhythmus As eRhythmus
        Get
            ' The stored number is cast straight to eRhythmus, so the value written by the setter
            ' as CStr of the enum comes back unchanged.
            Return CType(IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Rhythmus")), eRhythmus)
        End Get
        Set(value As eRhythmus)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Rhythmus", CStr(value))
        End Set
    End Property
    Public Property Drucker As String
        Get
            Dim tmpDrucker As String = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Drucker")
            ' If the stored printer is not installed, the system default printer (the name a fresh
            ' PrinterSettings reports) is returned instead. The fallback is not written back, so
            ' the stored name stays as it is.
            If Not ExistPrinter(tmpDrucker) Then
                tmpDrucker = New System.Drawing.Printing.PrinterSettings().PrinterName
            End If
            Return tmpDrucker
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Drucker", value)
        End Set
    End Property
    Public Property Schacht As Integer
        Get
            ' Only the first four characters of the stored text are converted, so a longer entry
            ' is cut before IntVal sees it.
            Return IntVal(Left(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Schacht"), 4))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Schacht", CStr(value))
        End Set
    End Property
    Public Property SpaltenBreite As String
        Get
            Return RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Spaltenbreite")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Spaltenbreite", value)
        End Set
    End Property
    Public Property UseRundung As Boolean
        Get
            ' Flags go through clsRtm.BoolOption with only the key path, so their storage is
            ' decided by that helper and not by the HKEY_LOCAL_MACHINE calls used elsewhere in
            ' this class.
            Return clsRtm.BoolOption(REGKEY, "UseRundung")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEY, "UseRundung") = value
        End Set
    End Property
    Public Property ZahlungNachWochenende As Boolean
        Get
            Return clsRtm.BoolOption(REGKEY, "ZahlungNachWE")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEY, "ZahlungNachWE") = value
        End Set
    End Property
    Public Property ForderungDrucken As Boolean
        Get
            Return clsRtm.BoolOption(REGKEY, "FordDrucken")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEY, "FordDrucken") = value
        End Set
    End Property
    Public Property Dokumentation As Boolean
        Get
            Return clsRtm.BoolOption(REGKEY, "Dokumentation")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEY, "Dokumentation") = value
        End Set
    End Property
    Public Property UnterschriftDrucken As Boolean
        Get
            Return clsRtm.BoolOption(REGKEY, "UnterschriftDrucken")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEY, "UnterschriftDrucken") = value
        End Set
    End Property
    Public Property AnzahlDrucke As Integer
        Get
            Dim tmp As Integer = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Anzahldrucke"))
            ' A missing, zero or negative count reads as 1, so at least one copy is always
            ' printed.
            If tmp < 1 Then tmp = 1
            Return tmp
        End Get
        Set(value As Integer)
            ' The setter applies the same lower bound, so 0 or -2 is stored as 1.
            If value < 1 Then value = 1
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Anzahldrucke", value)
        End Set
    End Property
    Public Property RundungBis1000 As Integer
        Get
            Dim tmp As Integer = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Rundung1000"))
            ' Missing or non-positive values fall back to 10. The setter does not check, so
            ' storing 0 later reads back as 10, not 0.
            If tmp <= 0 Then tmp = 10
            Return tmp
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Rundung1000", value)
        End Set
    End Property
    Public Property RundungBis5000 As Integer
        Get
            Dim tmp As Integer = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Rundung5000"))
            ' Same pattern as RundungBis1000, with a default of 50.
            If tmp <= 0 Then tmp = 50
            Return tmp
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Rundung5000", value)
        End Set
    End Property
    Public Property RundungBis10000 As Integer
        Get
            Dim tmp As Integer = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Rundung10000"))
            ' Same pattern, with a default of 100.
            If tmp <= 0 Then tmp = 100
            Return tmp
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Rundung10000", value)
        End Set
    End Property
    Public Property RundungUeber10000 As Integer
        Get
            Dim tmp As Integer = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "RundungUeber10000"))
            ' Same pattern, with a default of 500. Together the four properties give a rounding
            ' step per amount band.
            If tmp <= 0 Then tmp = 500
            Return tmp
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "RundungUeber10000", value)
        End Set
    End Property
    Public Property TermineEintragen As Boolean
        Get
            Return clsRtm.BoolOption(REGKEY, "TermineEintragen")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEY, "TermineEintragen") = value
        End Set
    End Property
    Public Property KopieSchuldnerDrucken As Boolean
        Get
            Return clsRtm.BoolOption(REGKEY, "KopieSchuldnerDrucken")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEY, "KopieSchuldnerDrucken") = value
        End Set
    End Property
    Public Property KuerzelGL As String
        Get
            Return RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KuerzelGL")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KuerzelGL", value)
        End Set
    End Property
    Public Property KurzbezeichnungGL As String
        Get
            Return RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KurzbezeichnungGL")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KurzbezeichnungGL", value)
        End Set
    End Property
    Public Property KuerzelSch As String
        Get
            Return RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KuerzelSch")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KuerzelSch", value)
        End Set
    End Property
    Public Property KurzbezeichnungSch As String
        Get
            Return RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KurzbezeichnungSch")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KurzbezeichnungSch", value)
        End Set
    End Property
    Public Property Kombibrief1 As String
        Get
            Return RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Kombibrief1")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Kombibrief1", value)
        End Set
    End Property
    Public Property UseUserDefinedTextSchuldner As Boolean
        Get
            Return clsRtm.BoolOption(REGKEY, "UseUserDefinedTextSchuldner")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEY, "UseUserDefinedTextSchuldner") = value
        End Set
    End Property
    Public Property HinweisTextSchuldner As String
        Get
            ' Stored line breaks are encoded as "|" and turned back into CRLF here. A "|" typed by
            ' the user therefore also comes back as a line break.
            If UseUserDefinedTextSchuldner Then
                Return Replace(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "HinweisTextSchuldner"), "|", vbCrLf)
            Else
                Return DEFTEXTSCHULDNER
            End If
        End Get
        Set(value As String)
            ' An empty value switches the user text off, so the getter returns the default again.
            ' The stored custom text is left in the registry.
            If Len(value) > 0 Then
                ' Setting exactly the default text also switches the flag off instead of storing a
                ' copy of it.
                If value <> DEFTEXTSCHULDNER Then
                    If Not UseUserDefinedTextSchuldner Then UseUserDefinedTextSchuldner = True
                    ' CRLF is first reduced to CR, then each CR becomes "|". For example "A" CRLF
                    ' "B" is stored as "A|B" and read back as "A" CRLF "B". A lone LF is stored
                    ' unchanged.
                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "HinweisTextSchuldner", Replace(Replace(value, vbCrLf, vbCr), vbCr, "|"))
                Else
                    If UseUserDefinedTextSchuldner Then UseUserDefinedTextSchuldner = False
                End If
            Else
                UseUserDefinedTextSchuldner = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Empty handler for the base class's DisposeWS event; this class holds no resources of its
    ''' own.
    ''' </summary>
    Private Sub clsProgDaten_DisposeWS() Handles Me.DisposeWS
    End Sub
End Class
