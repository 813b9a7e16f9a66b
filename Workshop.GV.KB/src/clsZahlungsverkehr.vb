' Holds the column layouts, print positions and working state for lists of payment records:
' transfers, direct debits, cash on delivery, payment slips, cheques, messenger lists, open items
' and totals. The default Object property reads the selected row of frmZahlVerk and turns it into
' a case file, an address or an input field. FileCaps reports whether saving is possible from
' mDirty. FileOperation sends a menu save into the list's own save command handler, so both paths
' share one save routine.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.Enums
Imports VB = Microsoft.VisualBasic

Partial Public Class clsZahlungsverkehr
    Inherits WSClass
    Implements iSortHelper, iFolderChecker

    ''' <summary>
    ''' Suffix that also appears in several descriptions inside FORMATTABSTRIP.
    ''' </summary>
    Const DRIundDRII As String = " zu DR-I und DR-II"
    ''' <summary>
    ''' Column layout strings list one "name@code" entry per column, separated by '|'. The order
    ''' matters to the Object property, which expects Name1, Name2, Straße and PLZ/Ort directly
    ''' after the DR number column.
    ''' </summary>
    Private Const FORMATUEBERWEISUNGNEU As String = "<DR-II-NR@3|<Name1@0|<Name2@0|<Straße@0|<PLZ/Ort@0|<AZ@0|<IBAN@0|<Bank@0|<BIC@0|>KB-II-Nr@1|>Betrag@1|<Vermerke@0"
    ''' <summary>
    ''' Starts with a Reg column before the DR number. This is why the Object property takes the DR
    ''' number from the second column for lists like this one.
    ''' </summary>
    Private Const FORMATLASTSCHRIFTNEU As String = "<Reg@0|<DR-NR@3|<Name1@0|<Name2@0|<Straße@0|<PLZ/Ort@0|<AZ@0|<IBAN@0|<Bank@0|<BIC@0|>Gebühren@1|>Kleinbeträge@1|>Dok.Pausch.@1|>W.geld KV711@1|>W.geld KV712@1|>Ausl.-Pausch.@1|>Ausl. 10A@1|>Rubrum@0|Datum Einzugserm.@2|>Sequencetyp@0|>Ausl. 10B@1|>Summe@1"
    Private Const FORMATNNKB2 As String = "<Reg@0|<DR-NR@3|<Name1@0|<Name2@0|<Straße@0|<PLZ/Ort@0|<AZ@0|>Gebühren@1|>Kleinbtr.@1|>Dok.Pausch@1|>W.geld KV711@1|>W.geld KV712@1|>Ausl.-Pausch.@1|>Sonst. Ausl.@1|>Rubrum@0|>Summe@1"
    Private Const FORMATSCHECK As String = "<Reg@0|<DR-NR@3|<Name1@0|<Name2@0|<Straße@0|<PLZ/Ort@0|<AZ@0|>Gebühren@1|>Kleinbeträge@1|>Dok.Pausch.@1|>W.geld KV711@1|>W.geld KV712@1|>Ausl.-Pausch.@1|>Sonst. Ausl.@1|>Scheck-Nr.@0|<IBAN@0|<Bank@0|<BIC@0|>Summe@1"
    Private Const FORMATOFFENE As String = "<DR-Nr.@3|<Datum@2|>Summe@1|>Gebühren@1|>Dok.Pausch.@1|>Wegegeld@1|>Reisekosten@1|>Ausl.-Pausch.@1|>Ausl. SP10A@1|>Wegegeld PKH@1|>PKH-Ausl.@1|<Vermerke@0|>Kosteneinzug@0|<Datum Mahnung@2|<Datum Wiedervorl. GV9@2|<Datum Druck GV9@2|>Ausl. SP 10B@1"
    ''' <summary>
    ''' Totals view with only two columns; it has no DR number or address, so the Object property
    ''' never reads rows from it.
    ''' </summary>
    Private Const FORMATSUMMEN As String = "Typ|>Summe"
    Private Const P As String = "."
    ''' <summary>
    ''' Registry path below the program's ID. The two keys that follow are subkeys of it, one for
    ''' cash on delivery and one for payment slips.
    ''' </summary>
    Private ReadOnly REGKEY As String = WSRtmNet.clsCommon.PROG_ID & "\Zahlungsverkehr"
    Private ReadOnly REGNACHNAHME As String = REGKEY & "\Nachnahmen"
    Private ReadOnly REGZAHLSCHEIN As String = REGKEY & "\Zahlscheine"
    ''' <summary>
    ''' One '|'-separated entry per tab. Each entry pairs a caption, whose '&amp;' marks the access
    ''' key, with a description after '@'.
    ''' </summary>
    Private Const FORMATTABSTRIP As String = "Üb&erweisungen@Überweisungslisten|&Lastschriften@Lastschriftenlisten zu DR-I und DR-II|" &
                                             "Na&chnahmen@Nachnahmen zu DR-I und DR-II|&Zahlscheine@Zahlscheine zu DR-I und DR-II|Sc&heckeinreicher@Scheckeinreichungen zu DR-I und DR-II|" &
                                             "B&otenliste@Botenliste zu DR-I und DR-II|Offene &Posten@Nachnahmespeicher|Su&mmen@Zeigt die Summen der einzelnen Rubriken an"
    'Feldpositionen
    Const Spalte1 As Double = 28 'Erste Spalte
    ''' <summary>
    ''' Print columns rise from Spalte1 to SPALTE7. Changing one may push text into the next column
    ''' or past RandRechts.
    ''' </summary>
    Const SPALTE2 As Double = 41
    Const SPALTE3 As Double = 61
    Const SPALTE4 As Double = 106
    Const SPALTE5 As Double = 150
    Const SPALTE6 As Double = 166
    Const SPALTE7 As Double = 183 'Letzte Spalte
    ''' <summary>
    ''' Line limit for printing. Output that would go beyond it has to continue on a new page.
    ''' </summary>
    Const MAXZEILE As Double = 275 'Zeilengrenze

    Const MAXDS As Integer = 24 'Gesamtzahl an Belegen nach Formatmaske
    Private Const Start As Double = 57 'Startposition
    Private Const MAXDIFF As Integer = 30
    Private Const RandLinks As Double = 10 'Rand links
    Private Const RandRechts As Double = 196 'Rand rechs

    Private ReadOnly mProgID As Integer

    Private mWelchesRegister As eSperren
    Private mDRNr As String
    Private mJahr As String
    ''' <summary>
    ''' The Object property relies on the order of eZahlVerkTyp values. Every list type below
    ''' zSummen is treated as a row list with a DR number column.
    ''' </summary>
    Private mListenTyp As eZahlVerkTyp
    Private mAktuelleListe As eZahlVerkTyp

    Private IOFeld() As WSIO
    Private mAkte As GVDaten.DRAkte
    Private WithEvents BelegTabelle As DatenTab
    Private mDrucker As Druck
    Private WithEvents FormularAssi As frmWSAssistent
    Private WithEvents CleanUpAssi As frmWSAssistent
    Private WithEvents Assi As frmWSAssistent
    Private WithEvents ULAssi As frmWSAssistent
    Private mSecureFileName As String
    Private DatenAusAkteGelesen As Boolean
    Private mEditActive As Boolean
    Private mNeu As Boolean
    Private mDirty As Boolean
    Private mNoInsDelEdit As Boolean
    Private mSingle As Boolean
    Private WithEvents frmZahlVerk As frmList
    Private WithEvents frmEingabe As IOM
    Private mDTAAufPlatte As Boolean
    Private mActiveRow As Integer
    Private mRegister As eSperren
    Private mSaving As Boolean
    Private mLastKto As String
    Private AuswahlBankName As String
    Private AuswahlIBAN As String
    Private AuswahlBIC As String
    Private LogNr As String
    Private VolNr As String
    Private Daten(,) As String
    Private mSpeicherort As String
    Private mSperre() As Boolean
    Private ReadOnly SumBLZ As Double
    Private SumBetrag As Double
    Private ReadOnly SumKonto As Double
    Private mBusy As Boolean
    Private ZahlVerkHelper As GVDaten.clsZeigRubrum
    Private mLookingFor As String
    Private mOldFilter As String
    Private mHatIBAN As Boolean
    Private ReadOnly DTAus As Integer
    Private ListeNummer As Integer
    Private ListeDruckNummer As Integer
    Private ReadOnly mPauschale As Integer
    Private SumBelege As Integer
    Private Duplex As Integer
    Private UebListenZahl As Integer
    Private Zahlschein As Integer
    Private Druckername As String
    Private DruckerName2 As String
    Private Schacht As Integer
    Private Schacht2 As Integer
    Private mDrive As String
    Private DriveList() As String
    Private ErsatzBelegDrucken As Boolean
    Private Endlospapier As Boolean
    Private DreiExemplare As Boolean
    Private BegleitZettelBeiSeparat As Boolean
    Private DriveIndex As Integer
    Private AnzahlKonten As Integer
    Private GewaehltesKonto As Integer
    Private AnzahlDruckeScheck As Integer
    Private AnzahlDruckeBote As Integer
    Private AnzahlDruckeOffene As Integer
    Private mAnzahlBegleitzettel As Integer
    Private mOffsetX As Double
    Private mOffsetY As Double
    Private SumGeb As Double
    Private SumDoku As Double
    Private Sum711 As Double
    Private Sum712 As Double
    Private SumAusl As Double
    Private SumPfand As Double
    Private mSummen() As Double
    Private mPDFKopie As Boolean
    Private mJobs() As String
    Private mDocPath As String
    Private ReadOnly mSammelUeberweisung As Boolean
    Private ReadOnly mVonNr As Integer
    Private mDevListe As String
    Private ReadOnly mSchachtListe As Integer
    Private ReadOnly mAnzahlListen As Integer
    Private mDTAVerfahren As Integer
    Private mNoDTAUS As Boolean
    Private mIstIBAN As Boolean
    Private mReferenzID As String
    Private mOffsetTage As Integer
    Private mAusfuehrungsdatum As String
    Private mUse01011999 As Boolean
    Private mBatchBooking As Boolean
    Private mExpresslastschrift As Boolean
    Private mResults(,) As String
    ''' <summary>
    ''' Sort direction of the current list, kept between sort requests.
    ''' </summary>
    Private mSortOrder As System.Windows.Forms.SortOrder

    Private mSEPAUeberweisungen() As clsSEPAUeberweisung
    Private mSEPALastschriften() As clsSEPALastschrift
    Private mRecSet As clsWSRecordSet
    Private Lab As System.Windows.Forms.Label

    Public Sub New()
    End Sub

#Region "IOMStatus"
    Public ReadOnly Property FileCaps As WSStart.FileCapabilities
        Get
            ' Starts from CanNothing and adds CanSave only while mDirty is set, so the file menu
            ' offers saving only after a change.
            Dim Fc As WSStart.FileCapabilities = WSStart.FileCapabilities.CanNothing
            If mDirty Then
                Fc = FileCaps Or WSStart.FileCapabilities.CanSave
            End If
            FileCaps = Fc
        End Get
    End Property
#End Region

#Region "Schnittstelle"
    Default Public Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object
        Get
            ' Stays Nothing for the totals view, when no row is selected and for any request the
            ' Select below does not handle.
            [Object] = Nothing
            Dim DRNr As String
            '***
            Dim AktNr As Integer = -1
            ' A row index of -1 from frmZahlVerk means no row is selected, and then nothing is
            ' returned.
            If mListenTyp < eZahlVerkTyp.zSummen Then
                AktNr = frmZahlVerk.Row(Nothing)
                If AktNr > -1 Then
                    Dim AktSp As Integer
                    Dim AktLen As Integer
                    ' Transfer and open-item lists start with the DR number, so AktLen is fixed at
                    ' 2. The other lists have a Reg column first, so the DR number sits one column
                    ' later and AktLen comes from the length of the Reg text, e.g. "I" gives 1.
                    If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zOffenePosten Then
                        AktSp = 1
                        AktLen = 2
                    Else
                        AktSp = 2
                        AktLen = VB.Len(frmZahlVerk.CellText(AktNr, 1))
                    End If
                    Select Case UCase$(ObjType)
                        Case "AKTE"
                            ' Normalises the cell text to a six-digit DR number. Only a value
                            ' above zero leads to a lookup, so an empty or non-numeric cell
                            ' returns Nothing.
                            DRNr = GVDaten.Allgemein.MachDRNr6st(frmZahlVerk.CellText(AktNr, AktSp), False)
                            If VB.Val(DRNr) > 0 Then
                                [Object] = GVDaten.Allgemein.Register.Akte(AktLen, DRNr, False, Nothing, False)
                            End If
                        Case "ADRESSE"
                            ' Open items have no address columns, so ADRESSE returns Nothing for
                            ' them.
                            If mListenTyp = eZahlVerkTyp.zOffenePosten Then
                            Else
                                Dim Adr As New Adresse
                                With frmZahlVerk
                                    ' Reads the four cells after the DR number, in the order
                                    ' Name1, Name2, Straße, PLZ/Ort. This follows the layout
                                    ' strings.
                                    Adr.Name1 = .CellText(AktNr, AktSp + 1)
                                    Adr.Name2 = .CellText(AktNr, AktSp + 2)
                                    Adr.Strasse = .CellText(AktNr, AktSp + 3)
                                    Adr.PLZOrt = .CellText(AktNr, AktSp + 4)
                                End With
                                [Object] = Adr
                            End If
                        ' BELEG and GEBUEHR are accepted but return Nothing.
                        Case "BELEG"
                        Case "GEBUEHR"
                        Case "AUSLAGEN"
                            ' Returns an input field of the entry form, and only when mPauschale
                            ' is positive.
                            If mPauschale > 0 Then [Object] = frmEingabe.IOM.IO(mPauschale)
                    End Select
                End If
            End If
        End Get
    End Property
#End Region

#Region "IOMStatus"
    ''' <summary>
    ''' Save from the file menu (offered through FileCaps once mDirty is set) runs the same handler as the list's save command.
    ''' </summary>
    Public Sub FileOperation(ByVal Action As WSStart.FileOp)
        ' Only opSave is handled; every other file action is ignored.
        Select Case Action
            Case WSStart.FileOp.opSave
                ' Calls the save command handler with no sender and btnSpeichern, the same as
                ' clicking the list's save button.
                frmZahlVerk_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnSpeichern))
        End Select
    End Sub
#End Region

End Class
