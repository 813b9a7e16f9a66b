' Holds the wizard's page and control numbers, the list types and the button numbers, plus the
' handler that copies a saved wizard page into fields, shared options and the registry. When a
' page is saved, ULAssi_AssSaveResults reads that page's controls and writes them out. The
' settings page fixes mDTAVerfahren, which the printer page then reads, so the settings page has
' to be saved first. The rest of the file handles form disposal and checks a chosen folder for
' write access.
Option Explicit On
Option Compare Binary
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32
Imports System.Drawing.Printing

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

Imports Workshop.GVDaten

Partial Public Class clsZahlungsverkehr
    Inherits WSClass
    Implements iSortHelper, iFolderChecker

    ''' <summary>
    ''' Control and page numbers share one value range here, so ctRegister, ctInfo and
    ''' pgEinstellungen are all 1 and can only be told apart by the page they are used with.
    ''' </summary>
    Private Enum assClean
        ctRegister = 1
        ctDRNr = 2
        ctJahrgang = 3
        ctInfo = 1

        pgEinstellungen = 1
        pgFertigStellen = 2
    End Enum


    ''' <summary>
    ''' Page numbers run 1 to 4, and control numbers start again at 1 on each page, so a number only
    ''' means something together with the page being saved.
    ''' </summary>
    Private Enum eAssiCtrls
        apgEinstellungen = 1
        apgDrucker = 2
        apgDateiErstellen = 3
        apgFertigstellen = 4

        ctEinstKonto = 1
        ctEinstBtnSpeicherort = 2
        ctEinstSpeicherort = 3
        ctEinstVerfahren = 4
        ctEinstInfo = 5
        ctEinstReferenzID = 6

        ctDruckDrucker = 1
        ctDruckDuplex = 2
        ctDruckAnzahlListen = 3
        ctDruckErsatzbelege = 4
        ctDruckPapierart = 5
        ctDruck3Exemplare = 6
        ctDruckBegleitzettel = 7
        ctDruckAusfuehrungsDatum = 8
        ctDruck01011999 = 9
        ctBatchBooking = 10
        ctOffsetTage = 11

        ctErstellenInfo = 1

        ctFertigInfo = 1
        ctFertigSEPAFilename = 2
        ctFertigSEPAShow = 3
    End Enum

    Private Sub ULAssi_AssSaveResults(ByVal Page As Integer) Handles ULAssi.AssSaveResults
        With ULAssi
            Select Case Page
                Case eAssiCtrls.apgEinstellungen
                    ' Index 1 is the account control, ctEinstKonto.
                    GewaehltesKonto = IntVal(.ResultValue(1))
                    mSpeicherort = Trim(.Data(eAssiCtrls.ctEinstSpeicherort).Result)
                    mDTAVerfahren = 3
                    ' Options are indexed by a Boolean, so credit transfers keep one path and
                    ' every other list type shares a second one. An empty entry leaves the stored
                    ' path as it was.
                    If Len(mSpeicherort) > 0 Then Allgemein.Options.Zahlungsverkehr.Speicherort(mListenTyp = eZahlVerkTyp.zUeberweisung) = mSpeicherort
                    If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                        ' Only credit transfers save the procedure to the registry. Other list
                        ' types take the reference ID instead.
                        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "DTAVerfahren", mDTAVerfahren)
                    Else
                        If mHatIBAN OrElse mDTAVerfahren = 3 Then mReferenzID = .Data(eAssiCtrls.ctEinstReferenzID).Result
                    End If

                Case eAssiCtrls.apgDrucker
                    With .Data(eAssiCtrls.ctDruckDrucker)
                        Druckername = .Result
                        Schacht = IntVal(.Result2)
                    End With
                    ' The duplex checkbox is saved as 512 when checked and 0 when not.
                    If .ResultBoolean(eAssiCtrls.ctDruckDuplex) Then
                        Duplex = 512
                    Else
                        Duplex = 0
                    End If
                    With Allgemein.Options.Zahlungsverkehr
                        .Drucker(mListenTyp = eZahlVerkTyp.zUeberweisung) = Druckername
                        .Duplex(mListenTyp = eZahlVerkTyp.zUeberweisung) = Duplex
                        .Schacht(mListenTyp = eZahlVerkTyp.zUeberweisung) = Schacht
                    End With
                    UebListenZahl = IntVal(.ResultValue(eAssiCtrls.ctDruckAnzahlListen))
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "UebListenZahl", UebListenZahl)
                    ErsatzBelegDrucken = .ResultBoolean(eAssiCtrls.ctDruckErsatzbelege)
                    If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                        Allgemein.Schalter.ErsatzBelegUeberweisung = ErsatzBelegDrucken
                    Else
                        Allgemein.Schalter.ErsatzBelegLastschrift = ErsatzBelegDrucken
                    End If
                    ' Endlospapier is true only when the paper-type control returns 2.
                    Endlospapier = (.ResultValue(eAssiCtrls.ctDruckPapierart) = 2)
                    DreiExemplare = .ResultBoolean(eAssiCtrls.ctDruck3Exemplare)
                    Allgemein.Schalter.ErsatzBeleg3ProSeite = DreiExemplare
                    BegleitZettelBeiSeparat = .ResultBoolean(eAssiCtrls.ctDruckBegleitzettel)
                    BoolOption(REGKEY, "BegleitZettelSeparat") = BegleitZettelBeiSeparat
                    mPDFKopie = True
                    ' The PDF flag is stored under a subkey for each list type, so zLastSchrift
                    ' (value 1) writes to REGKEY & "\Listentyp1".
                    BoolOption(REGKEY & "\Listentyp" & CStr(CInt(mListenTyp)), "PDFKopie") = mPDFKopie

                    ' This depends on the mDTAVerfahren value left by saving the settings page.
                    If mDTAVerfahren = 3 Then
                        mBatchBooking = .ResultBoolean(eAssiCtrls.ctBatchBooking)

                        If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                            mAusfuehrungsdatum = .Result(eAssiCtrls.ctDruckAusfuehrungsDatum)
                            mUse01011999 = .ResultBoolean(eAssiCtrls.ctDruck01011999)
                        Else
                            mOffsetTage = IntVal(.ResultValue(eAssiCtrls.ctOffsetTage))
                            If mListenTyp = eZahlVerkTyp.zLastSchrift Then Allgemein.Options.Zahlungsverkehr.OffSetTage = mOffsetTage

                        End If
                    End If

                ' These two pages save nothing.
                Case eAssiCtrls.apgDateiErstellen

                Case eAssiCtrls.apgFertigstellen

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Cancel is never set, so disposing the form always goes on to dispose this object too.
    ''' </summary>
    Private Sub frmZahlVerk_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles frmZahlVerk.DisposeWS

        Me.Dispose()
    End Sub
    Private Sub frmZahlVerk_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmZahlVerk.FontChanged

    End Sub
    ''' <summary>
    ''' The result depends only on whether Folder grants write-data access.
    ''' </summary>
    Public Function Okay(Folder As String, Extra As IntPtr, ByRef Message As String) As Boolean Implements iFolderChecker.Okay
        Return CheckFileAccess(Folder, AccessRights.FILE_WRITE_DATA)
    End Function


    ''' <summary>
    ''' The values run from 0 for zUeberweisung to 7 for zSummen, and CInt of them forms the
    ''' registry subkey name.
    ''' </summary>
    Public Enum eZahlVerkTyp
        zUeberweisung
        zLastSchrift
        zNachNahmen
        zZahlschein
        zScheckEinreicher
        zBotenListe
        zOffenePosten
        zSummen
    End Enum

    ''' <summary>
    ''' Because btnSuchen is -1, the following members count on from 0: btnSpeichern is 0,
    ''' btnSchliessen is 1, btnDrucken is 2, and so on.
    ''' </summary>
    Private Enum myButtons
        btnSuchen = -1
        btnSpeichern
        btnSchliessen

        btnDrucken

        btnLoeschen
        btnAlleLoeschen
        btnNeu
        btnBearbeiten
        btnExtras
        btnErledigung
        btnGV9
        btnGV10
        btnAufraeumen
        btnFilter
    End Enum

End Class
