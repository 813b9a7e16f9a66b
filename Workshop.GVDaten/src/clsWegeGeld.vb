''' <summary>
''' Finds a travel zone from 1 to 5 for a place and turns it into a fee. Zone looks first at the
''' zone stored on an address record, then at the Entfernungen table by upper-cased place name. If
''' it is allowed to ask, it finally prompts for kilometres, maps them to a zone and stores the
''' result back. GibWegeGeld and Wegegeld pass zone times FAKTORKILOMETER as the kilometre value to
''' GebuehrenErmittlung.GebuehrNeu.
''' </summary>
Public Class clsWegeGeld
    Inherits WSRtmNet.WSDispose

    ''' <summary>
    ''' Kilometres per zone: a zone is turned back into a distance as Zone * 10, so zone 3 is billed
    ''' as 30 km.
    ''' </summary>
    Private Const FAKTORKILOMETER = 10

    ''' <returns>Rückgabe in Zonen</returns>
    Public Function Zone(MitFrage As Boolean, Ort As String,
                         Optional Rec As WSRtmNet.clsWSRecord = Nothing) As Integer
        Dim Z As Integer
        Dim bezOrt As String = String.Empty

        If Rec IsNot Nothing Then
            Z = WSRtmNet.clsRtm.IntVal(Rec.Fields(GVDaten.DBs.fAdrWegegeldZone))

            If Z <= 0 AndAlso Not Allgemein.NoGeoCheck AndAlso
                Val(Rec.Fields(GVDaten.DBs.fAdrLaengengrad)) = 0 Then
            End If
        End If

        ' Runs when there is no record or no stored zone; bezOrt is set only here, and the prompt
        ' branch uses it as the cache key when there is no record.
        If Z <= 0 Then
            bezOrt = UCase(Ort)
            With Allgemein.Entfernungen
                For i = 1 To .Count
                    If bezOrt = .Item(i, 1) Then
                        Z = .Value(i, 2)
                        Exit For
                    End If
                Next
            End With

            If Z > 0 Then
                If Rec IsNot Nothing Then
                    Rec.Fields(GVDaten.DBs.fAdrWegegeldZone) = Z
                End If
            End If

        End If

        If Z <= 0 AndAlso MitFrage Then
            If Rec IsNot Nothing Then
                Ort = Rec.Fields(GVDaten.DBs.fAdrStrasse) & ", " & Rec.Fields(GVDaten.DBs.fAdrPLZOrt)
            End If
            With New frmEingabeWert
                Z = .Go("Wegegeld", "Entfernung für " & Ort,
                        Nothing, "Kilometer", 3, 0)
            End With

            ' Maps kilometres to zones in steps of ten, e.g. 25 km gives zone 3 and 55 km gives
            ' zone 5; zero or negative input gives 0, and then nothing is stored.
            Select Case Z
                Case Is <= 0
                    Z = 0
                Case 1 To FAKTORKILOMETER
                    Z = 1
                Case 11 To 20
                    Z = 2
                Case 21 To 30
                    Z = 3
                Case 31 To 40
                    Z = 4
                Case Is > 40
                    Z = 5
            End Select

            If Z > 0 Then
                If Rec IsNot Nothing Then
                    Rec.Fields(GVDaten.DBs.fAdrWegegeldZone) = Z
                Else
                    Entfernungen.VarAdd(bezOrt, Z)
                End If
            End If
        End If

        ' A stored zone above 5 is capped here, while the value on the record stays unchanged.
        Return IIf(Z > 5, 5, Z)
    End Function

    Function GibWegeGeld(Zone As Integer, Optional Akte As DRAkte = Nothing) As Double

        If Zone > 0 Then
            Return GebuehrenErmittlung.GebuehrNeu("711", 1, Zone * FAKTORKILOMETER, Akte)
        Else
            Return 0
        End If
    End Function

    Sub Wegegeld(MitFrage As Boolean, NeuesKR As Boolean,
                 Ort As String, AnzahlWege As Integer,
                 ByRef WGAbs3 As Double, ByRef WGAbs45 As Double,
                 Optional Akte As DRAkte = Nothing,
                 Optional DieseAdresse As WSRtmNet.Adresse = Nothing)

        Dim Rec As WSRtmNet.clsWSRecord = Nothing
        If Akte IsNot Nothing Then
            If DieseAdresse IsNot Nothing Then
                Rec = FindAdrRecord(DieseAdresse)
            Else
                Rec = Akte.Schuldner(-1).AdressSatz
            End If
        End If

        ' A zone of 0 goes through as 0 km here, whereas GibWegeGeld returns 0 without calling
        ' GebuehrNeu.
        WGAbs3 = GebuehrenErmittlung.GebuehrNeu("711", 1, Zone(MitFrage, Ort, Rec) * FAKTORKILOMETER, Akte)
        WGAbs45 = 0
    End Sub

End Class
