' Stands in for MapiAPI, the Simple MAPI mail (mapi32.dll MAPISendMail with its dialog, Windows
' only) with which WSRtmNet's clsRtm.SendMail opens a new mail. Only the members it calls. The mail
' goes to the desktop's mail program for the user to send: through xdg-email (Debian package
' xdg-utils), else as a mailto: link, which carries no attachments.

Imports System.Diagnostics

Public Class MapiAPI
    Private ReadOnly Recipients As New List(Of String)
    Private ReadOnly Attachments As New List(Of String)

    Public Function AddRecipientTo(ByVal Email As String) As Boolean
        Recipients.Add(Email)
        Return True
    End Function

    Public Function AddAttachment(ByVal FileName As String) As Boolean
        Attachments.Add(FileName)
        Return True
    End Function

    ''' <summary>
    ''' Empty names are left out.
    ''' </summary>
    Public Function AddAttachment(ByVal FileNames As IEnumerable(Of String)) As Boolean
        If FileNames IsNot Nothing Then Attachments.AddRange(FileNames.Where(Function(F) Len(F) > 0))
        Return True
    End Function

    ''' <summary>
    ''' Opens the new mail in the mail program. Returns 0 once it is handed over, as MAPISendMail
    ''' does, else 2 (MAPI_E_FAILURE).
    ''' </summary>
    Public Function SendMailPopup(ByVal Subject As String, ByVal Body As String) As Integer
        Dim Args As New List(Of String) From {"--utf8", "--subject", Subject, "--body", Body}
        For Each A As String In Attachments
            Args.Add("--attach")
            Args.Add(A)
        Next
        Args.AddRange(Recipients)
        Try
            Process.Start("xdg-email", String.Join(" ", Args.Select(Function(A) """" & Replace(Replace(A, "\", "\\"), """", "\""") & """")))
            Return 0
        Catch ex As ComponentModel.Win32Exception
        End Try
        Try
            Process.Start("mailto:" & String.Join(",", Recipients) & "?subject=" & Uri.EscapeDataString(If(Subject, "")) & "&body=" & Uri.EscapeDataString(If(Body, "")))
            Return 0
        Catch ex As Exception
            Return 2
        End Try
    End Function
End Class
