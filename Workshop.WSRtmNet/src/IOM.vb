' Wraps a data-entry form (frmIOM) so that callers can show a record's fields, edit them and write
' them back. A field list (mFeld) is built from a mask definition (clsControl), either directly
' through Maske or CreateWSIO, or from the first record assigned to Record. SetFields copies
' record values into the form, and UpdateRecord copies them back and saves. Memo and chain fields
' are opened in their own editors from MemoKetteClick, and a chain opens in a separate grid form
' whose buttons arrive in frmGrid_CommandClick. Most form events are forwarded unchanged as this
' class's own events, and the DisposeWS handler releases the forms and references.
Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet.Declarations

<ComVisible(False)>
Public Class IOM
  Inherits WSClass
  Implements iBigeditAddin, iEditAddIn

  ' AddInID aus IBigeditAddin kommt direkt vom Editor/RTF-Control. Wenn 0 dann nicht aufspringen, ansonsten AddInID speichern
  Private mAddInID() As Integer
  ''' <summary>
  ''' The form that shows the mask. Nearly every property forwards to it. Schliessen and the
  ''' DisposeWS cleanup set it to Nothing, and after that the members that use it without a check
  ''' can no longer be called.
  ''' </summary>
  Private WithEvents mIOM As frmIOM
  ''' <summary>
  ''' Assigning a new Record closes this form. Objekt reads its current record when it is the
  ''' reference that was passed in.
  ''' </summary>
  Private WithEvents frmKette As frmDatengrid
  Private WithEvents frmProperties As frmDatengrid
  ''' <summary>
  ''' Grid for the chain field opened from MemoKetteClick. A new grid replaces any earlier one, and
  ''' it is closed and cleared in frmGrid_CommandClick on gbCancel.
  ''' </summary>
  Private WithEvents frmGrid As frmDatengrid
  Event Change(ByVal Index As Integer)
  Event GotFocus(ByVal Index As Integer)
  Event FKey(ByVal Index As Integer, ByVal FKeyNumber As Integer)
  Event KeyDown(ByVal e As KeyEventArgs)
  Event LostFocus(ByVal Index As Integer)
  Event MemoKetteClick(ByVal Index As Integer, ByVal Typ As frmIOM.ButtonTyp)
  Event ExtraFeldClick(ByVal Feldnummer As Integer, ByVal Typ As frmIOM.ButtonTyp)
  Event RecordClick(ByVal Index As Integer)
  ''' <summary>
  ''' Handlers may set Cancel, and because it is ByRef the value goes back through mIOM_Validate to
  ''' the form.
  ''' </summary>
  Event Validate(ByVal Index As Integer, ByRef Cancel As Boolean)
  Event Shown(ByVal sender As Object, ByVal e As EventArgs)
  ''' <summary>
  ''' Raised when the form raises its own DisposeWS. This class also handles it itself in
  ''' IOM_DisposeWS to release its forms and references.
  ''' </summary>
  Event DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean)

  Event KetteChanged(ByVal Kette As clsWSRecordSet)
  Event KetteShowRecord(ByVal Record As clsWSRecord)

  ' Infos angefordert (Record und FeldNr übergeben, Info, InfoTipp, InfoBild löschen)
  Event GetInfo(ByVal Record As clsWSRecord, ByVal InfoFeld As Integer, ByRef Info As String, ByRef InfoTipp As String, ByRef InfoBild As Image)
  ' Klick auf Infobild abgefangen
  Event InfoClick(ByVal Record As clsWSRecord, ByVal InfoFeld As Integer)
  ' Funktion in IOM (TotalBetrag) angeklickt
  Event FunctionClick(ByVal Index As Integer, ByRef Typ As String)

  ''' <summary>
  ''' Mask definition. CreateWSIO copies its fields into mFeld. The Record setter builds a mask from
  ''' the record only while this is still Nothing, so the first mask stays in use for later records.
  ''' </summary>
  Private mControl As clsControl
  Private mDBRecord As clsWSRecord
  ''' <summary>
  ''' Chain recordset currently shown in frmGrid. It is saved and reported through KetteChanged when
  ''' the grid is closed with OK.
  ''' </summary>
  Private mAktuelleKette As clsWSRecordSet
  Private WithEvents mDB As clsWSDB 'wichtig für das erkennen der Einträge und true setzen
  ''' <summary>
  ''' Field definitions indexed by field number. Slot 0 is left unused so that mFeld(i), Text(i) and
  ''' the form's field i all refer to the same field.
  ''' </summary>
  Private mFeld() As WSIO
  Private mAdresse As Adresse
  Private mDaten As ListViewItem
  Private mHidden As Boolean
  Private mMemoFontName As String
  Private mMemoFontSize As Integer
  Private mUseMask As Boolean
  Private ReadOnly disposedValue As Boolean

  ''' <summary>
  ''' Set while UpdateRecord writes to the record. It is checked in mDB_RecordChange.
  ''' </summary>
  Private mUpdating As Boolean
  ''' <summary>
  ''' Field number of the chain currently open in frmGrid. frmGrid_CommandClick uses it to refresh
  ''' the chain indicator and to add records.
  ''' </summary>
  Private mAktuelleKetteNr As Integer
  Private mAktPropFeld As Integer
  ''' <summary>
  ''' Parameters saved by Go and reused when the chain grid is shown with the same settings.
  ''' </summary>
  Private mGoParams As GoParams

  ''' <summary>
  ''' Feldtypen (WSIO.Typ) wie frmIOM sie auswertet: MEMO ist das Richtext-Bit (mRTFBox), PICKLIST die
  ''' Maske, mit der frmIOM Checkboxen (LOGISCH) erkennt, BOOL das unsichtbare Feld, das frmIOM dabei
  ''' ausnimmt. KETTE und PROPERTIES sind die Typen aus eTyp, HISTORY das Zusatzbit 128, das
  ''' clsControl bei Memo- und Kettentypen überliest. EXTRA markiert Zusatzfelder.
  ''' </summary>
  Private Const MEMO As Integer = &H100
  Private Const KETTE As Integer = eTyp.wsKette
  Private Const PROPERTIES As Integer = eTyp.wsProperties
  Private Const LOGISCH As Integer = eTyp.wsCheckBox
  Private Const PICKLIST As Integer = 119
  Private Const BOOL As Integer = eTyp.wsUnsichtbar
  Private Const HISTORY As Integer = &H80
  Private Const EXTRA As Integer = &H1000

  ''' <summary>Optionen im Nachkomma eines Feldes (FormatRTF ist das NKRTFTEXT-Bit von frmIOM).</summary>
  <Flags>
  Private Enum eFeldOptionen
    None = 0
    FormatRTF = &H20
    CheckboxInverted = &H80
  End Enum

  ''' <summary>
  ''' Command IDs of the chain grid. Show is also fired by a double click, New by the Insert key,
  ''' and Cancel by F10 or Esc.
  ''' </summary>
  Private Enum eGridButtons
    gbCancel = 1
    gbShow = 0
    gbNew = 2
  End Enum

  ''' <summary>
  ''' Button IDs of the main form in positions 0 to 3. CloseButtonOnly uses OK and Cancel, and
  ''' AddPrintButtons adds Print and Preview, which IOM_CommandClick handles.
  ''' </summary>
  Private Enum eButtons
    btnOK
    btnCANCEL
    btnPRINT
    btnPREVIEW
  End Enum


  Public Sub New(ByVal Registryname As String)
    Me.New(Nothing, Registryname)
  End Sub

  ''' <summary>
  ''' Parent becomes Owner, which mIOM_GetOwner hands to the form and which Drucken forwards to. The
  ''' form is created at once, so the form-forwarding members work right after construction.
  ''' </summary>
  Public Sub New(ByVal Parent As Object, ByVal Registryname As String)
    MyBase.New()
    Owner = Parent
    mIOM = New frmIOM(Registryname)
    ChangeFormFontSize(mIOM.Controls, False)
    mHidden = False
  End Sub

#Region "IBigeditAddIn"

  Public Property DefAdress As Adresse
    Get
      Return mAdresse
    End Get
    Set
      mAdresse = Value
    End Set
  End Property

#End Region

#Region "IBigeditAddinEvents"

  ''' <summary>
  ''' mAddInID is allocated only by Count, and only when Daten is set (slots 0 and 1). Reading or
  ''' writing this property before such a Count call has no array to index.
  ''' </summary>
  Public Property AddInID(ByVal Index As Integer) As Integer Implements iBigeditAddin.AddInID
    Get
      Return mAddInID(Index)
    End Get
    Set
      mAddInID(Index) = Value
    End Set
  End Property

  Public Function Init(ByVal AddInID As Integer, ByVal Textbox As wsRTF,
                       ByVal IsRTF As Boolean) As Boolean Implements iEditAddIn.Init
    ' Succeeds only when Daten is set, which is the same condition under which Count offers an
    ' add-in.
    Init = (Not mDaten Is Nothing)
  End Function

  Public Function Start(ByVal AddInID As Integer, ByVal Textbox As wsRTF,
                        ByVal IsRTF As Boolean) As Boolean Implements iEditAddIn.Start
    WSMsgBox("IOM_EditAddin_Start muss noch umgesetzt werden.", "IOM.cls", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
    Return False
  End Function

  ''' <summary>
  ''' Offers exactly one add-in when Daten is set and none otherwise. Each call with Daten set
  ''' re-creates the AddInID array, which clears stored IDs.
  ''' </summary>
  Public Function Count() As Integer Implements iBigeditAddin.Count
    If mDaten Is Nothing Then
      Return 0
    Else
      ReDim mAddInID(1)
      Return 1
    End If
  End Function

  Public Function AddIn(ByVal Index As Integer, ByRef TooltipText As String,
                        ByRef Style As wsToolbar.eItemStyle, ByRef Position As Integer,
                        ByRef Icon As wsIcons.eIcons,
                        ByRef ThisAddIn As iEditAddIn) As Boolean Implements iBigeditAddin.AddIn
    ' Only index 1 is described. Any other index leaves the ByRef outputs untouched and returns
    ' the default False.
    Select Case Index
      Case 1
        TooltipText = "Variablen einfügen"
        Style = wsToolbar.eItemStyle.tbrDefault
        ThisAddIn = Me
        Return True
    End Select
  End Function

#End Region

#Region "Eigenschaften"

  Public ReadOnly Property ActiveControl As Control
    Get
      ' Returns Nothing once the form has been released.
      If Not mIOM Is Nothing Then
        Return mIOM.ActiveControl
      End If
    End Get
  End Property

  Public ReadOnly Property ActiveTabStrip As Integer
    Get
      Return mIOM.ActiveTabstrip
    End Get
  End Property

  Public ReadOnly Property AnzahlButtons As Integer
    Get
      AnzahlButtons = mIOM.AnzahlButtons
    End Get
  End Property

  Public Property AutoSelect As Boolean
    Get
      Return mIOM.Autoselect
    End Get
    Set
      mIOM.Autoselect = Value
    End Set
  End Property

  ' Button hinzufügen
  Public Function AddButton(ByVal Index As Integer, ByVal Caption As String,
                            Optional ByVal Tooltip As String = Nothing) As Integer
    ' Caption and tooltip are passed through, and every other form option is fixed. The return
    ' value is whatever the form's AddCommand returns.
    AddButton = mIOM.AddCommand(Index, Caption, Tooltip, False, True, Nothing, Nothing, 0, False)
  End Function

  Public Function AddKalender(ByVal Feldnummer As Integer, ByVal Kalender As clsTerminKalender) As Boolean
    AddKalender = mIOM.AddKalender(Feldnummer, Kalender)
  End Function

  ' Buttons zum Drucken einfügen
  Public Sub AddPrintButtons()
    ' Adds the buttons at IDs btnPRINT (2) and btnPREVIEW (3). Their clicks are turned into
    ' printing by IOM_CommandClick.
    AddButton(eButtons.btnPRINT, StandardText(StringIDs.Print), "Ausdrucken der Daten")
    AddButton(eButtons.btnPREVIEW, StandardText(StringIDs.Preview), "Bildschirmansicht")
  End Sub

  Public Property ButtonEnabled(ByVal Index As Integer) As Boolean
    Get
      Dim EnableState As Boolean = False

      If mIOM.Loaded() Then
        ' Only indexes from 1 up to AnzahlButtons - 1 are used. With 4 buttons, indexes 1 to 3
        ' work, while 0 and 4 make the getter return False and the setter do nothing; the same
        ' holds when the form is not loaded.
        If Index < AnzahlButtons AndAlso Index > 0 Then
          EnableState = mIOM.CommandButton(Index).Enabled
        End If
      End If
      Return EnableState
    End Get
    Set
      If mIOM.Loaded() Then
        If Index < AnzahlButtons AndAlso Index > 0 Then
          mIOM.CommandButton(Index).Enabled = Value
        End If
      End If
    End Set
  End Property

  Public Property ButtonsRight As Boolean
    Get
      Return mIOM.ButtonsRight
    End Get
    Set
      mIOM.ButtonsRight = Value
    End Set
  End Property

  Public Property Caption As String
    Get
      Return mIOM.Text
    End Get
    Set
      mIOM.Text = Value
    End Set
  End Property

  Public Property CloseButtonOnly As Boolean
    Get
      ' Derived from the OK button: a hidden OK button means close-only mode.
      Return Not mIOM.CommandButton(eButtons.btnOK).Visible
    End Get
    Set
      With mIOM
        .CommandButton(eButtons.btnOK).Visible = Not Value
        ' In close-only mode the OK button is hidden, the Cancel button reads "Close" and becomes
        ' the form's cancel button. Otherwise the Cancel button's text is set to OK and btnOK
        ' becomes the cancel button.
        If Value <> False Then
          .CommandButton(eButtons.btnCANCEL).Text = StandardText(StringIDs.Close)
          .CancelButton = eButtons.btnCANCEL
        Else
          .CommandButton(eButtons.btnCANCEL).Text = StandardText(StringIDs.OK)
          .CancelButton = eButtons.btnOK
        End If
      End With

    End Set
  End Property

  Public Property Daten As ListViewItem
    Get
      Return mDaten
    End Get
    Set
      mDaten = Value
    End Set
  End Property

  ''' <summary>
  ''' Shares mAdresse with DefAdress, so both properties read and write the same address.
  ''' </summary>
  Public Property DefAdresse As Adresse
    Get
      Return mAdresse
    End Get
    Set
      mAdresse = Value
    End Set
  End Property

  Public ReadOnly Property Felder As Integer
    Get
      Return mIOM.Felder()
    End Get
  End Property

  Public ReadOnly Property Font As Drawing.Font
    Get
      ' Nothing while the form is not loaded.
      If mIOM.Loaded() Then
        Return mIOM.StdFont
      Else
        Return Nothing
      End If
    End Get
  End Property

  Public Property HelpContextID As Integer
    Get
      WSMsgBox("IOM_HelpContextID muss noch umgesetzt werden.", "IOM_cls", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
      Return 0
    End Get
    Set
      WSMsgBox("IOM_HelpContextID muss noch umgesetzt werden.", "IOM_cls", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
    End Set
  End Property

  Public ReadOnly Property Hidden As Boolean
    Get
      Return mHidden
    End Get
  End Property

  Public WriteOnly Property Icon As Drawing.Icon
    Set
      ' Nothing is ignored, so the current icon stays.
      If Value IsNot Nothing Then
        If mIOM IsNot Nothing Then
          mIOM.Icon = Value
        End If
      End If
    End Set
  End Property

  Public ReadOnly Property IO(ByVal Index As Integer) As WSIO
    Get
      ' Indexes outside the bounds of mFeld return Nothing.
      If Index >= LBound(mFeld) AndAlso Index <= UBound(mFeld) Then
        Return mFeld(Index)
      End If
    End Get
  End Property

  Public ReadOnly Property Iom As frmIOM
    Get
      Return mIOM
    End Get
  End Property

  Public Property Kalender As clsTerminKalender
    Get
      Return mIOM.Kalender
    End Get
    Set (value As clsTerminKalender)
      mIOM.Kalender = value
    End Set
  End Property

  Public Property Maske As clsControl
    Get
      Return mControl
    End Get
    Set
      ' Assigning Nothing is ignored. Any other mask rebuilds mFeld and the form through
      ' CreateWSIO.
      If Not Value Is Nothing Then
        Me.CreateWSIO(Value)
      End If
    End Set
  End Property

  Public Property MemoFontName As String
    Get
      Return mMemoFontName
    End Get
    Set
      mMemoFontName = Value
    End Set
  End Property

  Public Property MemoFontSize As Integer
    Get
      Return mMemoFontSize
    End Get
    Set
      mMemoFontSize = Value
    End Set
  End Property

  Public Property MinHeight As Integer
    Get
      Return mIOM.MinHeight
    End Get
    Set
      mIOM.MinHeight = Value
    End Set
  End Property

  Public Property MinWidth As Integer
    Get
      Return mIOM.MinWidth
    End Get
    Set
      mIOM.MinWidth = Value
    End Set
  End Property

  ' NamedField wird als Ersatz benötigt
  ' z.B. für kurzen Feldnamen (IOM.IO())
  Public Property NamedField(ByVal FeldName As String) As String
    Get
      ' Alias of Text(FeldName), which looks up the field by its short name.
      Return Text(FeldName)
    End Get
    Set
      Text(FeldName) = Value
    End Set
  End Property

  Public Property Text(ByVal FeldName As String) As String
    Get
      Dim Longname As String
      Longname = mControl.Name & "_" & FeldName

      Dim ID As Integer = mControl(Longname)
      ' A lookup result of 0 or less means no such field: the getter returns an empty string and
      ' the setter does nothing.
      If ID > 0 Then
        Return Text(ID)
      Else
        Return String.Empty
      End If
    End Get
    Set
      Dim Longname As String
      Longname = mControl.Name & "_" & FeldName

      Dim ID As Integer = mControl(Longname)
      If ID > 0 Then
        Text(ID) = Value
      End If
    End Set
  End Property

  Public Property Text(ByVal Index As Integer) As String
    Get
      Dim Inhalt As String = String.Empty
      Dim Checked As Boolean

      ' Returns an empty string unless the form is loaded and Index is between 1 and the form's
      ' field count.
      If mIOM.Loaded Then
        If Index > 0 AndAlso Index <= mIOM.Felder Then
          ' Any set MEMO bit makes this a rich-text field, whose content is read as RTF.
          If mFeld(Index).Typ And MEMO Then
            Inhalt = mIOM.TextRTF(Index)
          ElseIf (mFeld(Index).Typ And PICKLIST) = LOGISCH AndAlso
                 mFeld(Index).Typ <> BOOL Then
            ' Checkboxes are fields whose type masked with PICKLIST equals LOGISCH, except the
            ' invisible BOOL type, which falls through to plain text.
            Checked = mIOM.mchkBox(Index).Checked
            If Checked Then
              ' With the CheckboxInverted option in Nachkomma, a checkbox reads "J" or "N";
              ' without it, "1" or "0".
              If (mFeld(Index).Nachkomma And eFeldOptionen.CheckboxInverted) = eFeldOptionen.None Then
                Inhalt = "1"
              Else
                Inhalt = "J"
              End If
            Else
              If (mFeld(Index).Nachkomma And eFeldOptionen.CheckboxInverted) = eFeldOptionen.None Then
                Inhalt = "0"
              Else
                Inhalt = "N"
              End If
            End If
          Else
            ' Every other field returns the text of its input control.
            Inhalt = mIOM.IO(Index).Text
          End If
        End If
      End If

      Return Inhalt

    End Get
    Set
      If mIOM.Loaded Then
        If Index > 0 AndAlso Index <= mIOM.Felder Then
          If mFeld(Index).Typ And MEMO Then
            mIOM.TextRTF(Index) = Value
          ElseIf (mFeld(Index).Typ And PICKLIST) = LOGISCH Then
            ' Only an empty value, "N" or "0" clears the box, and the comparison ignores case, so
            ' "n" clears too; any other value such as "J", "1" or "x" checks it. Nothing matches
            ' the first case because VB treats Nothing as equal to an empty string.
            Select Case UCase$(Value)
              Case Nothing,
                   "N",
                   "0" : mIOM.mchkBox(Index).Checked = False
              Case Else : mIOM.mchkBox(Index).Checked = True
            End Select
          Else
            mIOM.IO(Index).Text = Value
          End If
        End If
      End If
    End Set
  End Property

  Public ReadOnly Property Objekt(ByVal ObjType As String, ByVal Referenz As Object) As Object
    Get
      Dim newSatz As Integer
      Dim ThisRecord As clsWSRecord = Nothing
      Dim ThisObject As Object = Nothing
      Dim Result As Object = Nothing

      ' When the chain form is the reference, the object comes from the chain record at the grid's
      ' current record number (only when that number is above 0). Otherwise it comes from the
      ' current record.
      If frmKette IsNot Nothing AndAlso Referenz Is frmKette Then
        newSatz = frmKette.Record.Satznummer
        If newSatz > 0 Then
          ThisRecord = mAktuelleKette.Record(newSatz, False, False)
        End If
      Else
        If Not mDBRecord Is Nothing Then
          ThisRecord = mDBRecord
        End If
      End If

      If Not ThisRecord Is Nothing Then
        ' Only the type "ADRESSE" is created here, and the record fills it through GetObject. Any
        ' other type gives Nothing when a record is present.
        Select Case UCase$(ObjType)
          Case "ADRESSE"
            ThisObject = New Adresse
        End Select

        If Not ThisObject Is Nothing Then
          If ThisRecord.GetObject(ObjType, ThisObject, 0) Then
            Result = ThisObject
          End If
        End If
      Else
        ' Without a record the form is asked instead, and any error from it is swallowed, leaving
        ' Nothing.
        If Not mIOM Is Nothing Then
          On Error Resume Next
          Result = mIOM.Objekt(ObjType)
          Err.Clear()
        End If
      End If

      Return Result
    End Get
  End Property

  Public Property Record As clsWSRecord
    Get
      Return mDBRecord
    End Get
    Set
      If Not mDBRecord Is Nothing Then
      End If
      ' A new record invalidates any open chain form, so that form is closed first.
      If Not frmKette Is Nothing Then
        frmKette.Close()
      End If
      mDBRecord = Value
      If Not mDBRecord Is Nothing Then
        ' mDB is declared WithEvents, so pointing it at the record's database routes that
        ' database's RecordChange events to mDB_RecordChange.
        mDB = mDBRecord.DB
      Else
        mDB = Nothing
      End If
      ' Only the first record without a prior mask defines the field layout, including the
      ' record's read-only state.
      If mControl Is Nothing Then
        If Not mDBRecord Is Nothing Then
          CreateWSIO(mDBRecord.Control, mDBRecord.ReadOnly)
        End If
      End If
      ' Fills the form from the new record, or skips every field when the record is Nothing.
      SetFields()
    End Set
  End Property

  Public Function CreateWSIO(ByVal Ctrl As clsControl, Optional ByVal [ReadOnly] As Boolean = False, Optional ByRef Records As String() = Nothing, Optional ByVal RecordWidth As Integer = 0) As Boolean
    ' Without a mask no form can be built, so the user is told and False is returned.
    If Ctrl Is Nothing Then
      WSMsgBox("Keine Feldinformation für eine Datenmaske vorhanden.", "IOM-Create", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
      Return False
    End If

    mControl = Ctrl
    With mControl
      ' Slot 0 stays empty so that mFeld indexes match the mask's field numbers 1 to Felder.
      ReDim mFeld(0 To .Felder)
      Dim i As Integer
      For i = 1 To .Felder
        mFeld(i) = .Feld(i)
      Next
    End With

    ' The form is built from the copied fields, and the mask name passes through BaseName on the
    ' way.
    Return mIOM.Create(mFeld, [ReadOnly], Records, RecordWidth, BaseName(mControl.Name))

  End Function

  Private Sub SetFields()
    Dim i As Integer
    Dim Typ As Integer

    ' Does nothing until the form is loaded and mFeld has been allocated.
    If mIOM.Loaded Then
      If IsBound(mFeld) Then
        For i = 1 To UBound(mFeld)
          With mFeld(i)
            Typ = .Typ
            If Not Record Is Nothing Then
              ' Fields whose type, masked with the MEMO and KETTE bits, differs from LOGISCH, and
              ' any field with the EXTRA bit, get their value copied as text. A negative DBFeld
              ' means the field is addressed by its database field name instead of its number.
              If (Typ And (MEMO Or KETTE)) <> LOGISCH OrElse (Typ And EXTRA) Then
                ' Innerhalb der Maske können Memos etc. eingebunden sein, welche sonst verlorengehen!
                'wenn ein MEMO über die Datenmaske einem anderen Felder im DB hinzugefügt werden soll,
                'geht es verloren, und bleibt im Mandant-DB hängen. WS-77530
                If .DBFeld < 0 Then
                  Text(i) = Record.Fields(.DBFeldName())
                Else
                  Text(i) = Record.Fields(.DBFeld)
                End If
              Else
                ' The remaining fields are chosen by their exact type. Memo, properties and chain
                ' fields only get a presence indicator, and LOGISCH fields get their text.
                Select Case Typ
                  Case MEMO : EintragVorhanden(Record, i, frmIOM.ButtonTyp.TypMemo)
                  Case PROPERTIES : EintragVorhanden(Record, i, frmIOM.ButtonTyp.TypProperties)
                  Case KETTE : EintragVorhanden(Record, i, frmIOM.ButtonTyp.TypKette)
                  Case LOGISCH
                    If mFeld(i).DBFeld < 0 Then
                      Text(i) = Record.Fields(mFeld(i).DBFeldName())
                    Else
                      Text(i) = Record.Fields(mFeld(i).DBFeld)
                    End If
                End Select
              End If
            End If
          End With
        Next
        ' Refreshes the info display after every field has been set.
        mIOM.ShowInfos()
      End If
    End If

  End Sub

  ' Indikator über vorhandensein bzw. nicht-vorhandensein eines Eintrages in einem Feld
  Public Sub EintragVorhanden(ByVal Record As clsWSRecord, ByVal Feldnummer As Integer, ByVal Typ As frmIOM.ButtonTyp)
    Dim DBFeld As Integer

    ' Field numbers of 0 or below are ignored.
    If Feldnummer <= 0 Then
      Exit Sub
    End If

    If mIOM.Loaded() Then
      DBFeld = Feldnummer
      ' With a mask, the field number is mapped to its database field, and numbers beyond the mask
      ' give 0, which skips the update. Without a mask, the field number is used as the database
      ' field.
      If Not mControl Is Nothing Then
        If Feldnummer <= mControl.Felder Then
          DBFeld = mControl.Feld(Feldnummer).DBFeld
        Else
          DBFeld = 0
        End If
      End If

      If DBFeld > 0 Then
        ' For a field the record reports as null, the indicator is set only when the trimmed
        ' content is non-empty; "  " trims to "", Len 0, so it shows as empty. Otherwise the
        ' indicator is set.
        If Record.IsNull(DBFeld) Then
          mIOM.MemoKetteVorhanden(Feldnummer, Typ) = CBool(Len(Trim$(Record.Fields(DBFeld))))
        Else
          mIOM.MemoKetteVorhanden(Feldnummer, Typ) = Not Record.IsNull(DBFeld)
        End If
      End If
    End If
  End Sub

  Public ReadOnly Property Seiten As Integer
    Get
      Return mIOM.Seiten
    End Get
  End Property

  <Obsolete("Bitte statt dessen 'SetStatus', bzw. 'GetStatus' benutzen", True)>
  Public Sub StatusText()

  End Sub

  Public Sub SetStatus(ByVal StatusText As String, Optional ByVal ImageID As wsIcons.eIcons = wsIcons.eIcons.NOICON)
    ' The text goes to status slot 0, together with the optional icon.
    mIOM.Statustext(ImageID, 0) = StatusText
  End Sub

  Public Property TabCaption(ByVal Seite As Integer) As String
    Get
      ' Seite counts from 1 while TabPages counts from 0, so page 1 is TabPages(0).
      Return mIOM.tabIO.TabPages(Seite - 1).Text
    End Get

    Set(value As String)
      mIOM.tabIO.TabPages(Seite - 1).Text = value
    End Set
  End Property

  Public Property UseMask As Boolean
    Get
      Return mUseMask
    End Get
    Set
      mUseMask = Value
    End Set
  End Property

  Public WriteOnly Property Width As Integer
    Set
      ' Only the width changes; the current height is kept.
      mIOM.Size = New Drawing.Size(Value, mIOM.Height)
    End Set
  End Property

#End Region

#Region "Methoden"

  Public Function Changed(ByVal DBFeld As Integer) As Boolean
    Dim ThisIndex As Integer

    If Not mDBRecord Is Nothing Then
      With mDBRecord
        ' With UseMask the database field number is searched in mFeld to find its form index.
        ' Without UseMask the database field number is itself taken as the form index.
        If UseMask Then
          For i As Integer = 1 To UBound(mFeld)
            With mFeld(i)
              If .DBFeld = DBFeld Then
                ThisIndex = i
                Exit For
              End If
            End With
          Next
        Else
          ThisIndex = DBFeld
        End If
        If ThisIndex > 0 Then
          ' True when the stored value differs from the form's text. Without a record or a
          ' matching field the result stays False.
          Changed = (.Fields(DBFeld) <> Text(ThisIndex))
        End If
      End With
    End If
  End Function

  Public Function Create(ByRef Feld() As WSIO, Optional ByVal [ReadOnly] As Boolean = False, Optional ByRef Records As String() = Nothing, Optional ByVal RecordWidth As Integer = 0) As Boolean
    ' LBound on an array that was never allocated raises an error. That error is caught through
    ' Err and reported as a missing field list.
    On Error Resume Next

    Err.Clear()

    Dim Indi As Integer = LBound(Feld)
    If Err.Number = 0 Then
      Dim Offset As Integer
      ReDim mFeld(0 To UBound(Feld) + 1)
      ' When Feld(0) is empty the copy starts at Feld(1), so the first real field always ends up
      ' in mFeld(1).
      If Feld(0) Is Nothing Then Offset = 1

      For Indi = LBound(Feld) To UBound(Feld)
        mFeld(1 + Indi) = Feld(Indi + Offset)
      Next

      ' The form is built from the caller's array as passed, not from the shifted copy.
      Return mIOM.Create(Feld, [ReadOnly], Records, RecordWidth, Nothing)
    Else
      WSMsgBox("Keine Feldinformation für eine Datenmaske vorhanden.", "IOM.Create", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
    End If
  End Function

  Public Overrides Sub Drucken(ByVal OwnerObject As IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
    ' Printing is delegated to the owner when that owner is a WSClass; otherwise nothing happens.
    If Owner IsNot Nothing Then
      If TypeOf Owner Is WSClass Then
        DirectCast(Owner, WSClass).Drucken(OwnerObject, Preview, NoGUI)
      End If
    End If

  End Sub

  Public Sub Druck(ByVal Preview As Boolean)
    Dim IOM_ParentIsIOM As Boolean

    If Not IOM_ParentIsIOM Then
      ' Prints the form directly, with or without preview, showing the dialog.
      mIOM.Drucken(Nothing, Preview, False)
    End If
  End Sub

  Public Sub DruckenNeu(ByVal Preview As Boolean)
    WSMsgBox("DruckenNeu muss noch gemacht werden", "IOM_Class", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
  End Sub

  Private Shadows Sub FindVars(ByVal Obj As Object, ByVal PropName As String, ByVal ObjPath As String, ByRef Vars() As String, ByRef Count As Long)
    WSMsgBox("FindVars muss noch gemacht werden", "IOM_Class", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
  End Sub

  Public Sub Hide()
    ' Records the hidden state that Hidden reports.
    mIOM.Hide()
    mHidden = True
  End Sub

  Public Sub HidePrintButtons()
    If mIOM.Loaded() Then
      ' Only acts on a loaded form, and expects the print buttons to exist at IDs 2 and 3.
      mIOM.CommandButton(eButtons.btnPRINT).Visible = False
      mIOM.CommandButton(eButtons.btnPREVIEW).Visible = False
    End If
  End Sub

  <Obsolete("Bitte statt dessen 'Go' benutzen", True)>
  Public Function InitIom(ByVal Owner As Object, ByVal FormCaption As String, ByVal RegistryName As String, ByVal HelpContextID As Integer, ByVal AddPrintButtons As Boolean, ByVal ButtonsRightSide As Boolean) As Boolean

  End Function

  Public Overloads Function Go(ByVal GoParams As GoParams, ByVal FormCaption As String, ByVal RegistryName As String, ByVal AddPrintButtons As Boolean, ByVal ButtonsRight As Boolean) As DialogResult
    ' The parameters are stored for the chain grid before the form is configured and shown. The
    ' dialog result of the form is returned.
    MyBase.Go(GoParams)
    mGoParams = GoParams
    mIOM.RegistryName = RegistryName
    mIOM.Text = FormCaption
    If AddPrintButtons Then
      Me.AddPrintButtons()
    End If
    ' Only True is applied, so False keeps whatever layout was set before.
    If ButtonsRight Then
      Me.ButtonsRight = ButtonsRight
    End If
    ' Display the form 
    Go = mIOM.Go(GoParams)
  End Function

  Private Sub Repair(ByVal DB As clsWSDB, ByVal IndexFeld As Integer, ByRef MELDUNG As String)
    On Error Resume Next

    ' Re-sorts the database index named by IndexFeld with a busy cursor and logs MELDUNG. Any
    ' error is swallowed so that UpdateRecord can retry.
    WSStart.ChangeMouse(True)
    WSStart.SchreibeLogBuch(MELDUNG, "Sortierung wird erneuert", 0)
    DB.Sort(DB.IndexNr(IndexFeld))
    WSStart.ChangeMouse(False)

  End Sub

  Public Overloads Sub Schliessen()
    ' The chain form goes first, then the main form, and finally this object itself.
    If Not frmKette Is Nothing Then
      frmKette.Dispose()
      frmKette = Nothing
    End If
    If Not mIOM Is Nothing Then
      mIOM.Dispose()
      mIOM = Nothing
    End If
    Me.Dispose()
  End Sub

  Public Sub SetFocus()
    WSSetFocus(mIOM)
  End Sub

  Public Sub SetFocusField(ByVal Index As Integer)
    ' Ignored when the form is gone or not loaded.
    If Not mIOM Is Nothing Then
      If mIOM.Loaded() Then
        mIOM.SetFocusField(Index)
      End If
    End If
  End Sub

  Public Sub ShowPrintButtons()
    If mIOM.Loaded() Then
      mIOM.CommandButton(eButtons.btnPRINT).Visible = True
      mIOM.CommandButton(eButtons.btnPREVIEW).Visible = True
    End If
  End Sub

  Public Function UpdateRecord(Optional ByVal Record As clsWSRecord = Nothing) As Boolean
    Dim rs As clsWSRecord
    Dim i As Integer
    Dim Errortext As String

    ' Writes back to the given record, or to the current one when none is passed. It does nothing
    ' when there is no record or no field list.
    If IsBound(mFeld) Then
      rs = Record
      If rs Is Nothing Then
        rs = mDBRecord
      End If
      If Not rs Is Nothing Then
        mUpdating = True
        With rs
          For i = LBound(mFeld) To UBound(mFeld)
            If mFeld(i) Is Nothing Then
              Continue For
            End If
            With mFeld(i)
              ' Plain fields are written by database number. When DBFeld is 0 or below, they are
              ' written by name instead, but only when that name is non-empty and does not start
              ' with a digit, so "3Betrag" is skipped.
              If Not .IsMemo AndAlso Not .IsKette Then
                If .DBFeld > 0 Then
                  rs.Fields(.DBFeld) = Text(i)
                Else
                  Errortext = .DBFeldName
                  If Len(Errortext) > 0 Then
                    If Not IsNumeric(Left$(Errortext, 1)) Then
                      rs.Fields(.DBFeldName) = Text(i)
                    End If
                  End If
                End If
              Else
                ' Of memo and chain fields, only memos carrying the MEMO type bit are written
                ' back; chains are saved separately through the grid.
                If (.IsMemo AndAlso (.Typ And MEMO)) Then
                  rs.Fields(.DBFeld) = Text(i)
                End If
              End If
            End With
          Next
          ' Errors from Update are inspected instead of thrown. Error 6 is treated as a damaged
          ' sort index.
          On Error Resume Next
          .Update()
          Select Case Err.Number
            Case 6                         '<- das ist schon verdächtig! Kommt hier wohl von einem Drop durch!(Rechnung)
              '20.04.06  AG-9818 Rechnung bearbeiten
              With Err
                Errortext = .Description
              End With
              On Error GoTo 0
              ' The index number is read from the three characters before the quoted text in the
              ' error message. If that text starts at position 40, characters 37 to 39 are read,
              ' and IntVal turns them into the index to re-sort.
              i = InStr(Errortext, """ hat die")
              If i > 25 Then
                'WS-39565 Berichtigung vom 22.10.2008 entfernt, da UTF8 am Ende immer 3 Bytes enthält! Daher wird die Klammer beim String-Parsing nicht erkannt! 
                i = IntVal(Mid$(Errortext, i - 3, 3))
                Repair(.DB, i, "Fehler 6 bei Update im Index " & CStr(i) & " auf " & .DB.DBName)
                ' The record is marked as changed so that the second Update really writes after
                ' the re-sort.
                .Changed = True
                .Update()
              End If

            Case Else
              If Err.Number <> 0 Then
                ' Any other error is written to the call stack log, and the method carries on.
                Call ErrPtnr.CallStack(TypeName(Me) & ".UpdateRecord." & GetErrorLine(Err.GetException()) & ": Fehler " & Err.Number & " " & Err.Description)
              End If
          End Select
        End With
        ' Cleared after the save so that later database changes are handled normally again.
        mUpdating = False
      End If
    End If

  End Function

#End Region

#Region "IOMAddin-Eigenschaften"

  Public Sub DisposeAddIn(ByVal AddInID As Integer) Implements iEditAddIn.DisposeAddIn

  End Sub

#End Region

#Region "IOMAddin-Ereignisse"

  Private Sub mIOM_GetInfo(ByVal InfoFeld As Integer, ByRef Info As String, ByRef InfoTipp As String, ByRef InfoBild As Image) Handles mIOM.GetInfo
    ' The form only knows the field number, so the current record is added for the handlers.
    RaiseEvent GetInfo(mDBRecord, InfoFeld, Info, InfoTipp, InfoBild)
  End Sub

#End Region

#Region "Datengrid-Events"

  Private Sub frmGrid_GridDblClick() Handles frmGrid.GridDblClick
    ' A double click acts like the Show button.
    frmGrid_CommandClick(Me, New WSCommandClickEventArgs(eGridButtons.gbShow))
  End Sub

  ''' <summary>
  ''' Insert acts like New. F10 without Shift acts like Cancel, but only while a chain is open.
  ''' </summary>
  Private Sub frmGrid_Tastendruck(ByVal e As KeyEventArgs) Handles frmGrid.Tastendruck
    Select Case e.KeyCode
      Case Keys.Insert
        e.Handled = True
        frmGrid_CommandClick(Me, New WSCommandClickEventArgs(eGridButtons.gbNew))
      Case Keys.F10
        If Not e.Shift Then
          If Not mAktuelleKette Is Nothing Then
            If mAktuelleKetteNr > 0 Then
              e.Handled = True
              frmGrid_CommandClick(Me, New WSCommandClickEventArgs(eGridButtons.gbCancel))
            End If
          End If
        End If
    End Select
  End Sub

#End Region

#Region "Datengrid-Methoden"

  Private Sub frmProperties_Bearbeiten(ByVal Pointer As Integer, ByVal Okay As Boolean, ByVal Spalte As Integer)
    WSMsgBox("frmProperties_Bearbeiten muss noch umgesetzt werden.", "IOM", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
  End Sub

  Private Sub frmKette_FTaste(ByVal Pointer As Integer, ByVal Spalte As Integer, ByVal FTaste As Integer)
    WSMsgBox("frmKette_FTaste muss noch umgesetzt werden.", "IOM", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
  End Sub

#End Region

#Region "Datenbank-Events"

  Private Sub mDB_RecordChange(ByVal SatzNr As Integer) Handles mDB.RecordChange
    ' Refreshes the form when the changed database record is the one on display.
    If mUpdating OrElse Not mDBRecord Is Nothing Then
      If SatzNr = mDBRecord.Satznummer Then
        SetFields()
      End If
    End If

  End Sub

#End Region

#Region "IOM-Events"

  Private Sub mIOM_Change(ByVal Index As Integer) Handles mIOM.Change
    RaiseEvent Change(Index)
  End Sub

  Private Sub mIOM_FKey(ByVal Index As Integer, ByVal FKeyNumber As Integer) Handles mIOM.FKey
    RaiseEvent FKey(Index, FKeyNumber)
  End Sub

  Private Sub mIOM_FunctionClick(ByVal Index As Integer, ByRef Typ As String) Handles mIOM.FunctionClick
    RaiseEvent FunctionClick(Index, Typ)
  End Sub

  Private Sub mIOM_GetObject(ByVal ObjType As String, ByRef This As Object) Handles mIOM.GetObject
    WSMsgBox("mIOM_GetObject muss noch umgesetzt werden.", "IOM", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
  End Sub

  Private Sub mIOM_GetOwner(ByRef This As Object) Handles mIOM.GetOwner
    ' Gives the form the owner passed to the constructor.
    This = Owner
  End Sub

  Private Sub mIOM_GetValue(ByVal ValType As String, ByRef This As Double) Handles mIOM.GetValue
    WSMsgBox("mIOM_GetValue muss noch umgesetzt werden.", "IOM", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
  End Sub

  Private Sub mIOM_GotFocus(ByVal Index As Integer) Handles mIOM.GotFocus
    RaiseEvent GotFocus(Index)
  End Sub

  Private Sub mIOM_InfoClick(ByVal InfoFeld As Integer) Handles mIOM.InfoClick
    ' Adds the current record to the info click.
    RaiseEvent InfoClick(Me.mDBRecord, InfoFeld)
  End Sub

  Private Sub mIOM_KeyDown(e As KeyEventArgs) Handles mIOM.KeyDown
    RaiseEvent KeyDown(e)
  End Sub

  Private Sub mIOM_LostFocus(ByVal Index As Integer) Handles mIOM.LostFocus
    RaiseEvent LostFocus(Index)
  End Sub

  Private Sub mIOM_MemoKetteClick(ByVal Index As Integer, ByVal Typ As frmIOM.ButtonTyp) Handles mIOM.MemoKetteClick
    Dim SourceIndex As Integer
    Dim XP As Integer
    Dim i As Integer
    Dim Handled As Boolean
    Dim IsMemo As Boolean
    Dim WsBigeditResult As eBigEdit
    Dim BigeditText As String
    Dim SpaltenObj() As WSIO
    Dim DBFeld As Integer
    Dim PropNames As Dictionary(Of String, String).KeyCollection
    Dim PropValues As Dictionary(Of String, String).ValueCollection
    Dim Arr(,) As String

    ' Index counts only fields of the clicked kind, memo or chain, so it must first be turned into
    ' a mask field number (SourceIndex).
    SourceIndex = 0
    IsMemo = False

    If Not mControl Is Nothing Then
      With mControl
        XP = 0
        ' Example: if mask fields 2 and 5 are memos, memo button 2 maps to SourceIndex 5. Button
        ' types other than memo and chain leave IsMemo False, so no field is found.
        For i = 1 To .Felder
          Select Case Typ
            Case frmIOM.ButtonTyp.TypMemo
              IsMemo = .Feld(i).IsMemo
            Case frmIOM.ButtonTyp.TypKette
              IsMemo = .Feld(i).IsKette
          End Select

          If IsMemo Then
            XP = XP + 1
            If XP = Index Then
              SourceIndex = i
              ' With a record, the field's own database number is used; without one, the mask
              ' field number stands in.
              If Not mDBRecord Is Nothing Then
                DBFeld = .Feld(i).DBFeld
              Else
                DBFeld = SourceIndex
              End If
              Exit For
            End If
          End If
        Next i
      End With
    End If

    Handled = False
    If Not mDBRecord Is Nothing Then
      With mControl.Feld(SourceIndex)
        If .IsMemo Then
          ' Memo fields with the PROPERTIES bit open a property list instead of the text editor,
          ' unless that list is already open, in which case it only gets focus.
          If (.Typ And PROPERTIES) = PROPERTIES Then
            If frmProperties Is Nothing Then
              ' Two columns are defined: Name (32 characters) and Inhalt (250 characters), in
              ' slots 1 and 2.
              ReDim SpaltenObj(2)
              SpaltenObj(1) = New WSIO()
              With SpaltenObj(1)
                .Caption = "Name"
                .Typ = 0
                .Nachkomma = 0
                .Laenge = 32
                .DisplayWidth = 15
              End With
              SpaltenObj(2) = New WSIO()
              With SpaltenObj(2)
                .Caption = "Inhalt"
                .Typ = 0
                .Nachkomma = 0
                .Laenge = 250
                .DisplayWidth = 30
              End With

              If Not mDBRecord.Properties Is Nothing Then
                With mDBRecord.Properties
                  If .Count > 0 Then
                    ReDim Arr(0 To 1, 0 To .Count - 1)
                    PropNames = .Keys
                    PropValues = .Values
                    XP = 0
                    ' Only properties with a non-blank value are copied, packed together in the
                    ' array. With 5 properties of which 3 are filled, XP ends at 3 and the array
                    ' is cut to columns 0 to 2.
                    For i = 0 To .Count - 1
                      If Len(Trim$(PropValues.ElementAtOrDefault(i))) > 0 Then
                        Arr(0, XP) = PropNames.ElementAtOrDefault(i)
                        Arr(1, XP) = PropValues.ElementAtOrDefault(i)
                        XP = XP + 1
                      End If
                    Next
                    PropNames = Nothing
                    If XP < .Count Then
                      ReDim Preserve Arr(0 To 1, 0 To XP - 1)
                    End If
                  End If
                End With
              End If

              BigeditText = mControl.Feld(SourceIndex).Caption
              If Len(BigeditText) = 0 Then BigeditText = OptText(.Caption) 'Memofeld 1 als Fenstername

              ' Remembers which field the property list belongs to.
              mAktPropFeld = SourceIndex

              WSMsgBox("mIOM_MemoKetteClick Properties für MEMO muss noch umgesetzt werden.", "IOM", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
              Dim dummy As frmDatengrid = frmProperties
              dummy = Nothing
            Else
              WSSetFocus(frmProperties)   'Formfokus
            End If
          Else
            ' Plain memos open in the text editor, read-only when the record or the field is
            ' read-only. The RTF option of the field decides the editor's format.
            BigeditText = mDBRecord.Fields(DBFeld)
            If mDBRecord.ReadOnly OrElse .IsReadOnly Then
              WsBigeditResult = eBigEdit.ReadOnly
            Else
              WsBigeditResult = eBigEdit.STANDARD
            End If
            Arr = Nothing
            IsMemo = BigEdit(OptText(.Caption), BigeditText, Len(BigeditText), (.Nachkomma And eFeldOptionen.FormatRTF), "", 0, Arr, WsBigeditResult, Me)
            ' When the editor reports no save but the text differs from the stored value, the user
            ' is asked whether to keep the changes.
            If Not IsMemo Then
              ' keine Änderungen vorgenommen
              If BigeditText <> mDBRecord.Fields(DBFeld) Then
                ' es wurden Änderungen vorgenommen
                IsMemo = (WSMsgBox("Möchten Sie die Änderungen speichern?", OptText(.Caption), WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes)
              End If
            End If
            ' Saving writes the text into the record, raises Change with the mask field number,
            ' and refreshes the memo indicator.
            If IsMemo Then
              ' Text speichern
              mDBRecord.Fields(DBFeld) = BigeditText
              RaiseEvent Change(SourceIndex)
              EintragVorhanden(mDBRecord, SourceIndex, frmIOM.ButtonTyp.TypMemo)
            End If
          End If
          Handled = True
        ElseIf .IsKette Then
          ' Chains whose field has a ParameterZeileID property are not opened here and fall
          ' through to the events below.
          If Len(.Properties("ParameterZeileID")) = 0 Then
            mAktuelleKette = mDBRecord.Kette(DBFeld)
            mAktuelleKetteNr = SourceIndex
            BigeditText = mControl.Feld(SourceIndex).Caption
            If Len(BigeditText) = 0 Then BigeditText = OptText(.Caption)

            ' Only one chain grid exists at a time; an open one is closed and replaced.
            If Not frmGrid Is Nothing Then
              frmGrid.Schliessen()
              frmGrid = Nothing
            End If
            frmGrid = New frmDatengrid(mAktuelleKette)

            With frmGrid
              .HideMasks = True
              ' The database field number is appended to the form's registry name, so each chain
              ' field gets its own registry entry.
              .RegistryName = mIOM.RegistryName & CStr(DBFeld)
              .Caption = BigeditText
              .CommandButton(eGridButtons.gbShow).Text = StandardText(StringIDs.Show)
              .CommandButton(eGridButtons.gbCancel).Text = StandardText(StringIDs.Close)
              ' The New button is offered only for writable records.
              If Not mDBRecord.ReadOnly Then
                .AddCommand(eGridButtons.gbNew, StandardText(StringIDs.New), "Neuer Eintrag", False, True, Nothing, Nothing, 0, False)
              End If
              .Go(mGoParams)
            End With

            Handled = True
          End If
        End If
      End With
    End If

    ' Anything not handled goes to the caller. A known mask field is reported as ExtraFeldClick;
    ' otherwise the original button index goes out as MemoKetteClick.
    If Not Handled Then
      If SourceIndex > 0 Then
        RaiseEvent ExtraFeldClick(SourceIndex, Typ)
      Else
        RaiseEvent MemoKetteClick(Index, Typ)
      End If
    End If

  End Sub

  Private Sub mIOM_OLEStartDrag(ByVal Index As Integer, ByRef Data As DataObject, ByRef AllowedEffects As System.Windows.Forms.DragDropEffects) Handles mIOM.OLEStartDrag
    Dim i As Integer
    Dim DBFeld As Integer

    ' Dragging is offered only for memo and chain fields of a current record, and only with a
    ' database field number above 0.
    If Not mDBRecord Is Nothing Then
      DBFeld = mFeld(Index).DBFeld
      If DBFeld > 0 Then
        With mDBRecord.Control.Feld(DBFeld)
          If .IsMemo Then
            Dim Text As String
            Data = New DataObject()
            Text = Me.mDBRecord.Fields(DBFeld)
            If Len(Text) > 0 Then
              ' Plain memos offer Unicode text. RTF memos offer both the RTF and a plain-text
              ' conversion, so targets without RTF support still get text.
              If (.Nachkomma And eFeldOptionen.FormatRTF) = 0 Then
                ' kein RTF
                Data.SetData(DataFormats.UnicodeText, Text)
              Else
                ' RTF
                Data.SetData(DataFormats.Rtf, Text)
                Data.SetData(DataFormats.UnicodeText, ConvertRTFToText(Text))
              End If
              ' Bearbeiten erlaubt (Text wird _nicht_ gelöscht)
              AllowedEffects = DragDropEffects.Copy
            End If
          ' A non-empty chain is offered as text with one line per record. An empty chain leaves
          ' the allowed effects unchanged.
          ElseIf .IsKette Then
            Dim rsQuelle As clsWSRecordSet
            rsQuelle = mDBRecord.Kette(DBFeld)
            If Not rsQuelle Is Nothing Then
              With rsQuelle
                If .Count > 0 Then
                  Dim FelderSave As Integer
                  FelderSave = .Control.Felder
                  Dim Text As String
                  Dim tzeile As String
                  Dim j As Integer
                  For i = 1 To .Count
                    tzeile = vbNullString
                    With .Record(i, False, False)
                      For j = 1 To FelderSave
                        ' Field values are separated by tabs, so a record with "A" and "B" becomes
                        ' "A<Tab>B".
                        tzeile = tzeile & IIf(j = 1, "", Chr(9)) & .Fields(j)

                      Next
                    End With
                    Text = Text & tzeile & vbNewLine
                  Next

                  tzeile = vbNullString

                  Data.SetData(DataFormats.UnicodeText, Text)
                  Text = vbNullString
                  ' Bearbeiten erlaubt (Text wird _nicht_ gelöscht)
                  AllowedEffects = DragDropEffects.Copy
                End If
              End With
              rsQuelle = Nothing
            End If
          End If
        End With
      End If
    End If

  End Sub

  Private Sub mIOM_RecordClick(ByVal Index As Integer) Handles mIOM.RecordClick
    RaiseEvent RecordClick(Index)
  End Sub

  Private Sub mIOM_Validate(ByVal Index As Integer, ByRef Cancel As Boolean) Handles mIOM.Validate
    RaiseEvent Validate(Index, Cancel)
  End Sub

#End Region

#Region "Datengrid-Events"

  Private Sub frmGrid_CommandClick(ByVal sender As Object, e As WSCommandClickEventArgs) Handles frmGrid.CommandClick
    Dim OK As Boolean
    Dim ThisReallyNew As Boolean
    Dim ThisRecord As clsWSRecord

    Select Case e.ID
      Case eGridButtons.gbCancel ' Abbrechen-Button oder: ESC
        ' OKClicked is read before the grid is closed and released, because the grid is gone
        ' afterwards.
        OK = frmGrid.OKClicked
        frmGrid.Close()
        frmGrid = Nothing
        If OK Then
          mAktuelleKette.Update()
          RaiseEvent KetteChanged(mAktuelleKette)
          If Not mDBRecord Is Nothing Then
            EintragVorhanden(mDBRecord, mAktuelleKetteNr, frmIOM.ButtonTyp.TypKette)
            mIOM.ShowInfos()
          End If
        End If
        ' Focus always returns to the main form, whether or not OK was used.
        WSSetFocus(mIOM)
      Case eGridButtons.gbShow
        ' The caller shows the grid's current record.
        RaiseEvent KetteShowRecord(frmGrid.Record)
      Case eGridButtons.gbNew
        ' A new chain record is created only for writable records with an open recordset.
        If Not mDBRecord.ReadOnly Then
          If Not frmGrid.RecordSet Is Nothing Then
            If Not mDBRecord.Kette(mAktuelleKetteNr) Is Nothing Then
              ' The HISTORY bit of the chain's field decides the argument passed to Add.
              ThisReallyNew = ((mDBRecord.Kette(mAktuelleKetteNr).Control.Feld(mAktuelleKetteNr).Typ And HISTORY) = HISTORY)
            End If
            ThisRecord = mDBRecord.Kette(mAktuelleKetteNr).Add(ThisReallyNew)
            ' The new record starts as unchanged before it is handed to the caller through
            ' KetteShowRecord.
            ThisRecord.Changed = False
            RaiseEvent KetteShowRecord(ThisRecord)
          End If
        End If
    End Select

  End Sub

#End Region

#Region "Datengrid-Methoden"

  Private Sub frmKette_CommandClick(ByVal sender As Object, e As WSCommandClickEventArgs) Handles frmKette.CommandClick
    Select Case e.ID
      Case eGridButtons.gbShow, eGridButtons.gbCancel
        WSMsgBox("frmKette_CommandClick muss noch umgesetzt werden.", "IOM", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
    End Select
  End Sub

  Private Sub frmProperties_CommandClick(ByVal sender As Object, e As WSCommandClickEventArgs) Handles frmProperties.CommandClick
    WSMsgBox("frmProperties_CommandClick muss noch umgesetzt werden.", "IOM", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
  End Sub

#End Region

#Region "A Clicked Flag to prevent a deadlock between IOM and IOM_MemoKetteClick"
  ''' <summary>
  ''' Guards mIOM_CommandClick against re-entry while a click is still being processed.
  ''' </summary>
  Private once As Boolean
#End Region

#Region "IOM Buttons"

  Private Sub mIOM_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles mIOM.CommandClick
    If Not once Then
      once = True
      Dim i As Integer

      With mIOM
        If .Loaded Then
          For i = 1 To .Felder
            ' Copies each field's current text into its definition, so handlers can read the
            ' values from the field list.
            mFeld(i).Inhalt = Text(i)
          Next
        End If
      End With

      ' Passes the click on to the base class. Print and Preview come back through the base
      ' CommandClick event to IOM_CommandClick.
      OnCommandClick(New WSCommandClickEventArgs(e.ID))
      once = False
    End If
  End Sub

  Private Sub mIOM_AfterButtonClick(sender As Object, e As WSCommandClickEventArgs) Handles mIOM.AfterButtonClick
    ' Passes a new argument object with only the button ID to the base class.
    OnAfterButtonClick(New WSCommandClickEventArgs(e.ID))
  End Sub

#End Region

#Region "IOM Form Anweisung"
  Private Sub IOM_DisposeWS() Handles Me.DisposeWS
    ' Closes the form, disposes the grids and drops every held reference. Any member that relies
    ' on the form or the field list cannot be used after this.
    If Me.mIOM IsNot Nothing Then
      Me.mIOM.CloseMe()
      Me.mIOM = Nothing
    End If
    If Me.frmKette IsNot Nothing Then
      Me.frmKette.Dispose()
      Me.frmKette = Nothing
    End If
    If Me.frmProperties IsNot Nothing Then
      Me.frmProperties.Dispose()
      Me.frmProperties = Nothing
    End If
    If Me.frmGrid IsNot Nothing Then
      Me.frmGrid.Dispose()
      Me.frmGrid = Nothing
    End If
    If Me.mDaten IsNot Nothing Then
      Me.mDaten = Nothing
    End If
    If Me.mAdresse IsNot Nothing Then
      Me.mAdresse = Nothing
    End If

    If Me.mFeld IsNot Nothing Then
      Me.mFeld = Nothing
    End If
    If Me.mDBRecord IsNot Nothing Then
      Me.mDBRecord = Nothing
    End If
    If Me.mControl IsNot Nothing Then
      Me.mControl = Nothing
    End If
    If Me.mDB IsNot Nothing Then
      Me.mDB = Nothing
    End If

    If Me.mAktuelleKette IsNot Nothing Then
      Me.mAktuelleKette = Nothing
    End If

    Me.mAddInID = Nothing
    Me.mAddInID = Nothing
  End Sub
#End Region

#Region "IOM eventhandler für Shown-Ereignis"
  Private Sub mIOM_Shown(sender As Object, e As EventArgs) Handles mIOM.Shown
    RaiseEvent Shown(sender, e)
  End Sub
#End Region

#Region "IOM Common Dialog Print"
  ' Auswertung der Button clicks zum Drucken
  Private Sub IOM_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles MyBase.CommandClick
    Select Case e.ID
      Case eButtons.btnPRINT, eButtons.btnPREVIEW
        ' Print and Preview both print through the form; only Preview shows the preview.
        mIOM.Drucken(Nothing, e.ID = eButtons.btnPREVIEW, False)
    End Select
  End Sub
#End Region

#Region "DispoesWS"
  Private Sub mIOM_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles mIOM.DisposeWS
    ' Handlers may set Cancel, which goes back to the form. The same event also triggers this
    ' class's own cleanup in IOM_DisposeWS.
    RaiseEvent DisposeWS(sender, Cancel)
  End Sub
#End Region
End Class
