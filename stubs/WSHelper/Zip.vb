' Stands in for the zip tool of WorkshopZIP.dll / WSHelper (Workshop.WSHelper.Zip), which 010's data
' backup (clsDatensicherung) creates before it starts; a failed creation means "WorkshopZIP.dll
' läuft nicht". Packing and unpacking hand on to System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Namespace Workshop.WSHelper

    Public Class Zip

        ''' <summary>Packs the folder Quelle with its subfolders into the archive ZipDatei (replaced if present).</summary>
        Public Sub Packen(ByVal Quelle As String, ByVal ZipDatei As String)
            If File.Exists(ZipDatei) Then File.Delete(ZipDatei)
            ZipFile.CreateFromDirectory(Quelle, ZipDatei, CompressionLevel.Optimal, False)
        End Sub

        ''' <summary>Unpacks the archive ZipDatei into the folder Ziel, overwriting files of the same name.</summary>
        Public Sub Entpacken(ByVal ZipDatei As String, ByVal Ziel As String)
            Directory.CreateDirectory(Ziel)
            Using Archiv As ZipArchive = ZipFile.OpenRead(ZipDatei)
                For Each Eintrag As ZipArchiveEntry In Archiv.Entries
                    Dim Datei As String = Path.GetFullPath(Path.Combine(Ziel, Eintrag.FullName))
                    If Not Datei.StartsWith(Path.GetFullPath(Ziel), StringComparison.Ordinal) Then Continue For
                    If Eintrag.Name.Length = 0 Then
                        Directory.CreateDirectory(Datei)
                    Else
                        Directory.CreateDirectory(Path.GetDirectoryName(Datei))
                        Eintrag.ExtractToFile(Datei, True)
                    End If
                Next
            End Using
        End Sub
    End Class
End Namespace
