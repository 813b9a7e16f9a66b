Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Xml.XPath
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports Workshop
Imports Workshop.WSRtmNet.MS.API
Imports Workshop.WSRtmNet.MS.WindowsAPICodePack.Dialogs

Partial Public Module clsRtm

#Region "Member"
#End Region

#Region "Funktionen"
#Region "Sonstige"
    Private Const SHGSI_ICON As Int32 = &H100

#End Region


    ''' <summary>
    ''' Walks the menu recursively through all drop-down levels. Every item that is not a separator
    ''' must be a ToolStripMenuItem, or the cast throws.
    ''' </summary>
    Private Sub ChangeMenuText(ByVal Items As System.Windows.Forms.ToolStripItemCollection)
        If Items Is Nothing Then Exit Sub

        For Each miZeile As ToolStripItem In Items
            miZeile.Text = CreateDefaultText(miZeile.Text)
            If TypeOf miZeile Is ToolStripSeparator Then
            Else
                ChangeMenuText(DirectCast(miZeile, ToolStripMenuItem).DropDownItems)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Parses Args with ArgsToDict. Unless Substitute is False, it then replaces the Object and
    ''' Value lists with entries taken from the active form.
    ''' </summary>
    Function ConvertToDict(Args As [Object], Optional Substitute As Boolean = True) As Dictionary(Of String, Object)
        ConvertToDict = ArgsToDict(Args)
        'Wir machen nur ein Substitute beim Aufruf über den UI-Thread
        If Substitute Then DoSubstitute(ConvertToDict)
    End Function

    ''' <summary>
    ''' Expands the comma-separated names in the "Object" and "Value" entries into one entry per
    ''' name, looked up on the active form, then removes the two list entries. With no active form,
    ''' Args is left unchanged.
    ''' </summary>
    Private Sub DoSubstitute(ByRef Args As Dictionary(Of String, Object))
        'Wert|Object einsetzen
        Dim Objname As String
        Dim Wert As String
        Dim Frm As WSForm = Nothing
        Dim NeuerWert As Object
        Dim Fehler As Boolean
        Dim EndPosi As Integer

        Frm = GetActiveForm()
        If Frm IsNot Nothing Then

            If Args.ContainsKey("Object") Then
                Objname = CType(Args.Item("Object"), String)

                Do
                    ' Splits off the next comma-separated name and trims it. Empty pieces are
                    ' skipped, so "a, b,,c" yields a, b and c.
                    EndPosi = InStr(Objname, ",")
                    If EndPosi = 0 Then EndPosi = Len(Objname) + 1
                    Wert = Trim(Left(Objname, EndPosi - 1))
                    Objname = Mid(Objname, EndPosi + 1)
                    ' The name FORM, in any case, maps to the form itself instead of a looked-up
                    ' object.
                    If Wert.ToUpper.Equals("FORM") Then
                        Args.Add(Wert, Frm)
                    Else
                        If Wert.Length > 0 Then
                            ' Once On Error Resume Next has run, it stays in force for the rest of
                            ' this procedure. Later failures, including Add with a key already
                            ' present, are then skipped silently.
                            On Error Resume Next
                            NeuerWert = Frm.Object(Wert)
                            Fehler = (Err.Number <> 0)
                            Err.Clear()
                            ' Objects the form cannot supply are left out of Args.
                            If Not IsNothing(NeuerWert) Then
                                Args.Add(Wert, NeuerWert)
                                NeuerWert = Nothing
                            End If
                        End If
                    End If
                    'Wenn in Objname nicht mehr als " ," steht, abbrechen
                Loop While Objname.Length > 0
                Args.Remove("Object")
            End If

            If Args.ContainsKey("Value") Then
                Objname = CType(Args.Item("Value"), String)

                Do
                    EndPosi = InStr(Objname, ",")
                    If EndPosi = 0 Then EndPosi = Len(Objname) + 1
                    Wert = Trim(Left(Objname, EndPosi - 1))
                    Objname = Mid(Objname, EndPosi + 1)
                    If Wert.Length > 0 Then
                        On Error Resume Next
                        NeuerWert = Frm.Wert(Wert)
                        Err.Clear()
                        ' Unlike the Object list, every non-empty name is added here, even when
                        ' the lookup fails.
                        Args.Add(Wert, NeuerWert)
                        NeuerWert = String.Empty
                    End If
                    'Wenn in Objname nicht mehr als " ," steht, abbrechen
                Loop While Objname.Length > 0
                Args.Remove("Value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns a string of switches into a dictionary with case-insensitive keys. Never returns
    ''' Nothing: arrays, Nothing and objects other than a Dictionary(Of String, Object) give an
    ''' empty one.
    ''' </summary>
    Function ArgsToDict(ByRef Args As Object) As Dictionary(Of String, Object)
        Dim Params As String
        Dim Word As String
        Dim WordKey As String
        Dim Value As String
        Dim zWn, k As Integer
        Dim Q As Char

        If VarType(Args) And vbArray Then
            ArgsToDict = Nothing
        Else
            Select Case VarType(Args)
                Case VariantType.Object
                    If Args Is Nothing Then
                        ArgsToDict = Nothing
                    ElseIf TypeOf Args Is Dictionary(Of String, Object) Then
                        ' The caller's own dictionary is returned, not a copy, so DoSubstitute
                        ' changes it in place. Its key comparison is whatever the caller chose.
                        ArgsToDict = DirectCast(Args, Dictionary(Of String, Object))
                    Else
                        ArgsToDict = Nothing
                    End If
                Case VariantType.String
                    ArgsToDict = New Dictionary(Of String, Object)(StringComparer.CurrentCultureIgnoreCase)
                    Params = Trim(CType(Args, String))
                    With ArgsToDict
                        Do While Len(Params) > 0
                            ' A switch starts with "/" or "-", also after a quote; anything else
                            ' (the blanks between them) is skipped.
                            If Left(Params, 2) = """/" OrElse
                                Left(Params, 2) = """-" OrElse
                                AscW(Params) = 47 OrElse
                                AscW(Params) = 45 Then
                                ' A leading quote is dropped, and the word then ends at a quote
                                ' followed by a blank instead of at the next blank.
                                If AscW(Params) = 34 Then
                                    'Kann der Parameter in Anführungszeichen stehen?
                                    Q = """"
                                    WordKey = Q.ToString & " "
                                    Params = Mid(Params, 2)
                                Else
                                    WordKey = " "
                                End If
                                zWn = (InStr(1, Params & " ", WordKey) - 1)
                                If zWn < 0 Then zWn = Len(Params)
                                k = InStr(1, Params, ":")
                                ' A colon inside the current word splits it into name and value. A
                                ' colon further on belongs to a later word.
                                If (k > 0) AndAlso (k <= zWn) Then
                                    ' A quoted value runs to the closing quote followed by a
                                    ' blank, so it may contain blanks.
                                    If (Mid(Params, k + 1, 1) = """") Then
                                        zWn = InStr(k, Params & " ", """ ")
                                        If zWn < 0 Then zWn = Len(Params)
                                    End If
                                Else
                                    k = 0
                                End If

                                Word = Left(Params, zWn)
                                Params = Mid(Params, zWn + 1)
                                If (k > 0) Then
                                    'Es handelt sich um einen Parameter:Wert - Parameter
                                    Value = Mid(Word, k + 1)
                                    Word = Left(Word, k - 1)
                                    ' Strips the first and last character, so a value written as
                                    ' "a b" in quotes is stored as a b.
                                    If Left(Value, 1) = """" Then
                                        Value = Mid(Value, 2, Len(Value) - 2)
                                    End If
                                Else
                                    ' A switch without a colon is stored with the value Nothing.
                                    Value = Nothing
                                End If

                                'Ist es eine Array-Liste?
                                zWn = (InStr(Value, Chr(0)))
                                ' A value holding Chr(0) is a typed list: the part before the
                                ' first Chr(0) is a VariantType code and the rest are the
                                ' elements. Only code 8 (String) is stored, as a String array;
                                ' other codes add nothing.
                                If (zWn > 0) Then
                                    'Erstes Element abschneiden
                                    WordKey = Left(Value, zWn - 1)
                                    Value = Mid(Value, zWn + 1)
                                    Select Case CType(IntVal(WordKey), VariantType)
                                        Case VariantType.String
                                            .Add(Mid(Word, 2), Split(Value, Chr(0)))
                                    End Select
                                Else
                                    ' The key drops the first character of the word, the leading
                                    ' sign of the switch. The same switch given twice makes Add
                                    ' throw.
                                    .Add(Mid(Word, 2), Value)
                                End If
                            Else
                                'Leerzeichen überspringen
                                Params = Mid(Params, 2)
                            End If
                        Loop
                    End With
                Case Else
                    ' Any other single value, such as a number, is stored under the key "Default".
                    ArgsToDict = New Dictionary(Of String, Object)(StringComparer.CurrentCultureIgnoreCase)
                    With ArgsToDict
                        .Add("Default", Args)
                    End With
            End Select
        End If

        If ArgsToDict Is Nothing Then ArgsToDict = New Dictionary(Of String, Object)(StringComparer.CurrentCultureIgnoreCase)

    End Function
    ''' <summary>
    ''' The standard font for use in WS-Components.
    ''' </summary>
    Public ReadOnly Property WSStandardFont As Font
        Get
            Return mFont
        End Get
    End Property


    ''' <param name="StBar">The statusbar to set the font</param>
    Private Sub ChangeSTBar(StBar As StatusStrip)
        Dim i As Integer

        If StBar IsNot Nothing Then

            With StBar
                If .Items.Count > 0 Then
                    For i = 0 To .Items.Count - 1
                        ' Each item takes the font of the strip.
                        .Items(i).Font = .Font
                    Next i
                End If
            End With
        End If

    End Sub


    ''' <summary>
    ''' Überprüft die Rechte für den Zugriff
    ''' </summary>
    ''' <param name="FileName">Der zu prüfende Pfad (muss existieren)</param>
    ''' <param name="DesiredAccess">Die Zugriffsrechte (ohne Angabe: lesen und schreiben)</param>
    ''' <returns>True, falls die Rechte für den Zugriff bestehen - andernfalls false</returns>
    Public Function CheckFileAccess(FileName As String, Optional DesiredAccess As AccessRights = AccessRights.FILE_GENERIC_READ Or AccessRights.FILE_GENERIC_WRITE) As Boolean
        ' Any nonzero result from rtmMain.CheckAccess counts as granted.
        CheckFileAccess = (rtmMain.CheckAccess(FileName, SE_OBJECT_TYPE.SE_FILE_OBJECT, DesiredAccess) <> 0)
    End Function

    ''' <summary>
    ''' Überprüft ob die eingeloggte Person für die Registry entsprechende Rechte hat
    ''' </summary>
    ''' <param name="RegHive">Der Hive der Registry</param>
    ''' <param name="REGKEY">Der Pfad innerhalb des Hive (beginnend ohne \ - also Sofware\...)</param>
    ''' <param name="DesiredAccess">Die Zugriffsrechte</param>
    ''' <returns>True, falls die Rechte für den Zugriff bestehen - andernfalls false</returns>
    Public Function CheckRegistryAccess(RegHive As HKeys, REGKEY As String, DesiredAccess As AccessRights) As Boolean
        Dim SHive As String

        SHive = Nothing
        ' These are the root names Windows uses in registry security object names. Any other hive
        ' returns False without a check.
        Select Case RegHive
            Case HKeys.HKEY_LOCAL_MACHINE
                SHive = "MACHINE"
            Case HKeys.HKEY_CURRENT_USER
                SHive = "CURRENT_USER"
            Case HKeys.HKEY_USERS
                SHive = "USERS"
            Case HKeys.HKEY_CLASSES_ROOT
                SHive = "CLASSES_ROOT"
        End Select
        If Len(SHive) > 0 Then
            ' Accepts the path with or without a leading backslash; "Software\X" becomes
            ' "MACHINE\Software\X".
            If Microsoft.VisualBasic.Left(REGKEY, 1) <> "\" Then REGKEY = "\" & REGKEY
            CheckRegistryAccess = (rtmMain.CheckAccess(SHive & REGKEY, SE_OBJECT_TYPE.SE_REGISTRY_KEY, DesiredAccess) <> 0)
        Else
            CheckRegistryAccess = False
        End If

    End Function

    ''' <summary>
    ''' Prüft, ob der angemeldete Benutzer Schreibrechte für die HKLM-Hive hat (somit also evtl. Setup ausgeführt werden kann)
    ''' </summary>
    ''' <returns>True, falls die angemeldete Person untergeordnete Rechte besitzt</returns>
    Public Function HKLMRights() As Boolean

        Return CheckRegistryAccess(HKeys.HKEY_LOCAL_MACHINE, "Software\Workshop\" & PROG_ID, AccessRights.FILE_WRITE_DATA)

    End Function
    ''' <summary>
    ''' Bestimmt die Breite des Textes in Pixel
    ''' </summary>
    ''' <param name="Text">Anzuzeigender Text</param>
    ''' <param name="FontID">Solltyp des Textes </param>
    Public Function TextWidthSystemFont(Text As String, FontID As eSystemFonts) As Integer
        Dim mFont As Font

        mFont = GetSystemFont(FontID)
        ' The local mFont hides the module field. With no system font for FontID, the function
        ' returns 0.
        If mFont IsNot Nothing Then
            Return WSMeasureText(Text, mFont, False).Width
        End If

    End Function

    ''' <summary>
    ''' Berechnet die benötigte Höhe in Pixel für den angegebenen Font
    ''' </summary>
    ''' <param name="ThisFont">Der Zielfont</param>
    ''' <returns>Benötigte Höhe in Pixel</returns>
    Public Function TextHeightScreen(ThisFont As Font) As Integer
        Dim zstrText As String

        ' A single capital letter gives the line height of the font.
        zstrText = "A"
        Return WSMeasureText(zstrText, ThisFont, False).Height

    End Function


    Public Function TextHeightScreen(Text As String, ThisFont As Font) As Integer

        Return WSMeasureText(Text, ThisFont, False).Height

    End Function


    ''' <summary>
    ''' Konvertiert ein Objekt wie Val(...)
    ''' </summary>
    ''' <param name="A">Der zu konvertierende String</param>
    ''' <returns>Der Integer-Wert (oder 0, falls sich aus dem String kein Integer-Wert umrechnen lässt)</returns>
    Public Function IntVal(A As String) As Integer
        Dim d As Double
        d = Val(A)
        ' Values outside the Integer range give 0 instead of an overflow. Inside the range, the
        ' Double is rounded to Integer: "12abc" gives 12, "2.5" gives 2.
        If d >= Int32.MinValue AndAlso d <= Int32.MaxValue Then
            IntVal = d
        Else
            IntVal = 0
        End If
    End Function

    ''' <summary>
    ''' Konvertiert ein Objekt wie Val(...)
    ''' </summary>
    ''' <param name="A">Der zu konvertierende String</param>
    ''' <returns>Der Integer-Wert (oder 0, falls sich aus dem String kein Integer-Wert umrechnen lässt)</returns>
    Public Function ShortVal(A As String) As Short
        Return IntVal(A)
    End Function

    ''' <summary>
    ''' Konvertiert ein Objekt wie Val(...)
    ''' </summary>
    ''' <param name="A">Der zu konvertierende String</param>
    ''' <returns>Der Integer-Wert (oder 0, falls sich aus dem String kein Integer-Wert umrechnen lässt)</returns>
    Public Function SingleVal(A As String) As Single
        Return IntVal(A)
    End Function

    ''' <summary>
    ''' Returns the corresponding integer of an object
    ''' </summary>
    ''' <param name="Obj">Object</param>
    ''' <returns>0 if value cannot be converted</returns>
    Public Function IntVal(Obj As Object) As Integer
        If Obj IsNot Nothing Then
            Try
                ' A conversion overflow is caught and gives 0.
                IntVal = CInt(Val(Obj))
            Catch
                IntVal = 0
            End Try
        Else
            IntVal = 0
        End If
    End Function

    ''' <summary>
    ''' Konvertiert ein Objekt in einen Wahrheitswert
    ''' </summary>
    ''' <param name="Obj">Boolean, Zahl oder Text ("True"/"Wahr" oder eine Zahl)</param>
    ''' <returns>True bei True, "True"/"Wahr" oder einem Wert ungleich 0 - andernfalls False</returns>
    Public Function BoolVal(Obj As Object) As Boolean
        If Obj Is Nothing OrElse IsDBNull(Obj) Then Return False
        If TypeOf Obj Is Boolean Then Return CBool(Obj)
        Dim Text As String = Trim(CStr(Obj))
        If String.Equals(Text, "True", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(Text, "Wahr", StringComparison.OrdinalIgnoreCase) Then Return True
        Return Val(Text) <> 0
    End Function

    ''' <summary>
    ''' Reads two characters as a little-endian 16-bit value, with SHGSI_ICON (&amp;H100, 256) as
    ''' the byte multiplier. Codes 52 and 18 give 52 + 18 * 256 = 4660. Returns 0 unless both
    ''' characters lie inside S, i.e. Posi runs from 1 to Len(S) - 1.
    ''' </summary>
    Public Function WordVal(S As String, Posi As Integer) As Integer
        If Posi > 0 AndAlso Posi < Len(S) Then
            WordVal = Asc(Mid(S, Posi, 1)) + (Asc(Mid(S, Posi + 1, 1)) * SHGSI_ICON)
        End If
    End Function

    ''' <summary>
    ''' Vorzeichenbehaftete Ganzzahl-Integerwert
    ''' </summary>
    Public Function IntegerVal(S As String, Position As Integer) As Integer
        Dim i As Integer

        ' Needs four characters from Position on; otherwise the result is 0.
        If Position > 0 AndAlso Position < Len(S) - 2 Then
            i = WordVal(S, Position + 2)
            ' Makes the high word signed, so 65535 becomes -1. High 65535 and low 65535 then give
            ' -65536 + 65535 = -1.
            If i > 32767 Then
                i = 0 - (65536 - i)
            End If
            IntegerVal = WordVal(S, Position) + (i * 65536)
        End If
    End Function

    ''' <summary>
    ''' Dient zum Runden einer Dezimalzahl auf eine vorgegeben Anzahl von Nachkommastelle + Text-Darstellung nach Gebietsschema
    ''' </summary>
    ''' <param name="NachKomma">Die Anzahl der Nachkommastellen</param>
    ''' <param name="Wert">Double: Der zu rundende Wert, wie auch der gerundete Wert</param>
    ''' <param name="SWert">String: Der String-Wert</param>
    ''' <returns>Den gerundeten Double-Wert</returns>
    ''' <remarks>wirkt wie: Val(Runden(x, Wert)) = Wert (siehe Beispiel)
    ''' <example>
    ''' Dim Zahl As Double
    ''' Dim SText As String
    ''' Zahl = 0.12349
    ''' Runden(4, Zahl, SText)                      ' = 0.1235 und SText = "0.1235"
    ''' Runden(2, Zahl, SText)                      ' = 0.12   und SText = "0.12"
    ''' </example>
    ''' </remarks>    
    Public Function Runden(NachKomma As Integer, ByRef Wert As Double, Optional ByRef SWert As String = Nothing) As Double

        ' Places are clamped to 0 to 7, so 9 is treated as 7.
        If NachKomma < 0 Then
            NachKomma = 0
        ElseIf NachKomma > 7 Then
            NachKomma = 7
        End If
        'Argument an einen bestimmten String anpassen
        If NachKomma = 0 Then
            SWert = Format$(Wert, "0")
        Else
            'nullen hinzufügen
            SWert = Microsoft.VisualBasic.Strings.Replace(Format$(Wert, "0." & New String("0"c, NachKomma)),
                        Sep_Dec, ".")
        End If
        Wert = WSVal(SWert)
        Runden = Wert

    End Function


    Public Function WSStr(Zahl As Double, Darstellung As eNullDarstellung, Optional NachKomma As Integer = 2,
                          Optional Mit1000er As Boolean = False) As String

        WSStr = String.Empty
        Select Case Darstellung
            Case eNullDarstellung.Keine
                ' Keine shows zero as Nothing, AlsStrich as "-"; AlsZahl formats it like any other
                ' number.
                If Zahl = 0 Then
                    WSStr = Nothing
                Else
                    WSStr = WSStr(Zahl, NachKomma, Mit1000er)
                End If
            Case eNullDarstellung.AlsZahl
                WSStr = WSStr(Zahl, NachKomma, Mit1000er)
            Case eNullDarstellung.AlsStrich
                If Zahl = 0 Then
                    WSStr = "-"
                Else
                    WSStr = WSStr(Zahl, NachKomma, Mit1000er)
                End If
        End Select

    End Function

    Public Function WSStr(Inhalt As String, Optional NachKomma As Integer = 2,
                          Optional Mit1000er As Boolean = False, Optional IgnoreEmpty As Boolean = True) As String

        WSStr = String.Empty
        ' Empty text and text whose value is 0 give an empty string.
        If IgnoreEmpty Then
            If Len(Inhalt) > 0 Then
                If WSVal(Inhalt) <> 0 Then
                    WSStr = WSStr(WSVal(Inhalt), NachKomma, Mit1000er)
                End If
            End If
        End If
    End Function

    Public Function WSStr(Zahl As Double, Optional NachKomma As Integer = 2,
                          Optional Mit1000er As Boolean = False, Optional MitWaehrung As Boolean = False) As String
        Dim Format As String

        ' NachKomma 2 with Mit1000er gives "#,##0.00", which formats 1234.5 as "1.234,50" under
        ' German settings. Zero or negative places give no decimals.
        If Mit1000er Then
            Format = "#,##0"
        Else
            Format = "#0"
        End If

        If NachKomma > 0 Then
            Format = Format & "." & New String("0"c, NachKomma)
        End If
        WSStr = Strings.Format(Zahl, Format)
        If MitWaehrung Then WSStr = WSStr & " " & CurrName

    End Function

    Public Function WSVal(Wert As Integer) As Double
        WSVal = Wert
    End Function

    Public Function WSVal(Text As String) As Double
        Dim posi As Integer
        Dim posi2 As Integer

        If Text IsNot Nothing Then
            'Wenn ein Dezimaltrennzeichenvorkommt, dann das Tausendertrennzeichen  entfernen
            posi = InStr(Text, Sep_Dec)
            If posi > 0 Then
                'Nur wenn das Tausendertrennzeichen mindestens 1 Zeichen vor der Dezimaltrennung vorhanden ist
                posi2 = InStr(Text, Sep_1000)
                If posi2 > 0 Then
                    If posi2 < posi Then
                        Text = Replace(Text, Sep_1000, Nothing)
                    Else
                        Text = Replace(Text, ",", Nothing)
                    End If
                End If
                Text = Replace(Text, Sep_Dec, ".")
            End If
            ' Val reads "." as the decimal point and stops at the first character it cannot use.
            ' Text without Sep_Dec reaches it unchanged.
            WSVal = Val(Text)
        Else
            WSVal = 0
        End If
    End Function

    Public Function WSIntVal(Text As String) As Integer
        ' The Double is rounded on conversion to Integer, so "2,5" with a German decimal comma
        ' gives 2.
        Return WSVal(Text)
    End Function

    ''' <summary>
    ''' Msgbox ohne Titelinfos (wie Main-Title, usw.)
    ''' </summary>
    Public Function MsgBoxPrint(Prompt As String, Optional Buttons As WSMsgBoxButtons = WSMsgBoxButtons.OKOnly,
                                Optional Icon As wsIcons.eIcons = wsIcons.eIcons.NOICON, Optional Title As String = Nothing,
                                Optional Editable As Boolean = False, Optional CursorAmEnde As Boolean = False,
                                Optional WordWrap As Boolean = True) As TaskDialogResult
        Dim xMsgBoxTyp As clsAnzeige.AnzeigeTypen

        ' A Chr(0) in the prompt switches the display to list mode.
        If InStr(Prompt, Chr(0)) > 0 Then
            xMsgBoxTyp = clsAnzeige.AnzeigeTypen.Liste
        Else
            xMsgBoxTyp = clsAnzeige.AnzeigeTypen.Text
        End If
        If CursorAmEnde Then
            xMsgBoxTyp = xMsgBoxTyp Or clsAnzeige.AnzeigeTypen.CursorAmEnde
        End If

        Using Msg = New clsAnzeige
            Return Msg.Go(xMsgBoxTyp, Title, Buttons, Prompt, Icon, Editable, 0L, WordWrap)
        End Using

    End Function


    Public Function WSMsgBox(Text As String) As TaskDialogResult
        Return WSMsgBox(Text, String.Empty)

    End Function

    Public Function WSMsgBox(Text As String, Caption As String) As TaskDialogResult

        Return WSMsgBox(Text, Caption, WSMsgBoxButtons.OKOnly, TDStandardIcon.None, MessageBoxDefaultButton.Button1)

    End Function

    Public Function WSMsgBox(Text As String, Caption As String, Buttons As WSMsgBoxButtons) As TaskDialogResult

        Return WSMsgBox(Text, Caption, Buttons, TDStandardIcon.None, MessageBoxDefaultButton.Button1)

    End Function
    ''' <remarks>
    ''' Details is an Object so that a call (..., Icon, Nothing) binds to the overload below, with
    ''' DefaultButton Nothing (Button1) and no details: the same box. Callers that leave out Icon
    ''' pass a MessageBoxDefaultButton here, which goes on as the DefaultButton.
    ''' </remarks>
    Public Function WSMsgBox(Text As String, Optional Caption As String = "", Optional Buttons As WSMsgBoxButtons = WSMsgBoxButtons.OKOnly,
                             Optional Icon As TDStandardIcon = TDStandardIcon.None, Optional Details As Object = Nothing) As TaskDialogResult

        If TypeOf Details Is MessageBoxDefaultButton Then Return WSMsgBox(Text, Caption, Buttons, Icon, CType(Details, MessageBoxDefaultButton))
        Return WSMsgBox(Text, Caption, Buttons, Icon, MessageBoxDefaultButton.Button1, Details)

    End Function

    Public Function WSMsgBox(Text As String, Caption As String, Buttons As WSMsgBoxButtons, DefaultButton As MessageBoxDefaultButton,
                             Optional Details As String = Nothing) As TaskDialogResult

        Return WSMsgBox(Text, Caption, Buttons, TDStandardIcon.None, DefaultButton, Details)

    End Function
    Public Function WSMsgBox(Text As String, Caption As String, Buttons As WSMsgBoxButtons, Icon As TDStandardIcon,
                             DefaultButton As MessageBoxDefaultButton, Optional Details As String = Nothing) As TaskDialogResult
        Dim mDlg As TaskDialog
        Dim Btn As TaskDialogButton
        Dim Btns As WSMsgBoxButtons
        Dim i As Integer

        mDlg = New TaskDialog
        With mDlg
            .Cancelable = True
            .Caption = Caption
            ' Everything after the first "@" becomes the details text and replaces any Details
            ' argument. An "@" at index 0 is ignored. Text must not be Nothing here.
            i = Text.IndexOf("@")
            If i > 0 Then
                If WSStart.IstIde AndAlso Len(Details) > 0 Then
                    WSMsgBox("Achtung:" & vbCr &
                             "Weitere Details bitte nur über den entsprechenden Parameter " &
                             "und nicht per 'WSCOMMENT'", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
                End If
                Details = Text.Substring(i + 1)
                Text = Text.Substring(0, i)
            End If
            If Len(Details) > 0 Then
                .DetailsCollapsedLabel = "Details einblenden"
                .DetailsExpandedLabel = "Details ausblenden"
                .DetailsExpandedText = Details
                .ExpansionMode = TaskDialogExpandedDetailsLocation.ExpandFooter
            End If
            ' Links are only clickable when the text or details hold "<a href=" in any case, which
            ' is the form CreateHyperlink produces.
            If Text?.ToUpper.Contains("<A HREF=") OrElse Details?.ToUpper.Contains("<A HREF=") Then
                .HyperlinksEnabled = True
            End If
            ' Text up to the first vbCr becomes the instruction line and the rest the body. For
            ' example, "Save?" & vbCr & "Data will be lost" splits into those two parts.
            i = Text.IndexOf(vbCr)
            If i > 0 Then
                .Text = Text.Substring(i + 1)
                .InstructionText = Text.Substring(0, i)
            Else
                .InstructionText = Text
            End If

            ' The low three bits of Buttons pick the button set; higher bits such as DontShowAgain
            ' are flags and are tested separately further down.
            Btns = Buttons And 7
            Select Case Btns
                Case WSMsgBoxButtons.OKOnly
                    .StandardButtons = TaskDialogStandardButtons.Ok
                Case WSMsgBoxButtons.OKCancel
                    .StandardButtons = TaskDialogStandardButtons.Ok Or TaskDialogStandardButtons.Cancel
                    If DefaultButton = MessageBoxDefaultButton.Button2 Then
                        .DefaultButtonIndex = TaskDialogDefaultID.IDCancel
                    End If
                Case WSMsgBoxButtons.YesNoCancel
                    .StandardButtons = TaskDialogStandardButtons.Yes Or
                        TaskDialogStandardButtons.No Or TaskDialogStandardButtons.Cancel
                    If DefaultButton = MessageBoxDefaultButton.Button2 Then
                        .DefaultButtonIndex = TaskDialogDefaultID.IDNo
                    ElseIf DefaultButton = MessageBoxDefaultButton.Button3 Then
                        .DefaultButtonIndex = TaskDialogDefaultID.IDCancel
                    End If
                Case WSMsgBoxButtons.YesNo
                    ' Without Cancelable, Escape and the close button cannot dismiss a Yes/No
                    ' question, so the caller always gets Yes or No.
                    .Cancelable = False
                    .StandardButtons = TaskDialogStandardButtons.Yes Or TaskDialogStandardButtons.No
                    If DefaultButton = MessageBoxDefaultButton.Button2 Then
                        .DefaultButtonIndex = TaskDialogDefaultID.IDNo
                    End If
                Case WSMsgBoxButtons.RetryCancel
                    .StandardButtons = TaskDialogStandardButtons.Cancel Or TaskDialogStandardButtons.Retry
                    If DefaultButton = MessageBoxDefaultButton.Button2 Then
                        .DefaultButtonIndex = TaskDialogDefaultID.IDCancel
                    End If
                Case WSMsgBoxButtons.AbortRetryIgnore
                    .StandardButtons = TaskDialogStandardButtons.Cancel Or TaskDialogStandardButtons.Retry
                    'Ignore ist kein StandardButton und wird deshalb als Custombutton hinzugefügt (ID=5)
                    'siehe auch die Remark von TaskDialogButtons.Add in MS.WindowsAPICodePack\Directory\Dialogs\TaskDialogButtons,
                    'dort steht eigentlich nur, dass null nicht erlaubt ist - jedenfalls stürzt er bei der Verwendung mit
                    'der Default-Option vollständig ab
                    Btn = New TaskDialogButton(5, StandardText(StringIDs.Ignore))
                    If DefaultButton = MessageBoxDefaultButton.Button2 Then
                        .DefaultButtonIndex = TaskDialogDefaultID.IDCancel
                    ElseIf DefaultButton = MessageBoxDefaultButton.Button3 Then
                        Btn.Default = True
                    End If
                    AddHandler Btn.Click, AddressOf TaskDialogBtn_Click
                    .Controls.Add(Btn)
                Case WSMsgBoxButtons.CancelTryContinue
                    .StandardButtons = TaskDialogStandardButtons.Cancel
                    Btn = New TaskDialogButton(4, StandardText(StringIDs.TryAgain))
                    AddHandler Btn.Click, AddressOf TaskDialogBtn_Click
                    .Controls.Add(Btn)
                    Btn = New TaskDialogButton(10, StandardText(StringIDs.Continue))
                    AddHandler Btn.Click, AddressOf TaskDialogBtn_Click
                    .Controls.Add(Btn)
            End Select
            ' Any nonzero icon is shown both at the top and in the footer.
            If CBool(Icon) Then
                'Icon siehe API\ShellStockIcons.StandardIcon vs wsIcons.eIcons
                .Icon = Icon
                .FooterIcon = Icon
            End If
            'Haben wir eine Checkbox dabei?
            If (Buttons And WSMsgBoxButtons.DontShowAgain) Then
                Select Case Btns
                    Case WSMsgBoxButtons.YesNo, WSMsgBoxButtons.YesNoCancel
                        .FooterCheckBoxText = "Diese Frage nicht wieder stellen"
                    Case Else
                        .FooterCheckBoxText = "Diesen Dialog nicht wieder anzeigen"
                End Select
            End If
            'Modal machen, setzt allerdings voraus, dass der Hauptform übergeben wurde
            If rtmMain.MainformHandle = IntPtr.Zero Then
                .OwnerWindowHandle = NativeMethods.GetActiveWindow()
            Else
                .OwnerWindowHandle = rtmMain.MainformHandle
            End If
        End With
        Dim dlgr = mDlg.Show
        If dlgr = TaskDialogResult.CustomButtonClicked Then
            ' For a custom button the result is its own ID: 5 for Ignore, 4 and 10 for the
            ' CancelTryContinue buttons. It is not CustomButtonClicked.
            WSMsgBox = mDlg.CustomButtonClickedID
        Else
            WSMsgBox = dlgr
        End If
        If dlgr = TaskDialogResult.Cancel Then
            If mDlg.Cancelable Then
                If Btns = 0 Then
                    dlgr = TaskDialogResult.Ok
                End If
            End If
        End If
        If mDlg.FooterCheckBoxChecked Then
            ' A ticked footer checkbox adds bit 2048 to the result, so callers must mask that bit
            ' off before comparing with a TaskDialogResult.
            WSMsgBox = WSMsgBox Or 2048
        End If
        mDlg.Dispose()

    End Function

    Public Function GetErrorLine(Ex As System.Exception) As Integer
        Dim Tr As StackTrace
        Dim i As Integer

        If Ex IsNot Nothing Then
            Tr = New StackTrace(Ex, True)
            ' The first frame with a line number wins. Frames carry line numbers only when debug
            ' symbols are present; otherwise the result is 0.
            For i = 0 To Tr.FrameCount - 1
                GetErrorLine = Tr.GetFrame(i).GetFileLineNumber()
                If GetErrorLine <> 0 Then Exit For
            Next
        Else
            ' Without an exception, Err.Erl gives the last numbered line reached, or 0.
            GetErrorLine = Err.Erl
        End If

    End Function
    Public Function GetErrorNumber(ex As System.Exception, Optional ByRef Message As String = Nothing, Optional ByRef ErrorType As String = Nothing) As Integer
        Dim mEx As System.Exception

        GetErrorNumber = Err.Number
        If ex Is Nothing Then
            Message = Err.Description
            ErrorType = TypeName(Err.GetException)
        Else
            Message = ex.Message
            ErrorType = TypeName(ex)
        End If

        Try
            ' For a failure HResult, the rethrown exception is caught here, which makes VB set Err
            ' from it, so Err.Number is read again. Message and ErrorType keep the values from ex.
            ' Without ex, Err is reported as it stands.
            If ex IsNot Nothing Then System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(ex.HResult)
        Catch e As System.Exception
            mEx = e
            GetErrorNumber = Err.Number
            If ex Is Nothing Then
                Message = e.Message
                ErrorType = TypeName(e)
            End If

        End Try

    End Function

    Public Function GetErrorProcedure(ex As System.Exception) As String
        Dim Tr As StackTrace

        If ex IsNot Nothing Then
            GetErrorProcedure = String.Empty
            Tr = New StackTrace(ex, True)
            On Error Resume Next
            ' Frame 0 is where the exception was thrown. If the trace has no frame, the error is
            ' skipped and the result stays empty.
            GetErrorProcedure = Tr.GetFrame(0).GetMethod.Name
            On Error GoTo 0
        End If

    End Function

    Public Function GetErrorModule(ex As System.Exception) As String
        Dim Tr As StackTrace

        GetErrorModule = String.Empty
        If ex IsNot Nothing Then
            Tr = New StackTrace(ex, True)
            On Error Resume Next
            ' Gives the full type name of the throwing method, or an empty string when it cannot
            ' be read.
            GetErrorModule = Tr.GetFrame(0).GetMethod.DeclaringType.FullName
            On Error GoTo 0
        End If
    End Function

    Public Function CreateHyperlink(Link As String, Optional AnzeigeText As String = Nothing) As String
        Dim Ret As String

        Ret = "<a href=" & Chr(34) & Link & Chr(34) & ">" & AnzeigeText & "</a>"
        Return Ret

    End Function

    Private Sub TaskDialogBtn_Click(sender As Object, e As EventArgs)

        ' A custom button from ID 9 on does not close the dialog by itself; the result is then its
        ' ID (CustomButtonClickedID).
        CType(CType(sender, TaskDialogButton).HostingDialog, TaskDialog).Close(TaskDialogResult.CustomButtonClicked)

    End Sub


    Public Sub WSDebugFile(ProgID As Integer, Eintrag As String)
        Dim DebugIDs As String()
        Dim FileName As String
        Dim Print As System.IO.StreamWriter

        If ProgID > 0 AndAlso Len(Eintrag) > 0 Then
            ' The HKCU value "Debug" lists program IDs separated by "|". Only listed IDs are
            ' logged, matched as exact text, so "07" does not enable ID 7.
            DebugIDs = Split(RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "Debug"), "|")

            If DebugIDs.Contains(ProgID.ToString) Then
                FileName = MakePath(WSStart.App_DataDir, "Debug-" & ProgID.ToString & ".txt")
                ' The file is opened and closed for every entry. If it cannot be opened, the entry
                ' is dropped.
                Print = OpenAppend(FileName)
                If Print IsNot Nothing Then
                    WS_Print(Print, "- " & DA8 & ", " & TimeString & ": " & Eintrag)
                    Call WS_Close(Print)
                End If
            End If
        End If
    End Sub
#End Region 'Funktionen

#Region "Properties"
#End Region 'Properties
End Module
