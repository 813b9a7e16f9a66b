' Keeps one clsKalenderButton per date-capable control in a Collection. The key is "H" plus the
' control's window handle, or "H" plus its name when the handle is zero. Add and AddAll register
' controls and Remove disposes a single button. Resize forwards layout changes to every button,
' and Dispose releases them all.
Option Explicit On

Imports System.Windows.Forms

''' <summary>
''' Tafsache, dass ich diese Auffangklasse brauche, erzeugt in mir immer wieder mal Verdruss - aber ohnehin nicht zu ändern :-((
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsKalenderHelper
    Implements IDisposable
    Dim Col As New Collection
    ReadOnly Property ButtonWidth As Integer
        Get
            ' Fixed pixel width passed to each button's Init.
            Return 16
        End Get
    End Property
    Public ReadOnly Property Count As Integer
        Get
            Return Col.Count
        End Get
    End Property
    ''' <summary>
    ''' Only TextBox, Editfield and Label controls get a button; any other control is ignored.
    ''' </summary>
    Sub Add(ByVal Frm As ContainerControl, ByVal Ctrl As Control, Optional Kalender As clsTerminKalender = Nothing)
        Dim Key As String
        If TypeOf Ctrl Is TextBox Or TypeOf Ctrl Is Editfield Or TypeOf Ctrl Is Label Then
            On Error Resume Next
            Dim Erg As Boolean
            Dim KalenderButton As clsKalenderButton
            Dim IP As IntPtr = Ctrl.Handle()
            If IP = IntPtr.Zero Then
                Key = "H" & Ctrl.Name
            Else
                Key = "H" & IP.ToString
            End If
            ' A missing key raises an error inside the condition, and Resume Next then continues
            ' into the block, so an unregistered control gets a new button. A control that is
            ' already registered is skipped.
            If Col.Item(Key) Is Nothing Then
                KalenderButton = New clsKalenderButton
                Erg = KalenderButton.Init(Frm, Ctrl, Kalender, ButtonWidth)
                If Erg Then
                    Call Col.Add(KalenderButton, Key, Nothing, Nothing)
                End If
            End If
        End If
    End Sub
    Sub Remove(ByVal Ctrl As Control)
        Dim Key As String
        Dim KalenderButton As clsKalenderButton
        On Error Resume Next
        Dim IP As IntPtr = Ctrl.Handle()
        If IP = IntPtr.Zero Then
            Key = "H" & Ctrl.Name
        Else
            Key = "H" & IP.ToString
        End If
        ' For an unknown key the failed lookup leaves KalenderButton as Nothing, so the call does
        ' nothing.
        KalenderButton = Col.Item(Key)
        If Not KalenderButton Is Nothing Then
            KalenderButton.Dispose()
            Call Col.Remove(Key)
        End If
    End Sub
    Sub AddAll(ByVal Frm As ContainerControl, Optional Kalender As clsTerminKalender = Nothing)
        Dim Ctrl As Control
        Dim Edt As Editfield
        With Frm
            ' Only the form's direct children are scanned; controls inside nested containers are
            ' not reached.
            For Each Ctrl In .Controls
                If TypeOf Ctrl Is Editfield Then
                    Edt = CType(Ctrl, Editfield)
                    With Edt
                        ' Qualifying fields are enabled, editable date Editfields with fewer than
                        ' 2 decimals. A Tag of "2" opts a field out.
                        If .Typ = Declarations.eEditfieldTypen.typDATUM And .Decimals < 2 And .Enabled And .ReadOnly = False And Val(.Tag) <> 2 Then
                            Call Add(Frm, Edt, Kalender)
                        End If
                    End With
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Call after the form's layout changes, so that every button and any open calendar panel is
    ''' repositioned.
    ''' </summary>
    Sub Resize()
        Dim Butt As clsKalenderButton
        For Each Butt In Col
            Butt.Refresh()
        Next
    End Sub

#Region "IDisposable-Schnittstellan"
    ' Dient zur Ermittlung redundanter Aufrufe.
    Private disposedValue As Boolean ' Ermittlung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Dim Butt As clsKalenderButton
                For Each Butt In Col
                    ' Each button is disposed before the collection is dropped, releasing their
                    ' buttons, tooltips and panels.
                    Butt.Dispose()
                Next
                Col = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region

End Class
