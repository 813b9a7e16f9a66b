' Stands in for Microsoft Outlook (Microsoft.Office.Interop.Outlook, a COM server of MS Office,
' Windows only), into whose calendar GVDaten saves appointments when the calendar provider is
' Outlook (Allgemein.4). Only the members it calls. Save writes the appointment as an iCalendar file
' (.ics, RFC 5545) into the calendar folder: the setting OUTLOOK_CALENDAR_DIR, else
' <local application data>/Outlook/Kalender; any calendar program can import it.
Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
        olAppointmentItem = 1
    End Enum

    Public Class Application
        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            If ItemType = OlItemType.olAppointmentItem Then Return New AppointmentItem
            ' Real Outlook's CreateItem also creates other item types, such as a MailItem for
            ' olMailItem; this stub builds only appointments and throws NotSupportedException for
            ' any other type.
            Throw New NotSupportedException("Outlook-Stellvertreter: nur Termine (olAppointmentItem).")
        End Function
    End Class

    Public Class AppointmentItem
        Public Property Start As Date
        Public Property Duration As Integer
        Public Property AllDayEvent As Boolean
        Public Property ReminderSet As Boolean
        Public Property ReminderMinutesBeforeStart As Integer
        Public Property Subject As String
        Public Property Body As String

        Public Sub Save()
            Dim Ordner As String = Environment.GetEnvironmentVariable("OUTLOOK_CALENDAR_DIR")
            If String.IsNullOrEmpty(Ordner) Then
                Ordner = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Outlook", "Kalender")
            End If
            Directory.CreateDirectory(Ordner)
            Dim Uid As String = Guid.NewGuid().ToString("N")
            Dim Ics As New StringBuilder
            Ics.Append("BEGIN:VCALENDAR" & vbCrLf & "VERSION:2.0" & vbCrLf & "PRODID:-//Workshop//Outlook-Stellvertreter//DE" & vbCrLf)
            Ics.Append("BEGIN:VEVENT" & vbCrLf & "UID:" & Uid & vbCrLf)
            Ics.Append("DTSTAMP:" & Date.UtcNow.ToString("yyyyMMdd'T'HHmmss'Z'") & vbCrLf)
            If AllDayEvent Then
                Ics.Append("DTSTART;VALUE=DATE:" & Start.ToString("yyyyMMdd") & vbCrLf)
                Ics.Append("DTEND;VALUE=DATE:" & Start.AddDays(1).ToString("yyyyMMdd") & vbCrLf)
            Else
                Ics.Append("DTSTART:" & Start.ToString("yyyyMMdd'T'HHmmss") & vbCrLf)
                Ics.Append("DTEND:" & Start.AddMinutes(Duration).ToString("yyyyMMdd'T'HHmmss") & vbCrLf)
            End If
            Ics.Append("SUMMARY:" & Maske(Subject) & vbCrLf)
            If Not String.IsNullOrEmpty(Body) Then Ics.Append("DESCRIPTION:" & Maske(Body) & vbCrLf)
            If ReminderSet Then
                Ics.Append("BEGIN:VALARM" & vbCrLf & "ACTION:DISPLAY" & vbCrLf & "DESCRIPTION:" & Maske(Subject) & vbCrLf)
                Ics.Append("TRIGGER:-PT" & ReminderMinutesBeforeStart & "M" & vbCrLf & "END:VALARM" & vbCrLf)
            End If
            Ics.Append("END:VEVENT" & vbCrLf & "END:VCALENDAR" & vbCrLf)
            File.WriteAllText(Path.Combine(Ordner, Uid & ".ics"), Ics.ToString(), New UTF8Encoding(False))
        End Sub

        Private Shared Function Maske(ByVal Text As String) As String
            If Text Is Nothing Then Return String.Empty
            Return Text.Replace("\", "\\").Replace(";", "\;").Replace(",", "\,").Replace(vbCrLf, "\n").Replace(vbLf, "\n").Replace(vbCr, "\n")
        End Function
    End Class
End Namespace
