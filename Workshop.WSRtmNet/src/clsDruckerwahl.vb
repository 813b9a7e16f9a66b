' Shows a one-page printer selection wizard and hands the chosen printer, paper tray, copy count,
' duplex flag and preview choice back to the caller through events. The constructor takes its
' start values from its arguments or from the current user's registry key, and Go builds the
' wizard form. From there the form's events drive the flow: AssLoadPage builds the printer
' control, AssValidate checks it, AssSaveResults copies its values into the fields, and AssReady
' saves them and raises Ready. Subscribers can extend each step through the LoadPage, Validate and
' SaveResults events.
Imports System.Runtime.InteropServices
<ComVisible(False)>
Public Class clsDruckerwahl
    Inherits WSClass

    ''' <summary>
    ''' Created anew in each Go call. WithEvents wires its wizard events to the Assi_ handlers
    ''' below, and DisposeWS releases it.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent
    Private ReadOnly mFormCaption As String
    Private ReadOnly mHidePreviewButton As Boolean
    Private ReadOnly mHinweisText As String
    Private ReadOnly mRegKey As String
    ''' <summary>
    ''' Read from the registry in the constructor and written back as soon as page 1 is saved,
    ''' whether or not the wizard finishes.
    ''' </summary>
    Private mSplitterDistance As Integer
    Private mAnzahlDrucke As Integer
    Private mDevName As String
    Private mDuplexDruck As Boolean
    Private mGoParams As GoParams
    ''' <summary>
    ''' True only while the preview command simulates a button click, so Ready can tell a preview
    ''' apart from normal printing.
    ''' </summary>
    Private mPreview As Boolean
    Private mSchacht As Integer
    Public Event Cancel()
    Public Event LoadPage(Assi As frmWSAssistent)
    Public Event Ready(DevName As String, Schacht As Integer, Vorschau As Boolean, AnzahlDrucke As Integer, Duplex As Boolean)
    Public Event SaveResults(Assi As frmWSAssistent)
    Public Event Validate(Assi As frmWSAssistent, ByRef Msg As String, ByRef ErrObjNr As Integer)

    Public Sub New(ByVal RegKey As String, ByVal DeviceName As String, ByVal Schacht As Integer, ByVal AnzahlDrucke As Integer, ByVal DuplexDruck As Boolean, Optional ByVal FormCaption As String = "Druckerauswahl", Optional ByVal HinweisText As String = Nothing, Optional HidePreviewButton As Boolean = False)
        MyBase.New()
        mRegKey = RegKey
        ' An empty RegKey becomes "Druckerwahl". That has no backslash, so it becomes
        ' PROG_ID\Druckerwahl. A key that already contains a backslash is used unchanged.
        If Len(mRegKey) = 0 Then mRegKey = "Druckerwahl"
        If InStr(mRegKey, "\") = 0 Then mRegKey = PROG_ID & "\" & mRegKey

        mFormCaption = FormCaption
        mHinweisText = HinweisText
        If Len(mHinweisText) = 0 Then mHinweisText = "Treffen Sie hier Ihre Einstellungen"
        ' An empty device name means all four print settings come from the registry. Otherwise all
        ' four come from the arguments, even when some of them are zero.
        If Len(DeviceName) = 0 Then
            mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, mRegKey, "Drucker")
            mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, mRegKey, "Schacht"))
            mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, mRegKey, "AnzahlDrucke"))
            mDuplexDruck = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, mRegKey, "Duplex")) <> 0
        Else
            mDevName = DeviceName
            mSchacht = Schacht
            mAnzahlDrucke = AnzahlDrucke
            mDuplexDruck = DuplexDruck
        End If
        mHidePreviewButton = HidePreviewButton
        ' These fallbacks apply whichever source supplied the values: a missing printer name falls
        ' back to the default printer, and a copy count of 0 or less becomes 1.
        If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
        If mAnzahlDrucke <= 0 Then mAnzahlDrucke = 1
        ' The splitter position always comes from the registry, whatever source supplied the other
        ' settings.
        mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, mRegKey, "SplitterDistance"))
    End Sub

    ''' <summary>
    ''' Returns OK however the wizard ends. Results and cancellation reach the caller only through
    ''' the Ready and Cancel events.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)
        mGoParams = GoParams
        ' Uses the printer icon only when the caller set no icon.
        If mGoParams.Icon = wsIcons.eIcons.NOICON Then mGoParams.Icon = wsIcons.eIcons.DRUCKER

        Assi = New frmWSAssistent
        With Assi
            .MinimumSize = New Size(480, 280)
            .StartPosition = FormStartPosition.CenterParent
            .AutoTitleWidth = True
            .RegistryName = mRegKey
            .Go(mGoParams)
        End With
        Return DialogResult.OK
    End Function

    Private Enum eAssiEnum As Integer
        btnVorschau = 100
        apgDruckerAuswahl = 1
        ctDrucker = 1
    End Enum

    Private Sub Assi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch
        RaiseEvent Cancel()
    End Sub

    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .AnzahlSchritte = 1
            .FormCaption = mFormCaption
        End With
    End Sub

    ''' <summary>
    ''' Page 1 gets the hint text as its title, one element, and a printer control with ID 1 filled
    ''' from the fields. The preview command, ID 100, is added unless it is hidden. LoadPage is
    ''' raised after this built-in setup for every page.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            .Symbol = wsIcons.eIcons.DRUCKER
            Select Case Page
                Case 1
                    Titel = mHinweisText
                    .Elemente = 1
                    If Not mHidePreviewButton Then .AddCommand(eAssiEnum.btnVorschau, StandardText(Declarations.StringIDs.Preview))

                    With .CreateWSPrinter(1, mDevName, mSchacht, mAnzahlDrucke, True, mDuplexDruck, False, False, Nothing, Nothing, mSplitterDistance)
                        .UseHeight = -1
                    End With
            End Select
        End With
        RaiseEvent LoadPage(Assi)
    End Sub

    ''' <summary>
    ''' Writes the printer, tray, copy count and duplex flag under the resolved key, so the next
    ''' instance created without a device name starts with them. It then reports them together with
    ''' the current preview flag.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        RegSchreiben(HKeys.HKEY_CURRENT_USER, mRegKey, "Drucker", mDevName)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, mRegKey, "Schacht", mSchacht)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, mRegKey, "AnzahlDrucke", mAnzahlDrucke)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, mRegKey, "Duplex", mDuplexDruck)
        RaiseEvent Ready(mDevName, mSchacht, mPreview, mAnzahlDrucke, mDuplexDruck)
    End Sub

    ''' <summary>
    ''' Copies the printer control's values back into the fields that AssReady later saves and
    ''' reports. Only the splitter position is written to the registry here.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case 1
                    With .Data(1)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mAnzahlDrucke = .AnzahlDrucke
                        mDuplexDruck = .Duplex
                        mSplitterDistance = .SplitterDistance
                        RegSchreiben(HKeys.HKEY_CURRENT_USER, mRegKey, "SplitterDistance", mSplitterDistance)

                    End With
            End Select

        End With
        RaiseEvent SaveResults(Assi)
    End Sub

    ''' <summary>
    ''' The built-in check runs first. An empty printer name sets ErrObjNr to 1, and the Validate
    ''' subscribers are then skipped. Otherwise subscribers may set their own message and error
    ''' object. Any positive ErrObjNr at the end cancels the step: for example, a name of "" gives
    ''' ErrObjNr 1, so Cancel becomes True.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case 1
                    If Len(.Data(1).Druckername) = 0 Then
                        Msg = "Sie müssen einen Drucker auswählen"
                        ErrObjNr = 1
                    End If
            End Select
        End With
        If ErrObjNr <= 0 Then RaiseEvent Validate(Assi, Msg, ErrObjNr)
        Cancel = (ErrObjNr > 0)
    End Sub

    ''' <summary>
    ''' Releases the wizard form when the base class raises DisposeWS. Assi is set to Nothing, so a
    ''' second dispose does nothing.
    ''' </summary>
    Private Sub clsPrinterAssi_DisposeWS() Handles Me.DisposeWS
        If Assi IsNot Nothing Then
            Assi.Dispose()
            Assi = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The preview command simulates a click on button 0 while mPreview is set, so a Ready raised
    ''' during that click reports Vorschau as True. Clearing the flag afterwards keeps a later
    ''' regular finish reporting False.
    ''' </summary>
    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
        Select Case ID
            Case eAssiEnum.btnVorschau
                mPreview = True
                Assi.PerformButtonClick(0)
                mPreview = False
        End Select
    End Sub

    Public ReadOnly Property PreviewButtonVisible As Boolean
        Get
            Return Not mHidePreviewButton
        End Get
    End Property

End Class
