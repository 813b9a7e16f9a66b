' Runs a modal logon dialog: the user picks a data area from cmbDaten, a password is checked
' against the 128-character records in pw.dat and users.dat, and the outcome is reported through
' LoginSucceeded, Rights, Lizenznummer and LoginIndex. CheckState is the hub: each selection
' change, text change and frame switch calls it to parse the data path, switch clsRtm.TablePath,
' decide whether a password field is shown and enable OK. A second frame, fraChangePW, reuses the
' same OK button for changing the password, with mChangePW choosing which path
' frmLogon_CommandClick takes and VHelper validating the new entries through the iValidChecker
' members. CheckPW and SavePW read and write the records, applying Schluessel once per character
' of the key string.
Imports System.IO
Imports System.Text

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsDatum
Imports Workshop.WSRtmNet.WSStart

''' <summary>
''' The form places two frames, fraLogin and fraChangePW, at the same spot; only one is visible at a
''' time, and mChangePW records which one.
''' </summary>
Public Class frmLogon
    Inherits WSForm
    Implements iValidChecker

    Public Const FRMRELEASE = "2.00"
    Public Const FRMDATE As String = "26.11.2018"
    Public Const FRMERSTELLTVON As String = "Max Mustermann|Erika Musterfrau"

    ''' <summary>
    ''' Set True only after CheckPW returns a user number above zero on OK in login mode; the close
    ''' button sets it False before hiding.
    ''' </summary>
    Public LoginSucceeded As Boolean

    ''' <summary>
    ''' Filled by CheckPW: Chr(0) for a match in pw.dat, the trimmed text after the 16-character
    ''' user name for a match in users.dat, and "X" when CheckThisPW accepts the password.
    ''' </summary>
    Public Rights As String

    ''' <summary>
    ''' Set after a successful login from IntVal of txtCode.Text, a value that CheckPW may have
    ''' rewritten through its ByRef parameter.
    ''' </summary>
    Public Lizenznummer As Integer

    ''' <summary>
    ''' Placeholder %3 is replaced with the build number in frmLogon_Load.
    ''' </summary>
    Private Const PROGRAMMNAMETOOLTIP As String = "Update %3 - Klick hier ruft den Info-Bildschirm auf"

    ''' <summary>
    ''' Raised by CheckPW only when neither file produced a user and pw.dat does not exist; a
    ''' handler sets OK to accept PW, which then yields user 1 with Rights "X".
    ''' </summary>
    Event CheckThisPW(ByVal PW As String, ByRef OK As Boolean)
    Event Search()
    ''' <summary>
    ''' A handler sets NewArea to True to make frmLogon_AfterButtonClick trigger OK right after the
    ''' button click.
    ''' </summary>
    Event NewWorkArea(ByRef NewArea As Boolean)

    ''' <summary>
    ''' Created only when the password in a restricted data area is older than 90 days or was never
    ''' changed; disposed again when CheckState finds neither case.
    ''' </summary>
    Private WithEvents TM As Timers.Timer

    ''' <summary>
    ''' Numbering starts at 2 so btnHilfe matches the command ID 2 added in Go; the others follow as
    ''' 3, 4 and 5.
    ''' </summary>
    Private Enum eButtonsOptionen
        btnHilfe = 2
        btnConnect
        btnNewData
        btnAktivierungscode
    End Enum

    Private NewArea As Boolean

    ''' <summary>
    ''' Record layout shared by CheckPW and SavePW: each record is ENTRYSIZE characters, the first
    ''' MAXPWSIZE hold the password area and the following 8 hold the key handed back to the caller.
    ''' MINLENGTH doubles as that key length in users.dat and as the rotation modulus, and users.dat
    ''' is read for at most MAXUSER records.
    ''' </summary>
    Private Const MAXUSER As Integer = 10
    Private Const ENTRYSIZE As Integer = 128
    Private Const MAXPWSIZE As Integer = 64
    Private Const MINLENGTH As Integer = 8
    Private Const MINVARIANZ As Integer = 8

    Private Const USERSFILE As String = "users.dat"
    Private Const PWFILE As String = "pw.dat"

    ''' <summary>
    ''' True while fraChangePW is visible; decides in CheckState and frmLogon_CommandClick whether
    ''' OK and Close act on the password change or on the login.
    ''' </summary>
    Private mChangePW As Boolean

    ''' <summary>
    ''' The data directory that CheckState parses from the text between the square brackets of the
    ''' selected cmbDaten item; CheckPW and SavePW build their file paths from it, so CheckState has
    ''' to run before either.
    ''' </summary>
    Private mPath As String
    Private mOptions As Boolean

    ''' <summary>
    ''' Exists only while the change frame is open: created in cmdAendern_Click and disposed when
    ''' the frame is left through OK or Close.
    ''' </summary>
    Private VHelper As clsValidationHelper

    ''' <summary>
    ''' Last message set by iValidChecker_Check, returned through iValidChecker_ErrorMsg.
    ''' </summary>
    Private mCheckMsg As String

    Private mLicenceKey As String

    Sub New()
        NoWindowPos = True

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Sets the help context from the program ID, which frmLogon_Load later tests for 90502 to
    ''' switch to user-management mode, adds the help command and tooltips, and shows the form
    ''' modally. The return value is always OK; the outcome lies in LoginSucceeded.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As System.Windows.Forms.DialogResult


        HelpContextID = GoParams.ProgID?.ID

        AddCommand(2, "#8", "Ruft die Hilfe auf", False, True)

        ToolTipText(lblWSAdresse) = "Klick hier ruft den Info-Bildschirm auf"
        ToolTipText(cmdCode0) = "Mit der Maus hier drücken zeigt das Passwort als Klartext an"
        ToolTipText(cmdCode1) = ToolTipText(cmdCode0)
        ToolTipText(cmdAendern) = "Hier können Sie das aktuelle Passwort ändern"

        ' Die Aufrufer (Anmeldung, Benutzerverwaltung) lesen das Ergebnis nach Go: der Dialog ist modal.
        GoParams.MDIChild = MDITypes.Modal
        MyBase.Go(GoParams)

        Return DialogResult.OK

    End Function

    Private Sub frmLogon_DisposeWS() Handles Me.DisposeWS
        If components IsNot Nothing Then components.Dispose()
    End Sub

#Region "Load/Adjust"


    ''' <summary>
    ''' Fills the version placeholders, then sets up either user-management mode (help context
    ''' 90502: one fixed data-area entry, hidden dropdown and change button) or logon mode with
    ''' three extra commands, and finally lays out the controls.
    ''' </summary>
    Private Sub frmLogon_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AcceptButton = CommandButton(eButtons.btnOK)
        Me.txtCode.Clear()

        ' Aktuelle Version ins interne Label übertragen
        Dim Msg As String = lblProgrammname.Text
        ' Placeholders 1 and 2 in the designer text of lblProgrammname receive major and minor
        ' version, e.g. version 5.3 fills them with 5 and 3.
        InsertMsgNr(Msg, 1, App.Version.Major)
        InsertMsgNr(Msg, 2, App.Version.Minor)
        lblProgrammname.Text = Msg
        Msg = PROGRAMMNAMETOOLTIP
        InsertMsgNr(Msg, 3, App.Version.Build)
        ToolTipText(lblProgrammname) = Msg

        wsIcons.SetImageIcon(cmdCode0, wsIcons.eIcons.PASSWORT_KLARTEXT, cmdCode0.Width - 2)
        wsIcons.SetImageIcon(cmdCode1, wsIcons.eIcons.PASSWORT_KLARTEXT, cmdCode1.Width - 2)
        wsIcons.SetImageIcon(cmdAendern, wsIcons.eIcons.PASSWORT_AENDERN, cmdAendern.Width - 6)


        If HelpContextID = 90502 Then

            ' Für's Verwalten von Benutzern gibt es einen eigenen Schalter
            Me.Text = "Benutzerverwaltung"
            cmdAendern.Visible = False
            With cmbDaten
                .Visible = False
                ' ItemData 1 is positive, so CheckState shows the password field, and the
                ' bracketed App_DataDir becomes mPath.
                Dim Eintrag As New WSListItem(Allgemein.Anwender.Name & "[" & App_DataDir & "]", 1)
                .Items.Add(Eintrag)
                .SelectedIndex = 0
            End With
            lblLetzterStart.Text = String.Empty
            lblDaten.Text = "Bitte autorisieren Sie den Vorgang mit Ihrem Passwort"
        Else
            AddCommand(eButtonsOptionen.btnConnect, "Datenbereich" & vbCr & "verbinden", "Mit einem anderen Datenbereich verbinden", True, True, Nothing, Nothing, 2, False)
            AddCommand(eButtonsOptionen.btnNewData, "Neuer" & vbCr & "Datenbereich", "Einen neuen Datenbereich einrichten", True, True, Nothing, Nothing, 2, False)
            AddCommand(eButtonsOptionen.btnAktivierungscode, "Aktivierung" & vbCr & "eingeben", "Geben Sie hier Ihren Aktivierungscode ein", True, True, Nothing, Nothing, 2, False)
        End If

        Adjust()

    End Sub

    ''' <summary>
    ''' Derives the whole layout from the OK button width: the client width is six buttons plus
    ''' seven gaps and the height is 9/16 of that, e.g. a 100 pixel button with ABSTAND 8 gives 656
    ''' by 369. Labels, combo box and password box are stacked in fraLogin, and fraChangePW takes
    ''' the same location and size so the two frames replace each other. Any exception leaves the
    ''' layout as far as it got.
    ''' </summary>
    Private Sub Adjust()
        Try
            SetOptimalWidth(txtCode)
            ' The title width computed for txtPW2 is applied to txtPW0 and txtPW1 so the three
            ' input boxes line up.
            Dim MaxWidth As Integer = SetOptimalWidth(txtPW2)
            txtPW0.TitleWidth = MaxWidth
            txtPW1.TitleWidth = MaxWidth

            Dim tmp As Integer = 6 * CommandButton(eButtons.btnOK).Width + 7 * clsCommon.ABSTAND
            ClientSize = New Size(tmp, tmp * 9 \ 16)

            WSLogo.BackColor = CType(WSLogo.Image, Bitmap).GetPixel(0, 0)

            fraLogin.Left = ABSTAND     '! Property Set
            fraLogin.Width = tmp - 2 * ABSTAND      '! Property Set

            lblWSAdresse.Top = TextHeightScreen(fraLogin.Font)
            lblWSAdresse.Height = txtCode.Height
            lblLetzterStart.Top = lblWSAdresse.Top + lblWSAdresse.Height
            lblLetzterStart.Height = lblWSAdresse.Height
            lblProgrammname.Top = lblLetzterStart.Top + lblLetzterStart.Height
            lblProgrammname.Height = lblLetzterStart.Height

            cmbDaten.Top = lblProgrammname.Top + lblProgrammname.Height + ABSTAND
            lblDaten.Location = New Point(ABSTAND, cmbDaten.Top)
            lblDaten.TextAlign = ContentAlignment.MiddleLeft
            cmbDaten.Left = lblDaten.Left + lblDaten.Width + ABSTAND

            txtCode.Location = New Point(ABSTAND, cmbDaten.Top + cmbDaten.Height + ABSTAND)
            cmbDaten.Width = fraLogin.Width - cmbDaten.Left - ABSTAND

            cmdCode0.Size = New Size(txtCode.Height, txtCode.Height)
            cmdCode1.Size = cmdCode0.Size
            cmdAendern.Size = cmdCode0.Size

            cmdAendern.Location = New Point(fraLogin.Width - cmdAendern.Width - ABSTAND, txtCode.Top)
            cmdCode0.Location = New Point(cmdAendern.Left - cmdCode0.Width - ABSTAND, cmdAendern.Top)
            txtCode.Width = cmdCode0.Left - txtCode.Left - ABSTAND
            fraLogin.Height = txtCode.Top + txtCode.Height + ABSTAND

            fraChangePW.Location = fraLogin.Location
            fraChangePW.Anchor = fraLogin.Anchor
            fraChangePW.Size = fraLogin.Size

            txtPW0.Location = New Point(ABSTAND, TextHeightScreen(fraChangePW.Font))
            cmdCode1.Location = New Point(fraChangePW.Width - cmdCode1.Width - ABSTAND, txtPW0.Top)
            txtPW1.Location = New Point(ABSTAND, txtPW0.Top + txtPW0.Height + ABSTAND)
            txtPW2.Location = New Point(ABSTAND, txtPW1.Top + txtPW1.Height + ABSTAND)
            txtPW0.Width = cmdCode1.Left - txtPW0.Left - ABSTAND
            txtPW1.Width = txtPW0.Width
            txtPW2.Width = txtPW0.Width
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' In change mode it only enables OK. In login mode it widens the dropdown list, shows or hides
    ''' the password controls, derives mPath, switches the table path to the chosen data area,
    ''' applies the restricted-area rules and password-age reminder, then enables OK and moves
    ''' focus.
    ''' </summary>
    Private Sub CheckState()
        If mChangePW Then

            ButtonEnabled(eButtons.btnOK) = True

        Else    ' Login

            ' Längste Bezeichung in der Dropdown-Liste suchen
            Dim i, w As Integer, ss As String, wMax As Integer
            If cmbDaten.Items.Count < 1 Then
            Else
                For i = 0 To cmbDaten.Items.Count - 1
                    ss = cmbDaten.Items(i).ToString
                    w = clsRtm.WSMeasureText(ss).Width
                    If w > wMax Then wMax = w
                Next
                ' Adds 8 pixels of margin; e.g. a widest entry of 300 pixels on a 250 pixel combo
                ' box sets DropDownWidth to 308, while a wider combo box keeps its default.
                wMax += 8

                If wMax > cmbDaten.Width Then cmbDaten.DropDownWidth = wMax

            End If

            If cmbDaten.SelectedIndex >= 0 Then

                ' Kürzel nur anzeigen, wenn vorhanden
                Dim HasPW As Boolean = CType(cmbDaten.SelectedItem, WSListItem).ItemData > 0       '! Property Get
                txtCode.Visible = HasPW     '! Property Set
                cmdCode0.Visible = HasPW     '! Property Set
                cmdAendern.Visible = HasPW     '! Property Set

                mPath = cmbDaten.Text       '! Property Get
                ' For "Name [C:\Daten]" InStr finds "[" at 6, Mid keeps "C:\Daten]" and the cut
                ' before "]" leaves "C:\Daten". Without "[" InStr gives 0 and Mid keeps the whole
                ' text; without "]" nothing is cut.
                mPath = Mid(mPath, InStr(mPath, "[") + 1)
                i = InStr(mPath, "]")
                If i > 1 Then mPath = Strings.Left(mPath, i - 1)
                ToolTipText(cmbDaten) = mPath       '! Property Set

                ' Zur Sicherheit: Bestimmte Dateien kopieren, falls im Zielverzeichnis nicht vorhanden
                If UCase(mPath) <> UCase(clsRtm.TablePath) Then
                    Dim sTarget As String
                    sTarget = MakePath(mPath, "Tabelle.iom")
                    If Not Exist(sTarget) Then
                        If Exist(MakePath(clsRtm.TablePath, "Tabelle.iom")) Then On Error Resume Next : My.Computer.FileSystem.CopyFile(MakePath(clsRtm.TablePath, "Tabelle.iom"), sTarget, True) : On Error GoTo 0
                    End If
                    On Error Resume Next : clsRtm.TablePath = mPath : On Error GoTo 0            ' neue Datenbank
                End If

                If IstPruefGruppenLand(mPath) Then
                    txtCode.TooltipText = "In Ihrem Bundesland hat die zulassende Stelle die Nutzung von Kürzeln hier nicht gestattet." '! Property Set
                    TableStopped = True
                    ' The file's last write time stands for the password's age: the days between
                    ' today's Julian day and that date. More than 90 starts the blinking change
                    ' icon, and a missing file is treated like an expired one.
                    If Exist(MakePath(mPath, PWFILE)) Then      ' Passwortdatei prüfen, wann zuletzt geändert
                        i = clsCommon.JulianDay(DA8) - DateToJulian(FileDateTime(MakePath(mPath, PWFILE)))
                        If i > 90 Then      ' Ausserhalb gültiger EDV-Konzepte: Ultimatum: eskaliert nach 90 Tagen
                            ToolTipText(cmdAendern) = "Sie müssen das Passwort ändern (zuletzt vor " & i & " Tagen)"     '! Property Set
                            ' SynchronizingObject = Me makes Elapsed run on the form's thread, so
                            ' TM_Elapsed can touch cmdAendern directly; the timer is created once
                            ' and restarted on later calls.
                            If TM Is Nothing Then TM = New Timers.Timer(500) With {.SynchronizingObject = Me}
                            TM.AutoReset = True
                            TM.Start()
                        Else
                            ToolTipText(cmdAendern) = "Die letzte Passwortänderung war vor " & i & " Tagen"     '! Property Set
                            If TM IsNot Nothing Then TM.Dispose() : TM = Nothing
                        End If
                    Else
                        ToolTipText(cmdAendern) = "Das Passwort wurde noch nie geändert"     '! Property Set
                        If TM Is Nothing Then TM = New Timers.Timer(500) With {.SynchronizingObject = Me}
                        TM.AutoReset = True
                        TM.Start()
                    End If
                    ToolTipText(cmdCode0) = "Eingabe als Klartext zeigen"     '! Property Set
                    ToolTipText(cmdCode1) = ToolTipText(cmdCode0)
                Else
                    txtCode.TooltipText = "Geben Sie hier Ihr Passwort für die Lizenz im gewählten Datenbereich ein" '! Property Set
                    TableStopped = False
                    If TM IsNot Nothing Then TM.Dispose() : TM = Nothing
                End If
            Else
                txtCode.Visible = False     '! Property Set
                cmdCode0.Visible = False     '! Property Set
                cmdAendern.Visible = False     '! Property Set
            End If

            ' OK needs a selected entry and either typed text or a hidden password field; e.g. an
            ' entry with ItemData -2 enables OK with an empty txtCode.
            ButtonEnabled(eButtons.btnOK) = (Len(txtCode.Text) > 0 Or Not txtCode.Visible) And cmbDaten.SelectedIndex >= 0      '! Property Set - Property Get

            ' Focus moves only once the form is visible, which is why frmLogon_Shown calls
            ' CheckState again.
            If Visible Then
                If txtCode.Visible Then
                    clsRtm.WSSetFocus(txtCode)
                Else
                    If ButtonVisible(eButtons.btnOK) Then clsRtm.WSSetFocus(CommandButton(eButtons.btnOK))        '! Property Get - Property Set
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the first byte of Schalter.dat in DatenDir; a zero byte, a missing file or a failed
    ''' access check give False, and any other byte is passed to PruefGruppenLand, which decides the
    ''' result.
    ''' </summary>
    Private Function IstPruefGruppenLand(ByRef DatenDir As String) As Boolean
        Dim f As FileStream, b(0) As Byte
        IstPruefGruppenLand = False
        If Exist(MakePath(DatenDir, "Schalter.dat")) Then
            If CheckFileAccess(MakePath(DatenDir, "Schalter.dat")) Then     ' Daten-Schalter für das gewählte Bundesland
                f = clsRtm.Open(MakePath(DatenDir, "Schalter.dat"), FileModes.FILEMODE_BINARY, True)
                WS_Get(f, 1, b)
                WS_Close(f)
                If IntVal(b(0)) > 0 Then IstPruefGruppenLand = PruefGruppenLand(b(0))     '! Property Set
            End If
        End If
    End Function

#Region "Properties"

    ''' <summary>
    ''' Absolute value of the selected entry's ItemData, so -3 and 3 both give 3; 0 when nothing is
    ''' selected.
    ''' </summary>
    Public ReadOnly Property LoginIndex As Integer
        Get
            If cmbDaten.SelectedIndex >= 0 Then
                Return Math.Abs(CType(cmbDaten.Items(cmbDaten.SelectedIndex), WSListItem).ItemData)     '! Property Get
            Else
                Return 0
            End If
        End Get
    End Property

#End Region

#Region "Passwort"

    ''' <summary>
    ''' Builds the validators before showing fraChangePW, because txtPWs_TextChanged only validates
    ''' while VHelper exists; then relabels button 1 and lets CheckState enable OK for change mode.
    ''' </summary>
    Private Sub cmdAendern_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAendern.Click

        VHelper = New clsValidationHelper
        VHelper.Add(Me, txtPW1, eValidatorType.IsLike, 0, , , , Me)
        VHelper.Add(Me, txtPW2, eValidatorType.IsLike, 0, , , , Me)

        fraChangePW.Visible = True      '! Property Set
        WSSetFocus(txtPW0)
        fraLogin.Visible = False        '! Property Set
        mChangePW = True
        ChangeButton(1, StandardText(StringIDs.Change))
        CheckState()

    End Sub

    ''' <summary>
    ''' Verifies the old password with CheckPW, then rejects differing new entries, fewer than
    ''' MINLENGTH characters or fewer than MINVARIANZ distinct characters; a complexity under 3
    ''' needs explicit confirmation, with No as default button. Returns True only after SavePW
    ''' succeeded.
    ''' </summary>
    Private Function ChangePW() As Boolean
        Dim n As Integer, PW As String, OldPW As String = txtPW0.Text
        ' CheckPW takes OldPW ByRef and may overwrite it with the stored key; the value SavePW
        ' receives below is read from txtPW0.Text again, not from OldPW.
        n = CheckPW(OldPW)
        If n > 0 Then

            PW = txtPW1.Text        '! Property Get
            If PW <> txtPW2.Text Then

                WSMsgBox("Sie haben zwei verschiedene neue Passwörter eingegeben." & vbCr &
                         "Bitte kontrollieren Sie Ihre Eingaben.",
                         "Passwort ändern", 0, TDStandardIcon.Warning)

            ElseIf Len(PW) < MINLENGTH Then

                WSMsgBox("Das neue Passwort muss gemäß  ADV-Bestimmungen mindestens " & MINLENGTH & " Zeichen lang sein und den weiteren Bedingungen genügen." & vbCr &
                         "Bitte kontrollieren Sie Ihre Eingaben.",
                         "Passwort ändern", 0, TDStandardIcon.Warning)

            ElseIf CharCount(PW) < MINVARIANZ Then

                WSMsgBox("Das neue Passwort muss gemäß  ADV-Bestimmungen mindestens " & MINVARIANZ & " verschiedene Zeichen enthalten und den weiteren Bedingungen genügen." & vbCr &
                         "Bitte kontrollieren Sie Ihre Eingaben.",
                         "Passwort ändern", 0, TDStandardIcon.Warning)

            Else

                Dim OK As Boolean
                OK = Complexity(PW) >= 3
                If OK Then
                Else
                    OK = WSMsgBox("Das neue Passwort ist nicht sehr sicher." & vbCr &
                                  "Es sollte Ziffern, Kleinbuchstaben, Großbuchstaben und Sonderzeichen enthalten." & vbCr &
                                  vbCr &
                                  "Soll das von Ihnen eingegebene Passwort trotzdem verwendet werden?",
                                  "Passwort ändern", WSMsgBoxButtons.YesNo, TDStandardIcon.Warning_Orange, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes
                End If
                If OK Then
                    ' n is the user number from CheckPW and selects the record in pw.dat.
                    OK = SavePW(n, txtPW0.Text, PW)         '! Property Set - Property Get
                    If OK Then
                        WSMsgBox("Das neue Passwort ist gespeichert." &
                                 vbCr & "Bei der nächsten Anmeldung müssen Sie dieses neue Passwort verwenden.",
                                 "Passwort ändern", 0, TDStandardIcon.Warning)
                        Return True
                    Else
                        WSMsgBox("Das neue Passwort konnte nicht gespeichert werden.",
                                 "Passwort ändern", 0, TDStandardIcon.Warning)
                    End If
                End If
            End If
        Else
            WSMsgBox("Das alte Passwort ist nicht korrekt.",
                     "Passwort ändern", 0, TDStandardIcon.Warning)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Rewrites record Entry of pw.dat. If the file is shorter than Entry records, a new record
    ''' starts from a null string passed to Schluessel with a random value, with OldPW placed as key
    ''' at character 65; otherwise the stored record must yield OldPW when keyed with its
    ''' characters. The new password is padded with nulls to MAXPWSIZE, the key part from character
    ''' 65 on is kept, and the whole is keyed with the new password's characters before writing.
    ''' </summary>
    Private Function SavePW(ByVal Entry As Integer, ByRef OldPW As String, ByRef PW As String) As Boolean
        Dim fs As FileStream, i As Integer, s As String, Ok As Boolean

        fs = clsRtm.Open(MakePath(mPath, PWFILE), FileModes.FILEMODE_RANDOM, True)
        If fs Is Nothing Then
        Else

            s = New String(Chr(0), ENTRYSIZE)
            ' F is reset here and checked after the file calls: a nonzero F after reading leaves
            ' Ok False, and after writing makes the result False.
            F = 0
            ' E.g. Entry 2 needs at least 256 characters of file; a 128-character file makes the
            ' record new.
            If WS_Lof(fs) < Entry * ENTRYSIZE Then
                s = Schluessel(s, Zufall(0, 255))
                Mid(s, MAXPWSIZE + 1, 8) = OldPW
                Ok = True
            Else
                WS_Get(fs, (Entry - 1) * ENTRYSIZE + 1, s)
                If F Then
                Else
                    For i = 1 To Len(OldPW)
                        s = Schluessel(s, Asc(Mid(OldPW, i, 1)))
                    Next
                    If LPSTRToVB(Strings.Left(s, MAXPWSIZE)) = OldPW Then Ok = True
                End If

            End If
            If Ok Then
                ' Only the password area changes; characters from MAXPWSIZE + 1 on, including the
                ' 8-character key, carry over.
                s = PW & New String(Chr(0), MAXPWSIZE - Len(PW)) & Mid(s, MAXPWSIZE + 1)        ' Altes PW überschreiben
                For i = 1 To Len(PW)
                    s = Schluessel(s, Asc(Mid(PW, i, 1)))
                Next
                WS_Put(fs, (Entry - 1) * ENTRYSIZE + 1, s)
                SavePW = F = 0
            End If
            WS_Close(fs)
        End If
    End Function

    ' Open password file and compare all entries
    Private Function CheckPW(ByRef PW As String) As Integer

        ' Returns a user number: 1 when the first record of pw.dat matches, Entry + 1 for the
        ' first matching record of users.dat (so 2 to MAXUSER + 1), 1 when CheckThisPW accepts the
        ' password while pw.dat does not exist, otherwise 0. A record matches when its first
        ' MAXPWSIZE characters, keyed with PW's characters and converted by LPSTRToVB, equal PW.
        ' On a match PW is overwritten ByRef with the 8 key characters that follow, and USERNAME,
        ' Rights and UserID are set.
        Dim fs As FileStream, Entry, i As Integer, j As Integer, s As String, Ok As Boolean, Nutzer As Integer

        If Exist(MakePath(mPath, PWFILE)) Then

            fs = clsRtm.Open(MakePath(mPath, PWFILE), FileModes.FILEMODE_RANDOM, True)
            If fs Is Nothing Then
            Else

                j = IntVal(WS_Lof(fs))
                ' A pw.dat shorter than one record is read whole, e.g. a 72-character file is read
                ' as 72 characters.
                If j < ENTRYSIZE Then
                    s = New String(Chr(0), j)
                Else
                    s = New String(Chr(0), ENTRYSIZE)
                End If

                Entry = 1
                WS_Get(fs, (Entry - 1) * ENTRYSIZE + 1, s)
                If F Then
                Else

                    Dim Entry1 As String = s
                    For i = 1 To Len(PW)
                        Schluessel(Entry1, Asc(Mid(PW, i, 1)))
                    Next

                    If LPSTRToVB(Strings.Left(Entry1, MAXPWSIZE)) = PW Then
                        PW = Mid(Entry1, MAXPWSIZE + 1, 8)

                        USERNAME = Nothing : Rights = Chr(0) : Nutzer = 1 : UserID = CStr(Nutzer)

                        '  altes Passwortfile: den Schlüssel des 1. User mit zu sichernden Schlüssel überschreiben
                        If j < ENTRYSIZE Then       ' Bisher nur Einzelnutzerbetrieb
                            ' A short file is padded with spaces to a full record, keyed with the
                            ' key just found and written back as record 1, so later reads find a
                            ' full-length record.
                            s &= Space(ENTRYSIZE - Len(s))
                            For i = 1 To Len(PW)
                                Schluessel(s, Asc(Mid(PW, i, 1)))
                            Next
                            WS_Put(fs, 1, s)         ' Passwort als 1. User schützen
                        End If

                    End If
                End If

                WS_Close(fs)
            End If
        End If

        If Nutzer < 1 Then
            If Exist(MakePath(mPath, USERSFILE)) Then

                fs = clsRtm.Open(MakePath(mPath, USERSFILE), FileModes.FILEMODE_RANDOM, True)
                If fs Is Nothing Then
                Else

                    j = IntVal(WS_Lof(fs))
                    ' The record count comes from the file length, clamped to 1..MAXUSER; e.g. 300
                    ' characters give 2 records, and 2000 characters give 15, cut to 10.
                    Entry = j \ ENTRYSIZE
                    If Entry < 1 Then Entry = 1 Else If Entry > MAXUSER Then Entry = MAXUSER

                    For Entry = 1 To Entry
                        s = New String(Chr(0), ENTRYSIZE)
                        WS_Get(fs, (Entry - 1) * ENTRYSIZE + 1, s)
                        If F Then
                        Else

                            ' Only the first 72 characters (password area plus key) are keyed with
                            ' PW; the remaining 56 need the per-user key.
                            Dim Entry1 As String = Strings.Left(s, 8 * 9)
                            ' PW einsetzen
                            For i = 1 To Len(PW)
                                Entry1 = Schluessel(Entry1, Asc(Mid(PW, i, 1)))
                            Next
                            If LPSTRToVB(Strings.Left(Entry1, MAXPWSIZE)) = PW Then

                                PW = Mid(Entry1, MAXPWSIZE + 1, MINLENGTH)

                                ' Das Benutzerpasswort wird im Datensatz selbst abgelegt und kann hier erst nutzer-spezifisch entschlüsselt werden
                                i = (Entry - 1) Mod MINLENGTH + 1
                                Dim pwKey As String = Mid(PW, i) & Strings.Left(PW, i - 1)
                                Entry1 = Mid(s, 8 * 9 + 1)
                                For i = 1 To Len(pwKey)
                                    Entry1 = Schluessel(Entry1, Asc(Mid(pwKey, i, 1)))
                                Next

                                ' The decoded tail holds a 16-character name followed by the
                                ' rights, both with trailing spaces removed here.
                                USERNAME = RTrim(Strings.Left(Entry1, 16))
                                Rights = RTrim(Mid(Entry1, 16 + 1))
                                Nutzer = Entry + 1
                                UserID = CStr(Nutzer)
                                Exit For
                            End If
                        End If
                    Next

                    WS_Close(fs)
                End If
            End If
        End If

        If Nutzer < 1 Then

            If Not Exist(MakePath(mPath, PWFILE)) Then      ' Wenn nicht, dann ist das keine Arbeitseinheit, sondern es darf sich jeder anmelden, der PW-Datei leer
                RaiseEvent CheckThisPW(PW, Ok)
                If Ok Then Nutzer = 1 : Rights = "X"
            End If

        End If

        CheckPW = Nutzer
    End Function

    ' Check character variance
    Private Function CharCount(ByRef Text As String) As Integer
        ' Counts distinct bytes of the text in the system default encoding: each byte adds one
        ' unless an earlier byte equals it. E.g. "aabbc" gives 3; an empty text gives 0.
        Dim k, i As Integer, b() As Byte
        If Len(Text) > 0 Then
            b = System.Text.Encoding.Default.GetBytes(Text)
            CharCount = 1
            For k = 1 To Len(Text) - 1
                CharCount += 1
                For i = 0 To k - 1
                    If b(k) = b(i) Then CharCount -= 1 : Exit For
                Next
            Next
        End If
    End Function
    ' Check complexity
    Private Function Complexity(ByRef Text As String) As Integer
        ' Sets one bit per character group found (digits 1, uppercase 2, lowercase 4, ASCII
        ' punctuation and space 8, any other byte 16) and returns the number of bits set, 0 to 5.
        ' E.g. "Abc1" sets 1, 2 and 4, so the result is 3.
        Dim i, m, n As Integer, b() As Byte = System.Text.Encoding.Default.GetBytes(Text)
        For i = 0 To Len(Text) - 1
            Select Case b(i)
                Case 48 To 57               ' Digits
                    m = m Or 1
                Case 65 To 90               ' Uppercase
                    m = m Or 2
                Case 97 To 122              ' Lowercase
                    m = m Or 4
                Case 32 To 47, 58 To 64, 91 To 96, 123 To 128      ' Special characters
                    m = m Or 8
                Case Else                   ' Special characters eg. UTF-8
                    m = m Or 16
            End Select
        Next

        ' Counts the set bits among the lower 8 of m by shifting right; only 5 of them can be set.
        For i = 1 To 8
            n += m And 1
            m \= 2
        Next

        Complexity = n
    End Function

    Private Sub txtCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        CheckState()
    End Sub

#End Region


    ''' <summary>
    ''' Dispatches command IDs. OK and Close either act on the change frame, keeping the dialog open
    ''' through e.Cancel, or end the logon by hiding the form; the remaining IDs call help, raise
    ''' Search or NewWorkArea, or open program 90011. Errors raised after the login branch arms
    ''' FehlerBehandlung are shown in a message box.
    ''' </summary>
    Private Sub frmLogon_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Me.CommandClick

        Select Case e.ID

            Case eButtons.btnOK       ' Passwort checken

                If mChangePW Then
                    If ChangePW() Then
                        mChangePW = False
                        fraLogin.Visible = True     '! Property Set
                        fraChangePW.Visible = False     '! Property Set
                        ChangeButton(1, StandardText(StringIDs.OK))
                        CType(VHelper, WSDispose).Dispose() : VHelper = Nothing
                        WSSetFocus(txtCode)
                        CheckState()
                    End If
                    ' Cancel keeps the dialog open whether or not the change succeeded; a
                    ' successful change returns to the login frame.
                    e.Cancel = True
                Else
                    On Error GoTo FehlerBehandlung
                    txtCode.EingabeChecken()     '! Property Get
                    ' txtCode.Text goes ByRef into CheckPW; VB copies the modified value back into
                    ' the property, which can raise TextChanged and thus CheckState.
                    If CheckPW(txtCode.Text) > 0 Then
                        LoginSucceeded = True

                        If txtCode.Visible Then     '! Property Get
                            WSSetFocus(txtCode)
                        End If
                        ' Reads the value CheckPW wrote back, which is not necessarily what was
                        ' typed.
                        Lizenznummer = IntVal(txtCode.Text)     '! Property Get - Property Set
                        Me.Hide()
                    Else
                        e.Cancel = True
                        WSSetFocus(txtCode)
                    End If
                End If
            Case eButtons.btnSchliessen
                If mChangePW Then
                    mChangePW = False
                    fraLogin.Visible = True     '! Property Set
                    CType(VHelper, WSDispose).Dispose() : VHelper = Nothing
                    fraChangePW.Visible = False     '! Property Set
                    WSSetFocus(txtCode)
                    CheckState()
                    ChangeButton(1, StandardText(StringIDs.OK))
                    e.Cancel = True
                Else
                    LoginSucceeded = False
                    Me.Hide()
                End If
            Case eButtonsOptionen.btnHilfe
                WSStart.GetHelp(HelpContextID)
            Case eButtonsOptionen.btnConnect
                ' CheckState runs afterwards so that any change to the list or selection made
                ' during Search is applied.
                RaiseEvent Search()
                CheckState()
            Case eButtonsOptionen.btnNewData
                ' Reset before raising, so only a handler that sets it True leads
                ' frmLogon_AfterButtonClick to submit OK.
                NewArea = False
                RaiseEvent NewWorkArea(NewArea)
            Case eButtonsOptionen.btnAktivierungscode
                WSStart.CallProgID(90011)
            Case Else
        End Select

        Exit Sub
FehlerBehandlung:

        WSMsgBox("Fehler " & Err.Number & ": " & Err.Description,
                 "Logon", 0, TDStandardIcon.Error_Red)
        Exit Sub

    End Sub

#Region "iValidChecker"

    Public ReadOnly Property iValidChecker_ErrorMsg() As String Implements iValidChecker.iValidChecker_ErrorMsg
        Get
            Return mCheckMsg
        End Get
    End Property

    Private Sub iValidChecker_Dispose() Implements iValidChecker.Dispose

    End Sub

    ''' <summary>
    ''' Fixed help text stating all rules at once; its numbers follow MINLENGTH and MINVARIANZ.
    ''' </summary>
    Public ReadOnly Property iValidChecker_Msg() As String Implements iValidChecker.iValidChecker_Msg
        Get
            Return "Das neue Passwort muss gemäß  ADV-Bestimmungen mindestens " & MINLENGTH & " Zeichen lang sein, mindestens " & MINVARIANZ & " verschiedene Zeichen enthalten und sollte aus den Gruppen Kleinbuchstaben, Großbuchstaben, Ziffern, Sonderzeichen und eventuell Umlauten mindestens 3 Gruppen einschließen." & vbCr & vbCr & "Zur Sicherheit müssen Sie das neue Passwort zweimal eingeben."
        End Get
    End Property

    ''' <summary>
    ''' For txtPW1 (any control other than txtPW2) applies the same length, variance and complexity
    ''' rules as ChangePW, where low complexity is only a warning; for txtPW2 only equality with
    ''' txtPW1 is checked. A matching txtPW2 returns the enum's default value and leaves mCheckMsg
    ''' unchanged.
    ''' </summary>
    Public Function iValidChecker_Check(Ctrl As System.Windows.Forms.Control, Wert As String) As eValidResult Implements iValidChecker.iValidChecker_Check
        If Ctrl IsNot txtPW2 Then
            If Len(Wert) < MINLENGTH Then
                iValidChecker_Check = eValidResult.validError
                mCheckMsg = "Das neue Passwort ist nicht mindestens " & MINLENGTH & " Zeichen lang."
            ElseIf CharCount(Wert) < MINVARIANZ Then
                iValidChecker_Check = eValidResult.validError
                mCheckMsg = "Das neue Passwort enthält weniger als " & MINVARIANZ & " verschiedene Zeichen."
            ElseIf Complexity(Wert) < 3 Then
                iValidChecker_Check = eValidResult.validWarning
                mCheckMsg = "Das neue Passwort ist nicht ausreichend komplex."
            Else
                iValidChecker_Check = eValidResult.validOK
                mCheckMsg = Nothing
            End If
        Else
            If Wert <> txtPW1.Text Then
                iValidChecker_Check = eValidResult.validError
                mCheckMsg = "Das wiederholte Kennwort stimmt nicht überein."
            End If
        End If
    End Function

#End Region


    ''' <summary>
    ''' Space while the password box is visible puts a fixed value into txtCode and raises command 0
    ''' through OnCommandClick; Ctrl+F1 shows the form version together with its title and type
    ''' name.
    ''' </summary>
    Private Sub frmLogon_KeyDownWS(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDownWS
        Select Case e.KeyCode
            Case Keys.Space
                If txtCode.Visible Then
                    txtCode.Text = "40000000"
                    e.Handled = True
                    OnCommandClick(New WSCommandClickEventArgs(0))
                End If
            Case Keys.F1
                If e.Control Then
                    e.Handled = True
                    Formularversion(Me.Version(), Text & " (" & TypeName(Me) & ")")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Clears the flag CheckState sets for restricted data areas, so it does not outlast the
    ''' dialog.
    ''' </summary>
    Private Sub frmLogon_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        TableStopped = False
    End Sub

    Private Sub cmdCode0_Click(sender As Object, e As EventArgs) Handles cmdCode0.Click
        WSSetFocus(txtCode)
    End Sub

    Private Sub cmdCode0_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCode0.LostFocus
        txtCode.PasswordChar = "*"
    End Sub

    ''' <summary>
    ''' Shows the password while the button is pressed; cmdCode0_Click then moves focus to txtCode,
    ''' and the resulting LostFocus masks it again.
    ''' </summary>
    Private Sub cmdCode0_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cmdCode0.MouseDown
        txtCode.PasswordChar = Nothing
    End Sub

    Private Sub cmdCode1_Click(sender As Object, e As EventArgs) Handles cmdCode1.Click
        WSSetFocus(txtPW0)
    End Sub

    Private Sub cmdCode1_LostFocus(sender As Object, e As EventArgs) Handles cmdCode1.LostFocus
        txtPW0.PasswordChar = "*"
        txtPW1.PasswordChar = "*"
        txtPW2.PasswordChar = "*"
    End Sub

    ''' <summary>
    ''' Same reveal for all three change fields; cmdCode1_Click and cmdCode1_LostFocus mask them
    ''' again.
    ''' </summary>
    Private Sub cmdCode1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cmdCode1.MouseDown
        txtPW0.PasswordChar = Nothing
        txtPW1.PasswordChar = Nothing
        txtPW2.PasswordChar = Nothing
    End Sub

    Private Sub frmLogon_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' DoEvents lets the form finish showing, so Visible is True and CheckState can set focus.
        DoEvents()
        CheckState()
    End Sub

    ''' <summary>
    ''' VHelper is Nothing outside change mode, so the null-conditional call then does nothing.
    ''' </summary>
    Private Sub txtPWs_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPW0.TextChanged, txtPW1.TextChanged, txtPW2.TextChanged
        VHelper?.Check(sender)
    End Sub

    Private Sub TM_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles TM.Elapsed
        ' Static, so the value persists between ticks and the two icons alternate every 500 ms.
        Static Zyklus As Boolean

        wsIcons.SetImageIcon(cmdAendern, If(Zyklus, wsIcons.eIcons.PASSWORT_AENDERN, wsIcons.eIcons.PASSWORT), cmdAendern.Width - 8)

        Zyklus = Not Zyklus

    End Sub

    Private Sub cmbDaten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDaten.SelectedIndexChanged
        CheckState()
    End Sub

    ''' <summary>
    ''' Runs after the click handler, so a NewWorkArea handler that set NewArea leads straight into
    ''' the OK path; the flag is cleared afterwards.
    ''' </summary>
    Private Sub frmLogon_AfterButtonClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.AfterButtonClick
        Select Case e.ID
            Case eButtonsOptionen.btnNewData
                If NewArea Then OnCommandClick(New WSCommandClickEventArgs(eButtons.btnOK)) : NewArea = False
        End Select
    End Sub

    Private Sub lblWSAdresse_Click(sender As Object, e As EventArgs) Handles lblWSAdresse.Click, lblProgrammname.Click
        ' Both labels open program ID 89 through the same call.
        WSStart.CallProgID(89)
    End Sub
End Class
