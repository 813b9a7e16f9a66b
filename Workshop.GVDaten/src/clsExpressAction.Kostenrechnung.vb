Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.Enums

Partial Public Class clsExpressAction

    ''' <summary>
    ''' Builds the fee statement of a text from its fee chain (chain 4 of the text record), one fee
    ''' line per chain row, the fields in the order of eKRField. Rows without fee number and text are
    ''' skipped; an empty date is the GV date, a missing status "berechnet". Nothing without a case.
    ''' </summary>
    Private Function BuildKRObject(ByVal Inhalt As String(,)) As clsKostenrechnung
        Dim KR As clsKostenrechnung
        Dim Status As Integer

        If mAkte Is Nothing OrElse Not clsRtm.IsBound(Inhalt) Then Return Nothing
        KR = New clsKostenrechnung(mAkte)
        For j As Integer = 0 To UBound(Inhalt, 2)
            Dim Zeile As Integer = j
            Dim Feld = Function(F As eKRField) As String
                           If F <= UBound(Inhalt, 1) Then Return Inhalt(F, Zeile)
                           Return Nothing
                       End Function
            If Len(Feld(eKRField.krKVNr)) = 0 AndAlso Len(Feld(eKRField.krBezeichnung)) = 0 Then Continue For
            Status = clsRtm.IntVal(Feld(eKRField.krState))
            If Status = 0 Then Status = eKostenStatus.kstBerechnet
            KR.Add(Feld(eKRField.krAuftragsTyp), If(Len(Feld(eKRField.krDatum)) > 0, Feld(eKRField.krDatum), GVDatum),
                   Feld(eKRField.krKVNr), Feld(eKRField.krBezeichnung), Math.Max(1, clsRtm.IntVal(Feld(eKRField.krAnzahl))),
                   clsRtm.WSVal(Feld(eKRField.krWert)), 0, CType(clsRtm.IntVal(Feld(eKRField.krKBSpeicher)), eKBSpeicher),
                   CType(Status, eKostenStatus), Feld(eKRField.krZuKVNr), Feld(eKRField.krReserve))
        Next
        Return KR
    End Function
End Class
