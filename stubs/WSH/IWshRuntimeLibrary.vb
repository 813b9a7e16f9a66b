' Stands in for the interop assembly of the COM library "Windows Script Host Object Model"
' (wshom.ocx, IWshRuntimeLibrary): WshShell.CreateShortcut and WshShortcut write a Windows
' shortcut (.lnk) file; its FileSystemObject and Folder are those of the Scripting stand-in.

Namespace IWshRuntimeLibrary

    Public Class FileSystemObject
        Inherits Scripting.FileSystemObject

        Protected Overrides Function NewFolder(FolderPath As String) As Scripting.Folder
            Return New Folder(FolderPath)
        End Function
    End Class

    Public Class Folder
        Inherits Scripting.Folder

        Protected Friend Sub New(FolderPath As String)
            MyBase.New(FolderPath)
        End Sub

        Protected Overrides Function NewFolder(FolderPath As String) As Scripting.Folder
            Return New Folder(FolderPath)
        End Function
    End Class

    Public Class WshShell
        Public Function CreateShortcut(PathLink As String) As WshShortcut
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Public Class WshShortcut
        Public ReadOnly Property FullName As String
        Public Property Description As String
        Public Property TargetPath As String
        Public Property WorkingDirectory As String

        Friend Sub New(PathLink As String)
            FullName = PathLink
        End Sub

        ''' <summary>
        ''' Writes the shortcut in the Shell Link format ([MS-SHLLINK]): header, LinkInfo with the
        ''' local target path, then the description and working folder as string data.
        ''' </summary>
        Public Sub Save()
            Dim Flags As Integer = &H2 Or &H80 ' HasLinkInfo, IsUnicode
            If Len(Description) > 0 Then Flags = Flags Or &H4
            If Len(WorkingDirectory) > 0 Then Flags = Flags Or &H10
            Dim Target As Byte() = Text.Encoding.Default.GetBytes(If(TargetPath, "") & vbNullChar)
            Using W As New BinaryWriter(IO.File.Create(FullName))
                W.Write(&H4C)
                W.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
                W.Write(Flags)
                W.Write(If(Directory.Exists(TargetPath), &H10, &H20)) ' file attributes of the target
                W.Write(New Byte(8 * 3 + 4 + 4 - 1) {})                ' times, size, icon index
                W.Write(1)                                              ' SW_SHOWNORMAL
                W.Write(New Byte(2 + 2 + 4 + 4 - 1) {})                ' hot key, reserved
                ' LinkInfo: 28-byte header, VolumeID (17 bytes), local base path, empty suffix
                W.Write(28 + 17 + Target.Length + 1)
                W.Write(28)
                W.Write(1)
                W.Write(28)
                W.Write(28 + 17)
                W.Write(0)
                W.Write(28 + 17 + Target.Length)
                W.Write(17) : W.Write(3) : W.Write(0) : W.Write(16) : W.Write(CByte(0))
                W.Write(Target)
                W.Write(CByte(0))
                For Each S As String In {Description, WorkingDirectory}
                    If Len(S) > 0 Then
                        W.Write(CShort(S.Length))
                        W.Write(Text.Encoding.Unicode.GetBytes(S))
                    End If
                Next
                W.Write(0)
            End Using
        End Sub
    End Class

End Namespace
