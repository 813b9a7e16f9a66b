' Collects helpers used by the forms layer: it sizes editfields and other controls from measured
' text, asks the user for input through InputBox or a one-page assistant form, reads shell verbs
' from the registry, and offers small string and regex helpers, plus enums for icons, access masks
' and file modes. The two OptimalSize overloads share the cached glyph widths cq, cs and ct, which
' the first measurement fills. WSInputBox creates the WithEvents field WSInputAssi, and its
' AssValidate handler below then checks the entered value while that form is running. The classes
' at the end hold selectbox entries and a caption and help text for a list of them.
#Region "Imports"
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
#End Region

Partial Public Module clsRtm

    ''' <summary>
    ''' Width of the check box glyph plus one space, in pixels; zero means the cache in OptimalSize
    ''' has not been filled yet.
    ''' </summary>
    Private cq As Integer

    ''' <summary>
    ''' Width of the radio button glyph plus one space, filled together with cq.
    ''' </summary>
    Private cs As Integer

    ''' <summary>
    ''' Width of a single space in the font of the first control measured; it is reused as padding
    ''' for later controls even when they use another font.
    ''' </summary>
    Private ct As Integer

    ''' <summary>
    ''' ComVisible(False) keeps this enum out of the COM type library that is built for the
    ''' assembly.
    ''' </summary>
    <ComVisible(False)>
    Public Enum eSystemFonts
        SF_Caption = &H1
        SF_Icon = &H2
        SF_Menu = &H3
        SF_Message = &H4
        SF_SmallCaption = &H5
        SF_Status = &H6
    End Enum

#Region "Aufz?hlungen"


    ''' <summary>
    ''' The IDI_ members are the stock Windows icon resource IDs; IDI_WARNING, IDI_ERROR and
    ''' IDI_INFORMATION reuse the values of IDI_EXCLAMATION, IDI_HAND and IDI_ASTERISK, so they
    ''' cannot be told apart at run time.
    ''' </summary>
    <ComVisible(False)>
    Public Enum ShellIcons
        IDI_APPLICATION = 32512
        IDI_HAND = 32513
        IDI_QUESTION = 32514
        IDI_EXCLAMATION = 32515
        IDI_ASTERISK = 32516
        IDI_WINLOGO = 32517
        IDI_SHIELD = 32518
        IDI_WARNING = 32515
        IDI_ERROR = 32513
        IDI_INFORMATION = 32516
        shiDefault = &H0
        shiWindow = &H2
        shiFolderClosed = &H3
        shiFolderOpen = &H4
        shiDiskDrive5 = &H5
        shiDiskDrive3 = &H6
        shiNetworkDrive = &H9
        shiNetworkDriveOff = &HA
        shiCDDrive = &HB
        shiChip = &HC
        shiWorld = &HD
        shiMouseOverWorld = &HE
        shiWorkstation = &HF
        shiLaserPrinter = &H10
        shiWebstation = &H11
        shiLAN = &H12
        shiLupeGross = &H16
        shiPowerOffButton = &H1B
        shiFreigabe = &H1C
        shiLink = &H1D
        shiPaperbinEmpty = &H1F
        shiPaperbinFull = &H20
        shiFolderSettings = &H23
        shiFolderPrinter = &H25
        shiStartmenue = &H27
        shiAudioCD = &H28
        shiTree = &H29
        shiLockButton = &H2C
    End Enum


    <ComVisible(False)>
    Public Enum eNullDarstellung
        Keine = 1
        AlsStrich = 2
        AlsZahl = 3
    End Enum


    ''' <summary>
    ''' No values are given, so members count up from kidEsc = 0 to kidTab = 19 in the order listed;
    ''' inserting a member shifts every later value.
    ''' </summary>
    <ComVisible(False)>
    Public Enum eKeyIDs
        kidEsc
        kidEnter
        kidInsert
        kidHome
        kidDelete
        kidEnd
        kidPageUp
        kidPageDown
        kidPrint
        kidPause
        kidBreak
        kidStrg
        kidAlt
        kidAltGr
        kidScroll
        kidNumLock
        kidPage
        kidBackspace
        kidCaps
        kidTab
    End Enum

#End Region

#Region "Signieren"


    ''' <summary>
    ''' soDebug lies in a higher bit than the other options, so it can be Or-ed with soDialog or
    ''' soShowDocument, for example &amp;H10001.
    ''' </summary>
    <ComVisible(False)>
    Public Enum SigningOptions
        soDebug = &H10000
        soNothing = &H0
        soDialog = &H1
        soShowDocument = &H2
    End Enum

#End Region

#Region "Registry"


    ''' <summary>
    ''' Only the first member is set explicitly, so the others follow it: HKEY_CURRENT_USER = 2 up
    ''' to HKEY_PERFORMANCE_DATA = 5.
    ''' </summary>
    <ComVisible(False)>
    Public Enum HKeys
        HKEY_CLASSES_ROOT = 1
        HKEY_CURRENT_USER
        HKEY_LOCAL_MACHINE
        HKEY_USERS
        HKEY_PERFORMANCE_DATA
    End Enum


    ''' <summary>
    ''' Holds Windows access mask bits; several names share a value, such as FILE_READ_DATA and
    ''' FILE_LIST_DIRECTORY, because the same bit means different things for files and for
    ''' directories.
    ''' </summary>
    <ComVisible(False)>
    Public Enum AccessRights

        NONE = &H0
        ''' <summary>
        ''' Not &amp;H0 sets all 32 bits, which gives -1 as an Integer.
        ''' </summary>
        ALL_RIGHTS = Not NONE
        Delete = &H10000
        READ_CONTROL = &H20000
        WRITE_DAC = &H40000
        WRITE_OWNER = &H80000
        SYNCHRONIZE = &H100000
        STANDARD_RIGHTS_READ = READ_CONTROL
        STANDARD_RIGHTS_WRITE = READ_CONTROL
        STANDARD_RIGHTS_EXECUTE = READ_CONTROL
        STANDARD_RIGHTS_REQUIRED = &HF0000
        STANDARD_RIGHTS_ALL = &H1F0000
        SPECIFIC_RIGHTS_ALL = &HFFFF
        ACCESS_SYSTEM_SECURITY = &H1000000
        MAXIMUM_ALLOWED = &H2000000
        ''' <summary>
        ''' &amp;H80000000 does not fit in a positive Integer, so in VB it is the negative value
        ''' -2147483648; the bit pattern is what counts when the flags are combined.
        ''' </summary>
        GENERIC_READ = &H80000000
        GENERIC_WRITE = &H40000000
        GENERIC_EXECUTE = &H20000000
        GENERIC_ALL = &H10000000
        FILE_READ_DATA = &H1
        FILE_WRITE_DATA = &H2
        FILE_CREATE_PIPE_INSTANCE = &H4
        FILE_APPEND_DATA = &H4
        FILE_READ_EA = &H8
        FILE_READ_PROPERTIES = &H8
        FILE_WRITE_EA = &H10
        FILE_WRITE_PROPERTIES = &H10
        FILE_EXECUTE = &H20
        FILE_LIST_DIRECTORY = &H1
        FILE_ADD_FILE = &H2
        FILE_ADD_SUBDIRECTORY = &H4
        FILE_TRAVERSE = &H20
        FILE_DELETE_CHILD = &H40
        FILE_READ_ATTRIBUTES = &H80
        FILE_WRITE_ATTRIBUTES = &H100
        FILE_GENERIC_READ = _
        (FILE_READ_DATA Or FILE_READ_ATTRIBUTES Or FILE_READ_EA _
        Or STANDARD_RIGHTS_READ Or SYNCHRONIZE)
        FILE_GENERIC_WRITE = _
        (FILE_WRITE_DATA Or FILE_WRITE_ATTRIBUTES Or FILE_WRITE_EA _
        Or FILE_APPEND_DATA Or STANDARD_RIGHTS_WRITE Or SYNCHRONIZE)
        FILE_GENERIC_EXECUTE = _
        (FILE_READ_ATTRIBUTES Or FILE_EXECUTE Or STANDARD_RIGHTS_EXECUTE _
        Or SYNCHRONIZE)
        FILE_ALL_ACCESS = _
        (STANDARD_RIGHTS_REQUIRED Or SYNCHRONIZE Or &H1FF)
        KEY_QUERY_VALUE = &H1
        KEY_SET_VALUE = &H2
        KEY_CREATE_SUB_KEY = &H4
        KEY_ENUMERATE_SUB_KEYS = &H8
        KEY_NOTIFY = &H10
        KEY_CREATE_LINK = &H20
        ''' <summary>
        ''' These two bits select the 32-bit or the 64-bit registry view; KEY_WOW64_RES is both bits
        ''' together.
        ''' </summary>
        KEY_WOW64_32KEY = &H200
        KEY_WOW64_64KEY = &H100
        KEY_WOW64_RES = &H300
        KEY_READ = _
                    (STANDARD_RIGHTS_READ Or KEY_QUERY_VALUE Or _
                    KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY)
        KEY_WRITE = _
                    (STANDARD_RIGHTS_WRITE Or KEY_SET_VALUE Or _
                    KEY_CREATE_SUB_KEY)
        KEY_EXECUTE = KEY_READ
        ''' <summary>
        ''' The standard and key-specific bits are combined first, then SYNCHRONIZE (&amp;H100000)
        ''' is masked out of the result.
        ''' </summary>
        KEY_ALL_ACCESS = _
            (STANDARD_RIGHTS_ALL Or KEY_QUERY_VALUE Or _
            KEY_SET_VALUE Or KEY_CREATE_SUB_KEY Or _
            KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY Or KEY_CREATE_LINK) And _
            (Not SYNCHRONIZE)
    End Enum

#End Region

#Region "interne Dateien"

    <ComVisible(False)>
    Public Enum FileModes
        FILEMODE_RANDOM = 0
        FILEMODE_INPUT = 1
        FILEMODE_OUTPUT = 2
        FILEMODE_APPEND = 3
        FILEMODE_BINARY = 4
        FILEMODE_BINARY_RO = 5
        ''' <summary>
        ''' Shares the value 0 with FILEMODE_RANDOM, so the two modes are identical once stored in a
        ''' variable.
        ''' </summary>
        FILEMODE_RANDOM_RO = 0
        ''' <summary>
        ''' Opens an existing file for reading only, shared with writers (DB_Open).
        ''' </summary>
        FILEMODE_RO = 6
    End Enum

#End Region

#Region "WSMeasureText nach Anpassung"

    ''' <summary>
    ''' Sets the title and content widths of an editfield. The title width is measured from the
    ''' caption unless one is passed in, and the content width is estimated from MaxLength sample
    ''' characters.
    ''' </summary>
    Public Sub SizeEditfield(Ctrl As Editfield, Optional TitleWidth As Integer = 0)

        Dim lTitleWidth As Integer

        Dim lInhaltWidth As Integer

        Dim sText As String

        Dim sCaption As String

        If Ctrl Is Nothing Then Exit Sub


        ' A TitleWidth of 0 means none was given, so the caption is measured in the control's
        ' font.
        If TitleWidth = 0 Then

            sCaption = Ctrl.Caption

            TitleWidth = WSMeasureText(sCaption, Ctrl.Font, False).Width

            Ctrl.Caption = sCaption

            lTitleWidth = TitleWidth

        Else

            lTitleWidth = TitleWidth
        End If

        ' Without a MaxLength there is nothing to estimate from, so the else branch keeps the
        ' current InhaltWidth.
        If Ctrl.MaxLength > 0 Then

            ' Free text is sized with "W", a wide letter, while the other types use "0". For
            ' example, MaxLength 5 measures "WWWWW" for typALLES and "00000" for a numeric type.
            If Ctrl.Typ = Declarations.eEditfieldTypen.typALLES Then
                sText = New String("W"c, Ctrl.MaxLength)

                lInhaltWidth = WSMeasureText(sText, Ctrl.Font, False).Width

            ElseIf Ctrl.Typ = Declarations.eEditfieldTypen.typDATUM Then

                ' Dates get two extra digits: a MaxLength of 8 measures the ten characters
                ' "0000000000".
                sText = New String("0"c, Ctrl.MaxLength + 2)

                lInhaltWidth = WSMeasureText(sText, Ctrl.Font, False).Width

            Else

                sText = New String("0"c, Ctrl.MaxLength)

                lInhaltWidth = WSMeasureText(sText, Ctrl.Font, False).Width
            End If

        Else

            lInhaltWidth = Ctrl.InhaltWidth
        End If

        ' The spin buttons take up a scrollbar's width inside the field, so that width is added to
        ' the content area.
        If Ctrl.ShowUpDown Then lInhaltWidth += SystemInformation.VerticalScrollBarWidth

        Ctrl.TitleWidth = lTitleWidth

        Ctrl.InhaltWidth = lInhaltWidth
    End Sub

#End Region

    ''' <summary>
    ''' Returns the largest width and the largest height found across all the controls, taken
    ''' independently, so they can come from two different controls; an empty array gives 0 by 0.
    ''' </summary>
    Public Function OptimalSize(ByRef CtrlArray() As Control) As Size

        Dim tSize As Size

        Dim tTMPSize As Size

        For Each eCtrl As Control In CtrlArray

            tTMPSize = OptimalSize(eCtrl, Nothing)

            If tTMPSize.Height > tSize.Height Then tSize.Height = tTMPSize.Height

            If tTMPSize.Width > tSize.Width Then tSize.Width = tTMPSize.Width
        Next

        Return tSize
    End Function

    ''' <summary>
    ''' Liefert/Setzt die optimale H?he/Breite des Text- Controls.
    ''' </summary>
    ''' <param name="Ctrl">Betroffenes Control (AutoH?he/Breite muss aktiv sein).</param>
    ''' <param name="Caption">Beschriftung, die als Ma?basis genutzt wïrd.</param>
    ''' <remarks></remarks>
    Public Function OptimalSize(ByVal Ctrl As Control, Optional ByVal Caption As String = Nothing) As Size

        Dim i As Integer

        Dim lLen As Integer

        Dim lMaxLen As Integer

        Dim lCombobox As ComboBox

        Dim tListBox As ListBox

        Dim FontSample As Font

        If Ctrl Is Nothing Then Exit Function

        ' From here on, any error in measuring is skipped and the function returns whatever size
        ' it has built so far, which may be empty.
        On Error Resume Next

        FontSample = Ctrl.Font

        If FontSample Is Nothing Then Exit Function

        ' Fills the glyph cache once on the first call. It uses the screen's Graphics (hwnd zero),
        ' so the values do not depend on any form.
        If cq = 0 Then

            ct = WSMeasureText(" ", FontSample, False).Width

            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)

                cq = CheckBoxRenderer.GetGlyphSize(g, System.Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal).Width + ct

                cs = RadioButtonRenderer.GetGlyphSize(g, System.Windows.Forms.VisualStyles.RadioButtonState.CheckedNormal).Width + ct
            End Using
        End If

        ' With no caption passed in, editfields are measured by their title caption and all other
        ' controls by their Text.
        If Len(Caption) = 0 Then
            If TypeOf Ctrl Is Editfield Then
                Caption = CType(Ctrl, Editfield).Caption
            Else
                Caption = OptText(Ctrl.Text)
            End If
        End If

        If TypeOf (Ctrl) Is CheckBox Then

            OptimalSize = WSMeasureText(Caption, FontSample, False)

            OptimalSize.Width += cq

        Else

            If TypeOf (Ctrl) Is RadioButton Then

                OptimalSize = WSMeasureText(Caption, FontSample, False)

                OptimalSize.Width += cs

            Else

                If TypeOf (Ctrl) Is Editfield Then

                    OptimalSize = WSMeasureText(Caption, FontSample, False)

                    ' The editfield's title gets rtmMain.gABSTAND of padding on both sides of the
                    ' measured caption.
                    OptimalSize.Width += 2 * rtmMain.gABSTAND

                Else

                    If TypeOf (Ctrl) Is Label Then

                        OptimalSize = WSMeasureText(Caption, FontSample, False)

                    Else

                        ' For a combo box the height comes from measuring the last item, and the
                        ' width becomes the widest item plus one space, gABSTAND and the drop-down
                        ' scrollbar width. A box with no items returns whatever the last
                        ' measurement left, which may be empty.
                        If TypeOf (Ctrl) Is ComboBox Then

                            lCombobox = CType(Ctrl, ComboBox)

                            With lCombobox

                                If .Items.Count > 0 Then

                                    For i = 0 To .Items.Count - 1

                                        OptimalSize = WSMeasureText(.Items.Item(i).ToString, FontSample, False)

                                        lLen = OptimalSize.Width

                                        If lLen > lMaxLen Then

                                            lMaxLen = lLen
                                        End If
                                    Next

                                    lMaxLen = lMaxLen + (ct + rtmMain.gABSTAND + SystemInformation.VerticalScrollBarWidth)

                                    OptimalSize.Width = lMaxLen
                                End If
                            End With

                        Else

                            ' A list box gets only a width, the widest item plus a fixed frame
                            ' border on each side; its height stays 0. Any control type not
                            ' handled here returns an empty Size.
                            If TypeOf (Ctrl) Is ListBox Then

                                tListBox = DirectCast(Ctrl, ListBox)

                                With tListBox

                                    If .Items.Count > 0 Then

                                        For i = 0 To .Items.Count - 1

                                            lLen = WSMeasureText(.Items.Item(i).ToString, FontSample, False).Width

                                            If lLen > lMaxLen Then

                                                lMaxLen = lLen
                                            End If
                                        Next

                                        lMaxLen = lMaxLen + 2 * SystemInformation.FixedFrameBorderSize.Width

                                        OptimalSize.Width = lMaxLen
                                    End If
                                End With
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Applies the optimal width. For an editfield it goes to TitleWidth, which covers only the
    ''' caption part; other controls get their whole Width replaced.
    ''' </summary>
    Public Function SetOptimalWidth(ByVal Ctrl As Control) As Integer

        Dim tSize As Integer

        If Ctrl Is Nothing Then Exit Function

        tSize = OptimalSize(Ctrl, Nothing).Width

        If TypeOf Ctrl Is Editfield Then

            CType(Ctrl, Editfield).TitleWidth = tSize
        Else

            Ctrl.Width = tSize
        End If

        Return tSize
    End Function

#Region "Shell-Funktionen"

    ''' <summary>
    ''' Converts a time text to minutes. The time separator and a comma both become ".", and the
    ''' part after the dot counts as whole minutes, not as a fraction: "2.15" gives 2*60 + 15 = 135,
    ''' "2.5" gives 125, and "3" gives 180. Empty or non-numeric input falls through and returns 0.
    ''' </summary>
    Public Function ToMinutes(ByVal Zeit As String) As Integer

        Dim lPos As Integer

        If Len(Zeit) > 0 Then

            Zeit = Replace(Replace(Zeit, clsCommon.Sep_Time, "."), ",", ".")

            If IsNumeric(Zeit) Then

                lPos = InStr(Zeit, ".")

                If lPos > 0 Then

                    Return IntVal(Left(Zeit, lPos - 1)) * 60 + IntVal(Mid(Zeit, lPos + 1))
                Else

                    Return IntVal(Zeit) * 60
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Asks through InputBox for a whole number between VonZahl and BisZahl and asks again until
    ''' the entry is in range. An empty answer, which is what Cancel returns, ends the loop with 0.
    ''' </summary>
    Public Function GetNumber(ByVal Message As String, ByVal VonZahl As Integer, ByVal BisZahl As Integer, Optional ByVal Title As String = Nothing, Optional ByVal DefaultText As String = Nothing) As Integer

        Dim s As String

        Dim d As Double

        ' -1 means "no valid entry yet", which keeps the Do loop running.
        Dim lValue As Integer = -1

        If Len(Message) = 0 Then

            Message = RtmMsg(2077)
        Else

            ' The bounds are passed to InsertMsgNr as items 1 and 2, matching the %1 and %2
            ' markers added here.
            Message = Message + " (%1...%2):"
        End If

        InsertMsgNr(Message, 1, VonZahl)

        InsertMsgNr(Message, 2, BisZahl)

        Do

            s = InputBox(Message, Title, DefaultText)

            If Len(s) > 0 Then

                If IsNumeric(s) Then

                    d = Val(s)

                    ' For a range of 1 to 10, "12" or "abc" leaves lValue at -1 and asks again,
                    ' while "7" ends the loop with 7.
                    If d >= VonZahl AndAlso d <= BisZahl Then

                        lValue = IntVal(d)
                    End If
                End If
            Else

                lValue = 0
            End If
        Loop Until lValue >= 0

        Return lValue
    End Function

    ''' <summary>
    ''' Creates a new checker on every call and passes its result straight through.
    ''' </summary>
    Public Function IsValidIBAN(ByVal IBAN As String) As eValidIBAN

        Dim lChk As New clsCheckIBAN

        Return lChk.ValidateIBAN(IBAN)
    End Function

    ''' <summary>
    ''' Looks up the registry command for a shell verb. The key HKEY_CLASSES_ROOT\&lt;ext&gt; is
    ''' opened, its default value is followed to the class key, and then shell\&lt;Cmd&gt;\command
    ''' is read. For "txt" and "open" this reads the default value of
    ''' ...\&lt;class&gt;\shell\open\command. If any key is missing, the result is an empty string.
    ''' </summary>
    Public Function ShellCommand(ByVal Extension As String, ByVal Cmd As String) As String

        Dim RgKey As RegistryKey

        Dim s As String = String.Empty

        If Len(Extension) > 0 Then

            ' Adds the leading dot, so "pdf" and ".pdf" give the same lookup.
            If Extension.Substring(0, 1) <> "." Then Extension = "." & Extension

            On Error GoTo L0

            RgKey = RegKeyFromString("\HKEY_CLASSES_ROOT\" & Extension)

            If Not RgKey Is Nothing Then

                ' When the extension key names a class in its default value, the lookup moves on
                ' to that class key and the extension key is closed.
                If RgKey.GetValue("").ToString <> Nothing Then

                    Dim RgExt As RegistryKey = RgKey

                    RgKey = RegKeyFromString("\HKEY_CLASSES_ROOT\" & RgExt.GetValue("").ToString)

                    RgExt.Close()
                End If

                If Not RgKey Is Nothing Then

                    ' Each step opens the child key and closes the parent, so only one registry
                    ' handle is open at a time.
                    RgKey = OpenSubKeyAndClose(RgKey, "shell")

                    If Not RgKey Is Nothing Then

                        RgKey = OpenSubKeyAndClose(RgKey, Cmd)

                        If Not RgKey Is Nothing Then

                            RgKey = OpenSubKeyAndClose(RgKey, "command")

                            If Not RgKey Is Nothing Then

                                s = RgKey.GetValue("").ToString()

                                RgKey.Close()

                                RgKey = Nothing
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return s

' The error handler closes whatever key is open and resumes with the statement after the one that
' failed.
L0:
        If RgKey IsNot Nothing Then RgKey.Close()

        RgKey = Nothing

        Resume Next
    End Function

    ''' <summary>
    ''' Opens a child key and always closes Parent, even when OpenSubKey throws. The caller owns the
    ''' returned key, which is Nothing if the child does not exist.
    ''' </summary>
    Private Function OpenSubKeyAndClose(ByVal Parent As RegistryKey, ByVal Name As String) As RegistryKey

        Try

            Return Parent.OpenSubKey(Name)
        Finally

            Parent.Close()
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Anzeige einer einem Browser-Steuerelement.
    ''' </summary>
    ''' <param name="Title">Fenstertitel</param>
    ''' <param name="NavAdress">Sprungadresse</param>
    ''' <param name="Msg">Meldung</param>
    ''' <param name="Cmd">Kommandos</param>
    ''' <returns>DialogsResult</returns>
    ''' <remarks></remarks>
    Friend Function ShowBrowser(ByRef Title As String, ByRef NavAdress As String, ByRef Msg As String, Optional ByRef Cmd As String = Nothing) As Integer

        ' Shows the browser form modally, reads its ResultButton and disposes it before returning.
        Dim f As New frmBrowser(Title, NavAdress, Msg, Cmd)

        f.Go(New GoParams(New ProgItem(1), Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing))

        ShowBrowser = f.ResultButton

        f.Dispose()
    End Function

#Region "WSInputBox"

    ''' <summary>
    ''' Asks for one value through a one-page assistant: item 0 is a label showing Prompt and item 1
    ''' is an editfield of type Typ. The default -0.125 for Min and Max means no bound was given.
    ''' Returns the editfield's Result after OK, and Nothing after any other result.
    ''' </summary>
    Public Function WSInputBox(ByVal Typ As Declarations.eEditfieldTypen, ByVal Caption As String, ByVal Prompt As String, Optional ByVal DefaultString As String = "", Optional ByVal AutoSelect As Boolean = True, Optional ByVal Min As Double = -0.125, Optional ByVal Max As Double = -0.125, Optional ByVal Validator As iValidChecker = Nothing, Optional ByVal Decimals As Integer = 0, Optional ByVal MaxLength As Integer = 0) As String

        WSInputBox = String.Empty

        Dim tAssData(1) As AssDataExt

        tAssData(0) = New AssDataExt

        tAssData(1) = New AssDataExt

        With tAssData(0)

            .TypeOfControl = Declarations.assControlType.eLabel

            .Caption = Prompt
        End With

        With tAssData(1)

            .TypeOfControl = Declarations.assControlType.eEditField

            .Typ = Typ

            .Decimals = Decimals

            .Caption = Caption

            .AutoSelect = AutoSelect

            .TitelAutoSize = True

            .Min = Min

            .Max = Max

            ' A value field with decimals but no MaxLength is capped at 9 characters; in every
            ' other case the given MaxLength is used, and 0 means no limit.
            If Typ = Declarations.eEditfieldTypen.typWERT Then

                If Decimals > 0 AndAlso MaxLength = 0 Then

                    .MaxLength = 9
                Else

                    .MaxLength = MaxLength
                End If
            Else

                .MaxLength = MaxLength
            End If

            .Validator = Validator

            .Result = DefaultString
        End With

        ' Assigning the WithEvents field connects WSInputAssi_AssValidate to this form, so the
        ' handler checks entries while Go runs.
        WSInputAssi = New frmWSAssistent

        With WSInputAssi

            ' The start width is one and a half times the prompt's text width, and the height is
            ' fixed at 250. Because MinimumSize is set to the same size, the form can grow but not
            ' shrink below it.
            Dim SetWidth As Integer = IntVal(TextRenderer.MeasureText(Prompt, WSInputAssi.Font).Width * 1.5)

            .AutoTitleWidth = True

            .StartSize = New Size(SetWidth, 250)

            .MinimumSize = .StartSize

            .Sizeable = True

            .RegistryName = "frmWSInput"

            .StartPosition = FormStartPosition.CenterParent

            .FormCaption = "Eingabe erforderlich"

            .ZeigSchritte = False

            ' The title area is shown only without a Validator; then it lists the bounds if both
            ' are set, and otherwise repeats the form caption.
            .ZeigTitel = Validator Is Nothing

            If Validator Is Nothing Then

                If Min <> -0.125 AndAlso Max <> -0.125 Then

                    .Titeltext = "Min-Wert: " & Min.ToString & " / Max-Wert: " & Max.ToString
                Else

                    .Titeltext = .FormCaption
                End If

                .Hilfetext = ""
            End If

            .Symbol = wsIcons.eIcons.AKTIVIERUNGSCODE

            .AnzahlSchritte = 1

            .AddAssData = tAssData

            If .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing)) = DialogResult.OK Then

                Return tAssData(1).Result
            Else

                Return Nothing
            End If
        End With
    End Function

#Region "WSInputBox - Wert?bergabe Optionen festlegen"

    ''' <summary>
    ''' Checks the entry against Min and Max when the page is validated. Setting Cancel with a
    ''' message and ErrObjNr keeps the assistant on the page and points it at the field.
    ''' </summary>
    Private Sub WSInputAssi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles WSInputAssi.AssValidate

        Dim dValue As Double

        With WSInputAssi.Data(2)

            ' Only runs when both bounds are set and no Validator was given; a custom Validator
            ' takes over the check.
            If .Min <> -0.125 AndAlso .Max <> -0.125 Then

                If .Validator Is Nothing Then

                    dValue = CDbl(.Result)

                    If dValue > .Max Then

                        Msg = "Wert ist zu groß."
                    Else

                        If dValue < .Min Then

                            Msg = "Wert ist zu niedrig."
                        End If
                    End If

                    If Len(Msg) > 0 Then

                        ' With Min 1 and Max 10, an entry of 12 gives "Der eingegebene Wert ist zu
                        ' groß." and stops the page from closing.
                        Msg = "Der eingegebene " & Msg
                        ErrObjNr = 2

                        Cancel = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#End Region

#Region "Str/Char Konvertierungen"

    ''' <summary>
    ''' Cuts a fixed-length buffer filled by a Windows API at its first null character: "abc" &amp;
    ''' vbNullChar &amp; "xyz" gives "abc", and a text without a null comes back unchanged.
    ''' </summary>
    Public Function LPSTRToVB(ByRef A As String) As String

        Dim l As Integer = InStr(A, vbNullChar)

        If l > 0 Then

            Return Left(A, l - 1)
        Else

            Return A
        End If
    End Function

#End Region

#Region "Suchmuster"

    ''' <summary>
    ''' Tests Text against a regular expression. For example, CheckLike("Abc123", "^[a-z]+\d+$",
    ''' True) is True because case is ignored.
    ''' </summary>
    Public Function CheckLike(ByVal Text As String, ByVal RegAusdruck As String, Optional ByVal IgnoreCase As Boolean = False) As Boolean

        ' Errors are skipped only while the Regex is built, so an invalid pattern leaves regex as
        ' Nothing and the function returns False; On Error GoTo 0 restores normal error handling
        ' for the match.
        On Error Resume Next

        Dim regex As New Regex(RegAusdruck, CType(IIf(IgnoreCase, RegexOptions.IgnoreCase, RegexOptions.None), RegexOptions))

        On Error GoTo 0

        If Not regex Is Nothing Then

            Dim m As Match = regex.Match(Text)

            CheckLike = m.Success
        Else

            CheckLike = False
        End If
    End Function

#End Region

End Module

''' <summary>
''' Holds a caption, two help texts and the list of entries for a selectbox.
''' </summary>
Public Class SelectboxItemHelper

    Public mItems As List(Of SelectboxItem)

    Private mCaption As String

    Private mStandardhilfe As String

    Private mHilfetext As String

    ''' <summary>
    ''' The getter creates an empty list on first read, so Items never returns Nothing unless
    ''' Nothing was assigned through the setter. Reading the public field mItems directly skips this
    ''' and can return Nothing.
    ''' </summary>
    Public Property Items() As List(Of SelectboxItem)

        Get

            If mItems Is Nothing Then

                mItems = New List(Of SelectboxItem)
            End If

            Return mItems
        End Get
        Set(ByVal value As List(Of SelectboxItem))

            mItems = value
        End Set
    End Property

    Public Property Caption() As String

        Get

            Return mCaption
        End Get
        Set(ByVal value As String)

            mCaption = value
        End Set
    End Property

    Public Property Standardhilfe() As String

        Get

            Return mStandardhilfe
        End Get
        Set(ByVal value As String)

            mStandardhilfe = value
        End Set
    End Property

    Public Property Hilfetext() As String

        Get

            Return mHilfetext
        End Get
        Set(ByVal value As String)

            mHilfetext = value
        End Set
    End Property

End Class

''' <summary>
''' An immutable selectbox entry holding its text, optional help text, and either an Icon object or
''' an icon number with a size.
''' </summary>
Public Class SelectboxItem

    Private ReadOnly mText As String

    Private ReadOnly mHilfe As String

    Private ReadOnly mIcon As System.Drawing.Icon

    ''' <summary>
    ''' Stays NOICON unless the icon-number constructor is used.
    ''' </summary>
    Private ReadOnly mIconNr As wsIcons.eIcons = wsIcons.eIcons.NOICON

    Private ReadOnly mIconSize As wsIcons.eIconSizes

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Chains to the main constructor with no Icon object and then stores the icon number and size.
    ''' ReadOnly fields may still be set here because this runs inside a constructor.
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal Hilfe As String, ByVal IconNr As wsIcons.eIcons, ByVal IconSize As wsIcons.eIconSizes)

        Me.New(Text, Hilfe, CType(Nothing, Icon))

        Me.mIconNr = IconNr

        Me.mIconSize = IconSize

    End Sub

    ''' <summary>
    ''' Every other text constructor chains to this one, so Text, Hilfe and Icon are always set
    ''' here; any value left out stays Nothing.
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal Hilfe As String, ByVal Icon As System.Drawing.Icon)

        mText = Text

        mHilfe = Hilfe

        mIcon = Icon

    End Sub

    Public Sub New(ByVal Text As String)

        Me.New(Text, Nothing, CType(Nothing, Icon))
    End Sub

    Public Sub New(ByVal Text As String, ByVal Hilfe As String)

        Me.New(Text, Hilfe, CType(Nothing, Icon))
    End Sub

    Public Sub New(ByVal Text As String, ByVal Icon As Icon)

        Me.New(Text, Nothing, Icon)
    End Sub

    Public ReadOnly Property Text() As String

        Get

            Text = mText
        End Get
    End Property

    Public ReadOnly Property Hilfe() As String

        Get

            Hilfe = mHilfe
        End Get
    End Property

    Public ReadOnly Property Icon() As Icon

        Get

            Icon = mIcon
        End Get
    End Property

    Public ReadOnly Property IconNr() As wsIcons.eIcons

        Get

            IconNr = mIconNr
        End Get
    End Property

    Public ReadOnly Property IconSize() As wsIcons.eIconSizes

        Get

            IconSize = mIconSize
        End Get
    End Property

End Class
