' Stands in for the zip tool of WorkshopZIP.dll / WSHelper (Workshop.WSHelper.Zip), with which Workshop.GV.Extras
' packs and unpacks the data backup (clsDatensicherung) and the document backup (clsDokuSicherung).
' The members are the ones those call; packing and unpacking hand on to System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Namespace Workshop.WSHelper

    Public Class Zip
        Implements IDisposable

        ''' <summary>A file that could not be packed or unpacked; the work goes on with the next.</summary>
        Public Event [Error](ByVal Filename As String, ByVal Meldung As String)
        ''' <summary>After each file: files in all, files done, percent done, the file.</summary>
        Public Event Progress(ByVal AnzahlDateien As Integer, ByVal Counter As Integer, ByVal Prozent As String, ByVal FileName As String)

        Private mZipDatei As String
        ''' <summary>Files to pack: path on disk, name in the archive.</summary>
        Private ReadOnly mDateien As New List(Of KeyValuePair(Of String, String))

        ''' <summary>Names the archive that Save writes or UnZipAll reads. No caller passes a password
        ''' (Kennwort); the archive is written without one.</summary>
        Public Sub Init(ByVal ZipDatei As String, ByVal Kennwort As String)
            mZipDatei = ZipDatei
            mDateien.Clear()
        End Sub

        ''' <summary>Adds the files of a folder and its subfolders, under PfadImArchiv (Nothing: at the
        ''' top of the archive).</summary>
        Public Sub AddDirectory(ByVal Verzeichnis As String, ByVal PfadImArchiv As String)
            Dim Basis As String = Path.GetFullPath(Verzeichnis).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            For Each Datei As String In Directory.GetFiles(Basis, "*", SearchOption.AllDirectories)
                AddFile(Datei, ImArchiv(PfadImArchiv, Path.GetDirectoryName(Datei.Substring(Basis.Length))))
            Next
        End Sub

        ''' <summary>Adds one file, under PfadImArchiv (Nothing: at the top of the archive).</summary>
        Public Sub AddFile(ByVal Datei As String, ByVal PfadImArchiv As String)
            mDateien.Add(New KeyValuePair(Of String, String)(Datei, ImArchiv(PfadImArchiv, Path.GetFileName(Datei))))
        End Sub

        ''' <summary>Writes the archive with the added files; an archive of the same name is replaced.</summary>
        Public Sub Save()
            If File.Exists(mZipDatei) Then File.Delete(mZipDatei)
            Using Archiv As ZipArchive = ZipFile.Open(mZipDatei, ZipArchiveMode.Create)
                Dim Counter As Integer = 0
                For Each D As KeyValuePair(Of String, String) In mDateien
                    Try
                        Archiv.CreateEntryFromFile(D.Key, D.Value, CompressionLevel.Optimal)
                    Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                        RaiseEvent [Error](D.Key, ex.Message)
                    End Try
                    Counter += 1
                    RaiseEvent Progress(mDateien.Count, Counter, CStr(Counter * 100 \ mDateien.Count), D.Key)
                Next
            End Using
        End Sub

        ''' <summary>Unpacks every file of the archive into Ziel; existing files are replaced only with
        ''' Ueberschreiben.</summary>
        Public Sub UnZipAll(ByVal Ziel As String, ByVal Ueberschreiben As Boolean)
            Dim Basis As String = Path.GetFullPath(Ziel).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Directory.CreateDirectory(Basis)
            Using Archiv As ZipArchive = ZipFile.OpenRead(mZipDatei)
                Dim Counter As Integer = 0
                For Each Eintrag As ZipArchiveEntry In Archiv.Entries
                    Dim Datei As String = Path.GetFullPath(Path.Combine(Basis, Eintrag.FullName.Replace("\"c, "/"c)))
                    Counter += 1
                    If Not Datei.StartsWith(Basis, StringComparison.Ordinal) Then
                        RaiseEvent [Error](Eintrag.FullName, "Der Pfad liegt außerhalb des Zielverzeichnisses.")
                    ElseIf Eintrag.Name.Length = 0 Then
                        Directory.CreateDirectory(Datei)
                    ElseIf Ueberschreiben OrElse Not File.Exists(Datei) Then
                        Try
                            Directory.CreateDirectory(Path.GetDirectoryName(Datei))
                            Eintrag.ExtractToFile(Datei, True)
                        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                            RaiseEvent [Error](Eintrag.FullName, ex.Message)
                        End Try
                    End If
                    RaiseEvent Progress(Archiv.Entries.Count, Counter, CStr(Counter * 100 \ Archiv.Entries.Count), Eintrag.FullName)
                Next
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mDateien.Clear()
        End Sub

        Private Shared Function ImArchiv(ByVal PfadImArchiv As String, ByVal Name As String) As String
            Dim Teile As String = Path.Combine(If(PfadImArchiv, ""), If(Name, "")).Replace("\"c, "/"c)
            Return Teile.TrimStart("/"c)
        End Function
    End Class
End Namespace
