Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' As a Module, all members are shared. mDialogData and DialogAssi exist once per application, so a
''' second ShowDialog call while one is open replaces the first call's data and form.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Module clsStandarddialoge
    Private Const BIF_NEWDIALOGSTYLE As Integer = 64
    Private Const BIF_NONEWFOLDERBUTTON As Integer = &H200
    Private Const BIF_UAHINT As Integer = &H100

    ''' <summary>
    ''' Values are single bits and may be combined with Or. A value of -1 passed to ShowColor
    ''' suppresses the dialog.
    ''' </summary>
    <ComVisible(False)>
    Public Enum eColorDialogFlags
        NoFlags = 0
        AnyColor = 1
        FullOpen = 2
    End Enum

    ''' <summary>
    ''' Values are single bits and may be combined with Or. For example, AllowMultiselect Or
    ''' CheckFileExists gives 9.
    ''' </summary>
    <ComVisible(False)>
    Public Enum eFileDialogFlags
        NoFlags = 0
        AllowMultiselect = 1
        AddExtension = 2
        CheckPathExists = 4
        CheckFileExists = 8
    End Enum

    <ComVisible(False)>
    Public Enum eFontDialogFlags
        NoFlags = 0
        AllowColorSelection = 1
    End Enum

    <ComVisible(False)>
    Public Enum eDirBoxDialogFlags
        NoFlags = 0
        ShowNewFolderButton = 1
    End Enum
    ''' <summary>
    ''' Declared WithEvents so this module receives the form's click and terminate events. It is set
    ''' to Nothing after each dialog.
    ''' </summary>
    Private WithEvents DialogAssi As frmWSAssistent
    Private mDialogData() As AssDataExt

    ''' <summary>
    ''' Zeigt den Datei- öffnen dialogb an und liefert die ausgewählten Dateien
    ''' </summary>
    ''' <param name="Dateien">die Dateinanme(n)</param>
    ''' <param name="Caption">Titelzeile</param>
    ''' <param name="DefaultName">Standard Dateiname</param>
    ''' <param name="Pattern">Suchmuster</param>
    ''' <param name="PatternIndex">Voreinzustellendes Suchmuster</param>
    ''' <param name="DefaultExtension">Standarderweiterung</param>
    ''' <param name="Pfad">Vorgabe des Suchpfades</param>
    ''' <param name="Flags">Optionen</param>
    ''' <param name="Owner">Bezugsfenster</param>
    ''' <returns>Anzahl der ausgewählten Dateien oder 0 bei Abbruch</returns>
    Public Function ShowOpen(ByRef Dateien() As String, Optional ByVal Caption As String = Nothing, Optional ByVal DefaultName As String = Nothing, Optional ByVal Pattern As String = Nothing, Optional ByVal PatternIndex As Integer = 0, Optional ByVal DefaultExtension As String = Nothing, Optional ByVal Pfad As String = Nothing, Optional ByVal Flags As eFileDialogFlags = eFileDialogFlags.NoFlags, Optional ByVal Owner As IWin32Window = Nothing) As Integer
        Dim ret As Integer = 0
        Dim dial As OpenFileDialog

        ' The Filter property rejects text without "|" because it expects description/pattern
        ' pairs. A lone pattern is both: "*.txt" becomes "*.txt|*.txt".
        If Len(Pattern) > 0 Then
            If Pattern.Contains("|") = False Then Pattern = Pattern & "|" & Pattern
        End If

        dial = New OpenFileDialog
        With dial
            .Title = Caption
            .Filter = Pattern
            .FileName = BaseName(DefaultName)
            .SupportMultiDottedExtensions = False
            .FilterIndex = PatternIndex
            .InitialDirectory = Pfad
            .DefaultExt = DefaultExtension
            .Multiselect = (Flags And eFileDialogFlags.AllowMultiselect) = eFileDialogFlags.AllowMultiselect
            .AddExtension = (Flags And eFileDialogFlags.AddExtension) = eFileDialogFlags.AddExtension
            .CheckPathExists = (Flags And eFileDialogFlags.CheckPathExists) = eFileDialogFlags.CheckPathExists
            .CheckFileExists = (Flags And eFileDialogFlags.CheckFileExists) = eFileDialogFlags.CheckFileExists
            If .ShowDialog(Owner) = DialogResult.OK Then
                ' Dateien is assigned only on OK. After a cancel it keeps the caller's array and
                ' the function returns 0.
                Dateien = .FileNames
                ret = Dateien.Length
            End If
        End With
        Return ret
    End Function

    ''' <summary>
    ''' Zeigt den Datei- speichern dialogb an und liefert die ausgewählte Dateien
    ''' </summary>
    ''' <param name="Caption">Titelzeile</param>
    ''' <param name="DefaultFileName">Standard Dateiname</param>
    ''' <param name="Pattern">Suchmuster</param>
    ''' <param name="PatternIndex">Voreinzustellendes Suchmuster</param>
    ''' <param name="DefaultExtension">Standarderweiterung</param>
    ''' <param name="Pfad">Vorgabe des Suchpfades</param>
    ''' <param name="Flags">Optionen</param>
    ''' <param name="Owner">Bezugsfenster</param>
    ''' <returns>Dateinahme oder Leerstring</returns>
    Public Function ShowSave(Optional ByVal Caption As String = Nothing, Optional ByVal DefaultFileName As String = Nothing, Optional ByVal Pattern As String = Nothing, Optional ByVal PatternIndex As Integer = 0, Optional ByVal DefaultExtension As String = Nothing, Optional ByVal Pfad As String = Nothing, Optional ByVal Flags As eFileDialogFlags = eFileDialogFlags.NoFlags, Optional ByVal Owner As IWin32Window = Nothing) As String
        Dim ret As String = String.Empty
        Dim dial As SaveFileDialog

        ' Same filter rule as in ShowOpen: a lone pattern is its own description.
        If Len(Pattern) > 0 Then
            If Pattern.Contains("|") = False Then Pattern = Pattern & "|" & Pattern
        End If

        dial = New SaveFileDialog
        With dial
            .Title = Caption
            .Filter = Pattern
            .FileName = DefaultFileName
            .SupportMultiDottedExtensions = False
            .FilterIndex = PatternIndex
            .InitialDirectory = Pfad
            .AddExtension = (Flags And eFileDialogFlags.AddExtension) = eFileDialogFlags.AddExtension
            .CheckPathExists = (Flags And eFileDialogFlags.CheckPathExists) = eFileDialogFlags.CheckPathExists
            ' Overwriting an existing file always asks for confirmation. Only AddExtension and
            ' CheckPathExists are taken from Flags here.
            .OverwritePrompt = True
            ' On cancel ret stays String.Empty, so an empty result means no file was chosen.
            If .ShowDialog(Owner) = DialogResult.OK Then ret = .FileName
        End With
        Return ret
    End Function

    <Obsolete("Bitte in Zukunft nur ShowColor mit 'Color'-Objekt benutzen")>
    Public Function ShowColor(ByVal Color As Integer, Optional ByVal Flags As eColorDialogFlags = eColorDialogFlags.NoFlags, Optional ByVal Form As System.Windows.Forms.Form = Nothing) As Integer
        ' Color is an OLE colour value. A Color.Empty result, from cancel or Flags = -1, is
        ' returned as -1.
        Dim ret As Drawing.Color = ShowColor(ColorTranslator.FromOle(Color), Flags, Form)
        If ret <> Nothing Then
            Return ColorTranslator.ToOle(ret)
        End If
        Return -1
    End Function

    Public Function ShowColor(ByVal Color As Drawing.Color, Optional ByVal Flags As eColorDialogFlags = eColorDialogFlags.NoFlags, Optional ByVal Form As System.Windows.Forms.Form = Nothing) As Drawing.Color
        Dim i As Integer
        Dim CustomColor(15) As Integer
        Dim rs As String
        Dim rv() As String = Nothing
        Dim dial As ColorDialog

        ' The result stays Color.Empty unless the user confirms with OK. The Integer overload
        ' turns that into -1.
        ShowColor = Nothing
        ' A Flags value of -1 skips the registry and the dialog entirely. The result then stays
        ' Nothing, that is Color.Empty.
        If Flags = CType(-1, eColorDialogFlags) Then

        Else
            ' Stored custom colours are optional. Read errors are ignored, and the dialog then
            ' opens with all 16 custom slots at 0.
            On Error Resume Next
            rs = RegLesen(HKeys.HKEY_CURRENT_USER, Nothing, "CustomColors")
            If Len(rs) > 0 Then
                ' The stored value is 16 numbers joined by "|". With fewer than 16 parts the whole
                ' list is discarded, parts beyond the 16th are ignored, and a non-numeric part
                ' leaves its slot at 0.
                rv = Split(rs, "|")
                If UBound(rv) >= 15 Then
                    For i = 0 To 15
                        ' Only the first 8 characters of each part are converted.
                        If IsNumeric(rv(i)) Then CustomColor(i) = IntVal(Left(rv(i), 8))
                    Next i
                End If
            End If
            On Error GoTo 0
            dial = New ColorDialog
            With dial
                .Color = Color
                .CustomColors = CustomColor
                .SolidColorOnly = True
                .AnyColor = (Flags And eColorDialogFlags.AnyColor) = eColorDialogFlags.AnyColor
                .AllowFullOpen = (Flags And eColorDialogFlags.FullOpen) = eColorDialogFlags.FullOpen
                .FullOpen = .AllowFullOpen
                If .ShowDialog(Form) = DialogResult.OK Then
                    ShowColor = .Color ' Übergabe bewirkt auch die Rückgabe einer Farbe
                    ' The custom colours are written back only after OK, so changes made in a
                    ' cancelled dialog are lost. Errors while writing are ignored.
                    CustomColor = .CustomColors
                    On Error Resume Next
                    ReDim rv(15)
                    For i = 0 To 15
                        rv(i) = CStr(CustomColor(i))
                    Next i
                    ' Same "|" format as parsed above, so the next call reads these values back.
                    rs = Join(rv, "|")
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, Nothing, "CustomColors", rs)
                    If IstIde Then Stop
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Farbe / Schrift Auswahl Dialog
    ''' </summary>
    ''' <param name="Schriftart">Name der Schrift (als Vorgabe und Rückgabe)</param>
    ''' <param name="SchriftGroesse">Schriftgröße (als Vorgabe und Rückgabe [Punkt])</param>
    ''' <param name="Schriftfarbe">Schriftfarbe (als Vorgabe und Rückgabe)</param>
    ''' <param name="Fett">Fetter Schriftschnitt (als Vorgabe und Rückgabe)</param>
    ''' <param name="Kursiv">Kursiver Schriftschnitt (als Vorgabe und Rückgabe)</param>
    ''' <param name="Unterstrichen">Unterstrichener Schriftzug (als Vorgabe und Rückgabe)</param>
    ''' <param name="Durchgestrichen">Durchgestrchener Schritzug (als Vorgabe und Rückgabe)</param>
    ''' <param name="Flags">nicht benötigt</param>
    ''' <param name="Form">Bezugsfenster</param>
    ''' <returns>nicht benötigt</returns>
    <Obsolete("Bitte in Zukunft nur ShowFont mit 'Fontstyle' benutzen")>
    Public Function ShowFont(ByRef Schriftart As String, ByRef SchriftGroesse As Integer, ByRef Schriftfarbe As Integer, ByRef Fett As Boolean, ByRef Kursiv As Boolean, ByRef Unterstrichen As Boolean, ByRef Durchgestrichen As Boolean, Optional ByVal Flags As eFontDialogFlags = eFontDialogFlags.NoFlags, Optional ByVal Form As System.Windows.Forms.Form = Nothing) As Boolean
        Dim ret As Boolean
        Dim fStyle As Drawing.FontStyle
        Dim Schriftcolor As Drawing.Color

        Schriftcolor = ColorTranslator.FromOle(Schriftfarbe)
        ' The bit values 1, 2, 4 and 8 match FontStyle Bold, Italic, Underline and Strikeout. For
        ' example, Fett and Unterstrichen together give 5.
        fStyle = CType((If(Fett, 1, 0) Or (If(Kursiv, 2, 0) Or (If(Unterstrichen, 4, 0) Or If(Durchgestrichen, 8, 0)))), Drawing.FontStyle)
        ret = ShowFont(Schriftart, SchriftGroesse, Schriftcolor, fStyle, Flags, Form)
        ' The ByRef values change only on OK. After a cancel the caller's settings stay as passed
        ' in.
        If ret Then
            Schriftfarbe = ColorTranslator.ToOle(Schriftcolor)
            Fett = (fStyle And Drawing.FontStyle.Bold) = Drawing.FontStyle.Bold
            Kursiv = (fStyle And Drawing.FontStyle.Italic) = Drawing.FontStyle.Italic
            Unterstrichen = (fStyle And Drawing.FontStyle.Underline) = Drawing.FontStyle.Underline
            Durchgestrichen = (fStyle And Drawing.FontStyle.Strikeout) = Drawing.FontStyle.Strikeout
        End If
        Return ret
    End Function


    ''' <summary>
    ''' Farbe / Schrift Auswahl Dialog
    ''' </summary>
    ''' <param name="Schriftart">Name der Schrift (als Vorgabe und Rückgabe)</param>
    ''' <param name="SchriftGroesse">Schriftgröße (als Vorgabe und Rückgabe [Punkt])</param>
    ''' <param name="Schriftfarbe">Schriftfarbe (als Vorgabe und Rückgabe)</param>
    ''' <param name="FontStyle">Funkt zur Bestimmung des Schriftschnittes (als Vorgabe und Rückgabe)</param>
    ''' <param name="Flags">Optionen des Dialoges</param>
    ''' <param name="Form">Bezugsfenster</param>
    ''' <returns>nicht benötigt</returns>
    Public Function ShowFont(ByRef Schriftart As String, ByRef SchriftGroesse As Integer, ByRef Schriftfarbe As Color, ByRef FontStyle As FontStyle, Optional ByVal Flags As eFontDialogFlags = eFontDialogFlags.NoFlags, Optional ByVal Form As System.Windows.Forms.Form = Nothing) As Boolean
        Dim ret As Boolean = False
        Dim Schriftschnitt As System.Drawing.Font

        ' SchriftGroesse is taken as points. A size of 0 or less makes the Font constructor throw
        ' before the dialog opens.
        Schriftschnitt = New System.Drawing.Font(Schriftart, SchriftGroesse, FontStyle)
        ret = ShowFont(Schriftschnitt, Schriftfarbe, Flags, Form)
        If ret Then
            With Schriftschnitt
                FontStyle = .Style
                Schriftart = .Name
                ' CInt rounds half to even, so 10.5 points come back as 10 and 11.5 as 12.
                SchriftGroesse = CInt(.Size)
            End With
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Farbe / Schrift Auswahl Dialog
    ''' </summary>
    ''' <param name="Font">Schrfitart: Name, Stil und Größe (als Vorgabe und Rückgabe)</param>
    ''' <param name="Schriftfarbe">Schriftfarbe (als Vorgabe und Rückgabe)</param>
    ''' <param name="Flags">nicht benötigt</param>
    ''' <param name="Form">Bezugsfeneter</param>
    ''' <returns>nicht benötigt</returns>
    Public Function ShowFont(ByRef Font As System.Drawing.Font, ByRef Schriftfarbe As System.Drawing.Color, Optional ByVal Flags As eFontDialogFlags = eFontDialogFlags.NoFlags, Optional ByVal Form As System.Windows.Forms.Form = Nothing) As Boolean
        Dim ret As Boolean = False
        Dim dial As FontDialog

        dial = New FontDialog
        With dial
            .ShowColor = (Flags And eFontDialogFlags.AllowColorSelection) = eFontDialogFlags.AllowColorSelection
            .Color = Schriftfarbe
            .Font = Font
            If .ShowDialog(Form) = DialogResult.OK Then
                ' The caller's Font reference is replaced by the dialog's font. The old object is
                ' not disposed here.
                Font = .Font
                Schriftfarbe = .Color
                ret = True
            End If
        End With

        Return ret
    End Function

    ''' <summary>
    ''' Zeigt den Ordnerdialog aufg
    ''' </summary>
    ''' <param name="Title"></param>
    ''' <param name="FormHandle"></param>
    ''' <returns></returns>
    Public Function DirBox(ByVal Title As String, ByVal FormHandle As IntPtr) As String
        ' The arguments are swapped to match the order of the main overload.
        Return DirBox(FormHandle, Title)
    End Function

    ''' <summary>
    ''' Zeigt den Ordnerdialog aufg
    ''' </summary>
    ''' <param name="Title"></param>
    ''' <returns></returns>
    Public Function DirBox(ByVal Title As String) As String
        ' Nothing becomes IntPtr.Zero, so this dialog has no owner window.
        Return DirBox(Nothing, Title)
    End Function

    ''' <summary>
    ''' Zeigt den Ordnerdialog aufg
    ''' </summary>
    ''' <param name="OwnerHandle">(T: In) Formhandle</param>
    ''' <param name="Title">(T: In) Titel der Messagebox</param>
    ''' <param name="Root">(T: In, optional) Basisordner der Suche</param>
    ''' <param name="StartDir">(T: In, optional) Start der Suche</param>
    ''' <param name="Flags">(T: In, optional) Schalter für den Suchdialog</param>
    ''' <param name="Extra">(T: In, optional) wird an die Messagebox weitergegeben</param>
    ''' <param name="Condition">(T: In, optional) Rücksprungfunktion, die testen Kann ober der gewählte Ordner akzeptabel ist.</param>
    ''' <returns>Vollpfad zum gewählten Ordner</returns>
    Public Function DirBox(ByVal OwnerHandle As IntPtr, ByVal Title As String, Optional ByVal Root As String = Nothing, Optional ByVal StartDir As String = Nothing, Optional ByVal Flags As Win32.EBROWSEOPTIONS = Nothing, Optional ByVal Extra As Integer = Nothing, Optional ByVal Condition As iFolderChecker = Nothing) As String
        ' The Static flag makes the folder dialog non-reentrant. A second call while one is open,
        ' for example from the callback or another click, returns an empty string at once, so the
        ' shared start path and condition of the open dialog are not overwritten.
        Static busy As Boolean
        Dim info As MS.API.BROWSEINFO = Nothing
        Dim ret As Boolean
        Dim id As IntPtr
        Dim fn As String
        Dim tmp As String

        tmp = String.Empty
        If Not busy Then
            busy = True
            ' IntPtr.Zero compares equal to Nothing, so a missing handle leaves the dialog without
            ' an owner.
            If OwnerHandle <> Nothing Then
                info.hwndOwner = OwnerHandle
            End If
            If Len(Root) > 0 Then
                ' If the root cannot be resolved, pidlRoot stays zero and browsing is not limited
                ' to a base folder.
                On Error Resume Next
                info.pidlRoot = MS.API.NativeMethods.ILCreateFromPath(Root)
                On Error GoTo 0
            End If
            info.lpszTitle = Title
            ' BIF_NONEWFOLDERBUTTON is &H200, so this buffer is 512 characters wide. The path
            ' buffer below uses the same width.
            info.pszDisplayName = Space(BIF_NONEWFOLDERBUTTON)
            ' An omitted Flags and an explicit zero both compare equal to Nothing here. A caller
            ' therefore cannot ask for no options; both get the default 833.
            If Flags = Nothing Then
                info.ulFlags = 833
            Else
                info.ulFlags = Flags
            End If
            info.lParam = Extra
            If Not Condition Is Nothing OrElse Len(StartDir) > 0 Then
                info.lpfn = AddressOf BrowseCallbackProc
                ' These are set only when a callback is installed. With neither a condition nor a
                ' start folder the dialog runs without one.
                DirBoxStartPfad = StartDir
                DirBoxCondition = Condition
            End If
            On Error Resume Next
            id = MS.API.NativeMethods.SHBrowseForFolder(info)
            ' The start path and condition are module-wide state read by the callback. They are
            ' cleared straight after the dialog returns so they cannot leak into the next call.
            DirBoxCondition = Nothing
            DirBoxStartPfad = Nothing
            ' The root item list came from ILCreateFromPath. It is freed with CoTaskMemFree once
            ' the dialog has closed, whether or not a folder was chosen.
            If info.pidlRoot <> Nothing Then MS.API.NativeMethods.CoTaskMemFree(info.pidlRoot)
            If id <> Nothing Then
                fn = Space(BIF_NONEWFOLDERBUTTON)
                ret = MS.API.NativeMethods.SHGetPathFromIDList(id, fn)
                ' The returned item list is freed right after the path is read from it and must
                ' not be used after this line.
                MS.API.NativeMethods.CoTaskMemFree(id)
                If ret Then
                    tmp = LPSTRToVB(fn)
                End If
            End If
            busy = False
        End If
        Return tmp
    End Function

#Region "Editdialog"
    ''' <summary>
    ''' Zeigt einen Dialog mit einem Editfeld. Das Editfeld kann gedacht sein für einen Pfad, 
    ''' der nach der Überschrift, der Hinweis und nach der Eingabe 
    ''' der Pfad in den als Parameter mitgegebenen String geschrieben wird. 
    ''' Es lassen sich aber auch Textfelder, Integer, Verzeichnisse, Logik- und 
    '''     Dezimalwerte darin verwalten. Dese Funktion kann aufgerufen werden über 
    '''     nicht VB-WS Dialog: Module: clsStandarddialoge. 
    ''' </summary>
    ''' <param name="Ueberschrift">Fenstertitelzeile.</param>
    ''' <param name="HinweisLabelText">Text eines etwaigen Hinweises, welcher über dem 
    '''     Editfeld des Dialogs angezeigt wird.</param>
    ''' <param name="Text">Rückgabeparameter des eingetragenen Textes oder Zahl oder Pfad.</param>
    ''' <param name="Feldtyp">Siehe Konstante eEditfieldTypen - Volltext, Verzeichnispfad, etc. 
    '''     Pflichtfeld</param>
    ''' <param name="MaxLaenge">Siehe Konstante eEditfieldTypen - Volltext, Verzeichnispfad, etc. 
    '''     Pflichtfeld</param>
    ''' <param name="Nachkomma">Siehe Konstante eEditfieldTypen - Volltext, Verzeichnispfad, etc. 
    '''     Pflichtfeld</param>
    ''' <param name="Eingabeerforderlich">Gibt an ob eine Eingabe gemacht werden muss.
    ''' </param>
    ''' <param name="TitelText">Optionaler Titel für den Dialog.</param>
    ''' <param name="OKToolTipText">Optionaler Tooltip für den ok-Button.</param>
    ''' <param name="AbbrechenToolTipText">Optionaler Tooltip für den Abbrechen-Button.
    ''' </param>
    ''' <param name="MitOrdnerSuche">False: Ordner wird nicht gesucht, True: ein 3 Punket 
    '''     Button wird angezeigt, wenn der Benutzer darauf clickt wird der Ordnersuchdialog 
    '''     angzeigt. Nur bei eFpPfad.</param>
    ''' <param name="HelpID">Die ID für den kontext sensitiven Hilfeaufruf.
    ''' </param>
    ''' <par/>
    ''' <amheading>Parameter Nachkomma + Maxlänge</amheading>
    ''' <par/>
    ''' <table summary="Über die eingetragene Dezimalstellenzahl und 
    '''     den Typ des Editfeldes wird die Maximale Länge der eingegebenen Zahl festgelegt. 
    '''     bei anderen Typen gilt:">
    '''     <theader>
    '''         <item>Feldtyp</item>
    '''             <item>Minimallänge</item>
    '''             <item>Maximallänge</item>
    '''             <item>Dezimalstellen</item>
    '''             <item>DefaultLänge</item>
    '''             <item>Endung von PC impliziert</item>
    '''         <item>Feldfüllung nach links</item>
    '''         <item>Präfix_optional</item>
    '''         <item>Suffix_optional</item>
    '''         <item>Verschlüsselt</item>
    '''     </theader>
    '''     <trow>
    '''         <item>eFpString</item>
    '''             <item>0</item>
    '''             <item>255</item>
    '''             <item>0</item>
    '''             <item>20</item>
    '''             <item>Nein</item>
    '''         <item>Nein</item>
    '''         <item>Nichts</item>
    '''         <item>Nichts</item>
    '''         <item>Nein</item>
    '''     </trow>
    '''     <trow>
    '''         <item>eFpInteger</item>
    '''             <item>wie spin</item>
    '''             <item>10</item>
    '''             <item>0</item>
    '''             <item>wie spin</item>
    '''             <item>Nein</item>
    '''         <item>Ja</item>
    '''         <item>Nichts</item>
    '''         <item>Nichts</item>
    '''         <item>Nein</item>
    '''     </trow>
    '''     <trow>
    '''         <item>eFpDecimal</item>
    '''             <item>wie spin</item>
    '''             <item>10</item>
    '''             <item>wie spin</item>
    '''             <item>wie spin</item>
    '''             <item>Nein</item>
    '''         <item>Ja</item>
    '''         <item>Nichts</item>
    '''         <item>Nichts</item>
    '''             <item>Nein</item>
    '''     </trow>
    '''     <trow>
    '''         <item>eFpPfad</item>
    '''             <item>0</item>
    '''             <item>255</item>
    '''             <item>0</item>
    '''             <item>20</item>
    '''             <item>Nein</item>
    '''         <item>Nein</item>
    '''         <item>Nichts</item>
    '''         <item>Nichts</item>
    '''         <item>Nein</item>
    '''     </trow>
    '''     <trow>
    '''         <item>eFpPfad</item>
    '''             <item>1</item>
    '''             <item>10</item>
    '''             <item>0</item>
    '''             <item>2</item>
    '''             <item>Nein</item>
    '''         <item>Nein</item>
    '''         <item>Nichts</item>
    '''         <item>Nichts</item>
    '''         <item>Nein</item>
    '''     </trow>
    ''' </table>
    ''' <amheading>eFpString</amheading>
    ''' <table summary="Editfeld für kurze Text Einträge bis max. 255 Zeichen. Die GrößendeRn ">
    '''     <item>0</item>
    '''     <item>255</item>
    '''     <item>0</item>
    '''     <item>20</item>
    '''     <item>Nein</item>
    ''' </table> 
    ''' <amheading>eFpInteger</amheading>
    ''' <table summary="Editfeld für Ganze Zahlen (Ohne Vorzeichen).
    '''     Die Editfeldgröße richtet sich nach der Max. Länge und der Max. Länge 
    '''     der Nachkommastellen. Die eingegeben Zahl wird formatiert. Z.B. 10er Tausender 
    '''     Punkte etc.">
    '''     <item>wie spin</item>
    '''     <item>10</item>
    '''     <item>0</item>
    '''     <item>wie spin</item>
    '''     <item>Nein</item>
    ''' </table>
    ''' <amheading>eFpDecimal</amheading>
    ''' <table summary="Editfeld für Ganze und Reele Zahlen (Ohne Vorzeichen).
    '''     Die Editfeldgröße richtet sich nach der Max. Länge und der Max. Länge 
    '''     der Nachkommastellen. Die eingegeben Zahl wird formatiert. Z.B. 10er Tausender 
    '''     Punkte etc.">
    '''     <item>wie spin</item>
    '''     <item>10</item>
    '''     <item>wie spin</item>
    '''     <item>wie spin</item>
    '''     <item>Nein</item>
    ''' </table>
    ''' <amheading>eFpPfad (Einfachster Fall)</amheading>
    ''' <table summary="Editfeld für Verzeichnisse. Wenn zusätzlich Suche mit 3 Punkten 
    '''     angezeigt wird (MitOrdnerSuche = True):">
    '''     <item>0</item>
    '''     <item>255</item>
    '''     <item>0</item>
    '''     <item>20</item>
    '''     <item>Nein</item>
    ''' </table>
    ''' <amheading>eFpPfad (Einfachster Fall)</amheading> Die Editfeldgröße 
    ''' richtet sich nach der Max. Länge und 
    ''' der Max. Länge der Nachkommastellen. Die eingegeben Zahl wird formatiert. 
    ''' Z.B. 10er Tausender Punkte etc. Es wird bei der Ersten 
    ''' und letzen Control als Überschrift 
    ''' der Hinweis und als Überschrift das Parameter angezeht.
    ''' </summary>
    ''' <returns>True: Benutzer hat - OK - geclickt False: Benutzer hat - Abbrechen 
    '''     geclickt Text enthält, das was im Editfeld stand.</returns>
    Public Function ShowDialog(ByVal Ueberschrift As String, _
                               ByVal HinweisLabelText As String, _
                               ByRef Text As String, _
                               ByVal Feldtyp As Declarations.eEditfieldTypen, _
                               Optional ByVal MaxLaenge As Integer = Nothing, _
                               Optional ByVal Nachkomma As Integer = Nothing, _
                               Optional ByVal Eingabeerforderlich As Boolean = True, _
                               Optional ByVal TitelText As String = Nothing, _
                               Optional ByVal OKToolTipText As String = Nothing, _
                               Optional ByVal AbbrechenToolTipText As String = Nothing, _
                               Optional ByVal MitOrdnerSuche As Boolean = Nothing, _
                               Optional ByVal HelpID As Integer = Nothing, _
                               Optional ByVal TitelHoehe As Integer = Nothing, _
                               Optional ByVal Icon As wsIcons.eIcons = wsIcons.eIcons.NOICON _
                               ) As Boolean
        Dim ret As DialogResult
        Dim Titel As String = String.Empty
        Dim Hilfe As String = String.Empty

        '+++ ReDim
        If MitOrdnerSuche Then
            ' Entry 0 is always the edit field. A second entry for the "..." button exists only
            ' with MitOrdnerSuche, and the click handler below reads the path from entry 0.
            ReDim mDialogData(1)
        Else
            ReDim mDialogData(0)
        End If
        For i As Integer = LBound(mDialogData) To UBound(mDialogData)
            mDialogData(i) = New AssDataExt
        Next
        With mDialogData(0)
            .TypeOfControl = Declarations.assControlType.eEditField
            .Hilfe = HinweisLabelText
            .Typ = Feldtyp
            .Result = Text
            .Decimals = Nachkomma
            .MaxLength = MaxLaenge
            .UseTop = 20
            .FirstControl = True
        End With
        If MitOrdnerSuche Then
            With mDialogData(1)
                .TypeOfControl = Declarations.assControlType.eCommandButton
                ' The button is placed on the same line as the edit field.
                .SameLine = True
                .Caption = "..."
                .UseWidth = -2
            End With
        End If
        DialogAssi = New frmWSAssistent()
        With DialogAssi
            .RegistryName = "DirDialog"
            If Icon <> wsIcons.eIcons.NOICON Then .Symbol = Icon
            .ZeigTitel = Len(TitelText) > 0
            If Len(TitelText) > 0 Then
                ' The title text is split at the first "@". "Kunden@Auswahl" gives "Kunden" and
                ' "Auswahl"; without "@" the second part stays empty.
                Dim iPos As Integer = InStr(TitelText, "@")
                If iPos > 0 Then
                    Titel = Left$(TitelText, iPos - 1)
                    Hilfe = Mid$(TitelText, iPos + 1)
                Else
                    Titel = TitelText
                End If
                .ChangeTitel(Titel, Hilfe)
            End If
            ' An omitted TitelHoehe arrives as 0, which keeps the form's own title height.
            If TitelHoehe <> Nothing Then
                .TitleHeight = TitelHoehe
            End If
            .FormCaption = Ueberschrift
            .AnzahlSchritte = 1
            .AddAssData = mDialogData
            .MinimumSize = New System.Drawing.Size(473, 221)
            ret = .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing))
        End With
        ' Text is written back only on OK. After a cancel it keeps the caller's value.
        If ret = DialogResult.OK Then
            Text = mDialogData(0).Result
        End If
        DialogAssi = Nothing
        Return (ret = DialogResult.OK)
    End Function
    Private Sub DialogAssi_AssControlClick(Page As Integer, Index As Integer) Handles DialogAssi.AssControlClick
        ' Page and Index are not checked, so every AssControlClick opens the folder search. The
        ' search starts at the path currently held for the edit field.
        Dim Ergebnis As String = DirBox(DialogAssi.Handle, "Ordner suchen", , mDialogData(0).Result)
        ' A cancelled search, or one refused because a folder dialog is already open, returns an
        ' empty string and leaves the current text unchanged.
        If Len(Ergebnis) > 0 Then
            mDialogData(0).Result = Ergebnis
        End If
    End Sub

    Private Sub DialogAssi_AssTerminate() Handles DialogAssi.AssTerminate
        ' The data is released when the form terminates. ShowDialog builds a new array on every
        ' call.
        mDialogData = Nothing
        mDialogData = Nothing
    End Sub

#End Region


End Module
