' Runs a wizard that collects the data for a Haftbefehl request on one DR2 file and prints it. Go
' checks the file passed in the arguments, or asks the user for one. InitAssi then loads the saved
' settings and builds the wizard, and the Assi event handlers fill, check and save each page.
' Wizard controls are bound to this class's own fields by name: LiesVariable copies the member
' named by a control's InputFrom into the control, and SchreibVariable writes the entered text
' back. On finish, AssReady stores the settings and prints through FuelleVars and PrintHaftbefehl,
' then starts over with the next file the user picks.
Option Strict Off
Option Explicit On
Imports System.Reflection
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.AutoAssi
Imports Workshop.GVDaten.Enums

''' <summary>
''' Private fields are reached by name through reflection from the wizard definition's InputFrom
''' values, so renaming a field silently breaks its binding to a wizard control.
''' </summary>
Public Class clsDruckHaftbefehl : Inherits WSClass
	''' <summary>
	''' The numeric value is what is stored under "Amtsbezeichnung" in the registry, so the order of
	''' these members must not change; InitAssi resets any stored number outside 1 to 5 to bzKeine.
	''' </summary>
	Private Enum eBezeichnung
		bzKeine = 0
		bzRichter
		bzRichterin
		bzDirektor
		bzDirektorin
		bzRichter_Direktor
	End Enum
	''' <summary>
	''' Every setting of this wizard is read from and written to this subkey under
	''' HKEY_CURRENT_USER.
	''' </summary>
	Private REGKEY As String = clsCommon.PROG_ID & "\" & "Haftbefehl"
	''' <summary>
	''' Built in InitAssi from the creditor and the selected debtor of mAkte, and converted to RTF
	''' each time a page loads.
	''' </summary>
	Private mInfo As String
    Private mThisAssi As clsAssiDefinition
    Private mKeepColorSettings As Boolean
    Private mMainTitleBackColor As Color
    Private mMainTitleForeColor As Color
    Private mSplitterDistance As Integer
	''' <summary>
	''' A new wizard form is created by each InitAssi call; its events drive page loading,
	''' validation, saving, preview and the final print.
	''' </summary>
	Private WithEvents Assi As frmWSAssistent
	Private mAkte As DRAkte
	Private mDRNr As String
	Private mSchuldnerNr As Integer
	Private mJahr As String
	Private mAnzahlDrucke As Integer
	Private mDevName As String
	Private mPreview As Boolean
	Private mAnspruch As String
	Private mDatum As String
	Private mUhrzeit As String
	''' <summary>
	''' The same registry options are used for reading in InitAssi and for writing in AssReady:
	''' m802c under "807" and m802d under "903". Each flag that is set adds an "X" placeholder in
	''' FuelleVars.
	''' </summary>
	Private m802c, m802d, m315, m284, mAnSchVertr As Boolean
	Private m883 As Boolean
	Private mOrtAbgabe As Integer
	Private mFordDrucken As Boolean
	Private mTitelDrucken As Boolean
	Private mNichtEntschuldigt As Boolean
	Private mOhneGrund As Boolean
	Private mZweiGVAdressen As Boolean
    Private mAmtsbezeichnung As Integer
    Private mErmaechtigung As Boolean
	Private mHaftweil As String
	Private mSchacht As Integer
	''' <summary>
	''' The address used when the place of delivery is the "other" choice, kept between runs in the
	''' registry.
	''' </summary>
	Private mAbgabeName1, mAbgabeName2, mAbgabeStrasse, mAbgabePLZ As String
	Private mAGName1, mAGName2, mAGStrasse, mAGPLZOrt As String
	Private mDrucker As Druck
	Private Const FRMCAPTION As String = "Beantragung Haftbefehl"
	''' <summary>
	''' Passed to DruckeSeiten as the first argument to select what is printed.
	''' </summary>
	Private Const IDHAFTBEFEHL As Integer = 37
	Private mDokumentation As Boolean
    Public Sub New()
        FRMRELEASE = "2.0"
        FRMDATE = "09.09.2025"
        FRMERSTELLTVON = "Erika Muster"
    End Sub
	''' <summary>
	''' Always returns OK, even when no valid file was found and no wizard was shown.
	''' </summary>
	Public Overrides Function Go(GoParams As GoParams) As DialogResult
		Dim IsValid As Boolean
		MyBase.Go(GoParams)
		IsValid = ExtractArgs()
		If IsValid Then
			InitAssi
		End If
		Return DialogResult.OK
	End Function
#Region "Property"
	''' <summary>
	''' The type name is compared in upper case, so "Akte" and "AKTE" both return the current file;
	''' any other name returns Nothing.
	''' </summary>
	Public Overloads Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object
		Get
            Select Case UCase(ObjType)
                Case "AKTE"
                    Return mAkte
            End Select
            Return Nothing
        End Get
	End Property
#End Region
    ''' <summary>
    ''' Decides which file to work on and returns True only when mAkte holds a usable DR2 file. In
    ''' the argument paths mSchuldnerNr is not set here and keeps its current value.
    ''' </summary>
    Private Function ExtractArgs() As Boolean
		Dim txt As String = String.Empty
		Dim ErrorCode As AktenFehler
		Dim Valid As Boolean
        If GoParams IsNot Nothing Then
            With GoParams
                If .Args IsNot Nothing Then
                    ' An "Akte" argument wins over "DRNr"; a passed file is accepted only if it
                    ' belongs to the DR2 register.
                    If .Args.WSContainsKey("Akte") Then
                        mAkte = CType(.Args("Akte"), DRAkte)
                        If mAkte IsNot Nothing Then
                            Valid = (mAkte.Register = eSperren.DR2)
                        End If
                    ' A number is only looked up when its integer value is positive. A file that
                    ' is locked or belongs to another DR is dropped, so the dialog below is shown
                    ' instead.
                    ElseIf .Args.WSContainsKey("DRNr") Then
                        txt = CStr(.Args("DRNr"))
                        If Len(txt) > 0 Then
                            If IntVal(txt) > 0 Then
                                mAkte = Register.Akte(eSperren.DR2, txt, False, ErrorCode, False)
                                If ErrorCode = AktenFehler.AkteGesperrt OrElse ErrorCode = AktenFehler.AnderesDR Then
                                    mAkte = Nothing
                                Else
                                    Valid = True
                                End If
                            End If
                        End If
                    End If
                    ' Guards the DRNr path, where Valid is set before checking that the lookup
                    ' actually returned a file.
                    Valid = Valid AndAlso (mAkte IsNot Nothing)
                End If
            End With
        End If
		' Any failure above falls back to letting the user pick a file interactively.
		If Not Valid Then
			Valid = NaechsteAkte()
		End If
		Return Valid
	End Function
	''' <summary>
	''' Lets the user pick a file and rejects DR1 files with a notice. AssReady also uses it to
	''' continue with the next file.
	''' </summary>
	Private Function NaechsteAkte() As Boolean
		Dim Valid As Boolean
		Valid = GibDRAkte()
		If Valid Then
			If mAkte IsNot Nothing Then
				If mAkte.Register = eSperren.DR1 Then
					Valid = False
                    WSMsgBox("Die Akte " & mAkte.SchoenDRNr(False) & " ist keine Zwangsvollstreckungssache.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                ElseIf mAkte.Register = eSperren.DR2 Then
					' Dies ist die richtig Akte
					Valid = True
				End If
			End If
		End If
		Return Valid
	End Function
	''' <summary>
	''' Shows the number dialog modally and loads the chosen file. It returns True only when the
	''' file exists and has at least one debtor.
	''' </summary>
	Private Function GibDRAkte() As Boolean
        Dim frmDRNr As New frmDRNr(True, True, eSperren.DR2, False)
        Dim ErrorCode As AktenFehler
        With frmDRNr
            .Go(New GoParams(GoParams.ProgID, Nothing, MDITypes.Modal, Nothing, GoParams.Icon, Nothing))
            GibDRAkte = .OK
            If GibDRAkte Then
                ' The dialog's number ends in a two-character year, e.g. "4711" gives mDRNr "47"
                ' and mJahr "11".
                mDRNr = Left(.DRNr, Len(.DRNr) - 2)
                mJahr = Right(.DRNr, 2)
                mSchuldnerNr = .SchuldnerNr
                mAkte = Nothing
                ' A lookup is attempted only when number and year together have more than two
                ' characters.
                If Len(mDRNr & mJahr) > 2 Then
                    mAkte = Register.Akte(eSperren.DR2, mDRNr & mJahr, False, ErrorCode, False)
                End If
                If mAkte IsNot Nothing Then
                    GibDRAkte = (mAkte.AnzahlSchuldner) > 0
                Else
                    GibDRAkte = False
                End If
            End If
        End With
        ' The dialog is closed and disposed whether or not a file was chosen.
        frmDRNr.Schliessen()
        frmDRNr.Dispose()
        frmDRNr = Nothing
    End Function
    ''' <summary>
    ''' Loads the saved settings, clamps them to usable ranges, prepares each control's starting
    ''' value and opens the wizard. It exits silently if no wizard definition named
    ''' "DruckHaftbefehl" exists.
    ''' </summary>
    Private Sub InitAssi()
		Dim Pos As Integer
		Dim cmd As New clsAssiDefinition.AssCommands
		Dim a() As String = Nothing
		m284 = BoolOption(REGKEY, "284")
		m315 = BoolOption(REGKEY, "315")
		m802c = BoolOption(REGKEY, "807")
		m802d = BoolOption(REGKEY, "903")
		m883 = BoolOption(REGKEY, "883")
		mAbgabeName1 = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AbgabeName1")
		mAbgabeName2 = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AbgabeName2")
		mAbgabePLZ = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AbgabePLZ")
		mAbgabeStrasse = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AbgabeStrasse")
		mAGName1 = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AGName1")
		mAGName2 = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AGName2")
		mAGPLZOrt = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AGPLZOrt")
		mAGStrasse = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AGStrasse")
		mAmtsbezeichnung = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Amtsbezeichnung"))
		mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl"))
		mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
		' Always forced on, whatever was stored before.
		mDokumentation = True
		mErmaechtigung = BoolOption(REGKEY, "Ermaechtigung")
		mHaftweil = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Haftweil")
		mNichtEntschuldigt = BoolOption(REGKEY, "NichtEntschuldigt")
		mOhneGrund = BoolOption(REGKEY, "OhneGrund")
		mOrtAbgabe = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Ort"))
		mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
		mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
		' Unless the FirstStart option is set, both print options start as True instead of their
		' stored values.
		If BoolOption(REGKEY, "FirstStart") = True Then
			mFordDrucken = BoolOption(REGKEY, "FordDrucken")
			mTitelDrucken = BoolOption(REGKEY, "TitelDrucken")
		Else
			mFordDrucken = True
			mTitelDrucken = True
		End If
		' For example a stored 7, or a missing value read as 0, ends up as bzKeine.
		If mAmtsbezeichnung < eBezeichnung.bzRichter Or mAmtsbezeichnung > eBezeichnung.bzRichter_Direktor Then mAmtsbezeichnung = eBezeichnung.bzKeine
		' A missing place of delivery defaults to the first choice, the user's own office in
		' FuelleVars.
		If mOrtAbgabe = 0 Then mOrtAbgabe = 1
		' GetDefaultPrinter is only used when no printer name has been saved.
		If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
		If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
        ' The header text refers to mSchuldnerNr, so it must be valid for mAkte at this point.
        If mAkte IsNot Nothing Then
            With mAkte
                mInfo = "~fGäubiger:~f " & .Glaeubiger.Name1
                If Len(.Glaeubiger.Name2) > 0 Then
                    mInfo &= ", " & .Glaeubiger.Name2
                End If
                mInfo &= ", " & .Glaeubiger.Strasse & ", " & .Glaeubiger.PLZOrt & vbCrLf
                mInfo &= "~fSchuldner:~f " & .Schuldner(mSchuldnerNr).Name1
                If Len(.Schuldner(mSchuldnerNr).Name2) > 0 Then
                    mInfo &= ", " & .Schuldner(mSchuldnerNr).Name2
                End If
                mInfo &= ", " & .Schuldner(mSchuldnerNr).Strasse & ", " & .Schuldner(mSchuldnerNr).PLZOrt
            End With
        End If
        mThisAssi = AssiCreating.CreateAutoAssi("DruckHaftbefehl")
		If mThisAssi Is Nothing Then Exit Sub
        With mThisAssi
            For Each ass As clsAssiSteps In mThisAssi.AssiSteps()
                With ass
                    For Each dat As AssDataExt In .AssiData
                        If dat IsNot Nothing Then
                            With dat
                                ' Only controls with an InputFrom get a starting value; the others
                                ' keep what the definition gives them.
                                If Len(.InputFrom) > 0 Then
                                    Select Case .TypeOfControl
                                        Case assControlType.eOptionButton
                                            ' For option buttons, InputFrom names a registry value
                                            ' that holds the chosen position. For example with Min
                                            ' 0 and Max 4, a stored 0 becomes 1 and a stored 6
                                            ' becomes 4.
                                            Pos = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, .InputFrom))
                                            If Pos < 1 Then
                                                If .Min > 0 Then
                                                    Pos = IntVal(.Min)
                                                Else
                                                    Pos = 1
                                                End If
                                            ElseIf .Max > 0 Then
                                                If Pos > .Max Then Pos = IntVal(.Max)
                                            End If
                                            .Result = CStr(Pos)
                                        Case assControlType.ePrinter
                                            ' A printer control needs two "|"-separated registry
                                            ' names, whose values go into Result and Result2; with
                                            ' fewer parts the control is left untouched.
                                            a = Split(.InputFrom, "|")
                                            If IsBound(a) Then
                                                If UBound(a) >= 1 Then
                                                    .SplitterDistance = mSplitterDistance
                                                    .AnzahlDrucke = mAnzahlDrucke
                                                    .Dokumentation = mDokumentation
                                                    .Result = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, a(0))
                                                    .Result2 = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, a(1))
                                                End If
                                            End If
                                        ' Other controls get the member name itself for now;
                                        ' AssLoadPage replaces it with the member's value through
                                        ' LiesVariable.
                                        Case Else
                                            .Result = .InputFrom
                                    End Select
                                End If
                            End With
                        End If
                    Next dat
                End With
            Next
            ' A definition with no steps opens no form.
            If .AnzahlSchritte > 0 Then
                Assi = New frmWSAssistent
                With Assi
                    ' The null-conditional keeps the caption from failing when no file is loaded;
                    ' the caption then ends with " - ".
                    .FormCaption = mThisAssi.FrmCaption & " - " & mAkte?.SchoenDRNr(False)
                    .RegistryName = mThisAssi.RegistryName
                    If mThisAssi.MinimumSize.Width > 0 Then
                        .MinimumSize = mThisAssi.MinimumSize
                    End If
                    If mThisAssi.Commands IsNot Nothing Then
                        If mThisAssi.Commands.Count > 0 Then
                            For Each cmd In mThisAssi.Commands
                                Assi.AddCommand(cmd.ClickID, cmd.Caption, cmd.Tooltip, True, False, cmd.Prozedur, cmd.Parameter, 0, False)
                            Next
                        End If
                    End If
                    ' The definition's Modal flag decides whether the wizard blocks the caller or
                    ' opens as a non-MDI window.
                    .Go(New GoParams(New ProgItem(1), Nothing, If(mThisAssi.Modal, MDITypes.Modal, MDITypes.NoMDICHild), Nothing, wsIcons.eIcons.None, Nothing))
                End With
            End If
        End With
	End Sub
	''' <summary>
	''' Copies the step layout to the form. AssiSteps is zero-based while the form's steps start at
	''' 1, hence i - 1.
	''' </summary>
	Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
		Dim i As Integer
		With mThisAssi
            Assi.Symbol = .Icon
            Assi.UseTabstrip = .UseTabstrip
            Assi.AutoTitleWidth = .AutoTitlewidth
            Assi.AnzahlSchritte = .AnzahlSchritte
			' With a tab strip the title and step list are always hidden, whatever the definition
			' says.
			If .UseTabstrip Then
				Assi.ZeigTitel = False
				Assi.ZeigSchritte = False
			Else
				Assi.ZeigTitel = .ZeigTitel
				Assi.ZeigSchritte = .ZeigSchritte
			End If
            mKeepColorSettings = .KeepColorSettings
			For i = 1 To .AnzahlSchritte
				Assi.Schritt(i) = .AssiSteps(i - 1).SchrittName
                If i = 1 Then
                    ' Title colours are taken only from the first step and only when
                    ' KeepColorSettings is set; otherwise the fields keep their previous values.
                    If mKeepColorSettings Then
                        mMainTitleBackColor = .AssiSteps(i - 1).MainTitleBackcolor
                        mMainTitleForeColor = .AssiSteps(i - 1).MainTitleForeColor
                    End If
                End If
            Next
        End With
	End Sub
	''' <summary>
	''' Prepares one page (1-based) before it is shown: enables the command buttons, sets titles and
	''' help, and loads each control's value from this class.
	''' </summary>
	Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
		Dim cmd As clsAssiDefinition.AssCommands
		Dim idx As Integer
		Dim a() As String
		Dim i As Integer
		If mThisAssi Is Nothing Then Exit Sub
        With mThisAssi
            ' A button whose EnablePage is 0 counts as page 1. For example a button with
            ' EnablePage 3 stays disabled on pages 1 and 2.
            For Each cmd In .Commands
                idx = cmd.EnablePage
                If idx = 0 Then idx = 1
                Assi.ButtonEnabled(cmd.ClickID) = (Page >= idx)
            Next
            ' A page without a step definition gets only the button states.
            If .AssiSteps(Page - 1) Is Nothing Then Exit Sub
            Assi.Icon = wsIcons.GetIcon(GoParams.Icon, wsIcons.eIconSizes.X16)
            Assi.Symbol = .Icon
            Dim [Step] As clsAssiSteps = .AssiSteps(Page - 1)
            If Assi.ZeigSchritte Then
                Assi.MainTitle = [Step].MainTitle
                Assi.MainTitleBackcolor = mMainTitleBackColor
                Assi.MainTitleForecolor = mMainTitleForeColor
                Titel = [Step].Titel
                Hilfe = [Step].Hilfe
            End If
            mInfo = ConvertTextToRTF(mInfo, Assi.Font)
            Assi.Elemente = [Step].Elemente
            If [Step].AssiData Is Nothing Then Exit Sub
            For Each ass As AssDataExt In [Step].AssiData
                With ass
                    Select Case .TypeOfControl
                        Case assControlType.ePrinter
                            ' The printer control offers documentation or duplex only when
                            ' InputFrom contains those words, in any case.
                            .AllowDokumentation = InStr(UCase(ass.InputFrom), "DOKUMENTATION") > 0
                            .AllowDuplex = InStr(UCase(ass.InputFrom), "DUPLEX") > 0
                            .Druckername = mDevName
                            .Schacht = mSchacht
                            .AnzahlDrucke = mAnzahlDrucke
                            .SplitterDistance = mSplitterDistance
                        Case assControlType.eOptionButton
                            ' A "%1" option in a "|"-separated caption stands for the user's
                            ' second (consultation) address. When the user has none, it is filled
                            ' with "#" and mZweiGVAdressen is cleared.
                            If InStr(ass.Caption, "%1") > 0 Then
                                If Len(Anwender.SprechStdStrasse & Anwender.SprechStdOrt) = 0 Then
                                    a = Split(ass.Caption, "|")
                                    For i = 0 To a.Count - 1
                                        If InStr(a(i), "%1") > 0 Then
                                            ' If the saved choice pointed at the missing address
                                            ' option, it moves one position down.
                                            If mOrtAbgabe = i + 1 Then
                                                mOrtAbgabe -= 1
                                                mZweiGVAdressen = False
                                                Exit For
                                            End If
                                        End If
                                    Next i
                                    InsertMsg(ass.Caption, 1, "#")
                                Else
                                    InsertMsg(ass.Caption, 1, Nothing)
                                    mZweiGVAdressen = True
                                End If
                            End If
                            ' Option buttons always load their value from the bound member, even
                            ' without a "%1" caption.
                            LiesVariable(ass)
                        Case Else
                            If Len(.InputFrom) > 0 Then
                                LiesVariable(ass)
                            End If
                    End Select
                End With
                ' Hands the updated control data back to the form by its index.
                Assi.Data(ass.Index) = ass
            Next
        End With
	End Sub
	''' <summary>
	''' Writes a control's Result into the property or field named by its InputFrom, converting the
	''' text to that member's type. A property is tried before a field.
	''' </summary>
	Public Function SchreibVariable(ByVal This As AssDataExt) As Boolean
		SchreibVariable = False
		Dim myType As Type = Me.GetType()
		Dim sPropertyOrFieldName As String = This.InputFrom
		Dim sPropertyOrFieldValue As String = This.Result
		Dim value As Object = Nothing
		' Public and non-public instance members both match, so private fields such as mOrtAbgabe
		' can be bound.
		Dim oProperty As PropertyInfo = myType.GetProperty(sPropertyOrFieldName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
		If oProperty IsNot Nothing AndAlso oProperty.CanWrite Then
			Try
				Dim targetType As Type = oProperty.PropertyType
				value = ConvertStringToType(sPropertyOrFieldValue, targetType)
				oProperty.SetValue(Me, value)
				SchreibVariable = True
			Catch ex As Exception
				WSMsgBox("Bei der Variablenverarbeitung ist folgender Fehler aufgetreten: " & Err.Number.ToString & " - " & Err.Description, "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
			End Try
		End If
		' Wenn keine Property gefunden, versuche es mit einem Field
		If Not SchreibVariable Then
			' Reached when no writable property exists or its conversion failed; a failing
			' conversion also shows an error box.
			Dim oField As FieldInfo = myType.GetField(sPropertyOrFieldName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
			If oField IsNot Nothing Then
				Try
					Dim targetType As Type = oField.FieldType
					value = ConvertStringToType(sPropertyOrFieldValue, targetType)
					oField.SetValue(Me, value)
					SchreibVariable = True
				Catch ex As Exception
					WSMsgBox("Bei der Variablenverarbeitung ist folgender Fehler aufgetreten: " & Err.Number.ToString & " - " & Err.Description, "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
				End Try
			End If
		End If
		' If neither a property nor a field took the value, it is kept as a name/value entry in
		' CVars. Note that FuelleVars starts a new CVars before printing.
		If Not SchreibVariable Then
			If Not SchreibVariable Then
				If CVars Is Nothing Then
					CVars = New Collection
				End If
				If Not SchreibVariable Then
					CVars.Add(New ExtraValueEntry(sPropertyOrFieldName, sPropertyOrFieldValue))
				End If
			End If
		End If
		Return SchreibVariable
	End Function
	''' <summary>
	''' Converts the wizard's text to the member's type. String is returned unchanged, even when
	''' empty.
	''' </summary>
	Private Function ConvertStringToType(ByVal Value As String, ByVal TargetType As Type) As Object
		If TargetType = GetType(String) Then
			Return Value
		ElseIf TargetType = GetType(Boolean) Then
            ' Boolean accepts English and German words after trimming and lower-casing, e.g. " Ja
            ' " gives True and "0" gives False. Anything else goes to Boolean.Parse, which throws
            ' on unknown text such as "yes", and the caller catches it.
            Select Case Value.Trim().ToLower()
                Case "true", "1", "wahr", "ja"
                    Return True
                Case "false", "0", "falsch", "nein"
                    Return False
                Case Else
                    Return Boolean.Parse(Value)
            End Select
        ElseIf TargetType.IsEnum Then
			' Enum names match case-insensitively. An empty string throws here because this test
			' comes before the empty check.
			Return [Enum].Parse(TargetType, Value, True)
		ElseIf String.IsNullOrEmpty(Value) Then
			Return Nothing
		Else
			' For DateTime, Integer, Double etc.
			Return Convert.ChangeType(Value, TargetType)
		End If
	End Function
    ''' <summary>
    ''' Copies the value of the property or field named by InputFrom into the control's Result as
    ''' text. It returns False and sets Result to an empty string when neither exists.
    ''' </summary>
    Public Function LiesVariable(ByVal This As AssDataExt) As Boolean
		Dim myType As Type = Me.GetType()
		Dim sPropertyOrFieldName As String = This.InputFrom
		Dim value As String = String.Empty
		' Erst nach einer Property suchen
		Dim oProperty As PropertyInfo = myType.GetProperty(sPropertyOrFieldName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        If oProperty IsNot Nothing Then
            Dim objectValue As Object = oProperty.GetValue(Me)
            value = If(objectValue IsNot Nothing, objectValue.ToString(), String.Empty)
            LiesVariable = True
		End If

		' A field with the same name overrides the property value read above.
		Dim oField As FieldInfo = myType.GetField(sPropertyOrFieldName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        If oField IsNot Nothing Then
            Dim objectValue As Object = oField.GetValue(Me)
            value = If(objectValue IsNot Nothing, objectValue.ToString(), String.Empty)
            LiesVariable = True
		End If
        ' A Boolean member gives "True" or "False", which ConvertStringToType maps back through
        ' its "true" and "false" cases.
        This.Result = value
        Return LiesVariable
    End Function
	''' <summary>
	''' Runs when the user leaves a page. It stores the printer settings at once and stops at the
	''' first required control whose Result is empty.
	''' </summary>
	Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
		Dim s As String = String.Empty
		With mThisAssi.AssiSteps(Page - 1)
			For Each ass As AssDataExt In .AssiData
				If ass IsNot Nothing Then
                    With ass
                        ' Printer choices are saved to the registry on every validation, so they
                        ' persist even if the wizard is later cancelled.
                        If .TypeOfControl = assControlType.ePrinter Then
                            mDevName = .Druckername
                            mSchacht = .Schacht
                            mSplitterDistance = .SplitterDistance
                            mAnzahlDrucke = IntVal(.AnzahlDrucke)
                            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
							RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
                            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance", mSplitterDistance)
                            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl", mAnzahlDrucke)
						End If
                        ' Any rule other than NoRule is checked only for an empty Result. ErrObjNr
                        ' tells the form which control to focus.
                        If ass.ValidationRule <> AssData.eValidationRule.NoRule Then
                            If Len(.Result) = 0 Then
                                s = .ValidationMsg
                                If Len(s) = 0 Then
                                    s = "Sie müssen eine Eingabe tätigen"
                                End If
                                Msg = s
                                ErrObjNr = .Index
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End With
				End If
            Next ass
		End With
	End Sub
	''' <summary>
	''' Finishing the wizard saves all settings, prints, records the history entry and then offers
	''' the next file. The order matters: printing disposes nothing, but mAkte is disposed right
	''' after the history entry.
	''' </summary>
	Private Sub Assi_AssReady() Handles Assi.AssReady
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AGName1", mAGName1)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AGName2", mAGName2)
		RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AGStrasse", mAGStrasse)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AGPLZOrt", mAGPLZOrt)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
		RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl", mAnzahlDrucke)
		BoolOption(REGKEY, "FordDrucken") = mFordDrucken
		BoolOption(REGKEY, "TitelDrucken") = mTitelDrucken
		BoolOption(REGKEY, "807") = m802c
		BoolOption(REGKEY, "883") = m883
		BoolOption(REGKEY, "903") = m802d
		BoolOption(REGKEY, "284") = m284
		BoolOption(REGKEY, "315") = m315
		BoolOption(REGKEY, "NichtEntschuldigt") = mNichtEntschuldigt
		BoolOption(REGKEY, "OhneGrund") = mOhneGrund
		RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Ort", mOrtAbgabe)
		RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AbgabeName1", mAbgabeName1)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AbgabeName2", mAbgabeName2)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AbgabeStrasse", mAbgabeStrasse)
		RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AbgabePLZ", mAbgabePLZ)
        BoolOption(REGKEY, "Ermaechtigung") = mErmaechtigung
		RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Amtsbezeichnung", CStr(mAmtsbezeichnung))
		PrintHaftbefehl()
		ErstelleHistory(mAkte, "HB", "Haftbefehl beantragt", Nothing, Nothing, Nothing, Nothing)
		mAkte.Dispose()
		mAkte = Nothing
		' If the user picks another file, the per-file values are cleared and a fresh wizard is
		' built for it; otherwise processing ends.
		Dim b As Boolean = NaechsteAkte()
		If b Then
			mAnspruch = Nothing
			mDatum = Nothing
			mUhrzeit = Nothing
			InitAssi()
		End If
    End Sub
	''' <summary>
	''' Fills the address placeholders from the "other" delivery address. Nothing is added if CVars
	''' does not exist.
	''' </summary>
	Private Sub FuelleAndereAdresse()
		If CVars Is Nothing Then
			Exit Sub
		End If
		With CVars
			.Add(mAbgabeName1, "BUERO")
			.Add(mAbgabeName2, "ADRESSAT")
			.Add(mAbgabeStrasse, "STRASSE")
			.Add(mAbgabePLZ, "PLZORT")
		End With
	End Sub
	''' <summary>
	''' Fills the address placeholders from the given debtor of mAkte and marks delivery as
	''' happening at the debtor's home.
	''' </summary>
	Private Sub FuelleSchuldnerAdresse(ByVal SchuldnerNr As Integer)
		If CVars Is Nothing Then
			Exit Sub
		End If
		If mAkte Is Nothing Then
			Exit Sub
		End If
		With CVars
			.Add(mAkte.Schuldner(SchuldnerNr).Name1 & " " & mAkte.Schuldner(SchuldnerNr).Name2, "ADRESSAT")
			.Add(mAkte.Schuldner(SchuldnerNr).Strasse, "STRASSE")
			.Add(mAkte.Schuldner(SchuldnerNr).PLZOrt, "PLZORT")
			.Add("In der Wohnung d. Schuldn.", "WOHNUNGSCHULDNER")
		End With
	End Sub
	''' <summary>
	''' Builds CVars from scratch as placeholder name to value pairs for printing. Any earlier
	''' entries are discarded, and Collection.Add throws if a key is added twice.
	''' </summary>
	Private Sub FuelleVars()
		Dim wert, datum As String
		If mAkte Is Nothing Then
			Exit Sub
        End If
        CVars = New Collection
        datum = DayName(mDatum) & ", den " & DateTo8(mDatum)
        With CVars
            .Add(mAGName1, "AMTSGERICHTN1")
            .Add(mAGName2, "AMTSGERICHTN2")
            .Add(mAGStrasse, "AMTSGERICHTSTRASSE")
            .Add(mAGPLZOrt, "AMTSGERICHTPLZORT")
            .Add(datum, "TAGDATUM")
            .Add(mUhrzeit, "UHRZEIT")
            ' Chooses which address fills the STRASSE, PLZORT, BUERO and ADRESSAT placeholders.
            ' Without a second user address, 2 means the debtor and 3 means the other address, one
            ' position lower than with two addresses.
            Select Case mOrtAbgabe
                Case 1
                    .Add(Anwender.Strasse, "STRASSE")
                    .Add(Anwender.PLZOrt, "PLZORT")
                    .Add("Im Büro d. " & Anwender.DienstKurz, "BUERO")
                    .Add(Anwender.Name, "ADRESSAT")
                Case 2
                    If mZweiGVAdressen Then
                        .Add(Anwender.SprechStdStrasse, "STRASSE")
                        .Add(Anwender.SprechStdOrt, "PLZORT")
                        .Add("Im Büro d. " & Anwender.DienstKurz, "BUERO")
                        .Add(Anwender.Name, "ADRESSAT")
                    Else
                        FuelleSchuldnerAdresse(mSchuldnerNr)
                    End If
                Case 3
                    If mZweiGVAdressen Then
                        FuelleSchuldnerAdresse(mSchuldnerNr)
                    Else
                        FuelleAndereAdresse()
                    End If
                Case 4
                    FuelleAndereAdresse()
            End Select
            datum = Nothing
            wert = mAGName1
            ' Strips a leading court prefix, in any case, before it is added to the title. For
            ' example "AG Musterstadt" and "Amtsgericht Musterstadt" both give "Musterstadt".
            If Left(UCase(wert), 3) = "AG " Then
                wert = Mid(wert, 4)
            ElseIf Left(UCase(wert), 12) = "AMTSGERICHT " Then
                wert = Mid(wert, 13)
            End If
            ' bzKeine and bzRichter_Direktor both fall to Case Else and get the combined wording.
            Select Case mAmtsbezeichnung
                Case eBezeichnung.bzRichter
                    datum = "Richter am Amtsgericht " & wert
                Case eBezeichnung.bzRichterin
                    datum = "Richterin am Amtsgericht " & wert
                Case eBezeichnung.bzDirektor
                    datum = "Direktor des Amtsgerichts"
                Case eBezeichnung.bzDirektorin
                    datum = "Direktorin des Amtsgerichts"
                Case Else
                    datum = "Richter(in) / Direktor(in) am/des Amtsgerichts"
            End Select
            .Add(datum, "AMTSBEZEICHNUNG")
            ' These keys exist only when their option is set, so the layout must treat a missing
            ' key as unchecked.
            If m802c Then .Add("X", "807ZPO")
            If m883 Then .Add("X", "883ZPO")
            If m802d Then .Add("X", "903ZPO")
            If m284 Then .Add("X", "284AO")
            If m315 Then .Add("X", "315AO")
            If mNichtEntschuldigt Then .Add("X", "ERSCHIENEN")
            If mOhneGrund Then .Add("X", "VERWEIGERT")
            ' Convert.ToInt32 turns True into 1, not the -1 that CInt gives, so these placeholders
            ' are "1" or "0".
            .Add(CStr(Convert.ToInt32(mTitelDrucken)), "MITTITEL")
            .Add(CStr(Convert.ToInt32(mFordDrucken)), "MITFORD")
            ' A claim amount is added only when one was entered, formatted with Curr_Digits
            ' decimals.
            If Len(mAnspruch) > 0 Then
                .Add(WSStr(WSVal(mAnspruch), clsRtm.eNullDarstellung.Keine, Curr_Digits, True), "MITANSPRUCH")
            End If
            .Add(mHaftweil, "WEIL")
            ' The representative's address is used only when mAnSchVertr is set and the file has a
            ' representative; otherwise the selected debtor's address fills the ZUST placeholders.
            If mAnSchVertr = True AndAlso mAkte.HatSchVertreter = True Then
                .Add("1", "KEINVERTRETER")
                .Add(mAkte.SchVertreter.Name1, "ZUSTNAME1")
                .Add(mAkte.SchVertreter.Name2, "ZUSTNAME2")
                .Add(mAkte.SchVertreter.Strasse, "ZUSTSTRASSE")
                .Add(mAkte.SchVertreter.PLZOrt, "ZUSTORT")
            Else
                .Add("0", "KEINVERTRETER")
                .Add(mAkte.Schuldner(mSchuldnerNr).Name1, "ZUSTNAME1")
                .Add(mAkte.Schuldner(mSchuldnerNr).Name2, "ZUSTNAME2")
                .Add(mAkte.Schuldner(mSchuldnerNr).Strasse, "ZUSTSTRASSE")
                .Add(mAkte.Schuldner(mSchuldnerNr).PLZOrt, "ZUSTORT")
            End If
            If mErmaechtigung Then
                .Add("1", "ERMAECHTIGT")
            Else
                .Add("0", "ERMAECHTIGT")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Prints, or previews when mPreview is set, the document for mAkte using the placeholders from
    ''' FuelleVars.
    ''' </summary>
    Private Sub PrintHaftbefehl()
		Dim PrintJobName As String = String.Empty
		If mAkte IsNot Nothing Then
            ' Set for the duration of printing and reset afterwards.
            mAkte.NoRecordSearch = True
            FuelleVars()
            PrintJobName = FRMCAPTION
            mDrucker = New Druck(Assi, PrintJobName, mAnzahlDrucke, mPreview, mDevName, mSchacht)
            With mDrucker
                .Copytype = Druck.eCopyTypes.CopyToPDF
                If mAkte IsNot Nothing Then
                    .DocPath = mAkte.DocPath
                End If
                ' The job name starts as the form caption and is then replaced by a document name
                ' derived from the file.
                Dim p As String = mAkte?.PrintJobName(FRMCAPTION, True)
                PrintJobName = Allgemein.DokumentName(p, Nothing)
            End With
            DruckeSeiten(IDHAFTBEFEHL, mPreview, mDrucker, Nothing, mAkte, False, 0, Nothing, 0, False, False, Nothing, mAnzahlDrucke, False, IntVal(mSchacht), Nothing,
					mAkte.DocPath, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name,
					Druck.eCopyTypes.CopyToPDF, -1, False, False, Nothing, PrintJobName)
		    ' DruckeSeiten prepares the pages on mDrucker, and this call then outputs them.
		    mDrucker.Print(mPreview, -1)
            mAkte.NoRecordSearch = False
        End If
        ' Cleared even when no file was loaded, so each print starts from a fresh CVars.
        CVars = Nothing
        mDrucker = Nothing
    End Sub
    ''' <summary>
    ''' Every command button shows a preview, whatever Page and ID are. mPreview is reset afterwards
    ''' so the final print in AssReady is not a preview.
    ''' </summary>
    Private Sub Assi_AssCommand(ByVal Page As Integer, ByVal ID As Integer) Handles Assi.AssCommand
        Assi.CreateTempResults()
        mPreview = True
        PrintHaftbefehl()
        mPreview = False
    End Sub
	''' <summary>
	''' Writes every bound control of the page back into its member, so FuelleVars and AssReady see
	''' the user's input.
	''' </summary>
	Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        With mThisAssi.AssiSteps(Page - 1)
            For Each ass As AssDataExt In .AssiData
                If Len(ass.InputFrom) > 0 Then
                    SchreibVariable(ass)
                End If
            Next ass
        End With
	End Sub
End Class
