Imports System.IO

''' <summary>
''' One account of the EGVP client: its mailbox folder (postfach_mailbox_*, holding eingang*,
''' ausgang*, gesendet*, entwurf*) and its import folder. Each mailbox is made on first use.
''' </summary>
Public Class wsOSCIKonto
    Implements IDisposable

    Private ReadOnly mFolder As DirectoryInfo

    Private ReadOnly mImportOrdner As String

    Private ReadOnly mPostfaecher As New Dictionary(Of wsOSCI.ePostfaecher, wsOSCIPostfach)

    Public Sub New(Folder As String, ImportOrdner As String)
        mFolder = New DirectoryInfo(Folder)
        mImportOrdner = ImportOrdner
    End Sub

    Public ReadOnly Property Folder As DirectoryInfo
        Get
            Return mFolder
        End Get
    End Property

    Public ReadOnly Property ImportOrdner As String
        Get
            Return mImportOrdner
        End Get
    End Property

    Public ReadOnly Property Postfach(Fach As wsOSCI.ePostfaecher) As wsOSCIPostfach
        Get
            If Not mPostfaecher.ContainsKey(Fach) Then mPostfaecher.Add(Fach, New wsOSCIPostfach(Me, Fach))
            Return mPostfaecher(Fach)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Fach As wsOSCIPostfach In mPostfaecher.Values
            Fach.Dispose()
        Next
        mPostfaecher.Clear()
    End Sub

End Class
