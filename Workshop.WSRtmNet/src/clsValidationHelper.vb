' Keeps one validator per input control in a collection keyed by "Val" plus the control's name.
' Add builds a checker from a validator type, option bits and a Params string, unless the caller
' supplies one, and then wraps it in an initialized clsValidator. Status returns one control's
' result, or the highest result over all controls. Resize and Check pass events on to the
' validators. Clear and disposal dispose every validator, and disposal leaves the collection
' Nothing, so the helper cannot be used after it is disposed.
Imports System.Windows.Forms

' Options for Add: the low three bits select the check (eValidBankingOptions for banking,
' eValidEAdrOptions for addresses); &H8 makes a failure an error, &H10 an empty field invalid.
<System.Runtime.InteropServices.ComVisible(False)> Public Enum eValidOptions
    valEMail = Declarations.eValidEAdrOptions.eaEMail
    valEGVP = Declarations.eValidEAdrOptions.eaEGVP
    valEmailorEGVP = Declarations.eValidEAdrOptions.eaEMailOrEGVP
    ''' <summary>
    ''' Used with And Not to clear the three check bits. With the default Options of -1, (-1 And Not
    ''' 7) gives -8, so the &amp;H8 and &amp;H10 bits stay set before the address kind is ORed in.
    ''' </summary>
    valType = &H7
    ValKonto = Declarations.eValidBankingOptions.btKontoDE
    ValBLZ = Declarations.eValidBankingOptions.btBLZDE
    ValIBAN = Declarations.eValidBankingOptions.btIBAN
    ValBic = Declarations.eValidBankingOptions.btBIC
    ValKontoorIBAN = Declarations.eValidBankingOptions.btKontoOrIBAN
    ValBLZBl = Declarations.eValidBankingOptions.btBLZBIC
End Enum

<System.Runtime.InteropServices.ComVisible(False)> Public Class clsValidationHelper
    Inherits WSDispose
    ''' <summary>
    ''' Validators are registered under the key "Val" &amp; Ctrl.Name. Status and Check look them up
    ''' under that same key.
    ''' </summary>
    Private mCol As New Collection
    ''' <summary>
    ''' Gibt bei Ctrl=null den allgemeinen Status zurück, sonst den für das Control registrierten
    ''' </summary>
    Public ReadOnly Property Status(Optional Ctrl As Control = Nothing) As eValidResult
        Get
            ' If a control is not registered, the failed lookup is skipped, and Status returns the
            ' default value of eValidResult.
            On Error Resume Next
            Dim Val As clsValidator
            If Ctrl Is Nothing Then
                ' st starts at 0, and the highest status wins: validators reporting 0, 2 and 1
                ' give 2. An empty collection gives 0.
                Dim i, st As eValidResult
                For Each Val In mCol
                    i = Val.Status
                    If i > st Then st = i
                Next
                Status = st
            Else
                Status = DirectCast(mCol(Key(Ctrl)), clsValidator).Status
            End If
        End Get
    End Property

    ''' <summary>
    ''' Registriert einen validator für die BIC/BLZ/BL/Bankname
    ''' </summary>
    Public Function AddBIC(Frm As Object, Ctrl As Control, Optional ErrorMsg As String = Nothing, Optional Description As String = Nothing, Optional Params As String = Nothing, Optional ValidChecker As iValidChecker = Nothing, Optional Index As Integer = -1) As clsValidator
        ' Options is also set to ValBic here, but Add ORs the BIC bit in again for Typ BIC, so
        ' passing it twice makes no difference.
        Return Add(Frm, Ctrl, eValidatorType.BIC, Options:=eValidOptions.ValBic, ErrorMsg:=ErrorMsg, Description:=Description, Params:=Params, ValidChecker:=ValidChecker, Index:=Index)
    End Function

    ''' <summary>
    ''' Registriert einen validator für die IBAN
    ''' </summary>
    Public Function AddIBAN(Frm As Object, Ctrl As Control, Optional ErrorMsg As String = Nothing, Optional Description As String = Nothing, Optional Params As String = Nothing, Optional ValidChecker As iValidChecker = Nothing, Optional Index As Integer = -1) As clsValidator
        Return Add(Frm, Ctrl, eValidatorType.IBAN, Options:=eValidOptions.ValIBAN, ErrorMsg:=ErrorMsg, Description:=Description, Params:=Params, ValidChecker:=ValidChecker, Index:=Index)
    End Function
    ''' <summary>
    ''' Registriert einen validator. 
    ''' Entweder wird durch Typ einer der vordefinierten validatoren registriert, oder es wird explizit ein iValidChecker angegeben
    ''' </summary>
    Public Function Add(Frm As Object, Ctrl As Control, Typ As eValidatorType, Optional Options As Integer = -1, Optional ErrorMsg As String = Nothing, Optional Description As String = Nothing, Optional Params As String = Nothing, Optional ValidChecker As iValidChecker = Nothing, Optional Index As Integer = -1) As clsValidator
        ' Add stays Nothing when no checker comes out of Typ or when Init fails.
        Add = Nothing
        Dim s As String = String.Empty
        ' When a ValidChecker is supplied, Params, ErrorMsg, Description and Options are not
        ' applied to it. Typ then only decides the Datum padding.
        If ValidChecker Is Nothing Then
            ' Errors during construction or parameter parsing are skipped, so a bad Min or Max
            ' simply leaves that property unset.
            On Error Resume Next
            Dim valLike As clsValidLike = Nothing
            Dim valVal As clsValidValue = Nothing
            Dim valBan As clsValidBanking = Nothing
            Dim valDat As clsValidDate = Nothing
            Dim valEadr As clsValidEAdr = Nothing
            Dim valStd As iValidStd = Nothing
            Select Case Typ
                Case eValidatorType.Numeric
                    valVal = New clsValidValue()
                    With valVal
                        If GetParamFromArgs(Params, "Min", s) Then .Minimum = WSVal(s)
                        If GetParamFromArgs(Params, "Max", s) Then .Maximum = WSVal(s)
                    End With
                    valStd = valVal
                Case eValidatorType.Datum
                    valDat = New clsValidDate()
                    With valDat
                        ' Date limits are passed as the raw strings, while numeric limits go
                        ' through WSVal.
                        If GetParamFromArgs(Params, "Min", s) Then .Minimum = s
                        If GetParamFromArgs(Params, "Max", s) Then .Maximum = s
                    End With
                    valStd = valDat
                Case eValidatorType.BLZ, eValidatorType.BLZBIC, eValidatorType.IBAN, eValidatorType.Konto, eValidatorType.KontoOrIBAN, eValidatorType.BIC
                    valBan = New clsValidBanking()
                    With valBan
                        ' ORing in the type bit only matters when the caller passes explicit
                        ' Options. The default -1 already has every bit set.
                        Select Case Typ
                            Case eValidatorType.BLZ
                                Options = Options Or eValidOptions.ValBLZ
                            Case eValidatorType.BIC
                                Options = Options Or eValidOptions.ValBic
                            Case eValidatorType.IBAN
                                Options = Options Or eValidOptions.ValIBAN
                            Case eValidatorType.BLZBIC
                                Options = Options Or eValidOptions.ValBLZBl
                            Case eValidatorType.Konto
                                Options = Options Or eValidOptions.ValKonto
                            Case eValidatorType.KontoOrIBAN
                                Options = Options Or eValidOptions.ValKontoorIBAN
                        End Select
                    End With
                    valStd = valBan
                Case eValidatorType.IsLike
                    valLike = New clsValidLike()
                    With valLike
                        If GetParamFromArgs(Params, "Pattern", s) Then .Pattern = s
                    End With
                    valStd = valLike
                    'eadr
                Case eValidatorType.LikeEGVP
                    valEadr = New clsValidEAdr()
                    With valEadr
                        ' With default Options, this leaves -8 Or the EGVP bit, so a failure
                        ' counts as an error and an empty field counts as invalid.
                        Options = (Options And Not eValidOptions.valType) Or eValidOptions.valEGVP
                    End With
                    valStd = valEadr
                Case eValidatorType.LikeEMail
                    valEadr = New clsValidEAdr()
                    With valEadr
                        Options = (Options And Not eValidOptions.valType) Or eValidOptions.valEMail
                    End With
                    valStd = valEadr
                Case eValidatorType.LikeEMailOrEGVP
                    valEadr = New clsValidEAdr()
                    With valEadr
                        Options = (Options And Not eValidOptions.valType) Or eValidOptions.valEmailorEGVP
                    End With
                    valStd = valEadr
                Case eValidatorType.DTAUSText
                    valLike = New clsValidLike()
                    With valLike
                        ' Accepts one or more characters from A-Z, digits, space and . , / + -. A
                        ' caller's ErrorMsg or Description is kept when it is non-empty. Len
                        ' treats Nothing as length 0.
                        .Pattern = "^[A-Z0-9 .,/+-]+$"
                        If Len(ErrorMsg) = 0 Then ErrorMsg = "Eingabe enthält ungültige Zeichen"
                        If Len(Description) = 0 Then Description = "Text darf nur Großbuchstaben A-Z, Ziffern und die Zeichen ""."", "","", ""+"", ""-"", ""/"" sowie Leerzeichen enthalten."
                    End With
                    valStd = valLike
                Case eValidatorType.PLZundOrt
                    valLike = New clsValidLike()
                    With valLike
                        ' Read as a regular expression, this accepts "12345 Ort", "D-12345 Ort"
                        ' and "AT 1010 Ort". It rejects "12 Ort", because there must be three to
                        ' five digits and then a space and a place name.
                        .Pattern = "^([A-Z]{0,3}[ -])?[0-9]{3,5} .+$"
                        If Len(ErrorMsg) = 0 Then ErrorMsg = "Keine gültige Ortsangabe"
                        If Len(Description) = 0 Then Description = "Sie müssen eine gültige Kombination aus Länderkennung, Postleitzahl und Ortsname eingeben. Für Deutschland genügt die Postleitzahl und der Ort, sonst bitte nach dem Muster ""LK-12345 Ort""."
                    End With
                    valStd = valLike
            End Select
            If valStd IsNot Nothing Then
                With valStd
                    ' The bits are ORed into the checker's own Options, not assigned, so bits the
                    ' checker already holds are kept.
                    .Options = .Options Or Options
                    .Description = Description
                    .ErrorMsg = ErrorMsg
                End With
                ' The built checker takes the place of the missing ValidChecker, so the
                ' registration below serves both paths.
                ValidChecker = DirectCast(valStd, iValidChecker)
            End If
            ' Normal error handling is restored, so failures in Init or mCol.Add reach the caller.
            On Error GoTo 0
        End If
        If ValidChecker IsNot Nothing Then
            Dim v = New clsValidator
            ' Only validators whose Init succeeds are stored and returned.
            If v.Init(Frm, Ctrl, ValidChecker, Index) Then
                With v
                    If Typ = eValidatorType.Datum Then .Padding = 240
                    ' A second registration under a key that is already present makes
                    ' Collection.Add raise an error, and no handler is active here to catch it.
                    mCol.Add(v, .Key)
                End With
                Add = v
            End If
        End If
    End Function
    ''' <summary>
    ''' Löscht alle Werte, Filter und Überwachungsmechanismen in allen Eingabefeldern
    ''' </summary>
    Public Sub Clear()
        Dim v As clsValidator
        ' Each validator is disposed before the collection is replaced. An exception from Dispose
        ' stops the loop and leaves mCol unchanged.
        For Each v In mCol
            v.Dispose()
        Next
        ' mCol becomes an empty collection, so Add and Resize keep working afterwards.
        mCol = New Collection
    End Sub
    ''' <summary>
    ''' Kann bei der Reaktion auf ein Resize-Event aufgerufen werden und passt die Warz- und Einzüge der Mailstreifen an.
    ''' </summary>
    Public Sub Resize()
        Dim v As clsValidator
        For Each v In mCol
            ' Every validator is refreshed in the order it was registered.
            v.Refresh()
        Next
    End Sub
    ''' <summary>
    ''' Kann bei der GotFocus-Reaktion des Eingabecontrols aufgerufen werden und setzt, abhängig von der Modus-Eigenschaft des Validators, den Status und die Inhalte zurück.
    ''' </summary>
    Public Sub Check(Ctrl As Control)
        On Error Resume Next
        ' Calling Check for a control that is not registered does nothing, because the failed
        ' lookup is skipped.
        DirectCast(mCol(Key(Ctrl)), clsValidator).Check()
    End Sub
    Private Function Key(Ctrl As Control) As String
        ' Controls with the same Name, for example on different forms, produce the same key.
        Return "Val" & Ctrl.Name
    End Function
    Private Sub clsValidationHelper_DisposeWS() Handles Me.DisposeWS
        ' Disposes all validators through Clear, then drops the reference.
        Clear()
        ' After this, Add, Clear and Resize have no collection to work on.
        mCol = Nothing
    End Sub
End Class
