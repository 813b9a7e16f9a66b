' Lets the user correct, month by month, the year table of cash-book totals held in KB2. Init
' reads the form layout from the database, then LiesJahresSummen copies all twelve months into two
' in-memory arrays, and an IOM form opens with one record per month. Each record click stores the
' visible month's fields back into the arrays before loading the next one. OK and Cancel both
' store the visible month, write every array value back to KB2 and commit, then dispose the form,
' whose DisposeWS in turn disposes this class.
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Public Class clsKBIIJahresTabelle
  Inherits WSClass
  ''' <summary>
  ''' The IDs 90 and 91 match the extra buttons added in Init, so btnMonatLoeschen takes 91 by
  ''' following 90.
  ''' </summary>
  Private Enum myButtons
    btnOK
    btnAbbruch
    btnLoeschen = 90
    btnMonatLoeschen
  End Enum
  Private Const FRMCAPTION As String = "Korrektur Jahrestabelle"
  Private WithEvents KorrIOM As IOM
  ''' <summary>
  ''' Indexed by month 1 to 12 and year value 1 to 22, with index 0 left unused. Value 16 is read
  ''' from KB2 and written back unchanged, because no form field is mapped to it.
  ''' </summary>
  Private ReadOnly mJahresSummen(12, 22) As Double
  ''' <summary>
  ''' Indexed by month, then five rows and four columns, each counted from 0. KB2 numbers the same
  ''' cells from 1, so LiesJahresSummen and SchreibJahresSummen shift both inner indexes by one.
  ''' </summary>
  Private ReadOnly mEinzel(12, 4, 3) As Double

  Private Sub clsKBIIJahresTabelle_DisposeWS() Handles Me.DisposeWS
    ' KB2 is Allgemein's, which the other cash-book jobs go on using (a disposed one has no files left):
    ' the table only commits its values (SaveValues) and leaves it open.

  End Sub
  ''' <summary>
  ''' Stays 0 until the first record is loaded, so the first record click has no month to save.
  ''' </summary>
  Private mMonat As Int32
  Private Sub KorrIOM_RecordClick(Index As Integer) Handles KorrIOM.RecordClick
    If mMonat > 0 Then Me.SaveValues
    mMonat = Index
    Me.LoadValues
  End Sub
  ''' <summary>
  ''' Fields 1 to 7 show year values 1 to 7, field 8 shows value 8 and field 9 shows value 17.
  ''' Fields 10 to 16 show values 9 to 15, because Diff adds one from then on. A zero value shows as
  ''' an empty field rather than 0.
  ''' </summary>
  Private Sub LoadValues()
    Dim n As Int32
    Dim x As Int32
    Dim Diff As Int32
    Dim PosUeber As Int32
    With KorrIOM
      Diff = 0
      For n = 1 To 15
        If n = 8 Then
          If mJahresSummen(mMonat, n) = 0 Then
            .Text(n) = vbNullString
          Else
            .Text(n) = WSStr(mJahresSummen(mMonat, n), 2, False, False)
          End If
          Diff = 1
          If mJahresSummen(mMonat, 17) = 0 Then
            .Text(n + Diff) = vbNullString
          Else
            .Text(n + Diff) = WSStr(mJahresSummen(mMonat, 17), 2, False, False)
          End If
        Else
          If mJahresSummen(mMonat, n) = 0 Then
            .Text(n + Diff) = vbNullString
          Else
            If n > 1 Then
              .Text(n + Diff) = WSStr(mJahresSummen(mMonat, n), 2, False, False)
            Else
              ' Year value 1 is formatted without decimals, all others with two.
              .Text(n + Diff) = WSStr(mJahresSummen(mMonat, n), 0, False, False)
            End If
          End If
        End If
      Next
      ' Values 21 and 22 appear only when positive, so a negative amount shows as empty, unlike
      ' the other fields, which are blanked only at zero.
      If mJahresSummen(mMonat, 21) > 0 Then
        .Text(20) = WSStr(mJahresSummen(mMonat, 21), 2, False, False)
      Else
        .Text(20) = vbNullString
      End If
      If mJahresSummen(mMonat, 22) > 0 Then
        .Text(21) = WSStr(mJahresSummen(mMonat, 22), 2, False, False)
      Else
        .Text(21) = vbNullString
      End If
      If mJahresSummen(mMonat, 18) = 0 Then
        .Text(17) = vbNullString
      Else
        .Text(17) = WSStr(mJahresSummen(mMonat, 18), 2, False, False)
      End If
      ' Values 19 and 20 get fields 18 and 19 only on layouts with more than 50 fields.
      If .Felder > 50 Then
        If mJahresSummen(mMonat, 19) = 0 Then
          .Text(18) = vbNullString
        Else
          .Text(18) = WSStr(mJahresSummen(mMonat, 19), 2, False, False)
        End If
        If mJahresSummen(mMonat, 20) = 0 Then
          .Text(19) = vbNullString
        Else
          .Text(19) = WSStr(mJahresSummen(mMonat, 20), 2, False, False)
        End If
        PosUeber = 22
      Else
        PosUeber = 22
      End If
      ' The 5 by 4 block fills fields 22 to 41. For example, row 4 and column 3 gives 22 + 16 + 3
      ' = 41. Column 0 is formatted without decimals.
      For n = 0 To 4
        For x = 0 To 3
          If mEinzel(mMonat, n, x) = 0 Then
            .Text(PosUeber + n * 4 + x) = vbNullString
          Else
            If x = 0 Then
              .Text(PosUeber + n * 4 + x) = WSStr(mEinzel(mMonat, n, x), 0, False, False)
            Else
              .Text(PosUeber + n * 4 + x) = WSStr(mEinzel(mMonat, n, x), 2, False, False)
            End If
          End If
        Next
      Next
    End With
  End Sub
  ''' <summary>
  ''' This is the exact inverse of the field mapping in LoadValues. WSVal turns an empty field back
  ''' into the stored value, so clearing a field here is how ErasePage's blanking reaches the
  ''' arrays.
  ''' </summary>
  Private Sub SaveValues()
    Dim n As Int32
    Dim Diff As Int32
    Dim PosUeber As Int32
    Dim x As Int32
    With KorrIOM
      Diff = 0
      For n = 1 To 15
        If n = 8 Then
          mJahresSummen(mMonat, n) = WSVal(.Text(n))
          Diff = 1
          mJahresSummen(mMonat, 17) = WSVal(.Text(n + Diff))
        Else
          mJahresSummen(mMonat, n) = WSVal(.Text(n + Diff))
        End If
      Next
      mJahresSummen(mMonat, 18) = WSVal(.Text(17))
      mJahresSummen(mMonat, 21) = WSVal(.Text(20))
      mJahresSummen(mMonat, 22) = WSVal(.Text(21))
      If .Felder > 50 Then
        mJahresSummen(mMonat, 19) = WSVal(.Text(18))
        mJahresSummen(mMonat, 20) = WSVal(.Text(19))
        PosUeber = 22
      Else
        PosUeber = 22
      End If
      For n = 0 To 4
        For x = 0 To 3
          mEinzel(mMonat, n, x) = WSVal(.Text(PosUeber + n * 4 + x))
        Next
      Next
    End With
  End Sub

  Public Overrides Function Go(GoParams As GoParams) As DialogResult
    Dim Frm As Form = Nothing
    Dim Antwort As DialogResult = DialogResult.OK
    MyBase.Go(GoParams)
    ' If a form with this caption is already open, it is only focused, so a second instance is not
    ' created.
    If GibForm(Frm, "frmIOM", FRMCAPTION) Then
      WSSetFocus(Frm)
      Frm = Nothing
    Else
      Antwort = Me.Init
    End If
    Return Antwort
  End Function
  Private Function Init() As DialogResult
    Dim n As Int32
    Dim CTLs() As WSIO = Nothing
    ' s(0) stays empty, and indexes 1 to 12 hold the month names passed to Create.
    Dim s(12) As String
    Dim RC As Int32
    Dim FormPfad As String = "JahreswerteN"
    Dim lngEinstellungsmodus As Int32 = 0
    Dim strGV As String = Nothing
    Dim Antwort As DialogResult = DialogResult.OK

    RC = ReadCTLFromDB(FormPfad, CTLs, lngEinstellungsmodus, strGV)
    ' If ReadCTLFromDB returns a count of 0 or less, the form is never built and the caller gets
    ' No.
    If RC > 0 Then
      Me.LiesJahresSummen()
      For n = 1 To 12
        s(n) = clsCommon.MonthName(n, False)
      Next
      KorrIOM = New IOM("frmKBIIJahrestabelle")
      With KorrIOM
        .FRMDATE = "29.01.2020"
        .FRMRELEASE = "1.01"
        .FRMERSTELLTVON = "Erik Beispiel"
        .Owner = Me
        If .Create(CTLs, False, s, 0) Then
          .AddButton(90, "Alles &löschen", "Löschen der gesamten Jahrestabelle")
          .AddButton(91, "Monat löschen", "Löschen der Daten für diesen Monat")
          .Go(GoParams, FRMCAPTION, "frmKBIIJahrestabelle", False, True)
        End If
      End With
    Else
      Antwort = DialogResult.No
    End If

    Return Antwort
  End Function
  ''' <summary>
  ''' Year values are copied for indexes 1 to 22 and months 1 to 12, matching the array bounds.
  ''' </summary>
  Private Sub LiesJahresSummen()
    Dim Monat As eMonat
    Dim Jahreswert As eJahreswert
    Dim i As Int32
    Dim x As Int32
    With KB2
      For Monat = 1 To 12
        For Jahreswert = 1 To 22
          mJahresSummen(Monat, Jahreswert) = .Jahreswert(Monat, Jahreswert)
        Next
      Next
    End With
    For Monat = 1 To 12
      For i = 0 To 4
        For x = 0 To 3
          mEinzel(Monat, i, x) = KB2.Ueberschreitung(Monat, i + 1, x + 1)
        Next
      Next
    Next
  End Sub
  Private Sub SchreibJahresSummen()
    Dim Monat As eMonat
    Dim Jahreswert As eJahreswert
    Dim i As Int32
    Dim x As Int32
    With KB2
      For Monat = 1 To 12
        For Jahreswert = 1 To 22
          .Jahreswert(Monat, Jahreswert) = mJahresSummen(Monat, Jahreswert)
        Next
      Next
    End With
    For Monat = 1 To 12
      For i = 0 To 4
        For x = 0 To 3
          KB2.Ueberschreitung(Monat, i + 1, x + 1) = mEinzel(Monat, i, x)
        Next
      Next
    Next
    ' Nothing reaches KB2 permanently until this Commit. The erase buttons therefore only change
    ' the arrays and the form until OK or Cancel runs.
    KB2.Commit
  End Sub
  Private Sub ErrMsg(Datei As String)
    WSMsgBox("Beim Speichern der Jahressummen ist der folgende Fehler aufgetreten:" & vbCr &
             vbCr &
             "Fehler: " & F & " beim Schreiben in " & Datei & vbCr &
             vbCr &
             "Die Daten können nicht gespeichert werden.",
             "Fehler beim Schreiben", WSMsgBoxButtons.OKOnly, TDStandardIcon.[Error], Nothing)
  End Sub

  ''' <summary>
  ''' Only the fields of the active tab are cleared: tab 0 clears fields 1 to 21, tab 1 clears
  ''' fields 22 to 41, and tab 2 clears field 42 up to the last field. The arrays change only when
  ''' SaveValues later reads the empty fields.
  ''' </summary>
  Private Sub ErasePage()
    Dim n As Int32
    Dim ab As Int32
    Dim bis As Int32
    Dim PosUeber As Int32
    If KorrIOM Is Nothing Then Exit Sub
    If WSMsgBox("Möchten Sie die Daten dieses Monates wirklich löschen?",
                "Löschen dieses Monates", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) <> TaskDialogResult.Yes Then Exit Sub
    With KorrIOM
      If .Felder > 50 Then
        PosUeber = 22
      Else
        PosUeber = 22
      End If
      Select Case .ActiveTabStrip
        Case 0
          ab = 1
          bis = PosUeber - 1
        Case 1
          ab = PosUeber
          bis = PosUeber + 19
        Case 2
          ab = PosUeber + 20
          bis = .Felder
      End Select
      For n = ab To bis
        .Text(n) = vbNullString
      Next
      .SetFocusField(ab)
    End With
  End Sub
  Private Sub KorrIOM_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles KorrIOM.CommandClick
    Select Case e.ID
      ' Cancel takes the same path as OK, saving the visible month and writing everything to KB2
      ' before the form is disposed.
      Case myButtons.btnOK, myButtons.btnAbbruch
        If mMonat > 0 Then
          Me.SaveValues()
          Me.SchreibJahresSummen()
        End If
        KorrIOM.Dispose()
        KorrIOM = Nothing
      Case myButtons.btnLoeschen
        If WSMsgBox("Sollen alle Werte der abgerechneten Monate jetzt gelöscht werden?" & vbCr &
                    "(Das laufende Kassenbuch bleibt erhalten)",
                    "Jahrestabelle", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) <> TaskDialogResult.Yes Then
          Return
        End If
        ' Both arrays are wiped for all months, and LoadValues then redraws the current month from
        ' them. KB2 keeps its old values until the OK or Cancel path writes the arrays back.
        WSErase(mJahresSummen)
        WSErase(mEinzel)
        Me.LoadValues()
      Case myButtons.btnMonatLoeschen
        Me.ErasePage()
    End Select
  End Sub

  Private Sub KorrIOM_Shown(sender As Object, e As EventArgs) Handles KorrIOM.Shown
    ' The first month is loaded when the form appears. Because mMonat is still 0 at that point,
    ' nothing is saved first.
    Me.KorrIOM_RecordClick(1)
  End Sub

  Private Sub KorrIOM_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles KorrIOM.DisposeWS
    Me.Dispose
  End Sub
End Class
