' Opens a control description and hands its field layout to callers. OpenControl prefers a
' "Control.wsd" file under the ".DBD" path and falls back to a ".CTL" file. It returns Nothing
' when the control is not valid. ReadCtl relies on that Nothing to skip the copy.
Option Explicit On

Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class clsCTL
    Inherits WSDispose

    Public Function OpenControl(ByVal Datei As String) As clsControl
        Dim mControl As clsControl
        Dim DateiNamen As String

        DateiNamen = clsRtm.MakePath(Datei & ".DBD", "Control.wsd")
        ' Dir returns an empty string when the file does not exist, and then the ".CTL" name is
        ' used.
        If Len(Dir(DateiNamen)) > 0 Then
            Datei = DateiNamen
        Else
            Datei = Datei & ".CTL"
        End If

        mControl = New clsControl(Datei)
        ' An invalid control is disposed here, so callers never receive one.
        If Not mControl.Valid Then
            mControl.Dispose()
            mControl = Nothing
        End If


        Return mControl
    End Function

    Public Function ReadCtl(ByVal Datei As String, ByRef Feld() As WSIO, ByVal NichtAnsi As Boolean) As Integer
        Dim mControl As clsControl

        mControl = OpenControl(Datei)

        ' When nothing could be opened, ReadCtl returns 0 and leaves Feld unchanged.
        If Not mControl Is Nothing Then
            With mControl
                Feld = .GetWSIOArray
                ReadCtl = .Felder
                .Dispose()
            End With

            mControl = Nothing
        End If


    End Function
    Private Sub clsProgDaten_DisposeWS() Handles MyBase.DisposeWS
    End Sub

End Class
