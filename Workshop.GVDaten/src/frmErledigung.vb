' Dialog for marking a file record (DRAkte) as done. The constructor collects six buttons and six
' text fields into arrays. Go copies the record's note lines, completion note and completion date
' into those fields, and the buttons then insert prepared texts into them. The record's register
' (DR1 or DR2) decides how many note lines the buttons fill and which record fields are written
' back. On confirmation the fields go back into the record, which is saved with Schreiben and
' optionally moved to another stack; a calendar helper is attached to the date field in Load and
' detached in DisposeWS.
Imports System.Windows.Forms
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.Allgemein

Public Class frmErledigung
    ' Formularvariablen
    Private mAkte As DRAkte
    ''' <summary>
    ''' Optional button captions; when bound, element i becomes the text of cmdTexte(i), and in Go
    ''' buttons above its upper bound are hidden.
    ''' </summary>
    Private mButtonCaption() As String
    ''' <summary>
    ''' A non-empty Kuerzel selects Kuerzel mode; otherwise mIstKB is True and mKBNr is used, and
    ''' the button at index 5 writes whichever applies into the completion note.
    ''' </summary>
    Private mKuerzel As String
    Private mKBNr As Integer
    Private mIstKB As Boolean
    ''' <summary>
    ''' Register of the record, read in Go; cmdText_Click uses it to limit how many note lines the
    ''' buttons fill.
    ''' </summary>
    Private mRegister As Enums.eSperren
    Private mKalenderHelper As clsKalenderHelper
    ''' <summary>
    ''' Button indices match eMyButtons and text field indices match erlFelder; both arrays are
    ''' filled in the constructor.
    ''' </summary>
    Private cmdTexte(5) As Button
    Private wsText(5) As Editfield

    ' Position der Textfelder zur LBound
    Private Enum erlFelder
        Zeile1 = 0
        Zeile2 = 1
        Zeile3 = 2
        Zeile4 = 3
        ErledigtVermerk = 4
        ErledigtDatum = 5
    End Enum

    ''' <summary>
    ''' Indices into cmdTexte; only cmdTexte5 gets its own branch in cmdText_Click.
    ''' </summary>
    Private Enum eMyButtons
        cmdTexte0
        cmdTexte1
        cmdTexte2
        cmdTexte3
        cmdTexte4
        cmdTexte5
    End Enum


    ''' <summary>
    ''' Fills the controls from mAkte and then calls the base Go; the base result is discarded and
    ''' OK is returned, so saving depends on CommandClick.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As WSRtmNet.GoParams) As System.Windows.Forms.DialogResult

        'Hier ist im Parameter eine Akte uebergeben worden
        If (Not mAkte Is Nothing) Then
            With mAkte
                mRegister = .Register
                ' umbenennen mglw. von Vorgabeparametern (nur 1 bei DR2)
                If clsRtm.IsBound(mButtonCaption) Then
                    Dim i As Integer
                    ' DR1 uses only two note lines: indices 2 to 4 (Zeile3, Zeile4 and the
                    ' completion note) are hidden, while the date field at index 5 stays visible.
                    If (mRegister = Enums.eSperren.DR1) Then
                        For i = 2 To wsText.Count - 2
                            wsText(i).Visible = False
                        Next
                    End If
                    ' Example: with captions 0 to 3, buttons 5 and 4 are hidden and only buttons 0
                    ' to 3 get new texts.
                    If (UBound(mButtonCaption) < cmdTexte.Count - 1) Then
                        For i = cmdTexte.Count - 1 To UBound(mButtonCaption) + 1 Step -1
                            cmdTexte(i).Visible = False
                        Next
                    End If
                    For i = LBound(mButtonCaption) To UBound(mButtonCaption)
                        cmdTexte(i).Text = mButtonCaption(i)
                    Next
                End If

                Me.Text = "Erledigung der Akte " & .SchoenDRNr(False)
                lblHinweis.Text = .Rubrum(True)
                For i As Integer = 1 To 4
                    wsText(i - 1).Text = .Vermerk(i)
                Next i
                wsText(erlFelder.ErledigtVermerk).Text = .Erledigung
                ' DR2 keeps its date in ErledigungsDatum and other registers keep it in
                ' ErlDatum_4a; CommandClick writes back to the same field.
                If (mRegister = Enums.eSperren.DR2) Then
                    wsText(erlFelder.ErledigtDatum).Text = .ErledigungsDatum
                Else
                    wsText(erlFelder.ErledigtDatum).Text = .ErlDatum_4a
                End If
                ' An empty date is prefilled with the working date only when the option is set.
                If Len(wsText(erlFelder.ErledigtDatum).Text) = 0 Then
                    ' Datum vorbelegen
                    If Options.EinstellungenNachrichten.ErledigungsDatumVorbelegen Then
                        wsText(erlFelder.ErledigtDatum).Text = DateTo6(GVDatum)
                    End If
                End If
            End With
        End If
        MyBase.Go(GoParams)
        Return Windows.Forms.DialogResult.OK
    End Function

    Public Sub New(ByVal Akte As DRAkte, ByRef ButtonCaption As String(), ByRef Kuerzel As String, ByRef KBNr As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        ' Dialogbox zentrieren
        Me.MinimumSize = New Size(760, 350)
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen

        ' CancelButton umbenennen
        Me.ChangeButton(1, clsRtm.StandardText(802), "Abbruch")

        ' Akte uebernehmen
        mAkte = Akte
        ' An empty Kuerzel switches to number mode; only then is KBNr kept, so the unused value is
        ' reset.
        If Len(Kuerzel) > 0 Then
            mKuerzel = Kuerzel
            mKBNr = 0
            mIstKB = False
        Else
            mKuerzel = Nothing
            mKBNr = KBNr
            mIstKB = True
        End If

        ' Buttontexte uebernehmen
        mButtonCaption = ButtonCaption

        ' aktive Buttons und Textfelder in Array speichern
        cmdTexte(0) = cmdText0
        cmdTexte(1) = cmdText1
        cmdTexte(2) = cmdText2
        cmdTexte(3) = cmdText3
        cmdTexte(4) = cmdText4
        cmdTexte(5) = cmdText5
        ' Events zuweisen
        For i As Integer = 0 To 5
            AddHandler cmdTexte(i).Click, AddressOf cmdText_Click
        Next

        ' Textfelder in Array speichern 
        wsText(0) = wsText0
        wsText(1) = wsText1
        wsText(2) = wsText2
        wsText(3) = wsText3
        wsText(4) = wsText4
        wsText(5) = wsText5
    End Sub

    ''' <summary>
    ''' Lays out the controls from the current panel size. The note frame takes the left area below
    ''' the hint label and the buttons form a right-hand column. Inside the frame, the five text
    ''' lines, the stack check box and the date field are stacked one row height apart.
    ''' </summary>
    Private Sub Adjust()
        Dim p As Point = New Point(ABSTAND, lblHinweis.Bottom + ABSTAND)
        With frVermerk
            .Location = p
            .Width = panContent.Width - cmdTexte(0).Width - 3 * ABSTAND
            .Height = panContent.Height - lblHinweis.Height - 2 * ABSTAND
        End With
        ' Buttons in rechter Spalte anpassen
        Dim h As Integer = cmdText0.Height + ABSTAND
        Dim i As Integer
        ' i is still 0 here, so the column position comes from the first button's width.
        p.X = panContent.Width - cmdTexte(i).Width - ABSTAND
        For i = 0 To 5
            ' Button i sits at (i + 1) row heights, so the first button starts one row below the
            ' top.
            p.Y = (i + 1) * h
            cmdTexte(i).Location = p
        Next
        ' Controls in frVermerk
        h = wsText0.Height + ABSTAND
        ' The first line starts half a row down, and each following control is one row lower.
        p = New Point(ABSTAND, h \ 2)
        With wsText(0)
            .Location = p
            .Width = (frVermerk.ClientRectangle.Width - 2 * ABSTAND)
        End With
        For i = 1 To 4
            p.Y = p.Y + h
            With wsText(i)
                .Location = p
                .Width = wsText(0).Width
            End With
        Next
        p.Y = p.Y + h
        chkAufStapel.Location = p
        p.Y = p.Y + h
        wsText(erlFelder.ErledigtDatum).Location = p
    End Sub

    Private Sub frmErledigung_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.FRMERSTELLTVON = "Hans Beispiel"
        Me.FRMRELEASE = "1.0"
        Me.FRMDATE = "08.03.2019"
        ' Adjust runs first, so the controls have their positions when the calendar helper is
        ' attached to the date field and resized.
        Adjust()
        mKalenderHelper = New clsKalenderHelper
        mKalenderHelper.Add(Me, wsText5, Nothing)
        mKalenderHelper.Resize()
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterParent
    End Sub

    Private at As Boolean   ' Werte bleiben beim Eintritt erhalten
    ''' <summary>
    ''' Inserts the clicked button's caption into the fields; the at flag makes a click that arrives
    ''' while the handler is still running do nothing.
    ''' </summary>
    Private Sub cmdText_Click(sender As System.Object, e As System.EventArgs)
        If Not at Then
            at = True
            Dim i As Integer
            Dim maxi As Integer
            ' maxi is the number of plain note lines the buttons may fill: 1 for DR1 and 4
            ' otherwise.
            If mRegister = Enums.eSperren.DR1 Then
                maxi = 1
            Else
                maxi = 4
            End If

            Dim Nr As Integer
            Dim fand As Boolean
            Dim x As String
            Dim s As String = CType(sender, Button).Text

            Select Case True
                ' Example: Zeile1 "Brief" becomes "Erledigt; Brief", and in number mode with KBNr
                ' 17 the completion note gets "KB-II-Nr. 17" in front.
                Case sender Is cmdTexte(eMyButtons.cmdTexte5)
                    ' immer in Zeile1 (Rest ueberschreiben)
                    If Len(wsText(erlFelder.Zeile1).Text) = 0 Then
                        wsText(erlFelder.Zeile1).Text = "Erledigt"
                    Else
                        wsText(erlFelder.Zeile1).Text = "Erledigt; " + wsText(erlFelder.Zeile1).Text
                    End If
                    If mIstKB Then
                        x = "KB-II-Nr. " + CStr(mKBNr)
                    Else
                        x = mKuerzel
                    End If
                    If Len(wsText(erlFelder.ErledigtVermerk).Text) = 0 Then
                        wsText(erlFelder.ErledigtVermerk).Text = x
                    Else
                        wsText(erlFelder.ErledigtVermerk).Text = x + "; " + wsText(erlFelder.ErledigtVermerk).Text
                    End If

                ' The special case needs an empty completion note, DR2, and a caption containing
                ' "Er&ledigt," in any letter case, where & is the mnemonic marker.
                Case Else
                    ' 'Erledigt,' leer und DR Register 2 und 'Erl&edigt' im Text
                    If Len(wsText(erlFelder.ErledigtVermerk).Text) = 0 And
                        InStr(1, UCase(s), "ER&LEDIGT,") > 0 And mRegister = Enums.eSperren.DR2 Then
                        fand = False
                        ' The first empty line among the first maxi lines gets "Erledigt" plus the
                        ' working date. For a caption "Er&ledigt, weglegen", the completion note
                        ' then gets the text after ", ", here "weglegen".
                        For Nr = 0 To maxi - 1
                            ' Sonderfall -  wenn Erledigt-Button gedrueckt und leerer Erledigtvermerk
                            ' mit Datum in Zeile eintragen 
                            If Len(wsText(Nr).Text) = 0 Then
                                wsText(Nr).Text = "Erledigt " & GVDatum
                                fand = True
                                Exit For
                            End If
                        Next
                        If Not fand Then
                            wsText(erlFelder.ErledigtVermerk).Text = clsRtm.OptText(s)
                        Else
                            wsText(erlFelder.ErledigtVermerk).Text = Mid(s, InStr(1, s, ", ") + 2)
                        End If
                    Else
                        ' Otherwise the first empty line below index maxi gets the prepared
                        ' caption. If none is empty, the text goes in front of the line at index
                        ' maxi and is cut to 64 characters; for DR1 that line is Zeile2, and for
                        ' DR2 it is the completion note.
                        For i = 0 To maxi
                            If i < maxi Then
                                If Len(wsText(i).Text) = 0 Then
                                    wsText(i).Text = clsRtm.OptText(s)
                                    Exit For
                                End If
                            Else
                                ' letzte Zeile (oder Erl durch)
                                wsText(i).Text = clsRtm.OptText(s) + wsText(i).Text
                                If Len(wsText(i).Text) > 64 Then
                                    wsText(i).Text = Strings.Left(wsText(i).Text, 64)
                                    Exit For
                                End If
                            End If
                        Next i
                    End If
            End Select


            ' The flag is cleared only here, so the next click is handled again.
            at = False
        End If

    End Sub

    ''' <summary>
    ''' The date field is detached from the calendar helper before the helper is dropped and the
    ''' designer components are disposed.
    ''' </summary>
    Private Sub frmErledigung_DisposeWS() Handles Me.DisposeWS
        mKalenderHelper.Remove(wsText5)
        mKalenderHelper = Nothing
        If (Not components Is Nothing) Then
            components.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Writes back only when the dialog is confirmed. DR2 takes all four lines, the completion note
    ''' and the date, while other registers take Zeile1 and Zeile2 and set the date only if the
    ''' record has none yet.
    ''' </summary>
    Private Sub frmErledigung_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        If Me.OK Then
            'Verfügung ändern
            With mAkte
                If mAkte.Register = Enums.eSperren.DR2 Then
                    For i As Integer = 0 To 3
                        .Vermerk(i + 1) = wsText(i).Text
                    Next i
                    .Erledigung = wsText(erlFelder.ErledigtVermerk).Text
                    .ErledigungsDatum = DateTo6(wsText(erlFelder.ErledigtDatum).Text)
                Else
                    If Len(.ErlDatum_4a) = 0 Then .ErlDatum_4a = DateTo6(CStr(wsText(erlFelder.ErledigtDatum).Text))
                    .Vermerk(1) = wsText(erlFelder.Zeile1).Text
                    .Vermerk(2) = wsText(erlFelder.Zeile2).Text
                End If

                ' The changed record is saved before any stack change.
                .Schreiben(False)
            End With
            If chkAufStapel.Checked Then
                ' Akte auf Stapel Erledigt stellen ohne Rück - Änderung
                ChangeStapel(mAkte, 100, False, False, Nothing)
            End If

        End If ' ok
    End Sub

End Class
