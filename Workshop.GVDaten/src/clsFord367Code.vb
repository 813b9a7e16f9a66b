' Builds, checks and migrates the FORD367 data folder and serves text labels and print helpers for
' forms and reports. CreateSystem lays out an empty database folder by writing template files that
' Dateianlegen reads from tables of the open Ford database. FordDBUeberpruefen rebuilds an
' outdated FORD367.DBD into a new folder, then RenameFolders keeps the old folder as .SIC and
' gives the new one the old name. The record copying runs inside a progress dialog: its Start
' event starts mIndex.ActionLoop, whose ActionStart and Action events copy records, sharing the
' mIndex, AlteDB, NeueDB, mZusatz and counter fields. GetLabel reads stored texts by ID string
' into an array.
Imports System
Imports System.IO
Imports Workshop.WSRtmNet


''' <summary>Alle Formen und Druckfunktionen, die Daten von Ford367 brauchen, landen hier</summary>
Public Class clsFord367Code
  Inherits WSClass

  ''' <summary>
  ''' Selects what CreateSystem builds: the data folder or the configuration folder; passing -1
  ''' builds the data folder and then the configuration folder.
  ''' </summary>
  Public Enum eOrdner
    ordDaten
    ordKonfiguration
  End Enum

  ''' <summary>
  ''' Copy mode handed to the index loop as Zusatz; mIndex_Action tests for the raw values -1 and 1,
  ''' so these numbers must not change.
  ''' </summary>
  Private Enum eZusatz
    zsFordDBDKorrektur = -1
    zsFordDBDKonvertierung = 1
  End Enum

  Private WithEvents Fortschritt As clsProgress
  Private WithEvents mIndex As clsWSIndex
  Private mConfig As clsFordKonfiguration
  Private AlteDB As clsWSDB
  Private NeueDB As clsWSDB
  Private mZusatz As eZusatz
  Private AnzahlKonvertierteAkten As Integer
  Private EineAkteInProzent As Single
  Private mCounter As Integer
  Private ReadOnly UseRegKey As clsRtm.HKeys


  Public Sub New()
    MyBase.New()

    clsRtm.WSMsgBox("GetSystemMetrics existiert noch nicht")

    ' The configuration is only loaded when a data directory is set; later uses reach mConfig
    ' through ?. and tolerate Nothing.
    If Len(App_DataDir) > 0 Then
      mConfig = New clsFordKonfiguration(False)
    End If

  End Sub

  Public Function DemoString() As String
    Dim i As Integer
    Dim ds As String = String.Empty

    ' Takes the literal two digits at a time, turns each pair into a number and appends the
    ' character with that code.
    For i = 1 To Len("6869777986698283737978") Step 2
      ds &= Chr(clsRtm.IntVal(Mid("6869777986698283737978", i, 2)))
    Next
    Return ds

  End Function

  Public Sub DemoDruck(ByRef Drucker As Druck)
  End Sub

  ''' <summary>
  ''' Only creates a database when the program is not the Ford variant; CreateSystem falls back to
  ''' FORD367.DBD because the path carries no .DBD name.
  ''' </summary>
  Public Function FordDBErstellen() As Boolean

    If FordDeklarationen.IstPrgFord Then
      Return False
    End If

    Return CreateSystem(clsRtm.MakePath(App_DataDir), eOrdner.ordDaten)
  End Function


  Public Function FordDBUeberpruefen() As Boolean
        Dim Abbruch As Boolean

        ' If a SCHROTT.DBD folder is still present, the method returns True at once without
        ' checking or converting anything.
        If Directory.Exists(clsRtm.MakePath(App_DataDir, "SCHROTT.DBD")) Then
            Return True
        End If

        If Not FordGemeinsam.FordDB Is Nothing Then
            Dim Frage As Boolean = False
            Dim Geoeffnet As Boolean

            ' A FORD367.SIK folder takes over as FORD367.DBD and the current one is kept as
            ' SCHROTT.DBD; Frage then forces a rebuild and a second, correcting pass.
            If Directory.Exists(clsRtm.MakePath(App_DataDir, "FORD367.SIK")) Then
                'Muss nun konvertiert werden
                Frage = True
                FordGemeinsam.CloseFordDB()
                clsRtm.Name(clsRtm.MakePath(App_DataDir, "FORD367.DBD"), clsRtm.MakePath(App_DataDir, "SCHROTT.DBD"))
                clsRtm.Name(clsRtm.MakePath(App_DataDir, "FORD367.SIK"), clsRtm.MakePath(App_DataDir, "FORD367.DBD"))
            End If

            ' Rebuilds when the folders were swapped above or the control of the open database has
            ' fewer than 37 fields.
            If Frage OrElse FordGemeinsam.FordDB.Control.Felder < 37 Then

                If FordDeklarationen.IstPrgFord Then

                    Dim DBDFile As String
                    Dim SICFile As String
                    Dim KonvertierungNoetig As Boolean
                    Dim ResFile As String

                    Geoeffnet = False
                    ' With no records there is nothing to copy, so the database is rebuilt in
                    ' place under its own name instead of in FORD367Neu.DBD.
                    KonvertierungNoetig = (FordGemeinsam.FordDB.AnzahlDSaetze = 0)

                    FordGemeinsam.CloseFordDB()

                    DBDFile = clsRtm.MakePath(App_DataDir, "FORD367.DBD")
                    ' Keeps trying to open the old database until it succeeds or the user answers
                    ' No, which sets Abbruch and skips all further work.
                    Do
                        AlteDB = clsRtm.OpenWSDB(DBDFile, True, True)
                        If AlteDB Is Nothing Then
                            If clsRtm.WSMsgBox("Um die Ford367DBD konvertiert zu können, müssen alle Benutzer das Programm verlassen." & vbCr & "Bitte beenden Sie nun alle Instanzen des Programms bis auf diese." & vbCr & "Nochmal versuchen?", "Datenbank prüfen", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Warning_Orange, Nothing) = TaskDialogResult.No Then Abbruch = True
                        Else
                            Geoeffnet = True
                        End If
                    Loop Until Geoeffnet Or Abbruch

                    If Abbruch = False Then
                        If KonvertierungNoetig Then
                            SICFile = "FORD367.DBD"
                            DirectCast(AlteDB, WSDispose)?.Dispose()
                            AlteDB = Nothing
                        Else
                            SICFile = "FORD367Neu.DBD"
                        End If

                        ResFile = clsRtm.MakePath(App_DataDir, SICFile)

                        If CreateSystem(ResFile, eOrdner.ordDaten) Then
                            If KonvertierungNoetig = False Then
                                NeueDB = clsRtm.OpenWSDB(ResFile, False, False)
                                mZusatz = eZusatz.zsFordDBDKonvertierung
                                ' First pass copies every record into the new database; a second
                                ' pass runs only when Frage is set and the correction check below
                                ' picks it.
                                For i As Integer = 1 To 2
                                    If Not NeueDB Is Nothing Then
                                        Select Case mZusatz
                                            Case eZusatz.zsFordDBDKonvertierung
                                                SICFile = "konvertiert!"
                                                mIndex = AlteDB.Records.Index(0)
                                            Case eZusatz.zsFordDBDKorrektur
                                                SICFile = "korrigiert!"
                                                mIndex = AlteDB.Records.Index(0)
                                        End Select
                                        ' AlteDB stays open until mIndex, which reads from it,
                                        ' has been released.
                                        Fortschritt = New clsProgress
                                        EineAkteInProzent = 100 / mIndex.Count
                                        With Fortschritt
                                            .Go(Nothing, clsProgress.ProgressDialogTyp.ProgressBar, "Daten werden " & SICFile, Nothing, 0, False, Nothing)
                                        End With
                                        ' All database handles are released here, before the
                                        ' folders are renamed or deleted in the Select below.
                                        DirectCast(Fortschritt, WSDispose)?.Dispose()
                                        Fortschritt = Nothing
                                        DirectCast(mIndex, WSDispose)?.Dispose()
                                        mIndex = Nothing
                                        DirectCast(AlteDB, WSDispose)?.Dispose()
                                        AlteDB = Nothing
                                        DirectCast(NeueDB, WSDispose)?.Dispose()
                                        NeueDB = Nothing
                                        Select Case mZusatz
                                            Case eZusatz.zsFordDBDKonvertierung
                                                ' Example: FORD367.DBD becomes FORD367.SIC and
                                                ' FORD367Neu.DBD becomes FORD367.DBD.
                                                RenameFolders(DBDFile, ResFile)
                                            Case eZusatz.zsFordDBDKorrektur
                                                With New Scripting.FileSystemObject
                                                    .DeleteFolder(clsRtm.MakePath(App_DataDir, "SCHROTT.DBD"), True)
                                                End With
                                                ' Clearing Frage ends the loop after the correction
                                                ' pass.
                                                Frage = False
                                        End Select
                                    End If
                                    If Frage = False Then Exit For
                                    NeueDB = clsRtm.OpenWSDB(clsRtm.MakePath(App_DataDir, "FORD367.DBD"), False, False)
                                    AlteDB = clsRtm.OpenWSDB(clsRtm.MakePath(App_DataDir, "SCHROTT.DBD"), False, False)
                                    ' Correction runs only if both opened and SCHROTT.DBD holds at
                                    ' least as many records as the rebuilt FORD367.DBD; otherwise
                                    ' both are closed and the loop ends.
                                    If Not NeueDB Is Nothing AndAlso Not AlteDB Is Nothing AndAlso AlteDB.AnzahlDSaetze >= NeueDB.AnzahlDSaetze Then
                                        mZusatz = eZusatz.zsFordDBDKorrektur
                                    Else
                                        DirectCast(NeueDB, WSDispose)?.Dispose()
                                        NeueDB = Nothing
                                        DirectCast(AlteDB, WSDispose)?.Dispose()
                                        AlteDB = Nothing
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' True unless the user gave up waiting for other users to leave the program.
        Return Not Abbruch
    End Function

  ''' <summary>
  ''' Both names lose their .DBD ending so the .SIC and .DBD names can be built from them; an
  ''' existing .SIC backup is deleted first so the rename can take its name.
  ''' </summary>
  Public Sub RenameFolders(OldDBName As String, NewDBName As String)


    OldDBName = Replace(OldDBName, ".DBD", "")
    NewDBName = Replace(NewDBName, ".DBD", "")

    If Len(OldDBName) > 0 AndAlso Len(NewDBName) > 0 Then

      If Directory.Exists(clsRtm.MakePath(App_DataDir, OldDBName & ".SIC")) Then
        Directory.Delete(clsRtm.MakePath(App_DataDir, OldDBName & ".SIC"), True)
      End If

      clsRtm.Name(clsRtm.MakePath(App_DataDir, OldDBName & ".DBD"), clsRtm.MakePath(App_DataDir, OldDBName & ".SIC"))
      clsRtm.Name(clsRtm.MakePath(App_DataDir, NewDBName & ".DBD"), clsRtm.MakePath(App_DataDir, OldDBName & ".DBD"))

    End If

  End Sub


  ''' <summary>
  ''' Datenverzeichnis may end in a database folder name; otherwise FORD367.DBD is used for the data
  ''' part, while the configuration part always uses FORDCNF.DBD next to it.
  ''' </summary>
  Public Function CreateSystem(Datenverzeichnis As String, Optional Ordner As eOrdner = -1) As Boolean

    'erstellt Datenbank aus file sehr entfernt .....
    On Error GoTo Fehler

    Dim Erfolg As Boolean
    Dim alldb As Boolean
    Dim DBDateiName As String
    Dim Datei As String
    Dim d As Integer
    Dim DBName As String = String.Empty

    If Ordner = -1 OrElse Ordner = eOrdner.ordDaten Then
      ' Example: for a path ending in \FORD367Neu.DBD, d moves back to the last separator before
      ' .DBD, DBName becomes FORD367Neu.DBD and Datenverzeichnis keeps only the part before the
      ' separator.
      d = InStr(Datenverzeichnis, ".DBD")
      If (d > 0) Then
        d = InStrRev(Datenverzeichnis, clsCommon.SEP_PATH, d)
        If (d > 0) Then
          DBName = Mid(Datenverzeichnis, d + 1)
          Datenverzeichnis = Left(Datenverzeichnis, d - 1)
        End If
      End If

      ' Dummy is appended so that the directory itself is part of the path handed to CreatePath.
      Erfolg = clsRtm.CreatePath(clsRtm.MakePath(Datenverzeichnis, "Dummy"))
      If Erfolg Then
        If Len(DBName) = 0 Then DBName = "FORD367.DBD"
        DBDateiName = clsRtm.MakePath(Datenverzeichnis, DBName)
        Erfolg = clsRtm.CreatePath(clsRtm.MakePath(DBDateiName, "Dummy"))
        If Erfolg Then
          alldb = True

          ' Three template files for the Ford program, two otherwise; the first one that cannot be
          ' written clears alldb and stops the loop.
          For d = 1 To If(FordDeklarationen.IstPrgFord, 3, 2)
            Select Case d
              Case 1
                Datei = "Control.wsd"
              Case 2
                Datei = "KetteCtl.005"
              Case Else
                Datei = "Adressen.Maske"
            End Select
            If Dateianlegen(DBDateiName, "Ford367DBD", Datei) = False Then alldb = False : Exit For
          Next
        End If
      End If
    End If

    ' With the default -1 the configuration folder is only built after every data file was
    ' written; ordKonfiguration builds it alone.
    If (alldb AndAlso Ordner = -1) OrElse Ordner = eOrdner.ordKonfiguration Then
      alldb = True
      DBDateiName = clsRtm.MakePath(Datenverzeichnis, "FORDCNF.DBD")
      Erfolg = clsRtm.CreatePath(clsRtm.MakePath(DBDateiName, "Dummy"))
      If Dateianlegen(DBDateiName, "FordcnfDBD", "Control.wsd") = False Then Erfolg = False
    End If

    ' Succeeds only when both the last folder creation and all template files worked.
    Return If(Erfolg = True AndAlso alldb = True, True, False)

Fehler:
    ' Reached only on a run-time error, which is raised again with the same number.
    Dim Fehlernummer As Integer = Err.Number
    Err.Raise(Err.Number)
    Exit Function

  End Function

  ''' <summary>
  ''' Daten is erased first; a Typ other than 1 or 2 leaves it erased but still returns True.
  ''' </summary>
  Public Function GetLabel(IDString As String, ByRef Daten As String()) As Boolean
    'GetLabel: läd die Daten aus dem IDStringfile in Daten()

    On Error GoTo Fehler

    Dim SQL As String
    Dim D As WSDatareader
    Dim Typ As Integer, i As Integer
    Dim anz As Integer

    Erase Daten
    ' Single quotes are doubled so the ID string stays one SQL literal.
    SQL = "SELECT * FROM IDStrings WHERE IDString = '" & Replace(IDString, "'", "''") & "'"
    D = FordGemeinsam.OpenFordDB(SQL, 0)
    If D Is Nothing Then Return False
    Typ = D.Item("Typ")
    TryCast(CObj(D), IDisposable)?.Dispose()

    'Jetzt die Typ-Varianten eigenst behandeln

    D = FordGemeinsam.OpenFordDB("SELECT IDStrings.IDString, Texte.Text FROM IDStrings INNER JOIN Texte ON IDStrings.ID = Texte.StringID" &
             " WHERE IDStrings.IDString='" & Replace(IDString, "'", "''") & "' ORDER BY Texte.ID", anz)

    ' The reader stands on the first row when opened, so each loop reads the field before calling
    ' Read; the loops take anz as the number of joined rows.
    Select Case Typ
      Case 1
        ' Typ 1: one text per row in Daten(1) to Daten(anz); index 0 stays empty.
        ReDim Daten(anz)
        For i = 1 To anz
          With D
            Daten(i) = .Item("Text").ToString
            .Read()
          End With

        Next
      ' Typ 2: all rows are joined into Daten(1); only a single-row text has its line breaks
      ' removed.
      Case 2
        ReDim Daten(1)
        Select Case anz
          Case 1
            With D
              Daten(1) = .Item("Text").ToString
            End With

            Daten(1) = Replace(Daten(1), vbCrLf, "")
          Case Else

            For i = 1 To anz
              With D
                Daten(1) &= .Item("Text").ToString
                .Read()
              End With
            Next

        End Select
    End Select

    TryCast(CObj(D), IDisposable)?.Dispose()
    Return True

Fehler:
    TryCast(CObj(D), IDisposable)?.Dispose()
    Select Case Err.Number
      ' A missing record ends with Nothing, which the Boolean result turns into False.
      Case 3021 'Datensatz nicht definiert
        Return Nothing
      Case Else
        Err.Raise(Err.Number)
    End Select

  End Function

  ''' <summary>
  ''' Looks up Datei by name in the table named by Ordner and writes its Dateiinhalt column to
  ''' Pfad\Datei; an empty content writes nothing and returns False.
  ''' </summary>
  Private Function Dateianlegen(Pfad As String, Ordner As String, Datei As String) As Boolean
    'Dateianlegen: kopiert Datei von der DB in ein Verzeichnis
    'wird für das Anlegen der Datenbank benötigt

    Dim SQL As String
    Dim D As WSDatareader
    Dim DInhalt As String
    Dim oDatei As StreamWriter
    Dim Erfolg As Boolean

    SQL = "SELECT * FROM " & Ordner & " WHERE Dateiname = '" & Replace(Datei, "'", "''") & "'"

    D = FordGemeinsam.OpenFordDB(SQL, 0)
    If D Is Nothing Then Return False

    DInhalt = D.Item("Dateiinhalt").ToString
    TryCast(CObj(D), IDisposable)?.Dispose()

    If Len(DInhalt) > 0 Then
      oDatei = clsRtm.OpenWrite(clsRtm.MakePath(Pfad, Datei))
      If oDatei Is Nothing Then Return False
      Erfolg = True
      clsRtm.WS_Print(oDatei, DInhalt)
      clsRtm.WS_Close(oDatei)
    End If

    Return Erfolg

  End Function

  'Ford367Konvertierung: es wird alles neu aufgebaut, inclusive der Daten
  'von alt nach neu

  'Ford367Korrektur: es werden alte akten, die nicht mehr existieren, gelöscht,
  'und neue kommen dazu


  Private Sub Fortschritt_StarteVorgang(ProgressID As Integer) Handles Fortschritt.Start
    ' Runs the copy loop over mIndex when the progress dialog starts, passing the current copy
    ' mode as Zusatz.
    mIndex.ActionLoop(Nothing, Nothing, True, CObj(mZusatz), False)
  End Sub

  Private Sub mIndex_Action(Record As clsWSRecord, ByRef Zusatz As Object) Handles mIndex.Action
    Dim Neu As clsWSRecord
    Dim i As Integer
    Dim Kopieren As Boolean

    mCounter += 1

    Fortschritt.HinweisText = "Konvertiere Akte " & mCounter & " / " & mIndex.Count
    ' Example: with 400 records each one adds 0.25, so record 200 shows 50 percent.
    Fortschritt.ProgressValue = clsRtm.IntVal(mCounter * EineAkteInProzent)

    Select Case Zusatz
      Case -1
        ' Correction mode: the old record is looked up by its field 1 in index 1 of the new
        ' database and copied only when no match is found.
        Neu = NeueDB.Records.Index(1).FindRecord(Record.Fields(1), Nothing, Nothing, False)
        If Neu Is Nothing Then Kopieren = True
      Case 1
        Kopieren = True
      Case Else

    End Select
    If Kopieren Then
      Neu = NeueDB.Records.Add(False)
      If Not Neu Is Nothing Then
        ' Field 0 is always copied; other fields are skipped when their type in the new control is
        ' 38 or 46.
        For i = 0 To mIndex.Recordset.Control.Felder
          With Neu
            Kopieren = If(i > 0, Not (.Control.Feld(i).Typ = 38) And Not (.Control.Feld(i).Typ = 46), True)
            If Kopieren Then
              .Fields(i) = Record.Fields(i)
            End If
          End With
        Next

        ' The chained content of the first chain field is copied as a whole, separately from the
        ' field loop.
        Neu.Kette(Neu.Control.KetteFeld(1)).Inhalt = Record.Kette(Neu.Control.KetteFeld(1)).Inhalt
      End If
    End If
  End Sub

  'soll das Indextoolinterface initialisieren

  Private Sub mIndex_ActionStart(ByRef Zusatz As Object) Handles mIndex.ActionStart
    ' Resets the counter for each loop and takes the copy mode from the value ActionLoop passed
    ' in.
    AnzahlKonvertierteAkten = 0
    mCounter = 0
    mZusatz = Zusatz
  End Sub

  Public Sub SaldenformZeigen(ByRef Drucker As Druck, ByRef Vorschau As Boolean, Endlospapier As Boolean, Anzahl As Integer, Duplex As Boolean, Sortieren As Boolean, Berechnungsart As FordEnums.eRechnen, Akte As clsFordAkte)

    ' Only the calculation mode, printer and file are handed to the form; Using disposes it after
    ' Go returns.
    Using f As clsSaldenform = New clsSaldenform()
      With f
        .Berechnung = Berechnungsart
        .Drucker = Drucker
        .Akte = Akte
        .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.MDIChild, Me, wsIcons.eIcons.NOICON, Nothing))
      End With
    End Using

  End Sub

  'zeigt einen Editdialog an

  Public Function ShowDialog(Ueberschrift As String, Caption As String, ByRef Text As String, FeldTyp As Declarations.eEditfieldTypen, Optional MaxLaenge As Integer = 0, Optional Nachkomma As Integer = 0, Optional Eingabeerforderlich As Boolean = False, Optional HilfeText As String = Nothing, Optional OKToolTipText As String = Nothing, Optional AbbrechenToolTipText As String = Nothing, Optional MitOrdnerSuche As Boolean = False, Optional HelpID As Integer = 0) As Boolean
    clsRtm.WSMsgBox("clsFord367Code - ShowDialog muss noch umgesetzt werden.")
    If WSStart.IstIde Then Debugger.Break()
  End Function
  'druckt den FordKopfriteCopyright

  Public Sub FordCopyRightDruck(Drucker As Druck, Zeile As Double, Spalte As Double, Optional ByRef Akte As clsFordAkte = Nothing)

    Dim SchriftGroesse As Integer

    With Drucker
      ' The file's own font size wins; without a file the value comes from mConfig, and 0 or no
      ' configuration falls back to 7.
      SchriftGroesse = If(Akte IsNot Nothing, Akte.SchriftGroesse, mConfig?(1))
      If SchriftGroesse = 0 Then SchriftGroesse = 7
      .MM(Zeile, Spalte, clsCommon.Copyright, SchriftGroesse)
    End With

  End Sub

  'stellt den Drucker ein, legt also die Druckersettings fest

  Public Function DruckerEinstellen(Akte As clsFordAkte, ByRef Drucker As Druck, ByRef Vorschau As Boolean, ByRef Endlospapier As Boolean, ByRef Anzahl As Integer,
                                    ByRef Duplex As Boolean, ByRef Sortieren As Boolean,
                                    Optional Standarddrucker As Boolean = False, Optional DruckAb As Boolean = False) As Boolean
    clsRtm.WSMsgBox("clsFord367Code - Druckereinstellen noch machen.")
    If WSStart.IstIde Then Debugger.Break()
  End Function

#Region "WSDispose"

  ''' <summary>
  ''' Releases the configuration created in the constructor when this object is disposed.
  ''' </summary>
  Private Sub clsFord367Code_DisposeWS() Handles Me.DisposeWS

    mConfig?.Dispose()
    mConfig = Nothing

  End Sub


#End Region

End Class
