' Builds a data-entry form at run time from an array of WSIO field definitions and relays user
' actions back to the host by field number. Create reads the definitions once and places, for each
' field, an edit field, checkbox, rich-text box, function button or info picture and label onto
' tab pages and group boxes. It keeps every control in parallel arrays that share the field's
' index. The event handlers find the sender's slot with clsRtm.SearchCtrlInArray and raise the
' form's own events (Change, GotFocus, Validate, FKey, MemoKetteClick and others) with that index.
' Shared state such as mFeld, mLinked, LastCtrl and Currframe is filled by Create, so the handlers
' and public members that read it depend on Create having run first. Drucken prints the current
' values in the same row and column grid the form uses.
Option Explicit On

<System.Runtime.InteropServices.ComVisible(False)>
Partial Public Class frmIOM

   ''' <summary>
   ''' Tells which kind of side window a field's button stands for; it travels with MemoKetteClick
   ''' and selects the lookup list in FeldNr and the caption text in MemoKetteVorhanden.
   ''' </summary>
   <System.Runtime.InteropServices.ComVisible(False)>
   Enum ButtonTyp
      TypMemo
      TypKette
      TypProperties
   End Enum

   '--?? Create max. Anzahl Control wird dynamisch verteilt
   Private Const VERTICALGAP As Integer = 2
   Private Const BUTTONGAP As Integer = 2

   ''' <summary>
   ''' Marker texts shown in a memo, chain or property field; MemoKetteVorhanden writes them in
   ''' upper case when data exists and in lower case when it is empty, for example "KETTE" versus
   ''' "kette".
   ''' </summary>
   Private Const MEMOTEXT As String = "Memo"
   Private Const KETTETEXT As String = "Kette"
   Private Const PROPERTYTEXT As String = "Props"

   ''' <summary>
   ''' Edit fields indexed by field number 1..mFelder. Slot 0 is a hidden template made in the
   ''' constructor, and its height and font are copied to every edit field Create builds. Slots of
   ''' checkbox fields stay Nothing.
   ''' </summary>
   Public IO() As Editfield

   ''' <summary>
   ''' All control arrays below use the same index as IO and mFeld; slot i holds field i's control
   ''' of that kind or Nothing. CreateGroup, Resize and ShowInfos test for Nothing because of this.
   ''' </summary>
   Private mlblTitel() As Label
   Private mimgBild() As PictureBox
   Private moptButton() As RadioButton
   Private mRTFBox() As wsRTF
   ''' <summary>
   ''' Public so the host can read checkbox states directly by field number, just as it reads IO.
   ''' </summary>
   Public mchkBox() As CheckBox
   Private mcmdFunktion() As Button
   ''' <summary>
   ''' Bit flags inside WSIO.Nachkomma. &amp;H10 starts a new tab page (also tested in Drucken).
   ''' &amp;H20 on a rich-text field picks the plain font and makes BigEdit read-only. &amp;H40
   ''' opens or closes a group box. The low three bits carry decimals or check style elsewhere.
   ''' </summary>
   Private Const NKNEUESEITE As Integer = &H10
   Private Const NKRTFTEXT As Integer = &H20
   Private Const NKGRUPPE As Integer = &H40

   ''' <summary>
   ''' Group boxes are stored at the index of the field that opened the group (GruppenNummer), so
   ''' Create enlarges this array with ReDim Preserve whenever a group starts beyond its current
   ''' bound.
   ''' </summary>
   Private mfrGroup() As GroupBox
   ''' <summary>
   ''' Counts the record radio buttons built from Records in Create; only a count above one triggers
   ''' the vertical stacking and the initial check of button 1.
   ''' </summary>
   Private moptButtonCounter As Integer = 0

   Private mKalender As clsTerminKalender
   Private VHelper As clsValidationHelper
   ''' <summary>
   ''' Created once in the constructor. AddKalender and Create register calendars with it, and
   ''' Resize and tab changes ask it to relayout.
   ''' </summary>
   Private ReadOnly mKalenderHelper As clsKalenderHelper
   ''' <summary>
   ''' Copy of the caller's definitions at indices 1..mFelder; index 0 is left empty, which Resize
   ''' relies on when it tests mFeld(LI) for Nothing.
   ''' </summary>
   Private mFeld() As WSIO
   ''' <summary>
   ''' Number of fields and upper bound of every per-field array after Create; it stays 0 before
   ''' Create.
   ''' </summary>
   Private mFelder As Integer
   ''' <summary>
   ''' Set only in the constructor, so it is True for any constructed form; SetFocusField,
   ''' CommandClick and its button re-enabling test it.
   ''' </summary>
   Private ReadOnly mLoaded As Boolean

   ''' <summary>
   ''' Read only while Create builds the rich-text box, so a value set after Create has no effect on
   ''' the existing box; zero or less leaves MaxLength untouched.
   ''' </summary>
   Private mMaxRTFLength As Integer

   ''' <summary>
   ''' True for fields of type 22, 38 or 86 whose Nachkomma has bit 1. Such a field gets a captioned
   ''' button in place of the edit field, and MemoKetteVorhanden then bolds that button instead of
   ''' writing marker text.
   ''' </summary>
   Private IsButtonMemoKette() As Boolean
   ''' <summary>
   ''' Field numbers of info regions for ShowInfos. Element 0 stays 0 from the ReDim in Create and
   ''' is skipped because only indices above zero are served.
   ''' </summary>
   Private InfoFeld() As Integer
   Private MemoIO() As Integer                              '--> ID der in der Iconleiste hinterlegten Memofelder
   ''' <summary>
   ''' MemoIO(n) is the field of the n+1-th memo or property field; that 1-based number is what
   ''' MemoKetteClick reports and what FeldNr accepts back. KetteIO and KetteCounter work the same
   ''' way for chains.
   ''' </summary>
   Private MemoCounter As Integer
   Private KetteIO() As Integer                             '--> ID der in der Iconleiste hinterlegten Kettenfelder
   Private KetteCounter As Integer
   ''' <summary>
   ''' Copied into each edit field when Create builds it, so changing it later does not reach fields
   ''' that already exist.
   ''' </summary>
   Private mAutoselect As Boolean
   ''' <summary>
   ''' When set, Value and Objekt ask it through iWSComponent.Wert instead of raising GetValue or
   ''' GetObject; an owner of another type yields the default value.
   ''' </summary>
   Private mOwner As Object
   ''' <summary>
   ''' Number of tab pages Create built; Resize does nothing while it is 0.
   ''' </summary>
   Private mSeiten As Integer

   Private mRTFCounter As Integer                          '--> Feldnummer des Typ RichText -> nur noch maximal ein Feld
   ''' <summary>
   ''' Per tab page, the field number of the edit field that last had focus. Create seeds each page
   ''' with its first writable field. SetTabFocus, radio clicks and CommandClick return focus there,
   ''' indexed by Currframe; 0 means no field.
   ''' </summary>
   Private LastCtrl() As Integer
   '--> Feldnummern des letzten bearbeiteten Feldes je Seite

   Private mLinked(,) As Integer
   '--> Collection zur Speicherung der Daten je Feld !!
   '--> + 1 j verwendetem DB-Feld

   Private mReadOnly As Boolean

   ''' <summary>
   ''' Pixel widths of "N" and "W" in the standard font, measured at the start of Create. m9_Width
   ''' is the unit for columns, and mW_Width is added to field widths so the last character fits.
   ''' </summary>
   Private m9_Width As Integer
   Private mW_Width As Integer

   ''' <summary>
   ''' Not assigned in this class, so it stays False, and Create widens the minimum size to cover
   ''' CommandButton(1).
   ''' </summary>
   Private ReadOnly mButtonsRight As Boolean              '--> Soll Button rechts positioniert werden

   ''' <summary>
   ''' Selected tab index, -1 until tabIO_Selected first runs at the end of Create; every
   ''' LastCtrl(Currframe) access depends on it being a valid page.
   ''' </summary>
   Private Currframe As Integer = -1
   ''' <summary>
   ''' Not assigned in this class, so it is empty. IO_GotFocus then shows the field's own help in
   ''' the status text, and IO_LostFocus writes this value back, clearing the status text.
   ''' </summary>
   Private ReadOnly mStatusText As String
   ''' <summary>
   ''' True while the OK button has focus or after F10; CommandClick only lets OK through when it is
   ''' True, otherwise it moves focus to the next field.
   ''' </summary>
   Private OnOkay As Boolean
   ''' <summary>
   ''' Checked at the top of cmdFunktion_Click so a button press is ignored while it is set.
   ''' </summary>
   Private ReadOnly mDragging As Boolean
   Private mUserMinWidth As Integer
   Private mUserMinHeight As Integer
   Private ReadOnly cmdFunktionMouseEnter As Boolean
   ''' <summary>
   ''' One drawing state shared by all function buttons: the mouse handlers set it and
   ''' cmdFunktion_Paint draws the drop-down glyph in that state on the next repaint of whichever
   ''' button paints.
   ''' </summary>
   Private mFunktionStatus As VisualStyles.ComboBoxState = VisualStyles.ComboBoxState.Normal

   ''' <summary>
   ''' Rich-text box that last lost focus; a record radio click returns focus here when the current
   ''' page has no remembered edit field.
   ''' </summary>
   Private ActiveRTFCtrl As wsRTF

   Private ReadOnly mHelpContextID As ProgItem             '    The RTM global numbers for this form
   '-------------------------------------------------------------------------------
   Public Event Change(ByVal Index As Integer)          '--> Kalender
   ''' <summary>
   ''' Raised for function keys Editfield_FKey does not handle itself (F3 on a function field, F9 on
   ''' memo or chain fields, and F10 are handled).
   ''' </summary>
   Public Event FKey(ByVal Index As Integer, ByVal FKeyNumber As Integer)
   '-------------------------------------------------------------------------------
   Public Event MemoKetteClick(ByVal Index As Integer, ByVal Typ As ButtonTyp)   'Memo
   ''' <summary>
   ''' Raised with the radio button's index in moptButton when a record button built from Records is
   ''' clicked.
   ''' </summary>
   Public Event RecordClick(ByVal Index As Integer)                             'Auswahl Artikel / Etikett bzw BE
   '-------------------------------------------------------------------------------
   Public Event OLEStartDrag(ByVal Index As Integer, ByRef Data As DataObject, ByRef AllowedEffects As DragDropEffects) 'Icon Textschnipsel bzw Begleitschein

   ''' <summary>
   ''' These Shadows events replace the control events with a field number; rich-text boxes report
   ''' GotFocus with index 0 because IO_GotFocus does not look them up.
   ''' </summary>
   Public Shadows Event GotFocus(ByVal Index As Integer)
   Public Shadows Event KeyDown(ByVal e As KeyEventArgs)
   Public Shadows Event LostFocus(ByVal Index As Integer)
   ''' <summary>
   ''' Cancel is passed straight from the Validating event's e.Cancel, so a handler that sets it
   ''' keeps focus in the field.
   ''' </summary>
   Public Shadows Event Validate(ByVal Index As Integer, ByRef Cancel As Boolean)
   ''' <summary>
   ''' Fallback sources asked by Objekt and Value only when no owner object is set.
   ''' </summary>
   Public Event GetObject(ByVal ObjType As String, ByRef This As Object)
   Public Event GetValue(ByVal ValType As String, ByRef This As Double)
   Public Event GetOwner(ByRef This As Object)
   ''' <summary>
   ''' Raised by ShowInfos for each info field so the host can supply the label text, its tooltip
   ''' and the picture.
   ''' </summary>
   Public Event GetInfo(ByVal InfoFeld As Integer, ByRef Info As String, ByRef InfoTipp As String, ByRef InfoBild As Image) 'Icon Info Firma
   Public Event InfoClick(ByVal InfoFeld As Integer)

   ''' <summary>
   ''' Raised from a function button whose program part starts with "USER:", with the text after the
   ''' prefix in Typ.
   ''' </summary>
   Public Event FunctionClick(ByVal Index As Integer, ByRef Typ As String) 'Typ = NNNN (z.B. 2299)

   '----------------------------------------------------------------------------

   Public Sub New(ByVal Registryname As String)

      ' Stored through the base class property before InitializeComponent runs.
      Me.RegistryName = Registryname
      ' Aufruf des Win Form Designers erforderlich.
      InitializeComponent()

      ' Code für die Form nach dem Aufruf von InitializeComponent hinzufügen

      ReDim IO(0)
      ' Every control array starts with one slot. Slot 0 gets a hidden control parented to the
      ' form, and the ReDim Preserve calls in Create keep these templates. Their fonts and heights
      ' (IO(0), mlblTitel(0), mfrGroup(0), mRTFBox(0)) are the reference values for the controls
      ' built later.
      ReDim mlblTitel(0)
      ReDim mimgBild(0)
      ReDim moptButton(0)
      ReDim mRTFBox(0)
      ReDim mchkBox(0)
      ReDim mcmdFunktion(0)
      ReDim mfrGroup(0)
      IO(0) = New Editfield
      With IO(0)
         .Parent = Me
         .Visible = False
      End With
      mlblTitel(0) = New Label
      With mlblTitel(0)
         .Parent = Me
         .Visible = False
      End With
      mimgBild(0) = New PictureBox
      With mimgBild(0)
         .Parent = Me
         .Visible = False
      End With
      moptButton(0) = New RadioButton
      With moptButton(0)
         .Parent = Me
         .Visible = False
      End With
      mRTFBox(0) = New wsRTF
      With mRTFBox(0)
         .Parent = Me
         .Visible = False
      End With
      mchkBox(0) = New CheckBox
      With mchkBox(0)
         .Parent = Me
         .Visible = False
      End With
      mcmdFunktion(0) = New Button
      With mcmdFunktion(0)
         .Parent = Me
         .Visible = False
      End With
      mfrGroup(0) = New GroupBox
      With mfrGroup(0)
         .Parent = Me
         .Visible = False
      End With
      ' Memo and chain lists start as Nothing, so clsRtm.IsBound is False in MemoOderKette until
      ' Create adds the first entry with ReDim Preserve.
      MemoIO = Nothing
      KetteIO = Nothing
      MemoCounter = 0
      KetteCounter = 0
      ' OK is accepted by default until the OK button's LostFocus clears the flag.
      OnOkay = True

      mLoaded = True

      ' The calendar helper must exist before Create, which calls AddAll on it unconditionally.
      mKalenderHelper = New clsKalenderHelper

   End Sub

   ''' <summary>
   ''' Links a calendar to IO(Feldnummer). Feldnummer must be a valid field index, and the call
   ''' returns False only when the helper is missing.
   ''' </summary>
   Public Function AddKalender(ByVal Feldnummer As Integer, ByVal Kalender As clsTerminKalender) As Boolean
      '--> Kalender mit aktueller Form verknüpfen
      If mKalenderHelper IsNot Nothing Then
         mKalenderHelper.Add(Me, IO(Feldnummer), Kalender)
         Return True
      Else
         Return False
      End If

   End Function

   ''' <summary>
   ''' Default property: with an owner that implements iWSComponent it returns owner.Wert(ValType).
   ''' With any other owner it returns 0 without raising an event. With no owner it raises GetValue
   ''' and returns what the handler put into This. Errors from Wert are swallowed by On Error Resume
   ''' Next and leave 0.
   ''' </summary>
   Default Public Shadows ReadOnly Property Value(ByVal ValType As String) As Double
      Get
         Dim This As Double
         If mOwner IsNot Nothing Then
            'Bei IOE wird die Wareneinheit benötigt
            On Error Resume Next
            If TypeOf mOwner Is iWSComponent Then
               Return CType(mOwner, iWSComponent).Wert(ValType)
            Else
               Err.Clear()
            End If
         Else
            RaiseEvent GetValue(ValType, This)
            Value = This
         End If
      End Get
   End Property

   ''' <summary>
   ''' Runs the action configured for a field's function button. Types 22, 38 and 86 open memo or
   ''' chain through MemoOderKette. Otherwise the first non-empty of Extension 1, 2, 4 or 8 decides
   ''' between a database lookup, a popup list, a chain list, or a user function, program or
   ''' address. F3, Alt+Down and a mouse click all end here.
   ''' </summary>
   Private Sub cmdFunktion_Click(ByVal sender As Object, ByVal e As System.EventArgs)
      '-----------------------------------------------------------------------
      Static bInCmdFunktionClick As Boolean

      Dim i As Integer
      Dim Werte() As String
      Dim Typ As String
      Dim Feldname As String
      Dim Laenge As Integer
      Dim x As Integer
      Dim Z1 As Integer
      Dim Z2 As Integer
      Dim EndeText As String
      Dim EQPos As Integer

      If mDragging Then Exit Sub

      ' Static re-entry guard: a second call while one is running, for example from a key handler
      ' that focuses the button and calls this directly, returns immediately. The flag is cleared
      ' at the end of the method.
      If bInCmdFunktionClick Then
         Exit Sub
      Else
         bInCmdFunktionClick = True
      End If
      '--> nur 1x aufrufen !

      i = clsRtm.SearchCtrlInArray(CType(sender, Button), mcmdFunktion)
      With mFeld(i)
         If .Typ = 22 OrElse .Typ = 38 OrElse .Typ = 86 Then
            ' No memo or chain entry matches this field, so nothing further happens.
            If Not MemoOderKette(i) Then
               Laenge = 0
            End If
         Else
            If Len(.Extension(1)) > 0 Then   'Datenbank
               ' Fills one slot per field with Chr(0) as a "not set" marker. After GetDataFromDB
               ' only the slots that no longer hold Chr(0) are written to IO, so one lookup can
               ' fill several fields and leave all others untouched.
               ReDim Werte(mFelder)
               For x = 0 To mFelder
                  Werte(x) = Chr(0)
               Next x
               If DataFromDB.GetDataFromDB(.Extension(1), i, IO(i).Text, Werte, Laenge) Then
                  For x = 0 To mFelder
                     If (Not Werte(x) = Chr(0)) Then
                        IO(x).Text = Werte(x)
                     End If
                  Next
               End If
            ElseIf Len(.Extension(2)) > 0 Then
               '--> PopupMenue anzeigen
               Typ = .Extension(2)
               ' A "#" prefix names a generated menu in the form "#Name:args". Only "#Z" is built
               ' here; for other names Typ keeps the text after the colon and is shown as a plain
               ' list.
               If Strings.Left(Typ, 1) = "#" Then
                  '--> Semaphormenue für Projekte
                  x = InStr(Typ, ":")
                  If x > 0 Then
                     Feldname = Strings.Left(Typ, x - 1)
                     Typ = Mid$(Typ, x + 1)
                  Else
                     Feldname = Typ
                     Typ = vbNullString
                  End If

                  Select Case UCase$(Feldname)
                     Case "#Z"   '--> Zeiten
                        ' "#Z:start:end:step" produces entries from start to end in steps, each
                        ' formatted by clsCommon.ToTime. An end below start or from 1440 up
                        ' becomes 1439, and a step below 5 becomes 15. For example "#Z:480:600:30"
                        ' gives 480, 510, 540, 570, 600, and a bare "#Z" runs 0 to 1439 in steps
                        ' of 30, which is 48 entries.
                        If Len(Typ) > 0 Then
                           Z2 = 1439
                           Laenge = 30
                           Werte = Split(Typ, ":")
                           Z1 = clsRtm.IntVal(Werte(0))
                           If UBound(Werte) > 0 Then
                              Z2 = clsRtm.IntVal(Werte(1))
                              If Z2 < Z1 OrElse Z2 >= 1440 Then
                                 Z2 = 1439
                              End If
                              If UBound(Werte) > 1 Then
                                 Laenge = clsRtm.IntVal(Werte(2))
                                 If Laenge < 5 Then
                                    Laenge = 15
                                 End If
                              End If
                           End If
                        Else
                           Z1 = 0
                           Z2 = 1439
                           Laenge = 30
                        End If
                        Typ = vbNullString
                        For x = Z1 To Z2 Step Laenge
                           Typ = Typ & clsCommon.ToTime(x) & "|"
                        Next x
                  End Select

               End If

               ' "~letters:list" maps menu position to a single letter: picking item x stores the
               ' x-th character of the letters. For example, "~JN:Ja|Nein" with the second item
               ' gives "N". Without "~" the chosen entry's own text is stored.
               If Strings.Left(Typ, 1) = "~" Then
                  '--> Menuetexte
                  x = InStr(Typ, ":")
                  Feldname = Mid(Typ, 2, x - 2)
                  Typ = Mid$(Typ, x + 1)
               Else
                  '--> kein Wert = F3-Einstellung
                  Feldname = vbNullString
               End If

               If Len(Typ) > 0 Then
                  Typ = Replace(Typ, "^", "@")
                  With IO(i)
                     EndeText = .Text
                     ' EndeText goes in as the current text and is read back after the call as the
                     ' chosen entry. A positive return value is the 1-based position of the
                     ' choice.
                     x = WSStart.ShowPopupMenue(IO(i), IO(i).TitleWidth, IO(i).Height, 0, EndeText, Split(Typ, "|"))
                     If x > 0 Then
                        If Len(Feldname) > 0 Then
                           .Text = Mid$(Feldname, x, 1)
                        Else        '--> Selbstreferenzierend
                           ' A self-describing entry such as "A = Auto" stores only the trimmed
                           ' part before "=", here "A"; an entry without "=" is stored whole.
                           EQPos = InStr(EndeText, "=")
                           If EQPos > 0 Then
                              .Text = Trim$(Strings.Left(EndeText, EQPos - 1))
                           Else
                              .Text = EndeText
                           End If
                           '--> oder nur Text
                        End If
                     End If
                  End With
               End If

            Else
               If Len(.Extension(4)) > 0 Then 'Kette
                  ' Offers the chain values from the database as a popup; a non-empty result
                  ' replaces the field text, and the caret moves to its end.
                  Typ = GetKetteDataFromDB(.Extension(4), IO(i))
                  If Len(Typ) > 0 Then
                     IO(i).Text = Typ
                     IO(i).SelStart = Len(IO(i).Text)
                  End If
               ElseIf Len(.Extension(8)) > 0 Then
                  ' Extension(8) holds up to three ">"-separated parts,
                  ' "font:char>tooltip>command", the same layout Create reads for the button
                  ' glyph; only the third part is the command.
                  Werte = Split(.Extension(8), ">", 3)
                  If UBound(Werte) >= 2 Then
                     Typ = Werte(2)
                  Else
                     Typ = vbNullString
                  End If
                  If UCase$(Strings.Left(Typ, 5)) = "USER:" Then
                     RaiseEvent FunctionClick(i, Mid(Typ, 6))
                  Else
                     If Len(IO(i).Text) > 0 Then   'Programm, URL (, File)
                        clsRtm.InsertMsg(Typ, 1, IO(i).Text)
                        If Len(Typ) > 0 Then
                           x = clsRtm.Tally(Typ, "http://", False)
                           If x > 1 Then
                              Typ = Replace(Typ, "http://", vbNullString, 1, x - 1)
                           End If
                           x = clsRtm.Tally(Typ, "https://", False)
                           If x > 1 Then
                              Typ = Replace(Typ, "https://", vbNullString, 1, x - 1)
                           End If
                           x = clsRtm.Tally(Typ, "mailto:", False)
                           If x > 1 Then
                              Typ = Replace(Typ, "mailto:", vbNullString, 1, x - 1)
                           End If

                           ' Starting the program, file or address may fail; the error is ignored,
                           ' and an empty field only beeps.
                           On Error Resume Next
                           Process.Start(Typ)
                           On Error GoTo 0
                        End If
                     Else
                        Beep()
                     End If
                  End If
               End If
            End If
         End If
      End With

      bInCmdFunktionClick = False


   End Sub

   ''' <summary>
   ''' Routes clicks by control type. A checkbox raises Change and copies its state to linked
   ''' fields. A picture or label of an info region raises InfoClick. A record radio button raises
   ''' RecordClick and then puts focus back on the page's last edit field or the last rich-text box.
   ''' </summary>
   Private Sub IO_Click(ByVal sender As Object, ByVal e As System.EventArgs)

      '-----------------------------------------------------------------------

      Dim Index As Integer

      Select Case True
         Case (TypeOf sender Is CheckBox)
            '--> Checkbox
            Index = clsRtm.SearchCtrlInArray(CType(sender, CheckBox), mchkBox)
            RaiseEvent Change(Index)
            With CType(sender, CheckBox)
               If mLinked(1, Index) > 0 Then
                  ' The checkbox state is passed to linked fields as "1"/"0" when the field's low
                  ' three Nachkomma bits are zero, otherwise as "J"/"N"; CheckLinked and Drucken
                  ' read both spellings.
                  CheckLinked(Index, CStr(IIf((mFeld(Index).Nachkomma And &H7) = 0, IIf(.Checked, "1", "0"), IIf(.Checked, "J", "N"))))
               End If
            End With
         Case (TypeOf sender Is PictureBox)
            Index = clsRtm.SearchCtrlInArray(CType(sender, PictureBox), mimgBild)
            RaiseEvent InfoClick(Index)
         Case (TypeOf sender Is Label)
            Index = clsRtm.SearchCtrlInArray(CType(sender, Label), mlblTitel)
            RaiseEvent InfoClick(Index)
         Case (TypeOf sender Is RadioButton)
            Index = clsRtm.SearchCtrlInArray(CType(sender, RadioButton), moptButton)
            RaiseEvent RecordClick(Index)
            ' Currframe is -1 until Create finishes, so early clicks do not touch LastCtrl.
            If Currframe >= 0 Then
               If LastCtrl(Currframe) > 0 AndAlso Visible Then
                  On Error Resume Next
                  IO(LastCtrl(Currframe)).Focus()
                  On Error GoTo 0
               ElseIf mRTFCounter > 0 Then
                  If ActiveRTFCtrl IsNot Nothing Then
                     clsRtm.WSSetFocus(ActiveRTFCtrl)
                  End If

               End If
            End If

      End Select


   End Sub

   ''' <summary>
   ''' Shows help in the status text while a field has focus (the checkbox tooltip or the edit
   ''' field's Message), but only when mStatusText is empty. It also records the focused edit field
   ''' as the page's LastCtrl and raises GotFocus.
   ''' </summary>
   Private Sub IO_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

      '------------------------------------------------------------------------------

      Dim Index As Integer
      Dim Ctrl As Control
      Dim MyEvent As Boolean

      Ctrl = CType(sender, Control)

      Select Case True
         Case (TypeOf sender Is CheckBox)
            Index = clsRtm.SearchCtrlInArray(CType(sender, CheckBox), mchkBox)

            If Len(mStatusText) = 0 Then
               If Len(ToolTipIntern.GetToolTip(Ctrl)) > 0 Then
                  Statustext() = ToolTipIntern.GetToolTip(Ctrl)
               End If
            End If
            MyEvent = True

         Case (TypeOf sender Is Editfield)
            Index = clsRtm.SearchCtrlInArray(CType(sender, Editfield), IO)

            If Len(mStatusText) = 0 Then
               If Len(IO(Index).Message) > 0 Then
                  Statustext() = IO(Index).Message
               End If
            End If
            ' Remembering the field per page lets SetTabFocus return to it after a tab switch; it
            ' requires Currframe to be a valid page.
            LastCtrl(Currframe) = Index
            MyEvent = True

         Case (TypeOf sender Is wsRTF)
            MyEvent = True

      End Select

      If MyEvent Then
         RaiseEvent GotFocus(Index)
      End If



   End Sub

   ''' <summary>
   ''' Raises LostFocus for checkboxes, edit fields and rich-text boxes and resets the status text.
   ''' A rich-text box is also remembered in ActiveRTFCtrl so a record click can refocus it.
   ''' </summary>
   Private Sub IO_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

      '------------------------------------------------------------------------------

      Dim Index As Integer
      Dim MyEvent As Boolean

      Select Case True
         Case (TypeOf sender Is CheckBox)
            Index = clsRtm.SearchCtrlInArray(CType(sender, CheckBox), mchkBox)
            MyEvent = True
         Case (TypeOf sender Is Editfield)
            Index = clsRtm.SearchCtrlInArray(CType(sender, Editfield), IO)
            MyEvent = True
         Case (TypeOf sender Is wsRTF)
            Index = clsRtm.SearchCtrlInArray(CType(sender, wsRTF), mRTFBox)
            ActiveRTFCtrl = mRTFBox(Index)

            MyEvent = True
      End Select

      If MyEvent Then
         RaiseEvent LostFocus(Index)
         Statustext() = mStatusText
      End If

   End Sub

   ''' <summary>
   ''' Handles function keys reported by an edit field. The field is found from ActiveControl, not
   ''' from the sender, and a result below zero means no edit field is active and the key is
   ''' ignored. F3 runs the function button, or tries a postcode lookup when the field has no DB,
   ''' list or program extension. F9 opens memo or chain. F10 acts as OK. Keys left unhandled go out
   ''' as FKey.
   ''' </summary>
   Private Sub Editfield_FKey(ByVal sender As Object, ByRef FKeyNumber As Integer)

      '------------------------------------------------------------------------------

      Dim Index As Integer
      Dim Handled As Boolean

      Index = clsRtm.SearchCtrlInArray(Me.ActiveControl, IO)
      If Index >= 0 Then
         Select Case FKeyNumber

            Case 3
               If (Len(mFeld(Index).Extension(1)) > 0) OrElse (Len(mFeld(Index).Extension(2)) > 0) OrElse (Len(mFeld(Index).Extension(8)) > 0) Then
                  clsRtm.WSSetFocus(mcmdFunktion(Index))  '--> sonst Focusverlust
                  cmdFunktion_Click(mcmdFunktion(Index), Nothing)
                  ' FKeyNumber is ByRef; setting it to 0 reports the key as consumed to the edit
                  ' field that raised it.
                  FKeyNumber = 0
                  Handled = True
               Else
                  ' The lookup uses the text up to the end of the current selection, so the word
                  ' before the caret is taken as the postcode.
                  PLZOrt(Index, IO(Index).SelStart + IO(Index).SelLength)
                  Handled = True
               End If
            Case 9
               ' Handled only when the field is a memo or chain field; otherwise F9 is passed on
               ' through FKey.
               Handled = MemoOderKette(Index)
            Case 10
               ' OnOkay is forced True so CommandClick closes instead of moving to the next field.
               OnOkay = True
               frmIOM_CommandClick(Me, New WSCommandClickEventArgs(0))
               Handled = True
         End Select
         If Not Handled Then
            RaiseEvent FKey(Index, FKeyNumber)
         End If
      End If

   End Sub


   ''' <summary>
   ''' Paints the whole button as a combo-box drop-down arrow in the shared hover, pressed or normal
   ''' state. Create attaches it only to plain function buttons, so captioned memo or chain buttons
   ''' and program buttons keep their own text.
   ''' </summary>
   Private Sub cmdFunktion_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
      With CType(sender, Button)
         ComboBoxRenderer.DrawDropDownButton(e.Graphics, New Rectangle(0, 0, .Width, .Height), mFunktionStatus)
      End With
   End Sub

   ''' <summary>
   ''' Opens the large editor for a rich-text field on double click. The editor gets the field
   ''' caption, the raw content and the caret position. It is read-only when the field has the
   ''' NKRTFTEXT bit, and runs in read-only mode when the whole form is read-only. A changed text is
   ''' written back and the caret restored.
   ''' </summary>
   Private Sub IO_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)

      '-----------------------------------------------------------------------

      Dim Index As Integer
      Dim i As Integer
      Dim RTFKette As String
      Dim ChgFlag As Boolean

      Dim bReadOnly As Boolean
      Dim bigeditresult As Declarations.eBigEdit

      If TypeOf sender Is wsRTF Then
         Index = clsRtm.SearchCtrlInArray(CType(sender, wsRTF), mRTFBox)


         If clsRtm.IsBound(mFeld) Then      '--> wenn die Werte noch nicht geladen sind, läuft das Programm bei Felddefinition mit "Len" auf Fehler !!!!
            If Index >= 0 AndAlso Index <= UBound(mFeld) Then

               '--> 02.02.2010
               With mRTFBox(Index)

                  ' Nachkomma bit &H20 on a rich-text field makes the editor content read-only,
                  ' independent of the form-wide mReadOnly mode passed as bigeditresult.
                  bReadOnly = CBool(mFeld(Index).Nachkomma And NKRTFTEXT)
                  RTFKette = .Inhalt(wsRTF.eTextRueckgabe.None)
                  If mReadOnly Then
                     bigeditresult = Declarations.eBigEdit.ReadOnly
                  Else
                     bigeditresult = Declarations.eBigEdit.STANDARD
                  End If
                  ' soll über PopupMenuePosition auch ermittelt werden
                  i = .SelectionStart

                  ChgFlag = clsRtm.BigEdit(clsRtm.OptText(mFeld(Index).Caption), RTFKette, i, bReadOnly, bigeditresult, Nothing)
                  If ChgFlag Then
                     .Inhalt(wsRTF.eTextRueckgabe.None) = RTFKette
                     '--> mit Inhalt = invoke change
                     .SelectionStart = i
                  End If
               End With
            End If
         End If
      End If

   End Sub


   ''' <summary>
   ''' For edit fields it runs the registered validators, raises Change and copies the new text to
   ''' linked fields. Rich-text boxes raise Change only for indices above zero, so the hidden
   ''' template never reports.
   ''' </summary>
   Private Sub IO_Changed(ByVal sender As Object, ByVal e As System.EventArgs)


      '------------------------------------------------------------------------------
      Dim Index As Integer

      Select Case True
         Case (TypeOf sender Is Editfield)
            Index = clsRtm.SearchCtrlInArray(CType(sender, Editfield), IO)
            ' VHelper is Nothing when Create found no validator codes, so the null-conditional
            ' call simply skips checking.
            VHelper?.Check(IO(Index))

            RaiseEvent Change(Index)

            If mLinked(1, Index) > 0 Then
               With IO(Index)
                  CheckLinked(Index, .Text)
               End With
            End If
         Case (TypeOf sender Is wsRTF)
            Index = clsRtm.SearchCtrlInArray(CType(sender, wsRTF), mRTFBox)
            If Index > 0 Then
               RaiseEvent Change(Index)
            End If
      End Select
   End Sub

   ''' <summary>
   ''' Before passing Validating on as Validate, completes postcode fields. When the caption
   ''' contains "PLZ" in any case and the text is exactly five characters with a positive Val, for
   ''' example "80331", PLZOrt fills in the town.
   ''' </summary>
   Private Sub IO_Validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

      '------------------------------------------------------------------------------

      Dim Index As Integer
      Dim MyEvent As Boolean
      Dim Text As String

      Select Case True
         Case (TypeOf sender Is Editfield)
            Index = clsRtm.SearchCtrlInArray(CType(sender, Editfield), IO)

            With IO(Index)
               Text = clsRtm.OptText(.Caption)
            End With


            If InStr(UCase(Text), "PLZ") > 0 Then
               Text = IO(Index).Text
               If Len(Text) = 5 AndAlso Val(Text) > 0 Then
                  PLZOrt(Index, 5)
               End If
            End If
            MyEvent = True
         Case (TypeOf sender Is wsRTF)
            Index = clsRtm.SearchCtrlInArray(CType(sender, wsRTF), mRTFBox)
            MyEvent = True
      End Select

      If MyEvent Then
         ' e.Cancel is passed ByRef, so VB writes the handler's value back into the event args and
         ' can keep focus in the field.
         RaiseEvent Validate(Index, e.Cancel)
      End If

   End Sub

   ''' <summary>
   ''' Edit fields swallow PageUp and PageDown. Down and Up move like Tab and Shift+Tab, and
   ''' Alt+Down opens the field's function button like F3. In rich-text boxes F3 expands a shortcut
   ''' through WSStart.RTFKuerzel, and every other key is raised as KeyDown.
   ''' </summary>
   Private Sub IO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
      Dim Index As Integer
      Select Case True
         Case (TypeOf sender Is Editfield)
            Index = clsRtm.SearchCtrlInArray(CType(sender, Editfield), IO)
            Select Case e.KeyCode
               Case Keys.PageUp, Keys.PageDown
                  e.Handled = True
               Case Keys.Down
                  If e.Modifiers = Keys.None Then
                     '--> Pfeil runter
                     e.Handled = True

                     SendKeys.Send("{TAB}")
                  ElseIf e.Alt Then
                     clsRtm.WSSetFocus(mcmdFunktion(Index))  '--> sonst Focusverlust
                     cmdFunktion_Click(mcmdFunktion(Index), Nothing)
                     e.Handled = True
                  End If
               Case Keys.Up
                  If e.Modifiers = Keys.None Then
                     SendKeys.Send("+{TAB}")
                     e.Handled = True
                  End If
            End Select
         Case (TypeOf sender Is wsRTF)
            'F3-Kuerzel
            Index = clsRtm.SearchCtrlInArray(CType(sender, wsRTF), mRTFBox)
            If e.KeyCode = Keys.F3 Then
               WSStart.RTFKuerzel(mRTFBox(Index))
            Else
               RaiseEvent KeyDown(e)
            End If

      End Select

   End Sub

   ''' <summary>
   ''' Reads or writes the raw content of the rich-text box at Index, which should be the field
   ''' number kept in mRTFCounter. Without any rich-text field the getter returns an empty string
   ''' and the setter does nothing.
   ''' </summary>
   Public Property TextRTF(ByVal Index As Integer) As String
      Get
         If mRTFCounter > 0 Then
            Return mRTFBox(Index).Inhalt(wsRTF.eTextRueckgabe.None)
         Else
            Return String.Empty
         End If
      End Get
      Set(value As String)
         If mRTFCounter > 0 Then
            mRTFBox(Index).Inhalt(wsRTF.eTextRueckgabe.None) = value
         End If
      End Set
   End Property


   ''' <summary>
   ''' Seite is the zero-based tab page index.
   ''' </summary>
   Public Property TabCaption(ByVal Seite As Integer) As String
      Get
         Return CStr((tabIO.TabPages.Item(Seite).Text))
      End Get
      Set(value As String)
         tabIO.TabPages.Item(Seite).Text = value
      End Set
   End Property


   Public ReadOnly Property Seiten() As Integer
      Get
         Return mSeiten
      End Get
   End Property


   Public Property Owner() As Object
      Get
         Return mOwner
      End Get
      Set(value As Object)
         mOwner = value
      End Set
   End Property

   ''' <summary>
   ''' Same lookup order as Value but for objects: owner.Wert when the owner is an iWSComponent,
   ''' Nothing for any other owner, and the GetObject event when there is no owner.
   ''' </summary>
   Public ReadOnly Property Objekt(ByVal ObjType As String) As Object
      Get
         Dim This As Object = Nothing
         If mOwner Is Nothing Then
            RaiseEvent GetObject(ObjType, This)
            Objekt = This
         Else
            'Bei IOE wird die Wareneinheit benötigt
            On Error Resume Next
            If TypeOf mOwner Is iWSComponent Then
               Objekt = CType(mOwner, iWSComponent).Wert(ObjType)
            End If

         End If
      End Get
   End Property


   Public Property Autoselect() As Boolean
      Get
         Return mAutoselect
      End Get
      Set(value As Boolean)
         mAutoselect = value
      End Set
   End Property


   ''' <summary>
   ''' A single page counts as page 0, because Create collapses the tab strip when there is only one
   ''' page.
   ''' </summary>
   Public ReadOnly Property ActiveTabstrip() As Integer
      Get
         If tabIO.TabCount > 1 Then
            Return tabIO.SelectedIndex
         Else
            Return 0
         End If
      End Get
   End Property


   ''' <summary>
   ''' Field number of the focused edit field; 0 when the active control is not an edit field, with
   ''' lookup errors ignored.
   ''' </summary>
   Public ReadOnly Property ActiveField() As Integer
      Get
         If Me.ActiveControl IsNot Nothing Then
            If TypeOf Me.ActiveControl Is Editfield Then
               On Error Resume Next
               ActiveField = clsRtm.SearchCtrlInArray(CType(Me.ActiveControl, Editfield), Me.IO)
               Err.Clear()
            End If
         End If
      End Get
   End Property

   ''' <summary>
   ''' Marks whether a memo, chain or property window holds data. A captioned button
   ''' (IsButtonMemoKette) is switched between bold and regular font. Otherwise the field's text
   ''' becomes the marker in upper or lower case, for example TypMemo with data gives "MEMO".
   ''' </summary>
   Friend WriteOnly Property MemoKetteVorhanden(ByVal Feld As Integer, ByVal Typ As ButtonTyp) As Boolean
      'Zeigt an, daß Memo oder Kette Daten enthält!!
      Set(Vorhanden As Boolean)
         Dim tt As String = String.Empty

         If IsButtonMemoKette(Feld) Then
            Dim newFont As Font
            If Vorhanden Then
               ' A new Font is derived from the button's current font each time, so only the style
               ' changes and name and size stay.
               newFont = New Font(mcmdFunktion(Feld).Font, FontStyle.Bold)
            Else
               newFont = New Font(mcmdFunktion(Feld).Font, FontStyle.Regular)
            End If
            mcmdFunktion(Feld).Font = newFont
         Else
            Select Case Typ
               Case ButtonTyp.TypMemo
                  If Vorhanden Then
                     tt = UCase(MEMOTEXT)
                  Else
                     tt = LCase(MEMOTEXT)
                  End If
               Case ButtonTyp.TypKette
                  If Vorhanden Then
                     tt = UCase(KETTETEXT)
                  Else
                     tt = LCase(KETTETEXT)
                  End If
               Case ButtonTyp.TypProperties
                  If Vorhanden Then
                     tt = UCase(PROPERTYTEXT)
                  Else
                     tt = LCase(PROPERTYTEXT)
                  End If

            End Select
            IO(Feld).Text = tt
         End If
      End Set
   End Property


   Public Property MaxRTFLength() As Integer
      Get
         Return mMaxRTFLength
      End Get
      Set(value As Integer)
         mMaxRTFLength = value
      End Set
   End Property


   Public ReadOnly Property Loaded() As Boolean
      Get
         Return mLoaded
      End Get
   End Property


   Public Property Kalender() As clsTerminKalender
      Get
         Return mKalender
      End Get
      Set(value As clsTerminKalender)
         mKalender = value
      End Set
   End Property


   Public ReadOnly Property Felder() As Integer
      Get
         Return mFelder
      End Get
   End Property

   ''' <summary>
   ''' Shows the content panel when the form loads.
   ''' </summary>
   Private Sub frmIOM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      panContent.Visible = True
   End Sub

   ''' <summary>
   ''' Widens the running bounding box of a group by one control, using the edges left, right, top
   ''' and bottom. When the bottom sets a new maximum, MaxY is stored with 2*ABSTAND added. Later
   ''' controls are compared against that padded value, so the padding is added once. For example,
   ''' with ABSTAND 4, bottoms of 100 then 105 leave MaxY at 108.
   ''' </summary>
   Private Sub CheckGroupSize(ByVal Ctrl As Control, ByRef MinX As Integer, ByRef MinY As Integer, ByRef MaxX As Integer, ByRef MaxY As Integer)
      '----------------------------------------------------------------------------------------
      Dim Left As Integer

      If Ctrl IsNot Nothing Then
         With Ctrl
            Left = .Left
            If Left < MinX Then
               MinX = Left
            End If
            Left += .Width
            If Left > MaxX Then
               MaxX = Left
            End If
            Left = .Top
            If Left < MinY Then
               MinY = Left
            End If
            Left += .Height
            If Left > MaxY Then
               MaxY = Left + 2 * clsCommon.ABSTAND
            End If
         End With
      End If

   End Sub

   ''' <summary>
   ''' Copies a value to all fields that share the same database field. mLinked(1, x) links them in
   ''' a ring built by Create, and the loop follows it from Index's successor until it returns to
   ''' Index or hits 0. Checkbox targets treat "", "N" and "0" as unchecked and anything else as
   ''' checked.
   ''' </summary>
   Private Sub CheckLinked(ByVal Index As Integer, ByRef A As String)
      '----------------------------------------------------------------------------------------
      Static bInChangeProcess As Boolean
      Dim x As Integer

      x = mLinked(1, Index)

      If x > 0 Then
         ' Writing IO(x).Text raises TextChanged, which calls back into this method. The static
         ' flag makes those nested calls return at once, so one user change walks the ring exactly
         ' once.
         If bInChangeProcess Then Exit Sub 'Falls in CheckLinked
         bInChangeProcess = True
         '--> Verzögerungen bei textchange vermeiden
         Do
            ' The mask 119 is the checkbox test used throughout: for example, 70 And 119 = 70 and
            ' 198 And 119 = 70.
            If (mFeld(x).Typ And 119) = 70 Then
               If A = vbNullString OrElse A = "N" OrElse A = "0" Then
                  mchkBox(x).Checked = False
               Else
                  mchkBox(x).Checked = True
               End If
            Else
               IO(x).Text = A
            End If
            x = mLinked(1, x)
         Loop Until x = Index OrElse x <= 0
         bInChangeProcess = False

      End If


   End Sub

   ''' <summary>
   ''' Builds the whole form from the definitions. A first pass copies the definitions, finds the
   ''' smallest used row and column and links fields that share a database field. A second pass
   ''' creates pages, groups and controls in field order, sizes the form and lays out the record
   ''' buttons. At the end it selects the first page and restores focus.
   ''' </summary>
   Public Function Create(ByRef Feld() As WSIO, Optional ByVal [ReadOnly] As Boolean = False, Optional ByRef Records() As String = Nothing, Optional ByVal RecordWidth As Integer = 0, Optional Tab1Caption As String = Nothing) As Boolean
      '------------------------------------------------------------------------
      Static bCreateActive As Boolean

      Dim Index As Integer
      Dim AX As Integer
      Dim AY As Integer
      Dim AZ As Integer
      Dim AK As Integer
      Dim AP As Integer
      Dim Typ As Integer
      Dim Pflicht As Boolean
      Dim StartNewGroup As Boolean
      Dim j As Integer
      Dim k As Integer
      Dim AL As Integer
      Dim Strich As String
      Dim Fenster As String
      Dim Spalte As Integer
      Dim Zeile As Integer
      Dim AH As Integer
      Dim frGroup As GroupBox = Nothing
      Dim framGroup As GroupBox = Nothing
      Dim arrTmp() As String
      Dim Titel As String
      Dim Inhalt As String
      Dim Test As String
      Dim Width As String
      Dim Breite As Integer
      Dim Laenge As Integer
      Dim lblCaption As String
      Dim GruppenNummer As Integer
      Dim Tooltext As String
      Dim PlaceholderText As String
      Dim Zeilenbasis As Integer
      Dim Spaltenbasis As Integer
      Dim MaxX As Integer
      Dim MinX As Integer
      Dim MaxY As Integer
      Dim MinY As Integer
      Dim MaxSeiteX As Integer
      Dim MaxSeiteY As Integer
      Dim H_Width As Integer
      Dim Validator As Declarations.eValidatorType
      Dim ValidatorFlags As Integer
      Dim OrgFontSize As Single
      Dim tmp As Font
      Dim tmpFont As Font
      Dim tmpCtrl As Control
      Dim tmpRTFBox As wsRTF
      Dim PosY As Integer
      Dim MySiteCounter As Integer
      Dim bFirstCtrl As Boolean
      Dim NeueSeite As Boolean
      Dim MitButton As Boolean
      Dim GetOK As Boolean

      Dim tIO As WSIO

      Dim BackPos As Integer
      Dim myPage As TabPage
      Dim myTabPage As TabPage

      Dim myGrp As GroupBox
      Dim myCtrl As Control
      Dim txtNeu As Editfield
      Dim Ovl As Integer
      Dim myButton As Button
      Dim mybgImg As PictureBox
      Dim myChk As CheckBox
      Dim myOpt As RadioButton
      Dim WBefehl As String

      Dim Validierung As clsValidator

      ' bCreateActive is a per-instance static that nothing in this class resets. A second call on
      ' the same form therefore returns True without building anything.
      If bCreateActive = False Then


         ' Column unit and extra width for the last character come from the standard font; every x
         ' position and width below is a multiple of m9_Width.
         mW_Width = clsRtm.WSMeasureText("W", clsRtm.WSStandardFont, False).Width
         m9_Width = clsRtm.WSMeasureText("N", clsRtm.WSStandardFont, True).Width

         bCreateActive = True

         ' Any runtime error jumps to Err_Handler, which returns without setting Create, so the
         ' result is False.
         On Error GoTo Err_Handler ' Set up error handler.

         VHelper = Nothing
         mReadOnly = [ReadOnly]
         ' A read-only form hides OK and turns Cancel into a close button.
         If mReadOnly Then
            CommandButton(0).Visible = False
            CommandButton(1).Text = clsRtm.StandardText(Declarations.StringIDs.Close)
            ToolTipIntern.SetToolTip(CommandButton(1), "Fenster schließen")
         End If

         '--> neue Version, Start nur bei 1, wenn Dimension bei 0


         If Feld(LBound(Feld)) Is Nothing Then BackPos = 1

         ' The caller's array may be 0-based or start with an empty slot. For Feld(0..5) with
         ' Feld(0) Nothing, mFelder is 5 and mFeld(i) = Feld(i). With Feld(0) set, mFelder is 6
         ' and mFeld(i) = Feld(i-1).
         mFelder = UBound(Feld) - BackPos + 1
         ReDim mFeld(mFelder)

         '--> neue Version, Start nur bei 1


         ReDim Preserve IO(mFelder)
         ' Preserve keeps the template controls in slot 0; the new slots start as Nothing until a
         ' field of that kind is built.
         ReDim Preserve mlblTitel(mFelder)
         ReDim Preserve mimgBild(mFelder)
         ReDim Preserve moptButton(mFelder)
         ReDim Preserve mRTFBox(mFelder)
         ReDim Preserve mchkBox(mFelder)
         ReDim Preserve mcmdFunktion(mFelder)
         ' Without Preserve: these flags belong only to the new definitions and start False.
         ReDim IsButtonMemoKette(mFelder)
         '-->

         ReDim InfoFeld(0)


         ' 65535 marks "not found yet"; the loop lowers it to the smallest row and column of any
         ' visible field, so the layout starts at the top-left without empty space.
         Zeilenbasis = 65535
         Spaltenbasis = 65535

         With mRTFBox(0)
            ' The template's original font size is kept in OrgFontSize and put back; the
            ' checkboxes and edit fields built below get their font at this size.
            OrgFontSize = .Font.Size
            tmpFont = New Font(.Font.Name, 8)
            .Font = tmpFont
            tmp = .Font
            Laenge = CInt(tmp.Size * 10)
            tmp = Nothing
            .Font = New Font(.Font.Name, OrgFontSize)
            AH = .Height + clsCommon.ScreenY
         End With

         H_Width = clsCommon.GetWidth(Me, clsCommon.eCtrlsWidth.DropDownButton)
         ' AH, the height of one layout row, is the template edit field's height plus two ScreenY
         ' units; a field's top is its row minus Zeilenbasis, times AH.
         AH = IO(0).Height + 2 * clsCommon.ScreenY
         Laenge = CInt(OrgFontSize * 36) \ Laenge
         ' Row 0 holds each field's database field number and row 1 the next field in its
         ' shared-value ring, or 0 when it has no partner.
         ReDim mLinked(1, mFelder)
         ' First pass. StartNewGroup toggles on every NKGRUPPE field and is reset at a new page,
         ' so fields inside a group count one row and one column smaller. That reserves room for
         ' the group frame when the bases are taken.
         For Index = 1 To mFelder

            ' A definition list that reaches field 999 ends Create here with True, before any
            ' control is built.
            If Index = 999 Then
               Create = True
               Exit Function
            Else
               mFeld(Index) = Feld(Index - 1 + BackPos)
               tIO = mFeld(Index)

               If CBool(tIO.Nachkomma And NKNEUESEITE) OrElse Index = 1 Then
                  StartNewGroup = False
               End If
               If CBool(tIO.Nachkomma And NKGRUPPE) Then
                  StartNewGroup = Not StartNewGroup
               End If

               AZ = tIO.Zeile
               If tIO.Typ <> 254 AndAlso AZ > 0 Then
                  If StartNewGroup Then
                     AZ -= 1
                  End If
                  If AZ < Zeilenbasis Then
                     Zeilenbasis = AZ
                  End If
                  AZ = tIO.Spalte
                  If StartNewGroup Then
                     AZ -= 1
                  End If
                  If AZ < Spaltenbasis Then
                     Spaltenbasis = AZ
                  End If
               End If

               ' Links fields that share a database field into a ring. For fields 2, 5 and 7
               ' sharing one DBFeld: field 5 sets 2→5 and 5→2; field 7 then sets 5→7 and 7→2. The
               ' ring is 2→5→7→2, and a field without partners keeps 0.
               AZ = tIO.DBFeld
               If AZ > 0 Then
                  mLinked(0, Index) = AZ
                  k = 0
                  For j = Index - 1 To 1 Step -1
                     If mLinked(0, j) = AZ Then
                        If k = 0 Then
                           mLinked(1, j) = Index
                        End If
                        k = j
                     End If
                  Next j
                  mLinked(1, Index) = k  '--> wichtig bei keinem Vorherigen
               End If
               tIO = Nothing

            End If

         Next Index

         ' With no visible field the sentinel stays, and both bases fall back to 0.
         If Zeilenbasis >= 65535 Then
            Zeilenbasis = 0
         End If
         If Spaltenbasis >= 65535 Then
            Spaltenbasis = 0
         End If
         ' AL is the running TabIndex. It is raised once per field and again after each rich-text
         ' label and box, so tab order follows field order.
         AL = -1
         StartNewGroup = False

         For Index = 1 To mFelder

            AL += 1

            tIO = mFeld(Index)

            ' Every NKNEUESEITE field and field 1 start a page. Before a further page starts, the
            ' form's minimum size grows to the extent MaxSeiteX/MaxSeiteY of the page just
            ' finished.
            NeueSeite = CBool(tIO.Nachkomma And NKNEUESEITE) OrElse Index = 1
            If NeueSeite Then
               If MySiteCounter > 0 Then
                  If Me.MinimumSize.Width < MaxSeiteX Then
                     Me.MinimumSize = New Size(MaxSeiteX, Me.MinimumSize.Height)
                  End If
                  If Me.MinimumSize.Height < MaxSeiteY Then
                     Me.MinimumSize = New Size(Me.MinimumSize.Width, MaxSeiteY)
                  End If
               End If
               MySiteCounter += 1

               ' The definition's item 3 holds "page title|group title"; the page uses the part
               ' before "|", so "A|B" names the page "A", and an empty value becomes "Seite n".
               Titel = tIO(3)
               If Len(Titel) = 0 Then
                  Titel = "Seite " & MySiteCounter
               Else
                  If InStr(Titel, "|") > 0 Then
                     Titel = Strings.Left(Titel, InStr(Titel, "|") - 1)
                  End If
               End If


               '--> die erste Seite umbenennen
               If MySiteCounter = 1 Then
                  ' The first page exists from the designer and is only renamed; later pages are
                  ' added.
                  tabIO.TabPages(0).Text = Titel
               Else
                  tabIO.TabPages.Add("Seite" & MySiteCounter, Titel)
               End If

               myTabPage = tabIO.TabPages(MySiteCounter - 1)
               myTabPage.BorderStyle = BorderStyle.None
               myTabPage.TabStop = False
               myTabPage.BackColor = Color.Transparent
               myTabPage.AutoScroll = True
               myTabPage = Nothing


               ' One LastCtrl slot per page, preserved so earlier pages keep their seeded field.
               ReDim Preserve LastCtrl(MySiteCounter - 1)


               ' The next writable edit field on this page becomes its initial LastCtrl, and the
               ' page extent restarts at zero.
               bFirstCtrl = True
               MaxSeiteX = 0
               MaxSeiteY = 0

            End If

            '--> Gruppen starten

            If CBool(tIO.Nachkomma And NKGRUPPE) Then
               ' Opens a group only when none is open. The box is stored at this field's index and
               ' placed on the current page. Its title is the part of item 3 after "|", and the
               ' bounding box restarts empty.
               If Not StartNewGroup Then

                  StartNewGroup = True
                  GruppenNummer = Index
                  '--> Group Header
                  Titel = tIO(3)
                  If Len(Titel) > 0 Then
                     AZ = InStr(Titel, "|")
                     If AZ > 0 Then
                        Titel = Mid$(Titel, AZ + 1)
                     End If
                  End If

                  If GruppenNummer > UBound(mfrGroup) Then
                     ReDim Preserve mfrGroup(GruppenNummer)
                  End If
                  mfrGroup(GruppenNummer) = New GroupBox
                  framGroup = mfrGroup(GruppenNummer)

                  myGrp = framGroup

                  With myGrp
                     .Parent = tabIO.TabPages(MySiteCounter - 1)
                     .BringToFront()
                     .Font = mfrGroup(0).Font
                     .Text = Titel
                  End With
                  myGrp = Nothing

                  '-->
                  frGroup = framGroup
                  MaxX = 0
                  MaxY = 0
                  MinX = Integer.MaxValue
                  MinY = Integer.MaxValue
               End If
            ElseIf NeueSeite AndAlso StartNewGroup Then
               ' A group still open when a new page begins is closed at the previous field before
               ' this field is placed.
               CreateGroup(framGroup, frGroup, GruppenNummer, Index - 1, MinX, MinY, MaxX, MaxY)
               StartNewGroup = False
               frGroup = Nothing
               framGroup = Nothing
            End If

            Pflicht = False
            AZ = tIO.Nachkomma
            ' Bit 1 in Nachkomma on types 22, 38 and 86 turns the field into a captioned button;
            ' IsButtonMemoKette records this for MemoKetteVorhanden.
            If (AZ And 1) = 1 Then
               Select Case tIO.Typ
                  Case 22, 38, 86
                     Pflicht = True
               End Select
            End If
            IsButtonMemoKette(Index) = Pflicht

            Titel = tIO.Caption
            ' Caption and help text may contain application variables that are replaced before
            ' use.
            WSStart.MyApplication.ReplaceVars(Titel)
            Tooltext = tIO.Hilfe
            WSStart.MyApplication.ReplaceVars(Tooltext)

            AZ = InStr(Tooltext, "|")
            If AZ > 0 Then
               PlaceholderText = Mid$(Tooltext, AZ + 1)
               Tooltext = Strings.Left(Tooltext, AZ - 1)
            Else
               PlaceholderText = vbNullString
            End If
            '--> Wenn Zusatzinfos vorhanden sind:
            ' "Tooltext |placeholder"  Nachkommaposition  2
            ' immer ab dem ersten "|",  wenn als placeholder "|" benötigt wird ohne Tooltip also z.B.  Ersatz entspr. "||",


            AK = Len(Titel)
            ' AK is the caption width in columns; a "&" mnemonic marker is not drawn, so "&Name"
            ' counts 4.
            If InStr(Titel, "&") > 0 Then
               AK -= 1
            End If

            Fenster = tIO(2)
            Laenge = tIO.Laenge
            ' Item 6 is the attribute string handed to SetAttribs; its first three characters,
            ' read by clsRtm.IntVal, also give the field width in columns (Breite).
            Width = tIO(6)
            Breite = clsRtm.IntVal(Strings.Left(Width, 3))
            Typ = tIO.Typ
            tIO = Nothing
            ' Bit 256 marks a rich-text field. It gets an optional caption label, the box sized in
            ' rows and columns, and afterwards a hidden edit field, because Typ is set to 254
            ' below.
            If (Typ And 256) = 256 Then
               '--> RichText - nur eine Textbox pro Fenster
               mRTFCounter = Index
               If Len(Titel) > 0 Then


                  '--> Kopftext
                  mlblTitel(Index) = New Label
                  tmpCtrl = mlblTitel(Index)
                  With mlblTitel(Index)
                     AddHandler .Click, AddressOf IO_Click
                     If frGroup IsNot Nothing Then
                        .Parent = frGroup
                     Else
                        .Parent = tabIO.TabPages(MySiteCounter - 1)
                     End If

                     .BringToFront()
                     .Text = Titel
                     ' The label sits at the field's own column with a small border offset, so the
                     ' box is moved right by the caption length (AK) below.
                     .Location = New Point((mFeld(Index).Spalte - Spaltenbasis) * m9_Width + (SystemInformation.Border3DSize.Width + 1) * clsCommon.ScreenX, (mFeld(Index).Zeile - Zeilenbasis) * AH + SystemInformation.Border3DSize.Height * clsCommon.ScreenY + clsCommon.ABSTAND)
                     .Height = mlblTitel(0).Height
                     .AutoSize = True
                     .TabIndex = AL
                     ToolTipIntern.SetToolTip(tmpCtrl, Tooltext)
                     .Visible = True

                     myCtrl = tmpCtrl
                     SetAttribs(myCtrl, Width)
                     AL = AL + 1
                  End With
                  myCtrl = Nothing

               End If

               mRTFBox(Index) = New wsRTF
               tmpCtrl = mRTFBox(Index)
               With mRTFBox(Index)

                  tmpRTFBox = CType(tmpCtrl, wsRTF)

                  AddHandler tmpRTFBox.GotFocus, AddressOf IO_GotFocus
                  AddHandler tmpRTFBox.LostFocus, AddressOf IO_LostFocus
                  AddHandler tmpRTFBox.KeyDown, AddressOf IO_KeyDown
                  AddHandler tmpRTFBox.TextChanged, AddressOf IO_Changed
                  AddHandler tmpRTFBox.DoubleClick, AddressOf IO_DblClick
                  AddHandler tmpRTFBox.Validating, AddressOf IO_Validate


                  If frGroup IsNot Nothing Then
                     .Parent = frGroup
                  Else
                     .Parent = tabIO.TabPages(MySiteCounter - 1)
                  End If

                  .BringToFront()
                  .TabIndex = AL
                  AL = AL + 1

                  If (mFeld(Index).Nachkomma And NKRTFTEXT) = 0 Then
                     tmp = New Font(Me.Font.Name, Me.Font.Size, FontStyle.Bold)
                  Else
                     tmp = New Font("Arial", Me.Font.Size)
                  End If
                  ToolTipIntern.SetToolTip(mRTFBox(Index), Tooltext)

                  If mMaxRTFLength > 0 Then
                     tmpRTFBox.MaxLength = Me.mMaxRTFLength
                  End If

                  ' AP is updated only for fields with a row; a rich-text field without a row
                  ' reuses the previous AP, which starts at 0.
                  If mFeld(Index).Zeile > 0 Then

                     AP = (mFeld(Index).Zeile - Zeilenbasis) * AH + clsCommon.ABSTAND
                  End If
                  tmpRTFBox.Location = New Point(((mFeld(Index).Spalte + AK - Spaltenbasis) * m9_Width), AP)
                  If Breite > 0 Then
                     ' Width in columns: (Breite - 1) columns of "N" plus one "W". For example,
                     ' Breite 40 with widths 7 and 11 gives 39*7+11 = 284 pixels.
                     tmpRTFBox.Width = (Breite - 1) * m9_Width + mW_Width
                  End If
                  ' The low four Nachkomma bits give the height in rows. For example, 5 gives 5*AH
                  ' - ScreenY; the value &HF also lets Resize stretch the box to the page bottom.
                  AZ = mFeld(Index).Nachkomma And &HF
                  tmpRTFBox.Height = AZ * AH - clsCommon.ScreenY

                  tmpRTFBox(wsRTF.eTextRueckgabe.NormalerText) = mFeld(Index).Inhalt

                  AZ = tmpRTFBox.Left + tmpRTFBox.Width
                  If AZ > MaxSeiteX Then
                     MaxSeiteX = AZ
                  End If
                  AZ = tmpRTFBox.Height + tmpRTFBox.Top
                  If AZ > MaxSeiteY Then MaxSeiteY = AZ


                  tmpRTFBox.BringToFront()
                  tmpRTFBox.ReadOnly = (Typ And 8) <> 0


                  tmpRTFBox.Visible = True

                  tmpRTFBox.AutoScroll = True

                  tmpRTFBox.IsRTF = (Typ And 1) <> 0


                  tmpRTFBox.Inhalt(wsRTF.eTextRueckgabe.None) = mFeld(Index).Inhalt
                  ' The caret is placed after the last plain-text character.
                  tmpRTFBox.Position = Len(tmpRTFBox(wsRTF.eTextRueckgabe.NormalerText))
                  tmpRTFBox = Nothing
                  ' With Typ 254 the code below still creates IO(Index) for this field, but
                  ' hidden, without tab stop and without text. This way every non-checkbox field
                  ' owns an edit field that CreateGroup and Resize can reach.
                  Typ = 254 '--> ins switch geht sonst über text + Validierung

                  If StartNewGroup Then
                     CheckGroupSize(tmpCtrl, MinX, MinY, MaxX, MaxY)
                  End If

               End With


            End If



            ' Checkbox fields get no edit field, so IO(Index) stays Nothing; CreateGroup and
            ' SetFocusField switch to mchkBox for them.
            If (Typ And 119) = 70 Then
               '--> Checkbox Typ = 70 oder 198
               mchkBox(Index) = New CheckBox
               With mchkBox(Index)

                  tmpCtrl = mchkBox(Index)

                  myChk = CType(tmpCtrl, CheckBox)

                  AddHandler myChk.Click, AddressOf IO_Click
                  AddHandler myChk.GotFocus, AddressOf IO_GotFocus
                  AddHandler myChk.LostFocus, AddressOf IO_LostFocus

                  .Text = Titel
                  ToolTipIntern.SetToolTip(tmpCtrl, Tooltext)
                  .Font = New Font(Me.Font.Name, OrgFontSize)


                  SetAttribs(tmpCtrl, Width)
                  myChk.Enabled = Not CBool(Typ And 8) 'Nur-lese-Status DBSeitenende_F gegeben
                  .TabIndex = AL
                  ' Only Nachkomma exactly 1 right-aligns the caption; every other value aligns it
                  ' left.
                  Select Case mFeld(Index).Nachkomma
                     Case 1
                        .TextAlign = ContentAlignment.BottomRight
                     Case Else
                        .TextAlign = ContentAlignment.BottomLeft
                  End Select
                  .Visible = True
                  .Left = (mFeld(Index).Spalte - Spaltenbasis) * m9_Width + 3
                  .Top = (mFeld(Index).Zeile - Zeilenbasis) * AH + clsCommon.ABSTAND
                  .Width = (AK + 1) * m9_Width
                  .Height = IO(0).Height
                  WBefehl = UCase$(mFeld(Index).Inhalt)

                  ' The stored value is compared in upper case: empty, "N" or "0" means unchecked
                  ' and anything else checked, matching what CheckLinked and IO_Click write.
                  If WBefehl = vbNullString OrElse WBefehl = "N" OrElse WBefehl = "0" Then
                     .Checked = False
                  Else
                     .Checked = True
                  End If

                  '--> MinMaxWerte
                  AZ = .Top + .Height
                  If AZ > MaxSeiteY Then
                     MaxSeiteY = AZ
                  End If
                  AZ = .Left + .Width
                  If AZ > MaxSeiteX Then
                     MaxSeiteX = AZ
                  End If

                  ' The position above is in page coordinates even when the parent is a group box;
                  ' CreateGroup later shifts all group members into the box's own coordinates.
                  If frGroup IsNot Nothing Then
                     .Parent = frGroup
                  Else
                     .Parent = tabIO.TabPages(MySiteCounter - 1)
                  End If
                  .BringToFront()

                  myChk = Nothing

                  If StartNewGroup Then
                     CheckGroupSize(tmpCtrl, MinX, MinY, MaxX, MaxY)
                  End If

               End With

            Else
               IO(Index) = New Editfield
               With IO(Index)

                  tmpCtrl = IO(Index)

                  txtNeu = CType(tmpCtrl, Editfield)
                  AddHandler txtNeu.GotFocus, AddressOf IO_GotFocus
                  AddHandler txtNeu.LostFocus, AddressOf IO_LostFocus
                  AddHandler txtNeu.TextChanged, AddressOf IO_Changed
                  AddHandler txtNeu.FKey, AddressOf Editfield_FKey
                  AddHandler txtNeu.KeyDown, AddressOf IO_KeyDown
                  AddHandler txtNeu.Validating, AddressOf IO_Validate

                  AddHandler txtNeu.FontChanged, AddressOf IO_FontChanged


                  txtNeu.AutoSelect = mAutoselect

                  .Caption = Titel
                  .Message = Tooltext
                  .TooltipText = Tooltext
                  .CueBanner = PlaceholderText
                  ' The low three type bits choose the edit field kind.
                  .Typ = CType(Typ And 7, Declarations.eEditfieldTypen)

                  If Typ < 254 Then
                     ' Text kinds below 4 with any of the low three Nachkomma bits set force
                     ' capitals; the typNN kind gets length 6 and becomes read-only.
                     If CInt(txtNeu.Typ) < 4 AndAlso (mFeld(Index).Nachkomma And &H7) > 0 Then
                        txtNeu.Capitals = True
                     ElseIf txtNeu.Typ = Declarations.eEditfieldTypen.typNN Then
                        Laenge = 6
                        Select Case Typ
                           Case 22, 86
                              txtNeu.ReadOnly = True
                           Case Else
                              txtNeu.ReadOnly = True
                        End Select
                     End If
                  Else
                     txtNeu.Typ = Declarations.eEditfieldTypen.typALLES
                  End If


                  If (Typ And &H20) <> 0 Then
                     txtNeu.Alignment = HorizontalAlignment.Right
                  End If

                  ' A field is read-only when type bit 8 is set, its length is 0, or the whole
                  ' form is read-only. It only loses its tab stop in the first two cases, so a
                  ' read-only form can still be tabbed through.
                  If Not ((Typ And &H8) = 0 AndAlso Laenge <> 0) OrElse mReadOnly Then
                     txtNeu.ReadOnly = True
                     If Not mReadOnly Then
                        txtNeu.TabStop = False
                     End If
                  End If


                  ' Row 0 hides the field; it still exists so values can be held and read through
                  ' IO.
                  txtNeu.Visible = mFeld(Index).Zeile <> 0
                  If Typ = 255 Then
                     txtNeu.PasswordChar = "*"
                     txtNeu.Enabled = False
                  Else
                     If Typ = 254 Then
                        txtNeu.Visible = False
                        txtNeu.TabStop = False
                     ElseIf bFirstCtrl AndAlso Not txtNeu.ReadOnly Then
                        bFirstCtrl = False
                        LastCtrl(MySiteCounter - 1) = Index
                     End If
                  End If

                  ' Edit fields sit two pixels lower than labels and checkboxes in the same row.
                  txtNeu.Left = (mFeld(Index).Spalte - Spaltenbasis) * m9_Width
                  txtNeu.Top = (mFeld(Index).Zeile - Zeilenbasis) * AH + clsCommon.ABSTAND + 2
                  txtNeu.Height = IO(0).Height
                  txtNeu.Font = IO(0).Font
                  txtNeu.TabIndex = AL
                  ' Without an explicit width the field is as many columns wide as its maximum
                  ' length.
                  If Breite = 0 Then Breite = Laenge

                  ' A zero-length field is only a caption: its width equals the caption and it is
                  ' disabled. Otherwise the width covers caption plus Breite columns, and a
                  ' negative Breite counts as 2 until Resize stretches it. For example, caption 5
                  ' and Breite 10 with widths 7 and 11 give (5+10-1)*7+11 = 109 with TitleWidth
                  ' 35.
                  If Laenge = 0 Then
                     txtNeu.Width = AK * m9_Width
                     txtNeu.TitleWidth = txtNeu.Width
                     txtNeu.Enabled = False
                  Else
                     txtNeu.Width = (AK + CInt(IIf((Breite < 0), 2, Breite)) - 1) * m9_Width + mW_Width
                     If AK > 0 Then
                        txtNeu.TitleWidth = AK * m9_Width
                     Else
                        txtNeu.TitleWidth = 0
                     End If

                  End If
                  ' The font is reset to the original size first, so the attribute string applied
                  ' next starts from the standard size.
                  txtNeu.Font = New Font(txtNeu.Font.Name, OrgFontSize)
                  SetAttribs(tmpCtrl, Width)

                  ' The low three Nachkomma bits are the number of decimals, and Laenge becomes
                  ' the maximum input length.
                  txtNeu.Decimals = mFeld(Index).Nachkomma And &H7
                  txtNeu.MaxLength = Laenge

                  If txtNeu.Typ = Declarations.eEditfieldTypen.typDATUM Then
                     If txtNeu.Decimals = 0 Then
                        txtNeu.AutoSize = True
                     End If
                  End If

                  If frGroup IsNot Nothing Then
                     txtNeu.Parent = frGroup
                  Else
                     txtNeu.Parent = tabIO.TabPages(MySiteCounter - 1)
                  End If
                  txtNeu.BringToFront()


                  If StartNewGroup Then
                     CheckGroupSize(IO(Index), MinX, MinY, MaxX, MaxY)
                  End If


                  Inhalt = mFeld(Index).Inhalt


                  ' Stored values use "." as the decimal point. For value fields with decimals the
                  ' first "." is replaced by clsCommon.Sep_Dec, so "12.50" shows as "12,50" when
                  ' the separator is ",".
                  If txtNeu.Typ = Declarations.eEditfieldTypen.typWERT AndAlso txtNeu.Decimals > 0 Then
                     AZ = InStr(Inhalt, ".")
                     If AZ > 0 Then
                        Mid$(Inhalt, AZ, 1) = clsCommon.Sep_Dec
                     End If
                  End If


                  ' Spalte and Zeile are reused here as widths: Zeile is the width counted for the
                  ' page extent, and Spalte is the extra width of a button placed right of the
                  ' field, also used as the validator padding.
                  Spalte = 0
                  Zeile = txtNeu.Width
                  If Typ < 254 AndAlso mFeld(Index).Zeile <> 0 Then

                     ' Memo, chain and property types always get a button; other types only when
                     ' one of extensions 8, 1, 2 or 4 is configured.
                     Select Case Typ
                        Case 38, 22, 86
                           MitButton = True
                        Case Else
                           MitButton = Len(mFeld(Index)(8)) > 0 OrElse Len(mFeld(Index)(1)) > 0 OrElse Len(mFeld(Index)(2)) > 0 OrElse Len(mFeld(Index)(4)) > 0
                     End Select

                     If MitButton Then

                        ' BackPos is reused as the gap between field and button: 0 for date
                        ' fields, 2 ScreenX units otherwise.
                        If txtNeu.Typ = Declarations.eEditfieldTypen.typDATUM Then
                           BackPos = 0
                        Else
                           BackPos = 2
                        End If

                        mcmdFunktion(Index) = New Button
                        tmpCtrl = mcmdFunktion(Index)
                        myButton = CType(tmpCtrl, Button)

                        myButton.Width = H_Width
                        AddHandler myButton.Click, AddressOf cmdFunktion_Click
                        AddHandler myButton.MouseEnter, AddressOf cmdFunktion_MouseEnter
                        AddHandler myButton.MouseLeave, AddressOf cmdFunktion_MouseLeave
                        AddHandler myButton.MouseDown, AddressOf cmdFunktion_MouseDown
                        AddHandler myButton.MouseUp, AddressOf cmdFunktion_MouseUp

                        If frGroup IsNot Nothing Then
                           myButton.Parent = frGroup
                        Else
                           myButton.Parent = tabIO.TabPages(MySiteCounter - 1)
                        End If
                        myButton.BringToFront()
                        myButton.Visible = True

                        ' A captioned button takes the hidden field's place and caption width. A
                        ' width from the attribute string overrides it. It uses the template font
                        ' and the caption without a trailing colon as its text.
                        If Pflicht Then
                           'Memo oder Kette -> Button (klein, Begin des Texts) vor dem Text

                           IO(Index).Visible = False
                           myButton.Location = New Point(IO(Index).Left, IO(Index).Top)
                           myButton.Size = New Size(IO(Index).TitleWidth, IO(Index).Height)
                           AZ = clsRtm.IntVal(Strings.Left(Width, 3))
                           If AZ > 0 Then
                              myButton.Width = (AZ - 1) * m9_Width
                           End If
                           'bei MEMO oder KETTE keine Pfeilanzeige, eigene Font
                           myButton.Font = WSFont()

                           lblCaption = Trim$(Titel)
                           If Strings.Right(lblCaption, 1) = ":" Then
                              lblCaption = Strings.Left(lblCaption, Len(lblCaption) - 1)
                           End If
                           myButton.Text = lblCaption         '--> ohne Doppelpunkt, statt Label
                           myButton.TabStop = True
                           myButton.TabIndex = AL
                           Zeile = myButton.Width
                        Else
                           ' A normal button goes right of the field with the field's client
                           ' height; Spalte becomes gap plus button width so the page extent
                           ' includes it.
                           myButton.Location = New Point(IO(Index).Right + BackPos * clsCommon.ScreenX, IO(Index).Top)
                           myButton.Height = IO(Index).ClientRectangle.Height
                           Spalte = myButton.Left - IO(Index).Right + myButton.Width
                        End If
                        myButton = Nothing

                        If StartNewGroup Then
                           CheckGroupSize(tmpCtrl, MinX, MinY, MaxX, MaxY)
                        End If

                        ' GetOK decides whether the drop-down glyph is painted; captioned buttons
                        ' and program buttons clear it to keep their text.
                        GetOK = True

                        ' Types 22 and 86 are listed in MemoIO, so F9 or a click reports them as
                        ' TypMemo. Type 22 shows "MEMO" and 86 shows "PROPS" as the initial
                        ' marker.
                        If Typ = 22 OrElse Typ = 86 Then
                           ReDim Preserve MemoIO(MemoCounter)
                           MemoIO(MemoCounter) = Index
                           MemoCounter += 1

                           If Not Pflicht Then
                              '--> MEMO is ein Label, hier also bei Kette immer weiter, oder bei Memo mit IsButtonMemoKette = F
                              txtNeu.Text = UCase$(CStr(IIf(Typ = 22, MEMOTEXT, PROPERTYTEXT)))
                              txtNeu.TooltipText = "F9 = Eingabe " & CStr(IIf(Typ = 22, "eines Memo", "von Zusatzfeldern"))

                           Else
                              GetOK = False
                           End If

                           If Len(Tooltext) = 0 Then Tooltext = "Öffnet das Fenster zur Eingabe " & CStr(IIf(Typ = 22, "eines Memo", "von Zusatzfeldern"))
                        ElseIf (Typ And 38) = 38 Then

                           ' Chain fields are listed in KetteIO, with "KETTE" as the marker unless
                           ' they are captioned buttons.
                           ReDim Preserve KetteIO(KetteCounter)
                           KetteIO(KetteCounter) = Index
                           KetteCounter += 1

                           If Not Pflicht Then
                              txtNeu.Text = UCase$(KETTETEXT)
                              txtNeu.TooltipText = "F9 = Bearbeiten der Kette"
                           Else
                              GetOK = False
                           End If

                           If Len(Tooltext) = 0 Then Tooltext = "Öffnet das Fenster zur Bearbeitung einer Kette"
                        ElseIf Len(mFeld(Index)(1)) > 0 Then
                           txtNeu.Text = Inhalt
                           txtNeu.TooltipText = "F3 = Auswahl aus der Datenbank"
                           If Len(Tooltext) = 0 Then Tooltext = "Öffnet die Datenbank zur Auswahl"
                        ElseIf Len(mFeld(Index)(2)) > 0 OrElse Len(mFeld(Index)(4)) > 0 Then 'Popupliste
                           txtNeu.Text = Inhalt
                           If Len(Tooltext) = 0 Then Tooltext = "Öffnet die Liste zur Auswahl"
                           BackPos = 0

                        ElseIf Len(mFeld(Index)(8)) > 0 Then
                           'Programm, Datei, WebAdresse
                           GetOK = False
                           ' A program, file or address button shows a single glyph, "4" by
                           ' default. Part 0 of extension 8, "font:code", can set the font and a
                           ' character code from 1 to 255, so "SomeFont:65" shows "A". Part 1
                           ' replaces the tooltip.
                           txtNeu.Text = Inhalt
                           Tooltext = "Startet die zugehörige Anwendung"
                           tmpCtrl.Text = "4"
                           arrTmp = Split(mFeld(Index)(8), ">", 3)
                           If UBound(arrTmp) >= 0 Then
                              If Len(arrTmp(0)) > 0 Then
                                 'Button-Font

                                 AZ = InStr(arrTmp(0), ":")
                                 On Error Resume Next
                                 If AZ > 0 Then

                                    tmpCtrl.Font = New Font(Strings.Left(arrTmp(0), AZ - 1), tmpCtrl.Font.Size)
                                 End If

                                 AZ = clsRtm.IntVal(Mid$(arrTmp(0), AZ + 1, 4))
                                 On Error GoTo 0

                                 If AZ > 0 AndAlso AZ <= 255 Then
                                    tmpCtrl.Text = CStr(ChrW(AZ))
                                 End If
                              End If
                              If UBound(arrTmp) >= 1 Then
                                 If Len(arrTmp(1)) > 0 Then
                                    Tooltext = arrTmp(1)
                                 End If
                              End If
                           End If

                           txtNeu.TooltipText = "F3 = " & Tooltext

                        End If

                        ' The paint handler is attached only to buttons that keep the drop-down
                        ' look.
                        If GetOK Then
                           AddHandler mcmdFunktion(Index).Paint, AddressOf cmdFunktion_Paint
                        End If
                        If tmpCtrl IsNot Nothing Then
                           ToolTipIntern.SetToolTip(tmpCtrl, Tooltext)
                        End If

                     Else
                        txtNeu.Text = Inhalt
                     End If

                  Else
                     ' Hidden or special fields still receive their stored value, except rich-text
                     ' fields, whose hidden edit field stays empty.
                     If (mFeld(Index).Typ And &H100) = 0 Then
                        txtNeu.Text = Inhalt
                     End If
                  End If
                  ' Only visible, regular fields widen the page extent; Zeile and Spalte include
                  ' the caption button or right-hand button.
                  If Typ <> 254 AndAlso mFeld(Index).Zeile <> 0 Then
                     AZ = txtNeu.Top + txtNeu.Height
                     If AZ > MaxSeiteY Then
                        MaxSeiteY = AZ
                     End If
                     AZ = txtNeu.Left + Zeile + Spalte
                     If AZ > MaxSeiteX Then
                        MaxSeiteX = AZ
                     End If
                  End If

                  ' A type 8 field without length and caption becomes an info region: a square
                  ' picture one row high and a label to its right, filled later by ShowInfos. The
                  ' label is Decimals rows high (at least one) minus 2*ScreenY, and Breite columns
                  ' wide (default 5) minus the picture. For example, Decimals 3 with AH 24 and
                  ' ScreenY 1 gives a height of 70.
                  If Typ = 8 AndAlso Laenge = 0 AndAlso AK = 0 Then

                     '-->  hier Inforegion sichtbar bzw Bild anzeigen  2756
                     txtNeu.Visible = False

                     AZ = AH
                     AX = txtNeu.Decimals
                     If AX < 1 Then
                        AX = AH
                     Else
                        AX = AX * AH
                     End If

                     AX -= 2 * clsCommon.ScreenY
                     AY = txtNeu.Left

                     mimgBild(Index) = New PictureBox
                     tmpCtrl = mimgBild(Index)
                     mybgImg = CType(tmpCtrl, PictureBox)
                     AddHandler mybgImg.Click, AddressOf IO_Click
                     mybgImg.Parent = IO(Index).Parent
                     mybgImg.Location = New Point(AY, IO(Index).Top)
                     mybgImg.Size = New Size(AZ, AZ)
                     mybgImg.BorderStyle = BorderStyle.None
                     mybgImg.Visible = True
                     mybgImg = Nothing

                     AY += AZ

                     mlblTitel(Index) = New Label
                     tmpCtrl = mlblTitel(Index)
                     myCtrl = tmpCtrl
                     AddHandler myCtrl.Click, AddressOf IO_Click
                     AddHandler myCtrl.GotFocus, AddressOf IO_GotFocus
                     AddHandler myCtrl.LostFocus, AddressOf IO_LostFocus
                     myCtrl.Parent = IO(Index).Parent
                     On Error Resume Next
                     myCtrl.Location = New Point(AY, IO(Index).Top)
                     myCtrl.Size = New Size(CInt(IIf((Breite <= 0), 5, Breite)) * m9_Width - AZ, AX)
                     On Error GoTo 0
                     myCtrl.Font = IO(Index).Font
                     myCtrl.Tag = "-1"
                     myCtrl.Visible = True
                     myCtrl = Nothing

                     SetAttribs(tmpCtrl, Width)

                     ' The field number is appended to InfoFeld so ShowInfos can fetch its text
                     ' and picture.
                     ReDim Preserve InfoFeld(UBound(InfoFeld) + 1)
                     InfoFeld(UBound(InfoFeld)) = Index

                     If StartNewGroup Then
                        CheckGroupSize(tmpCtrl, MinX, MinY, MaxX, MaxY)
                     End If

                  End If
                  txtNeu = Nothing

                  ' Item 0 is a validation spec "code:flags:args". The code letter picks the
                  ' validator kind. Flags are an integer, with 16 added when type bit &H10 is set.
                  ' ErrorMsg and Description are read from the args with "|" turned into line
                  ' breaks, and the rest of the args goes along.
                  Titel = mFeld(Index)(0)
                  If Len(Titel) > 0 Then

                     AZ = InStr(Titel, ":")

                     If AZ > 0 Then
                        WBefehl = Strings.Left(Titel, AZ - 1)
                        Titel = Mid$(Titel, AZ + 1)
                     Else
                        WBefehl = Titel
                        Titel = String.Empty
                     End If

                     ' Nothing converts to 0, so an unknown code skips creating a validator.
                     Validator = Nothing
                     Select Case UCase$(WBefehl)
                        Case "D"
                           Validator = Declarations.eValidatorType.Datum
                        Case "N"
                           Validator = Declarations.eValidatorType.Numeric
                        Case "L"
                           Validator = Declarations.eValidatorType.IsLike
                        Case "P"
                           Validator = Declarations.eValidatorType.PLZundOrt
                        Case "M"
                           Validator = Declarations.eValidatorType.LikeEMail
                        Case "ME"
                           Validator = Declarations.eValidatorType.LikeEMailOrEGVP
                        Case "E"
                           Validator = Declarations.eValidatorType.LikeEGVP
                        Case "BLZ"
                           Validator = Declarations.eValidatorType.BLZ
                        Case "BIC"
                           Validator = Declarations.eValidatorType.BLZBIC
                        Case "K"
                           Validator = Declarations.eValidatorType.Konto
                        Case "I"
                           Validator = Declarations.eValidatorType.IBAN
                        Case "KI"
                           Validator = Declarations.eValidatorType.KontoOrIBAN
                     End Select

                     ' The validation helper is created on first use; IO_Changed calls its Check
                     ' for every edit field afterwards.
                     If Validator > 0 Then
                        If VHelper Is Nothing Then VHelper = New clsValidationHelper

                        ValidatorFlags = 0
                        Test = Nothing
                        Strich = Nothing

                        If Len(Titel) > 0 Then
                           AZ = InStr(Titel, ":")

                           If AZ > 0 Then
                              Strich = Strings.Left(Titel, AZ - 1)
                              Titel = Mid$(Titel, AZ + 1)
                           Else
                              Strich = Titel
                              Titel = String.Empty
                           End If

                           ValidatorFlags = clsRtm.IntVal(Strich)
                           If (mFeld(Index).Typ And &H10) <> 0 Then
                              ValidatorFlags = ValidatorFlags Or 16
                           End If


                           Strich = vbNullString
                           clsRtm.GetParamFromArgs(Titel, "ErrorMsg", Strich)
                           clsRtm.GetParamFromArgs(Titel, "Description", Test)

                        End If

                        Validierung = VHelper.Add(Me, IO(Index), Validator, ValidatorFlags, Replace(Strich, "|", vbNewLine), Replace(Test, "|", vbNewLine), Titel, Nothing, Index)
                        ' A button right of the field shifts the validator by its width through
                        ' Padding.
                        If Spalte > 0 Then
                           Validierung.Padding = Spalte
                        End If
                        Validierung = Nothing
                     End If

                  End If

               End With

            End If

            '    '--> für letzte Seite Rahmen aber auch
            If StartNewGroup AndAlso Index > GruppenNummer Then
               ' An open group closes on the next NKGRUPPE field or at the last field. That field
               ' is placed first, so it lies inside the box, while the opening field itself never
               ' closes the group.
               If CBool(mFeld(Index).Nachkomma And NKGRUPPE) OrElse Index = mFelder Then
                  CreateGroup(framGroup, frGroup, GruppenNummer, Index, MinX, MinY, MaxX, MaxY)
                  StartNewGroup = False
                  GruppenNummer = 0
                  frGroup = Nothing
                  framGroup = Nothing
               End If
            End If

         Next Index

         ' Registers the calendars for the finished form.
         mKalenderHelper.AddAll(Me, Nothing)


         '  'MinWerte werden teilweise dynamisch bestimmt, daher dürfen Platzhalter wie Kopfzeilen nicht als kleinste Werte gelten,

         If Me.MinimumSize.Width < MaxSeiteX Then
            ' The last page's extent also raises the minimum size. The size is then capped at 80
            ' columns wide and 20 rows (plus ABSTAND) high, so with a column width of 7 the
            ' minimum width is at most 560.
            Me.MinimumSize = New Size(MaxSeiteX, Me.MinimumSize.Height)
         End If
         If Me.MinimumSize.Height < MaxSeiteY Then
            Me.MinimumSize = New Size(Me.MinimumSize.Width, MaxSeiteY)
         End If

         AZ = 80 * m9_Width
         If Me.MinimumSize.Width > AZ Then
            Me.MinimumSize = New Size(AZ, Me.MinimumSize.Height)
         End If
         AZ = 20 * AH + clsCommon.ABSTAND
         If Me.MinimumSize.Height > AZ Then
            Me.MinimumSize = New Size(Me.MinimumSize.Width, AZ)
         End If


         mSeiten = MySiteCounter

         '--> Aus Fenstern aufgerufen, die keine Datei verwenden
         If RecordWidth <= 0 Then

            ' Without a given width, record buttons are as wide as a default button-style radio
            ' button.
            Using tmpOption As New RadioButton
               With tmpOption
                  .Appearance = Appearance.Button
                  RecordWidth = .Width
               End With
            End Using

         End If

         ' Record buttons start at index 1 of Records. A "#n#" prefix sets the text color from OLE
         ' value n. A leading "|" starts a new column one RecordWidth to the right and marks the
         ' button for the layout loop. Text after "@" becomes the tooltip.
         If Not Records Is Nothing Then
            AP = 0
            AZ = UBound(Records)
            AL = 0
            For Index = 1 To AZ
               moptButton(Index) = New RadioButton

               moptButtonCounter += 1
               tmpCtrl = moptButton(Index)
               myOpt = CType(tmpCtrl, RadioButton)
               AddHandler myOpt.Click, AddressOf IO_Click
               myOpt.Appearance = Appearance.Button


               WBefehl = Records(Index)
               If Strings.Left(WBefehl, 1) = "#" Then
                  AK = InStr(2, WBefehl, "#")
                  If AK > 0 Then
                     Ovl = clsRtm.IntVal(Mid$(WBefehl, 2, AK - 2))
                     WBefehl = Mid$(WBefehl, AK + 1)
                     myOpt.ForeColor = clsRtm.ColorFromOLE(Ovl)
                  End If
               End If
               If Strings.Left(WBefehl, 1) = "|" Then

                  WBefehl = Mid$(WBefehl, 2)

                  AP += RecordWidth
                  PosY = 0
                  myOpt.Tag = "|"
               End If

               PosY += 1
               If PosY > AL Then
                  AL = PosY
               End If

               AK = InStr(WBefehl, "@")
               If AK > 0 Then
                  ToolTipIntern.SetToolTip(tmpCtrl, Mid$(WBefehl, AK + 1))
                  WBefehl = Strings.Left(WBefehl, AK - 1)
               End If
               myOpt.Text = WBefehl    'zudem mit Text
               myOpt.Left = AP
               myOpt.Width = RecordWidth
               myOpt = Nothing
            Next Index

            ' The tab control is moved right of all record columns and anchored on all sides so it
            ' still fills the panel.
            With tabIO
               .Dock = DockStyle.None
               .Left = .Left + AP + RecordWidth
               .Width = panContent.ClientRectangle.Width - AP - RecordWidth
               .Height = panContent.ClientRectangle.Height
               .Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
            End With
         End If

         ' A single page hides the tab strip by collapsing it to flat one-pixel items; AX is then
         ' 0, otherwise record buttons start below the page header.
         If mSeiten = 1 Then
            myPage = tabIO.TabPages(0)
            myPage.Text = ""
            tabIO.Appearance = TabAppearance.FlatButtons
            tabIO.ItemSize = New Size(0, 1)
            tabIO.SizeMode = TabSizeMode.Fixed
            myPage = Nothing
            AX = 0
         Else
            AX = tabIO.TabPages(0).Top + clsCommon.ABSTAND
         End If

         ' Stacks the record buttons vertically with equal height, (minimum height - AX) / count
         ' capped at 80. A column break restarts at AX. For example, 400 pixels and 10 buttons
         ' give 40 each.
         If moptButtonCounter > 1 Then
            moptButton(1).Width = RecordWidth
            AH = (Me.MinimumSize.Height - AX) \ moptButtonCounter
            If AH > 80 Then
               AH = 80
            End If
            AP = AX

            For Index = 1 To moptButtonCounter
               With moptButton(Index)

                  If .Tag IsNot Nothing Then
                     If .Tag.ToString = "|" Then
                        AP = AX
                     End If
                  End If

                  .Top = AP
                  .Height = AH
                  .Parent = panContent
                  .BringToFront()
                  .Visible = True
               End With
               AP = AP + AH
            Next
         End If


         AY = Me.MinimumSize.Height + clsCommon.ABSTAND

         On Error Resume Next ' Intialisieren fehler wenn nicht gesetzt
         On Error GoTo 0

         ' With buttons not placed right, the minimum width covers CommandButton(1)'s right edge
         ' plus ABSTAND.
         If Not mButtonsRight Then
            '    '-----> Buttons zentrieren
            AY = CommandButton(1).Left + CommandButton(1).Width
            If AY > Me.MinimumSize.Width Then
               Me.MinimumSize = New Size(AY, Me.MinimumSize.Height)
            End If
            Me.MinimumSize = New Size(Me.MinimumSize.Width + clsCommon.ABSTAND, Me.MinimumSize.Height)
         End If

         ' In the IDE the size is set directly. Otherwise SetWindowPos applies the size divided by
         ' the ScreenX/ScreenY factors without moving, activating or reordering the window.
         If WSStart.IstIde Then
            If Me.Height < Me.MinimumSize.Height Then
               Me.Height = Me.MinimumSize.Height
            End If
            If Me.Width < Me.MinimumSize.Width Then
               Me.Width = Me.MinimumSize.Width
            End If
         Else
            MS.API.NativeMethods.SetWindowPos(Me.Handle, IntPtr.Zero, 0, 0, Me.Width \ clsCommon.ScreenX, Me.Height \ clsCommon.ScreenY, Declarations.SetWindowPosFlags.DoNotActivate Or Declarations.SetWindowPosFlags.IgnoreMove Or Declarations.SetWindowPosFlags.IgnoreZOrder)
         End If
         If moptButtonCounter > 1 Then
            moptButton(1).Checked = True
         End If


         ' Calling tabIO_Selected directly sets Currframe to 0 even when page 0 was already
         ' selected and no Selected event fires. SetTabFocus needs that index.
         tabIO.SelectTab(0)


         tabIO_Selected(Nothing, Nothing)

         SetTabFocus()

         Create = True

      Else
         Create = True
      End If


      Exit Function

' Error 7 reports a lack of resources and returns False. In the IDE the code stops and retries the
' failing statement. All other errors return False; bCreateActive stays set either way.
Err_Handler:

      Select Case Err.Number   ' Evaluate error number.
         Case 7   '--> Ressourcenmangel
            clsRtm.WSMsgBox("Zu wenig Speicher für dieses Fenster." & vbCr & "Bitte schließen Sie andere Fenster oder Programme.", "Ressourcenmangel", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
            Exit Function
      End Select
      If WSStart.IstIde Then
         Stop
         Resume
      End If
      Exit Function
   End Function

   ''' <summary>
   ''' Focuses the remembered field of the current page when there is one and the form is visible;
   ''' focus errors are ignored. Called after Create, on Shown and on every tab change.
   ''' </summary>
   Private Sub SetTabFocus()
      If LastCtrl(Currframe) > 0 AndAlso Visible Then
         On Error Resume Next
         IO(LastCtrl(Currframe)).Focus()
         On Error GoTo 0
      End If
   End Sub

   Private Sub IO_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs)
   End Sub

   ''' <summary>
   ''' The template edit field's font, used for captioned memo and chain buttons.
   ''' </summary>
   Private Function WSFont() As System.Drawing.Font
      Return IO(0).Font
   End Function


   ''' <summary>
   ''' Applies an attribute string to a control. Recognized keys are Name/FontName, Size/FontSize,
   ''' Bold, Italic, Underline, Color/ForeColor and BackColor. The font is rebuilt whenever the
   ''' string is non-empty, so its style becomes exactly the listed flags and an earlier bold is
   ''' dropped unless Bold is given again.
   ''' </summary>
   Private Sub SetAttribs(ByRef Ctrl As Control, ByRef Attribs As String)
      '----------------------------------------------------------------------------------------
      Dim TmpInt As Integer
      Dim TmpDbl As Single
      Dim TmpDblOrg As Single
      Dim TmpBold As Boolean
      Dim TmpItalic As Boolean
      Dim TmpUnderline As Boolean
      Dim TmpDummy As String
      Dim TmpFontStyle As FontStyle
      Dim TmpStr As String = String.Empty
      Dim PercentSize As Boolean = False
      Dim tmpFont As Font = Nothing
      Dim ForeColor As Color
      Dim FontName As String = String.Empty

      If Ctrl IsNot Nothing Then
         If Len(Attribs) > 0 Then

            On Error Resume Next
            tmpFont = Ctrl.Font()
            If tmpFont IsNot Nothing Then
               With tmpFont
                  FontName = .Name
                  TmpDbl = .Size
                  If Not clsRtm.GetParamFromArgs(Attribs, "Name", TmpStr) Then
                     If Not clsRtm.GetParamFromArgs(Attribs, "FontName", TmpStr) Then
                        TmpStr = String.Empty
                     End If
                  End If
                  If Len(TmpStr) > 0 Then
                     FontName = TmpStr
                  End If
                  If Not clsRtm.GetParamFromArgs(Attribs, "Size", TmpStr) Then
                     If Not clsRtm.GetParamFromArgs(Attribs, "FontSize", TmpStr) Then
                        TmpStr = String.Empty
                     End If
                  End If

                  ' Size forms: "12" sets 12, "+2" or "-2" adds to the current size, "150%" scales
                  ' by 1.5 and "+20%" by 1.2. For example, current size 10 with "+20%" gives 12,
                  ' while "20%" gives 2, which is raised to the minimum of 4. The result is kept
                  ' between 4 and 255, and a value that reads as 0 leaves the size unchanged.
                  If Len(TmpStr) > 0 Then
                     TmpInt = clsRtm.IntVal(TmpStr)
                     '--> Wenn nur Prozentangabe ohne Zahl, ist das Ergebnis 0
                     Select Case Strings.Left(TmpStr, 1)
                        Case "+", "-"
                           PercentSize = True
                        Case Else
                           PercentSize = False
                     End Select
                     If TmpInt <> 0 Then
                        If Strings.Right(TmpStr, 1) = "%" Then
                           '--> TmpInt = Prozent
                           If PercentSize Then
                              TmpDblOrg = .Size * (100 + TmpInt) * 0.01F
                           Else
                              TmpDblOrg = .Size * TmpInt * 0.01F
                           End If
                           TmpDbl = TmpDblOrg
                        Else
                           If PercentSize Then
                              TmpDblOrg = .Size + TmpInt
                           Else
                              TmpDblOrg = TmpInt
                           End If
                           TmpDbl = TmpDblOrg
                        End If
                        If TmpDbl < 4 Then
                           TmpDbl = 4
                        ElseIf TmpDbl > 255 Then
                           TmpDbl = 255
                        End If
                     End If

                  End If

                  TmpDummy = Nothing
                  If clsRtm.GetParamFromArgs(Attribs, "Bold", TmpDummy) Then
                     TmpBold = True
                  End If
                  TmpDummy = Nothing
                  If clsRtm.GetParamFromArgs(Attribs, "Italic", TmpDummy) Then
                     TmpItalic = True
                  End If
                  TmpDummy = Nothing
                  If clsRtm.GetParamFromArgs(Attribs, "Underline", TmpDummy) Then
                     TmpUnderline = True
                  End If
               End With

            End If
            If TmpBold Then
               TmpFontStyle = Drawing.FontStyle.Bold
            End If
            If TmpItalic Then
               TmpFontStyle = TmpFontStyle Or Drawing.FontStyle.Italic
            End If
            If TmpUnderline Then
               TmpFontStyle = TmpFontStyle Or Drawing.FontStyle.Underline
            End If
            Ctrl.Font = New Font(FontName, TmpDbl, TmpFontStyle)

            'Foreground color -> text color
            If Not clsRtm.GetParamFromArgs(Attribs, "Color", TmpStr) Then
               If Not clsRtm.GetParamFromArgs(Attribs, "ForeColor", TmpStr) Then
                  TmpStr = String.Empty
               End If
            End If
            ' A numeric color is an OLE color value; any other text is looked up by name, and an
            ' empty result leaves the color unchanged.
            If Len(TmpStr) > 0 Then
               If IsNumeric(TmpStr) Then
                  ForeColor = clsRtm.ColorFromOLE(clsRtm.IntVal(TmpStr))
               Else
                  ForeColor = clsRtm.FindColor(TmpStr)
               End If
               If Not ForeColor.IsEmpty Then
                  Ctrl.ForeColor = ForeColor
               End If
            End If

            ' The ForeColor variable is reused for the background color.
            If clsRtm.GetParamFromArgs(Attribs, "BackColor", TmpStr) Then
               If IsNumeric(TmpStr) Then
                  ForeColor = clsRtm.ColorFromOLE(clsRtm.IntVal(TmpStr))
               Else
                  ForeColor = clsRtm.FindColor(TmpStr)
               End If
               If Not ForeColor.IsEmpty Then
                  Ctrl.BackColor = ForeColor
               End If
            End If
         End If
      End If

   End Sub

   ''' <summary>
   ''' Focuses field Index and switches to its tab page first. Checkbox fields use mchkBox, others
   ''' the edit field. On multi-page forms the parent chain is walked up to the TabPage holding the
   ''' control, and errors are ignored.
   ''' </summary>
   Public Sub SetFocusField(ByVal Index As Integer)
      If mLoaded Then
         If Index > 0 AndAlso Index <= UBound(mFeld) Then
            On Error Resume Next
            '    '--> wenn mit Form_Load die Empty-Flag gelöscht wird
            Dim tmpCtrl As Control
            If (mFeld(Index).Typ And 119) = 70 AndAlso mFeld(Index).Typ <> 254 Then
               tmpCtrl = mchkBox(Index)
            Else
               tmpCtrl = IO(Index)
            End If

            '--> 20.12.2011
            If tabIO.TabCount > 1 Then

               Dim checkControl As Control = tmpCtrl.Parent

               '--> Check parent until the tab page is reached
               While checkControl IsNot Nothing AndAlso Not TypeOf checkControl Is TabPage
                  checkControl = checkControl.Parent
               End While
               If checkControl IsNot Nothing Then
                  tabIO.SelectedTab = CType(checkControl, TabPage)
               End If

            End If

            clsRtm.WSSetFocus(tmpCtrl)
            On Error GoTo 0

         End If
      End If
   End Sub

   ''' <summary>
   ''' Focuses the rich-text box, if the form has one.
   ''' </summary>
   Public Sub SetRTFFocus()
      If mRTFCounter > 0 Then
         clsRtm.WSSetFocus(mRTFBox(mRTFCounter))
      End If
   End Sub

   ''' <summary>
   ''' Asks the host for each info region's text, tooltip and picture through GetInfo and shows
   ''' them. The 0 entry at InfoFeld(0) is skipped.
   ''' </summary>
   Friend Sub ShowInfos()
      '-------------------------------------------------------------------------
      Dim Index As Integer
      Dim FIndex As Integer
      Dim Info As String
      Dim InfoTipp As String
      Dim InfoBild As Image

      For Index = 0 To UBound(InfoFeld)
         FIndex = InfoFeld(Index)
         If FIndex > 0 Then
            Info = vbNullString
            InfoTipp = String.Empty
            InfoBild = Nothing
            RaiseEvent GetInfo(FIndex, Info, InfoTipp, InfoBild)
            '    'über GET eine Info abholen.
            mlblTitel(FIndex).Text = Info
            ToolTipIntern.SetToolTip(mlblTitel(FIndex), InfoTipp)
            mimgBild(FIndex).Image = InfoBild
         End If
      Next Index

   End Sub

   ''' <summary>
   ''' Sizes and places a group box around the bounding box of its fields and moves the member
   ''' controls into the box's coordinates. The box starts ABSTAND left of the leftmost control and
   ''' one title height above the top. Controls are shifted so the top-left one ends at (ABSTAND,
   ''' title height + ABSTAND). For example, MinX 100, MinY 50, title 13 and ABSTAND 4 put the box
   ''' at (96,37) and move a control at (100,50) to (4,17).
   ''' </summary>
   Private Sub CreateGroup(ByVal GroupFrame As GroupBox, ByVal GroupContainer As GroupBox, ByVal VonFeld As Integer, ByVal BisFeld As Integer, ByVal MinX As Integer, ByVal MinY As Integer, ByVal MaxX As Integer, ByVal MaxY As Integer)
      Dim Index As Integer
      Dim MaxH As Integer
      Dim myCtrl As Editfield
      With GroupFrame
         MaxH = clsRtm.TextHeightScreen(.Text, .Font)
         .Visible = True
         .Location = New Point(MinX - clsCommon.ABSTAND, MinY - MaxH)
         .Size = New Size(MaxX - MinX + 2 * clsCommon.ABSTAND, MaxY - MinY + MaxH + clsCommon.ABSTAND)
      End With


      On Error Resume Next     'für den Fall, daß ein Control innerhalb nicht definiert ist, was obsolet sein sollte, aber dennoch vorkommt.

      MinX -= clsCommon.ABSTAND
      MinY = MinY - MaxH - clsCommon.ABSTAND
      ' Fields with an edit field move it and any button, label, picture or rich-text box of the
      ' same index; fields without one are checkboxes or rich-text boxes. The bounds are ByVal, so
      ' the caller's values are not changed.
      For Index = VonFeld To BisFeld
         myCtrl = IO(Index)
         If myCtrl IsNot Nothing Then
            With myCtrl
               .Location = New Point(.Left - MinX, .Top - MinY)
            End With

            If mcmdFunktion(Index) IsNot Nothing Then
               With mcmdFunktion(Index)
                  .Location = New Point(.Left - MinX, .Top - MinY)
               End With
            End If

            If mlblTitel(Index) IsNot Nothing Then
               With mlblTitel(Index)
                  .Location = New Point(.Left - MinX, .Top - MinY)
               End With

            End If

            If mimgBild(Index) IsNot Nothing Then
               With mimgBild(Index)
                  .Location = New Point(.Left - MinX, .Top - MinY)
               End With

            End If

            If mRTFBox(Index) IsNot Nothing Then
               With mRTFBox(Index)
                  .Location = New Point(.Left - MinX, .Top - MinY)
               End With
            End If

         Else
            If mchkBox(Index) IsNot Nothing Then
               With mchkBox(Index)
                  .Location = New Point(.Left - MinX, .Top - MinY)
               End With
            ElseIf mRTFBox(Index) IsNot Nothing Then
               With mRTFBox(Index)
                  .Location = New Point(.Left - MinX, .Top - MinY)
               End With
            End If
         End If

      Next Index

   End Sub

   ''' <summary>
   ''' Prints the form's current values through Druck. Each page section (NKNEUESEITE or field 1)
   ''' takes its smallest and largest row over printable types. Rows are 4 units apart and columns
   ''' 2.5 units, starting at 13, with each value after its caption. The page title goes at (20,13),
   ''' page numbers at (20,190) right-aligned and the footer at (278,13).
   ''' </summary>
   Public Overrides Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
      Dim DruckObjekt As Druck
      Dim i As Integer
      Dim Wert As String = String.Empty
      Dim Befehle As String
      Dim MaxZeile As Double
      Dim MinZeile As Double
      Dim k As Integer
      Dim AktSeite As Integer
      Dim Zeile As Double
      Dim DruckerNr As Integer

      Dim tIO As WSIO

      Befehle = "Ich drucke " & Text & " ..."
      clsRtm.Nachricht(Befehle)
      Wert = clsRtm.GetDefaultPrinter(DruckerNr)
      DruckObjekt = New Druck(Me, "KB2 Infodatenbank", 1, Preview, Wert, DruckerNr)

      Wert = DruckObjekt.Wahl(Nothing, False)

      If Len(Wert) > 0 Then
         ' Starting at 9999 makes the first section exceed 260, so it prints the title and starts
         ' at position 28 without adding a page.
         Zeile = 9999
         For i = 1 To mFelder
            tIO = mFeld(i)
            With tIO
               Select Case True
                  Case (.Nachkomma And &H10) > 0, i = 1
                     If AktSeite > 0 Then
                        ' The next section starts below the previous one. For example, Zeile 28
                        ' and MaxZeile 10 give 28 + 40 - 6 = 62.
                        Zeile += (MaxZeile * 4) - 6
                     End If
                     MinZeile = Integer.MaxValue
                     MaxZeile = 0
                     For k = i To mFelder
                        With mFeld(k)
                           If k > i AndAlso (.Nachkomma And &H10) <> 0 Then
                              Exit For
                           ElseIf (.Typ <> 254) AndAlso (.Typ <> 255) AndAlso (.Typ <> 8) AndAlso (.Typ <> 253) AndAlso (.Typ <> 245) Then
                              If (.Zeile < MinZeile) Then
                                 MinZeile = .Zeile
                              End If
                              If (.Zeile > MaxZeile) Then
                                 MaxZeile = .Zeile
                              End If
                           End If
                        End With
                     Next
                     If MaxZeile > 0 Then
                        ' A whole section that would end beyond 260 starts a new page. "Seite 1"
                        ' is printed on page 1 only once a second page begins.
                        If (Zeile + (MaxZeile - MinZeile) * 4) - 4 > 260 Then

                           With DruckObjekt
                              If AktSeite > 0 Then
                                 If (AktSeite = 1) Then
                                    .mm(20, 190, "Seite " & AktSeite, 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechts)
                                 End If
                                 DruckObjekt.mm(278, 13, clsCommon.Copyright, 6, Druck.eWSDruckKonstantenVB6.wsKursiv)
                                 .AddPage()
                              End If
                              AktSeite += 1

                              .mm(20, 13, Text, 16, Druck.eWSDruckKonstantenVB6.wsFett)
                              If AktSeite > 1 Then
                                 .mm(20, 190, "Seite " & AktSeite, 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechts)
                              End If
                           End With
                           Zeile = 28
                        End If
                     End If
               End Select
               If (.Typ <> 254) AndAlso (.Typ <> 255) AndAlso (.Typ <> 8) AndAlso (.Typ <> 253) AndAlso (.Typ <> 245) Then
                  If (.Zeile > 0) Then
                     ' A section longer than the page goes on on a new page from the row that no
                     ' longer fits.
                     If ((.Zeile - MinZeile) * 4 + Zeile) - 4 > 260 Then
                        If AktSeite = 1 Then DruckObjekt.mm(20, 190, "Seite 1", 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechts)
                        DruckObjekt.mm(278, 13, clsCommon.Copyright, 6, Druck.eWSDruckKonstantenVB6.wsKursiv)
                        DruckObjekt.AddPage()
                        AktSeite += 1
                        DruckObjekt.mm(20, 13, Text, 16, Druck.eWSDruckKonstantenVB6.wsFett)
                        DruckObjekt.mm(20, 190, "Seite " & AktSeite, 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechts)
                        ' The field that overflowed is printed at 28 on the new page, and the
                        ' following rows keep their 4-unit spacing relative to it.
                        Zeile = 28 - (.Zeile - MinZeile) * 4
                     End If
                     ' The caption is cut at "@" and its first "&" removed; its length also sets
                     ' where the value starts.
                     Befehle = .Titel
                     If Len(Befehle) > 0 Then
                        k = InStr(Befehle, "@")
                        If k > 0 Then
                           Befehle = Strings.Left(Befehle, k - 1)
                        End If
                        k = InStr(Befehle, "&")
                        If k > 0 Then
                           Befehle = Strings.Left(Befehle, k - 1) & Mid$(Befehle, k + 1)
                        End If
                        If Len(Befehle) > 0 Then
                           DruckObjekt.mm((.Zeile - MinZeile) * 4 + Zeile, 13 + (.Spalte * 2.5), Befehle, 12, Druck.eWSDruckKonstantenVB6.wsNormal)
                        End If
                     End If
                     If (.Laenge > 0) Then
                        Wert = String.Empty
                        ' Checkboxes of type 70 print "1"/"0" when Nachkomma is 0 and "J"/"N"
                        ' otherwise; other fields print the edit field's text.
                        If (.Typ = 70) Then
                           If (.Nachkomma = 0) Then
                              If mchkBox(i).Checked Then
                                 Wert = "1"
                              Else
                                 Wert = "0"
                              End If
                           Else
                              If mchkBox(i).Checked Then
                                 Wert = "J"
                              Else
                                 Wert = "N"
                              End If
                           End If
                        Else
                           Wert = IO(i).Text
                        End If

                        If (Len(Wert) > 0) AndAlso (.Typ < 254) Then
                           ' Right-aligned fields (type bit &H20) are anchored at the end of their
                           ' length so numbers line up.
                           If (.Typ And &H20) = 0 Then
                              DruckObjekt.mm((.Zeile - MinZeile) * 4 + Zeile, 13 + ((.Spalte + Len(Befehle)) * 2.5), Wert, 12, Druck.eWSDruckKonstantenVB6.wsFett)
                           Else
                              DruckObjekt.mm((.Zeile - MinZeile) * 4 + Zeile, 13 + ((.Spalte + .Laenge + Len(Befehle)) * 2.5), Wert, 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechts)
                           End If
                        End If
                     End If
                  End If
               End If
            End With
            tIO = Nothing

         Next i

         DruckObjekt.mm(278, 13, clsCommon.Copyright, 6, Druck.eWSDruckKonstantenVB6.wsKursiv)
         DruckObjekt.Print(-1)
         ' The print object is kept after a preview and disposed after a direct print.
         If Not Preview Then
            DruckObjekt.Dispose()
            DruckObjekt = Nothing
         End If
      End If

      clsRtm.ClearMsg()

   End Sub

   ''' <summary>
   ''' Maps a 1-based memo or chain number, as sent by MemoKetteClick, back to its field number.
   ''' Other button types give -1, and an out-of-range number raises an error.
   ''' </summary>
   Public Function FeldNr(ByVal MemoKetteNr As Integer, ByVal Typ As ButtonTyp) As Integer
      '----------------------------------------------------------------------------------

      If Typ = ButtonTyp.TypMemo Then
         Return MemoIO(MemoKetteNr - 1)
      ElseIf Typ = ButtonTyp.TypKette Then
         Return KetteIO(MemoKetteNr - 1)
      Else
         Return -1
      End If
   End Function

   ''' <summary>
   ''' Adds the Left or Top offsets of every ancestor, the form included, to the field's text-start
   ''' x or bottom y. The result is the field's position on the screen, without borders.
   ''' </summary>
   Private Function FindPopupPosition(ByVal Feld As Editfield, ByVal GiveLeft As Boolean) As Integer

      Dim CurrParent As Object
      Dim Pos As Integer

      If GiveLeft Then
         Pos = Feld.Left + Feld.TitleWidth
      Else
         Pos = Feld.Bottom
      End If
      CurrParent = Feld.Parent

      Dim ctrl As Control

      While TypeOf (CurrParent) Is Control
         ctrl = CType(CurrParent, Control)
         If GiveLeft Then
            Pos += ctrl.Left
         Else
            Pos += ctrl.Top
         End If
         CurrParent = ctrl.Parent
      End While

      Return Pos

   End Function

   Public ReadOnly Property StdFont() As System.Drawing.Font

      '------------------------------------------------------------------------

      Get

         Return IO(0).Font

      End Get

   End Property

   ''' <summary>
   ''' Shows one row of a chain stored in a database and returns the chosen cell, or an empty
   ''' string. DBConnect is "db[&gt;ret]:indexnr:key:chainnr:row", for example "db:2:K1:3:2". The
   ''' first colon is searched from position 3, so a colon in the first two characters is not a
   ''' separator. A ".." prefix makes the path relative to clsRtm.SupportDBPath.
   ''' </summary>
   Private Function GetKetteDataFromDB(ByRef DBConnect As String, ByVal Feld As Editfield) As String

      '----------------------------------------------------------------------------------------
      Dim Pos1 As Integer
      Dim Pos2 As Integer
      Dim Database As String
      Dim IndexNR As Integer
      Dim Index As String
      Dim KetteNummer As Integer
      Dim ReturnPos As String
      Dim DBKette As clsWSDB
      Dim KetteDaten(,) As String = Nothing
      Dim ID As Integer
      Dim Spalte As Integer = 0
      Dim Zeile As Integer = 0
      Dim Selected As Integer
      Dim Ergebnis As String = String.Empty

      Pos1 = InStr(3, DBConnect, ":")
      Database = Strings.Left(DBConnect, Pos1 - 1)
      DataFromDB.ReplaceString(Database)
      If Strings.Left(Database, 2) = ".." Then
         Database = clsRtm.MakePath(New String() {clsRtm.SupportDBPath, Mid$(Database, 4)})
         If WSStart.IstIde Then clsRtm.WSMsgBox("Verwendung von "".."" bei DBConnect.", TypeName(Me) & ".GetKetteDataFromDB", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
      End If
      Pos2 = InStr(Database, ">")
      If Pos2 > 0 Then
         ReturnPos = Mid$(Database, Pos2 + 1)
         Database = Strings.Left(Database, Pos2 - 1)
      End If
      If Len(Database) > 0 Then

         WSStart.ChangeMouse(True)
         Pos1 = Pos1 + 1
         Pos2 = InStr(Pos1, DBConnect, ":")
         IndexNR = clsRtm.IntVal(Mid$(DBConnect, Pos1, Pos2 - Pos1))
         Pos1 = Pos2 + 1
         Pos2 = InStr(Pos1, DBConnect, ":")
         Index = Mid$(DBConnect, Pos1, Pos2 - Pos1)
         KetteNummer = clsRtm.IntVal(Mid$(DBConnect, Pos2 + 1))
         '--> ReturnFeld
         Pos2 = InStr(Pos2 + 1, DBConnect, ":")
         Zeile = clsRtm.IntVal(Mid$(DBConnect, Pos2 + 1))

         DBKette = clsRtm.OpenWSDB(Database, True, False)
         WSStart.ChangeMouse(False)
         If (Not DBKette Is Nothing) Then
            With DBKette
               ' Positions on the key in the chosen index and reads the chain only when the record
               ' found really has that key.
               .SetIndex(IndexNR)
               .Gehezu(Index)
               If .Fields(IndexNR) = Index Then
                  ID = .KetteNr(3)
                  .KetteLesen(ID, KetteDaten)
                  Index = Nothing
                  If clsRtm.IsBound(KetteDaten) Then
                     ' The menu lists all columns of row Zeile-1, joined with "|"; the 1-based
                     ' selection picks the same cell from KetteDaten.
                     For Spalte = LBound(KetteDaten, 2) To UBound(KetteDaten, 2)
                        Index = Index & KetteDaten(Zeile - 1, Spalte) & "|"
                     Next Spalte
                     Index = Strings.Left(Index, Len(Index) - 1)
                     '--> Popupmenü aufrufen
                     With Feld
                        Selected = WSStart.ShowPopupMenue(Feld, .TitleWidth, .Height, 0, Index, Split(Index, "|"))
                        If Selected > 0 Then
                           Ergebnis = KetteDaten(Zeile - 1, Selected - 1)
                        End If

                     End With

                  End If
               End If
            End With
         End If

      End If

      Return Ergebnis

   End Function

   ''' <summary>
   ''' Searches the memo list, then the chain list, for the field and raises MemoKetteClick with its
   ''' 1-based position in that list. Returns True when the field was found.
   ''' </summary>
   Private Function MemoOderKette(ByVal FeldIndex As Integer) As Boolean

      '------------------------------------------------------------------------

      Dim Index As Integer
      Dim MyReturn As Boolean

      If clsRtm.IsBound(MemoIO) Then
         For Index = 0 To UBound(MemoIO)
            If FeldIndex = MemoIO(Index) Then
               RaiseEvent MemoKetteClick(Index + 1, ButtonTyp.TypMemo)
               MyReturn = True
               Exit For
            End If
         Next

      End If

      If (Not MyReturn) AndAlso clsRtm.IsBound(KetteIO) Then
         For Index = 0 To UBound(KetteIO)
            If FeldIndex = KetteIO(Index) Then
               RaiseEvent MemoKetteClick(Index + 1, ButtonTyp.TypKette)
               MyReturn = True
               Exit For
            End If
         Next

      End If

      Return MyReturn

   End Function

   ''' <summary>
   ''' Minimum outer height: the user value when set, else MinimumSize.Height. The frame and title
   ''' height is added on top; it is measured on the first read and cached in a static.
   ''' </summary>
   Public Shadows Property MinHeight() As Integer

      '------------------------------------------------------------------------

      Get
         Static NCHSize As Integer
         If NCHSize = 0 Then
            NCHSize = Height - ClientSize.Height
         End If
         If mUserMinHeight > 0 Then
            Return mUserMinHeight + NCHSize
         Else
            Return MinimumSize.Height + NCHSize
         End If
      End Get
      Set(value As Integer)
         mUserMinHeight = value
      End Set
   End Property


   ''' <summary>
   ''' Same as MinHeight for the width, but the frame width is measured on every read.
   ''' </summary>
   Public Shadows Property MinWidth() As Integer

      '------------------------------------------------------------------------

      Get
         Dim ReturnValue As Integer

         If mUserMinWidth > 0 Then
            ReturnValue = mUserMinWidth
         Else
            ReturnValue = MinimumSize.Width
         End If

         ReturnValue += Width - ClientSize.Width

         Return ReturnValue

      End Get
      Set(value As Integer)
         mUserMinWidth = value
      End Set
   End Property

   ''' <summary>
   ''' Completes a postcode field. The word before the cursor is the postcode and the previous
   ''' field's text the street. On success the field becomes "PLZ Ort". For field 1 the street is
   ''' taken from the template IO(0).
   ''' </summary>
   Private Sub PLZOrt(ByVal FeldNr As Integer, ByVal Cursorposition As Integer)

      '------------------------------------------------------------------------

      Dim PLZ As String = String.Empty
      Dim Ort As String = String.Empty
      Dim Strasse As String
      Dim v_text As String
      Dim Plz_vor_Ort As String

      v_text = IO(FeldNr).Text

      '      'Test vor Cursor
      Plz_vor_Ort = Me.WortVorPosition(v_text, Cursorposition)

      If FeldNr > 0 Then
         Strasse = IO(FeldNr - 1).Text
      Else
         Strasse = vbNullString
      End If

      If clsPlzOrt.PLZOrt(Plz_vor_Ort, Strasse, PLZ, Ort, Nothing, False) Then
         IO(FeldNr).Text = PLZ & " " & Ort
      End If

   End Sub

   ''' <summary>
   ''' Returns the word ending at 1-based Position. A space at Position steps back one character
   ''' first. For example, "80331 Mü" with Position 6 gives "80331", and "Am Markt 5" with Position
   ''' 10 gives "5". Empty text or a Position of 0 gives an empty string.
   ''' </summary>
   Private Function WortVorPosition(ByRef Text As String, ByVal Position As Integer) As String

      '------------------------------------------------------------------------

      Dim ModPos As Integer
      Dim value As String

      If Len(Trim$(Text)) > 0 AndAlso Position > 0 Then

         If Mid$(Text, Position, 1) = " " Then Position -= 1

         ModPos = InStrRev(Text, " ", Position)

         value = Trim$(Mid$(Text, ModPos + 1, Position - ModPos))     'Abschnitt vor Cursor -> Datum oder PLZ

         Return value
      Else
         Return vbNullString
      End If

   End Function

   ''' <summary>
   ''' Tracks whether OK has focus, so CommandClick can tell a real OK from Enter pressed in a
   ''' field.
   ''' </summary>
   Private Sub frmIOM_CommandGotFocus(ByVal ID As Integer) Handles Me.CommandGotFocus

      '------------------------------------------------------------------------

      Select Case ID

         Case 0      '--> cmdokay

            OnOkay = True

      End Select

   End Sub

   Private Sub frmIOM_CommandLostFocus(ByVal ID As Integer) Handles Me.CommandLostFocus

      '------------------------------------------------------------------------

      Select Case ID

         Case 0      '--> cmdokay

            OnOkay = False

      End Select

   End Sub


   ''' <summary>
   ''' Keys pressed while the tab strip has focus go to the form's own key handling.
   ''' </summary>
   Private Sub tabIO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tabIO.KeyDown

      '------------------------------------------------------------------------
      OnKeyDown(e)


   End Sub

   ''' <summary>
   ''' Stretches controls to the width of the first tab page. A rich-text box stretches when its
   ''' width attribute is 0 or negative, and fills the page height when its height nibble is
   ''' &amp;HF. Edit fields and labels with a negative width end (|w|-1) columns before the right
   ''' edge, so -1 reaches the edge minus ABSTAND. Errors are ignored.
   ''' </summary>
   Private Sub frmIOM_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

      '------------------------------------------------------------------------

      If Me.WindowState = FormWindowState.Minimized Then Exit Sub

      If mSeiten > 0 Then
         On Error Resume Next    'falls Offset oder Spalte zu hoch.....

         Dim myCtrl As Control
         Dim LI As Integer
         Dim myLbl As Label
         Dim ctrlButtonsWidths As Integer
         Dim Buttonheight As Integer

         ctrlButtonsWidths = CommandButton(1).Width

         Dim fromBtn As Integer
         Dim toBtn As Integer

         If CancelButton = 1 Then
            fromBtn = 1
            toBtn = 0
            Buttonheight = 2
         Else
            fromBtn = 0
            If AnzahlButtons() > 1 Then
               toBtn = 2
               Buttonheight = toBtn + 1
            Else
               toBtn = -1
            End If
         End If

         If mRTFCounter > 0 Then
            For Each myCtrl In mRTFBox
               If myCtrl IsNot Nothing Then
                  With myCtrl

                     If Val(mFeld(mRTFCounter)(6)) <= 0 Then
                        .Width = Me.tabIO.TabPages(0).ClientRectangle.Width - .Left - clsCommon.ABSTAND
                     End If

                     If (mFeld(mRTFCounter).Nachkomma And &HF) = &HF Then
                        .Height = Me.tabIO.TabPages(0).ClientRectangle.Height - .Top
                     End If
                  End With

               End If
            Next

         End If


         For Each myCtrl In IO
            With myCtrl
               If myCtrl IsNot Nothing Then
                  LI = Array.IndexOf(IO, myCtrl)
                  If clsRtm.IsBound(mFeld) Then
                     If mFeld(LI) IsNot Nothing Then
                        ctrlButtonsWidths = clsRtm.IntVal(mFeld(LI)(6))
                     End If
                     If ctrlButtonsWidths < 0 Then
                        .Width = Me.tabIO.TabPages(0).ClientRectangle.Width - .Left - clsCommon.ABSTAND + ((ctrlButtonsWidths + 1) * m9_Width)
                     End If
                  End If

               End If

            End With


         Next


         For Each myLbl In mlblTitel

            If myLbl IsNot Nothing Then
               LI = Array.IndexOf(mlblTitel, myLbl)
               If mFeld(LI) IsNot Nothing Then
                  ctrlButtonsWidths = clsRtm.IntVal(mFeld(LI)(6))
               End If

               If ctrlButtonsWidths <= 0 Then
                  With myLbl
                     .Width = Me.tabIO.TabPages(0).ClientRectangle.Width - .Left - clsCommon.ABSTAND + ((ctrlButtonsWidths + 1) * m9_Width)
                  End With
               End If

            End If
         Next

         If mKalenderHelper IsNot Nothing Then
            mKalenderHelper.Resize()
         End If
         On Error GoTo 0

      End If

   End Sub

   Private Sub cmdFunktion_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
      '------------------------------------------------------------------------

      mFunktionStatus = VisualStyles.ComboBoxState.Hot

   End Sub

   Private Sub cmdFunktion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
      '------------------------------------------------------------------------
      mFunktionStatus = VisualStyles.ComboBoxState.Normal

   End Sub

   Private Sub cmdFunktion_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
      '------------------------------------------------------------------------

      mFunktionStatus = VisualStyles.ComboBoxState.Pressed

   End Sub

   Private Sub cmdFunktion_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
      '------------------------------------------------------------------------

      mFunktionStatus = VisualStyles.ComboBoxState.Normal
   End Sub

   ''' <summary>
   ''' Handles the form's command buttons, guarded against re-entry and disabling the button while
   ''' it runs. OK only proceeds when OnOkay is set; otherwise focus moves to the next field and
   ''' closing is cancelled. Cancel asks for confirmation when stopping is enabled and always
   ''' cancels the close. Other IDs are cancelled only when the form is not loaded.
   ''' </summary>
   Private Sub frmIOM_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick

      '------------------------------------------------------------------------
      Static bInFormCommandClick As Boolean

      Dim Cancel As Boolean
      Dim myEn As Boolean
      Dim i2 As Integer
      Dim Abstand As Integer
      Dim ctrlTag As Integer

      ctrlTag = e.ID


      If bInFormCommandClick OrElse IsDisposed Then Exit Sub
      bInFormCommandClick = True

      ' Focusing the page's last field first lets its validation run before the command is
      ' handled.
      clsRtm.WSSetFocus(IO(LastCtrl(Currframe)))


      myEn = CommandButton(ctrlTag).Enabled
      CommandButton(ctrlTag).Enabled = False

      Select Case ctrlTag

         Case 0      '--> cmdokay
            If OnOkay = False Then
               Abstand = 1
               On Error GoTo Close_Frm

               i2 = clsRtm.SearchCtrlInArray(ActiveControl, IO)
               ' Error 5 while focusing the next field raises Abstand and retries one field
               ' further. Any other error, such as running past the last field, focuses field 1
               ' and continues.
               IO(i2 + Abstand).Focus()
               e.Cancel = True
            End If
         Case 1      '--> cmdCancel
            If clsCommon.StoppedEnabled Then
               clsRtm.Frage(clsRtm.RtmMsg(27), Cancel)
               If Cancel Then
                  clsCommon.Stopped = True

               End If
               e.Cancel = True
            End If

         Case Else
            If mLoaded Then
            Else
               e.Cancel = True
            End If
      End Select

      If mLoaded Then
         CommandButton(ctrlTag).Enabled = myEn
      End If

      bInFormCommandClick = False
      Exit Sub

Close_Frm:
      If Err.Number = 5 Then
         Abstand += 1
         Resume
      End If

      clsRtm.WSSetFocus(IO(1))
      Resume Next
   End Sub

   ''' <summary>
   ''' Drops this form's references to all per-field arrays and definitions when it is disposed.
   ''' </summary>
   Private Sub frmIOM_DisposeWS() Handles Me.DisposeWS

      '------------------------------------------------------------------------

      mlblTitel = Nothing
      mlblTitel = Nothing
      mimgBild = Nothing
      mimgBild = Nothing
      moptButton = Nothing
      moptButton = Nothing
      mRTFBox = Nothing
      mRTFBox = Nothing
      mchkBox = Nothing
      mchkBox = Nothing
      mcmdFunktion = Nothing
      mcmdFunktion = Nothing
      mfrGroup = Nothing
      mfrGroup = Nothing

      IsButtonMemoKette = Nothing
      IsButtonMemoKette = Nothing

      InfoFeld = Nothing
      InfoFeld = Nothing

      MemoIO = Nothing
      MemoIO = Nothing

      KetteIO = Nothing
      KetteIO = Nothing

      mFeld = Nothing
      mFeld = Nothing

      LastCtrl = Nothing
      LastCtrl = Nothing

      mLinked = Nothing
      mLinked = Nothing
   End Sub

   ''' <summary>
   ''' Form-level keys. Enter works as Tab. PageUp and PageDown cycle through the tab pages with
   ''' wrap-around, or are passed to the host on a single page. F10 focuses OK (or Cancel when OK is
   ''' disabled) and runs OK. Other keys are raised as KeyDown.
   ''' </summary>
   Private Sub frmIOM_KeyDownWS(sender As Object, e As KeyEventArgs) Handles Me.KeyDownWS


      '------------------------------------------------------------------------

      Select Case e.KeyCode
         Case Keys.Return
            e.Handled = True
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
         Case Keys.PageUp
            With tabIO

               If .TabCount > 1 Then

                  e.Handled = True
                  e.SuppressKeyPress = True
                  If .SelectedIndex = 0 Then
                     .SelectTab(.TabCount - 1)
                  Else
                     .SelectTab(.SelectedIndex - 1)
                  End If


               Else
                  RaiseEvent KeyDown(e)

               End If

            End With

         Case Keys.PageDown
            With tabIO

               If .TabCount > 1 Then

                  e.Handled = True
                  e.SuppressKeyPress = True

                  On Error GoTo On_Error_Goto

                  If .SelectedIndex = .TabCount - 1 Then
                     .SelectTab(0)
                  Else
                     .SelectTab(.SelectedIndex + 1)
                  End If

               Else
                  RaiseEvent KeyDown(e)

               End If

            End With

         Case Keys.F10
            If e.Modifiers = Keys.None Then
               e.Handled = True
               e.SuppressKeyPress = True
               If CommandButton(0).Enabled Then
                  clsRtm.WSSetFocus(CommandButton(0))
               Else
                  clsRtm.WSSetFocus(CommandButton(1))
               End If

               OnOkay = True
               frmIOM_CommandClick(Me, New WSCommandClickEventArgs(0))
            End If
         Case Else
            RaiseEvent KeyDown(e)
      End Select

      Exit Sub
On_Error_Goto:

      ' Error 35600 while switching pages is skipped; any other error is raised again.
      If Err.Number = 35600 Then Resume Next
      Err.Raise(Err.Number)
   End Sub


   ''' <summary>
   ''' Keeps Currframe in step with the selected page and lets the calendars relayout; reselecting
   ''' the same page does nothing.
   ''' </summary>
   Private Sub tabIO_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabIO.Selected
      '------------------------------------------------------------------------

      If tabIO.SelectedIndex = Currframe Then Exit Sub
      Currframe = tabIO.SelectedIndex

      If mKalenderHelper IsNot Nothing Then
         mKalenderHelper.Resize()
      End If

   End Sub

   ''' <summary>
   ''' Restores focus to the remembered field once the form is first shown.
   ''' </summary>
   Private Sub frmIOM_Shown(sender As Object, e As EventArgs) Handles Me.Shown
      SetTabFocus()
   End Sub

   ''' <summary>
   ''' Every page change restores focus to that page's remembered field.
   ''' </summary>
   Private Sub tabIO_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabIO.SelectedIndexChanged
      SetTabFocus()
   End Sub


End Class
