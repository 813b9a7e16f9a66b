' Reads and writes the application's user interface and update settings as registry values,
' exposing each one as a typed property of a single options object. Almost every property reads or
' writes under clsCommon.PROG_ID in HKEY_CURRENT_USER, either directly through
' clsRtm.RegLesen/RegSchreiben or through clsRtm.BoolOption. Getters turn the stored strings into
' numbers, enums or flags and map missing or out-of-range values to defaults. The only state is
' the hive chosen in the constructor, which only the Started and Ended properties use; Version
' always targets HKEY_LOCAL_MACHINE.
Option Strict Off
Option Explicit On


<System.Runtime.InteropServices.ComVisible(False)> Public Class clsWSOptions

  Private Const DEF_EXPRESSBARWIDTH As Integer = 20

  ''' <summary>
  ''' Registry value names shared by the getter and setter of Started and Ended, so both sides
  ''' address the same entry.
  ''' </summary>
  Private Const REG_START As String = "Started"
  Private Const REG_ENDE As String = "Ended"

  ''' <summary>
  ''' Set once in the constructor and never changed, so Started and Ended always use the same hive
  ''' for the life of the object.
  ''' </summary>
  Private ReadOnly mUseRegKey As clsRtm.HKeys

  Public Enum ePreviewSize
    viewNormal = 0
    viewMaximiert = 1
  End Enum

  Public Enum ePreviewZoom
    zoomGanzeBreite = 0
    zoomFensterbreite = 1
    zoomVergroessert = 2
  End Enum

  ''' <summary>
  ''' Follows the Win32 LOGFONT field order; lfFaceName is Nothing until Initialize runs, because
  ''' structures start with default field values.
  ''' </summary>
  Public Structure LOGFONT
    Dim lfHeight As Integer
    Dim lfWidth As Integer
    Dim lfEscapement As Integer
    Dim lfOrientation As Integer
    Dim lfWeight As Integer
    Dim lfItalic As Byte
    Dim lfUnderline As Byte
    Dim lfStrikeOut As Byte
    Dim lfCharSet As Byte
    Dim lfOutPrecision As Byte
    Dim lfClipPrecision As Byte
    Dim lfQuality As Byte
    Dim lfPitchAndFamily As Byte
    Dim lfFaceName As String
    Public Sub Initialize()
      ' Fills the face name with 32 null characters so it has the fixed length of the native
      ' face-name buffer.
      lfFaceName = New String(Microsoft.VisualBasic.ChrW(0), 32)
    End Sub
  End Structure

  Public Structure NONCLIENTMETRICS
    Dim cbSize As Integer
    Dim iBorderWidth As Integer
    Dim iScrollWidth As Integer
    Dim iScrollHeight As Integer
    Dim iCaptionWidth As Integer
    Dim iCaptionHeight As Integer
    Dim lfCaptionFont As LOGFONT
    Dim iSMCaptionWidth As Long
    Dim iSMCaptionHeight As Long
    Dim lfSMCaptionFont As LOGFONT
    Dim iMenuWidth As Long
    Dim iMenuHeight As Long
    Dim lfMenuFont As LOGFONT
    Dim lfStatusFont As LOGFONT
    Dim lfMessageFont As LOGFONT
  End Structure


  ''' <summary>
  ''' Members without explicit values count up from 0, so upOncePerDay and upWhenConnected both
  ''' equal 2, and a stored 2 reads back as a value equal to either.
  ''' </summary>
  Public Enum eUpdateStrategy
    upNotDefined
    upManual
    upOncePerDay
    upAlways
    upWhenConnected = 2
  End Enum

  Public Sub New()
    ' Falls back to the per-user hive when HKLM write rights are missing or the process runs in a
    ' terminal server session, so each session user keeps separate start and end markers.
    If clsRtm.HKLMRights() = False _
    OrElse System.Windows.Forms.SystemInformation.TerminalServerSession Then
      Me.mUseRegKey = clsRtm.HKeys.HKEY_CURRENT_USER
    Else
      Me.mUseRegKey = clsRtm.HKeys.HKEY_LOCAL_MACHINE
    End If
  End Sub

  Public Property SignSilent As Boolean
    Get
      Return clsRtm.BoolOption(clsCommon.PROG_ID, "SignSilent")
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "SignSilent") = value
    End Set
  End Property

  Public Property UpdateStrategy() As eUpdateStrategy
    Get
      ' Only the first two characters are parsed, and Val reads only leading digits; a missing
      ' value gives "" and Val returns 0, which is upNotDefined.
      Return CType(Val(Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsRtm.MakePath(clsCommon.PROG_ID, "Internet"), "Update"), 2)), eUpdateStrategy)
    End Get
    Set(value As eUpdateStrategy)
      ' Stored under the Internet subkey built by MakePath, separate from the flat PROG_ID values
      ' used by most other properties.
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsRtm.MakePath(clsCommon.PROG_ID, "Internet"), "Update", CStr(value))
    End Set
  End Property

  Public Property UpdateLastLook() As String
    Get
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsRtm.MakePath(clsCommon.PROG_ID, "Internet"), "LastLook")
    End Get
    Set(value As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsRtm.MakePath(clsCommon.PROG_ID, "Internet"), "LastLook", value)
    End Set
  End Property


  Public Property AdresseMitAnrede() As Boolean
    Get
      ' Reading this property also refreshes the global rtmMain.gAdresseMitAnrede; the setter does
      ' not touch it, so the global changes only on the next read.
      rtmMain.gAdresseMitAnrede = clsRtm.BoolOption(clsCommon.PROG_ID, "AdresseMitAnrede")
      Return rtmMain.gAdresseMitAnrede
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "AdresseMitAnrede") = value
    End Set
  End Property

  Public Property ShowAnimation() As Boolean
    Get
      ' First checks the program's own key, then the value at the root path (Nothing), so an older
      ' shared setting still applies when no program-specific one exists.
      Dim s As String = Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "Animate"), 2)
      If s.Length = 0 Then
        s = Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Nothing, "Animate"), 2)
      End If
      If s.Length > 0 Then
        ' Unlike the Val-based getters, CInt throws on a non-numeric value such as "x"; "0" gives
        ' False and any other number gives True.
        If CInt(s) = 0 Then
          Return False
        Else
          Return True
        End If
      Else
        ' Both locations empty means animation defaults to off.
        Return False
      End If
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "Animate") = value
    End Set
  End Property

  Public Property ShowEndeDialog() As Boolean
    Get
      Dim s As String = Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "EndDialog"), 2)
      ' Empty means the end dialog is shown by default; "0" hides it, and any other number shows
      ' it.
      Return (s.Length = 0) OrElse (CInt(s) <> 0)
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "EndDialog") = value
    End Set
  End Property

  Public Property SchriftArt() As String
    Get
      Dim s As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "EditFontName")
      If s.Length = 0 Then
        ' Same two-step lookup as ShowAnimation: the program key first, then the root path.
        s = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Nothing, "EditFontName")
      End If
      Return s
    End Get
    Set(value As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "EditFontName", value)
    End Set
  End Property

  Public Property SchriftGroesse() As String
    Get
      Dim s As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "EditFontSize")
      If s.Length > 0 Then
        Return s
      End If
      ' Returned as a string, so callers get "10" when the value is missing and must convert it
      ' themselves.
      Return "10"
    End Get
    Set(value As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "EditFontSize", value)
    End Set
  End Property

  Public Property ExpertenModus() As Boolean
    Get
      Return clsRtm.BoolOption(clsCommon.PROG_ID, "ExpertenModus")
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "ExpertenModus") = value
    End Set
  End Property

  Public Property PreviewWindowSize() As ePreviewSize
    Get
      ' Val of an empty value is 0, so a missing setting reads as viewNormal; PreviewZoom below
      ' defaults the same way to zoomGanzeBreite.
      Return CType(Val(Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "PreviewWindowMode"), 2)), ePreviewSize)
    End Get
    Set(value As ePreviewSize)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "PreviewWindowMode", CStr(value))
    End Set
  End Property

  Public Property PreviewZoom() As ePreviewZoom
    Get
      Return CType(Val(Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "PreviewZoom"), 2)), ePreviewZoom)
    End Get
    Set(value As ePreviewZoom)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "PreviewZoom", CStr(value))
    End Set
  End Property

  Public Property ToolBar() As Boolean
    Get
      Dim s As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "Toolbar")
      ' The full string is parsed here without the two-character cut, and a missing value counts
      ' as visible; StatusBar and ExpressBar below follow the same default-on rule.
      Return (s.Length = 0) OrElse (Val(s) <> 0)
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "Toolbar") = value
    End Set
  End Property

  Public Property StatusBar() As Boolean
    Get
      Dim s As String = Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "StatusBar"), 2)
      Return (s.Length = 0) OrElse (Val(s) <> 0)
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "StatusBar") = value
    End Set
  End Property

  Public Property ExpressBar() As Boolean
    Get
      Dim s As String = Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ExpressBar"), 2)
      Return (s.Length = 0) OrElse (Val(s) <> 0)
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "ExpressBar") = value
    End Set
  End Property

  Public Property ExpressBarWidth() As Integer
    Get
      ' Any value below 70 or at least 700, including a missing one that Val turns into 0, falls
      ' back to the computed width.
      Dim result As Integer = CInt(Val(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ExpressBarWidth")))
      If result < 70 OrElse result >= 700 Then
        ' ButtonDefWidth returns 0, so the quotient is 0 and the fallback is 90; for example, a
        ' stored "50" reads back as 90.
        result = 90 + (ButtonDefWidth() * 3) \ (2 * (System.Windows.Forms.SystemInformation.Border3DSize.Width * 2 + 2) * clsCommon.ScreenY)
      End If

      Return result
    End Get
    Set(value As Integer)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ExpressBarWidth", CStr(value))
    End Set
  End Property

  Private Function ButtonDefWidth() As Integer
    Return 0
  End Function

  Public Property ExpressBarHeight() As Integer
    Get
      Dim result As Integer = CInt(Val(Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ExpressBarHeight"), 2)))
      ' Keeps the height between 1 and 3 rows; for example, a stored "5" or a missing value (0)
      ' both read as 1.
      If result < 1 OrElse result > 3 Then
        result = 1
      End If
      Return result
    End Get
    Set(value As Integer)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ExpressBarHeight", CStr(value))
    End Set
  End Property

  Public Property ExpressBarAuto() As Boolean
    Get
      Return clsRtm.BoolOption(clsCommon.PROG_ID, "ExpressBarAuto")
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "ExpressBarAuto") = value
    End Set
  End Property

  Public Property ExpressBarStayOpen() As Boolean
    Get
      Return clsRtm.BoolOption(clsCommon.PROG_ID, "ExpressBarStayOpen")
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "ExpressBarStayOpen") = value
    End Set
  End Property

  Public Property ExpressBarAnimate() As Boolean
    Get
      Return clsRtm.BoolOption(clsCommon.PROG_ID, "ExpressBarAnimate")
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "ExpressBarAnimate") = value
    End Set
  End Property

  Public Property ToolBarSize() As Integer
    Get
      Dim result As Integer
      Return result
    End Get
    Set(value As Integer)
      ' Stores the size as a decimal string under ToolBarSize.
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ToolBarSize", CStr(value))
    End Set
  End Property

  Public Property MDIChildWState() As System.Windows.Forms.FormWindowState
    Get
      ' FormWindowState values are Normal 0, Minimized 1 and Maximized 2.
      Dim res As System.Windows.Forms.FormWindowState = CType(Val(Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "MDIChildWState"), 2)), System.Windows.Forms.FormWindowState)

      ' Minimized and out-of-range values become Normal, so a child window is never restored
      ' minimized; for example, a stored "1" reads as Normal and "2" stays Maximized.
      If res < 0 OrElse res > 2 OrElse res = System.Windows.Forms.FormWindowState.Minimized Then
        res = System.Windows.Forms.FormWindowState.Normal
      End If

      Return res
    End Get
    Set(value As System.Windows.Forms.FormWindowState)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "MDIChildWState", CStr(value))
    End Set
  End Property

  Public Property F11F12() As Boolean
    Get
      ' Passes vbNullString instead of PROG_ID, so this flag lives outside the program's own key.
      Return clsRtm.BoolOption(vbNullString, "F11F12")
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(vbNullString, "F11F12") = value
    End Set
  End Property

  Public Property WallPaper() As String
    Get
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "Wallpaper")
    End Get
    Set(strWallPaper As String)
      ' A null or empty path deletes the value instead of storing an empty string, so the getter
      ' then returns whatever RegLesen yields for a missing value.
      If String.IsNullOrEmpty(strWallPaper) Then
        clsRtm.RegLoeschen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "Wallpaper")
      Else
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "Wallpaper", strWallPaper)
      End If
    End Set
  End Property

  Public Property TileWallPaper() As Integer
    Get
      Dim lRes As Integer = CInt(Val(Microsoft.VisualBasic.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "TileWallpaper"), 2)))

      ' Only 0, 1 and 2 are accepted; anything else, such as "7", reads as 0.
      If lRes < 0 OrElse lRes > 2 Then
        Return 0
      End If

      Return lRes
    End Get
    Set(lTileWallPaper As Integer)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "TileWallpaper", CStr(lTileWallPaper))
    End Set
  End Property

  Public Property FreeItems() As String
    Get
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "FreeItems")
    End Get
    Set(value As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "FreeItems", value)
    End Set
  End Property

  Public Property Started() As String
    Get
      ' Uses the hive chosen in the constructor, so per-machine or per-user storage depends on
      ' rights and session type at construction time.
      Return clsRtm.RegLesen(Me.mUseRegKey, clsCommon.PROG_ID, REG_START)
    End Get
    Set(value As String)
      clsRtm.RegSchreiben(Me.mUseRegKey, clsCommon.PROG_ID, REG_START, value)
    End Set
  End Property

  Public Property Ended() As String
    Get
      Return clsRtm.RegLesen(Me.mUseRegKey, clsCommon.PROG_ID, REG_ENDE)
    End Get
    Set(value As String)
      clsRtm.RegSchreiben(Me.mUseRegKey, clsCommon.PROG_ID, REG_ENDE, value)
    End Set
  End Property

  Public Property Version() As String
    Get
      ' Always uses HKEY_LOCAL_MACHINE, regardless of mUseRegKey, so writing it needs the
      ' machine-wide rights the constructor checks for.
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_LOCAL_MACHINE, clsCommon.PROG_ID, "Version")
    End Get
    Set(value As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_LOCAL_MACHINE, clsCommon.PROG_ID, "Version", value)
    End Set
  End Property

End Class
