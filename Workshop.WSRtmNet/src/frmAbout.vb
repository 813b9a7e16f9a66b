' An About dialog that fills its labels from the App object's title, product name, description and
' version parts when the form loads. It offers buttons to close, to open licence information, and
' to launch the system information tool whose path is read from the registry. Load first calls
' HookForm, and an error there sets NoRtm, which hides the log button and skips the executable's
' file date. The system info button gets a shield and a note by window messages once its handle
' exists.
Imports Workshop.WSRtmNet.MS.API

Public Class frmAbout

    ''' <summary>
    ''' Button messages sent to cmdSysinfo in its HandleCreated handler.
    ''' </summary>
    Const BCM_SETSHIELD = &H160C
    Const BCM_SETNOTE = &H1609
    ' For Button style:
    Const GWL_STYLE As Integer = -16
    ' For Button extended style:
    Const GWL_EXSTYLE As Integer = -20

    Private Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
    Private Const gREGVALSYSINFOLOC As String = "MSINFO"
    ''' <summary>
    ''' Key and value read once, when the form is constructed, to find the system information
    ''' program.
    ''' </summary>
    Private Const gREGKEYSSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSInfo"
    Private Const gREGVALSYSINFO As String = "Path"
    Private Const FRMRELEASE = "1.04"
    Private Const FRMDATE = "08.12.2005"
    Private Const FRMERSTELLTVON = "Erika Beispiel"

#Region " Class statement "
    ''' <summary>
    ''' GetValue yields Nothing when the key or value is absent, and If turns that into an empty
    ''' string, so the path is never Nothing.
    ''' </summary>
    Private ReadOnly SysInfoPáth As String = If(CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\" & gREGKEYSSYSINFO, gREGVALSYSINFO, Nothing)), "")
#End Region

#Region " Modul statement "
    ''' <summary>
    ''' Set in Load from the error raised by HookForm, and read afterwards to decide what Load
    ''' shows.
    ''' </summary>
    Private NoRtm As Boolean
#End Region

#Region " Property"
    Public CalledForInfo As Boolean
    ''' <summary>
    ''' Must be set before the form loads, because Load copies it to the licence button's
    ''' visibility.
    ''' </summary>
    Public CanShowLicence As Boolean
#End Region

#Region " Function "
    ''' <summary>
    ''' Returns release, date and author joined by pipes, so callers can split it into three fields
    ''' on "|".
    ''' </summary>
    Public Function Version() As String
        Version = FRMRELEASE & "|" & FRMDATE & "|" & FRMERSTELLTVON
    End Function
#End Region

#Region " Event "

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'Close the about dialog
        Me.Close()
    End Sub

    Private Sub cmdLicence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLicence.Click
        'Lizenzinformation der Anwendung (sichtbar mit CANSHOWLICENCE)
        CallProgID(StdProgIDs.HelpLicence)
    End Sub

    Private Sub cmdSysteminfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSysinfo.Click
        'Eventhandler für das Ereigniss ClickCommand
        StartSysInfo()
    End Sub
#End Region

#Region " Sub"

    ''' <summary>
    ''' Only FileNotFoundException is caught and turned into an information message; any other
    ''' exception from Shell reaches the caller.
    ''' </summary>
    Private Sub StartSysInfo()
        'starten die Windows Systeminfo
        Try
            ' Execute SysInfo
            Shell(SysInfoPáth, AppWinStyle.NormalFocus)

        Catch ex As System.IO.FileNotFoundException
            'Check if an error occured (RTM does not exist)
            MessageBox.Show("Das Systeminformationsprogramm ist in ihrem Betriebsystem nicht installiert.", "Systeminfo", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub
#End Region

#Region " Event "

    Private Sub lblHomepage_Clicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLinkHomepage.LinkClicked
        'Eventhandler für anklicken der Homepage-Adresse: der Browser des Systems, wie bei ?-Homepage (85)
        ShellExecute(lblLinkHomepage.Text)
    End Sub

    Private Sub Adresse_StrLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAdresse_Str.Click

    End Sub
#End Region

#Region " Shield/Sub"
    ''' <summary>
    ''' Runs each time the button's handle is created, so the shield and note are applied again if
    ''' the handle is recreated.
    ''' </summary>
    Private Sub cmdSysteminfo_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSysinfo.HandleCreated
        'fügen der ComandButton ein Schildsymbol
        Dim MyhWnd As IntPtr = cmdSysinfo.Handle
        ' wParam zero and lParam 1 switch the shield icon on.
        NativeMethods.SendMessage(MyhWnd, BCM_SETSHIELD, UIntPtr.Zero, CType(1, IntPtr))
        NativeMethods.SendMessage(MyhWnd, BCM_SETNOTE, UIntPtr.Zero, "Hiermit rufen Sie die Windows Systeminformation auf")
    End Sub
#End Region

#Region " Initialisation "
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays active for the whole Load, so a failing later step is skipped without a message.
        On Error Resume Next
        HookForm(Me)

        ' Err.Number has to be read right after HookForm, before another statement can change it.
        NoRtm = (Err.Number <> 0)
        Me.Parent = MainForm

        If Not CalledForInfo Then
        End If

        With App
            Me.Text = "Infos zu " & .Title
            Me.lblVersion.Text = "Version " & .Version.Major & "." & .Version.Minor
            If Len(.ProductName) > 0 Then
                Me.lblTitle.Text = .ProductName & vbNewLine & .Title
            Else
                Me.lblTitle.Text = .Title
            End If
            Me.lblDescription.Text = .FileDescription
            With .Version
                ' With Build 150 and Revision 7 this gives "Update 150 (Rev.7)"; with Revision 0
                ' the suffix is left out.
                Me.lblDatum.Text = "Update " & .Build
                If .Revision > 0 Then
                    Me.lblDatum.Text &= " (Rev." & .Revision.ToString & ")"
                End If
            End With
            ' AndAlso keeps Exist from being called when NoRtm is set; the date appended is the
            ' executable's file timestamp.
            If Not NoRtm _
                AndAlso (clsRtm.Exist(clsRtm.MakePath(.Path, .Exename) & ".exe")) _
            Then
                ' Calculate Build from filedate
                Me.lblDatum.Text &= " vom " & FileDateTime(clsRtm.MakePath(.Path, .Exename) & ".exe")
            End If

        End With

        ' An empty EMAIL hides both the caption and the link.
        If Len(EMAIL) > 0 Then
            Me.Tooltip.SetToolTip(Me.lblLinkEMail, EMAIL)
        Else
            Me.lblEMail.Visible = False
            Me.lblLinkEMail.Visible = False
        End If

        ' With no hotline number the hotline labels keep their designer text.
        If Len(HOTLINENUMMER) > 0 Then
            Me.lblHotlineNr.Text = HOTLINENUMMER
            Me.lblHotline.Text = HOTLINE & ":"
        End If

        Me.lblLinkHomepage.Text = "https://www.musterfirma.example"
        If Not NoRtm Then
        End If

        Me.cmdLicence.Visible = Me.CanShowLicence
        Me.cmdLogbuch.Visible = (Not NoRtm)
    End Sub
#End Region

End Class
