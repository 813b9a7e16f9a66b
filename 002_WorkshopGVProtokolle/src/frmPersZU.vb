Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations

Public Class frmPersZU
    Inherits WSFormUC
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Pers.-ZU"
    Private mSplitterDistance As Integer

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
End Class
