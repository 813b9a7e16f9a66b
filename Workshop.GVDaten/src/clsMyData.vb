' Gathers in one object the data other code reads: the current case record (DRAkte) and the
' parties derived from it, shared settings from Allgemein, databases from DBs.DBs, a lazily built
' abbreviation table and a caller-filled collection of named values. Akte has to be set first;
' until then every case-dependent property returns Nothing or False instead of failing. The short
' properties marked Obsolete, and also S and Sch, only forward to a full-named property, so
' behaviour changes belong in the full-named one.
Option Strict Off
Option Explicit On
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.DBs

Public Class clsMyData
    ''' <summary>
    ''' Read only by NamedItem; it stays Nothing until a caller assigns it, and until then NamedItem
    ''' yields Nothing.
    ''' </summary>
    Public CVars As Collection

    Private mAkte As DRAkte
    Private mKuerzel As clsKuerzeltabelle

    Public Sub New()

    End Sub


    ''' <summary>
    ''' True only when a case is set and its Register equals eSperren.DR1.
    ''' </summary>
    Public ReadOnly Property UseKRDR1 As Boolean
        Get
            If mAkte IsNot Nothing Then Return mAkte.Register = Enums.eSperren.DR1

            Return False
        End Get
    End Property
    ''' <summary>
    ''' Also returned by DBObject for the names ADRESS, ADRESSEN and ADR.
    ''' </summary>
    Public ReadOnly Property Adressen() As clsWSDB
        Get
            Return DBs.DBs.Adressen
        End Get
    End Property

    Public ReadOnly Property AlleTitel() As String
        Get
            If mAkte IsNot Nothing Then Return mAkte.AlleTitel
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Matching runs on BaseName's result in upper case, so letter case doesn't change the choice;
    ''' an empty or unmatched name returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property DBObject(DatenbankName As String) As clsWSDB
        Get
            If Len(DatenbankName) > 0 Then
                Select Case UCase(BaseName(DatenbankName))
                    Case "ADRESS", "ADRESSEN", "ADR"
                        DBObject = Adressen
                    Case "TEXTE"
                        DBObject = DBs.DBs.Texte
                    Case "KOMBI"
                        DBObject = DBs.DBs.Kombibriefe
                    Case "KALENDER", "KAL"
                        DBObject = DBs.DBs.TerminKalender.DB
                    Case "BANKEN"
                        DBObject = DBs.DBs.BankenVerzeichnis
                End Select
            End If
        End Get
    End Property
    Public ReadOnly Property KB1() As clsKB1
        Get
            KB1 = Allgemein.KB1
        End Get
    End Property
    ''' <summary>
    ''' Without an As clause the property is typed Object, so callers bind to it late.
    ''' </summary>
    Public ReadOnly Property KB2()
        Get
            KB2 = Allgemein.KB2
        End Get
    End Property
    Public ReadOnly Property NamedItem(ItemName As String)
        Get
            If Len(ItemName) > 0 Then
                If Not CVars Is Nothing Then
                    ' Errors are suppressed, so a missing key leaves the result Nothing; only
                    ' error 13 (type mismatch) triggers a second try through the collection's
                    ' default indexer.
                    On Error Resume Next
                    NamedItem = CVars.Item(ItemName)
                    If Err.Number = 13 Then
                        NamedItem = CVars(ItemName)
                    End If
                    On Error GoTo 0
                End If
            End If

        End Get
    End Property
    Public ReadOnly Property Options() As clsOptions
        Get
            Options = Allgemein.Options
        End Get
    End Property
    Public ReadOnly Property Schalter() As clsSchalter
        Get
            Schalter = Allgemein.Schalter
        End Get
    End Property
    Public ReadOnly Property Abrechnung() As clsAbrechnung
        Get
            Abrechnung = Allgemein.Abrechnung
        End Get
    End Property
    Public ReadOnly Property AbreSachsen() As clsAbreSachsen
        Get
            AbreSachsen = Allgemein.AbreSachsen
        End Get
    End Property
    Public Property Akte() As DRAkte
        Get
            Akte = mAkte
        End Get
        Set
            mAkte = Value
        End Set
    End Property
    ''' <summary>
    ''' The False flag makes use of this alias a build warning rather than an error; like the other
    ''' Obsolete aliases, it only forwards.
    ''' </summary>
    <Obsolete("Besser 'Akte' verwenden.", False)>
    Public ReadOnly Property V() As DRAkte
        Get
            V = Akte
        End Get
    End Property
    ''' <summary>
    ''' Resolved by Anwender.AG for the current case, so it depends on both Allgemein.Anwender and
    ''' Akte.
    ''' </summary>
    Public ReadOnly Property AG() As Adresse
        Get
            If mAkte IsNot Nothing Then Return Anwender.AG(mAkte)
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' A new clsGerAdressen is built on every read and indexed by the XJustiz ID.
    ''' </summary>
    Public ReadOnly Property Gericht(XJustizID As String) As clsWSRecord
        Get
            Dim G As New clsGerAdressen
            Gericht = G(XJustizID)
        End Get
    End Property
    ''' <summary>
    ''' Comes from Anwender alone, so it needs no case.
    ''' </summary>
    Public ReadOnly Property ZenVG() As Adresse
        Get
            ZenVG = Anwender.ZenVG
        End Get
    End Property
    Public ReadOnly Property Anwender() As clsAnwender
        Get
            Anwender = Allgemein.Anwender
        End Get
    End Property
    <Obsolete("Besser 'Anwender' verwenden.", False)>
    Public ReadOnly Property A() As clsAnwender
        Get
            A = Anwender
        End Get
    End Property
    Public ReadOnly Property Glaeubiger() As Adresse
        Get
            If mAkte IsNot Nothing Then Return mAkte.Glaeubiger
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property GlaeubigerVertreter() As Adresse
        Get
            If mAkte IsNot Nothing Then Return mAkte.GlaeubigerVertreter
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Index is checked only against the upper bound AnzahlSchuldner, so the default -1 and 0 pass
    ''' straight to Akte.Schuldner. With two debtors, Index 3 returns Nothing, and a debtor whose
    ''' AdressSatz is Nothing is also returned as Nothing.
    ''' </summary>
    Public ReadOnly Property Schuldner(Optional Index As Integer = -1) As clsSchuldner
        Get
            If mAkte IsNot Nothing Then
                If Index <= mAkte.AnzahlSchuldner Then
                    If Akte.Schuldner(Index).AdressSatz IsNot Nothing Then
                        Schuldner = Akte.Schuldner(Index)
                    Else
                        Schuldner = Nothing
                    End If
                Else
                    Schuldner = Nothing
                End If
            Else
                Schuldner = Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property SchVertreter() As Adresse
        Get
            If mAkte IsNot Nothing Then Return mAkte.SchVertreter
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Index defaults to 1 and is passed to the case unchecked.
    ''' </summary>
    Public ReadOnly Property DrittSchuldner(Optional Index As Integer = 1) As Adresse
        Get
            If mAkte IsNot Nothing Then Return mAkte.DrittSchuldner(Index)
            Return Nothing
        End Get
    End Property
    <Obsolete("Besser 'Glaeubiger' verwenden.", False)>
    Public ReadOnly Property Gl() As Adresse
        Get
            Gl = Glaeubiger
        End Get
    End Property
    <Obsolete("Besser 'GlaeubigerVertreter' verwenden.", False)>
    Public ReadOnly Property GlV() As Adresse
        Get
            GlV = GlaeubigerVertreter
        End Get
    End Property
    <Obsolete("Besser 'GlaeubigerVertreter' verwenden.", False)>
    Public ReadOnly Property GlVtr() As Adresse
        Get
            GlVtr = GlaeubigerVertreter
        End Get
    End Property

    ''' <summary>
    ''' Short alias with the same default index as Schuldner.
    ''' </summary>
    Public ReadOnly Property S(Optional Index As Integer = -1) As clsSchuldner
        Get
            Return Schuldner(Index)
        End Get
    End Property
    Public ReadOnly Property Sch(Optional Index As Integer = -1) As clsSchuldner
        Get
            Return Schuldner(Index)
        End Get
    End Property
    <Obsolete("Besser 'SchVertreter' verwenden.", False)>
    Public ReadOnly Property SV() As Adresse
        Get
            SV = SchVertreter
        End Get
    End Property
    <Obsolete("Besser 'SchVertreter' verwenden.", False)>
    Public ReadOnly Property SchV() As Adresse
        Get
            SchV = SchVertreter
        End Get
    End Property
    Public ReadOnly Property DrittSch(Optional Index As Integer = 1) As Adresse
        Get
            Return DrittSchuldner(Index)
        End Get
    End Property
    Public ReadOnly Property Kuerzel As clsKuerzeltabelle
        Get
            ' Created on first read and then reused, so all callers of one clsMyData share one
            ' table.
            If mKuerzel Is Nothing Then mKuerzel = New clsKuerzeltabelle()
            Return mKuerzel

        End Get
    End Property
    <Obsolete("Besser 'Kuerzel' verwenden.", False)>
    ReadOnly Property K() As clsKuerzeltabelle
        Get
            K = Kuerzel
        End Get
    End Property
    <Obsolete("Besser 'Kuerzel' verwenden.", False)>
    ReadOnly Property Kürzel() As clsKuerzeltabelle
        Get
            Kürzel = Kuerzel
        End Get
    End Property
End Class
