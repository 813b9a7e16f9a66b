' Defines the data model for a print job. clsPrintJob holds job-wide settings: name, PDF path,
' paper, duplex, fax and mail targets, default font, colors and pen. It also holds an ordered list
' of clsPrintPage objects, and AddPrintCommand places clsPrintCommand entries on those pages.
' Colors, fonts and pens are stored as plain strings and numbers. The Color, Font, Pen and Brush
' properties are marked XmlIgnore and are rebuilt from those stored values on every read, so XML
' serialization only sees the simple values. clsXMLImage carries a picture through XML as a byte
' array. clsProgItem2 is a separate data holder with caption, tooltip, icon, category, keywords
' and a flag-style GUI state.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Xml.Serialization

''' <summary>
''' One drawable entry of a page, with its kind in CommandType. The getters of Font, Pen, AreaBrush
''' and FontBrush (except its default) return a newly created GDI+ object on each call, and the
''' caller owns that object.
''' </summary>
<Serializable()>
<ComVisible(False)>
Public Class clsPrintCommand
	Inherits WSDispose

	Private mBackColorName As String

#Region "ForeColor"
	Private ReadOnly mForeColorName As String
#End Region

	''' <summary>
	''' Schriftfamilienname
	''' </summary>
	Private mFontFamilyName As String = Nothing
	''' <summary>
	''' Schriftgröße
	''' </summary>
	Private mFontSize As Single = Nothing
	''' <summary>
	''' Schriftstyle
	''' </summary>
	Private mFontStyle As FontStyle = Nothing


	Private mAngle As Single

	Private mCommandType As ePrintCommandTypes
	Private mFillRechteck As Boolean
	''' <summary>
	''' Excluded from binary serialization. The constructor supplies the initial value.
	''' </summary>
	<NonSerialized()>
	Private mFormat As StringFormat
	Private mXMLImage As clsXMLImage
	Private mDPI As Integer
#Region "Bereich"

	Private mPrintArea As RectangleF
#End Region

#Region "RTF"
	Private mRTFStart As Integer
#End Region


	Private mText As String

	' Properties
#Region "Winkel"

	Public Property Angle() As Single
		Get
			Return mAngle
		End Get
		Set(ByVal value As Single)
			mAngle = value
		End Set
	End Property

#End Region
#Region "Kommandotyp"

	Public Property CommandType() As ePrintCommandTypes
		Get
			Return Me.mCommandType
		End Get
		Set(ByVal Value As ePrintCommandTypes)
			mCommandType = Value
		End Set
	End Property

#End Region
#Region "Rechteck ausfüllen"

	Public Property FillRechteck() As Boolean
		Get
			Return mFillRechteck
		End Get
		Set(ByVal value As Boolean)
			mFillRechteck = value
		End Set
	End Property


#End Region
#Region "Format"

	Public Property Format() As StringFormat
		Get
			Return Me.mFormat
		End Get
		Set(ByVal Value As StringFormat)
			Me.mFormat = Value
		End Set
	End Property

#End Region
#Region "Image"

	Public Property XMLImage() As clsXMLImage
		Get
			Return Me.mXMLImage
		End Get
		Set(ByVal value As clsXMLImage)
			Me.mXMLImage = value
		End Set
	End Property

#End Region
#Region "DPI setzen"

	Public Property DPI() As Integer
		Get
			Return Me.mDPI
		End Get
		Set(ByVal Value As Integer)
			Me.mDPI = Value
		End Set
	End Property

#End Region
#Region "Druckbereich"

	Public Property PrintArea() As RectangleF
		Get
			Return Me.mPrintArea
		End Get
		Set(ByVal Value As RectangleF)
			Me.mPrintArea = Value
		End Set
	End Property

#End Region


	''' <summary>
	''' A native handle is only meaningful inside the running process, so it is kept out of the XML.
	''' </summary>
	<XmlIgnore>
	Public Property RTFHandle As IntPtr

	Public Property RTFStart() As Integer
		Get
			Return mRTFStart
		End Get
		Set(ByVal Value As Integer)
			mRTFStart = Value
		End Set
	End Property


	Public Property Text() As String
		Get
			Return mText
		End Get
		Set(ByVal Value As String)
			mText = Value
		End Set
	End Property


#Region "ForeColor"
	Private mFontColorName As String
	Private mLineColorName As String
	Private mAreaColorName As String

	Public Property FontColorName As String
		Get
			Return mFontColorName
		End Get
		Set(value As String)
			mFontColorName = value
		End Set
	End Property
	<XmlIgnore>
	Public Property FontColor As Color
		Get
			' A name that is Nothing or empty falls back to Druck.DefaultFontColor. VB compares
			' Nothing as equal to String.Empty, so the non-short-circuit And does not throw on
			' Nothing.
			Return If(Not IsNothing(FontColorName) And FontColorName <> String.Empty, ColorFromName(FontColorName), Druck.DefaultFontColor)
		End Get
		Set(value As Color)
			' Color.Name keeps the name of a known color and gives hex ARGB text for any other
			' color. ColorFromName turns both forms back into the same color.
			FontColorName = value.Name
		End Set
	End Property
#End Region

#Region "Werte der Rahmenlinie"
	Public Property LineColorName As String
		Get
			Return mLineColorName
		End Get
		Set(value As String)
			mLineColorName = value
		End Set
	End Property
	<XmlIgnore>
	Public Property LineColor As Color
		Get
			' Same rules as FontColor. An unset line color also falls back to
			' Druck.DefaultFontColor.
			Return If(Not IsNothing(LineColorName) And LineColorName <> String.Empty, ColorFromName(LineColorName), Druck.DefaultFontColor)
		End Get
		Set(value As Color)
			LineColorName = value.Name
		End Set
	End Property
#End Region

	Public Property AreaColorName As String
		Get
			Return mAreaColorName
		End Get
		Set(value As String)
			mAreaColorName = value
		End Set
	End Property
	<XmlIgnore>
	Public Property AreaColor As Color
		Get
			Dim buff As String()
			' A missing or empty name returns Nothing, which is Color.Empty. AreaBrush treats that
			' as "no fill".
			If Not IsNothing(AreaColorName) And AreaColorName <> String.Empty Then
				' Pipe-separated values are read as A|R|G|B. For example, "128|255|0|0" becomes
				' Color.FromArgb(128, 255, 0, 0), a half-transparent red. Fewer than four parts or
				' non-numeric parts throw here.
				If InStr(AreaColorName, "|") > 0 Then
					buff = AreaColorName.Split("|")
					Return Color.FromArgb(CInt(buff(0).ToString), CInt(buff(1).ToString), CInt(buff(2).ToString), CInt(buff(3).ToString))
				Else
					Return ColorFromName(AreaColorName)
				End If
			Else
				Return Nothing
			End If
		End Get
		Set(value As Color)
			' Known colors are stored by name and all others in the pipe form. For example,
			' Color.FromArgb(128, 255, 0, 0) is stored as "128|255|0|0".
			AreaColorName = If(value.IsKnownColor, value.Name, value.A.ToString & "|" & value.R.ToString & "|" & value.G.ToString & "|" & value.B.ToString)
		End Set
	End Property


	Public WriteOnly Property ForeColor As Color
		Set(value As Color)
			' An empty color becomes String.Empty. After that, font and line color fall back to
			' the default, and AreaColor is empty so no area brush is produced.
			ForeColorName = If(Not value.IsEmpty, value.Name, String.Empty)
		End Set
	End Property
	Public WriteOnly Property ForeColorName As String
		Set(value As String)
			' The same name goes into all three color slots, so one call overwrites any separately
			' set font, line or area color.
			LineColorName = value
			AreaColorName = value
			FontColorName = value
		End Set
	End Property


	<XmlIgnore>
	Public ReadOnly Property AreaBrush As SolidBrush
		Get
			If Not AreaColor.IsEmpty Then
				' Reading AreaColor twice parses the stored name twice. Each call returns a new
				' brush.
				Return New SolidBrush(AreaColor)
			End If
			Return Nothing
		End Get
	End Property

	<XmlIgnore>
	Public Property FontBrush As SolidBrush
		Get
			' Unlike AreaBrush, an unset color does not give Nothing. It returns
			' Druck.DefaultFontBrush itself, not a new brush.
			Return If(Not IsNothing(FontColorName) AndAlso Len(FontColorName) > 0, New SolidBrush(ColorFromName(FontColorName)), Druck.DefaultFontBrush)
		End Get
		Set(value As SolidBrush)
			' Assigning Nothing stores the default brush's color name instead of clearing the
			' color.
			FontColorName = If(Not IsNothing(value), value.Color.Name, Druck.DefaultFontBrush.Color.Name)
		End Set
	End Property

	<XmlIgnore>
	Public Property Font As Font
		Get
			' Returns Nothing until a family name is set. When it is set, FontSize must be
			' positive, because the Font constructor rejects a size of zero.
			Return If(IsNothing(FontFamilyName), Nothing, New Font(FontFamilyName, FontSize, FontStyle))
		End Get
		Set(ByVal newfont As Font)
			If newfont Is Nothing Then
				Throw New ArgumentNullException("newFont")
			End If

			' Only family name, size and style are kept. Other Font settings are not stored, and
			' the passed Font is not retained.
			With newfont
				mFontFamilyName = .Name
				mFontSize = .Size
				mFontStyle = .Style
			End With
		End Set
	End Property

	Public Property FontFamilyName As String
		Get
			Return mFontFamilyName

		End Get
		Set(value As String)
			mFontFamilyName = value
		End Set
	End Property

	Public ReadOnly Property RTFTextLength As Integer
		Get
			' A temporary wsRTF receives Text as normal text, and its TextLength is reported. The
			' result depends on how wsRTF measures the text, not on Text.Length.
			Dim rtf As New wsRTF
			rtf.Text(wsRTF.eTextRueckgabe.NormalerText) = Text
			Return rtf.TextLength
		End Get
	End Property

	Public Property FontSize As Single
		Get
			Return mFontSize
		End Get
		Set(value As Single)
			mFontSize = value
		End Set
	End Property

	''' <summary>
	''' Set through the Font setter or directly; kept in XML with the command.
	''' </summary>
	Public Property FontStyle() As FontStyle
		Get
			Return mFontStyle
		End Get
		Set(value As FontStyle)
			mFontStyle = value
		End Set
	End Property

	<XmlIgnore>
	Public Property Pen() As Pen
		Get
			' Reads through the indexed overload. The getter of that overload does not use its
			' flag.
			Return Me.Pen(False)
		End Get
		Set(ByVal newPen As Pen)
			If IsNothing(newPen) Then
				Throw New ArgumentNullException("newPen")
			End If

			' Unlike Pen(False), this setter also copies the pen color into LineColor, so the dash
			' style, width and color are all taken over.
			With newPen
				LineColor = .Color
				PenDashStyle = .DashStyle
				PenWidth = .Width
			End With
		End Set
	End Property

	<XmlIgnore>
	Public Property Pen(ByVal newcolor As Boolean) As Pen
		Get

			' A new Pen is built on each read from LineColor, PenDashStyle and PenWidth. Changing
			' the returned pen does not change the command; assign it back to store changes.
			Dim resultPen As New Pen(LineColor) With {
				.DashStyle = PenDashStyle,
				.Width = PenWidth
			}
			Return resultPen
		End Get
		Set(ByVal newPen As Pen)
			If newPen Is Nothing Then
				Throw New ArgumentNullException("newPen")
			End If

			With newPen
				' The color is copied only when the flag is True. For example, Pen(False) = p
				' takes dash style and width from p but keeps the current LineColor.
				If newcolor Then LineColor = .Color
				PenDashStyle = .DashStyle
				PenWidth = .Width
			End With
		End Set
	End Property

	''' <summary>
	''' These backing values are what Pen reads. Unset, they are DashStyle.Solid (the enum's zero)
	''' and a width of 0.
	''' </summary>
	Public Property PenDashStyle As DashStyle

	Public Property PenWidth As Single

	Public Property BackColorName As String
		Get
			Return mBackColorName

		End Get
		Set(value As String)
			mBackColorName = value
		End Set
	End Property

	''' <summary>
	''' Kommandotypen
	''' </summary>
	''' <remarks></remarks>
	<ComVisible(False)>
	Public Enum ePrintCommandTypes
		TEXT
		RTF
		LINE
		RECTANGLE
		PICTURE
		PAGE
	End Enum

#Region "New()"

	''' <summary>
	''' Every command starts with an empty image holder.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mXMLImage = New clsXMLImage
		' The constructor takes a copy of the GenericTypographic format, so changes made through
		' Format do not alter the shared template.
		Format = New StringFormat(StringFormat.GenericTypographic)
	End Sub
#End Region

	''' <summary>
	''' Gibt als Text den Inhalt der Eigenschaft "CommandType" aus.
	''' </summary>
	''' <returns>Text</returns>
	''' <remarks></remarks>
	Overrides Function ToString() As String
		' Returns the enum member name, for example "RECTANGLE".
		Return Me.CommandType.ToString
	End Function

	''' <summary>
	''' Used by both classes to read stored color names. Known names resolve directly. Text that is
	''' neither a known name nor valid hex goes to Color.FromName, which yields a color that is not
	''' a known color.
	''' </summary>
	Friend Shared Function ColorFromName(ByVal name As String) As Color
		Dim argb As Integer
		' Colors without a known name are stored as hexadecimal ARGB, e.g. "ff123456".
		If Not Color.FromName(name).IsKnownColor AndAlso Integer.TryParse(name, System.Globalization.NumberStyles.HexNumber, System.Globalization.CultureInfo.InvariantCulture, argb) Then
			Return Color.FromArgb(argb)
		End If
		Return Color.FromName(name)
	End Function


#Region "clsPrintCommand_DisposeWS"
	Private Sub clsPrintCommand_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
	End Sub

#End Region
End Class
''' <summary>
''' Klasse zur Speicherung eines bitmap images
''' </summary>
<Serializable()>
Public Class clsXMLImage
	Implements IDisposable

	''' <summary>
	''' Kept out of XML. PictureByteArray is the serialized form of this image.
	''' </summary>
	Private mImage As Image
	Private mDisposedValue As Boolean


	''' <summary>
	''' Bild
	''' </summary>
	''' <value>Bild</value>
	''' <returns>Bild</returns>
	<XmlIgnore>
	Public Property Image() As Image
		Get
			Return mImage
		End Get
		Set(ByVal Value As Image)
			mImage = Value
		End Set
	End Property

	''' <summary>
	''' Bild als bytearray,anstatt Image
	''' </summary>
	''' <value>Bild</value>
	''' <returns>Bild</returns>
	''' <remarks>Das XmlCharacterDataElement attribut sollte aufgrund von Unvollständiger Implementierung vermieden werden.</remarks>
	<XmlElement("Image")>
	Public Property PictureByteArray() As Byte()
		Get
			If Not (mImage Is Nothing) Then
				' The image type's TypeConverter turns the image into a byte array. A null image
				' is written as no element.
				Dim mImageConverter As TypeConverter = TypeDescriptor.GetConverter(mImage.GetType())
				Return mImageConverter.ConvertTo(mImage, GetType(Byte()))
			End If
			Return Nothing

		End Get
		Set(ByVal Value As Byte())
			If Not (Value Is Nothing) Then
				' The MemoryStream is left open on purpose. A GDI+ Bitmap needs its source stream
				' to stay alive for as long as the bitmap exists.
				mImage = New Bitmap(New MemoryStream(Value))

			Else
				mImage = Nothing
			End If
		End Set
	End Property

	Public Sub New()

	End Sub


#Region "Destruktor"

	''' <summary>
	''' Dispose
	''' </summary>
	''' <param name="disposing">Ja/Nein</param>
	''' <remarks></remarks>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		' Disposing more than once is harmless. Only the first call with disposing = True releases
		' the image.
		If Not Me.mDisposedValue Then
			' If disposing equals true, dispose all managed 
			' and unmanaged resources.
			If disposing Then
				If Not (mImage Is Nothing) Then
					mImage.Dispose()
					mImage = Nothing
				End If
			End If
		End If
		' The flag is also set when disposing is False, so a later Dispose(True) no longer
		' releases the image.
		Me.mDisposedValue = True
	End Sub

	''' <summary>
	''' Dispose des Objektes
	''' </summary>
	''' <remarks></remarks>
	Overloads Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above. 
		Dispose(True)
	End Sub

#End Region

End Class

''' <summary>
''' The job-level settings act as defaults for the whole print, and the pages in PrintPages carry
''' the actual commands.
''' </summary>
<Serializable()>
<ComVisible(False)>
Public Class clsPrintJob
	Inherits WSDispose

	Friend mPageCount As Integer = Nothing
	''' <summary>
	''' Excluded from binary serialization, so a deserialized job does not carry a PDF state object.
	''' </summary>
	<NonSerialized()>
	Friend PDF As New clsPDF

	Private mBackColorName As String = Nothing
	Private mCopyType As Druck.eCopyTypes = Druck.eCopyTypes.NoCopy
	Private mDocPath As String = Nothing
	Private mProducePDFA As Boolean
	Private mDocFile As String = Nothing
	Private mFaxTyp As Druck.eFaxTypen = Druck.eFaxTypen.KeinFax
	Private mDuplex As Duplex = Duplex.Default
	Private mFax As String = Nothing

	Private mFontFamilyName As String = Nothing
	Private mFontSize As Single = Nothing
	Private mFontStyle As FontStyle = Nothing
	Private mForeColorName As String = Nothing

	''' <summary>
	''' Jobname
	''' </summary>
	Private mJobName As String = Nothing

	Private mMail As String = Nothing
	Private mOrientation As Druck.ePageOrientation = Druck.ePageOrientation.Portrait
	Private mPenDashStyle As DashStyle
	Private mPenWidth As Single
#Region "Drucken"
	Public ReadOnly mLandscapeList As New List(Of Boolean)

	Private ReadOnly mIsColorPrint As Boolean = False
	Private mPaperSize As New PaperSize
	Private ReadOnly mPaperSourceNumber As Integer

	''' <summary>
	''' A separate list from the commands held by the pages. AddPrintCommand writes to the pages,
	''' not to this list.
	''' </summary>
	Private ReadOnly mPrintCommands As New List(Of clsPrintCommand)

	Private ReadOnly mPrinterName As String = Nothing

	' Eigenschaften für Drucken
#End Region

	' Methoden


	Public ReadOnly Property PrintPages As New List(Of clsPrintPage)

#Region "Anzahl der Seiten"

	''' <summary>
	''' Plain auto properties for the printer name and paper tray, with no validation.
	''' </summary>
	Property DruckerName As String
	Property Druckerschacht As PaperSource

#End Region
#Region "Befehle"

#Region "Jobname"

	''' <summary>
	''' Jobname
	''' </summary>
	''' <value>Jobname</value>
	''' <returns>Jobname</returns>
	''' <remarks></remarks>
	Public Property JobName() As String
		Get
			Return mJobName
		End Get
		Set(ByVal value As String)
			' Null or empty names are ignored, so a job name can be changed but not cleared. A
			' real change drops the cached DocFile, so the next read rebuilds the PDF file name.
			If Len(value) > 0 Then
				mJobName = value
				ResetDocFile()
			End If


		End Set
	End Property

	Friend Sub ResetDocFile()
		mDocFile = Nothing
	End Sub
#End Region

#Region "Kopieroptionen"
	Public Property Copytype() As Druck.eCopyTypes
		Get
			Return Me.mCopyType
		End Get
		Set(ByVal Value As Druck.eCopyTypes)
			mCopyType = Value
		End Set
	End Property

	Public Property ProducePDFA As Boolean
		Get
			Return mProducePDFA
		End Get
		Set(value As Boolean)
			mProducePDFA = value
		End Set
	End Property

#End Region

#Region "PathProperties"


	Public Property DocPath As String
		Get
			Return Me.mDocPath
		End Get
		Set(ByVal Value As String)
			' As with JobName, an empty path is ignored and the previous path stays.
			If Len(Value) > 0 Then
				Me.mDocPath = Value
			End If
		End Set
	End Property

#End Region
#Region "BackColorProperties"

	Public Property BackColorName As String
		Get
			Return mBackColorName
		End Get
		Set(value As String)
			mBackColorName = value
		End Set
	End Property
#End Region
#Region "Doppelseitiger Druck"

	''' <summary>
	''' Die Eigenschaft "Druckspiegelung" gibt an ob ein doppelseitiger oder einseitiger Druck druchgeführt werden soll
	''' </summary>
	''' <value>Typ der Kopieroption</value>
	''' <returns>Der derzeitige Kopiertyp</returns>
	Public Property Duplex() As Duplex
		Get
			Return Me.mDuplex
		End Get
		Set(ByVal Value As Duplex)
			mDuplex = Value

		End Set
	End Property


#End Region
#Region "Fax"

	Public Property FaxTyp() As Druck.eFaxTypen
		Get
			Return Me.mFaxTyp
		End Get
		Set(ByVal Value As Druck.eFaxTypen)
			Me.mFaxTyp = Value
		End Set
	End Property


	Public Property Faxnummer As String
		Get
			Return mFax
		End Get
		Set(ByVal Value As String)
			mFax = Value
		End Set
	End Property
#End Region
#Region "Font Properties"
	Public Property FontFamilyName As String
		Get
			Return mFontFamilyName

		End Get
		Set(value As String)
			mFontFamilyName = value
		End Set
	End Property


	Public Property ForeColorName As String
		Get
			Return mForeColorName

		End Get
		Set(value As String)
			mForeColorName = value

		End Set
	End Property


#End Region

#Region "Mail"

	Public Property Mail As String
		Get
			Return Me.mMail
		End Get
		Set(ByVal Value As String)
			Me.mMail = Value
		End Set
	End Property


#End Region
#Region "Orientation"


	Public Property PageOrientation() As Druck.ePageOrientation
		Get
			Return Me.mOrientation
		End Get
		Set(ByVal Value As Druck.ePageOrientation)
			mOrientation = Value
		End Set
	End Property
#End Region
#Region "Papierformat"


	<XmlElement("Papierformat")> Public Property PaperSize() As PaperSize
		Get
			Return Me.mPaperSize
		End Get
		Set(ByVal Value As PaperSize)
			Me.mPaperSize = Value
		End Set
	End Property


	Public Property FontSize As Single
		Get
			Return mFontSize
		End Get
		Set(value As Single)
			mFontSize = value
		End Set
	End Property
	Public Property FontStyle As FontStyle
		Get
			Return mFontStyle
		End Get
		Set(Value As FontStyle)
			mFontStyle = Value
		End Set
	End Property

#Region "PenProperties"

	Public Property PenDashStyle() As DashStyle
		Get
			Return mPenDashStyle
		End Get
		Set(ByVal Value As DashStyle)
			mPenDashStyle = Value
		End Set
	End Property

	Public Property PenWidth() As Single
		Get
			Return mPenWidth
		End Get
		Set(ByVal Value As Single)
			mPenWidth = Value

		End Set
	End Property
#End Region


#End Region

#Region "PrintColors"

#Region "BackColor"

	<XmlIgnore()>
	Public Property BackColor() As Color
		Get
			' An unset name, whether Nothing or empty, gives Color.Empty rather than a default
			' color.
			Return If(BackColorName <> String.Empty, clsPrintCommand.ColorFromName(BackColorName), Color.Empty)
		End Get
		Set(ByVal Value As Color)
			' Color.Empty is stored as String.Empty, and any other color by its Name, which can be
			' a known name or hex ARGB.
			mBackColorName = If(Not Value.IsEmpty, Value.Name, String.Empty)
		End Set
	End Property

#End Region
#Region "FontColor"
#Region "Font Properties"

	<XmlIgnore> Public Property Font() As Font

		Get
			' Same rules as in clsPrintCommand: the family name decides between Nothing and a new
			' Font built from the stored size and style.
			Return If(IsNothing(FontFamilyName), Nothing, New Font(FontFamilyName, FontSize, FontStyle))

		End Get


		Set(ByVal newfont As Font)
			If newfont Is Nothing Then
				Throw New ArgumentNullException("newFont")
			End If

			With newfont
				mFontFamilyName = .Name
				mFontSize = .Size
				mFontStyle = .Style


			End With

		End Set
	End Property
	<XmlIgnore> Public Property ForeColor() As Color
		Get
			' Used as the job's pen and brush color. Color.Empty means "no color set".
			Return If(ForeColorName <> String.Empty, clsPrintCommand.ColorFromName(ForeColorName), Color.Empty)
		End Get
		Set(ByVal Value As Color)
			mForeColorName = If(Not Value.IsEmpty, Value.Name, String.Empty)
		End Set
	End Property
#End Region
#End Region
#End Region

	<XmlIgnore> Public Property Pen() As Pen
		Get
			Return Me.Pen(False)
		End Get
		Set(ByVal newPen As Pen)
			If IsNothing(newPen) Then
				Throw New ArgumentNullException("newPen")
			End If

			' Unlike clsPrintCommand, the parameterless setter does not touch the color, so
			' ForeColor stays unchanged.
			With newPen
				PenDashStyle = .DashStyle
				PenWidth = .Width
			End With
		End Set
	End Property

	<XmlIgnore> Public Property Pen(ByVal newcolor As Boolean) As Pen
		Get

			' A new pen is built on each read. If ForeColor is empty, the pen gets Color.Empty.
			Dim resultPen As New Pen(ForeColor) With {
				.DashStyle = PenDashStyle,
				.Width = PenWidth
			}
			Return resultPen
		End Get
		Set(ByVal newPen As Pen)
			If IsNothing(newPen) Then
				Throw New ArgumentNullException("newPen")
			End If

			With newPen
				' With True, the pen color also replaces ForeColor and therefore ForeColorName.
				If newcolor Then ForeColor = .Color
				PenDashStyle = .DashStyle
				PenWidth = .Width
			End With
		End Set
	End Property


	Public ReadOnly Property Height As Single
		Get
			' The paper height comes from the PaperSize kind via
			' clsPrintFunctions.GetPaperDimensions. A custom size is only as good as what that
			' lookup returns for its kind.
			Return clsPrintFunctions.GetPaperDimensions(PaperSize.Kind).Height
		End Get
	End Property
	''' <summary>
	''' Name und Pfad der Pdfdatei in denen die gedruckten Bondrucke gespeichert werden
	''' </summary>
	''' <value>Dateiname und Pfad</value>
	''' <returns>Dateiname und Pfad</returns>
	Public ReadOnly Property DocFile() As String
		Get
			' The name is cached. An empty result (no DocPath) is stored as String.Empty, whose
			' length is 0, so it is computed again on the next read.
			If Len(mDocFile) = 0 Then
				For Each sign As Char In IO.Path.GetInvalidFileNameChars
					' Writing back through JobName makes the cleaned name permanent. The setter's
					' reset of mDocFile happens before mDocFile is assigned below.
					JobName = Replace(JobName, sign, "")
				Next
				' For example, JobName "Rechnung:5" is cleaned to "Rechnung5", gets ".pdf" added,
				' and is combined with DocPath by clsRtm.MakePath. The ".pdf" check is
				' case-sensitive, so "X.PDF" becomes "X.PDF.pdf".
				mDocFile = If(Len(DocPath) > 0, clsRtm.MakePath(True, DocPath, JobName & If(Len(JobName) > 0 AndAlso JobName.EndsWith(".pdf"), String.Empty, ".pdf")), String.Empty)
			End If

			Return mDocFile
		End Get
	End Property


	Public ReadOnly Property PageCount() As Integer
		Get
			' Counts the pages, not the commands.
			Return PrintPages.Count
		End Get
	End Property

	Public ReadOnly Property Brush() As Brush
		Get
			' Returns Nothing when no ForeColor is set. Otherwise each read creates a new brush.
			Return If(Not ForeColor.IsEmpty, New SolidBrush(ForeColor), Nothing)

		End Get
	End Property


	Public ReadOnly Property PrintCommands() As List(Of clsPrintCommand)
		Get
			Return mPrintCommands
		End Get
	End Property

	Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' öffnet einen Druckjob. Sollte mal nicht ein BondrucItem und ein Namen als Variable mitgegeben werden
	''' </summary>
	''' <param name="name">Jobname</param>
	''' <remarks></remarks>
	Sub New(ByVal name As String)
		Me.New()
		' An empty name leaves JobName as Nothing because the setter ignores it.
		JobName = name
	End Sub


	''' <summary>
	''' Einen Druckdienst zu einem Druckjob hinzufügen
	''' </summary>
	''' <param name="newPrintCommand">Printdienst</param>
	''' <param name="PageIndex">Der Index der Seite (-1 für letzte Seite, 0 für erste Seite)</param>
	''' <remarks></remarks>
	Sub AddPrintCommand(ByVal newPrintCommand As clsPrintCommand, Optional ByVal PageIndex As Integer = -1, Optional InsertIndex As Integer = -1)
		' Any failure is caught and shown in a message box, and the command is then not added.
		' This covers a job without pages, where Last and First throw, and an out-of-range page or
		' insert index.
		Try
			Dim printCommands As New List(Of clsPrintCommand)
			' -1 picks the last page and 0 the first. Any other value is used as a list index, so
			' -2 ends in the error message rather than counting from the end.
			Select Case PageIndex
				Case -1
					printCommands = PrintPages.Last.PrintCommands
				Case 0
					printCommands = PrintPages.First.PrintCommands
				Case Else
					printCommands = PrintPages(PageIndex).PrintCommands
			End Select

			' -1 appends. Any other value inserts before that position, so 0 puts the command
			' first and drawn earliest if pages draw in list order.
			If InsertIndex = -1 Then
				printCommands.Add(newPrintCommand)
			Else
				printCommands.Insert(InsertIndex, newPrintCommand)
			End If


		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub

#End Region

	''' <summary>
	''' Gibt als Text den Inhalt der Eigenschaft "Jobname" aus.
	''' </summary>
	''' <returns>Jobname</returns>
	''' <remarks></remarks>
	Overrides Function ToString() As String
		' Returns Nothing if no name was ever set.
		Return JobName
	End Function


End Class

''' <summary>
''' Holds display and configuration data for one program or menu entry. Nothing in the class acts on
''' the values.
''' </summary>
<ComVisible(False)> Public Class clsProgItem2

	Private mID As Integer
	Private mCaption As String
	Private mTooltipText As String
	Private mMenuCaption As String
	Private mConfigType As ConfigTypes
	Private mIconIndex As Integer
	Private mStatus As GUIStates
	Private mCategory As Integer
	Private mKeyWords As String


	<ComVisible(False)>
	Public Enum ConfigTypes
		NoConfig

		StandardConfig

		AppConfig
	End Enum
	<ComVisible(False)>
	Public Enum GUIStates
		GUINothing = 0

		GUIVisible = 1

		GUIEnabled = 2

		GUIChecked = 4

		''' <summary>
		''' GUIStates values are bit flags. GUINormal is 3 (Enabled 2 Or Visible 1), and adding
		''' GUIChecked gives 7.
		''' </summary>
		GUINormal = GUIEnabled Or GUIVisible
	End Enum

	Sub New()
		MyBase.New()
	End Sub
	Public Property KeyWords As String
		Get
			Return mKeyWords
		End Get
		Set(value As String)
			mKeyWords = value
		End Set
	End Property

	Public Property Category As Integer
		Get
			Return mCategory
		End Get
		Set(value As Integer)
			mCategory = value
		End Set
	End Property

	''' <summary>
	''' Can hold a combination of GUIStates flags. Test single states with And rather than with
	''' equality.
	''' </summary>
	Property Status As GUIStates
		Get
			Return mStatus

		End Get
		Set(value As GUIStates)
			mStatus = value
		End Set
	End Property
	Property IconIndex As Integer
		Get
			Return mIconIndex
		End Get
		Set(value As Integer)
			mIconIndex = value
		End Set
	End Property

	Property ConfigType As ConfigTypes
		Get
			Return mConfigType
		End Get
		Set(value As ConfigTypes)
			mConfigType = value
		End Set
	End Property

	Property MenuCaption As String
		Get
			Return mMenuCaption
		End Get
		Set(value As String)
			mMenuCaption = value
		End Set
	End Property

	Property Tooltiptext As String
		Get
			Return mTooltipText
		End Get
		Set(value As String)
			mTooltipText = value
		End Set
	End Property


	Public Property Caption As String
		Get
			Return mCaption
		End Get
		Set(value As String)
			mCaption = value
		End Set
	End Property


	Property ID As Integer
		Get
			Return mID
		End Get
		Set(value As Integer)
			mID = value
		End Set
	End Property

End Class
