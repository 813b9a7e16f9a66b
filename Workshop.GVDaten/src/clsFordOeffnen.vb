' Runs as a WSClass command that opens a DRAkte for processing. It takes the Akte from
' GoParams.Args or, failing that, from the active form. It then finds the matching Ford367 record
' by the normalized DRNr, or adds one. Next it passes the same GoParams, extended by the Akte and
' its RechneNach497 value, to a clsAktenbearbeiten. When that object raises FordFertig, the event
' is forwarded and the database is closed.
Imports Workshop.WSRtmNet

Public Class clsFordOeffnen
    Inherits WSClass


    Private WithEvents AkteBearbeiten As clsAktenbearbeiten

    Public Sub New()
        FordDBStr = WSStart.WORKSHOPDB
        IstPrgFord = False
    End Sub

    Public Event FordFertig(Akte As clsFordAkte)

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)

        Dim DRAkte As DRAkte
        If GoParams.Args.ContainsKey("Akte") Then
            DRAkte = GoParams.Args("Akte")
        Else
            ' Any failure reading the active form's Akte is swallowed and leaves DRAkte Nothing,
            ' so the function exits below with the default DialogResult.
            On Error Resume Next

            DRAkte = CType(MainForm.ActiveForm.Object("Akte"), DRAkte)
            On Error GoTo 0
        End If

        If DRAkte Is Nothing Then
            Exit Function
        Else
            Dim drnr367, akzwTitel As String
            Dim neu As Boolean
            Dim fa As clsWSRecord

            Dim ImWrong As DialogResult = DialogResult.OK
            If Ford367DB Is Nothing = False Then

                'Find und check
                drnr367 = SchoenDR(DRAkte.DRNr)
                fa = FindFord367Record(drnr367)
                If fa Is Nothing = False Then
                    neu = False
                    akzwTitel = Nothing
                Else
                    fa = Ford367DB.Add()
                    neu = True 'append
                    akzwTitel = DRAkte.Glaeubiger.Name1 & " ./. " & DRAkte.Schuldner(1).Name1
                End If
            Else
                WSMsgBox("Ford367-Datenbank konnte nicht geöffnet werden." & vbCr & "Bitte wenden Sie sich an die Hotline.", "clsFordOeffnen", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
                ImWrong = DialogResult.No
                Exit Function

            End If
            AkteBearbeiten = New clsAktenbearbeiten
            With AkteBearbeiten
                With GoParams
                    ' These keys go into the caller's GoParams.Args, which clsAktenbearbeiten then
                    ' receives unchanged.
                    .Args.Add("GVAkte", DRAkte)
                    .Args.Add("Par497", DRAkte.RechneNach497)
                End With
                ImWrong = .Go(GoParams)
            End With

            Return ImWrong
        End If
    End Function

    Public Function GibFordAkte(GVAkte As DRAkte) As clsFordAkte
        Dim rec As clsWSRecord
        Dim Temp As clsFordAkte = Nothing

        ' Looks up by GVAkte.DRNr as given. It returns Nothing when no record exists; otherwise it
        ' returns a clsFordAkte wrapping the record after CheckWaehrung.
        rec = FindFord367Record(GVAkte.DRNr)
        If rec IsNot Nothing Then
            Temp = New clsFordAkte
            Temp.Record = rec

            Temp.CheckWaehrung()

        End If
        Return Temp
    End Function

    Private Sub AkteBearbeiten_FordFertig(Akte As clsFordAkte) Handles AkteBearbeiten.FordFertig

        ' Clearing the reference after forwarding detaches the handler, so the next Go starts with
        ' a new clsAktenbearbeiten.
        RaiseEvent FordFertig(Akte)
        AkteBearbeiten = Nothing
        CloseFordDB()
    End Sub
End Class
