Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

''' <summary>
''' Base class WSForm and all controls are declared in the designer part.
''' Lists the print layouts (table Protokoll) and the text blocks (Textbausteine) of workshop.mdb; OK saves the
''' chosen or newly numbered layout with its group, parameter and text block (Overlay).
''' </summary>
Public Class frmProtokollErstellen
    ' Per list entry: ID, group and parameter of the layout, and the ID of the text blocks.
    Private ReadOnly mProtokolle As New List(Of Object())
    Private ReadOnly mTextIDs As New List(Of Integer)
    ' The text block of each layout (its first overlay row but the name row, text block 1; the name row where it is the only one).
    Private ReadOnly mBausteine As New Dictionary(Of Integer, Integer)

    Private Sub frmProtokollErstellen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim RS As WSDatareader
        Dim Anzahl As Integer

        RS = WSAllgemeinCode.OpenWorkshopMDB("SELECT ID, Beschreibung FROM Textbausteine ORDER BY Beschreibung", Me, Nothing, Nothing, False, Anzahl)
        For i As Integer = 1 To Anzahl
            cmbTextbaustein.Items.Add(RS.Item("Beschreibung").ToString)
            mTextIDs.Add(IntVal(RS.Item("ID")))
            RS.Read()
        Next
        FuelleProtokolle()
    End Sub

    Private Sub FuelleProtokolle()
        Dim RS As WSDatareader
        Dim Anzahl As Integer

        mBausteine.Clear()
        RS = WSAllgemeinCode.OpenWorkshopMDB("SELECT ProtokollID, BausteinID FROM Overlay ORDER BY BausteinID = 1, Seite, ID", Me, Nothing, Nothing, False, Anzahl)
        For i As Integer = 1 To Anzahl
            If Not mBausteine.ContainsKey(IntVal(RS.Item("ProtokollID"))) Then mBausteine.Add(IntVal(RS.Item("ProtokollID")), IntVal(RS.Item("BausteinID")))
            RS.Read()
        Next
        cmbProtokoll.Items.Clear()
        mProtokolle.Clear()
        RS = WSAllgemeinCode.OpenWorkshopMDB("SELECT ID, ProtokollName, Gruppe, Parameter FROM Protokoll" & If(chkNurSichtbare.Checked, " WHERE Visible <> 0", "") & " ORDER BY ProtokollName", Me, Nothing, Nothing, False, Anzahl)
        For i As Integer = 1 To Anzahl
            cmbProtokoll.Items.Add(RS.Item("ProtokollName").ToString)
            mProtokolle.Add({IntVal(RS.Item("ID")), IntVal(RS.Item("Gruppe")), RS.Item("Parameter") & ""})
            RS.Read()
        Next
    End Sub

    Private Sub chkNurSichtbare_CheckedChanged(sender As Object, e As EventArgs) Handles chkNurSichtbare.CheckedChanged
        FuelleProtokolle()
    End Sub

    Private Sub cmbProtokoll_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProtokoll.SelectedIndexChanged
        If cmbProtokoll.SelectedIndex < 0 Then Exit Sub
        Dim P As Object() = mProtokolle(cmbProtokoll.SelectedIndex)
        txtPrtID.Text = CStr(P(0))
        txtGruppe.Text = CStr(P(1))
        txtParameter.Text = CStr(P(2))
        If mBausteine.ContainsKey(CInt(P(0))) Then cmbTextbaustein.SelectedIndex = mTextIDs.IndexOf(mBausteine(CInt(P(0))))
    End Sub

    Private Sub cmbTextbaustein_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTextbaustein.SelectedIndexChanged
        If cmbTextbaustein.SelectedIndex >= 0 Then txtTextID.Text = CStr(mTextIDs(cmbTextbaustein.SelectedIndex))
    End Sub

    Private Sub frmProtokollErstellen_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        If e.ID = 0 AndAlso IntVal(txtPrtID.Text) > 0 Then Speichern()
    End Sub

    ''' <summary>
    ''' The layout under its ID (changed, or new with the chosen layout's name), then its text block: the overlay row
    ''' the form shows takes it, a new layout gets one row on page 1 as the other layouts have it.
    ''' </summary>
    Private Sub Speichern()
        Dim Name As String = If(cmbProtokoll.SelectedIndex >= 0, cmbProtokoll.Text, cmbTextbaustein.Text)

        Using Conn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & MakePath(WSAllgemeinCode.SearchMDBPath(), WSStart.WORKSHOPMDB))
            Conn.Open()
            Using Cmd As New Mono.Data.Sqlite.SqliteCommand("UPDATE Protokoll SET Gruppe = @Gruppe, Parameter = @Parameter WHERE ID = @ID", Conn)
                Cmd.Parameters.AddWithValue("@ID", IntVal(txtPrtID.Text))
                Cmd.Parameters.AddWithValue("@Gruppe", IntVal(txtGruppe.Text))
                Cmd.Parameters.AddWithValue("@Parameter", txtParameter.Text)
                Cmd.Parameters.AddWithValue("@Name", Name)
                Cmd.Parameters.AddWithValue("@Text", If(cmbTextbaustein.SelectedIndex >= 0, mTextIDs(cmbTextbaustein.SelectedIndex), 0))
                If Cmd.ExecuteNonQuery() = 0 Then
                    Cmd.CommandText = "INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Parameter) VALUES (@ID, @Name, @Name, @Gruppe, @Parameter)"
                    Cmd.ExecuteNonQuery()
                End If
                If cmbTextbaustein.SelectedIndex >= 0 Then
                    Cmd.CommandText = "UPDATE Overlay SET BausteinID = @Text WHERE ID = (SELECT ID FROM Overlay WHERE ProtokollID = @ID ORDER BY BausteinID = 1, Seite, ID LIMIT 1)"
                    If Cmd.ExecuteNonQuery() = 0 Then
                        Cmd.CommandText = "INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) SELECT IFNULL(MAX(ID), 0) + 1, @ID, @Text, 1, 20, 20 FROM Overlay"
                        Cmd.ExecuteNonQuery()
                    End If
                End If
            End Using
        End Using
    End Sub
End Class
