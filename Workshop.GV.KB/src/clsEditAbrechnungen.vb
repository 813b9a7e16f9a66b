' Lets the user pick one year's stored settlement data, show it month by month in a list, edit
' single rows and print them. Go calls CheckFiles to find the data files and choose a year into
' mJahr, then Init builds the list and FillData loads it from Allgemein.AbrDatenBayern(mJahr).
' Double-clicking a row or pressing the edit button opens an edit form via EditData; its OK button
' writes the row back in SaveData and reloads the list. Preview and print read the same data
' source, not the grid.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten

Public Class clsEditAbrechnungen
Inherits WSClass

    Private Const FRMCAPTION As String = "Abrechnungen"
    ''' <summary>
    ''' Column headings for the list, separated by "|"; a leading "&gt;" on a heading appears to set
    ''' its column's alignment.
    ''' </summary>
    Private Const FORMATSTRING As String = "Steuer|>Zw.-Summe A|>Überwiesen|>Kleinbeträge|>PKH Wegegeld|>PKH Auslagen|>Fehlbetr. beantragt"

    Private ReadOnly REGKEY As String = PROG_ID & "\Abrechnungen"

    ''' <summary>
    ''' Number of value columns after the first grid column (GridCols - 1); it sizes each record in
    ''' FillData and sets how many value columns PrintList prints.
    ''' </summary>
    Private mSpalten As Integer
    ''' <summary>
    ''' Zero-based grid row being edited, or -1 when no edit form is open.
    ''' </summary>
    Private mActiveRow As Integer
    Private mDevName As String
    Private mSchacht As Integer
    ''' <summary>
    ''' Copies per print job, fixed at 1 by the constructor.
    ''' </summary>
    Private ReadOnly mAnzahlDrucke As Integer
    Private mDrucker As Druck
    Private mJahr As String
    Private mSchriftgrad As Integer
    ''' <summary>
    ''' Number of data files found by CheckFiles; zero makes Go show a message instead of the list.
    ''' </summary>
    Private mCount As Integer

    Private WithEvents frmEdit As IOM
    Private WithEvents frmListe As frmList

    Private Enum eEditButtons
        btnEditOK
        btnEditAbbruch
    End Enum

    Private Enum myButtons
        btnOK
        btnSchliessen
        btnVorschau
        btnDrucken
        btnBearbeiten
        btnHilfe
    End Enum
    Public Sub New()
        MyBase.New()

        mAnzahlDrucke = 1
    End Sub
    ''' <summary>
    ''' If another list already has this caption, it is focused instead of opening a second one. If
    ''' no year is chosen from several files, nothing opens and no message is shown. Go returns OK
    ''' in every case.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim ogFrm As Form = Nothing
        MyBase.Go(GoParams)
        If CheckFiles() AndAlso mCount > 0 Then
            If GibForm(ogFrm, "frmList", FRMCAPTION) Then
                WSSetFocus(ogFrm)
                ogFrm = Nothing
            Else
                Call Init()
            End If
        Else
            If mCount = 0 Then WSMsgBox("Es sind keine Abrechnungsdaten gespeichert.", "Korrektur Abrechnungsdaten", WSMsgBoxButtons.OKOnly, TDStandardIcon.Exclamation, Nothing)
        End If

        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Returns True only when a year suffix was set into mJahr. With one file it is taken directly;
    ''' with several, a selection box lists them. SelectBox sets i, which the code reads as
    ''' one-based with 0 meaning no choice, so picking the second of three entries gives i = 2 and
    ''' names(1).
    ''' </summary>
    Private Function CheckFiles() As Boolean
        Dim names() As String = Nothing
        Dim i As Integer
        mJahr = vbNullString
        mCount = GetAllFiles(MakePath(App_DataDir), "AbrDaten*.DAT", names)
        If mCount > 0 Then
            If mCount = 1 Then
                ' The last two characters of the file's base name are the year suffix, shown after
                ' "20" in titles.
                mJahr = Right(BaseName((names(0))), 2)
            Else
                Dim liste As String = "Jahr wählen|"
                For i = 0 To mCount - 1
                    liste = liste & "Abrechnungsdaten aus " & Right(BaseName((names(i))), 2) & "|"
                Next i
                ' Drops the trailing "|" so the selection box gets no empty last item.
                liste = Left(liste, Len(liste) - 1)
                Dim xx As SelectboxItemHelper = SelectboxConvertTextToItemHelper(liste)
                SelectBox(xx, i)
                If i > 0 Then
                    mJahr = Right(BaseName((names(i - 1))), 2)
                End If
            End If
        End If

        Return Len(mJahr) > 0
    End Function

    Private Sub Init()
        mActiveRow = -1
        frmListe = New frmList(Me, FORMATSTRING, "Abrechnungen aus dem Jahr 20" & mJahr, False, False, True)
        With frmListe
            .RegistryName = "frmAbrechnungen"
            .HideButton(WSFormUC.eButtons.btnOK)
            .AddCommand(myButtons.btnVorschau, StandardText(StringIDs.Preview), "Seitenansicht des Ausdrucks")
            .AddCommand(myButtons.btnDrucken, StandardText(StringIDs.[Print]), "Datensätze ausdrucken")
            .AddCommand(myButtons.btnBearbeiten, StandardText(StringIDs.Edit), "Datensatz zum Bearbeiten öffnen")
            ' The first grid column is not counted, so mSpalten excludes it.
            mSpalten = .GridCols - 1
            FillData()
            .Go(GoParams)
        End With
    End Sub

    Private Sub FillData()
        frmListe.Clear(True)
        Dim i As Integer
        Dim z() As String
        With Allgemein.AbrDatenBayern(mJahr)
            For i = 1 To .Count
                z = CType(.Record(i), String())
                ' Pads or cuts each record to mSpalten + 1 fields so every grid row has the same
                ' width.
                ReDim Preserve z(mSpalten)
                frmListe?.EintragHinzufuegen(z)
            Next i
        End With
    End Sub

    Private Sub clsEditAbrechnungen_DisposeWS() Handles Me.DisposeWS
        If mDrucker IsNot Nothing Then
        End If
        mDrucker = Nothing
        frmEdit?.Dispose()
        frmEdit = Nothing
        frmListe?.Dispose()
        frmListe = Nothing
    End Sub

    ''' <summary>
    ''' Any button closes the edit form, but only OK saves. The static flag ignores a second click
    ''' that arrives while SaveData or Dispose is still running.
    ''' </summary>
    Private Sub frmEdit_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmEdit.CommandClick
        Static reentr As Boolean

        If Not reentr Then
            reentr = True
            Select Case e.ID
                Case eEditButtons.btnEditOK
                    SaveData()
            End Select
            frmEdit.Dispose()
            frmEdit = Nothing
            reentr = False
            mActiveRow = -1
        End If
    End Sub

    Private Sub frmListe_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmListe.CommandClick
        Select Case e.ID
            Case myButtons.btnVorschau, myButtons.btnDrucken
                PrintList(frmListe, e.ID = myButtons.btnVorschau)
            Case myButtons.btnBearbeiten
                EditData(frmListe.Row)
            Case myButtons.btnHilfe
        End Select
    End Sub

    ''' <summary>
    ''' Opens only when the field layout "AbrEditBayern" loads from the database and no edit form is
    ''' open, so only one row can be edited at a time.
    ''' </summary>
    Private Sub EditData(Row As Integer)
        Dim ctls() As WSIO = Nothing
        Dim ctl As String = "AbrEditBayern"
        Dim count As Integer
        Dim txt As String = Nothing

        If ReadCTLFromDB(ctl, ctls, count, txt) > 0 Then
            If frmEdit Is Nothing Then
                mActiveRow = Row
                frmEdit = New IOM("frmAbrEditBayern")
                With frmEdit
                    If .Create(ctls) Then
                        Call ShowData()
                        .Go(New GoParams(GoParams.ProgID), "Abrechnungsdaten ändern", "frmAbrEditBayern", False, True)
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies every grid cell of the active row into the form field with the same index, normalized
    ''' through WSVal and WSStr to Curr_Digits decimals.
    ''' </summary>
    Private Sub ShowData()
        If frmEdit IsNot Nothing Then
            With frmEdit
                If frmListe.AnzahlEintraege > 0 Then
                    Dim i As Integer
                    For i = 1 To frmListe.GridCols
                        .Text(i) = WSStr(WSVal(frmListe.CellText(mActiveRow, i)), Curr_Digits)
                    Next i
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Grid rows are zero-based but data records one-based, hence mActiveRow + 1. After Commit the
    ''' list is refilled and the cursor goes back to the edited row.
    ''' </summary>
    Private Sub SaveData()
        Dim i As Integer
        If mActiveRow > -1 Then
            With Allgemein.AbrDatenBayern(mJahr)
                For i = 1 To frmListe.GridCols
                    .Item(mActiveRow + 1, i) = WSStr(WSVal(frmEdit.Text(i)), Curr_Digits)
                Next i
                .Commit()
            End With
            Call FillData()
            frmListe.SetCursorToRow(mActiveRow)
        End If
    End Sub

    Private Sub frmListe_GridDblClick(Row As Integer) Handles frmListe.GridDblClick
        EditData(Row)
    End Sub

    ''' <summary>
    ''' Zeile is the vertical position in millimetres and is moved down past the header. This also
    ''' sets mSchriftgrad to 8, which PrintList uses afterwards, so it must run first.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double)
        If mDrucker IsNot Nothing Then
            With mDrucker
                mSchriftgrad = 8
                .mm(Zeile, 20, "Abrechnungsdaten Bayern für das Jahr 20" & mJahr, 14, Druck.eWSDruckKonstantenVB6.wsFett)
                Zeile = Zeile + 1
                .LinieMM(Zeile, 20, Zeile, 195, False)
                Zeile = Zeile + 6
                .mm(Zeile, 20, "Monat", mSchriftgrad)
                .mm(Zeile, 42, "Steuern", mSchriftgrad)
                .mm(Zeile, 64, "Zw.-Summe A", mSchriftgrad)
                .mm(Zeile, 86, "Überwiesen", mSchriftgrad)
                .mm(Zeile, 108, "Kleinbetr.", mSchriftgrad)
                .mm(Zeile, 130, "PKH Wege.", mSchriftgrad)
                .mm(Zeile, 152, "PKH Ausl.", mSchriftgrad)
                .mm(Zeile, 174, "Fehlbetr. beantr.", mSchriftgrad)
                Zeile = Zeile + 1
                .LinieMM(Zeile, 20, Zeile, 195, False)
                Zeile = Zeile + 6
            End With
        End If
    End Sub

    ''' <summary>
    ''' col holds the vertical position and row the fixed left margin of 20 mm. Each value column
    ''' sits 22 mm further right, so with mSpalten at 6 the values land at 42 to 152 mm under the
    ''' headings. After the inner loop i2 is mSpalten + 1, putting the Ja/Nein flag at 174 mm.
    ''' </summary>
    Private Sub PrintList(OwnerObject As IWin32Window, preview As Boolean)
        Dim row As Double
        Dim col As Double
        Dim i As Integer
        Dim i2 As Integer

        ' Printer and tray come from the machine registry key; without a stored printer the
        ' default printer is used.
        mDevName = RegLesen(HKeys.HKey_LOCAL_MACHINE, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKey_LOCAL_MACHINE, REGKEY, "Schacht"))
        If Len(mDevName) = 0 Then
            mDevName = GetDefaultPrinter(mSchacht)
        End If
        mDrucker = New Druck(OwnerObject, "Liste Abrechnungsdaten Bayern", mAnzahlDrucke, preview, mDevName, mSchacht)
        With mDrucker
            col = 20
            row = col
            PrintHeader(col)
            For i = 1 To Allgemein.AbrDatenBayern(mJahr).Count
                ' Records are printed as months, record i under the name of month i.
                .mm(col, row, clsCommon.MonthName(i, False), mSchriftgrad)
                For i2 = 1 To mSpalten
                    .mm(col, row + i2 * 22, WSStr(WSVal(Allgemein.AbrDatenBayern(mJahr).Item(i, i2)), Curr_Digits, True), mSchriftgrad)
                Next i2
                If IntVal(Allgemein.AbrDatenBayern(mJahr).Item(i, mSpalten + 1)) <> 0 Then
                    .mm(col, row + i2 * 22, "Ja", mSchriftgrad)
                Else
                    .mm(col, row + i2 * 22, "Nein", mSchriftgrad)
                End If
                ' Each printed line moves 5 mm down the page.
                col = col + 5
            Next i
            Allgemein.CopyRightDruck(mDrucker, False)
            .Print(preview)
        End With
    End Sub

    Private Sub frmListe_Load(sender As Object, e As EventArgs) Handles frmListe.Load
        Me.FRMDATE = "25.09.2018"
        Me.FRMERSTELLTVON = "Max Mustermann"
        Me.FRMRELEASE = "1.00"
    End Sub

    ''' <summary>
    ''' Closing the list disposes this whole object as well.
    ''' </summary>
    Private Sub frmListe_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles frmListe.DisposeWS
        Me.Dispose()
    End Sub

End Class
