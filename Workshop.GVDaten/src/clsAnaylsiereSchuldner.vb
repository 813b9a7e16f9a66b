' Builds one debtor's data for a case (DRAkte) from value lists that depend on the XML type. The
' constructor initialises clsXMLVersion with that type and copies its address-type, gender and
' salutation lists. It then stores the case and sizes the address table, collects the debtor names
' and hands the given debtor number to AnalyseSchuldner. The lookup helpers fill cached parallel
' arrays on first use, splitting "key@text" or "key=display" entries, and search them without
' regard to case. The Find functions return 1-based positions or -1; GibID returns a 0-based
' index.
Imports Workshop.WSRtmNet

Partial Public Class clsAnaylsiereSchuldner

    Public Sub New(Akte As DRAkte, SchuldnerNr As Integer, Organisation As Boolean, XMLTyp As Enums.eXMLTyp)

        MyBase.New()

        ' VersionHelper already exists here because VB runs field initialisers right after
        ' MyBase.New, before the rest of the constructor.
        With VersionHelper

            ' Init must run first, because Anschriften, Geschlechter and Anreden are read from the
            ' helper after it has been initialised for XMLTyp.
            .Init(XMLTyp)

            mWLAnschriftenTyp = .Anschriften

            mWLGeschlechtMitID = .Geschlechter
            ' Only lists with at least two entries (UBound > 0) are processed; otherwise
            ' mWLGeschlecht is not assigned here.
            If UBound(mWLGeschlechtMitID) > 0 Then
                Dim pos As Integer
                ' The first entry alone decides the format. If it contains "@", every entry is cut
                ' after its first "@", so "3@Text" yields "Text"; entries without "@" stay Nothing
                ' in that branch.
                If InStr(mWLGeschlechtMitID(LBound(mWLGeschlechtMitID)), "@") > 0 Then
                    ReDim mWLGeschlecht(UBound(mWLGeschlechtMitID))
                    For i = LBound(mWLGeschlechtMitID) To UBound(mWLGeschlechtMitID)
                        pos = InStr(mWLGeschlechtMitID(i), "@")
                        If pos > 0 Then mWLGeschlecht(i) = Mid(mWLGeschlechtMitID(i), pos + 1)
                    Next
                Else
                    ' Without "@" both fields refer to the same array object, so no copy is made.
                    mWLGeschlecht = mWLGeschlechtMitID
                End If
            End If
            mWLAnreden = .Anreden
        End With

        mAkte = Akte

        mSchuldnerNr = SchuldnerNr

        mOrganisation = Organisation

        ' This runs before any caller can set NurEineSchuldnerAdresse, so the flag is still False
        ' and the table gets one column per address type.
        SchuldnerAnschriftenEinrichten()

        ' LeseSchuldner resets mSchuldnerNr to 1 whenever a case is present, but AnalyseSchuldner
        ' still receives the constructor's parameter.
        LeseSchuldner()
        AnalyseSchuldner(SchuldnerNr)
    End Sub

    Public Const ADRZUSATZFELDSTRASSEEAO = "StrasseEAO"
    Public Const ADRZUSATZFELDORTEAO = "OrtEAO"

    Private VersionHelper As New clsXMLVersion

    ''' <summary>
    ''' Parallel to mWLRegisterart_Mobiliar_Text: the same index holds the code and the text of one
    ''' register type.
    ''' </summary>
    Private mWLRegisterart_Mobiliar_Kennung() As String
    Private mWLRegisterart_Mobiliar_Text() As String
    ''' <summary>
    ''' Sized by SchuldnerAnschriftenEinrichten to 9 rows (0 to 8) and one column per address type,
    ''' or a single column.
    ''' </summary>
    Private mSchuldnerAnschriften(,) As String
    ''' <summary>
    ''' Parallel to mWLRechtsformenAnzeige: the stored value and the display text of one legal form
    ''' share an index.
    ''' </summary>
    Private mWLRechtsformenInhalt() As String
    Private mWLRechtsformenAnzeige() As String
    ''' <summary>
    ''' ReadOnly fields may only be assigned in the constructor, which is where the version lists
    ''' are copied in.
    ''' </summary>
    ReadOnly mWLAnschriftenTyp As String()
    ReadOnly mWLGeschlechtMitID() As String
    ReadOnly mWLGeschlecht() As String
    ReadOnly mWLAnreden() As String

    Public ReadOnly Property WLGeschlecht As String()
        Get
            Return mWLGeschlecht
        End Get
    End Property

    Private mWLStaaten() As String

    Private mIDRechtsform As Integer
    Private mIDGeburtsstaat As Integer
    Private mIDAnrede As Integer
    Private mIDRegisterart_Mobiliar As Integer
    Private mIDStaatOrganisation As Integer
    Private mIDAnschriftenTyp As Integer

    ReadOnly mAkte As DRAkte
    Private mSchRec As clsWSRecord

    Private mSchuldner As String
    Private mSchuldnerNr As Integer
    Private mVorname As String
    Private mNachname As String
    Private mTitel As String
    Private mSchFax As String
    Private mScheMail As String
    Private mGeburtsDatum As String
    Private mGeburtsstaat As String
    Private mGeburtsname As String
    Private mGeburtsort As String

    Private mOrganisation As Boolean


    Private mOrtsteil As String
    Private mNamensVorsatz As String
    Private mWeitererName As String
    Private mAnschriftenZusatz As String
    Private mIstZenVG As Boolean
    Private mRufname As String

    Private mBezeichnungAktuell As String
    Private mSitz As String
    Private mRegistergerichtOrt As String
    Private mRegisternummer As String
    Private mPLZOrt As String
    Private mStrasse As String
    Private mIDGeschlecht As Enums.eGeschlecht

    Private mAnschriftenIDs As String
    Private mNurEineSchuldneradresse As Boolean

    ''' <summary>
    ''' After construction this holds the pipe-separated name list built by LeseSchuldner, not a
    ''' single name.
    ''' </summary>
    Public Property Schuldner As String
        Get
            Schuldner = mSchuldner
        End Get
        Set(value As String)
            mSchuldner = value
        End Set
    End Property

    Public Property SchuldnerNr As Integer
        Get
            Return mSchuldnerNr
        End Get
        Set(value As Integer)
            mSchuldnerNr = value
        End Set
    End Property

    Public Property Vorname As String
        Get
            Return mVorname
        End Get
        Set(value As String)
            mVorname = value
        End Set
    End Property

    Public Property Nachname As String
        Get
            Return mNachname
        End Get
        Set(value As String)
            mNachname = value
        End Set
    End Property

    Public Property Titel As String
        Get
            Return mTitel
        End Get
        Set(value As String)
            mTitel = value
        End Set
    End Property

    Public Property SchFax As String
        Get
            Return mSchFax
        End Get
        Set(value As String)
            mSchFax = value
        End Set
    End Property

    Public Property ScheMail As String
        Get
            Return mScheMail
        End Get
        Set(value As String)
            mScheMail = value
        End Set
    End Property

    Public Property GeburtsDatum As String
        Get
            Return mGeburtsDatum
        End Get
        Set(value As String)
            mGeburtsDatum = value
        End Set
    End Property

    Public Property GeburtsOrt As String
        Get
            Return mGeburtsort
        End Get
        Set(value As String)
            mGeburtsort = value
        End Set
    End Property

    Public Property GeburtsStaat As String
        Get
            Return mGeburtsstaat
        End Get
        Set(value As String)
            mGeburtsstaat = value
        End Set
    End Property

    Public Property GeburtsName As String
        Get
            Return mGeburtsname
        End Get
        Set(value As String)
            mGeburtsname = value
        End Set
    End Property

    Public Property Organisation As Boolean
        Get
            Return mOrganisation
        End Get
        Set(value As Boolean)
            mOrganisation = value
        End Set
    End Property

    Public Property Ortsteil As String
        Get
            Return mOrtsteil
        End Get
        Set(value As String)
            mOrtsteil = value
        End Set
    End Property

    Public Property NamensVorsatz As String
        Get
            Return mNamensVorsatz
        End Get
        Set(value As String)
            mNamensVorsatz = value
        End Set
    End Property

    Public Property WeitererName As String
        Get
            Return mWeitererName
        End Get
        Set(value As String)
            mWeitererName = value
        End Set
    End Property

    Public Property AnschriftenZusatz As String
        Get
            Return mAnschriftenZusatz
        End Get
        Set(value As String)
            mAnschriftenZusatz = value
        End Set
    End Property

    Public Property Anrede As String
    Public Property IstZenVG As Boolean
        Get
            Return mIstZenVG
        End Get
        Set(value As Boolean)
            mIstZenVG = value
        End Set
    End Property

    Public Property Rufname As String
        Get
            Return mRufname
        End Get
        Set(value As String)
            mRufname = value
        End Set
    End Property

    Public Property BezeichnungAktuell As String
        Get
            Return mBezeichnungAktuell
        End Get
        Set(value As String)
            mBezeichnungAktuell = value
        End Set
    End Property

    Public Property Sitz As String
        Get
            Return mSitz
        End Get
        Set(value As String)
            mSitz = value
        End Set
    End Property

    Public Property RegistergerichtOrt As String
        Get
            Return mRegistergerichtOrt
        End Get
        Set(value As String)
            mRegistergerichtOrt = value
        End Set
    End Property

    Public Property RegisterNummer As String
        Get
            Return mRegisternummer
        End Get
        Set(value As String)
            mRegisternummer = value
        End Set
    End Property

    Public Property PLZOrt As String
        Get
            Return mPLZOrt
        End Get
        Set(value As String)
            mPLZOrt = value
        End Set
    End Property

    Public Property Strasse As String
        Get
            Return mStrasse
        End Get
        Set(value As String)
            mStrasse = value
        End Set
    End Property

    Public Property IDGeschlecht As Enums.eGeschlecht
        Get
            Return mIDGeschlecht
        End Get
        Set(value As Enums.eGeschlecht)
            mIDGeschlecht = value
        End Set
    End Property

    Public Property AnschfriftenIDs As String
        Get
            Return mAnschriftenIDs
        End Get
        Set(value As String)
            mAnschriftenIDs = value
        End Set
    End Property

    ''' <summary>
    ''' SchuldnerAnschriftenEinrichten reads this flag only while the address table is still
    ''' unsized, which the constructor has already done.
    ''' </summary>
    Public Property NurEineSchuldnerAdresse As Boolean
        Get
            Return mNurEineSchuldneradresse
        End Get
        Set(value As Boolean)
            mNurEineSchuldneradresse = value
        End Set
    End Property

    ''' <summary>
    ''' Concatenates every debtor of the case into one string, each as "Name1" or "Name1, Name2"
    ''' followed by "|". For example, debtors "A" and "B"/"C" give "A|B, C|".
    ''' </summary>
    Private Sub LeseSchuldner()

        If mAkte IsNot Nothing Then
            ' Cleared so the names are appended to an empty string; with no debtors and no
            ' representative it stays Nothing.
            mSchuldner = Nothing
            mSchuldnerNr = 1

            With mAkte
                mSchuldner = Nothing
                ' Debtors are addressed 1-based, from 1 to AnzahlSchuldner.
                For sch As Integer = 1 To .AnzahlSchuldner
                    With .Schuldner(sch)
                        mSchuldner &= .Name1
                        If (Len(.Name2) > 0) Then
                            mSchuldner &= ", " & .Name2
                        End If
                        mSchuldner &= "|"
                    End With
                Next


                ' The debtor's representative is appended only when its first address line is
                ' non-empty, and it is marked with " (Sch.-Vertr.)".
                If Len(.SchVertreter.Adr1Zeile) > 0 Then
                    With .SchVertreter
                        mSchuldner &= .Name1
                        If (Len(.Name2) > 0) Then
                            mSchuldner &= ", " & .Name2
                        End If
                        mSchuldner &= " (Sch.-Vertr.)"
                        mSchuldner &= "|"
                    End With


                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Allocates the table only once: if it is already bound, its existing size and contents are
    ''' kept.
    ''' </summary>
    Private Sub SchuldnerAnschriftenEinrichten()

        Dim max As Integer

        If Not clsRtm.IsBound(mSchuldnerAnschriften) Then
            If mNurEineSchuldneradresse Then
                max = 0
            Else
                ' The upper bound of the address-type list becomes the last column index, giving
                ' one column per type.
                max = UBound(mWLAnschriftenTyp)
            End If

            ReDim mSchuldnerAnschriften(8, max)
        End If

    End Sub

    ''' <summary>
    ''' Normalises spacing and capitalisation of a name. Parts that begin with a capital or a
    ''' non-letter are set to capital-then-lowercase, while parts that begin lowercase are left as
    ''' they are. For example, "SCHMIDT-weber  ANNA" becomes "Schmidt-weber Anna". Empty or
    ''' all-blank input returns Nothing.
    ''' </summary>
    Private Function NormiereNamen(ByVal Namen As String, Optional ByVal Trennzeichen As String = " ") As String

        Dim Namensteile() As String
        Dim ndx As Integer
        Dim Erg As String = Nothing

        Namen = Trim(Namen)

        If Len(Namen) > 0 Then

            ' Spaces around hyphens are removed first so that double names split cleanly on "-" in
            ' the recursive call.
            Namen = Replace(Replace(Namen, " -", "-"), "- ", "-")
            Namen = Replace(Namen, "  ", " ")

            ' A single trailing hyphen is dropped, but only when the name is longer than one
            ' character.
            If Len(Namen) > 1 Then
                If Right(Namen, 1) = "-" Then
                    Namen = Left(Namen, Len(Namen) - 1)
                End If
            End If
            Namensteile = Split(Namen, Trennzeichen)

            For ndx = LBound(Namensteile) To UBound(Namensteile)
                ' A part that contains a hyphen is normalised again with "-" as separator, so each
                ' half of a double name is capitalised on its own.
                If InStr(Namensteile(ndx), "-") > 0 AndAlso Len(Namensteile(ndx)) > 1 Then
                    Namensteile(ndx) = NormiereNamen(Namensteile(ndx), "-")
                Else
                    ' Comparing the first character with its upper-case form lets
                    ' lowercase-initial parts such as particles pass through unchanged.
                    If Left(Namensteile(ndx), 1) = UCase(Left(Namensteile(ndx), 1)) Then
                        Namensteile(ndx) = UCase(Left(Namensteile(ndx), 1)) & LCase(Mid(Namensteile(ndx), 2))
                    End If
                End If

                ' Erg starts as Nothing, whose length is 0, so the first part is taken without a
                ' leading separator.
                If Len(Erg) = 0 Then
                    Erg = Namensteile(ndx)
                Else
                    Erg &= Trennzeichen & Namensteile(ndx)
                End If
            Next

            Erg = Trim(Erg)
            ' A trailing comma left over from the input is removed together with any spaces before
            ' it.
            If Right(Erg, 1) = "," Then Erg = RTrim(Left(Erg, Len(Erg) - 1))

        End If

        NormiereNamen = Erg

    End Function

    ''' <summary>
    ''' Fills the register-type arrays on first use only. If Registerarten is unavailable the arrays
    ''' stay unbound, and the next call tries again.
    ''' </summary>
    Private Sub GetWLRegisterart_Mobiliar()

        Dim Zeile As String
        Dim Items() As String = Nothing
        Dim pos As Integer
        Dim ndx As Integer

        If Not clsRtm.IsBound(mWLRegisterart_Mobiliar_Kennung) Then
            If Not VersionHelper Is Nothing Then
                Items = VersionHelper.Registerarten
            End If

            If clsRtm.IsBound(Items) Then
                ReDim mWLRegisterart_Mobiliar_Kennung(UBound(Items))
                ReDim mWLRegisterart_Mobiliar_Text(UBound(Items))

                For ndx = 0 To UBound(Items)
                    Zeile = Items(ndx)
                    ' The entry is split at its first "@" into code and text; an entry without "@"
                    ' serves as both.
                    pos = InStr(Zeile, "@")
                    If pos > 0 Then
                        mWLRegisterart_Mobiliar_Kennung(ndx) = Left(Zeile, pos - 1)
                        mWLRegisterart_Mobiliar_Text(ndx) = Mid(Zeile, pos + 1)
                    Else
                        mWLRegisterart_Mobiliar_Kennung(ndx) = Zeile
                        mWLRegisterart_Mobiliar_Text(ndx) = Zeile
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the legal-form arrays lazily and returns the display array, which is Nothing if no
    ''' list could be loaded.
    ''' </summary>
    Private Function WLRechtsformenAnzeige() As String()

        Dim ndx As Integer
        Dim pos As Integer
        Dim Items() As String = Nothing

        If Not clsRtm.IsBound(mWLRechtsformenInhalt) Then

            If Not VersionHelper Is Nothing Then
                Items = VersionHelper.Rechtsformen
            End If

            If clsRtm.IsBound(Items) Then

                ReDim mWLRechtsformenInhalt(UBound(Items))
                ReDim mWLRechtsformenAnzeige(UBound(Items))

                For ndx = 0 To UBound(Items)
                    ' Splits at the first "=" and trims both halves. Entries without "=" are
                    ' stored untrimmed in both arrays.
                    pos = InStr(Items(ndx), "=")
                    If pos > 0 Then
                        mWLRechtsformenInhalt(ndx) = Trim(Left(Items(ndx), pos - 1))
                        mWLRechtsformenAnzeige(ndx) = Trim(Mid(Items(ndx), pos + 1))
                    Else
                        mWLRechtsformenInhalt(ndx) = Items(ndx)
                        mWLRechtsformenAnzeige(ndx) = Items(ndx)
                    End If
                Next
            End If
        End If

        WLRechtsformenAnzeige = mWLRechtsformenAnzeige

    End Function

    ''' <summary>
    ''' Compares the stored values, not the display texts, ignoring case. A match at index 2 returns
    ''' 3, and no match or no list returns -1.
    ''' </summary>
    Private Function FindRechtsformID(ByVal Rechtsform_Text As String) As Integer

        Dim ndx As Integer
        Dim RechtsformID As Integer = -1

        Rechtsform_Text = UCase(Rechtsform_Text)

        ' The lists are filled on demand; if they are still unbound afterwards, -1 is returned at
        ' once.
        If Not clsRtm.IsBound(mWLRechtsformenInhalt) Then
            WLRechtsformenAnzeige()
            If Not clsRtm.IsBound(mWLRechtsformenInhalt) Then Return RechtsformID
        End If

        For ndx = LBound(mWLRechtsformenInhalt) To UBound(mWLRechtsformenInhalt)
            If UCase(mWLRechtsformenInhalt(ndx)) = Rechtsform_Text Then
                RechtsformID = ndx + 1
                Exit For
            End If
        Next

        FindRechtsformID = RechtsformID

    End Function

    ''' <summary>
    ''' Same scheme as FindRechtsformID, but against the register-type codes: a match at index ndx
    ''' gives ndx + 1 and no match gives -1.
    ''' </summary>
    Private Function FindRegisterartID(ByVal RegisterArt_Text As String) As Integer

        Dim ndx As Integer
        Dim RegisterartID As Integer = -1

        GetWLRegisterart_Mobiliar()

        If clsRtm.IsBound(mWLRegisterart_Mobiliar_Kennung) Then

            RegisterArt_Text = UCase(RegisterArt_Text)

            For ndx = LBound(mWLRegisterart_Mobiliar_Kennung) To UBound(mWLRegisterart_Mobiliar_Kennung)
                If UCase(mWLRegisterart_Mobiliar_Kennung(ndx)) = RegisterArt_Text Then
                    RegisterartID = ndx + 1
                    Exit For
                End If
            Next
        End If

        FindRegisterartID = RegisterartID

    End Function

    ''' <summary>
    ''' Returns the 0-based index of the first matching entry, or Bound + 1 when none matches. If
    ''' the list is unbound or Wert is empty, the function result keeps its default of 0.
    ''' </summary>
    Private Function GibID(ByVal Wert As String, ByRef Werteliste() As String) As Integer

        Dim Pos As Integer
        Dim Bound As Integer
        Dim Inhalt As String
        Dim Found As Boolean

        If clsRtm.IsBound(Werteliste) Then
            If Len(Wert) > 0 Then
                Wert = UCase(Wert)
                Bound = UBound(Werteliste)
                GibID = 0
                While GibID <= Bound
                    ' An entry with a space is keyed by the text before it, taken as is without
                    ' upper-casing. An entry without a space is keyed by its first Len(Wert)
                    ' characters in upper case, which makes it a prefix match: "Herr" matches
                    ' "her".
                    Pos = InStr(Werteliste(GibID), " ")
                    If Pos > 0 Then
                        Inhalt = Left(Werteliste(GibID), Pos - 1)
                    Else
                        Inhalt = UCase(Left(Werteliste(GibID), Len(Wert)))
                    End If

                    ' A numeric Wert is compared as an integer value, so "2" matches the entry "2
                    ' Text" and also "02".
                    If IsNumeric(Wert) Then
                        Found = clsRtm.IntVal(Inhalt) = clsRtm.IntVal(Wert)
                    Else
                        Found = Inhalt = Wert
                    End If

                    If Found Then
                        Exit While
                    End If
                    GibID = GibID + 1
                End While
            End If
        End If

    End Function

End Class
