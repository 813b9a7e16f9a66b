Imports System.IO
Imports System.Text
Imports Workshop.WSRtmNet

''' <summary>
''' The mailbox kinds of an EGVP account, the XJustiz message types found in its messages, and the
''' readers of the client's Java properties files (message.preferences, category.preferences).
''' </summary>
Public Module wsOSCI

    Public Enum ePostfaecher
        pfEingang
        pfAusgang
        pfGesendet
        pfEntwurf
        pfImport
    End Enum

    ''' <summary>
    ''' The values are the number at the end of the XJustiz root element's name.
    ''' </summary>
    Public Enum XJustiznachrichten
        NoMessage = -1
        NotDefined = 0
        GVZDatenaustausch = 2500001
        GVZUebernahmeBestaetigung = 2500002
        GDSBasisNachricht = 5006
        GDSUebermittlungSchriftgutobjekte = 5005
    End Enum

    ''' <summary>
    ''' Reads the value of Key from a Java properties file; empty when the file or the key is missing.
    ''' </summary>
    Public Function ReadEntry(Datei As String, Key As String) As String
        If clsRtm.Exist(Datei) Then
            For Each Zeile As String In File.ReadAllLines(Datei, Encoding.GetEncoding("ISO-8859-1"))
                Dim Pos As Integer = InStr(Zeile, "=")
                If Pos > 1 AndAlso Not Zeile.StartsWith("#") AndAlso Trim(Strings.Left(Zeile, Pos - 1)) = Key Then
                    Return Unescape(Mid(Zeile, Pos + 1))
                End If
            Next
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Sets Key=Value in a Java properties file, keeping the other lines; creates the file if needed.
    ''' </summary>
    Public Sub WriteEntry(Datei As String, Key As String, Value As String)
        Dim Zeilen As New List(Of String)
        Dim Zeile As String = Key & "=" & Escape(Value)
        Dim Gefunden As Boolean

        If clsRtm.Exist(Datei) Then Zeilen.AddRange(File.ReadAllLines(Datei, Encoding.GetEncoding("ISO-8859-1")))
        For i As Integer = 0 To Zeilen.Count - 1
            Dim Pos As Integer = InStr(Zeilen(i), "=")
            If Pos > 1 AndAlso Trim(Strings.Left(Zeilen(i), Pos - 1)) = Key Then
                Zeilen(i) = Zeile
                Gefunden = True
                Exit For
            End If
        Next
        If Not Gefunden Then Zeilen.Add(Zeile)
        File.WriteAllLines(Datei, Zeilen, Encoding.GetEncoding("ISO-8859-1"))
    End Sub

    ''' <summary>
    ''' A Java time stamp (milliseconds since 1.1.1970 UTC) as local time; other text as a date;
    ''' Date.MinValue when empty or unreadable.
    ''' </summary>
    Public Function JavaToDate(Wert As String) As Date
        Dim Millis As Long
        If Long.TryParse(Trim(Wert), Millis) Then
            Return New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddMilliseconds(Millis).ToLocalTime
        ElseIf IsDate(Wert) Then
            Return CDate(Wert)
        End If
        Return Date.MinValue
    End Function

    Private Function Unescape(Wert As String) As String
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        Do While i < Wert.Length
            Dim c As Char = Wert(i)
            If c = "\"c AndAlso i + 1 < Wert.Length Then
                i += 1
                Select Case Wert(i)
                    Case "u"c
                        sb.Append(ChrW(Convert.ToInt32(Wert.Substring(i + 1, 4), 16)))
                        i += 4
                    Case "n"c : sb.Append(vbLf)
                    Case "r"c : sb.Append(vbCr)
                    Case "t"c : sb.Append(vbTab)
                    Case Else : sb.Append(Wert(i))
                End Select
            Else
                sb.Append(c)
            End If
            i += 1
        Loop
        Return sb.ToString
    End Function

    Private Function Escape(Wert As String) As String
        Dim sb As New StringBuilder
        For Each c As Char In If(Wert, String.Empty)
            Select Case c
                Case "\"c, ":"c, "="c, "#"c, "!"c : sb.Append("\"c).Append(c)
                Case vbLf : sb.Append("\n")
                Case vbCr : sb.Append("\r")
                Case Else
                    If AscW(c) > 126 Then sb.Append("\u" & Hex(AscW(c)).PadLeft(4, "0"c)) Else sb.Append(c)
            End Select
        Next
        Return sb.ToString
    End Function

End Module
