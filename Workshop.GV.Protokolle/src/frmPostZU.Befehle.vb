' Handles the form's command buttons, the file-number input and the choice of printout.
' wsDR_VonBisReady records whether a number range or a single number was entered, loads mAkte and
' mRegister, and calls Pruefen; printing later reads that state. Printing either runs DruckeSerie
' for a range or calls Drucken once per addressee, then clears the address, aligns the year and
' either closes the form under remote control or clears the barcode for the next entry. Choosing a
' printout saves its ID and list index in the registry and switches between barcode input and
' postal-service fields.
Option Explicit On
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

Partial Public Class frmPostZU
    Inherits WSRtmNet.WSFormUC

    ''' <summary>
    ''' One entry of mFormulare; the index in lstFormulare is used directly as the index into
    ''' mFormulare.
    ''' </summary>
    Private Structure tFormulare
        Dim ID As Integer
        Dim ProtName As String
        Dim Description As String
        Dim Group As Integer
        Dim Parameters As String
        Dim Endlos As Boolean
        Dim ReferenzID As Integer
        Dim Vordruck As Boolean
    End Structure

    ''' <summary>
    ''' These values are compared with e.ID in CommandClick, so the numbers matter, not the order of
    ''' declaration.
    ''' </summary>
    Private Enum eMyButtons
        btnAbbrechen = 2
        btnDrucken = 0
        btnSpeichern = 1
        btnRueckseiten = 3
    End Enum

    Private Enum eSchriftstueckCollection
        ecAlleSchriftStuecke = -1
        ecSchriftStueck1 = 1
        ecSchriftStueck2 = 2
        ecSchriftStueck3 = 3
    End Enum

    ''' <summary>
    ''' Only adrAlleSchuldner and adrAlleDrittschuldner make printing loop over addressees; every
    ''' other value prints once.
    ''' </summary>
    Private Enum eAnWen
        adrSchuldner
        adrDrittschuldner
        adrAlleSchuldner
        adrAlleDrittschuldner
        adrAndere
    End Enum

    Private Sub frmPostZU_CommandClick(ByVal sender As Object, ByVal e As WSRtmNet.WSCommandClickEventArgs) Handles Me.CommandClick
        Dim i As Integer
        Dim cnt As Integer
        Dim isAll As Boolean = False
        Select Case e.ID
            Case eMyButtons.btnDrucken
                mPreview = False

                ' The AVR15 checkbox is used only for Bayern; elsewhere mUseVAR15 is forced to
                ' False even if it is checked.
                If Allgemein.Schalter.Bundesland = eBundeslaender.Bayern Then
                    mUseVAR15 = chkAVR15.Checked
                Else
                    mUseVAR15 = False
                End If
                If mVonBis Then
                    DruckeSerie()
                Else
                    ' For example, with AnzahlSchuldner = 3, Drucken runs three times with
                    ' Schuldner(1) to Schuldner(3). With a count of 0, nothing is printed.
                    Select Case mAnWen
                        Case eAnWen.adrAlleSchuldner
                            isAll = True
                            cnt = mAkte.AnzahlSchuldner
                        Case eAnWen.adrAlleDrittschuldner
                            isAll = True
                            cnt = mAkte.AnzahlDrittschuldner
                        Case Else
                            cnt = 1
                    End Select
                    For i = 1 To cnt
                        If isAll Then
                            Select Case mAnWen
                                Case eAnWen.adrAlleSchuldner
                                    mZustellAdresse = mAkte.Schuldner(i)
                                Case eAnWen.adrAlleDrittschuldner
                                    mZustellAdresse = mAkte.DrittSchuldner(i)
                            End Select
                        End If
                        Drucken(mPreview, isAll, True)
                    Next
                End If
                ' Cleared so that a later print does not reuse the last addressee from the loop.
                mZustellAdresse = Nothing

                ' mPreview was set to False above, so this runs whenever an all-addressee loop
                ' ran.
                If isAll And mPreview = False Then
                    Eingabefeld(True)
                End If

                ' The comparison is numeric, so "07" and "7" count as equal. Only a real
                ' difference rewrites wsDR.Jahr with the last two characters of GVDatum.
                If IntVal(wsDR.Jahr) <> IntVal(Microsoft.VisualBasic.Right(Allgemein.GVDatum, 2)) Then
                    wsDR.Jahr = Microsoft.VisualBasic.Right(Allgemein.GVDatum, 2)
                End If

                If RemoteControl Then
                    ' Re-enters this handler as the cancel button, which closes the form through
                    ' Schliessen.
                    frmPostZU_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnAbbrechen))
                Else
                    mBarcode = Nothing
                    txtBarcode.Clear()
                    WSSetFocus(wsDR)
                End If
            Case eMyButtons.btnSpeichern
                BuildResult()
            Case eMyButtons.btnAbbrechen
                Schliessen()
            Case eMyButtons.btnRueckseiten
                Call WSStart.CallProgID(97300)
        End Select
    End Sub

    Private Sub wsDR_VonBisReady(ByVal Register As Integer, ByVal VonDR As String, ByVal BisDR As String, ByVal Jahr As String) Handles wsDR.VonBisReady
        ' A single number is assumed when BisDR is empty or zero or equals VonDR, for example Von
        ' 15 and Bis 15. mJahr is updated only for a real range.
        If IntVal(BisDR) = 0 Or IntVal(BisDR) = IntVal(VonDR) Then
            mVonBis = False
            mVonDRNr = 0
            mBisDRNr = 0
        Else
            mVonBis = True
            mVonDRNr = IntVal(VonDR)
            mBisDRNr = IntVal(BisDR)
            mJahr = Jahr
        End If
        ' This is string concatenation, for example "15" & "24" gives "1524".
        mDRNr = VonDR & Jahr
        mAkte = wsDR.Akte
        mRegister = mAkte.Register
        Eingabefeld(False)
        Pruefen()
    End Sub

    Private Sub lstFormulare_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFormulare.SelectedIndexChanged
        Dim SelectedIndex As Integer = -1
        With lstFormulare
            If .SelectedItem IsNot Nothing Then
                SelectedIndex = .SelectedIndex
            End If
        End With
        ' With no selection, mPrtID keeps its previous value, but control visibility below is
        ' still recalculated from it.
        If Not (SelectedIndex < 0) Then
            mSelectedListIndex = SelectedIndex
            mPrtID = mFormulare(mSelectedListIndex).ID
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "PrtID", mPrtID)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SelectedItem", mSelectedListIndex)
        End If

        With Me
            .txtVersatzX.Visible = (mPrtID <> IDPOSTZUBLANKO)
            .txtVersatzY.Visible = (mPrtID <> IDPOSTZUBLANKO)
            Dim showBarcode As Boolean
            ' showBarcode is True for every other printout. The barcode text box is shown only
            ' when it is False.
            If mPrtID = IDPOSTZUBARCODE Then
                showBarcode = False
                .grpPostunternehmen.Text = "Barcode für die Sendungsverfolgung"
            Else
                .grpPostunternehmen.Text = "Postunternehmen"
                showBarcode = True
            End If
            .txtBarcode.Visible = Not showBarcode
            .txtSonstige.Visible = showBarcode
            .optPost.Visible = showBarcode
            .optPostAndere.Visible = showBarcode
            .txtPost.Visible = showBarcode
        End With

    End Sub

    Private Sub cmdRueckseiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRueckseiten.Click
        ' Starts the same program ID as the btnRueckseiten command.
        WSStart.CallProgID(97300)
    End Sub

End Class
