Imports System.Runtime.InteropServices

''' <summary>
''' Enthält eine Teilmenge der Sätze in einer Anwendung.
''' Die Teilmenge kann eine Kette, eine Selektion oder alle Sätze sein.
''' </summary>
<ComVisible(False)>
Public Class clsWSRecordSet
	Inherits WSDispose
	Implements IEnumerable(Of clsWSRecord)

	'Mit EnumIndex läuft ein Aufzählungs (Enumeration) des Recordsets
	Private Class SetEnumerator
		Implements IEnumerator(Of clsWSRecord)

		' Enumerators are positioned before the first element
		' until the first MoveNext() call.
		Dim mRecordSet As clsWSRecordSet
		''' <summary>
		''' 0 means before the first element. MoveNext increments before the range check.
		''' </summary>
		Dim EnumIndex As Integer
		Friend Sub New(RS As clsWSRecordSet)
			Me.mRecordSet = RS
			EnumIndex = 0
		End Sub
		Public ReadOnly Property Current As clsWSRecord Implements IEnumerator(Of clsWSRecord).Current
			'
			' Geben Sie das Element an der aktuellen Position des Enumerators zurück.
			' 
			Get
				Return mRecordSet.Record(EnumIndex)
			End Get
		End Property
		Private ReadOnly Property IEnumerator_Current As Object Implements IEnumerator.Current
			Get
				Return mRecordSet.Record(EnumIndex)
			End Get
		End Property

		Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
			'
			' Gehen Sie zum nächsten Element, und kehren Sie zurück, ob der 
			' Enumerator das Ende noch nicht erreicht hat.
			' 
			EnumIndex = EnumIndex + 1
			' Count is read on every step, so rows added or removed during enumeration move
			' the end. EnumIndex is the 1-based FolgeNummer passed to Record.
			Return EnumIndex <= mRecordSet.Count

		End Function
		'
		' Setzen Sie den Enumerator auf seine Anfangsposition zurück (vor das
		' erste Element).
		' 
		Public Sub Reset() Implements IEnumerator.Reset
			EnumIndex = 0
		End Sub

		Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe.

		Protected Overridable Sub Dispose(ByVal disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
				End If
			End If
			Me.disposedValue = True
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
			Dispose(True)
		End Sub
	End Class

	Public Event HalloIndex(ByVal Feld As Integer, ByRef Index As clsWSIndex)
	Public Event Changed()
	Public Event ChangedIndex()
	Public Event Invalidated()
	Public Event RecordChange(ByVal SatzNr As Integer)
	Public Event IndexChange(ByVal FeldNr As Integer)
	Public Event NewRecordNumber(ByVal AlteSatzNr As Integer, ByVal NeueSatzNr As Integer)
	Private WithEvents mDB As clsWSDB
	Private mRecordType As Type
	Private mControl As clsControl
	Private mIsKette As Boolean
	Private mKetteFeldNr As Integer
	Private ReadOnly mKettePointer As Integer
	Private mDBCount As Integer
	Private m_Caption As String
	Private mCount As Integer
	Private mMax As Integer
	Private mIsSelection As Boolean
	Private mRecNr() As Integer
	Private mKetteDeleted() As Boolean
	Private mKetteGeladen As Boolean
	Private mKettenFelder As Integer
	Private mKettenInhalt(,) As String
	Private m_AutowertFeld As Integer
	Private m_AutowertLang As Integer
	Private m_Changed As Boolean
	Private m_ReadOnly As Boolean
	Private m_WorkCopy As Boolean
	Private mParent As clsWSRecord

	Public ReadOnly Property DB() As clsWSDB
		Get
			Return mDB
		End Get
	End Property

	Public Property IsKette() As Boolean
		Get
			Return mIsKette
		End Get
		Set(ByVal Value As Boolean)
			mIsKette = Value
		End Set
	End Property

	Public Property IsSelection() As Boolean
		Get
			Return mIsSelection
		End Get
		Set(ByVal Value As Boolean)
			mIsSelection = Value
			If mIsSelection Then
				If mMax <= 0 Then
					' Initial capacity: ReDim mRecNr(64) gives slots 0..64, and slot 0 is
					' unused.
					mMax = 64
					ReDim mRecNr(mMax)
				End If
			Else
				mMax = 0
				Erase mRecNr
			End If
		End Set
	End Property

	''' <summary>
	''' True, wenn der Satz im Recordset enthalten ist
	''' </summary>
	Default Friend ReadOnly Property IsInSet(ByVal SatzNummer As Integer) As Boolean
		Get
			Dim lCount As Integer
			IsInSet = False
			' Scans the selection linearly.
			If mIsSelection Then
				For lCount = 1 To mCount
					If mRecNr(lCount) = SatzNummer Then
						IsInSet = True
						Exit For
					End If
				Next lCount
			Else
				IsInSet = SatzNummer >= 1 AndAlso SatzNummer <= Count
			End If
		End Get
	End Property

	Public Property Work() As Boolean
		Get
			Return m_WorkCopy
		End Get
		Set(ByVal Value As Boolean)
			m_WorkCopy = Value
			If m_WorkCopy Then
				' A work copy is always editable. Leaving work mode takes the database's
				' read-only flag back only when a database is attached.
				m_ReadOnly = False
			ElseIf Not mDB Is Nothing Then
				m_ReadOnly = mDB.IsReadOnly
			End If
		End Set
	End Property

	Public ReadOnly Property Parent() As clsWSRecord
		Get
			Return mParent
		End Get
	End Property

	Public Property KettenFeldNr() As Integer
		Get
			Return mKetteFeldNr
		End Get
		Set(ByVal Value As Integer)
			mKetteFeldNr = Value
		End Set
	End Property

	''' <summary>
	''' Die Felder einer Kette
	''' </summary>
	''' <value>String-Array (Feldnummer, Elementnummer)</value>
	''' <remarks>Beim Lesen wird nur der ArrayPointer zurückgegeben</remarks>
	Public Property Inhalt() As String(,)
		Get
			Return mKettenInhalt
		End Get
		Set(ByVal Value As String(,))
			If mIsKette Then
				mKettenInhalt = Value
				On Error Resume Next
				' Every row starts as not deleted. When Value is unbound, UBound fails, the
				' error is swallowed, and mKetteDeleted keeps its previous size.
				ReDim mKetteDeleted(UBound(mKettenInhalt, 2))
				On Error GoTo 0
				m_Changed = True
			Else
				Err.Raise(5, "clsWSRecordSet", "Recordset ist keine Kette")
			End If
		End Set
	End Property

	Public Property HasChanged As Boolean
		Get
			If mIsKette Then
				Return m_Changed
			Else
				Err.Raise(5, "clsWSRecordSet", "Recordset ist keine Kette")
			End If
		End Get
		Set(ByVal Value As Boolean)
			If mIsKette Then
				m_Changed = Value
			Else
				Err.Raise(5, "clsWSRecordSet", "Recordset ist keine Kette")
			End If
		End Set
	End Property
	''' <summary>
	''' Anzahl der Sätze
	''' </summary>
	''' <remarks>Greift ein Benutzer zwar das erste Mal zurück wird die Kette geladen</remarks>
	Public ReadOnly Property Count() As Integer
		Get
			If mIsKette Then
				CheckKette()
				If IsBound(mKettenInhalt) Then
					' Dimension 1 is the field and dimension 2 the row, both 0-based. Three
					' rows give UBound 2 and Count 3.
					Return UBound(mKettenInhalt, 2) + 1
				Else
					Return 0
				End If
			ElseIf mIsSelection Then
				Return mCount
			ElseIf Not mDB Is Nothing Then
				' With no chain, no selection and no database, the property returns the
				' Integer default 0.
				Return mDB.AnzahlDSaetze
			End If
		End Get
	End Property
	''' <summary>
	''' Gibt an, ob mit dem Recordset nur lesend umgegangen werden darf.
	''' </summary>
	''' <value>True, wenn der RecordSet nicht bearbeitet werden darf</value>
	Public Property [ReadOnly]() As Boolean
		Get
			If mDB Is Nothing Then
				Return m_ReadOnly
			End If
			' A read-only database overrides a False local flag.
			Return mDB.IsReadOnly OrElse m_ReadOnly
		End Get
		Set(ByVal Value As Boolean)
			m_ReadOnly = Value
		End Set
	End Property

	Public Property Caption() As String
		Get
			' The default caption is the database name, with ":" and the chain field caption
			' (ampersands removed) appended for chains.
			If Len(m_Caption) = 0 Then
				Caption = mControl.DBName
				If Not mParent Is Nothing Then
					Caption = Caption & ":" & Replace(mParent.Control.Feld(mKetteFeldNr).Caption, "&", Nothing)
				End If
			Else
				Caption = m_Caption
			End If
		End Get
		Set(ByVal Value As String)
			m_Caption = Value
		End Set
	End Property

	Public ReadOnly Property Control() As clsControl
		Get
			Return mControl
		End Get
	End Property

	''' <summary>
	''' True, wenn der Recordset in ein Recordlocating enthalten ist
	''' </summary>
	Public ReadOnly Property Locating() As Boolean
		Get
			Locating = False
			If Not mDB Is Nothing Then
				Locating = mDB.Locating
			End If
		End Get
	End Property
	''' <summary>
	''' Wenn der Recordset eine Kette ist wird hier die Kette gebildet
	''' </summary>
	''' <remarks>Wird nur aufgerufen, wenn die Kette erforderlich ist
	''' </remarks>
	Private Sub CheckKette()
		' Loads only once. If GetKette returns non-zero, mKetteGeladen stays False and the
		' next call tries again. Pointer 0 counts as an empty chain that is already loaded.
		If mKetteGeladen Then Exit Sub
		If Not mControl Is Nothing Then
			mKettenFelder = mControl.Felder
			If mKettePointer > 0 Then
				mKetteGeladen = (mParent.GetKette(mKettePointer, mKetteFeldNr, mKettenInhalt) = 0)
				On Error Resume Next
				ReDim mKetteDeleted(UBound(mKettenInhalt, 2))
				On Error GoTo 0
			Else
				mKetteGeladen = True
			End If
		End If
	End Sub
	''' <summary>
	''' Gibt die Folgenummer des Records im Recordset zurück
	''' </summary>
	Public Function FolgeNummer(ByVal Record As clsWSRecord) As Integer
		Dim SatzNr As Integer
		Dim lCount As Integer
		FolgeNummer = 0
		If Record Is Nothing Then Exit Function
		' For a selection this is the position in mRecNr, or 0 when the record is absent.
		' Otherwise the position equals the record number.
		If mIsSelection Then
			SatzNr = Record.Satznummer
			For lCount = 1 To mCount
				If mRecNr(lCount) = SatzNr Then
					FolgeNummer = lCount
					Exit Function
				End If
			Next lCount
		Else
			FolgeNummer = Record.Satznummer
		End If
	End Function

	Public ReadOnly Property AutoRecord(ByVal Autowert As String) As clsWSRecord
		Get
			Dim lLen As Integer
			AutoRecord = Nothing
			' -1, set in the constructor, means the control has not been asked yet, so the
			' lookup happens once. 0 means there is no auto-value field.
			If m_AutowertFeld < 0 Then
				With mControl
					m_AutowertFeld = .AutowertFeld
					If m_AutowertFeld > 0 Then
						m_AutowertLang = .Feld(m_AutowertFeld).Laenge
					End If
				End With
			End If
			If m_AutowertFeld > 0 Then
				lLen = Len(Autowert)
				' Brings the key to the field length. With length 6, "42" becomes "000042" and
				' "1234567" becomes "234567".
				If lLen < m_AutowertLang Then
					Autowert = New String("0"c, m_AutowertLang - lLen) & Autowert
				ElseIf lLen > m_AutowertLang Then
					Autowert = Right(Autowert, m_AutowertLang)
				End If
				AutoRecord = Index(m_AutowertFeld).FindRecord(Autowert, Nothing, Nothing, False)
			End If
		End Get
	End Property
	''' <summary>
	''' Ein Record des Recordsets mit FolgeNummer
	''' Ist der Record im Recordset Work enthalten wird diese Kopie abgegeben
	''' </summary>
	''' <remarks>Der Satz muss identifiziert sein </remarks>
	Public ReadOnly Property Record(ByVal FolgeNummer As Integer, Optional ByVal Locked As Boolean = False, Optional ByVal NoHallo As Boolean = False) As clsWSRecord
		Get
			Record = Nothing
			If mDB Is Nothing Then
				Exit Property
			ElseIf Not mIsKette Then
				If mIsSelection Then
					If FolgeNummer < 1 OrElse FolgeNummer > mCount Then
						'Ungültiger Index
					Else
						Record = mDB.Record(mRecNr(FolgeNummer), Locked, NoHallo)
					End If
				Else
					Record = mDB.Record(FolgeNummer, Locked, NoHallo)
				End If
			ElseIf FolgeNummer < 1 OrElse FolgeNummer > Count Then
				'Ungültiger Index
			ElseIf Not mKetteGeladen Then
				'Die Kette konnte nicht geladen werden
			Else
				' Outside work mode, a record the database already tracks for this set and
				' position is reused. Work copies always get a new record object.
				If Not m_WorkCopy Then
					Record = mDB.FindRecord(Me, FolgeNummer)
				End If
				If Record Is Nothing Then
					Record = New clsWSRecord(mDB, Me, FolgeNummer, True)
					With Record
						.Work = m_WorkCopy
						If m_WorkCopy Then
							.ReadOnly = False
						Else
							.ReadOnly = m_ReadOnly
						End If
					End With
				End If
			End If
			If Not Record Is Nothing Then
				' Applies to records from every branch above.
				Record.ReadOnly = m_ReadOnly
			End If
		End Get
	End Property
	''' <summary>
	''' Datenfeld eines Datensatzes im Recordset
	''' </summary>
	''' <remarks>Wird für interne Zwecke der Selection verwendet</remarks>
	Friend Function GetFieldAscii(ByVal FolgeNummer As Integer, ByVal Feld As Integer) As String
		GetFieldAscii = String.Empty
		If mDB Is Nothing Then
		ElseIf FolgeNummer < 1 OrElse FolgeNummer > Count Then
		ElseIf Feld < 1 OrElse Feld > mControl.Felder Then
		ElseIf mIsKette Then
			' Both chain indices are 0-based, hence Feld - 1 and FolgeNummer - 1.
			Return mKettenInhalt(Feld - 1, FolgeNummer - 1)
		ElseIf mIsSelection Then
			Return mDB.GetFieldAscii(mRecNr(FolgeNummer), Feld)
		Else
			Return mDB.GetFieldAscii(FolgeNummer, Feld)
		End If
	End Function
	''' <summary>
	''' Testet, ob ein Feld des Records die Bedingung erfüllt
	''' </summary>
	''' <remarks>Die Bedingung kann nur von Feldinhalten abhängig sein, die
	''' vor dem durchsuchten Feld stehen </remarks>
	Friend Function Instring(ByVal FolgeNummer As Integer, ByVal SuchString As String) As Boolean
		Dim lCount As Integer
		' Testet, ob ein Feld des Records die Bedingung erfüllt
		Instring = False
		If mDB Is Nothing Then
		ElseIf FolgeNummer < 1 OrElse FolgeNummer > Count Then
		ElseIf mIsKette Then
			For lCount = 0 To mKettenFelder - 1
				' Only the field text is upper-cased, so SuchString must already be upper case
				' for a case-insensitive match. Any chain field containing it counts.
				If InStr(UCase(mKettenInhalt(lCount, FolgeNummer - 1)), SuchString) > 0 Then
					Instring = True
					Exit Function
				End If
			Next lCount
		Else
			If mIsSelection Then
				lCount = mRecNr(FolgeNummer)
			Else
				lCount = FolgeNummer
			End If
			' Outside chains the whole record text is searched, not a single field.
			Instring = (InStr(UCase(mDB.RecBytes(lCount)), SuchString) > 0)
		End If
	End Function

	Public ReadOnly Property Index(ByVal IndexFeld As Integer) As clsWSIndex
		Get
			Dim X As clsWSIndex
			Dim lCount As Integer
			Index = Nothing
			If mDB Is Nothing Then Exit Property
			If IndexFeld < 0 Then
				'Index mit nicht definierter Feldnummer (-1)
			ElseIf IndexFeld > mControl.Felder Then
				'Index mit nicht definierter Feldnummer
			ElseIf mIsKette OrElse IndexFeld = 0 Then
				Index = New clsWSIndex
				With Index
					.Recordset = Me
					.Temp = True
					.IndexFeld = IndexFeld
				End With
				Exit Property
			Else
				'Anzahl der Indizes
				With mControl
					' Looks for the index definition whose first field equals IndexFeld. If
					' the loop finishes, lCount is Indizes + 1, which means no index exists.
					For lCount = 1 To .Indizes
						If .Index(lCount, 1) = IndexFeld Then Exit For
					Next lCount
					If lCount > .Indizes Then
						'Kein Index auf Feld
					Else
						X = New clsWSIndex
						With X
							.Recordset = Me
							' An index over a selection is marked temporary.
							.Temp = mIsSelection
							.IndexNr = lCount
						End With
						Index = X
					End If
				End With
			End If

		End Get
	End Property

	''' <summary>
	''' Erzeugt einen Recordset, der noch nicht gefüllt ist
	''' </summary>
	''' <remarks>Wird von public-Funktionen innerhalb der Klasse aufgerufen </remarks>
	Public Sub New()
		MyBase.New()
		m_AutowertFeld = -1
		mCount = 0
	End Sub

	Public Sub New(ByVal DB As clsWSDB, ByVal Control As clsControl)
		Me.New()
		mDB = DB
		' Requires a non-null DB.
		m_ReadOnly = mDB.IsReadOnly

		mRecordType = mDB.RecordType
		mControl = Control
	End Sub

	''' <summary>
	''' Erzeugen eines Recordsets, der die Kette enthält, die Kette wird beim ersten Zugriff geladen
	''' </summary>
	''' <param name="Rec">Der Record, aus dem die Kette geladen wird</param>
	''' <param name="FeldNummer">Das Feld, in dem die Kette steht</param>
	Public Sub New(ByVal Rec As clsWSRecord, ByVal FeldNummer As Integer)
		Me.New()
		Dim Laenge As Integer
		mIsKette = True
		mParent = Rec
		mKetteFeldNr = FeldNummer
		mDB = mParent.DB
		m_WorkCopy = mParent.Work
		m_ReadOnly = Not m_WorkCopy AndAlso mParent.ReadOnly
		mControl = mParent.Control.Kette(mKetteFeldNr)
		Laenge = mControl.PointerLaenge
		' The pointer is the leading Laenge characters of the parent field. A length of 5 is
		' read with IntegerFrom5Byte; any other length goes through IntVal.
		If Laenge = 5 Then
			mKettePointer = IntegerFrom5Byte(Left(mParent.Fields(mKetteFeldNr), Laenge))
		Else
			mKettePointer = IntVal(Left(mParent.Fields(mKetteFeldNr), Laenge))
		End If
		' The chain is therefore loaded during construction. Later calls to CheckKette return
		' at once.
		CheckKette()
	End Sub
	''' <summary>
	''' Speichert eine kette
	''' </summary>
	''' <param name="KettenZeile">Ausgangswerte des Records in einer kette</param>
	''' <param name="Dirty">Array der geänderten Felder</param>
	''' <param name="Deleted">Status wird bestätigt</param>
	''' <param name="Zeilennummer">Satznummer des Records in der Kette</param>
	''' <remarks>Wird aufgerufen, wenn der Record zurückgeschrieben wird 
	''' Die geänderten Felder werden übertragen und die changedIndex-Routine ausgelöst</remarks>
	Friend Sub KettenZeileStore(ByRef KettenZeile() As String, ByRef Dirty() As Boolean, ByVal Deleted As Boolean, ByVal Zeilennummer As Integer)
		Dim lCount As Integer
		If Not mIsKette Then Exit Sub
		For lCount = 0 To mKettenFelder - 1
			If Dirty(lCount) Then
				' Zeilennummer is 1-based. KettenZeile and Dirty are indexed 0 to
				' mKettenFelder - 1, and IndexChange receives 1-based field numbers.
				mKettenInhalt(lCount, Zeilennummer - 1) = KettenZeile(lCount)
				' InvalidateIndex
				RaiseEvent IndexChange(lCount + 1)
			End If
		Next lCount
		mKetteDeleted(Zeilennummer - 1) = Deleted
		m_Changed = True
		RaiseEvent RecordChange(Zeilennummer)
	End Sub

	Friend Sub KettenZeileLoad(ByRef KettenZeile() As String, ByRef Deleted As Boolean, ByVal Zeilennummer As Integer)
		Dim lCount As Integer
		If Not mIsKette Then Exit Sub
		If Zeilennummer < 1 OrElse Zeilennummer > Count Then
			'Ungültige Satznummer
		Else
			' Replaces the caller's array. An invalid row number leaves KettenZeile and
			' Deleted untouched.
			ReDim KettenZeile(mKettenFelder - 1)
			For lCount = 0 To mKettenFelder - 1
				KettenZeile(lCount) = mKettenInhalt(lCount, Zeilennummer - 1)
			Next lCount
			Deleted = mKetteDeleted(Zeilennummer - 1)
		End If
	End Sub
	''' <summary>
	''' Schreibt die Kette in die Datenbank zurück
	''' </summary>
	''' <remarks>löscht zuerst die markierten Sätze</remarks>
	Private Sub Store()
		' Work copies never write back. RemoveDeleted must run before the write so rows
		' flagged deleted are not stored. m_Changed is cleared only after the parent field has
		' been assigned.
		If Not m_Changed OrElse m_WorkCopy Then Exit Sub
		If mIsKette Then
			If mParent Is Nothing Then
			Else
				RemoveDeleted()
				mParent.Fields(mKetteFeldNr) = mDB.KetteSchreibenIntern(Me)
				m_Changed = False
			End If
		End If
	End Sub

	Public Property Deleted(SatzNr As Integer) As Boolean
		Get
			Deleted = False
			If SatzNr < 1 Then Exit Property
			If SatzNr > Count Then Exit Property
			If mIsKette Then
				Return mKetteDeleted(SatzNr - 1)
			ElseIf mDB Is Nothing Then
			ElseIf mIsSelection Then
				' Field 0 holds the record status: " " is active, any other value counts as
				' deleted. SetState takes the active flag, hence Not newvalue.
				Return mDB.GetField(mRecNr(SatzNr), 0) <> " "
			Else
				Return mDB.GetField(SatzNr, 0) <> " "
			End If

		End Get
		Set(ByVal newvalue As Boolean)
			Dim X As clsWSRecord
			X = Nothing
			If [ReadOnly] Then Exit Property
			If SatzNr < 1 Then Exit Property
			If SatzNr > Count Then Exit Property
			If mIsKette Then
				If mKetteGeladen Then
					If Not m_WorkCopy Then
						X = mDB.FindRecord(Me, SatzNr)
					End If
					If Not X Is Nothing Then
						X.Deleted = newvalue
					End If
					mKetteDeleted(SatzNr - 1) = newvalue
					m_Changed = True
				End If
			ElseIf mDB Is Nothing Then
			ElseIf mIsSelection Then
				mDB.SetState(mRecNr(SatzNr), Not newvalue)
			Else
				mDB.SetState(SatzNr, Not newvalue)
			End If

		End Set
	End Property
	''' <summary>
	''' Sichert geänderte Sätze im Recordset
	''' </summary>
	''' <remarks>Für eine Kette wird der Recordset zurückgeschrieben
	''' Bei einem Datenbankrecordset wird nur der Cache zurückgeschrieben </remarks>
	Public Sub Update()
		Store()
	End Sub
	''' <summary>
	''' Löscht Sätze aus der Kette (Der Datensatz wird nur markiert)
	''' </summary>
	Private Sub RemoveDeleted()
		Dim lCount As Integer
		Dim lDelCount As Integer
		Dim lCount2 As Integer
		Dim LastCount As Integer
		' Compacts the chain in place. Example: rows A,B*,C,D*,E (deleted marked *) become
		' A,C,E. NewRecordNumber(3,2) and NewRecordNumber(5,3) are raised with 1-based
		' numbers.
		LastCount = Count - 1
		If LastCount >= 0 Then
			For lCount = 0 To LastCount
				If mKetteDeleted(lCount) Then
					lDelCount = lDelCount + 1
				Else
					'Feldinhalt aufrücken lassen
					If lDelCount > 0 Then
						For lCount2 = 0 To mKettenFelder - 1
							mKettenInhalt(lCount2, lCount - lDelCount) = mKettenInhalt(lCount2, lCount)
						Next lCount2
						RaiseEvent NewRecordNumber(lCount + 1, lCount - lDelCount + 1)
					End If
				End If
			Next lCount
			'
			If lDelCount > 0 Then
				' True when at least one row survives. Otherwise both arrays are erased and
				' Count becomes 0. The ReDim without Preserve resets every deleted flag to
				' False, which matches the compacted rows.
				If LastCount >= lDelCount Then
					ReDim Preserve mKettenInhalt(mKettenFelder - 1, LastCount - lDelCount)
					ReDim mKetteDeleted(LastCount - lDelCount)
				Else
					Erase mKettenInhalt
					Erase mKetteDeleted
				End If
				RaiseEvent IndexChange(0)
				RaiseEvent Changed()
			End If
		End If
	End Sub

	''' <summary>
	'''  Einen RecordSet erweitern
	''' </summary>
	''' <remarks>zuerst den neuen Record anhängen, dann den Index verändern, um seinen Wert zu speichern</remarks>
	Public Function Add(Optional ByVal Vorneanhaengen As Boolean = False) As clsWSRecord
		Dim lOldLength As Integer
		Dim lCount As Integer
		Dim lCount2 As Integer
		Add = Nothing
		If mDB Is Nothing Then Exit Function
		If mIsKette Then
			On Error Resume Next
			' On an erased or never-filled chain UBound fails. The error is swallowed, so
			' lOldLength stays 0 and the first row is created.
			lOldLength = UBound(mKettenInhalt, 2) + 1
			On Error GoTo 0
			' ReDim Preserve can only change the last dimension, so the field count must stay
			' the same. The new row is slot lOldLength (0-based).
			ReDim Preserve mKettenInhalt(mKettenFelder - 1, lOldLength)
			ReDim Preserve mKetteDeleted(lOldLength)
			If Vorneanhaengen Then
				' Copies from the end downward so no row is overwritten before it has been
				' moved.
				For lCount = lOldLength To 1 Step -1
					For lCount2 = 0 To mKettenFelder - 1
						mKettenInhalt(lCount2, lCount) = mKettenInhalt(lCount2, lCount - 1)
					Next lCount2
					mKetteDeleted(lCount) = mKetteDeleted(lCount - 1)
				Next lCount
				For lCount2 = 0 To mKettenFelder - 1
					mKettenInhalt(lCount2, 0) = Nothing
				Next lCount2
				mKetteDeleted(0) = False
				'Findrecord löst einen Findevent aus
				mDB.FindRecord(Me, -1)
				Add = Record(1)
				' InvalidateIndex
				RaiseEvent IndexChange(0)
			Else
				' InvalidateIndex
				Add = Record(lOldLength + 1)
				RaiseEvent IndexChange(0)
			End If
			RaiseEvent Changed()
		ElseIf mDB Is Nothing Then
		Else
			' For selections the record is added to the database only; mRecNr is not changed
			' here.
			Add = mDB.Add
		End If
	End Function

	''' <summary>
	''' Recordset löschen 
	''' </summary>
	''' <returns>Die Anzahl der gelöschten Datensätze</returns>
	''' <remarks>Schreibt nur bei Ketten zurück, bei Selektion wird nur die Selektion gelöscht</remarks>
	Public Function Clear() As Integer
		Clear = 0
		If mIsKette Then
			' Returns the row count before erasing. Because m_Changed is set, the next Update
			' writes an empty chain. A full-table set returns 0 and is left as it is.
			Clear = Count
			Erase mKettenInhalt
			Erase mKetteDeleted
			m_Changed = True
			RaiseEvent IndexChange(0)
			RaiseEvent Changed()
		ElseIf mIsSelection Then
			Clear = mCount
			mCount = 0
			mMax = 64
			ReDim mRecNr(mMax)
		End If
	End Function

	Public Function Remove(ByVal SatzNr As Integer) As Boolean
		Dim lCount As Integer
		Dim lICount As Integer
		Dim i As Integer
		Remove = False
		If mIsKette Then
			'Datensatz aus einer Kette eliminieren
			'Dabei muss der Index verschoben werden. Wir arbeiten ohne Movednext daher default
			i = Count - 1
			' i is the last 0-based row index. An out-of-range SatzNr raises error 63 instead
			' of returning False.
			If SatzNr < 1 OrElse SatzNr > Count Then
				'Ungültiger Index
				Err.Raise(63, TypeName(Me), "Satz " & SatzNr & " ist nicht in der Kette mit " & i + 1 & " Sätzen enthalten.")
			ElseIf i >= 0 Then
				' Moves every later row down by one. Example: with 4 rows, removing 2 moves
				' rows 3 and 4 to 2 and 3, and raises NewRecordNumber(3,2) and
				' NewRecordNumber(4,3).
				For lCount = SatzNr To i
					For lICount = 0 To mKettenFelder - 1
						mKettenInhalt(lICount, lCount - 1) = mKettenInhalt(lICount, lCount)
					Next lICount
					mKetteDeleted(lCount - 1) = mKetteDeleted(lCount)
					RaiseEvent NewRecordNumber(lCount + 1, lCount)
				Next lCount
				' i = 0 means the only row was removed, so the arrays are erased rather than
				' resized to a negative bound.
				If i > 0 Then
					ReDim Preserve mKettenInhalt(mKettenFelder - 1, i - 1)
					ReDim Preserve mKetteDeleted(i - 1)
				Else
					Erase mKettenInhalt
					Erase mKetteDeleted
				End If
				m_Changed = True
				RaiseEvent IndexChange(0)
				RaiseEvent Changed()
				Remove = True
			End If
		ElseIf mIsSelection Then
			' Returns False when SatzNr is not in the selection. Capacity is not reduced; only
			' mCount shrinks and the freed slot is zeroed.
			For lICount = 1 To mCount
				If mRecNr(lICount) = SatzNr Then
					'Gefunden: jetzt löschen
					For lCount = lICount To mCount - 1
						mRecNr(lCount) = mRecNr(lCount + 1)
					Next lCount
					mRecNr(mCount) = 0
					mCount -= 1
					Return True
				End If
			Next lICount
		End If
	End Function

	Public ReadOnly Property KetteWSIO() As WSIO()
		Get
			'Diese Funktion ist noch nicht aktiv
			KetteWSIO = Nothing
			Err.Raise(5, "clsWSRecordSet", "KetteWSIO nicht nutzen. Stattdessen RS.Control. ...")
		End Get
	End Property
	''' <summary>
	''' Gibt die Satznummern der Sätze im Recordset zurück
	''' </summary>
	''' <param name="RecNr">Dem RecordArray darf nicht dimensioniert sein</param>
	''' <returns>Die Anzahl der Sätze</returns>
	''' <remarks>Funktion nur die eine Selektion ausgelegt
	''' </remarks>
	Friend Function GetRecords(ByRef RecNr() As Integer) As Integer
		GetRecords = 0
		If Not mIsSelection Then
		Else
			' Arrays are reference types, so the caller shares mRecNr, including unused slots.
			' Only positions 1 to the returned count are valid.
			RecNr = mRecNr
			GetRecords = mCount
		End If
	End Function

	Public Function CreateIndex(ByVal Feld1 As Integer, ByVal Feld2 As Integer, ByVal Feld3 As Integer) As clsWSIndex
		If mDB Is Nothing Then
			Return Nothing
		Else

		End If
	End Function
	''' <summary>
	''' Erzeugt eine neue Selektion für einen Recordset, es wird eine neue Selektion erzeugt
	''' </summary>
	Public Function GetSelectedRecords(ByVal Condition As iRecordChecker) As clsWSRecordSet
		Dim X As clsWSRecord
		Dim lCount As Integer
		GetSelectedRecords = Nothing
		If mIsKette OrElse mDB Is Nothing Then Exit Function
		GetSelectedRecords = New clsWSRecordSet(mDB, mControl)
		With GetSelectedRecords
			.IsSelection = True
			.Work = m_WorkCopy
			' With no Condition the new selection stays empty. Chains and sets without a
			' database get Nothing.
			If Not Condition Is Nothing Then
				For lCount = 1 To Count
					X = Record(lCount)
					If Condition.Okay(X) Then
						.InsertRecord(X.Satznummer)
					End If
					X = Nothing
				Next lCount
			End If
		End With
	End Function
	''' <summary>
	''' Erzeugt einen Unterrecordset mit den Sätzen, die die Bedingung erfüllen, der Title muss im Index liegen
	''' </summary>
	Public Function GetSelection(ByVal Condition As String) As clsWSRecordSet
		Dim X As clsWSRecord
		Dim lCount As Integer

		If Not mIsKette AndAlso Not mDB Is Nothing Then
			GetSelection = New clsWSRecordSet(mDB, mControl)
			With GetSelection
				.IsSelection = True
				.Work = m_WorkCopy
				' An empty Condition leaves the new selection empty.
				If Len(Condition) > 0 Then
					For lCount = 1 To Count
						X = Record(lCount)
						If CheckRecord(X) Then
							.InsertRecord(X.Satznummer)
						End If
						X = Nothing
					Next lCount
				End If
			End With
		End If
	End Function

	Private Function CheckRecord(ByVal R As clsWSRecord) As Boolean
		Return False
	End Function
	''' <summary>
	''' Ein Unterrecordset mit Feldwerten in einem bestimmten WertIntervall erzeugen
	''' </summary>
	''' <param name="Feld">Feld mit Index</param>
	''' <remarks>Erstellt eine neue Selektion</remarks>
	Public Function GetRange(ByVal Feld As Integer, ByVal Start As String, ByVal Ende As String, _
			Optional ByVal Condition As iRecordChecker = Nothing) As clsWSRecordSet
		Dim X As clsWSRecord
		Dim StartNr As Integer
		Dim EndNr As Integer
		Dim lCount As Integer
		Dim SatzNr As Integer
		Dim Index As clsWSIndex
		Dim Value As String
		If Not mIsKette Then
			GetRange = New clsWSRecordSet(mDB, mControl)
			With GetRange
				.IsSelection = True
				.KettenFeldNr = mKetteFeldNr ' Recordset identifizieren 
				.Work = m_WorkCopy
				If Feld = 0 Then
					StartNr = IntVal(Start)
					EndNr = IntVal(Ende)
					' A start beyond the set returns the new, still empty selection.
					If StartNr > Me.Count Then Exit Function
					If StartNr <= 0 Then
						StartNr = 1
					ElseIf StartNr > Me.Count Then
						StartNr = Me.Count + 1
					End If
					' An end of 0 or less, or beyond the set, means up to the last position.
					' Start "0" with Ende "0" selects everything.
					If EndNr <= 0 OrElse EndNr > Me.Count Then EndNr = Me.Count
					For lCount = StartNr To EndNr
						'gibt es  bereits einen Satz an der Position lCount im Index des Recordsets? Dann holen
						'Ansonsten erzeugt der Recordset den Satz
						If mIsSelection Then
							SatzNr = mRecNr(lCount)
						Else
							SatzNr = lCount
						End If
						If Not Condition Is Nothing Then
							If Condition.Okay(Me.Record(lCount)) Then
								.InsertRecord(SatzNr)
							End If
						Else
							.InsertRecord(SatzNr)
						End If
					Next
				ElseIf Feld > mControl.Felder Then
					'Ungültiger Index
				ElseIf Start > Ende Then
					'Ungültiger Index
				Else
					Index = Me.Index(Feld)
					If Index Is Nothing Then
						'Kein Index aufgetrasen
						For lCount = 1 To Count
							X = Record(lCount)
							Value = X.Fields(Feld)   'Rechenzeitfresser!
							' String comparison, inclusive at both ends.
							If (Value >= Start) AndAlso (Value <= Ende) Then
								If Not Condition Is Nothing Then
									If Condition.Okay(X) Then
										.InsertRecord(X.Satznummer)
									End If
								Else
									.InsertRecord(X.Satznummer)
								End If
							End If
							X = Nothing
						Next lCount
					Else 'Index aufgetragen
						'StartPosition im Index suchen und aufsteigend ausgeben, bis die Bedingung
						'nicht mehr erfüllt ist
						StartNr = Index.GetPosition(Start, False)
						EndNr = Index.GetPosition(Ende, True)
						For lCount = StartNr To EndNr
							If mIsSelection Then
								SatzNr = mRecNr(lCount)
							Else
								SatzNr = Index.Satznummer(lCount)
							End If
							If Not Condition Is Nothing Then
								If Condition.Okay(mDB.Record(SatzNr, False, False)) Then
									.InsertRecord(SatzNr)
								End If
							Else
								.InsertRecord(SatzNr)
							End If
						Next lCount
					End If
				End If
			End With
		End If
	End Function

	Public Sub AddRecords(ByVal Records() As Integer)
		Dim lCount As Integer
		For lCount = LBound(Records) To UBound(Records)
			AddRecords(Records(lCount))
		Next lCount
	End Sub
	''' <summary>
	''' Nimmt zusätzliche Sätze in eine Selektion auf
	''' </summary>
	Public Sub AddRecords(ByVal Record As Integer)
		If mIsSelection AndAlso Not mDB Is Nothing Then
			' Refreshes the cached database size so records added since the last insert are
			' accepted.
			mDBCount = mDB.AnzahlDSaetze
			InsertRecord(Record)
		Else
			Err.Raise(5, TypeName(Me), "Nur einer Selektion können Datensätze hinzugefügt werden")
		End If
	End Sub

	Public Sub AddRecords(ByVal Records() As Long)
		Dim lCount As Integer
		For lCount = LBound(Records) To UBound(Records)
			AddRecords(Records(lCount))
		Next lCount
	End Sub
	Public Sub AddRecords(ByVal Record As Long)
		If mIsSelection AndAlso Not mDB Is Nothing Then
			mDBCount = mDB.AnzahlDSaetze
			' CInt raises an OverflowException for values outside the Integer range.
			InsertRecord(CInt(Record))
		Else
			Err.Raise(5, TypeName(Me), "Nur einer Selektion können Datensätze hinzugefügt werden")
		End If
	End Sub
	''' <summary>
	''' Nimmt zusätzliche Sätze in eine Selektion auf
	''' </summary>
	Public Sub AddRecords(ByVal Records() As Short)
		Dim lCount As Integer
		For lCount = LBound(Records) To UBound(Records)
			AddRecords(Records(lCount))
		Next lCount
	End Sub
	''' <summary>
	''' Nimmt zusätzlich einen Satz in eine Selektion auf
	''' </summary>
	''' <param name="Record">Die Satznummer eines Sets</param>
	''' <remarks>Der Satz wird eingefügt</remarks>
	Public Sub AddRecords(ByVal Record As Short)
		If mIsSelection AndAlso Not mDB Is Nothing Then
			mDBCount = mDB.AnzahlDSaetze
			InsertRecord(Record)
		Else
			Err.Raise(5, TypeName(Me), "Nur einer Selektion können Datensätze hinzugefügt werden")
		End If
	End Sub

	Public Sub AddRecords(ByVal Records() As clsWSRecord)
		Dim lCount As Integer
		For lCount = LBound(Records) To UBound(Records)
			AddRecords(Records(lCount))
		Next lCount
	End Sub
	''' <summary>
	''' Nimmt zusätzlich einen Satz in eine Selektion auf
	''' </summary>
	''' <param name="Record">Ein Record des Sets</param>
	''' <remarks>Der Satz wird eingefügt</remarks>
	Public Sub AddRecords(ByVal Record As clsWSRecord)
		If Record Is Nothing Then
			'Ungültiger Formalparameter
		ElseIf mIsSelection AndAlso Not mDB Is Nothing Then
			mDBCount = mDB.AnzahlDSaetze
			InsertRecord(Record.Satznummer)
		Else
			Err.Raise(5, TypeName(Me), "Nur einer Selektion können Datensätze hinzugefügt werden")
		End If
	End Sub

	Public Sub AddRecords(ByVal RecordSets() As clsWSRecordSet)
		For Each RS As clsWSRecordSet In RecordSets
			AddRecords(RS)
		Next RS
	End Sub
	''' <summary>
	''' Erzeugt die Summe mit einem zweiten Recordset, duplikate werden ignoriert
	''' </summary>
	Public Sub AddRecords(ByVal RecordSet As clsWSRecordSet)
		Dim X As clsWSRecord
		If RecordSet Is Nothing Then
			'Ungültiger Formalparameter
		ElseIf mIsSelection AndAlso Not mDB Is Nothing Then
			mDBCount = mDB.AnzahlDSaetze
			For Each X In RecordSet
				' Insert sets records in mrecnr()
				InsertRecord(X.Satznummer)
			Next X
		Else
			Err.Raise(5, TypeName(Me), "Nur einer Selektion können Datensätze hinzugefügt werden")
		End If
	End Sub
	''' <summary>
	''' Fügt einen Datensatz der Selektion hinzu
	''' </summary>
	''' <remarks>Dabei muss die Selektion resoertiert werden</remarks>
	Friend Sub InsertRecord(ByVal SatzNr As Integer)
		Dim Pointer As Integer
		Dim lCount As Integer
		Dim mBase As Integer
		'Wenig rechnenintensiv, daher KEIN Bezug auf eine andere Funktion
		If mDBCount <= 0 Then mDBCount = mDB.AnzahlDSaetze
		' Numbers outside 1..mDBCount are ignored without error. mDBCount is cached and only
		' refreshed when it is zero or less, or by AddRecords.
		If SatzNr <= 0 OrElse SatzNr > mDBCount Then Exit Sub
		mBase = 1
		' mRecNr(1..mCount) is kept in ascending order, so the scan runs from the end and
		' stops at the first smaller number. Ascending inserts therefore cost one comparison.
		' A number already present leaves the selection unchanged.
		For lCount = mCount To 1 Step -1
			If mRecNr(lCount) < SatzNr Then
				mBase = lCount + 1
				Exit For
			ElseIf mRecNr(lCount) = SatzNr Then
				Exit Sub
			End If
		Next lCount
		mCount += 1
		'Die Arraygröße ggf ausweiten
		If mCount > mMax Then
			' Grows capacity by a third: 64 becomes 85, then 113. ReDim Preserve keeps the
			' existing numbers. Slot 0 stays unused because positions in mRecNr are 1-based.
			mMax += mMax \ 3
			ReDim Preserve mRecNr(mMax)
		End If
		'Elemente absenken
		For lCount = mCount To mBase + 1 Step -1
			' Shifts the tail up one slot to open position mBase. Example: inserting 8 into
			' [3,7,9] moves 9 to slot 4 and puts 8 in slot 3.
			mRecNr(lCount) = mRecNr(lCount - 1)
		Next lCount
		mRecNr(mBase) = SatzNr
	End Sub
	''' <summary>
	''' Setzt die Zuordnung der Ereignisse des Recordsets und des Datenbank
	''' </summary>
	''' <param name="RecordSet">Sobald ein RS auf eine Datenbank zeigt wird er Filter erzeugt</param>
	Private Sub mDB_HalloRecordSet(ByRef RecordSet As clsWSRecordSet) Handles mDB.HalloRecordSet
		' Only a full-table set answers the request, by handing back itself.
		If mIsSelection OrElse mIsKette Then Exit Sub
		RecordSet = Me
	End Sub
	''' <summary>
	''' Ereignis übergibt den RecordSet, in den der Satz zugeordnet wird
	''' </summary>
	''' <param name="Index">FeldNummer</param>
	''' <param name="RS">Recordset, der vom Datenbank eröffnet wird</param>
	''' <remarks>Dient der Zuordnung des neu geschriebenen Satz in einer Kette
	''' Sonderfunktion für Indizes im Zusammenhang mit der Löschfunktion und Folgefunktion für Indizes</remarks>
	Private Sub mDB_HalloRS(ByVal Record As clsWSRecord, ByVal Index As Integer, ByRef RS As clsWSRecordSet) Handles mDB.HalloRS
		' -3 detaches only chain sets. -2 resets every set but releases the database only for
		' selections. Index 0 and the chain field number are handled only for the parent
		' record.
		If Index = -3 Then 'On Load Event für Result-Selection
			If mParent Is Nothing Then Exit Sub
			mDB.FindRecord(Me, -2)   'Reset Selection
			RaiseEvent HalloIndex(-2, Nothing)
			mParent = Nothing
			mControl = Nothing
			mDB = Nothing
			RaiseEvent Invalidated()
		ElseIf Index = -2 Then
			mDB.FindRecord(Me, -2)   'Reset Selection
			RaiseEvent HalloIndex(-2, Nothing)
			If Not mParent Is Nothing Then
				mControl = Nothing
				mParent = Nothing
			End If
			If mIsSelection Then
				mControl = Nothing
				mDB = Nothing
			End If
			RaiseEvent Invalidated()
		ElseIf Not (Record Is mParent) Then
			Exit Sub
		ElseIf Index = 0 Then
			mDB.FindRecord(Me, 0)   'Reset Rec
			RaiseEvent HalloIndex(-2, Nothing)
			mParent = Nothing
			mControl = Nothing
			mDB = Nothing
			RaiseEvent Invalidated()
		ElseIf Index = mKetteFeldNr Then
			RS = Me
		End If
	End Sub

	Private Sub mDB_Packed() Handles mDB.Packed
		RaiseEvent IndexChange(0)
		RaiseEvent Changed()
	End Sub

	Private Sub mDB_RecordChange(ByVal SatzNr As Integer) Handles mDB.RecordChange
		RaiseEvent RecordChange(SatzNr)
	End Sub

	Private Sub clsWSRecordSet_DisposeWS() Handles MyBase.DisposeWS
		' Pending chain edits are written before mDB and mParent are released, because Store
		' needs both of them.
		If m_Changed Then Store()
		If Not mDB Is Nothing Then mDB = Nothing
		mParent = Nothing
		mControl = Nothing
		Erase mRecNr
		Erase mKetteDeleted
	End Sub

	Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
		Return New SetEnumerator(Me)
	End Function

	Public Function GetEnumerator() As IEnumerator(Of clsWSRecord) Implements IEnumerable(Of clsWSRecord).GetEnumerator
		Return New SetEnumerator(Me)
	End Function

End Class
