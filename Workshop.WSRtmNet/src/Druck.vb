' Records text, lines, rectangles, images and rich text as clsPrintCommand entries, in
' millimetres, on the pages of one clsPrintJob. Those entries are later replayed onto a Graphics
' for the printer or the preview form, handed to clsPDF, or serialized to XML. A caller constructs
' or Inits the object, which creates the job and its first page, then adds pages and drawing calls
' whose font, angle and line weight carry over from call to call, and ends with Print,
' ShowPreview, PrintToPDF or Export. During Print, WSPrintDocument raises BeginPrint, then
' QueryPageSettings and PrintPage for each page, sharing mOffset, mPrintPageIndex and the preview
' mask start. Rich text goes through one shared rich edit box, and under Mono (TextInPixeln) text
' and rich text take their own measuring and drawing paths.
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Serialization
Imports Workshop.WSRtmNet.MS.API 'für Winapi-RichEdit

''' <summary>
''' Drucken
''' </summary>
''' <remarks>
''' </remarks>
<ComClass(Druck.ClassId, Druck.InterfaceId, Druck.EventsId)>
Public Class Druck
    Inherits WSDispose

    ''' <summary>
    ''' Export appends this suffix to the cleaned job name (after the optional time suffix), so a
    ''' job named Rechnung is written as Rechnung_Print.xml in the folder given to Export.
    ''' </summary>
    Private Const XMLPRINTSUFFIX As String = "_Print.xml"

#Region "COM-GUIDs"
    ''' <summary>
    ''' These three IDs fix the COM identity declared by the ComClass attribute on the class; COM
    ''' clients registered against them no longer find the class if any of them changes.
    ''' </summary>
    Public Const ClassId As String = "dc1467c2-c7ea-451e-9e09-2536d8f62916"
    Public Const InterfaceId As String = "9d924e5a-22fa-41d5-bdbb-2a856b3d3d5e"
    Public Const EventsId As String = "ea008ef4-4cec-4454-a112-ac183d8930d1"
#End Region

#Region "Fields"
    ''' <summary>
    ''' Modal printer selection dialog created by Wahl; its Ready event writes printer, tray,
    ''' copies, duplex and possibly the preview flag back into this object, and its Cancel event
    ''' clears DruckerName.
    ''' </summary>
    Private WithEvents mDruckerwahl As clsDruckerwahl
    ''' <summary>
    ''' Progress dialog that, when it is set, Print starts for previews of more than one page,
    ''' PrintPage updates once per page and EndPrint closes; every use goes through a null check.
    ''' </summary>
    Private WithEvents PreviewProgress As clsProgress
    ''' <summary>
    ''' The single PrintDocument whose BeginPrint, QueryPageSettings, PrintPage and EndPrint
    ''' handlers below turn the job into pages; the DruckerName, Copies, Duplex and Collate setters
    ''' write straight into its PrinterSettings, and the preview form receives this same instance.
    ''' </summary>
    Private WithEvents WSPrintDocument As New Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Left and top hardware margins in mm, taken from the printable area in QueryPageSettings
    ''' during a preview; InsertNotPrintableArea and InsertDuplexLine size their masks from it.
    ''' </summary>
    Friend mNotPrintableArea As PointF
    ''' <summary>
    ''' Subtracted from every command position at draw time (DrawString, DrawLine, DrawRectangle,
    ''' DrawImage, DrawRTF). On paper it is the printable area's top-left corner in mm, so a
    ''' position means a distance from the paper edge; in a preview it is zero.
    ''' </summary>
    Friend mOffset As PointF
    ''' <summary>
    ''' The job that every Add method writes into and that all output paths read. Init replaces it,
    ''' disposing the old one first; Import replaces it by deserializing a file.
    ''' </summary>
    Friend ThisPrintJob As clsPrintJob
    Private Const VORSCHAUPROGRESS As String = "Die Vorschau wird erstellt..."
    Private Const TWIPSPERINCH As Integer = 1440
    Private mApplicationName As String
    Private mAuthor As String
    Private ReadOnly mBackColor As Color
    Private ReadOnly mBrush As Brush
    Private ReadOnly mDocFile As String
    Private ReadOnly mFont As Drawing.Font
    Private ReadOnly mForeColor As Color
    Private mIsLandscapePrint As Boolean
    Private ReadOnly mPaperSource As Drawing.Printing.PaperSource
    Private ReadOnly mPen As Pen
    ''' <summary>
    ''' While a single page is printed or previewed, holds the job's complete page list. Print
    ''' restores it after the paper run and mPre_Disposed restores it after a preview closes.
    ''' </summary>
    Private ReadOnly mSinglePagePrintCopy As New List(Of clsPrintPage)
    ''' <summary>
    ''' One rich edit wrapper shared by all RTF commands: GetRTFHandle and RTFAlsText load a
    ''' command's text into it before measuring or drawing, so only the command loaded last is in
    ''' the box.
    ''' </summary>
    Private ReadOnly mWsRTF As New wsRTF
    ''' <summary>
    ''' Built once for clsPrintJob and used by both Export and Import, so a file written by Export
    ''' can be read back by Import.
    ''' </summary>
    Private ReadOnly mXMLSerializer As New XmlSerializer(GetType(clsPrintJob))
    ''' <summary>
    ''' Zero-based page index handed with mInsertIndex to AddPrintCommand. The mask methods and
    ''' Testdruck set it to one page for a few commands and then put it back to -1, the value Init
    ''' also sets.
    ''' </summary>
    Private mAddToPageIndex As Integer
    Private mBackColorName As String
    Private mForeColorName As String
    ''' <summary>
    ''' Measurement graphics with PageUnit Millimeter, created in the parameterless constructor.
    ''' MessText measures on it, and GetNextChar borrows its device context for rich text.
    ''' </summary>
    Private mGfx As Graphics
    ''' <summary>
    ''' Second measurement graphics, created on first need by GetNewPrintAreaSize for rich text
    ''' sizes and disposed with mGfx in Druck_DisposeWS.
    ''' </summary>
    Private mGfx2 As Graphics
    Private mInsertIndex As Integer
    Private mIsColorPrint As Boolean
    Private mIsDisposedValue As Boolean
    ''' <summary>
    ''' Set when disposal was asked for while a preview form exists; together with mPreviewDispose
    ''' it lets Druck_DisposeWS release resources only after the preview has closed.
    ''' </summary>
    Private mShouldDispose As Boolean
    Private mPreviewDispose As Boolean
    Private mIsPreview As Boolean
    ''' <summary>
    ''' The index of the first margin mask on the page that the preview is drawing.
    ''' </summary>
    Private mPreviewMaskStart As Integer
    ''' <summary>
    ''' Angle in degrees applied to each new text command. AddDrawString overwrites it only when it
    ''' gets an angle other than -1, so a rotation stays in force for every later text until another
    ''' angle is given.
    ''' </summary>
    Private mLastAngle As Single
    Private mCurrentX As Double
    Private mCurrentY As Double
    ''' <summary>
    ''' Line weight that AddDrawLine reuses when it gets -1, so one explicit thickness carries over
    ''' to later lines drawn with -1.
    ''' </summary>
    Private mLastLineThickness As Integer
    Private mOrientation As ePageOrientation
    Private mPaperKind As Drawing.Printing.PaperKind = Nothing
    ''' <summary>
    ''' Exists only during PrintToPDF. While it is set, DrawRTF renders into its device context
    ''' instead of the Graphics it is given.
    ''' </summary>
    Private mPDF As clsPDF
    Private WithEvents mPre As frmPreview
    Private mPrinterName As String
    Private mPrintJobIndex As Integer
    ''' <summary>
    ''' Zero-based index of the page that QueryPageSettings and then PrintPage handle. BeginPrint
    ''' resets it to 0 and PrintPage advances it after each page.
    ''' </summary>
    Private mPrintPageIndex As Integer
    Private mProtected As Boolean
    ''' <summary>
    ''' Character index returned by the last rich text rendering, or -1 once a rendering went past
    ''' the end of the text; BeginPrint sets it to 0 for every print run.
    ''' </summary>
    Private mRTFFirstChar As Integer
    Private mStream As FileStream
    Private mXMLSettings As XmlWriterSettings
    Private mXMLWriter As XmlWriter
    Private mDuplex As Drawing.Printing.Duplex = Drawing.Printing.Duplex.Simplex
    Private mCopies As Short
    Private mCollate As Boolean
    ''' <summary>
    ''' Y position in mm of the last line or text added, written by AddDrawLine and AddDrawString
    ''' and exposed as LetzteZeile.
    ''' </summary>
    Private mLastLine As Double
    Private mProgress As New clsProgress
    Private mOwner As IWin32Window
    Private mSubject As String
#End Region

#Region "Constructors and Init"
    ''' <summary>
    ''' Every public constructor overload funnels into the thirteen-argument one below. Missing
    ''' values become empty document path, application name and author, the default printer and
    ''' paper kind, portrait, simplex and DefaultIsColorPrint.
    ''' </summary>
    Public Sub New(Owner As IWin32Window, jobname As String, copies As Integer, ispreview As Boolean)
        Me.New(Owner, jobname, copies, ispreview, String.Empty, String.Empty, String.Empty, String.Empty, 0, DefaultPaperKind, ePageOrientation.Portrait, Drawing.Printing.Duplex.Simplex, DefaultIsColorPrint)
    End Sub

    Public Sub New(Owner As IWin32Window, jobname As String, copies As Integer, ispreview As Boolean, printername As String, papersourcenumber As Integer)
        Me.New(Owner, jobname, copies, ispreview, String.Empty, String.Empty, String.Empty, printername, papersourcenumber, DefaultPaperKind, ePageOrientation.Portrait, Drawing.Printing.Duplex.Simplex, DefaultIsColorPrint)
    End Sub

    ''' <summary>
    ''' The VB6 duplex constant is turned into a Printing.Duplex by
    ''' clsPrintFunctions.ConvertToDuplex before the main constructor sees it.
    ''' </summary>
    Public Sub New(Owner As IWin32Window, jobname As String, copies As Integer, ispreview As Boolean, printername As String, papersourcenumber As Integer, Duplex As eWSDruckKonstantenVB6)
        Me.New(Owner, jobname, copies, ispreview, String.Empty, String.Empty, String.Empty, printername, papersourcenumber, DefaultPaperKind, ePageOrientation.Portrait, clsPrintFunctions.ConvertToDuplex(Duplex), DefaultIsColorPrint)
    End Sub

    Public Sub New(Owner As IWin32Window, jobname As String, copies As Integer, ispreview As Boolean, printername As String, papersourcenumber As Integer, Duplex As Drawing.Printing.Duplex)
        Me.New(Owner, jobname, copies, ispreview, String.Empty, String.Empty, String.Empty, printername, papersourcenumber, DefaultPaperKind, ePageOrientation.Portrait, Duplex, DefaultIsColorPrint)
    End Sub

    Public Sub New(Owner As IWin32Window,
                   jobname As String,
                   copies As Integer,
                   ispreview As Boolean,
                   docpath As String,
                   ApplicationName As String,
                   author As String,
                   printername As String,
                   papersourcenumber As Integer,
                   paperkind As Drawing.Printing.PaperKind,
                   orientation As ePageOrientation,
                   duplex As Drawing.Printing.Duplex,
                   iscolorprint As Boolean)
        ' The parameterless constructor runs first and sets up the paper source, default printer
        ' and measurement graphics that Init relies on. Paper kind and duplex are then passed on
        ' as integers because Init also serves the VB6 entry point.
        Me.New()
        Init(Owner, jobname, copies, printername, ispreview, docpath, ApplicationName, author, papersourcenumber, CInt(paperkind), orientation, CInt(duplex), iscolorprint)
    End Sub

    Public Sub New()
        Dim tmpprtdoc As New Drawing.Printing.PrintDocument
        ' Field initializers run before this body, so mProgress already holds a new clsProgress
        ' here and is disposed right away; Init disposes it again and sets it to Nothing.
        mProgress?.Dispose()
        mPaperSource = New Drawing.Printing.PaperSource With {
            .RawKind = 0
        }
        ' mPrinterName has not been assigned yet when this runs, so the default printer's name is
        ' always applied here; Init overwrites it later with the requested name.
        If Len(mPrinterName) = 0 Then
            DruckerName = clsRtm.GetDefaultPrinter(0)
        End If
        ' The temporary PrintDocument only supplies printer settings for the measurement graphics
        ' and is disposed once mGfx exists; the millimetre page unit makes every later MessText
        ' result come back in mm.
        mGfx = MessGrafik(tmpprtdoc.PrinterSettings)
        mGfx.PageUnit = GraphicsUnit.Millimeter
        tmpprtdoc.Dispose()
    End Sub

    ' Mono: libgdiplus lays out and measures text in pixels of 96 dpi whatever the PageUnit; on a
    ' printer's page (mDruckerGrafik) it lays out in points and draws the fonts 96/72 too large.
    Private Shared ReadOnly TextInPixeln As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
    Private mDruckerGrafik As Graphics

    ''' <summary>
    ''' Measures a text on mGfx in mm. libgdiplus (Mono) measures in pixels of 96 dpi whatever the
    ''' PageUnit, so there the box goes in and the size comes out converted.
    ''' </summary>
    Private Function MessText(text As String, f As Drawing.Font, Optional Rahmen As SizeF = Nothing, Optional Format As StringFormat = Nothing,
                              Optional ByRef Zeichen As Integer = 0, Optional ByRef Zeilen As Integer = 0) As SizeF
        ' k is the number of measuring units per mm: 1 where PageUnit is honoured, 96/25.4 ≈ 3.78
        ' under Mono. A 50 mm box becomes about 189 px going in, and a measured 189 px comes back
        ' as 50 mm.
        Dim k As Single = If(TextInPixeln, 96 / 25.4F, 1)
        ' An empty box means no limit: 100000 mm in both directions, so the text is measured on a
        ' single line unless it contains line breaks.
        If Rahmen.IsEmpty Then Rahmen = New SizeF(100000, 100000)
        Dim S As SizeF = mGfx.MeasureString(text, f, New SizeF(Rahmen.Width * k, Rahmen.Height * k), If(Format, New StringFormat), Zeichen, Zeilen)
        Return New SizeF(S.Width / k, S.Height / k)
    End Function

    ''' <summary>
    ''' The printer's measurement graphics; Mono has none (NotImplementedException), there a bitmap's.
    ''' </summary>
    Private Shared Function MessGrafik(Einstellungen As Drawing.Printing.PrinterSettings) As Graphics
        ' On Windows the printer's own measurement graphics is used, so measured widths match that
        ' printer's metrics; the 1x1 bitmap's graphics is used only where the call is not
        ' implemented.
        Try
            Return Einstellungen.CreateMeasurementGraphics(True)
        Catch ex As NotImplementedException
            Return Graphics.FromImage(New Bitmap(1, 1))
        End Try
    End Function

    ''' <summary>
    ''' Anpassung an den VB6-Code
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub InitVB6(jobname As String,
                       copies As Integer,
                       printername As String,
                       ispreview As Boolean,
                       docpath As String,
                       Optional ApplicationName As String = Nothing,
                       Optional author As String = Nothing,
                       Optional papersourcenumber As Integer = 1,
                       Optional paperkind As Integer = 0,
                       Optional orientation As ePageOrientation = ePageOrientation.Portrait,
                       Optional DuplexWert As Integer = -1,
                       Optional iscolorprint As Boolean = True)
        ' Same initialisation as the constructors but without an owner window, so the preview form
        ' is shown without an owner.
        Init(Nothing, jobname, copies, printername, ispreview, docpath, ApplicationName, author, papersourcenumber, paperkind, orientation, DuplexWert, iscolorprint)
    End Sub

    <ComVisible(False)>
    Private Sub Init(Owner As IWin32Window,
                     jobname As String,
                     copies As Integer,
                     printername As String,
                     ispreview As Boolean,
                     docpath As String,
                     Optional ApplicationName As String = Nothing,
                     Optional author As String = Nothing,
                     Optional papersourcenumber As Integer = 1,
                     Optional paperkind As Integer = 0,
                     Optional orientation As ePageOrientation = ePageOrientation.Portrait,
                     Optional DuplexWert As Integer = -1,
                     Optional iscolorprint As Boolean = True)
        ' A second Init on the same object disposes the previous job and starts an empty one, so
        ' drawings made before are lost.
        If ThisPrintJob IsNot Nothing Then
            ThisPrintJob.Dispose()
            ThisPrintJob = Nothing
        End If
        ThisPrintJob = New clsPrintJob With {
            .JobName = jobname
        }
        ' The integer goes straight into the Printing.Duplex enum; the VB6 default of -1 gives
        ' Duplex.Default, while the full constructor passes Simplex.
        Duplex = CType(DuplexWert, Drawing.Printing.Duplex)
        ' Zero or negative copy counts become 1 before the Copies setter, which writes the value
        ' into the printer settings as a Short.
        If copies < 1 Then copies = 1
        Collate = True
        Me.Copies = CShort(copies)
        ' An empty application name falls back to the application's title and version and, if the
        ' title is empty as well, to a fixed text; the author falls back to the user name from
        ' ErrPtnr or to a text built from the title.
        mApplicationName = If(Len(ApplicationName) = 0,
                              If(Len(WSStart.App.Title) > 0,
                                 WSStart.App.Title & " " & WSStart.App.Version.ToString,
                                 "Anwendung der Beispielfirma GmbH"),
                              ApplicationName)
        mAuthor = If(Len(author) = 0,
                     If(Len(ErrPtnr.AnwenderName) > 0,
                        ErrPtnr.AnwenderName,
                        "Anwender " & WSStart.App.Title & " " & WSStart.App.Version.ToString),
                     author)
        mOwner = Owner
        Duplex = CType(DuplexWert, Drawing.Printing.Duplex)
        ' The document's default page orientation and mIsLandscapePrint follow the requested
        ' orientation; the orientation of each page is later set again in QueryPageSettings.
        WSPrintDocument.DefaultPageSettings.Landscape = (orientation = ePageOrientation.Landscape)
        mIsColorPrint = iscolorprint
        mIsLandscapePrint = (orientation = ePageOrientation.Landscape)
        mIsPreview = ispreview
        mOrientation = If(orientation = Nothing, ePageOrientation.Portrait, orientation)
        ' A paper kind of 0 is read as no choice and becomes DefaultPaperKind (A4); any other
        ' integer is cast to PaperKind without a check.
        PaperSize = CType(If(paperkind = 0, CInt(DefaultPaperKind), paperkind), Drawing.Printing.PaperKind)
        DruckerschachtNummer = papersourcenumber
        DruckerName = printername
        Me.DocPath = docpath
        ' A new job always starts with one page in the chosen paper size and orientation, so
        ' CurrentPage and the drawing methods have a page to work on right after Init.
        If ThisPrintJob.PrintPages.Count = 0 Then AddPage(PaperConverter(mPaperKind), mOrientation)
        ' -1 in both indices is the neutral value handed to AddPrintCommand.
        mAddToPageIndex = -1
        mInsertIndex = -1
        mProgress?.Dispose()
        mProgress = Nothing
    End Sub
#End Region

#Region "Public Constants (Defaults)"
    ''' <summary>
    ''' Every Default property builds a fresh object (brush, pen, font, paper size) on each read;
    ''' the caller owns what it gets.
    ''' </summary>
    Public Shared ReadOnly Property DefaultAreaBrush As SolidBrush
        Get
            Return New SolidBrush(DefaultAreaColor)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultAreaColor As Color
        Get
            Return Color.Transparent
        End Get
    End Property

    Public Shared ReadOnly Property DefaultBackColor As Color
        Get
            Return Color.Transparent
        End Get
    End Property

    Public Shared ReadOnly Property DefaultBrush As Brush
        Get
            Return New SolidBrush(DefaultForeColor)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultCopies As Short
        Get
            Return 1
        End Get
    End Property

    Public Shared ReadOnly Property DefaultDashStyle As Drawing2D.DashStyle
        Get
            Return Drawing2D.DashStyle.Solid
        End Get
    End Property

    Public Shared ReadOnly Property DefaultDuplex As Drawing.Printing.Duplex
        Get
            Return Drawing.Printing.Duplex.Default
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFont As Drawing.Font
        Get
            Return New Drawing.Font("Arial", 12, FontStyle.Regular)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFontBrush As SolidBrush
        Get
            Return New SolidBrush(DefaultFontColor)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultFontColor As Color
        Get
            Return Color.Black
        End Get
    End Property

    Public Shared ReadOnly Property DefaultForeColor As Color
        Get
            Return Color.Black
        End Get
    End Property

    ''' <summary>
    ''' DefaultIsColorPrint
    ''' </summary>
    ''' <value>False</value>
    ''' <returns>False</returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property DefaultIsColorPrint As Boolean
        Get
            Return False   'ggf. ändern
        End Get
    End Property

    Public Shared ReadOnly Property DefaultIsLandscapePrint As Boolean
        Get
            Return False
        End Get
    End Property

    Public Shared ReadOnly Property DefaultIsPreview As Boolean
        Get
            Return False
        End Get
    End Property

    Public Shared ReadOnly Property DefaultLineColor As Color
        Get
            Return Color.Black
        End Get
    End Property

    Public Shared ReadOnly Property DefaultPageOrientation As ePageOrientation
        Get
            Return ePageOrientation.Portrait
        End Get
    End Property

    Public Shared ReadOnly Property DefaultPaperKind As Drawing.Printing.PaperKind
        Get
            Return Drawing.Printing.PaperKind.A4
        End Get
    End Property

    ''' <summary>
    ''' Only RawKind is set, to the A4 enum value, so the result carries the kind A4 and no explicit
    ''' width or height.
    ''' </summary>
    Public Shared ReadOnly Property DefaultPaperSize As Drawing.Printing.PaperSize
        Get
            Dim ps As New Drawing.Printing.PaperSize

            ps.RawKind = DefaultPaperKind
            Return ps
        End Get
    End Property

    ''' <summary>
    ''' The first paper source of a newly created default PrinterSettings, or Nothing when that
    ''' printer reports no trays.
    ''' </summary>
    Public Shared ReadOnly Property DefaultPaperSource As Drawing.Printing.PaperSource
        Get
            Dim prtset As New Drawing.Printing.PrinterSettings
            With prtset
                Return If(.PaperSources.Count > 0, .PaperSources(0), Nothing)
            End With
        End Get
    End Property

    ''' <summary>
    ''' Black solid pen of width 0.1 in the unit of the Graphics it is used on; GetBestPen compares
    ''' other pens' width and dash style against these values.
    ''' </summary>
    Public Shared ReadOnly Property DefaultPen As Pen
        Get
            Dim myPen As New Pen(DefaultForeColor) With {
                .DashStyle = DefaultDashStyle,
                .Width = DefaultPenWidth
            }
            Return myPen

        End Get
    End Property

    Public Shared ReadOnly Property DefaultPenWidth As Single
        Get
            Return 0.1F
        End Get
    End Property

    Public Shared ReadOnly Property DefaultPrintDocumentName As String
        Get
            Return WSStart.WINTITLE_MAIN & "-Druck"
        End Get
    End Property

    Public Shared ReadOnly Property DefaultPrinterName As String
        Get
            Return clsRtm.GetDefaultPrinter(0)
        End Get
    End Property
#End Region

#Region "Public Properties"
    Public Property ApplicationName As String
        Get
            Return mApplicationName
        End Get
        Set(value As String)
            mApplicationName = value
        End Set
    End Property

    Public Property Author As String
        Get
            Return mAuthor
        End Get
        Set(value As String)
            mAuthor = value
        End Set
    End Property

    Public Property Owner As IWin32Window
        Get
            Return mOwner
        End Get
        Set(value As IWin32Window)
            mOwner = value
        End Set
    End Property

    Public ReadOnly Property LetzteZeile As Double
        Get
            Return mLastLine
        End Get
    End Property

    ''' <summary>
    ''' Only the color's name is stored, so the getter rebuilds the color through Color.FromName; an
    ''' empty color is kept as an empty name and comes back as Color.Empty.
    ''' </summary>
    Public Property BackColor As Color
        Get
            Return If(BackColorName <> String.Empty, Color.FromName(BackColorName), Color.Empty)
        End Get
        Set(value As Color)
            mBackColorName = If(value.IsEmpty, String.Empty, value.Name)
        End Set
    End Property

    Public ReadOnly Property BackColorName As String
        Get
            Return mBackColorName
        End Get
    End Property

    ''' <summary>
    ''' A new brush in the current fore color on each read, or Nothing when ForeColor is empty.
    ''' </summary>
    Public ReadOnly Property Brush As Brush
        Get
            Dim myBrush As New SolidBrush(ForeColor)
            Return If(Not ForeColor.IsEmpty, myBrush, Nothing)
        End Get
    End Property

    Public Property DruckerName As String
        Get
            Return mPrinterName
        End Get
        Set(value As String)
            mPrinterName = value
            ' The name is kept in mPrinterName even when the printer settings reject it; Print
            ' later checks it against the installed printers through GetBestPrinterName.
            Try
                WSPrintDocument.PrinterSettings.PrinterName = mPrinterName
            Catch ex As NullReferenceException
                ' Mono cannot load the settings of a printer that is not installed (such as "PDF",
                ' the name for a PDF file); Windows keeps the name as it is.
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the RawKind of the single PaperSource object made in the constructor;
    ''' without that object the getter returns 0 and the setter does nothing.
    ''' </summary>
    Public Property DruckerschachtNummer As Integer
        Get
            Return If(mPaperSource IsNot Nothing, mPaperSource.RawKind, 0)
        End Get
        Set(value As Integer)
            If mPaperSource IsNot Nothing Then mPaperSource.RawKind = value
        End Set
    End Property

    Public Property FaxNummer As String
        Get
            Return PrintJob.Faxnummer
        End Get
        Set(value As String)
            PrintJob.Faxnummer = value
        End Set
    End Property

    Public Property FaxTyp As eFaxTypen
        Get
            Return PrintJob.FaxTyp
        End Get
        Set(value As eFaxTypen)
            PrintJob.FaxTyp = value
        End Set
    End Property

    ''' <summary>
    ''' Reading Font fills missing parts into FontName, FontSize and FontStyle as a side effect. For
    ''' example, with FontSize 0 the getter stores 12 from DefaultFont and returns a new Arial 12
    ''' font on every read.
    ''' </summary>
    Public Property Font As Drawing.Font
        Get
            If IsNothing(FontName) OrElse FontName.Length = 0 Then FontName = DefaultFont.Name
            If IsNothing(FontSize) OrElse FontSize = 0 Then FontSize = DefaultFont.Size
            If IsNothing(FontStyle) Then FontStyle = DefaultFont.Style

            Return New Drawing.Font(FontName, FontSize, FontStyle)
        End Get
        Set(value As Drawing.Font)
            ' Only name, size and style are taken over from the font passed in; the font object
            ' itself is not kept.
            If value Is Nothing Then
                Throw New ArgumentNullException("newFont")
            End If
            With value
                FontName = .Name
                FontSize = .Size
                FontStyle = .Style
            End With
        End Set
    End Property

    Public Property FontName As String

    Public Property FontSize As Single

    Public Property FontStyle As FontStyle

    ''' <summary>
    ''' Stored as a color name like BackColor; Color.Empty is stored as an empty string and read
    ''' back as Color.Empty.
    ''' </summary>
    Public Property ForeColor As Color
        Get
            Return If(ForeColorName <> String.Empty, Color.FromName(ForeColorName), Color.Empty)
        End Get
        Set(value As Color)
            mForeColorName = If(value.IsEmpty, String.Empty, value.Name)
        End Set
    End Property

    Public ReadOnly Property ForeColorName As String
        Get
            Return mForeColorName
        End Get
    End Property

    Public Property IsColorPrint As Boolean
        Get
            Return mIsColorPrint
        End Get
        Set(value As Boolean)
            mIsColorPrint = value
        End Set
    End Property

    <ComVisible(False)>
    Public Property PaperSize As Drawing.Printing.PaperKind
        Get
            Return mPaperKind
        End Get
        Set(value As Drawing.Printing.PaperKind)
            mPaperKind = value
        End Set
    End Property

    <ComVisible(False)>
    Public Property Pen As Pen
        Get
            ' The plain Pen property always reads through Pen(False); since the getter ignores the
            ' flag, reading gives ForeColor, PenDashStyle and PenWidth in a new pen.
            Return Me.Pen(False)   'ohne neue Farbe: Standardverhalten
        End Get
        Set(value As Pen)
            If value Is Nothing Then
                Throw New ArgumentNullException("newPen")
            End If
            With value
                PenDashStyle = .DashStyle
                PenWidth = .Width
            End With
        End Set
    End Property

    ''' <summary>
    ''' Überladen des Pen-Wertes, denn die Farbe kann als Nachrüstung zu älterer Software übernommen werden oder auch nicht
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    <ComVisible(False)>
    Public Property Pen(newcolor As Boolean) As Pen
        Get
            ' Each read builds a new pen from ForeColor, PenDashStyle and PenWidth; newcolor only
            ' matters when writing.
            Dim myPen As New Pen(ForeColor) With {
                .DashStyle = PenDashStyle,
                .Width = PenWidth
            }
            Return myPen
        End Get
        Set(value As Pen)
            If value Is Nothing Then
                Throw New ArgumentNullException("newPen")
            End If
            With value
                ' With newcolor True the pen's color also becomes the ForeColor, which changes
                ' every later Pen read; with False only dash style and width are taken.
                If newcolor Then
                    ForeColor = .Color
                End If
                PenDashStyle = .DashStyle
                PenWidth = .Width
            End With
        End Set
    End Property

    Public Property PenDashStyle As Drawing2D.DashStyle

    Public Property PenWidth As Single

    Public ReadOnly Property Preview As Boolean
        Get
            Return mIsPreview
        End Get
    End Property

    Public ReadOnly Property PrintJob As clsPrintJob
        Get
            Return ThisPrintJob
        End Get
    End Property

    ''' <summary>
    ''' One Druck holds at most one job, so the count is 1 whenever ThisPrintJob is set.
    ''' </summary>
    Public ReadOnly Property PrintJobCount As Integer
        Get
            Return If(ThisPrintJob Is Nothing, 0, 1)
        End Get
    End Property

    ''' <summary>
    ''' Zählt die Anzahl der Seiten im Druckjob
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PrintJobsPageCount As Integer
        Get
            ' Reading this before Init has created a job throws, since ThisPrintJob is then
            ' Nothing.
            Return ThisPrintJob.PageCount
        End Get
    End Property

    Public Property [Protected] As Boolean
        Get
            Return mProtected
        End Get
        Set(value As Boolean)
            mProtected = value
        End Set
    End Property

    Public Property Subject As String
        Get
            Return mSubject
        End Get
        Set(value As String)
            mSubject = value
        End Set
    End Property

    Public Property Copies As Integer
        Get
            Return mCopies
        End Get
        Set(value As Integer)
            ' CShort throws an OverflowException for counts above 32767; the value goes straight
            ' into the printer settings as well.
            mCopies = CShort(value)
            WSPrintDocument.PrinterSettings.Copies = mCopies
        End Set
    End Property

    ''' <summary>
    ''' Copytype lives on the job, so it travels with Export and Import; Print makes the PDF copy
    ''' after paper output only for CopyToPDF and CopyToPrinterAndPDF.
    ''' </summary>
    Public Property Copytype As eCopyTypes
        Get
            Return ThisPrintJob.Copytype
        End Get
        Set(value As eCopyTypes)
            ThisPrintJob.Copytype = value
        End Set
    End Property

    Public ReadOnly Property DocFile As String
        Get
            Return ThisPrintJob.DocFile
        End Get
    End Property

    Public Property DocPath As String
        Get
            Return ThisPrintJob.DocPath
        End Get
        Set(value As String)
            ThisPrintJob.DocPath = value
        End Set
    End Property

    Public Property ProducePDFA As Boolean
        Get
            Return ThisPrintJob.ProducePDFA
        End Get
        Set(value As Boolean)
            ThisPrintJob.ProducePDFA = value
        End Set
    End Property

    <ComVisible(False)>
    Public Property Duplex As Drawing.Printing.Duplex
        Get
            Return mDuplex
        End Get
        Set(value As Drawing.Printing.Duplex)
            mDuplex = value
            Try
            Catch ex As Exception
            End Try

            WSPrintDocument.PrinterSettings.Duplex = mDuplex
        End Set
    End Property

    Public Property Collate As Boolean
        Get
            Return mCollate
        End Get
        Set(value As Boolean)
            mCollate = value
            ' Init sets Collate to True before the copy count, so multiple copies come out
            ' collated unless the caller changes it.
            WSPrintDocument.PrinterSettings.Collate = mCollate
        End Set
    End Property

    Public Property JobName As String
        Get
            Return ThisPrintJob.JobName
        End Get
        Set(value As String)
            ThisPrintJob.JobName = value
        End Set
    End Property

    <Obsolete("Bisher 0 Verweise")>
    Public Property Mail As String
        Get
            Return PrintJob.Mail
        End Get
        Set(value As String)
            PrintJob.Mail = value
        End Set
    End Property

    <ComVisible(False)>
    Public Property PageOrientation As ePageOrientation
        Get
            ' Orientation is read from the last page of the job, not from mOrientation, so after
            ' AddPage(Landscape) this reports landscape even if the first page is portrait.
            Return CurrentPage.PageOrientation
        End Get
        Set(value As ePageOrientation)
            mOrientation = value
            ' The setter changes only the last page; earlier pages keep their orientation, and
            ' mOrientation is the value used for the first page of a new job.
            If PrintJobsPageCount > 0 Then CurrentPage.PageOrientation = value
        End Set
    End Property
#End Region

#Region "Page Methods"
    ''' <summary>
    ''' Gibt die aktuelle PrintSeite zurück 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentPage As clsPrintPage
        Get
            ' Requires at least one page: Last on an empty page list throws. Init always creates a
            ' first page, but a single-page print of an empty page can leave the list empty.
            Return ThisPrintJob.PrintPages.Last
        End Get
    End Property

    ''' <summary>
    ''' Gibt die Nummer der Seite zurück
    ''' </summary>
    ''' <param name="page"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PageNumber(page As clsPrintPage) As Integer
        Get
            ' IndexOf gives -1 for a page that is not in the job, so such a page reports number 0;
            ' pages of the job count from 1.
            Return ThisPrintJob.PrintPages.IndexOf(page) + 1
        End Get
    End Property

    ''' <summary>
    ''' Fügt dem Job eine Druckseite hinzu
    ''' </summary>
    ''' <remarks></remarks>
    <ComVisible(False)>
    Public Sub AddPage()
        ' A new page copies paper size and orientation from the current last page; only an empty
        ' job falls back to A4 portrait.
        With ThisPrintJob
            If .PrintPages.Count > 0 Then
                AddPage(New clsPrintPage(.PrintPages.Last.PaperSize,
                                      .PrintPages.Last.PageOrientation))
            Else
                AddPage(New clsPrintPage(DefaultPaperSize,
                                         DefaultPageOrientation))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fügt dem Druckjob eine Druckseite im Format size mit der Orientierung orientation an
    ''' </summary>
    ''' <param name="size">Format der Druckseite (normalerweise normales DIN A4-Druckpapier)</param>
    ''' <param name="orientation">Orientierung der Druckseite (Hoch- oder Querformat)</param>
    ''' <remarks></remarks>
    <ComVisible(False)>
    Public Sub AddPage(size As Drawing.Printing.PaperSize, orientation As ePageOrientation)
        ' Any orientation other than Portrait or Landscape, such as None, takes the last page's
        ' orientation, which throws if the job has no pages.
        If orientation <> ePageOrientation.Portrait AndAlso orientation <> ePageOrientation.Landscape Then
            orientation = ThisPrintJob.PrintPages.Last.PageOrientation
        End If
        AddPage(New clsPrintPage(size, orientation))
    End Sub

    ''' <summary>
    ''' Fügt dem Druckjob eine Druckseite im Format der letzten Seite mit der Orientierung orientation an
    ''' </summary>
    ''' <param name="orientation">Orientierung der Druckseite (Hoch- oder Querformat)</param>
    ''' <remarks></remarks>
    <ComVisible(False)>
    Public Sub AddPage(orientation As ePageOrientation)
        ' Keeps the paper size of the current last page and changes only the orientation.
        AddPage(New clsPrintPage(CurrentPage.PaperSize, orientation))
    End Sub

    ''' <summary>
    ''' Fügt dem Druckjob eine Seite an
    ''' </summary>
    ''' <param name="page">PrintPage</param>
    <ComVisible(False)>
    Public Sub AddPage(page As clsPrintPage)
        ThisPrintJob.PrintPages.Add(page)
    End Sub

    ''' <summary>
    ''' Anpassung an den VB6-Code
    ''' </summary>
    ''' <param name="Orientation"></param>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub AddPageVB6(Optional Orientation As ePageOrientation = ePageOrientation.None)
        ' None, the VB6 default, means the orientation of the last page; any other value becomes
        ' the new page's orientation.
        If Orientation = ePageOrientation.None Then
            AddPage()
        Else
            AddPage(Orientation)
        End If
    End Sub

    ''' <summary>
    ''' Entfernt ALLE leeren Seiten
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveEmptyPages(Optional PageToPrint As Integer = -1, Optional KeepParkedPages As Boolean = False)

        ' PageToPrint is a zero-based page index, and -1 means all pages. For a single page,
        ' the full page list is parked in mSinglePagePrintCopy and the job keeps only that
        ' page until Print, or the closed preview, puts the list back. KeepParkedPages leaves
        ' a parked list in place for the calls that only drop empty pages (the PDF copy and
        ' the rescan below).
        If PageToPrint <> -1 Then
            'Nur eine einzelne Seite drucken
            mSinglePagePrintCopy.Clear()
            ' The full page list is copied into the parking list before the job is cut down to the
            ' single page that PageToPrint selects (zero-based; an index outside the list throws).
            mSinglePagePrintCopy.AddRange(ThisPrintJob.PrintPages.GetRange(0, ThisPrintJob.PrintPages.Count))
            Dim singlepage As New List(Of clsPrintPage) From {
                ThisPrintJob.PrintPages.Item(PageToPrint)
            }
            ' After this the job holds exactly one page, so page counts, PrintPage and the preview
            ' all see only that page until the list is put back.
            ThisPrintJob.PrintPages.Clear()
            ThisPrintJob.PrintPages.Add(singlepage(0))

        ElseIf Not KeepParkedPages Then
            mSinglePagePrintCopy.Clear()
        End If

        ' Removing an element while a For Each runs over the list would break the enumeration, so
        ' the loop stops after the first empty page and the recursive call scans the changed list
        ' from the start again, once per empty page.
        For Each p As clsPrintPage In ThisPrintJob.PrintPages
            If p.IsEmpty Then
                ThisPrintJob.PrintPages.Remove(p)  'Liste hat sich verändert, daher rekursiv weiter
                ' The recursion passes -1 and True, so it neither cuts out another single page nor
                ' clears the parking list filled above.
                RemoveEmptyPages(-1, True)
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Direct Drawing Methods"
    ''' <summary>
    ''' Anpassung an den VB6-Code
    ''' </summary>
    ''' <param name="vonymm"></param>
    ''' <param name="vonxmm"></param>
    ''' <param name="bisymm"></param>
    ''' <param name="bisxmm"></param>
    ''' <param name="rechteck"></param>
    ''' <param name="dicke"></param>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub LinieMMVB6(vonymm As Double,
                          vonxmm As Double,
                          bisymm As Double,
                          bisxmm As Double,
                          Optional rechteck As Boolean = False,
                          Optional style As Integer = 0,
                          Optional dicke As Integer = -1)

        ' The VB6 style integer is cast to DashStyle unchecked; the default 0 is Solid, and the
        ' colors go as Nothing, which the called method treats as empty.
        LinieMM(vonymm, vonxmm, bisymm, bisxmm, rechteck, CType(style, Drawing2D.DashStyle), dicke, Nothing, Nothing)

    End Sub

    Public Sub Linie24(AnfangY As Integer,
                       AnfangX As Integer,
                       EndeY As Integer,
                       EndeX As Integer,
                       Optional ByVal Rechteck As Boolean = False,
                       Optional ByVal Style As eGDIBrushStyles = eGDIBrushStyles.BS_NONE,
                       Optional ByVal Dicke As Integer = -1)
        ' Start coordinates are multiplied by 60 and end coordinates by 144 before division by
        ' FaktorMMTwips; for example AnfangY 100 becomes about 105.8 mm.
        Dim vonymm As Double = AnfangY * 60 / FaktorMMTwips
        Dim vonxmm As Double = AnfangX * 60 / FaktorMMTwips
        Dim bisymm As Double = EndeY * 144 / FaktorMMTwips
        Dim bisxmm As Double = EndeX * 144 / FaktorMMTwips
        Dim myDashStyle As Drawing2D.DashStyle

#Disable Warning IDE0010 ' Add missing cases
        ' BS_NONE and any other value leave myDashStyle at its default 0, which is
        ' DashStyle.Solid.
        Select Case Style
            Case eGDIBrushStyles.BS_SOLID
                myDashStyle = Drawing2D.DashStyle.Solid
            Case eGDIBrushStyles.BS_HOLLOW
                myDashStyle = Drawing2D.DashStyle.Dot
            Case eGDIBrushStyles.BS_HATCHED
                myDashStyle = Drawing2D.DashStyle.Dash
        End Select
#Enable Warning IDE0010 ' Add missing cases

        LinieMM(vonymm, vonxmm, bisymm, bisxmm, Rechteck, myDashStyle, Dicke, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Displays a line at the specified position
    ''' </summary>
    ''' <param name="vonymm">Startzeile der Linie in Millimetern</param>
    ''' <param name="vonxmm">Startspalte der Linie in Millimetern</param>
    ''' <param name="bisymm">Endzeile der Linie in Millimetern</param>
    ''' <param name="bisxmm">Endspalte der Linie in Millimetern</param>
    ''' <param name="rechteck">Bei True wird aus der Linie ein Rechteck mit Dicke als Linienstärke</param>
    ''' <param name="style">Linienart (gestrichelt, etc.); bei einer Linie bestimmt die Vordergrundfarbe die Linienfarbe</param>
    ''' <param name="dicke">Die Liniendicke in 1/100 mm!</param>
    ''' <remarks></remarks>
    <ComVisible(False)>
    Public Sub LinieMM(vonymm As Double,
                       vonxmm As Double,
                       bisymm As Double,
                       bisxmm As Double,
                       rechteck As Boolean,
                       style As Drawing2D.DashStyle,
                       dicke As Integer,
                       linecolor As Color,
                       areacolor As Color)

        ' DashStyle values are 0 and above, so a negative style means none given and becomes
        ' Solid; in that case an empty areacolor of a rectangle is not filled in from linecolor
        ' and stays empty.
        If style >= 0 Then
            If rechteck Then
                ' For a rectangle with a valid style, an empty area color takes the line color, or
                ' Transparent when that is empty too, so the fill defaults to the outline color.
                If areacolor.IsEmpty Then
                    areacolor = If(linecolor.IsEmpty, DefaultAreaColor, linecolor)
                End If
            End If
        Else
            style = Drawing2D.DashStyle.Solid
        End If

        ' A rectangle with zero width or zero height is drawn as a line, since its outline would
        ' collapse onto one.
        If rechteck AndAlso (vonxmm = bisxmm OrElse vonymm = bisymm) Then
            rechteck = False
        End If

        ' The same rectangle serves both cases: for a line, Width and Height hold the vector from
        ' start to end and may be negative; for a rectangle, they hold its size.
        If Not rechteck Then
            AddDrawLine(linecolor,
                        New RectangleF(CSng(vonxmm), CSng(vonymm), CSng(bisxmm - vonxmm), CSng(bisymm - vonymm)),
                        style,
                        dicke)
        Else
            ' areacolor is a structure, so IsNothing on it is False and the rectangle always goes
            ' in with filling on; a Transparent area color then fills invisibly.
            AddDrawRectangle(linecolor,
                             areacolor,
                             New RectangleF(CSng(vonxmm), CSng(vonymm), CSng(bisxmm - vonxmm), CSng(bisymm - vonymm)),
                             style,
                             dicke,
                             If(IsNothing(areacolor), False, True))
        End If
    End Sub

    ''' <summary>
    ''' Displays a line at the specified position
    ''' </summary>
    ''' <param name="vonymm">Startzeile der Linie in Millimetern</param>
    ''' <param name="vonxmm">Startspalte der Linie in Millimetern</param>
    ''' <param name="bisymm">Endzeile der Linie in Millimetern</param>
    ''' <param name="bisxmm">Endspalte der Linie in Millimetern</param>
    ''' <param name="style">Linienart (gestrichelt, etc.)</param>
    ''' <param name="dicke">Die Liniendicke in 1/100 mm!</param>
    ''' <remarks>Linien werden als Diagonale von einer Ecke zur anderen angezeigt, Rechtecke umschließen die Positionen.</remarks>
    <ComVisible(False)>
    Public Sub LinieMM(vonymm As Double, vonxmm As Double, bisymm As Double, bisxmm As Double, style As Drawing2D.DashStyle, dicke As Integer)
        LinieMM(vonymm, vonxmm, bisymm, bisxmm, False, style, dicke, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Displays a line at the specified position
    ''' </summary>
    ''' <param name="vonymm">Startzeile der Linie in Millimetern</param>
    ''' <param name="vonxmm">Startspalte der Linie in Millimetern</param>
    ''' <param name="bisymm">Endzeile der Linie in Millimetern</param>
    ''' <param name="bisxmm">Endspalte der Linie in Millimetern</param>
    ''' <param name="dicke">Die Liniendicke in 1/100 mm!</param>
    ''' <remarks>Linien werden als Diagonale von einer Ecke zur anderen angezeigt, Rechtecke umschließen die Positionen.</remarks>
    <ComVisible(False)>
    Public Sub LinieMM(vonymm As Double, vonxmm As Double, bisymm As Double, bisxmm As Double, dicke As Integer)
        LinieMM(vonymm, vonxmm, bisymm, bisxmm, False, Drawing2D.DashStyle.Solid, dicke, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Displays a line at the specified position
    ''' </summary>
    ''' <param name="vonymm">Startzeile der Linie in Millimetern</param>
    ''' <param name="vonxmm">Startspalte der Linie in Millimetern</param>
    ''' <param name="bisymm">Endzeile der Linie in Millimetern</param>
    ''' <param name="bisxmm">Endspalte der Linie in Millimetern</param>
    ''' <param name="rechteck">Bei True wird aus der Linie ein Rechteck mit Dicke als Linienstärke</param>
    ''' <param name="dicke">Die Liniendicke in 1/100 mm!</param>
    ''' <remarks>Linien werden als Diagonale von einer Ecke zur anderen angezeigt, Rechtecke umschließen die Positionen.</remarks>
    <ComVisible(False)>
    Public Sub LinieMM(vonymm As Double, vonxmm As Double, bisymm As Double, bisxmm As Double, rechteck As Boolean, dicke As Integer)
        LinieMM(vonymm, vonxmm, bisymm, bisxmm, rechteck, Drawing2D.DashStyle.Solid, dicke, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Displays a line at the specified position
    ''' </summary>
    ''' <param name="vonymm">Startzeile der Linie in Millimetern</param>
    ''' <param name="vonxmm">Startspalte der Linie in Millimetern</param>
    ''' <param name="bisymm">Endzeile der Linie in Millimetern</param>
    ''' <param name="bisxmm">Endspalte der Linie in Millimetern</param>
    ''' <param name="rechteck">Bei True wird aus der Linie ein Rechteck mit Dicke als Linienstärke</param>
    ''' <param name="dicke">Die Liniendicke in 1/100 mm!</param>
    ''' <param name="linecolor">Farbe</param>
    ''' <remarks>Linien werden als Diagonale von einer Ecke zur anderen angezeigt, Rechtecke umschließen die Positionen.</remarks>
    <ComVisible(False)>
    Public Sub LinieMM(vonymm As Double, vonxmm As Double, bisymm As Double, bisxmm As Double, rechteck As Boolean, dicke As Integer, linecolor As Color)
        LinieMM(vonymm, vonxmm, bisymm, bisxmm, rechteck, Drawing2D.DashStyle.Solid, dicke, linecolor, Nothing)
    End Sub

    ''' <summary>
    ''' Displays a line at the specified position
    ''' </summary>
    ''' <param name="vonymm">Startzeile der Linie in Millimetern</param>
    ''' <param name="vonxmm">Startspalte der Linie in Millimetern</param>
    ''' <param name="bisymm">Endzeile der Linie in Millimetern</param>
    ''' <param name="bisxmm">Endspalte der Linie in Millimetern</param>
    ''' <param name="rechteck">Bei True wird aus der Linie ein Rechteck mit Dicke als Linienstärke</param>
    ''' <param name="dicke">Die Liniendicke in 1/100 mm!</param>
    ''' <param name="linecolor">Farbe</param>
    ''' <param name="areacolor">Farbe</param>
    ''' <remarks>Linien werden als Diagonale von einer Ecke zur anderen angezeigt, Rechtecke umschließen die Positionen.</remarks>
    <ComVisible(False)>
    Public Sub LinieMM(vonymm As Double, vonxmm As Double, bisymm As Double, bisxmm As Double, rechteck As Boolean, dicke As Integer, linecolor As Color, areacolor As Color)
        LinieMM(vonymm, vonxmm, bisymm, bisxmm, rechteck, Drawing2D.DashStyle.Solid, dicke, linecolor, areacolor)
    End Sub

    ''' <summary>
    ''' Displays a line at the specified position
    ''' </summary>
    ''' <param name="VonYmm">Startzeile der Linie in Millimetern</param>
    ''' <param name="VonXmm">Startspalte der Linie in Millimetern</param>
    ''' <param name="BisYmm">Endzeile der Linie in Millimetern</param>
    ''' <param name="BisXmm">Endspalte der Linie in Millimetern</param>
    ''' <param name="Rechteck">Bei True wird aus der Linie ein Rechteck mit Dicke als Linienstärke</param>
    ''' <param name="Style">Linienart (gestrichelt, etc.)</param>
    ''' <param name="Dicke">Die Liniendicke in 1/100 mm</param>
    ''' <remarks>Linien werden als Diagonale von einer Ecke zur anderen angezeigt, Rechtecke umschließen die Positionen.</remarks>
    <ComVisible(False)>
    Public Sub LinieMM(VonYmm As Double, VonXmm As Double, BisYmm As Double, BisXmm As Double, Optional ByVal Rechteck As Boolean = False, Optional ByVal Style As Drawing2D.DashStyle = CType(-1, Drawing2D.DashStyle), Optional ByVal Dicke As Integer = 10)
        ' Called without a style, the style is -1, which the main overload turns into Solid, and
        ' the thickness defaults to 10.
        LinieMM(VonYmm, VonXmm, BisYmm, BisXmm, Rechteck, Style, Dicke, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Add Drawline and increases the current mLastline position
    ''' </summary>
    ''' <param name="vonymm">Startzeile der Linie in Millimetern</param>
    ''' <param name="vonxmm">Startspalte der Linie in Millimetern</param>
    ''' <param name="bisymm">Endzeile der Linie in Millimetern</param>
    ''' <param name="bisxmm">Endspalte der Linie in Millimetern</param>
    ''' <remarks>Linien werden als Diagonale von einer Ecke zur anderen angezeigt, Rechtecke umschließen die Positionen.</remarks>
    <ComVisible(False)>
    Public Sub LinieMM(vonymm As Double, vonxmm As Double, bisymm As Double, bisxmm As Double)
        ' A thickness of -1 makes AddDrawLine reuse the last line weight given, so this overload
        ' draws with whatever thickness was used before.
        LinieMM(vonymm, vonxmm, bisymm, bisxmm, False, Drawing2D.DashStyle.Solid, -1, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Only LINE commands are drawn; start and end come from the print area less mOffset, and the
    ''' pen is resolved through GetBestPen, which may fall back to the job's or this object's pen.
    ''' </summary>
    Friend Sub DrawLine(ByRef g As Graphics, command As clsPrintCommand)
        With command
            If .CommandType = clsPrintCommand.ePrintCommandTypes.LINE Then
                g.DrawLine(GetBestPen(command),
                           clsPrintFunctions.GetStartPosition(.PrintArea, mOffset).X,
                           clsPrintFunctions.GetStartPosition(.PrintArea, mOffset).Y,
                           clsPrintFunctions.GetEndPosition(.PrintArea, mOffset).X,
                           clsPrintFunctions.GetEndPosition(.PrintArea, mOffset).Y)
            End If
        End With
    End Sub

    Friend Sub DrawRectangle(ByRef g As Graphics, command As clsPrintCommand)
        Dim rect As RectangleF
        Dim bru As Brush
        With command
            ' The rectangle is moved by mOffset first, so fill and outline cover the same area.
            rect = clsPrintFunctions.GetOffsetRectangle(.PrintArea, mOffset)
            ' The fill is painted before the outline so that the outline stays visible on top; a
            ' command without an area brush is only outlined.
            If .FillRechteck Then
                bru = command.AreaBrush
                If bru IsNot Nothing Then g.FillRectangle(bru, rect)
            End If
            g.DrawRectangle(GetBestPen(command),
                            rect.X,
                            rect.Y,
                            rect.Width,
                            rect.Height)
        End With
    End Sub

    Friend Sub DrawString(g As Graphics, command As clsPrintCommand)
        Dim x As Single
        Dim y As Single
        Dim Save As Drawing2D.GraphicsState = Nothing

        With command
            If .Text <> Nothing Then
                ' Positions in the command are distances from the paper edge; removing mOffset
                ' makes them relative to the printer's printable origin.
                x = .PrintArea.X - mOffset.X
                y = .PrintArea.Y - mOffset.Y
                ' libgdiplus (Mono) takes the origin and the rectangle of a text in its own units,
                ' whatever the PageUnit (k of them to the mm), and on a printer's page (points)
                ' draws the font 96/72 too large. There the text is laid out in 96 dpi units as it
                ' was measured (MessText) and scaled by 72/96: a font made smaller by 72/96 has
                ' other glyph widths and would break its lines elsewhere (words cut off).
                Dim Schrift As Drawing.Font = GetBestFont(command)
                ' k converts mm to libgdiplus' units; Skala is below 1 only on a printer page
                ' under Mono, so preview pages are drawn unscaled.
                Dim k As Single = 1
                Dim Skala As Single = 1
                If TextInPixeln Then
                    k = 96 / 25.4F
                    If g Is mDruckerGrafik Then Skala = 72 / 96
                End If
                ' Any angle other than zero takes the rotated path, whatever the platform; the
                ' Mono-only branch below handles unrotated text.
                If .Angle <> 0 Then
                    Save = g.Save
                    g.ResetTransform()
                    ' After ResetTransform the rotation is applied first and the move to (x, y)
                    ' appended, so the text turns around its anchor point; the negative angle
                    ' makes positive values turn counter-clockwise on the page, so 90 runs the
                    ' text upward.
                    g.RotateTransform(-.Angle)
                    g.TranslateTransform(x, y, Drawing2D.MatrixOrder.Append)
                    g.ScaleTransform(Skala, Skala)
                    ' With a width the text is laid out in a box that starts one cell ascent above
                    ' the anchor, so it can wrap or be trimmed; without a width it is drawn from a
                    ' single point.
                    If .PrintArea.Width > 0 Then
                        g.DrawString(.Text,
                                     Schrift,
                                     .FontBrush,
                                     New RectangleF(0,
                                                    -clsPrintFunctions.GetCellAscent(.Font) * k,
                                                    .PrintArea.Width * k,
                                                    .PrintArea.Height * k),
                                     .Format)
                    Else
                        g.DrawString(.Text,
                                     Schrift,
                                     .FontBrush,
                                     0,
                                     -clsPrintFunctions.GetCellAscent(.Font) * k,
                                     .Format)
                    End If
                    ' Restoring the saved state brings back the transform that ResetTransform
                    ' discarded, so later commands are not drawn rotated.
                    g.Restore(Save)
                    Save = Nothing
                ElseIf TextInPixeln Then
                    ' The origin goes into the transform, which honours the PageUnit.
                    Save = g.Save
                    g.TranslateTransform(x, y - clsPrintFunctions.GetCellAscent(.Font))
                    g.ScaleTransform(Skala, Skala)
                    If .PrintArea.Width > 0 Then
                        g.DrawString(.Text, Schrift, .FontBrush, New RectangleF(0, 0, .PrintArea.Width * k, .PrintArea.Height * k), .Format)
                    Else
                        g.DrawString(.Text, Schrift, .FontBrush, 0, 0, .Format)
                    End If
                    g.Restore(Save)
                    Save = Nothing
                Else
                    ' Subtracting the ascent makes y the baseline: a text placed at 100 mm in a
                    ' font whose ascent is 3 mm is drawn with its top at 97 mm.
                    y -= clsPrintFunctions.GetCellAscent(.Font)       'Ausrichtung an der Grundlinie wie in der alten Ausgabeart
                    If .PrintArea.Width > 0 Then
                        g.DrawString(.Text,
                                     GetBestFont(command),
                                     .FontBrush,
                                     New RectangleF(x,
                                                    y,
                                                    .PrintArea.Width,
                                                    .PrintArea.Height),
                                     .Format)
                    Else
                        g.DrawString(.Text,
                                     GetBestFont(command),
                                     .FontBrush,
                                     x,
                                     y,
                                     .Format)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Central text call: GetNewFont changes this object's FontSize and FontStyle, so size and
    ''' style stay in force for later texts; the zero-sized area means an unbounded text at one
    ''' point, aligned by attr.
    ''' </summary>
    <ComVisible(False)>
    Public Sub mm(zeile As Double,
                  spalte As Double,
                  text As String,
                  breit As Integer,
                  attr As eWSDruckKonstantenVB6,
                  winkel As Integer,
                  fontcolor As Color)
        AddDrawString(text,
                      GetNewFont(breit, attr),
                      fontcolor,
                      New RectangleF(CSng(spalte), CSng(zeile), 0, 0),
                      GetNewStringFormat(attr, True),
                      winkel)
    End Sub

    ''' <summary>
    ''' Anpassung an den VB6-Code
    ''' </summary>
    ''' <param name="zeile"></param>
    ''' <param name="spalte"></param>
    ''' <param name="text"></param>
    ''' <param name="breit"></param>
    ''' <param name="attr"></param>
    ''' <param name="winkel"></param>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub mmVB6(zeile As Double,
                     spalte As Double,
                     text As String,
                     Optional breit As Integer = 0,
                     Optional attr As eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.NotDefined,
                     Optional winkel As Integer = -1)

        ' Nothing as the color makes AddDrawString use DefaultFontColor; winkel -1 keeps the last
        ' angle.
        mm(zeile,
           spalte,
           text,
           breit,
           attr,
           winkel,
           Nothing)
    End Sub

    Public Sub GV90(Zeile As Integer,
                    Spalte As Integer,
                    Typ As eGV90DruckKonstanten,
                    Druck As String,
                    Optional Winkel As Integer = -1)
        Dim iTyp As Integer
        Dim fa As eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.wsNormal

        ' The two lowest bits of Typ hold the character density and are masked off, so only the
        ' style and alignment flags are left in iTyp.
        iTyp = CInt(Typ) And &HFFFC        'Alle Bits bis auf die Zeichendichte
        Dim iCPI As Integer = CInt(Typ) And 3
        Dim dZeile As Double = Zeile
        Dim dSpalte As Double = Spalte

        ' Maps the two density bits to a font size: 0 gives 6, 1 gives 12, 2 gives 10, 3 gives 8;
        ' gvBreit then doubles it. For example gvCPI10 Or gvFett (9) gives size 12, bold.
        Select Case iCPI
            Case 0 : iCPI = 6
            Case 1 : iCPI = 12
            Case 2 : iCPI = 10
            Case 3 : iCPI = 8
        End Select

        ' mtest is always True, so each comparison checks that the flag is set in iTyp.
        Dim mtest As Boolean = True
        'Font
        If mtest = ExtensionMethods.ContainsBitwise(iTyp, eGV90DruckKonstanten.gvBreit) Then
            iCPI *= 2
        End If
        If mtest = ExtensionMethods.ContainsBitwise(iTyp, eGV90DruckKonstanten.gvFett) Then
            fa = fa Or eWSDruckKonstantenVB6.wsFett
        End If
        If mtest = ExtensionMethods.ContainsBitwise(iTyp, eGV90DruckKonstanten.gvUnterstrichen) Then
            fa = fa Or eWSDruckKonstantenVB6.wsUnterstrichen
        End If
        If mtest = ExtensionMethods.ContainsBitwise(iTyp, eGV90DruckKonstanten.gvRechtsbuendig) Then
            fa = fa Or eWSDruckKonstantenVB6.wsRechtsbuendig
        End If
        If mtest = ExtensionMethods.ContainsBitwise(iTyp, eGV90DruckKonstanten.gvKursiv) Then
            fa = fa Or eWSDruckKonstantenVB6.wsKursiv
        End If
        If mtest = ExtensionMethods.ContainsBitwise(iTyp, eGV90DruckKonstanten.gvZentriert) Then
            fa = fa Or eWSDruckKonstantenVB6.wsZentriert
        End If
        ' Row and column are scaled only when positive; for example row 10 becomes about 10.58 mm
        ' and column 10 about 25.4 mm, while 0 or less is passed on unchanged.
        If dZeile > 0 Then
            dZeile = Zeile * 50 / 47.24409448818898
        End If
        If dSpalte > 0 Then
            dSpalte = Spalte * 120 / 47.24409448818898
        End If

        mm(dZeile, dSpalte, Druck, iCPI, fa, Winkel, Nothing)
    End Sub

    ''' <summary>
    ''' Each write adds to the current offset instead of replacing it, so setting OffSetY to 5 twice
    ''' shifts everything by 10 mm; QueryPageSettings resets the offset for every page.
    ''' </summary>
    Public WriteOnly Property OffSetY As Double
        Set(value As Double)
            mOffset.Y += CSng(value)
        End Set
    End Property

    Public WriteOnly Property OffSetX As Double
        Set(value As Double)
            mOffset.X += CSng(value)
        End Set
    End Property

    <ComVisible(False)>
    Public Sub mm(zeile As Double, spalte As Double, text As String)
        ' These short overloads pass size 0 (keep the current font size), NotDefined (keep style
        ' and alignment), angle -1 (keep the last angle) and no color.
        mm(zeile, spalte, text, 0, eWSDruckKonstantenVB6.NotDefined, -1, Nothing)
    End Sub

    <ComVisible(False)>
    Public Sub mm(zeile As Double, spalte As Double, text As String, attr As eWSDruckKonstantenVB6)
        mm(zeile, spalte, text, 0, attr, -1, Nothing)
    End Sub

    <ComVisible(False)>
    Public Sub mm(zeile As Double, spalte As Double, text As String, breit As Integer)
        mm(zeile, spalte, text, breit, eWSDruckKonstantenVB6.NotDefined, -1, Nothing)
    End Sub

    <ComVisible(False)>
    Public Sub mm(zeile As Double,
                  spalte As Double,
                  text As String,
                  breit As Integer,
                  attr As eWSDruckKonstantenVB6)

        mm(zeile, spalte, text, breit, attr, -1, Nothing)

    End Sub

    <ComVisible(False)>
    Public Sub mm(zeile As Double, spalte As Double, text As String, breit As Integer, winkel As Integer)
        mm(zeile, spalte, text, breit, eWSDruckKonstantenVB6.NotDefined, winkel, Nothing)
    End Sub

    <ComVisible(False)>
    Public Sub mm(zeile As Double, spalte As Double, text As String, breit As Integer, fontcolor As Color)
        mm(zeile, spalte, text, breit, eWSDruckKonstantenVB6.NotDefined, -1, fontcolor)
    End Sub

    <ComVisible(False)>
    Public Sub mm(zeile As Double,
                  spalte As Double,
                  text As String,
                  breit As Integer,
                  attr As eWSDruckKonstantenVB6,
                  winkel As Integer)

        mm(zeile, spalte, text, breit, attr, winkel, Nothing)
    End Sub

    <ComVisible(False)>
    Public Sub mm(zeile As Double,
                  spalte As Double,
                  text As String,
                  breit As Integer,
                  attr As eWSDruckKonstantenVB6,
                  fontcolor As Color)
        mm(zeile, spalte, text, breit, attr, -1, fontcolor)
    End Sub

    <ComVisible(False)>
    Public Sub mm(zeile As Double,
                  spalte As Double,
                  text As String,
                  breit As Integer,
                  attr As Integer,
                  fontcolor As Color)
        ' An integer attribute is cast to the enum unchecked, so combined bits such as bold plus
        ' underline (3) pass through.
        mm(zeile, spalte, text, breit, CType(attr, eWSDruckKonstantenVB6), fontcolor)
    End Sub

    <Obsolete("Bisher 0 Verweise"), ComVisible(False)>
    Public Sub mmExt(ByRef zeile As Double, spalte As Double, text As String)
        ' This overload uses size 10, normal style and a width of 0, so no trimming is switched
        ' on.
        mmExt(zeile, spalte, text, 10, eWSDruckKonstantenVB6.wsNormal, -1, 0, Nothing)
    End Sub

    <ComVisible(False)>
    Public Sub mmExt(ByRef zeile As Double, spalte As Double, text As String, breit As Integer, attr As eWSDruckKonstantenVB6, maxbreite As Double)
        mmExt(zeile, spalte, text, breit, attr, -1, maxbreite, Nothing)
    End Sub

    <ComVisible(False)>
    Public Sub mmExt(ByRef zeile As Double, spalte As Double, text As String, breit As Integer, maxbreite As Double)
        mmExt(zeile, spalte, text, breit, eWSDruckKonstantenVB6.wsNormal, -1, maxbreite, Nothing)
    End Sub

    <ComVisible(False)>
    Public Sub mmExt(ByRef zeile As Double,
                     spalte As Double,
                     text As String,
                     breit As Integer,
                     attr As eWSDruckKonstantenVB6,
                     winkel As Integer,
                     maxbreite As Double)

        mmExt(zeile, spalte, text, breit, attr, winkel, maxbreite, Nothing)
    End Sub

    ''' <summary>
    ''' Fügt den Text innerhalb der Printarea ein, das heißt die Länge wird begrenzt. MaxBreite aktiviert deshalb das FormatFlag NoWrap
    ''' </summary>
    ''' <param name="zeile">Y(mm)</param>
    ''' <param name="spalte">X (mm)</param>
    ''' <param name="text">Drucktext</param>
    ''' <param name="breit">Schriftgröße, 0 bedeutet, dass die aktuelle Größe der Schriftart genommen wird</param>
    ''' <param name="attr">Bitmap-Addition aus eWSDruckKonstantenVB6</param>
    ''' <param name="winkel">Winkel der Schrift in Grad(ganzzahlig)</param>
    ''' <param name="maxbreite">Maximale Breite für Trimming in mm</param>
    ''' <param name="fontcolor">Farbe der darzustellenden Schrift</param>
    ''' <remarks></remarks>
    <ComVisible(False)>
    Public Sub mmExt(ByRef zeile As Double,
                     spalte As Double,
                     text As String,
                     breit As Integer,
                     attr As eWSDruckKonstantenVB6,
                     winkel As Integer,
                     maxbreite As Double,
                     fontcolor As Color)
        ' The format starts as a copy of the generic typographic format with the alignment from
        ' attr.
        Dim sf As StringFormat = GetNewStringFormat(attr, True)

        ' With a positive maximum width the text stays on one line and is cut at a character
        ' boundary; at 0 or less it is unbounded and may run past the paper's right edge.
        If maxbreite > 0 Then
            sf.Trimming = StringTrimming.Character
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
        End If

        ' The maximum width becomes the width of the print area, which makes DrawString use its
        ' boxed overload; the height stays 0.
        AddDrawString(text,
                      GetNewFont(breit, attr),
                      fontcolor,
                      New RectangleF(CSng(spalte), CSng(zeile), CSng(maxbreite), 0),
                      sf,
                      winkel)
    End Sub

    ''' <summary>
    ''' Anpassung an den VB6-Code
    ''' </summary>
    ''' <param name="zeile"></param>
    ''' <param name="spalte"></param>
    ''' <param name="text"></param>
    ''' <param name="breit"></param>
    ''' <param name="attr"></param>
    ''' <param name="winkel"></param>
    ''' <param name="maxbreite"></param>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub mmExtVB6(ByRef zeile As Double,
                        spalte As Double,
                        text As String,
                        Optional breit As Integer = 0,
                        Optional attr As eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.NotDefined,
                        Optional winkel As Integer = -1,
                        Optional maxbreite As Double = 0)

        mmExt(zeile,
              spalte,
              text,
              breit,
              attr,
              winkel,
              maxbreite,
              Nothing)
    End Sub

    ''' <summary>
    ''' Setzt ein GDI-Printcommand mit Rückgabe der mm-Höhe ohne Winkel
    ''' </summary>
    ''' <param name="text">Text</param>
    ''' <param name="druckzeile">Zeile als Wert</param>
    ''' <param name="spalte">Spalte</param>
    ''' <param name="breit">Für Trimm. Wenn null ist, kann der Text rechts über das Papierformat hinauslaufen.</param>
    ''' <returns>Gibt die Höhe des Textes zurück</returns>
    ''' <param name="attr">Gibt die Attribute des Druckes wieder (Fett, usw.)</param>
    ''' <param name="schriftgroesse">Größe der Schrift</param>
    <ComVisible(False)>
    Public Function SetzTextMM(text As String,
                               ByRef druckzeile As Double,
                               spalte As Double,
                               breit As Double,
                               schriftgroesse As Single,
                               attr As eWSDruckKonstantenVB6) As Double
        ' Both short overloads use 4.2333333 mm as the line spacing; the spacing value does not
        ' change the advance, which comes from the measured height.
        Return SetzTextMM(text, druckzeile, spalte, breit, schriftgroesse, attr, 4.2333333333333325, False, False, Nothing)
    End Function

    ''' <summary>
    ''' Setzt ein GDI-Printcommand mit Rückgabe der mm-Höhe ohne Winkel
    ''' </summary>
    ''' <param name="text">Text</param>
    ''' <param name="druckzeile">Zeile als Wert</param>
    ''' <param name="spalte">Spalte</param>
    ''' <param name="breit">Für Trimm. Wenn null ist, kann der Text rechts über das Papierformat hinauslaufen.</param>
    ''' <returns>Gibt die Höhe des Textes zurück</returns>
    ''' <param name="abstand">Abstand von Textende zur nächsten Zeile(Zeilenhöhe)</param>
    ''' <param name="attr">Gibt die Attribute des Druckes wieder (Fett, usw.)</param>
    ''' <param name="schriftgroesse">Größe der Schrift</param>
    <ComVisible(False)>
    Public Function SetzTextMM(text As String,
                               ByRef druckzeile As Double,
                               spalte As Double,
                               breit As Double,
                               schriftgroesse As Single,
                               attr As eWSDruckKonstantenVB6, abstand As Double) As Double
        Return SetzTextMM(text, druckzeile, spalte, breit, schriftgroesse, attr, abstand, False, False, Nothing)
    End Function

    ''' <summary>
    ''' Setzt ein GDI-Printcommand mit Rückgabe der mm-Höhe ohne Winkel und rückt die Druckzeile weiter
    ''' </summary>
    ''' <param name="text">Text</param>
    ''' <param name="druckzeile">Zeile als Position</param>
    ''' <param name="spalte">Spalte</param>
    ''' <param name="breit">Für Trimm. Wenn null ist, kann der Text rechts über das Papierformat hinauslaufen.</param>
    ''' <returns>Gibt die Höhe des Textes zurück</returns>
    ''' <param name="probedruck">Kein wirklicher Druck wird erstellt, lediglich wird die Höhe ermittelt.</param>
    ''' <param name="test">Testdruck um Zeilenhöhe zu bestimmen (oldstyle)</param>
    ''' <param name="attr">Gibt die Attribute des Druckes wieder (Fett, usw.)</param>
    ''' <param name="schriftgroesse">Größe der Schrift</param>
    ''' <param name="abstand">Abstand von Textende zur nächsten Zeile(Zeilenhöhe)</param>
    <ComVisible(False)>
    Public Function SetzTextMM(text As String,
                               ByRef druckzeile As Double,
                               spalte As Double,
                               breit As Double,
                               schriftgroesse As Single,
                               attr As eWSDruckKonstantenVB6,
                               abstand As Double,
                               probedruck As Boolean,
                               test As Boolean,
                               fontcolor As Color) As Double
        ' The text is measured in the new font at width breit and a height of 1000 mm, so it wraps
        ' at the column width and its full height is known; GetNewFont also makes size and style
        ' stick for later calls.
        Dim S As SizeF = MessText(text, GetNewFont(schriftgroesse, attr), New SizeF(CSng(breit), 1000))

        ' With probedruck the text is only measured, so a caller can plan a page break before
        ' drawing anything.
        If Not probedruck Then
            AddDrawString(text,
                          GetNewFont(schriftgroesse, attr),
                          fontcolor,
                          New RectangleF(CSng(spalte), CSng(druckzeile), S.Width, S.Height),
                          GetNewStringFormat(attr, True),
                          0)
        End If
        ' The row moves down by the measured height: at row 100 a text of three 4 mm lines moves
        ' druckzeile to 112, even in a trial run.
        druckzeile += S.Height

        Return S.Height
    End Function

    <ComVisible(False)>
    Public Function SetzTextMM(text As String,
                               ByRef druckzeile As Double,
                               spalte As Double,
                               breit As Double,
                               schriftgroesse As Single,
                               attr As Integer,
                               abstand As Double,
                               probedruck As Boolean,
                               test As Boolean,
                               fontcolor As Color) As Double
        Return SetzTextMM(text, druckzeile, spalte, breit, schriftgroesse, CType(attr, eWSDruckKonstantenVB6), abstand, probedruck, test, fontcolor)
    End Function

    ''' <summary>
    ''' Anpassung an den VB6-Code
    ''' </summary>
    ''' <param name="text"></param>
    ''' <param name="zeile"></param>
    ''' <param name="spalte"></param>
    ''' <param name="breit"></param>
    ''' <param name="schriftgroesse"></param>
    ''' <param name="attr"></param>
    ''' <param name="abstand"></param>
    ''' <param name="probedruck"></param>
    ''' <param name="test"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Function SetzTextMMVB6(text As String,
                                  ByRef zeile As Double,
                                  spalte As Double,
                                  breit As Double,
                                  schriftgroesse As Single,
                                  Optional attr As eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.NotDefined,
                                  Optional abstand As Double = -1,
                                  Optional probedruck As Boolean = False,
                                  Optional test As Boolean = False) As Double

        ' -1, the VB6 default spacing, becomes the same 4.2333333 mm used by the short overloads.
        Return SetzTextMM(text,
                          zeile,
                          spalte,
                          breit,
                          schriftgroesse,
                          attr,
                          If(abstand = -1, 4.2333333333333325, abstand),
                          probedruck,
                          test, Nothing)
    End Function

    Public Sub PlayGrafik(Datei As String,
                          zeile As Double,
                          spalte As Double,
                          Optional hoehe As Double = 0,
                          Optional breite As Double = 0,
                          Optional dpi As Integer = 300,
                          Optional winkel As Integer = 0)
        ' Static locals of an instance method belong to this Druck object, so the last loaded
        ' image is reused while the same file name comes in again.
        Static LastGrafikBytes As Drawing.Image
        Static LastGrafikFile As String

        ' A new file name drops the cached image; if the file does not exist nothing is loaded,
        ' the remembered name stays the old one, and no picture is added.
        If Datei <> LastGrafikFile Then
            LastGrafikBytes = Nothing
            If clsRtm.Exist(Datei) Then
                LastGrafikBytes = Drawing.Image.FromFile(Datei)
                LastGrafikFile = Datei
            End If
        End If

        ' The loaded image is handed over by reference, so this object keeps it for the job's
        ' commands.
        If LastGrafikBytes IsNot Nothing Then PlayGrafik(LastGrafikBytes, zeile, spalte, hoehe, breite, dpi, winkel)

    End Sub

    ''' <summary>
    ''' Grafik an die Stelle Spalte(mm)/Zeile (mm) in das Papierdokument einfügen.
    ''' </summary>
    ''' <param name="bild">Image des Bildes. WICHTIG: Das Bild wird nicht als Kopie gespeichert - wird in einer Druckroutine bereits mit demselben Bild gearbeitet, wird global ein Verweis auf das Bild benötigt. Ansonsten wird es zerstört.</param>
    ''' <param name="zeile">Zeile in mm</param>
    ''' <param name="spalte">Spalte in mm</param>
    ''' <param name="hoehe">Höhe (wird bei Angabe von Breite berechnet)</param>
    ''' <param name="breite">Maximale Breite (wird bei Angabe von Höhe berechnet)</param>
    ''' <param name="winkel">Drehwinkel in Grad</param>
    ''' <param name="dpi">Auflösung des Bildes</param>
    <ComVisible(False)>
    Public Sub PlayGrafik(bild As Drawing.Image, zeile As Double, spalte As Double, Optional hoehe As Double = 0, Optional breite As Double = 0, Optional dpi As Integer = 300, Optional winkel As Integer = 0)
        Dim g As New clsPrintCommand

        With g
            .CommandType = clsPrintCommand.ePrintCommandTypes.PICTURE
            .XMLImage.Image = bild
            ' The print area takes x from spalte and y from zeile; width and height stay 0 when
            ' not given, and DrawImage then sizes the picture.
            .PrintArea = New RectangleF(CSng(spalte), CSng(zeile), CSng(breite), CSng(hoehe))
            .Angle = winkel
            .DPI = dpi
        End With
        ' The command goes to the job through the current target indices and is then disposed, as
        ' in every Add method here.
        ThisPrintJob.AddPrintCommand(g, mAddToPageIndex, mInsertIndex)
        g.Dispose()
    End Sub

    Friend Sub DrawImage(ByRef g As Graphics, command As clsPrintCommand)
        Dim rc As RectangleF
        Dim Save As Drawing2D.GraphicsState = Nothing
        With command
            rc = .PrintArea
            ' A rotated picture is drawn from (0, 0) after rotating around its anchor and moving
            ' there, which makes it turn around its top-left corner.
            If .Angle <> 0 Then
                Save = g.Save
                g.ResetTransform()
                g.RotateTransform(-.Angle)
                g.TranslateTransform(rc.X - mOffset.X, rc.Y - mOffset.Y, Drawing2D.MatrixOrder.Append)
                rc.X = 0
                rc.Y = 0
            Else
                rc.X -= mOffset.X
                rc.Y -= mOffset.Y
            End If

            Try
                ' With neither width nor height, the size comes from the pixel counts scaled by
                ' TWIPSPERINCH over DPI through MulDiv; for example 300 px at 300 dpi gives 1440
                ' in the Graphics' unit. Without a DPI the picture is drawn at its own size at the
                ' anchor.
                If rc.Width = 0 AndAlso rc.Height = 0 Then
                    If .DPI > 0 Then
                        rc.Width = NativeMethods.MulDiv(.XMLImage.Image.Width,
                                                        TWIPSPERINCH,
                                                        .DPI)
                        rc.Height = NativeMethods.MulDiv(.XMLImage.Image.Height,
                                                         TWIPSPERINCH,
                                                         .DPI)

                        g.DrawImage(.XMLImage.Image, rc)
                    Else
                        g.DrawImage(.XMLImage.Image, rc.X, rc.Y)
                    End If
                Else
                    ' When only one side is given, the other keeps the picture's aspect ratio:
                    ' width 40 for an 800 x 400 image gives height 20.
                    If rc.Height <= 0 Then
                        rc.Height = rc.Width * .XMLImage.Image.Height / .XMLImage.Image.Width
                    ElseIf rc.Width <= 0 Then
                        rc.Width = rc.Height * .XMLImage.Image.Width / .XMLImage.Image.Height
                    End If
                    g.DrawImage(.XMLImage.Image, rc)
                End If
            Catch ex As Exception
            End Try

        End With
        If Save IsNot Nothing Then
            g.Restore(Save)
            Save = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Druckt Faltmarken nach DIN-Norm
    ''' </summary>
    ''' <remarks>Faltmarken werden am linken Rand gedruckt, dazu optional die Lochmarke bei 148,5 mm</remarks>
    <ComVisible(False)>
    Public Sub PrintFaltmarken()
        ' Without arguments the marks follow DIN5008B and include the hole mark.
        PrintFaltmarken(eDIN.DIN5008B, True)
    End Sub

    ''' <summary>
    ''' Druckt Faltmarken nach DIN-Norm
    ''' </summary>
    ''' <remarks>Faltmarken werden am linken Rand gedruckt, dazu optional die Lochmarke bei 148,5 mm</remarks>
    <ComVisible(False)>
    Public Sub PrintFaltmarken(dinnorm As eDIN, lochmarke As Boolean)
        Dim Mark1 As Integer = 0

        ' Only the two eDIN values set a first mark; any other value leaves it at 0 mm.
        Select Case dinnorm
            Case eDIN.DIN5008A : Mark1 = 87
            Case eDIN.DIN5008B : Mark1 = 105
        End Select

        ' The second fold mark is always 105 mm below the first: 105 and 210 mm for DIN5008B, 87
        ' and 192 mm for DIN5008A.
        Dim Mark2 As Integer = Mark1 + 105

        AddDrawLine(DefaultForeColor,
                    New RectangleF(5, Mark1, 5, 0),
                    DefaultDashStyle,
                    CInt(DefaultPenWidth))

        AddDrawLine(DefaultForeColor,
                    New RectangleF(5, Mark2, 5, 0),
                    DefaultDashStyle,
                    CInt(DefaultPenWidth))

        ' The hole mark lies at 148.5 mm whatever the standard.
        If lochmarke Then
            AddDrawLine(DefaultForeColor,
                        New RectangleF(5, 148.5, 5, 0),
                        DefaultDashStyle,
                        CInt(DefaultPenWidth))
        End If

    End Sub

    ''' <summary>
    ''' Druckt Faltmarken nach DIN-Norm
    ''' Synonym für VB6-Code
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub PrintFaltmarkenVB6(Optional dinnorm As eDIN = eDIN.DIN5008B,
                                  Optional lochmarke As Boolean = True)

        PrintFaltmarken(dinnorm, lochmarke)

    End Sub
#End Region

#Region "Action Methods"
    ''' <summary>
    ''' Druck einer Seite
    ''' </summary>
    ''' <param name="e">System.Drawing.Printing.PrintPageEventArgs</param>
    ''' <param name="page">Page</param>
    ''' <returns>Returns true if more pages are available</returns>
    ''' <remarks></remarks>
    Private Function PrintManagement(ByRef e As Drawing.Printing.PrintPageEventArgs, page As clsPrintPage) As Boolean

        ' Commands are drawn in the order they were added, so later commands paint over earlier
        ' ones.
        Dim g As Graphics = e.Graphics

        Dim printagain As Boolean = True

        ' Print each command individually.
        For Each eintrag As clsPrintCommand In page.PrintCommands
            With eintrag
                Select Case .CommandType
                    Case clsPrintCommand.ePrintCommandTypes.TEXT : DrawString(g, eintrag)
                    Case clsPrintCommand.ePrintCommandTypes.RTF : DrawRTF(e, g, eintrag)
                    Case clsPrintCommand.ePrintCommandTypes.LINE : DrawLine(g, eintrag)
                    Case clsPrintCommand.ePrintCommandTypes.RECTANGLE : DrawRectangle(g, eintrag)
                    Case clsPrintCommand.ePrintCommandTypes.PICTURE : DrawImage(g, eintrag)
                End Select
            End With
        Next

        ' More pages follow unless this page is the last in the list; PrintPage passes the result
        ' on as HasMorePages.
        If ThisPrintJob.PrintPages.Last.Equals(page) Then
            Return False 'Keine weiteren Seiten
        Else
            Return True  'Es sind noch Seiten da
        End If

    End Function

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub PrintVB6(Optional showprinticons As Boolean = True, Optional PageToPrint As Integer = -1)
        ' Uses the Preview flag, which EndPrint resets to False after each print run.
        Print(Preview, showprinticons, PageToPrint)
    End Sub

    <ComVisible(False)>
    Public Sub Print(Optional PageToPrint As Integer = -1)
        Print(Preview, True, PageToPrint)
    End Sub

    <ComVisible(False)>
    Public Sub Print(ispreview As Boolean, Optional PageToPrint As Integer = -1)
        Print(ispreview, True, PageToPrint)
    End Sub

    <ComVisible(False)>
    Public Sub Print(ispreview As Boolean,
                     showprinticons As Boolean,
                     Optional PageToPrint As Integer = -1)
        ' The printer is resolved again before each print: a name that is not installed is
        ' replaced by the default printer after a message box.
        DruckerName = GetBestPrinterName(ThisPrintJob)
        ' Orientation is read from the last page. For landscape, horizontal and vertical duplex
        ' are swapped so that the binding edge stays the same on the turned page; the swap is
        ' stored in Duplex, so every Print call on a landscape job swaps again.
        If PageOrientation = ePageOrientation.Landscape Then
            If Duplex = Drawing.Printing.Duplex.Horizontal Then
                Duplex = Drawing.Printing.Duplex.Vertical
            ElseIf Duplex = Drawing.Printing.Duplex.Vertical Then
                Duplex = Drawing.Printing.Duplex.Horizontal
            End If
        End If

        ' Empty pages are removed and, for a single page, the page list is parked; BeginPrint
        ' relies on this to cancel a job with nothing on it.
        RemoveEmptyPages(PageToPrint)

        If ispreview Then
            If PrintJobsPageCount > 1 Then
                PreviewProgress?.Go(Nothing, clsProgress.ProgressDialogTyp.InfoMitProgressbar, "Vorschau", VORSCHAUPROGRESS, 100, False, Nothing)
            End If

            ' The preview form is created once and reused, and receives this PrintDocument and
            ' this object; closing it runs mPre_Disposed, which puts parked pages back.
            If mPre Is Nothing Then mPre = New frmPreview

            With mPre
                .PrintDocument = WSPrintDocument
                .PageCount = PrintJobsPageCount
                .ShowPrintIcons = showprinticons
                .ThisDruck = Me
                ' Show returns at once, so Print returns while the preview is still open and the
                ' parked pages are not yet restored.
                .Show(mOwner)
            End With
        Else
            ' Exceptions from the paper run, the PDF copy or the restoring of pages are caught
            ' here and do not reach the caller.
            Try
                ' PrintDocument.Print runs BeginPrint, QueryPageSettings, PrintPage and
                ' EndPrint before it returns. The PDF copy is only made after the paper job.
                ' Mono makes the printer's pages once for the whole job from DefaultPageSettings
                ' and takes no orientation from QueryPageSettings: there the first page's counts.
                WSPrintDocument.DefaultPageSettings.Landscape = GetBestPageOrientation(ThisPrintJob.PrintPages(0)) = ePageOrientation.Landscape
                ' Mono's PrintPreviewControl leaves its preview controller on the document, so
                ' the print button of the preview would only make preview pages again.
                If WSPrintDocument.PrintController.IsPreview Then WSPrintDocument.PrintController = New Drawing.Printing.StandardPrintController
                WSPrintDocument.Print()
                ' The PDF copy is made from the pages left after the paper run, while a single
                ' page is still the only one in the job.
                Select Case Copytype
                    Case eCopyTypes.CopyToPDF, eCopyTypes.CopyToPrinterAndPDF
                        PrintToPDF(False)
                End Select

                ' Putting the parked list back after a single-page print makes the whole job
                ' available again for the next Print or Export.
                If mSinglePagePrintCopy IsNot Nothing AndAlso mSinglePagePrintCopy.Count > 0 Then
                    ThisPrintJob.PrintPages.Clear()
                    ThisPrintJob.PrintPages.AddRange(mSinglePagePrintCopy.GetRange(0, mSinglePagePrintCopy.Count))
                    mSinglePagePrintCopy.Clear()
                End If
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Adds a black bar on the page's binding edge, half the unprintable margin thick, to the page
    ''' given by PageIndex, so a duplex preview shows where the sheet is bound.
    ''' </summary>
    Private Sub InsertDuplexLine(islandscape As Boolean, PageIndex As Integer)
        Dim PaperSize As SizeF = clsPrintFunctions.GetPaperDimensions(GetBestPaperSize(ThisPrintJob).Kind)
        Dim scolor As Color = Color.Black
        mAddToPageIndex = PageIndex

        ' Only Horizontal and Vertical duplex draw a bar; Simplex and Default add nothing.
        Select Case Duplex
            Case Drawing.Printing.Duplex.Horizontal
                If Not islandscape Then
                    ' Even page indices (first, third sheet side ...) get the bar at the top or
                    ' left, odd ones at the bottom or right, mirroring front and back: with a 4 mm
                    ' top margin, page index 1 gets its bar at paper height minus 2 mm.
                    If PageIndex = 0 OrElse PageIndex Mod 2 = 0 Then
                        AddDrawRectangle(scolor,
                                         scolor,
                                         New RectangleF(0,
                                                        0,
                                                        PaperSize.Width,
                                                        mNotPrintableArea.Y / 2),
                                         Drawing2D.DashStyle.Solid,
                                         0,
                                         True)
                    Else
                        AddDrawRectangle(scolor,
                                         scolor,
                                         New RectangleF(0,
                                                        PaperSize.Height - mNotPrintableArea.Y / 2,
                                                        PaperSize.Width,
                                                        PaperSize.Height),
                                         Drawing2D.DashStyle.Solid,
                                         0,
                                         True)
                    End If
                Else
                    If PageIndex = 0 OrElse PageIndex Mod 2 = 0 Then
                        AddDrawRectangle(scolor,
                                         scolor,
                                         New RectangleF(0,
                                                        0,
                                                        mNotPrintableArea.Y / 2,
                                                        PaperSize.Width),
                                         Drawing2D.DashStyle.Solid,
                                         0,
                                         True)
                    Else
                        AddDrawRectangle(scolor,
                                         scolor,
                                         New RectangleF(PaperSize.Height - mNotPrintableArea.Y / 2,
                                                        0,
                                                        PaperSize.Height,
                                                        PaperSize.Width),
                                         Drawing2D.DashStyle.Solid,
                                         0,
                                         True)
                    End If
                End If
            Case Drawing.Printing.Duplex.Vertical
                If Not islandscape Then
                    If PageIndex = 0 OrElse PageIndex Mod 2 = 0 Then
                        AddDrawRectangle(scolor,
                                         scolor,
                                         New RectangleF(0,
                                                        0,
                                                        mNotPrintableArea.X / 2,
                                                        PaperSize.Height),
                                         Drawing2D.DashStyle.Solid,
                                         0,
                                         True)
                    Else
                        AddDrawRectangle(scolor,
                                         scolor,
                                         New RectangleF(PaperSize.Width - mNotPrintableArea.X / 2,
                                                        0,
                                                        PaperSize.Width,
                                                        PaperSize.Height),
                                         Drawing2D.DashStyle.Solid,
                                         0,
                                         True)
                    End If
                Else
                    If PageIndex = 0 OrElse PageIndex Mod 2 = 0 Then
                        AddDrawRectangle(scolor,
                                         scolor,
                                         New RectangleF(0,
                                                        0,
                                                        PaperSize.Height,
                                                        mNotPrintableArea.X / 2),
                                         Drawing2D.DashStyle.Solid,
                                         0,
                                         True)
                    Else
                        AddDrawRectangle(scolor,
                                         scolor,
                                         New RectangleF(0,
                                                        PaperSize.Width - mNotPrintableArea.X / 2,
                                                        PaperSize.Height,
                                                        PaperSize.Width),
                                         Drawing2D.DashStyle.Solid,
                                         0,
                                         True)
                    End If
                End If
        End Select
        mAddToPageIndex = -1
    End Sub

    ''' <summary>
    ''' Covers the four unprintable margins with white filled rectangles on the given page, so the
    ''' preview hides what the printer could not put on paper.
    ''' </summary>
    Private Sub InsertNotPrintableArea(islandscape As Boolean, PageIndex As Integer)
        Dim PaperSize As SizeF = clsPrintFunctions.GetPaperDimensions(GetBestPaperSize(ThisPrintJob).Kind)
        Dim scolor As Color = Color.White
        mAddToPageIndex = PageIndex
        ' In landscape, paper width and height trade places and the X and Y margins swap sides.
        If Not islandscape Then
            'Links
            AddDrawRectangle(scolor,
                             scolor,
                             New RectangleF(0,
                                            0,
                                            mNotPrintableArea.X,
                                            PaperSize.Height),
                             Drawing2D.DashStyle.Solid,
                             0,
                             True)

            'Oben
            AddDrawRectangle(scolor,
                             scolor,
                             New RectangleF(0, 0,
                                            PaperSize.Width,
                                            mNotPrintableArea.Y),
                             Drawing2D.DashStyle.Solid,
                             0,
                             True)

            'Rechts
            AddDrawRectangle(scolor,
                             scolor,
                             New RectangleF(PaperSize.Width - mNotPrintableArea.X,
                                            0,
                                            PaperSize.Width,
                                            PaperSize.Height),
                             Drawing2D.DashStyle.Solid,
                             0,
                             True)

            'Unten
            AddDrawRectangle(scolor,
                             scolor,
                             New RectangleF(0,
                                            PaperSize.Height - mNotPrintableArea.Y,
                                            PaperSize.Width,
                                            PaperSize.Height),
                             Drawing2D.DashStyle.Solid,
                             0,
                             True)

        Else
            'Links
            AddDrawRectangle(scolor,
                             scolor,
                             New RectangleF(0,
                                            0,
                                            mNotPrintableArea.Y,
                                            PaperSize.Width),
                             Drawing2D.DashStyle.Solid,
                             0,
                             True)

            'Oben
            AddDrawRectangle(scolor,
                             scolor,
                             New RectangleF(0,
                                            0,
                                            PaperSize.Height,
                                            mNotPrintableArea.X),
                             Drawing2D.DashStyle.Solid,
                             0,
                             True)

            'Rechts
            AddDrawRectangle(scolor,
                             scolor,
                             New RectangleF(PaperSize.Height - mNotPrintableArea.Y,
                                            0,
                                            PaperSize.Height,
                                            PaperSize.Width),
                             Drawing2D.DashStyle.Solid,
                             0,
                             True)

            'Unten
            AddDrawRectangle(scolor,
                             scolor,
                             New RectangleF(0,
                                            PaperSize.Width - mNotPrintableArea.X,
                                            PaperSize.Height,
                                            PaperSize.Width),
                             Drawing2D.DashStyle.Solid,
                             0,
                             True)
        End If
        ' Targeting goes back to -1 so that later drawing calls are not added to the preview page.
        mAddToPageIndex = -1
    End Sub

    <ComVisible(False)>
    Public Sub PrintToPDF(Optional ByVal ProducePDFA As Boolean = False)
        PrintToPDF(String.Empty, ProducePDFA)
    End Sub

    <ComVisible(False)>
    Public Sub PrintToPDF(docpath As String,
                          Optional ByVal ProducePDFA As Boolean = False)
        ' Empty pages are removed, but a parked page list stays as it is, since Print may still
        ' need to put it back.
        RemoveEmptyPages(-1, True)

        ' mPDF stays set while SaveToDocFile runs, which makes DrawRTF render into the PDF's
        ' device context.
        mPDF = New clsPDF(ProducePDFA)
        ' A new path also resets the job's document file, so the PDF name is derived anew for that
        ' path.
        If Len(docpath) > 0 Then
            Me.DocPath = docpath
            ThisPrintJob.ResetDocFile()
        End If

        ' SaveToDocFile receives this whole object, so it can read the job, the offsets and the
        ' drawing methods.
        mPDF.SaveToDocFile(Me)
        mPDF.Dispose()
        mPDF = Nothing
    End Sub

    ''' <summary>
    ''' Anpassung an den VB6-Code
    ''' </summary>
    ''' <param name="DocPath"></param>
    ''' <param name="ProducePDFA"></param>
    ''' <remarks></remarks>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub PrintToPDFVB6(Optional DocPath As String = Nothing,
                             Optional ByVal ProducePDFA As Boolean = False)

        PrintToPDF(DocPath, ProducePDFA)

    End Sub

    <ComVisible(True)>
    Public Sub Export(XMLPath As String, Optional UniqueFileName As Boolean = False)
        Dim FileName As String
        Dim invalidChars As Char() = Path.GetInvalidFileNameChars

        'Wenn kein Jobname angegeben wurde, wird ein Name aus dem Datum erzeugt.
        Dim Suffix As String = Nothing

        ' A job without a name gets one built from the date, and that name stays on the job
        ' afterwards.
        If Len(JobName) = 0 Then
            JobName = "Printjob" & clsCommon.DateIso8601(clsCommon.DA8)
        End If

        ' The optional suffix adds date and time, with time separators replaced by hyphens, so
        ' repeated exports do not overwrite one another.
        If UniqueFileName Then
            Suffix = clsCommon.DateTimeIso8601(clsCommon.DA8.ToString) & " "
            Suffix = Suffix & Replace(clsCommon.Time, clsCommon.Sep_Time, "-")
        End If

        ' Nothing is written unless the target folder exists or can be created.
        If clsRtm.CreatePath(XMLPath) Then
            '1) Nicht erlaubte Zeichen aus dem Jobnamen entfernen
            For Each iesch As Char In invalidChars
                ' Characters that are not allowed in file names are removed from the job name
                ' itself, so the job keeps the cleaned name after Export.
                JobName = Replace(JobName, iesch, "")
            Next

            '2) Pfad (mit Suffix) erzeugen
            FileName = clsRtm.MakePath({XMLPath, JobName & If(UniqueFileName, Suffix, Nothing) & XMLPRINTSUFFIX})

            '3) Datei erzeugen
            mXMLSettings = New XmlWriterSettings With {
                .Indent = True
            }

            ' The writer indents the XML; it is closed after serialising, which finishes the file
            ' before the message box.
            mXMLWriter = XmlWriter.Create(FileName, mXMLSettings)

            mXMLSerializer.Serialize(mXMLWriter, ThisPrintJob)
            mXMLWriter.Close()

            clsRtm.WSMsgBox("Export der XML-Datei beendet.", "Hinweis", Declarations.WSMsgBoxButtons.OKOnly)
        End If

    End Sub

    ''' <summary>
    ''' Import einer Druckjob-Datei im genannten(!) Verzeichnis mit Namen
    ''' </summary>
    ''' <param name="FullFileName">Name der zu importierenden Datei</param>
    ''' <remarks></remarks>
    <ComVisible(True)>
    Public Sub Import(FullFileName As String)
        If Len(FullFileName) > 0 Then
            If clsRtm.Exist(FullFileName) Then

                ' The stream is opened for the deserializer and disposed right after; the job read
                ' from the file replaces ThisPrintJob.
                mStream = New FileStream(FullFileName, FileMode.Open)
                ThisPrintJob = CType(mXMLSerializer.Deserialize(mStream), clsPrintJob)

                mStream.Dispose()
                mStream.Close()

                ' Duplex is taken from the imported job and passes through the Duplex setter into
                ' the printer settings.
                If ThisPrintJob IsNot Nothing Then Duplex = ThisPrintJob.Duplex

            End If
        End If
    End Sub

    Public Sub ShowPreview()
        mIsPreview = True
        ' Goes through Print with preview and the print icons shown, for all pages.
        Print(mIsPreview, -1)
    End Sub
#End Region

#Region "RTF"
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Function PrintRTFVB6(RTFText As String,
                                left As Double,
                                top As Double,
                                width As Double,
                                ByRef height As Double,
                                anfang As Integer,
                                Optional ByVal render As Boolean = True,
                                Optional ByVal usezorder As Boolean = False) As Integer

        Return PrintRTF(RTFText,
                        left,
                        top,
                        width,
                        height,
                        anfang,
                        render,
                        usezorder)

    End Function

    <ComVisible(False)>
    Public Function PrintRTF(RTFText As String,
                             ByRef printarea As RectangleF,
                             Handle As IntPtr) As Integer
        ' The height is copied into a Double so that the ByRef value from the private overload can
        ' be written back into the rectangle.
        Dim tmp As Double = printarea.Height

        Dim lastchar As Integer = PrintRTF(RTFText,
                                           printarea.X,
                                           printarea.Y,
                                           printarea.Width,
                                           tmp,
                                           0,
                                           GetBestFont(Me),
                                           Handle, False, False, False)
        ' The rectangle's height now holds the measured height of the rich text, not the height
        ' that was passed in.
        printarea.Height = CSng(tmp)
        Return lastchar
    End Function

    <ComVisible(False)>
    Public Function PrintRTF(RTFText As String,
                             left As Double,
                             top As Double,
                             width As Double,
                             ByRef height As Double,
                             anfang As Integer,
                             render As Boolean,
                             usezorder As Boolean) As Integer
        Return PrintRTF(RTFText,
                        left,
                        top,
                        width,
                        height,
                        anfang,
                        GetBestFont(Me),
                        Nothing,
                        False,
                        render,
                        usezorder)
    End Function

    <ComVisible(False)>
    Public Function PrintRTF(RTFText As String,
                             left As Double,
                             top As Double,
                             width As Double,
                             ByRef height As Double,
                             anfang As Integer) As Integer
        Return PrintRTF(RTFText,
                        left,
                        top,
                        width,
                        height,
                        anfang,
                        GetBestFont(Me),
                        Nothing,
                        False,
                        True,
                        False)
    End Function

    <Obsolete("Bisher 0 Verweise"), ComVisible(False)>
    Public Function PrintRTF(RTFText As String,
                             ByRef printarea As RectangleF,
                             Handle As IntPtr,
                             font As Drawing.Font) As Integer
        Dim tmp As Double = printarea.Height

        Dim lastchar As Integer = PrintRTF(RTFText,
                                           printarea.X,
                                           printarea.Y,
                                           printarea.Width,
                                           tmp,
                                           0,
                                           font,
                                           Handle, False, False, False)
        printarea.Height = CSng(tmp)
        Return lastchar
    End Function

    Private Function PrintRTF(RTFText As String,
                              Left As Double,
                              Top As Double,
                              Width As Double,
                              ByRef Height As Double,
                              anfang As Integer,
                              font As Drawing.Font,
                              Handle As IntPtr,
                              background As Boolean,
                              render As Boolean,
                              usezorder As Boolean) As Integer

        ' The print area in mm is built from left, top, width and height; AddDrawRTF replaces its
        ' size with the measured one.
        Dim rc As New RectangleF(CSng(Left), CSng(Top), CSng(Width), CSng(Height))
        Dim lastchar As Integer = AddDrawRTF(RTFText, rc, Handle, font, render, anfang)

        ' Height returns the measured height in mm; the return value is the next character to
        ' print or -1 when the text is finished.
        Height = rc.Height

        Return lastchar

    End Function

    ''' <summary>
    ''' Druck-Routine für RTF-Dokumente 
    ''' </summary>
    ''' <param name="charFrom">Ab dem wievielten Zeichen im RTFText soll gedruckt werden (normalerweise 0)</param>
    ''' <param name="charTo">Bis zu welchem Zeichen im RTFText soll gedruckt werden (normalerweise -1)</param>
    ''' <param name="g">Zeichenbereich (Graphics-Interface)</param>
    ''' <param name="command">Kopfdaten zum Ausdruck an sich</param>
    ''' <returns>Der Wert des zuletzt ausgedruckten Zeichens + 1 (entsprechend für die nächste Runde als Ausgangspunkt)</returns>
    ''' <remarks></remarks>
    Friend Function DrawRTF(PageBounds As Rectangle,
                            ByVal g As Graphics,
                            ByVal charFrom As Integer,
                            ByVal charTo As Integer,
                            command As clsPrintCommand) As Integer

        Dim myCharRange As Win32.CHARRANGE
        Dim PrintAreaRECT As Win32.RECT
        Dim pagesize As Win32.RECT = GetPageRECT(PageBounds)
        PrintAreaRECT = GetPrintAreaRECT(command)

        ' Mono path: the text is broken into lines by measuring and each line is drawn as a plain
        ' text command, so no rich text rendering is needed.
        If TextInPixeln Then
            ' Mono: the text is drawn as plain text (RTFAlsText), from the top of the area, line by line
            ' as MessText breaks and counts the lines: one DrawString of them all spaces the lines on a
            ' printer's page (libgdiplus, scaled) wider than measured, into the text that follows.
            Dim Zeichen As Integer, Schrift As Drawing.Font = Nothing, n As Integer
            RTFAlsText(command, Zeichen, Schrift)
            Dim Rest As String = Mid(mWsRTF.ExtendedRTFBox.Text, charFrom + 1, Zeichen)
            ' The height of one line is taken from the letter X in the text's font, and each drawn
            ' line moves Y down by that amount.
            Dim Y As Single = command.PrintArea.Y, Zeile As Single = MessText("X", Schrift).Height
            Do While Len(Rest) > 0
                ' A box one and a half lines high holds exactly one line, so n becomes the number
                ' of characters that fit on that line.
                MessText(Rest, Schrift, New SizeF(command.PrintArea.Width, Zeile * 1.5F), GetNewStringFormat(), n)
                ' At least one character is taken, so a character wider than the area cannot stop
                ' Rest from shrinking and loop forever.
                n = Math.Max(n, 1)
                ' Adding the ascent undoes the baseline shift in DrawString, so the top of each
                ' line sits at Y; trailing line feeds are cut from the drawn text.
                Using T As New clsPrintCommand With {.CommandType = clsPrintCommand.ePrintCommandTypes.TEXT, .Text = Left(Rest, n).TrimEnd(CChar(vbLf)),
                                                     .Font = Schrift, .Format = GetNewStringFormat(), .PrintArea = New RectangleF(command.PrintArea.X, Y + clsPrintFunctions.GetCellAscent(Schrift), 0, 0)}
                    DrawString(g, T)
                End Using
                Rest = Mid(Rest, n + 1)
                Y += Zeile
            Loop
            ' The next start is charFrom plus the characters that fit the whole area, as
            ' RTFAlsText measured them.
            Return charFrom + Zeichen
        End If

        'Ränder abziehen
        With PrintAreaRECT
            ' The print area is in twips, while mOffset is in mm. FaktorMMTwips is
            ' TWIPSPERINCH / 25.4, so an offset of 4.2333 mm removes 240 twips.
            .Top = .Top - CInt(mOffset.Y * FaktorMMTwips)
            .Left = .Left - CInt(mOffset.X * FaktorMMTwips)
            .Bottom = .Bottom - CInt(mOffset.Y * FaktorMMTwips)
            .Right = .Right - CInt(mOffset.X * FaktorMMTwips)
        End With

        ' The character range runs from charFrom to charTo, which DrawRTF's caller sets to the
        ' command's start and its text length.
        With myCharRange
            .cpMin = charFrom
            .cpMax = charTo
        End With

        ' In a PDF run the PDF's device context is used and stays owned by clsPDF; a device
        ' context taken from g must be released again before g is drawn on.
        Dim hdc As IntPtr = If(mPDF Is Nothing, g.GetHdc(), mPDF.hDC)

        Dim FR As Win32.FORMATRANGE = GetFORMATRANGE(myCharRange,
                                                     PrintAreaRECT,
                                                     pagesize,
                                                     hdc)

        ' The return value of this message, which goes to the command's rich edit handle, becomes
        ' the next start position, as the doc comment says.
        Dim rval As Integer = clsNativeMethods.SendMessage(command.RTFHandle,
                                                           &H439,
                                                           1,
                                                           FR)

        ' The structure is cleared and sent once more only after rval has been taken, so the
        ' result is not lost.
        FR = Nothing

        clsNativeMethods.SendMessage(command.RTFHandle,
                                     &H439,
                                     0,
                                     FR)

        If mPDF Is Nothing Then g.ReleaseHdc(hdc)

        Return rval

    End Function

    Friend Function DrawRTF(e As Drawing.Printing.PrintPageEventArgs,
                            ByVal g As Graphics,
                            ByVal charFrom As Integer,
                            ByVal charTo As Integer,
                            command As clsPrintCommand) As Integer
        Return DrawRTF(e.PageBounds,
                       g,
                       charFrom,
                       charTo,
                       command)
    End Function

    ''' <summary>
    ''' Druck-Routine für RTF-Dokumente
    ''' </summary>
    ''' <param name="e">Kopfdaten zum Ausdruck an sich</param>
    ''' <param name="g">Zeichenbereich (Graphics-Interface)</param>
    ''' <remarks></remarks>
    Friend Sub DrawRTF(e As Drawing.Printing.PrintPageEventArgs,
                       ByVal g As Graphics,
                       command As clsPrintCommand)

        DrawRTF(e.PageBounds, g, command)

    End Sub

    ''' <summary>
    ''' Druck-Routine für RTF-Dokumente
    ''' </summary>
    ''' <param name="PageBounds">PageBounds aus PrintEventArgs</param>
    ''' <param name="g">Zeichenbereich (Graphics-Interface)</param>
    ''' <remarks></remarks>
    Friend Sub DrawRTF(PageBounds As Rectangle,
                       ByVal g As Graphics,
                       command As clsPrintCommand)

        With command
            If command.CommandType = clsPrintCommand.ePrintCommandTypes.RTF Then

                ' Commands without text, or of another type, are skipped; a command without a
                ' handle first gets its text loaded into the shared rich edit box.
                If HasCommandText(command) = True Then
                    If HasCommandRTFHandle(command) = False Then
                        GetRTFHandle(command)
                    End If

                    ' Rendering runs from the command's RTFStart to its text length, so a text
                    ' split over several areas continues where the earlier area stopped.
                    mRTFFirstChar = DrawRTF(PageBounds,
                                            g,
                                            command.RTFStart,
                                            .RTFTextLength,
                                            command)

                    ' A result beyond the text length marks the text as finished.
                    If mRTFFirstChar > .RTFTextLength Then
                        mRTFFirstChar = -1
                    End If

                    ' The handle belongs to the shared rich edit box, so it is cleared after
                    ' drawing and the next command loads its own text again.
                    command.RTFHandle = Nothing     'Hier wird RTFHandle freigegeben
                End If
            End If
        End With

    End Sub
#End Region

#Region "Text Methods"
    ''' <summary>
    ''' Returns the height of a string in current font in millimeters
    ''' </summary>
    ''' <param name="text">String</param>
    ''' <returns>Die Höhe des Strings in mm</returns>
    Public Function TextHeight(text As String) As Double
        ' Without measuring graphics, which only Druck_DisposeWS removes, the height is 0;
        ' otherwise it is the height in mm of the text in the current Font, whose getter may fill
        ' in defaults.
        If mGfx Is Nothing Then Return 0
        Return MessText(text, Font).Height
    End Function

    ''' <summary>
    ''' Returns the width of a string in current font in millimeters
    ''' </summary>
    ''' <param name="text">String</param>
    ''' <returns>Gibt die Breite des Strings in mm zurück</returns>
    ''' <remarks></remarks>
    Public Function TextWidth(text As String) As Double
        ' Same as TextHeight, but the width; a text with line breaks gives the width of its widest
        ' line.
        If mGfx Is Nothing Then Return 0
        Return MessText(text, Font).Width
    End Function
#End Region

#Region "Private"
    ''' <summary>
    ''' Returns the name of the print job
    ''' </summary>
    ''' <returns>JobName</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' The job name also names the document in the print queue (BeginPrint), so ToString shows
        ' what a user sees there.
        Return JobName
    End Function

    Public ReadOnly Property ShouldDispose As Boolean
        Get
            Return mShouldDispose
        End Get
    End Property

    ''' <summary>
    ''' Setzt die FORMATRANGE-Struktur für den RTF-Druck zusammen
    ''' </summary>
    ''' <returns>Die gesetzte FORMATRANGE</returns>
    Private Shared Function GetFORMATRANGE(cr As Win32.CHARRANGE,
                                           rc As Win32.RECT,
                                           rcPage As Win32.RECT,
                                           hdc As IntPtr) As Win32.FORMATRANGE
        Dim FR As Win32.FORMATRANGE

        ' The same device context serves as render target and measuring target, so layout and
        ' output use one device's metrics.
        FR.chrg = cr
        FR.hdc = hdc
        FR.hdcTarget = hdc
        FR.rc = rc
        FR.rcPage = rcPage

        Return FR

    End Function

    Private Shared Function GetPrintAreaRECT(command As clsPrintCommand) As Win32.RECT
        Dim mRect As Win32.RECT

        With command
            ' Edges in mm are rounded to whole millimetres before conversion to twips: 10.6
            ' becomes 11, and 10.5 becomes 10 because CInt rounds halves to even.
            mRect.Top = CInt(command.PrintArea.Top)
            mRect.Bottom = CInt(command.PrintArea.Bottom)
            mRect.Left = CInt(command.PrintArea.Left)
            mRect.Right = CInt(command.PrintArea.Right)
        End With

        mRect = clsCommon.MMTo(clsCommon.eMeasureUnits.TWIPS, mRect)

        Return mRect
    End Function

    ''' <summary>
    ''' Returns True if the command's Rich TextBox has been assigned to a handle.
    ''' </summary>
    ''' <param name="command">The command.</param>
    ''' <returns>Returns a Value indicating whether or not the command's RTFHandle is set.</returns>
    Private Shared Function HasCommandRTFHandle(command As clsPrintCommand) As Boolean
        ' A zero handle means the command's text has not been loaded into the rich edit box.
        Return command.RTFHandle <> IntPtr.Zero
    End Function

    ''' <summary>
    ''' Returns True if a command has Text set.
    ''' </summary>
    ''' <param name="command">The command.</param>
    ''' <returns>Returns a value indicating whether or not the command's Text is set.</returns>
    Private Shared Function HasCommandText(command As clsPrintCommand) As Boolean
        ' Compared with Nothing using <>, so an empty string counts as no text as well.
        Return command.Text <> Nothing
    End Function

    ''' <summary>
    ''' Erzeugt ein Font-Element aus den Druck-Eigenschaften
    ''' </summary>
    ''' <param name="size">Schriftgröße</param>
    ''' <param name="attr">Attribute gemäß der WSDruckkonstanten</param>
    ''' <returns>Das neue Font-Element</returns>
    ''' <remarks></remarks>
    Private Function GetNewFont(size As Single, attr As eWSDruckKonstantenVB6) As Drawing.Font
        ' A size of 0 or less keeps the current font size; a positive size becomes the new
        ' FontSize for all later calls.
        If size > 0 Then FontSize = size
        ' NotDefined keeps the current style; any other attribute value replaces it with the style
        ' bits extracted from attr.
        If attr <> eWSDruckKonstantenVB6.NotDefined Then FontStyle = clsPrintFunctions.ExtractFontStyle(clsPrintFunctions.WSDruckKonstantenConverter(attr))

        Return Font

    End Function

    'Berechnet die Größe, die ein RTF-Text im Druckbereich einnimmt
    Private Function GetNewPrintAreaSize(PrintCom As clsPrintCommand) As Size

        Dim f As Win32.FORMATRANGE

        Dim pagesize As Win32.RECT
        Dim PrintAreaRECT As Win32.RECT

        Dim hdc As IntPtr
        Dim myCharRange As Win32.CHARRANGE
        Dim mpapiersize As SizeF = clsPrintFunctions.GetPaperDimensions(GetBestPaperSize(ThisPrintJob).Kind)

        Dim tmpprtdoc As New Drawing.Printing.PrintDocument
        ' Under Mono the size of rich text is the plain-text layout from RTFAlsText, rounded up to
        ' whole units.
        If TextInPixeln AndAlso PrintCom.CommandType = clsPrintCommand.ePrintCommandTypes.RTF Then Return Size.Ceiling(RTFAlsText(PrintCom, 0, Nothing))
        If PrintCom.CommandType = clsPrintCommand.ePrintCommandTypes.RTF Then
            ' The extra measurement graphics is made only once; the temporary print document is
            ' disposed only in that case.
            If mGfx2 Is Nothing Then
                mGfx2 = MessGrafik(tmpprtdoc.PrinterSettings)
                mGfx2.PageUnit = GraphicsUnit.Millimeter
                tmpprtdoc.Dispose()
                tmpprtdoc = Nothing
            End If

            ' The page size goes from mm to hundredths of an inch and then, in GetPageRECT, to
            ' twips; 210 mm is about 827 hundredths of an inch, about 11906 twips.
            pagesize = GetPageRECT(New Rectangle(0,
                                                 0,
                                                 CInt(clsCommon.MMTo(clsCommon.eMeasureUnits.ZOLL100,
                                                                     CDbl(mpapiersize.Width))),
                                                 CInt(clsCommon.MMTo(clsCommon.eMeasureUnits.ZOLL100,
                                                                     CDbl(mpapiersize.Height)))))

            PrintAreaRECT = GetPrintAreaRECT(PrintCom)

            With myCharRange
                .cpMin = PrintCom.RTFStart
                .cpMax = -1  'bis zum letzten Zeichen
            End With

            ' Loading the command's text into the shared box gives a handle for measuring; it is
            ' cleared again after WSMeasureText.
            GetRTFHandle(PrintCom)

            hdc = mGfx2.GetHdc

            With f
                .chrg = myCharRange
                .hdc = hdc
                .hdcTarget = hdc
                .rc = PrintAreaRECT
                .rcPage = pagesize
            End With

            Dim NeuerIntegral As Size = clsRtm.WSMeasureText(f, PrintCom.RTFHandle)
            PrintCom.RTFHandle = Nothing

            mGfx2.ReleaseHdc(hdc)

            ' The measured size comes back in twips and is converted to mm, so the caller can
            ' place the next element directly below.
            Return clsCommon.ToMM(clsCommon.eMeasureUnits.TWIPS, NeuerIntegral)
        Else
            ' Only RTF commands are measured; other command types get an empty size.
            Return Nothing
        End If
    End Function

    Private Function GetNewStringFormat(Optional attr As eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.wsNormal,
                                        Optional use_attr As Boolean = False,
                                        Optional align As StringAlignment = StringAlignment.Near,
                                        Optional use_align As Boolean = False,
                                        Optional flag As StringFormatFlags = Nothing,
                                        Optional use_flag As Boolean = False,
                                        Optional s As StringFormat = Nothing,
                                        Optional ByVal override As Boolean = True) As StringFormat

        Dim myStringformat As StringFormat

        ' A given format is changed in place; otherwise a copy of the generic typographic format
        ' is used, so the shared generic instance is never altered.
        If Not IsNothing(s) Then
            myStringformat = s
        Else
            myStringformat = New StringFormat(StringFormat.GenericTypographic)
        End If

        ' override True replaces the format flags with flag; False adds flag to the flags already
        ' set.
        If use_flag Then
            myStringformat.FormatFlags = If(override, flag,
            myStringformat.FormatFlags Or flag)
        End If

        If use_align = True Then
            myStringformat.Alignment = align
        End If

        ' The alignment from attr (left, right or centred) applies only with use_attr and only
        ' when attr is defined; otherwise the alignment set before stays.
        If attr <> eWSDruckKonstantenVB6.NotDefined Then
            If use_attr = True Then myStringformat.Alignment = clsPrintFunctions.ExtractAlignment(clsPrintFunctions.WSDruckKonstantenConverter(attr))
        End If

        Return myStringformat

    End Function

    'Berechnet das nächste noch nicht gedruckte Zeichen eines RTF-Textes
    Private Function GetNextChar(PrintCom As clsPrintCommand) As Integer
        Dim f As Win32.FORMATRANGE
        Dim pagesize As Win32.RECT
        Dim PrintAreaRECT As Win32.RECT

        Dim hdc As IntPtr
        Dim myCharRange As Win32.CHARRANGE

        Dim mpapiersize As SizeF = clsPrintFunctions.GetPaperDimensions(GetBestPaperSize(ThisPrintJob).Kind)

        Dim tmpprtdoc As New Drawing.Printing.PrintDocument

        ' The page rectangle is built from the paper size in hundredths of an inch, as in
        ' GetNewPrintAreaSize but through ToZoll times 100.
        pagesize = GetPageRECT(New Rectangle(0,
                                             0,
                                             CInt(clsCommon.ToZoll(clsCommon.eMeasureUnits.MM,
                                                                   CDbl(mpapiersize.Width)) * 100),
                                             CInt(clsCommon.ToZoll(clsCommon.eMeasureUnits.MM, CDbl(mpapiersize.Height)) * 100)))

        PrintAreaRECT = GetPrintAreaRECT(PrintCom)

        ' Under Mono the next character is RTFStart plus the characters that the plain-text layout
        ' fits into the area.
        If TextInPixeln Then
            Dim Zeichen As Integer
            RTFAlsText(PrintCom, Zeichen, Nothing)
            Return PrintCom.RTFStart + Zeichen
        End If

        With myCharRange
            .cpMin = PrintCom.RTFStart
            .cpMax = -1   'bis zum letzten Zeichen
        End With

        ' The command's text goes into the shared rich edit box, and mGfx lends its device context
        ' for the measuring.
        GetRTFHandle(PrintCom)
        hdc = mGfx.GetHdc

        With f
            .chrg = myCharRange
            .hdc = hdc
            .hdcTarget = hdc
            .rc = PrintAreaRECT
            .rcPage = pagesize
        End With

        ' The result is the index of the first character that no longer fits the area; AddDrawRTF
        ' turns an index at or past the text length into -1.
        Dim NeueRange As Integer = clsNativeMethods.SendMessage(PrintCom.RTFHandle, 1081, 0, f)

        f = Nothing

        clsNativeMethods.SendMessage(PrintCom.RTFHandle, 1081, 0, f)
        mGfx.ReleaseHdc(hdc)

        ' The handle of the shared box is cleared after measuring, so the next use loads its text
        ' again.
        PrintCom.RTFHandle = Nothing

        tmpprtdoc = Nothing

        Return NeueRange

    End Function

    Private Function GetPageRECT(e As Drawing.Printing.PrintPageEventArgs) As Win32.RECT
        Return GetPageRECT(e.PageBounds)
    End Function

    Private Function GetPageRECT(PageBounds As Rectangle) As Win32.RECT
        Dim RTFPageBounds As Rectangle
        Dim ex As Win32.RECT

        ' PageBounds are in hundredths of an inch, as PrintPageEventArgs supplies them, and are
        ' converted to twips for the rich edit control.
        RTFPageBounds = clsCommon.ToTwips(clsCommon.eMeasureUnits.ZOLL100, PageBounds)

        With ex
            .Top = RTFPageBounds.Top
            .Bottom = RTFPageBounds.Bottom
            .Left = RTFPageBounds.Left
            .Right = RTFPageBounds.Right
        End With

        Return ex

    End Function

    Private Function GetPrintableCharacters(text As String, PrintAreaSize As SizeF) As Integer

        Dim c As Integer
        Dim l As Integer

        ' With empty text the function ends without Return and gives 0; otherwise it gives the
        ' characters of text that fit the area in the current Font.
        If text.Length > 0 Then
            MessText(text, Font, PrintAreaSize, New StringFormat, c, l)
            Return c
        End If

    End Function

    Private Function GetPrintableCharacters(text As String, PrintAreaSize As SizeF, Format As StringFormat) As Integer

        Dim c As Integer
        Dim l As Integer

        If text.Length > 0 Then
            MessText(text, Font, PrintAreaSize, Format, c, l)
            Return c

        End If

    End Function

    ''' <summary>
    ''' Same measurement as GetPrintableCharacters but returns the number of lines; 0 for empty
    ''' text.
    ''' </summary>
    Private Function GetPrintableLines(text As String, PrintAreaSize As SizeF) As Integer
        Dim c As Integer
        Dim l As Integer

        If text.Length > 0 Then
            MessText(text, Font, PrintAreaSize, New StringFormat, c, l)
            Return l

        End If

    End Function

    'Dient nur dem RTF-Druck, um die Hilfsvariable "Handle" zu erzeugen
    Private Sub GetRTFHandle(ByRef command As clsPrintCommand)
        ' Loading a command replaces whatever another command had put into the shared box, so
        ' commands must be loaded, used and released one at a time.
        mWsRTF.Inhalt(wsRTF.eTextRueckgabe.RTFText) = command.Text
        command.RTFHandle = mWsRTF.ExtendedRTFBox.Handle
    End Sub

    ''' <summary>
    ''' Mono's RichTextBox knows no EM_FORMATRANGE (the Win32 rich edit's measuring and drawing into
    ''' a device context). There the text of the command from RTFStart on is laid out as plain text
    ''' in the font of its first character, in the command's print area: the size it takes (mm),
    ''' the characters that fit and the font. Bold or italic runs inside the text are not kept.
    ''' </summary>
    Private Function RTFAlsText(command As clsPrintCommand, ByRef Zeichen As Integer, ByRef Schrift As Drawing.Font) As SizeF
        mWsRTF.Inhalt(wsRTF.eTextRueckgabe.RTFText) = command.Text
        With mWsRTF.ExtendedRTFBox
            ' Putting the caret at RTFStart without a selection reads the font at the first
            ' character to print; a mixed font there gives Nothing and the command's own font is
            ' used.
            .Select(command.RTFStart, 0)
            Schrift = If(.SelectionFont, command.Font)
            ' Mid is 1-based, hence the +1; the text from RTFStart on is measured in the command's
            ' area and Zeichen returns how many characters fit.
            Return MessText(Mid(.Text, command.RTFStart + 1), Schrift, command.PrintArea.Size, GetNewStringFormat(), Zeichen)
        End With
    End Function

    ''' <summary>
    ''' Konvertiert einen PaperKind-Enum-Wert in eine PaperSize
    ''' </summary>
    ''' <param name="PKind">Enum-Wert für das Papierformat</param>
    ''' <returns>Das Papierformat als Drawing.Printing.PaperSize</returns>
    ''' <remarks></remarks>
    Private Function PaperConverter(PKind As Drawing.Printing.PaperKind) As Drawing.Printing.PaperSize

        ' The paper name is the PaperKind's enum name, for example A4; width and height are the
        ' dimensions from GetPaperDimensions, rounded to whole numbers.
        Return New Drawing.Printing.PaperSize(System.Enum.GetName(GetType(Drawing.Printing.PaperKind), PKind),
                                              CInt(clsPrintFunctions.GetPaperDimensions(PKind).Width),
                                              CInt(clsPrintFunctions.GetPaperDimensions(PKind).Height))

    End Function

    ''' <summary>
    ''' Resolves a font from most specific to most general: a command's own font, else the job's,
    ''' else this object's mFont, else Arial 12. Only these exact types are matched; any other
    ''' sender gives Nothing.
    ''' </summary>
    Public Function GetBestFont(sender As Object) As Drawing.Font
        Dim t As Type
        Dim mma_f As Drawing.Font = Nothing
        t = sender.GetType()

        Select Case t
            Case GetType(Druck)
                With CType(sender, Druck)
                    mma_f = .mFont
                    If IsNothing(mma_f) Then mma_f = DefaultFont
                End With
            Case GetType(clsPrintJob)
                With CType(sender, clsPrintJob)
                    mma_f = .Font
                    ' A job without a font falls back to this object, whose mFont is read-only
                    ' and, when Nothing, gives DefaultFont.
                    If IsNothing(mma_f) Then mma_f = GetBestFont(Me)
                End With
            Case GetType(clsPrintCommand)
                With CType(sender, clsPrintCommand)
                    mma_f = .Font
                    ' A command without a font falls back to the current job, not to the job the
                    ' command was added to.
                    If IsNothing(mma_f) Then mma_f = GetBestFont(ThisPrintJob)
                End With
        End Select
        Return mma_f
    End Function

    ''' <summary>
    ''' Only a Druck sender gives a count; copies below 1 become 1, and any other sender gives 0.
    ''' </summary>
    Private Function GetBestCopies(sender As Object) As Short
        Dim t As Type
        Dim mShortVal As Short = 0

        t = sender.GetType()

        Select Case t
            Case GetType(Druck)
                With CType(sender, Druck)
                    mShortVal = CShort(.Copies)
                    If mShortVal < 1 Then mShortVal = DefaultCopies
                End With
        End Select
        Return mShortVal
    End Function

    ''' <summary>
    ''' Returns the mIsPreview flag of a Druck sender; any other sender gives False, which
    ''' QueryPageSettings then treats as paper output.
    ''' </summary>
    Private Function GetBestIsPreview(sender As Object) As Boolean
        Dim t As Type
        Dim mBooleanVal As Boolean = False

        t = sender.GetType()

        Select Case t
            Case GetType(Druck)
                With CType(sender, Druck)
                    mBooleanVal = .mIsPreview
                End With
        End Select
        Return mBooleanVal
    End Function

    ''' <summary>
    ''' A page without an orientation, or with None, takes the orientation of this object's last
    ''' page, and portrait when that is None too.
    ''' </summary>
    Private Function GetBestPageOrientation(sender As Object) As ePageOrientation
        Dim t As Type
        Dim mOrientationVal As ePageOrientation = ePageOrientation.None

        t = sender.GetType()

        Select Case t
            Case GetType(Druck)
                With CType(sender, Druck)
                    mOrientationVal = .PageOrientation
                    If IsNothing(mOrientationVal) OrElse mOrientationVal = ePageOrientation.None Then
                        mOrientationVal = DefaultPageOrientation
                    End If
                End With
            Case GetType(clsPrintJob)
                With CType(sender, clsPrintJob)
                    mOrientationVal = .PageOrientation
                    If IsNothing(mOrientationVal) OrElse mOrientationVal = ePageOrientation.None Then
                        mOrientationVal = GetBestPageOrientation(Me)
                    End If
                End With
            Case GetType(clsPrintPage)
                With CType(sender, clsPrintPage)
                    mOrientationVal = .PageOrientation  'Seite des Druckauftrages
                    If IsNothing(mOrientationVal) OrElse mOrientationVal = ePageOrientation.None Then
                        mOrientationVal = GetBestPageOrientation(Me)
                    End If
                End With
        End Select
        Return mOrientationVal
    End Function

    ''' <summary>
    ''' Paper size resolution: page or job size when its RawKind is set, else the size from this
    ''' object's paper kind, else A4; RawKind 0 counts as not set.
    ''' </summary>
    Private Function GetBestPaperSize(sender As Object) As Drawing.Printing.PaperSize
        Dim t As Type
        Dim myPaperSize As Drawing.Printing.PaperSize = Nothing

        t = sender.GetType()

        Select Case t
            Case GetType(Druck)
                With CType(sender, Druck)
                    myPaperSize = PaperConverter(.mPaperKind)
                    If IsNothing(myPaperSize) OrElse myPaperSize.RawKind = 0 Then
                        myPaperSize = DefaultPaperSize
                    End If
                End With
            Case GetType(clsPrintJob)
                With CType(sender, clsPrintJob)
                    myPaperSize = .PaperSize
                    If IsNothing(myPaperSize) OrElse myPaperSize.RawKind = 0 Then
                        myPaperSize = GetBestPaperSize(Me)
                    End If
                End With
            Case GetType(clsPrintPage)
                With CType(sender, clsPrintPage)
                    myPaperSize = .PaperSize  'Seite des Druckauftrages
                    If IsNothing(myPaperSize) OrElse myPaperSize.RawKind = 0 Then
                        myPaperSize = GetBestPaperSize(Me)
                    End If
                End With
        End Select
        Return myPaperSize
    End Function

    ''' <summary>
    ''' A job without a tray falls back to this object's paper source, and that to the first tray of
    ''' the default printer.
    ''' </summary>
    Private Function GetBestPaperSource(sender As Object) As Drawing.Printing.PaperSource
        Dim t As Type
        Dim mSource As Drawing.Printing.PaperSource = Nothing
        t = sender.GetType()

        Select Case t
            Case GetType(Druck)
                With CType(sender, Druck)
                    mSource = .mPaperSource
                    If IsNothing(mSource) Then
                        mSource = DefaultPaperSource
                    End If
                End With
            Case GetType(clsPrintJob)
                With CType(sender, clsPrintJob)
                    mSource = .Druckerschacht
                    If IsNothing(mSource) Then
                        mSource = GetBestPaperSource(Me)
                    End If
                End With
        End Select
        Return mSource
    End Function

    ''' <summary>
    ''' Stellt fest, welcher Stift aufgrund der Angaben des Drucks, eines PrintJobs oder eines Druck-Kommandos verwendet wird.
    ''' </summary>
    ''' <param name="sender">Sender-Typ muss entweder der Druck, ein PrintJob oder ein PrintCommand sein</param>
    ''' <returns>Der ausgewählte Stift</returns>
    ''' <remarks></remarks>
    Private Function GetBestPen(sender As Object) As Drawing.Pen
        Dim mPenVal As Pen = Nothing
        Dim mDashStyleVal As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
        Dim mWidthVal As Single = -1
        Dim t As Type
        t = sender.GetType()

        Select Case t
            Case GetType(Druck)
                mPenVal = CType(sender, Druck).mPen
                ' A pen counts only with a known, named color; anything else, including Nothing
                ' and colors made from ARGB values, falls back to the default pen here and to the
                ' next level for jobs and commands.
                If IsNothing(mPenVal) OrElse mPenVal.Color.IsEmpty OrElse mPenVal.Color.IsKnownColor = False OrElse mPenVal.Color.Name.Length = 0 OrElse mPenVal.Color.Name = "0" Then mPenVal = DefaultPen
                'Nachdem Grundwerte besetzt sind:
                With CType(sender, Druck)
                    ' Width and dash style from the sender override the pen found only when they
                    ' differ from the default pen and are not 0; they are written onto that pen
                    ' object.
                    If .PenWidth <> 0 AndAlso .PenWidth <> DefaultPen.Width Then
                        mPenVal.Width = .PenWidth
                    End If
                    If .PenDashStyle <> Nothing AndAlso .PenDashStyle <> DefaultPen.DashStyle Then
                        mPenVal.DashStyle = .PenDashStyle
                    End If
                End With
            Case GetType(clsPrintJob)
                mPenVal = CType(sender, clsPrintJob).Pen
                If IsNothing(mPenVal) OrElse mPenVal.Color.IsEmpty OrElse mPenVal.Color.IsKnownColor = False OrElse mPenVal.Color.Name.Length = 0 OrElse mPenVal.Color.Name = "0" Then
                    mPenVal = GetBestPen(Me)
                End If
                With CType(sender, clsPrintJob)
                    If .PenWidth <> 0 AndAlso .PenWidth <> DefaultPen.Width Then
                        mPenVal.Width = .PenWidth
                    End If
                    If .PenDashStyle <> Nothing AndAlso .PenDashStyle <> DefaultPen.DashStyle Then
                        mPenVal.DashStyle = .PenDashStyle
                    End If
                End With
            Case GetType(clsPrintCommand)
                mPenVal = CType(sender, clsPrintCommand).Pen
                If IsNothing(mPenVal) OrElse mPenVal.Color.IsEmpty OrElse mPenVal.Color.IsKnownColor = False OrElse mPenVal.Color.Name.Length = 0 OrElse mPenVal.Color.Name = "0" Then
                    ' A command without a usable pen takes the current job's pen, which in turn
                    ' falls back to this object's.
                    mPenVal = GetBestPen(ThisPrintJob)
                End If
                With CType(sender, clsPrintCommand)
                    If .PenWidth <> 0 AndAlso .PenWidth <> DefaultPen.Width Then
                        mPenVal.Width = .PenWidth
                    End If
                    If .PenDashStyle <> Nothing AndAlso .PenDashStyle <> DefaultPen.DashStyle Then
                        mPenVal.DashStyle = .PenDashStyle
                    End If
                End With
        End Select
        Return mPenVal
    End Function

    ''' <summary>
    ''' A Druck sender gives its job name, or the default document name when that is Nothing; other
    ''' senders give an empty string.
    ''' </summary>
    Private Function GetBestPrintDocumentName(sender As Object) As String
        Dim t As Type
        Dim BestName As String = String.Empty
        t = sender.GetType()

        Select Case t
            Case GetType(Druck)
                With CType(sender, Druck)
                    BestName = .JobName
                    If IsNothing(BestName) Then
                        BestName = DefaultPrintDocumentName
                    End If
                End With
        End Select
        Return BestName

    End Function

    Private Function GetBestPrinterName(sender As Object) As String
        Dim BestPrinterName As String = String.Empty
        Dim s_PrinterName As String = String.Empty
        Dim t As Type
        t = sender.GetType()

        Select Case t
            Case GetType(Druck)
                With CType(sender, Druck)
                    BestPrinterName = .mPrinterName
                    If Len(BestPrinterName) > 0 Then
                        ' The name is compared with the installed printers without regard to case
                        ' or outer spaces; a missing printer is reported in a message box and the
                        ' default printer is used.
                        If Not PrinterSettings.InstalledPrinters.Cast(Of String).Any(Function(name) BestPrinterName.ToUpper.Trim = name.ToUpper.Trim) Then
                            s_PrinterName = DefaultPrinterName
                            clsRtm.WSMsgBox("Der von Ihnen für diesen Druck ausgewählte Drucker '" & BestPrinterName & "' wurde nicht gefunden." & vbCr &
                                            "Es wird nun auf dem Standarddrucker '" & s_PrinterName & "' gedruckt.",
                                            "Druckerproblem",
                                            Declarations.WSMsgBoxButtons.OKOnly,
                                            Declarations.TDStandardIcon.Warning_Orange,
                                            Nothing)
                            BestPrinterName = s_PrinterName
                        End If
                    Else
                        ' No printer name at all means the default printer, without a message.
                        BestPrinterName = DefaultPrinterName
                    End If
                End With
            Case GetType(clsPrintJob)
                With CType(sender, clsPrintJob)
                    ' A job with its own printer name keeps it unchecked; only a job without one
                    ' goes through the Druck check above.
                    BestPrinterName = .DruckerName
                    If IsNothing(BestPrinterName) Then BestPrinterName = GetBestPrinterName(Me)
                End With
        End Select

        Return BestPrinterName

    End Function
#End Region

#Region "Methods - Private"
    ''' <summary>
    ''' Fügt eine Linie ein und setzt die aktive Zeile
    ''' </summary>
    ''' <param name="linecolor">Vordergrundfarbe (Linien, Schrift)</param>
    ''' <param name="printarea">Zeichenfläche</param>
    ''' <param name="linestyle">Linienstil</param>
    ''' <param name="lineweight">Dicke der Linien (in 1/100mm), -1 übernimmt die letzte Dicke</param>
    ''' <remarks></remarks>
    Private Sub AddDrawLine(linecolor As Color, printarea As RectangleF, linestyle As Drawing2D.DashStyle, lineweight As Integer)
        Dim Comm As New clsPrintCommand

        With Comm
            ' The line's start row becomes LetzteZeile, so callers can continue below the last
            ' line drawn.
            mLastLine = printarea.Y
            .CommandType = clsPrintCommand.ePrintCommandTypes.LINE

            ' -1 keeps the previous weight; any other value, including 0, becomes the new sticky
            ' weight.
            If lineweight <> -1 Then mLastLineThickness = lineweight
            lineweight = mLastLineThickness

            ' An empty line color becomes black.
            If linecolor.IsEmpty Then linecolor = DefaultFontColor
            ' The pen width is the weight times 0.02 in the page unit: weight 10 gives 0.2, weight
            ' 30 gives 0.6, and 0 gives a zero-width pen.
            Dim myPen As Pen = New Pen(linecolor) With {
                .DashStyle = linestyle,
                .Width = lineweight * 0.02F
            }
            .Pen = myPen
            myPen.Dispose()
            .PenDashStyle = .Pen.DashStyle
            .PenWidth = .Pen.Width
            .PrintArea = printarea
        End With
        ThisPrintJob.AddPrintCommand(Comm, mAddToPageIndex, mInsertIndex)
        Comm.Dispose()

    End Sub

    ''' <summary>
    ''' Fügt ein Rechteck ein
    ''' </summary>
    ''' <param name="linecolor">Vordergrundfarbe (Linien, Schrift)</param>
    ''' <param name="areacolor">Hintergrundfarbe des Rechtecks</param>
    ''' <param name="printarea">Zeichenfläche</param>
    ''' <param name="linestyle">Linienstil</param>
    ''' <param name="lineweight">Dicke der Linien (in 1/100mm)</param>
    ''' <param name="fillarea">Flächen füllen oder nicht</param>
    ''' <remarks></remarks>
    Private Sub AddDrawRectangle(linecolor As Color, areacolor As Color, printarea As RectangleF, linestyle As Drawing2D.DashStyle, lineweight As Integer, fillarea As Boolean)
        Dim Comm As New clsPrintCommand

        With Comm
            .CommandType = clsPrintCommand.ePrintCommandTypes.RECTANGLE
            If linecolor.IsEmpty Then linecolor = DefaultFontColor
            Dim myPen As New Pen(linecolor) With {
                .DashStyle = linestyle,
                .Width = lineweight * 0.02F
            }
            .Pen = myPen
            myPen.Dispose()
            ' Fill and outline are kept separately: the area color is stored on the command and
            ' FillRechteck decides in DrawRectangle whether it is painted.
            .AreaColor = areacolor
            .PenDashStyle = Comm.Pen.DashStyle
            .PenWidth = Comm.Pen.Width
            .PrintArea = printarea
            .FillRechteck = fillarea
        End With
        ThisPrintJob.AddPrintCommand(Comm, mAddToPageIndex, mInsertIndex)
        Comm.Dispose()
    End Sub

    ''' <summary>
    ''' Fügt ein RTF-Druckkommando hinzu
    ''' </summary>
    ''' <param name="text">Der auszugebende RTF-Text</param>
    ''' <param name="printarea">Positions-Rectangle, gibt die benötigte Größe zurück</param>
    ''' <param name="Handle">Handle der RichTextBox</param>
    ''' <param name="render">Bei False wird nur gemessen und nicht gedruckt</param>
    ''' <param name="font"></param>
    ''' <param name="anfang">An welcher Stelle im Text der Druck beginnen soll</param>
    ''' <returns>Das nächste zu druckende Zeichen oder -1</returns>
    ''' <remarks></remarks>
    Private Function AddDrawRTF(text As String, ByRef printarea As RectangleF, Handle As IntPtr, font As Drawing.Font, render As Boolean, anfang As Integer) As Integer

        ' Empty text, a single space or Nothing makes no command and returns -1, meaning nothing
        ' is left to print.
        If text = String.Empty OrElse text = "" OrElse text = " " OrElse text = Nothing Then Return -1
        Dim Comm As New clsPrintCommand

        With Comm
            .CommandType = clsPrintCommand.ePrintCommandTypes.RTF
            .Text = If(IsNothing(text), " ", text)
            .RTFStart = anfang
            .PrintArea = printarea
            .RTFHandle = Handle
            .Font = font
        End With

        ' Only with render is the command added to the job; either way it is then measured, so a
        ' trial call also returns height and next character.
        If render = True Then
            ThisPrintJob.AddPrintCommand(Comm, mAddToPageIndex, mInsertIndex)
        End If

        ' The caller's rectangle keeps its position and gets the measured size in mm.
        printarea = New RectangleF(printarea.Location, CType(GetNewPrintAreaSize(Comm), SizeF))
        Dim anfang2 As Integer = GetNextChar(Comm)
        ' A next character at or beyond the text length means the whole text fitted, signalled as
        ' -1.
        anfang = If(anfang2 >= Comm.RTFTextLength, -1, anfang2)

        ' A rendered command stays with the job and is not disposed; a trial command is disposed
        ' here.
        If render = False Then Comm.Dispose()

        Return anfang

    End Function

    Private Sub AddDrawString(text As String, font As Drawing.Font, fontcolor As Color, printarea As RectangleF, format As StringFormat, angle As Single)
        Dim Comm As New clsPrintCommand

        With Comm
            mLastLine = printarea.Y
            .CommandType = clsPrintCommand.ePrintCommandTypes.TEXT
            .Text = If(IsNothing(text), " ", text)
            .Font = font
            .PrintArea = printarea
            ' -1 keeps the last angle; any other value, including 0, becomes the angle for this
            ' and later texts.
            If angle <> -1 Then mLastAngle = angle
            .Angle = mLastAngle
            .Format = format
            ' An empty or unset font color becomes black.
            .FontColor = If(fontcolor <> Nothing AndAlso fontcolor.IsEmpty = False, fontcolor, DefaultFontColor)

        End With
        ThisPrintJob.AddPrintCommand(Comm, mAddToPageIndex, mInsertIndex)
        Comm.Dispose()
    End Sub
#End Region

#Region "Properties - Public"
    Public Property Winkel As Integer
        Get
            Return CInt(mLastAngle)
        End Get
        Set(value As Integer)
            ' VB's Mod keeps the sign, so 450 becomes 90 and -90 stays -90; AddDrawString then
            ' uses this angle for texts added with -1.
            mLastAngle = value Mod 360
        End Set
    End Property

    Public Property CurrentX As Double
        Get
            Return mCurrentX
        End Get
        Set(value As Double)
            mCurrentX = value
        End Set
    End Property

    Public Property CurrentY As Double
        Get
            Return mCurrentY
        End Get
        Set(value As Double)
            mCurrentY = value
        End Set
    End Property
#End Region

#Region "Public Methods"
    Public Function Wahl(Optional RegSubKey As String = Nothing,
                         Optional PreviewButton As Boolean = False) As String

        ' The dialog starts from the current printer, tray and copies; duplex counts as on for
        ' Horizontal or Vertical, and PreviewButton decides whether the preview choice is offered.
        mDruckerwahl = New clsDruckerwahl(RegSubKey,
                                          DruckerName,
                                          DruckerschachtNummer,
                                          Copies,
                                          Duplex = Drawing.Printing.Duplex.Horizontal Or Duplex = Drawing.Printing.Duplex.Vertical,
                                          "Druckerauswahl",
                                          Nothing,
                                          Not PreviewButton)

        With mDruckerwahl
            .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing))
        End With

        ' Returns the name written by the Ready handler, or Nothing when the dialog was cancelled.
        Return DruckerName

    End Function

    Private Sub mDruckerwahl_Ready(DevName As String, Schacht As Integer, Vorschau As Boolean, AnzahlDrucke As Integer, Duplex As Boolean) Handles mDruckerwahl.Ready
        DruckerName = DevName
        DruckerschachtNummer = Schacht
        ' The preview flag is taken only when the dialog showed its preview button.
        If mDruckerwahl.PreviewButtonVisible = True Then mIsPreview = Vorschau
        Copies = CShort(AnzahlDrucke)
        ' The dialog reports duplex as a yes/no value: yes becomes the VB6 duplex constant and no
        ' becomes 0, both turned into a Printing.Duplex by ConvertToDuplex.
        Me.Duplex = clsPrintFunctions.ConvertToDuplex(CType(If(Duplex, eWSDruckKonstantenVB6.wsDuplex, 0), eWSDruckKonstantenVB6))
    End Sub

    Private Sub WSPrintDocument_BeginPrint(ByVal sender As Object, ByVal e As Drawing.Printing.PrintEventArgs) Handles WSPrintDocument.BeginPrint
        With WSPrintDocument
            .DocumentName = ThisPrintJob.JobName  'Name in der Druckerwarteschlange
        End With

        ' A job without pages, or with a single empty page, is cancelled before any page is sent.
        Select Case ThisPrintJob.PageCount
            Case Is <= 0 : e.Cancel = True
            Case 1 : e.Cancel = ThisPrintJob.PrintPages.Last.IsEmpty
        End Select
        If e.Cancel = False Then
            mPrintJobIndex = 0
            mPrintPageIndex = 0
        End If

        ' Each print run starts rich text at character 0.
        mRTFFirstChar = 0  'Start beim Druck des RTF-Textes immer bei Character 0

    End Sub

    Private Sub WSPrintDocument_EndPrint(ByVal sender As Object, ByVal e As Drawing.Printing.PrintEventArgs) Handles WSPrintDocument.EndPrint
        ' Resetting the flag makes a later Print without an explicit preview argument go to paper.
        mIsPreview = False
        PreviewProgress?.Close()
    End Sub

    ''' <summary>
    ''' Print page event. If more than one page must be printed,
    ''' the system calls the PrintPage event for each page.
    ''' </summary>
    ''' <param name="sender">The object raising the event. In this case the WSPrintDocument object</param>
    ''' <param name="e">System.Drawing.Printing.PrintPageEventArgs. The e.Graphics property is used to print the
    ''' information. The HasMorePages property is set to True if there are more pages to print.</param>
    ''' <remarks></remarks>
    Private Sub WSPrintDocument_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs) Handles WSPrintDocument.PrintPage
        If PreviewProgress IsNot Nothing Then
            PreviewProgress.HinweisText = VORSCHAUPROGRESS & " (Seite " & mPrintPageIndex + 1 & "/" & PrintJobsPageCount & ")"
            PreviewProgress.ProgressValue = CInt((mPrintPageIndex + 1) / PrintJobsPageCount * 100)
        End If

        'Hier wird auf Millimeter umgestellt
        With e.Graphics()
            ' All command positions and sizes are in mm, so the page unit is switched before
            ' anything is drawn.
            .PageUnit = GraphicsUnit.Millimeter
        End With
        ' Marks the Graphics of a real printer page; DrawString scales text under Mono only when
        ' it draws on this Graphics.
        mDruckerGrafik = If(WSPrintDocument.PrintController Is Nothing OrElse Not WSPrintDocument.PrintController.IsPreview, e.Graphics, Nothing)

        ' The page at mPrintPageIndex is drawn; the result tells the PrintDocument whether another
        ' page follows.
        e.HasMorePages = PrintManagement(e, ThisPrintJob.PrintPages(mPrintPageIndex))
        ' The preview's margin masks and duplex bars are drawn now and leave the page again, so
        ' that printing or exporting the same job afterwards does not take them.
        If mIsPreview Then ThisPrintJob.PrintPages(mPrintPageIndex).PrintCommands.RemoveRange(mPreviewMaskStart, ThisPrintJob.PrintPages(mPrintPageIndex).PrintCommands.Count - mPreviewMaskStart)
        ' Incremented after drawing, so QueryPageSettings for the next page already sees the next
        ' index.
        mPrintPageIndex += 1
    End Sub

    Private Sub WSPrintDocument_QueryPageSettings(sender As Object, e As Drawing.Printing.QueryPageSettingsEventArgs) Handles WSPrintDocument.QueryPageSettings
        With e.PageSettings
            ' Orientation and paper size are set per page here, before PrintPage draws it, so
            ' pages of one job may differ.
            .Landscape = GetBestPageOrientation(ThisPrintJob.PrintPages.Item(mPrintPageIndex)) = ePageOrientation.Landscape
            .PaperSize = GetBestPaperSize(ThisPrintJob.PrintPages.Item(mPrintPageIndex))

            ' Width and height are set from the paper's dimensions divided by 0.254 (hundredths of
            ' an inch): 210 by 297 gives CInt(826.77) = 827 by CInt(1169.29) = 1169.
            .PaperSize.Width = CInt(clsPrintFunctions.GetPaperDimensions(.PaperSize.Kind).Width / 0.254)    'Toleranzfehler bereinigen
            .PaperSize.Height = CInt(clsPrintFunctions.GetPaperDimensions(.PaperSize.Kind).Height / 0.254)  'Toleranzfehler bereinigen
            ' Mono's preview makes the page image from the paper's width and height and ignores
            ' Landscape, so a landscape page gets a paper size with the two swapped there.
            If GetBestIsPreview(Me) AndAlso .Landscape Then .PaperSize = New Drawing.Printing.PaperSize(.PaperSize.PaperName, .PaperSize.Height, .PaperSize.Width)

            ' PrintableArea is in hundredths of an inch; multiplying by 0.254 gives mm, so a left
            ' edge of 25 becomes 6.35 mm.
            Dim pa As RectangleF = .PrintableArea

            ' In a preview nothing is shifted and the margins are masked instead; on paper the
            ' printable area's top-left corner becomes the offset, so positions still count from
            ' the paper edge.
            If GetBestIsPreview(Me) Then
                mOffset = New PointF
                If mIsPreview Then
                    mNotPrintableArea = New PointF(CSng(pa.Left * 0.254), CSng(pa.Top * 0.254))
                    ' The command count before the masks is remembered, so PrintPage can remove
                    ' exactly the masks added here.
                    mPreviewMaskStart = ThisPrintJob.PrintPages(mPrintPageIndex).PrintCommands.Count
                    InsertNotPrintableArea(e.PageSettings.Landscape, mPrintPageIndex)
                    InsertDuplexLine(e.PageSettings.Landscape, mPrintPageIndex)
                End If
            Else
                'Position des Druckes ist nach wie vor links oben
                mOffset = New PointF(CSng(pa.Left * 0.254), CSng(pa.Top * 0.254))

            End If
        End With

    End Sub

    ''' <summary>
    ''' Druckt ein Testblatt mit allen Funktionen und 2 Seiten
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Testdruck()
        Dim displayrtf As String
        Dim p As Integer
        Dim c As Integer
        Dim ze As Drawing.Image
        Dim erTest As String
        Dim vonymm As Integer = 35      'Linker Rand in mm
        Dim vonxmm As Integer = 150     'Breite der Testtabelle in mm
        ' Middle of the test table: 35 + 150 / 2 = 110 mm from the left edge.
        Dim mitte As Integer = CInt(vonymm + vonxmm / 2)

        'Kopfleiste
        LinieMM(0, 0, 297, 2.5 * 10, True, 0, Color.Black, Color.FromArgb(&HCD, &HD5, &HE7))
        ze = Drawing.Image.FromFile(clsRtm.MakePath({WSStart.App.Path, "copy24.bmp"}))
        PlayGrafik(ze, 289.5, 7.5, 10, 0, 300, 90)
        mm(277, 17.5, clsCommon.Copyright, 7, 90)   'Permanenter Urheberrechtsvermerk

        erTest = "Workshop Drucktest vom " & clsCommon.DA8 & " - " & clsCommon.TI_
        mm(30, vonymm, erTest, 20, eWSDruckKonstantenVB6.wsFett, 0)

        erTest = "Erstellt von " & Author
        mm(44, vonymm, erTest, 12, eWSDruckKonstantenVB6.wsNormal)

        'Start und Länge der Tabelle
        Dim x As Single = vonymm
        Dim y As Single = 47
        LinieMM(y, x, y, vonymm + vonxmm, 30)

        'Markierungen links, Mitte und rechts
        LinieMM(y - 2, vonymm, y + 2, vonymm, 10)
        LinieMM(y - 2, mitte, y + 2, mitte, 10)
        LinieMM(y - 2, vonymm + vonxmm, y + 2, vonymm + vonxmm, 10)

        'Ausrichtungen
        y += 10
        mm(y, vonymm, "linksbündig", 12)
        mm(y, mitte, "zentriert", 12, eWSDruckKonstantenVB6.wsZentriert)
        mm(y, vonymm + vonxmm, "rechtsbündig", 12, eWSDruckKonstantenVB6.wsRechtsbuendig)

        'Schriftattribute
        x = vonymm
        y += 10
        x = DruckInZeile(x, y, "fett", Font, eWSDruckKonstantenVB6.wsFett)
        x = DruckInZeile(x, y, "kursiv", Font, eWSDruckKonstantenVB6.wsKursiv)
        x = DruckInZeile(x, y, "unterstrichen", Font, eWSDruckKonstantenVB6.wsUnterstrichen)
        x = DruckInZeile(x, y, "durchgestrichen", Font, eWSDruckKonstantenVB6.wsDurchgestrichen)
        ' 15 combines the first four style bits: bold, underline, italic and strikeout.
        DruckInZeile(x, y, "alles kombiniert", Font, CType(15, eWSDruckKonstantenVB6))

        'Linienarten
        y += 5
        LinieMM(y, vonymm, y, vonymm + vonxmm, 30)
        y += 2
        LinieMM(y, vonymm, y, vonymm + vonxmm, Drawing2D.DashStyle.Dash, 20)
        y += 2
        LinieMM(y, vonymm, y, vonymm + vonxmm, Drawing2D.DashStyle.Dot, 10)
        y += 2
        LinieMM(y, vonymm, y, vonymm + vonxmm, Drawing2D.DashStyle.DashDot, 5)
        y += 2
        LinieMM(y, vonymm, y, vonymm + vonxmm, Drawing2D.DashStyle.DashDotDot, 0)

        'Schriftgrößen-Test
        x = vonymm
        y += 15
        x = DruckInZeile(x, y, "6pt", 6, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "7pt", 7, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "8pt", 8, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "9pt", 9, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "10pt", 10, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "11pt", 11, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "12pt", 12, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "14pt", 14, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "16pt", 16, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "18pt", 18, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "20pt", 20, eWSDruckKonstantenVB6.wsNormal)
        x = DruckInZeile(x, y, "22pt", 22, eWSDruckKonstantenVB6.wsNormal)
        DruckInZeile(x, y, "24pt", 24, eWSDruckKonstantenVB6.wsNormal)

        'Farben
        x = vonymm
        y += 10
        FontSize = 12
        x = DruckInZeile(x, y, "CYAN", Color.Cyan)
        x = DruckInZeile(x, y, " - ")
        x = DruckInZeile(x, y, "MAGENTA", Color.Magenta)
        x = DruckInZeile(x, y, " - ")
        x = DruckInZeile(x, y, "YELLOW", Color.Yellow)
        x = DruckInZeile(x, y, " - ")
        x = DruckInZeile(x, y, "BLACK", Color.Black)
        x = DruckInZeile(x, y, " - ")
        x = DruckInZeile(x, y, "RED", Color.Red)
        x = DruckInZeile(x, y, " - ")
        x = DruckInZeile(x, y, "GREEN", Color.Green)
        x = DruckInZeile(x, y, " - ")
        DruckInZeile(x, y, "BLUE", Color.Blue)

        'Großbuchstaben
        x = vonymm
        y += 10
        erTest = "ABCDEFGHIJKLMNOPQRSTUVWXYZ ÄÖÜÀÈÌ ÁÉÍÂÊÎÔ 1234567890"
        mm(y, x, erTest, 12)

        'Kleinbuchstaben und Sonderzeichen
        y += 5
        erTest = "abcdefghijklmnopqrstuvwxyz äöüß@€àèì áéíâêîô !§$%&/()=?"
        mm(y, x, erTest, 12)

        'Gefülltes Rechteck mit Diagonalen
        x = vonymm
        y += 10
        LinieMM(y, x, y + 20, x + 20, True, 30, Color.Black, Color.Cyan)
        LinieMM(y, x, y + 20, x + 20, False, 10)
        LinieMM(y + 20, x, y, x + 20, False, 10)

        'Graustufen
        x += 40
        LinieMM(y, x, y + 20, x + 20, True, 30, Color.Black, Color.Gray)
        mm(y + 20 - 4, x + 10, "A", 48, eWSDruckKonstantenVB6.wsZentriert, 0, Color.White)

        x += 40
        LinieMM(y, x, y + 20, x + 20, True, 30, Color.Black, Color.LightGray)
        mm(y + 20 - 4, x + 10, "A", 48, eWSDruckKonstantenVB6.wsZentriert, 0, Color.Black)

        'Verschiedene Drehwinkel
        x += 60
        ' All four texts share one anchor, so the rotations fan out around the same point.
        mm(y + 20, x, "___ Winkel 0°", 12, 0)
        mm(y + 20, x, "___ Winkel 90°", 12, 90)
        mm(y + 20, x, "___ Winkel 180°", 12, 180)
        mm(y + 20, x, "___ Winkel 270°", 12, 270)

        'RTF-Text
        x = vonymm
        y += 55
        displayrtf = clsRtm.ConvertTextToRTF("Dies ist ~fRTF~f-~uText~u, ~kder~k mehr als eine ~p10Zeile lang ~p12sein sollte und nicht ganz in dieses Rechteck passen kann. Nochmal: Dies ist ~fRTF~f-~uText~u, ~kder~k mehr als eine ~p10Zeile lang ~p12sein sollte und nicht ganz in dieses Rechteck passen kann.")

        'Text und Rahmen drucken
        LinieMM(y, x, y + 15, x + 50, True, 10)
        Dim rt As Double = 13
        p = PrintRTF(displayrtf, x + 1, y + 1, 48, rt, 0)

        'Anzeige, bis zu welchem Zeichen gedruckt wurde
        LinieMM(y + 8, x + 50, y + 8, vonymm + vonxmm - 50, False, 10)
        mm(y + 7, x + 50 + ((vonymm + vonxmm - 50) - (x + 50)) / 2, "Rtf bis Zeichen " & p.ToString, 10, eWSDruckKonstantenVB6.wsZentriert, 0)

        'Restinhalt weiter drucken
        LinieMM(y, vonymm + vonxmm - 50, y + 15, vonymm + vonxmm, True, 10)
        rt = 13
        PrintRTF(displayrtf, vonymm + vonxmm - 50 + 1, y + 1, 48, rt, p)

        'Text mit Umbruch und abgeschnittener Text
        x = vonymm
        y += 20
        LinieMM(y, x + 35, y + 30, vonymm + vonxmm - 35, True, 10)

        FontName = "Courier New"
        rt = y + 5
        SetzTextMM("Dieser Text in der Schriftart ""Courier New"" ist zu lang, um in eine Zeile innerhalb dieses Rechtecks zu passen.", rt, x + 35 + 2, (vonymm + vonxmm - 35) - (x + 35) - 4, 10, eWSDruckKonstantenVB6.wsNormal)
        rt = y + 30 - 1
        mmExt(rt, x + 35 + 2, "Dieser Text ist zu lang für dieses Rechteck", 10, eWSDruckKonstantenVB6.wsNormal, (vonymm + vonxmm - 35) - (x + 35) - 4)
        FontName = "Arial"

        'Zweite Seite im Querformat
        vonymm = 35
        ' The second page is landscape; its header spans 210 mm instead of 297.
        AddPage(ePageOrientation.Landscape)

        'Kopfleiste
        LinieMM(0, 0, 210, 2.5 * 10, True, 0, Color.Black, Color.FromArgb(&HCD, &HD5, &HE7))
        ze = Drawing.Image.FromFile(WSStart.App.Path & "\copy24.bmp")
        PlayGrafik(ze, 202.5, 7.5, 10, 0, 300, 90)
        mm(190, 17.5, clsCommon.Copyright, 7, 90)   'Permanenter Urheberrechtsvermerk

        'Überschrift
        mm(20, vonymm, "Workshop Drucktest vom " & clsCommon.DA8 & " - " & clsCommon.TI_, 16, eWSDruckKonstantenVB6.wsNormal, 0)

        x = vonymm
        y = 70
        erTest = "ABCDEFGHIJKLMNOPQRSTUVWXYZ ÄÖÜÀÈÌ ÁÉÍÂÊÎÔ 1234567890"
        mm(y, x, erTest, 12)

        y += 5
        erTest = "abcdefghijklmnopqrstuvwxyz äöüß@€àèì áéíâêîô !§$%&/()=?"
        mm(y, x, erTest, 12)

        x = vonymm + 50
        y = 40

        'Farbiges Rechteck mit Text
        LinieMM(y, x, y + 60, x + 60, True, 50, Color.OrangeRed, Color.Orange)

        rt = y + 5
        SetzTextMM("ABCDEFGHIJKLMNOPQRSTUVWXYZ ÄÖÜÀÈÌ ÁÉÍÂÊÎÔ 1234567890", rt, x + 2, 60 - 4, 10, eWSDruckKonstantenVB6.wsNormal)

        'Verschiedene Drehwinkel
        For c = 0 To 359 Step 30
            mm(70, 200, "___ Winkel " & c.ToString & "°", 10, c)
        Next

        Dim auswahl As Integer
        ' The selection box returns the chosen entry, 1 to 5 for preview, print, PDF, save and
        ' open.
        Dim i As Integer = clsRtm.SelectBox(clsRtm.SelectboxConvertTextToItemHelper("Auswahl|Vorschau|Drucken|PDF erstellen|Speichern|Öffnen"),
                                            auswahl,
                                            -1,
                                            CType(-2, Declarations.eStartPosition),
                                            0,
                                            False,
                                            Declarations.eSelectboxStyle.CommandLinks)

        Dim f As Integer = 37
        Dim k As Integer = 12

        FontName = "Arial"

        Select Case i
            Case 1
                ' Setting the target index to 0 puts the output label on the first page, after the
                ' job is already complete.
                mAddToPageIndex = 0
                mm(f, vonymm, "Ausgabe: Vorschau", k, 0)
                mAddToPageIndex = -1
                ShowPreview()
            Case 2
                mAddToPageIndex = 0
                mm(f, vonymm, "Ausgabe: Drucker (" & WSPrintDocument.PrinterSettings.PrinterName & ")", k, 0)
                mAddToPageIndex = -1
                Print(-1)
            Case 3
                mAddToPageIndex = 0
                DocPath = clsRtm.MakePath({WSStart.App_DataDir, "Print"})
                ThisPrintJob.ResetDocFile()
                mm(f, vonymm, "Ausgabe: PDF (" & DocFile & ")", k, 0)
                mAddToPageIndex = -1
                PrintToPDF(DocPath, False)
            Case 4
                mAddToPageIndex = 0
                mm(f, vonymm, "Ausgabe: XML (" & clsRtm.MakePath({WSStart.App_DataDir, "Print", "Testdruck_print.xml"}) & ")", k, 0)
                mAddToPageIndex = -1
                Export(clsRtm.MakePath({WSStart.App_DataDir, "Print"}), False)
            Case 5
                ' Opening reads the fixed test file and shows it, replacing the job built above.
                Import(clsRtm.MakePath({WSStart.App_DataDir, "Print", "Testdruck_print.xml"}))
                ShowPreview()
        End Select

    End Sub

    'Druckt einen Text in der Zeile und gibt die nächste Startposition zurück
    Private Function DruckInZeile(StartX As Single, StartY As Single, text As String) As Single

        ' The returned x is the start plus the measured width in the current font, so consecutive
        ' calls line up one after another.
        mm(StartY, StartX, text)
        StartX += MessText(text, Font).Width
        Return StartX

    End Function

    Private Function DruckInZeile(StartX As Single, StartY As Single, text As String, c As Color) As Single

        ' The current font size is passed on unchanged, and the text gets the given color.
        mm(StartY, StartX, text, CInt(Font.Size), c)
        StartX += MessText(text, Font).Width
        Return StartX

    End Function

    Private Function DruckInZeile(StartX As Single, StartY As Single, text As String, s As Integer, Optional DruckKonstante As eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.wsNormal) As Single

        ' mm sets FontSize and FontStyle through GetNewFont first, so the width is measured in the
        ' new size, but without the style of this call.
        mm(StartY, StartX, text, s, DruckKonstante)
        StartX += MessText(text, Font).Width
        Return StartX

    End Function

    Private Function DruckInZeile(StartX As Single, StartY As Single, text As String, f As Drawing.Font, Optional DruckKonstante As eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.wsNormal) As Single

        ' Measures with the font passed in, while drawing uses its size and the given style on the
        ' current font name.
        mm(StartY, StartX, text, CInt(f.Size), DruckKonstante)
        StartX += MessText(text, f).Width
        Return StartX

    End Function

    Private Function DruckInZeile(StartX As Single, StartY As Single, text As String, c As Color, f As Drawing.Font, Optional DruckKonstante As eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.wsNormal) As Single

        mm(StartY, StartX, text, CInt(f.Size), DruckKonstante, c)
        StartX += MessText(text, f).Width
        Return StartX

    End Function

    Private Sub PrintPoint(Punkt As PointF, SizeCross As SizeF, DistanceText As SizeF, Optional ausrichtung As eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.wsNormal)
        ' ForeColor is set around each step, but the lines and the label pass no color themselves
        ' and fall back to their defaults.
        ForeColor = Color.Red
        ' The cross is made of a vertical and a horizontal line, each twice SizeCross long and
        ' centred on the point.
        LinieMM(Punkt.Y - SizeCross.Height, Punkt.X, Punkt.Y + SizeCross.Height, Punkt.X, False, 10)
        ForeColor = Color.Green
        LinieMM(Punkt.Y, Punkt.X - SizeCross.Width, Punkt.Y, Punkt.X + SizeCross.Width, False, 10)

        'Beschriftung rechts unter dem Schnittpunkt
        ForeColor = Color.Blue
        ' For right-aligned labels the text anchor moves left of the point, so the label ends
        ' there.
        If ausrichtung = eWSDruckKonstantenVB6.wsRechtsbuendig Then
            mm(Punkt.Y + DistanceText.Height, Punkt.X - DistanceText.Width, "[X:" & Punkt.X & ";Y:" & Punkt.Y & "]", 8, ausrichtung)
        Else
            mm(Punkt.Y + DistanceText.Height, Punkt.X + DistanceText.Width, "[X:" & Punkt.X & ";Y:" & Punkt.Y & "]", 8, ausrichtung)
        End If
        ForeColor = Color.Black
    End Sub
#End Region

#Region "Private Events"
    Private Sub mDruckerwahl_Cancel() Handles mDruckerwahl.Cancel
        ' A cancelled dialog leaves no printer name, so Wahl returns Nothing and the next Print
        ' falls back to the default printer.
        DruckerName = Nothing
    End Sub

    Private Sub mPre_Disposed(sender As Object, e As EventArgs) Handles mPre.Disposed
        ' The preview of a single page is over: the full page list parked by RemoveEmptyPages
        ' goes back to the job.
        If mSinglePagePrintCopy.Count > 0 Then
            ' The parked full page list replaces the single previewed page, so the job is complete
            ' again after the preview closes.
            ThisPrintJob.PrintPages.Clear()
            ThisPrintJob.PrintPages.AddRange(mSinglePagePrintCopy)
            mSinglePagePrintCopy.Clear()
        End If
        If mPre.ThisDruck IsNot Nothing Then
            With mPre.ThisDruck
                ' A disposal that was put off while the preview was open is carried out now;
                ' mPreviewDispose lets Druck_DisposeWS go through this time.
                If .ShouldDispose Then
                    mPreviewDispose = True
                    .Dispose()
                End If
            End With
            ' The preview no longer refers to this object.
            mPre.ThisDruck = Nothing
        End If
    End Sub

    Private Sub Druck_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        ' A second disposal after a completed one does nothing.
        If mIsDisposedValue = True Then Exit Sub

        ' Resources are released only without a preview form, or when disposal was already
        ' deferred and the preview has closed.
        If mPre Is Nothing OrElse (mShouldDispose AndAlso mPreviewDispose) Then
            mGfx?.Dispose() : mGfx = Nothing
            mGfx2?.Dispose() : mGfx2 = Nothing
            WSPrintDocument = Nothing
            mPDF?.Dispose()
            PreviewProgress?.Dispose()
            mDruckerwahl?.Dispose() : mDruckerwahl = Nothing
            mIsDisposedValue = True
        Else
            ' While a preview is open, Cancel is reported back through the event and
            ' mShouldDispose makes the closing preview dispose this object later.
            Cancel = True
            mShouldDispose = True
        End If

    End Sub

    Private Sub WSPrintDocument_Disposed(sender As Object, e As EventArgs) Handles WSPrintDocument.Disposed
    End Sub
#End Region

#Region "Enums (COM-visible)"
    ''' <summary>
    ''' Copytypes
    ''' </summary>
    <ComVisible(True)>
    Public Enum eCopyTypes
        ''' <summary>
        ''' Values tell Print which copies to make; only CopyToPDF and CopyToPrinterAndPDF add a PDF
        ''' after paper output.
        ''' </summary>
        NoCopy = 0
        CopyToPrinter = 1
        CopyToPDF = 2
        CopyToPrinterAndPDF = 3
    End Enum

    <ComVisible(True)>
    Public Enum eDIN
        ''' <summary>
        ''' Selects the first fold mark in PrintFaltmarken: 87 mm for DIN5008A, 105 mm for DIN5008B.
        ''' </summary>
        DIN5008A = 0
        DIN5008B = 1
    End Enum

    <ComVisible(True)>
    Public Enum eDruckAttribute
        ''' <summary>
        ''' Bit flags for page attributes; Quer, Duplex and DuplexHorizontal use separate bits so
        ''' they can be combined.
        ''' </summary>
        None = 0
        Quer = 256
        Duplex = 512    'Default
        ''' <summary>
        ''' DuplexVertikal is the same value as Duplex, so the two cannot be told apart.
        ''' </summary>
        DuplexVertikal = Duplex
        DuplexHorizontal = 1024
    End Enum

    <ComVisible(True)>
    Public Enum eDruckKonstanten
        ''' <summary>
        ''' None is -1 and LinksBuendig 0; the other members are single bits and may be combined.
        ''' </summary>
        None = -1
        LinksBuendig = 0
        Fett = 1
        Kursiv = 2
        Unterstrichen = 4
        Durchgestrichen = 8
        Rechtsbuendig = 128
        Zentriert = 256
    End Enum

    ''' <summary>
    ''' Bei der Initialisierung / Abspeicherung von Faxdaten verwendete Konstanten
    ''' </summary>
    <ComVisible(True)>
    Public Enum eFaxTypen
        ''' <summary>
        ''' Numeric codes stored on the job as its fax type; 0 means no fax.
        ''' </summary>
        KeinFax = 0
        FritzFaxManuell = 1
        FritzFaxAutomatisch = 2
        GFIFaxManuell = 3
        GFIFaxAutomatisch = 4
    End Enum

    ''' <summary>
    ''' GDI BrushStyles
    ''' </summary>
    <ComVisible(True)>
    Public Enum eGDIBrushStyles
        ''' <summary>
        ''' BS_NONE keeps Linie24 on a solid line; SOLID, HOLLOW and HATCHED map to solid, dotted
        ''' and dashed.
        ''' </summary>
        BS_NONE = -1
        BS_SOLID = 0
        BS_HOLLOW = 1
        BS_HATCHED = 2
    End Enum

    <ComVisible(True)>
    Public Enum eGV90DruckKonstanten
        ''' <summary>
        ''' The two lowest bits select the density; GV90 maps 1, 2, 3 and 0 to font sizes 12, 10, 8
        ''' and 6.
        ''' </summary>
        gvCPI10 = 1
        gvCPI12 = 2
        gvCPI17 = 3
        gvCPI20 = 0
        ''' <summary>
        ''' The remaining values are single bits above the density bits, so they can be combined
        ''' with any density.
        ''' </summary>
        gvBreit = 4                'Breiter Druck ("doppelt so breit")
        gvFett = 8                 'Fetter Druck
        gvUnterstrichen = 16       'Unterstrichener Druck
        gvRechtsbuendig = 32       'Rechtsbündig
        gvKursiv = 64              'Kursiv
        gvZentriert = 128          'Zentrierter Druck
    End Enum

    <ComVisible(True)>
    Public Enum ePageOrientation
        ''' <summary>
        ''' None means not set and makes the page-resolving methods fall back to the job, the object
        ''' or portrait.
        ''' </summary>
        None = -1
        Portrait = 0                          'Hochformat
        Landscape = 1                         'Querformat
        ''' <summary>
        ''' Default has the same value as Portrait, so a stored 0 reads as Portrait.
        ''' </summary>
        [Default] = 0                         'Hochformat
    End Enum

    ''' <summary>
    ''' Druckattribute für VB6-Code
    ''' </summary>
    <ComVisible(True)>
    Public Enum eWSDruckKonstantenVB6
        ''' <summary>
        ''' NotDefined is -1, the value at which GetNewFont and GetNewStringFormat keep the current
        ''' style and alignment.
        ''' </summary>
        NotDefined = -1
        wsNormal = 0
        wsFett = 1
        wsUnterstrichen = 2
        wsKursiv = 4
        wsDurchgestrichen = 8
        wsLinksbuendig = 0
        wsRechtsbuendig = 128
        wsRechts = 128
        ''' <summary>
        ''' wsZentriert and wsQuer share 256, and wsRechtsbuendig and wsRechts share 128, so such
        ''' bits mean alignment where text is drawn.
        ''' </summary>
        wsZentriert = 256
        wsQuer = 256
        ''' <summary>
        ''' wsDuplex and wsDuplexVertikal share 512, and wsDuplexHorizontal is 1024; the printer
        ''' dialog handler passes wsDuplex to ConvertToDuplex.
        ''' </summary>
        wsDuplex = 512
        wsDuplexVertikal = 512
        wsDuplexHorizontal = 1024
    End Enum
#End Region

End Class
