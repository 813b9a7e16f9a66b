' Stands in for the COM library "Microsoft Scripting Runtime" (scrrun.dll, ProgID
' Scripting.FileSystemObject): the members the program calls, done with System.IO.
' Errors are raised as the COM library raises them: a missing file or folder throws.
Imports System.Runtime.InteropServices

Namespace Scripting

    ''' <summary>
    ''' The library's FileAttribute enum also has Volume (8), Alias (1024) and Compressed (2048),
    ''' which this stub leaves out.
    ''' </summary>
    <Flags>
    Public Enum FileAttribute
        Normal = 0
        [ReadOnly] = 1
        Hidden = 2
        System = 4
        Directory = 16
        Archive = 32
    End Enum

    <ComVisible(True), ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        Public Function FolderExists(FolderSpec As String) As Boolean
            Return Directory.Exists(FolderSpec)
        End Function

        Public Function GetFolder(FolderPath As String) As Folder
            ' Missing paths throw DirectoryNotFoundException here and in CreateFolder and Matches,
            ' and FileNotFoundException in GetFile and Matches, where the library, reached through
            ' COM interop, throws COMException carrying its "Path not found" or "File not found"
            ' error.
            If Not Directory.Exists(FolderPath) Then Throw New DirectoryNotFoundException("Path not found: " & FolderPath)
            Return NewFolder(FolderPath)
        End Function

        ''' <summary>Creates one level only; the parent must exist and the folder must not.</summary>
        Public Function CreateFolder(FolderPath As String) As Folder
            Dim Full As String = Path.GetFullPath(FolderPath)
            If Directory.Exists(Full) OrElse IO.File.Exists(Full) Then Throw New IOException("File already exists: " & FolderPath)
            If Not Directory.Exists(Path.GetDirectoryName(Full.TrimEnd(Path.DirectorySeparatorChar))) Then Throw New DirectoryNotFoundException("Path not found: " & FolderPath)
            Directory.CreateDirectory(Full)
            Return NewFolder(Full)
        End Function

        Public Function GetFile(FilePath As String) As File
            If Not IO.File.Exists(FilePath) Then Throw New FileNotFoundException("File not found", FilePath)
            Return New File(FilePath)
        End Function

        Public Sub CopyFile(Source As String, Destination As String, Optional OverWriteFiles As Boolean = True)
            For Each F As String In Matches(Source, False)
                IO.File.Copy(F, Target(F, Destination), OverWriteFiles)
            Next
        End Sub

        Public Sub MoveFile(Source As String, Destination As String)
            For Each F As String In Matches(Source, False)
                IO.File.Move(F, Target(F, Destination))
            Next
        End Sub

        Public Sub DeleteFile(FileSpec As String, Optional Force As Boolean = False)
            For Each F As String In Matches(FileSpec, False)
                If Force Then IO.File.SetAttributes(F, IO.File.GetAttributes(F) And Not FileAttributes.ReadOnly)
                IO.File.Delete(F)
            Next
        End Sub

        Public Sub DeleteFolder(FolderSpec As String, Optional Force As Boolean = False)
            For Each D As String In Matches(FolderSpec, True)
                If Force Then
                    For Each F As String In Directory.GetFiles(D, "*", SearchOption.AllDirectories)
                        IO.File.SetAttributes(F, FileAttributes.Normal)
                    Next
                End If
                Directory.Delete(D, True)
            Next
        End Sub

        Protected Overridable Function NewFolder(FolderPath As String) As Folder
            Return New Folder(FolderPath)
        End Function

        ''' <summary>The last part of Spec may hold * and ?; no match at all is an error. Names are
        ''' matched without regard to case, as the library does on Windows.</summary>
        Private Shared Function Matches(Spec As String, Dirs As Boolean) As String()
            Dim Found As String()
            Dim Pattern As String = Path.GetFileName(Spec)
            If Pattern.IndexOfAny({"*"c, "?"c}) < 0 AndAlso If(Dirs, Directory.Exists(Spec), IO.File.Exists(Spec)) Then
                Found = {Spec}
            Else
                Dim Parent As String = Path.GetDirectoryName(Spec)
                If String.IsNullOrEmpty(Parent) Then Parent = "."
                Found = If(Directory.Exists(Parent), If(Dirs, Directory.GetDirectories(Parent), Directory.GetFiles(Parent)), New String() {})
                Found = Found.Where(Function(F) UCase(Path.GetFileName(F)) Like UCase(Pattern)).ToArray
            End If
            If Found.Length = 0 Then
                If Dirs Then Throw New DirectoryNotFoundException("Path not found: " & Spec)
                Throw New FileNotFoundException("File not found", Spec)
            End If
            Return Found
        End Function

        ''' <summary>A destination that ends with a separator or is a folder takes the source name.</summary>
        Private Shared Function Target(Source As String, Destination As String) As String
            If Destination.EndsWith("\") OrElse Destination.EndsWith("/") OrElse Directory.Exists(Destination) Then
                Return Path.Combine(Destination, Path.GetFileName(Source))
            End If
            Return Destination
        End Function
    End Class

    Public Class Folder
        Private mPath As String

        Protected Friend Sub New(FolderPath As String)
            mPath = IO.Path.GetFullPath(FolderPath)
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return mPath
            End Get
        End Property

        ''' <summary>Setting the name renames the folder in its parent.</summary>
        Public Property Name As String
            Get
                Return IO.Path.GetFileName(mPath.TrimEnd(IO.Path.DirectorySeparatorChar))
            End Get
            Set(Value As String)
                Dim NewPath As String = IO.Path.Combine(IO.Path.GetDirectoryName(mPath.TrimEnd(IO.Path.DirectorySeparatorChar)), Value)
                Directory.Move(mPath, NewPath)
                mPath = NewPath
            End Set
        End Property

        ''' <summary>Bytes of all files, subfolders included.</summary>
        Public ReadOnly Property Size As Long
            Get
                Return New DirectoryInfo(mPath).EnumerateFiles("*", SearchOption.AllDirectories).Sum(Function(F) F.Length)
            End Get
        End Property

        ''' <summary>
        ''' The collection here is indexed by position from 0, while the library's Folders
        ''' collection looks its items up by folder name.
        ''' </summary>
        Public ReadOnly Property SubFolders As Folders
            Get
                Return New Folders(Directory.GetDirectories(mPath).Select(Function(D) NewFolder(D)).ToList())
            End Get
        End Property

        Public ReadOnly Property Files As Files
            Get
                Return New Files(Directory.GetFiles(mPath).Select(Function(F) New File(F)).ToList())
            End Get
        End Property

        Public ReadOnly Property Drive As Drive
            Get
                Return New Drive(mPath)
            End Get
        End Property

        Protected Overridable Function NewFolder(FolderPath As String) As Folder
            Return New Folder(FolderPath)
        End Function
    End Class

    Public Class Folders
        Inherits ObjectModel.ReadOnlyCollection(Of Folder)
        Friend Sub New(List As IList(Of Folder))
            MyBase.New(List)
        End Sub
    End Class

    Public Class Files
        Inherits ObjectModel.ReadOnlyCollection(Of File)
        Friend Sub New(List As IList(Of File))
            MyBase.New(List)
        End Sub
    End Class

    Public Class File
        Private ReadOnly mInfo As FileInfo

        Friend Sub New(FilePath As String)
            mInfo = New FileInfo(FilePath)
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return mInfo.FullName
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return mInfo.Name
            End Get
        End Property

        Public ReadOnly Property Size As Long
            Get
                mInfo.Refresh()
                Return mInfo.Length
            End Get
        End Property

        Public ReadOnly Property DateLastModified As Date
            Get
                mInfo.Refresh()
                Return mInfo.LastWriteTime
            End Get
        End Property

        Public Property Attributes As FileAttribute
            Get
                Return CType(IO.File.GetAttributes(mInfo.FullName), FileAttribute)
            End Get
            Set(Value As FileAttribute)
                IO.File.SetAttributes(mInfo.FullName, CType(Value, FileAttributes))
            End Set
        End Property
    End Class

    ''' <summary>The drive (mount) that holds a folder.</summary>
    Public Class Drive
        Private ReadOnly mPath As String

        Friend Sub New(FolderPath As String)
            mPath = FolderPath
        End Sub

        Public ReadOnly Property AvailableSpace As Long
            Get
                Dim Best As DriveInfo = Nothing
                For Each D As DriveInfo In DriveInfo.GetDrives()
                    If mPath.StartsWith(D.RootDirectory.FullName, StringComparison.OrdinalIgnoreCase) AndAlso
                       (Best Is Nothing OrElse D.RootDirectory.FullName.Length > Best.RootDirectory.FullName.Length) Then Best = D
                Next
                Return If(Best Is Nothing, 0L, Best.AvailableFreeSpace)
            End Get
        End Property
    End Class

End Namespace
