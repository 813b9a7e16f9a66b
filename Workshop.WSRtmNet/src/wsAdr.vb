' Embeds an address entry block of seven Editfield boxes (two names, addition, street,
' postcode/town, country, file reference) and binds it to a clsWSRecordSet and its current
' clsWSRecord. Assigning RecordSet maps the address fields in SetDefinitions, either to properties
' of "Adresse" objects held in the record or to fields found by caption. Assigning Record then
' moves data from the record into an Adresse object (FuelleAdrAusRecord), from there into the
' boxes (FuelleControls), and finally into a snapshot string used for change detection. Reading
' the address properties goes the other way and rebuilds mAdr from the boxes. Buttons and function
' keys all pass through one guarded click handler, which looks up a record, raises Suchen, saves,
' or raises Expand; saving writes through Rec.Update while mRecordUpdating keeps the recordset's
' change callback from reloading the boxes.
Imports System.ComponentModel

Public Class wsAdr
	Inherits WsUserControl
	''' <summary>
	''' Raised by SucheAdresse with the text of the last focused box; while handlers run, mSucheNach
	''' still holds the search type, so the Strasse setter and FuelleControls append a space and
	''' move the caret.
	''' </summary>
	Public Event Suchen(SucheNach As eSuchTyp, SuchBegriff As String)
	''' <summary>
	''' Raised by ShowDB with FeldNr 0: key 3 after a record was found and loaded, key 9 when a
	''' number lookup found nothing.
	''' </summary>
	Public Event FKey(FeldNr As Integer, FKeyNumber As Integer)
	''' <summary>
	''' Raised whenever the shown address may differ: after Record is assigned, after a property
	''' setter writes a box, after a database pick, and on Leave if the snapshot no longer matches.
	''' </summary>
	Public Event Change()
	''' <summary>
	''' Raised instead of the built-in record write when SaveType is sMitEvent, or sMitSpeichern
	''' with no recordset or with object-based addresses.
	''' </summary>
	Public Event Speichern()
	Public Event Expand()
	Public Event SendEmail()
	Public Event IconClick(IconID As eInfoImages)

	Enum eInfoImages
		infFax
		infTel
		infMail
		infBirthDay
	End Enum

	''' <summary>
	''' Ordinal values 0 to 6 are what SelectCtrl range-checks, so adding a member also needs the
	''' bound and the Select Case there extended.
	''' </summary>
	Enum eCTLs
		ctlName1
		ctlName2
		ctlZusatz
		ctlStrasse
		ctlPLZOrt
		ctlLand
		ctlAZ
	End Enum

	Enum eSuchTyp
		suKein = -1
		suAdresse
		suStrasse
	End Enum

	Enum eSaveType
		sOhneSpeichern
		sMitSpeichern
		sMitEvent
	End Enum

#Region "Lokale Daten"
	Private Const M_DEF_ALLOWEXPANDING As Boolean = False
	Private Const M_DEF_BACKSTYLE As Integer = 0
	Private Const M_DEF_LOCKED As Boolean = False
	Private Const M_DEF_MITAKTENZEICHEN As Boolean = False
	Private Const M_DEF_MITZUSATZ As Boolean = False
	Private Const M_DEF_MITBUTTONS As Boolean = True
	Private Const M_DEF_MITLAND As Boolean = False
	Private Const M_DEF_ABSTAND As Integer = 1
	Private Const M_DEF_MITSUCHEN As Boolean = True
	Private Const M_DEF_SHOWINFOIMAGES As Boolean = False
	Private Const M_DEF_SPEICHERN As eSaveType = eSaveType.sOhneSpeichern
	Private Const M_DEF_CAPTIONNAME1 As String = "Name &1"
	Private Const M_DEF_CAPTIONAZ As String = "A&Z"
	Private Const M_DEF_TITLEWIDTH As Integer = 100
	Private Const M_DEF_SUCHMESSAGE As String = "Suche im Register"

#Region "Variable"
	''' <summary>
	''' Declared WithEvents so mRS_RecordChange can reload the boxes when the recordset reports a
	''' change to the current record.
	''' </summary>
	Private WithEvents mRS As clsWSRecordSet
	Private mRecTresor As clsWSRecord ' Vor Update einer Datenbank
	Private Rec As clsWSRecord	' Aktueller Record
	Private mAdr As Adresse	' Aktuelles Adress-Objekt
	Private ReadOnly mAbstand As Integer
	''' <summary>
	''' Count of recordset indexes; mIndexNames and mIndexField hold, at the same position, each
	''' index's first-field caption and field number, filled by GetIndexDefinitions.
	''' </summary>
	Private mAnzahlIndizes As Integer
	Private ReadOnly mBackStyle As Integer
	Private mCaptionName1 As String
	Private mCaptionAZ As String
	Private mIndexNames() As String
	Private mIndexField() As Integer
	Private mIBANFeld As Integer
	Private mBICFeld As Integer
	Private mBankFeld As Integer
	Private mInhaberFeld As Integer
	Private mSecondIBANFeld As Integer
	Private mSecondBICFeld As Integer
	Private mSecondBankFeld As Integer
	Private mMitAktenzeichen As Boolean
	Private mMitButtons As Boolean
	Private mMitLand As Boolean
	Private mMitZusatz As Boolean
	Private mMitSuchen As Boolean
	Private mSuchMessage As String
	''' <summary>
	''' True when SetDefinitions found "Adresse" objects in the recordset; this decides which branch
	''' FuelleAdrAusRecord reads from.
	''' </summary>
	Private mUseObject As Boolean
	Private mAnzahlAdressen As Integer	' Anzahl der vorhandenen Adressen im OBJEKT "ADRESSE"
	Private ReadOnly mMehrereAdressen As Boolean	' Objekt "Adressen" mit mehreren Adressen
	Private mAnzahlAdressKetten As Integer ' Anzahl der Adress-Ketten ADRESSEN

	''' <summary>
	''' Field numbers for each address part; 0 means the part was not found, and every reader and
	''' writer skips a field whose number is 0.
	''' </summary>
	Private mN1Feld As Integer
	Private mN2Feld As Integer
	Private mZFeld As Integer
	Private mSFeld As Integer
	Private mOFeld As Integer
	Private mSaveType As eSaveType
	Private mNrFeld As Integer
	Private mFaxFeld As Integer
	Private mEMailFeld As Integer
	Private mGebFeld As Integer
	Private mGebOrtFeld As Integer
	Private mTitleWidth As Integer
	Private mDummyCaption As String
	Private ReadOnly mDragging As Integer
	''' <summary>
	''' Set only around the write in SaveAdress so that the RecordChange event caused by Rec.Update
	''' does not refill the boxes.
	''' </summary>
	Private mRecordUpdating As Boolean
	Private mAdrTyp As Integer
	''' <summary>
	''' 0 means no address object chosen yet, which makes FuelleAdrAusRecord offer a pick list when
	''' several objects exist; cleared by DisposeWS.
	''' </summary>
	Private mAdrNummer As Integer	' Nummer der Adress-Kette, von der aus eine Detailadresse entnommen wird
	''' <summary>
	''' Becomes True once the postcode/town text is left changed, and stays True until DisposeWS;
	''' while set, FuelleAdrAusRecord does not reload the chosen address object.
	''' </summary>
	Private mAdrAenderung As Boolean
	Private ReadOnly mInitializing As Boolean
	''' <summary>
	''' The Editfield that last got focus, set in the Enter handlers and cleared when the whole
	''' control is left; button actions and searches work on this box.
	''' </summary>
	Private mLastCtrl As Object
	Private mMsgControl As Object
	Private mSucheNach As eSuchTyp
	Private mSearching As Boolean
	''' <summary>
	''' Concatenated box texts taken at the last load or at Enter; IsChanged and the Leave handler
	''' compare against it.
	''' </summary>
	Private mContent As String
	Private mAllowExpanding As Boolean
	Private mShowInfoImages As Boolean
	''' <summary>
	''' Text of the box at the moment it got focus, compared in the postcode Leave handler to detect
	''' an edit.
	''' </summary>
	Private Tresor As String
	''' <summary>
	''' Index 0 birthday, 1 email, 2 phone, 3 fax icon, 4 Nothing, which SetImages uses to blank an
	''' icon whose data is missing.
	''' </summary>
	Private mImages As List(Of Image)
	Private mBankControl As wsBank
	Private mTitelAutosize As Boolean
	Private mMitAdressButton As Boolean
#End Region

	Public Property MitLand As Boolean
		Get
			Return mMitLand
		End Get
		Set
			If value <> mMitLand Then
				mMitLand = value
				txtLand.Visible = mMitLand
			End If
		End Set
	End Property

	Public Property MitZusatz As Boolean
		Get
			Return mMitZusatz
		End Get
		Set
			If value <> MitZusatz Then
				mMitZusatz = value
				txtZusatz.Visible = mMitZusatz
			End If
		End Set
	End Property

	Public Property MitSuchen As Boolean
		Get
			Return mMitSuchen
		End Get
		Set
			mMitSuchen = value
			cmdSuchen.Visible = mMitSuchen
		End Set
	End Property

	''' <summary>
	''' ReadOnly fields can only be set here; the ShowInfoImages setter is used instead of the field
	''' so that LoadImages runs and mImages exists before SetImages ever indexes it.
	''' </summary>
	Public Sub New()
		' Dieser Aufruf ist erforderlich.
		InitializeComponent()
		' Initialisierungen nach dem InitializeComponent()-Aufruf hinzufügen.
		mBackStyle = M_DEF_BACKSTYLE
		mMitAktenzeichen = M_DEF_MITAKTENZEICHEN
		mMitZusatz = M_DEF_MITZUSATZ
		mMitButtons = M_DEF_MITBUTTONS
		mMitLand = M_DEF_MITLAND
		mAbstand = M_DEF_ABSTAND
		mSuchMessage = M_DEF_SUCHMESSAGE
		mMitSuchen = M_DEF_MITSUCHEN
		ShowInfoImages = M_DEF_SHOWINFOIMAGES
		mCaptionName1 = M_DEF_CAPTIONNAME1
		mCaptionAZ = M_DEF_CAPTIONAZ
		mTitleWidth = M_DEF_TITLEWIDTH
		mSucheNach = eSuchTyp.suKein
		mAllowExpanding = M_DEF_ALLOWEXPANDING
		mSaveType = M_DEF_SPEICHERN
		mShowInfoImages = M_DEF_SHOWINFOIMAGES
	End Sub

	''' <summary>
	''' Icon size follows the height of the first name box: above 24 gives X24, above 16 gives X20,
	''' otherwise X16, e.g. a height of 22 picks X20. In design mode nothing is loaded and mImages
	''' stays Nothing, which SetImages tolerates because it checks design mode too.
	''' </summary>
	Private Sub LoadImages()
		Dim Size As wsIcons.eIconSizes = wsIcons.eIconSizes.X16
		Dim Bild As Image = Nothing

		If Not clsRtm.WSDesignMode(Me) Then
			If txtName1.Height > 24 Then
				Size = wsIcons.eIconSizes.X24
			ElseIf txtName1.Height > 16 Then
				Size = wsIcons.eIconSizes.X20
			End If
			mImages = New List(Of Image)
			With mImages
				.Add(wsIcons.GetImageIcon(wsIcons.eIcons.GLUEHBIRNE, Size))
				.Add(wsIcons.GetImageIcon(wsIcons.eIcons.GELBER_UMSCHLAG, Size))
				.Add(wsIcons.GetImageIcon(wsIcons.eIcons.TELEFON, Size))
				.Add(wsIcons.GetImageIcon(wsIcons.eIcons.DRUCKVORSCHAU_DRUCKEN_ALLE_SEITEN, Size))
				.Add(Bild)
			End With
		End If
	End Sub
#End Region

	Public Sub EingabeChecken(Ctrl As Editfield)
		Ctrl?.EingabeChecken()
	End Sub

	Public Function HasSecondBank() As Boolean
		Return mSecondIBANFeld > 0 AndAlso mSecondBICFeld > 0
	End Function

	''' <summary>
	''' Setting a record that belongs to a different recordset than the bound one raises error 5;
	''' with no recordset bound yet, the record's parent is adopted, which runs SetDefinitions
	''' before the record is read. Setting Nothing only drops the record and leaves the boxes as
	''' they are, but still raises Change.
	''' </summary>
	Public Property Record As clsWSRecord
		Get
			Return Rec
		End Get
		Set
			If value IsNot Nothing Then
				If mRS IsNot Nothing Then
					If value.Parent IsNot mRS Then
						Err.Raise(5, "WSAdresse")
					End If
				Else
					Me.RecordSet = value.Parent
				End If
				Rec = value
				FuelleAdrAusRecord()
				FuelleControls(True)
				' Taking the snapshot after the boxes are filled makes IsChanged False right after
				' loading.
				mContent = GetCompareString()
			Else
				Rec = Nothing
			End If
			RaiseEvent Change()
		End Set
	End Property

	Public Property RecTresor As clsWSRecord
		Get
			Return mRecTresor
		End Get
		Set
			mRecTresor = Value
		End Set
	End Property

	''' <summary>
	''' Compares the snapshot with the current texts of all seven boxes, so any edit since the last
	''' load or since focus entered the control yields True.
	''' </summary>
	Public ReadOnly Property IsChanged As Boolean
		Get
			Return CompareContent()
		End Get
	End Property

	Public ReadOnly Property Searching As Boolean
		Get
			Return mSearching
		End Get
	End Property

	Public Property AllowExpanding As Boolean
		Get
			Return mAllowExpanding
		End Get
		Set
			mAllowExpanding = value
			cmdExpand.Visible = mAllowExpanding
		End Set
	End Property

	Public Property TitleWidth As Integer
		Get
			Return mTitleWidth
		End Get
		Set
			' Negative widths are ignored; otherwise the same title width goes to all seven boxes
			' so their captions line up.
			If Value >= 0 Then
				mTitleWidth = Value
				txtName1.TitleWidth = mTitleWidth
				txtName2.TitleWidth = mTitleWidth
				txtZusatz.TitleWidth = mTitleWidth
				txtStrasse.TitleWidth = mTitleWidth
				txtPLZOrt.TitleWidth = mTitleWidth
				txtLand.TitleWidth = mTitleWidth
				txtAZ.TitleWidth = mTitleWidth
			End If
		End Set
	End Property

	Public Property AdressTyp As Integer
		Get
			Return mAdrTyp
		End Get
		Set
			mAdrTyp = Value
		End Set
	End Property

	Public Property CaptionName1 As String
		Get
			Return mCaptionName1
		End Get
		Set
			mCaptionName1 = Value
			txtName1.Caption = mCaptionName1
			AddHotkey(mCaptionName1)
		End Set
	End Property

	Public ReadOnly Property ButtonWidth As Integer
		Get
			Return cmdF3.Width
		End Get
	End Property

	Public Property CaptionAZ As String
		Get
			Return mCaptionAZ
		End Get
		Set
			mCaptionAZ = Value
			txtAZ.Caption = mCaptionAZ
			AddHotkey(mCaptionAZ)
		End Set
	End Property

	Public Property SuchMessage As String
		Get
			Return mSuchMessage
		End Get
		Set
			If Value <> mSuchMessage Then
				mSuchMessage = value
			End If
		End Set
	End Property

	''' <summary>
	''' Maps the public field enum to its box; any value outside 0 to 6 returns Nothing, and every
	''' caller then silently does nothing.
	''' </summary>
	Private Function SelectCtrl(CtrlIndex As eCTLs) As Editfield
		Dim Ctrl As Editfield = Nothing
		If CtrlIndex >= 0 AndAlso CtrlIndex <= 6 Then
			Select Case CtrlIndex
				Case eCTLs.ctlName1
					Ctrl = txtName1
				Case eCTLs.ctlName2
					Ctrl = txtName2
				Case eCTLs.ctlZusatz
					Ctrl = txtZusatz
				Case eCTLs.ctlStrasse
					Ctrl = txtStrasse
				Case eCTLs.ctlPLZOrt
					Ctrl = txtPLZOrt
				Case eCTLs.ctlLand
					Ctrl = txtLand
				Case eCTLs.ctlAZ
					Ctrl = txtAZ
			End Select
		End If
		Return Ctrl
	End Function

	Public Sub SetMessageText(CtrlIndex As eCTLs, Text As String, Optional SetzeToolTip As Boolean = True)
		Dim Ctrl As Editfield = SelectCtrl(CtrlIndex)
		If Ctrl IsNot Nothing Then
			Ctrl.Message = Text
			If SetzeToolTip Then
				ToolTip.SetToolTip(Ctrl, Text)
			End If
		End If
	End Sub

	Public Sub SetSelStart(CtrlIndex As eCTLs, Position As Integer)
		Dim Ctrl As Editfield
		Ctrl = SelectCtrl(CtrlIndex)
		If Ctrl IsNot Nothing Then
			Ctrl.SelStart = Position
		End If
	End Sub

	Public Sub LockField(CtrlIndex As eCTLs, Optional NoTabStop As Boolean = False)
		Dim Ctrl As Editfield = SelectCtrl(CtrlIndex)
		If Ctrl IsNot Nothing Then
			With Ctrl
				.ReadOnly = True
				.TabStop = Not NoTabStop
			End With
		End If
	End Sub

	Public Sub UnlockField(CtrlIndex As eCTLs)
		Dim Ctrl As Editfield = SelectCtrl(CtrlIndex)
		If Ctrl IsNot Nothing Then
			With Ctrl
				.ReadOnly = False
				.TabStop = True
			End With
		End If
	End Sub

	Public Sub SetFocusTo(CtrlIndex As eCTLs)
		Dim Ctrl As Editfield = SelectCtrl(CtrlIndex)
		If Ctrl IsNot Nothing Then
			clsRtm.WSSetFocus(Ctrl)
		End If
	End Sub

	''' <summary>
	''' Walks the direct child controls to find the last focused box; when no box has had focus, or
	''' focus has left the control, the result is ctlName1.
	''' </summary>
	Public ReadOnly Property LastControlIndex As eCTLs
		Get
			Dim IdxCtrl As eCTLs = eCTLs.ctlName1
			Dim MyCtrl As Control
			If mLastCtrl IsNot Nothing Then
				For Each MyCtrl In Controls
					If TypeOf MyCtrl Is Editfield Then
						If MyCtrl Is mLastCtrl Then
							Select Case True
								Case MyCtrl Is txtName1
									IdxCtrl = eCTLs.ctlName1
								Case MyCtrl Is txtName2
									IdxCtrl = eCTLs.ctlName2
								Case MyCtrl Is txtZusatz
									IdxCtrl = eCTLs.ctlZusatz
								Case MyCtrl Is txtStrasse
									IdxCtrl = eCTLs.ctlStrasse
								Case MyCtrl Is txtPLZOrt
									IdxCtrl = eCTLs.ctlPLZOrt
								Case MyCtrl Is txtLand
									IdxCtrl = eCTLs.ctlLand
								Case MyCtrl Is txtAZ
									IdxCtrl = eCTLs.ctlAZ
							End Select
						End If
					End If
				Next
			End If
			Return IdxCtrl
		End Get
	End Property

#Region "Properties"
	''' <summary>
	''' Marked obsolete with error set to True, so any use of this property fails to compile; it
	''' stays only so existing references produce that error.
	''' </summary>
	<Obsolete("Um mit allgemeinen Recordsets umgehen zu können, darf wsAdr nichts von einer Datenbank wissen", True), Browsable(False)>
	Public Property Datenbank As clsWSDB
		Get
			Return Nothing
		End Get
		Set(Value As clsWSDB)
		End Set
	End Property

	''' <summary>
	''' Each assignment rereads all field and index definitions; set MitZusatz beforehand, because
	''' the caption-based mapping looks up the Zusatz field only when it is enabled.
	''' </summary>
	Public Property RecordSet As clsWSRecordSet
		Get
			Return mRS
		End Get
		Set
			mRS = Value
			SetDefinitions()
		End Set
	End Property

	''' <summary>
	''' Reading always rebuilds mAdr from the current box texts, so changes typed into the boxes are
	''' included, while values held only in the previous object are not carried over by
	''' FuelleAdrObject.
	''' </summary>
	<Browsable(False)>
	Public Property Adresse As Adresse
		Get
			FuelleAdrObject()
			Return mAdr
		End Get
		Set(Value As Adresse)
			mAdr = Value
			FuelleControls(True)
			mContent = GetCompareString()
		End Set
	End Property

	<Browsable(False)>
	Public Property AZ As String
		Get
			FuelleAdrObject()
			Return mAdr.Az
		End Get
		Set(value As String)
			If mMitAktenzeichen Then
				txtAZ.Text = value
				RaiseEvent Change()
			End If
		End Set
	End Property

	Public Property TitelAutosize As Boolean
		Get
			Return mTitelAutosize
		End Get
		Set(value As Boolean)
			mTitelAutosize = value
		End Set
	End Property

	''' <summary>
	''' Turning buttons on shows the address button and the search button only when their own
	''' switches allow it, and leaves cmdExpand as it is; turning them off hides all four.
	''' </summary>
	Public Property MitButtons As Boolean
		Get
			Return mMitButtons
		End Get
		Set(Value As Boolean)
			mMitButtons = Value
			If mMitButtons Then
				If mMitAdressButton Then
					cmdF3.Visible = mMitButtons
				End If
				If mMitSuchen Then
					cmdSuchen.Visible = mMitSuchen
				End If
				If mSaveType <> eSaveType.sOhneSpeichern Then
					cmdSpeichern.Visible = True
				Else
					cmdSpeichern.Visible = False
				End If
			Else
				cmdF3.Visible = False
				cmdSpeichern.Visible = False
				cmdExpand.Visible = False
				cmdSuchen.Visible = False
			End If
		End Set
	End Property

	<Browsable(True)>
	Public Property MitAdressButton As Boolean
		Get
			Return mMitAdressButton
		End Get
		Set(value As Boolean)
			If mMitAdressButton <> value Then
				mMitAdressButton = value
				cmdF3.Visible = mMitAdressButton
			End If
		End Set
	End Property

	<Browsable(False)>
	Public ReadOnly Property HasBankControl As Boolean
		Get
			Return mBankControl IsNot Nothing
		End Get
	End Property

	<Browsable(False)>
	Public Property BankControl As wsBank
		Get
			Return mBankControl
		End Get
		Set(Value As wsBank)
			mBankControl = Value
		End Set
	End Property

	<Browsable(False)>
	Public Property Land As String
		Get
			FuelleAdrObject()
			Return mAdr.Land
		End Get
		Set(Value As String)
			If mMitLand Then
				txtLand.Text = Value
				RaiseEvent Change()
			End If
		End Set
	End Property
	<Browsable(False)>
	Public Property Name1 As String
		Get
			FuelleAdrObject()
			Return mAdr.Name1
		End Get
		Set(Value As String)
			txtName1.Text = Value
			RaiseEvent Change()
		End Set
	End Property

	<Browsable(False)>
	Public Property Name2 As String
		Get
			FuelleAdrObject()
			Return mAdr.Name2
		End Get
		Set(Value As String)
			txtName2.Text = Value
			RaiseEvent Change()
		End Set
	End Property

	<Browsable(False)>
	Public Property Strasse As String
		Get
			FuelleAdrObject()
			Return mAdr.Strasse
		End Get
		Set(Value As String)
			With txtStrasse
				If mSucheNach = eSuchTyp.suStrasse Then
					.Text = Value & " "
					.SelStart = Len(.Text)
				Else
					.Text = Value
				End If
				RaiseEvent Change()
			End With
		End Set
	End Property

	<Browsable(False)>
	Public Property PLZOrt As String
		Get
			FuelleAdrObject()
			Return mAdr.PLZOrt
		End Get
		Set(Value As String)
			txtPLZOrt.Text = value
			RaiseEvent Change()
		End Set
	End Property

	<Browsable(False)>
	Public Property Zusatz As String
		Get
			FuelleAdrObject()
			Return mAdr.Zusatz
		End Get
		Set(Value As String)
			txtZusatz.Text = value
			RaiseEvent Change()
		End Set
	End Property

	''' <summary>
	''' Passed on to every direct child Editfield; DisposeWS later clears it on the seven boxes.
	''' </summary>
	Public Property MsgControl As Object
		Get
			Return mMsgControl
		End Get
		Set(Value As Object)
			Dim Ctrl As Control
			mMsgControl = Value
			For Each Ctrl In Controls
				If TypeOf Ctrl Is Editfield Then
					DirectCast(Ctrl, Editfield).MsgControl = mMsgControl
				End If
			Next
		End Set
	End Property

	Public Property AutoSelect As Boolean
		Get
			Return txtName1.AutoSelect
		End Get
		Set(Value As Boolean)
			Dim Ctrl As Control
			For Each Ctrl In Controls
				If TypeOf Ctrl Is Editfield Then
					DirectCast(Ctrl, Editfield).AutoSelect = Value
				End If
			Next
		End Set
	End Property

	''' <summary>
	''' Also hides the info icons (PictureBoxes) and drops the Adresse object and the record, but
	''' not the recordset or its field mapping.
	''' </summary>
	Public Sub Clear()
		Dim Ctrl As Control
		For Each Ctrl In Controls
			If TypeOf Ctrl Is Editfield Then
				DirectCast(Ctrl, Editfield).Clear()
			ElseIf TypeOf Ctrl Is PictureBox Then
				Ctrl.Visible = False
			End If
		Next

		mAdr?.Dispose()
		mAdr = Nothing
		Rec = Nothing
	End Sub

	Public Property SpecialCR As Boolean
		Get
			Return txtName1.SpecialCR
		End Get
		Set(Value As Boolean)
			Dim Ctrl As Control
			For Each Ctrl In Controls
				If TypeOf Ctrl Is Editfield Then
					DirectCast(Ctrl, Editfield).SpecialCR = Value
				End If
			Next
		End Set
	End Property

	Public Property TitleAlign As ContentAlignment
		Get
			Return txtName1.TitleAlign
		End Get
		Set(Value As ContentAlignment)
			Dim Ctrl As Control
			For Each Ctrl In Controls
				If TypeOf Ctrl Is Editfield Then
					DirectCast(Ctrl, Editfield).TitleAlign = Value
				End If
			Next
		End Set
	End Property

	''' <summary>
	''' Default indexed property, so the control can be written like an array of tooltips, e.g.
	''' adr(wsAdr.eCTLs.ctlStrasse) = "Straße und Hausnummer".
	''' </summary>
	Default Public WriteOnly Property ToolTipCTL(Index As eCTLs) As String
		Set(Value As String)
			Dim Ctrl As Editfield = SelectCtrl(Index)
			If Ctrl IsNot Nothing Then
				ToolTip.SetToolTip(Ctrl, Value)
			End If
		End Set
	End Property

	''' <summary>
	''' The four info icons sit beside the file reference box, so they are shown and hidden with it.
	''' </summary>
	Public Property MitAktenzeichen As Boolean
		Get
			Return mMitAktenzeichen
		End Get
		Set(value As Boolean)
			mMitAktenzeichen = value
			txtAZ.Visible = mMitAktenzeichen
			imgInfo0.Visible = mMitAktenzeichen
			imgInfo1.Visible = mMitAktenzeichen
			imgInfo2.Visible = mMitAktenzeichen
			imgInfo3.Visible = mMitAktenzeichen
		End Set
	End Property

	''' <summary>
	''' The save button is visible for sMitSpeichern and sMitEvent only.
	''' </summary>
	Public Property SaveType As eSaveType
		Get
			Return mSaveType
		End Get
		Set(Value As eSaveType)
			mSaveType = Value
			cmdSpeichern.Visible = (mSaveType <> eSaveType.sOhneSpeichern)
		End Set
	End Property

	Public Property ShowInfoImages As Boolean
		Get
			Return mShowInfoImages
		End Get
		Set(Value As Boolean)
			mShowInfoImages = Value
			LoadImages()
		End Set
	End Property
#End Region

#Region "private Sub"
	''' <summary>
	''' Disposes the previous object and builds a new one from the boxes; Zusatz and Az are set to
	''' Nothing when their boxes are disabled, Land is copied only when shown, and the bank data
	''' comes from the bank control when one is attached. The icons are then refreshed from the new
	''' object.
	''' </summary>
	Private Sub FuelleAdrObject()
		mAdr?.Dispose()
		mAdr = New Adresse
		With mAdr
			.Name1 = txtName1.Text
			.Name2 = txtName2.Text
			.Strasse = txtStrasse.Text
			.PLZOrt = txtPLZOrt.Text
			If mMitZusatz Then
				.Zusatz = txtZusatz.Text
			Else
				.Zusatz = Nothing
			End If
			If mMitAktenzeichen Then
				.Az = txtAZ.Text
			Else
				.Az = Nothing
			End If
			If mMitLand Then
				.Land = txtLand.Text
			End If
			If mBankControl IsNot Nothing Then
				.Bankverbindung = mBankControl.Bankverbindung
			End If
		End With
		SetImages()
	End Sub

	''' <summary>
	''' Object mode reads an "Adresse" object from the record by its 1-based number; field mode
	''' copies individual fields by the numbers found in SetDefinitions. In both modes the birthday
	''' fields and the bank control are updated afterwards.
	''' </summary>
	Private Sub FuelleAdrAusRecord()
		Dim i As Integer
		Dim ADR As String
		Dim Liste As List(Of SelectboxItem) = Nothing
		Dim adrX As Adresse

		mAdr?.Dispose()
		mAdr = New Adresse

		If mUseObject Then
			'     Es sind zwar Adressdaten im Record vorhanden, sie sind aber als Ansammlung von
			'     Records (Adressketten) im Record abgelegt

			Dim AnzAdr As Integer
			Dim FeldNrn() As Integer

			' First load with several address objects: only objects with a non-empty one-line form
			' go into the list, and FeldNrn maps list position to object number. Example: of three
			' objects, number 2 is empty, so the list has two entries with FeldNrn(1)=1 and
			' FeldNrn(2)=3; choosing the second loads object 3.
			If mAnzahlAdressen > 0 AndAlso mAdrNummer = 0 Then
				ReDim FeldNrn(mAnzahlAdressen)
				Dim AdrStr As String = "Wählen Sie die gewünschte Adresse|"
				For i = 1 To mAnzahlAdressen
					adrX = New Adresse
					If Rec.GetObject("Adresse", adrX, i) Then
						ADR = adrX.Adr1Zeile()
						If Len(ADR) > 0 Then
							If Liste Is Nothing Then
								Liste = New List(Of SelectboxItem)
							End If
							Liste.Add(New SelectboxItem(ADR))
							AnzAdr = AnzAdr + 1
							FeldNrn(AnzAdr) = i
						End If
					End If
				Next
				' The user is asked only when at least two non-empty addresses exist; with exactly
				' one it is taken directly, and with none mAdr stays a fresh empty object and
				' mAdrNummer stays 0.
				If AnzAdr > 1 Then
					i = clsRtm.SelectBox(New SelectboxItemHelper With {.Items = Liste, .Caption = AdrStr}, i, -1, Declarations.eStartPosition.Erster, 0, False, Declarations.eSelectboxStyle.Liste)
					If i > 0 Then
						Rec.GetObject("Adresse", mAdr, FeldNrn(i))
						mAdrNummer = FeldNrn(i)
					End If
				ElseIf AnzAdr = 1 Then
					Rec.GetObject("Adresse", mAdr, FeldNrn(1))
					mAdrNummer = FeldNrn(1)
				End If
			ElseIf mAdrNummer > 0 Then
				If Not mAdrAenderung Then
					Rec.GetObject("Adresse", mAdr, mAdrNummer)
				End If
			Else
				Rec.GetObject("Adresse", mAdr, mAnzahlAdressen)
				mAdrNummer = mAnzahlAdressen
			End If
		Else
			With mAdr
				' Einzelfelder im Record stehen als Adressfelder zur Verfügung
				If mN1Feld > 0 Then
					.Name1 = Rec.Fields(mN1Feld)
				End If

				If mN2Feld > 0 Then
					.Name2 = Rec.Fields(mN2Feld)
				End If

				If mSFeld > 0 Then
					.Strasse = Rec.Fields(mSFeld)
				End If
				If mOFeld > 0 Then
					.PLZOrt = Rec.Fields(mOFeld)
				End If

				If mMitZusatz Then
					If mZFeld > 0 Then
						.Zusatz = Rec.Fields(mZFeld)
					End If
				End If

				With .Bankverbindung
					' BIC and bank name are read whenever an IBAN or account field was found,
					' without checking their own field numbers.
					If mIBANFeld > 0 Then
						.IBAN = Rec.Fields(mIBANFeld)
						.BIC = Rec.Fields(mBICFeld)
						.Bank = Rec.Fields(mBankFeld)
						If mInhaberFeld > 0 Then
							.KontoInhaber = Rec.Fields(mInhaberFeld)
						End If
					Else
						.IBAN = Nothing
						.BIC = Nothing
						.Bank = Nothing
						.KontoInhaber = Nothing
					End If
				End With

				If mFaxFeld > 0 Then
					.Fax = Rec.Fields(mFaxFeld)
				End If
				If mEMailFeld > 0 Then
					.Email = Rec.Fields(mEMailFeld)
				End If
			End With
		End If
		With mAdr
			If mGebFeld > 0 Then
				.[Property]("Geburtsdatum") = Rec.Fields(mGebFeld)
			End If
			If mGebOrtFeld > 0 Then
				.[Property]("Geburtsort") = Rec.Fields(mGebOrtFeld)
			End If

			If mBankControl IsNot Nothing Then
				mBankControl.IBAN = .Bankverbindung.IBAN
				mBankControl.BIC = .Bankverbindung.BIC
				mBankControl.Bank = .Bankverbindung.Bank
			End If
		End With
	End Sub

	''' <summary>
	''' FromExtern is True when the address was assigned from outside and overwrites locked name
	''' boxes too; after a database pick or record change it is False, and locked name boxes keep
	''' their text. The file reference box is only overwritten by a non-empty value.
	''' </summary>
	Private Sub FuelleControls(FromExtern As Boolean)
		If mAdr IsNot Nothing Then
			Dim adr As Adresse = mAdr
			If FromExtern Then
				txtName1.Text = adr.Name1
			Else
				If Not txtName1.Locked Then
					txtName1.Text = adr.Name1
				End If
			End If

			If FromExtern Then
				txtName2.Text = adr.Name2
			Else
				If Not txtName2.Locked Then
					txtName2.Text = adr.Name2
				End If
			End If

			txtStrasse.Text = adr.Strasse
			txtPLZOrt.Text = adr.PLZOrt
			If mMitZusatz Then
				txtZusatz.Text = adr.Zusatz
			Else
				txtZusatz.Clear()
			End If
			If mMitAktenzeichen Then
				If Len(adr.Az) > 0 Then
					txtAZ.Text = adr.Az
				End If
			Else
				txtAZ.Clear()
			End If

			' A pending street search leaves the caret after an appended space in the street box;
			' a pending address search puts the caret at the end of the first name box.
			If mSucheNach = eSuchTyp.suStrasse Then
				With txtStrasse
					.Text = .Text & " "
					.SelStart = Len(.Text)
				End With
			ElseIf mSucheNach = eSuchTyp.suAdresse Then
				With txtName1
					.SelStart = Len(.Text)
				End With
			End If

			SetImages()

			If mBankControl IsNot Nothing Then
				mBankControl.IBAN = adr.IBAN
				mBankControl.BIC = adr.BIC
				mBankControl.Bank = adr.Bank
			End If
			adr = Nothing
		End If
	End Sub

	''' <summary>
	''' Runs only outside design mode and with info icons switched on; otherwise the four icons are
	''' cleared. Each icon shows its image and a tooltip when the data exists and the blank entry
	''' otherwise; with no Adresse object the icons keep their current state.
	''' </summary>
	Private Sub SetImages()
		Static Initialized As Boolean
		Dim Text As String
		Dim val As String

		Text = String.Empty
		If Not clsRtm.WSDesignMode(Me) Then
			If mShowInfoImages Then
				If Not Initialized Then
					Initialized = True
				End If
				If mAdr IsNot Nothing Then
					With mAdr
						' Geburtstag/Geburtsort
						val = .[Property]("Geburtsdatum")
						If Len(val) > 0 Then
							Text = clsCommon.DayName(val) & ", " & clsCommon.WordDate(val)
							val = .[Property]("Geburtsort")
							If Len(val) > 0 Then
								Text = Text & " in " & val
							End If
							imgInfo0.Image = mImages(0)
							ToolTip.SetToolTip(imgInfo0, Text)
						Else
							imgInfo0.Image = mImages(4)
							ToolTip.SetToolTip(imgInfo0, Nothing)
						End If
						' eMail-Adresse
						If Len(.Email) > 0 Then
							imgInfo1.Image = mImages(1)
							ToolTip.SetToolTip(imgInfo1, "eMail: " & .Email)
						Else
							imgInfo1.Image = mImages(4)
							ToolTip.SetToolTip(imgInfo1, Nothing)
						End If
						' Telefonnummern
						If Len(.Telefon) + Len(.Mobil) > 0 Then
							Text = Nothing
							imgInfo2.Image = mImages(2)
							If Len(.Telefon) > 0 Then
								Text = "Telefon: " & .Telefon
							End If
							If Len(.Mobil) > 0 Then
								If Len(Text) > 0 Then
									Text = Text & ", "
								End If
								Text = Text & "Mobil: " & .Mobil
							End If
							ToolTip.SetToolTip(imgInfo2, Text)
						Else
							imgInfo2.Image = mImages(4)
							ToolTip.SetToolTip(imgInfo2, Nothing)
						End If

						' Faxnummer
						If Len(.Fax) > 0 Then
							imgInfo3.Image = mImages(3)
							ToolTip.SetToolTip(imgInfo3, "Fax: " & .Fax)
						Else
							imgInfo3.Image = mImages(4)
							ToolTip.SetToolTip(imgInfo3, Nothing)
						End If
					End With
				End If
			Else
				imgInfo0.Image = Nothing
				imgInfo1.Image = Nothing
				imgInfo2.Image = Nothing
				imgInfo3.Image = Nothing
			End If
		End If
	End Sub

	''' <summary>
	''' With no recordset nothing is reset, so earlier field numbers remain. The index table is
	''' built first because ShowDB depends on it.
	''' </summary>
	Private Sub SetDefinitions()
		' Holt die Definitionen aus dem Recordset
		Dim i As Integer
		Dim txt As String

		Dim FeldNrn() As Integer = Nothing
		Dim PropNamen() As String = Nothing
		Dim Feldzahl As Integer

		If mRS IsNot Nothing Then
			GetIndexDefinitions()
		End If

		If mRS IsNot Nothing Then
			With mRS.Control
				mAnzahlAdressen = .ObjectCount("Adresse")
				mAnzahlAdressKetten = .ObjectCount("Adressen")

				' A count of zero or more selects object mode, where property names of the first
				' "Adresse" object are matched to field numbers; a negative count selects caption
				' matching over the record's fields.
				If mAnzahlAdressen >= 0 Then
					mUseObject = True
					Feldzahl = .ObjectFelder("Adresse", 1, FeldNrn, PropNamen)
					If Feldzahl > 0 Then
						mN1Feld = ObjectFeld("NAME1", PropNamen, FeldNrn)
						mN2Feld = ObjectFeld("NAME2", PropNamen, FeldNrn)
						mZFeld = ObjectFeld("ZUSATZ", PropNamen, FeldNrn)
						mSFeld = ObjectFeld("STRASSE", PropNamen, FeldNrn)
						mOFeld = ObjectFeld("PLZORT", PropNamen, FeldNrn)

						mIBANFeld = ObjectFeld("IBAN", PropNamen, FeldNrn)
						' Without an IBAN property the older account and bank code properties fill
						' the same two slots; the second bank connection tries IBAN1, then KONTO1
						' with BLZ1, then KONTONR1.
						If mIBANFeld = 0 Then
							mIBANFeld = ObjectFeld("KONTO", PropNamen, FeldNrn)
							mBICFeld = ObjectFeld("BLZ", PropNamen, FeldNrn)
						Else
							mBICFeld = ObjectFeld("BIC", PropNamen, FeldNrn)
						End If
						mBankFeld = ObjectFeld("BANK", PropNamen, FeldNrn)
						mInhaberFeld = ObjectFeld("KONTOINHABER", PropNamen, FeldNrn)

						mSecondIBANFeld = ObjectFeld("IBAN1", PropNamen, FeldNrn)
						If mSecondIBANFeld = 0 Then
							mSecondIBANFeld = ObjectFeld("KONTO1", PropNamen, FeldNrn)
							mSecondBICFeld = ObjectFeld("BLZ1", PropNamen, FeldNrn)
							If mSecondIBANFeld = 0 Then
								mSecondIBANFeld = ObjectFeld("KONTONR1", PropNamen, FeldNrn)
							End If
						Else
							mSecondBICFeld = ObjectFeld("BIC1", PropNamen, FeldNrn)
						End If
						mSecondBankFeld = ObjectFeld("BANK1", PropNamen, FeldNrn)

						mFaxFeld = ObjectFeld("FAX", PropNamen, FeldNrn)
						mEMailFeld = ObjectFeld("EMAIL", PropNamen, FeldNrn)
					End If
				Else
					mUseObject = False
					' Caption matching is a case-insensitive substring search with the first match
					' winning, so "Name 1" would also match a caption such as "Name 12" if that
					' field comes first.
					mN1Feld = FindField("Name 1")
					mN2Feld = FindField("Name 2")
					If mMitZusatz Then
						mZFeld = FindField("Zusatz")
					End If
					mSFeld = FindField("Strasse")
					If mSFeld = 0 Then
						mSFeld = FindField("Straße")
					End If
					mOFeld = FindField("PLZ")
					If mOFeld = 0 Then
						mOFeld = FindField("Ort")
					End If

					mIBANFeld = FindField("Konto")
					mBankFeld = FindField("Bank")
					mBICFeld = FindField("Blz")
					mFaxFeld = FindField("Fax")
					mEMailFeld = FindField("Mail")
				End If

				' Allgemeine Einstellungen
				mGebFeld = FindField("Geburtsdatum")
				If mGebFeld = 0 Then
					mGebFeld = FindField("Geb.-Datum")
				End If
				mGebOrtFeld = FindField("Geburtsort")

				' Nummernfeld suchen
				For i = 1 To .Felder
					txt = Trim(UCase(Replace(.Feld(i).Caption, "&", Nothing, 1, 1)))
					If InStr(1, txt, "NR") > 0 OrElse InStr(1, txt, "NUMMER") > 0 OrElse InStr(1, txt, "STAMM") > 0 Then
						mNrFeld = i
						Exit For
					End If
				Next

				' Maximallängen einstellen
				'-------------------------
				If mN1Feld > 0 Then
					txtName1.MaxLength = .Feld(mN1Feld).Laenge
				End If
				If mN2Feld > 0 Then
					txtName2.MaxLength = .Feld(mN2Feld).Laenge
				End If
				If mZFeld > 0 Then
					txtZusatz.MaxLength = .Feld(mZFeld).Laenge
				End If
				If mSFeld > 0 Then
					txtStrasse.MaxLength = .Feld(mSFeld).Laenge
				End If
				If mOFeld > 0 Then
					txtPLZOrt.MaxLength = .Feld(mOFeld).Laenge
				End If
			End With
		End If
	End Sub

	''' <summary>
	''' Returns the 1-based number of the first recordset field whose caption, ampersands removed,
	''' contains the name in any case, e.g. "PLZ" matches "PLZ/Ort"; 0 means not found.
	''' </summary>
	Private Function FindField(FieldName As String) As Integer
		Dim i As Integer
		Dim val As String = String.Empty
		If Rec IsNot Nothing Then
			val = Rec.Fields(FieldName)
		End If
		If Len(val) = 0 Then
			If mRS IsNot Nothing Then
				With mRS.Control
					For i = 1 To .Felder
						val = Trim(Replace(.Feld(i).Caption, "&", Nothing, , -1, 0))
						If InStr(1, UCase(val), UCase(FieldName), 0) > 0 Then
							Return i
						End If
					Next
				End With
			End If
		End If
	End Function

	''' <summary>
	''' Returns the field number stored at the same position as the exactly matching property name,
	''' or 0 when the name is not among the object's properties.
	''' </summary>
	Private Function ObjectFeld(Prop As String, ByRef PropNamen() As String, ByRef FeldNrn() As Integer) As Integer
		Dim i As Integer
		Dim f As Integer
		f = UBound(PropNamen)
		For i = 0 To f
			If PropNamen(i) = Prop Then
				Return FeldNrn(i)
			End If
		Next
	End Function

	''' <summary>
	''' Picks the index from the box the search started in, then either jumps to an exact number
	''' match or opens the selection dialog over the "Adressen" mask. A found record refills the
	''' boxes, raises FKey(0,3) and Change, and returns focus.
	''' </summary>
	Private Sub ShowDB(Index As eCTLs, Optional SucheNachNr As Boolean = False)
		' Zeigt die Datenbank an und holt mit dem Index den ausgewählten
		' Record
		' Die ShowDB dient auch zum Weiterschalten durch die Daten der Datenbank

		Dim i As Integer
		Dim o As Boolean
		Dim AuswahlFelder As Dictionary(Of String, Object) = Nothing
		Dim Maske As clsControl = Nothing
		Dim Suchbegriff As String = String.Empty

		Me.Cursor = Cursors.WaitCursor

		If mMitButtons Then
			If mRS IsNot Nothing Then
				If mRS.Count > 0 Then
					mSearching = True
					' Zuerst das Feld suchen
					Select Case Index
						Case eCTLs.ctlName1
							Suchbegriff = txtName1.Text
						Case eCTLs.ctlName2
							Suchbegriff = txtName2.Text
						Case eCTLs.ctlZusatz
							Suchbegriff = txtZusatz.Text
						Case eCTLs.ctlStrasse
							Suchbegriff = txtStrasse.Text
						Case eCTLs.ctlPLZOrt
							Suchbegriff = txtPLZOrt.Text
						Case eCTLs.ctlLand
							Suchbegriff = txtLand.Text
						Case eCTLs.ctlAZ
							Suchbegriff = txtAZ.Text
					End Select

					' Searches from the first name box use the "Nr" index when searching by
					' number; searches from the second name box use "Name 2"; every other box
					' falls back to the "Name 1" index.
					If Index = eCTLs.ctlName1 Then
						If SucheNachNr Then
							i = SetIndexByName("Nr")
						Else
							i = SetIndexByName("Name 1")
						End If
					Else
						If Index = eCTLs.ctlName2 Then
							i = SetIndexByName("Name 2")
						Else
							i = SetIndexByName("Name 1")
						End If
					End If

					If SucheNachNr Then
						' Status nicht gefunden listet alle Adressen mit gleicher Nr auf
						If mRS IsNot Nothing Then
							' A number search counts as found only if the record reached through
							' the index holds exactly the search text in the number field; there
							' is no fallback index here, so a missing "Nr" index passes 0.
							Rec = mRS.Index(i).MoveTo(Suchbegriff, Nothing, Nothing)
							If Rec IsNot Nothing Then
								o = (Rec.Fields(mNrFeld) = Suchbegriff)
							End If
						End If
					Else
						If AuswahlFelder Is Nothing Then
							AuswahlFelder = New Dictionary(Of String, Object)
						End If
						Maske = mRS.Control.Masken.Maske("Adressen")
						If Maske IsNot Nothing Then
							AuswahlFelder.Add("Maske", Maske)
						End If
						AuswahlFelder.Add("ReadOnly", False)
						' When no index caption matched, the first field of the first index is
						' used for the selection dialog.
						If i = 0 Then
							i = mRS.Control.Index(1, 1)
						End If
						' Errors in the dialog jump to L0; error 6, which in Visual Basic is an
						' overflow, is reported and then execution resumes after the failing call
						' with o still False.
						On Error GoTo L0
						Rec = clsRtm.DBSelectAt(mRS.Index(i), "Adressen", Suchbegriff, AuswahlFelder)
						If Rec IsNot Nothing Then
							o = True
						End If
						On Error GoTo 0
					End If
					If o Then
						If Rec IsNot Nothing Then
							FuelleAdrAusRecord()
							FuelleControls(False)
							If mMitAktenzeichen Then
								clsRtm.WSSetFocus(txtAZ)
							Else
								clsRtm.WSSetFocus(mLastCtrl)
							End If
							RaiseEvent [FKey](0, 3)
							RaiseEvent [Change]()
						End If
					Else
						' Der Record wurde nicht gefunden
						If SucheNachNr Then
							RaiseEvent [FKey](0, 9)
						Else
							If mLastCtrl IsNot Nothing Then
								If TypeOf mLastCtrl Is Editfield Then
									If Len(DirectCast(mLastCtrl, Editfield).Text) > 0 Then
									End If
								End If
								clsRtm.WSSetFocus(mLastCtrl)
							End If
						End If
					End If
				Else
					clsRtm.WSMsgBox("Es sind (noch) keine Daten in der Datenbank gespeichert!", "Datenbank öffnen", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
				End If
			Else
				clsRtm.WSMsgBox("Es ist kein Datenbank-Objekt vorhanden !", "Datenbank anzeigen", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
			End If
			mSearching = False
		End If
		Me.Cursor = Cursors.Default
		Exit Sub

L0:
		' Any other error is reported, the searching flag and cursor are reset, and the method
		' ends there.
		Select Case Err.Number
			Case 6
				clsRtm.WSMsgBox(Err.Description & vbCr & vbCr & "Eine Reorganisation der Adress-Datenbank behebt dieses Problem!", "Adress-Datenbank", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
				Resume Next
			Case Else
				clsRtm.WSMsgBox(Err.Description, "Adress-Datenbank", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
				mSearching = False
				Me.Cursor = Cursors.Default
		End Select
	End Sub

	''' <summary>
	''' Returns the field number of the first index whose caption contains the given name,
	''' case-insensitive, e.g. "Nr" matches "Kunden-Nr"; 0 means no match.
	''' </summary>
	Private Function SetIndexByName(IndexName As String) As Integer
		Dim i As Integer

		If mAnzahlIndizes > 0 Then
			For i = 0 To mAnzahlIndizes - 1
				If InStr(1, UCase(mIndexNames(i)), UCase(IndexName)) > 0 Then
					Return mIndexField(i)
				End If
			Next
		End If
	End Function

	Private Sub GetIndexDefinitions()
		Dim i As Integer

		If mRS IsNot Nothing Then
			With mRS.Control
				mAnzahlIndizes = .Indizes
				' Arrays are 0-based while the recordset's indexes are 1-based, hence the i - 1
				' when storing.
				ReDim mIndexField(mAnzahlIndizes - 1), mIndexNames(mAnzahlIndizes - 1)
				For i = 1 To mAnzahlIndizes
					mIndexField(i - 1) = .Index(i, 1)
					mIndexNames(i - 1) = Trim(Replace(.Feld(.Index(i, 1)).Caption, "&", Nothing, , -1, 0))
				Next
			End With
		End If
	End Sub

	''' <summary>
	''' Only acts when searching is enabled and a box has had focus; the search type stays set only
	''' while the Suchen event runs and is reset to suKein afterwards.
	''' </summary>
	Private Sub SucheAdresse()
		If mMitSuchen Then
			mSearching = True
			If mLastCtrl IsNot Nothing Then
				If DirectCast(mLastCtrl, Editfield) Is txtStrasse Then
					mSucheNach = eSuchTyp.suStrasse
				Else
					mSucheNach = eSuchTyp.suAdresse
				End If
				RaiseEvent Suchen(mSucheNach, DirectCast(mLastCtrl, Editfield).Text)
				mSucheNach = eSuchTyp.suKein
			End If
		End If
		mSearching = False
	End Sub

	Private Sub AddHotkey(Text As String)
		Dim p As Integer
		Dim Hotkey As String
		Text = LCase(Text)
		p = InStr(1, Text, "&")
		If p > 0 Then
			Hotkey = Mid$(Text, p + 1, 1)
			If Len(Hotkey) > 0 Then
			End If
		End If
	End Sub

	''' <summary>
	''' True means the box texts differ from the snapshot in mContent.
	''' </summary>
	Private Function CompareContent() As Boolean
		Return mContent <> GetCompareString()
	End Function

	Private Function GetCompareString() As String
		Return txtName1.Text & txtName2.Text & txtZusatz.Text & txtStrasse.Text & txtPLZOrt.Text & txtLand.Text & txtAZ.Text
	End Function

	''' <summary>
	''' Only the no-event path writes the record directly: a missing record is added first, then the
	''' mapped fields are copied from a freshly built Adresse and committed with Update, while
	''' mRecordUpdating stops mRS_RecordChange from reloading.
	''' </summary>
	Private Sub SaveAdress()
		If mSaveType = eSaveType.sMitEvent OrElse (mSaveType = eSaveType.sMitSpeichern AndAlso (mRS Is Nothing OrElse mAnzahlAdressen > 0)) Then
			RaiseEvent Speichern()
		Else
			If mRS IsNot Nothing Then
				If Rec Is Nothing Then
					Rec = mRS.Add(False)
				End If
				If Rec IsNot Nothing Then
					mRecordUpdating = True
					FuelleAdrObject()
					With mAdr
						If mN1Feld > 0 Then
							Rec.Fields(mN1Feld) = .Name1
						End If
						If mN2Feld > 0 Then
							Rec.Fields(mN2Feld) = .Name2
						End If
						If mZFeld > 0 Then
							Rec.Fields(mZFeld) = .Zusatz
						End If
						If mSFeld > 0 Then
							Rec.Fields(mSFeld) = .Strasse
						End If
						If mOFeld > 0 Then
							Rec.Fields(mOFeld) = .PLZOrt
						End If
						If mFaxFeld > 0 Then
							Rec.Fields(mFaxFeld) = .Fax
						End If
						If mEMailFeld > 0 Then
							Rec.Fields(mEMailFeld) = .Email
						End If

						' Bank name and BIC are written whenever the IBAN field is mapped,
						' mirroring how FuelleAdrAusRecord reads them.
						If mIBANFeld > 0 Then
							Rec.Fields(mIBANFeld) = .Bankverbindung.IBAN
							Rec.Fields(mBankFeld) = .Bankverbindung.Bank
							Rec.Fields(mBICFeld) = .Bankverbindung.BIC
						End If
						If mGebFeld > 0 Then
							Rec.Fields(mGebFeld) = .[Property]("Geburtsdatum")
						End If
						If mGebOrtFeld > 0 Then
							Rec.Fields(mGebOrtFeld) = .[Property]("Geburtsort")
						End If

					End With
					Rec.Update()
					mRecordUpdating = False
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' The attached bank control is disposed here too, so once assigned it belongs to this control.
	''' The address selection state is reset so a reused instance starts without a chosen object.
	''' </summary>
	Private Sub wsAdr_DisposeWS() Handles Me.DisposeWS
		clsRtm.ClearMsg()
		mBankControl?.Dispose()
		mBankControl = Nothing

		If mMsgControl IsNot Nothing Then
			txtName1.MsgControl = Nothing
			txtName2.MsgControl = Nothing
			txtZusatz.MsgControl = Nothing
			txtStrasse.MsgControl = Nothing
			txtPLZOrt.MsgControl = Nothing
			txtLand.MsgControl = Nothing
			txtAZ.MsgControl = Nothing
		End If

		mContent = Nothing
		mMsgControl = Nothing

		mAdr?.Dispose()
		mAdr = Nothing

		Rec = Nothing
		mRS = Nothing
		mRecTresor = Nothing

		mLastCtrl = Nothing
		mAdrNummer = 0
		mAdrAenderung = False
	End Sub

	Private Sub mRS_RecordChange(SatzNr As Integer) Handles mRS.RecordChange
		' Reagiert auf den Index-Wechsel innerhalb des DB-Objektes
		' Anzahl der Objekte zurückstellen

		' Wichtig: Dieses Procedure darf nur dann ausgeführt werden wenn sich der Record
		' der in der Adresse behandelt wird geändert hat
		' Die Procedure wird aber auch ausgelöst wenn der Record sich durch die Behandlung
		' In der Adresse ändert!

		' Dies geschieht, wenn der Record bearbeitet und gespeichert wird.~
		' Wenn also der Record unbedingt gespeichert werden muss, so muß dies ohne Hilfe
		' von wsAdresse verwirklicht werden

		' Sollte dennoch im Record die Daten neu eingelesen werden, weil etwas schief gegangen ist
		' Das Flag mRecordUpdating nachtragen und wieder mit False belegen...

		If Not mRecordUpdating Then
			' Only the record currently shown is reloaded, and only into name boxes that are not
			' locked.
			If Rec IsNot Nothing Then
				If SatzNr = Rec.Satznummer Then
					FuelleAdrAusRecord()
					FuelleControls(False)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Snapshot on entering, so Leave raises Change only for edits made during this visit.
	''' </summary>
	Private Sub wsAdr_Enter(sender As System.Object, e As System.EventArgs) Handles Me.Enter
		mContent = GetCompareString()
	End Sub

	''' <summary>
	''' Clearing the last box makes LastControlIndex report ctlName1 and makes the next button press
	''' start from the first name box.
	''' </summary>
	Private Sub wsAdr_Leave(sender As System.Object, e As System.EventArgs) Handles Me.Leave
		If CompareContent() Then
			RaiseEvent [Change]()
		End If
		mLastCtrl = Nothing
	End Sub

	''' <summary>
	''' Shared by all four buttons and the function keys; the static Locker flag ignores a second
	''' press while an action, such as a dialog opened by ShowDB, is still running. Actions run only
	''' when the last focused control is an Editfield.
	''' </summary>
	Private Sub cmdF3_Click(sender As System.Object, e As System.EventArgs) Handles cmdSuchen.Click, cmdSpeichern.Click, cmdF3.Click, cmdExpand.Click
		Dim Control As eCTLs = eCTLs.ctlName1

		Static Locker As Boolean

		If Not Locker Then
			Locker = True
			If mLastCtrl Is Nothing Then
				mLastCtrl = txtName1
			End If

			If TypeOf mLastCtrl Is Editfield Then
				Select Case True
					' The address lookup searches by the second name only when that box had focus;
					' every other box searches by the first name.
					Case sender Is cmdF3
						If mLastCtrl Is txtName2 Then
							Control = eCTLs.ctlName2
						End If
						ShowDB(Control)
					Case sender Is cmdSuchen
						SucheAdresse()
					Case sender Is cmdSpeichern
						' Saving needs text in at least one name box; e.g. both empty does
						' nothing.
						If Len(txtName1.Text) + Len(txtName2.Text) > 0 Then
							SaveAdress()
							clsRtm.WSSetFocus(mLastCtrl)
						End If
					Case sender Is cmdExpand
						RaiseEvent Expand()
				End Select
			End If
			Locker = False
		End If
	End Sub

	''' <summary>
	''' Birthday, phone and fax icons raise IconClick; the email icon raises SendEmail instead, and
	''' only when the address contains both "@" and ".".
	''' </summary>
	Private Sub imgInfo0_Click(sender As Object, e As EventArgs) Handles imgInfo0.Click, imgInfo1.Click, imgInfo2.Click, imgInfo3.Click
		Select Case True
			Case sender Is imgInfo0
				RaiseEvent IconClick(eInfoImages.infBirthDay)
			Case sender Is imgInfo1
				If mAdr IsNot Nothing AndAlso Len(mAdr.Email) > 0 Then
					If InStr(mAdr.Email, "@") > 0 AndAlso InStr(mAdr.Email, ".") > 0 Then
						RaiseEvent SendEmail()
					End If
				End If
			Case sender Is imgInfo2
				RaiseEvent IconClick(eInfoImages.infTel)
			Case Else
				RaiseEvent IconClick(eInfoImages.infFax)
		End Select
	End Sub

	''' <summary>
	''' Function keys from any box reuse the button handler so its reentrancy guard also applies;
	''' they work even when the matching button is hidden, except Shift+F9, which also needs
	''' AllowExpanding.
	''' </summary>
	Private Sub txtName2_FKey(sender As Object, ByRef FKeyNumber As Integer) Handles txtStrasse.FKey, txtName1.FKey, txtPLZOrt.FKey, txtLand.FKey, txtAZ.FKey, txtName2.FKey, txtZusatz.FKey
		Select Case FKeyNumber
			Case 3 ' F3
				cmdF3_Click(cmdF3, New EventArgs)
			Case 6 ' F6
				cmdF3_Click(cmdSuchen, New EventArgs)
			Case 109 ' Shift F9
				If mAllowExpanding Then cmdF3_Click(cmdExpand, New EventArgs)
		End Select
	End Sub

	''' <summary>
	''' The postcode box has its own Leave handler, so it is left out of the shared one and restores
	''' its caption here.
	''' </summary>
	Private Sub txtPLZOrt_Leave(sender As Object, e As System.EventArgs) Handles txtPLZOrt.Leave
		Dim Ctrl As Editfield = txtPLZOrt

		' Caption zurückstellen
		Ctrl.Caption = mDummyCaption

		If Len(Ctrl.Text) = 5 Then
			' Bei einer 5-stelligen Postleitzahl (D) kann nach Leave die Bundeslandkennung ermittelt werden
			If clsRtm.IntVal(Strings.Left(Ctrl.Text, 5)) > 0 Then
			End If
		End If

		If Len(Ctrl.Text) > 0 Then
			Ctrl.SelStart = 0
		End If


		' Once a change was seen it is not cleared by later visits, so the flag means the
		' postcode/town was edited at least once.
		If Not mAdrAenderung Then
			mAdrAenderung = (Tresor <> Ctrl.Text)
		End If
		Ctrl = Nothing
	End Sub

	''' <summary>
	''' The caption is stored and shown without its ampersand while the box has focus; because
	''' mDummyCaption is shared, each Leave must restore it before another box's Enter overwrites
	''' it. 32767 pushes the caret past any text, and the entry text is kept in Tresor for the
	''' postcode check.
	''' </summary>
	Private Sub txtName1_Enter(sender As Object, e As EventArgs) Handles txtName1.Enter, txtName2.Enter, txtZusatz.Enter, txtStrasse.Enter, txtPLZOrt.Enter, txtLand.Enter, txtAZ.Enter
		Dim mCtrl As Editfield

		mCtrl = CType(sender, Editfield)

		'Umwandeln, damit es in der Statusbox korrekt angezeigt wird
		mDummyCaption = mCtrl.Caption
		mCtrl.Caption = Replace(mCtrl.Caption, "&", Nothing)

		mCtrl.SelStart = 32767
		Tresor = mCtrl.Text
		mCtrl = Nothing

		mLastCtrl = CType(sender, Editfield)
	End Sub

	Private Sub txtName1_Leave(sender As Object, e As EventArgs) Handles txtName1.Leave, txtName2.Leave, txtZusatz.Leave, txtStrasse.Leave, txtLand.Leave, txtAZ.Leave
		CType(sender, Editfield).Caption = mDummyCaption
	End Sub

	Private Sub wsAdr_FontChanged(sender As Object, e As EventArgs) Handles Me.FontChanged
	End Sub

	Private Sub wsAdr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
	End Sub
#End Region

End Class
