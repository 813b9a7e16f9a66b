' Represents one mailbox folder of an OSCI account and keeps a dictionary of its messages. The
' constructor finds the folder from the mailbox kind. The message list is built lazily on the
' first read of Nachrichten, which also starts a FileSystemWatcher. After that, created or deleted
' message folders update the dictionary and raise Neu or Geloescht. Folder-level settings are read
' and written through the category.preferences file.
Imports System.IO
Imports Workshop.GVDaten.XJustiz
Imports Workshop.WSRtmNet


Public Class wsOSCIPostfach
    Implements IDisposable

    Implements IComparer(Of wsOSCINachricht)

    Public Event Neu(sender As wsOSCIPostfach, e As OSCIEventargs)

    Public Event Geloescht(sender As wsOSCIPostfach, e As OSCIEventargs)

    Private mInitialized As Boolean

    Private WithEvents Watcher As FileSystemWatcher

    Private ReadOnly mFach As wsOSCI.ePostfaecher

    Private mKonto As wsOSCIKonto

    Private ReadOnly mPath As DirectoryInfo

    ''' <summary>
    ''' Keyed by message folder name, and Nothing until Init runs.
    ''' </summary>
    Private mNachrichten As Dictionary(Of String, wsOSCINachricht)

    Friend Sub New(Konto As wsOSCIKonto, Fach As wsOSCI.ePostfaecher)
        Dim sSearchMask As String = String.Empty

        mKonto = Konto
        mFach = Fach

        ' The import mailbox is the Nachrichten folder under the account's import folder and needs
        ' no search.
        If mFach = wsOSCI.ePostfaecher.pfImport Then
            mPath = New DirectoryInfo(clsRtm.MakePath(mKonto.ImportOrdner, "Nachrichten"))
            Return
        End If

        Select Case mFach
            Case wsOSCI.ePostfaecher.pfEingang
                sSearchMask = "eingang*"
            Case wsOSCI.ePostfaecher.pfAusgang
                sSearchMask = "ausgang*"
            Case wsOSCI.ePostfaecher.pfGesendet
                sSearchMask = "gesendet*"
            Case wsOSCI.ePostfaecher.pfEntwurf
                sSearchMask = "entwurf*"
            Case Else
                mPath = Nothing
        End Select

        ' Picks the first subfolder matching the mask, such as eingang* for pfEingang; if none
        ' matches, mPath stays Nothing.
        If Len(sSearchMask) > 0 Then
            With mKonto.Folder.GetDirectories(sSearchMask)
                If .Count > 0 Then
                    mPath = .First
                End If
            End With

        End If


    End Sub
    Private Sub Init()
        Dim oFolder As DirectoryInfo

        mNachrichten = New Dictionary(Of String, wsOSCINachricht)

        ' Requires mPath to be set; only subfolders holding message.preferences count as messages.
        For Each oFolder In mPath.GetDirectories
            If clsRtm.Exist(clsRtm.MakePath(oFolder.FullName, "message.preferences")) = True Then
                mNachrichten.Add(oFolder.Name, New wsOSCINachricht(oFolder.FullName, mFach))
            End If
        Next

        ' Started after the initial scan. The watcher covers only direct children of mPath, and
        ' its events arrive on thread-pool threads.
        Watcher = New FileSystemWatcher(mPath.FullName)
        Watcher.EnableRaisingEvents = True

        mInitialized = True
    End Sub

    Public ReadOnly Property Fach As wsOSCI.ePostfaecher
        Get
            Return mFach
        End Get
    End Property

    Public ReadOnly Property Directory As DirectoryInfo
        Get
            Return mPath
        End Get
    End Property

    Public ReadOnly Property Konto As wsOSCIKonto
        Get
            Konto = mKonto
        End Get
    End Property

    Default Public Property Preference(Key As String) As String
        Get
            Preference = ReadEntry(clsRtm.MakePath(mPath.FullName, "category.preferences"), Key)
        End Get
        Set(value As String)
            WriteEntry(clsRtm.MakePath(mPath.FullName, "category.preferences"), Key, value)
        End Set
    End Property

    Public ReadOnly Property Nachrichten As Dictionary(Of String, wsOSCINachricht)
        Get
            ' The first access triggers the folder scan and starts the watcher. The same
            ' dictionary is returned afterwards, and watcher events change it.
            If mInitialized = False Then
                Init()
            End If

            Nachrichten = mNachrichten
        End Get
    End Property

    Public Function Compare(x As wsOSCINachricht, y As wsOSCINachricht) As Integer Implements IComparer(Of wsOSCINachricht).Compare
        ' Sorts ascending by receipt time, the reverse of wsOSCINachricht.CompareTo.
        Return x.Eingang.CompareTo(y.Eingang)
    End Function


    Private Sub Watcher_Created(sender As Object, e As FileSystemEventArgs) Handles Watcher.Created
        Dim oNachricht As wsOSCINachricht


        ' Only a folder that already holds message.preferences when the event arrives is added;
        ' Add throws if the name is already a key.
        If clsRtm.Exist(clsRtm.MakePath(e.FullPath, "message.preferences")) = True Then
            oNachricht = New wsOSCINachricht(e.FullPath, mFach)
            mNachrichten.Add(e.Name, oNachricht)

            RaiseEvent Neu(Me, New OSCIEventargs(oNachricht))
        End If
    End Sub

    Private Sub Watcher_Deleted(sender As Object, e As FileSystemEventArgs) Handles Watcher.Deleted
        Dim oNachricht As wsOSCINachricht


        If mNachrichten.ContainsKey(e.Name) Then
            oNachricht = mNachrichten.Item(e.Name)
            ' Raised before removal, so handlers can still find the message in Nachrichten.
            RaiseEvent Geloescht(Me, New OSCIEventargs(oNachricht))
            mNachrichten.Remove(e.Name)
        End If
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Releases the watcher, then disposes every cached message and drops the
                ' references.
                If Watcher IsNot Nothing Then
                    Watcher.Dispose()
                End If
                Watcher = Nothing

                mKonto = Nothing

                If mNachrichten IsNot Nothing Then
                    For Each kvPair In mNachrichten
                        kvPair.Value.Dispose()
                    Next
                End If

                mNachrichten = Nothing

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
