Imports System.Threading
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Collections.Specialized.BitVector32
Imports System.ComponentModel
Imports Workshop.WSRtmNet.Forms
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.MS.API
Imports Workshop.WSRtmNet.UC

'*******************************************************************
' Hauptklasse für Stringfunktionen, DB-Funktionen, etc.
'*******************************************************************
Partial Module clsRtm

#Region "Window Positions"
    ''' <summary>
    ''' Speichern der Position eines Formulars in der Registry
    ''' </summary>
    ''' <param name="Prog_ID">Die ID des Programms.</param>
    ''' <param name="ThisFrm">Die Form</param>
    ''' <remarks></remarks>
    Sub SaveWindowPos(Prog_ID As String,
        ThisFrm As System.Windows.Forms.Form)
        Dim ValueName As String
        Dim WriteState As Boolean

        If ThisFrm Is Nothing Then Exit Sub

        With ThisFrm
            If TypeOf ThisFrm Is WSForm OrElse
                    TypeOf ThisFrm Is WSFormForUC Then
                Dim F As WSFormBase = DirectCast(ThisFrm, WSFormBase)

                If F.NoWindowPos Then Exit Sub
            End If

            ' The form is hidden before its state and bounds are read, and it stays hidden after
            ' the call.
            .Hide()

            ' Resume Next stays active to the end of the sub, so failures in ReflectionValue,
            ' RegSchreiben and the bounds write are all ignored.
            On Error Resume Next
            'Name für die Registry festlegen
            ValueName = ReflectionValue(ThisFrm, "RegistryName")?.ToString
            If ValueName Is Nothing Then
                'Kein Registryname festgelegt, Name der Form verwenden
                ValueName = .Name
            End If

            ' Key example: Prog_ID "App" and form "frmMain" give "App\Forms\frmMain" under
            ' HKEY_CURRENT_USER; an empty Prog_ID gives "Forms\frmMain". This must match the key
            ' LoadWindowPos builds.
            If Len(Prog_ID) > 0 Then
                ValueName = Prog_ID & "\Forms\" & ValueName
            Else
                ValueName = "Forms\" & ValueName
            End If

            ' State is written for MDI containers, for forms outside MDI, and for an MDI child
            ' only while it is the only child open.
            If .IsMdiContainer Then
                WriteState = True
            Else
                If .IsMdiChild = False Then
                    WriteState = True
                ElseIf .ParentForm.MdiChildren.Count() <= 1 Then
                    WriteState = True
                End If
            End If

            If WriteState Then
                RegSchreiben(HKeys.HKEY_CURRENT_USER,
                             ValueName,
                             "WindowState",
                             CStr(CInt(.WindowState)))
            End If

            ' Bounds are written only in Normal state, so a maximized or minimized form keeps its
            ' last normal bounds for the next load.
            If .WindowState = FormWindowState.Normal Then
                BoundsInRegistry(ValueName) = .Bounds
            End If
        End With

        ' This is reached even when earlier steps failed, because errors were resumed.
        If TypeOf ThisFrm Is WSForm OrElse
                    TypeOf ThisFrm Is WSFormForUC Then

            Dim F As WSFormBase = DirectCast(ThisFrm, WSFormBase)
            F.SavedWindowPos = True
        End If
    End Sub

    ''' <summary>
    ''' Laden der Position des Formulars aus der Registry
    ''' in das Form.
    ''' </summary>
    ''' <param name="Prog_ID"></param>
    ''' <param name="ThisFrm"></param>
    ''' <param name="RegistryName">Name, mit dem in der Registry gespeichert wird.
    ''' (optional, sonst siehe RegistryName</param>
    ''' <param name="ThisContainer">Form, die als Container dient, wird als Container verwendet</param>
    ''' <remarks>Die Standardeingenschaften des Formulars werden verwendet beim Speichern und Laden
    ''' der Position.</remarks>
    Sub LoadWindowPos(Prog_ID As String,
                      ThisFrm As System.Windows.Forms.Form,
                      Optional RegistryName As String = Nothing,
                      Optional ThisContainer As System.Windows.Forms.Form = Nothing)

        Dim My_Rect As Rectangle
        Dim ValueName As String
        Dim StateChange As String
        Dim ChangeState As Boolean
        Dim WindowsState As FormWindowState
        Dim midX As Integer
        Dim midY As Integer
        Dim My_CRect As Rectangle
        Dim Frm As System.Windows.Forms.Form
        Dim Cntnr As System.Windows.Forms.Form
        Dim PosInRegistry As Boolean

        If ThisFrm Is Nothing Then Exit Sub

        If TypeOf ThisFrm Is WSForm OrElse
                    TypeOf ThisFrm Is WSFormForUC Then
            ' NoWindowPos is read by reflection here, while SaveWindowPos reads it directly; both
            ' skip forms that set it.
            If CBool(ReflectionValue(ThisFrm, "NoWindowPos")) Then Exit Sub
        End If

        Frm = ThisFrm
        Cntnr = ThisContainer
        PosInRegistry = False

        With Frm
            If Cntnr IsNot Nothing Then
                My_CRect = GetRealClientRect(Cntnr)
            End If

            If .IsMdiChild Then
                ' An MDI child gets a Manual start position so the bounds set below are not
                ' replaced by default placement when it is shown.
                .StartPosition = FormStartPosition.Manual
            End If

            ' If reading the registry name fails, ValueName stays Nothing and the form's Name
            ' becomes the key.
            On Error Resume Next
            'Name für die Registry festlegen
            ValueName = ReflectionValue(Frm, "RegistryName")?.ToString
            If ValueName Is Nothing Then
                'Kein Registryname festgelegt, Name der Form verwenden
                ValueName = .Name
            End If

            If Len(Prog_ID) > 0 Then
                ValueName = Prog_ID & "\Forms\" & ValueName
            Else
                ValueName = "Forms\" & ValueName
            End If

            ' From here on errors propagate again, including those from the registry reads.
            On Error GoTo 0

            ' Same rule as in SaveWindowPos: while several MDI children are open, the stored
            ' window state is not applied.
            If .IsMdiContainer Then
                ChangeState = True
            Else
                If .IsMdiChild = False Then
                    ChangeState = True
                ElseIf .ParentForm.MdiChildren.Count() <= 1 Then
                    ChangeState = True
                End If
            End If

            My_Rect = BoundsInRegistry(ValueName)
            ' A stored all-zero rectangle cannot be told apart from a missing entry.
            If My_Rect <> Rectangle.Empty Then
                PosInRegistry = True
            End If

            'Mindesthöhe und -breite bestimmen
            On Error Resume Next
            If TypeOf Frm Is WSForm OrElse
            TypeOf Frm Is WSFormForUC Then
                With DirectCast(Frm, WSFormBase)
                    ' The minimum comes from MinHeight and MinWidth. With StandardMinHeight or
                    ' StandardMinWidth set, the current client size raises it. Errors in this
                    ' block are ignored and leave the minimum at 0.
                    midY = .MinHeight()
                    If .StandardMinHeight Then
                        If midY < .ClientSize.Height Then midY = .ClientSize.Height
                    End If
                    midX = .MinWidth()
                    If .StandardMinWidth Then
                        If midX < .ClientSize.Width Then
                            midX = .ClientSize.Width
                        End If
                    End If
                End With
            End If
            On Error GoTo 0

            'Maße in Registry auf Mindestmaße prüfen
            If My_Rect.Width < midX Then My_Rect.Width = midX
            ' Along with the width check above, the size is raised to the minimum even when
            ' nothing was stored. The MDI-child branch below uses the form's own bounds then.
            If My_Rect.Height < midY Then My_Rect.Height = midY

            If PosInRegistry Then 'Bounds setzen
                If TypeOf Frm Is WSForm OrElse
                    TypeOf Frm Is WSFormForUC Then
                    With DirectCast(Frm, WSFormBase)
                        ' When MDIRectangle is set, the stored location is replaced so the form is
                        ' centered on that rectangle; only the stored size is kept. Example:
                        ' MDIRectangle (100, 50, 800, 600) has center (500, 350), so a 400 x 300
                        ' form gets location (300, 200).
                        If .MDIRectangle <> Rectangle.Empty Then
                            With .MDIRectangle
                                ' CInt rounds halves to even, so odd sizes can move the center by
                                ' one pixel.
                                midX = CInt(.X + .Width / 2)
                                midY = CInt(.Y + .Height / 2)

                                With My_Rect.Size
                                    My_Rect.Location = New Point(CInt(midX - .Width / 2), CInt(midY - .Height / 2))
                                End With
                            End With
                        End If
                    End With
                End If

                .Bounds = My_Rect
            End If

            If ChangeState Then
                'State schreiben
                StateChange = RegLesen(HKeys.HKEY_CURRENT_USER, ValueName, "WindowState")
                If Len(StateChange) > 0 Then
                    WindowsState = CType(CInt(StateChange), FormWindowState)
                    ' A stored Minimized state opens as Normal, so a form never starts minimized
                    ' from the registry.
                    If WindowsState = FormWindowState.Minimized Then
                        WindowsState = FormWindowState.Normal
                    End If
                Else
                    ' No stored state means Normal.
                    WindowsState = FormWindowState.Normal
                End If
                .WindowState = WindowsState
            End If

            If .IsMdiContainer Then
                ' WindowsState is only set when ChangeState is True. Otherwise it keeps its
                ' default, Normal, so the checks below still run.
                If WindowsState = FormWindowState.Normal Then
                    'Bounds prüfen
                    If .Location.X < rtmMain.gVScreen.Left OrElse
                     .Location.Y < rtmMain.gVScreen.Top Then

                        Dim NewLoc As New Point

                        If .Location.X < rtmMain.gVScreen.Left Then
                            NewLoc.X = rtmMain.gVScreen.Left
                        Else
                            NewLoc.X = .Location.X
                        End If

                        If .Location.Y < rtmMain.gVScreen.Top Then
                            NewLoc.Y = rtmMain.gVScreen.Top
                        Else
                            NewLoc.Y = .Location.Y
                        End If

                        .Location = NewLoc
                    End If

                    ' Right and bottom are checked after the left/top correction, so they see the
                    ' moved location. A form wider than the virtual screen gets X = 0 and a
                    ' reduced width; for example, a screen with Left -1920 and Width 3840 gives a
                    ' width of 1920.
                    If .Right > rtmMain.gVScreen.Right OrElse
                            .Bottom > rtmMain.gVScreen.Bottom Then

                        Dim NewRect As Rectangle = .Bounds

                        If .Right > rtmMain.gVScreen.Right Then
                            If NewRect.Width < rtmMain.gVScreen.Width Then
                                NewRect.X = rtmMain.gVScreen.Right - NewRect.Width
                            Else
                                NewRect.X = 0
                                If rtmMain.gVScreen.Left < 0 Then
                                    NewRect.Width = rtmMain.gVScreen.Width + rtmMain.gVScreen.Left
                                Else
                                    NewRect.Width = rtmMain.gVScreen.Width - rtmMain.gVScreen.Left
                                End If
                            End If
                        End If

                        If .Bottom > rtmMain.gVScreen.Bottom Then
                            If NewRect.Height < rtmMain.gVScreen.Height Then
                                NewRect.Y = rtmMain.gVScreen.Bottom - NewRect.Height
                            Else
                                NewRect.Y = 0
                            End If
                        End If
                        If .Bounds <> NewRect Then .Bounds = NewRect
                        NewRect = Nothing
                    End If
                End If
            ElseIf .IsMdiChild AndAlso Cntnr IsNot Nothing Then
                If WindowsState = FormWindowState.Normal Then
                    If Not PosInRegistry Then My_Rect = .Bounds
                    With My_Rect
                        ' Right and bottom are fixed first, then left and top, so a child larger
                        ' than the container's client area ends up at its top-left corner.
                        If .Right > My_CRect.Width Then
                            .X = My_CRect.Width - .Width
                        End If
                        If .Bottom > My_CRect.Height Then
                            .Y = My_CRect.Height - .Height
                        End If
                        If .Left < My_CRect.Left Then
                            .X = My_CRect.Left
                        End If
                        If .Top < My_CRect.Top Then
                            .Y = My_CRect.Top
                        End If
                    End With

                    If .Bounds <> My_Rect Then .Bounds = My_Rect
                End If
            Else
                'Rectangles aufgrund neuer Monitorsituation anpassen
                If WindowsState = FormWindowState.Normal Then
                    ' Outside MDI only the top and left edges are moved onto the virtual screen. A
                    ' form reaching past the right or bottom edge stays where it is.
                    My_Rect = .DesktopBounds
                    With .DesktopBounds

                        If .Top < rtmMain.gVScreen.Top Then
                            My_Rect.Y = rtmMain.gVScreen.Top
                        End If
                        If .Left < rtmMain.gVScreen.Left Then
                            My_Rect.X = rtmMain.gVScreen.Left
                        End If
                    End With

                    .DesktopBounds = My_Rect
                End If
            End If


        End With

    End Sub

    ''' <summary>
    ''' Gibt die letzte bekannte Position des Formulars zurück.
    ''' </summary>
    ''' <value>Letzte relative Position in Form einer Rectangleangabe.
    ''' Liegt noch kein Regsitryeintrag vor, ist Rectangle.Empy.</value>
    ''' <param name="RegKey"></param>
    ''' <returns>Das gespeicherte Rectangle.</returns>
    Private Property BoundsInRegistry(RegKey As String) As Rectangle
        Get

            Dim UseKey As String = String.Empty
            Dim ThisBound As Integer
            Dim StrBound As String
            Dim My_Bound() As String
            Dim i As Integer
            Dim My_Rect As System.Drawing.Rectangle

            My_Rect = Nothing

            ' When VB6App() is True the value is kept under "BoundsVB6", so the two kinds of
            ' application do not share stored bounds.
            StrBound = RegLesen(HKeys.HKEY_CURRENT_USER, RegKey, "Bounds" & If(VB6App(), "VB6", ""))

            ' With no combined value, the four separate values Links, Oben, Breite and Hoehe are
            ' read and built into the same "x;y;w;h" form.
            If Len(StrBound) = 0 Then
                For i = 1 To 4
                    Select Case i
                        Case 1 : UseKey = "Links"
                        Case 2 : UseKey = "Oben"
                        Case 3 : UseKey = "Breite"
                        Case 4 : UseKey = "Hoehe"
                    End Select

                    ThisBound = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, RegKey, UseKey))
                    If ThisBound <> 0 Then
                        ' Non-zero separate values are divided by 60 \ rtmMain.gABSTAND using
                        ' integer division. For example, gABSTAND 15 gives a divisor of 4, so 1200
                        ' becomes 300.
                        ThisBound \= (60 \ rtmMain.gABSTAND)
                    End If
                    StrBound &= (ThisBound.ToString & ";")
                Next
                ' Drops the trailing ";". When none of the four values exists, the result is
                ' "0;0;0;0", which becomes Rectangle.Empty and so counts as nothing stored.
                StrBound = Left(StrBound, Len(StrBound) - 1)
            End If

            If Len(StrBound) > 0 Then
                My_Bound = Split(StrBound, ";")
                If IsBound(My_Bound) Then
                    If My_Bound.Count >= 4 Then
                        ' All four parts must be numeric, otherwise Rectangle.Empty is returned.
                        ' Parts after the fourth are ignored.
                        If (IsNumeric(My_Bound(0))) AndAlso
                   (IsNumeric(My_Bound(1))) AndAlso
                   (IsNumeric(My_Bound(2))) AndAlso
                   (IsNumeric(My_Bound(3))) Then
                            My_Rect = New Rectangle(IntVal(My_Bound(0)), IntVal(My_Bound(1)), IntVal(My_Bound(2)), IntVal(My_Bound(3)))
                        End If
                    End If
                End If
            End If

            Return My_Rect
        End Get
        Set(value As Rectangle)
            ' Written as "x;y;width;height", the format the getter splits.
            RegSchreiben(HKeys.HKEY_CURRENT_USER, RegKey, "Bounds" & If(VB6App(), "VB6", ""),
                         value.Location.X.ToString & ";" & value.Location.Y.ToString & ";" & value.Size.Width.ToString & ";" & value.Size.Height.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Ermittelt das Rectangle des Clientdes Frm.
    ''' </summary>
    ''' <param name="Frm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRealClientRect(Frm As System.Windows.Forms.Form) As Rectangle
        ' When Frm is Nothing, the default Rectangle.Empty is returned.
        If Frm IsNot Nothing Then
            Dim My_Rect = Frm.ClientRectangle

            Dim y As Integer
            Dim x As Integer
            Dim StatusReset As Boolean = True
            Dim ToolbarReset As Boolean = True

            ' The first horizontal strip (StatusStrip, MenuStrip, or a top or bottom ToolStrip)
            ' takes off its height plus gBorderY + 1; later ones take off only their height. The
            ' first left or right ToolStrip likewise takes off its width plus gBorderX + 1.
            For Each Ctrl As System.Windows.Forms.Control In Frm.Controls
                If StatusReset Then y = rtmMain.gBorderY + 1 Else y = 0
                If ToolbarReset Then x = rtmMain.gBorderX + 1 Else x = 0

                If TypeOf Ctrl Is StatusStrip OrElse
                    TypeOf Ctrl Is MenuStrip Then
                    My_Rect.Height = My_Rect.Height - Ctrl.Height - y
                    StatusReset = False
                ElseIf TypeOf Ctrl Is ToolStrip Then
                    Dim tTS As ToolStrip = DirectCast(Ctrl, ToolStrip)
                    If tTS.Dock = DockStyle.Bottom OrElse
                        tTS.Dock = DockStyle.Top Then
                        My_Rect.Height = My_Rect.Height - Ctrl.Height - y
                        StatusReset = False
                    ElseIf tTS.Dock = DockStyle.Left OrElse
                        tTS.Dock = DockStyle.Right Then
                        My_Rect.Width = My_Rect.Width - Ctrl.Width - x
                        ToolbarReset = False
                    End If
                End If
            Next

            ' Without such a strip, a frame of gBorder + 2 is taken off instead. Example: for an
            ' 800 x 600 client with gBorderY 2 and one StatusStrip 22 high, the height is 600 - 22
            ' - 3 = 575. With no strips it is 600 - 3 - 1 = 596.
            If ToolbarReset Then My_Rect.Width = My_Rect.Width - x - 1
            If StatusReset Then My_Rect.Height = My_Rect.Height - y - 1

            Return My_Rect
        End If

    End Function

#End Region

    ''' <summary>
    ''' Fokus setzen
    ''' </summary>
    ''' <param name="Control">Control welches das Fokus bekommen soll</param>
    ''' <returns>True, wenn Fokus fehlerfrei gesetzt werden kann,
    ''' sonst False ( Parameter ungültig, oder Focus für Control
    ''' nicht verfügbar)</returns>
    ''' <remarks>
    ''' </remarks>
    Function WSSetFocus(Control As System.Windows.Forms.Control) As Boolean
        Try
            If Control IsNot Nothing Then
                ' The result of Focus() is not checked. True only means no exception was thrown,
                ' not that the control got focus.
                Control.Focus()
                WSSetFocus = True
            Else
                WSSetFocus = False
            End If
        Catch ex As Exception
            WSSetFocus = False
        End Try
    End Function


    ''' <summary>
    ''' Überprüft, ob ein Control in einem Array vorhanden ist
    ''' und gibt den Index des Controls zurück, wenn Parameter gültig sind.
    ''' </summary>
    ''' <param name="Control">Das zu testende Control</param>
    ''' <param name="CtrlArray">Das Array in dessen Rahmen das Control getestet werden soll.</param>
    ''' <returns>Den Index, wenn Control in Array vorhanden, sonst -1.</returns>
    ''' <remarks></remarks>
    Public Function SearchCtrlInArray(Control As System.Windows.Forms.Control, CtrlArray As System.Windows.Forms.Control()) As Integer
        Dim i As Integer
        SearchCtrlInArray = -1
        If CtrlArray IsNot Nothing AndAlso
        Control IsNot Nothing Then
            For i = CtrlArray.GetLowerBound(0) To CtrlArray.GetUpperBound(0)
                ' References are compared, so the first slot holding this very instance wins.
                If Control Is CtrlArray(i) Then
                    SearchCtrlInArray = i
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Folder anlegen und evtl. SubFolder
    ''' </summary>
    ''' <param name="Pfad">Zu erstellendes Verzeichnis</param>
    ''' <remarks>
    ''' (Funktion CreatePath wird dafür eingesetzt)
    ''' </remarks>
    <Obsolete("Bitte 'CreatePath' benutzen!", True)>
    Public Sub WSCreatePath(Pfad As String)
    End Sub

    ''' <summary>
    ''' Prüft, ob der angegebene Pfad existiert.
    ''' Wenn nicht, wird dieser angelegt
    ''' </summary>
    ''' <param name="Path">Zu testender Pfad</param>
    ''' <returns>True, wenn Pfad vorhanden ist oder angelegt werden konnte,
    ''' sonst False.</returns>
    ''' <remarks></remarks>
    Public Function CreatePath(Path As String) As Boolean
        If Not ExistFolder(Path) Then
            ' CreateDirectory also creates missing parent folders, and its exceptions are not
            ' caught here.
            System.IO.Directory.CreateDirectory(Path)
        End If
        CreatePath = ExistFolder(Path)
    End Function

    ''' <summary>
    ''' Prüfen, ob der angegebene Pfad existiert;
    ''' gibt optional an, einen möglichen Pfad anzulegen
    ''' oder den Benutzer danach zu fragen ob der Pfad angelegt werden soll.
    ''' </summary>
    ''' <param name="PathName">zu prüfender Pfad</param>
    ''' <param name="Anlegen">Pfad anlegen, wenn True,
    ''' sonst Benutzer fragen</param>
    ''' <param name="Titel">Titel des Dialogs, wenn notwendig;
    ''' Default: App.Title</param>
    ''' <returns>True, wenn Pfad verfübar ist oder angelegt werden konnte,
    ''' sonst False</returns>
    ''' <remarks></remarks>
    Function PathExists(PathName As String, Optional Anlegen As Boolean = False, Optional Titel As String = Nothing) As Boolean
        ' Überprüfen, ob Pfad vorhanden.
        If Len(PathName) > 0 Then
            ' A drive alone, such as "C:" with or without SEP_PATH, counts as present without any
            ' check.
            If Len(PathName) = 3 AndAlso
                Right(PathName, 2) = ":" & clsCommon.SEP_PATH Then
                Return True
            End If

            If Len(PathName) = 2 AndAlso
                Right(PathName, 1) = ":" Then
                Return True
            End If

            ' The handler covers only the steps from here. An empty PathName returns False.
            On Error GoTo ErrorHandler
            PathExists = ExistFolder(PathName)
            If PathExists = False Then
                If Anlegen Then
                    CreatePath(MakePath(PathName, "Dummy"))
                Else
                    If Len(Titel) = 0 Then Titel = WSStart.App.Title
                    If WSMsgBox("Der Ordner """ & PathName & """ existiert nicht." &
                        vbCr & "Soll der Ordner nun angelegt werden?",
                        Titel, WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes Then
                        CreatePath(MakePath(PathName, "Dummy"))
                    End If
                End If
                ' Rechecked after the creation attempt, so a declined or failed creation returns
                ' False.
                PathExists = ExistFolder(PathName)
            End If
        End If
        On Error GoTo 0
        Exit Function

' Any error shows a message box and returns False.
ErrorHandler:
        PathExists = False
        WSMsgBox("Function PathExists" &
                 vbCr & "Es ist folgender Fehler aufgetreten: " &
                 vbCr & "Fehler-Nr.: " & Err.Number &
                 " - " & Err.Description, Titel, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
    End Function

    ''' <summary>
    ''' Eine DB anlegen mit Index
    ''' </summary>
    ''' <param name="DB">Name der DB</param>
    ''' <param name="DatenFeld">Datenfeld</param>
    ''' <param name="Saetze">Anzahl der zu erstellenden Sätze</param>
    ''' <param name="Index">Index mit 3 Bytes für DatenFeld-Nummer. ASC, DESC...</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DB_Create(DB As String, ByRef DatenFeld() As WSIO, Saetze As Integer,
                              Index As String) As Boolean

        Dim i As Integer
        Dim AnzDatenfelder As Integer
        Dim aLine As String = String.Empty

        ' ".DBD" is appended unless it is already there in any case.
        If UCase(Right(DB, Len(".DBD"))) <> ".DBD" Then DB &= ".DBD"

        'Den DataBase-Folder anlegen
        CreatePath(MakePath(DB))
        ' Element 0 of DatenFeld is not written. Fields 1 to UBound are written, and the header
        ' count is UBound.
        AnzDatenfelder = UBound(DatenFeld)

        ' Control.wsd layout: "WS1,<fields>", one line per field, "1,<Saetze>,<index count>", then
        ' one line per index.
        Dim DB_Fil As StreamWriter = OpenWrite(MakePath(DB, "Control.wsd"))
        If DB_Fil IsNot Nothing Then
            aLine = "WS1," & AnzDatenfelder
            DB_Fil.WriteLine(aLine)

            For i = 1 To AnzDatenfelder
                Dim WS As WSIO = DatenFeld(i)
                aLine = WS.Nachkomma & "," & WS.Zeile & "," & WS.Spalte & "," & WS.Laenge & "," &
                 WS.Typ & ",""" & WS.Titel & """"
                DB_Fil.WriteLine(aLine)
            Next

            ' Each index takes 9 characters, read as three 3-character parts; trailing characters
            ' short of 9 are ignored. An 18-character Index gives 2 lines, read at positions 1/4/7
            ' and 10/13/16.
            aLine = "1" & "," & Saetze & "," & (Len(Index) \ 9)
            DB_Fil.WriteLine(aLine)

            For i = 1 To Len(Index) \ 9
                aLine = Mid(Index, i * 9 - 8 + 0, 3) & "," &
                        Mid(Index, i * 9 - 8 + 3, 3) & "," &
                        Mid(Index, i * 9 - 8 + 6, 3)
                DB_Fil.WriteLine(aLine)
            Next
            DB_Fil.Flush()
            DB_Fil.Close()
        End If

        ' Count.wsd starts with " 0", a CR and five blanks, followed by WriteLine's line end.
        DB_Fil = OpenWrite(MakePath(DB, "Count.wsd"))
        If Not ((DB_Fil Is Nothing)) Then
            aLine = " 0" & vbCr & Space(5)

            DB_Fil.WriteLine(aLine)
            DB_Fil.Flush()
            DB_Fil.Close()
            ' The result is True exactly when Count.wsd could be opened.
            DB_Create = True
        End If
    End Function

    ''' <summary>
    ''' Options des WSRTM
    ''' </summary>
    ''' <value></value>
    ''' <returns>Options</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WSOptions As clsWSOptions
        Get
            ' Created on first read and reused afterwards.
            If mOptions Is Nothing Then mOptions = New clsWSOptions
            Return mOptions
        End Get
    End Property

    ''' <summary>
    ''' Gibt den Thread für eine bestimmte Zeit an.
    ''' </summary>
    ''' <param name="Milliseconds">Zu haltende Zeit in Millisekunden.</param>
    ''' <remarks></remarks>
    Public Sub Sleep(Milliseconds As Integer)
        Thread.Sleep(Milliseconds)
    End Sub

    ''' <summary>
    ''' Sperrt das Neuzeichnen eines Controls durch entsprechende Nachrichten.
    ''' </summary>
    ''' <param name="Handle">Handle des Controls, für welches neu zeichen gesperrt werden soll.</param>
    ''' <remarks></remarks>
    Public Sub LockWindowupdate(Handle As IntPtr)
        ' wParam 0 turns redrawing off, and UnlockWindowupdate sends the same message with 1. Each
        ' lock needs a matching unlock, or the control stays without redraw.
        MS.API.NativeMethods.SendMessage(Handle, 11, CType(0UL, UIntPtr), IntPtr.Zero)
    End Sub

    ''' <summary>
    ''' Gibt das Neuzeichnen für ein bestimmtes Control wieder frei
    ''' </summary>
    ''' <param name="Handle">Handle auf Control für welches Neuzeichnen freigegeben wird.</param>
    ''' <remarks></remarks>
    Public Sub UnlockWindowupdate(Handle As IntPtr)
        MS.API.NativeMethods.SendMessage(Handle, 11, CType(1UL, UIntPtr), IntPtr.Zero)
    End Sub


    ''' <summary>
    ''' Gibt das letzte Win32Fehler-Ausnahmeobjekt zurück
    ''' </summary>
    ''' <value>Read only. Ausnahme-Objekt für den letzten Win32-Fehler</value>
    ''' <returns>Die Ausnahme</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Win32Error As System.ComponentModel.Win32Exception
        Get
            ' GetLastWin32Error only reflects the last P/Invoke declared with SetLastError, so
            ' read it right after that call; a new exception is built on every access.
            Return Win32Error(Marshal.GetLastWin32Error)
        End Get
    End Property

    ''' <summary>
    ''' Gibt die zum Win32ErrorCode gehörende Ausnahme zurück.
    ''' </summary>
    ''' <param name="ErrNumber">Win32Error-Nummer. Kann z.B. über Marshal.GetLastWin32Error()
    ''' ermittelt werden.</param>
    ''' <value>Read Only. ErrNumber. Win32Error-Nummer</value>
    ''' <returns>Trow-fähige Ausnahme</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Win32Error(ErrNumber As Integer) As System.ComponentModel.Win32Exception

        Get
            Return New Win32Exception(ErrNumber)
        End Get
    End Property

    ''' <summary>
    ''' Kopieren der Files in der Zwischenablage in das Dropziel.
    ''' </summary>
    ''' <param name="Files">Target für die Zwischenablagedateien</param>
    ''' <param name="DropEffect">Wird auf None gesetzt.</param>
    ''' <returns>Anzahl der Dateien, die in das Ziel übertragen worden sind.</returns>
    ''' <remarks></remarks>
    Public Function ClipboardPasteFiles(ByRef Files() As String, ByRef DropEffect As DragDropEffects) As Integer

        DropEffect = DragDropEffects.None
        ' Without a file drop list, Files stays unchanged and the result is 0. An empty list gives
        ' an empty array.
        If Clipboard.ContainsFileDropList Then
            Dim DropList As System.Collections.Specialized.StringCollection = Clipboard.GetFileDropList
            ReDim Files(DropList.Count - 1)
            DropList.CopyTo(Files, 0)
            ClipboardPasteFiles = Files.Count
        End If
    End Function

    ''' <summary>
    ''' Umwandeln eines Werts in Geo-Koordinaten
    ''' </summary>
    ''' <param name="Wert">Umzuwandelnder Wert</param>
    ''' <param name="Laenge">Angabe ob Länge bzw. Breite (Länge=True, Breite=False)</param>
    ''' <returns>Geo-Koordinatenangabe</returns>
    ''' <remarks>Ist Wert --> 0 oder -1, so wird ein Leerstring zurückgegeben.</remarks>
    Public Function GeoKoordinate(Wert As Double, Laenge As Boolean) As String
        Dim Umgekehrt As Boolean
        Dim GeoLaenge As String = String.Empty
        ' Exactly 0 and -1 return an empty string, so those two values cannot be shown as
        ' coordinates.
        If Wert <> 0 AndAlso Wert <> -1 Then
            Umgekehrt = Wert < 0
            Wert = Math.Abs(Wert)
            GeoLaenge = CInt(Int(Wert)) & "°"
            ' Example: 48.1375 gives 48°; 0.1375 * 60 = 8.25 gives 8'; 0.25 * 60 = 15 seconds,
            ' which WSStr formats.
            Wert = (Wert - Int(Wert)) * 60
            GeoLaenge &= CInt(Int(Wert)) & "'"
            Wert = (Wert - Int(Wert)) * 60
            GeoLaenge &= WSStr(Wert, 2, False, False) & """"
            ' Negative values are west or south. East is marked "O"; latitude gets "N" or "S".
            If Laenge Then
                If Umgekehrt Then
                    GeoLaenge &= "W"
                Else
                    GeoLaenge &= "O"
                End If
            Else
                If Umgekehrt Then
                    GeoLaenge &= "S"
                Else
                    GeoLaenge &= "N"
                End If
            End If
        End If
        Return GeoLaenge
    End Function


    ''' <summary>
    ''' Liest einen Wert aus einer INI-Datei.
    ''' </summary>
    ''' <param name="Path">Die Inidatei</param>
    ''' <param name="Section">Abschnitt der den Schlüssel enthält</param>
    ''' <param name="Key">Name, des Schlüssels</param>
    ''' <returns>Den gelesenen Wert.</returns>
    ''' <remarks></remarks>
    Public Function INIGetValue(Path As String, Section As String, Key As String) As String
        Dim MyIniReturn As Integer
        ' Values longer than this 32767-character buffer are truncated.
        Dim MyIniStr As New System.Text.StringBuilder(32767)
        Dim UseSection As String

        If Len(Section) > 0 Then
            UseSection = Section
        Else
            ' An empty section reads from "Default".
            UseSection = "Default"
        End If

        ' The return value is the number of characters copied; a missing key gives the empty
        ' default.
        MyIniReturn = NativeMethods.GetPrivateProfileString(UseSection, Key, "", MyIniStr, MyIniStr.Capacity, Path)

        'Erfolgreich eingelesen --> Zurückgeben
        INIGetValue = Left(MyIniStr.ToString, MyIniReturn)
    End Function

    ''' <summary>
    ''' Erstellt einen Default-Text. Die Tags für Text-Ressourcen sind mit '#'
    ''' zu markieren. Diese dann müssen immer einem entsprechenden 
    ''' StringID aus Declarations.StringIDs (siehe auch: StandardText) entsprechen.
    ''' Der Text-Tag muss mit einer gültigen ID starten. Danach kann optional
    ''' ein Unterstrich folgen, um das direkt folgende Zeichen als möglichen
    ''' Accessorschlüssel zu definieren.
    ''' </summary>
    ''' <param name="Tag">Tag zur Text-Ressource</param>
    ''' <returns>Den Standardtext</returns>
    ''' <remarks>StringIDs und Text müssen im Rahmen dieser Funktion
    ''' in Declarations verdrahtet werden.</remarks>
    Public Function CreateDefaultText(Tag As String) As String
        Dim i As Integer
        Dim Pos As Integer
        Dim Acc As String

        If Left(Tag, 1) = "#" Then
            Pos = Len(Tag)

            ' Pos ends at the position of the last digit after '#'. At least one digit must
            ' follow '#', otherwise CInt receives an empty string and fails.
            For i = 2 To Pos
                If Not IsNumeric(Mid(Tag, i, 1)) Then
                    Pos = i - 1
                    Exit For
                End If
            Next

            ' Example: "#123abc" takes StringID 123 and appends "abc".
            Tag = StandardText(CType(CInt(Mid(Tag, 2, Pos - 1)), Declarations.StringIDs)) & Mid(Tag, Pos + 1)

            'Accessor-Behandlung
            If Left(Right(Tag, 2), 1) = "&" Then
                ' A trailing "&x" marks x as the accelerator, e.g. "Speichern&p" becomes
                ' "S&peichern". If x is not in the text, only the "&x" is removed. With "-", the
                ' text's first "&" is removed, which clears any existing accelerator.
                Acc = Right(Tag, 1)
                Tag = Left(Tag, Len(Tag) - 2)
                Pos = InStr(1, Tag, Acc, vbTextCompare)
                If Acc = "-" OrElse Pos > 0 Then
                    Tag = Replace(Tag, "&", Nothing, 1, 1)
                    Pos = InStr(1, Tag, Acc, vbTextCompare)
                    If Pos > 0 Then Tag = Left(Tag, Pos - 1) &
                                                    "&" &
                                                Mid(Tag, Pos)
                End If
            End If
        End If

        CreateDefaultText = Tag
    End Function

    ''' <summary>
    ''' Returns the command-line arguments
    ''' </summary>
    ''' <value>Read-only. Command-line arguments</value>
    ''' <returns>Command-line arguments</returns>
    ''' <remarks></remarks>
    Public Function GetCommandLineArgs() As String
        Dim aFor As Integer
        Dim args As String = String.Empty

        ' Argument 0, the program path, is skipped. Quotes removed by the runtime are not
        ' restored, so an argument with blanks reads as several words.
        For aFor = 1 To Environment.GetCommandLineArgs.Count - 1
            args &= " " & Environment.GetCommandLineArgs(aFor)
        Next
        Return args.Trim
    End Function

    ''' <summary>
    ''' Liest ein Kommandozeilenargument
    ''' </summary>
    ''' <param name="Param">zu ermittelnder Parameter-Name</param>
    ''' <param name="Arg">Wird Param gefunden, so enthält Arg den
    ''' entsprechenden Parameterwert.
    ''' </param>
    ''' <returns>True, wenn erfolgreich; False, wenn der gegebene Parameter
    ''' nicht vorgefunden werden konnte.</returns>
    ''' <remarks>Auch Param-Values mit Blank sind erkannt.</remarks>
    Public Function GetParam(Param As String, ByRef Arg As String) As Boolean
        Return GetParamFromArgs(GetCommandLineArgs(), Param, Arg)
    End Function

    ''' <summary>
    ''' Entfernen unzulässiger Zeichen aus dem Pfad
    ''' </summary>
    ''' <param name="Pfad">Zu prüfender Pfad</param>
    ''' <returns>von Sonderzeichen befreiter Pfad</returns>
    ''' <remarks>
    ''' Entfernung unzulässiger Zeichen:
    '''   \
    '''   /
    '''   :
    '''   *
    '''   ?
    '''   "
    '''   <
    '''   >
    '''   |
    ''' </remarks>
    Public Function PathCleanup(Pfad As String) As String
        Dim aTrenner As String
        Dim aFor As Integer

        PathCleanup = String.Empty

        ' Wenn kein Eingabe, bleibt Leerstring String.Empty
        If Len(Pfad) > 0 Then

            PathCleanup = Trim(Pfad)

            ' unzulässige Zeichen entfernen
            For aFor = 1 To Len("\/:*?""<>|")
                ' Separators are removed too, so "C:\Temp" becomes "CTemp" and the result is a
                ' single name.
                aTrenner = Mid("\/:*?""<>|", aFor, 1)
                If InStr(PathCleanup, aTrenner) > 0 Then
                    PathCleanup = Replace(PathCleanup, aTrenner, Nothing)
                End If
            Next

            ' The cut to 260 characters comes after trimming and removal.
            If Len(PathCleanup) > 260 Then
                PathCleanup = Left(PathCleanup, 260)
            End If
        End If
    End Function

    ''' <summary>
    ''' Kommandozeile parsen, Argumente suchen
    ''' </summary>
    ''' <param name="Argumente">Kommandozeile, die geparsed werden soll</param>
    ''' <param name="Param">Gesuchter Parameter-Name</param>
    ''' <param name="Arg">Wird Param gefunden, so enthält Arg den
    ''' entsprechenden Parameterwert.</param>
    ''' <returns>True, wenn erfolgreich; False, wenn der gesuchte Parameter
    ''' in Argumente nicht vorgefunden werden kann;</returns>
    ''' <remarks></remarks>
    Public Function GetParamFromArgs(Argumente As String, Param As String, ByRef Arg As String) As Boolean
        Dim Zeichen As String
        Dim aPos As Integer

        ' Both sides are upper-cased, so matching ignores case. Param is ByVal, so the caller's
        ' value keeps its case.
        Arg = UCase(Argumente)
        Param = UCase(Param)

        ' Scans an upper-cased copy one character at a time until a switch matches. A switch
        ' starts with '/', '-' or '"/'; any other character is dropped, so a '/' or '-' inside a
        ' plain word also starts a switch. If nothing matches, the loop ends with Arg as an empty
        ' string.
        Do While Not GetParamFromArgs
            ' Ist der Rest berechenbar? Wenn nicht, abbrechen:
            If Len(Arg) <= 0 Then
                Exit Function
            End If

            ' Parameter beginnt mit Anführungszeichen und Schrägstrich,
            ' Schrägstrich oder Bindestrich:
            If Left(Arg, 2) = """/" OrElse
               AscW(Arg) = 47 OrElse
               AscW(Arg) = 45 Then
                ' For a quoted switch the token ends at a quote followed by a blank; the opening
                ' quote is dropped first.
                If AscW(Arg) = 34 Then
                    Zeichen = """ "     ' Zeichen: Anführungszeichen plus Leerzeichen
                    Arg = Mid(Arg, 2)   ' Anführungszeichen überspringen
                Else
                    Zeichen = " "       ' Zeichen: Leerzeichen
                End If

                ' Analysieren, ob Ende festgestellt werden kann:
                aPos = InStr(1, Arg, Zeichen) - 1

                ' With no terminator the token runs to the end, less the closing quote when a
                ' quoted switch is being read.
                If aPos < 0 Then
                    aPos = Len(Arg)

                    If Len(Zeichen) = 2 Then
                        aPos = aPos - 1
                    End If
                End If

                Zeichen = Left(Arg, aPos)
                Arg = Mid(Arg, aPos + 1)

                ' vergleiche Parameter übereinstimmend?
                If Mid(Zeichen, 2) = Param Then
                    ' dann kann Arg gelöscht werden:
                    Arg = Nothing
                    ' A bare switch leaves Arg as Nothing, while "/X:" leaves an empty string, so
                    ' callers can tell the two apart.
                    GetParamFromArgs = True
                ElseIf Mid(Zeichen, 2, Len(Param) + 1) = Param & ":" Then
                    ' The value length is the token less the switch character, the name and the
                    ' colon.
                    aPos = Len(Zeichen) - Len(Param) - 2

                    ' The value is cut from the original Argumente so that its case is kept. Its
                    ' start is found by counting back from the end over the unread rest and the
                    ' value. Example: "/db:C:\Data -v" with Param "db" gives the token
                    ' "/DB:C:\DATA" and the rest " -V" (3). The value length is 7, so the start is
                    ' 14 - 3 - 7 + 1 = 5, giving "C:\Data".
                    Arg = Mid(Argumente, Len(Argumente) - Len(Arg) - aPos + 1, aPos)

                    GetParamFromArgs = True
                End If
            Else
                Arg = Mid(Arg, 2)
            End If
        Loop
    End Function

    ''' <summary>
    ''' Die Breite des Strings in Pixel zurückgeben.
    ''' </summary>
    ''' <param name="Text">Text, der in Pixel ubgerechnet werden soll.</param>
    ''' <param name="ThisFont">(optional) Schriftart, für welche die Breite
    ''' ermittelt werden soll. Ist die Parameter Nothing wird die Standardschrift 
    ''' verwendet</param>
    ''' <param name="UseGDIPlus">(optional) True, wenn die Breite mit dem GDI+ bestimmt werden soll.
    ''' Bei False (default) wird TextRenderer verwendet.</param>
    ''' <returns>Die benötigte Pixelgröße für den String.</returns>
    ''' <remarks></remarks>
    Public Function WSMeasureText(ByRef Text As String, Optional ThisFont As Font = Nothing, Optional UseGDIPlus As Boolean = False) As Size
        If ThisFont Is Nothing Then ThisFont = WSStandardFont
        If UseGDIPlus Then
            ' This Graphics is based on the screen. GenericTypographic adds no padding, unlike
            ' TextRenderer, and ToSize truncates fractions.
            Using HwndGraphic = Graphics.FromHwnd(IntPtr.Zero)
                Return HwndGraphic.MeasureString(Text, ThisFont, -1, StringFormat.GenericTypographic).ToSize
            End Using
        Else
            Return TextRenderer.MeasureText(Text, ThisFont)
        End If

    End Function

    ''' <summary>
    ''' Gibt die Breite der verwendeten Schrift in Pixel zurück, wenn der
    ''' Text in einziger Zeile eingebettet ist. Dabei handelt es sich
    ''' um einen Wrapper-Aufruf der Funktion NativeMethods.SendMessage.
    ''' Es wird die Größe des Rechtecks zurückgegeben, sodass der gesamte
    ''' Text in diesem Rechteck liegt.
    ''' </summary>
    ''' <param name="g">Grpahic, nur notwendig wegen hdc/hwnd.</param>
    ''' <param name="cr">cr-Style für das Abbilden der tatsächlichen Zeichenanzahl.
    ''' Dabei gilt z.B. :
    ''' cr = New CHARRANGE() With {.cpMin = Start, .cpMax = -1}</param>
    ''' <param name="rc">Rectangle des Richtextboxes bzw. des Output-Grahics.</param>
    ''' <param name="rcPage">Angabe des Output-Rectangles.</param>
    ''' <param name="RTFHandle">Member, welches die Schrift beinhaltet.</param>
    ''' <returns>Die benötigte Breite in Pixel zur Einbettung des Test in
    ''' nur eine Zeile.</returns>
    ''' <remarks></remarks>
    Public Function WSMeasureText(g As Graphics, cr As Win32.CHARRANGE, rc As Win32.RECT, rcPage As Win32.RECT, RTFHandle As IntPtr) As Size
        Dim fr As New Win32.FORMATRANGE
        fr.chrg = cr
        fr.rc = rc
        fr.rcPage = rcPage

        WSMeasureText = WSMeasureText(g, fr, RTFHandle)
    End Function

    ''' <summary>
    ''' Gibt die Breite der verwendeten Schrift in Pixel zurück, wenn der
    ''' Text in einziger Zeile eingebettet ist. Dabei handelt es sich
    ''' um einen Wrapper-Aufruf der Funktion NativeMethods.SendMessage.
    ''' Es wird die Größe des Rechtecks zurückgegeben, sodass der gesamte
    ''' Text in diesem Rechteck liegt.
    ''' </summary>
    ''' <param name="fr">FormatRange-Member, welches enthält, was benötigt wird.
    ''' Besonders wichtig: hdc!</param>
    ''' <param name="RTFHandle">Member, welches die Schrift beinhaltet.</param>
    ''' <returns>Die benötigte Breite in Pixel zur Einbettung des Test in
    ''' nur eine Zeile.</returns>
    ''' <remarks>'RECT rc wird via fr.rc.Right und fr.rc.Bottom erreicht.</remarks>
    Public Function WSMeasureText(ByRef fr As Win32.FORMATRANGE, RTFHandle As IntPtr) As Size
        Dim c As Integer = 0
        ' fr is ByRef and the call updates fr.rc; the size is taken from that updated rectangle.
        MS.API.NativeMethods.SendMessage(RTFHandle, 1081, c, fr)

        Return New Size(fr.rc.Right - fr.rc.Left, fr.rc.Bottom - fr.rc.Top)
    End Function

    ''' <summary>
    ''' Gibt die Breite der verwendeten Schrift in Pixel zurück, wenn der
    ''' Text in einziger Zeile eingebettet ist. Dabei handelt es sich
    ''' um einen Wrapper-Aufruf der Funktion NativeMethods.SendMessage.
    ''' Dabei wird das hdc des Graphics übergeben.
    ''' Es wird die Größe des Rechtecks zurückgegeben, sodass der gesamte
    ''' Text in diesem Rechteck liegt.
    ''' </summary>
    ''' <param name="g">Grahic für das Rechteckhandling.</param>
    ''' <param name="fr">FormatRange-Member, welches enthält, was benötigt wird.
    ''' Besonders wichtig: hdc!</param>
    ''' <param name="RTFHandle">Member, welches die Schrift beinhaltet.</param>
    ''' <returns>Die benötigte Breite in Pixel zur Einbettung des Test in
    ''' nur eine Zeile.</returns>
    ''' <remarks>'RECT rc wird via fr.rc.Right und fr.rc.Bottom erreicht.</remarks>
    Public Function WSMeasureText(g As Graphics, fr As Win32.FORMATRANGE, RTFHandle As IntPtr) As Size
        ' Both hdc fields share the Graphics' DC. Between GetHdc and ReleaseHdc the Graphics must
        ' not be used for drawing. fr is ByVal here, so the caller's copy does not change.
        Dim hDC As IntPtr = g.GetHdc
        fr.hdc = hDC
        fr.hdcTarget = hDC

        WSMeasureText = WSMeasureText(fr, RTFHandle)

        g.ReleaseHdc(hDC)
    End Function

    ''' <summary>
    ''' Berechnet die Höhe des Textes im Rahmen der gegebenen Winge.
    ''' </summary>
    ''' <param name="Text">Der Text, dessen Größe berechnet werden soll.</param>
    ''' <param name="ThisFont">Die Schriftart, in welcher der Text geschrieben werden soll.</param>
    ''' <param name="Width">Die Breite, in welcher der der Text dargestellt werden kann.</param>
    ''' <returns>Formatierte Größe.</returns>
    ''' <remarks></remarks>
    Public Function WSMeasureText(ByRef Text As String, ThisFont As Font, Width As Integer) As Size
        ' A height of Integer.MaxValue leaves only the width as a limit.
        Return TextRenderer.MeasureText(Text, ThisFont, New Size(Width, Integer.MaxValue))
    End Function

    ''' <summary>
    ''' Passt die Größe aller Editfields in Ctrls an und ordnet sie
    ''' optional untereinander an.
    ''' </summary>
    ''' <param name="Ctrls">Liste der Controls.</param>
    ''' <param name="TitleWidth">Breite aller Titel.</param>
    ''' <param name="DoPlacement">Default: False. Bei True werden die Controls
    ''' untereinander platziert.</param>
    ''' <remarks></remarks>
    Public Sub SizeEditfield(ByRef Ctrls As List(Of Editfield), Optional TitleWidth As Integer = 0, Optional DoPlacement As Boolean = False)
        Dim i As Integer
        Dim My_Loc As Point = Nothing
        Dim My_Height As Integer = Nothing
        If Ctrls IsNot Nothing Then
            If DoPlacement Then
                ' DoPlacement needs at least one control, because the first one is read directly.
                My_Loc = Ctrls(0).Location
                ' The step is read before any control is resized and comes from the first control:
                ' height + 2 * Margin.Bottom, so 24 and 3 give 30.
                My_Height = Ctrls(0).Height + Ctrls(0).Margin.Bottom * 2
            End If

            For i = 0 To Ctrls.Count - 1
                SizeEditfield(Ctrls.Item(i), TitleWidth)

                If DoPlacement Then
                    ' The first control keeps its location; each further one goes one step below
                    ' the previous.
                    If i > 0 Then
                        My_Loc.Y += My_Height
                        Ctrls(i).Location = My_Loc
                    End If
                End If
            Next
        End If
    End Sub

End Module
