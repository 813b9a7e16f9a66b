' Prints personal service certificates for a range of case numbers and remembers the printer
' panel's splitter position in the registry between sessions. Command 0 clears mVonDRNr and has
' wsDR read its input, which raises VonBisReady to store the register, range and year. A start
' number above zero then lets DruckeSerie run. DruckeSerie fills the shared Allgemein.CVars flags,
' prints, logs and saves each case, then clears CVars.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten

Public Class frmPersZU
    Inherits WSFormUC
    ''' <summary>
    ''' Per-user registry path under the program ID, read on load and written on unload.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Pers.-ZU"
    Private mSplitterDistance As Integer
    ' The service certificate (Zustellungsurkunde), as clsZU840 and clsZahlungsverbot print it.
    Private Const IDZUSTELLUNGSURKUNDE As Integer = 39
    ''' <summary>
    ''' Filled only by VonBisReady. A mVonDRNr of zero after ReadData means no range arrived.
    ''' </summary>
    Private mRegister As Enums.eSperren
    Private mVonDRNr As Integer
    Private mBisDRNr As Integer
    Private mJahr As String

    ''' <summary>
    ''' Always returns OK after the base Go.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim Result = DialogResult.OK
        MyBase.Go(GoParams)
        Return Result
    End Function

    Private Sub frmPersZU_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mSplitterDistance = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance"))
        ' A stored value of zero or less keeps the designer's splitter position.
        If mSplitterDistance > 0 Then prnPersZU.SplitterDistance = mSplitterDistance
        ' These runtime settings override the designer's False.
        txtVersatzX.TitelAutoSize = True
        txtVersatzY.TitelAutoSize = True
        txtNichtVor.TitelAutoSize = True

        wsDR.VonBisMode = True
    End Sub

    Private Sub frmPersZU_Unload(ByRef Cancel As Boolean) Handles MyBase.Unload
        ' Saved on every unload so the next load can restore the printer panel layout.
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance", prnPersZU.SplitterDistance)
    End Sub

    ''' <summary>
    ''' IntVal turns the text bounds into numbers, so "12" gives 12.
    ''' </summary>
    Private Sub wsDR_VonBisReady(ByVal Register As Integer, ByVal VonDR As String, ByVal BisDR As String, ByVal Jahr As String) Handles wsDR.VonBisReady
        mRegister = Register
        mVonDRNr = IntVal(VonDR)
        mBisDRNr = IntVal(BisDR)
        mJahr = Jahr
    End Sub

    Private Sub frmPersZU_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Me.CommandClick
        Select Case e.ID
            Case 0
                ' The range as F10 checks it (VonBisReady), then one certificate per case.
                mVonDRNr = 0
                wsDR.ReadData()
                If mVonDRNr > 0 Then DruckeSerie()
            Case 1
                Schliessen()
        End Select
    End Sub

    ''' <summary>
    ''' Per case, builds a fresh print job with the chosen printer, tray and offsets, then prints
    ''' it.
    ''' </summary>
    Private Sub DruckeSerie()
        Dim x As Integer
        Dim Akte As DRAkte
        Dim NpD As Druck

        ' Flags are added only when their boxes are ticked. NICHTVOR is added every time, even
        ' when empty.
        Allgemein.CVars = New Collection
        With Allgemein.CVars
            If chkUrschrift.Checked Then .Add("1", "STRURSCHRIFT")
            If chkAusfertigung.Checked Then .Add("1", "STRAUSFERTIGUNG")
            If chkBeglAbschrift.Checked Then .Add("1", "STRABSCHRIFT")
            If chkNurSchriftstueck.Checked Then .Add("1", "NURSCHRIFTSTUECK")
            .Add(txtNichtVor.Text, "NICHTVOR")
        End With
        ' Inclusive range: 5 to 7 prints up to three cases. If the end is below the start, nothing
        ' prints.
        For x = mVonDRNr To mBisDRNr
            ' The lookup key is the number followed by the year. Cases that are not found are
            ' skipped.
            Akte = Allgemein.Register.Akte(mRegister, CStr(x) & mJahr, False, Nothing, False)
            If Akte IsNot Nothing Then
                NpD = New Druck(Me, "Persönliche Zustellung", 1, False, prnPersZU.DeviceName, prnPersZU.Schacht)
                NpD.OffSetX = WSVal(txtVersatzX.Text)
                NpD.OffSetY = WSVal(txtVersatzY.Text)
                Allgemein.DruckeSeiten(IDZUSTELLUNGSURKUNDE, False, NpD, "Z", Akte, False, 0, Akte.Schuldner(1), 0, False, False, Nothing, 1, False, prnPersZU.Schacht)
                NpD.Print()
                NpD.Dispose()
                ' The history entry follows printing, and Schreiben stores it with the case.
                Akte.History.Add("Z", "Druck Pers.-ZU an " & Akte.Schuldner(1).Adr1Zeile)
                Akte.Schreiben()
            End If
        Next
        Allgemein.CVars = Nothing
    End Sub
End Class
