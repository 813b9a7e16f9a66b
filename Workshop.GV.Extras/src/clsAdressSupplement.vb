' Adds missing addresses from a chosen service register to the address database. Go checks that
' the address database is open, gathers the non-empty register files into mDR, and then starts a
' one-page wizard where the user picks one of them. When the wizard finishes, AddAdresses walks
' every file of that register and passes each one to clsAdressDB. It uses the record count taken
' before the run to report how many addresses were added. mBreak, set from the progress dialog's
' cancel event, lets the user stop the loop between files.
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSStart

Public Class clsAdressSupplement
    Inherits WSClass

    Const FRMRELEASE As String = "1.00"
    Const FRMDATE As String = "17.04.2018"
    Const FRMERSTELLTVON As String = "Max Mustermann"

    Private mRegister As Int32
    Private mDatei As String
    Private mAnzahlDS As Int32
    Private mBreak As Boolean
    Private mDR() As String


    Private WithEvents Assi As frmWSAssistent

    Private WithEvents mInfo As clsProgress


    ''' <summary>
    ''' Start des Programmes
    ''' </summary>
    ''' <returns>DialogResult (OK oder Cancel)</returns>
    Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult

        ' Go returns OK even when the database check or the register search fails; the wizard only
        ' opens when both succeed.
        MyBase.Go(GoParams)

        If CheckDB() Then

            If GetRegister() Then

                CallProgID(75)
                InitAssi()
            End If
        End If
        Return DialogResult.OK
    End Function


    ''' <summary>
    ''' Alle Dienstregister suchen und der Array mDR hinzufügen
    ''' </summary>
    Private Function GetRegister() As Boolean

        ' Both searches below append to mDR through one shared count, so DRI entries come first
        ' and DRII entries follow. Zero-length files are skipped, and names are upper-cased.
        Dim sDatei() As String = Nothing

        GetAllFiles(App_DataDir, "DRI??.GVReg", sDatei, False, -1, False, False)

        Dim count As Int32

        If IsBound(sDatei) Then
            count = 0
            For i As Int32 = 0 To UBound(sDatei)
                If FileLen(MakePath(App_DataDir, sDatei(i))) > 0 Then
                    ReDim Preserve mDR(count)
                    mDR(count) = UCase(sDatei(i))
                    count += 1
                End If
            Next
        End If

        sDatei = Nothing

        GetAllFiles(App_DataDir, "DRII??.GVReg", sDatei, False, -1, False, False)

        If IsBound(sDatei) Then
            For i As Int32 = 0 To UBound(sDatei)
                If FileLen(MakePath(App_DataDir, sDatei(i))) > 0 Then
                    ReDim Preserve mDR(count)
                    mDR(count) = UCase(sDatei(i))
                    count += 1
                End If
            Next
        End If

        ' This is False when no non-empty register file exists, and then Go never opens the
        ' wizard.
        Return IsBound(mDR)
    End Function


    ''' <summary>
    ''' Datenbank checken
    ''' </summary>
    Private Function CheckDB() As Boolean

        Dim bResult As Boolean

        If DBs.DBs.Adressen IsNot Nothing Then

            ' This baseline count is kept so that AddAdresses can report AnzahlDSaetze minus
            ' mAnzahlDS as the number of added addresses.
            mAnzahlDS = DBs.DBs.Adressen.AnzahlDSaetze

            bResult = True
        Else
            WSMsgBox("Die Adressdatenbank kann nicht geöffnet werden.", TypeName(Me))
        End If
        Return bResult
    End Function


    ''' <summary>
    ''' Assistent mit Datensammlung ansteuern
    ''' </summary>
    Private Sub InitAssi()

        ' mRegister becomes the combo box's initial Result in Assi_AssLoadPage. Assi_AssValidate
        ' rejects a Result of 0, so starting at 1 lets the preselection pass.
        mRegister = 1

        Assi = New frmWSAssistent
        With Assi
            .Owner = Me
            .RegistryName = "assAdressSupplement"
            .FormCaption = "Adressen hinzugügen"
            .Symbol = wsIcons.eIcons.ADRESSBUCH
            .AnzahlSchritte = 1
            .Go(GoParams)
        End With
    End Sub


    Private Sub AddAdresses()

        Dim sTeil As String = String.Empty
        Dim teil As Enums.eSperren
        Dim max As Int32
        Dim Akte As DRAkte
        Dim cDB As clsAdressDB = Nothing

        If Len(mDatei) > 0 Then

            ' Counting "I" in the upper-cased file name gives the register part, for example
            ' "DRI18.GVREG" gives 1 and "DRII18.GVREG" gives 2. The two-digit suffix then starts
            ' at position 4 or 5, which yields "18" in both cases.
            teil = Tally(mDatei, "I")
            If teil = 1 Then
                sTeil = Mid(mDatei, 4, 2)
            Else
                sTeil = Mid(mDatei, 5, 2)
            End If

            max = Allgemein.Register.LetzteAkte(teil, IntVal(sTeil))

            If max > 0 Then

                cDB = New clsAdressDB

                ChangeMouse(True)
                ' File keys are the file number followed by the suffix, so with i = 7 and sTeil =
                ' "18" the key is "718".
                For i As Int32 = 1 To max

                    ' mBreak is checked once per file before it is loaded. Answering No clears it
                    ' and the loop continues with the same file.
                    If mBreak Then

                        ChangeMouse(False)

                        If WSMsgBox("Möchten Sie den Vorgang wirklich abbrechen?", "Adressen hinzufügen", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Question) = TaskDialogResult.Yes Then

                            Exit For
                        Else
                            ChangeMouse(True)
                            mBreak = False
                        End If
                    End If

                    Akte = Allgemein.Register.Akte(teil, i & sTeil, False)
                    ' A file that cannot be loaded is skipped without a message.
                    If Akte IsNot Nothing Then

                        mInfo.InfoText = "Ich bearbeite Akte " & i & " von " & max & "..."

                        cDB.PruefAdressen(Akte)

                        If Akte.AnzahlDrittschuldner > 0 Then
                            cDB.AddDrittschuldnerToSchldnRecord(Akte)
                        End If
                    End If
                Next
                ChangeMouse(False)

                cDB = Nothing
                Akte = Nothing

                If DBs.DBs.Adressen IsNot Nothing Then
                    ' The added count is the difference between the current record count and the
                    ' baseline stored in CheckDB.
                    If WSMsgBox("Der Jahrgang wurde bearbeitet, " & DBs.DBs.Adressen.AnzahlDSaetze - mAnzahlDS & " Adressen wurden hinzugefügt." & vbCr & vbCr & "Möchten Sie die Adressdatenbank nun noch reorganisieren?", "Adressen hinzufügen", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Question) = TaskDialogResult.Yes Then

                        mInfo.InfoText = "Reorganisation läuft, bitte etwas Geduld..."
                        ChangeMouse(True)

                        DBs.DBs.Adressen.Rebuild()
                    End If
                End If

                ' The progress dialog is closed before the following question, so it is no longer
                ' visible while the user decides.
                If Not mInfo Is Nothing Then mInfo.Dispose()

                ChangeMouse(False)

                ' The user is only offered the switch when it is still off.
                If Not Allgemein.Schalter.AutomatischAdressDB Then
                    If WSMsgBox("Möchten Sie die automatische Aufnahme von Adressen" & vbCr & "beim Anlegen neuer DR-Sachen aktivieren?", "Schalter aktivieren", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Question) = TaskDialogResult.Yes Then
                        Allgemein.Schalter.AutomatischAdressDB = True
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub clsProgDaten_DisposeWS() Handles MyBase.DisposeWS
        If Not mInfo Is Nothing Then mInfo.Dispose()
        mInfo = Nothing
        If Not Assi Is Nothing Then Assi.Dispose()
        Assi = Nothing
        mDR = Nothing
        mDR = Nothing
    End Sub


    Private Sub Assi_AssSaveResults(Page As Int32) Handles Assi.AssSaveResults
        With Assi
            ' Result holds the combo selection and Result2 the file name that AddAdresses parses.
            mRegister = IntVal(.Data(2).Result)
            mDatei = .Data(2).Result2
        End With
    End Sub


    Private Sub Assi_AssReady() Handles Assi.AssReady

        ' The progress dialog must exist before AddAdresses runs, because AddAdresses writes
        ' InfoText to it for every file and its cancel event sets mBreak.
        mInfo = New clsProgress
        mInfo.Go(GoParams, clsProgress.ProgressDialogTyp.InfoMitProgressbar, "Info", "Adressen hinzufügen", 0, True, wsIcons.GetImageIcon(GoParams.Icon))

        AddAdresses()

        mInfo.Dispose()
        mInfo = Nothing
    End Sub


    Private Sub Assi_AssLoadPage(Page As Int32, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi

            ' There are two elements: element 1 is the explanatory text and element 2 is the
            ' register combo box filled from mDR.
            .Elemente = 2

            Titel = "Adressen aus den Dienstregistern zur Datenbank hinzufügen"

            With .Data(1)
                .TypeOfControl = Declarations.assControlType.eMehrzeiligesTextfeld
                .IconID = wsIcons.eIcons.QUESTION
                Dim s As String
                s = vbCr & "Das Ergänzen der Adressdatenbank um eventuell fehlende Adressen kann sehr zeitaufwändig sein. " & vbCr
                s &= vbCr & "Das Programm durchläuft einen wählbaren Jahrgang des Dienstregisters komplett, es werden "
                s &= "die gespeicherten Adressen der einzelnen Akten mit den bereits vorhandenen Datensätzen verglichen "
                s &= "und gegebenfalls hinzugefügt."
                s &= vbCr & vbCr & "Bitte wählen Sie jetzt ein Register aus." & vbCr
                .Caption = s
            End With

            With .Data(2)
                .TypeOfControl = Declarations.assControlType.eComboBox
                .Hilfe = "Verfügbare Dienstregister:"
                .Data = mDR
                .Result = mRegister
            End With
        End With
    End Sub


    Private Sub Assi_AssValidate(Page As Int32, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Int32) Handles Assi.AssValidate
        With Assi
            If IntVal(.Data(2).Result) = 0 Then
                Cancel = True
                Msg = "Sie müssen ein Register wählen"
                ' ErrObjNr 2 points the error at the combo box element.
                ErrObjNr = 2
            End If
        End With
    End Sub


    Private Sub Info_Abbruch() Handles mInfo.Abbruch

        ' This only raises a flag; AddAdresses reads it at the start of the next file.
        mBreak = True
    End Sub


    Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        ' Disposing the wizard also disposes this object.
        Dispose()
    End Sub
End Class
