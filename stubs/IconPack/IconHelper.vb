' Stand-in for TAFactory.IconPack.IconHelper, which read the icons of the native resource DLL
' Designs\wsIcons_Modern.dll. That DLL is not to be had here, so every icon is a blank placeholder
' (a light frame) of the asked size; the icon number (wsIcons.eIcons) is accepted and kept apart.
Imports System.Collections.Generic
Imports System.Drawing

Namespace TAFactory.IconPack
    Public NotInheritable Class IconHelper
        Private Shared ReadOnly mCache As New Dictionary(Of Integer, Icon)

        ''' <summary>Reads the icons of an icon resource file. The resource DLL format is not read here: the list stays empty.</summary>
        Public Shared Function ExtractAllIcons(ByVal FileName As String) As List(Of Icon)
            If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException(FileName)
            Return New List(Of Icon)
        End Function

        ''' <summary>The icon of the given number in the size that fits best. Sizes of zero or below are
        ''' the named sizes (0 default and -1 small: 16, -2 medium: 24, -3 large: 32, -4 extra large: 48).</summary>
        Public Shared Function GetBestFitIcon(ByVal Index As Integer, ByVal Size As Integer) As Icon
            Dim px As Integer = If(Size > 0, Size, If(Size >= -1, 16, If(Size = -2, 24, If(Size = -3, 32, 48))))
            SyncLock mCache
                If Not mCache.ContainsKey(px) Then
                    Using bmp As New Bitmap(px, px)
                        Using g As Graphics = Graphics.FromImage(bmp)
                            g.Clear(Color.Transparent)
                            g.DrawRectangle(Pens.Silver, 1, 1, px - 3, px - 3)
                        End Using
                        mCache(px) = Icon.FromHandle(bmp.GetHicon())
                    End Using
                End If
                Return mCache(px)
            End SyncLock
        End Function
    End Class
End Namespace
