''' <summary>
''' Verwaltung der MRA-Anfragen. Dort werden die FTP-Anmeldungen protokolliert,
''' ebenso werden die Antworten und eventuell (bei zu grossen Dateien) Nachrichten
''' ausgelesen. Dazu dient die Verknüpfung über den Dateinamen (loescher).
''' </summary>
''' <remarks></remarks>
Public Class clsMRAListe
    Inherits Workshop.WSRtmNet.DatenTab

#Region "Private Daten"
    ''' <summary>
    ''' The constructor joins this name to App_DataDir, so the list file always sits in that folder.
    ''' </summary>
    Private Const DATENDATEI As String = "MRAData.dat"
#End Region ' Private Daten

#Region "Constructor"
    Friend Sub New()
        ' 14 columns with one type letter each. The ninth letter differs and lines up with column
        ' 9, NachrichtTyp, the only field clsMRAAnfrage reads through IntVal.
        MyBase.New(Workshop.WSRtmNet.clsRtm.MakePath(Workshop.WSRtmNet.WSStart.App_DataDir, DATENDATEI), 14, "SSSSSSSSLSSSSS", True, False, False)
    End Sub ' New
#End Region ' Constructor

    Public Overloads Function Add(MRAAnfrage As clsMRAAnfrage) As Integer
        Return MyBase.Add(MRAAnfrage.Daten, True)
    End Function

    ''' <summary>
    ''' Creates a new sent request. Only the outgoing columns are filled; incoming directory,
    ''' message type, reply ID, status file and receipt date are left Nothing here.
    ''' </summary>
    Public Overloads Function Add(Datum As String, DRNr As String, Schuldner As Integer, Typ As String, Status As String,
                                  Kennung As String, GesendetVerzeichnis As String) As Integer

        ' Element 0 becomes column 1 (Datum in clsMRAAnfrage), and so on up to element 6 as column
        ' 7 (GesendetVerzeichnis).
        Dim Data(12) As String

        Data(0) = Datum
        Data(1) = DRNr
        ' The debtor number is stored as text, and clsMRAAnfrage.Schuldner hands it back as a
        ' String.
        Data(2) = Schuldner.ToString()
        Data(3) = Typ
        Data(4) = Status
        Data(5) = Kennung
        Data(6) = GesendetVerzeichnis

        Return MyBase.Add(Data, True)
    End Function

    ''' <summary>
    ''' Each read builds a new read-only clsMRAAnfrage, so two reads of the same row never return
    ''' the same object.
    ''' </summary>
    Default Overloads ReadOnly Property Record(Index As Integer) As clsMRAAnfrage
        Get
            Return New clsMRAAnfrage(MyBase.Record(Index))
        End Get
    End Property
End Class


Public Class clsMRAAnfrage
    Inherits Workshop.WSRtmNet.BasisRecord

#Region "Constructor"
    ''' <summary>
    ''' ReadOnly is set straight after construction, so every record handed out by clsMRAListe
    ''' carries that flag.
    ''' </summary>
    Friend Sub New(ByRef Record() As String)
        MyBase.New(Record)
        MyBase.ReadOnly = True
    End Sub ' New
#End Region ' Constructor

    ''' <summary>
    ''' Field numbers start at 1, so Fields(1) holds what Add stored in element 0.
    ''' </summary>
    Public Property Datum() As String
        Get
            Return Fields(1)
        End Get
        Set(value As String)
            Fields(1) = value
        End Set
    End Property ' Datum

    Public Property DRNr() As String
        Get
            Return Fields(2)
        End Get
        Set(value As String)
            Fields(2) = value
        End Set
    End Property

    Public Property Schuldner() As String
        Get
            Return Fields(3)
        End Get
        Set(value As String)
            Fields(3) = value
        End Set
    End Property ' Schuldner

    Public Property Typ() As String
        Get
            Return Fields(4)
        End Get
        Set(value As String)
            Fields(4) = value
        End Set
    End Property ' Typ

    Public Property Status() As String
        Get
            Return Fields(5)
        End Get
        Set(value As String)
            Fields(5) = value
        End Set
    End Property ' Status

    Public Property Kennung() As String
        Get
            Return Fields(6)
        End Get
        Set(value As String)
            Fields(6) = value
        End Set
    End Property ' Kennung

    Public Property GesendetVerzeichnis() As String
        Get
            Return Fields(7)
        End Get
        Set(value As String)
            Fields(7) = value
        End Set
    End Property ' GesendetVerzeichnis

    Public Property EingangsVerzeichnis() As String
        Get
            Return Fields(8)
        End Get
        Set(value As String)
            Fields(8) = value
        End Set
    End Property ' EingangsVerzeichnis

    ''' <summary>
    ''' This is the column with its own type letter in the list constructor; IntVal reads it as a
    ''' number.
    ''' </summary>
    Public Property NachrichtTyp() As Integer
        Get
            Return IntVal(9)
        End Get
        Set(value As Integer)
            IntVal(9) = value
        End Set
    End Property

    Public Property AntwortID As String
        Get
            Return Fields(10)
        End Get
        Set(value As String)
            Fields(10) = value
        End Set
    End Property ' AntwortID

    ''' <summary>
    ''' Schreibt, ob eine Status-Datei mit OK|ERR...H|&lt;message|&gt; oder keine (leer steht).
    ''' Nun erst war die Frage, ob erst die Status-Datei selbst oder erst eine eventuell
    ''' vorhandene Meldung bzw. Antwort da ist...
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property StatusDatei As String
        Get
            Return Fields(11)
        End Get
        Set(value As String)
            Fields(11) = value
        End Set
    End Property ' StatusDatei

    Public Property EingangsDatum As String
        Get
            Return Fields(12)
        End Get
        Set(value As String)
            Fields(12) = value
        End Set
    End Property

End Class


''' <summary>
''' Für die Verwaltung der Überweisungen.
''' </summary>
''' <remarks></remarks>
Public Class clsUeberweisungen
    Inherits Workshop.WSRtmNet.DatenTab

#Region "Constructor"
    Friend Sub New()
        ' 12 columns. The eleventh type letter differs and lines up with column 11, which holds
        ' the amount that clsEineUeberweisung reads back with WSVal.
        MyBase.New(Workshop.WSRtmNet.clsRtm.MakePath(Workshop.WSRtmNet.WSStart.App_DataDir, "Ueberwei.dat"), 12, "SSSSSSSSSSDS", True, False, False)
    End Sub ' New
#End Region ' Constructor

    Public Overloads Function Add(Ueberweisung As clsEineUeberweisung) As Integer
        Return MyBase.Add(Ueberweisung.Daten, True)
    End Function ' Add

    ''' <summary>
    ''' Nothing is the Integer 0 here, so indexes of 0 and below, and any above Count, return
    ''' Nothing and never reach the base table. The valid range is 1 to Count.
    ''' </summary>
    Default Overloads ReadOnly Property Ueberweisung(Index As Integer) As clsEineUeberweisung
        Get
            If (Index <= Nothing) OrElse (Index > Count) Then Return Nothing

            ' The row index is passed into the object, so it knows its own position in the file.
            Return New clsEineUeberweisung(Index, MyBase.Record(Index))
        End Get
    End Property

    ''' <summary>
    ''' Returns the first row in file order whose number matches, or Nothing when the number is
    ''' empty or nothing matches.
    ''' </summary>
    Public Function FindUeberweisung(DRNr As String) As clsEineUeberweisung
        ' Len(Nothing) is 0 in Visual Basic, so a Nothing argument takes the same path as an empty
        ' string.
        If Len(DRNr) > Nothing Then
            ' The argument and every stored number go through the same MachDRNr6st call, so only
            ' the converted forms are compared.
            DRNr = Allgemein.MachDRNr6st(DRNr, False)
            For i As Integer = 1 To Count
                ' Column 1 holds the DRNr, written from element 0 of clsEineUeberweisung.Daten.
                If Allgemein.MachDRNr6st(MyBase.Item(i, 1), False) = DRNr Then Return Me(i)
            Next
        End If
        Return Nothing
    End Function ' FindUeberweisung

    ''' <summary>
    ''' Returns Nothing, not an empty list, when the number is empty or nothing matches, so callers
    ''' must test for Nothing before looping.
    ''' </summary>
    Public Function GetUeberweisungen(DRNr As String) As List(Of clsEineUeberweisung)
        Dim Result As List(Of clsEineUeberweisung) = Nothing

        If Len(DRNr) > Nothing Then
            DRNr = Allgemein.MachDRNr6st(DRNr, False)
            For i As Integer = 1 To Count
                If Allgemein.MachDRNr6st(MyBase.Item(i, 1), False) = DRNr Then
                    ' The list is created only on the first match, which is why a search with no
                    ' match returns Nothing.
                    If Result Is Nothing Then Result = New List(Of clsEineUeberweisung)
                    Result.Add(Me(i))
                End If
            Next
        End If

        Return Result
    End Function ' GetUeberweisungen

    ''' <summary>
    ''' Returns 0 when the number is empty or no row matches. The total is a Double, so many small
    ''' amounts can show binary rounding in the last digits.
    ''' </summary>
    Public Function Summe(DRNr As String) As Double
        Dim Result As Double

        If Len(DRNr) > Nothing Then
            DRNr = Allgemein.MachDRNr6st(DRNr, False)
            For i As Integer = 1 To Count
                If Allgemein.MachDRNr6st(MyBase.Item(i, 1), False) = DRNr Then Result += MyBase.Value(i, 11)
            Next
        End If

        Return Result
    End Function ' Summe

End Class ' clsUeberweisungen

''' <summary>
''' Für die eingehende Ueberweisung der erhaltenen Beträge für DRNr mit Betrag.
''' </summary>
''' <remarks></remarks>
Public Class clsEineUeberweisung
    Inherits Workshop.WSRtmNet.WSDispose

    Private mIndex As Integer
    Private mDRNr As String
    Private mKBNr As String
    Private mBetrag As Double
    Private mVermerk As String
    Private mAdresse As Workshop.WSRtmNet.Adresse

    ''' <summary>
    ''' Index stays 0 here. The list indexer never hands out 0, so an object built this way has no
    ''' row number until Index is set.
    ''' </summary>
    Friend Sub New(DRNr As String, Betrag As Double, Adr As Workshop.WSRtmNet.Adresse, KBNr As String, Vermerk As String)
        mDRNr = DRNr
        mBetrag = Betrag
        mKBNr = KBNr
        mVermerk = Vermerk
        mAdresse = Adr
    End Sub ' New

    ''' <summary>
    ''' Daten is 0-based and must hold at least 12 entries in the order the Daten property writes
    ''' them; element 10 is turned back into a number with WSVal.
    ''' </summary>
    Friend Sub New(Index As Integer, ByRef Daten() As String)
        mIndex = Index
        mDRNr = Daten(0)
        mAdresse = New Workshop.WSRtmNet.Adresse
        mAdresse.Name1 = Daten(1)
        mAdresse.Name2 = Daten(2)
        mAdresse.Strasse = Daten(3)
        mAdresse.PLZOrt = Daten(4)
        mAdresse.Az = Daten(5)
        With mAdresse.Bankverbindung
            .IBAN = Daten(6)
            .Bank = Daten(7)
            .BIC = Daten(8)
        End With
        mKBNr = Daten(9)
        mBetrag = Workshop.WSRtmNet.clsRtm.WSVal(Daten(10))
        mVermerk = Daten(11)
    End Sub ' New

    ''' <summary>
    ''' Adresse must not be Nothing here, or the With block throws. The element order must match the
    ''' reading constructor, so a written entry reads back unchanged.
    ''' </summary>
    Friend ReadOnly Property Daten() As String()
        Get
            Dim Result(12) As String

            Result(0) = mDRNr
            With mAdresse
                Result(1) = .Name1
                Result(2) = .Name2
                Result(3) = .Strasse
                Result(4) = .PLZOrt
                Result(5) = .Az
                With .Bankverbindung
                    Result(6) = .IBAN
                    Result(7) = .Bank
                    Result(8) = .BIC
                End With
            End With
            Result(9) = mKBNr
            ' The amount is stored as text and turned back into a Double by WSVal when the row is
            ' read.
            Result(10) = Workshop.WSRtmNet.clsRtm.WSStr(mBetrag, 2, False, False)
            Result(11) = mVermerk
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Row number in clsUeberweisungen: 1 to Count for an entry read from the list, 0 for a new
    ''' one.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return mIndex
        End Get
        Set(Value As Integer)
            mIndex = Value
        End Set
    End Property ' Index

    Public Property DRNr() As String
        Get
            Return mDRNr
        End Get
        Set(Value As String)
            mDRNr = Value
        End Set
    End Property ' DRNr

    Public Property Betrag() As Double
        Get
            Return mBetrag
        End Get
        Set(Value As Double)
            mBetrag = Value
        End Set
    End Property ' Betrag

    Public Property Adresse() As Workshop.WSRtmNet.Adresse
        Get
            Return mAdresse
        End Get
        Set(Value As Workshop.WSRtmNet.Adresse)
            mAdresse = Value
        End Set
    End Property

    Public Property KBNr() As String
        Get
            Return mKBNr
        End Get
        Set(Value As String)
            mKBNr = Value
        End Set
    End Property ' KBNr

    Public Property Vermerk() As String
        Get
            Return mVermerk
        End Get
        Set(Value As String)
            mVermerk = Value
        End Set
    End Property ' Vermerk

End Class ' clsEineUeberweisung


''' <summary>
''' Liste aller möglichen, per Definition verfügbaren Assistenten.
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsAssistenten
    Inherits clsMDBDaten

    Friend Sub New()
        ' Positions follow the Kennung order, so a FolgeNummer can shift when definitions are
        ' added.
        MyBase.New(GetType(clsAssistent), "SELECT * FROM Assistenten ORDER BY Kennung")

    End Sub ' New

    ''' <summary>
    ''' Über die Position.
    ''' </summary>
    ''' <param name="FolgeNummer"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overloads ReadOnly Property Record(FolgeNummer As Integer) As clsAssistent
        Get
            Return MyBase.Item(FolgeNummer)
        End Get
    End Property

    Public ReadOnly Property Assistent(Kennung As String) As clsAssistent
        Get
            ' Column 2 is Felder.Kennung of clsAssistent.
            Return MyBase.Find(2, Kennung)
        End Get
    End Property ' Assistent

End Class ' clsAssistenten

''' <summary>
''' Definitionssatz für einen Assistenten.
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsAssistent
    Inherits Workshop.WSRtmNet.BasisRecord

    Public Sub New(ByRef Daten() As String)
        MyBase.New(Daten)

    End Sub ' New

#Region "Felder"
    Friend Enum Felder
        ID = 1              ' eindeutige ID
        Kennung = 2         ' eindeutige Kennung des Assistenten
        RegKey = 3          ' Registry-Key unter Ablage/Einstellungen
        FrmCaption = 4      ' Überschrift (Tool-Tip und Fenster-Titel)
        RegistryName = 5    ' Name für den Tool-Tip Eintrag
        ZeigTitel = 6       ' Zeigen des Titels
        ZeigSchritte = 7    ' Zeigen der Schritte
        SofortFertig = 8    ' Button "Fertig" gleich in der ersten Seite aktivieren
        UseTabstrip = 9     ' Titelzeilen
        AutoTitleWidth = 10     ' Loader.fraAssiTitel.AutoSize
        MinHeight = 11          ' minimale Fensterhöhe
        MinWidth = 12           ' minimale Fensterbreite
        KeepColorSettings = 13  ' Fensterfarben ...
        Icon = 14               ' Icon für die Assistentenleiste
        Modal = 15              ' Modal-Flag im Divers(3,Recht)
    End Enum
#End Region ' Felder

    Private mSchritte As clsAssiSchritte
    ''' <summary>
    ''' Die einzelnen Assistentenseiten.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Schritte() As clsAssiSchritte
        Get
            ' Loaded on first use and then kept, so the page rows are queried once per
            ' clsAssistent object and later database changes are not seen by it.
            If mSchritte Is Nothing Then mSchritte = New clsAssiSchritte(ID)
            Return mSchritte
        End Get
    End Property ' Schritte

    Private mButtons As clsAssiButtons
    ''' <summary>
    ''' Die Button-Struktur zu diesem Assistenten.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Buttons() As clsAssiButtons
        Get
            ' Same lazy load as Schritte: one query on first use, then kept for this object.
            If mButtons Is Nothing Then mButtons = New clsAssiButtons(ID)
            Return mButtons
        End Get
    End Property

    ''' <summary>
    ''' Über die Seiten.
    ''' </summary>
    ''' <param name="Seite"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Schritt(Seite As Integer) As clsAssiSchritt
        Get
            ' Seite is the page number stored in the row, not the position in the list.
            Return Schritte.Schritt(Seite)
        End Get
    End Property

    Public ReadOnly Property ID() As Integer
        Get
            Return IntVal(Felder.ID)
        End Get
    End Property ' ID

    Public ReadOnly Property Kennung() As String
        Get
            Return Fields(Felder.Kennung)
        End Get
    End Property

End Class ' clsAssistent


''' <summary>
''' Definition der Buttons des Assistenten.
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsAssiButtons
    Inherits clsMDBDaten

    Friend Sub New(ID As Integer)
        ' ID is an Integer, so only a number is joined into the SQL text. Rows come ordered by
        ' ClickID within the assistant.
        MyBase.New(GetType(clsAssiButton), "SELECT * FROM AssiButtons WHERE AssiID=" & ID & " ORDER BY AssiID, ClickID")
    End Sub ' New

    ''' <summary>
    ''' Über die Position.
    ''' </summary>
    ''' <param name="FolgeNummer"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overloads ReadOnly Property Record(FolgeNummer As Integer) As clsAssiButton
        Get
            Return MyBase.Item(FolgeNummer)
        End Get
    End Property

    Public ReadOnly Property Button(Index As Integer) As clsAssiButton
        Get
            ' Same as the default property: by position in ClickID order, not by ClickID.
            Return Me(Index)
        End Get
    End Property ' Button

End Class

''' <summary>
''' Einzelner Button.
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsAssiButton
    Inherits Workshop.WSRtmNet.BasisRecord

    Public Sub New(ByRef Daten() As String)
        MyBase.New(Daten)

        ' Index takes the Reihenfolge column, and Reihenfolge below returns Index, so a later
        ' change to Index also changes Reihenfolge.
        Index = IntVal(Felder.Reihenfolge)
    End Sub ' New

#Region "Felder"
    Friend Enum Felder
        ID = 1
        AssiID = 2
        ClickID = 3
        Caption = 4
        ToolTip = 5
        EnablePage = 6
        Prozedur = 7
        Parameter = 8
        Reihenfolge = 9
    End Enum
#End Region ' Felder

    Public ReadOnly Property ID() As Integer
        Get
            Return IntVal(Felder.ID)
        End Get
    End Property ' ID

    Public ReadOnly Property AssiID() As Integer
        Get
            Return IntVal(Felder.AssiID)
        End Get
    End Property ' AssiID

    Public ReadOnly Property ClickID() As Integer
        Get
            Return IntVal(Felder.ClickID)
        End Get
    End Property ' ClickID

    Public ReadOnly Property EnablePage() As Integer
        Get
            Return IntVal(Felder.EnablePage)
        End Get
    End Property ' EnablePage

    Public ReadOnly Property Reihenfolge() As Integer
        Get
            Return Index
        End Get
    End Property ' Reihenfolge

    Public ReadOnly Property Caption() As String
        Get
            Return Fields(Felder.Caption)
        End Get
    End Property ' Caption

    Public ReadOnly Property Tooltip() As String
        Get
            Return Fields(Felder.ToolTip)
        End Get
    End Property ' Tooltip

    Public ReadOnly Property Prozedur() As String
        Get
            Return Fields(Felder.Prozedur)
        End Get
    End Property ' Prozedur

    Public ReadOnly Property Parameter() As String
        Get
            Return Fields(Felder.Parameter)
        End Get
    End Property ' Parameter

End Class

''' <summary>
''' Definition von komplett einer einzelnen Assistentenseite, also dem entsprechenden
''' Datensatz analog zum Assistent.
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsAssiSchritte
    Inherits clsMDBDaten

    Friend Sub New(ID As Integer)
        ' Rows are ordered by page number, so positions follow Seite.
        MyBase.New(GetType(clsAssiSchritt), "SELECT * FROM AssiSchritte WHERE AssiID=" & ID & " ORDER BY AssiID, Seite")
    End Sub ' New

    ''' <summary>
    ''' Über die Position.
    ''' </summary>
    ''' <param name="FolgeNummer"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overloads ReadOnly Property Record(FolgeNummer As Integer) As clsAssiSchritt
        Get
            Return MyBase.Item(FolgeNummer)
        End Get
    End Property

    Public ReadOnly Property Schritt(Seite As Integer) As clsAssiSchritt
        Get
            ' Column 3 is Felder.Seite of clsAssiSchritt, so this searches by page number rather
            ' than by position.
            Return MyBase.Find(3, Seite)
        End Get
    End Property ' Schritt

End Class ' clsAssiSchritte


<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsAssiSchritt
    Inherits Workshop.WSRtmNet.BasisRecord

    Public Sub New(ByRef Daten() As String)
        MyBase.New(Daten)

        ' Index holds the page number, and the Seite property reads Index rather than the column.
        Index = IntVal(Felder.Seite)
    End Sub

#Region "Felder"
    Friend Enum Felder
        ID = 1
        AssiID = 2
        Seite = 3
        SchrittName = 4 ' wird für Shortcut benötigt, kurz & prägnant
        Titel = 5
        Hilfe = 6
        MainTitle = 7
        MainTitleBackColor = 8 ' z.B. -2147483643
        MainTitleForeColor = 9 ' z.B. 10485760
    End Enum
#End Region ' Felder

    Private mDatas As clsAssiDatas
    ''' <summary>
    ''' Steuerelemente mit Datentypen zu dieser Seite im Assistenten nach dem Ende
    ''' der unteren Tabs.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Datas() As clsAssiDatas
        Get
            ' The row ID of this page is passed as SeiteID. It is loaded once on first use and
            ' then kept.
            If mDatas Is Nothing Then mDatas = New clsAssiDatas(ID)
            Return mDatas
        End Get
    End Property ' Datas

    ''' <summary>
    ''' Einzelner Datensatz über die Position ...
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Data(Index As Integer) As clsAssiData
        Get
            ' Index is the value of the Index column, not the position; see clsAssiDatas.Data.
            Return Datas.Data(Index)
        End Get
    End Property

    Public ReadOnly Property ID() As Integer
        Get
            Return IntVal(Felder.ID)
        End Get
    End Property

    Public ReadOnly Property AssiID() As Integer
        Get
            Return IntVal(Felder.AssiID)
        End Get
    End Property

    Public ReadOnly Property Seite() As Integer
        Get
            Return Index
        End Get
    End Property

    Public ReadOnly Property SchrittName() As String
        Get
            Return Fields(Felder.SchrittName)
        End Get
    End Property ' SchrittName

    Public ReadOnly Property Titel() As String
        Get
            Return Fields(Felder.Titel)
        End Get
    End Property

    Public ReadOnly Property Hilfe() As String
        Get
            Return Fields(Felder.Hilfe)
        End Get
    End Property

    Public ReadOnly Property MainTitle() As String
        Get
            Return Fields(Felder.MainTitle)
        End Get
    End Property

    Public ReadOnly Property MainTitleForeColor() As System.Drawing.Color
        Get
            ' FromOle reads the stored value as an OLE colour: the lower three bytes as red,
            ' green and blue from low to high, or a system colour when the top bit is set.
            Return Workshop.WSRtmNet.clsRtm.ColorFromOLE(IntVal(Felder.MainTitleForeColor))
        End Get
    End Property

    Public ReadOnly Property MainTitleBackColor() As System.Drawing.Color
        Get
            Return Workshop.WSRtmNet.clsRtm.ColorFromOLE(IntVal(Felder.MainTitleBackColor))
        End Get
    End Property

End Class


<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsAssiDatas
    Inherits clsMDBDaten

    Public Sub New(SeiteID As Integer)
        ' Rows come in Index column order, which is the load order of the fields.
        MyBase.New(GetType(clsAssiData), "SELECT * FROM AssiData WHERE SeiteID=" & SeiteID & " ORDER BY [Index]")
    End Sub ' New

    ''' <summary>
    ''' Über die Position.
    ''' </summary>
    ''' <param name="FolgeNummer"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overloads ReadOnly Property Record(FolgeNummer As Integer) As clsAssiData
        Get
            Return MyBase.Item(FolgeNummer)
        End Get
    End Property

    Public ReadOnly Property Data(Index As Integer) As clsAssiData
        Get
            ' Column 3 is Felder.Index of clsAssiData, so this searches by that value and not by
            ' position.
            Return MyBase.Find(3, Index)
        End Get
    End Property ' Data

End Class

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsAssiData
    Inherits Workshop.WSRtmNet.BasisRecord

    Public Sub New(ByRef Daten() As String)
        MyBase.New(Daten)

        Index = IntVal(Felder.Index)
    End Sub ' New

#Region "Felder"
    Friend Enum Felder
        ID = 1
        SeiteID = 2         ' ID = Auflistung der MDB-Struktur
        [Index] = 3         ' Ordnung dieses Feldes in der Lade-Reihenfolge
        Caption = 4         ' Beschriftung des Feldes
        PrintText = 5       ' für die MDB eine Bezeichnung zu finden (z.B. Beitr's CB#)
        ClassName = 6       ' aus der Ini-Datei SR.INI der Klassen-Name
        SeparatePrinting = 7    ' Statt "statische Textausgabe" mit "Control.SetPrintOut" wird das Attribut "bPrint" gesetzt.
        EmbeddedAssi = 8        ' Ist gesetzt, wenn es sich zusätzlich um einen eingebetteten Assistenten handelt.
        Columns = 9         ' Spaltenzahl für eine Listbox
        CueBanner = 10       ' EM_SETCUEBANNER für eine (TextBox ...)
        Decimals = 11       ' Anzahl der Dezimalstellen
        Enabled = 12        ' Aktiviert
        Extensions = 13     ' Z.B. Klassenarten bei SchuldnerId's (Auftragsart für Forderung ...)
        FirstControl = 14   ' Wenn es gefüllt, war das Control der erste nach dem Label in diesem Frame
        InfoText = 15       ' ein möglicher InfoText
        LeftDistance = 16   ' Abstand des Controls vom Frame her = StandardSpace
        Max = 17            ' für Schrittweiten
        MaxLength = 18
        Min = 19
        RaiseEvents = 20
        SameLine = 21       ' Wenn das Control sich auf derselben Höhe befinden soll ...
    End Enum
#End Region ' Felder

    Public ReadOnly Property ID() As Integer
        Get
            Return IntVal(Felder.ID)
        End Get
    End Property

    Public ReadOnly Property SeiteID() As Integer
        Get
            Return IntVal(Felder.SeiteID)
        End Get
    End Property

    Public ReadOnly Property Columns() As Integer
        Get
            Return IntVal(Felder.Columns)
        End Get
    End Property ' Columns

    Public ReadOnly Property Decimals() As Integer
        Get
            Return IntVal(Felder.Decimals)
        End Get
    End Property ' Decimals

    Public ReadOnly Property LeftDistance() As Integer
        Get
            Return IntVal(Felder.LeftDistance)
        End Get
    End Property ' LeftDistance

    Public ReadOnly Property Max() As Integer
        Get
            Return IntVal(Felder.Max)
        End Get
    End Property ' Max

    Public ReadOnly Property MaxLength() As Integer
        Get
            Return IntVal(Felder.MaxLength)
        End Get
    End Property ' MaxLength

    Public ReadOnly Property Min() As Integer
        Get
            Return IntVal(Felder.Min)
        End Get
    End Property ' Min

    Public ReadOnly Property SeparatePrinting() As Boolean
        Get
            Return BoolVal(Felder.SeparatePrinting)
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean
        Get
            Return BoolVal(Felder.Enabled)
        End Get
    End Property ' Enabled

    Public ReadOnly Property FirstControl() As Boolean
        Get
            Return BoolVal(Felder.FirstControl)
        End Get
    End Property ' FirstControl

    Public ReadOnly Property RaiseEvents() As Boolean
        Get
            Return BoolVal(Felder.RaiseEvents)
        End Get
    End Property ' RaiseEvents

    Public ReadOnly Property SameLine() As Boolean
        Get
            Return BoolVal(Felder.SameLine)
        End Get
    End Property ' SameLine

    Public ReadOnly Property Caption() As String
        Get
            Return Fields(Felder.Caption)
        End Get
    End Property

    Public ReadOnly Property PrintText() As String
        Get
            Return Fields(Felder.PrintText)
        End Get
    End Property

    Public ReadOnly Property ClassName() As String
        Get
            Return Fields(Felder.ClassName)
        End Get
    End Property

    Public ReadOnly Property CueBannner() As String
        Get
            Return Fields(Felder.CueBanner)
        End Get
    End Property ' CueBannner

    Public ReadOnly Property Extensions() As String
        Get
            Return Fields(Felder.Extensions)
        End Get
    End Property

    Public ReadOnly Property InfoText() As String
        Get
            Return Fields(Felder.InfoText)
        End Get
    End Property

End Class
