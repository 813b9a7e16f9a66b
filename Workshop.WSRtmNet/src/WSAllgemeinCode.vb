#Region " Imports "


Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Data.Odbc 'Damit ist die ODBC objekt bibliothek eingebunden
Imports System.Data.OleDb 'Damit ist die OLEDOBbank objekt bibliothek eingebunden

#End Region

#Region " WSRoutinen "

'''******************************************************************************
''' <summary>
''' Klasse spezialisiert für WSRoutinen. Besteht aus gemeinsamen funktionen
''' der verschiedensten Bereiche.
'''Achtung!!!! Die Funktion Makepath muss für alle Funktionen die einen Laufwerksbuchstaben führen innerhalb der Funktion registriert werden
'''/* Makepath( Folder; "1234.dat"; ".dat" )
'''Ansonsten kommt es innerhalb der Vadim.dll zum Fehler -> Illegal Characters in Path
''' </summary>
'***************************************************************************
<ComVisible(False)> Public Module WSAllgemeinCode

    ''' <summary>
    ''' Module-wide, set while CheckAccessEngine runs the installer.
    ''' </summary>
    Private WithEvents Proc As Process = Nothing
    Private ProcRunning As Boolean

#Region " Funktionen für Farbkonvertierung "

    '''******************************************************************************
    ''' <summary>
    ''' Konvertiert die übergebenen Farbe in eine nummerischen Wert
    ''' </summary>
    ''' <param name="Farbe"></param>
    ''' <returns></returns>
    '''*****************************************************************************
    Public Function FarbeZuZahl(ByVal Farbe As Color) As Integer
        Dim Rot As Integer = Farbe.R
        Dim Gruen As Integer = Farbe.G
        Dim Blau As Integer = Farbe.B
        ' Packs the colour as &HRRGGBB and drops alpha. For example, R=255, G=128, B=0 gives
        ' &HFF8000 = 16744448.
        Return Rot << 16 Or Gruen << 8 Or Blau
    End Function

    '''******************************************************************************
    ''' <summary>
    ''' Konvertiert die übergebenen nummerische Repräsentation einer Farbe in die Farbe
    ''' </summary>
    ''' <param name="FarbZahl"></param>
    ''' <returns></returns>
    '''*****************************************************************************
    Public Function ZahlZuFarbe(ByVal FarbZahl As Integer) As Color
        ' The reverse of FarbeZuZahl. Bits above the lowest 24 are ignored, and the result always
        ' has alpha 255, so only alpha is lost on a round trip.
        Dim Rot As Integer = (FarbZahl >> 16) And &HFF
        Dim Gruen As Integer = (FarbZahl >> 8) And &HFF
        Dim Blau As Integer = FarbZahl And &HFF
        Return Color.FromArgb(Rot, Gruen, Blau)
    End Function

#End Region

    '''******************************************************************************
    ''' <summary>
    ''' Liefert einer Collection alle Laufwerke vom Typ DriveType. Alternativ kann eine
    ''' ListBox oder ComboBox übergeben werden. Es werden dann
    ''' alle Laufwerke vom Typ 'DriveType' hinzugefügt. CD-Laufwerke werden ausgeschossen,
    ''' wenn 'ExcludeCDROM' = TRUE ist.
    ''' </summary>
    ''' <param name="ListObject">  ListBox- oder ComboBox-Object </param>
    ''' <param name="ThisDriveType"> Laufwerkstyp</param>
    ''' <param name="ExcludeCDROM"> Standartwert = FALSE. Wenn TRUE, dann keine CD-Laufwerke</param>
    ''' <returns>Liste der Laufwerke vom Typ DriveTyp</returns>
    ''' <example> Liste aller CD-Laufwerke füllen:<br></br> 
    ''' <code> FillDriveList( LisDrive; DRIVE_CDROM )</code>
    ''' </example>
    ''' <example> Liste aller CD-Laufwerke holen:<br></br> 
    ''' <code>Dim Device() as string= FillDriveList( Nothing; DRIVE_CDROM )</code>
    ''' </example>
    ''' <remarks>
    ''' Keine!
    ''' </remarks>
    Public Function FillDriveList(ByVal ListObject As Object, ByVal ThisDriveType As DriveType, Optional ByVal ExcludeCDROM As Boolean = False) As String()
        Dim Device As String = String.Empty
        Dim sDevice As String = String.Empty
        For Each objDrive As System.IO.DriveInfo In My.Computer.FileSystem.Drives
            ' With ExcludeCDROM True and ThisDriveType CDRom, no drive can match.
            If objDrive.DriveType = ThisDriveType AndAlso If(ExcludeCDROM, objDrive.DriveType <> IO.DriveType.CDRom, True) Then
                ' Entries look like "C:\ (C:\)". The same text goes to the list and to the
                ' returned array.
                sDevice = objDrive.Name & " (" & objDrive.ToString & ")"
                Device &= sDevice & "|"
                ' The returned array is built even when no list is given. List types other than
                ' ListBox and ComboBox are ignored.
                If ListObject Is Nothing Then Continue For
                If TypeOf (ListObject) Is ListBox Then
                    CType(ListObject, ListBox).Items.Add(sDevice)
                ElseIf TypeOf (ListObject) Is ComboBox Then
                    CType(ListObject, ComboBox).Items.Add(sDevice)
                End If
            End If
        Next

        ' Removes the trailing "|". With no matching drive, Split returns a single-element array
        ' holding an empty string, not an empty array.
        If Len(Device) > 0 Then
            Device = Left$(Device, Device.Length - 1)
        End If
        Return Split(Device, "|")
    End Function

#Region " Funktionen für Formverwaltung "

    '''******************************************************************************
    ''' <summary>
    ''' Gibt ein Formular-Objekt zurück, falls dieses noch geöffnet ist und ein bestimmtes Label hat.
    ''' </summary>
    ''' <param name="ThisForm">Name des zugehörigen WINFORMs</param>
    ''' <param name="Caption">Überschrift des WINFORMs, der untersucht werden soll</param>
    ''' <param name="ResultForm">am Rückgabeparameter wird das Objekt übergeben, sofern dieses gefunden wurde; ansonsten Nothing</param>
    ''' <returns>boolscher Wert ob das Objekt existiert oder nicht</returns>
    ''' <remarks>
    ''' Die Methode berücksichtigt nur MDI-Kind-Formulare.
    ''' </remarks>
    Public Function GibForm(ByRef ResultForm As Form, ByVal ThisForm As String, Optional ByVal Caption As String = "") As Boolean         'ok
        ' The name comparison ignores case. Caption is a case-insensitive substring match, and an
        ' empty Caption matches any form. If nothing matches, ResultForm is left as passed.
        Dim i As Form
        Dim Ergebnis As Boolean = False
        If clsRtm.VB6App = False Then
            For Each i In WSStart.MainForm.MdiChildren
                If UCase$(clsRtm.ReflectionValue(i, "Name").ToString) = UCase$(ThisForm) Then
                    If Len(Caption) = 0 OrElse InStr(UCase$(clsRtm.ReflectionValue(i, "Text").ToString), UCase$(Caption)) > 0 Then
                        ResultForm = i
                        Ergebnis = True
                        Exit For
                    End If
                End If
            Next
        Else
            'den VB6 ConnectorClass benutzen
            Dim cn As WSFormUC = WSStart.VB6ConnectorClass(ThisForm, Caption)
            If cn IsNot Nothing Then
                Ergebnis = True
                cn.VB6FormFocus()
            End If
        End If
        Return Ergebnis
    End Function

    '''*****************************************************************************
    ''' <summary>
    ''' Ermittelt und gibt das aktuell aktive Formular zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Die Rückgabe entfällt, wenn das Formular nicht vom Typ <see cref="WSForm">WSForm</see>
    ''' ist. 
    ''' </remarks>
    Public Function GetActiveForm() As WSForm
        Dim PtrFrmForm As IntPtr
        Dim mRetForm As WSForm = Nothing
        If clsRtm.VB6App = False Then
            If WSStart.MainForm.ActiveMdiChild IsNot Nothing AndAlso TypeOf WSStart.MainForm.ActiveMdiChild Is WSForm Then
                mRetForm = DirectCast(WSStart.MainForm.ActiveMdiChild, WSForm)
            End If
        Else
            'die offenen formulare durchsuchen 
            If Form.ActiveForm IsNot Nothing Then
                'ActiveForm enthält nun aktives Formular
                PtrFrmForm = Form.ActiveForm.Handle
                ' Stops at the first form with the active handle. If that form is not a WSForm,
                ' the result stays Nothing.
                For Each frm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                    If frm.Handle = PtrFrmForm Then
                        If TypeOf (frm) Is WSForm Then
                            mRetForm = DirectCast(frm, WSForm)
                        End If
                        Exit For
                    End If
                Next
            End If
        End If
        Return mRetForm
    End Function

#End Region

#Region " Funktionen für Open MDB/ODBC "

    '''******************************************************************************
    ''' <summary>
    ''' Liest die "HelpFelder (HIO)" und die nutzbaren "Listenfelder (CTL)"
    ''' einer Maske in ein WSIO-Array
    ''' </summary>
    ''' <param name="Maske">Maskenname, aus dem die CTL-Eigenschaften einer Maske gelesen werden</param>
    ''' <param name="Felder">WSIO-Array in das ControlListfelder geladen werden</param>
    ''' <param name="AnzahlDS">Übergabeparameter für die Anzahl der Datensätze. Standartwert=0</param>
    ''' <param name="IndexInfo">Übergabeparameter sollte übergeben Nothing werden</param>
    ''' <returns> Die Anzahl der WSListfeldObjekte)</returns>
    ''' <remarks>Interne Verwendung für ListDogFrm.</remarks>
    Public Function ReadCTLFromDB(ByVal Maske As String, ByRef Felder() As WSIO, Optional ByRef AnzahlDS As Integer = 0, Optional ByRef IndexInfo As String = Nothing) As Integer
        'Laden der Tabelle MASKEN
        Dim sql As String = "SELECT * FROM Masken WHERE Name = '" & Replace(Maske, "'", "''") & "'"
        Dim dr As WSDatareader
        Dim IOStr As String
        dr = OpenWorkshopMDB(sql, Nothing, Nothing, Nothing, False, 0)
        If dr IsNot Nothing Then
            ' Only the first matching row is used. OpenWorkshopMDB has already moved the reader
            ' onto it.
            IOStr = dr.Item("IO").ToString
            If Len(IOStr) > 0 Then
                Return CreateIO(IOStr, Felder, AnzahlDS, IndexInfo)
            End If
        End If
        ' Returns 0 when the database cannot be opened or the IO text is empty.
        Return 0
    End Function

    Public Sub CloseWSDB()
        'WICHTIG: Datenbank unbedingt schließen beim Programmende!!!!!!!
        If mConnection IsNot Nothing Then
            ' Errors from Close are swallowed. Dispose and the reset to Nothing always happen, so
            ' the next open builds a new connection.
            Try
                If mConnection.State = ConnectionState.Open Then
                    mConnection.Close()
                End If
            Catch
            Finally
                mConnection.Dispose()
                mConnection = Nothing
            End Try
        End If
    End Sub


    Public Sub CloseWSUserDB()
        'WICHTIG: Datenbank unbedingt schließen beim Programmende!!!!!!!
        If mConnectionUser IsNot Nothing Then
            Try
                If mConnectionUser.State = ConnectionState.Open Then
                    mConnectionUser.Close()
                End If
            Catch
            Finally
                mConnectionUser.Dispose()
                mConnectionUser = Nothing
            End Try
        End If
    End Sub

    Private mUsepath As String
    Private mUsepathUser As String
    Private mConnection As SqliteConnection
    Private mConnectionUser As SqliteConnection

    ''' <summary>
    ''' Disposes the command passed by reference before replacing it. Every command made here is
    ''' bound to mConnection.
    ''' </summary>
    Private Sub CreateSQL(ByVal SQLStatement As String, ByRef Command As SqliteCommand)
        If Command IsNot Nothing Then
            Command.Dispose()
        End If
        Command = New SqliteCommand(SQLStatement, mConnection)
    End Sub

    Private Sub CreateSQLUser(ByVal SQLStatement As String, ByRef Command As SqliteCommand)
        If Command IsNot Nothing Then
            Command.Dispose()
        End If
        Command = New SqliteCommand(SQLStatement, mConnectionUser)
    End Sub

    ''' <summary>
    ''' The 1-based position of the last ORDER BY clause of SQL, in any case; 0 without one.
    ''' </summary>
    Private Function OrderByStart(ByVal SQL As String) As Integer
        Dim OrderMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(SQL, "\bORDER\s+BY\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.RightToLeft)
        Return If(OrderMatch.Success, OrderMatch.Index + 1, 0)
    End Function

    Public Function OpenUserDB(ByVal SQLStatement As String, Optional ByVal Owner As Object = Nothing, Optional ByVal AufrufVon As String = Nothing, Optional ByRef Pfad As String = Nothing, Optional ByVal IgnoreEmpty As Boolean = False, Optional ByRef RecordCount As Integer = 0) As WSDatareader
        Dim Datareader As WSDatareader = Nothing
        Dim Command As SqliteCommand

        Static strDBLocation As String

        ' The path is rebuilt on every call. The connection below is created once and reused until
        ' CloseWSUserDB.
        strDBLocation = clsRtm.MakePath({WSStart.App_DataDir, WSStart.USERMDB})
        If clsRtm.Exist(strDBLocation) = False Then
            clsRtm.WSMsgBox("Die Datei """ & WSStart.USERMDB & """ ist nicht im Verzeichnis """ & _
                    WSStart.App_DataDir & """ vorhanden.", "OpenUserDB", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
            Return Nothing
        Else
            If mConnectionUser Is Nothing Then
                Dim oConn As New SqliteConnection()

                oConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                "Data Source=" & strDBLocation & ";"

                mConnectionUser = oConn
            End If

            Dim LoopFlag As Boolean
            LoopFlag = False
            While LoopFlag = False
                Try
                    If mConnectionUser.State = ConnectionState.Closed Then
                        mConnectionUser.Open()
                    End If
                    LoopFlag = True
                Catch ex As Exception
                    LoopFlag = False
                    Exit While
                End Try
            End While

            If LoopFlag Then

                Command = New SqliteCommand
                ' Ein Datensatz nur zu Statistikzwecken
                '--------------------------------------
                Dim Start As Integer = InStr(UCase$(SQLStatement), "FROM")
                Dim iSQLStatement As String
                If Start > 0 Then
                    iSQLStatement = Mid$(SQLStatement, Start)
                    Start = OrderByStart(iSQLStatement)
                    If Start > 0 Then
                        iSQLStatement = Trim$(Left$(iSQLStatement, Start - 1))
                    End If
                    Try
                        CreateSQLUser("SELECT COUNT(*) " & iSQLStatement, Command)
                        ' If counting fails, RecordCount keeps the value the caller passed in.
                        RecordCount = CInt(Command.ExecuteScalar)
                    Catch ex As Exception
                        'nothing to do
                    End Try
                End If

                CreateSQLUser(SQLStatement, Command)
                ' The reader gets a clone, so the original command can be disposed right away.
                Datareader = New WSDatareader(Command.Clone, RecordCount)
                Command.Dispose()
                Command = Nothing

                ' Pfad receives the path before a start-up caller clears it.
                Pfad = mUsepathUser
                ' Callers whose name starts with "WSSTART" clear the cached path after the read.
                If UCase$(Left$(AufrufVon, 7)) = "WSSTART" Then
                    'Start.InitFormUC oder Start.InitBasicsUC
                    mUsepathUser = String.Empty
                End If
                If Datareader IsNot Nothing Then
                    ' The reader is already on the first row when returned, so callers read it
                    ' without calling Read first.
                    Datareader.Read()
                End If
            End If
        End If


        Return Datareader
    End Function

    Public Function OpenWorkshopMDB(ByVal SQLStatement As String, Optional ByVal Owner As Object = Nothing, Optional ByVal AufrufVon As String = Nothing, Optional ByRef Pfad As String = Nothing, Optional ByVal IgnoreEmpty As Boolean = False, Optional ByRef RecordCount As Integer = 0) As WSDatareader

        Dim Datareader As WSDatareader = Nothing
        Dim Command As SqliteCommand
        Dim TryAgain As Boolean
        Static mPassword As String

        ' The path is looked up once and cached until a "WSSTART" caller clears it.
        If Len(mUsepath) = 0 Then
            mUsepath = SearchMDBPath(AufrufVon)
        End If

        If clsRtm.Exist(clsRtm.MakePath(mUsepath, WSStart.WORKSHOPMDB)) = False Then
            clsRtm.WSMsgBox("Die Datei """ & WSStart.WORKSHOPMDB & """ ist nicht im Verzeichnis """ & mUsepath & """ vorhanden.", "OpenWorkshopDB", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
            Return Nothing
        Else

            ' Decoded on first use and kept in the Static for later calls.
            If Len(mPassword) = 0 Then
                Dim P As New clsWSCrypt

                mPassword = P.FromBase64("BASE64_DB_PASSWORD_PLACEHOLDER", CryptStringFlags.CRYPT_STRING_BASE64)
                P = Nothing
            End If

            If mConnection Is Nothing Then
                Dim oConn As New SqliteConnection()

                oConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                         "Data Source=" & clsRtm.MakePath(mUsepath, WSStart.WORKSHOPMDB) & ";" & _
                                         "Jet OLEDB:Database Password=""" & mPassword & """"

                mConnection = oConn
            End If

            Dim LoopFlag As Boolean
            LoopFlag = False
            While LoopFlag = False
                Try
                    If mConnection.State = ConnectionState.Closed Then
                        mConnection.Open()
                    End If
                    LoopFlag = True
                Catch ex As Exception
                    LoopFlag = False
                    ' On the first open failure, all files with the database's base name (any
                    ' extension) are deleted and the database is fetched again, then the open is
                    ' retried once. A second failure leaves LoopFlag False and the function
                    ' returns Nothing.
                    If TryAgain = False Then
                        TryAgain = True
                        clsRtm.WSKill(clsRtm.MakePath(mUsepath, clsRtm.BaseName(WSStart.WORKSHOPMDB) & ".*"))
                        WSStart.Internet.Update(LCase(clsCommon.PROG_ID), WSStart.WORKSHOPMDB, mUsepath, True)
                    Else
                        'luft raus
                        Exit While
                    End If
                End Try
            End While

            If LoopFlag Then

                Command = New SqliteCommand
                ' Ein Datensatz nur zu Statistikzwecken
                '--------------------------------------
                Dim Start As Integer = InStr(UCase$(SQLStatement), "FROM")
                Dim iSQLStatement As String
                If Start > 0 Then
                    iSQLStatement = Mid$(SQLStatement, Start)
                    Start = OrderByStart(iSQLStatement)
                    If Start > 0 Then
                        iSQLStatement = Trim$(Left$(iSQLStatement, Start - 1))
                    End If
                    ' Unlike OpenUserDB, an error in the count query is not caught here and
                    ' reaches the caller.
                    CreateSQL("SELECT COUNT(*) " & iSQLStatement, Command)
                    RecordCount = CInt(Command.ExecuteScalar)
                End If

                CreateSQL(SQLStatement, Command)

                Datareader = New WSDatareader(Command.Clone, RecordCount)
                Command.Dispose()
                Command = Nothing
                Pfad = mUsepath
                If UCase$(Left$(AufrufVon, 7)) = "WSSTART" Then
                    'Start.InitFormUC oder Start.InitBasicsUC
                    mUsepath = String.Empty
                End If
                If Datareader IsNot Nothing Then
                    Datareader.Read()
                End If
            End If
        End If

        Return Datareader
    End Function

    '''******************************************************************************
    ''' <summary>
    ''' Legt den Input/Outputdatenbereich in einem WSIO-Array ab
    ''' </summary>
    ''' <param name="IOString"></param>
    ''' <param name="IOFeld"></param>
    ''' <param name="AnzahlDS"></param>
    ''' <param name="IndexInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateIO(ByVal IOString As String, ByRef IOFeld() As WSIO, ByRef AnzahlDS As Integer, ByRef IndexInfo As String) As Integer
        ' CRLF is used when present, otherwise CR. Text with LF only stays one line.
        Dim delimStr As String = vbCrLf
        Dim IO() As String
        Dim IOZeile() As String
        Dim i, k, pos, AnzahlIO As Integer
        If InStr(IOString, vbCrLf, CompareMethod.Text) > 0 Then
            delimStr = vbCrLf
        ElseIf InStr(IOString, vbCr, CompareMethod.Binary) > 0 Then
            delimStr = vbCr
        End If

        IO = Split(IOString, delimStr)
        'IO(0) enthält die Maskenüberschrift - egal für die Feldaufschlüsselung
        pos = InStr(IO(0), ",", CompareMethod.Binary)
        AnzahlIO = clsRtm.IntVal(Mid$(IO(0), pos + 1))

        ' Indexes 1..N are filled and index 0 stays unused, so N is also the upper bound.
        ReDim IOFeld(AnzahlIO)
        For i = 1 To AnzahlIO
            ' Splitting into at most 6 parts keeps commas in the caption and help text inside the
            ' sixth part.
            IOZeile = Split(IO(i), ",", 6)
            IOFeld(i) = New WSIO
            With IOFeld(i)
                .Nachkomma = clsRtm.IntVal(IOZeile(0))
                .Zeile = clsRtm.IntVal(IOZeile(1))
                .Spalte = clsRtm.IntVal(IOZeile(2))
                .Laenge = clsRtm.IntVal(IOZeile(3))
                .Typ = clsRtm.IntVal(IOZeile(4))
                'Hilfetext beachten !!!!!
                IOZeile(5) = Replace(IOZeile(5), """", "") 'Anführungszeichen entfernen
                ' Text before the first "@" is the caption and the rest is help. Quotes are
                ' removed first.
                pos = InStr(1, IOZeile(5), "@")
                If pos > 0 Then
                    .Caption = Left$(IOZeile(5), pos - 1)
                    .Hilfe = Mid$(IOZeile(5), pos + 1)
                Else
                    .Caption = IOZeile(5)
                End If
            End With
        Next

        ' After the N field lines, line N+1 gives AnzahlDS as its second value and the number of
        ' index lines as its third.
        If UBound(IO) > AnzahlIO Then
            'Zweite Zeile enthält Anzahl Felder und Anzahl Listenfelder für die Indexdatei
            'Ab Zeile 3 folgen die Indexinfos 3* erste zahl, zweiter zahl, dritte zahl, für Listenfelder
            'Also die Dritte Zeiel enthält schon die erste Zeile des ungefähr erstem Listenfeldes im DS
            'unterscheidung zwischen Maske und UserMaske ist dann Beim laden des DS nötig,
            'Da Char 2 (als Zahl) muss 100 dazugezählt werden
            'vbLF und vbCR bewirken dasselbe als Char lassen sie sich allerdings nicht vergleichen(string sind es!)
            'Hier kann geprüft werden, ob bereits indizes vorhanden sind
            IOZeile = Split(IO(AnzahlIO + 1), ",")
            AnzahlDS = clsRtm.IntVal(IOZeile(1))
            pos = clsRtm.IntVal(IOZeile(2))
            ' IndexInfo is appended to, never reset, so callers pass Nothing or an empty string.
            For i = 1 To pos
                IOZeile = Split(IO(AnzahlIO + i + 1), ",")
                k = 0
                Do
                    ' Each of the three numbers becomes three digits. For example, 5 gives "005"
                    ' and 42 gives "042", while 1234 keeps only "234".
                    IndexInfo &= Right$(CStr(1000 + Val(IOZeile(k))), 3)
                    k += 1
                Loop Until k > 2
            Next
        End If

        Return AnzahlIO

    End Function

    ''' <summary>
    ''' Prüft die MS-Access-Engine in der Registry. Wenn diese nicht vorhanden ist, 
    ''' oder die erstellten MS-Access-Datenbank nicht geöffnet werden kann, dann 
    ''' wird 'AccessDatabaseEngine.exe' bzw. AccessDatabaseEngine_X64.exe nachinstalliert.
    ''' </summary>
    ''' <returns>Boolscher Rückgabewert. True bei erfolgreich durchgeführter Prüfung und ggf. Installation.</returns>
    Public Function CheckAccessEngine() As Boolean
        Dim Conn As SqliteConnection
        Dim TestConn As Boolean
        Dim iLoop As Integer
        Dim ryKey As String
        Dim AccessEngine As String = String.Empty
        Dim x64Installed As Boolean

        ' Without the database file, True is returned and nothing is checked.
        If clsRtm.Exist(WSStart.WORKSHOPDB) Then

            If WSStart.MyApplication.SplashMessage IsNot Nothing Then
                WSStart.MyApplication.SplashMessage = "Kontrolle der Access-Engine"
            End If

            If WSStart.IstIde Then
                ryKey = clsRtm.MakePath("Z:", "Prg-Arbeitsplatz\AccessDatabaseEngine")
            Else
                ryKey = clsRtm.MakePath(WSStart.App.Path, "Prg-Arbeitsplatz\AccessDatabaseEngine")
            End If

            Conn = New SqliteConnection
            Conn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;" & _
                                    "Data Source=" & WSStart.WORKSHOPDB & "; " & _
                                    "Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"

            TestConn = False
            iLoop = 0

            ' Each failed open triggers one install. The first install matches the OS bitness, the
            ' second the other bitness. A third failure shows a message and ends with False.
            Do Until TestConn = True
                Try
                    Conn.Open()
                    TestConn = True
                    CheckAccessEngine = True
                    WSStart.MyApplication.SplashMessage = "Access Engine korrekt installiert"
                Catch ex As Exception
                    CheckAccessEngine = False
                    If clsRtm.ExistFolder(ryKey) Then
                        If iLoop = 0 Then
                            If clsCommon.IsWin64 Then
                                ' Records whether the mso.dll value existed before the x64
                                ' install, so that afterwards only a value the install added is
                                ' deleted.
                                x64Installed = If(Len(clsRtm.RegLesenEx(clsRtm.HKeys.HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Office\14.0\Common\FilesPaths", "mso.dll")) > 0, True, False)
                                AccessEngine = clsRtm.MakePath(ryKey, "AccessDatabaseEngine_X64.exe")
                            Else
                                AccessEngine = clsRtm.MakePath(ryKey, "AccessDatabaseEngine.exe")
                            End If
                        ElseIf iLoop = 1 Then
                            If AccessEngine.Contains("AccessDatabaseEngine_X64.exe") Then
                                AccessEngine = clsRtm.MakePath(ryKey, "AccessDatabaseEngine.exe")
                            Else
                                AccessEngine = clsRtm.MakePath(ryKey, "AccessDatabaseEngine_X64.exe")
                            End If
                        Else
                            'wenn die Versuche erfolglos waren, dann Prozess beenden
                            TestConn = True
                            clsRtm.WSMsgBox("Access-Engine konnte nicht erfolgreich installiert werden. Bitte melden Sie sich bei der Hotline.", "Access-Engine überprüfen", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, ex.Message)
                        End If

                        If TestConn = False Then
                            ProcRunning = True

                            WSStart.MyApplication.SplashMessage = "Access Engine wird nachinstalliert"

                            ' Messages are pumped while waiting so the splash screen stays
                            ' responsive until the installer exits.
                            Proc = Process.Start(AccessEngine, "/quiet /passive")

                            Do
                                clsRtm.DoEvents()
                            Loop While Proc.HasExited = False

                            WSStart.MyApplication.SplashMessage = "Nochmalige Kontrolle der Access-Engine"

                            If AccessEngine.Contains("AccessDatabaseEngine_X64.exe") Then
                                If x64Installed = False Then
                                    'den RegKey aufräumen
                                    If Len(clsRtm.RegLesenEx(clsRtm.HKeys.HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Office\14.0\Common\FilesPaths", "mso.dll")) > 0 Then
                                        clsRtm.RegLoeschenEx(clsRtm.HKeys.HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Office\14.0\Common\FilesPaths", "mso.dll")
                                    End If
                                End If
                            End If

                            iLoop += 1
                        End If
                    Else
                        ' Without the installer folder, nothing is installed and the function
                        ' returns False.
                        TestConn = True
                        clsRtm.WSMsgBox("Verzeichnis '" & ryKey & "' zur Installation der Access-Engine konnte nicht gefunden werden. Bitte melden Sie sich bei der Hotline.", "Access-Engine überprüfen", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, ex.Message)
                    End If
                End Try
            Loop
            Conn.Dispose()
        Else
            Return True
        End If

    End Function

#End Region

    Public Function SearchMDBPath(Optional ByVal AufrufVon As String = Nothing) As String
        Dim sPath As String = String.Empty

        ' In the IDE the shared folder is used only for .mdb names and only if the file exists
        ' there. Otherwise the per-program runtime data folder is used.
        If WSStart.IstIde Then

            If WSStart.WORKSHOPMDB.EndsWith(".mdb") Then
                sPath = "Z:\Gemeinsam\WinDB"
            End If

            If clsRtm.Exist(clsRtm.MakePath(sPath, WSStart.WORKSHOPMDB)) = False Then
                sPath = String.Empty
            End If

        End If

        If Len(sPath) = 0 Then
            sPath = clsRtm.MakePath(clsCommon.RuntimeDataDir, clsCommon.PROG_ID)

            ' The update runs for every caller not starting with "WSSTART". Start-up callers only
            ' fetch the file when it is missing.
            If UCase$(Left$(AufrufVon, 7)) <> "WSSTART" OrElse clsRtm.Exist(clsRtm.MakePath(sPath, WSStart.WORKSHOPMDB)) = False Then
                WSStart.Internet.Update(LCase(clsCommon.PROG_ID), WSStart.WORKSHOPMDB, sPath, True)
            End If

        End If

        Return sPath

    End Function

    Public Function SearchDBPath(Optional ByVal AufrufVon As String = Nothing) As String
        Dim sPath As String = String.Empty

        If WSStart.IstIde Then

            If WSStart.WORKSHOPDB.EndsWith(".db3") Then
                sPath = "Z:\Gemeinsam\WinDB\SQL"
            End If

            If clsRtm.Exist(clsRtm.MakePath(sPath, WSStart.WORKSHOPDB)) = False Then
                sPath = String.Empty
            End If

        End If

        If Len(sPath) = 0 Then
            sPath = clsRtm.MakePath(clsCommon.RuntimeDataDir, clsCommon.PROG_ID)

            ' Same rule as SearchMDBPath. Start-up callers only fetch the file when it is missing.
            If UCase$(Left$(AufrufVon, 7)) <> "WSSTART" OrElse clsRtm.Exist(clsRtm.MakePath(sPath, WSStart.WORKSHOPDB)) = False Then
                WSStart.Internet.Update(LCase(clsCommon.PROG_ID), WSStart.WORKSHOPDB, sPath, True)
            End If

        End If

        Return sPath

    End Function

    ''' <summary>
    ''' Legt eine fehlende Datenbank (workshop.mdb, user.mdb, wssql.db3 sind SQLite-Dateien) aus dem
    ''' Skript "Data\&lt;Basisname&gt;.sql" an, das neben dem Programm liegt.
    ''' </summary>
    ''' <returns>True, wenn die Datenbank hier angelegt wurde.</returns>
    Public Function CreateDBFromScript(ByVal Datei As String) As Boolean
        Dim Skript As String = clsRtm.MakePath(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), "Data", clsRtm.BaseName(Datei) & ".sql")
        If clsRtm.Exist(Datei) OrElse Not clsRtm.Exist(Skript) Then Return False
        clsRtm.CreatePath(clsRtm.PathName(Datei))
        Using Conn As New SqliteConnection("Data Source=" & Datei), Command As New SqliteCommand(File.ReadAllText(Skript), Conn)
            Conn.Open()
            Command.ExecuteNonQuery()
        End Using
        Return True
    End Function

End Module

#End Region
