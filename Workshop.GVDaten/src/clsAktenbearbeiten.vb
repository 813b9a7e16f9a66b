Imports Workshop.WSRtmNet

''' <summary>
''' Bearbeitung der Forderungsakte (Ford367) zu einer DR-Akte. Go erwartet in den Argumenten
''' "GVAkte" (DRAkte) und meldet die geöffnete Forderungsakte mit FordFertig zurück.
''' </summary>
Public Class clsAktenbearbeiten
    Inherits WSClass

    Public Event FordFertig(Akte As clsFordAkte)

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim GVAkte As DRAkte = Nothing
        Dim Rec As clsWSRecord
        Dim FordAkte As clsFordAkte

        MyBase.Go(GoParams)
        If GoParams IsNot Nothing AndAlso GoParams.Args IsNot Nothing AndAlso GoParams.Args.ContainsKey("GVAkte") Then
            GVAkte = TryCast(GoParams.Args("GVAkte"), DRAkte)
        End If
        If GVAkte Is Nothing Then Return DialogResult.Cancel

        ' Without a claim record for the file number there is nothing to edit.
        Rec = FindFord367Record(GVAkte.DRNr)
        If Rec Is Nothing Then Return DialogResult.No

        FordAkte = New clsFordAkte With {.Record = Rec}
        FordAkte.CheckWaehrung()
        RaiseEvent FordFertig(FordAkte)
        Return DialogResult.OK
    End Function
End Class

''' <summary>
''' Feldnummern des Stammsatzes einer Forderungsakte (Ford367-Datenbank).
''' </summary>
Public NotInheritable Class clsAkteStamm
    Public Const FIELD_AZ As Integer = 1
    Public Const FIELD_UEBERSCHRIFT As Integer = 2

    Private Sub New()
    End Sub
End Class
