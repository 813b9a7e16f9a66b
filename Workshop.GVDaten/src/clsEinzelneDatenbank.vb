Imports Workshop.WSRtmNet

''' <summary> Gegenereller Zugriff zu GV lizenzierten Datenbanken</summary>
''' <remarks>
'''   <list type="table">
'''     <listheader>
'''     <term>Version</term>
'''     <description>Fehler und gemachte Änderungen</description>
'''     </listheader>
''' 
'''     <item>
'''       <term>1.01</term>
'''       <description>
'''        - Folgende Eigenschaften wurden implementiert:
'''        Fehler (Lesen)Type DBFehler ist ein Enum das den Status der DB beinhaltet.
'''        AnzahlFelder (Lesen) Gibt die Anzahl der Felder wieder.
'''        Index (Leses/Schreiben) zum zugriff zu den Datensätzen. Lesen geht ohne Probleme. Schreiben klappt aber die 
'''        Daten werden nicht sofort gesezt, warten bis ein lese operation auf den Index ausgeführt wird ohne das davor 
'''        geschrieben wurde.
'''        Deshalb ist eine explizite Commit() Methode implementiert.
'''        - Folgende Methoden wurden implementiert
'''        Commit() (Löst ein fehlenden schreibvorgang direkt aus)
'''        - Parameter Maske und SyncAlways als Functionsaufruf hinzugefügt
'''        - Aufruffunction Init()
'''       </description>
'''     </item>
'''   </list>
''' </remarks>
Public Class clsEinzelneDatenbank

	'Einträge im Header der Datei:
	Private Const FRMRELEASE As String = "1.01"
	Private Const FRMDATE As String = "23.04.2008"
	Private Const FRMERSTELLTVON As String = "Max Mustermann|Erika Beispiel"

	''' <summary>Aktuelle DB</summary>
	Private DB As clsWSDB

	''' <summary>enthält den Pfad zur DB-Datei</summary>
	Private mDatei As String

	''' <summary>Optional. Legt fest, das bei Änderung die Daten sofort nach wensel
	Private mSyncAlways As Boolean

	''' <summary>Enhält den Zeitpunk des lesen oder schreiben der Daten</summary>
	Private mTimeStamp As Date

	''' <summary>Enhält den Zeitstempel des lesen der Letzten Version</summary>
	Private mFileTime As Date

	''' <summary>Enthält den Dateninhalt</summary>
	Private Daten() As String

	''' <summary>Enthält Information, ob sicht die Daten verändert haben</summary>
	Private mChanged As Boolean

	''' <summary>Characteristiken des Aktuellen Systems 
	Private Felder() As WSIO

	''' <summary>Status der Datenbank nach dem Öffnen (Fehler)</summary>
	Public Enum DBFehler
		DBKeinFehler = 0
		DBNichtVorhanden
		DBMussUpgedatetWerden
		DBWurdeUpgedatet
		DBWurdeNeuErzeugt
	End Enum

	Private mFehler As DBFehler

	Public Sub New(ByVal DB As String)

		mFehler = Init(DB)

	End Sub

	Public Sub New(ByVal DB As String, ByVal Maske As String)

		mFehler = Init(DB, Maske)

	End Sub

	Public Sub New(ByVal DB As String, ByVal Maske As String, ByVal SyncAlways As Boolean)

		mFehler = Init(DB, Maske, SyncAlways)

	End Sub

	Public Sub New(ByVal DB As String, ByVal Maske As String, ByVal SyncAlways As Boolean, ByVal OhneDBUpdate As Boolean)

		mFehler = Init(DB, Maske, SyncAlways, OhneDBUpdate)

	End Sub

	Public Sub Dispose()

		If Not DB Is Nothing Then DB.Dispose()

	End Sub

	Public Function Version() As String

		Version = FRMRELEASE & "|" & FRMDATE & "|" & FRMERSTELLTVON

	End Function

	Public ReadOnly Property Fehler() As DBFehler
		Get
			Fehler = mFehler
		End Get
	End Property

	Private Function Init(ByVal DBDatei As String, Optional ByVal Maske As String = Nothing,
												Optional ByVal SyncAlways As Boolean = False, Optional ByVal OhneDBUpdate As Boolean = True) As DBFehler

		Dim i As Integer
		Dim bPrefix As String = String.Empty

		' The extension is matched case-insensitively: "Kunden" becomes "Kunden.DBD", while
		' "x.dbd" is kept.
		If UCase(Right$(DBDatei, Len(".DBD"))) <> ".DBD" Then DBDatei = DBDatei & ".DBD"

		mDatei = DBDatei
		mSyncAlways = SyncAlways
		' mTimeStamp is still the default date here, so this first check always passes the
		' 5-second throttle.
		CheckState()

		If mFehler = DBFehler.DBKeinFehler Or mFehler = DBFehler.DBNichtVorhanden Then
			WSErase(Felder)
			' Ohne Maske können wir Feldnamen, Feldtyp und -länge nicht ermitteln
			If Len(Maske) > 0 Then ReadCTLFromDB(Maske, Felder, i, bPrefix)
			If IsBound(Felder) Then
				Dim Fehler As Boolean
				Select Case mFehler
					Case DBFehler.DBNichtVorhanden
						Fehler = True
					Case Else
						' Prüfung ob DB vorhanden
						If Not DB Is Nothing Then
							' Prüfung ob Felder gleich
							If UBound(Felder, 1) <> DB.Control.Felder AndAlso Not OhneDBUpdate Then
								mFehler = DBFehler.DBMussUpgedatetWerden
								Fehler = True
							Else
								Fehler = False
								mFehler = DBFehler.DBKeinFehler
							End If
						End If
				End Select
				If Fehler Then
					If Not DB Is Nothing Then DB.Dispose()
					DB = Nothing
					clsRtm.DB_Create(DBDatei, Felder, i, bPrefix)
					If mFehler = DBFehler.DBMussUpgedatetWerden Then
						mFehler = DBFehler.DBWurdeUpgedatet
					ElseIf mFehler = DBFehler.DBNichtVorhanden Then
						mFehler = DBFehler.DBWurdeNeuErzeugt
					End If
					' Resetting the time stamp forces the following CheckState past the throttle,
					' so the new file is read at once.
					mTimeStamp = New Date
					CheckState()
				End If
				Init = mFehler
			Else
				Init = mFehler
			End If
		End If

	End Function

	Public ReadOnly Property AnzahlFelder() As Integer
		Get
			CheckState()
			If Not DB Is Nothing Then
				AnzahlFelder = DB.Control.Felder
			Else
				AnzahlFelder = 0
			End If
		End Get
	End Property

	Default Public Property Item(ByVal Index As Integer) As String
		Get
			CheckState()
			' Fields are numbered from 1. An out-of-range read returns Nothing, and an
			' out-of-range write is ignored.
			If Index > 0 AndAlso Index <= UBound(Daten) Then
				Item = Daten(Index)
			Else
				Item = Nothing
			End If
		End Get
		Set(ByVal Wert As String)
			CheckState()
			If Index > 0 And Index <= UBound(Daten) Then
				Daten(Index) = Wert
				mChanged = True
				' Otherwise the value stays only in Daten until Commit.
				If mSyncAlways Then
					SchreibDaten()
				End If
			End If
		End Set
	End Property

	Public Sub Commit()
		SchreibDaten()
	End Sub

	Private Sub CheckState()
		Dim aTimeStamp As Date = Now
		' The file is checked again at most once every 5 seconds unless SyncAlways is set. A read
		' 3 seconds after the last check uses the cached Daten.
		If mSyncAlways Or (aTimeStamp - mTimeStamp).TotalSeconds > 5 Then
			mTimeStamp = aTimeStamp
			' mDatei is a folder. A changed time stamp on Data.wsd means another writer changed
			' the data, so it is read again.
			If Exist(MakePath({mDatei, "*.*"})) Then
				If Exist(MakePath({mDatei, "Data.wsd"})) Then
					If FileDateTime(MakePath({mDatei, "Data.wsd"})) <> mFileTime Then LiesDaten()
				Else
					If mFehler = DBFehler.DBWurdeNeuErzeugt Or mFehler = DBFehler.DBMussUpgedatetWerden Or mFehler = DBFehler.DBKeinFehler Then
						LiesDaten()
					End If
				End If
			Else
				mFehler = DBFehler.DBNichtVorhanden
			End If
		End If
	End Sub

	Private Sub LiesDaten()

		Dim i As Integer

		If DB Is Nothing Then
			DB = clsRtm.OpenWSDB(mDatei)
			' Daten gets one slot per field plus the unused slot 0.
			If Not DB Is Nothing Then ReDim Daten(DB.Control.Felder)
		End If
		If Not DB Is Nothing Then

			mFehler = DBFehler.DBKeinFehler
			With DB
				' Only the first record is used. With no record, Daten keeps its previous
				' contents.
				If .AnzahlDSaetze > 0 Then
					With .Record(1)
						For i = 1 To .Control.Felder
							Daten(i) = .Fields(i)
						Next i
					End With
				End If
			End With
			mFileTime = FileDateTime(MakePath({mDatei, "Data.wsd"}))
		Else
			mFehler = DBFehler.DBNichtVorhanden
		End If

	End Sub

	Private Sub SchreibDaten()

		Dim i As Integer
		Dim RS As clsWSRecord

		' If DB is Nothing, mChanged stays True so a later Commit writes the data.
		If mChanged Then
			If Not DB Is Nothing Then
				With DB
					' The first write adds the single record; later writes overwrite record 1.
					If .AnzahlDSaetze < 1 Then
						RS = .Add()
					Else
						RS = .Record(1)
					End If
					For i = 1 To .Control.Felder
						RS.Fields(i) = Daten(i)
					Next i
					RS.Update()
				End With
				mFileTime = Now
				' This also holds off the next file check for 5 seconds.
				mTimeStamp = mFileTime
				mChanged = False
			End If
		End If

	End Sub

End Class
