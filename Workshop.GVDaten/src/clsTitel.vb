' Manages the enforcement titles of an Akte and renders them as citation text. clsTitel adds and
' looks up titles. When the Akte register is DR2 it stores them as extension records; otherwise it
' maps them onto fields of the Akte itself. It also counts titles still to be served unless
' Akte.JustizAuftrag is set. clsEinTitel holds seven string fields per title, maps the name to a
' numeric title code, and builds the full text, deriving the court type from the letters in the
' case number.
Imports Workshop.WSRtmNet

''' <summary>
''' In DR2 files the titles are records of this extension. In all other files they live in two
''' document slots of the Akte plus I(23) and I(24), and Add and Item translate between the two
''' forms.
''' </summary>
Public Class clsTitel
    Inherits BasisErweiterung

    Public Sub New(ByVal Parent As clsAlleErweiterungen)
        MyBase.New(Parent, Enums.AkteErweiterung.erwTITEL)
    End Sub

    Public Shadows Function Add(ByRef Bezeichnung As String, ByRef Gericht As String, ByRef Datum As String,
                                ByRef Aktenzeichen As String, ByRef ZustellDatum As String, ByVal Zustellen As Boolean,
                                Optional ByVal Seiten As Integer = 0) As clsEinTitel
        ' Zustellen is stored as CStr(CInt(...)), so True becomes "-1" and False becomes "0".
        ' Seiten defaults to "0".
        Dim Inhalt() As String = {Bezeichnung, Gericht, Datum, Aktenzeichen, ZustellDatum, CStr(CInt(Zustellen)), CStr(Seiten)}
        If Akte.Register = Enums.eSperren.DR2 Then
            Return MyBase.Add(New clsEinTitel(Me, 0, Inhalt))
        Else
            Dim lngIndex As Integer = 1
            ' Runs for slots 1 and 2. Only the first slot that is still empty gets the designation.
            Do
                If Len(Akte.SchriftStueck(lngIndex)) = 0 Then
                    Akte.SchriftStueck(lngIndex) = Bezeichnung
                    Exit Do
                End If
                lngIndex += 1
            Loop While lngIndex <= 2

            ' Every call on this branch overwrites the court and case number. If both slots were
            ' already taken, the designation is not stored, lngIndex ends at 3, and the returned
            ' record carries index 3.
            Akte.I(23) = Gericht
            Akte.I(24) = Aktenzeichen
            ' This record is not added to the collection. The data lives only in the Akte fields,
            ' and Item rebuilds a record from them.
            Return New clsEinTitel(Me, lngIndex, Inhalt)
        End If
    End Function

    Default Public Overloads ReadOnly Property Titel(ByVal Index As Integer) As clsEinTitel
        Get
            Return Item(Index)
        End Get
    End Property

    Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
        Get
            Dim mvarEinTitel As BasisErwSatz = Nothing
            If Index > 0 Then
                mvarEinTitel = FindItem(Index)
                If mvarEinTitel Is Nothing Then
                    If Akte.Register = Enums.eSperren.DR2 Then
                        If Index <= Count Then
                            mvarEinTitel = New clsEinTitel(Me, Index, Inhalt)
                        End If
                    Else    'kein DR2, noch kein Titel vorhanden, aber Akte
                        If Index <= 2 Then
                            ' Rebuilt from the Akte: date and delivery date stay Nothing,
                            ' Zustellen is "1" so the title counts as still to be served, and
                            ' pages come from AnzahlSeiten. Indexes above 2 return Nothing.
                            Dim Inhalt() As String = {Akte.SchriftStueck(Index), Akte.I(23), Nothing, Akte.I(24), Nothing, CStr(1), Akte.AnzahlSeiten.ToString}
                            mvarEinTitel = New clsEinTitel(Me, Index, Inhalt)
                        End If

                    End If
                End If
            End If
            Return mvarEinTitel
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when JustizAuftrag is set. Otherwise it counts every title flagged Zustellen,
    ''' whether or not a delivery date is set.
    ''' </summary>
    Public ReadOnly Property ZustellCount() As Integer
        Get
            Dim lngZaehl As Integer = 0
            If Not Akte.JustizAuftrag Then
                For Each mvarEinTitel As clsEinTitel In Me
                    With mvarEinTitel
                        If .Zustellen Then
                            lngZaehl += 1
                        End If
                    End With
                Next
            End If
            Return lngZaehl
        End Get
    End Property

    ''' <summary>
    ''' Counts like ZustellCount, but only titles with no delivery date. Setting a non-empty
    ''' Zustelldatum through the property clears the flag, so such titles leave both counts.
    ''' </summary>
    Public ReadOnly Property NochZustellCount() As Integer
        Get
            Dim lngZaehl As Integer = 0
            If Not Akte.JustizAuftrag Then
                For Each mvarEinTitel As clsEinTitel In Me
                    With mvarEinTitel
                        If .Zustellen Then
                            If Len(.Zustelldatum) = 0 Then
                                lngZaehl += 1
                            End If
                        End If
                    End With
                Next
            End If
            Return lngZaehl
        End Get
    End Property


    Public Overrides ReadOnly Property Current() As BasisErwSatz
        Get
            Return Item(EnumIndex)
        End Get
    End Property
End Class

Public Class clsEinTitel
    Inherits BasisErwSatz
    ''' <summary>
    ''' Positions inside the seven-element content built by clsTitel.Add and clsTitel.Item.
    ''' </summary>
    Private Enum eFelder
        Bezeichnung = 0
        Gericht = 1
        Datum = 2
        Aktenzeichen = 3
        ZustellDatum = 4
        Zustellen = 5
        Seiten = 6
    End Enum

    ''' <summary>
    ''' The order fixes TitelCode: the first entry gives 1 and the last gives 8.
    ''' </summary>
    Private ReadOnly mTitelCodeText() As String = {"Vollstreckungsbescheid", "Zahlungs- u. Vollstreckungsbefehl", "Urteil", "Vergleich", "Kostenfestsetzungsbeschluss", "Beitragsbescheid", "Notarielle Urkunde", "Vollstreckungsverfügung"}

    Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
        MyBase.New(Erweiterung, Index, Inhalt)
    End Sub

    Public Property Gericht() As String
        Get
            Return mInhalt(eFelder.Gericht)
        End Get
        Set(ByVal Value As String)
            Item(eFelder.Gericht) = Value
        End Set
    End Property
    Public Overrides Property Name() As String
        Get
            Return mInhalt(eFelder.Bezeichnung)
        End Get
        Set(ByVal Value As String)
            Item(eFelder.Bezeichnung) = Value
        End Set
    End Property
    Public Overrides Property Datum() As String
        Get
            Return mInhalt(eFelder.Datum)
        End Get
        Set(ByVal Value As String)
            Item(eFelder.Datum) = Value
        End Set
    End Property
    Public Property AZ() As String
        Get
            Return mInhalt(eFelder.Aktenzeichen)
        End Get
        Set(ByVal Value As String)
            Item(eFelder.Aktenzeichen) = Value
        End Set
    End Property
    Public Property Seiten() As Integer
        Get
            Return clsRTM.IntVal(mInhalt(eFelder.Seiten))
        End Get
        Set(ByVal Value As Integer)
            Item(eFelder.Seiten) = CStr(Value)
        End Set
    End Property
    Public Overrides Property Zustelldatum() As String
        Get
            Return mInhalt(eFelder.ZustellDatum)
        End Get
        Set(ByVal Value As String)
            ' Writes only when the value changes. A non-empty date also clears Zustellen, which
            ' marks the title as served.
            If Value <> mInhalt(eFelder.ZustellDatum) Then
                Item(eFelder.ZustellDatum) = Value
                If Len(Value) > 0 Then
                    Zustellen = False
                End If
            End If
        End Set
    End Property
    Public Property Zustellen() As Boolean
        Get
            ' Val reads both "-1" from Add and "1" from Item as True; empty or Nothing gives
            ' False.
            Return Val(mInhalt(eFelder.Zustellen)) <> 0
        End Get
        Set(ByVal Value As Boolean)
            Item(eFelder.Zustellen) = CStr(CInt(Value))
        End Set
    End Property

    ''' <summary>
    ''' Matches Name exactly against mTitelCodeText, ignoring case. For example, "URTEIL" matches
    ''' the entry at index 2 and returns 3. Any text not in the list returns 0.
    ''' </summary>
    Public Overrides ReadOnly Property TitelCode() As Integer
        Get
            Dim i As Integer
            Dim lngReturn As Integer = 0
            For i = LBound(mTitelCodeText) To UBound(mTitelCodeText)
                If UCase(mTitelCodeText(i)) = Name.ToUpper Then
                    lngReturn = i + 1
                    Exit For
                End If
            Next
            Return lngReturn
        End Get
    End Property

    Public ReadOnly Property VollGericht() As String
        Get
            ' LTrim drops the leading space when GerichtsTyp is empty. With Gericht "Köln" and AZ
            ' "12 C 345/20", the result is "Amtsgerichts Köln".
            Return LTrim(GerichtsTyp(True) & " " & Trim(Gericht))
        End Get
    End Property
    
    ''' <summary>
    ''' Joins name, court with its type, date, and case number. The delivery date is added only when
    ''' MitZustellung is set and Val of that date is positive. For the example above this gives
    ''' "Urteil des Amtsgerichts Köln vom ..., Az.: 12 C 345/20".
    ''' </summary>
    Public ReadOnly Property Volltext(Optional ByVal MitZustellung As Boolean = True) As String
        Get
            Dim strVolltext As String = Trim(Name())
            If Len(Gericht) > 0 Then
                Dim strTyp As String = Trim(GerichtsTyp(False))
                If Len(strTyp) > 0 Then
                    strVolltext &= " " & strTyp & " " & Trim(Gericht)
                Else
                    strVolltext &= " " & Trim(Gericht)
                End If
            End If
            If Len(Datum) > 0 Then
                strVolltext &= " vom " & clsCommon.DateTo8(Datum)
            End If

            If Len(AZ) > 0 Then
                strVolltext &= ", Az.: " & AZ
            End If

            If MitZustellung AndAlso Len(Zustelldatum) > 0 Then
                If Val(Zustelldatum) > 0 Then
                    strVolltext &= ", zugestellt am " & clsCommon.DateTo8(Zustelldatum)
                End If
            End If
            Return strVolltext
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string unless the case number and court are non-empty, the court does not
    ''' start with a space, and it does not already contain GERICHT. OhneArtikel returns the bare
    ''' court-type name; otherwise the article is prepended, with spaces on both sides.
    ''' </summary>
    Private Function GerichtsTyp(Optional ByVal OhneArtikel As Boolean = True) As String
        Dim strGericht As String
        Dim mvarAZ As String
        Dim strAnkerText As String = String.Empty
        Dim strZusatzText As String = String.Empty
        Dim lngL As Integer
        Dim lngStart As Integer
        Dim strKennung As String = String.Empty

        strGericht = mInhalt(eFelder.Gericht)
        mvarAZ = mInhalt(eFelder.Aktenzeichen)
        If Len(mvarAZ) > 0 AndAlso Len(strGericht) > 0 AndAlso Left(strGericht, 1) <> " " _
            AndAlso InStr(UCase(strGericht), "GERICHT") = 0 Then
            ' Removing spaces first turns "12 C 345/20" into "12C345/20".
            mvarAZ = Replace(mvarAZ, " ", Nothing)
            ' If the first character is not a digit, it is skipped and the scan starts at position
            ' 2.
            If IsNumeric(Left(mvarAZ, 1)) Then
                lngStart = 1
            Else
                lngStart = 2
            End If
            For lngL = lngStart To Len(mvarAZ)
                ' Collects the first run of characters above code 64, which covers letters.
                ' Digits, slash, dot and hyphen end the run, so "12C345/20" yields "C".
                If AscW(Mid(mvarAZ, lngL, 1)) > 64 Then
                    strKennung = strKennung & Mid(mvarAZ, lngL, 1)
                Else
                    If Len(strKennung) > 0 Then Exit For
                End If
            Next
            ' If no letters were found, the whole case number stays in mvarAZ for the numeric
            ' check below.
            If Len(strKennung) > 0 Then mvarAZ = UCase(strKennung)
            strKennung = String.Empty
            Select Case mvarAZ
                Case "B", "C", "CS", "DS", "F", "HRA", "HRB", "IK", "IN", "K", "LS", "M", "VR"
                    strKennung = "Amtsgerichts "
                    strAnkerText = "des "
                Case "BV", "CA", "BA"
                    strKennung = "Arbeitsgerichts "
                    strAnkerText = "des "
                Case "KLS", "KS", "NS", "O", "S", "T"
                    strKennung = "Landgerichts "
                    strAnkerText = "des "
                Case "JS", "UJS"
                    strKennung = "Staatsanwaltschaft "
                    strAnkerText = "der "
                Case "OJS"
                    strKennung = "Staatsanwaltschaft/OLG "
                    strAnkerText = "der "
                Case "PLS"
                    strKennung = "Amtsanwaltschaft "
                    strAnkerText = "der "

                Case "SS", "U", "UF", "VERG", "W"
                    ' These registers map to the Kammergericht when the court name contains
                    ' BERLIN, and otherwise to an Oberlandesgericht.
                    If InStr(UCase(strGericht), "BERLIN") > 0 Then
                        strKennung = "Kammergerichts "
                    Else
                        strKennung = "Oberlandesgerichts "
                    End If
                    strAnkerText = "des "
                Case "STR", "ZB", "ZR"
                    strKennung = "Bundesgerichtshofes "
                    strAnkerText = "des "
                Case "UR", "U.R."
                    strKennung = String.Empty
            End Select
            If Len(strKennung) > 0 Then
                If OhneArtikel Then
                    strZusatzText = Trim(strKennung)
                Else
                    strZusatzText = " " & strAnkerText & strKennung
                End If
            Else
                ' Fallback for case numbers with no matched register. For example, "12-3456789-01"
                ' loses its hyphens, leaving eleven digits, and yields Amtsgericht. "UR" is too
                ' short and yields no type.
                mvarAZ = Replace(mvarAZ, "-", Nothing)
                If Len(mvarAZ) = 11 Then
                    If IsNumeric(mvarAZ) Then
                        If OhneArtikel Then
                            strZusatzText = "Amtsgericht"
                        Else
                            strZusatzText = " des Amtsgerichts "
                        End If
                    End If
                End If
            End If
        End If
        Return strZusatzText
    End Function

    Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
        ' Returns the sign of clsCommon.DifDateC applied to the other title's date and this one's,
        ' so the result is -1, 0 or 1.
        Return Math.Sign(clsCommon.DifDateC(CType(other, clsEinTitel).Datum, Datum))
    End Function
End Class
