' Keeps one CaptionControl per control in a Collection keyed by "H" plus the control's handle in
' hex, e.g. "H1A2B", so a control gets at most one caption. Remove drops an entry by the same key.
' Resize refreshes every caption's size.
Imports System.Windows.Forms

<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsCaptionHelper
    Inherits Object

    Private ReadOnly Col As Collection

    Public Function Add(ByVal Ctrl As Control, ByVal Caption As Label) As Boolean
        Return Add(Ctrl, Caption, Declarations.ePositions.Links)
    End Function

    Public Function Add(ByVal Ctrl As Control, ByVal Caption As Label, ByVal Position As Declarations.ePositions) As Boolean
        If Ctrl Is Nothing = False Then
            If Caption Is Nothing = False Then
                If TypeOf Caption Is Label Then
                    On Error Resume Next
                    ' A missing key makes the lookup raise; under On Error Resume Next, execution
                    ' goes on inside the If, so only an unregistered handle gets a new caption,
                    ' and a registered one returns False.
                    If Col("H" & Hex(Ctrl.Handle.ToInt64())) Is Nothing Then
                        Dim c As Boolean
                        Dim a As New CaptionControl

                        c = a.Init(Ctrl, Caption, Position)

                        If c Then
                            Col.Add(a, "H" & Hex(Ctrl.Handle.ToInt64()))
                            Add = True
                        End If
                    End If
                End If
            End If
        End If
    End Function

    Public Sub Remove(ByVal Ctrl As Control)
        If Ctrl Is Nothing = False Then
            If TypeOf Ctrl Is Control Then
                On Error Resume Next
                Col.Remove("H" & Hex(Ctrl.Handle.ToInt64()))
            End If
        End If
    End Sub

    Public Sub Resize()
        On Error Resume Next
        Dim a As CaptionControl
        ' An error in one Refresh is skipped, and the loop goes on with the next caption.
        For Each a In Col
            a.Refresh()
        Next
    End Sub

    Public Sub New()
        Col = New Collection
    End Sub

End Class
