' Presents the user master record, loaded by the base class from "AWStammNeu" in the application
' data directory, as typed properties over numbered fields read and written through Me(n). Several
' properties combine fields into Adresse objects. Court addresses are fetched from clsGerAdressen
' by XJustiz ID and cached per instance. The consultation-hour fields shift by mStempelOffset,
' which is derived from field 52 in the constructor and in the SprechstundenBlock setter. Bank
' accounts 1 and 2 use parallel field groups 12–16 and 17–21, and IBAN falls back to building a
' value from account and bank code. Go opens the record in a clsVerwSeq editor whose events add
' the "IBAN holen" button and call UpdateGeo on close.
Imports Workshop.WSRtmNet

Public Class clsAnwender
    Inherits DatenSeq

    ''' <summary>
    ''' The initializer is overwritten by the constructor's read of field 52 before any property can
    ''' use it.
    ''' </summary>
    Private mSprechstundenBlock As Integer = 52
    ''' <summary>
    ''' Either 0 or 7: it shifts the seven consultation fields (Zeit1, Zeit2, Strasse, Ort, Telefon,
    ''' Fax, Gericht) between the block at 26–32 and the block at 33–39.
    ''' </summary>
    Private mStempelOffset As Integer

    Private mFocusTo As Integer
    ''' <summary>
    ''' Cache for ZenVG, filled on the first read that finds a non-empty ZenVGXJustizID.
    ''' </summary>
    Private mZenVG As Adresse
    ''' <summary>
    ''' Cache for the court whose ID equals this record's own AGXJustizID.
    ''' </summary>
    Private mAG As Adresse
    ''' <summary>
    ''' One-slot cache for any other court ID requested through AG; mAG2ID holds the ID it was
    ''' loaded for.
    ''' </summary>
    Private mAG2 As Adresse
    Private mAG2ID As String
    ''' <summary>
    ''' Set only for the duration of an IBAN_Printformat read, so that IBAN groups its result in
    ''' blocks of four.
    ''' </summary>
    Private mUseIBANPrintformat As Boolean
    ''' <summary>
    ''' WithEvents, so the Created, ExtraButtonClick and DisposeWS handlers below attach as soon as
    ''' Go assigns a new editor.
    ''' </summary>
    Private WithEvents Edit As clsVerwSeq

    Public Sub New()
        ' The field reads that follow run right after this call and take their values from the
        ' record loaded here.
        MyBase.New(clsRtm.MakePath(WSStart.App_DataDir, "AWStammNeu"), -1, "AWStammNeu", False, False, False, False)
        mSprechstundenBlock = clsRtm.IntVal(Me(52))
        ' A stored 1 selects the second block (offset 7), a stored 2 the first (offset 0); any
        ' other value leaves the offset at its default of 0.
        If mSprechstundenBlock = 1 Then
            mStempelOffset = 7
        ElseIf mSprechstundenBlock = 2 Then
            mStempelOffset = 0
        End If
        ' Fields 64 and 66 are the two longitudes. If either is empty, UpdateGeo is called here;
        ' it is called again when the editor closes.
        If Len(Me(64)) = 0 Or Len(Me(66)) = 0 Then UpdateGeo()
    End Sub

    Private mSafeID As String
    Private mUpdated As Boolean
    Public ReadOnly Property SafeID As String
        Get
            ' mUpdated, not the value itself, marks that the fetch happened, so an empty result is
            ' also kept and the clsEGVP lookup runs at most once per instance. Using disposes the
            ' clsEGVP right after the read.
            If Not mUpdated Then
                Using EGVP As New clsEGVP
                    mSafeID = EGVP.SafeID
                    mUpdated = True
                End Using
            End If
            Return mSafeID
        End Get
    End Property

    Public ReadOnly Property Zertifikat As String
        Get
            Return Me(68)
        End Get
    End Property

    Public ReadOnly Property ZertifikatPW As String
        Get
            Return Me(69)
        End Get
    End Property

    ''' <summary>
    ''' Fields 64/65 hold longitude and latitude for the user, and 66/67 hold them for AG; all four
    ''' are read through DblVal.
    ''' </summary>
    Public ReadOnly Property LaengenGrad As Double
        Get
            Return DblVal(64)
        End Get
    End Property
    Public ReadOnly Property LaengenGradAG As Double
        Get
            Return DblVal(66)
        End Get
    End Property
    Public ReadOnly Property BreitenGradAG As Double
        Get
            Return DblVal(67)
        End Get
    End Property
    Public ReadOnly Property BreitenGrad As Double
        Get
            Return DblVal(65)
        End Get
    End Property

    Public ReadOnly Property Adresse(Optional ByVal Lang As Boolean = False) As Adresse
        Get
            ' A new Adresse is built on each read, so callers may change it without touching the
            ' record.
            Dim A As New Adresse
            With A
                ' With Lang the long title from field 3 (Dienstbezeichnung) becomes Name1;
                ' otherwise the short one from field 4 does. Name2 is the name from field 1 in
                ' both cases.
                If (Lang) Then
                    .Name1 = Me(3)
                    .Name2 = Me(1)
                Else
                    .Name1 = Me(4)
                    .Name2 = Me(1)
                End If
                .Strasse = Me(5)
                .PLZOrt = Me(6)
                .Telefon = Me(7)
                .Fax = Me(8)
                .Email = Me(10)
                .IBAN = Me(12)
                .Bank = Me(13)
                .BIC = Me(14)
                .Mobil = Me(9)
            End With
            Return A
        End Get
    End Property

    Private Sub UpdateGeo()
        Dim V As String = String.Empty
        Dim p As Integer

        ' The text before the first "|" goes to field 64 and the rest goes to 65; for example
        ' "8.4|49.0" gives "8.4" and "49.0". The second block does the same for 66/67.
        If Len(V) > 0 Then
            p = InStr(V, "|")
            Me(64) = Left(V, p - 1)
            Me(65) = Mid(V, p + 1)
        End If

        If Len(V) > 0 Then
            p = InStr(V, "|")
            Me(66) = Left(V, p - 1)
            Me(67) = Mid(V, p + 1)
        End If

    End Sub

    ''' <summary>
    ''' XJustiz ID getters return upper case while setters store the value as given, so a value read
    ''' back can differ in case from what was written.
    ''' </summary>
    Public Property AGXJustizID As String
        Get
            Return UCase(Me(53))
        End Get
        Set(ByVal value As String)
            Me(53) = value
        End Set
    End Property
    Public Property AG2XJustizID As String
        Get
            Return UCase(Me(63))
        End Get
        Set(ByVal value As String)
            Me(63) = value
        End Set
    End Property
    Public ReadOnly Property AG(Optional ByVal Akte As DRAkte = Nothing) As Adresse
        Get
            Dim ID As String = String.Empty
            Dim r As Adresse = Nothing

            ' An Akte's own AGXJustizID takes precedence. When there is no Akte, or its ID is
            ' empty, the record's ID in field 53 is used.
            If Akte IsNot Nothing Then
                ID = Akte.AGXJustizID
            End If

            If Len(ID) = 0 Then ID = Me.AGXJustizID
            If Len(ID) > 0 Then
                ' The office's own court is cached in mAG. Any other ID goes to mAG2, which is
                ' loaded on first use and reused by later calls for the same ID.
                If ID = Me.AGXJustizID Then
                    If mAG Is Nothing Then
                        With New clsGerAdressen
                            mAG = .Gericht(ID)
                            If mAG IsNot Nothing Then
                                mAG.Property("URL") = .URL(ID)
                            End If
                        End With
                    End If
                    ' A clone is returned so that callers cannot alter the cached entry. If the
                    ' lookup returned Nothing, mAG stays Nothing and the lookup is retried on the
                    ' next read.
                    If Not mAG Is Nothing Then r = mAG.Clone
                Else
                    ' Only one foreign ID is cached. Alternating between two different foreign IDs
                    ' reloads from clsGerAdressen on every switch.
                    If mAG2 Is Nothing OrElse mAG2ID <> ID Then
                        mAG2ID = ID
                        With New clsGerAdressen
                            mAG2 = .Gericht(ID)
                            If mAG2 IsNot Nothing Then
                                mAG2.Property("URL") = .URL(ID)
                            End If
                        End With
                    End If
                    If Not mAG2 Is Nothing Then r = mAG2.Clone
                End If
            End If
            ' The address fields stored in the record (43–51) are the fallback whenever there is
            ' no ID or the lookup returned nothing.
            If r Is Nothing Then
                r = Me.AGAdresse
            End If

            Return r
        End Get
    End Property
    Public Property PLZOrt As String
        Get
            Return Me(6)
        End Get
        Set(ByVal value As String)
            Me(6) = value
        End Set
    End Property
    Public Property Telefon As String
        Get
            Return Me(7)
        End Get
        Set(ByVal value As String)
            Me(7) = value
        End Set
    End Property
    Public Property eMail As String
        Get
            Return Me(10)
        End Get
        Set(ByVal value As String)
            Me(10) = value
        End Set
    End Property
    Public ReadOnly Property TitelZeileGmbH As String
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property TitelZeilePrivat As String
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property TitelZeilePrivat2 As String
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property TitelZeileBescheinigungEV As String
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Starts from the short Adresse and replaces Name2 with the short name from field 2. Name1 is
    ''' set to field 4 again, which is what the short form already holds.
    ''' </summary>
    Public ReadOnly Property AdresseKurz As Adresse
        Get
            Dim A As Adresse = Nothing
            A = Me.Adresse
            With A
                .Name1 = Me(4)
                .Name2 = Me(2)
            End With
            Return A
        End Get
    End Property
    ''' <summary>
    ''' Fields 28–30 are the same fields that SprechStdStrasse, SprechStdOrt and SprechStdTelefon
    ''' use at offset 0, so this address always reflects the first consultation block, whatever
    ''' SprechstundenBlock says. Fax, e-mail and bank data come from the main address.
    ''' </summary>
    Public ReadOnly Property BueroAdresse As Adresse
        Get
            Dim A As Adresse = Nothing
            A = Me.Adresse
            With A
                .Strasse = Me(28)
                .PLZOrt = Me(29)
                .Telefon = Me(30)
            End With
            Return A
        End Get
    End Property
    Public ReadOnly Property BueroAdresseKurz As Adresse
        Get
            Dim A As Adresse = Nothing
            A = Me.BueroAdresse
            With A
                .Name1 = Me(4)
                .Name2 = Me(2)
            End With
            Return A
        End Get
    End Property
    ''' <summary>
    ''' Fields 47 and 48 in this range are left out because they belong to AGZeit1 and AGZeit2.
    ''' </summary>
    Private ReadOnly Property AGAdresse As Adresse
        Get
            Dim A As New Adresse
            With A
                .Name1 = Me(43)
                .Name2 = Me(44)
                .Strasse = Me(45)
                .PLZOrt = Me(46)
                .Telefon = Me(49)
                .Fax = Me(50)
                .Email = Me(51)
            End With
            Return A
        End Get
    End Property
    Public ReadOnly Property ZenVG As Adresse
        Get
            ' The value is cached once loaded, so a later change to ZenVGXJustizID is not picked
            ' up by this instance. Unlike AG, the cached object itself is returned rather than a
            ' clone, so callers share it.
            If mZenVG Is Nothing Then
                Dim ID As String = ZenVGXJustizID
                If Len(ID) > 0 Then
                    With New clsGerAdressen
                        mZenVG = .Gericht(ZenVGXJustizID)
                    End With
                End If
            End If
            Return mZenVG
        End Get
    End Property
    Public Property AGZeit1 As String
        Get
            Return Me(47)
        End Get
        Set(ByVal value As String)
            Me(47) = value
        End Set
    End Property
    Public Property AGZeit2 As String
        Get
            Return Me(48)
        End Get
        Set(ByVal value As String)
            Me(48) = value
        End Set
    End Property
    Public Property GlaeubigerID As String
        Get
            Return Me(23)
        End Get
        Set(ByVal value As String)
            Me(23) = value
        End Set
    End Property
    Public Property BedarfsTraegerKennung As String
        Get
            Return Me(56)
        End Get
        Set(ByVal value As String)
            Me(56) = value
        End Set
    End Property
    Public Property ZenVGXJustizID As String
        Get
            Return UCase(Me(54))
        End Get
        Set(ByVal value As String)
            Me(54) = value
        End Set
    End Property
    Public Property RGXJustizID As String
        Get
            Return UCase(Me(59))
        End Get
        Set(ByVal value As String)
            Me(59) = value
        End Set
    End Property
    ''' <summary>
    ''' Safe-ID getters lower-case the stored value, while the XJustiz ID getters upper-case theirs.
    ''' </summary>
    Public Property ZenVGSafeID As String
        Get
            Return LCase(Me(55))
        End Get
        Set(ByVal value As String)
            Me(55) = value
        End Set
    End Property
    Public Property DRVSafeID As String
        Get
            Return LCase(Me(62))
        End Get
        Set(ByVal value As String)
            Me(62) = value
        End Set
    End Property

    ''' <summary>
    ''' Safe-ID of the DRV test system. The user record keeps no field for it: it is set only
    ''' through the setting SAFEID/DRV-T (as the KBA test ID), so the user's value is empty.
    ''' </summary>
    Public ReadOnly Property DRVTestSafeID As String
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property EGVPDatenOK As Boolean
        Get
            ' The check needs the ZenVG XJustiz ID, the ZenVG Safe-ID and the AG XJustiz ID to be
            ' non-empty; AG2 and RG IDs are not checked.
            If Len(ZenVGXJustizID) > 0 And Len(ZenVGSafeID) > 0 And Len(AGXJustizID) > 0 Then
                ' Reading this property has a side effect: the IDs are written back upper-cased
                ' and without spaces. For example, " ab 12" in field 53 is read as " AB 12" and
                ' stored as "AB12".
                If InStr(AGXJustizID, " ") > 0 Then AGXJustizID = Replace(AGXJustizID, " ", Nothing)
                If InStr(ZenVGXJustizID, " ") > 0 Then ZenVGXJustizID = Replace(ZenVGXJustizID, " ", Nothing)
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public Property Name As String
        Get
            Return Me(1)
        End Get
        Set(ByVal value As String)
            Me(1) = value
        End Set
    End Property
    Public ReadOnly Property Vorname As String
        Get
            Dim V As String = String.Empty
            Dim N As String = Name

            ' V sits in the second argument position and is returned afterwards, so the result is
            ' whatever FindeVornamen leaves there. Nachname uses the third position the same way.
            FindeVornamen(N, V, Nothing, Nothing, Nothing, Nothing, Enums.eGeschlecht.gsUnbekannt, False)

            Return V
        End Get
    End Property

    Public ReadOnly Property Nachname As String
        Get
            Dim N As String = Name
            Dim V As String = String.Empty

            FindeVornamen(N, Nothing, V, Nothing, Nothing, Nothing, Enums.eGeschlecht.gsUnbekannt, False)
            Return V
        End Get
    End Property

    Public Property NameKurz As String
        Get
            Return Me(2)
        End Get
        Set(ByVal value As String)
            Me(2) = value
        End Set
    End Property
    Public Property Dienstbezeichnung As String
        Get
            Return Me(3)
        End Get
        Set(ByVal value As String)
            Me(3) = value
        End Set
    End Property

    Public Property DienstKurz As String
        Get
            Return Me(4)
        End Get
        Set(ByVal value As String)
            Me(4) = value
        End Set
    End Property
    ''' <summary>
    ''' At offset 7 this is field 39, at offset 0 it is field 32. The SprechStd properties below
    ''' follow the same pattern, so Zeit1 is 26 or 33 and Fax is 31 or 38.
    ''' </summary>
    Public Property Gericht As String
        Get
            Return Me(32 + mStempelOffset)
        End Get
        Set(ByVal value As String)
            Me(32 + mStempelOffset) = value
        End Set
    End Property
    Public Property Strasse As String
        Get
            Return Me(5)
        End Get
        Set(ByVal value As String)
            Me(5) = value
        End Set
    End Property
    Public Property Fax As String
        Get
            Return Me(8)
        End Get
        Set(ByVal value As String)
            Me(8) = value
        End Set
    End Property
    Public Property Mobil As String
        Get
            Return Me(9)
        End Get
        Set(ByVal value As String)
            Me(9) = value
        End Set
    End Property
    Public Property InternetAdresse As String
        Get
            Return Me(11)
        End Get
        Set(ByVal value As String)
            Me(11) = value
        End Set
    End Property
    Public Property SprechStdZeit1 As String
        Get
            Return Me(26 + mStempelOffset)
        End Get
        Set(ByVal value As String)
            Me(26 + mStempelOffset) = value
        End Set
    End Property
    Public Property SprechStdZeit2 As String
        Get
            Return Me(27 + mStempelOffset)
        End Get
        Set(ByVal value As String)
            Me(27 + mStempelOffset) = value
        End Set
    End Property
    Public Property SprechStdStrasse As String
        Get
            Return Me(28 + mStempelOffset)
        End Get
        Set(ByVal value As String)
            Me(28 + mStempelOffset) = value
        End Set
    End Property
    Public Property SprechStdTelefon As String
        Get
            Return Me(30 + mStempelOffset)
        End Get
        Set(ByVal value As String)
            Me(30 + mStempelOffset) = value
        End Set
    End Property
    Public Property SprechStdFax As String
        Get
            Return Me(31 + mStempelOffset)
        End Get
        Set(ByVal value As String)
            Me(31 + mStempelOffset) = value
        End Set
    End Property
    Public Property SprechStdOrt As String
        Get
            Return Me(29 + mStempelOffset)
        End Get
        Set(ByVal value As String)
            Me(29 + mStempelOffset) = value
        End Set
    End Property
    Public Property SprechstundenBlock As Integer
        Get
            Return mSprechstundenBlock
        End Get
        Set(ByVal value As Integer)
            ' Any value other than 1 selects offset 0. The value is also written to field 52, so
            ' the next constructor restores the same block.
            mSprechstundenBlock = value
            If mSprechstundenBlock = 1 Then
                mStempelOffset = 7
            Else
                mStempelOffset = 0
            End If
            Me(52) = value
        End Set
    End Property
    Public ReadOnly Property IBAN_Printformat(Optional ByVal Index As Integer = 1) As String
        Get
            Dim r As String
            ' The flag is instance state read inside IBAN, so it has to be cleared again right
            ' after the call.
            mUseIBANPrintformat = True
            r = IBAN(Index)
            mUseIBANPrintformat = False
            Return r
        End Get
    End Property
    Public ReadOnly Property IBAN(Optional ByVal Index As Integer = 1) As String
        Get
            Dim Fld As Integer
            Dim sIBAN As String = String.Empty
            Dim Valid As Boolean

            ' Indices below 1 are treated as 1. Indices above 2 raise error 9, as they do in Bank,
            ' BIC, Konto and BLZ.
            If Index < 1 Then Index = 1
            If Index >= 1 And Index <= 2 Then
                If Index = 1 Then
                    ' Field 15 (or 20) holds a stored IBAN. When it is empty, the account field 12
                    ' (or 17) is used and Fld + 2 points at the bank code field 14 (or 19).
                    Valid = (Len(Me(15)) > 0)
                    If Valid Then Fld = 15 Else Fld = 12
                Else
                    Valid = (Len(Me(20)) > 0)
                    If Valid Then Fld = 20 Else Fld = 17
                End If
                If Not Valid Then
                    ' Versuch, IBAN aus Kontonummer, BLZ zu bilden
                    If Len(Me(Fld + 2)) = 11 Then
                        ' erlaube Eingabe "DEXXXXXXXXXXXXXXXXXXXX" im Feld bic1
                        ' erlaube Sonderkonto "DEXXXBGFXXXXXXXXXXX" (blz+Konto)
                        sIBAN = Me(Fld)
                        ' The account text is taken as a full IBAN and split into groups of four,
                        ' so this branch returns spaced text even without the print format; for
                        ' example "DE89370400440532013000" gives "DE89 3704 0044 0532 0130 00".
                        Dim neu As String = Nothing
                        Dim i As Integer
                        For i = 1 To Len(sIBAN) Step 4
                            neu = neu & Mid(sIBAN, i, 4) & " "
                        Next i
                        sIBAN = RTrim(neu)
                    ElseIf Len(Me(Fld + 2)) = 8 And Len(Me(Fld)) > 0 Then
                        sIBAN = clsRtm.Banken.IBAN(Me(Fld + 2), Me(Fld), True)
                    End If
                Else
                    ' A stored IBAN is returned with all spaces and hyphens removed.
                    sIBAN = Replace(Replace(Me(Fld), " ", Nothing), "-", Nothing)
                End If
                If Len(sIBAN) > 0 Then
                    If mUseIBANPrintformat Then
                        Dim neu As String = Nothing
                        Dim i As Integer
                        ' Spaces are removed first so that the regrouping starts cleanly,
                        ' whichever branch produced the text.
                        sIBAN = Replace(sIBAN, " ", Nothing)
                        For i = 1 To Len(sIBAN) Step 4
                            neu = neu & Mid(sIBAN, i, 4) & " "
                        Next i
                        sIBAN = RTrim(neu)
                    End If
                End If
            Else
                Err.Raise(9, "Anwenderstamm", "Bankverbindung 1 oder 2 angeben")
            End If
            Return sIBAN
        End Get
    End Property

    Public Property Bank(Optional ByVal Index As Integer = 1) As String
        Get
            Dim sBank As String = String.Empty
            If Index < 1 Then Index = 1
            If Index >= 1 And Index <= 2 Then
                If Index = 1 Then sBank = Me(13) Else sBank = Me(18)
            Else
                Err.Raise(9, "Anwenderstamm", "Bankverbindung 1 oder 2 angeben")
            End If
            Return sBank
        End Get
        Set(ByVal value As String)
            ' Index 0 or less is treated as 1. Indices above 2 are ignored without an error,
            ' unlike the getter and the BIC setter.
            Dim Fld As Integer
            If Index < 1 Then Index = 1
            If Index >= 1 And Index <= 2 Then
                If Index = 1 Then Fld = 13 Else Fld = 18
                Me(Fld) = value
            End If
        End Set
    End Property

    Public Property BIC(Optional ByVal Index As Integer = 1) As String
        Get
            Dim Fld As Integer, sBIC As String = String.Empty

            If Index < 1 Then Index = 1

            If Index >= 1 And Index <= 2 Then
                If Index = 1 Then Fld = 16 Else Fld = 21
                sBIC = Me(Fld)
            Else
                Err.Raise(9, "Anwenderstamm", "Bankverbindung 1 oder 2 angeben")
            End If

            Return sBIC
        End Get
        Set(ByVal value As String)
            Dim Fld As Integer

            If Index < 1 Then Index = 1
            If Index >= 1 And Index <= 2 Then
                ' Fields 16 and 21 hold the BIC for accounts 1 and 2.
                If Index = 1 Then Fld = 16 Else Fld = 21
                Me(Fld) = value
            Else
                Err.Raise(9, "Anwenderstamm", "Bankverbindung 1 oder 2 angeben")
            End If
        End Set
    End Property

    Public Property Konto(Optional ByVal Index As Integer = 1) As String
        Get
            Dim t As String
            Dim b As eAnwender
            Dim sKonto As String = String.Empty

            If Index < 1 Then Index = 1

            If Index >= 1 And Index <= 2 Then
                If Index = 1 Then
                    b = eAnwender.anwKONTO1
                Else
                    b = eAnwender.anwKONTO2
                End If
                t = Me(b)
                ' If the bank code field has 11 characters and the account starts with "DE", the
                ' account field holds an IBAN. The account number is everything from character 13
                ' on, minus leading zeros: "DE89370400440532013000" gives "0532013000" and then
                ' "532013000".
                If Len(Me(b + 2)) = 11 Then
                    ' IBAN - deutsch
                    If Left(t, 2) = "DE" Then
                        t = Mid(t, 13)
                        Do While Left(t, 1) = "0"
                            t = Mid(t, 2)
                        Loop
                    End If
                End If
                sKonto = t
            Else
                Err.Raise(9, "Anwenderstamm", "Bankverbindung 1 oder 2 angeben")
            End If

            Return sKonto
        End Get
        Set(ByVal value As String)
            Dim Fld As Integer
            ' The setter does not clamp indices: 0 or anything above 2 leaves the record
            ' unchanged.
            If Index >= 1 And Index <= 2 Then
                If Index = 1 Then Fld = 12 Else Fld = 17
                Me(Fld) = value
            End If
        End Set
    End Property

    Public Property KundenNrPost As String
        Get
            Return Me(22)
        End Get
        Set(ByVal value As String)
            Me(22) = value
        End Set
    End Property

    Public Property BLZ(Optional ByVal Index As Integer = 1) As String
        Get
            Dim Fld As Integer, sBLZ As String = String.Empty
            If Index < 1 Then Index = 1
            If Index >= 1 And Index <= 2 Then
                If Index = 1 Then Fld = 14 Else Fld = 19
                sBLZ = Me(Fld)
                ' An 11-character value that starts with "DE" yields up to 8 characters from
                ' position 5 instead of the stored text.
                If Len(sBLZ) = 11 Then
                    If Left(Me(Fld), 2) = "DE" Then
                        sBLZ = Mid(Me(Fld), 5, 8)
                    End If
                End If
            Else
                Err.Raise(9, "Anwenderstamm", "Bankverbindung 1 oder 2 angeben")
            End If

            Return sBLZ
        End Get
        Set(ByVal value As String)
            Dim Fld As Integer
            ' As with Konto, indices outside 1–2 are ignored without clamping or raising an error.
            If Index >= 1 And Index <= 2 Then
                If Index = 1 Then Fld = 14 Else Fld = 19
                Me(Fld) = value
            End If
        End Set
    End Property
    Public Property PortalName As String
        Get
            Return Me(57)
        End Get
        Set(ByVal value As String)
            Me(57) = value
        End Set
    End Property
    Public Property PortalPasswort As String
        Get
            Return Me(58)
        End Get
        Set(ByVal value As String)
            Me(58) = value
        End Set
    End Property
    Public Property JAName As String
        Get
            Return Me(60)
        End Get
        Set(ByVal value As String)
            Me(60) = value
        End Set
    End Property

    Public Property JAPasswort As String
        Get
            Return Me(61)
        End Get
        Set(ByVal value As String)
            Me(61) = value
        End Set
    End Property
    Public Property UStOrganisationsEinheit As String
        Get
            Return Me(70)
        End Get
        Set(ByVal value As String)
            Me(70) = value
        End Set
    End Property

    Public Property UStOEName1 As String
        Get
            Return Me(71)
        End Get
        Set(ByVal value As String)
            Me(71) = value
        End Set
    End Property

    Public Property UStOEName2 As String
        Get
            Return Me(72)
        End Get
        Set(ByVal value As String)
            Me(72) = value
        End Set
    End Property
    Public Property UStOEStrasse As String
        Get
            Return Me(73)
        End Get
        Set(ByVal value As String)
            Me(73) = value
        End Set
    End Property

    Public Property UStOEPLZOrt As String
        Get
            Return Me(74)
        End Get
        Set(ByVal value As String)
            Me(74) = value
        End Set
    End Property
    Public Property UStPersonalNrGV As String
        Get
            Return Me(75)
        End Get
        Set(ByVal value As String)
            Me(75) = value
        End Set
    End Property

    Public Property UStSteuerNummer As String
        Get
            Return Me(76)
        End Get
        Set(ByVal value As String)
            Me(76) = value
        End Set
    End Property

    Public Property UStEMail_SafeID As String
        Get
            Return Me(78)
        End Get
        Set(ByVal value As String)
            Me(78) = value
        End Set
    End Property


    Public Property UStWirtschaftsID As String
        Get
            Return Me(77)
        End Get
        Set(ByVal value As String)
            Me(77) = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the editor's unsaved input rather than the record. The editor's field numbers are the
    ''' same as the record's (12–15 for account 1, 17–20 for account 2).
    ''' </summary>
    Private Sub HoleIBAN(ByVal IOM As IOM)
        With IOM
            ' An account is handled only when its account number is filled in. Konto, BLZ and Bank
            ' are written through Allgemein.Anwender, not through Me.
            If Len(.Text(12)) > 0 Then
                Allgemein.Anwender.Konto(1) = .Text(12)
                Allgemein.Anwender.BLZ(1) = .Text(14)
                Allgemein.Anwender.Bank(1) = .Text(13)
                ' Only the editor's IBAN field receives the computed IBAN. Unlike the IBAN
                ' property, this call passes False to clsRtm.Banken.IBAN.
                .Text(15) = clsRtm.Banken.IBAN(.Text(14), .Text(12), False)
            End If
            If Len(.Text(17)) > 0 Then
                Allgemein.Anwender.Konto(2) = .Text(17)
                Allgemein.Anwender.BLZ(2) = .Text(19)
                Allgemein.Anwender.Bank(2) = .Text(18)
                .Text(20) = clsRtm.Banken.IBAN(.Text(19), .Text(17), False)
            End If
        End With
    End Sub

    Public Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult
        ' A fresh editor is created on each call. Its events are handled by the Edit_ methods
        ' below until DisposeWS clears it.
        Edit = New clsVerwSeq
        If GoParams.Args IsNot Nothing Then
            With GoParams.Args
                If .ContainsKey("Element") Then
                    ' An optional "Element" argument is read as an integer; values that are not
                    ' numbers go through clsRtm.IntVal.
                    mFocusTo = clsRtm.IntVal(.Item("Element"))
                End If
            End With
        End If

        ' The editor works on this instance under the name "Anwenderstamm", and its result is
        ' passed straight back to the caller.
        Return Edit.Go(GoParams, "Anwenderstamm", Me)
    End Function
    Private Sub Edit_Created(ByVal IOM As IOM) Handles Edit.Created
        ' The button index 4 given here must match the Case in Edit_ExtraButtonClick.
        IOM.AddButton(4, "IBAN holen", "Erzeugt die IBAN aus den bereits eingegebenen Daten")
    End Sub
    Private Sub Edit_ExtraButtonClick(ByVal Index As Integer, ByVal IOM As IOM) Handles Edit.ExtraButtonClick
        Select Case Index
            Case 4
                HoleIBAN(IOM)
        End Select
    End Sub
    Private Sub Edit_DisposeWS() Handles Edit.DisposeWS
        ' Releasing the editor lets the next Go start with a new one. UpdateGeo is then called for
        ' the geo fields, as the constructor does when they are empty.
        Edit = Nothing
        UpdateGeo()
    End Sub
End Class
