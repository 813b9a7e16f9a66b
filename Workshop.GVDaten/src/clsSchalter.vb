' Keeps a table of numbered program switches, one byte each, mirrored from Schalter.dat in the
' application data folder. Every public property maps to one SchalterNrn slot and goes through the
' private Wert property, which calls CheckState first. CheckState rereads the whole file at most
' once in five seconds, and only when the file's timestamp has changed. A write updates the byte
' in memory and then patches that single byte in the file. Boolean switches rely on CInt(True)
' being -1, which is stored as byte 255 and read back as -1.
Imports Workshop.WSRtmNet

Public Class clsSchalter

    ''' <summary>
    ''' Each value is a 1-based switch number, and Wert maps number n to mWerte(n-1). The numbers
    ''' are not in order, and schMAXWERT and schNACH_ADRMITBARCODE are both 91, so they address the
    ''' same byte.
    ''' </summary>
    Enum SchalterNrn
        schMAXWERT = 91
        schLAND = 1
        schBGB367ZINSRECHNUNG = 79 'Hier soll für § 367 BGB nur Zinsen von der Hauptforerung ohne Auszahlung berechnet werden
        schMIZIDEZENTRAL = 80
        schDR1_im_DR2 = 2
        schDR1_DRITT = 6
        schDR1_5G = 61
        schDR1_DOKUBEIBUCHUNG = 95
        schDR1_NrDruck = 96
        schDR1_NrMitZ = 112
        schDR2_ERLEDIGT = 17
        schDR2_ERLEDIGTMITDATUM = 68
        schDR2_SEITE5 = 26
        schDR2_SCHULDNER = 45
        schDR2_GV6 = 86
        schKB2_SOLLSTEUER = 97
        schKB2_DAUERFRIST = 98
        schKB2_ZWEIT = 3
        schKB2_INFO = 4
        schKB2_AUSLAGEN = 5
        schKB2_MONAT = 23
        schKB2_AUTOAUSLAGEN = 60
		schKB2_SPLITQUOTELUNG = 66
		schKB2_PAR82GVO = 67
		schKB2_ABRECHNUNGBKE = 78
        schKB2_PKHENTNAHME = 35
        schKB2_AUTO11 = 44
        schKB2_KEINESTATISTIK = 81
        schKALENDER = 7
        schTERMINDAUER_VAK = 110
        schNAMEN = 9
        schZUSTNV = 22
        schZUSTOHNETELEFON = 69
        schZU_KV102 = 76
        schZ840 = 10
        schZ840VGU = 21
        schZ840Drucker = 90
        schAUFKLEBER = 11
        schBEZIRK = 12
        schDTA_UEB = 13
        schDTA_LAST = 14
        schDTA_BELEG = 19
        schDTA_3BELEGE = 51
        schDGG466 = 15
        schMHDG = 16
        schADRESSDB = 18
        schDRUCKJOB = 27
        schDUPLEXQUER = 65
        schPROT_BW = 30
        schPROT_ART = 31
        schPROT_ZUSTELLUNGSDATUM = 52
        schPROT_FORDERUNG = 37
        schPROT_ZINSZEILE = 38
        schPROT_GEB = 43
        schPROT_2SUMMEN = 46
        schPROT_LADUNG8 = 48
        schPROT_POSTZU_TITEL = 49 'Ladung/Rubrum
        schPROT_ZU_SCHULDNER = 70
        schPROT_ZU_AD = 74
        schPROT_VPABRECHNUNG = 55
        schZAHL_EURO = 25
        schZAHL_NNSELBST = 33
        schZAHL_NNEINZAHLER = 36
        schZAHL_NNLISTE = 50
        schZAHL_AUFTRAGGEBER = 40
        schZAHL_SORTIEREN = 41
        schZAHL_DTAVERFAHREN = 59
        schZAHL_UEBPERBELEG = 75
        schNACH_KOPF = 24
        schNACH_RUBRUM = 32
        schNACH_NAME = 53
        schNACH_NAMENSZUSATZ = 63
        schNACH_KOSTENVORGABE = 34
        schNACH_LASTLISTE = 73
        schNACH_BIC_IBAN = 77
        schNACH_F7AUTO = 42
        schNACH_UNTERSCHRIFT = 82
        schNACH_UNTERSCHRIFTPLATZ = 85
        schNACH_RUBRUM_SCHV = 89
        schNACH_ADRMITBARCODE = 91
        schKV713OST = 54
        schAUSSEN_ZAHLSCHEIN = 56
        schAUSSEN_VDR = 62
        schAUSSEN_KV208 = 87
        schCDSICHERUNG = 58
        schDOKU_NOSCANSNAP = 71
        schDOKU_SCANFORMAT = 72
        schDOKU_SIGNER = 92
        schDOKU_SIGNCARD = 93
        schDOKU_SIGNHTTP = 111
        schNoCueBanner = 83
        schNoGeoCheck = 84
        schBZStLogin = 88
        schAD_ELEKTRONISCHOHNEBRIEFE = 94

        ''' <summary>
        ''' 255 and 256 still lie within 1 to MAX_SCHALTER, so Wert handles them like any other
        ''' switch.
        ''' </summary>
        schNICHTKOMPATIBEL = 255
        schEURO = 256
    End Enum
	''' <summary>
	''' Stored as the raw byte value; OrtUndName (3) equals Ort (1) plus Name (2).
	''' </summary>
	Enum eDR1DrittDruck
		Ohne = 0
		Ort = 1
		Name = 2
		OrtUndName = 3
    End Enum
    Enum eDR1NrDruck
        MitDRI = 0      'Druck sowohl mit Nummerierung como mit Zusatz auf DR1
        MitDRII = 1     'Drüzk nur mit Zusatz auf DR2
        NurDR = 2       'Druck nur mit Nummerierung auf DR1
    End Enum
	''' <summary>
	''' This enum, eMWSt and eSigner go through Wert as plain byte values, and their values 0 to 2
	''' round-trip unchanged.
	''' </summary>
	Enum eKartentypen
		ktKEINE = 0
		ktBNOTK = 1
		ktAndere = 2
	End Enum
	Enum eMWSt
		Ohne = 0
		Soll = 1
		Ist = 2
	End Enum
	Enum eSigner
		SignLiveCC = 0
		SecSigner = 1
		DigiSeal = 2
	End Enum
	''' <summary>
	''' Size of the in-memory table and the byte count passed on each file read. Wert ignores switch
	''' numbers above it.
	''' </summary>
	Private Const MAX_SCHALTER As Integer = 512
    ''' <summary>
    ''' Byte n-1 holds switch n; a value of 255 stands for -1.
    ''' </summary>
    Private mWerte(MAX_SCHALTER - 1) As Byte
    Private mTimeStamp As Date    'Wann wurden die Schalter zuletzt geprüft?
    Private mFileTime As Date     'Wann wurden zuletzt eingelesen?
    'Experimentell, sind diese Schalter tatsächlich aktiv?
    Private mDR1NrMitZ As Boolean
    ''' <summary>
    ''' Refreshes mWerte from the file. It does so only when more than five seconds have passed
    ''' since the last check and the file's timestamp differs from the one last loaded. A missing
    ''' file leaves the current values as they are, which at first means all zero. Because
    ''' mTimeStamp starts at the default Date, the first call always checks.
    ''' </summary>
    Private Sub CheckState()
        Dim Path As String = clsRtm.MakePath(WSStart.App_DataDir, "Schalter.dat")
        Dim SchalterF As System.IO.FileStream

        Dim JetztTime As Date = Now
        ' Throttle: a call within five seconds of the last check returns without touching the
        ' file.
        If (JetztTime - mTimeStamp).TotalSeconds > 5 Then
            mTimeStamp = JetztTime
            If clsRtm.Exist(Path) Then
                On Error GoTo l1
                ' If the timestamp cannot be read, handler l1 sets JetztTime to mFileTime, so the
                ' comparison below sees no change and skips the read.
                JetztTime = FileDateTime(Path)
                If JetztTime <> mFileTime Then
                    On Error GoTo l2
                    SchalterF = clsRtm.Open(Path, clsRtm.FileModes.FILEMODE_BINARY, True)
                    If Not SchalterF Is Nothing Then
                        ' Passes mWerte and MAX_SCHALTER to GetBytesAPI, so the whole table is
                        ' replaced from the open file rather than single switches.
                        clsRtm.GetBytesAPI(SchalterF, 0, mWerte, MAX_SCHALTER)
                        clsRtm.WS_Close(SchalterF)
                        ' Recording the timestamp marks this version of the file as loaded, and
                        ' the comparison above skips it until the file changes.
                        mFileTime = JetztTime
                    End If
                    On Error GoTo 0
                End If
            End If
        End If
        Exit Sub
l1:
        JetztTime = mFileTime
        Resume Next

l2:
        If Not SchalterF Is Nothing Then
            clsRtm.WS_Close(SchalterF)
        End If
        SchalterF = Nothing
        ' With JetztTime reset to mFileTime, the assignment to mFileTime after Resume Next keeps
        ' the old timestamp. The file is therefore read again at the next check after five
        ' seconds.
        JetztTime = mFileTime
        Resume Next
    End Sub
    ''' <summary>
    ''' Central access to one switch byte. The getter refreshes from the file, reads mWerte(n-1) and
    ''' turns 255 into -1; numbers outside 1 to 512 read as 0. The setter maps -1 to 255 and ignores
    ''' values outside 0 to 255 and values that have not changed. Otherwise it writes the byte to
    ''' memory and to the file.
    ''' </summary>
    Private Property Wert(SchalterNr As SchalterNrn) As Integer
        Get
            CheckState()
            If SchalterNr >= 1 And SchalterNr <= MAX_SCHALTER Then
                If mWerte(SchalterNr - 1) = 255 Then
                    Wert = -1
                Else
                    Wert = mWerte(SchalterNr - 1)
                End If
            Else
                Wert = 0
            End If
        End Get
        Set(Value As Integer)
            Dim SchalterF As System.IO.FileStream

            CheckState()
            If SchalterNr >= 1 And SchalterNr <= MAX_SCHALTER Then
                ' -1 is what CInt(True) yields, and it is stored as 255 to fit a byte. Example:
                ' setting DR1imDR2 to True stores 255; the getter then returns -1, which converts
                ' back to True.
                If Value = -1 Then
                    Value = 255
                End If
                If Value >= 0 And Value <= 255 Then
                    ' Skipping unchanged values avoids opening and rewriting the file.
                    If Value <> mWerte(SchalterNr - 1) Then
                        ' Memory is updated before the file write, so the new value holds in this
                        ' object even if the write below fails.
                        mWerte(SchalterNr - 1) = CByte(Value)

                        On Error GoTo l1
                        Dim Path As String = clsRtm.MakePath(WSStart.App_DataDir, "Schalter.dat")
                        SchalterF = clsRtm.Open(Path, clsRtm.FileModes.FILEMODE_BINARY, False)
                        If Not SchalterF Is Nothing Then
                            ' Writes only this one byte, with the switch number passed as the
                            ' position, instead of the whole table.
                            clsRtm.WS_Put(SchalterF, CInt(SchalterNr), mWerte(SchalterNr - 1))
                            clsRtm.WS_Close(SchalterF)
                        End If
                    End If
                End If
            End If
            Exit Property

' On a write error the stream is closed and execution resumes after the failing statement, so no
' error reaches the caller.
l1:         clsRtm.WS_Close(SchalterF)
            SchalterF = Nothing
            Resume Next
        End Set
    End Property
    '-----------------------------------------------------------------------------
    '--- public stuff
    '-----------------------------------------------------------------------------
    ReadOnly Property Var(Variable As String) As String
        Get
            ' VAL parses the leading number of the text, so Var("45") returns switch 45 as a
            ' string. Text without a number gives switch 0, which is out of range and reads as 0.
            Var = Wert(VAL(Variable))
        End Get
    End Property
    ''' <summary>
    ''' Switch 1 holds the eBundeslaender value as a byte.
    ''' </summary>
    Property Bundesland() As WSRtmNet.Declarations.eBundeslaender
        Get
            Return Wert(SchalterNrn.schLAND)
        End Get
        Set(Value As WSRtmNet.Declarations.eBundeslaender)
            Wert(SchalterNrn.schLAND) = Value
            ' Also pushes the value into clsCommon.Bundesland, so runtime code that reads it there
            ' sees the new state at once.
            clsCommon.Bundesland = Value
        End Set
    End Property
    ''' <summary>
    ''' Switch 86. Like every Boolean switch here, any nonzero byte reads as True, setting True
    ''' stores 255 and setting False stores 0.
    ''' </summary>
    Property DR2perGV6() As Boolean
        Get
            Return Wert(SchalterNrn.schDR2_GV6)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDR2_GV6) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 2; a Public property, but it is stored like every other switch.
    ''' </summary>
    Public Property DR1imDR2() As Boolean
        Get
            Return Wert(SchalterNrn.schDR1_im_DR2)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDR1_im_DR2) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 112, the highest regular number in SchalterNrn and still well below MAX_SCHALTER.
    ''' </summary>
    Property DR1NrMitZ() As Boolean
        Get
            DR1NrMitZ = Wert(SchalterNrn.schDR1_NrMitZ)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDR1_NrMitZ) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 96 holds the eDR1NrDruck value directly: 0 MitDRI, 1 MitDRII, 2 NurDR.
    ''' </summary>
    Property DR1NrDruck() As eDR1NrDruck
        Get
            Return Wert(SchalterNrn.schDR1_NrDruck)
        End Get
        Set(Value As eDR1NrDruck)
            Wert(SchalterNrn.schDR1_NrDruck) = Value
        End Set
    End Property
    ''' <summary>
    ''' Switch 95, schDR1_DOKUBEIBUCHUNG.
    ''' </summary>
    Property DR1DokuBeiBuchung() As Boolean
        Get
            Return Wert(SchalterNrn.schDR1_DOKUBEIBUCHUNG)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDR1_DOKUBEIBUCHUNG) = CInt(Value)
        End Set
    End Property
	''' <summary>
	''' Switch 78, schKB2_ABRECHNUNGBKE.
	''' </summary>
	Property AbrechnungBKE() As Boolean
		Get
			Return Wert(SchalterNrn.schKB2_ABRECHNUNGBKE)
		End Get
		Set(value As Boolean)
			Wert(SchalterNrn.schKB2_ABRECHNUNGBKE) = CInt(value)
		End Set
	End Property
	''' <summary>
	''' Switch 35, schKB2_PKHENTNAHME.
	''' </summary>
	Property AbrechnungPKHEntnehmen() As Boolean
        Get
            Return Wert(SchalterNrn.schKB2_PKHENTNAHME)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schKB2_PKHENTNAHME) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 80, schMIZIDEZENTRAL.
    ''' </summary>
    Property MiziDezentral() As Boolean
        Get
            Return Wert(SchalterNrn.schMIZIDEZENTRAL)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schMIZIDEZENTRAL) = CInt(Value)
        End Set
    End Property
	''' <summary>
	''' Switch 92 holds an eSigner value from 0 to 2 as a byte.
	''' </summary>
	Property Signer() As eSigner
        Get
            Return Wert(SchalterNrn.schDOKU_SIGNER)
        End Get
        Set(Value As eSigner)
            Wert(SchalterNrn.schDOKU_SIGNER) = Value
        End Set
    End Property
	''' <summary>
	''' Switch 93 holds an eKartentypen value in the same way.
	''' </summary>
	Property Signaturkarte() As eKartentypen
		Get
			Return Wert(SchalterNrn.schDOKU_SIGNCARD)
		End Get
		Set(value As eKartentypen)
			Wert(SchalterNrn.schDOKU_SIGNCARD) = value
		End Set
	End Property
	''' <summary>
	''' Switch 79, schBGB367ZINSRECHNUNG.
	''' </summary>
	Property BGB367ZinsMerker() As Boolean
        Get
            Return Wert(SchalterNrn.schBGB367ZINSRECHNUNG)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schBGB367ZINSRECHNUNG) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Backed by switch 32, schNACH_RUBRUM, whose name differs from the property's.
    ''' </summary>
    Property RubrumGlMitVertreter() As Boolean
        Get
            Return (Wert(SchalterNrn.schNACH_RUBRUM))
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schNACH_RUBRUM) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 89, schNACH_RUBRUM_SCHV.
    ''' </summary>
    Property RubrumSchMitVertreter() As Boolean
        Get
            Return Wert(SchalterNrn.schNACH_RUBRUM_SCHV)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schNACH_RUBRUM_SCHV) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 68, separate from the switch 17 used by ErledigungDrucken.
    ''' </summary>
    Property ErledigtMitDatum() As Boolean
        Get
            Return Wert(SchalterNrn.schDR2_ERLEDIGTMITDATUM)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDR2_ERLEDIGTMITDATUM) = CInt(Value)
        End Set
    End Property
    Property ErledigungDrucken() As Boolean
        Get
            Return Wert(SchalterNrn.schDR2_ERLEDIGT)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDR2_ERLEDIGT) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 43, schPROT_GEB.
    ''' </summary>
    Property NameMitGeburtstag() As Boolean
        Get
            Return Wert(SchalterNrn.schPROT_GEB)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schPROT_GEB) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Backed by switch 63, schNACH_NAMENSZUSATZ, not by a slot with a matching name.
    ''' </summary>
    Property GVDruck() As Boolean
        Get
            Return Wert(SchalterNrn.schNACH_NAMENSZUSATZ)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schNACH_NAMENSZUSATZ) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 6 holds an eDR1DrittDruck value from 0 to 3.
    ''' </summary>
    Property DR1DrittschuldnerDruck() As eDR1DrittDruck
        Get
            Return Wert(SchalterNrn.schDR1_DRITT)
        End Get
        Set(Value As eDR1DrittDruck)
            Wert(SchalterNrn.schDR1_DRITT) = Value
        End Set
    End Property
    ''' <summary>
    ''' Switch 16, schMHDG.
    ''' </summary>
    Property MitHinweisenDesGerichts() As Boolean
        Get
            Return Wert(SchalterNrn.schMHDG)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schMHDG) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 73, schNACH_LASTLISTE.
    ''' </summary>
    Property LastschriftListennummer() As Boolean
        Get
            Return Wert(SchalterNrn.schNACH_LASTLISTE)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schNACH_LASTLISTE) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Uses schMAXWERT, whose value 91 equals schNACH_ADRMITBARCODE, so both names reach this byte.
    ''' </summary>
    Property AdresseMitBarcode() As Boolean
        Get
            Return Wert(SchalterNrn.schMAXWERT)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schMAXWERT) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 12, schBEZIRK.
    ''' </summary>
    Property BezirkDruck() As Boolean
        Get
            Return Wert(SchalterNrn.schBEZIRK)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schBEZIRK) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 82; UnterschriftPlatz sits separately in switch 85.
    ''' </summary>
    Property UnterschriftNachText() As Boolean
        Get
            Return Wert(SchalterNrn.schNACH_UNTERSCHRIFT)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schNACH_UNTERSCHRIFT) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Integer switch 85. Values 0 to 254 round-trip; 255 reads back as -1, and the setter ignores
    ''' values above 255 or below -1.
    ''' </summary>
    Property UnterschriftPlatz() As Integer
        Get
            Return Wert(SchalterNrn.schNACH_UNTERSCHRIFTPLATZ)
        End Get
        Set(Value As Integer)
            Wert(SchalterNrn.schNACH_UNTERSCHRIFTPLATZ) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 18, schADRESSDB.
    ''' </summary>
    Property AutomatischAdressDB() As Boolean
        Get
            Return Wert(SchalterNrn.schADRESSDB)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schADRESSDB) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 9, schNAMEN.
    ''' </summary>
    Property AutomatischNamenverzeichnis() As Boolean
        Get
            Return Wert(SchalterNrn.schNAMEN)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schNAMEN) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 42, schNACH_F7AUTO.
    ''' </summary>
    Property F7Automatisch() As Boolean
        Get
            Return Wert(SchalterNrn.schNACH_F7AUTO)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schNACH_F7AUTO) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 44, schKB2_AUTO11.
    ''' </summary>
    Property AuszuzahlenAutomatisch() As Boolean
        Get
            Return Wert(SchalterNrn.schKB2_AUTO11)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schKB2_AUTO11) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 60, schKB2_AUTOAUSLAGEN.
    ''' </summary>
    Property AuslagenAutomatisch() As Boolean
        Get
            Return Wert(SchalterNrn.schKB2_AUTOAUSLAGEN)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schKB2_AUTOAUSLAGEN) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 81, schKB2_KEINESTATISTIK.
    ''' </summary>
    Property OhneStatistikDialog() As Boolean
        Get
            Return Wert(SchalterNrn.schKB2_KEINESTATISTIK)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schKB2_KEINESTATISTIK) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 65, schDUPLEXQUER.
    ''' </summary>
    Property DuplexQuerLangeSeite() As Boolean
        Get
            Return Wert(SchalterNrn.schDUPLEXQUER)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDUPLEXQUER) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 41, schZAHL_SORTIEREN.
    ''' </summary>
    Property SortierenNachDRNummer() As Boolean
        Get
            Return Wert(SchalterNrn.schZAHL_SORTIEREN)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schZAHL_SORTIEREN) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 59, schZAHL_DTAVERFAHREN.
    ''' </summary>
    Property DTASeparat() As Boolean
        Get
            Return Wert(SchalterNrn.schZAHL_DTAVERFAHREN)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schZAHL_DTAVERFAHREN) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switches 13, 14, 19 and 51 back this and the next three properties, one byte each.
    ''' </summary>
    Property ErsatzBelegUeberweisung() As Boolean
        Get
            Return Wert(SchalterNrn.schDTA_UEB)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDTA_UEB) = CInt(Value)
        End Set
    End Property
    Property ErsatzBelegLastschrift() As Boolean
        Get
            Return Wert(SchalterNrn.schDTA_LAST)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDTA_LAST) = CInt(Value)
        End Set
    End Property
    Property ErsatzBelegEinzelblatt() As Boolean
        Get
            Return Wert(SchalterNrn.schDTA_BELEG)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDTA_BELEG) = CInt(Value)
        End Set
    End Property
    Property ErsatzBeleg3ProSeite() As Boolean
        Get
            Return Wert(SchalterNrn.schDTA_3BELEGE)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDTA_3BELEGE) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 71, schDOKU_NOSCANSNAP.
    ''' </summary>
    Property ScanSnapIgnorieren() As Boolean
        Get
            Return Wert(SchalterNrn.schDOKU_NOSCANSNAP)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schDOKU_NOSCANSNAP) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 83, schNoCueBanner.
    ''' </summary>
    Property NoCueBanner() As Boolean
        Get
            Return Wert(SchalterNrn.schNoCueBanner)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schNoCueBanner) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 84, schNoGeoCheck.
    ''' </summary>
    Property NoGeoCheck() As Boolean
        Get
            Return Wert(SchalterNrn.schNoGeoCheck)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schNoGeoCheck) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 90; Z840EineAbschrift uses switch 10.
    ''' </summary>
    Property Z840VerschiedeneDrucker() As Boolean
        Get
            Return Wert(SchalterNrn.schZ840Drucker)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schZ840Drucker) = CInt(Value)
        End Set
    End Property
    Property Z840EineAbschrift() As Boolean
        Get
            Return Wert(SchalterNrn.schZ840)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schZ840) = CInt(Value)
        End Set
    End Property
	''' <summary>
	''' Switch 67, schKB2_PAR82GVO.
	''' </summary>
	Property KB2KleinbetraegeKenntlich() As Boolean
		Get
			Return Wert(SchalterNrn.schKB2_PAR82GVO)
		End Get
		Set(value As Boolean)
			Wert(SchalterNrn.schKB2_PAR82GVO) = CInt(value)
		End Set
    End Property
    ''' <summary>
    ''' Switch 3, schKB2_ZWEIT.
    ''' </summary>
    Property KB2Zweitschrift() As Boolean
        Get
            Return Wert(SchalterNrn.schKB2_ZWEIT)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schKB2_ZWEIT) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 49, schPROT_POSTZU_TITEL.
    ''' </summary>
    Property PostZUMitSchriftstueck() As Boolean
        Get
            Return Wert(SchalterNrn.schPROT_POSTZU_TITEL)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schPROT_POSTZU_TITEL) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 52, schPROT_ZUSTELLUNGSDATUM.
    ''' </summary>
    Property PostZUMitDatum() As Boolean
        Get
            Return Wert(SchalterNrn.schPROT_ZUSTELLUNGSDATUM)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schPROT_ZUSTELLUNGSDATUM) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 76, schZU_KV102.
    ''' </summary>
    Property BeglaubigungStattDokupauschale() As Boolean
        Get
            Return Wert(SchalterNrn.schZU_KV102)
        End Get
        Set(Value As Boolean)
            Wert(SchalterNrn.schZU_KV102) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Switch 97 stores an eMWSt value: 0 Ohne, 1 Soll, 2 Ist.
    ''' </summary>
    Property SollBesteuerung() As eMWSt
        Get
            Return Wert(SchalterNrn.schKB2_SOLLSTEUER)
        End Get
        Set(Value As eMWSt)
            Wert(SchalterNrn.schKB2_SOLLSTEUER) = Value
        End Set
    End Property
	''' <summary>
	''' Switch 111, schDOKU_SIGNHTTP. Like the others, a set returns only after the single-byte file
	''' write has been tried.
	''' </summary>
	Property SignHTTP() As Boolean
		Get
			Return Wert(SchalterNrn.schDOKU_SIGNHTTP)
		End Get
		Set(value As Boolean)
			Wert(SchalterNrn.schDOKU_SIGNHTTP) = CInt(value)
		End Set
	End Property
End Class
