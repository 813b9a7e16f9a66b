Imports Workshop.GVDaten
Imports Workshop.WSRtmNet

Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.clsRtm

Partial Public Class clsNummernAnpassung
    ''' <summary>
    ''' Called by the wizard each time a page is shown. The main title and its colours are set on
    ''' every call, then the page number picks which elements are built; Titel and Hilfe are passed
    ''' back to the wizard by reference.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        Dim Ctrl As String
        Dim Wert As String

        Dim nr As Integer


        With Assi
            .MainTitle = "Nummern-" & vbNewLine & "anpassung"
            .MainTitleBackcolor = Color.Red
            .MainTitleForecolor = Color.White


            Select Case Page
                Case 1
                    Titel = "Warnhinweis"
                    Hilfe = "Beachten Sie bitte den folgenden Hinweis."

                    ' A single element with UseWidth and UseHeight of -1 carries the whole warning
                    ' text, converted to RTF with the wizard's font.
                    .Elemente = 1
                    With .Data(1)
                        .IconID = wsIcons.eIcons.DIENSTREGISTER_BEARBEITEN
                        .UseWidth = -1
                        .UseHeight = -1

                        .TypeOfControl = assControlType.eRTFLabel

                        Ctrl = "~fACHTUNG, wichtiger Hinweis:~f" & vbNewLine & vbNewLine
                        If Allgemein.Schalter.DR1imDR2 Then
                            Ctrl &= "- Wenn das DR-II und zurückgesetzt wird, verlieren Sie das gesamte Dienstregister dieses Jahres samt dem zugehörigen Namenverzeichnis." & vbNewLine & vbNewLine
                        Else
                            Ctrl &= "- Wenn das DR-II und zurückgesetzt wird, verlieren Sie das gesamte Dienstregister II dieses Jahres samt dem zugehörigen Namenverzeichnis." & vbNewLine & vbNewLine
                            Ctrl &= "- Wenn das DR-I zurückgesetzt wird, verlieren Sie das gesamte Dienstregister I dieses Jahres." & vbNewLine & vbNewLine
                        End If
                        Ctrl &= "- Wenn das KB-II zurückgesetzt wird, verlieren sie das Kassenbuch II samt nicht verbuchter Botenlisten, Nachnahmen und aller Summen." & vbNewLine & vbNewLine
                        Ctrl &= "- Wenn das KB-I zurückgesetzt wird, verlieren Sie sämtliche Buchungen im Kassenbuch I." & vbNewLine & vbNewLine
                        Ctrl &= "- Wenn die Lastschriftenliste zurückgesetzt wird, wird die nächste Nummer der Lastschriftenlste auf 1 gesetzt." & vbNewLine & vbNewLine
                        Ctrl &= "- Wenn die Überweisungsliste zurückgesetzt wird, wird die nächste Nummer der Überweisungsliste auf 1 gesetzt." & vbNewLine & vbNewLine
                        Ctrl &= "Dieses Programm darf NICHT als Jahresabschluss benutzt werden!"
                        .Result = ConvertTextToRTF(Ctrl, Assi.Font)
                    End With
                Case 2
                    Titel = "Treffen Sie Ihre Auswahl"
                    Hilfe = "Haben Sie auf der ersten Seite (Warnung) die Hinweise gelesen?"
                    .Elemente = 6

                    With .Data(1)
                        ' nr numbers only the options actually shown and is prefixed with &, the
                        ' Windows Forms access-key marker. With DR1imDR2 the options read 1 to 5,
                        ' otherwise 1 to 6.
                        nr = 1
                        ' mNew(1) holds the last file number plus one, so a last file of 41 shows
                        ' "42 Akten"; zero or less shows "leer".
                        .Caption = "&" & nr.ToString & ". Das Dienstregister II (" & If(mNew(1) > 0, CStr(mNew(1)) & " Akten", "leer") & ") zurücksetzen"
                        .TypeOfControl = assControlType.eChkBox

                        ' Pre-checks the box from the flag saved earlier, so going back to this
                        ' page keeps the previous choice.
                        If mDelDRII Then .Result = "1"

                    End With

                    If Allgemein.Schalter.DR1imDR2 Then
                        .Data(2).TypeOfControl = assControlType.eNothing
                        mDelDRI = False
                    Else
                        nr += 1
                        With .Data(2)
                            .Caption = "&" & nr.ToString & ". Das Dienstregister I (" & If(mNew(2) > 0, CStr(mNew(2)) & " Akten", "leer") & ") zurücksetzen"
                            .TypeOfControl = assControlType.eChkBox

                            If mDelDRI Then .Result = "1"

                        End With
                    End If

                    With .Data(3)
                        nr += 1
                        .Caption = "&" & nr.ToString & ". Das Kassenbuch II (" & If(mNew(3) > 0, CStr(mNew(3)) & " Buchungen", "leer") & ") zurücksetzen"
                        .TypeOfControl = assControlType.eChkBox

                        If mDelKBII Then .Result = "1"

                    End With

                    With .Data(4)
                        nr += 1
                        .Caption = "&" & nr.ToString & ". Das Kassenbuch I (" & If(mNew(4) > 0, CStr(mNew(4)) & " Buchungen", "leer") & ") zurücksetzen"
                        .TypeOfControl = assControlType.eChkBox

                        If mDelKBI Then .Result = "1"

                    End With

                    With .Data(5)
                        nr += 1
                        ' The list options show the current next number without a "leer" case,
                        ' because resetting only sets it back to 1.
                        .Caption = "&" & nr.ToString & ". Die Lastschriftenliste auf Nr. 1 zurücksetzen (Aktuell: " & CStr(mNew(5)) & ")."
                        .TypeOfControl = assControlType.eChkBox

                        If mDelLastschrift Then .Result = "1"

                    End With

                    With .Data(6)
                        nr += 1
                        .Caption = "&" & nr.ToString & ". Die Überweisungsliste auf Nr. 1 zurücksetzen (Aktuell: " & CStr(mNew(6)) & ")."
                        .TypeOfControl = assControlType.eChkBox

                        If mDelUeberweisung Then .Result = "1"

                    End With

                Case 3
                    ' mGeaendert is set by validation of page 2. When it is False, Titel and Hilfe
                    ' keep the values the caller passed in.
                    If mGeaendert Then
                        Titel = "Geändert wurden folgende Werte"
                        Hilfe = "Die Daten sind noch nicht geändert. Wenn Sie auf " & OptText(StandardText(StringIDs.[Next])) & " klicken, werden die Änderungen durchgeführt."
                    End If

                    .Elemente = 1
                    With .Data(1)
                        .IconID = wsIcons.eIcons.DIENSTREGISTER_BEARBEITEN
                        .UseWidth = -1
                        .UseHeight = -1

                        .TypeOfControl = assControlType.eRTFLabel

                        Ctrl = "~fZusammenfassung:~f" & vbNewLine & vbNewLine

                        nr = 1
                        ' Each summary line fills placeholders %1 to %5: %1 is the running number,
                        ' %2 completes the article, %3 is the item. For a selected item %5 wraps
                        ' the line in ~f markers and %4 stays empty; for an unselected one %4
                        ' inserts ~uNICHT~u. Example: a selected DR-II gives "~f1. Das
                        ' Dienstregister II wird zurückgesetzt.~f".
                        Wert = "%5%1. D%2 %3 wird %4zurückgesetzt.%5" & vbNewLine
                        InsertMsg(Wert, 1, nr.ToString)
                        InsertMsg(Wert, 2, "as")
                        InsertMsg(Wert, 3, "Dienstregister II")
                        InsertMsg(Wert, 4, If(mDelDRII, Nothing, "~uNICHT~u "))
                        InsertMsg(Wert, 5, If(mDelDRII, "~f", Nothing))
                        Ctrl &= Wert

                        ' Skipped under DR1imDR2 so the numbering here matches the checkbox
                        ' numbering on page 2.
                        If Not Allgemein.Schalter.DR1imDR2 Then
                            nr += 1
                            Wert = "%5%1. D%2 %3 wird %4zurückgesetzt.%5" & vbNewLine
                            InsertMsg(Wert, 1, nr.ToString)
                            InsertMsg(Wert, 2, "as")
                            InsertMsg(Wert, 3, "Dienstregister I")
                            InsertMsg(Wert, 4, If(mDelDRI, Nothing, "~uNICHT~u "))
                            InsertMsg(Wert, 5, If(mDelDRI, "~f", Nothing))
                            Ctrl &= Wert
                        End If


                        nr += 1
                        Wert = "%5%1. D%2 %3 wird %4zurückgesetzt.%5" & vbNewLine
                        InsertMsg(Wert, 1, nr.ToString)
                        InsertMsg(Wert, 2, "as")
                        InsertMsg(Wert, 3, "Kassenbuch II")
                        InsertMsg(Wert, 4, If(mDelKBII, Nothing, "~uNICHT~u "))
                        InsertMsg(Wert, 5, If(mDelKBII, "~f", Nothing))
                        Ctrl &= Wert

                        nr += 1
                        Wert = "%5%1. D%2 %3 wird %4zurückgesetzt.%5" & vbNewLine
                        InsertMsg(Wert, 1, nr.ToString)
                        InsertMsg(Wert, 2, "as")
                        InsertMsg(Wert, 3, "Kassenbuch I")
                        InsertMsg(Wert, 4, If(mDelKBI, Nothing, "~uNICHT~u "))
                        InsertMsg(Wert, 5, If(mDelKBI, "~f", Nothing))
                        Ctrl &= Wert

                        nr += 1
                        Wert = "%5%1. D%2 %3 wird %4zurückgesetzt.%5" & vbNewLine
                        InsertMsg(Wert, 1, nr.ToString)
                        InsertMsg(Wert, 2, "ie")
                        InsertMsg(Wert, 3, "Lastschriftenliste")
                        InsertMsg(Wert, 4, If(mDelLastschrift, Nothing, "~uNICHT~u "))
                        InsertMsg(Wert, 5, If(mDelLastschrift, "~f", Nothing))
                        Ctrl &= Wert

                        nr += 1
                        Wert = "%5%1. D%2 %3 wird %4zurückgesetzt.%5" & vbNewLine
                        InsertMsg(Wert, 1, nr.ToString)
                        InsertMsg(Wert, 2, "ie")
                        InsertMsg(Wert, 3, "Überweisungsliste")
                        InsertMsg(Wert, 4, If(mDelUeberweisung, Nothing, "~uNICHT~u "))
                        InsertMsg(Wert, 5, If(mDelUeberweisung, "~f", Nothing))
                        Ctrl &= Wert


                        .Result = ConvertTextToRTF(Ctrl, Assi.Font)
                    End With

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Page 2 may only be left when at least one of the six checkboxes is ticked. Otherwise the
    ''' page is cancelled with a message, and ErrObjNr 1 points at the first checkbox.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim X As Integer

        With Assi
            Select Case Page
                Case 2
                    ' Cleared before the loop so that unticking every box after an earlier pass
                    ' makes mGeaendert False again.
                    mGeaendert = False
                    For X = 1 To 6
                        If .ResultBoolean(X) Then
                            mGeaendert = True
                            Exit For
                        End If
                    Next
                    If Not mGeaendert Then
                        Msg = "Sie müssen schon auswählen, was zurückgesetzt werden soll"
                        Cancel = True
                        ErrObjNr = 1
                    End If
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Stores the six page-2 checkboxes in the flags by element index. AssLoadPage and AssReady
    ''' read only these flags, never the controls.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case 2
                    mDelDRII = .ResultBoolean(1)
                    mDelDRI = .ResultBoolean(2)

                    mDelKBII = .ResultBoolean(3)
                    mDelKBI = .ResultBoolean(4)

                    mDelLastschrift = .ResultBoolean(5)
                    mDelUeberweisung = .ResultBoolean(6)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Runs when the wizard finishes and only if validation found a selection. Each flag is handled
    ''' on its own, and the busy cursor is shown for the whole run.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        If mGeaendert Then
            ChangeMouse(True)
            ' Closes everything first, so the register and cash-book files are no longer in use
            ' while they are deleted or reset.
            Allgemein.CloseAll()

            If mDelDRII Then
                MachNeu("DRII")
                ' Also removes the name index for the year, e.g. "Namen24.*" when mJahr is "24".
                SecureKill(MakePath(App_DataDir, "Namen" & mJahr & ".*"))
            End If

            If mDelDRI Then
                MachNeu("DRI")
            End If

            If mDelKBI Then
                SchreibeLogBuch("Nummernanpassung KB-I zurückgesetzt")
                SecureKill(MakePath(App_DataDir, "KBIDat.Dat"))
            End If

            If mDelKBII Then
                SchreibeLogBuch("Nummernanpassung KB-II zurückgesetzt")
                ' Hands KB2 the number that was read when the wizard opened.
                Allgemein.KB2.Reset(mNew(3))
            End If

            If mDelLastschrift Then
                SchreibeLogBuch("Nummernanpassung Lastschriftenliste zurückgesetzt")
                Allgemein.KB2.ListNrLastschriften = 1
            End If

            If mDelUeberweisung Then
                SchreibeLogBuch("Nummernanpassung LÜberweisungsliste zurückgesetzt")
                Allgemein.KB2.ListNrUeberweisungen = 1
            End If

            ' Both list numbers live in KB2, so one Commit saves either change. It is skipped when
            ' neither list was reset.
            If mDelLastschrift OrElse mDelUeberweisung Then
                Allgemein.KB2.Commit()
            End If

            ChangeMouse(False)
        End If


    End Sub

End Class
