' Builds and loads the Kassenbuch II booking form. The constructor creates the command buttons,
' the DR number field, the DR-I toggle, eighteen rows of status labels and the lock buttons. Go
' binds the form to the shared KB2 object. It returns No when that book reports a fault, and it
' focuses an already open instance with the same caption instead of setting up this one. The Load
' handler fills the number and date, sets up validation, and calls Adjust to position every
' control. It then disables booking when either numbering check has failed.
Imports Workshop.GV.wsGVControls
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Declarations
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.GroupBoxExtensions
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.WSStart
Partial Public Class frmKB2
    Inherits WSFormUC
    Implements iRecordChecker

    ''' <summary>
    ''' Declared WithEvents, so any Handles mKB2 handlers start receiving the book's events as soon
    ''' as Go assigns KB2 to it.
    ''' </summary>
    Private WithEvents mKB2 As clsKB2
    ''' <summary>
    ''' Settings key for this form: the program's PROG_ID with \KB2 appended.
    ''' </summary>
    Protected REGKEY As String = PROG_ID & "\KB2"
    Private mGewaehlteOPVorsch As Integer = -1

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        mVB6 = VB6App()

        ' Booking starts disabled; Load explicitly keeps it off again when the numbering checks
        ' fail.
        ChangeButton(myButtons.btnBuchen, "&Buchen", "Speichert diese Buchung (F10)")
        ButtonEnabled(myButtons.btnBuchen) = False
        AddCommand(myButtons.btnErledigung, "Erledigung", "Erledigungsvermerk zu dieser Akte")
        ' For Dienstregister and Ratenzahlung the fifth argument is Not mVB6, so these two
        ' commands are set up differently depending on what VB6App() reported.
        AddCommand(myButtons.btnRegister, "Dienstregister", "Dienstregister mit dieser Akte öffnen", , Not mVB6)
        AddCommand(myButtons.btnStorno, "Storno...", "Beliebige Buchung stornieren", , True)
        AddCommand(myButtons.btnRatenzahlung, "Ratenzahlung", "Startet die Ratenzahlung", , Not mVB6)
        AddCommand(myButtons.btnKBZeigen, "Kassenbuch zeigen", "Zeigt die KB-II-Info-Datenbank",, True,, , 2)
        AddCommand(myButtons.btnLastschrift, "Lastschriften", "Lastschriften verbuchen")
        AddCommand(myButtons.btnSuchen, "Suchen", "Suchen in der KB-II-Info-Datenbank", , True)
        AddCommand(myButtons.btnAuslagenBuchen, "Überweisung zu DR-Nr.", "Überweisung zu DR-NR.", , , , , 2)


        ' WSDR
        With wsDRNr
            ' The DR number field has no context menu, DR display, register or search buttons. Its
            ' title width copies txtDatum here, but Adjust replaces it with breiteFeld.
            .HideContextMenu()
            .DRVisible = False
            .BtnRegisterVisible = False
            .BtnSuchenVisible = False
            .DRRegister = eSperren.DR2
            .TabIndex = 3
            .TabStop = True
            .TitleWidth = txtDatum.TitleWidth
            .Visible = True
        End With

        ' Drawn as a toggle button labelled I. Load decides its visibility from Schalter.DR1imDR2,
        ' and Adjust places it on the same row as wsDRNr.
        mchkDRI = New CheckBox
        With mchkDRI
            .TabStop = False
            .Appearance = Appearance.Button
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "I"
            .Visible = True
            .Checked = False
        End With
        grpSperren.Controls.Add(mchkDRI)
        ToolTipText(mchkDRI) = "Umschaltung zu Buchungen im DR-I bzw. wieder zurück"

        mKalenderHelper = New clsKalenderHelper

        ' All three arrays hold 18 entries, indices 0 to 17; the loop below and the one in Adjust
        ' both assume that upper bound.
        ReDim mlblLetzteBuchung(17)         ' [0]=vorjährig offen [1]=Einzahlung lfd. Jahr [2]=Vorjahr [3] = Alt OP vom Vorjahr [4]...
        ReDim mlblSummen(17)
        ' 3.2.3.8
        ReDim mSperrButtons(17)

        For i As Integer = 0 To 17
            mlblLetzteBuchung(i) = New Label
            mlblLetzteBuchung(i).TabStop = False
            mlblSummen(i) = New Label
            mlblSummen(i).TabStop = False
            grpLetzteBuchung.Controls.Add(mlblLetzteBuchung(i))
            grpSummen.Controls.Add(mlblSummen(i))
            ' Indices 0 to 2 of mSperrButtons stay Nothing, which Adjust relies on by never
            ' touching buttons below index 3.
            If i > 2 Then                           ' im Kassenbuch I gibt es diese Buttons bis Index 2
                mSperrButtons(i) = New Button
                ' The row index goes into Tag, so the one shared Click handler has it available
                ' from the sender.
                mSperrButtons(i).Tag = i
                AddHandler mSperrButtons(i).Click, AddressOf Sperrbuttons_Click
                ' Button 17 (Mehrere) sits in the amounts group and button 3 (F9) in the booking
                ' group; buttons 4 to 16 go into grpSperren as field locks.
                If i = 17 Then
                    ' add 3.2.3.8
                    grpBetraege.Controls.Add(mSperrButtons(i))
                ElseIf i = 3 Then
                    ' add 3.2.3.8
                    grpBuchung.Controls.Add(mSperrButtons(i))
                Else
                    ToolTipText(mSperrButtons(i)) = "Eingabefeld sperren / entsperren"
                    grpSperren.Controls.Add(mSperrButtons(i))
                End If
            End If
        Next i
    End Sub

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim dummy(3) As String
        Dim oldForm As System.Windows.Forms.Form = Nothing

        mKB2 = KB2
        Try
            ' A failure in MyBase.Go is only shown as a message, and execution continues to the
            ' Okay check.
            MyBase.Go(GoParams)
        Catch ex As Exception
            WSMsgBox(ex.ToString)
        End Try
        If Not mKB2.Okay Then
            WSMsgBox("Kassenbuch II ist fehlerhaft, Sie können jetzt nicht buchen." & vbCr & vbCr &
                     "Drucken Sie das Kassenbuch KEINESFALLS aus." & vbCr & vbCr &
                     "Bitte melden Sie sich bei unserer Hotline (" & HOTLINENUMMER & ").", "Kassenbuch defekt", , TDStandardIcon.[Error])
            Go = DialogResult.No
            Exit Function
        End If

        Text = DEFCAPTION
        ' GibForm looks for an open frmKB2 with this caption; if one exists it gets the focus and
        ' this call returns OK without reading the last booking date.
        If GibForm(oldForm, "frmKB2", Text) Then
            WSSetFocus(oldForm)
            oldForm = Nothing
            Return DialogResult.OK
        End If

        mLetztesBuchungsdatum = mKB2.LetztesDatum

        Return DialogResult.OK

    End Function

    ''' <summary>
    ''' Lays out all controls in rows of pitch h. Locations of controls inside grpBetraege restart
    ''' from that group's top because they are relative to it.
    ''' </summary>
    Private Sub Adjust()
        Dim abst As Integer, p As Point, h As Integer, s As Size, offset As Integer, f As Font, breitelbl As Integer, breiteFeld As Integer

        s = New Size()
        abst = 2

        f = New Drawing.Font(Me.Font, FontStyle.Bold)           ' Fettdruck

        breitelbl = txt712.TitleWidth
        breiteFeld = SetOptimalWidth(txt712)
        ' offset is how far txt712's title width moved across SetOptimalWidth. For example, a
        ' title of 100 that becomes 130 gives offset 30, so every field below gets TitleWidth
        ' breiteFeld and grows 30 pixels wider.
        offset = txt712.TitleWidth - breitelbl
        With txtKBNr
            .TitleWidth = breiteFeld
            .Width += offset
        End With
        With txtDatum
            .TitleWidth = breiteFeld
            .Width += offset
        End With
        With wsDRNr
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        ' grpBetraege fills the booking group's client width minus abst on each side.
        grpBetraege.Width = grpBuchung.ClientRectangle.Width - 2 * (0 + abst)

        ' One row is a field height plus ABSTAND, and the first row starts half a row plus ABSTAND
        ' down. With height 20 and ABSTAND 4, h is 24 and the rows sit at Y 16, 40, 64.
        h = txtKBNr.Height + ABSTAND
        p = New Point(abst, h \ 2 + ABSTAND)

        txtKBNr.Location = p
        p.Y += h

        txtDatum.Location = p
        lblDatum.Location = New Point(txtDatum.Right + ABSTAND, p.Y)
        lblDatum.Height = txtDatum.Height
        p.Y += h

        wsDRNr.Location = p
        wsDRNr.Height = h
        ' The DR-I toggle shares wsDRNr's row at the left edge, as a square of h minus abst.
        mchkDRI.Location = New Point(abst, p.Y)
        mchkDRI.Size = New Size(h - abst, h - abst)
        p.Y += h

        ' grpBetraege starts below the third row; p.Y is reset because the following locations are
        ' relative to grpBetraege.
        grpBetraege.Location = New Point(0, p.Y)
        p.Y = h \ 2 + ABSTAND

        ' 21.06.2006 Korrektur der Breite (war doch zu groß geraten)
        With txtEingezahlt
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With
        chkBuchungAlt.Location = New Point(txtEingezahlt.Right + ABSTAND, p.Y)
        ToolTipText(chkBuchungAlt) = "Diese Kostenbuchung wird nicht nach BKEntschVO abgerechnet"

        p.Y += h

        With txtGebuehren
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        p.Y += h

        With txtKleinbetrag
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        p.Y += h

        With txtDokuPausch
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        p.Y += h

        With txt711
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With
        lblVorbKosten.Location = New Point(txt711.Right + ABSTAND, p.Y)

        p.Y += h

        With txt712
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With
        ' lblVorbKosten starts on the txt711 row and is two field heights plus ABSTAND tall, so it
        ' spans the txt711 and txt712 rows.
        lblVorbKosten.Height = txt711.Height * 2 + ABSTAND

        p.Y += h

        With txtAuslagenPauschale
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        p.Y += h

        With txt10A
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        p.Y += h

        With txt10B
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
            ' txt10B, like txtEntnahme10B further down, is editable only when Schalter.Bundesland
            ' is Niedersachsen.
            .Enabled = Schalter.Bundesland = eBundeslaender.Niedersachsen
        End With

        p.Y += h

        With txtAuszuzahlen
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        chkInAkteBuchen.Location = New Point(txtAuszuzahlen.Right + ABSTAND, p.Y)
        ToolTipText(chkInAkteBuchen) = "Wenn angehakt, wird der auszuzahlende Betrag als Zahlung in die Akte verbucht."

        p.Y += h

        With txtEntnahme10B
            .Location = p
            .Enabled = Schalter.Bundesland = eBundeslaender.Niedersachsen
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        p.Y += h

        With txtPKHWegegeld
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        With cmdStornoLK
            .Location = New Point(txtPKHWegegeld.Right + ABSTAND, p.Y)
            .Height = txtPKHWegegeld.Height * 2 + ABSTAND
            ' cmdStornoLK covers the PKHWegegeld and PKHAuslagen rows and fills the rest of
            ' grpBetraege's width; this Size replaces the Height set just before.
            .Size = New Size(grpBetraege.ClientRectangle.Width - txtPKHWegegeld.Right - 3 * ABSTAND, txtPKHWegegeld.Height * 2 + ABSTAND)
            ToolTipText(cmdStornoLK) = "Abziehen früherer PHK-Beträge"
        End With

        p.Y += h

        With txtPKHAuslagen
            .Location = p
            .TitleWidth = breiteFeld
            .Width += offset
        End With

        p.Y += h

        ' txtVermerke takes the common title width but, unlike the other fields, is not widened by
        ' offset.
        With txtVermerke
            .Location = p
            .TitleWidth = breiteFeld
        End With


        ' btnRestInsKBI spans the Gebühren and Kleinbetrag rows. Load makes it visible only when
        ' an open split still has a remaining amount.
        btnRestInsKBI.Location = New Point(txtGebuehren.Right + ABSTAND, txtGebuehren.Top)
        btnRestInsKBI.Size = New Size(grpBetraege.ClientRectangle.Width - txtGebuehren.Width - 3 * ABSTAND, txtGebuehren.Height * 2 + ABSTAND)
        ToolTipText(btnRestInsKBI) = "Der noch aufzuteilende Restbetrag wird in das KB-I verbucht"

        s = New Size(grpLetzteBuchung.ClientSize.Width - abst, txtKBNr.Height)

        ' The status rows are laid out only when the label array has been allocated, as the
        ' constructor does.
        If IsBound(mlblLetzteBuchung) Then
            p = New Point(abst, h \ 2 + ABSTAND)
            For i As Integer = 0 To 17
                Select Case i
                    Case 3
                        ' Row 3 gets an extra half-row gap, separating rows 0 to 2 from the rest.
                        p.Y += h \ 2 + ABSTAND           ' Trennstrich
                    Case 12
                        ' Row 12 is bold in both label columns, on its lock button and on
                        ' txtAuszuzahlen.
                        mlblLetzteBuchung(i).Font = f
                        mlblSummen(i).Font = f
                        mlblSummen(i).Font = f
                        txtAuszuzahlen.Font = f
                        mSperrButtons(i).Font = f
                    Case Else
                End Select
                With mlblLetzteBuchung(i)
                    .Size = s
                    .TextAlign = ContentAlignment.MiddleRight
                    .Location = p
                    .TabStop = False
                    .Visible = True
                End With

                ' The summary labels use the same p as mlblLetzteBuchung, so both columns line up
                ' row by row. Rows 0 to 2 are left aligned and the rest right aligned.
                With mlblSummen(i)
                    .Size = s
                    If i < 3 Then
                        .TextAlign = ContentAlignment.MiddleLeft
                    Else
                        .TextAlign = ContentAlignment.MiddleRight
                    End If
                    .Location = p
                    .TabStop = False
                    .Visible = True
                End With

                ' With 18 buttons, Count - 1 is 17, so this branch covers lock buttons 4 to 16.
                ' Indices 0 to 2 fall through every branch here, so their Nothing entries are
                ' never accessed.
                If i > 3 AndAlso i < mSperrButtons.Count - 1 Then

                    With mSperrButtons(i)
                        .Size = New Size(h - abst, h - abst)
                        .Location = New Point(abst, p.Y + abst)
                        .TextAlign = ContentAlignment.MiddleCenter
                        .TabStop = False
                        .Visible = True
                    End With

                Else
                    If i = mSperrButtons.Count - 1 Then
                        With mSperrButtons(i)
                            .Size = New Size(WSMeasureText("Mehrere", Font, False).Width, ButtonHeight(2))
                            .Text = "Mehrere"
                            ' Mehrere is centred vertically on txtAuslagenPauschale: a field
                            ' height of 24 and a button height of 20 put it 2 pixels below the
                            ' field's top.
                            .Location = New Point(txtAuslagenPauschale.Right + ABSTAND, txtAuslagenPauschale.Top + (txtAuslagenPauschale.Height - ButtonHeight(2)) \ 2)
                            .TextAlign = ContentAlignment.MiddleCenter
                            .TabStop = False
                            .Visible = True
                        End With
                        ToolTipText(mSperrButtons(i)) = "Aufruf der Summenberechnung"
                    ElseIf i = 3 Then
                        With mSperrButtons(i)
                            ' add 14.01.2007		F9
                            .Size = New Size(WSMeasureText("F9", Font, False).Width, ButtonHeight(2))
                            ' F9 sits right of wsDRNr, at the height of the DR field's own buttons
                            ' via ButtonTop.
                            .Location = New Point(wsDRNr.Right + ABSTAND, wsDRNr.Top + wsDRNr.ButtonTop)
                            .TextAlign = ContentAlignment.MiddleCenter
                            .Text = "F9"
                            .TabStop = False
                            .Visible = True
                        End With
                        ToolTipText(mSperrButtons(i)) = "Zusatzmenü"
                    End If
                End If
                ' p.Y advances for every index, including 0 to 2 and 17, so each row's position
                ' stays tied to its index.
                p.Y += h
            Next i
        End If
        f = Nothing

    End Sub

    Public Overrides ReadOnly Property [Object](ObjType As String) As Object
        Get
            ' The type name is compared case-insensitively; unknown names give Nothing, and AKTE
            ' can also give Nothing when Akte rejects the current file.
            Select Case UCase(ObjType)
                Case "AKTE"
                    Return Akte
                Case "GEBUEHR"
                    Return txtGebuehren.Text
                Case "AUSLAGEN"
                    Return txtAuslagenPauschale.Text
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' DRAkte
    ''' </summary>
    ''' <returns>DRAkte</returns>
    Public ReadOnly Property Akte() As DRAkte
        Get
            If Not IsNothing(mAkte) Then
                ' A file is handed out only if it is in register 1 or 2 and has no error; a
                ' missing file, another register or any AktenFehler yields Nothing.
                If mAkte.Register > 0 AndAlso mAkte.Register < 3 AndAlso mAkte.Fehler = AktenFehler.keinFehler Then Return mAkte
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Reads mKB2 immediately, so Go must have assigned it first. Layout stays suspended for the
    ''' whole setup and resumes just before the focus moves to wsDRNr.
    ''' </summary>
    Private Sub frmKB2_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim erg As String = String.Empty

        FRMRELEASE = "1.00"
        FRMDATE = "20.11.2019"
        FRMERSTELLTVON = "Hans Beispiel"

        txtKBNr.Text = mKB2.Nummer.ToString
        txtDatum.Text = GVDatum

        SuspendLayout()

        VHelper = New clsValidationHelper

        ' txtKleinbetrag gets a validator limited to -5 to 5, the small-amount bound quoted from §
        ' 59 GVO, with its message offset by the field's right edge.
        With VHelper.Add(Me, txtKleinbetrag, eValidatorType.IsLike, -1, "Gemäß § 59 GVOdarf dieser Betrag nicht in Spalte 6 gebucht werden", "§ 59 GVO: Auszahlung von Kleinbeträgen" & vbCr & vbCr & "1. Kleinbeträge bis zu " & FormatCurrency(5.0) & " sind nicht auszuzahlen, sofern ....", "/Min:" & -5.0 & " /Max:" & 5.0, Nothing, -1)
            .Alignment = eValidatorAlignment.MiddleLeft
            .Padding = txtKleinbetrag.Right
        End With

        mchkDRI.Visible = Not Schalter.DR1imDR2
        mRestAuslagen = 0
        NoChangeEvent = False
        ' The click handler is called directly with Nothing for sender and arguments, so it must
        ' not rely on either.
        chkInAkteBuchen_Click(Nothing, Nothing)
        Adjust()
        ' The amounts group starts disabled; within this method, only the split check further down
        ' enables it again.
        grpBetraege.Enabled = False
        ' A negative result from VerbucheSpoolDatei is reported but does not stop loading.
        If mKB2.VerbucheSpoolDatei < 0 Then WSMsgBox("Fehler im KB2, bitte rufen Sie die Hotline an.", "Verbuchen Spooldatei", , TDStandardIcon.[Error])
        DasErsteMal = True
        mVorschussOderOPGewaehlt = False
        Kassenbuch.CheckKBInfoDB(BuchungsJahr(eSperren.KASSENBUCH2))
        ToRTZ = False
        AnzahlAufteilungen = 0
        mAufteil = False

        ' add 28.2.24
        If PruefGruppenLand(eBundeslaender.KEIN) Then       ' NI oder SN ==> keine Bearbeitung im alten Jahr zulässig
            txtDatum.ReadOnly = True
            KalenderHelper?.Remove(txtDatum)
            lblDatum.Visible = True
        End If

        If Schalter.AbrechnungBKE OrElse Schalter.Bundesland = eBundeslaender.Sachsen Then chkBuchungAlt.Visible = True
        mPopupErlaubt = True
        FirstStart = True

        BildeSummen()

        ' add 3.1.24
        If FehlerKB2Druk OrElse FehlerNaechsteKBNr Then
            grpBuchung.WSEnabled(False)
            ButtonEnabled(myButtons.btnBuchen) = False
            ButtonEnabled(myButtons.btnErledigung) = False
            ButtonEnabled(myButtons.btnLastschrift) = False
            ButtonEnabled(myButtons.btnRegister) = False
            ButtonEnabled(myButtons.btnAuslagenBuchen) = False
            CommandButton(myButtons.btnAuslagenBuchen).BackColor = SystemColors.ButtonFace

            If FehlerKB2Druk Then
                erg = "ACHTUNG!" & vbCr &
                "Die Buchungsnummern in der Datei KBIIDruk.dat sind nicht fortlaufend." & vbCr & vbCr &
                "Sie können keine Buchungen im Kassenbuch II vornehmen." & vbCr &
                "Bitte melden Sie sich bei unserer Hotline (" & HOTLINENUMMER & ")."

                Text = "(FEHLER: Buchungsnummern KBIIDruk.dat nicht fortlaufend.)"
            ElseIf FehlerNaechsteKBNr Then
                erg = "ACHTUNG!" & vbCr &
                "Laufende KB-Nr. stimmt nicht mit dem Kassenbuch überein." & vbCr & vbCr &
                "Sie können keine Buchungen im Kassenbuch II vornehmen." & vbCr &
                "Bitte melden Sie sich bei unserer Hotline (" & HOTLINENUMMER & ")."

                Text = "(FEHLER: Letzte KB-Nr. +1 aus KBIIDruk.dat ungleich nächster KB-Nr.)"
            End If
            WSMsgBox(erg, "Schwerwiegender Fehler", , TDStandardIcon.[Error])
            ' The fault caption gets the Kassenbuch II prefix, so the title and the log entry read
            ' the same.
            Text = "Kassenbuch II " & Text
            SchreibeLogBuch("Kassenbuch II", Text, 0)
        End If


        Buchungslisten()
        ' mAufteil was cleared above, so this runs only if a call in between sets it again while
        ' an amount is still left to split.
        If mAufteil AndAlso NochAufZuteilen <> 0 Then
            btnRestInsKBI.Visible = True
            grpBetraege.Enabled = True
            FuelleLabel(NochAufZuteilen)
        End If
        mAnzahlKB1 = LeseKB1Dat(Nothing, RestKB1, Nothing)

        LeseSperrDatei()
        mRegister = eSperren.DR2
        mVorbehalteneKostenVorhanden = False
        ChangeDRCaption()
        btnRestInsKBI.BackColor = Color.Orange
        ' A form height above 1000 is cut back to 650.
        If Me.Height > 1000 Then Me.Height = 650
        ' FirstStart is true only while Load runs, so code reached from here can tell the initial
        ' setup apart from later changes.
        FirstStart = False
        ResumeLayout()
        WSSetFocus(wsDRNr)
    End Sub

End Class
