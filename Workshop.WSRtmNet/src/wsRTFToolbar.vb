' Supplies the editing toolbar for a wsRTF text box, in one of two layouts: a plain-text layout
' with whole-control font sizing, and an RTF layout with clipboard, character, paragraph, bullet
' and font-dialog buttons. Setting IsRTF clears and rebuilds the buttons from the Options flags
' and from any variable list, so Options, Variable and Textfeld must be set before IsRTF. Clicks
' arrive in wsRTFToolbar_ItemClicked, which edits the selection of Textfeld.ExtendedRTFBox
' directly. Selection changes in the text box flow back through Textfeld_SelectionChanged to
' update the check states of the buttons. Add-ins are kept in 1-based parallel arrays, slot 0
' unused, and started by button ID.
#Region "Imports"
Option Strict On
Option Explicit On

Imports System.Windows.Forms
#End Region

<System.Runtime.InteropServices.ComVisible(False)> Public Class wsRTFToolbar : Inherits WSRtmNet.wsToolbar

#Region "Declarations"
''' <summary>
''' Offset size for superscript and subscript; the click handler writes the same size as the
''' literals +5 and -5 into SelectionCharOffset.
''' </summary>
Private Const WERTHOCHTIEFGESTELLT As Integer = 5
''' <summary>
''' Bullet indent that is written to BulletIndent on every bullet toggle, before SelectionBullet is
''' flipped.
''' </summary>
Private Const WERTBULLET As Integer = 50

Private mReferenz As iBigeditAddin
''' <summary>
''' Number of registered add-ins; mAddIns and mAddInButtonIndex are used from index 1 to this count,
''' and each add-in's button index sits at the same position as the add-in.
''' </summary>
Private mAddInCount As Integer
Private mAddIns() As iEditAddIn
Private mAddInButtonIndex() As Integer

''' <summary>
''' Bit flags from Declarations.eBigEdit; each feature is tested with And against zero, so a cleared
''' bit means the feature is allowed.
''' </summary>
Private m_Options As Declarations.eBigEdit
Private m_IsRTF As Boolean

Private mVars() As String
''' <summary>
''' Set only by Variable, and never reset here; while True, the RTF layout gains the variable-list
''' button.
''' </summary>
Private mVarsVorhanden As Boolean
Private ReadOnly mExtractedVars As String

''' <summary>
''' Raised with Keys.F10 when the "Text übernehmen" button is clicked.
''' </summary>
Public Event Ready(ByVal Key As Keys)

Private WithEvents mTextfeld As wsRTF

''' <summary>
''' Button IDs shared by both layouts; ebGroesser/ebAusschneiden are both 6 and ebKleiner/ebKopieren
''' both 7, so the click handler tells them apart by checking m_IsRTF first. ebAddIn (-1) is the ID
''' given to every add-in button.
''' </summary>
Public Enum eButtons
   ebAddIn = -1
   ebF10 = 0
   ebPrint = 2
   ebSuchen = 4
   ebSpell = 5
   ebGroesser = 6
   ebKleiner = 7
   ebAusschneiden = 6
   ebKopieren = 7
   ebEinfuegen = 8
   ebFormat = 9
   ebUndo = 10
   ebFett = 12
   ebKursiv = 13
   ebUnterstrichen = 14
   ebDurchgestrichen = 15
   ebHochGestellt = 16
   ebTiefGestellt = 17
   ebGroesserRTF = 18
   ebKleinerRTF = 19
   ebLinksbuendig = 21
   ebZentriert = 22
   ebRechtsbuendig = 23
   ebBlocksatz = 24
   ebBullet = 26
   ebSchriftart = 27
   ebVariable = 29

   ebMin = 0
   ebMax = 29
End Enum
''' <summary>
''' State for the format painter: fFont holds the captured font, fPaint the step (0 unused, 1
''' capture pending, 2 waiting to apply, 3 idle).
''' </summary>
Private fFont As Font
Private fPaint As Integer
#End Region

#Region "Constructor"
Public Sub New()
   MyBase.New()
   InitializeComponent()
   ' The toolbar stays disabled until a non-null Textfeld is assigned.
   Enabled = False
End Sub
#End Region

Public Property Textfeld() As wsRTF
   Get
      Return mTextfeld
   End Get
   Set(ByVal Value As wsRTF)
      mTextfeld = Value
      ' Assigning Nothing disables the toolbar again, so clicks never reach a null text box
      ' through this path.
      Enabled = mTextfeld IsNot Nothing
   End Set
End Property

#Region "Private Functions"
''' <summary>
''' Formatpinsel
''' </summary>
Private Sub FPainter()
   ' Moves the format painter one step. Step 1 captures the selection font, goes to step 2 and
   ' collapses the selection. Step 2 applies that font to the current selection on the next left
   ' mouse-up and unchecks the button. Step 3 stays idle. Any error, such as a null font, is
   ' silently skipped.
   On Error Resume Next
   If fPaint = 1 Then
      fFont = mTextfeld.ExtendedRTFBox.SelectionFont
      fPaint = 2
      mTextfeld.ExtendedRTFBox.SelectionLength = 0
   ElseIf fPaint = 2 Then
      mTextfeld.ExtendedRTFBox.SelectionFont = fFont
      fPaint = 3
      ToolbarButton(eButtons.ebFormat).Checked = False
   ElseIf fPaint = 3 Then
      fPaint = 3
   End If
End Sub
Public Property IsRTF() As Boolean
   Get
      Return m_IsRTF
   End Get
   Set(ByVal Value As Boolean)
      ' Every set rebuilds the whole toolbar, so the stored value must be in place before the
      ' layout checks below read it through the IsRTF getter.
      m_IsRTF = Value
      Me.Clear()
      ' The add-in count restarts at zero because the spelling add-in is registered again during
      ' the rebuild.
      mAddInCount = 0
      'Teil 1
      CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebF10, wsIcons.eIcons.OK, "Text übernehmen")
      CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator)
      'Teil 2
      If (m_Options And Declarations.eBigEdit.NotPrintable) = 0 Then
         CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebPrint, wsIcons.eIcons.DRUCKER, "Text drucken")
         CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator)
      End If
      'Teil 3
      CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebSuchen, wsIcons.eIcons.SUCHEN, "Suchen im Text")
      ' Spell checking is offered only for editable text.
      If (m_Options And Declarations.eBigEdit.ReadOnly) = 0 Then
         CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebSpell, wsIcons.eIcons.RECHTSCHREIBPRUEFUNG, "Rechtschreibprüfung starten")
         ' The spell add-in receives the current item count, the text box and the layout. It is
         ' kept only if Init succeeds; otherwise it is disposed.
         Dim MySpell As wsSpelling = New wsSpelling()
            If (MySpell.Init(Me.ItemsCount(), mTextfeld, Value)) Then
               mAddInCount = mAddInCount + 1
               ' The count is raised first and then used as the upper bound, so the first add-in
               ' lands at index 1. The button index stored beside it is the position of the spell
               ' button just created.
               ReDim Preserve mAddIns(mAddInCount)
               ReDim Preserve mAddInButtonIndex(mAddInCount)
               mAddIns(mAddInCount) = MySpell
               mAddInButtonIndex(mAddInCount) = ItemsCount() - 1
            Else
               MySpell.Dispose()
            End If
      End If
      ' The plain layout offers only whole-control font size buttons, and only when the FixedFont
      ' flag is clear.
      If IsRTF = False Then
         If (m_Options And Declarations.eBigEdit.FixedFont) = 0 Then
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebGroesser, wsIcons.eIcons.SCHRIFT_GROESSER, "Schriftgröße erhöhen")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebKleiner, wsIcons.eIcons.SCHRIFT_KLEINER, "Schriftgröße verringern")
         End If
      Else
         ' A read-only RTF box gets no editing buttons at all beyond find and spell.
         If (m_Options And Declarations.eBigEdit.ReadOnly) = 0 Then
            'Zwischenablage
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebAusschneiden, wsIcons.eIcons.ZWISCHENABLAGE_AUSSCHNEIDEN, "Ausschneiden")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebKopieren, wsIcons.eIcons.ZWISCHENABLAGE_KOPIEREN, "Kopieren")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebEinfuegen, wsIcons.eIcons.ZWISCHENABLAGE_EINFUEGEN, "Einfügen")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebFormat, wsIcons.eIcons.TEXT_FORMAT_UEBERNEHMEN, "Format des markierten Textes übernehmen")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebUndo, wsIcons.eIcons.RUECKGAENGIG, "Rückgängig")
            ' The undo button is created but hidden, so its ID still resolves through
            ' ToolbarButton.
            ToolbarButton(eButtons.ebUndo).Visible = False
            CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator)
            'Text formatieren
            CreateToolbarItem(wsToolbar.eItemStyle.tbrCheck, eButtons.ebFett, wsIcons.eIcons.SCHRIFT_FETT, "Fettdruck ein/aus")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrCheck, eButtons.ebKursiv, wsIcons.eIcons.SCHRIFT_KURSIV, "Kursivdruck ein/aus")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrCheck, eButtons.ebUnterstrichen, wsIcons.eIcons.SCHRIFT_UNTERSTRICHEN, "Unterstreichung ein/aus")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrCheck, eButtons.ebDurchgestrichen, wsIcons.eIcons.SCHRIFT_DURCHGESTRICHEN, "Durchstreichung ein/aus")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrCheck, eButtons.ebHochGestellt, wsIcons.eIcons.SCHRIFT_HOCHGESTELLT, "Hochstellen ein/aus")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrCheck, eButtons.ebTiefGestellt, wsIcons.eIcons.SCHRIFT_TIEFGESTELLT, "Tiefstellen ein/aus")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebGroesserRTF, wsIcons.eIcons.SCHRIFT_GROESSER, "Größe des markierten Textes um 1 Punkt vergrößern")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebKleinerRTF, wsIcons.eIcons.SCHRIFT_KLEINER, "Größe des markierten Textes um 1 Punkt verringern")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator)
            'Text ausrichten
            CreateToolbarItem(wsToolbar.eItemStyle.tbrButtonGroup, eButtons.ebLinksbuendig, wsIcons.eIcons.TEXT_AUSRICHTUNG_LINKSBUENDIG, "Absatz linksbündig ausrichten")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrButtonGroup, eButtons.ebZentriert, wsIcons.eIcons.TEXT_AUSRICHTUNG_ZENTRIERT, "Absatz zentriert ausrichten")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrButtonGroup, eButtons.ebRechtsbuendig, wsIcons.eIcons.TEXT_AUSRICHTUNG_RECHTSBUENDIG, "Absatz rechtsbündig ausrichten")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrButtonGroup, eButtons.ebBlocksatz, wsIcons.eIcons.TEXT_AUSRICHTUNG_BLOCKSATZ, "Text gleichmäßig zwischen den Seitenrändern anordnen")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator)
            'Liste
            CreateToolbarItem(wsToolbar.eItemStyle.tbrCheck, eButtons.ebBullet, wsIcons.eIcons.TEXT_AUFZAEHLUNG_UNSORTIERT, "Aufzählungszeichen hinzufügen/entfernen")
            CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator)
            'Schrift
            CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebSchriftart, wsIcons.eIcons.SCHRIFT_ART, "Schriftart, Schriftgrad und Schriftfarbe auswählen")
            ' The variable-list button appears only if Variable was called with a bound array
            ' before this rebuild.
            If mVarsVorhanden Then
               CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator)
               'Variable
               CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, eButtons.ebVariable, wsIcons.eIcons.VARIABLENLISTE, "Liste aller verfügbaren Variablen")
            End If
         End If
      End If
   End Set
End Property
Public Property Options() As Declarations.eBigEdit
   Get
      Return m_Options
   End Get
   Set(ByVal Value As Declarations.eBigEdit)
      m_Options = Value
   End Set
End Property
''' <summary>
''' Stores the caller's array reference and sets the flag; an unbound array is ignored and leaves
''' any earlier list in place.
''' </summary>
Public Sub Variable(ByRef NewVars() As String)
   If clsRtm.IsBound(NewVars) Then
      mVars = NewVars
      mVarsVorhanden = True
   End If
End Sub
#End Region

#Region "Eigene Ereignisse der Textfelder"
''' <summary>
''' Mirrors the formatting at the caret onto the check buttons, only for an editable RTF layout,
''' since otherwise those buttons do not exist.
''' </summary>
Private Sub Textfeld_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mTextfeld.WSSelectionChanged
   With mTextfeld.ExtendedRTFBox
      If (m_Options And Declarations.eBigEdit.ReadOnly) = 0 Then
         If m_IsRTF Then
            If Not .SelectionFont Is Nothing Then
               ' A selection that mixes fonts yields a null SelectionFont; then the four style
               ' buttons keep their previous state.
               Me.ToolbarButton(eButtons.ebFett).Checked = .SelectionFont.Bold
               Me.ToolbarButton(eButtons.ebKursiv).Checked = .SelectionFont.Italic
               Me.ToolbarButton(eButtons.ebUnterstrichen).Checked = .SelectionFont.Underline
               Me.ToolbarButton(eButtons.ebDurchgestrichen).Checked = .SelectionFont.Strikeout
            End If
            'AUFZÄHLUNGSZEICHEN
            Me.ToolbarButton(eButtons.ebBullet).Checked = .SelectionBullet
            'ABSATZFORMATIERUNG
            Select Case .SelectionAlignment
            ' Only the matching alignment button is set True; nothing here clears the other three.
            Case ExtendedRichTextBox.RichTextAlign.Left
               Me.ToolbarButton(eButtons.ebLinksbuendig).Checked = True
            Case ExtendedRichTextBox.RichTextAlign.Center
               Me.ToolbarButton(eButtons.ebZentriert).Checked = True
            Case ExtendedRichTextBox.RichTextAlign.Right
               Me.ToolbarButton(eButtons.ebRechtsbuendig).Checked = True
            Case ExtendedRichTextBox.RichTextAlign.Justify
               Me.ToolbarButton(eButtons.ebBlocksatz).Checked = True
            End Select
            'HOCH-/TIEFSTELLEN
            If .SelectionCharOffset > 0 Then
               ' A positive offset means superscript and a negative one means subscript; both
               ' buttons are cleared at offset zero.
               Me.ToolbarButton(eButtons.ebHochGestellt).Checked = True
               Me.ToolbarButton(eButtons.ebTiefGestellt).Checked = False
            ElseIf .SelectionCharOffset < 0 Then
               Me.ToolbarButton(eButtons.ebTiefGestellt).Checked = True
               Me.ToolbarButton(eButtons.ebHochGestellt).Checked = False
            Else
               Me.ToolbarButton(eButtons.ebTiefGestellt).Checked = False
               Me.ToolbarButton(eButtons.ebHochGestellt).Checked = False
            End If
         End If
      End If
   End With
End Sub
Private Sub Textfeld_WSTextfeldMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mTextfeld.WSTextfeldMouseUp
   ' A left mouse-up after a selection drives the format painter's apply step.
   If e.Button = Windows.Forms.MouseButtons.Left Then FPainter()
End Sub
#End Region

#Region "wsSymbolToolbar UI Events"
Private Sub wsRTFToolbar_ItemClicked(ByVal ItemIndex As Integer, ByVal ID As Integer, ByVal Args As String) Handles MyBase.ItemClicked
   Dim FontRTF As Font, ColorRTF As Color, lFound As Boolean, mCursor As Cursor, cc As Integer

   ' Everything below works on the text box, so a click without a Textfeld does nothing.
   If mTextfeld Is Nothing = False Then
      With mTextfeld.ExtendedRTFBox
         If m_IsRTF Then
            ' RTF commands act on the selection in ExtendedRTFBox; IDs 6 and 7 mean cut and copy
            ' here.
            Select Case ID
            Case eButtons.ebAusschneiden
               ' Clipboard.SetText rejects an empty string, so with nothing selected it fails.
               ' The selection is cleared only when the text reached the clipboard.
               On Error Resume Next
               Clipboard.Clear()
               Err.Clear()
               Clipboard.SetText(.SelectedRtf, TextDataFormat.Rtf)
               If Err.Number = 0 Then .SelectedRtf = Nothing
               On Error GoTo 0

            Case eButtons.ebKopieren
               ' Copy errors, for example with an empty selection, are ignored.
               On Error Resume Next
               Clipboard.SetText(.SelectedRtf, TextDataFormat.Rtf)
               On Error GoTo 0

            Case eButtons.ebEinfuegen
               ' Paste replaces the selection with the clipboard's RTF; failures are ignored.
               On Error Resume Next
               .SelectedRtf = Clipboard.GetText(TextDataFormat.Rtf)
               On Error GoTo 0

            Case eButtons.ebFormat
               ' A second click while waiting to apply cancels the painter. Otherwise the painter
               ' arms at step 1 and captures at once, so the next left mouse-up applies the font.
               If fPaint = 2 Then
                  fPaint = 3
                  ToolbarButton(eButtons.ebFormat).Checked = False
               Else
                  fPaint = 1
                  ToolbarButton(eButtons.ebFormat).Checked = True
               End If
               FPainter()

            Case eButtons.ebFett
               ' Each style button rebuilds the font with that one style bit flipped and keeps the
               ' other bits; a mixed selection (null font) is left unchanged.
               If .SelectionFont IsNot Nothing Then .SelectionFont = New Font(.SelectionFont, If(.SelectionFont.Bold, .SelectionFont.Style And Not FontStyle.Bold, .SelectionFont.Style Or FontStyle.Bold))

            Case eButtons.ebKursiv
               If .SelectionFont IsNot Nothing Then .SelectionFont = New Font(.SelectionFont, If(.SelectionFont.Italic, .SelectionFont.Style And Not FontStyle.Italic, .SelectionFont.Style Or FontStyle.Italic))

            Case eButtons.ebUnterstrichen
               If .SelectionFont IsNot Nothing Then .SelectionFont = New Font(.SelectionFont, If(.SelectionFont.Underline, .SelectionFont.Style And Not FontStyle.Underline, .SelectionFont.Style Or FontStyle.Underline))
            Case eButtons.ebDurchgestrichen
               If .SelectionFont IsNot Nothing Then .SelectionFont = New Font(.SelectionFont, If(.SelectionFont.Strikeout, .SelectionFont.Style And Not FontStyle.Strikeout, .SelectionFont.Style Or FontStyle.Strikeout))
            Case eButtons.ebHochGestellt
               ' Superscript toggles. Offset 0 or -5 becomes +5, and any other value, such as +5,
               ' becomes 0. The subscript button is always unchecked here.
               If .SelectionCharOffset = 0 Then
                  .SelectionCharOffset = 5
                  ToolbarButton(eButtons.ebTiefGestellt).Checked = False
               ElseIf (.SelectionCharOffset = 0) Or (.SelectionCharOffset = -5) Then
                  ToolbarButton(eButtons.ebTiefGestellt).Checked = False
                  .SelectionCharOffset = 5
               Else
                  ToolbarButton(eButtons.ebTiefGestellt).Checked = False
                  .SelectionCharOffset = 0
               End If
            Case eButtons.ebTiefGestellt
               ' Subscript mirrors superscript: 0 or +5 becomes -5, and anything else returns to
               ' 0.
               If (.SelectionCharOffset = 0) Or (.SelectionCharOffset = 5) Then
                  ToolbarButton(eButtons.ebHochGestellt).Checked = False
                  .SelectionCharOffset = -5
               Else
                  ToolbarButton(eButtons.ebHochGestellt).Checked = False
                  .SelectionCharOffset = 0
               End If

            ' Grows the selection by 1 point and shows the new name and size in the status bar,
            ' e.g. 10pt becomes 11pt.
            Case eButtons.ebGroesserRTF
               If .SelectionFont Is Nothing = False Then
                  .SelectionFont = New Font(.SelectionFont.FontFamily, .SelectionFont.SizeInPoints + 1, .SelectionFont.Style)
                  mTextfeld.StatusbarText = .SelectionFont.Name & " " & .SelectionFont.SizeInPoints & "pt"
               End If
            Case eButtons.ebKleinerRTF
               If .SelectionFont Is Nothing = False Then
                  ' Shrinks only above 1 point, so 2pt becomes 1pt and 1pt stays.
                  If .SelectionFont.SizeInPoints > 1 Then
                     .SelectionFont = New Font(.SelectionFont.FontFamily, .SelectionFont.SizeInPoints - 1, .SelectionFont.Style)
                     mTextfeld.StatusbarText = .SelectionFont.Name & " " & .SelectionFont.SizeInPoints & "pt"
                  End If
               End If

            Case eButtons.ebLinksbuendig
               .SelectionAlignment = ExtendedRichTextBox.RichTextAlign.Left
            Case eButtons.ebZentriert
               .SelectionAlignment = ExtendedRichTextBox.RichTextAlign.Center
            Case eButtons.ebRechtsbuendig
               .SelectionAlignment = ExtendedRichTextBox.RichTextAlign.Right
            Case eButtons.ebBlocksatz
               .SelectionAlignment = ExtendedRichTextBox.RichTextAlign.Justify

            Case eButtons.ebBullet
               .BulletIndent = WERTBULLET
               .SelectionBullet = Not .SelectionBullet

            Case eButtons.ebSchriftart
               ' The font dialog takes the current font and colour by reference; on OK both are
               ' written back. The selection-changed event is then raised so the check buttons
               ' match the new font.
               FontRTF = .SelectionFont
               ColorRTF = .SelectionColor
               If (clsStandarddialoge.ShowFont(FontRTF, ColorRTF, clsStandarddialoge.eFontDialogFlags.AllowColorSelection, Nothing)) Then
                  .SelectionFont = FontRTF
                  .SelectionColor = ColorRTF
                  mTextfeld.SelectionChangedEvent(Nothing, Nothing)
               End If
            End Select
         Else
            ' Plain layout: IDs 6 and 7 resize the control's whole font in steps of 2 points,
            ' without the style.
            Select Case ID
            Case eButtons.ebGroesser
               With mTextfeld
                  ' The limit is checked before adding, so 39pt can still grow to 41pt, while 40pt
                  ' stays.
                  If .Font.SizeInPoints < 40 Then
                     mTextfeld.Font = New Font(.Font.FontFamily, .Font.SizeInPoints + 2)
                  End If
               End With
            Case eButtons.ebKleiner
               With mTextfeld
                  ' Likewise 7pt can shrink to 5pt, while 6pt stays.
                  If .Font.SizeInPoints > 6 Then
                     mTextfeld.Font = New Font(.Font.FontFamily, .Font.SizeInPoints - 2)
                  End If
               End With
            End Select
         End If
         ' Commands shared by both layouts run after the layout-specific switch.
         Select Case ID
         Case eButtons.ebF10
            RaiseEvent Ready(Keys.F10)
         Case eButtons.ebSuchen
            mTextfeld.FindReplace()
         Case eButtons.ebPrint
            mTextfeld.Drucken(False)
         Case Else
            ' The variable button, when present, does nothing in this handler; every other
            ' unmatched ID is offered to the add-ins.
            If ID = eButtons.ebVariable And mVarsVorhanden Then
            Else
               'Addins überprüfen
               lFound = False
               ' Each registered add-in whose stored button index equals the ID is started with
               ' the text box and the layout. The wait cursor is shown while it runs and the
               ' previous cursor is restored afterwards.
               For cc = 1 To mAddInCount
                  If mAddInButtonIndex(cc) = ID And mAddIns(cc) Is Nothing = False Then
                     mCursor = mTextfeld.Cursor
                     mTextfeld.Cursor = Cursors.WaitCursor
                     lFound = mAddIns(cc).Start(ID, mTextfeld, m_IsRTF)
                     mTextfeld.Cursor = mCursor
                  End If
               Next
            End If
         End Select
      End With
   End If
End Sub
#End Region

#Region "Referenz"
Public Property Referenz() As iBigeditAddin
   Get
      Return mReferenz
   End Get
   Set(ByVal Value As iBigeditAddin)
      Dim iAddIn As wsRtmNet.iEditAddIn, lAddInCount As Integer, nCounter As Integer, nKey As String, nStyle As Workshop.WSRtmNet.wsToolbar.eItemStyle
      Dim lIcon As wsIcons.eIcons
      ' Clearing the reference disposes every add-in in slots 1 to mAddInCount, passing each its
      ' button index, and empties those slots.
      If Value Is Nothing Then
         If mReferenz Is Nothing = False Then
            For nCounter = 1 To mAddInCount
               mAddIns(nCounter).DisposeAddIn(mAddInButtonIndex(nCounter))
               mAddIns(nCounter) = Nothing
            Next
         End If
         mReferenz = Nothing
      Else
         ' A new reference is accepted only while none is set; to replace one, set Nothing first.
         If mReferenz Is Nothing Then
            mReferenz = Value
            lAddInCount = mReferenz.Count()
            ' The loop walks the reference's add-ins from 1 to Count. The out values are reset
            ' before each query so one that fails does not inherit the previous add-in's key,
            ' style, icon or object.
            For nCounter = 1 To lAddInCount
               'Zurücksetzen
               nKey = Nothing : nStyle = eItemStyle.tbrDefault : lIcon = wsIcons.eIcons.NOICON : iAddIn = Nothing
               'Abfragen
               If mReferenz.AddIn(nCounter, nKey, nStyle, Nothing, lIcon, iAddIn) Then
                  ' An add-in without an icon is shown with the variable-list icon.
                  If lIcon = wsIcons.eIcons.NOICON Then lIcon = wsIcons.eIcons.VARIABLENLISTE
                  ' Add-in buttons all carry ID ebAddIn; the value returned by CreateToolbarItem
                  ' is stored back on the reference as that add-in's ID.
                  mReferenz.AddInID(nCounter) = CreateToolbarItem(nStyle, eButtons.ebAddIn, lIcon, nKey)
               End If
            Next
         End If
      End If
   End Set
End Property
#End Region

End Class
