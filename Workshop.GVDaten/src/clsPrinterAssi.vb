' Runs a one-page printer-selection wizard and reports the user's choices through events. The
' constructor normalizes the defaults into the m-fields, and Go creates the frmWSAssistent form
' and starts it. The form then calls back into the handlers: AssInitialize adds the preview
' command, AssLoadPage builds the controls from the fields, AssValidate checks them, and
' AssSaveResults copies the control values back into the fields. AssReady and AssAbbruch end the
' run with the Ready or Cancel event. The splitter width is kept in HKEY_CURRENT_USER under the
' per-caller registry key.
Imports Workshop.WSRtmNet
Imports Microsoft.VisualBasic.FileIO
Imports Workshop.WSRtmNet.wsIcons
Imports System.ComponentModel
Imports Workshop.WSRtmNet.Declarations

Public Class clsPrinterAssi
    Inherits WSClass


    ''' <summary>
    ''' Page numbers, control indexes and command IDs are different numbering spaces, so
    ''' apgDruckerAuswahl and ctDrucker can both be 1; btnVorschau is only compared against
    ''' CommandClick IDs.
    ''' </summary>
    Private Enum eAssiEnum
        btnVorschau = 100
        apgDruckerAuswahl = 1
        ctDrucker = 1
        ctVersandart = 2
        ctSendTo = 3
    End Enum


    ''' <summary>
    ''' These fields are the working state: the constructor seeds them, AssLoadPage reads them into
    ''' controls, AssSaveResults overwrites them, and Ready and Preview report them.
    ''' </summary>
    Dim mRegKey As String, mDevName As String, mSchacht As Integer, mHinweisText As String
    Dim mShowFax As Boolean, mShowEmail As Boolean, mShowSafeID As Boolean, mHidePreviewButton As Boolean
    Dim mAnzahlDrucke As Integer, mDuplexDruck As Boolean, mSendTo As String, mFormCaption As String
    Dim mShowPDF As Boolean, mPDFDruck As Boolean
    Dim mSplitterDistance As Integer

    Private WithEvents Assi As frmWSAssistent
    Public Event LoadPage(Assi As frmWSAssistent)
    Public Event SaveResults(Assi As frmWSAssistent)
    Public Event Validate(Assi As frmWSAssistent, ByRef Msg As String, ByRef ErrObjNr As Integer)
    Public Event Preview(DevName As String, Schacht As Integer, Duplex As Boolean)
    Public Event Ready(DevName As String, Schacht As Integer, Vorschau As Boolean, AnzahlDrucke As Integer, Duplex As Boolean, Empfaenger As String, VersandArt As eNachrichtenVersand)
    Public Event Cancel()

    Dim mVersandArt As eNachrichtenVersand

    ''' <summary>
    ''' Normalizes the inputs so the wizard never starts with an empty key, caption hint, printer,
    ''' zero copy count or out-of-range dispatch mode.
    ''' </summary>
    Public Sub New(ByVal RegKey As String, ByVal ShowFax As Boolean, ByVal ShowEmail As Boolean, ByVal ShowSafeID As Boolean, ByVal DeviceName As String, ByVal Schacht As Integer, ByVal AnzahlDrucke As Integer, ByVal DuplexDruck As Boolean, ByVal VersandArt As eNachrichtenVersand, ByVal SendTo As String, Optional ByVal ShowPDF As Boolean = False, Optional ByVal FormCaption As String = "Druckerauswahl", Optional ByVal HinweisText As String = Nothing, Optional ByVal HidePreviewButton As Boolean = False)
        MyBase.New()
        mRegKey = RegKey
        ' An empty RegKey falls back to "PrinterAssi", and every key is prefixed with PROG_ID so
        ' settings are grouped per program.
        If Len(mRegKey) = 0 Then mRegKey = "PrinterAssi"
        mRegKey = clsCommon.PROG_ID & "\" & mRegKey
        mFormCaption = FormCaption
        mHinweisText = HinweisText
        If Len(mHinweisText) = 0 Then mHinweisText = "Treffen Sie hier Ihre Einstellungen"
        mDevName = DeviceName
        mSchacht = Schacht
        mHidePreviewButton = HidePreviewButton

        mShowFax = ShowFax
        mShowEmail = ShowEmail
        mShowSafeID = ShowSafeID
        mAnzahlDrucke = AnzahlDrucke
        mDuplexDruck = DuplexDruck
        mShowPDF = ShowPDF
        mVersandArt = VersandArt
        mSendTo = SendTo
        ' Only 0 to 3 are accepted because AssLoadPage maps the value onto the four radio options
        ' as value+1; for example 2 selects the third option.
        If mVersandArt < 0 OrElse mVersandArt > 3 Then mVersandArt = eNachrichtenVersand.nvDrucken
        If Len(mDevName) = 0 Then mDevName = clsRtm.GetDefaultPrinter(mSchacht)
        ' Zero or negative copy counts become 1.
        If mAnzahlDrucke <= 0 Then mAnzahlDrucke = 1
        ' Reads the splitter position saved by a previous run so the printer control reopens at
        ' the same width.
        mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "SplitterDistance"))
    End Sub

    Public ReadOnly Property AssiForm As frmWSAssistent
        Get
            Return Assi
        End Get
    End Property

    ''' <summary>
    ''' Returns OK regardless of how the wizard ends; the real outcome arrives through the Ready or
    ''' Cancel event.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)
        Assi = New frmWSAssistent

        With Assi
            .Symbol = eIcons.DRUCKER
            .MinimumSize = New Size(480, 280)
            .StartPosition = FormStartPosition.CenterParent
            .AutoTitleWidth = True
            ' The form gets the same registry key as this class, so both store their settings
            ' under one path.
            .RegistryName = mRegKey
            .Go(GoParams)
        End With
        Return DialogResult.OK
    End Function

    Private Sub Assi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch
        RaiseEvent Cancel()
    End Sub

    ''' <summary>
    ''' Writes the splitter value again on disposal, so a width loaded in the constructor survives
    ''' even when the user never saved a page.
    ''' </summary>
    Private Sub clsPrinterAssi_DisposeWS() Handles Me.DisposeWS
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "SplitterDistance", mSplitterDistance)

        If Not Assi Is Nothing Then
            Assi.Dispose()
            Assi = Nothing
        End If
    End Sub

    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .AnzahlSchritte = 1
            .FormCaption = mFormCaption
            ' The final False/True arguments and the 0 are passed through to AddCommand unchanged;
            ' the button is simply omitted when the caller hides preview.
            If mHidePreviewButton = False Then .AddCommand(CInt(eAssiEnum.btnVorschau), "&Vorschau", "Zeigt eine Vorschau des Ausdrucks an", False, True, Nothing, Nothing, 0, False)
        End With
    End Sub

    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eAssiEnum.apgDruckerAuswahl
                    Dim lVersandart As eNachrichtenVersand
                    ' The radio result is 1-based, so values above 1 mean any option other than
                    ' the first (post). Those options need a recipient instead of a printer.
                    lVersandart = CInt(.Data(eAssiEnum.ctVersandart).Result)
                    If lVersandart > 1 Then
                        If Len(.Data(eAssiEnum.ctSendTo).Result) = 0 Then
                            Msg = "Sie müssen eine %1 angeben"
                            If lVersandart = eNachrichtenVersand.nveMail Then
                                clsRtm.InsertMsg(Msg, 1, "Fax-Nr.")
                            ElseIf lVersandart = eNachrichtenVersand.nvEGVP Then
                                clsRtm.InsertMsg(Msg, 1, "E-Mail-Adresse")
                            Else
                                clsRtm.InsertMsg(Msg, 1, "SafeID")
                            End If
                            ErrObjNr = eAssiEnum.ctSendTo
                        End If
                    Else
                        If Len(.Data(eAssiEnum.ctDrucker).Druckername) = 0 Then
                            Msg = "Sie müssen einen Drucker auswählen"
                            ErrObjNr = eAssiEnum.ctDrucker
                        End If
                    End If
            End Select
        End With
        ' The caller's Validate handler only runs when the built-in checks passed. It may set
        ' ErrObjNr to a positive control index to block the page.
        If ErrObjNr <= 0 Then
            RaiseEvent Validate(Assi, Msg, ErrObjNr)
        End If
        ' Any positive ErrObjNr, whether set here or by the caller, cancels leaving the page.
        Cancel = ErrObjNr > 0
    End Sub

    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim lText As String, lShow As Boolean
        With Assi
            .Symbol = eIcons.DRUCKER
            Select Case Page
                Case eAssiEnum.apgDruckerAuswahl
                    Titel = mHinweisText
                    ' Three elements match the control indexes ctDrucker, ctVersandart and
                    ' ctSendTo.
                    .Elemente = 3
                    .CreateWSPrinter(eAssiEnum.ctDrucker, mDevName, mSchacht, mAnzahlDrucke, True, mDuplexDruck, mShowPDF, mPDFDruck, Nothing, Nothing, mSplitterDistance)

                    With .Data(eAssiEnum.ctVersandart)
                        ' Each %n placeholder belongs to one channel. Enabled channels get Nothing
                        ' inserted, disabled ones get "#", so the caption alone tells the control
                        ' how to treat each option.
                        lText = "Versandart bestimmen~&1. per Post|&2. per Fax%1|&3. per E-Mail%2|&4. per EGVP%3"
                        If mShowFax Then
                            clsRtm.InsertMsg(lText, 1, Nothing)
                            lShow = True
                        Else
                            clsRtm.InsertMsg(lText, 1, "#")
                        End If
                        If mShowEmail Then
                            clsRtm.InsertMsg(lText, 2, Nothing)
                            lShow = True
                        Else
                            clsRtm.InsertMsg(lText, 2, "#")
                        End If
                        If mShowSafeID Then
                            clsRtm.InsertMsg(lText, 3, Nothing)
                            lShow = True
                        Else
                            clsRtm.InsertMsg(lText, 3, "#")
                        End If
                        ' The dispatch and recipient controls are only configured when at least
                        ' one non-print channel is enabled; otherwise only the printer control
                        ' appears.
                        If lShow Then
                            .RaiseEvents = True
                            .TypeOfControl = assControlType.eOptionButton
                            .Caption = lText
                            .Columns = 2
                            ' Converts the stored enum value to the 1-based option index;
                            ' AssSaveResults subtracts 1 again.
                            .Result = CInt(mVersandArt) + 1
                        End If
                    End With

                    With .Data(eAssiEnum.ctSendTo)
                        If lShow Then
                            .Typ = eEditfieldTypen.typALLES
                            .TypeOfControl = assControlType.eEditField
                            .Caption = "Fa&x-Nr, E-Mail oder SafeID"
                            .Result = mSendTo
                        End If
                    End With
            End Select
        End With
        RaiseEvent LoadPage(Assi)
    End Sub

    Private Sub Assi_AssReady() Handles Assi.AssReady
        ' The preview flag is always False here, because preview goes through the Preview event
        ' instead. mVersandArt already holds the enum value.
        RaiseEvent Ready(mDevName, mSchacht, False, mAnzahlDrucke, mDuplexDruck, mSendTo, mVersandArt)
    End Sub

    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eAssiEnum.apgDruckerAuswahl
                    With .Data(eAssiEnum.ctDrucker)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mAnzahlDrucke = .AnzahlDrucke
                        mDuplexDruck = .Duplex
                        ' The splitter position is saved right away as well as in DisposeWS, so it
                        ' is kept even if the wizard is cancelled afterwards.
                        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "SplitterDistance", .SplitterDistance)
                        mSplitterDistance = .SplitterDistance
                    End With
                    ' One is subtracted to turn the 1-based radio result back into the enum value.
                    If mShowFax OrElse mShowEmail OrElse mShowSafeID Then
                        mVersandArt = CInt(.Data(eAssiEnum.ctVersandart).Result) - 1
                    Else
                        mVersandArt = eNachrichtenVersand.nvDrucken
                    End If
                    ' The recipient is only kept for non-print modes; printing always reports
                    ' Nothing as recipient.
                    If mVersandArt <> eNachrichtenVersand.nvDrucken Then
                        mSendTo = .Result(eAssiEnum.ctSendTo)
                    Else
                        mSendTo = Nothing
                    End If
            End Select
        End With
        RaiseEvent SaveResults(Assi)
    End Sub

    Private Sub Assi_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Assi.CommandClick
        Select Case e.ID
            Case eAssiEnum.btnVorschau
                ' Copies the current control values into the fields first, so Preview reports what
                ' is on screen. This also raises SaveResults before Preview.
                Assi_AssSaveResults(eAssiEnum.apgDruckerAuswahl)
                RaiseEvent Preview(mDevName, mSchacht, mDuplexDruck)
        End Select
    End Sub
End Class
