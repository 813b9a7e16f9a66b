' DRAkte keeps the data of an enforcement order as typed properties over a string-keyed store
' reached through [Property]. It also keeps a numbered list of address entries (GesetzlVGL), which
' is read and written through Erw_Holen and Erw_Speichern, with ErwInfo(2, 0) giving the entry
' count. Flag properties pass their values through clsRtm.IntVal, and almost every setter marks
' the record changed through mDirty. Reading or writing a GesetzlVGL entry also moves
' mAktuellerGesetzlVGL, which AktuellerGesetzlVGL then reports. A bad entry index is reported by
' setting clsCommon.F to 9 instead of throwing.
Imports Workshop.WSRtmNet

Partial Public Class DRAkte
    Inherits WSDispose
    Implements WSRtmNet.iRecordChecker

    ''' <summary>
    ''' Store keys used only by the two properties in the Handling region; they are separate strings
    ''' from the keys written by the Vorpfaendung property further up.
    ''' </summary>
    Private Const ANZAHLVORPF As String = "ANZAHLVORPF"
    Private Const VORPF As String = "VORPFAENDUNG"

    ''' <summary>
    ''' Entries are numbered from 1, and Index defaults to 1. On a valid read, the getter copies
    ''' five text fields and the "ZU" value out of one extension record into a new Adresse. On a bad
    ''' index it returns Nothing and leaves F = 9.
    ''' </summary>
    Public Property GesetzlVGL(Optional Index As Integer = 1) As Adresse
        Get
            ' Ten slots (0 to 9), of which only 0 to 4 and 8 are mapped to address fields; the
            ' other slots are never read here.
            Dim werte(9) As String
            Dim adr As Adresse = Nothing
            Dim anzahl As Integer

            ' anzahl is still 0 at this point, so this is just ErwInfo(2, 0), the same count
            ' AnzahlGesetzlVGL reports.
            anzahl = Me.ErwInfo(2, 0) + anzahl

            ' Valid reads are 1..anzahl; with 3 stored entries, Index 0 or 4 sets F = 9 and
            ' returns Nothing, so callers must check the result or F.
            If Index < 1 OrElse Index > anzahl Then
                WSRtmNet.clsCommon.F = 9
            Else
                ' Reading an entry has a side effect: it becomes the current entry that
                ' AktuellerGesetzlVGL returns.
                mAktuellerGesetzlVGL = Index
                ' Fills werte in place from the extension record numbered Index; the slot layout
                ' below must match the one the setter writes.
                Erw_Holen(Enums.AkteErweiterung.erwGESETZLVGL, Index, werte, 0, 0)
                adr = New Adresse
                With adr
                    .Name1 = werte(0)
                    .Name2 = werte(1)
                    .Strasse = werte(2)
                    .PLZOrt = werte(3)
                    .Az = werte(4)
                    ' Slot 8 travels through the Adresse's generic Property bag under key "ZU",
                    ' not through a typed field.
                    .Property("ZU") = werte(8)
                End With
                ' Further address data is looked up only when mNoRecordSearch is False; otherwise
                ' the caller gets just the fields copied above.
                If mNoRecordSearch = False Then
                    FindAdressData(adr, Nothing)
                End If
            End If
            Return adr
        End Get
        Set(value As Adresse)
            ' Same slot layout as the getter, so a value written here reads back into the same
            ' Adresse fields.
            Dim anzahl As Integer
            Dim werte(9) As String

            anzahl = Me.ErwInfo(2, 0) + anzahl

            ' The upper bound is one higher than in the getter, so a write can append exactly one
            ' new entry: with 3 entries, Index 4 is accepted and Index 5 sets F = 9.
            If Index < 1 OrElse Index > anzahl + 1 Then
                WSRtmNet.clsCommon.F = 9
            Else
                ' The index is made current before the write, as in the getter.
                mAktuellerGesetzlVGL = Index

                ' value must not be Nothing; the With block reads its members directly, which
                ' would throw a NullReferenceException.
                With value
                    werte(0) = .Name1
                    werte(1) = .Name2
                    werte(2) = .Strasse
                    werte(3) = .PLZOrt
                    werte(4) = .Az
                    werte(8) = .Property("ZU")
                End With
                ' Slots 0 to 4 and 8 carry data. This setter does not set mDirty, unlike the
                ' scalar properties below.
                Erw_Speichern(Enums.AkteErweiterung.erwGESETZLVGL, Index, werte, 0, 0)
                Erase werte
            End If
        End Set
    End Property

    ''' <summary>
    ''' The number of GesetzlVGL entries, and the upper bound for both the index checks above and
    ''' AktuellerGesetzlVGL.
    ''' </summary>
    Public ReadOnly Property AnzahlGesetzlVGL() As Integer
        Get
            AnzahlGesetzlVGL = Me.ErwInfo(2, 0)
        End Get
    End Property

    Public Property AktuellerGesetzlVGL As Integer
        Get
            ' Falls back to 1 whenever the stored index is outside 1..count. With 3 entries and a
            ' stored 5 it returns 1, and with 0 entries it still returns 1, so the result is not
            ' proof that an entry exists.
            If mAktuellerGesetzlVGL < 1 OrElse mAktuellerGesetzlVGL > Me.AnzahlGesetzlVGL Then
                AktuellerGesetzlVGL = 1
            Else
                AktuellerGesetzlVGL = mAktuellerGesetzlVGL
            End If
        End Get
        Set(value As Integer)
            ' An out-of-range value is ignored without error and without setting F, so the
            ' previous current entry stays in place.
            If value <= 0 OrElse value > Me.AnzahlGesetzlVGL Then Exit Property
            mAktuellerGesetzlVGL = value
        End Set
    End Property


#Region "GV-Stammdaten"

    ''' <summary>
    ''' Each Boolean here stores its value through clsRtm.IntVal under a key in the record's
    ''' property store. The getter converts the IntVal result back to Boolean implicitly, and every
    ''' setter sets mDirty so the change is picked up as unsaved.
    ''' </summary>
    Public Property PerGV6Erfasst As Boolean
        Get
            Return clsRtm.IntVal([Property]("PerGV6Erfasst"))
        End Get
        Set(value As Boolean)
            [Property]("PerGV6Erfasst") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property KeineZahlungsvereinbarung As Boolean
        Get
            Return clsRtm.IntVal([Property]("KeineZahlungsvereinbarung"))
        End Get
        Set(value As Boolean)
            [Property]("KeineZahlungsvereinbarung") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property FordGemaessGV6 As Boolean
        Get
            Return clsRtm.IntVal([Property]("FordGemaessGV6"))
        End Get
        Set(value As Boolean)
            [Property]("FordGemaessGV6") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property FordGemaessSonstigeAnlagen As Boolean
        Get
            Return clsRtm.IntVal([Property]("FordGemaessSonstigeAnlagen"))
        End Get
        Set(value As Boolean)
            [Property]("FordGemaessSonstigeAnlagen") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Quittungsvollmacht
    Public Property GeldEmpfangsvollmacht As Boolean
        Get
            ' The store key is "Geldempfang", not the property name; search for the key when
            ' tracing stored data.
            GeldEmpfangsvollmacht = clsRtm.IntVal([Property]("Geldempfang"))
        End Get
        Set(value As Boolean)
            [Property]("Geldempfang") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Vollmacht
    Public Property Vollmacht As Boolean
        Get
            ' The same key pattern as the flags above.
            Return clsRtm.IntVal([Property]("Vollmacht"))
        End Get
        Set(value As Boolean)
            [Property]("Vollmacht") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property TGPZahlungsfrist As String
        Get
            ' A non-empty stored value is normalized through clsCommon.DateTo8 on the way out. An
            ' empty value is returned as it is.
            Dim w As String = [Property]("TGPZahlungsfrist")
            If Len(w) > 0 Then
                w = clsCommon.DateTo8(w)
            End If
            Return w
        End Get
        Set(value As String)
            ' Stored exactly as passed, so the text read back can differ in format from what was
            ' written, because only the getter applies DateTo8.
            [Property]("TGPZahlungsfrist") = value
            mDirty = True
        End Set
    End Property

    Public Property TGPEinziehungTeilbetraege As Boolean
        Get
            Return clsRtm.IntVal([Property]("TGPEinziehungTeilbetraege"))
        End Get
        Set(value As Boolean)
            [Property]("TGPEinziehungTeilbetraege") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property TGPRatenhoehe As Double
        Get
            ' Read back through clsRtm.WSVal. An empty entry, which the setter writes for 0, is
            ' what the getter parses in that case.
            Return clsRtm.WSVal([Property]("TGPRatenhoehe"))
        End Get
        Set(value As Double)
            ' A rate of 0 is stored as an empty string rather than as formatted zero text, so "no
            ' rate" and "unset" look the same in the store.
            If value = 0 Then
                [Property]("TGPRatenhoehe") = String.Empty
            Else
                ' Any other amount is formatted by clsRtm.WSStr with 2 and two False flags before
                ' storage.
                [Property]("TGPRatenhoehe") = clsRtm.WSStr(value, 2, False, False)
            End If
            mDirty = True
        End Set
    End Property

    ' Rhythmus
    Public Property TGPRhytmus As Enums.eRhythmus
        Get
            ' The enum is stored as the text of its underlying number (CStr on an enum yields the
            ' number), and it is read back through IntVal into Enums.eRhythmus.
            Return clsRtm.IntVal([Property]("TGPRhytmus"))
        End Get
        Set(value As Enums.eRhythmus)
            [Property]("TGPRhytmus") = CStr(value)
            mDirty = True
        End Set
    End Property

    Public Property TGPKeineAbweichungErlaubt As Boolean
        Get
            Return clsRtm.IntVal([Property]("TGPKeineAbweichungErlaubt"))
        End Get
        Set(value As Boolean)
            [Property]("TGPKeineAbweichungErlaubt") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property TGPWeisungen As String
        Get
            Return [Property]("TGPWeisungen")
        End Get
        Set(value As String)
            ' Nothing and "" both end up as String.Empty in the store, since Len(Nothing) is 0 in
            ' VB.
            If Len(value) > 0 Then
                [Property]("TGPWeisungen") = value
            Else
                [Property]("TGPWeisungen") = String.Empty
            End If
            mDirty = True
        End Set
    End Property

    ' GP nur gütliche Erledigung
    Public Property NurGuetlicheErledigung As Boolean
        Get
            ' The store key is "GuetlicheErledigung", which differs from the property name.
            Return clsRtm.IntVal([Property]("GuetlicheErledigung"))
        End Get
        Set(value As Boolean)
            [Property]("GuetlicheErledigung") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Art der Zustellung
    Public Property ArtDerZustellung As Enums.eZustellart
        Get
            ' Stored as numeric text under the key "ArtZustellung" and read back through IntVal
            ' into Enums.eZustellart, as with TGPRhytmus.
            Return clsRtm.IntVal([Property]("ArtZustellung"))
        End Get
        Set(value As Enums.eZustellart)
            [Property]("ArtZustellung") = CStr(value)
            mDirty = True
        End Set
    End Property

#End Region

#Region "Vollstreckungsauftrag"

    ' Versuche VA und Kosten erfolglos - Abnahmeantrag ohne Pfaendung
    Public Property AbnahmeVAK_OhnePfaendung As Boolean
        Get
            ' The flags of the Vollstreckungsauftrag region follow the same IntVal and mDirty
            ' pattern as the flags above.
            Return clsRtm.IntVal([Property]("AbnahmeVAK_OhnePfaendung"))
        End Get
        Set(value As Boolean)
            [Property]("AbnahmeVAK_OhnePfaendung") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Versuche VA und Kosten erfolglos - Abnahmeantrag mit Pfaendung
    Public Property AbnahmeVAK_MitPfaendung As Boolean
        Get
            Return clsRtm.IntVal([Property]("AbnahmeVAK_MitPfaendung"))
        End Get
        Set(value As Boolean)
            [Property]("AbnahmeVAK_MitPfaendung") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Versuche VA und Kosten erfolglos - Unterlagen anbei
    Public Property VollstreckungsunterlagenZurueck As Boolean
        Get
            VollstreckungsunterlagenZurueck = clsRtm.IntVal([Property]("VollstreckungsunterlagenZurueck"))
        End Get
        Set(value As Boolean)
            [Property]("VollstreckungsunterlagenZurueck") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property VAK_Einleiten As Boolean
        Get
            VAK_Einleiten = clsRtm.IntVal([Property]("VAK_Einleiten"))
        End Get
        Set(value As Boolean)
            [Property]("VAK_Einleiten") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property ErneuteVAK As Boolean
        Get
            ErneuteVAK = clsRtm.IntVal([Property]("ErneuteVAK"))
        End Get
        Set(value As Boolean)
            [Property]("ErneuteVAK") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Vermögensverhältnisse geändert
    Public Property VermoegensverhaeltnisGeaendert As String
        Get
            ' Free text stored unchanged under its own key; this is separate from
            ' Aenderung_Vermoegensverhaeltnisse further down, which uses a different key.
            Return [Property]("VermoegensverhaeltnisGeaendert")
        End Get
        Set(value As String)
            [Property]("VermoegensverhaeltnisGeaendert") = value
            mDirty = True
        End Set
    End Property

    ' GL, Unterlagen anbei
    Public Property GlaubhaftMachung As String
        Get
            Return [Property]("GlaubhaftMachung")
        End Get
        Set(value As String)
            [Property]("GlaubhaftMachung") = value
            mDirty = True
        End Set
    End Property

    ' andere Angaben des GL
    Public Property WeitereAngabenVAK As String
        Get
            Return [Property]("WeitereAngabenVAK")
        End Get
        Set(value As String)
            [Property]("WeitereAngabenVAK") = value
            mDirty = True
        End Set
    End Property

#End Region

#Region "Ermächtigungen"

    ' Erlass HB
    Public Property ErlassHaftbefehl As Boolean
        Get
            ' Each Ermächtigungen flag is an independent key. Setting one does not change any
            ' related flag, such as Vorpfaendung together with Vorpfaendung_Pfaendbare_Forderung.
            ErlassHaftbefehl = clsRtm.IntVal([Property]("ErlassHaftbefehl"))
        End Get
        Set(value As Boolean)
            [Property]("ErlassHaftbefehl") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' HB Mangelliste GL
    Public Property HB_AnGL As Boolean
        Get
            HB_AnGL = clsRtm.IntVal([Property]("HB_AnGL"))
        End Get
        Set(value As Boolean)
            [Property]("HB_AnGL") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' HB Mangelliste DGL 
    Public Property HB_AnGLV As Boolean
        Get
            HB_AnGLV = clsRtm.IntVal([Property]("HB_AnGLV"))
        End Get
        Set(value As Boolean)
            [Property]("HB_AnGLV") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property HB_AnGV As Boolean
        Get
            HB_AnGV = clsRtm.IntVal([Property]("HB_AnGV"))
        End Get
        Set(value As Boolean)
            [Property]("HB_AnGV") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' HB Verhaftung Schuldner
    Public Property VerhaftungSchuldner As Boolean
        Get
            VerhaftungSchuldner = clsRtm.IntVal([Property]("VerhaftungSchuldner"))
        End Get
        Set(value As Boolean)
            [Property]("VerhaftungSchuldner") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Vorpfaendung
    Public Property Vorpfaendung As Boolean
        Get
            ' The key "Vorpfaendung" is a different string from the VORPF constant used by
            ' HatVorpfaendung.
            Vorpfaendung = clsRtm.IntVal([Property]("Vorpfaendung"))
        End Get
        Set(value As Boolean)
            [Property]("Vorpfaendung") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Vorpfaendung Pfaendbare Forderung
    Public Property Vorpfaendung_Pfaendbare_Forderung As Boolean
        Get
            Vorpfaendung_Pfaendbare_Forderung = clsRtm.IntVal([Property]("Vorpfaendung_Pfaendbare_Forderung"))
        End Get
        Set(value As Boolean)
            [Property]("Vorpfaendung_Pfaendbare_Forderung") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Vorpfaendung Forderungen
    Public Property Vorpfaendung_folgender_Forderungen As String
        Get
            ' Free text stored and returned unchanged, with no empty-string normalization.
            Return [Property]("Vorpfaendung_folgender_Forderungen")
        End Get
        Set(value As String)
            [Property]("Vorpfaendung_folgender_Forderungen") = value
            mDirty = True
        End Set
    End Property

#End Region

#Region "Pfändungen, Ermittlungen und Auskünfte"

#Region "Pfändungen"

    ' P von körperlichen Sachen
    Public Property Pfaendung_Sachen As Boolean
        Get
            ' The Pfändungen flags use the same IntVal and mDirty pattern, one key per flag.
            Pfaendung_Sachen = clsRtm.IntVal([Property]("Pfaendung_Sachen"))
        End Get
        Set(value As Boolean)
            [Property]("Pfaendung_Sachen") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' P eines Wechsels
    Public Property Pfaendung_Wechsel As Boolean
        Get
            Pfaendung_Wechsel = clsRtm.IntVal([Property]("Pfaendung_Wechsel"))
        End Get
        Set(value As Boolean)
            [Property]("Pfaendung_Wechsel") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Taschenpfändung
    Public Property Pfaendung_Taschen As Boolean
        Get
            Pfaendung_Taschen = clsRtm.IntVal([Property]("Pfaendung_Taschen"))
        End Get
        Set(value As Boolean)
            [Property]("Pfaendung_Taschen") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Pfaendung nach VAK
    Public Property Pfaendung_nach_VAK As Boolean
        Get
            Pfaendung_nach_VAK = clsRtm.IntVal([Property]("Pfaendung_nach_VAK"))
        End Get
        Set(value As Boolean)
            [Property]("Pfaendung_nach_VAK") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' keine Pfaendung auf Grund erloschener Fruchtlosigkeit
    Public Property Pfaendung_keine_Fruchtlosigkeit As Boolean
        Get
            Pfaendung_keine_Fruchtlosigkeit = clsRtm.IntVal([Property]("Pfaendung_keine_Fruchtlosigkeit"))
        End Get
        Set(value As Boolean)
            [Property]("Pfaendung_keine_Fruchtlosigkeit") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' weitere Hinweise zur Pfaendung
    Public Property Pfaendung_Hinweise As String
        Get
            ' Free-text notes are stored unchanged; Nothing is passed through to the store as it
            ' is.
            Return [Property]("Pfaendung_Hinweise")
        End Get
        Set(value As String)
            [Property]("Pfaendung_Hinweise") = value
            mDirty = True
        End Set
    End Property

#End Region

#Region "Ermittlungen"

    ' Schuldner unbekannt verzogen
    Public Property Unbekannt_Verzogen As Boolean
        Get
            ' The Ermittlungen flags are independent keys, with the same storage pattern as above.
            Unbekannt_Verzogen = clsRtm.IntVal([Property]("Unbekannt_Verzogen"))
        End Get
        Set(value As Boolean)
            [Property]("Unbekannt_Verzogen") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Negativauskunft Einwohnermeldeamt
    Public Property Negativauskunft_EMA As Boolean
        Get
            Negativauskunft_EMA = clsRtm.IntVal([Property]("Negativauskunft_EMA"))
        End Get
        Set(value As Boolean)
            [Property]("Negativauskunft_EMA") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Ermittlung EMA
    Public Property Ermittlung_EMA As Boolean
        Get
            Ermittlung_EMA = clsRtm.IntVal([Property]("Ermittlung_EMA"))
        End Get
        Set(value As Boolean)
            [Property]("Ermittlung_EMA") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Ermittlung AZR
    Public Property Ermittlung_AZR As Boolean
        Get
            Ermittlung_AZR = clsRtm.IntVal([Property]("Ermittlung_AZR"))
        End Get
        Set(value As Boolean)
            [Property]("Ermittlung_AZR") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Ermittlung DRV
    Public Property Ermittlung_DRV As Boolean
        Get
            Ermittlung_DRV = clsRtm.IntVal([Property]("Ermittlung_DRV"))
        End Get
        Set(value As Boolean)
            [Property]("Ermittlung_DRV") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Ermittlung KBA
    Public Property Ermittlung_KBA As Boolean
        Get
            Ermittlung_KBA = clsRtm.IntVal([Property]("Ermittlung_KBA"))
        End Get
        Set(value As Boolean)
            [Property]("Ermittlung_KBA") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Ermittlung Handelsregister
    Public Property Ermittlung_Handelsregister As Boolean
        Get
            Ermittlung_Handelsregister = clsRtm.IntVal([Property]("Ermittlung_Handelsregister"))
        End Get
        Set(value As Boolean)
            [Property]("Ermittlung_Handelsregister") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Ermittlung Gewerbe Behörden
    Public Property Ermittlung_GewerbeBehoerden As Boolean
        Get
            Ermittlung_GewerbeBehoerden = clsRtm.IntVal([Property]("Ermittlung_GewerbeBehoerden"))
        End Get
        Set(value As Boolean)
            [Property]("Ermittlung_GewerbeBehoerden") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' weitere Hinweise zur Ermittlung
    Public Property Ermittlung_Hinweise As String
        Get
            ' Unchanged free text, like Pfaendung_Hinweise.
            Return [Property]("Ermittlung_Hinweise")
        End Get
        Set(value As String)
            [Property]("Ermittlung_Hinweise") = value
            mDirty = True
        End Set
    End Property

#End Region

#Region "Auskünfte"

    ' Auskunft DRV
    Public Property Auskunft_DRV As Boolean
        Get
            ' The Auskünfte flags are independent keys, with the same storage pattern.
            Auskunft_DRV = clsRtm.IntVal([Property]("Auskunft_DRV"))
        End Get
        Set(value As Boolean)
            [Property]("Auskunft_DRV") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Auskunft BzSt
    Public Property Auskunft_BzSt As Boolean
        Get
            Auskunft_BzSt = clsRtm.IntVal([Property]("Auskunft_BzSt"))
        End Get
        Set(value As Boolean)
            [Property]("Auskunft_BzSt") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Auskunft KBA
    Public Property Auskunft_KBA As Boolean
        Get
            Auskunft_KBA = clsRtm.IntVal([Property]("Auskunft_KBA"))
        End Get
        Set(value As Boolean)
            [Property]("Auskunft_KBA") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Auskunft weil keine VAK
    Public Property Auskunft_keine_VAK As Boolean
        Get
            Auskunft_keine_VAK = clsRtm.IntVal([Property]("Auskunft_keine_VAK"))
        End Get
        Set(value As Boolean)
            [Property]("Auskunft_keine_VAK") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

#End Region

#End Region

#Region "Weitere Aufträge"

    ' Änderung Vermögensverhältnisse
    Public Property Aenderung_Vermoegensverhaeltnisse As String
        Get
            ' Free text under its own key; it does not share storage with
            ' VermoegensverhaeltnisGeaendert.
            Return [Property]("Aenderung_Vermoegensverhaeltnisse")
        End Get
        Set(value As String)
            [Property]("Aenderung_Vermoegensverhaeltnisse") = value
            mDirty = True
        End Set
    End Property

    ' Aufträge ohne Reihenfolge
    Public Property Auftraege_ohne_Reihenfolge As String
        Get
            ' Unchanged text. The ordering flags and texts below are separate keys, and nothing
            ' here keeps them consistent with each other.
            Return [Property]("Auftraege_ohne_Reihenfolge")
        End Get
        Set(value As String)
            [Property]("Auftraege_ohne_Reihenfolge") = value
            mDirty = True
        End Set
    End Property

    ' Auftrag Pfändung zuerst
    Public Property Auftraege_Pfaendung_zuerst As Boolean
        Get
            ' Auftraege_Pfaendung_zuerst and Auftraege_Pfaendung_nach_VAK are separate flags that
            ' can both be True at once.
            Auftraege_Pfaendung_zuerst = clsRtm.IntVal([Property]("Auftraege_Pfaendung_zuerst"))
        End Get
        Set(value As Boolean)
            [Property]("Auftraege_Pfaendung_zuerst") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Auftrag Pfändung nach VAK
    Public Property Auftraege_Pfaendung_nach_VAK As Boolean
        Get
            Auftraege_Pfaendung_nach_VAK = clsRtm.IntVal([Property]("Auftraege_Pfaendung_nach_VAK"))
        End Get
        Set(value As Boolean)
            [Property]("Auftraege_Pfaendung_nach_VAK") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    ' Aufträge die zuerst zu bearbeiten sind
    Public Property Auftraege_Zuerst As String
        Get
            ' Free-text lists of orders, split into those to handle first and those to handle
            ' afterwards, each stored under its own key.
            Return [Property]("Auftraege_Zuerst")
        End Get
        Set(value As String)
            [Property]("Auftraege_Zuerst") = value
            mDirty = True
        End Set
    End Property

    ' Aufträge die danach zu bearbeiten sind
    Public Property Auftraege_Danach As String
        Get
            Return [Property]("Auftraege_Danach")
        End Get
        Set(value As String)
            [Property]("Auftraege_Danach") = value
            mDirty = True
        End Set
    End Property

    ' Sonstige Angaben zu Aufträgen
    Public Property Auftraege_Sonstige_Angaben As String
        Get
            Return [Property]("Auftraege_Sonstige_Angaben")
        End Get
        Set(value As String)
            [Property]("Auftraege_Sonstige_Angaben") = value
            mDirty = True
        End Set
    End Property

    ''' <summary>
    ''' The key is built by appending the index, so Index 3 uses "WeitereAuftraege3". There is no
    ''' range check, so any integer, including 0 or a negative one, creates its own key.
    ''' </summary>
    Public Property WeitereAuftraege(Index As Integer) As String
        Get
            Return [Property]("WeitereAuftraege" & Index)
        End Get
        Set(value As String)
            [Property]("WeitereAuftraege" & Index) = value
            mDirty = True
        End Set
    End Property

#End Region

#Region "Übersendung / Weiterleitung"

    ''' <summary>
    ''' The Übersendung flags use the same IntVal and mDirty pattern.
    ''' </summary>
    Public Property UebersendungProtokoll As Boolean
        Get
            UebersendungProtokoll = clsRtm.IntVal([Property]("UebersendungProtokoll"))
        End Get
        Set(value As Boolean)
            [Property]("UebersendungProtokoll") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property UebersendungGesamtprotokoll As Boolean
        Get
            UebersendungGesamtprotokoll = clsRtm.IntVal([Property]("UebersendungGesamtprotokoll"))
        End Get
        Set(value As Boolean)
            [Property]("UebersendungGesamtprotokoll") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property HinweisAufenthaltsortSchuldner As String
        Get
            ' Free text stored unchanged.
            Return [Property]("HinweisAufenthaltsortSchuldner")
        End Get
        Set(value As String)
            [Property]("HinweisAufenthaltsortSchuldner") = value
            mDirty = True
        End Set
    End Property

    Public Property UebersendungVAKElektronisch As Boolean
        Get
            UebersendungVAKElektronisch = clsRtm.IntVal([Property]("UebersendungVAKElektronisch"))
        End Get
        Set(value As Boolean)
            [Property]("UebersendungVAKElektronisch") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property Weiterleitung As Boolean
        Get
            ' The same flag pattern, under the key "Weiterleitung".
            Return clsRtm.IntVal([Property]("Weiterleitung"))
        End Get
        Set(value As Boolean)
            [Property]("Weiterleitung") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

#End Region

#Region "Sonstiges"

    Public Property TeilnahmeTerminVAK As Boolean
        Get
            ' The Sonstiges flags and texts follow the same storage pattern.
            Return clsRtm.IntVal([Property]("TeilnahmeTerminVAK"))
        End Get
        Set(value As Boolean)
            [Property]("TeilnahmeTerminVAK") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property TeilnahmeSonstigeTermine As String
        Get
            Return [Property]("TeilnahmeSonstigeTermine")
        End Get
        Set(value As String)
            [Property]("TeilnahmeSonstigeTermine") = value
            mDirty = True
        End Set
    End Property

    ' VorsteuerAbzug
    Public Property VorsteuerAbzug As Boolean
        Get
            Return clsRtm.IntVal([Property]("VorsteuerAbzug"))
        End Get
        Set(value As Boolean)
            [Property]("VorsteuerAbzug") = clsRtm.IntVal(value)
            mDirty = True
        End Set
    End Property

    Public Property SonstigeHinweise As String
        Get
            Return [Property]("SonstigeHinweise")
        End Get
        Set(value As String)
            [Property]("SonstigeHinweise") = value
            mDirty = True
        End Set
    End Property

    Public Property Antragsdatum As String
        Get
            ' DateTo8 is applied only to a non-empty stored value. Unlike TGPZahlungsfrist, which
            ' returns the empty text, an unset date returns Nothing here.
            If Len([Property]("Antragsdatum")) > 0 Then Return clsCommon.DateTo8([Property]("Antragsdatum"))
            Return Nothing
        End Get
        Set(value As String)
            ' Stored raw, with the same round-trip caveat as TGPZahlungsfrist.
            [Property]("Antragsdatum") = value
            mDirty = True
        End Set
    End Property

#End Region

#Region "Handling"

    Public Property HatVorpfaendung As Boolean
        Get
            ' Uses the VORPF constant as its key, so this flag is read independently of the
            ' Vorpfaendung property.
            Return clsRtm.IntVal([Property](VORPF))
        End Get
        Set(value As Boolean)
            ' Unlike the flags above, this setter does not set mDirty.
            [Property](VORPF) = clsRtm.IntVal(value)
        End Set
    End Property

    ' Anzahl Vorpfaendungen
    Public Property AnzahlVorpfaendungen As Integer
        Get
            ' Read back through IntVal under the ANZAHLVORPF key.
            Return clsRtm.IntVal([Property](ANZAHLVORPF))
        End Get
        Set(value As Integer)
            ' The Integer goes into the store without IntVal or WSStr and does not set mDirty.
            [Property](ANZAHLVORPF) = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Two public events whose handler delegate types are HalloErweiterungEventHandler and
    ''' HalloTilgungsplanEventHandler.
    ''' </summary>
    Public Event HalloErweiterung As HalloErweiterungEventHandler
    Public Event HalloTilgungsplan As HalloTilgungsplanEventHandler

#Region "Gewaltschutz"

    ''' <summary>
    ''' Obsolete with error set to True makes any reference to this property a compile-time error
    ''' that shows the given message.
    ''' </summary>
    <Obsolete("Bitte 'Vorkommnisse' benutzen", True)>
    Public Property Gewalt As Integer

    ''' <summary>
    ''' Also marked as a compile error when used; the message points to Vorkommnisse.Count.
    ''' </summary>
    <Obsolete("Bitte stattdessen 'Vorkommnisse.Count' benutzen", True)>
    Public ReadOnly Property AnzahlGewalt As Integer

#End Region

    ''' <summary>
    ''' Any use is a compile error; the message points to StatistikNeu.Count.
    ''' </summary>
    <Obsolete("Bitte stattdessen 'StatistikNeu.Count' benutzen", True)>
    Public ReadOnly Property AnzahlStatistikNeu As Integer

    ''' <summary>
    ''' Any use is a compile error; the message points to Ratenzahlung.Aktiv.
    ''' </summary>
    <Obsolete("Bitte 'Ratenzahlung.Aktiv' benutzen", True)>
    Public ReadOnly Property HatRatenzahlung As Boolean

End Class
