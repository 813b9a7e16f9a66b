' Handles the two events of the wizard object Assi for the payment transactions class. AssLoadPage
' fills each wizard page with controls for the current list type in mListenTyp: cheque submitter
' lists, courier lists, open items, cash-on-delivery forms or payment slips. AssReady runs when
' the wizard completes. It prints the open items, or writes the output files for the chosen list
' type, then clears the list form and writes a log entry. It ends by saving the data and resetting
' mBusy. Both handlers read the same class state (printer, tray, duplex, account, copy counts,
' offsets), which AssLoadPage uses to preset the controls.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet
Imports System
Imports Microsoft.VisualBasic
Imports Workshop.GVDaten
Imports Workshop.GVDaten.TeXInfos
Imports Workshop.GVDruck

Partial Public Class clsZahlungsverkehr
    Inherits WSClass
    Implements iSortHelper
    Implements iFolderChecker


    '#### KB###3.3.1565.1 Neuer Code 20.3.13

    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        ' Holds the plural name shown in the title and text of the confirmation page; it stays
        ' empty when the list type has no matching branch.
        Dim TextListentyp As String = String.Empty

        ' The mouse state is switched with True before the page is built and with False after it;
        ' every branch falls through to that final call.
        ChangeMouse(True)

        With Assi
            ' Titel and Hilfe are ByRef outputs read by the wizard, and .Elemente must match the
            ' number of .Data slots filled below, counted from 1.
            Select Case mListenTyp
                Case eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe
                    ' Cheque submitter and courier lists share two pages: settings first, then a
                    ' confirmation before the lists are deleted.
                    Select Case Page
                        Case 1
                            Titel = "Einstellungen"
                            Hilfe = "Hier können Sie einen Drucker und ein Konto auswählen"
                            ' Four controls: account list, printer with tray, duplex check box and
                            ' copy count.
                            .Elemente = 4

                            With .Data(1)
                                .TypeOfControl = Declarations.assControlType.eListBox
                                ' The caption is split at "|" into list entries, with & marking an
                                ' access key. With AnzahlKonten = 2 the list shows "1. Konto … bei
                                ' …" and "2. Konto … bei …". Any other value shows only the first
                                ' account.
                                If AnzahlKonten = 1 Then
                                    .Caption = "Konto " & Anwender.Konto(1) & " bei " & Anwender.Bank(1)
                                Else
                                    .Caption = "&1. Konto " & Anwender.Konto(1) & " bei " & Anwender.Bank(1) & "|&2. Konto " & Anwender.Konto(2) & " bei " & Anwender.Bank(2)
                                End If
                                ' Preselects the stored account by passing its number as text, so
                                ' the wizard starts on the account used last time.
                                .Result = GewaehltesKonto.ToString
                                .Hilfe = "Wählen Sie bitte ein Konto aus"
                            End With

                            With .Data(2)
                                .TypeOfControl = Declarations.assControlType.ePrinter
                                .Hilfe = "Wählen Sie den Drucker und den Papiereinzug aus"
                                .Result = Druckername
                                .Result2 = Schacht
                            End With

                            With .Data(3)
                                .TypeOfControl = Declarations.assControlType.eChkBox
                                .Caption = "Duple&xdruck"
                                ' Any positive Duplex value ticks the box; zero or a negative
                                ' value leaves it clear.
                                If Duplex > 0 Then
                                    .Result = "1"
                                Else
                                    .Result = "0"
                                End If
                            End With

                            With .Data(4)
                                .TypeOfControl = Declarations.assControlType.eEditField
                                .Caption = "An&zahl der Drucke"
                                .Hilfe = "Geben Sie die Anzahl der Drucke ein"
                                ' A single character of digits only, so the copy count can be
                                ' entered as 0 to 9.
                                .MaxLength = 1
                                .Typ = Declarations.eEditfieldTypen.typZIFFERN
                                ' Both list types share this page, but each keeps its own stored
                                ' copy count.
                                If mListenTyp = eZahlVerkTyp.zScheckEinreicher Then
                                    .Result = AnzahlDruckeScheck.ToString
                                Else
                                    .Result = AnzahlDruckeBote.ToString
                                End If
                            End With

                        ' Page 2 only shows a label warning the user to check the printouts.
                        ' Finishing deletes the lists and converts them for posting in the cash
                        ' book; cancelling keeps them.
                        Case 2
                            If mListenTyp = eZahlVerkTyp.zScheckEinreicher Then
                                TextListentyp = "Scheckeinreicher"
                            ElseIf mListenTyp = eZahlVerkTyp.zBotenListe Then
                                TextListentyp = "Botenlisten"
                            End If
                            Titel = "Löschen der " & TextListentyp
                            .Elemente = 1

                            With .Data(1)
                                .TypeOfControl = Declarations.assControlType.eLabel
                                .Caption = "Überprüfen Sie bitte die Ausdrucke!" & vbCr & vbCr
                                .Caption &= "Klicken Sie auf Fertigstellen um alle " & TextListentyp & " zu löschen. Die Listen werden zur weiteren Verbuchung im Kassenbuch umgewandelt und gespeichert." & vbCr & vbCr
                                .Caption &= "Klicken Sie auf Abbrechen um den Vorgang ohne Löschung zu beenden (Die Ausdrucke dürfen dann nicht verwendet werden !)."
                            End With
                    End Select
                ' Open items do not check Page, so whatever page the wizard asks for gets the same
                ' three settings: printer, duplex and copy count, with no account choice.
                Case eZahlVerkTyp.zOffenePosten
                    Titel = "Einstellungen"
                    Hilfe = "Hier können Sie einen Drucker auswählen"
                    .Elemente = 3

                    With .Data(1)
                        .TypeOfControl = Declarations.assControlType.ePrinter
                        .Hilfe = "Wählen Sie den Drucker und den Papiereinzug aus"
                        .Result = Druckername
                        .Result2 = Schacht
                    End With

                    With .Data(2)
                        .TypeOfControl = Declarations.assControlType.eChkBox
                        .Caption = "Duple&xdruck"
                        If Duplex > 0 Then
                            .Result = "1"
                        Else
                            .Result = "0"
                        End If
                    End With

                    With .Data(3)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = "An&zahl der Drucke"
                        .Hilfe = "Geben Sie die Anzahl der Drucke ein"
                        .MaxLength = 1
                        .Typ = Declarations.eEditfieldTypen.typZIFFERN
                        ' Open items keep a copy count of their own, separate from the cheque and
                        ' courier counts.
                        .Result = AnzahlDruckeOffene.ToString
                    End With


                ' Cash-on-delivery uses three pages: account and form, then printers and offsets,
                ' then the confirmation before deletion.
                Case eZahlVerkTyp.zNachNahmen
                    '  Erstellen einer Nachnahme
                    Select Case Page
                        Case 1
                            Titel = "Einstellungen"
                            Hilfe = "Hier können Sie das Konto und den Vordruck auswählen"
                            .Elemente = 2

                            With .Data(1)
                                .TypeOfControl = Declarations.assControlType.eListBox
                                If AnzahlKonten = 1 Then
                                    .Caption = "Konto " & Anwender.Konto(1) & " bei " & Anwender.Bank(1)
                                Else
                                    .Caption = "&1. Konto " & Anwender.Konto(1) & " bei " & Anwender.Bank(1) & "|&2. Konto " & Anwender.Konto(2) & " bei " & Anwender.Bank(2)
                                End If
                                .Result = GewaehltesKonto.ToString
                                .Hilfe = "Wählen Sie bitte ein Konto aus"
                            End With

                            ' Inside this With block, .Data is the combo box's own item array
                            ' rather than the wizard's control array.
                            With .Data(2)
                                .TypeOfControl = Declarations.assControlType.eComboBox
                                .Hilfe = "Wählen Sie ein Nachnahmeformular aus"
                                ' Split at "|" gives three form names in order, so their positions
                                ' in the combo box are 0, 1 and 2.
                                .Data = Split("DGG 446 mit Aufkleber (Euro)|DGG 447 SK/NK (Euro)|DGG 442.53.9 01.2002 (Löwe)", "|") '#### KB###3.3.1570.1
                            End With

                        Case 2
                            Titel = "Druckereinstellungen"
                            Hilfe = "Hier können Sie die Drucker auswählen und ggf. einen Versatz eingeben"
                            ' Five controls: one printer for the preprinted form, a second printer
                            ' and tray for the accompanying list, duplex for the list, and X and Y
                            ' offsets.
                            .Elemente = 5

                            With .Data(1)
                                .TypeOfControl = Declarations.assControlType.ePrinter
                                .Hilfe = "Wählen Sie Drucker und Papiereinzug für das Nachnahmeformular aus"
                                .Result = Druckername
                                .Result2 = Schacht
                            End With

                            ' The list printer uses its own stored name and tray, so the form and
                            ' the list can go to different printers.
                            With .Data(2)
                                .TypeOfControl = Declarations.assControlType.ePrinter
                                .Hilfe = "Wählen Sie Drucker und Papierschacht für die Liste aus"
                                .Result = DruckerName2
                                .Result2 = Schacht2.ToString
                            End With

                            With .Data(3)
                                .TypeOfControl = Declarations.assControlType.eChkBox
                                .Caption = "Duple&xdruck für die Liste"
                                If Duplex > 0 Then
                                    .Result = "1"
                                Else
                                    .Result = "0"
                                End If
                            End With

                            ' AutoSelect and the value type with one decimal and at most five
                            ' characters allow entries like "-12.5". The help text states that the
                            ' offset moves only the preprinted form.
                            With .Data(4)
                                .AutoSelect = True
                                .Caption = "Versatz in &X (mm)"
                                .Hilfe = vbCr & "Hier können Sie einen horizontalen Versatz (X) und einen vertikalen Versatz (Y) eingeben. Der Versatz betrifft nur den Drucker für den Vordruck!"
                                .TypeOfControl = Declarations.assControlType.eEditField
                                .Typ = Declarations.eEditfieldTypen.typWERT
                                .Decimals = 1
                                .MaxLength = 5
                                ' Prefilled with the stored offset so that an adjustment made
                                ' earlier is kept.
                                .Result = mOffsetX
                            End With

                            With .Data(5)
                                .AutoSelect = True
                                .Caption = "Versatz in &Y (mm)"
                                .TypeOfControl = Declarations.assControlType.eEditField
                                .Typ = Declarations.eEditfieldTypen.typWERT
                                .Decimals = 1
                                .MaxLength = 5
                                .Result = mOffsetY
                            End With

                        ' The confirmation page says that finishing processes the forms for
                        ' posting and then deletes them, while cancelling leaves them in place.
                        Case 3
                            Titel = "Löschen der Nachnahmen"
                            .Elemente = 1

                            With .Data(1)
                                .TypeOfControl = Declarations.assControlType.eLabel
                                .Caption = "Überprüfen Sie bitte die Ausdrucke!" & vbCr & vbCr
                                .Caption &= "Klicken Sie auf Fertigstellen um die Nachnahmen zur weiteren Verbuchung" & vbCr
                                .Caption &= "zu verarbeiten. Anschließend werden die Nachnahmen gelöscht." & vbCr & vbCr
                                .Caption &= "Klicken Sie auf Abbrechen um den Vorgang ohne Weiterverarbeitung und  Löschung zu beenden (Ausdrucke dürfen dann nicht verwendet werden !)."
                            End With
                    End Select
                ' Payment slips follow the same three-page pattern as cash-on-delivery, except
                ' that page 2 has a single printer.
                Case eZahlVerkTyp.zZahlschein

                    Select Case Page
                        Case 1
                            Titel = "Einstellungen"
                            Hilfe = "Hier können Sie das Konto und den Vordruck auswählen"
                            .Elemente = 2

                            With .Data(1)
                                .TypeOfControl = Declarations.assControlType.eListBox
                                If AnzahlKonten = 1 Then
                                    .Caption = "Konto " & Anwender.Konto(1) & " bei " & Anwender.Bank(1)
                                Else
                                    .Caption = "&1. Konto " & Anwender.Konto(1) & " bei " & Anwender.Bank(1) & "|&2. Konto " & Anwender.Konto(2) & " bei " & Anwender.Bank(2)
                                End If
                                .Result = GewaehltesKonto.ToString
                                .Hilfe = "Wählen Sie bitte ein Konto aus"
                            End With

                            With .Data(2)
                                .TypeOfControl = Declarations.assControlType.eComboBox
                                .Hilfe = "Wählen Sie einen Zahlschein aus"
                                ' Four slip layouts, bank or post office, each with or without the
                                ' payee preprinted, at positions 0 to 3.
                                .Data = Split("Zahlschein Bank (Empfänger vorgedruckt)|Zahlschein Bank|Zahlschein Post (Empfänger vorgedruckt)|Zahlschein Post", "|")
                                ' Preselects the stored slip layout by its position in the list
                                ' above.
                                .Result = Zahlschein.ToString
                            End With

                        ' Three controls: the slip printer and tray, then the X and Y offsets in
                        ' mm, set up the same way as for cash-on-delivery.
                        Case 2
                            Titel = "Druckereinstellungen"
                            Hilfe = "Hier können Sie die Drucker auswählen und ggf. einen Versatz eingeben"
                            .Elemente = 3

                            With .Data(1)
                                .TypeOfControl = Declarations.assControlType.ePrinter
                                .Hilfe = "Wählen Sie Drucker und Papiereinzug für den Zahlschein aus"
                                .Result = Druckername
                                .Result2 = Schacht.ToString
                            End With

                            With .Data(2)
                                .AutoSelect = True
                                .Caption = "Versatz in &X (mm)"
                                .Hilfe = vbCr & "Hier können Sie einen horizontalen Versatz (X) und einen vertikalen Versatz (Y) eingeben. Der Versatz betrifft nur den Drucker für den Vordruck!"
                                .TypeOfControl = Declarations.assControlType.eEditField
                                .Typ = Declarations.eEditfieldTypen.typWERT
                                .Decimals = 1
                                .MaxLength = 5
                                .Result = mOffsetX
                            End With

                            With .Data(3)
                                .AutoSelect = True
                                .Caption = "Versatz in &Y (mm)"
                                .TypeOfControl = Declarations.assControlType.eEditField
                                .Typ = Declarations.eEditfieldTypen.typWERT
                                .Decimals = 1
                                .MaxLength = 5
                                .Result = mOffsetY
                            End With

                        ' A label-only page whose text explains that finishing processes and then
                        ' deletes the slips, while cancelling does neither.
                        Case 3
                            Titel = "Löschen der Zahlscheine"
                            .Elemente = 1

                            With .Data(1)
                                .TypeOfControl = Declarations.assControlType.eLabel
                                .Caption = "Überprüfen Sie bitte die Ausdrucke!" & vbCr & vbCr
                                .Caption &= "Klicken Sie auf Fertigstellen um die Zahscheine zur weiteren Verbuchung" & vbCr
                                .Caption &= "zu verarbeiten. Anschließend werden die Zahlscheine gelöscht." & vbCr & vbCr
                                .Caption &= "Klicken Sie auf Abbrechen um den Vorgang ohne Weiterverarbeitung und  Löschung zu beenden (Ausdrucke dürfen dann nicht verwendet werden !)."
                            End With
                    End Select

            End Select
        End With

        ' Restores the mouse state set at the start, once the page's controls are complete.
        ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' Runs when the wizard is finished. For each list type it produces the output, then clears the
    ''' list form and logs the run, in that order, so entries are removed only after their output
    ''' exists. Saving and the reset of mBusy come after the Select.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        Dim strMeldung, strListenTyp As String

        Select Case mListenTyp

            Case eZahlVerkTyp.zOffenePosten
                ' Open items are printed straight from the wizard's settings. The form is not
                ' cleared and no log entry is written for them.
                PrintOffenePosten(Assi)

            Case eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe

                ' The message is built by appending "liste" to this word, giving "Zahlungsverkehr:
                ' Botenliste ausgeführt" or "Zahlungsverkehr: Scheckeinreicherliste ausgeführt".
                If mListenTyp = eZahlVerkTyp.zBotenListe Then
                    strListenTyp = "Boten"
                Else
                    strListenTyp = "Scheckeinreicher"
                End If

                strMeldung = "Zahlungsverkehr: " & strListenTyp & "liste ausgeführt"
                ' If the output files could not be made, the method returns at once. The list form
                ' is then not cleared, nothing is logged, SaveData is not called and mBusy keeps
                ' its current value.
                If Not MakeAusgabeFiles() Then
                    Exit Sub
                End If
                ' Clearing happens only after the files were written, so the entries are not lost
                ' before they have been converted.
                frmZahlVerk.Clear(True)
                SchreibeLogBuch(strMeldung, Nothing, 0)

            Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein

                ' The result of MakeNNFiles is not checked here, so the form is cleared and the
                ' log written whatever the file step did.
                MakeNNFiles()
                frmZahlVerk.Clear(True)
                strMeldung = "Zahlungsverkehr: "
                ' Only the wording of the log entry depends on the list type; both types share the
                ' same file and clearing steps.
                If mListenTyp = eZahlVerkTyp.zNachNahmen Then
                    strMeldung &= " Nachnahmen"
                Else
                    strMeldung &= "Zahlscheine"
                End If

                SchreibeLogBuch(strMeldung & " ausgeführt", Nothing, 0)
        End Select

        ' Reached by every list type that did not leave early, including a value matching no Case,
        ' so the state is saved after each completed wizard run.
        SaveData()
        ' Setting mBusy back to False lets the class begin another run; the early return above
        ' skips this.
        mBusy = False

    End Sub

End Class
