' Runs a calculation dialog in one of two modes chosen by the program ID. In the KVAP mode it sums
' fee entries and the value derived for each into totals that can be written back to the calling
' form, and in the TeilSichLeist mode it keeps two fields proportional to two base values. Go
' reads the owner and its fields, CreateIOM loads the field layout and builds the dialog, and
' mIOM_Change recalculates after each edit. Command 0 copies the totals back to the owner, and
' disposal re-enables and focuses the owner that Go disabled.
Imports System.Windows.Forms
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.GVDaten

Public Class clsRechnenKV716
    Inherits WSRtmNet.WSClass

    Private Const MASKE_KVAP As String = "RechnenKV713"
    Private Const MASKE_TEILSICHLEIST As String = "RechnenTeilSichLeist"

    ''' <summary>
    ''' Field indices in the dialog layout; in KVAP mode indices 1 to 10 form five pairs, each fee
    ''' at an odd index and its derived value at the next index.
    ''' </summary>
    Private Enum eFields
        fGebuehren = 1
        fSummeGebuehren = 11
        fAuslagenPauschale = 12
        f90Prozent = 13
    End Enum

    Private WithEvents mIOM As WSRtmNet.IOM

    Private mAkte As GVDaten.DRAkte
    Private mKVAPNummer As String

    Private mAuslagen As WSRtmNet.Editfield
    Private mGebuehr As WSRtmNet.Editfield

    ''' <summary>
    ''' Fee total taken from the owner and used to prefill field 1; it stays 0 when the owner gives
    ''' no value.
    ''' </summary>
    Private mGebSum As Double

    ''' <summary>
    ''' True while Create builds the fields, so Change events raised then are ignored.
    ''' </summary>
    Private mInit As Boolean

    Private mMaske As String

    Private mOwner As WSRtmNet.WSForm

    Private mProgID As Workshop.GVDaten.Enums.ProgIDs

    Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
        Dim vWert As Object = Nothing

        MyBase.Go(GoParams)

        mProgID = GoParams.ProgID.ID

        ' From here on any runtime error skips to the next statement, so a missing owner object
        ' leaves its field Nothing and Go still returns OK.
        On Error Resume Next

        Select Case mProgID
            Case Enums.ProgIDs.RechnenKVAP
                If GoParams.Args IsNot Nothing Then
                    If GoParams.Args.ContainsKey("Owner") Then
                        mOwner = GoParams.Args("Owner")
                    End If
                End If

                ' Used as the default number unless the owner supplies an Akte whose KVAPNummer
                ' replaces it.
                mKVAPNummer = "716"

                If mOwner IsNot Nothing Then
                    mAkte = mOwner.Object("AKTE")

                    If mAkte IsNot Nothing Then
                        mKVAPNummer = mAkte.KVAPNummer
                    End If

                    ' If the owner has no GEBUEHR edit field, the fee is read from its GEBUEHR
                    ' value instead.
                    mGebuehr = mOwner.Object("GEBUEHR")

                    If mGebuehr Is Nothing Then
                        vWert = mOwner.Wert("GEBUEHR")

                        If vWert IsNot Nothing Then
                            If VarType(vWert) = vbDouble Then
                                mGebSum = vWert
                            Else
                                mGebSum = vWert
                            End If
                        End If
                    Else
                        mGebSum = WSVal(mGebuehr.Text)
                    End If

                    mAuslagen = mOwner.Object("AUSLAGEN")
                End If
                mMaske = MASKE_KVAP
            Case Enums.ProgIDs.RechnenTeilSichLeist
                mMaske = MASKE_TEILSICHLEIST
        End Select

        CreateIOM()

        If mIOM IsNot Nothing Then
            If mOwner IsNot Nothing Then
                ' The owner stays disabled while the dialog is open; the DisposeWS handler enables
                ' it again.
                mOwner.Enabled = False
            End If

            mIOM.Go(GoParams, mIOM.Caption, mMaske, False, False)
        End If

        Return DialogResult.OK
    End Function

    Private Sub CreateIOM()
        Dim mCTL() As WSIO = Nothing

        ' The dialog is built only when the layout for mMaske yields at least one control
        ' definition.
        If ReadCTLFromDB(mMaske, mCTL, 0, Nothing) > 0 Then
            mIOM = New IOM(mMaske)
            With mIOM
                .Owner = Me

                Select Case mProgID
                    Case Enums.ProgIDs.RechnenKVAP
                        .Caption = "Berechnung Auslagenpauschale KV " & mKVAPNummer

                        If mGebSum > 0 Then
                            mCTL(eFields.fGebuehren).Inhalt = Format(mGebSum, "##0.00")
                        End If

                        mCTL(eFields.f90Prozent).Inhalt = "0"

                        ' With neither target field on the owner there is nothing to write back,
                        ' so only a close button is shown.
                        .CloseButtonOnly = (mAuslagen Is Nothing) And (mGebuehr Is Nothing)
                    Case Enums.ProgIDs.RechnenTeilSichLeist
                        .Caption = "Teilsicherungsleistung"

                        .CloseButtonOnly = True
                End Select

                ' Change is suppressed during Create, then called once with index 1 so the derived
                ' fields match the prefilled values.
                mInit = True
                .Create(mCTL, False, Nothing, 0)

                mInit = False

                mIOM_Change(1)
            End With
        End If
    End Sub

    Private Sub mIOM_CommandClick(sender As Object, e As WSRtmNet.WSCommandClickEventArgs) Handles mIOM.CommandClick
        Select Case e.ID
            ' Writes the fee total (field 11) and the KVAP total (field 12) into whichever owner
            ' edit fields exist.
            Case 0

                With mIOM
                    If mGebuehr IsNot Nothing Then
                        mGebuehr.Text = .Text(eFields.fSummeGebuehren)
                    End If

                    If mAuslagen IsNot Nothing Then
                        mAuslagen.Text = .Text(eFields.fAuslagenPauschale)
                    End If
                End With

                Exit Select
        End Select


    End Sub

    Private Sub clsRechnenKV716_DisposeWS() Handles MyBase.DisposeWS
        mAuslagen = Nothing
        mGebuehr = Nothing

        ' Undoes the disabling done in Go and returns focus to the owner, ignoring any error from
        ' the focus call.
        If mOwner IsNot Nothing Then
            mOwner.Enabled = True

            On Error Resume Next

            WSSetFocus(mOwner)

            On Error GoTo 0

            mOwner = Nothing
        End If

        mIOM = Nothing
    End Sub

    ''' <summary>
    ''' Makes calls that arrive while a recalculation is running return at once, so writing fields
    ''' from inside the handler cannot start another recalculation.
    ''' </summary>
    Private mInChange As Boolean

    Private Sub mIOM_Change(Index As Integer) Handles mIOM.Change
        Dim vSumME As Double
        Dim vSumAuslagen As Double

        Dim vWert(4) As Double

        Dim vErg As Double
        Dim i As Integer
        Dim mstrMSG As String

        If mInChange Or mInit Then Exit Sub

        mInChange = True

        With mIOM
            Select Case mProgID
                Case Enums.ProgIDs.RechnenKVAP
                    Select Case Index
                        ' Only edits to a fee field (1, 3, 5, 7, 9) recalculate; an empty fee
                        ' clears its derived field.
                        Case eFields.fGebuehren, eFields.fGebuehren + 2, eFields.fGebuehren + 4, eFields.fGebuehren + 6, eFields.fGebuehren + 8
                            If Len(.Text(Index)) = 0 Then
                                .Text(Index + 1) = vbNullString
                            Else
                                'Verfahrensgebühr ist bestimmend
                                vErg = WSVal(.Text(Index))

                                ' The derived value for the edited fee comes from GebuehrNeu with
                                ' the current KVAP number and Akte; a result of 0 leaves the field
                                ' empty.
                                vErg = GebuehrenErmittlung.GebuehrNeu(mKVAPNummer, 1, vErg, mAkte)

                                If vErg = 0 Then
                                    .Text(Index + 1) = vbNullString
                                Else
                                    .Text(Index + 1) = Format(vErg, "##0.00")
                                End If
                            End If

                            'Auslagen / Gebühren
                            i = 1

                            ' Sums the pairs at i = 1, 3, 5, 7, 9; for fees 100 and 50 with
                            ' derived values 20 and 10, field 11 becomes 150 and field 12 becomes
                            ' 30, each with two decimals.
                            Do
                                vSumME = vSumME + WSVal(.Text(i))
                                vSumAuslagen = vSumAuslagen + WSVal(.Text(i + 1))

                                i = i + 2
                            Loop While i <= eFields.fGebuehren + 8

                            .Text(eFields.fSummeGebuehren) = Format(vSumME, "##0.00")
                            .Text(eFields.fAuslagenPauschale) = Format(vSumAuslagen, "##0.00")
                    End Select
                Case Enums.ProgIDs.RechnenTeilSichLeist
                    For i = eFields.fGebuehren To eFields.fGebuehren + 3
                        vWert(i) = WSVal(.Text(i))
                    Next

                    ' Both base values must be nonzero, since each formula below divides by one of
                    ' them.
                    If vWert(eFields.fGebuehren) <> 0 And vWert(eFields.fGebuehren + 1) <> 0 Then
                        Select Case Index
                            Case eFields.fGebuehren, eFields.fGebuehren + 1, eFields.fGebuehren + 2
                                ' Field 4 = field 3 / field 2 × field 1, capped at field 1; for
                                ' 1000, 500 and 250 this gives 500.
                                vErg = vWert(eFields.fGebuehren + 2) / vWert(eFields.fGebuehren + 1) * vWert(eFields.fGebuehren)

                                Runden(clsCommon.Curr_Digits, vErg, mstrMSG)

                                If vErg = 0 Then
                                    .Text(eFields.fGebuehren + 3) = vbNullString
                                Else
                                    If vErg > vWert(eFields.fGebuehren) Then vErg = vWert(eFields.fGebuehren)

                                    .Text(eFields.fGebuehren + 3) = Format(vErg, "##0.00")
                                End If
                            Case eFields.fGebuehren + 3
                                ' Editing field 4 solves the same ratio for field 3, capped at
                                ' field 2; with 1000 and 500, entering 2000 gives 1000, which is
                                ' cut to 500.
                                vErg = vWert(eFields.fGebuehren + 3) / vWert(eFields.fGebuehren) * vWert(eFields.fGebuehren + 1)

                                Runden(clsCommon.Curr_Digits, vErg, mstrMSG)

                                If vErg = 0 Then
                                    .Text(eFields.fGebuehren + 2) = vbNullString
                                Else
                                    If vErg > vWert(eFields.fGebuehren + 1) Then vErg = vWert(eFields.fGebuehren + 1)

                                    .Text(eFields.fGebuehren + 2) = Format(vErg, "##0.00")
                                End If
                        End Select
                    End If
            End Select
        End With

        mInChange = False
    End Sub

    Private Sub mIOM_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles mIOM.DisposeWS
        ' Disposes this instance when the dialog itself is disposed.
        Dispose()
    End Sub
End Class
