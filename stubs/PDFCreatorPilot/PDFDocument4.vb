' Stand-in for PDFCreatorPilotLib.PDFDocument4 (the COM library PDFCreatorPilot 4), with the members
' that Workshop.WSRtmNet's clsPDF calls. As there, the caller draws with GDI on the device context that GetDC hands
' out; here each page is a bitmap at the DC resolution, and SaveToFile writes the pages with PDFsharp
' as a PDF (one page image per page). The licence data is kept and not checked.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace PDFCreatorPilotLib

    Public Enum PaperFormat
        pfA4 = 0
        pfA3 = 1
        pfA5 = 2
        pfEnvDL = 3
        pfUserDefined = 99
    End Enum

    Public Enum PaperOrientation
        poPortrait = 0
        poLandscape = 1
    End Enum

    Public Enum compressionType
        coFlate = 1
    End Enum

    Public Enum EmbedStyle
        esNotEmbed = 0
    End Enum

    Public Class PDFDocument4
        Private Const DCRESOLUTION As Integer = 200

        Private ReadOnly mPages As New List(Of Byte())
        Private ReadOnly mPageSizes As New List(Of SizeF)
        Private mBitmap As Bitmap
        Private mGraphics As Graphics
        Private mHdc As IntPtr
        Private mPageSize As SizeF
        Private mPageDone As Boolean
        Private mLicenseUser As String
        Private mLicenseCode As String

        Public Property FontEmbedStyle As EmbedStyle
        Public Property Compression As compressionType
        Public Property ProducePDFA As Boolean
        Public Property UnicodeAuthor As String
        Public Property UnicodeCreator As String
        Public Property UnicodeProducer As String
        Public Property UnicodeTitle As String
        ''' <summary>Dots per inch of PageWidth and PageHeight.</summary>
        Public Property PageResolution As Integer = 72
        Public Property PageSize As PaperFormat = PaperFormat.pfA4
        ''' <summary>Used with pfUserDefined, in units of PageResolution.</summary>
        Public Property PageWidth As Integer
        Public Property PageHeight As Integer
        Public Property PageOrientation As PaperOrientation = PaperOrientation.poPortrait

        Public Sub SetLicenseData(ByVal User As String, ByVal Code As String)
            mLicenseUser = User
            mLicenseCode = Code
        End Sub

        Public Function GetDCResolution() As Integer
            Return DCRESOLUTION
        End Function

        ''' <summary>The device context of the current page; all drawing on it becomes that page.</summary>
        Public Function GetDC() As IntPtr
            If mBitmap Is Nothing Then
                mPageSize = PageSizeMM()
                mBitmap = New Bitmap(CInt(mPageSize.Width / 25.4 * DCRESOLUTION), CInt(mPageSize.Height / 25.4 * DCRESOLUTION), Imaging.PixelFormat.Format24bppRgb)
                mBitmap.SetResolution(DCRESOLUTION, DCRESOLUTION)
                mGraphics = Graphics.FromImage(mBitmap)
                mGraphics.Clear(Color.White)
                mHdc = mGraphics.GetHdc()
                mPageDone = False
            End If
            Return mHdc
        End Function

        ''' <summary>Ends the drawing on the current page.</summary>
        Public Sub Stroke()
            If mBitmap Is Nothing Then Return
            mGraphics.ReleaseHdc(mHdc)
            mGraphics.Dispose()
            Using ms As New MemoryStream
                mBitmap.Save(ms, Imaging.ImageFormat.Png)
                mPages.Add(ms.ToArray())
            End Using
            mPageSizes.Add(mPageSize)
            mBitmap.Dispose()
            mBitmap = Nothing
            mPageDone = True
        End Sub

        ''' <summary>The document starts with one page; this adds the next one.</summary>
        Public Sub NewPage()
            Stroke()
            If Not mPageDone Then AddBlankPage()
            mPageDone = False
        End Sub

        Public Sub SaveToFile(ByVal FileName As String, ByVal OpenAfterSave As Boolean)
            Stroke()
            If Not mPageDone Then AddBlankPage()
            Using doc As New PdfDocument
                With doc.Info
                    .Title = UnicodeTitle
                    .Author = UnicodeAuthor
                    .Creator = UnicodeCreator
                    If Len(UnicodeProducer) > 0 Then .Elements.SetString("/Producer", UnicodeProducer)
                End With
                doc.Options.CompressContentStreams = (Compression = compressionType.coFlate)
                For i As Integer = 0 To mPages.Count - 1
                    Dim page As PdfPage = doc.AddPage()
                    page.Width = XUnit.FromMillimeter(mPageSizes(i).Width)
                    page.Height = XUnit.FromMillimeter(mPageSizes(i).Height)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(page), img As XImage = XImage.FromStream(New MemoryStream(mPages(i)))
                        gfx.DrawImage(img, 0, 0, page.Width.Point, page.Height.Point)
                    End Using
                Next
                If ProducePDFA Then doc.SetPdfA()
                doc.Save(FileName)
            End Using
            If OpenAfterSave Then Process.Start(FileName)
        End Sub

        Private Sub AddBlankPage()
            GetDC()
            Stroke()
        End Sub

        ''' <summary>Page size in millimetres after format and orientation; an unusable user size gives A4.</summary>
        Private Function PageSizeMM() As SizeF
            Dim s As SizeF
            Select Case PageSize
                Case PaperFormat.pfA3 : s = New SizeF(297, 420)
                Case PaperFormat.pfA5 : s = New SizeF(148, 210)
                Case PaperFormat.pfEnvDL : s = New SizeF(110, 220)
                Case PaperFormat.pfUserDefined
                    If PageWidth > 0 AndAlso PageHeight > 0 AndAlso PageResolution > 0 Then
                        s = New SizeF(CSng(PageWidth / PageResolution * 25.4), CSng(PageHeight / PageResolution * 25.4))
                    End If
            End Select
            If s.Width <= 0 OrElse s.Height <= 0 Then s = New SizeF(210, 297)
            If PageOrientation = PaperOrientation.poLandscape Then s = New SizeF(s.Height, s.Width)
            Return s
        End Function
    End Class

End Namespace
