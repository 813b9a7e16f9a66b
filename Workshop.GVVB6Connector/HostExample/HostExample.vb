' Plays the VB6 host: the VB6 main program (not in this repo) that drives the GV plug-ins through the COM class
' GVVB6. It does what that program does and no more: HelperClassVB6 with VB6AppPath, the logon, GVVB6 with the GV
' state, its events printed, and one plug-in job started with StartProgItem;
' a form the job hands over (OpenVB6Form) in a window of its own, until that form is closed.
' It stands in out/GV beside the GV program, so its Plugins folder is out/GV/Plugins:
'   MONO_IOMAP=all mono out/GV/HostExample.exe [ID [/Key:Value ...]]   (on a display: the logon asks)

''' <summary>The VB6 host of GVVB6.</summary>
Module HostExample
    Private WithEvents GV As GVVB6
    Private HostForm As Form

    ''' <summary>Starts the plug-in job ID (first argument; else 92105, Quotelung) with the switches that follow.</summary>
    <STAThread>
    Function Main(Args As String()) As Integer
        Dim NoData As Boolean, NoLicence As Integer
        Dim ID As Integer = If(Args.Length > 0, CInt(Args(0)), 92105)

        ' As the VB6 program does at its start; VB6AppPath last, it makes the runtime serve a VB6 host.
        Dim Helper As New HelperClassVB6 With {.PROG_ID = "GV", .VB6AppExeName = "GV.exe", .VB6AppProductName = "Gerichtsvollzieher-Büro-System"}
        Helper.VB6AppPath = Application.StartupPath
        GV = New GVVB6
        GV.GVDatum = clsCommon.DA8
        GV.ADDatum = clsCommon.DA8

        ' The logon with its licence check (clsLizenz, frmLogon), whose results the host hands to GVVB6.
        Helper.VB6AppDataDir = New clsLizenz().SignOn(NoData, NoLicence)
        If Len(Helper.VB6AppDataDir) = 0 Then Console.WriteLine("Keine Anmeldung.") : Return 1
        ' A new data area gets its user master from the logon, as the GV program sets it up.
        If NoData Then clsRtm.CreatePath(Helper.VB6AppDataDir) : Allgemein.Anwender.Dirty = True : Allgemein.Anwender.Commit()
        WSAllgemeinCode.CreateDBFromScript(clsRtm.MakePath(Helper.VB6AppDataDir, WSStart.USERMDB))
        GV.LizenzStatus = If(NoLicence = -1, Enums.eLizenzStatus.LizenzOKReadOnly, If(NoLicence = -2, Enums.eLizenzStatus.LizenzOK, NoLicence))
        If GV.LizenzStatus = Enums.eLizenzStatus.LizenzAbgelaufen OrElse GV.LizenzStatus = Enums.eLizenzStatus.LizenzVersion Then Console.WriteLine("Lizenz: " & CType(GV.LizenzStatus, Enums.eLizenzStatus).ToString) : Return 1
        If Allgemein.InitLicence() = 0 Then Console.WriteLine("Alle Arbeitsplätze der Lizenz sind belegt.") : Return 1
        GV.UserID = WSStart.UserID
        GV.UserName = WSStart.USERNAME
        GV.Kundenidentifikation = Allgemein.GVKundenIdentifikation
        ' AW(1..4) the logon has set; the VB6 program sets them with GV.AW(i) from its own.
        GV.HatEGVP = False
        GV.NetApp_Init()

        Console.WriteLine("PluginPath: " & GV.PluginPath & " - " & GV.AnzahlPlugins & " Plugins")
        For Each S As String In If(GV.GetPluginList, {})
            Console.WriteLine("  " & S)
        Next
        Console.WriteLine("ProgIDs: " & GV.ProgIDs)
        For Each S As String In If(GV.GetProgItemsList, {})
            Console.WriteLine("  " & S)
        Next
        Console.WriteLine("HasProgID(" & ID & "): " & GV.HasProgID(ID))
        Console.WriteLine("StartProgItem(" & ID & "): " & GV.StartProgItem(ID, -1, -1, -1, -1, If(Args.Length > 1, String.Join(" ", Args.Skip(1)), Nothing)))
        ' A form the job handed over (OpenVB6Form) keeps the host running until it is closed.
        If HostForm IsNot Nothing AndAlso Not HostForm.IsDisposed Then Application.Run(HostForm)

        GV.DatenCloseAll()
        GV.ReleaseSperrFile()
        Allgemein.CloseLicence()
        Return 0
    End Function

    Private Sub GV_StartVB6ProgID(ID As Integer, Args As String) Handles GV.StartVB6ProgID
        Console.WriteLine("StartVB6ProgID: " & ID & " " & Args)
    End Sub

    Private Sub GV_VB6AkteChangeEvent(Register As Integer, DRNr As String, ChangeEvent As Integer, Zusatz As Integer) Handles GV.VB6AkteChangeEvent
        Console.WriteLine("VB6AkteChangeEvent: Register " & Register & ", DRNr " & DRNr & ", ChangeEvent " & ChangeEvent & ", Zusatz " & Zusatz)
    End Sub

    ''' <summary>As the VB6 program does with the form: in a container on a window of its own, loaded and shown; it
    ''' closes the window when the form closes itself (CloseForm) and asks the form when the window is closed.</summary>
    Private Sub GV_OpenVB6Form(Modal As Boolean) Handles GV.OpenVB6Form
        Console.WriteLine("OpenVB6Form: " & GV.GetFormUC.GetType.Name & " """ & GV.GetFormUC.Text & """, Modal " & Modal)
        Dim Container As New VB6WSFormContainerUC With {.SetWSFormUC = GV.GetFormUC, .Dock = DockStyle.Fill}
        HostForm = New Form With {.Text = GV.GetFormUC.Text, .MinimumSize = GV.GetFormUC.MinimumSize}
        HostForm.Controls.Add(Container)
        ' Tag "0": its font stays (ChangeFormFontSize), as Mono can't make the VB6 StdFont of WSFormUC.Font (AxHost).
        GV.GetFormUC.Tag = "0"
        AddHandler GV.GetFormUC.SetFormValue, Sub(Name, Value) If Name = "Text" Then HostForm.Text = CStr(Value)
        AddHandler HostForm.Load, AddressOf GV.GetFormUC.OnLoad
        AddHandler HostForm.FormClosing, Sub(s, e) Container.FormClosing(e.Cancel, VB6WSFormContainerUC.eUnloadmode.FormControlMenu)
        AddHandler Container.CloseForm, AddressOf HostForm.Close
        HostForm.Show()
    End Sub

    Private Sub GV_GibVB6FormContainerUC(ThisForm As String, Caption As String, ByRef FormUC As WSFormUC) Handles GV.GibVB6FormContainerUC
        Console.WriteLine("GibVB6FormContainerUC: " & ThisForm & " """ & Caption & """")
    End Sub
End Module
