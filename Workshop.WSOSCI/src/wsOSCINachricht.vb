' Represents one OSCI message stored as a directory, where almost every property reads or writes a
' file inside mDirectory on each call without caching. Metadata comes from keyed entries in
' message.preferences read through ReadEntry. Empty marker files (Del.ws, WS*.ws) and
' WSStatus.inbox hold local flags and status. XJustizNachricht passes the
' attachments/xjustiz_nachricht.xml path to a new WSXJustizNachricht on each access. CompareTo
' orders messages by receipt time, newest first.
Imports System.Xml
Imports System.IO
Imports Workshop.GVDaten.XJustiz
Imports Workshop.WSRtmNet

Public Class wsOSCINachricht
    Implements IDisposable

    Implements IComparable(Of wsOSCINachricht)

    Private Const MESSAGEPREFERENCES As String = "message.preferences"
    Private Const OSCICONTENTDATAFILE As String = "oscicontentdata.osci"
    Private Const ANHAENGEVERZEICHNIS As String = "attachments"
    Private Const ADDITIONALSVERZEICHNIS As String = "additionals"
    Private Const XJUSTIZDATEI As String = "xjustiz_nachricht.xml"

    Private ReadOnly mDirectory As String

    ''' <summary>
    ''' The mailbox this message belongs to; it defaults to pfEingang and is only stored, never
    ''' checked against the directory.
    ''' </summary>
    Private ReadOnly mPostfach As wsOSCI.ePostfaecher

    Friend Sub New(ByRef Directory As String, Optional Postfach As wsOSCI.ePostfaecher = wsOSCI.ePostfaecher.pfEingang)
        mDirectory = Directory
        mPostfach = Postfach

    End Sub

    Public ReadOnly Property Directory As String
        Get
            Directory = mDirectory
        End Get
    End Property

    Public ReadOnly Property Folder As DirectoryInfo
        Get
            Return New DirectoryInfo(mDirectory)
        End Get
    End Property

    Public ReadOnly Property Valid As Boolean
        Get
            ' Only checks that the directory exists; the other getters do not consult this.
            Return System.IO.Directory.Exists(mDirectory)
        End Get
    End Property

    Public ReadOnly Property Postfach As wsOSCI.ePostfaecher
        Get
            Return mPostfach
        End Get
    End Property

    Public ReadOnly Property Visited As Boolean
        Get
            ' Compared after UCase, so true in any casing counts; a missing key or any other value
            ' gives False.
            Visited = (UCase(ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "visited")) = "TRUE")
        End Get
    End Property

    Public Property WSDeleted As Boolean
        Get
            ' Deletion is marked by the mere presence of Del.ws, not by its content.
            WSDeleted = Workshop.WSRtmNet.clsRtm.Exist(clsRtm.MakePath(mDirectory, "Del.ws"))
        End Get
        Set(value As Boolean)
            Dim oSW As StreamWriter
            If value = True Then
                If Not Workshop.WSRtmNet.clsRtm.Exist(clsRtm.MakePath(mDirectory, "Del.ws")) Then
                    ' Creates an empty Del.ws only if it is absent, so setting True twice has no
                    ' further effect.
                    oSW = clsRtm.OpenWrite(clsRtm.MakePath(mDirectory, "Del.ws"))
                    clsRtm.WS_Close(oSW)
                End If
            Else
                If clsRtm.Exist(clsRtm.MakePath(mDirectory, "Del.ws")) Then
                    ' Errors while deleting are ignored, so if the file cannot be removed the flag
                    ' still reads True after setting False.
                    On Error Resume Next
                    Kill(clsRtm.MakePath(mDirectory, "Del.ws"))
                    On Error GoTo 0
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property Eingang As Date
        Get
            Dim sDatum As String
            sDatum = ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "table.date")
            ' Reads table.date on every call and converts it with JavaToDate; both CompareTo and
            ' the mailbox Compare rely on this value.
            Eingang = JavaToDate(sDatum)
        End Get
    End Property
    Public ReadOnly Property EingangsDatum As String
        Get
            ' Goes through DateToJulian and Kalenderday, reading the preferences file again on
            ' each call.
            Return clsCommon.Kalenderday(clsDatum.DateToJulian(Eingang))
        End Get
    End Property

    Public Property WSStatus As String
        Get
            ' A missing status file reads as empty, an empty file yields Nothing from ReadLine,
            ' and only the first line is returned.
            If Not clsRtm.Exist(clsRtm.MakePath(mDirectory, "WSStatus.inbox")) Then Return String.Empty
            Using sStreamReader As New StreamReader(clsRtm.MakePath(mDirectory, "WSStatus.inbox"))
                If sStreamReader Is Nothing Then
                    Return String.Empty
                Else
                    WSStatus = sStreamReader?.ReadLine
                End If
            End Using
        End Get
        Set(value As String)
            ' This StreamWriter constructor overwrites the file, so only the latest status line is
            ' kept.
            Using sStreamWriter As New StreamWriter(clsRtm.MakePath(mDirectory, "WSStatus.inbox"))
                If sStreamWriter Is Nothing Then
                Else
                    sStreamWriter.WriteLine(value)
                End If
            End Using
        End Set
    End Property

    Public ReadOnly Property Betreff As String
        Get
            Betreff = ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "table.subject")
        End Get
    End Property

    Public ReadOnly Property Nachrichtentyp As String
        Get
            Nachrichtentyp = ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "osci.subject")
        End Get
    End Property

    Public ReadOnly Property Absender As String
        Get
            Absender = ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "table.originator")
        End Get
    End Property

    Public ReadOnly Property AbsenderAdresse As String
        Get
            AbsenderAdresse = ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "sender.userid")
        End Get
    End Property
    Public ReadOnly Property AbsenderAZ As String
        Get
            AbsenderAZ = ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "Aktenzeichen_Absender")
        End Get
    End Property
    Public ReadOnly Property EmpfaengerAZ As String
        Get
            EmpfaengerAZ = ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "Aktenzeichen_Empfaenger")
        End Get
    End Property

    Public ReadOnly Property EigeneNachrichtenID As String
        Get
            EigeneNachrichtenID = ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "xjustiz.eigene_Nachrichten_ID")
        End Get
    End Property
    Public ReadOnly Property ID As String
        Get
            ID = ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "id")
        End Get
    End Property
    Public ReadOnly Property Sendefehler As Boolean
        Get
            Sendefehler = UCase(ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "send.faulty")) = "TRUE"
        End Get
    End Property

    Public ReadOnly Property NotFetched As Boolean
        Get
            NotFetched = UCase(ReadEntry(clsRtm.MakePath(mDirectory, MESSAGEPREFERENCES), "not.fetched")) = "TRUE"
        End Get
    End Property
    Public Property Kennungsdatei As String
        Get
            Dim lFiles As Integer
            Dim sFiles() As String = Nothing
            Dim sRueckgabe As String = String.Empty

            ' Collects the identifier marker files matching WS*.ws; the first one listed supplies
            ' the identifier.
            lFiles = clsRtm.GetAllFiles(mDirectory, "WS*.ws", sFiles)

            If lFiles > 0 Then
                sRueckgabe = clsRtm.BaseName(sFiles(0))
                ' Reading has a side effect: every match after the first is deleted, so at most
                ' one identifier file remains.
                If UBound(sFiles) > 0 Then
                    ' Überflüssigen löschen
                    For lFiles = 1 To UBound(sFiles)
                        File.Delete(clsRtm.MakePath(mDirectory, sFiles(lFiles)))
                    Next
                End If
            End If

            ' Empty when no WS*.ws file exists.
            Kennungsdatei = sRueckgabe
        End Get
        Set(value As String)
            If Len(value) > 0 Then
                ' Adds the prefix unless the value already starts with WS in any casing, so 123
                ' becomes WS123.ws; an empty value does nothing.
                If UCase(Left(value, 2)) <> "WS" Then
                    value = "WS" & value

                End If

                ' An older identifier file is left in place here; the next read of the getter
                ' deletes all but the first file listed.
                If clsRtm.Exist(clsRtm.MakePath(mDirectory, value & ".ws")) = False Then
                    Dim oStreamWriter As StreamWriter
                    oStreamWriter = clsRtm.OpenWrite(clsRtm.MakePath(mDirectory, value & ".ws"))
                    clsRtm.WS_Close(oStreamWriter)
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property XJustizNachricht As WSXJustizNachricht

        Get
            ' Builds a new wrapper on each access, which loads the XML file again each time.
            Return New WSXJustizNachricht(clsRtm.MakePath(mDirectory, ANHAENGEVERZEICHNIS, XJUSTIZDATEI), Me)
        End Get
    End Property

    Public Function CompareTo(other As wsOSCINachricht) As Integer Implements IComparable(Of wsOSCINachricht).CompareTo
        ' The operands are swapped, so a later Eingang on this instance gives a negative result
        ' and sorts put the newest first. This is the opposite order to wsOSCIPostfach.Compare.
        Return other.Eingang.CompareTo(Eingang)
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Holds no resources, so disposing only sets the flag.
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in "Dispose(disposing As Boolean)" Bereinigungscode ein.
        Dispose(True)
    End Sub
#End Region
End Class
