' Builds sample SEPA payment files: a direct-debit document with one batch of three debits, and a
' credit-transfer document of the same shape, each saved as XML. Go produces only the direct-debit
' file and then hands over to the base class. Both builders follow the same order. They fill each
' transaction and add its amount to a running sum, then attach the transaction list to the batch.
' Finally they copy the count and the final sum into both the batch and the group header, so the
' two control totals agree.
Imports Workshop.WSRtmNet

Public Class clsTestSEPA
    Inherits WSClass

    ''' <summary>
    ''' Writes the direct-debit file first, then returns whatever the base class's Go returns,
    ''' unchanged.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As System.Windows.Forms.DialogResult
        CreateLA()

        Return MyBase.Go(GoParams)
    End Function

    Private Sub CreateLA()
        Dim A As New SEPA.Lastschrift.Document

        Dim BT As SEPA.Lastschrift.PaymentInstructionInformationSDD
        Dim BTs As New List(Of SEPA.Lastschrift.PaymentInstructionInformationSDD)

        Dim ZTs As New List(Of SEPA.Lastschrift.DirectDebitTransactionInformationSDD)
        Dim ZT As SEPA.Lastschrift.DirectDebitTransactionInformationSDD

        Dim Nr As Integer
        Dim AnzahlLA As Integer

        ' Summe starts at zero and becomes the control sum shared by the batch and the group
        ' header.
        Dim Summe As Decimal

        With A
            ' AnzahlLA drives both the loop and every NbOfTxs value, so with 3 the file holds
            ' three debits and states "3" twice.
            AnzahlLA = 3
            With .CstmrDrctDbtInitn
                BT = New SEPA.Lastschrift.PaymentInstructionInformationSDD
                With BT
                    .PmtInfId = "WS-SEPA0001-0"
                    .PmtMtd = SEPA.Lastschrift.PaymentMethod2Code.DD
                    .BtchBookg = True
                    .NbOfTxs = CStr(AnzahlLA)
                    ' Summe is still zero at this point; the real total only replaces it once the
                    ' loop has run.
                    .CtrlSum = Summe

                    With .PmtTpInf
                        .SvcLvl.Cd = "SEPA"
                        .LclInstrm.Cd = "CORE"
                        .SeqTp = SEPA.Lastschrift.SequenceType1Code.RCUR
                    End With

                    ' The collection date is the moment the file is built.
                    .ReqdColltnDt = Now

                    .Cdtr.Nm = "Musterfirma AG"
                    .CdtrAcct.Id.IBAN = "DE02120300000000202051"
                    .CdtrAgt.FinInstnId.Item = "WELADED1KLE"
                    .ChrgBr = SEPA.Lastschrift.ChargeBearerTypeSEPACode.SLEV
                    .CdtrSchmeId.Id.PrvtId.Othr.Id = "DE98ZZZ09999999999"
                    .CdtrSchmeId.Id.PrvtId.Othr.SchmeNm.Prtry = SEPA.Lastschrift.IdentificationSchemeNameSEPA.SEPA

                    For Nr = 1 To AnzahlLA
                        ' A fresh transaction object is made on each pass, so the list entries do
                        ' not share fields.
                        ZT = New SEPA.Lastschrift.DirectDebitTransactionInformationSDD
                        With ZT
                            .PmtId.EndToEndId = "WS-01-20190001"
                            .InstdAmt.Ccy = SEPA.Lastschrift.ActiveOrHistoricCurrencyCodeEUR.EUR
                            ' The amount is Zufall(100, 2000) scaled by 0.3 and passed to Runden
                            ' with 2.
                            .InstdAmt.Value = Runden(2, Zufall(100, 2000) * 0.3)

                            With .DrctDbtTx.MndtRltdInf
                                ' Mandate ids are 21097 plus the pass number, giving "21098",
                                ' "21099" and "21100" for three passes.
                                .MndtId = CStr(21097 + Nr)
                                .DtOfSgntr = Now
                                .AmdmntInd = False
                            End With

                            .DbtrAgt.FinInstnId.Item = "DORTDE33XXX"
                            .Dbtr.Nm = "Karl Käfer"
                            .DbtrAcct.Id.IBAN = "DE02100100100006820101"
                            .RmtInf.Item = "Serviceleistung Musterfirma AG"

                            ' The amount is added only after it is set, so Summe equals the sum of
                            ' the listed amounts.
                            Summe += .InstdAmt.Value
                        End With

                        ZTs.Add(ZT)
                    Next

                    .CtrlSum = Summe
                    .DrctDbtTxInf = ZTs
                End With

                With .GrpHdr
                    .MsgId = "WS-SEPA0001-0"
                    .CreDtTm = Now
                    .NbOfTxs = CStr(AnzahlLA)
                    ' The header reads Summe after the loop, so it matches the batch CtrlSum set
                    ' just above.
                    .CtrlSum = Summe
                    .InitgPty.Nm = "Musterfirma AG"
                End With

                BTs.Add(BT)
                .PmtInf = BTs
            End With

            ' Serialises the whole document, header and batch included, in a single write.
            .SaveToFile("Z:\SEPA\Versionen\V3.3\L-Test.xml")
        End With
    End Sub

    ''' <summary>
    ''' Credit-transfer counterpart of CreateLA. Here the transactions are built before any batch
    ''' field is set.
    ''' </summary>
    Private Sub CreateUW()
        Dim A As New SEPA.Ueberweisung.Document

        Dim Grp As SEPA.Ueberweisung.CustomerCreditTransferInitiationV03

        Dim AnzahlUW As Integer
        Dim Summe As Decimal = 0D

        ' Later header and batch-list assignments go through Grp.
        Grp = A.CstmrCdtTrfInitn

        AnzahlUW = 3

        Dim BT As SEPA.Ueberweisung.PaymentInstructionInformationSCT
        Dim BTs As New List(Of SEPA.Ueberweisung.PaymentInstructionInformationSCT)

        Dim ZTs As New List(Of SEPA.Ueberweisung.CreditTransferTransactionInformationSCT)
        Dim ZT As SEPA.Ueberweisung.CreditTransferTransactionInformationSCT
        Dim Nr As Integer

        BT = New SEPA.Ueberweisung.PaymentInstructionInformationSCT

        With BT
            For Nr = 1 To AnzahlUW
                ZT = New SEPA.Ueberweisung.CreditTransferTransactionInformationSCT
                With ZT
                    .PmtId.EndToEndId = "NOTPROVIDED"
                    .Amt.InstdAmt.Ccy = SEPA.Ueberweisung.ActiveOrHistoricCurrencyCodeEUR.EUR
                    .Amt.InstdAmt.Value = Runden(2, Zufall(100, 2000) * 0.3)
                    ' Accumulates each amount right after it is set, mirroring the direct-debit
                    ' loop.
                    Summe += .Amt.InstdAmt.Value

                    .CdtrAgt.FinInstnId.BIC = "NOLADE22XXX"

                    .Cdtr.Nm = "Empfänger GmbH"

                    .CdtrAcct.Id.IBAN = "DE02200505501015871393"

                    'Enthält später Zahlungsreferenz (Verwendungszweck)
                    .RmtInf.Item = "Az II6/II500/2018 DR 1083/18 - KB-Nr 565 - L 40-1 Muster, Max./.Beispiel, Erika Anna Teilzahlung"
                End With

                ZTs.Add(ZT)
            Next

            .PmtInfId = "WS-SEPA0001-0"

            .PmtMtd = SEPA.Ueberweisung.PaymentMethodSCTCode.TRF

            ' False asks for each transfer to be booked on its own rather than as one batch entry.
            .BtchBookg = False
            .NbOfTxs = AnzahlUW.ToString

            ' This is set after the loop, so it already holds the final total of all transfers.
            .CtrlSum = Summe

            .PmtTpInf.SvcLvl.Cd = "SEPA"

            ' The requested execution date is three days after creation.
            .ReqdExctnDt = Now.AddDays(3)

            .Dbtr.Nm = "GV Walther Pfiffig"

            .DbtrAcct.Id.IBAN = "DE02300209000106531065"

            .DbtrAgt.FinInstnId.Item = "COBADEFFXXX"

            .ChrgBr = SEPA.Ueberweisung.ChargeBearerTypeSEPACode.SLEV

            .CdtTrfTxInf = ZTs

        End With

        BTs.Add(BT)

        Grp.PmtInf = BTs

        Grp.GrpHdr.MsgId = "WS-SEPA0001-0"

        Grp.GrpHdr.CreDtTm = Now

        Grp.GrpHdr.NbOfTxs = AnzahlUW.ToString

        ' The header reuses the same Summe as the batch, so the two control sums agree.
        Grp.GrpHdr.CtrlSum = Summe

        Grp.GrpHdr.InitgPty.Nm = "Musterfirma AG"

        A.SaveToFile("Z:\SEPA\Versionen\V3.3\U-Test.xml")
    End Sub
End Class
