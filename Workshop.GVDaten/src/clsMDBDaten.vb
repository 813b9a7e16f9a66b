' Loads read-only lookup tables from the Workshop database into typed record lists. clsMDBDaten
' runs its query once, in its constructor, and turns each row into a string array and then into
' one record of the given BasisRecord type. clsMasken and clsXJustizCodeListe are such lists, with
' typed indexers and lookups by field number. WSMDBTabellen creates each list on first access.
' XJustiz code lists are cached per code list and version through CodelistenVerwalter, which asks
' the existing lists by event before building a new one.
Imports Workshop.WSRtmNet

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsMasken
    Inherits clsMDBDaten
    Friend Sub New()
        ' All rows of Masken are read at construction, ordered by name, and each is wrapped as a
        ' clsEineMaske.
        MyBase.New(GetType(clsEineMaske), "SELECT * FROM Masken ORDER BY Name")
    End Sub

    Default Public Overloads ReadOnly Property Record(ByVal FolgeNummer As Integer) As clsEineMaske
        Get
            Return MyBase.Item(FolgeNummer)
        End Get
    End Property

    Public ReadOnly Property Control(ByVal Name As String) As clsControl
        Get
            ' Field number 2 matches Felder.Name. When no mask has this name, the result is
            ' Nothing instead of a control.
            Dim TmpRecord As clsEineMaske = CType(Find(2, Name), clsEineMaske)
            If TmpRecord IsNot Nothing Then
                Return TmpRecord.Control
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsEineMaske
    Inherits BasisRecord

    Public Sub New(ByRef Daten() As String)
        MyBase.New(Daten)
    End Sub

    Public Shadows ReadOnly Property Control() As clsControl
        Get
            ' The control is built from the IO text on first access and stored on the base record,
            ' so later reads return the same instance.
            If MyBase.Control Is Nothing Then MyBase.Control = New clsControl(True, IO)
            Return MyBase.Control
        End Get
    End Property

    ''' <summary>
    ''' Field positions as used by Fields and IntVal and by the numeric argument of Find.
    ''' </summary>
    Friend Enum Felder
        ID = 1
        Name = 2
        IO = 3
    End Enum

    Public ReadOnly Property ID() As Integer
        Get
            Return IntVal(Felder.ID)
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return Fields(Felder.Name)
        End Get
    End Property

    Public ReadOnly Property IO() As String
        Get
            Return Fields(Felder.IO)
        End Get
    End Property
End Class

<System.Runtime.InteropServices.ComVisible(False)>
Public Module WSMDBTabellen
    Public Enum XJustizCodelisten
        Gerichte = 1
        Sachgebiet = 3
        Anrede = 5
        Staaten = 6
        Geschlecht = 7
        Rechtsform = 8
        Registerart = 9
        Anschriftstyp = 10
        Dienstbezeichnung = 11
        Eintragungsgruende = 12
        KorrekturLoeschung = 13
        ArtVVZ = 14
        Ereignis = 15
        EreignisDRV = 16
        Rollenbezeichnung = 17
        Familienstand = 18
        AnfragertypZPO = 19
        FehlercodeZPO = 20
        KBAArbeitsgang = 21
        Dokumentklasse = 30
        Dokumenttyp = 31
        Bestandteil = 32
    End Enum

    ''' <summary>
    ''' Each table is created on first access through its property, which also runs its database
    ''' query. It is then kept in these module fields for the rest of the process.
    ''' </summary>
    Private mVorkommnisDaten As clsVorkommnisDaten
    Private mStatistikDaten As clsStatistikDaten
    Private mVarErsatzDaten As clsVarErsatz
    Private mMasken As clsMasken
    Private mAssistenten As clsAssistenten
    Private mListenverwalter As CodelistenVerwalter

    Public ReadOnly Property Assistenten As clsAssistenten
        Get
            If mAssistenten Is Nothing Then mAssistenten = New clsAssistenten
            Return mAssistenten
        End Get
    End Property

    Public ReadOnly Property Masken As clsMasken
        Get
            If mMasken Is Nothing Then mMasken = New clsMasken
            Return mMasken
        End Get
    End Property

    Public ReadOnly Property VorkommnisDaten() As clsVorkommnisDaten
        Get
            If mVorkommnisDaten Is Nothing Then mVorkommnisDaten = New clsVorkommnisDaten
            Return mVorkommnisDaten
        End Get
    End Property

    Public ReadOnly Property VarErsatzDaten() As clsVarErsatz
        Get
            If mVarErsatzDaten Is Nothing Then mVarErsatzDaten = New clsVarErsatz
            Return mVarErsatzDaten
        End Get
    End Property

    Public ReadOnly Property StatistikDaten() As clsStatistikDaten
        Get
            If mStatistikDaten Is Nothing Then mStatistikDaten = New clsStatistikDaten
            Return mStatistikDaten
        End Get
    End Property

    Public ReadOnly Property XJustizCodeListe(ByVal CodeListe As XJustizCodelisten, ByVal Version As String) As clsXJustizCodeListe
        Get
            ' The manager is created once. The list itself either comes from an existing instance
            ' or is loaded on demand.
            If mListenverwalter Is Nothing Then mListenverwalter = New CodelistenVerwalter
            Return mListenverwalter.Liste(CodeListe, Version)
        End Get
    End Property

End Module

Friend Class CodelistenVerwalter
    ''' <summary>
    ''' Liste is passed ByRef so that a handler can hand back an existing list.
    ''' </summary>
    Friend Event HalloCodeListe(ByVal CodeListe As WSMDBTabellen.XJustizCodelisten, ByVal Version As String, ByRef Liste As clsXJustizCodeListe)
    Default Friend ReadOnly Property Liste(ByVal Codeliste As WSMDBTabellen.XJustizCodelisten, ByVal Version As String) As clsXJustizCodeListe
        Get
            Dim l As clsXJustizCodeListe = Nothing
            ' Every live clsXJustizCodeListe handles this event and sets l to itself when both
            ' code list and version match. If none does, a new list is loaded. Its constructor
            ' subscribes it, so the next request for the same pair is answered from memory, and
            ' the event keeps each such list referenced by the manager.
            RaiseEvent HalloCodeListe(Codeliste, Version, l)
            If l Is Nothing Then l = New clsXJustizCodeListe(Me, Codeliste, Version)
            Return l
        End Get
    End Property
End Class

Public Class clsMDBDaten
    Inherits BasisRecordSet

    Public ReadOnly Property Typ As Type
    Public ReadOnly Property SQLStatement As String

    Friend Sub New(ByVal Typ As Type, ByVal SQLStatement As String)
        ' A type not derived from BasisRecord leaves the set empty, with Typ and SQLStatement
        ' unset and the read-only flag not raised.
        If Not GetType(BasisRecord).IsAssignableFrom(Typ) Then Exit Sub
        ' Set through MyBase because the overriding setter below discards every value.
        MyBase.IsReadOnly = True
        Me.Typ = Typ
        Me.SQLStatement = SQLStatement
        Using RS = OpenWorkshopMDB(SQLStatement)
            If RS IsNot Nothing Then
                ' The first row is converted before Read is called, so a non-Nothing reader must
                ' already stand on a row. Each record type needs a public constructor taking a
                ' String array, which Activator.CreateInstance calls with Daten.
                Do
                    Dim Daten() As String = ConvertToStringArray(RS)
                    Dim R As BasisRecord = CType(Activator.CreateInstance(Typ, New Object() {Daten}), BasisRecord)
                    R.ReadOnly = True
                    Me.Add(R)
                Loop While RS.Read
            End If
        End Using
    End Sub

    Public NotOverridable Overrides Property Count As Integer
        Get
            Return MyBase.Count
        End Get
        Set(value As Integer)
            ' The row count comes from the query and cannot be assigned.
            Throw New ReadOnlyException
        End Set
    End Property

    Public NotOverridable Overrides Property IsReadOnly As Boolean
        Get
            Return MyBase.IsReadOnly
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Private Function ConvertToStringArray(ByVal RS As WSDatareader) As String()
        Dim ret() As String = Nothing
        If RS IsNot Nothing Then
            ' ReDim allocates RS.Felder + 1 slots while the loop fills 0 to Felder - 1, so the
            ' last slot stays Nothing. With 6 columns, the indices run 0 to 6 and index 6 is
            ' empty. A Nothing reader gives Nothing.
            ReDim ret(RS.Felder)
            For i = 0 To RS.Felder - 1
                ret(i) = RS.StringItem(i)
            Next
        End If
        Return ret
    End Function
End Class

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsXJustizCodeListe
    Inherits clsMDBDaten
    Private WithEvents ListenVerwalter As CodelistenVerwalter
    Private ReadOnly mCodeliste As WSMDBTabellen.XJustizCodelisten
    Private mVersion As String

    Friend Sub New(ByVal Listen As CodelistenVerwalter, ByVal Codeliste As WSMDBTabellen.XJustizCodelisten, ByVal Version As String)
        ' Codeliste goes into the SQL as its number, and Version has each apostrophe doubled, with
        ' Nothing becoming an empty string. For Anrede and version a'b, the condition reads
        ' Codeliste=5 AND Version='a''b'.
        MyBase.New(GetType(clsXJustizCode), "SELECT * FROM CodeListen_XJustiz WHERE Codeliste=" & Codeliste & " AND Version='" & If(Version, "").Replace("'", "''") & "'  ORDER BY SCHLUESSEL")
        ListenVerwalter = Listen
        mCodeliste = Codeliste
        ' The unmodified Version is stored. VB string comparison treats Nothing and an empty
        ' string as equal, so in the handler both match the same list.
        mVersion = Version
    End Sub

    Private Sub ListenVerwalter_HalloCodeListe(ByVal CodeListe As WSMDBTabellen.XJustizCodelisten, ByVal Version As String, ByRef Liste As clsXJustizCodeListe) Handles ListenVerwalter.HalloCodeListe
        If CodeListe = mCodeliste AndAlso Version = mVersion Then
            Liste = Me
        End If
    End Sub

    Default Public Overloads ReadOnly Property Record(ByVal FolgeNummer As Integer) As clsXJustizCode
        Get
            Return MyBase.Item(FolgeNummer)
        End Get
    End Property
    Public ReadOnly Property Codeliste As WSMDBTabellen.XJustizCodelisten
        Get
            Return mCodeliste
        End Get
    End Property
    Public ReadOnly Property Version As String
        Get
            Return mVersion
        End Get
    End Property
    Public ReadOnly Property Schluessel(ByVal Wert As String) As String
        Get
            ' Reverse lookup on field 6, Felder.Wert. It returns the key of the record Find
            ' returns, or Nothing when Find returns no record.
            Dim Rec As BasisRecord = Find(6, Wert)
            If Rec IsNot Nothing Then
                Return CType(Rec, clsXJustizCode).Schluessel
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Wert(ByVal Schluessel As String) As String
        Get
            ' Searches field 4, Felder.Schluessel, and returns Nothing when Find returns no
            ' record.
            Dim Rec As BasisRecord = Find(4, Schluessel)
            If Rec IsNot Nothing Then
                Return CType(Rec, clsXJustizCode).Wert
            End If
            Return Nothing
        End Get
    End Property
End Class

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsXJustizCode
    Inherits BasisRecord

    Public Sub New(ByRef Daten() As String)
        MyBase.New(Daten)
    End Sub

    Friend Enum Felder
        ID = 1
        Codeliste = 2
        Version = 3
        Schluessel = 4
        SchluesselAlternativ = 5
        Wert = 6
    End Enum

    Public ReadOnly Property ID() As Integer
        Get
            Return IntVal(Felder.ID)
        End Get
    End Property

    Public ReadOnly Property CodeListe As WSMDBTabellen.XJustizCodelisten
        Get
            ' Fields holds text, so the number is converted with WSIntVal before the cast to the
            ' enum.
            Return CType(clsRtm.WSIntVal(Fields(Felder.Codeliste)), WSMDBTabellen.XJustizCodelisten)
        End Get
    End Property

    Public ReadOnly Property Version As String
        Get
            Return Fields(Felder.Version)
        End Get
    End Property

    Public ReadOnly Property Schluessel As String
        Get
            Return Fields(Felder.Schluessel)
        End Get
    End Property

    Public ReadOnly Property SchluesselAlternativ As String
        Get
            Return Fields(Felder.SchluesselAlternativ)
        End Get
    End Property

    Public ReadOnly Property Wert As String
        Get
            Return Fields(Felder.Wert)
        End Get
    End Property

End Class
