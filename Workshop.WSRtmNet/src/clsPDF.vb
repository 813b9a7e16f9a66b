' Renders the pages of a Druck print job into one PDF file through the PDFCreatorPilotLib document
' object. SaveToDocFile stores the job and then handles each page in turn. For each page,
' SetPDFGraphics creates the document on first use, sets size and orientation, fetches the page's
' device context and wraps it in a GDI+ Graphics. PrintManagement then passes each print command
' to the matching Druck drawing method on that Graphics; EndPage strokes, and EndDoc saves to the
' job's DocFile. The document, hDC and Graphics fields carry state from page to page, and mDruck
' must be set before the document is created because its metadata is read from it.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
<ComVisible(False)>
Public Class clsPDF
    Inherits WSDispose

    ' Lizenz-Key Volume-Edition:
    Private Const LICENSECODE As String = "YOUR-LICENSE-CODE"
    Private Const LICENSEUSER As String = "YOUR-LICENSE-USER"
    ''' <summary>
    ''' Twips per inch: the divisor that converts twip paper sizes into page resolution units.
    ''' </summary>
    Private Const TWIPSPERINCH As Integer = 1440
    Dim mDruck As Druck
    ''' <summary>
    ''' Device context of the PDF page currently being drawn. SetPDFGraphics replaces it for each
    ''' page.
    ''' </summary>
    Friend hDC As IntPtr
    Private mPDFGraphics As Graphics
    ''' <summary>
    ''' Created lazily by SetNewPDFDocument on the first page and kept for the whole job, so all
    ''' pages end up in one file.
    ''' </summary>
    Private mThisPDF4 As PDFCreatorPilotLib.PDFDocument4
    Private ReadOnly mProducePDFA As Boolean

#Region "Konstruktor/Decktruktor"
    Public Sub New(ProducePDFA As Boolean)
        mProducePDFA = ProducePDFA
    End Sub

    ''' <summary>
    ''' Leaves mProducePDFA False, so the output is a plain PDF rather than PDF/A.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region 'Konstruktor/Decktruktor
    Public Sub EndDoc()
        ' A job without pages never creates the document, so no file is written.
        If mThisPDF4 Is Nothing Then Return
        CreatePath(PathName(mDruck.DocFile))
        mThisPDF4.SaveToFile(mDruck.DocFile, False)
    End Sub

    Public Sub EndPage()
        mThisPDF4?.Stroke()
    End Sub

    ''' <summary>
    ''' The job must be stored first, because SetNewPDFDocument reads the author, application name
    ''' and job name from it.
    ''' </summary>
    Friend Sub SaveToDocFile(druck As Druck)
        mDruck = druck

        For Each page As clsPrintPage In druck.PrintJob.PrintPages
            PrintManagement(page, druck)
            EndPage()
        Next
        EndDoc()
    End Sub

    Private Sub PrintManagement(page As clsPrintPage, druck As Druck)

        Dim PageNummer As Integer = druck.PageNumber(page)
        SetPDFGraphics(page, PageNummer)

        For Each pdfCmd As clsPrintCommand In page.PrintCommands
            With pdfCmd
                Select Case .CommandType
                    Case clsPrintCommand.ePrintCommandTypes.TEXT
                        druck.DrawString(mPDFGraphics, pdfCmd)
                    Case clsPrintCommand.ePrintCommandTypes.RTF
                        ' The RTF is laid out inside the Graphics clip bounds, with each edge
                        ' rounded to whole units by CInt.
                        druck.DrawRTF(New Rectangle(CInt(mPDFGraphics.ClipBounds.X), CInt(mPDFGraphics.ClipBounds.Y), CInt(mPDFGraphics.ClipBounds.Width), CInt(mPDFGraphics.ClipBounds.Height)), mPDFGraphics, pdfCmd)
                    Case clsPrintCommand.ePrintCommandTypes.LINE
                        druck.DrawLine(mPDFGraphics, pdfCmd)
                    Case clsPrintCommand.ePrintCommandTypes.RECTANGLE
                        druck.DrawRectangle(mPDFGraphics, pdfCmd)
                    Case clsPrintCommand.ePrintCommandTypes.PICTURE
                        druck.DrawImage(mPDFGraphics, pdfCmd)
                End Select
            End With
        Next


    End Sub

#Region "Methoden"

    ''' <summary>
    ''' Returns True once a document exists, so SetPDFGraphics prepares a page on every call.
    ''' License, compression, PDF/A and metadata are set only when the document is created. The
    ''' author falls back from the job's author to the user name, then to "Anwender" plus the
    ''' application title and version. The producer falls back from the job's application name to
    ''' the title and version.
    ''' </summary>
    Private Function SetNewPDFDocument() As Boolean
        If Me.mThisPDF4 Is Nothing Then
            Me.mThisPDF4 = New PDFCreatorPilotLib.PDFDocument4()

            If Me.mThisPDF4 IsNot Nothing Then
                With Me.mThisPDF4
                    .SetLicenseData(LICENSEUSER, LICENSECODE)
                    .FontEmbedStyle = PDFCreatorPilotLib.EmbedStyle.esNotEmbed
                    .Compression = PDFCreatorPilotLib.compressionType.coFlate
                    .ProducePDFA = mProducePDFA
                    .UnicodeAuthor = If(Len(mDruck.Author) > 0, mDruck.Author, If(Len(ErrPtnr.AnwenderName) > 0, ErrPtnr.AnwenderName, "Anwender " & WSStart.App.Title & " " & WSStart.App.Version.ToString()))
                    .UnicodeCreator = WSStart.App.ProductDescription
                    .UnicodeProducer = If(Len(mDruck.ApplicationName) > 0, mDruck.ApplicationName, WSStart.App.Title & " " & WSStart.App.Version.ToString())
                    .UnicodeTitle = mDruck.JobName
                End With
            End If

        End If

        Return mThisPDF4 IsNot Nothing

    End Function

    Private Sub SetPagesSettings(page As clsPrintPage, Pagenumber As Integer)

        With Me.mThisPDF4
            ' The first page uses the page the document starts with. Each later page is appended
            ' first, so the size and orientation below apply to it.
            If Pagenumber > 1 Then
                .NewPage()
            End If
            .PageResolution = CInt(.GetDCResolution())

            Select Case page.PaperSize.PaperName
                Case "A4"
                    .PageSize = PDFCreatorPilotLib.PaperFormat.pfA4
                Case "A3"
                    .PageSize = PDFCreatorPilotLib.PaperFormat.pfA3
                Case "A5"
                    .PageSize = PDFCreatorPilotLib.PaperFormat.pfA5
                Case "DLEnvelope"
                    .PageSize = PDFCreatorPilotLib.PaperFormat.pfEnvDL
                Case Else
                    .PageSize = PDFCreatorPilotLib.PaperFormat.pfUserDefined
            End Select

            ' Sizes without a named format are treated as twips and converted with MulDiv, which
            ' rounds. For example, 12240 twips wide at resolution 72 gives 12240 × 72 / 1440 =
            ' 612.
            If (.PageSize = PDFCreatorPilotLib.PaperFormat.pfUserDefined) Then

                .PageWidth = MS.API.NativeMethods.MulDiv(CInt(clsPrintFunctions.GetPaperDimensions(page.PaperSize.Kind).Width), .PageResolution, TWIPSPERINCH)
                .PageHeight = MS.API.NativeMethods.MulDiv(CInt(clsPrintFunctions.GetPaperDimensions(page.PaperSize.Kind).Height), .PageResolution, TWIPSPERINCH)
            End If

            .PageOrientation = If(page.PageOrientation = Druck.ePageOrientation.Portrait, PDFCreatorPilotLib.PaperOrientation.poPortrait, PDFCreatorPilotLib.PaperOrientation.poLandscape)

        End With

    End Sub

    '''<summary>
    ''' Private Sub SetPDFGraphics
    '''</summary>
    ''' <param name="page">page</param>
    ''' <param name="Pagenumber">Pagenumber</param>
    Private Sub SetPDFGraphics(page As clsPrintPage, Pagenumber As Integer)
        If SetNewPDFDocument() Then
            SetPagesSettings(page, Pagenumber)
            ' PDF hDC initialisieren
            hDC = CType(Me.mThisPDF4.GetDC(), IntPtr)
        End If

        ' Anisotropic mapping, with window and viewport extents taken from the page's paper size.
        ' The viewport value is MulDiv(1440, W, 1440) = W. For a paper size of 827 by 1169, both
        ' extents are 827 by 1169, so logical units equal device units.
        clsNativeMethods.SetMapMode(hDC, eGDIMappingModes.MM_ANISOTROPIC)
        Dim fakeA4 As New Point(page.PaperSize.Width, page.PaperSize.Height)
        Dim gdi1inch As New Point(TWIPSPERINCH, TWIPSPERINCH)
        Dim x1inchinReal As New Point(MS.API.NativeMethods.MulDiv(gdi1inch.X, page.PaperSize.Width, TWIPSPERINCH), MS.API.NativeMethods.MulDiv(gdi1inch.Y, page.PaperSize.Height, TWIPSPERINCH))

        clsNativeMethods.SetWindowExtEx(hDC, fakeA4.X, fakeA4.Y, CType(0, IntPtr))
        clsNativeMethods.SetViewportExtEx(hDC, x1inchinReal.X, x1inchinReal.Y, CType(0, IntPtr))
        ' A transparent background keeps text cells from painting over earlier drawing.
        clsNativeMethods.SetBkMode(hDC, eGDIBackgroundModes.TRANSPARENT)

        ' PDF Grafik nutzbar umformatieren und zurück in PDFgraphics
        mPDFGraphics?.Dispose()
        ' The previous page's Graphics is disposed just before the new one is created on this
        ' page's DC. Coordinates passed by the Druck drawing methods are then read as millimetres.
        mPDFGraphics = System.Drawing.Graphics.FromHdc(hDC)

        With mPDFGraphics
            .PageUnit = GraphicsUnit.Millimeter
            .TextRenderingHint = TextRenderingHint.AntiAlias
        End With
    End Sub

#End Region

    <ComVisible(False)>
    Enum eGDIBackgroundModes As Integer
        TRANSPARENT = 1
        OPAQUE = 2
    End Enum

    <ComVisible(False)>
    Enum eGDIDeviceCaps As Integer

        ''' <summary>
        ''' Device width in millimeters
        ''' </summary>
        HORZSIZE = 4
        ''' <summary>
        '''       Device height in millimeters
        ''' </summary>
        VERTSIZE = 6

        ''' <summary>
        ''' Width, in raster lines
        ''' </summary>
        HORZRES = 8
        ''' <summary>
        ''' Height, in raster lines
        ''' </summary>
        VERTRES = 10

        ''' <summary>
        ''' Number of pixels per logical inch along the screen width. In a system with multiple display monitors, this value is the same for all monitors.
        ''' </summary>
        LOGPIXELSX = 88
        ''' <summary>
        '''        Number of pixels per logical inch along the screen height. In a system with multiple display monitors, this value is the same for all monitors
        ''' </summary>
        LOGPIXELSY = 90

        ''' <summary>
        ''' Physical Width
        ''' </summary>
        PHYSICALWIDTH = 110
        ''' <summary>
        ''' Physical Height
        ''' </summary>
        PHYSICALHEIGHT = 111
        '  Physical Printable Area X margin
        PHYSICALOFFSETX = 112
        '  Physical Printable Area Y margin
        PHYSICALOFFSETY = 113


    End Enum

    <ComVisible(False)>
    Enum eGDIMappingModes As Integer
        MM_TEXT = 1
        MM_LOMETRIC = 2
        MM_HIMETRIC = 3
        MM_LOEMGLISH = 4
        MM_HIEMGLISH = 5
        MM_TWIPS = 6
        MM_ISOTROPIC = 7
        MM_ANISOTROPIC = 8

    End Enum

End Class
