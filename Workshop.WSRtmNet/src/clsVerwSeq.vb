<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsVerwSeq : Inherits WSClass
    Private Enum eButtons As Integer
        btnOK
        btnCANCEL
        btnPRINT
        btnPREVIEW
    End Enum

    Private WithEvents IOM As IOM
    Private Felder() As WSIO
    Private mDaten As DatenSeq
    Private mOwner As Object
    Public Event Created(ByVal IOM As IOM)
    Public Event ExtraButtonClick(ByVal Index As Integer, ByVal IOM As IOM)
    Public Event Drucken(ByVal Preview As Boolean, ByRef Done As Boolean, ByVal Maske As IOM)

    Public Overloads Function Go(ByVal GoParams As GoParams, ByVal Caption As String, ByVal Daten As DatenSeq) As DialogResult
        MyBase.Go(GoParams)
        mDaten = Daten
        ' The mask of the DatenSeq gives the fields; field i of the mask edits field i of the data.
        If ReadCTLFromDB(mDaten.Maske, Felder) > 0 Then
            For i As Integer = 1 To UBound(Felder)
                Felder(i).DBFeld = i
                Felder(i).Inhalt = mDaten(i)
            Next
            IOM = New IOM(Me, "frm" & mDaten.Maske)
            If IOM.Create(Felder) Then
                RaiseEvent Created(IOM)
                GoParams.Owner = Me
                Return IOM.Go(GoParams, Caption, "frm" & mDaten.Maske, False, True)
            End If
        End If
        Return DialogResult.Cancel
    End Function
    Private Sub clsProgDaten_DisposeWS() Handles MyBase.DisposeWS
        ' Schliessen disposes the form and so closes the screen (IOM.Dispose alone leaves it open).
        IOM?.Schliessen()
        IOM = Nothing
        mOwner = Nothing
        ' The DatenSeq belongs to the caller (the user master stays in use), so it is only let go.
        mDaten = Nothing
    End Sub
    Private Sub IOM_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles IOM.CommandClick
        Dim i As Integer
        Dim Feld As WSIO

        Select Case e.ID
            Case eButtons.btnOK
                ' Felder is read from index 1, so index 0 is never copied.
                For i = 1 To UBound(Felder)
                    Feld = Felder(i)
                    mDaten(Feld.DBFeld) = Feld.Inhalt
                    Feld = Nothing
                Next

                ' Commit comes before Dispose. The DisposeWS handler releases mDaten and IOM.
                mDaten.Commit()

                Dispose()

            Case eButtons.btnPRINT, eButtons.btnPREVIEW
                WSMsgBox("Drucken in IOM?")

            Case Else
                ' IDs other than OK, print and preview go to the owner with the mask.
                RaiseEvent ExtraButtonClick(e.ID, IOM)

        End Select
    End Sub
End Class
