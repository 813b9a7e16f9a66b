' Lets the user view, edit, delete and sort the court file-number entries held in
' Allgemein.GerichtsAZ through a list form and an edit mask. Go either focuses an already open
' list or builds one, and FuelleGrid copies the table's two trimmed columns into the grid whenever
' the table changes. Buttons, Delete/Enter keys and double-clicks all go through
' frmGrid_CommandClick, which checks for an empty list before deleting or opening the mask. Edits
' from the mask and deletions are written back by grid row and committed, and Sortieren rebuilds
' the table in sorted order using this class as the sort helper.
Imports Workshop.WsDatenbank
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Microsoft.VisualBasic.Strings
Imports Workshop.WSHelper
Imports Workshop.GVDaten
Imports ListItem=Workshop.WSRtmNet.DatenTab

Public Class clsEditGerichtsAZ
    Inherits WSClass
    Implements iSortHelper

    Private Const FRMCAPTION As String = "Gerichts-AZ bearbeiten"
    ''' <summary>
    ''' Pipe-separated column headers for the two grid columns, matching the two table columns that
    ''' FuelleGrid copies.
    ''' </summary>
    Private Const FORMATSTRING As String = "Name des Gerichts|Aktenzeichen"
    ''' <summary>
    ''' With btnSuchen at -1, the other IDs follow as btnBearbeiten = 0, btnSchliessen = 1,
    ''' btnLoeschen = 2 and btnSortieren = 3; these are the values matched against e.ID from both
    ''' the list and the edit mask.
    ''' </summary>
    Private Enum eButtons
        btnSuchen = -1
        btnBearbeiten
        btnSchliessen
        btnLoeschen
        btnSortieren
    End Enum

    Private WithEvents frmGrid As frmList
    Private WithEvents frmEingabe As IOM
    ''' <summary>
    ''' One "name &amp; vbNullChar &amp; file number" string per table record, filled and read only
    ''' while Sortieren runs.
    ''' </summary>
    Private Dim mSortData() As String


    Public Overrides Function Go(ByVal GoParams As WSRtmNet.GoParams) As DialogResult
        Dim Form As Form = Nothing

        MyBase.Go(GoParams)
        ' When GibForm returns True for a list with this caption, that form is brought to the
        ' front instead of opening a second list.
        If (GibForm(Form, "frmList", FRMCAPTION)) Then
            clsRtm.WSSetFocus(Form)
            Form = Nothing
        Else
            InitForm()
        End If
        Return DialogResult.OK
    End Function

    Private Sub InitForm()
        frmGrid = New frmList(Me, FORMATSTRING, FRMCAPTION, False, False, True)
        With frmGrid
            .RegistryName = "frmGerichtsAZ"
            .AddCommand(eButtons.btnLoeschen, StandardText(StringIDs.[Delete]), False)
            .AddCommand(eButtons.btnSortieren, "S&ortieren", "Sortiert die Liste nach Gerichtsnamen", False, True, Nothing, Nothing, 0, False)
            .ChangeButton(eButtons.btnBearbeiten, StandardText(StringIDs.Edit), "Den aktuellen Datensatz bearbeiten")
            .Go(GoParams)
        End With
        FuelleGrid()
    End Sub

    Private Sub FuelleGrid()
        ' The table is 1-based, so the loop runs from 1 to Count; an empty table leaves the grid
        ' empty.
        frmGrid.Clear(True)
        Dim x As Integer
        Dim lzeile() As String

        With Allgemein.GerichtsAZ
            ReDim lzeile(.Spalten - 1)
            For x = 1 To .Count
                lzeile(0) = Trim(.Item(x, 1))
                lzeile(1) = Trim(.Item(x, 2))
                frmGrid.EintragHinzufuegen(lzeile, 0)
            Next x
        End With
    End Sub

    Private Sub DeleteItem()
        Dim row As Integer

        If not frmGrid is Nothing Then
            If WSMsgBox("Möchten Sie diesen Datensatz wirklich löschen?","Datensatz löschen", _
                        WSMsgBoxButtons.YesNo, , Nothing) = TaskDialogResult.Yes Then
                With frmGrid
                    ' GridRow is zero-based and the table 1-based, so row is the table index of
                    ' the selected entry.
                    row = .GridRow + 1
                    Allgemein.GerichtsAZ.Remove(row)
                    Allgemein.GerichtsAZ.Commit()

                    FuelleGrid()
                    ' Keeps the cursor at the same position, or on the new last entry when the
                    ' last one was deleted. Example: deleting grid row 4 of 5 gives row = 5, then
                    ' 4 entries remain and Min(4, 3) selects row 3. Max keeps the value at 0 when
                    ' the list becomes empty.
                    .GridRow = Math.Max(0, Math.Min(row - 1, .AnzahlEintraege - 1))
                End With
            End If
        End If
    End Sub

    Private Sub ShowMask()
        Dim IOM() As WSIO = Nothing

        ChangeMouse(True)

        ' Any earlier mask is disposed first, so only one edit mask is open at a time.
        If Not frmEingabe Is Nothing Then
            frmEingabe.Dispose()
            frmEingabe = Nothing
        End If
        frmEingabe = New IOM("frmGerichtsAZGerichts-AZ")

        ' The mask is shown only when ReadCTLFromDB returns a count above zero.
        If ReadCTLFromDB("Gerichts-AZ", IOM) > 0 Then
            If Not frmEingabe Is Nothing Then
                With frmEingabe
                    .Owner = Me
                    If Not InitDialogRest(frmEingabe, "Gerichts-AZ", IOM, False, True, False) Then
                        frmEingabe.Dispose()
                        frmEingabe = Nothing
                        ' The busy cursor is reset before the early exit; otherwise it would stay
                        ' on after a failed setup.
                        ChangeMouse(False)
                        Exit Sub
                    End If
                    ' The mask's fields 1 and 2 are prefilled from the two columns of the current
                    ' grid row.
                    .Text(1) = frmGrid.CellText(frmGrid.Row(Nothing), 1)
                    .Text(2) = frmGrid.CellText(frmGrid.Row(Nothing), 2)

                    .Go(GoParams, "Gerichts-AZ", "frmGerichtsAZGerichts-AZ", False, True)
                    DoEvents()
                End With
            End If
        End If

        ChangeMouse(False)
    End Sub

    Private Sub clsProgDaten_DisposeWS() Handles Me.DisposeWS
        If Not frmGrid Is Nothing Then
            frmGrid.Dispose
            frmGrid = Nothing
        End If
        If Not frmEingabe Is Nothing Then
            frmEingabe.Dispose
            frmEingabe = Nothing
        End If
    End Sub
    
    Private Sub frmGrid_KeyDown(sender As Object, e As Windows.Forms.KeyEventArgs) Handles frmGrid.KeyDown
        Select Case e.KeyCode
        Case Keys.Delete
            ' Delete and Enter without Shift go through the same handler as the buttons, so the
            ' empty-list beep applies here too.
            If not e.Shift Then
                e.Handled = True
                frmGrid_CommandClick(Nothing,new WSCommandClickEventArgs(eButtons.btnLoeschen))
            End If
        Case Keys.Enter
            If not e.Shift Then
                e.Handled = True
                frmGrid_CommandClick(Nothing,new WSCommandClickEventArgs(eButtons.btnBearbeiten))
            End If
        End Select
    End Sub
    
    Private Sub frmGrid_GridDblClick(Row As Integer) Handles frmGrid.GridDblClick
        frmGrid_CommandClick(Nothing,new WSCommandClickEventArgs(eButtons.btnBearbeiten))
    End Sub
    
    Private Sub frmGrid_CommandClick(sender As Object,  e As WSCommandClickEventArgs _
        ) Handles frmGrid.CommandClick
        Select Case e.ID
        Case eButtons.btnSuchen
            frmGrid.Suchen(True, Nothing)
        Case eButtons.btnSchliessen
            frmEingabe?.Schliessen()
            frmEingabe = Nothing
            ' Disposing the list raises its DisposeWS event, and frmGrid_DisposeWS then disposes
            ' this class.
            frmGrid.Dispose
        Case eButtons.btnBearbeiten
            If frmGrid.AnzahlEintraege > 0 Then
                ShowMask()
            Else
                Beep()
            End If
        Case eButtons.btnLoeschen
            If frmGrid.AnzahlEintraege > 0 Then
                DeleteItem()
            Else
                Beep()
            End If
        Case eButtons.btnSortieren
            Sortieren()
        End Select
    End Sub
    
    Private Sub frmGrid_DisposeWS(ByVal sender As Object, ByRef CANCEL As Boolean) Handles frmGrid.DisposeWS
        Dispose
    End Sub

    Private Sub frmEingabe_CommandClick(sender As Object,  e As WSCommandClickEventArgs _
        ) Handles frmEingabe.CommandClick
        Select case e.ID
        Case eButtons.btnBearbeiten
            With frmEingabe
                ' The chosen row (GridRow is zero-based, GerichtsAZ counts from 1) takes the court
                ' in upper case and the file number. The grid is then refilled with the data.
                Allgemein.GerichtsAZ.Item(frmGrid.GridRow + 1, 1) = UCase(.Text(1))
                Allgemein.GerichtsAZ.Item(frmGrid.GridRow + 1, 2) = .Text(2)
                Allgemein.GerichtsAZ.Commit()
            End With
            FuelleGrid()
            frmEingabe.Schliessen
        End Select
    End Sub
    
    Private Sub frmEingabe_DisposeWS() Handles frmEingabe.DisposeWS
        frmEingabe = Nothing
    End Sub

    Private Sub Sortieren()
        Dim i, indx As Int32
        Dim lrec() As String

        With (Allgemein.GerichtsAZ)
            ReDim mSortData(.Count - 1)
            For i = 1 To .Count
                ' Joining the name and the file number with a null character makes the sort
                ' compare names first and use the file number only when names are equal.
                mSortData(i - 1) = Trim(.Item(i, 1)) & vbNullChar & Trim(.Item(i, 2))
            Next i

            Using l As New clsQuicksort
                ' Me is passed as the sort helper, so the sort reorders mSortData only through
                ' Compare and Swap by index.
                l.Quicksort(0, UBound(mSortData), Me)
            End Using

            ' After sorting, the table is cleared and refilled from the joined strings, split back
            ' into two columns, then committed and shown again.
            .Clear(True)
            For i = 0 To UBound(mSortData)
                lrec = Split(mSortData(i), vbNullChar)
                .Add(lrec, True)
            Next i
            .Commit()
            FuelleGrid()
        End With
    End Sub

    Private Function Compare(ByVal Vergleich As Integer,
                             ByVal Pivot As Integer,
                             ByVal PivotNeu As eCompareMethod,
                             ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare
        ' Uses the string comparison operators on the whole joined strings at the two indices;
        ' equal strings return Gleich.
        If mSortData(Vergleich) < mSortData(Pivot) Then Return eCompareResults.Kleiner
        If mSortData(Vergleich) > mSortData(Pivot) Then Return eCompareResults.Groesser
        Return eCompareResults.Gleich
    End Function

    Private Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer,
                     ByRef Zusatz As Object) Implements iSortHelper.Swap
        Call clsRtm.Swap(mSortData(v1), mSortData(v2))
    End Sub

    Private WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
        Set
        End Set
    End Property
End Class
