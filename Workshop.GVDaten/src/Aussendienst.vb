' Determines the field-service state of the installation and prepares its data folder. Lormeza
' derives one of the eAD states from two things: whether the GV folder under the application data
' directory exists, and what ADDaten reports. It keeps the last result in a static so later reads
' can reuse it. CheckAussendienst reads that state and fills a newly created folder from the DefAd
' template through CopyDefaultADFiles. It then makes sure the system and result subfolders exist,
' clears ADDaten and, on a laptop, deletes GK-Euro.exe from the folder.
Imports Workshop.WSRtmNet
Imports System.IO

Public Module Aussendienst
    Public Enum eAD
        adKEIN = 0
        adNURPROGRAMM = 1 'AD ist nicht in GV eingerichtet
        adVORHANDEN = 2 'AD ist am Bürorechner eingerichtet
        adAKTIV = 3 'AD ist am Büro aktiv
        adLAPTOP = 4 'AD ist dort angelegt, Aktivität des AD unterwegs
        adLAPTOPAKTIV = 5   'AD ist dort aktiv
    End Enum

    Public ReadOnly Property Lormeza() As eAD
        Get
            ' Keeps the previous result across reads. It starts as adKEIN, and that value is
            ' returned if ADDir was already filled before the first read.
            Static LetzterZustand As eAD
            ' ADDir serves as the "already initialised" mark. Once it is set, the stored state is
            ' the starting point and the folder is not checked again.
            If Len(ADDir) > 0 Then
                Lormeza = LetzterZustand
            Else
                Lormeza = eAD.adVORHANDEN
                ADDir = clsRtm.MakePath(WSStart.App_DataDir, DIR_AD)
                ' A missing folder is created here and reported as adNURPROGRAMM, which
                ' CheckAussendienst takes as the signal to copy the template files into it.
                If Not Directory.Exists(ADDir) Then
                    Directory.CreateDirectory(ADDir)
                    Lormeza = eAD.adNURPROGRAMM
                End If
            End If
            ' These two states are stored and returned as they are, without consulting ADDaten.
            ' Because ADDir is now set, an adNURPROGRAMM result is also returned by every later
            ' read.
            If Lormeza = eAD.adKEIN OrElse Lormeza = eAD.adNURPROGRAMM Then
                LetzterZustand = Lormeza
                Exit Property
            End If
            ' All other states are rebuilt from ADDaten on each read. A laptop gives adLAPTOP, or
            ' adLAPTOPAKTIV when ADUnterwegs is set. Otherwise the result is adVORHANDEN, or
            ' adAKTIV when ADUnterwegs is set.
            If ADDaten.IstADLaptop Then
                Lormeza = eAD.adLAPTOP
                If ADDaten.ADUnterwegs Then Lormeza = eAD.adLAPTOPAKTIV
            Else
                Lormeza = eAD.adVORHANDEN
                If ADDaten.ADUnterwegs Then Lormeza = eAD.adAKTIV
            End If
            LetzterZustand = Lormeza
        End Get
    End Property

    ''' <summary>
    ''' Lormeza is evaluated anew on each use here.
    ''' </summary>
    Public Sub CheckAussendienst()
        Dim VorDruck(639) As Integer
        ' Only a newly created folder gets the template copy. A failed copy shows a message and
        ' returns at once, leaving the subfolders, ADDaten and the executable untouched.
        If Lormeza = eAD.adNURPROGRAMM Then
            clsRtm.CreatePath(ADDir)
            If Not CopyDefaultADFiles() Then
                clsRtm.WSMsgBox("Der Außendienst konnte nicht eingerichtet werden (CopyDefaultADFiles). Bitte setzen Sie sich mit der Hotline in Verbindung.",
                         "Außendienst einrichten",,
                         Declarations.TDStandardIcon.Error)
                Exit Sub
            End If
        End If
        ' From here on, errors jump to Fehler. It reports Position, the last step number reached,
        ' and then Resume Next continues after the failing statement.
        On Error GoTo Fehler
        Dim Position As Integer = 1
        If Not Directory.Exists(clsRtm.MakePath(ADDir, DIR_ADSYSTEM)) Then
            Directory.CreateDirectory(clsRtm.MakePath(ADDir, DIR_ADSYSTEM))
        End If
        If Not Directory.Exists(clsRtm.MakePath(ADDir, DIR_ADRESULT)) Then
            Directory.CreateDirectory(clsRtm.MakePath(ADDir, DIR_ADRESULT))
        End If
        Position = 7
        Dim KB2s As Integer = KB2.Nummer
        Position = 8
        ' From here on, errors are ignored, so a failure in ClearAll or in deleting the executable
        ' neither stops the routine nor shows a message. Err.Clear drops any such error before
        ' leaving.
        On Error Resume Next
        ADDaten.ClearAll()
        ' Or evaluates both operands, so Lormeza is read twice here.
        If Lormeza = eAD.adLAPTOP Or Lormeza = eAD.adLAPTOPAKTIV Then
            clsRtm.WSKill(clsRtm.MakePath(ADDir, "GK-Euro.exe"))
        End If
        Err.Clear()
        Exit Sub
Fehler:
        clsRtm.WSMsgBox("Bitte melden Sie diesen Fehler an Musterfirma:" & vbCr & vbCr &
                        clsRtm.ErrorMessage(Err) & vbCr & "Position: " & Position,
                        "CheckAussendienst",, Declarations.TDStandardIcon.Error)
        Resume Next
    End Sub

    Private Function CopyDefaultADFiles() As Boolean
        On Error GoTo Fehler
        ' Without a DefAd folder in the program path, nothing is copied and the function returns
        ' its default False, so CheckAussendienst reports that setup failed.
        If Directory.Exists(clsRtm.MakePath(WSStart.App.Path, "DefAd")) Then
            With My.Computer.FileSystem
                ' Copies the whole template tree into ADDir, overwriting files of the same name,
                ' then deletes the files in the GKVOW subfolder of the copy. If that subfolder is
                ' missing, GetFiles throws and control goes to Fehler.
                .CopyDirectory(clsRtm.MakePath(WSStart.App.Path, "DefAd"), ADDir, True)
                For Each Datei As String In .GetFiles(clsRtm.MakePath(ADDir, DIR_VORDRUCKEWIN)) : .DeleteFile(Datei) : Next
            End With
            ' Reaching this line means no error was routed to Fehler, so the result is True.
            CopyDefaultADFiles = (Err.Number = 0)
        End If
        On Error GoTo 0
        Exit Function
Fehler:
        clsRtm.WSMsgBox("Beim Erzeugen der Außendienstdaten ist der folgende Fehler aufgetreten:" & vbCr & vbCr &
                        clsRtm.ErrorMessage(Err) & vbCr &
                        "Bitte setzen Sie sich mit unserer Hotline (" & WSStart.HOTLINENUMMER & ") in Verbindung.",
                        "Außendienstdaten erzeugen",, Declarations.TDStandardIcon.Error)
        Return False
    End Function

    ''' <summary>
    ''' Fixed code strings. KVEV and KVVA share 260. KVAPAUSKUNFT differs from KVAUSLAGENPAUSCHALE
    ''' only by a trailing period. KVSONSTIGEAUSLAGEN holds a list of ranges rather than a single
    ''' code.
    ''' </summary>
    Public Const KVPERSZU As String = "100"
    Public Const KVPOSTZU As String = "101"
    Public Const KVBEGLAUBIGUNG As String = "102"
    Public Const KVVORPFAENDUNG As String = "200"
    Public Const KVPFAENDUNG As String = "205"
    Public Const KVGUETLICH As String = "207"
    Public Const KVGUETLICHERM As String = "208"
    Public Const KVRAEUMUNG As String = "240"
    Public Const KVRAEUMUNGBILD As String = "241"
    Public Const KVWIDERSTAND As String = "250"
    Public Const KVEV As String = "260"
    Public Const KVVA As String = "260"
    Public Const KVABSCHRIFTVV As String = "261"
    Public Const KVEVSONST As String = "262"
    Public Const KVVERHAFTUNG As String = "270"
    Public Const KVNEUERTERMIN As String = "302"
    Public Const KVHEBEGEBUEHR As String = "430"
    Public Const KVAUSKUNFT As String = "440"
    Public Const KVUEBERMITTLUNG As String = "442"
    Public Const KVZEITZUSCHLAG As String = "500"
    Public Const KVNERLZUSTELLUNG As String = "600"
    Public Const KVNERLDRAEUMUNG As String = "602"
    Public Const KVNERLDAMTSHANDLUNG As String = "604"
    Public Const KVDOKUPAUSCHALE As String = "700"
    Public Const KVZUSTELLAUSLAGEN As String = "701"
    Public Const KVBEKANNTMACHUNG As String = "702"
    Public Const KVBEFOERDERUNG As String = "710"
    Public Const KVWEGEGELD As String = "711"
    Public Const KVREISEKOSTEN As String = "712"
    Public Const KVBILDAUFZEICHNUNG As String = "713"
    Public Const KVAUSLAGENPAUSCHALEALT As String = "714"
    Public Const KVVERPACKUNGSKOSTEN As String = "715"
    Public Const KVAUSLAGENPAUSCHALE As String = "716"
    Public Const KVAPAUSKUNFT As String = "716."
    Public Const KVSONSTIGEAUSLAGEN As String = "701-710,713"

    Public Const FILE_ADLAPTOP As String = "ADLW.SYS"
    ''' <summary>
    ''' Lormeza creates DIR_AD under WSStart.App_DataDir. CheckAussendienst creates the GKSD and
    ''' GKAD subfolders inside it, and GKVOW is emptied after the template copy.
    ''' </summary>
    Public Const DIR_AD As String = "GV"
    Public Const DIR_ADSYSTEM As String = "GKSD"
    Public Const DIR_ADRESULT As String = "GKAD"
    Public Const DIR_VORDRUCKE As String = "GKVO"
    Public Const DIR_VORDRUCKEWIN As String = "GKVOW"

    Public LWUVSpl As String
    Public LWUVTmp As String
    Public HatAussendienst As Boolean
    Public HatEGVP As Boolean

End Module
