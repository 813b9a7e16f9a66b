Option Strict On
''' <summary>
''' Eine Archivdatenbank für die Historie der Buchungen in Tabelle KB2
''' </summary>
Public Class clsKB2InfoDB
    Inherits WSRtmNet.clsWSDB

    ''' <summary>
    ''' Konstruktor: Verweist auf die DB für die Historie der KB2-Daten des gewünschten Geschäftsjahres
    ''' </summary>
    ''' <param name="Jahr">Geschäftsjahr der Historie</param>
    Sub New(Jahr As Integer)
        ' The archive name is "KB2" plus the last two digits of the year, so the year 2024 opens
        ' "KB224" in the data directory.
        MyBase.New(WSRtmNet.clsRtm.MakePath(WSRtmNet.WSStart.App_DataDir, "KB2" & Microsoft.VisualBasic.Right(Jahr.ToString, 2)))
    End Sub

    ''' <summary>
    ''' Indexer über ein einzelnes Buchungssatz aus der DB der KB2-Historie
    ''' </summary>
    Default Public ReadOnly Property Buchung(Index As Integer) As KB2Buchung
        Get
            Return New KB2Buchung(MyBase.Record(Index))
        End Get
    End Property

End Class

''' <summary>
''' Diese Klasse simuliert die Kb2-Tabelle, aus der die Spool- oder Druck-
''' Routinen gespeist wird.
''' </summary>
Public Class clsKB2Speicher
    Inherits WSRtmNet.DatenTab

    Private Const KB2NAME = "KBIIDruk"
    Private Const EXTDAT = ".DAT"
    Private Const EXTSPOOL = ".SPL"
    Private Const KB2SPALTENALT = "LSSDDDDDDDDDDDDS"
    Private Const KB2SPALTEN = "LSSDDDDDDDDDDDDDDSSSS"

    ''' <summary>
    ''' Konstruktor: Erzeugt bei Bedarf die KB2
    ''' </summary>
    ''' <param name="Spool">Die Kopie für den Spool anlegen</param>
    Public Sub New(Spool As Boolean)
        ' Spool selects the file "KBIIDruk.SPL", otherwise "KBIIDruk.DAT". The same KB2Neu check
        ' picks both the column string and the length passed with it, so the two always agree: 21
        ' for the new layout, 16 for the old one.
        MyBase.New(WSRtmNet.clsRtm.MakePath(WSRtmNet.WSStart.App_DataDir, KB2NAME & If(Spool, EXTSPOOL, EXTDAT)),
               Len(If(clsKB2.KB2Neu, KB2SPALTEN, KB2SPALTENALT)),
               If(clsKB2.KB2Neu, KB2SPALTEN, KB2SPALTENALT),
                 True,
                 False, True)

    End Sub

    ''' <summary>
    ''' Buchungsobjekt aus Listendaten einer Buchung bilden
    ''' </summary>
    ''' <param name="Index">Index der Buchung in der Liste</param>
    ''' <returns>Buchungsobjekt</returns>
    Public Function Buchung(Index As Integer) As KB2Buchung
        Buchung = Nothing
        ' Indexes start at 1. Out-of-range values, including 0, return Nothing instead of a
        ' record.
        If Index > 0 AndAlso Index <= Count Then
            Buchung = New KB2Buchung(Record(Index))
        End If
    End Function

    ''' <summary>
    ''' Neue Buchung am Ende der Liste anhängen
    ''' </summary>
    ''' <param name="Buchung">Buchungsobjekt</param>
    ''' <param name="Sync">
    ''' Bei true wird der Inhalt sofort gesync´t. Mit False das Sync explizit durch 
    ''' die aufrufende Methode veranlassen.
    ''' </param>
    Public Overloads Function Add(Buchung As KB2Buchung, Optional Sync As Boolean = True) As Integer
        Add = MyBase.Add(Buchung.Serialize, Sync)
    End Function

End Class
