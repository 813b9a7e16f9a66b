''' <summary>
''' Converts between .NET images and fonts and the OLE picture and font objects that COM code
''' expects, and makes standalone icons from images. The class derives from AxHost to reach its
''' protected Shared conversion helpers, and the GUID passed to the base constructor satisfies
''' AxHost's constructor. None of the shown members create that control. Each of the four conversion
''' methods returns Nothing for Nothing input without calling the helper.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class VB6Converter
    Inherits System.Windows.Forms.AxHost

    Sub New()
        MyBase.New("59EE46BA-677D-4d20-BF10-8D8067CB8B33")
    End Sub

    Public Function ImageToStdPicture(ByVal image As System.Drawing.Image) As Object
        If (Not image Is Nothing) Then
            Return System.Windows.Forms.AxHost.GetIPictureDispFromPicture(image)
        End If
        Return Nothing
    End Function
    Public Function StdPictureToImage(ByVal StdPicture As Object) As System.Drawing.Image
        If (Not StdPicture Is Nothing) Then
            Return System.Windows.Forms.AxHost.GetPictureFromIPicture(StdPicture)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' An icon of its own made from image (through an HICON, which is released again).
    ''' </summary>
    Friend Shared Function ImageToIcon(ByVal image As System.Drawing.Image) As System.Drawing.Icon
        ' The image is copied into a Bitmap because GetHicon exists only on Bitmap, so any Image
        ' subtype can be used.
        Using bmp As New System.Drawing.Bitmap(image)
            Dim hIcon As IntPtr = bmp.GetHicon
            Using tmp As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
                ' Icon.FromHandle does not take ownership of hIcon, so disposing tmp leaves the
                ' handle alive. The clone must be made while the handle is still valid, before
                ' DestroyIcon frees it.
                ImageToIcon = CType(tmp.Clone, System.Drawing.Icon)
            End Using
            MS.API.NativeMethods.DestroyIcon(hIcon)
        End Using
    End Function

    Public Function FontToStdFont(ByVal Font As System.Drawing.Font) As Object
        If (Not Font Is Nothing) Then
            Return System.Windows.Forms.AxHost.GetIFontDispFromFont(Font)
        End If
        Return Nothing
    End Function
    Public Function StdFontToFont(ByVal StdFont As Object) As System.Drawing.Font
        If (Not StdFont Is Nothing) Then
            Return System.Windows.Forms.AxHost.GetFontFromIFont(StdFont)
        End If
        Return Nothing
    End Function
End Class
