' Wraps a FileSystemWatcher and re-raises its change, create and delete notifications as the
' Change event on an owner form's or user control's thread. A Watch overload records the owner,
' and WatchIntern then replaces any earlier watcher with a new one configured for the path.
' OnChanged marshals each notification through the owner's BeginInvoke to ChangeHandler, which
' raises Change. Disposal releases the watcher.
Option Explicit On

Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class clsWatch
    Inherits WSDispose

    ''' <summary>
    ''' Each member carries the matching IO.NotifyFilters value, so members can be combined with Or
    ''' like the filters themselves.
    ''' </summary>
    <ComVisible(False)>
    Public Enum eNotifications As Int32
        ChangeFile = IO.NotifyFilters.FileName              'Dateiname oder Erweiterung geändert oder Datei verschoben oder gelöscht
        ChangeDirectory = IO.NotifyFilters.DirectoryName    'Unterverzeichnis umbenannt , verschoben oder gelöscht
        ChangeAttributes = IO.NotifyFilters.Attributes      'Versteckt - System- oder anderes Attribut geändert
        ChangeSize = IO.NotifyFilters.Size                  'Größe geändert
        ChangeLastWriteTime = IO.NotifyFilters.LastWrite
        ChangeLastAccessTime = IO.NotifyFilters.LastAccess
        ChangeCreationTime = IO.NotifyFilters.CreationTime
        ChangeSecurity = IO.NotifyFilters.Security
    End Enum

#Region "Attribute"
    Private mFolderPath As String
    Private ReadOnly mSubFolder As String

    Private mOwnerUC As WSFormUC
    Private mOwnerForm As WSForm

    ''' <summary>
    ''' Only WatchIntern creates this watcher, and only disposal or a new WatchIntern call releases
    ''' it.
    ''' </summary>
    Private mWatcher As IO.FileSystemWatcher

#End Region


#Region "Properties"
    Public ReadOnly Property SubFolder() As String
        Get
            Return mSubFolder
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Path = mFolderPath
        End Get
    End Property


#End Region

#Region "Events"
    Public Delegate Sub ChangeEventHandler(ByVal sender As Object, ByVal e As IO.FileSystemEventArgs)
    Public Event Change As ChangeEventHandler

    Private Sub ChangeHandler(ByVal sender As Object, ByVal e As IO.FileSystemEventArgs)
        RaiseEvent Change(sender, e)
    End Sub
#End Region
#Region "Functions"
    ''' <summary>
    ''' Turns off event raising before detaching the handlers, so that no further callbacks arrive.
    ''' </summary>
    Public Function StopWatch() As Boolean
        With mWatcher
            .EnableRaisingEvents = False
            RemoveHandler .Changed, AddressOf OnChanged
            RemoveHandler .Created, AddressOf OnChanged
            RemoveHandler .Deleted, AddressOf OnChanged
            RemoveHandler .Renamed, AddressOf OnRenamed
        End With
        Return True
    End Function

    ''' <summary>
    ''' Stores the form used for marshalling. An earlier user-control owner stays set and takes
    ''' precedence in OnChanged.
    ''' </summary>
    Public Function Watch(ByVal OwnerForm As WSForm, ByVal Path As String, ByVal SubFolder As Boolean,
                          Optional Notify As IO.NotifyFilters = IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName) As Boolean

        mOwnerForm = OwnerForm
        Return WatchIntern(Path, SubFolder, Notify)

    End Function
    Public Function Watch(ByVal OwnerFormUC As WSFormUC, ByVal Path As String, ByVal SubFolder As Boolean,
                          Optional Notify As IO.NotifyFilters = IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName) As Boolean
        mOwnerUC = OwnerFormUC
        Return WatchIntern(Path, SubFolder, Notify)
    End Function


    ''' <summary>
    ''' Each call discards the previous watcher, so only one path is watched at a time.
    ''' </summary>
    Public Function WatchIntern(ByVal Path As String, ByVal SubFolder As Boolean,
                          Optional Notify As IO.NotifyFilters = IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName) As Boolean

        mFolderPath = Path
        ' The old watcher is stopped before it is disposed, so it cannot deliver events once it is
        ' replaced.
        If mWatcher IsNot Nothing Then
            StopWatch()
            mWatcher.Dispose()
        End If
        mWatcher = New IO.FileSystemWatcher()

        With mWatcher

            ' BeginInit and EndInit delay applying the settings until all properties and handlers
            ' are set.
            .BeginInit()

            ' Here, all the properties are set.
            .Path = mFolderPath

            .IncludeSubdirectories = SubFolder

            .NotifyFilter = Notify

            ' Add the handlers
            AddHandler .Changed, AddressOf OnChanged
            AddHandler .Created, AddressOf OnChanged
            AddHandler .Deleted, AddressOf OnChanged
            AddHandler .Renamed, AddressOf OnRenamed

            .EndInit()

            ' Begin watching the directory.
            .EnableRaisingEvents = True

        End With

        ' The watcher was just created, so this returns True whenever the setup above did not
        ' throw.
        Return Not mWatcher Is Nothing

    End Function

    ' Define the event handlers.
    Private Delegate Sub ChangeDel(ByVal sender As Object, ByVal e As IO.FileSystemEventArgs)

    ''' <summary>
    ''' FileSystemWatcher raises its events on a worker thread. BeginInvoke queues ChangeHandler
    ''' asynchronously on the owner's thread, so Change subscribers may touch the UI. With no owner
    ''' set, the notification is dropped.
    ''' </summary>
    Private Sub OnChanged(ByVal source As Object, ByVal e As IO.FileSystemEventArgs)

        ' Specify what is done when a file is changed, created, or deleted.
        If Not mOwnerUC Is Nothing Then
            mOwnerUC.BeginInvoke(New ChangeDel(AddressOf ChangeHandler), source, e)
        ElseIf Not mOwnerForm Is Nothing Then
            mOwnerForm.BeginInvoke(New ChangeDel(AddressOf ChangeHandler), source, e)
        End If

    End Sub

    Private Sub OnRenamed(ByVal source As Object, ByVal e As IO.RenamedEventArgs)

    End Sub
#End Region

    ''' <summary>
    ''' Runs when the base class raises DisposeWS, releasing the watcher and its operating-system
    ''' handle.
    ''' </summary>
    Private Sub clsWatch_DisposeWS() Handles MyBase.DisposeWS
        If mWatcher IsNot Nothing Then
            mWatcher.Dispose()
        End If
        mWatcher = Nothing
    End Sub
End Class
