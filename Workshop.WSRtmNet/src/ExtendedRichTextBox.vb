Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

''' <summary>
''' RichTextBox with the paragraph and character settings the RTF editor (wsRTF) uses. Alignment,
''' bullets, offsets and font styles go to the box itself; justification is written into the RTF of
''' the selected paragraphs (\qj), spacing and numbering are kept for the selection.
''' </summary>
<ComVisible(False)>
Public Class ExtendedRichTextBox
  Inherits RichTextBox

  ''' <summary>Values as PARAFORMAT's wAlignment.</summary>
  Public Enum RichTextAlign
    Left = 1
    Right = 2
    Center = 3
    Justify = 4
  End Enum

  Public Enum OffsetType
    None = 0
    Superscript = 1
    Subscript = 2
  End Enum

  Private Const OFFSET As Integer = 5

  Private mSpaceBefore As Integer
  Private mSpaceAfter As Integer
  Private mLineSpacing As ParaLineSpacing
  Private mListStyle As ParaListStyle

#Region "Nested types"

  Public Structure CharStyle
    Public Bold As Boolean
    Public Italic As Boolean
    Public Underline As Boolean
    Public Strikeout As Boolean
    Public Link As Boolean
  End Structure

  Public Structure ParaLineSpacing
    ''' <summary>Values as PARAFORMAT2's bLineSpacingRule, Unknown when not read.</summary>
    Public Enum LineSpacingStyle
      Unknown = -1
      [Single] = 0
      OneAndHalf = 1
      [Double] = 2
      AtLeast = 3
      Exactly = 4
      Multiple = 5
    End Enum
    Public SpacingStyle As LineSpacingStyle
    ''' <summary>Line spacing in twips for AtLeast and Exactly.</summary>
    Public ExactSpacing As Integer
  End Structure

  Public Structure ParaListStyle
    ''' <summary>Values as PARAFORMAT2's wNumbering.</summary>
    Public Enum ListType
      None = 0
      Bullet = 1
      Arabic = 2
      LowerCaseLetter = 3
      UpperCaseLetter = 4
      LowerCaseRoman = 5
      UpperCaseRoman = 6
    End Enum
    ''' <summary>Values as PARAFORMAT2's wNumberingStyle.</summary>
    Public Enum ListStyle
      NumberAndParenthesis = &H0
      NumberInParenthesis = &H100
      NumberAndPeriod = &H200
      NumberOnly = &H300
      NoNumber = &H400
    End Enum
    Public Type As ListType
    Public Style As ListStyle
    Public NumberingStart As Integer
    Public BulletCharCode As Integer
  End Structure

  ' OLE types of the rich edit interfaces (MS.API IRichEditOle and IRichEditOleCallback).
  <ComImport, Guid("0000010E-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
  Public Interface IDataObject
  End Interface
  <ComImport, Guid("0000000B-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
  Public Interface IStorage
  End Interface
  <ComImport, Guid("00000112-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
  Public Interface IOleObject
  End Interface
  <ComImport, Guid("00000118-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
  Public Interface IOleClientSite
  End Interface
  <ComImport, Guid("00000116-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
  Public Interface IOleInPlaceFrame
  End Interface
  <ComImport, Guid("00000117-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
  Public Interface IOleInPlaceActiveObject
  End Interface

  <StructLayout(LayoutKind.Sequential)>
  Public Class REOBJECT
    Public cbStruct As Integer = Marshal.SizeOf(GetType(REOBJECT))
    Public cp As Integer
    Public clsid As Guid
    Public poleobj As IntPtr
    Public pstg As IntPtr
    Public polesite As IntPtr
    Public sizel As Size
    Public dvaspect As UInteger
    Public dwFlags As UInteger
    Public dwUser As UInteger
  End Class

  <StructLayout(LayoutKind.Sequential)>
  Public Structure OLEINPLACEFRAMEINFO
    Public cb As Integer
    Public fMDIApp As Integer
    Public hwndFrame As IntPtr
    Public haccel As IntPtr
    Public cAccelEntries As Integer
  End Structure

  <Flags>
  Public Enum GETOBJECTOPTIONS As UInteger
    REO_GETOBJ_NO_INTERFACES = 0
    REO_GETOBJ_POLEOBJ = 1
    REO_GETOBJ_PSTG = 2
    REO_GETOBJ_POLESITE = 4
    REO_GETOBJ_ALL_INTERFACES = 7
  End Enum

  Public Enum GETCLIPBOARDDATAFLAGS As UInteger
    RECO_PASTE = 0
    RECO_DROP = 1
    RECO_COPY = 2
    RECO_CUT = 3
    RECO_DRAG = 4
  End Enum

  Public Enum CLIPFORMAT As Integer
    CF_TEXT = 1
    CF_BITMAP = 2
    CF_METAFILEPICT = 3
    CF_DIB = 8
    CF_UNICODETEXT = 13
    CF_ENHMETAFILE = 14
  End Enum

#End Region

  ''' <summary>
  ''' Mono's RichTextBox reads the RTF as ASCII, so characters above 127 that stand in it as they are
  ''' (the RTF that ConvertToRTF builds, for example) become "?"; written as \uN? they are read.
  ''' Text that is no RTF (Nothing, or not starting with "{\rtf") is set as plain text, as the Windows control does.
  ''' </summary>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Shadows Property Rtf As String
    Get
      Return MyBase.Rtf
    End Get
    Set(value As String)
      If value Is Nothing OrElse Not value.StartsWith("{\rtf", StringComparison.Ordinal) Then Text = value : Return
      MyBase.Rtf = Regex.Replace(value, "[^\x00-\x7F]", Function(Z) "\u" & AscW(Z.Value) & "?")
    End Set
  End Property

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Shadows Property SelectionAlignment As RichTextAlign
    Get
      Select Case MyBase.SelectionAlignment
        Case HorizontalAlignment.Center : Return RichTextAlign.Center
        Case HorizontalAlignment.Right : Return RichTextAlign.Right
      End Select
      Return If(Regex.IsMatch(If(MyBase.SelectedRtf, ""), "\\qj(?![a-z])"), RichTextAlign.Justify, RichTextAlign.Left)
    End Get
    Set(value As RichTextAlign)
      Dim s As Integer = SelectionStart, l As Integer = SelectionLength
      Select Case value
        Case RichTextAlign.Center : MyBase.SelectionAlignment = HorizontalAlignment.Center
        Case RichTextAlign.Right : MyBase.SelectionAlignment = HorizontalAlignment.Right
        Case Else : MyBase.SelectionAlignment = HorizontalAlignment.Left
      End Select
      ' Mono's box has no justified paragraphs; there the paragraph stays left-aligned.
      If value = RichTextAlign.Justify AndAlso TextLength > 0 AndAlso Type.GetType("Mono.Runtime") Is Nothing Then
        ' Whole paragraphs: from the line break before the selection to the one after it.
        Dim a As Integer = If(s > 0, Text.LastIndexOf(vbLf, s - 1) + 1, 0)
        Dim e As Integer = Text.IndexOf(vbLf, s + l)
        [Select](a, If(e < 0, TextLength, e) - a)
        SelectedRtf = Regex.Replace(Regex.Replace(SelectedRtf, "\\q[lrcj](?![a-z])", ""), "\\pard(?![a-z])", "\pard\qj")
        [Select](s, l)
      End If
    End Set
  End Property

  ''' <summary>Space before the selected paragraphs, in twips.</summary>
  Public Property SelectionSpaceBefore As Integer
    Get
      Return mSpaceBefore
    End Get
    Set(value As Integer)
      mSpaceBefore = value
    End Set
  End Property

  ''' <summary>Space after the selected paragraphs, in twips.</summary>
  Public Property SelectionSpaceAfter As Integer
    Get
      Return mSpaceAfter
    End Get
    Set(value As Integer)
      mSpaceAfter = value
    End Set
  End Property

  Public Property SelectionLineSpacing As ParaLineSpacing
    Get
      Return mLineSpacing
    End Get
    Set(value As ParaLineSpacing)
      mLineSpacing = value
    End Set
  End Property

  ''' <summary>Bullets go to the box; numbering is kept with the selection.</summary>
  Public Property SelectionListType As ParaListStyle
    Get
      If SelectionBullet Then mListStyle.Type = ParaListStyle.ListType.Bullet
      Return mListStyle
    End Get
    Set(value As ParaListStyle)
      mListStyle = value
      SelectionBullet = (value.Type = ParaListStyle.ListType.Bullet)
    End Set
  End Property

  Public Property SelectionOffsetType As OffsetType
    Get
      Return If(SelectionCharOffset > 0, OffsetType.Superscript, If(SelectionCharOffset < 0, OffsetType.Subscript, OffsetType.None))
    End Get
    Set(value As OffsetType)
      SelectionCharOffset = If(value = OffsetType.Superscript, OFFSET, If(value = OffsetType.Subscript, -OFFSET, 0))
    End Set
  End Property

  Public Property SelectionCharStyle As CharStyle
    Get
      Dim f As Font = SelectionFont
      If f Is Nothing Then Return Nothing
      Return New CharStyle With {.Bold = f.Bold, .Italic = f.Italic, .Underline = f.Underline, .Strikeout = f.Strikeout}
    End Get
    Set(value As CharStyle)
      Dim f As Font = If(SelectionFont, Font)
      Dim st As FontStyle = If(value.Bold, FontStyle.Bold, 0) Or If(value.Italic, FontStyle.Italic, 0) Or
                            If(value.Underline, FontStyle.Underline, 0) Or If(value.Strikeout, FontStyle.Strikeout, 0)
      If st <> f.Style Then SelectionFont = New Font(f, st)
    End Set
  End Property

  ''' <summary>SelectionFont with the size always read as points, whatever unit the font names.</summary>
  Public Property SelectionFont2 As Font
    Get
      Return SelectionFont
    End Get
    Set(value As Font)
      If value IsNot Nothing Then SelectionFont = New Font(value.FontFamily, value.Size, value.Style, GraphicsUnit.Point)
    End Set
  End Property

  ''' <summary>
  ''' Moves the caret from its place up to the next of the characters in Chars: backwards (Direction
  ''' below 0) it stops just behind that character, or at the start of the text when there is none,
  ''' forwards just before it. With SelectText the passed text is selected. False, with the caret
  ''' unmoved, when none is found forwards.
  ''' </summary>
  Public Function UpTo(ByVal Chars As String, ByVal Direction As Integer, ByVal SelectText As Boolean) As Boolean
    Dim Start As Integer = SelectionStart, Pos As Integer
    If Direction < 0 Then
      Pos = If(Start > 0, Text.LastIndexOfAny(Chars.ToCharArray(), Start - 1), -1)
      [Select](Pos + 1, If(SelectText, Start - Pos - 1, 0))
    Else
      Pos = Text.IndexOfAny(Chars.ToCharArray(), Start + SelectionLength)
      If Pos < 0 Then Return False
      If SelectText Then [Select](Start, Pos - Start) Else SelectionStart = Pos
    End If
    Return True
  End Function

End Class
