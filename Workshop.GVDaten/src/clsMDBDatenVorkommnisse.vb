' Reads three database tables into read-only collections, each a clsMDBDaten subclass paired with
' a BasisRecord subclass for its rows. Each collection hands its row type and a SELECT * query to
' the base constructor. Its default Record property returns the base Item converted to that row
' type, so callers index by sequence number and get typed rows. Row constructors pass their string
' array to BasisRecord.
Imports Workshop.WSRtmNet

''' <summary>
''' Die Tabelle Vorkommnisse der workshop.mdb, einmal gelesen und schreibgeschützt.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsVorkommnisDaten
    Inherits clsMDBDaten

    ''' <summary>
    ''' Friend, so only code in this assembly can create the collection. The row type passed here
    ''' must match the type that Record returns.
    ''' </summary>
    Friend Sub New()
        MyBase.New(GetType(clsVorkommnisDatum), "SELECT * FROM Vorkommnisse")
    End Sub

    ''' <summary>
    ''' Overloads adds a typed default indexer, so table(n) gives a clsVorkommnisDatum without a
    ''' cast at the call site.
    ''' </summary>
    Default Public Overloads ReadOnly Property Record(ByVal FolgeNummer As Integer) As clsVorkommnisDatum
        Get
            Return MyBase.Item(FolgeNummer)
        End Get
    End Property
End Class

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsVorkommnisDatum
    Inherits BasisRecord

    Public Sub New(ByRef Daten() As String)
        MyBase.New(Daten)
    End Sub
End Class

''' <summary>
''' Die Tabelle Statistik der workshop.mdb, einmal gelesen und schreibgeschützt.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsStatistikDaten
    Inherits clsMDBDaten

    ''' <summary>
    ''' Same pattern as clsVorkommnisDaten, for the Statistik table.
    ''' </summary>
    Friend Sub New()
        MyBase.New(GetType(clsStatistikDatum), "SELECT * FROM Statistik")
    End Sub

    Default Public Overloads ReadOnly Property Record(ByVal FolgeNummer As Integer) As clsStatistikDatum
        Get
            Return MyBase.Item(FolgeNummer)
        End Get
    End Property
End Class

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsStatistikDatum
    Inherits BasisRecord

    Public Sub New(ByRef Daten() As String)
        MyBase.New(Daten)
    End Sub
End Class

''' <summary>
''' Die Tabelle VarErsatz der workshop.mdb (Variablenersetzung), einmal gelesen und schreibgeschützt.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsVarErsatz
    Inherits clsMDBDaten

    ''' <summary>
    ''' Same pattern again, for the VarErsatz table.
    ''' </summary>
    Friend Sub New()
        MyBase.New(GetType(clsVarErsatzDatum), "SELECT * FROM VarErsatz")
    End Sub

    Default Public Overloads ReadOnly Property Record(ByVal FolgeNummer As Integer) As clsVarErsatzDatum
        Get
            Return MyBase.Item(FolgeNummer)
        End Get
    End Property
End Class

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsVarErsatzDatum
    Inherits BasisRecord

    Public Sub New(ByRef Daten() As String)
        MyBase.New(Daten)
    End Sub
End Class
