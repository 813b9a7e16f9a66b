' Holds the options for transfers and direct debits in the registry, with printer, duplex, tray
' and save location kept per kind in separate subkeys. GibRegKey maps the Ueberweisungen flag to
' the matching subkey, and the indexed properties use it for both reading and writing. When a
' per-kind value is still empty, the getter moves the value from its flat entry under the main key
' into the subkey and deletes the flat entry. Reads of these properties can therefore write to and
' delete from the registry. Flags go through clsRtm.BoolOption, and the other values are stored as
' text in HKEY_LOCAL_MACHINE.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

Public Class clsOptZahlungsverkehr : Inherits WSDispose
    ''' <summary>
    ''' Main key; it also holds the flat entries that the getters move into the subkeys.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Zahlungsverkehr"
    Private ReadOnly REGKEYUEBERWEISUNGEN As String = REGKEY & "\Ueberweisungen"
    Private ReadOnly REGKEYLASTSCHRIFTEN As String = REGKEY & "\Lastschriften"
    ''' <summary>
    ''' True selects the transfer subkey and False the direct-debit subkey; every per-kind property
    ''' routes through here.
    ''' </summary>
    Private Function GibRegKey(Ueberweisungen As Boolean) As String
        If Ueberweisungen Then
            GibRegKey = REGKEYUEBERWEISUNGEN
        Else
            GibRegKey = REGKEYLASTSCHRIFTEN
        End If
    End Function
    ''' <summary>
    ''' Stored under the main key, not a subkey, unlike the batch-booking flags below.
    ''' </summary>
    Public Property ExpressLastschriften As Boolean
        Get
            Return clsRtm.BoolOption(REGKEY, "ExpressLastschriften")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEY, "ExpressLastschriften") = value
        End Set
    End Property
    Public Property BatchBookingLastschrift As Boolean
        Get
            Return clsRtm.BoolOption(REGKEYLASTSCHRIFTEN, "BatchBookingLastschrift")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEYLASTSCHRIFTEN, "BatchBookingLastschrift") = value
        End Set
    End Property
    Public Property BatchBookingUeberweisung As Boolean
        Get
            Return clsRtm.BoolOption(REGKEYUEBERWEISUNGEN, "BatchBookingUeberweisung")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(REGKEYUEBERWEISUNGEN, "BatchBookingUeberweisung") = value
        End Set
    End Property
    Default Public Property Drucker(Ueberweisungen As Boolean) As String
        Get
            Dim tmp As String = RegLesen(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Drucker")
            ' An empty per-kind value triggers the move from the flat entry. The entry is deleted
            ' after reading, and the result is written to the subkey even when it is empty, so an
            ' empty printer name leads to the same move on the next read.
            If Len(tmp) = 0 Then
                If Ueberweisungen Then
                    tmp = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerUeberweisung")
                    RegLoeschen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerUeberweisung")
                Else
                    tmp = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerLast")
                    RegLoeschen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerLast")
                End If
                ' Writes the moved value into the per-kind subkey, so later reads find it there
                ' and skip the move.
                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Drucker", tmp)
            End If
            Return tmp
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Drucker", value)
        End Set
    End Property

    Public Property Duplex(Ueberweisungen As Boolean) As Integer
        Get
            Dim tmp As String = RegLesen(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Duplex")
            If Len(tmp) = 0 Then
                If Ueberweisungen Then
                    tmp = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DuplexUeberweisung")
                    RegLoeschen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DuplexUeberweisung")
                Else
                    tmp = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DuplexLast")
                    RegLoeschen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DuplexLast")
                End If
                ' Writing CStr(IntVal(tmp)) stores a number even when the flat entry was empty, so
                ' the move runs only once and a missing old value becomes the number IntVal gives
                ' for empty text.
                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Duplex", CStr(IntVal(tmp)))
            End If
            Return IntVal(tmp)
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Duplex", CStr(value))
        End Set
    End Property
    Public Property Schacht(Ueberweisungen As Boolean) As Integer
        Get
            Dim tmp As String = RegLesen(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Schacht")
            If Len(tmp) = 0 Then
                If Ueberweisungen Then
                    tmp = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtUeberweisung")
                    RegLoeschen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtUeberweisung")
                Else
                    tmp = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtLast")
                    RegLoeschen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtLast")
                End If
                ' Same one-time move as Duplex, again storing the numeric form so an empty old
                ' entry does not repeat it.
                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Schacht", CStr(IntVal(tmp)))
            End If

            Return IntVal(tmp)
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Schacht", CStr(value))
        End Set
    End Property
    Public Property Speicherort(Ueberweisungen As Boolean) As String
        Get
            ' Returned trimmed, in the case it is stored in: where paths are case-sensitive an
            ' upper-cased folder is another one. Migration stores it in upper case without
            ' trimming, and the setter stores the value exactly as passed.
            Dim tmp As String = RegLesen(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Speicherort")
            If Len(tmp) = 0 Then
                If Ueberweisungen Then
                    tmp = UCase(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "UESpeicherort"))
                    RegLoeschen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "UESpeicherort")
                Else
                    tmp = UCase(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "LASpeicherort"))
                    RegLoeschen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "LASpeicherort")
                End If
                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Speicherort", UCase(tmp))
            End If
            Return Trim(tmp)
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, GibRegKey(Ueberweisungen), "Speicherort", value)
        End Set
    End Property
    ''' <summary>
    ''' Stored only under the direct-debit subkey; there is no transfer counterpart.
    ''' </summary>
    Public Property OffSetTage As Integer
        Get
            Return IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYLASTSCHRIFTEN, "OffsetTage"))
        End Get
        Set(value As Integer)
            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEYLASTSCHRIFTEN, "OffsetTage", CStr(value))
        End Set
    End Property

    ''' <summary>
    ''' Empty handler for the base class's DisposeWS event; nothing here needs releasing.
    ''' </summary>
    Private Sub clsProgDaten_DisposeWS() Handles Me.DisposeWS
    End Sub
End Class
