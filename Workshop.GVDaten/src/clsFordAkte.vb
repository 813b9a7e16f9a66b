' Wraps one database record of type clsWSRecord and exposes its numbered fields as typed
' properties. Yes/no flags are stored as "J"/"N", and an empty flag field falls back to the
' clsFordKonfiguration defaults. The booking chain is read lazily into a cache, and every read or
' write of it is validated by clsDatenKontrolleFord367. Assigning Record clears that cache and the
' in-memory totals, so Record must be set before nearly any other member is used. Drucken counts
' the bookings, fixes the currency texts, has clsFord compute and print, and then writes the
' record back, while SpeichernUnter and AZAendern obtain a unique file number through a repeating
' dialog.
Imports Signing.wsSigning
Imports WSHelper.clsXMLTools
Imports System.ServiceModel
Imports Workshop.WSRtmNet

Public Class clsFordAkte
    Inherits WSRtmNet.WSDispose

    ''' <summary>
    ''' Subfolder name placed between WSStart.App_DataDir and the numeric ID when DocPath builds a
    ''' document folder.
    ''' </summary>
    Private Const DOKUMENTENVERZEICHNIS As String = "Dok"
    ''' <summary>
    ''' Field numbers into mRecord.Fields, starting at 1. SpeichernUnter's hard-coded Fields(1) and
    ''' AZPruefen's Exist(..., 1) both rely on the file number being field 1.
    ''' </summary>
    Const fFORD_AZ = 1
    Const fFORD_RUBRUM = 2
    Const fFORD_MEMOINTERN = 3
    Const fFORD_MEMO = 4
    Const fFORD_BUCHUNGEN = 5
    Const fFORD_ENDDATUM = 6
    Const fFORD_SALDODATUM = 7
    Const fFORD_SALDO = 8
    Const fFORD_TAGESZINS = 9
    Const fFORD_ARTBER = 10
    Const fFORD_WAEHRUNG = 11
    Const fFORD_BGB497 = 12
    Const fFORD_MIO = 13
    Const fFORD_LINIEN = 14
    Const fFORD_ZINSBUCH = 15
    Const fFORD_ZUSAMMEN = 16
    Const fFORD_PAPIER = 17
    Const fFORD_SCHRIFT = 18
    Const fFORD_KOSTENSTELLE = 19
    Const fFORD_ID = 20
    Const fFORD_GLNAME1 = 21
    Const fFORD_GLNAME2 = 22
    Const fFORD_GLSTRASSE = 23
    Const fFORD_GLPLZORT = 24
    Const fFORD_GLAZ = 25
    Const fFORD_SCHNAME1 = 26
    Const fFORD_SCHNAME2 = 27
    Const fFORD_SCHSTRASSE = 28
    Const fFORD_SCHPLZORT = 29
    Const fFORD_SCHAZ = 30
    Const fFORD_BEZEICHNUNGZUSATZADR = 31
    Const fFORD_ZUSATZADRNAME1 = 32
    Const fFORD_ZUSATZADRNAME2 = 33
    Const fFORD_ZUSATZADRSTRASSE = 34
    Const fFORD_ZUSATZADRPLZORT = 35
    Const fFORD_ZUSATZADRAZ = 36
    Const nrFORD_MEMOINTERN = 1

    ''' <summary>
    ''' Almost every property dereferences this without a null check; only Schreiben and FordID
    ''' tolerate Nothing.
    ''' </summary>
    Private mRecord As clsWSRecord
    ''' <summary>
    ''' Cached two-dimensional content of chain 5; while unbound, KetteLesen reloads it from the
    ''' record, and the Record setter and KetteGelesen = False unbind it.
    ''' </summary>
    Private mKette(,) As String
    ''' <summary>
    ''' Field descriptors loaded together with mKette; they stay empty until KetteLesen has read the
    ''' chain.
    ''' </summary>
    Private mKetteWSIO() As WSIO
    ''' <summary>
    ''' Cleared on every Record assignment, although the MemoVermerk and MemoVorbemerkungen
    ''' properties read and write the record fields directly.
    ''' </summary>
    Private mMemoVermerk As String
    Private mMemoVorbemerkungen As String
    ''' <summary>
    ''' Forderung and Zinsen live only in memory; nothing here writes them to the record, and a new
    ''' Record resets them to 0.
    ''' </summary>
    Private mForderung As Double
    Private mZinsen As Double
    Private mDruckStartDatum As Integer
    ''' <summary>
    ''' Source of defaults for flags, paper size and font divisor whenever the matching record field
    ''' is empty.
    ''' </summary>
    Private mConfig As clsFordKonfiguration

    Public WaehrungsText As String
    Public WaehrungsTextAlt As String

    ''' <summary>
    ''' The calculation object holds a back-reference to this instance through Akte; the DisposeWS
    ''' handler breaks that cycle.
    ''' </summary>
    Public clsFord As clsForderungsaufstellung = Nothing


    Public Sub New()
        ' The back-reference is set before anything else, so clsFord can reach this instance from
        ' the start.
        clsFord = New clsForderungsaufstellung With {.Akte = Me}
        mConfig = New clsFordKonfiguration(False)
    End Sub

    ''' <summary>
    ''' Setting a record discards all state derived from the previous one, so the first KetteLesen
    ''' afterwards rereads the chain.
    ''' </summary>
    Public Property Record() As clsWSRecord
        Get
            Return mRecord
        End Get
        Set(ByVal vRecord As clsWSRecord)
            mRecord = vRecord
            ' Without this erase, KetteLesen would keep returning the previous record's bookings.
            WSErase(mKette)
            WSErase(mKetteWSIO)
            mMemoVermerk = Nothing
            mMemoVorbemerkungen = Nothing
            mForderung = 0
            mZinsen = 0
            mDruckStartDatum = 0
        End Set
    End Property

    Public ReadOnly Property Felder() As Integer
        Get
            Return mRecord.Control.Felder
        End Get
    End Property

    Public Sub Schreiben()
        ' The log line runs even without a record; the null-conditional operators then give an
        ' empty path and skip Update.
        ErrPtnr.CallStack("[clsFordAkte/Schreiben] Ford367.DBD-Pfad: " & mRecord?.DB?.DBName)
        mRecord?.Update()
    End Sub


    ''' <summary>
    ''' Duplicates the current record under a new file number and makes the copy current. Returns
    ''' False if the dialog is cancelled (empty number) or DB.Add yields Nothing.
    ''' </summary>
    Public Function SpeichernUnter() As Boolean
        Dim strAZ As String
        Dim objNewRecord As clsWSRecord
        Dim intIndex As Integer
        Dim strKette(,) As String
        Dim nrKette As Integer

        strAZ = AZPruefen()
        If Len(strAZ) > 0 Then
            objNewRecord = mRecord.DB.Add
            If Not objNewRecord Is Nothing Then
                ' Copies every plain field first; chain fields are handled separately below.
                For intIndex = 1 To mRecord.Control.Felder
                    objNewRecord.Fields(intIndex) = mRecord.Fields(intIndex)
                Next
                ' For each chain field, the raw field value just copied is cleared and the chain
                ' content is transferred through Kette(...).Inhalt instead.
                For intIndex = 1 To mRecord.Control.AnzahlKetten
                    nrKette = mRecord.Control.KetteFeld(intIndex)
                    objNewRecord.Fields(nrKette) = Nothing
                    strKette = mRecord.Kette(nrKette).Inhalt
                    objNewRecord.Kette(nrKette).Inhalt = strKette
                Next
                objNewRecord.Fields(1) = strAZ
                ' The old record is reset and unlocked, and the copy is locked in its place.
                ' Assigning mRecord directly bypasses the Record setter, so the cached chain and
                ' the totals are kept.
                mRecord.Reset()
                mRecord.Locked = False
                mRecord = objNewRecord
                mRecord.Locked = True
                Return True
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' Renames the current record in place; a cancelled dialog leaves the file number unchanged.
    ''' </summary>
    Public Sub AZAendern()
        Dim strNeuesAZ As String
        strNeuesAZ = AZPruefen()
        If Len(strNeuesAZ) > 0 Then
            AZ = strNeuesAZ
        End If
    End Sub

    Public Property AZ() As String
        Get
            Return mRecord.Fields(fFORD_AZ)
        End Get
        Set(ByVal vAZ As String)
            mRecord.Fields(fFORD_AZ) = vAZ
        End Set
    End Property

    Public Property Geloescht() As Boolean
        Get
            Return mRecord.Deleted
        End Get
        Set(ByVal vDeleted As Boolean)
            mRecord.Deleted = vDeleted
        End Set
    End Property

    Public Property MemoVermerk() As String
        Get
            Return mRecord.Fields(fFORD_MEMOINTERN)
        End Get
        Set(ByVal strMemo As String)
            mRecord.Fields(fFORD_MEMOINTERN) = strMemo
        End Set
    End Property

    Public Property MemoVorbemerkungen() As String
        Get
            Return mRecord.Fields(fFORD_MEMO)
        End Get
        Set(ByVal strMemo As String)
            mRecord.Fields(fFORD_MEMO) = strMemo
        End Set
    End Property

    Public Property Waehrung() As String
        Get
            ' An empty field reads as "E", and UseDM compares against "E", so a record without a
            ' currency counts as not DM.
            If Len(mRecord.Fields(fFORD_WAEHRUNG)) = 0 Then
                Return "E"
            End If
            Return mRecord.Fields(fFORD_WAEHRUNG)
        End Get
        Set(ByVal vWaehrung As String)
            mRecord.Fields(fFORD_WAEHRUNG) = vWaehrung
        End Set
    End Property

    ''' <summary>
    ''' Empty field: configuration default; "J": True; any other stored text, such as "N" or "x":
    ''' False. The same rule applies to BGB497, Linien, Zinsbuchungen and Zusammenstellung.
    ''' </summary>
    Public Property MioZahlen() As Boolean
        Get
            Dim strMioZahlen As String = mRecord.Fields(fFORD_MIO)
            If Len(strMioZahlen) = 0 Then
                Return mConfig.MioZahlen
            End If
            Return strMioZahlen = "J"
        End Get
        Set(ByVal vMio As Boolean)
            mRecord.Fields(fFORD_MIO) = If(vMio, "J", "N")
        End Set
    End Property

    Public Property BGB497() As Boolean
        Get
            Dim strBGB497 As String = mRecord.Fields(fFORD_BGB497)
            If Len(strBGB497) = 0 Then
                Return mConfig.BGB497
            End If
            Return strBGB497 = "J"
        End Get
        Set(ByVal vBGB497 As Boolean)
            mRecord.Fields(fFORD_BGB497) = If(vBGB497, "J", "N")
        End Set
    End Property

    Public Property ArtBerechnung() As String
        Get
            Return mRecord.Fields(fFORD_ARTBER)
        End Get
        Set(ByVal vArt As String)
            mRecord.Fields(fFORD_ARTBER) = vArt
        End Set
    End Property

    Public Property Linien() As Boolean
        Get
            Dim strLinien As String = mRecord.Fields(fFORD_LINIEN)
            If Len(strLinien) = 0 Then
                Return mConfig.Linien
            End If
            Return strLinien = "J"
        End Get
        Set(ByVal vLinien As Boolean)
            mRecord.Fields(fFORD_LINIEN) = If(vLinien, "J", "N")
        End Set
    End Property

    Public Property Zinsbuchungen() As Boolean
        Get
            Dim strZins As String = mRecord.Fields(fFORD_ZINSBUCH)
            If Len(strZins) = 0 Then
                Return mConfig.ZinsBuchungen
            End If
            Return strZins = "J"
        End Get
        Set(ByVal vZinsen As Boolean)
            mRecord.Fields(fFORD_ZINSBUCH) = If(vZinsen, "J", "N")
        End Set
    End Property

    Public Property Zusammenstellung() As Boolean
        Get
            Dim strZusammen As String = mRecord.Fields(fFORD_ZUSAMMEN)
            If Len(strZusammen) = 0 Then
                Return mConfig.Zusammenstellung
            End If
            Return strZusammen = "J"
        End Get
        Set(ByVal vFlag As Boolean)
            mRecord.Fields(fFORD_ZUSAMMEN) = If(vFlag, "J", "N")
        End Set
    End Property

    Public Property Papiergroesse() As Integer
        Get
            ' Only values above 0 are taken from the record; anything else falls back to
            ' mConfig.Papier.
            Dim intPapier As Integer = clsRtm.IntVal(mRecord.Fields(fFORD_PAPIER))
            If intPapier > 0 Then
                Return intPapier
            End If
            Return mConfig.Papier
        End Get
        Set(ByVal vGroesse As Integer)
            mRecord.Fields(fFORD_PAPIER) = CStr(vGroesse)
        End Set
    End Property

    Public Property EndDatum() As String
        Get
            Return mRecord.Fields(fFORD_ENDDATUM)
        End Get
        Set(ByVal vDatum As String)
            mRecord.Fields(fFORD_ENDDATUM) = vDatum
        End Set
    End Property

    Public Property Kostenstelle() As String
        Get
            Return mRecord.Fields(fFORD_KOSTENSTELLE)
        End Get
        Set(ByVal vKostenstelle As String)
            mRecord.Fields(fFORD_KOSTENSTELLE) = vKostenstelle
        End Set
    End Property

    ''' <summary>
    ''' The only field getter that tolerates a missing record, returning Nothing in that case.
    ''' </summary>
    Public ReadOnly Property FordID() As String
        Get
            If Not mRecord Is Nothing Then
                Return mRecord.Fields(fFORD_ID)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Exposes the ID field number; AZPruefen also passes it to the input dialog.
    ''' </summary>
    Public ReadOnly Property IDFeldNr() As Integer
        Get
            Return fFORD_ID
        End Get
    End Property

    Public Property BezeichnungZusatzAdresse() As String
        Get
            Return mRecord.Fields(fFORD_BEZEICHNUNGZUSATZADR)
        End Get
        Set(vBezeichnung As String)
            mRecord.Fields(fFORD_BEZEICHNUNGZUSATZADR) = vBezeichnung
        End Set
    End Property

    Public Property Glaeubiger() As Adresse
        Get
            Dim objAdresse As Adresse = New Adresse
            With objAdresse
                .Name1 = mRecord.Fields(fFORD_GLNAME1)
                .Name2 = mRecord.Fields(fFORD_GLNAME2)
                .Strasse = mRecord.Fields(fFORD_GLSTRASSE)
                .PLZOrt = mRecord.Fields(fFORD_GLPLZORT)
                .Az = mRecord.Fields(fFORD_GLAZ)
            End With
            Return objAdresse
        End Get
        Set(objAdresse As Adresse)
            With objAdresse
                mRecord.Fields(fFORD_GLNAME1) = .Name1
                mRecord.Fields(fFORD_GLNAME2) = .Name2
                mRecord.Fields(fFORD_GLSTRASSE) = .Strasse
                mRecord.Fields(fFORD_GLPLZORT) = .PLZOrt
                mRecord.Fields(fFORD_GLAZ) = .Az
            End With
        End Set
    End Property

    Public Property Schuldner() As Adresse
        Get
            Dim objAdresse As Adresse = New Adresse
            With objAdresse
                .Name1 = mRecord.Fields(fFORD_SCHNAME1)
                .Name2 = mRecord.Fields(fFORD_SCHNAME2)
                .Strasse = mRecord.Fields(fFORD_SCHSTRASSE)
                .PLZOrt = mRecord.Fields(fFORD_SCHPLZORT)
                .Az = mRecord.Fields(fFORD_SCHAZ)
            End With
            Return objAdresse
        End Get
        Set(objAdresse As Adresse)
            With objAdresse
                mRecord.Fields(fFORD_SCHNAME1) = .Name1
                mRecord.Fields(fFORD_SCHNAME2) = .Name2
                mRecord.Fields(fFORD_SCHSTRASSE) = .Strasse
                mRecord.Fields(fFORD_SCHPLZORT) = .PLZOrt
                mRecord.Fields(fFORD_SCHAZ) = .Az
            End With
        End Set
    End Property

    Public Property ZusatzAdresse() As Adresse
        Get
            Dim objAdresse As Adresse = New Adresse
            With objAdresse
                .Name1 = mRecord.Fields(fFORD_ZUSATZADRNAME1)
                .Name2 = mRecord.Fields(fFORD_ZUSATZADRNAME2)
                .Strasse = mRecord.Fields(fFORD_ZUSATZADRSTRASSE)
                .PLZOrt = mRecord.Fields(fFORD_ZUSATZADRPLZORT)
                .Az = mRecord.Fields(fFORD_ZUSATZADRAZ)
            End With
            Return objAdresse
        End Get
        Set(objAdresse As Adresse)
            With objAdresse
                mRecord.Fields(fFORD_ZUSATZADRNAME1) = .Name1
                mRecord.Fields(fFORD_ZUSATZADRNAME2) = .Name2
                mRecord.Fields(fFORD_ZUSATZADRSTRASSE) = .Strasse
                mRecord.Fields(fFORD_ZUSATZADRPLZORT) = .PLZOrt
                mRecord.Fields(fFORD_ZUSATZADRAZ) = .Az
            End With
        End Set
    End Property

    ''' <summary>
    ''' Builds App_DataDir\Dok\&lt;id&gt;. Val normalises the ID, so "007" becomes "7" and "12abc"
    ''' becomes "12". An empty ID yields the Dok folder itself.
    ''' </summary>
    Public ReadOnly Property DocPath() As String
        Get
            Dim strFordID As String = String.Empty
            Dim strValue As String

            If Len(Me.FordID) > 0 Then
                strFordID = CStr(Val(Me.FordID))
            End If

            strValue = WSRtmNet.clsRtm.MakePath(
                                       {WSStart.App_DataDir,
                                        DOKUMENTENVERZEICHNIS,
                                        strFordID
                                       })

            If Len(strValue) > 0 Then
                ' The folder is passed to clsRtm.PathExists with True before the path is returned;
                ' the result of that call is ignored.
                clsRtm.PathExists(strValue, True, Nothing)
            End If
            Return strValue
        End Get
    End Property

    Public Property SaldoDatum() As String
        Get
            Return mRecord.Fields(fFORD_SALDODATUM)
        End Get

        Set(ByVal Datum As String)
            mRecord.Fields(fFORD_SALDODATUM) = Datum
        End Set
    End Property


    Public Property Saldo() As Double
        Get
            Return WSVal(mRecord.Fields(fFORD_SALDO))
        End Get

        Set(ByVal dblBetrag As Double)
            ' Stored as text through WSStr, so Saldo rereads the value after formatting rather
            ' than the exact Double that was set.
            mRecord.Fields(fFORD_SALDO) = WSStr(dblBetrag, 2, False, False)
        End Set
    End Property


    Public Property TagesZins() As Double
        Get
            TagesZins = WSVal(mRecord.Fields(fFORD_TAGESZINS))
        End Get
        Set(ByVal dblTagesZins As Double)
            mRecord.Fields(fFORD_TAGESZINS) = WSStr(dblTagesZins, clsRtm.eNullDarstellung.Keine, 3, False)
        End Set
    End Property

    ''' <summary>
    ''' The stored value is a divisor, and the getter returns 120 \ value: "10" gives "12", "15"
    ''' gives "8". The setter writes the raw value, so reading back does not return what was
    ''' written. With no positive stored value, the per-paper-size entry of mConfig is used, and 7
    ''' is the last fallback.
    ''' </summary>
    Public Property SchriftGroesse() As String
        Get
            Dim intSchriftgroesse As Integer = clsRtm.IntVal(mRecord.Fields(fFORD_SCHRIFT))

            If intSchriftgroesse > 0 Then
                intSchriftgroesse = 120 \ intSchriftgroesse
            ElseIf mConfig(Me.Papiergroesse) > 0 Then
                intSchriftgroesse = 120 \ mConfig(Me.Papiergroesse)
            Else
                intSchriftgroesse = 7
            End If

            Return CStr(intSchriftgroesse)
        End Get
        Set(vSchriftgroesse As String)
            mRecord.Fields(fFORD_SCHRIFT) = vSchriftgroesse
        End Set
    End Property

    Public Property Rubrum() As String
        Get
            Rubrum = mRecord.Fields(fFORD_RUBRUM)
        End Get
        Set(strRubrum As String)
            mRecord.Fields(fFORD_RUBRUM) = strRubrum
        End Set
    End Property

    ''' <summary>
    ''' Looks the file number up in the database under index 1, the index for field 1.
    ''' </summary>
    Private ReadOnly Property AZVorhanden(AZ As String, Index As Integer) As Boolean
        Get
            Return mRecord.DB.Exist(AZ, Index)
        End Get
    End Property

    ''' <summary>
    ''' Shows the input dialog prefilled with the current file number and repeats it until the entry
    ''' is free or the user cancels. Cancel leaves blnNochmal True, which ends the loop with an
    ''' empty result. Re-entering the current number also counts as taken and repeats the dialog.
    ''' </summary>
    Private Function AZPruefen() As String
        Dim objAZInput As clsFord367Code
        Dim blnInputOK As Boolean
        Dim blnNochmal As Boolean
        Dim strText As String = String.Empty
        Dim strNewAZ As String
        Dim strReturnAZ As String = String.Empty

        strNewAZ = AZ

        Do
            blnNochmal = True
            objAZInput = New clsFord367Code
            blnInputOK = objAZInput.ShowDialog("Akte speichern unter",
                                               "Geben Sie bitte ein neues Aktenzeichen ein:",
                                               strNewAZ,
                                               Declarations.eEditfieldTypen.typALLES,
                                               fFORD_ID,
                                               0,
                                               True,
                                               strText,
                                               "Akte speichern",
                                               Nothing,
                                               False,
                                               0)
            objAZInput = Nothing
            If blnInputOK Then
                strNewAZ = strNewAZ.Trim
                ' The name is inverted: True here means the number does not exist yet, which ends
                ' the loop and accepts the number.
                blnNochmal = Not AZVorhanden(strNewAZ, 1)
                If blnNochmal Then
                    strReturnAZ = strNewAZ
                Else
                    ' This text is shown in the next pass of the dialog.
                    strText = "Dieses Aktenzeichen existiert bereits, bitte wählen Sie ein anderes."
                End If
            End If
        Loop While Not blnNochmal
        Return strReturnAZ
    End Function


    Public ReadOnly Property SatzNummer() As Integer
        Get
            SatzNummer = mRecord.Satznummer
        End Get
    End Property

    ''' <summary>
    ''' Loads chain 5 on first use; both branches set True, so the final result is just the
    ''' KetteChecken verdict. Inhalt receives the cached array even when that check fails.
    ''' </summary>
    Public Function KetteLesen(ByRef Inhalt As String(,)) As Boolean
        Inhalt = Nothing
        If Not IsBound(mKette) Then
            ' Chain 5 has the same number as fFORD_BUCHUNGEN; KetteSchreiben uses the same
            ' hard-coded 5.
            With mRecord.Kette(5)
                mKette = .Inhalt
                mKetteWSIO = .Control.GetWSIOArray
            End With
            KetteLesen = True
        Else
            KetteLesen = True
        End If
        If KetteLesen Then
            With New clsDatenKontrolleFord367
                KetteLesen = .KetteChecken(mKette)
            End With
            Inhalt = mKette
        End If
    End Function

    ''' <summary>
    ''' The caller's array replaces the cache before validation. Only a passing check copies it into
    ''' chain 5 of the record. On failure the cache keeps the rejected array and the record is
    ''' unchanged.
    ''' </summary>
    Public Function KetteSchreiben(ByRef Inhalt As String(,)) As Boolean
        mKette = Inhalt
        With New clsDatenKontrolleFord367
            KetteSchreiben = .KetteChecken(mKette)
        End With
        If KetteSchreiben Then
            If KetteSchreiben Then
                mRecord.Kette(5).Inhalt = mKette
                mKette = Inhalt
            End If
        End If
    End Function

    ''' <summary>
    ''' Setting True has no effect; setting False drops the cache so the next KetteLesen rereads the
    ''' record.
    ''' </summary>
    Public Property KetteGelesen() As Boolean
        Get
            KetteGelesen = IsBound(mKette)
        End Get

        Set(vBool As Boolean)
            If Not vBool Then
                WSErase(mKette)
            End If
        End Set
    End Property

    Public Sub KetteWSIO(ByRef KetteWSIO() As WSIO)
        KetteWSIO = mKetteWSIO
    End Sub

    ''' <summary>
    ''' Same effect as setting Geloescht to False.
    ''' </summary>
    Public Sub Reaktivieren()
        mRecord.Deleted = False
    End Sub

    Public ReadOnly Property AktSatzNr() As Integer
        Get
            Return mRecord.Satznummer
        End Get
    End Property

    Public Property Forderung() As Double
        Get
            Return mForderung
        End Get
        Set(ByVal dblBetrag As Double)
            mForderung = dblBetrag
        End Set
    End Property

    Public Property Zinsen() As Double
        Get
            Return mZinsen
        End Get
        Set(ByVal dbZinsen As Double)
            mZinsen = dbZinsen
        End Set
    End Property

    ''' <summary>
    ''' Defaults to EUR as the current text and DM as the alternative, and swaps them when UseDM.
    ''' For example, Waehrung "D" gives WaehrungsText "DM" and WaehrungsTextAlt "EUR".
    ''' </summary>
    Public Sub CheckWaehrung()
        WaehrungsTextAlt = "DM"
        WaehrungsText = "EUR"
        If UseDM Then
            Dim text As String = WaehrungsText
            WaehrungsText = WaehrungsTextAlt
            WaehrungsTextAlt = text
        End If
    End Sub

    Public ReadOnly Property UseDM() As Boolean
        Get
            Return (Waehrung <> "E")
        End Get
    End Property

    Public ReadOnly Property AnzahlZeilen() As Integer
        Get
            ' Paper size 1 gives 48 lines per page; every other size gives 72.
            If Papiergroesse = 1 Then
                Return 48
            End If
            Return 72
        End Get
    End Property

    ''' <summary>
    ''' Returns False only when there are no bookings. It still returns True when the printer dialog
    ''' is declined, although nothing is computed or saved then. A caller-supplied Drucker skips the
    ''' dialog.
    ''' </summary>
    Public Function Drucken(Optional ByRef Drucker As Druck = Nothing) As Boolean
        Dim blnHeader As Boolean
        Dim blnSeitenumbruch As Boolean
        Dim intGroesse As Integer
        Dim blnLogo As Boolean
        Dim blnRandkontrolle As Boolean
        Dim blnZusammen As Boolean

        ' Reading AnzahlBuchungen also loads and validates the chain cache.
        If AnzahlBuchungen > 0 Then
            ' Currency texts and the calculation mode are set before Ford_Rechnen, which computes
            ' and prints in one pass.
            CheckWaehrung()
            clsFord.BerechnungsModusSetzen()

            Dim blnDruck As Boolean
            If Drucker Is Nothing Then
                With New clsFord367Code
                    blnDruck = .DruckerEinstellen(Me, Drucker, blnHeader, blnSeitenumbruch, intGroesse, blnLogo, blnRandkontrolle, blnZusammen, False)
                End With
            Else
                blnDruck = True
            End If
            DoEvents()
            If blnDruck Then
                clsFord.Ford_Rechnen(Drucker, FordEnums.eRechnen.RechnenUndDrucken, Nothing)
                ' The record is written only after a calculation and print run.
                Schreiben()
            End If
            Return True
        Else
            Return False
        End If
    End Function

    Public Property DruckStartDatum() As Integer
        Get
            Return mDruckStartDatum
        End Get
        Set(ByVal vDatum As Integer)
            mDruckStartDatum = vDatum
        End Set
    End Property

    ''' <summary>
    ''' The second dimension counts bookings: an upper bound of 4 gives 5. Returns 0 when the check
    ''' fails or the chain is empty.
    ''' </summary>
    Public ReadOnly Property AnzahlBuchungen() As Integer
        Get
            Dim strBuchung(,) As String = Nothing
            If Me.KetteLesen(strBuchung) Then
                If IsBound(strBuchung) Then
                    Return UBound(strBuchung, 2) + 1
                End If
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Clears the back-reference held by clsFord, then drops the record and configuration, so this
    ''' instance is unusable afterwards.
    ''' </summary>
    Private Sub clsFordAkte_DisposeWS() Handles Me.DisposeWS
        clsFord.Akte = Nothing
        clsFord = Nothing
        mConfig = Nothing
        mRecord = Nothing
    End Sub

End Class
