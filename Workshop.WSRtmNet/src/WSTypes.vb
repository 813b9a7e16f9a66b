' Window-message handling for application forms, plus two small attribute types. HookForm wraps a
' form in a clsSubclassing object and stores it in a collection keyed by the form's hash code.
' Only the first hook of a form adjusts font sizes and restores its saved window position.
' WMHandler receives each form's messages. When a form is hidden or destroyed, it saves the window
' position and unhooks the form. It relays MDI activation through a posted WM_GUIExtras message,
' forwards WM_Workshop messages to the application object, and passes power events to the main
' form.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

<ComVisible(False)> _
Public Module Subclass

	''' <summary>
	''' Compared as a message number in WMHandler's Select Case and posted for MDI activation, so it
	''' must hold its value before hooked forms receive messages.
	''' </summary>
	Public WM_GUIExtras As Integer

	''' <summary>
	''' Created on the first HookForm call and keyed by Form.GetHashCode as a string, so each form
	''' has at most one entry.
	''' </summary>
	Private SubClassingColl As Collection

	<ComVisible(False)> _
	Public Enum PBT As Integer
		PBT_APMQUERYSUSPENDFAILED = &H2
		PBT_APMQUERYSTANDBYFAILED = &H3
		PBT_APMSUSPEND = &H4
		PBT_APMSTANDBY = &H5
		PBT_APMRESUMECRITICAL = &H6
		PBT_APMRESUMESUSPEND = &H7
		PBT_APMRESUMESTANDBY = &H8
		PBT_APMPOWERSTATUSCHANGE = &HA
		PBT_APMRESUMEAUTOMATIC = &H12
	End Enum

	Public Sub HookForm(ByVal Form As Form)
		If clsRtm.WSDesignMode(Form) Then Exit Sub
		If SubClassingColl Is Nothing Then SubClassingColl = New Collection

		Dim oSubclassing As clsSubclassing
		Dim bNachladen As Boolean

		'--- Handle nur einmal freigeben
		If SubClassingColl.Contains(Form.GetHashCode.ToString()) Then
			' A re-hook releases the old wrapper first and skips the font and position setup
			' below.
			bNachladen = True
			ClearSubClassing(Form)
		End If

		oSubclassing = New clsSubclassing With {.Form = Form}
		SubClassingColl.Add(Item:=oSubclassing, Key:=Form.GetHashCode.ToString())

		If Not bNachladen Then
			If Not clsRtm.WSDesignMode(Form) Then
				clsRtm.ChangeFormFontSize(Form.Controls, False)
				clsRtm.LoadWindowPos(clsCommon.PROG_ID, Form, Nothing, Nothing)
			End If
		End If
	End Sub

	Private Sub UnhookForm(ByVal Form As Form)
		If SubClassingColl IsNot Nothing Then
			ClearSubClassing(Form)

			'--- Bei WSLaden wird die Form direkt angezeigt (ohne Show) und muß bei Back disposed werden 
			Dim bHideCalled As Boolean = CBool(clsRtm.ReflectionValue(Form, "HideCalled"))
			If bHideCalled = False Then
				Form.Dispose()
			End If
		End If
	End Sub

	Private Sub ClearSubClassing(ByVal Form As Form)
		If SubClassingColl IsNot Nothing Then
			' Collection.Item throws for a missing key, so the form must already be hooked; the
			' handle is released before the entry is dropped.
			CType(SubClassingColl.Item(Form.GetHashCode.ToString()), clsSubclassing).ReleaseHandle()
			SubClassingColl.Remove(Form.GetHashCode.ToString())
		End If
	End Sub

	Public Function WMHandler(ByVal Form As Form, ByVal Message As Message) As Boolean
		Dim siszSender As String = String.Empty
		' Static across calls: while a form is being saved and unhooked, it marks that form so
		' nested messages for the same form skip the work.
		Static sibForm As Form = Nothing

		If Form IsNot Nothing Then
			Select Case Message.Msg
				Case &H112     'WM_SYSCOMMAND
					If Message.WParam = CType(&HF120, IntPtr) Then
					End If

				Case &H1     'WM_CREATE

				Case &H18     'WM_SHOWWINDOW
					Select Case CType(Message.WParam, Int32)
						Case 1
						' A WParam of 0 means the window is being hidden; 1 (being shown) is
						' ignored.
						Case 0
							If sibForm IsNot Form Then
								sibForm = Form
								clsRtm.SaveWindowPos(clsCommon.PROG_ID, Form)
								UnhookForm(Form)
								sibForm = Nothing
							End If
					End Select

				Case &H82     'WM_NCDESTROY
					If sibForm IsNot Form Then
						sibForm = Form
						If TypeOf Form Is WSFormBase Then
							With DirectCast(Form, WSFormBase)
								' Forms that already saved their position are neither saved again
								' nor unhooked here.
								If Not .SavedWindowPos Then
									clsRtm.SaveWindowPos(clsCommon.PROG_ID, Form)
									UnhookForm(Form)
								End If
							End With
						End If
						sibForm = Nothing
					End If

				Case &H1C     'WM_ACTIVATEAPP: WPARAM is TRUE if the window is being activated;it is FALSE if the window is being deactivated
					If Form Is WSStart.MainForm Then
						WSStart.AppIsActive = (Message.WParam <> IntPtr.Zero)
						WSStart.MainForm.StateChanged()
					End If

				Case &H222     'WM_MDIACTIVATE
					If WSStart.MainForm IsNot Nothing Then
						' WParam is the child losing activation. If it is this form, -1 is posted
						' to the main form, which calls ChildDeactivate; otherwise 0 is posted to
						' this form, which calls ChildActivate. Posting runs that work after the
						' current message finishes.
						If Form.Handle = Message.WParam Then
							NativeMethods.PostMessage( _
								WSStart.MainForm.Handle, WM_GUIExtras, CType(-1, IntPtr), Message.LParam)
						Else
							NativeMethods.PostMessage( _
								Form.Handle, WM_GUIExtras, CType(0, IntPtr), Message.LParam)
						End If
					End If

				Case WM_GUIExtras
					If WSStart.MainForm IsNot Nothing Then
						If CInt(Message.WParam) <> 0 Then
							WSStart.MainForm.ChildDeactivate(Nothing)
						Else
							' DirectCast throws unless the form derives from WSFormBase.
							WSStart.MainForm.ChildActivate(DirectCast(Form, WSFormBase))
						End If
					End If

				Case WSStart.WM_Workshop
					' The sender's program ID is read from a registry value under
					' HKEY_CURRENT_USER.
					siszSender = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Nothing, "WM_Workshop")

					If Form Is WSStart.MainForm Then
						' WParam 3 restores a minimized main form to MainWinState and activates
						' it, but only when the sender matches this program.
						If Message.WParam = CType(3, IntPtr) Then
							If siszSender = clsCommon.PROG_ID Then
								If WSStart.MainForm.WindowState = FormWindowState.Minimized Then
									WSStart.MainForm.WindowState = WSStart.MainWinState
								End If
								WSStart.MainForm.Activate()
							End If
						Else
							If WSStart.MyApplication IsNot Nothing Then
								On Error Resume Next
								WSStart.MyApplication?.WSEvent(Message.WParam, Message.LParam, siszSender)
								On Error GoTo 0
							End If
						End If
					End If
					' Unlike the call above, this runs for all remaining cases and its errors are
					' not suppressed.
					If Form IsNot WSStart.MainForm OrElse Message.WParam = CType(3, IntPtr) Then
						WSStart.MyApplication?.WSEvent(Message.WParam, Message.LParam, siszSender)
					End If
					' Only the WM_Workshop branch returns True; every other message leaves the
					' default False.
					WMHandler = True

				Case &H20A     'WM_MOUSEWHEEL

				Case &H218     'WM_POWERBROADCAST
					WSStart.SchreibeLogBuch("WM_POWERBROADCAST", "wParam=&h" & Hex(Message.WParam.ToInt64()), 0)
					' WParam is narrowed to Integer and cast to PBT; unlisted codes pass through
					' as bare numbers.
					WSStart.MainForm?.PowerBroadcast(CType(CInt(Message.WParam), PBT))

				Case &H48     'WM_POWER
					' WM_POWER is only logged, under the same label as WM_POWERBROADCAST.
					WSStart.SchreibeLogBuch("WM_POWERBROADCAST", "wParam=&h" & Hex(Message.WParam.ToInt64()), 0)

				Case &H1E     'WM_TIMECHANGE
				Case &H1A     'WM_SETTINGCHANGE
				Case &H7E     'WM_DISPLAYCHANGE
				Case &H3     'WM_MOVE
			End Select
		End If
	End Function

	Public Sub InitHooks()
		' Sends WSEvent with zero parameters and no sender.
		WSStart.MyApplication?.WSEvent(IntPtr.Zero, IntPtr.Zero, Nothing)
	End Sub

End Module

<ComVisible(False)> _
Public Class WSButtonAttributes
	Private _Tag As String
	Private _ID As Integer
	Private _SetLeft As Boolean
	Private _DontChangeHeight As Boolean

	''' <summary>
	''' ID and SetLeft are fixed at construction; Tag and DontChangeHeight remain settable
	''' afterwards.
	''' </summary>
	Public Sub New(ID As Integer, Optional SetLeft As Boolean = False, Optional Tag As String = Nothing, Optional DontChangeHeight As Boolean = False)
		_ID = ID
		_SetLeft = SetLeft
		Me.Tag = Tag
		Me.DontChangeHeight = DontChangeHeight
	End Sub

	Property Tag() As String
		Get
			Return _Tag
		End Get
		Set(ByVal value As String)
			_Tag = value
		End Set
	End Property

	ReadOnly Property ID() As Integer
		Get
			Return _ID
		End Get
	End Property

	ReadOnly Property SetLeft() As Boolean
		Get
			Return _SetLeft
		End Get
	End Property

	Property DontChangeHeight() As Boolean
		Get
			Return _DontChangeHeight
		End Get
		Set(ByVal value As Boolean)
			_DontChangeHeight = value
		End Set
	End Property

End Class

<ComVisible(False)> _
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=False)> _
Public Class ShowUserAttribute
	Inherits System.Attribute

	Private _UserVisible As Boolean
	''' <summary>
	''' Without an argument, the attribute marks the property as visible.
	''' </summary>
	Public Sub New()
		_UserVisible = True
	End Sub

	Sub New(ByVal Show As Boolean)
		_UserVisible = Show
	End Sub

	Public ReadOnly Property UserVisible() As Boolean
		Get
			Return _UserVisible
		End Get
	End Property
End Class
