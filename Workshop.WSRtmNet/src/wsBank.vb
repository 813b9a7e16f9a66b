' Edits a bank connection made of IBAN, BIC and bank name in three edit fields, and fills in
' missing parts from the clsRtm.Banken directory. The properties read and write the text boxes
' directly, and the m-fields only cache the last value. The Bankverbindung property bundles all
' three values. When the IBAN field is left, the validation helper created in Load supplies a
' status to PerformIBAN. PerformIBAN hands it to PerformIBANText, which derives BIC, bank name and
' a compact IBAN, and the fields are written back only on success. The buttons open a modal
' selection over the bank directory and copy the chosen BIC and name into the fields.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class wsBank
    Inherits WsUserControl

    ''' <summary>
    ''' -1 means not yet set; the TitleWidth getter then takes the IBAN field's own title width.
    ''' </summary>
    Private mTitleWidth As Integer = -1
    ''' <summary>
    ''' These are caches of the last value read or written; each getter refreshes them from its text
    ''' box, so the text boxes stay authoritative.
    ''' </summary>
    Private mIBAN, mBIC, mBank As String
    Private mBankverbindung As Bankverbindung
    Private mTitelAutosize As Boolean
    Private mAdr As wsAdr
    ''' <summary>
    ''' Created in Load; the IBAN leave handler and PerformIBAN call into it, so they must not run
    ''' before Load.
    ''' </summary>
    Private mVHelper As clsValidationHelper

    <ComVisible(False)>
    Public Enum bvIndex
        fldIBAN
        fldBIC
        fldBank
    End Enum

    <Browsable(False)>
    Public ReadOnly Property HasAdressControl As Boolean
        Get
            HasAdressControl = mAdr IsNot Nothing
        End Get
    End Property

    <Browsable(False)>
    Public Property AdressControl As wsAdr
        Get
            AdressControl = mAdr
        End Get
        Set(value As wsAdr)
            mAdr = value
        End Set
    End Property

    <Browsable(False)>
    Public Property Bankverbindung As Bankverbindung
        Get
            ' A new object is built from the current fields on every read and stored.
            mBankverbindung = New Bankverbindung(IBAN, BIC, Bank)
            Bankverbindung = mBankverbindung
        End Get

        Set(value As Bankverbindung)
            mBankverbindung = value
            If mBankverbindung IsNot Nothing Then
                With mBankverbindung
                    ' BIC is assigned before Bank so that the Bank setter can look up a missing
                    ' name from the freshly set mBIC.
                    IBAN = .IBAN
                    BIC = .BIC
                    Bank = .Bank
                End With
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property Bank As String
        Get
            mBank = txtBank.Text
            Bank = mBank
        End Get

        Set(value As String)
            mBank = value
            ' An empty name is filled from the directory only for an 11-character BIC; an
            ' 8-character BIC leaves it empty here, while PerformIBANText accepts both lengths.
            If Len(mBank) = 0 AndAlso Len(mBIC) = 11 Then mBank = clsRtm.Banken.Name(mBIC)
            txtBank.Text = mBank
        End Set
    End Property

    <Browsable(False)>
    Public Property BIC As String
        Get
            mBIC = txtBic.Text
            BIC = mBIC
        End Get

        Set(value As String)
            mBIC = value
            txtBic.Text = mBIC
        End Set
    End Property

    <Browsable(False)>
    Public Property IBAN As String
        Get
            ' Spaces from the print-friendly grouping are removed, so callers get the compact
            ' form.
            mIBAN = Replace(txtIBAN.Text, " ", "")
            IBAN = mIBAN
        End Get

        Set(value As String)
            ' Nothing is ignored and leaves cache and field unchanged, so a Bankverbindung whose
            ' IBAN is Nothing keeps the current IBAN.
            If value IsNot Nothing Then
                mIBAN = value
                txtIBAN.Text = clsRtm.PrintFriendlyIBAN(mIBAN)
            End If
        End Set
    End Property

    Public Property TitelAutosize As Boolean
        Get
            Return mTitelAutosize
        End Get
        Set(value As Boolean)
            mTitelAutosize = value
            If Not clsRtm.WSDesignMode(Me) Then ResizeControls()
        End Set
    End Property

    <Browsable(True)>
    Public Property TitleWidth As Integer
        Get
            ' Resolved once on first read and then kept.
            If mTitleWidth < 0 Then mTitleWidth = txtIBAN.TitleWidth
            TitleWidth = mTitleWidth
        End Get
        Set(value As Integer)
            mTitleWidth = value
            ResizeControls()
        End Set
    End Property

    Public Sub New(Bankverbindung As Bankverbindung, TitelWidth As Integer)
        MyBase.New()
        InitializeComponent()
        ' Only the field is set here, without ResizeControls, so the width reaches the edit fields
        ' once TitleWidth or TitelAutosize is assigned.
        mTitleWidth = TitelWidth
        Me.Bankverbindung = Bankverbindung
    End Sub

    Public Sub New(TitelWidth As Integer)
        MyBase.New()
        InitializeComponent()
        mTitleWidth = TitelWidth
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub SetFocusTo(Feld As bvIndex)
        Select Case Feld
            Case bvIndex.fldIBAN
                clsRtm.WSSetFocus(txtIBAN)
            Case bvIndex.fldBIC
                clsRtm.WSSetFocus(txtBic)
            Case bvIndex.fldBank
                clsRtm.WSSetFocus(txtBank)
        End Select
    End Sub

    Private Sub wsBank_FontChanged(sender As Object, e As EventArgs) Handles MyBase.FontChanged
        ' The control's height is cut to the bottom edge of the bank field.
        Height = txtBank.Bottom
    End Sub

    Private Sub wsBank_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' One ABSTAND unit of spacing is kept below the bank field.
        Height = txtBank.Bottom + 1 * clsCommon.ABSTAND
    End Sub

    Private Sub btnBank_Click(sender As Object, e As EventArgs) Handles btnBank.Click, btnBIC.Click, btnIBAN.Click
        ' This static flag is shared by all three buttons and blocks re-entry while the modal
        ' selection is open; a nested click leaves SW Nothing and changes nothing.
        Static ar As Boolean
        Dim SW As clsWSRecord = Nothing
        Dim WSDB As clsWSDatenbanken
        Dim index As Integer
        Dim suchbegriff, slabel As String
        suchbegriff = String.Empty
        slabel = String.Empty

        If Not ar Then
            ar = True
            ' btnIBAN matches neither case, so index stays 0 and no selection opens.
            Select Case True
                Case sender Is btnBank
                    index = 2 'der Index für den Namen
                    suchbegriff = txtBank.Text
                    slabel = "Auswahl per Bankname"
                Case Else
                    Select Case True
                        Case sender Is btnBIC
                            index = 5 'der Index für das Kennzeichen
                            suchbegriff = txtBic.Text
                            slabel = "Auswahl per  BIC"
                    End Select
            End Select
            ' Index 2 searches by name and index 5 by BIC, each seeded with the current field
            ' text.
            If index > 0 Then
                WSDB = New clsWSDatenbanken(New GoParams(New ProgItem(1), Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, New Rectangle()), clsRtm.Banken, index, _
                                            clsWSDatenbanken.Buttons.None, False, False, slabel, suchbegriff)
                With WSDB
                    SW = .Record
                End With
            End If
            ' Cleared after the selection returns so the next click can open it again.
            ar = False
        End If

        If SW IsNot Nothing Then
            With SW
                ' Selected record: field 5 is the BIC, field 2 is the bank name.
                txtBic.Text = .Fields(5)
                txtBank.Text = .Fields(2)
            End With
        End If
    End Sub

    Private Sub ResizeControls()
        ' Title widths only grow. With mTitleWidth 120, a field at 80 becomes 120, a field at 150
        ' stays, and a field at 0 (no title) is skipped.
        For Each c As Control In tblBank.Controls
            If TypeOf c Is Editfield Then
                With CType(c, Editfield)
                    If .TitleWidth > 0 AndAlso .TitleWidth < mTitleWidth Then
                        .TitelAutoSize = mTitelAutosize
                        .TitleWidth = mTitleWidth
                    End If
                End With
            End If
        Next
    End Sub

    Private Sub wsBank_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        ' Assigning Nothing through the property then drops the reference without touching the
        ' text boxes, since the setter skips the field updates for Nothing.
        mBankverbindung?.Dispose()
        Bankverbindung = Nothing
    End Sub

    Private Sub wsBank_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' IBAN and BIC are registered on the parent control with ABSTAND padding; the IBAN status
        ' read on Leave comes from this helper.
        mVHelper = New clsValidationHelper
        With mVHelper
            With .AddIBAN(Me.Parent, txtIBAN, Nothing, Nothing, Nothing, Nothing, -1)
                .Padding = clsCommon.ABSTAND
            End With
            With .AddBIC(Me.Parent, txtBic, Nothing, Nothing, Nothing, Nothing, -1)
                .Padding = clsCommon.ABSTAND
            End With
        End With
    End Sub

    Private Sub txtIBAN_Leave(sender As Object, e As EventArgs) Handles txtIBAN.Leave
        ' Raw text is captured; PerformIBAN reads mIBAN rather than the IBAN property, so spaces
        ' typed by the user reach PerformIBANText.
        mIBAN = txtIBAN.Text
        mBIC = txtBic.Text
        mBank = txtBank.Text
        PerformIBAN(mVHelper.Status(Nothing))
    End Sub

    Private Sub txtIBAN_Enter(sender As Object, e As EventArgs) Handles txtIBAN.Enter
        ' Grouping spaces are removed on entry so the user edits the compact form.
        txtIBAN.Text = Replace(txtIBAN.Text, " ", "")
    End Sub

    Public Sub PerformIBAN(VHelperStatus As Declarations.eValidResult)
        ' These start empty, so PerformIBANText always treats the BIC as missing and looks it up.
        Dim bic As String = String.Empty
        Dim bank As String = String.Empty
        Dim iban As String = String.Empty
        mVHelper.Check(txtIBAN)
        ' On False the fields keep what the user typed.
        If PerformIBANText(VHelperStatus, mIBAN, iban, bank, bic) Then
            txtIBAN.Text = iban
            txtBic.Text = bic
            txtBank.Text = bank
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a directory entry was found, and False when no directory is loaded. A
    ''' DE text with a valid status is looked up whole and then by its bank code. A DE text with an
    ''' invalid status is read as prefix, bank code and account. Any other text only resolves a
    ''' passed-in BIC to a name. The ByRef outputs can be partly written even when False is
    ''' returned.
    ''' </summary>
    Public Function PerformIBANText(VHelperStatus As Declarations.eValidResult, Text As String, ByRef IBAN As String, ByRef Bank As String, ByRef BIC As String) As Boolean
        Dim brPattern As clsBank
        Dim RM As String()
        Dim fdPos As Integer

        If clsRtm.Banken IsNot Nothing Then
            If UCase(Strings.Left(Text, 2)) = "DE" Then
                ' A space at position 5 marks the grouped print form, e.g. "DE89 3704 ..."; spaces
                ' are stripped and the status is forced to validOK, overriding the helper's
                ' verdict.
                If Mid(Text, 5, 1) = " " Then
                    Text = Replace(Text, " ", Nothing)
                    VHelperStatus = Declarations.eValidResult.validOK
                    IBAN = UCase(Text)
                End If
                If VHelperStatus = Declarations.eValidResult.validOK Then
                    If Len(BIC) = 0 Then
                        IBAN = UCase(Text)
                        ' If the indexed lookup raises an error, the assignment is skipped and
                        ' brPattern stays Nothing.
                        On Error Resume Next
                        brPattern = clsRtm.Banken(IBAN)
                        On Error GoTo 0
                        If brPattern IsNot Nothing Then
                            BIC = brPattern.BIC
                            Bank = brPattern.Name
                        End If
                        If Len(BIC) > 0 Then
                            PerformIBANText = True
                        Else
                            ' Fallback: characters 5 to 12 of a German IBAN are the bank code,
                            ' e.g. "DE89370400440532013000" gives "37040044"; the found record is
                            ' accepted only if its BLZ equals that code exactly.
                            brPattern = clsRtm.Banken.SelectRecord(1, Mid(IBAN, 5, 8))
                            If brPattern IsNot Nothing Then
                                If brPattern.BLZ = Mid(IBAN, 5, 8) Then
                                    BIC = brPattern.BIC
                                    Bank = brPattern.Name
                                    PerformIBANText = True
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Exactly three space-separated parts are expected, e.g. "DE 37040044
                    ' 532013000": RM(1) has 8 characters, so fdPos is 1, and the account RM(2) has
                    ' 9 (1 to 10 allowed).
                    RM = Split(Text, " ")
                    If UBound(RM) = 2 Then
                        If Len(RM(1)) = 8 Then
                            fdPos = 1
                        Else
                            If Len(RM(2)) = 8 Then fdPos = 2
                        End If
                        If fdPos > 0 Then
                            If IsNumeric(RM(1)) Then
                                If IsNumeric(RM(2)) Then
                                    ' 3 - fdPos selects the other part, mapping 1 to 2 and 2 to 1.
                                    If Len(RM(3 - fdPos)) > 0 And Len(RM(3 - fdPos)) <= 10 Then
                                        On Error Resume Next
                                        brPattern = clsRtm.Banken(RM(fdPos))
                                        If Not brPattern Is Nothing Then
                                            ' If the chosen 8-character part is not an exact bank
                                            ' code and the other part also has 8 characters, the
                                            ' roles are swapped and the lookup retried.
                                            If brPattern.BLZ <> RM(fdPos) Then
                                                If Len(RM(3 - fdPos)) = 8 Then
                                                    fdPos = 3 - fdPos
                                                    brPattern = clsRtm.Banken(RM(fdPos))
                                                End If
                                            End If
                                        End If
                                        On Error GoTo 0
                                        If brPattern IsNot Nothing Then
                                            If brPattern.BLZ = RM(fdPos) Then
                                                BIC = brPattern.BIC
                                                Bank = brPattern.Name
                                                ' The IBAN is built from the bank code and account
                                                ' rather than taken from Text.
                                                IBAN = clsRtm.Banken.IBAN(RM(fdPos), RM(3 - fdPos), False)
                                                PerformIBANText = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Text = Replace(Text, " ", vbNullString)
                    End If
                End If
            Else
                ' For non-DE text only a passed-in BIC of 8 or 11 characters is resolved to a bank
                ' name; IBAN and BIC stay as given.
                If Len(BIC) = 8 OrElse Len(BIC) = 11 Then
                    Bank = clsRtm.Banken.Name(BIC)
                    PerformIBANText = Len(Bank) > 0
                End If
            End If
        End If
    End Function
End Class
