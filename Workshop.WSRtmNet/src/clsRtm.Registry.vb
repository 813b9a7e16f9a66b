Imports System.Drawing
Imports Microsoft.Win32

Partial Public Module clsRtm

    ''' <summary>
    ''' RekDepExp is the recursion depth of RegExportThis. RegFehlerCount collects subkey errors
    ''' across one whole export and is reset whenever a new export starts at depth 0.
    ''' </summary>
    Private RekDepExp As Integer
    Private RegFehlerCount As Integer

    ''' <summary>
    ''' Blendet das angegebene Menü samt Untermenüs ein oder aus
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <remarks></remarks>
    Private WriteOnly Property MenuItem(ByVal Item As Windows.Forms.ToolStripItem) As Boolean
        Set(value As Boolean)
            ' Only ToolStripMenuItem is handled, and separators and other item types are left
            ' unchanged. Child items are switched first, recursively at any depth, then the item
            ' itself.
            If TypeOf Item Is Windows.Forms.ToolStripMenuItem Then
                For Each atool As Windows.Forms.ToolStripItem In DirectCast(Item, Windows.Forms.ToolStripMenuItem).DropDownItems
                    MenuItem(atool) = value
                Next atool
                Item.Visible = value
                Item.Enabled = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Benennt eine Datei um (oder verschiebt sie in ein anderes 
    ''' Verzeichniss). Kann überladen werden, ist genauso wie VB6-Rename()
    ''' </summary>
    ''' <param name="OldPath">Die Datei, die umbenannt/verschoben werden soll</param>
    ''' <param name="NewPath">Das neue Ziel oder der neue Name</param>        
    Public Sub Name(ByVal OldPath As String, ByVal NewPath As String)
        ' Delegates to the VB Rename function. Its exceptions reach the caller unchanged.
        Rename(OldPath, NewPath)
    End Sub

    ''' <summary>
    ''' Das Sortierverfahren nach Quicksort (schnell, braucht relativ wenig
    ''' Arbeitsspeicher)
    ''' </summary>
    ''' <param name="Von">Startelement des Arrays (meist 1)</param>
    ''' <param name="Bis">Letztes Element des Arrays (meist ARRAY.LENGTH)</param>
    ''' <param name="Sort">Die Klasse, die die Sortierhilfsfunktionen bereitstellt (IGleich, IKleiner, ISub)</param>
    ''' <param name="Zusatz">(Falls noetig) Ein zusaetzliches Array im Vorfeld zu sortieren, 
    ''' tatsaechlich wird es anschliessend genauso sortiert auf wie das Haupt-Array
    ''' (z. B. Eingabe der Eigenschaftsbezeichnungen und Sortierung mittels eines
    ''' gleich langen Array der Eigenschaftswerte)</param>    
    Public Sub Quicksort(ByVal Von As Integer, ByVal Bis As Integer, ByVal Sort As iSortHelper,
                         Optional ByRef Zusatz As Object = Nothing)
        ' Using disposes the sorter even when the sort throws. Zusatz is passed on ByRef, so the
        ' caller's array comes back in the new order.
        Using Qsort As New clsQuicksort()
            Qsort.Quicksort(Von, Bis, Sort, Zusatz)
        End Using
    End Sub

    ''' <summary>
    ''' Druckt den Copyrighttext auf die angegebene Position einer Druckseite
    ''' </summary>
    ''' <param name="Drucker">Referenz zur WSDruck-Klasse</param>
    ''' <param name="Quer">True für Querdruck, False für Senkrechtdruck</param>
    ''' <param name="Zeile24">Gibt an, unter welchem Wert der letzten Zeile 24 der Text gesetzt werden soll. Bei Drucksenkrecht
    ''' 90 mm, sonst 8,96 mm. Wird nichts übergeben oder 0, so wird Zeile 24 abhängig von der Ausrichtung und abhängig von
    ''' wsDrucksenkrecht abhängig gesetzt. Bei Default-Wert ist Drucksenkrecht false und Quer false, so wird die Copyrightzeile
    ''' auf Zeile 24 = 278mm gesetzt. Ist Quer = true, aber wiederum kein Parameter angegeben, dann wird die Copyrightzeile auf
    ''' 196 gesetzt.</param>
    ''' <param name="Zusatztext">(Optionale) Zusatzangabe, die zwischen Copyright-Information und Seitenzähler gedruckt
    ''' wird ("%"+Zusatztext)</param>
    ''' <param name="Drucksenkrecht">Gibt an, ob der Drucker "um die Ecke" druckt. Snow geht nicht nach DIN, neuere HP ist es egal.
    ''' Ist die Druckrichtung bereits durch WSDrucksenkrecht bekannt, so sollte es nicht angegeben werden, da es überschrieben wird.</param>
    ''' <param name="Spalte">Gibt in mm an, auf welche Spalte der Text gesetzt werden soll.</param>
    ''' <remarks>Druckt die Copyrightzeile und den Seitenzähler. Achtung! Der Drucker muss Drittschriftfähig sein! Achtung! Der
    ''' Seitenzähler ist von 1 bis n. Ausserdem muss vorher WSKopfDruck(true,false,false,BRIEF) aufgerufen werden, um Kopf-, 
    ''' Fußbereich sowie Körper festzulegen.</remarks>
    Friend Sub CopyRightDruck(ByVal Drucker As Druck, ByVal Quer As Boolean, Optional ByVal Zeile24 As Double = 0, _
                          Optional ByVal Zusatztext As String = Nothing, Optional ByVal Drucksenkrecht As Boolean = False, _
                          Optional ByVal Spalte As Double = 13)
        'Falls Drucker nicht eingestellt, raus hier.
        If Drucker Is Nothing Then Exit Sub
        'Zeilenabstand (24te Zeile) bestimmen
        If Zeile24 <= 0 Then
            ' Zero or a negative value means not given. It becomes 196 mm in landscape and 278 mm
            ' in portrait.
            If Quer Then : Zeile24 = 196 : Else : Zeile24 = 278 : End If
        End If
        ' The Drucksenkrecht branch prints at Spalte itself, while the other branch prints at
        ' Spalte + 1, so the default 13 becomes 14. A Zusatztext of Nothing joins as an empty
        ' string.
        If Drucksenkrecht Then
            'Copyright drucken
            Drucker.mm(Zeile24, Spalte, clsCommon.Copyright & Zusatztext, 6, Druck.eWSDruckKonstantenVB6.wsNormal, 90)
            'Drittschriftfeld freimachen
            Drucker.mm(Zeile24, Spalte, "   ", 10, Druck.eWSDruckKonstantenVB6.wsNormal, 0)
        Else
            'Normal vom Seitenrand an drucken
            Drucker.mm(Zeile24, Spalte + 1, clsCommon.Copyright & Zusatztext, 7, Druck.eWSDruckKonstantenVB6.wsKursiv, 0)
        End If
    End Sub


    ''' <summary>
    ''' Fügt einen String aus Parts bis zu 10 parts, nicht vorhandene Parameter werden als Leerstring eingefügt.
    ''' </summary>  
    ''' <param name="Parts">Die Teile, aus denen der String zusammengefügt werden soll  
    ''' wenn einer davon nicht gegeben wurde, dann wird er durch ein Leerzeichen ersetzt.
    ''' </param>
    ''' <returns>Der Pfad aus allen übergebenen Parameter</returns>
    ''' <remarks>Verhindert, dass die Nullstrings + zu null summieren.</remarks>
    Public Function MakeString(ByVal ParamArray Parts() As String) As String
        ' Nothing and empty parts are left out entirely, not replaced. For example MakeString("a",
        ' Nothing, "", "b") gives "ab". No parts at all give String.Empty.
        MakeString = String.Empty
        If Parts.Length > 0 Then
            For i As Integer = 0 To Parts.Count - 1
                If Parts(i) IsNot Nothing Then
                    'Leerstrings werden ausgelassen
                    If Len(Parts(i)) > 0 Then
                        MakeString &= Parts(i)
                    End If
                End If
            Next i
        End If
    End Function

    ''' <summary>
    ''' Generiert einen eindeutigen Dateinamen im Pfad des Originals und
    ''' erhöht dann einen Zähler um 1, bis kein Dokument mehr drin liegt
    ''' </summary>
    ''' <param name="OriginalFileName">Gibt den gewünschten Dateinamen und Pfad zurück.</param>
    ''' <returns>Gibt Fullname zurück.</returns>
    ''' <remarks>Achtung: da ein Dateiname verglichen wird, darf 
    ''' Groß/Kleinschreibung nicht unterschieden werden, dies erledigt Exist() automatisch.</remarks>
    Public Function CreateUniqueFileName(ByVal OriginalFileName As String) As String
        ' The first check is against the original name. After that the counter starts at 1. If
        ' "brief.doc" and "brief_1.doc" exist, the result is "brief_2.doc".
        Dim NewFileName As String = OriginalFileName
        Dim Counter As Integer = 1
        Dim AdditionalInformation As String = PathName(OriginalFileName) 'Path für die weitere Bearbeitung sichern
        Dim JustFilename As String = System.IO.Path.GetFileNameWithoutExtension(OriginalFileName)
        Dim InternalFileExtension As String = System.IO.Path.GetExtension(OriginalFileName)
        ' Path.Combine returns the second argument unchanged when it is rooted, so a full
        ' OriginalFileName is tested as given.
        While Exist(System.IO.Path.Combine(AdditionalInformation, NewFileName)) = True
            NewFileName = JustFilename & "_" & Counter & InternalFileExtension
            Counter += 1
        End While
        Return System.IO.Path.Combine(AdditionalInformation, NewFileName)
    End Function

    ''' <summary>
    ''' Verknüpft Pfadangaben (als String-Array der Parts-nummern)
    ''' so, dass es dem Standard entspricht (Achtung: Betriebssystemabhängig!)
    ''' Verhindert, dass die Nullstrings + zu null summieren.
    ''' </summary>
    ''' <param name="Parts">Die Teile, aus denen der String
    ''' zusammengefügt werden soll</param>
    ''' <returns>Der Pfad aus allen übergebenen Parameter</returns>
    ''' <remarks></remarks>
    Public Function MakePath(ByVal ParamArray Parts() As String) As String
        MakePath = String.Empty
        If Parts.Length > 0 Then
            If Parts(0) IsNot Nothing Then
                If Parts(0).Length > 0 Then
                    ' The directory separator is appended after a first part ending in the drive
                    ' separator, so the next part is joined below it.
                    If Parts(0).EndsWith(clsCommon.Sep_Drive) Then
                        Parts(0) &= System.IO.Path.DirectorySeparatorChar
                    End If
                End If
            End If
            For i As Integer = 0 To Parts.Count - 1
                ' Path.Combine throws on null elements, so Nothing becomes "". Because the array
                ' is changed in place, a caller that passed its own array sees these changes.
                If Parts(i) Is Nothing Then Parts(i) = ""
            Next
            ' A later rooted part makes Path.Combine discard all earlier parts.
            MakePath = System.IO.Path.Combine(Parts)
        End If
    End Function

    ''' <summary>
    ''' Dummyprozedur, die das Passswort löscht: überschreibt alle Daten im Feld 
    ''' mit Nullen, dann CLEAR und REDIM
    ''' </summary>    
    ''' <param name="Daten">Das Passwort</param>    
    Public Sub WSErase(ByVal Daten As Array)
        ' Sets every element to its default (0 or Nothing) and keeps the length. Nothing is
        ' ignored.
        If Daten IsNot Nothing Then
            Array.Clear(Daten, 0, Daten.Length)
        End If
    End Sub

    ''' <summary>
    ''' Verknüpft Pfadangaben (als String-Array der Parts-nummern)
    ''' so, dass es dem Standard entspricht (Achtung: Betriebssystemabhängig!)
    ''' </summary>
    ''' <param name="mitcounter">Fügt bei Übergabe "true" einen Zähler hinzu, der automatisch hochzählt.</param>
    ''' <param name="parts">Die Teile, aus denen der String zusammengefügt werden soll</param>
    ''' <returns>Der Pfad aus allen übergebenen Parameter</returns>    
    Public Function MakePath(ByVal mitcounter As Boolean, ByVal ParamArray parts() As String) As String
        Dim filename As String
        filename = MakePath(parts)
        ' MakePath(True, ...) resolves to this overload, and MakePath("a", "b") resolves to the
        ' ParamArray one.
        If mitcounter = True Then
            Return AddCounterToFilename(filename)
        Else
            Return filename
        End If

    End Function

    ''' <summary>
    ''' Sucht nach einer noch freien Zählernummer für DateiXX und gibt das Ergebniss in Filename aus.
    ''' </summary>
    ''' <param name="FileName">Der Original-Pfad: z.B. c:\temp\logo.jpg, welche abgeändert wird zu c:\temp\logo[3].jpg</param>
    ''' <returns>Der neue String (Original wird nicht verändert)</returns>
    ''' <remarks>Existiert die Ziel-Datei noch nicht, so wird der Original-Pfad nicht verändert</remarks>
    Public Function AddCounterToFilename(ByRef FileName As String) As String
        ' The name is returned unchanged when the file does not exist. Otherwise the counter
        ' starts at 1, so c:\temp\logo.jpg gives logo[1].jpg, then logo[2].jpg, and so on.
        ' FileName itself is not assigned.
        If Exist(FileName) Then
            Dim NeuerName As String
            Dim Pfad As String
            Dim Zaehler As Integer = 0
            ' The parameter FileName hides the function of the same name, so the function is
            ' called as clsRtm.FileName. The dot before the extension is inserted when building
            ' the new name.
            Dim Dateiname, Dateiendung As String
            'Dateipfad ermitteln
            Pfad = PathName(FileName)
            'Dateiname ermitteln ohne Pfad und Dateiendung
            Dateiname = clsRtm.FileName(FileName, False)
            'Extension ermitteln         
            Dateiendung = ExtName(FileName)
            Do
                Zaehler += 1
                NeuerName = MakePath(Pfad, Dateiname & "[" & Zaehler & "]." & Dateiendung)
            Loop Until Exist(NeuerName) = False
            Return NeuerName
        Else
            Return FileName
        End If
    End Function

#Region "Registry-Handling"

    ''' <summary>
    ''' Wertet das Segment 1-24 des Windows-Keys aus
    ''' </summary>    
    ''' <param name="Zweig">Der obere Zweig</param>
    ''' <param name="RegView">Der angesprochene Registry-View (Win64, Win32)</param>
    ''' <returns>Der zurückgegebene Teil</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetRegKey(ByVal Zweig As HKeys, Optional RegView As RegistryView = RegistryView.Default) As RegistryKey
        Get
            Dim BaseKey As RegistryKey = Nothing
            ' Values of 0 or less, and members without a Case, return Nothing. Every caller has to
            ' check for Nothing.
            If Zweig > 0 Then
                Select Case Zweig
                    Case HKeys.HKEY_CLASSES_ROOT
                        BaseKey = RegistryKey.OpenBaseKey(RegistryHive.ClassesRoot, RegView)
                    Case HKeys.HKEY_CURRENT_USER
                        BaseKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegView)
                    Case HKeys.HKEY_LOCAL_MACHINE
                        BaseKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegView)
                    Case HKeys.HKEY_USERS
                        BaseKey = RegistryKey.OpenBaseKey(RegistryHive.Users, RegView)
                    Case HKeys.HKEY_PERFORMANCE_DATA
                        BaseKey = RegistryKey.OpenBaseKey(RegistryHive.PerformanceData, RegView)
                End Select
            End If
            Return BaseKey
        End Get
    End Property

    ''' <summary>
    ''' Gibt den Registryeintrag Variable in Subkey aus der 
    ''' Registry zurück
    ''' </summary>
    ''' <param name="Zweig">Die Art/Zweig in der Registry</param>
    ''' <param name="Subkey">Gibt an, in welchem Zweig der Registry der Eintrag 
    ''' gesucht werden soll</param>
    ''' <param name="Variable">Die gesuchte Variable (Der Name des Eintrags)</param>
    ''' <returns>Den Inhalt der Variablen</returns>    
    Public Function RegLesen(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String) As String
        ' Relative names are placed under Software\Workshop of the chosen hive, so "Optionen"
        ' reads Software\Workshop\Optionen.
        If Left(Subkey, Len("\")) <> "\" Then Subkey = "\" & Subkey
        RegLesen = RegLesenEx(Zweig, "Software\Workshop" & Subkey, Variable)
    End Function

    Public Function RegLesenEx(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String) As String
        Return RegLesenEx(Zweig, Subkey, Variable, RegistryView.Default)
    End Function

    ''' <summary>
    ''' Returns String.Empty if the hive, key or value is missing. Values are returned as their
    ''' ToString text.
    ''' </summary>
    Public Function RegLesenEx(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String, ByVal RegView As RegistryView) As String
        Dim SchluesselObj As RegistryKey
        RegLesenEx = String.Empty
        SchluesselObj = GetRegKey(Zweig, RegView)
        If SchluesselObj IsNot Nothing Then
            SchluesselObj = SchluesselObj.OpenSubKey(Subkey, False)
            If SchluesselObj IsNot Nothing Then
                If SchluesselObj.GetValue(Variable) IsNot Nothing Then
                    RegLesenEx = SchluesselObj.GetValue(Variable, Nothing).ToString
                    ' Boolean text is normalized case-insensitively to the VB numbers "0" and
                    ' "-1", matching what RegSchreibenEx stores.
                    Select Case RegLesenEx.ToUpper
                        Case "FALSE", "FALSCH"
                            RegLesenEx = "0"
                        Case "WAHR", "TRUE"
                            RegLesenEx = "-1"
                        Case Else
                            'Das ist in Reinform aus Win32-Programmen geschrieben.
                    End Select
                End If
                SchluesselObj.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Schreibt Inhalt der Variablen Inhalt im Subkey Subkey
    ''' in die Registry. Vorher wird geprüft, ob eine alte Version
    ''' von Inhalt in der Registry existiert und überschrieben wird.
    ''' </summary>
    ''' <param name="Zweig">Die Art / Zweig in der Registry</param>
    ''' <param name="Subkey">Gibt an, in welchem Zweig der Registry der 
    ''' Eintrag geschrieben werden soll</param>
    ''' <param name="Variable">Die zu schreibende Variable (Der Name des Eintrags)</param>
    ''' <param name="Inhalt">Der zu schreibende Inhalt der Variable</param>    
    Public Sub RegSchreiben(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String, ByVal Inhalt As Boolean)
        If Left(Subkey, Len("\")) <> "\" Then Subkey = "\" & Subkey
        RegSchreibenEx(Zweig, "Software\Workshop" & Subkey, Variable, CStr(Inhalt))
    End Sub
    ''' <summary>
    ''' CStr uses the current culture, so 1.5 is stored as "1,5" under a German culture. Reading it
    ''' back must use the same culture.
    ''' </summary>
    Public Sub RegSchreiben(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String, ByVal Inhalt As Double)
        If Left(Subkey, Len("\")) <> "\" Then Subkey = "\" & Subkey
        RegSchreibenEx(Zweig, "Software\Workshop" & Subkey, Variable, CStr(Inhalt))
    End Sub
    Public Sub RegSchreiben(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String, ByVal Inhalt As String)
        If Left(Subkey, Len("\")) <> "\" Then Subkey = "\" & Subkey
        RegSchreibenEx(Zweig, "Software\Workshop" & Subkey, Variable, Inhalt)
    End Sub
    Public Sub RegSchreiben(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String, ByVal Inhalt As Integer)
        If Left(Subkey, Len("\")) <> "\" Then Subkey = "\" & Subkey
        RegSchreibenEx(Zweig, "Software\Workshop" & Subkey, Variable, CStr(Inhalt))
    End Sub

    ''' <summary>
    ''' Schreibt Inhalt der Variablen Inhalt 
    ''' in die Registry. 
    ''' </summary>
    ''' <param name="Zweig">Die Art / Zweig in der Registry</param>
    ''' <param name="Subkey">Gibt an, in welchem Zweig der Registry der 
    ''' Eintrag geschrieben werden soll</param>
    ''' <param name="Variable">Die zu schreibende Variable (Der Name des Eintrags)</param>
    ''' <param name="Inhalt">Der zu schreibende Inhalt der Variable</param>
    ''' <returns>True wenn geschrieben wurde.</returns>
    Public Function RegSchreibenEx(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String, ByVal Inhalt As String) As Boolean
        Return RegSchreibenEx(Zweig, Subkey, Variable, Inhalt, RegistryView.Default)
    End Function

    ''' <summary>
    ''' Schreibt Inhalt der Variablen Inhalt 
    ''' in die Registry. 
    ''' </summary>
    ''' <param name="Zweig">Die Art / Zweig in der Registry</param>
    ''' <param name="Subkey">Gibt an, in welchem Zweig der Registry der 
    ''' Eintrag geschrieben werden soll</param>
    ''' <param name="Variable">Die zu schreibende Variable (Der Name des Eintrags)</param>
    ''' <param name="Inhalt">Der zu schreibende Inhalt der Variable</param>
    ''' <param name="RegView">Inhalt des angesprochenen Registry-Views</param>
    ''' <returns>True wenn geschrieben wurde.</returns>
    Public Function RegSchreibenEx(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String, ByVal Inhalt As String, ByVal RegView As RegistryView) As Boolean
        Dim BaseKey As RegistryKey = GetRegKey(Zweig, RegView)
        ' In VB, comparing with Nothing is also true for "", so both Nothing and "" end up as
        ' String.Empty.
        If Inhalt = Nothing Then Inhalt = String.Empty 'Falls übergebener Inhalt = null, gleich erzeugen...
        If BaseKey IsNot Nothing Then
            If Len(Inhalt) > 0 Then
                Select Case Inhalt.ToUpper
                    Case "FALSE", "FALSCH"
                        Inhalt = "0"
                    Case "WAHR", "TRUE"
                        Inhalt = "-1"
                    Case String.Empty
                        Inhalt = vbNullChar
                    Case Else
                        'Das ist in Reinform aus Win32-Programmen geschrieben. Keine Umrechnung nötig
                End Select
            End If
            ' Everything is stored as REG_SZ because SetValue gets a string. Any exception, such
            ' as denied access, is swallowed and the function returns False.
            Try
                ' Opened writable. If it is missing, CreateSubKey creates it together with any
                ' missing parent keys.
                Dim sk As RegistryKey = BaseKey.OpenSubKey(Subkey, True)
                If sk Is Nothing Then
                    sk = BaseKey.CreateSubKey(Subkey)
                End If
                If sk IsNot Nothing Then
                    sk.SetValue(Variable, Inhalt)
                    sk.Close()
                    RegSchreibenEx = True
                End If
            Catch exx As Exception

            End Try
        End If
    End Function

    ''' <summary>
    ''' Akzeptiert ausnahmsweise auch Pfade. Ansonsten fehlerhaft
    ''' </summary>    
    ''' <param name="Key">Erwartet einen Registry-Keystring (ohne Value, nur Key)</param>
    Public ReadOnly Property RegKeyFromString(ByVal Key As String) As RegistryKey
        Get
            Dim Zweig As String
            Dim Subzweig As Integer
            Dim Zwischenf As clsRtm.HKeys
            Dim Regkey As RegistryKey = Nothing
            ' The string must start with a member name of HKeys, optionally after one leading
            ' backslash. For example "HKEY_CURRENT_USER\Software\Workshop" opens Software\Workshop
            ' under the current user.
            If Left(Key, 1) = "\" Then
                Key = Key.Substring(1)
            End If
            Subzweig = Key.IndexOf("\")
            ' A string without a backslash after the hive name, such as "HKEY_CURRENT_USER" alone,
            ' returns Nothing.
            If Subzweig > 0 Then
                Zweig = Key.Substring(0, Subzweig)
                Key = Key.Substring(Subzweig + 1)
                Try
                    ' Enum.Parse is case sensitive here, and a name that is not in HKeys throws.
                    ' The Catch turns that into Nothing.
                    Zwischenf = CType([Enum].Parse(GetType(HKeys), Zweig), HKeys)
                    Regkey = RegKeyFromString(Zwischenf, Key)
                Catch ex As Exception
                    Regkey = Nothing
                    'Undefinierter Key - kein gültliger Subkey
                End Try
            End If
            Return Regkey
        End Get
    End Property

    ''' <summary>
    ''' Gibt einen Key aus der Registry nach Stringform zurück
    ''' </summary>    
    ''' <param name="Key">Erwartet einen Registry-Keystring (ohne Value, nur Key)</param>
    Public ReadOnly Property RegKeyFromString(ByVal Zweig As clsRtm.HKeys, ByVal SubKey As String) As RegistryKey
        Get
            ' The subkey is opened writable in the default view. The caller owns the returned key
            ' and should dispose it. The result is Nothing if the hive or key is missing.
            Dim CurKey As RegistryKey = GetRegKey(Zweig)
            If CurKey IsNot Nothing Then
                CurKey = CurKey.OpenSubKey(SubKey, True)
            End If
            Return CurKey
        End Get
    End Property

    ''' <summary>
    ''' Löscht einen Wert oder eine Pegistry aus der Registry
    ''' </summary>
    ''' <param name="Zweig">Gibt an, in welchem Zweig der Registry 
    ''' die Variable gelöscht werden soll</param>
    ''' <param name="Subkey">Gibt an, in welchem Schlüssel der Registry 
    ''' die Variable gelöscht werden soll</param>    
    Public Sub RegLoeschen(ByVal Zweig As HKeys, ByVal Subkey As String)
        RegLoeschen(Zweig, Subkey, String.Empty)
    End Sub
    Public Sub RegLoeschen(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String)
        ' An empty Subkey still becomes "Software\Workshop\". With an empty Variable, the
        ' key-level delete in RegLoeschenEx then applies to that path.
        If Left(Subkey, Len("\")) <> "\" Then Subkey = "\" & Subkey
        RegLoeschenEx(Zweig, "Software\Workshop" & Subkey, Variable, RegistryView.Default)
    End Sub
    Public Sub RegLoeschenEx(ByVal Zweig As HKeys, ByVal Subkey As String)
        RegLoeschenEx(Zweig, Subkey, String.Empty, RegistryView.Default)
    End Sub
    Public Sub RegLoeschenEx(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String)
        RegLoeschenEx(Zweig, Subkey, Variable, RegistryView.Default)
    End Sub
    ''' <summary>
    ''' Löscht einen Wert oder eine Pegistry aus der Registry
    ''' </summary>
    ''' <param name="Zweig">Gibt an, in welchem Zweig der Registry die Variable gelöscht werden soll</param>
    ''' <param name="Subkey">Gibt an, in welchem Schlüssel der Registry die Variable gelöscht werden soll</param>
    ''' <param name="Variable">Wird der Parameter Variable übergeben, so wird nur dieser innerhalb Subkey gelöscht,
    ''' ansonsten wird die gesamte Subkey rekursiv gelöscht.</param>
    ''' <param name="RegView">Inhalt des angesprochenen Registry-Views</param>
    ''' <remarks></remarks>
    Public Sub RegLoeschenEx(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal Variable As String, ByVal RegView As RegistryView)
        Dim BaseKey As RegistryKey = GetRegKey(Zweig, RegView)
        If BaseKey IsNot Nothing Then
            ' An empty Subkey does nothing, so the hive root itself is never deleted here.
            If Len(Subkey) > 0 Then
                If Len(Variable) > 0 Then
                    'Value-Level
                    BaseKey = BaseKey.OpenSubKey(Subkey, True)
                    ' DeleteValue with False does not throw when the value is missing.
                    If BaseKey IsNot Nothing Then BaseKey.DeleteValue(Variable, False)
                Else
                    'Key-Level
                    BaseKey.DeleteSubKeyTree(Subkey, False)
                End If
                If BaseKey IsNot Nothing Then BaseKey.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exportiert einen Registry-Baum in eine Regedit-kompatible Datei. Es ist 
    ''' möglich, einen Zweig (auch die ganze Registry) zu exportieren.
    ''' </summary>
    ''' <param name="Zweig">Der Startzweig, ab dem exportiert werden soll</param>
    ''' <param name="Key">Der Zweig, der exportiert werden soll (leer, für die gesamte Registry)</param>
    ''' <param name="Datei">Die Exportdatei</param>
    ''' <remarks>Dies ist eine rekursive Funktion: Änderungen am Code nur
    ''' mit sehr großer Vorsicht vornehmen!</remarks>
    Public Sub RegExport(ByVal Zweig As clsRtm.HKeys, ByVal Key As String, ByVal Datei As String)
        On Error Resume Next
        ' On Error Resume Next covers the whole export, so a failure in opening, writing or
        ' closing is skipped silently.
        Dim BasisKey As RegistryKey = GetRegKey(Zweig)
        Dim HauptKey As RegistryKey = Nothing
        If BasisKey IsNot Nothing Then HauptKey = BasisKey.OpenSubKey(Key, False)
        If HauptKey IsNot Nothing Then
            Dim Writer As System.IO.StreamWriter = OpenWrite(Datei)
            If Writer IsNot Nothing Then
                ' The first line is the "REGEDIT4" format header, which RegImport reads and skips.
                WS_Print(Writer, "REGEDIT4")
                RegExportThis(HauptKey, Writer)
                WS_Close(Writer)
            End If
            HauptKey.Dispose()
            HauptKey = Nothing
        End If
        On Error GoTo 0
    End Sub

    Private Sub RegExportThis(ByVal RKey As RegistryKey, ByVal File As System.IO.StreamWriter)
        Dim IKey As Integer
        Dim Zwischenf As String = String.Empty
        Dim V As String
        Dim SubKey As RegistryKey
        If RKey Is Nothing Then Exit Sub
        ' The error count is reset only at the outermost call. RekDepExp then tells the outermost
        ' call apart from recursive ones, so the message below appears once per export.
        If RekDepExp = 0 Then RegFehlerCount = 0
        RekDepExp += 1 'Rekursionstiefenzähler erhöhen
        WS_Print(File, Nothing)
        ' RKey.Name holds the full path including the hive name, for example
        ' "HKEY_CURRENT_USER\Software\Workshop". On import, RegKeyFromString maps that first
        ' segment back through the HKeys enum names.
        WS_Print(File, "[" & RKey.Name & "]")
        Dim Variable As String
        Dim Suchen As Object
        Dim Value As RegistryValueKind
        Dim A As String
        ' Each value is written as one .reg line, with its format picked by RegistryValueKind.
        ' Kinds with no Case of their own write no line, and the export goes on with the next
        ' name.
        For Each Variable In RKey.GetValueNames
            ' === Wert lesen ===
            On Error Resume Next
            Suchen = RKey.GetValue(Variable, Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames)
            Value = RKey.GetValueKind(Variable)
            On Error GoTo 0
            ' === Speichern ===
            Select Case Value
                ' === String ===
                Case RegistryValueKind.String
                    If Len(Variable) = 0 Then 'Hat der Eintrag keine Bezeichnung, so ist es der (Default)-Wert
                        A = "@=" & Chr(34)
                    Else
                        A = Chr(34) & Variable & Chr(34) & "=" & Chr(34)
                    End If
                    ' Backslashes are escaped as \\ and double quotes as \". A value with no name is the key's
                    ' (Default) value and is written as @=.
                    WS_Print(File, A & Replace$(Replace$(Suchen.ToString, "\", "\\"), """", "\""") & Chr(34))
                    ' === DWORD ===
                Case RegistryValueKind.DWord
                    ' Pads the hex to 8 digits, so 255 gives "dword:000000FF". A negative Integer
                    ' gives all 8 digits, for example -1 gives "FFFFFFFF".
                    WS_Print(File, Chr(34) & Variable & Chr(34) & "=dword:" & Right$(New String("0"c, 7) & UCase$(Hex$(Suchen)), 8))
                    ' === HEX/Binärdaten ===
                Case RegistryValueKind.Binary
                    A = Chr(34) & Variable & Chr(34) & "=hex:"
                    Dim Bytes As Byte() = CType(Suchen, Byte())
                    ' Each byte becomes two uppercase hex digits, joined by commas. For example
                    ' {1, 171} gives "hex:01,AB".
                    If Bytes.Length > 0 Then A &= Right$("0" & UCase$(Hex$(Bytes(0))), 2)
                    For IKey = 1 To UBound(Bytes)
                        A &= "," & Right$("0" & UCase$(Hex$(Bytes(IKey))), 2)
                    Next IKey
                    WS_Print(File, A)
                Case RegistryValueKind.ExpandString, RegistryValueKind.MultiString
                    ' The enum is joined as its number, so ExpandString gives "hex(2):" and
                    ' MultiString gives "hex(7):". RegSplit accepts exactly these two spellings on
                    ' import.
                    A = Chr(34) & Variable & Chr(34) & "=hex(" & Value & "):"
                    If Value = RegistryValueKind.MultiString Then 'Array
                        Dim Werte As String() = CType(Suchen, String())
                        Zwischenf = String.Empty
                        For IKey = 0 To Werte.Length - 1
                            ' MultiString entries are joined with NUL and the trailing NUL is cut
                            ' off. For example {"a","b"} becomes "a" NUL "b".
                            Zwischenf &= CType(Suchen, String())(IKey) & Chr(0)
                        Next
                        If Len(Zwischenf) > 0 Then
                            Zwischenf = Left(Zwischenf, Zwischenf.Length - 1)
                        End If
                    Else 'String mit Expansion
                        Zwischenf = Suchen
                    End If
                    ' These bytes use the ANSI code page of Encoding.Default. RegImport decodes
                    ' them with the reader's CurrentEncoding, so both sides must use the same
                    ' encoding or the text changes.
                    Dim Bytes As Byte() = System.Text.Encoding.Default.GetBytes(Zwischenf)
                    If Bytes.Length > 0 Then A &= Right$("0" & UCase$(Hex$(Bytes(0))), 2)
                    For IKey = 1 To UBound(Bytes)
                        A &= "," & Right$("0" & UCase$(Hex$(Bytes(IKey))), 2)
                    Next IKey
                    WS_Print(File, A)
                Case Else
                    If WSStart.IstIde Then Stop
            End Select
        Next
        On Error Resume Next
        If RKey.SubKeyCount > 0 Then
            ' An error while opening or exporting a subkey jumps to Fehler. There it is counted,
            ' and the loop resumes with the next subkey name.
            On Error GoTo Fehler
            For Each V In RKey.GetSubKeyNames()
                SubKey = RKey.OpenSubKey(V, False)
                RegExportThis(SubKey, File)
                If SubKey IsNot Nothing Then SubKey.Close()
            Next
        End If
        RekDepExp -= 1 'Rekursionstiefenzähler verringern
        ' The message is shown only after returning to depth 0, and only if at least one subkey
        ' failed.
        If RekDepExp <= 0 Then
            If RegFehlerCount > 0 Then
                WSMsgBox("Beim Sichern der Registry sind " & CStr(RegFehlerCount) & " Fehler aufgetreten." & vbCr & "Dies bedeutet in der Regel, dass bei einer Rückspeicherung eventuell einige Benutzereinstellungen nicht die letzte Einstellung behalten." & vbCr & vbCr & "Das Problem kann durch andere Software (wie z. B. Virenscanner) verursacht sein, wenn der Zugriff auf die Registry überwacht und/oder blockiert wird." & vbCr & vbCr & "Die Datensicherung ist trotzdem vollständig in Bezug auf Ihre Daten als Gerichtsvollzieher.", "Sicherung", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
            End If
        End If
        Exit Sub
Fehler:
        ' The failed subkey is dropped. Resume Next continues right after the statement that
        ' failed.
        RegFehlerCount += 1
        If SubKey IsNot Nothing Then SubKey.Close()
        SubKey = Nothing
        Resume Next
    End Sub


    ''' <summary>
    ''' Importiert Regedit-kompatible Dateien
    ''' </summary>
    ''' <param name="Datei">Die zu importierende Datei</param>
    ''' <remarks></remarks>
    Public Sub RegImport(ByVal Datei As String)
        Dim A, b As String
        Dim Rdr As System.IO.StreamReader
        Dim CurKey As RegistryKey = Nothing
        Dim Variable As String = String.Empty
        Dim vType As RegistryValueKind
        Dim Value As Object = Nothing
        '
        ' Datei öffnen, prüfen,ob brauchbar
        Rdr = OpenRead(Datei)
        If Rdr IsNot Nothing Then 'Prüfen, ob Aufruf erfolgreich
            On Error GoTo ImportFehler
            Dim Splashtext As String = WSStart.MyApplication.SplashMessage
            ' The first line is read as the header and discarded without checking its content.
            If Not WS_Eof(Rdr) Then
                'Header überlesen
                A = WS_LineInput(Rdr)
                'Bis zum Ende-EOF importieren
                Do Until WS_Eof(Rdr)
                    If Splashtext.Length > 0 Then
                        ' Position comes from the underlying stream, which the reader fills ahead
                        ' in blocks, so the percentage is approximate. For example 512 of 2048
                        ' bytes shows 25%.
                        WSStart.MyApplication.SplashMessage = Splashtext & " (" & (Rdr.BaseStream.Position * 100) \ Rdr.BaseStream.Length & "%)"
                    End If
                    ' A line ending in "\" continues on the next line. For example "hex:01,02,\"
                    ' followed by "03" is joined to "hex:01,02,03".
                    A = Trim(WS_LineInput(Rdr))

                    'Zeilenumbrüche berücksichtigen
                    Do While Right(A, 1) = "\" AndAlso Not WS_Eof(Rdr)
                        b = Trim(WS_LineInput(Rdr))
                        A = Left$(A, Len(A) - 1) & b
                    Loop
                    If Len(A) > 0 Then
                        If Left$(A, 1) = "[" Then 'Schlüssel anlegen
                            If CurKey IsNot Nothing Then CurKey.Close()
                            CurKey = Nothing
                            A = Mid$(A, 2, Len(A) - 2) 'String-Ende ")" und Anfang "(" weg
                            ' Keys starting with "-" are not deleted. CurKey stays Nothing, so the
                            ' values that follow them are skipped as well.
                            If Left$(A, 1) <> "-" Then
                                CurKey = RegCreateKey(A) 'Key anlegen
                            Else
                                'Funktion nicht mehr langer unterstützt
                            End If
                        Else 'Wert eintragen
                            ' Value lines before any key line, or under a key that could not be
                            ' created, are ignored.
                            If CurKey IsNot Nothing Then
                                If InStr(A, "ZustellPLZVon") > 0 Then
                                    If WSStart.IstIde Then
                                        Stop
                                    End If
                                End If
                                Variable = String.Empty
                                Value = Nothing
                                vType = RegSplit(A, Variable, Value)
                                On Error Resume Next
                                If Len(Variable) > 0 Then
                                    CurKey.DeleteValue(Variable, False)
                                    If Value IsNot Nothing Then
                                        If vType = RegistryValueKind.ExpandString OrElse vType = RegistryValueKind.MultiString Then
                                            ' Bytes of hex(2) and hex(7) are decoded to text and
                                            ' every trailing NUL is removed. MultiString is then
                                            ' split on NUL, so "a" NUL "b" NUL NUL gives
                                            ' {"a","b"}.
                                            Value = Rdr.CurrentEncoding.GetString(Value)
                                            'Remove last NUL-char of expanded String, QT!
                                            While CStr(Value).EndsWith(vbNullChar)
                                                Value = CStr(Value).Substring(0, CStr(Value).Length - 1)
                                            End While
                                            If vType = RegistryValueKind.MultiString Then
                                                Value = CStr(Value).Split(vbNullChar)
                                            End If
                                        End If
                                        ' The kind is given explicitly so that DWORD, binary and
                                        ' expand strings keep their type rather than being written
                                        ' as REG_SZ.
                                        CurKey.SetValue(Variable, Value, vType) 'Value schreiben
                                    End If
                                Else
                                    'Somit wird das Set des Standardwertes ermöglicht.
                                    CurKey.SetValue("", Value)
                                End If
                                On Error GoTo ImportFehler
                            End If
                        End If
                    End If
                Loop
                If CurKey IsNot Nothing Then CurKey.Close()
                CurKey = Nothing
            End If
            WS_Close(Rdr)
        Else
            ' A file that could not be opened raises FileNotFoundException carrying the file name.
            ' An empty file simply imports nothing.
            Throw New System.IO.FileNotFoundException(Nothing, Datei)
        End If
        Exit Sub
ImportFehler:
        If CurKey IsNot Nothing Then CurKey.Close()
        WS_Close(Rdr)
        Throw Err.GetException()
    End Sub

    Private Function RegCreateKey(ByVal Key As String) As RegistryKey
        On Error Resume Next
        Dim ZielKey As RegistryKey
        ' First tries to open the full path. If it is missing, the parent (from PathName) is
        ' created recursively and the last segment (from FileName) is created under it. Errors are
        ' suppressed and yield Nothing.
        ZielKey = RegKeyFromString(Key)
        If ZielKey Is Nothing Then
            Dim ElternKey As RegistryKey = RegCreateKey(PathName(Key))
            If ElternKey IsNot Nothing Then
                ZielKey = ElternKey.CreateSubKey(FileName(Key, False))
                ElternKey.Close()
            End If
        End If
        Return ZielKey
    End Function

    Private Function RegSplit(ByVal A As String, ByRef Key As String, ByRef Value As Object) As RegistryValueKind
        'Input validate = Klammern entfernt
        Dim CodeData() As Byte
        Dim CodePos As Integer
        Dim i, S As String
        Dim Pos As Integer
        ' For a quoted name the search looks for `"=`, so an "=" inside the name does not split
        ' it. The +1 makes Pos point at the "=". For example `"Farbe"="rot"` gives Key "Farbe" and
        ' Value "rot".
        If Left$(A, 1) = Chr(34) Then
            Pos = InStr(A, """=") + 1
        Else
            Pos = InStr(A, "=")
        End If
        If Pos > 0 Then
            'Key suchen
            Key = Trim$(Left$(A, Pos - 1))
            'Value suchen
            S = Trim$(Mid$(A, Pos + 1))
            'Feststellen ob Key in "'s eingeschlossen ist...
            If Left$(Key, 1) = Chr(34) Then
                Key = Mid$(Key, 2, Len(Key) - 2)
            End If
            'Default-Values freigeben
            If Key = "@" Then Key = ""
            'Feststellen ob Value in "'s in Anführungszeichen gesetzt ist
            If Len(S) Then
                If Left$(S, 1) = Chr(34) Then
                    If Len(S) > 1 Then
                        ' Removes the outer quotes and undoes \\ and \". An empty quoted value
                        ' ("") gives an empty string.
                        Value = Replace(Replace(Mid$(S, 2, Len(S) - 2), "\\", "\"), "\""", """") & ""
                    End If
                    Return RegistryValueKind.String
                Else
                    Pos = InStr(S, ":")
                    If Pos Then
                        i = UCase$(Left$(S, Pos - 1))
                        S = Mid$(S, Pos + 1)
                        Select Case i
                            Case "DWORD"
                                Value = CInt("&h" & S)
                                Return RegistryValueKind.DWord
                            Case "HEX", "HEX(7)", "HEX(2)"
                                Dim HexSplit As String() = Microsoft.VisualBasic.Split(S, ",")
                                If Len(S) = 0 Then HexSplit = New String() {}
                                ReDim CodeData(UBound(HexSplit))
                                For CodePos = 0 To UBound(HexSplit)
                                    CodeData(CodePos) = CByte("&h" & HexSplit(CodePos))
                                Next CodePos
                                ' Plain "HEX" has no number, so Type stays Unknown (0) and is
                                ' turned into Binary. "HEX(2)" and "HEX(7)" keep ExpandString and
                                ' MultiString.
                                Dim Type As Integer = IntVal(Mid(i, 5))
                                If Type = RegistryValueKind.Unknown Then Type = RegistryValueKind.Binary
                                Value = CodeData
                                Return Type
                            Case Else
                                Return RegistryValueKind.Unknown
                        End Select
                    Else
                        Return RegistryValueKind.Unknown
                    End If
                End If
            Else
                Value = Nothing
                ' "name=" with no data gives Nothing and RegistryValueKind.None. RegImport then
                ' writes nothing for that line.
                Return RegistryValueKind.None
            End If
        End If
    End Function

    Public Property BoolOption(ByVal SubKey As String, ByVal OptName As String) As Boolean
        'Fragt eine Option aus dem Optionsbereich ab, wenn nicht existent - defaultwert
        Get
            Dim sReg As String = RegLesen(HKeys.HKEY_CURRENT_USER, SubKey, OptName)
            ' Reading only the first two characters keeps "-1" whole. "-1" or any non-zero number
            ' counts as True, while "0", empty or a missing value count as False. The setter
            ' stores CInt(True) as "-1".
            BoolOption = (Val(Left(sReg, 2)) <> 0)
        End Get
        Set(ByVal newvalue As Boolean)
            'Setzen einer Boolean-Variable in der Registry (sowohl Empty/Null sind False)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, SubKey, OptName, CStr(CInt(newvalue)))
        End Set
    End Property

    Public Property BoolOption(ByVal Zweig As HKeys, ByVal Subkey As String, ByVal OptName As String) As Boolean
        'Fragt eine Option aus dem Optionsbereich ab, wenn nicht existent - defaultwert
        Get
            ' Reads the full Subkey path as given, without the Software\Workshop prefix that the
            ' two-argument overload adds.
            Dim sReg As String = RegLesenEx(Zweig, Subkey, OptName)
            BoolOption = (Val(Left(sReg, 2)) <> 0)
        End Get
        Set(ByVal newvalue As Boolean)
            RegSchreibenEx(Zweig, Subkey, OptName, CInt(newvalue).ToString)
        End Set
    End Property

#End Region

End Module
