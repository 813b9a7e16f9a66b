Option Strict Off
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports System.Data.SqlClient

<System.Runtime.InteropServices.ComVisible(False)>
Public Module clsDatum
    ''' <summary>
    ''' Konvertiert das Datum in das 6-Zeichen Format in Abhängigkeit von der ClassDefinition
    ''' </summary>
    ''' <param name="Datum">Datum</param>
    ''' <returns>Datum im String6-Format</returns>
    Public Function DateToStrDate6(ByVal Datum As Date) As String
        Dim erg As String

        erg = Datum.ToString("MM-dd-yyyy")
        ' The positions 4 and 7 below assume that Sep_Date is exactly one character long.
        erg = erg.Replace("-", Sep_Date)

        Select Case Date_Form
            Case 0
                ' Case 0 keeps month, day, year; case 1 gives day, month, year; case 2 gives year,
                ' month, day. Any other Date_Form passes month, day, year on unchanged.
                erg = Left(erg, 2) & Sep_Date & Mid(erg, 4, 2) & Sep_Date & Mid(erg, 7)
            Case 1
                erg = Mid(erg, 4, 2) & Sep_Date & Left(erg, 2) & Sep_Date & Mid(erg, 7)
            Case 2
                erg = Mid(erg, 7) & Sep_Date & Left(erg, 2) & Sep_Date & Mid(erg, 4, 2)
        End Select

        Return DateTo6(erg)
    End Function
    ''' <summary>
    ''' Prüft, ob ein Datum korrekt ist
    ''' </summary>
    Public Function DateOK(ByRef Datum As String) As Boolean
        Dim Datum9 As String
        Dim Monat As Integer
        Dim Tag As Integer
        Dim erg As Boolean = False

        ' Non-numeric parts give 0 through Val and are rejected.
        If Len(Datum) > 3 Then
            Datum9 = NormDatum(Datum)
            Monat = CInt(Val(Mid(Datum9, 3, 2)))
            '
            If Monat > 0 Then
                If Monat < 13 Then
                    Tag = CInt(Val(Left(Datum9, 2)))
                    If Tag > 0 Then
                        If Tag <= DaysInMonth(Monat, CInt(Val(Mid(Datum9, 5)))) Then erg = True
                    End If
                End If
            End If
        End If

        Return erg
    End Function
    ''' <summary>
    ''' Prüft ein Datum und gibt es - falls OK - im 6-Zeichen-Format zurück, sonst wird ein Leerstring zurückgegeben
    ''' </summary>
    Public Function DateCheck(ByVal Datum As String) As String
        ' An invalid date returns an empty string.
        Dim erg As String = String.Empty

        If DateOK(Datum) Then erg = DateSort(Datum)

        Return erg
    End Function
    ''' <summary>
    ''' Konvertiert ein Date in einen Juliantag
    ''' </summary>
    Public Function DateToJulian(ByVal Datum As Date) As Integer
        Return JulianDay(DateToStrDate6(Datum))
    End Function
    ''' <summary>
    ''' gibt die Länge des Monats des gegebenen Datums zurück
    ''' </summary>
    ''' <param name="Datum">Datum</param>
    ''' <returns>Monatslänge</returns>
    ''' <remarks>abhängig vom Datumsformat!!!</remarks>
    Public Function MonthLen(ByRef Datum As String) As Integer
        Dim Tag As Integer
        Dim Monat As Integer
        Dim Jahr As Integer
        Call CToD(Datum, Tag, Monat, Jahr)
        Return DaysInMonth(Monat, Jahr)
    End Function
    ''' <summary>
    ''' gibt einen Wochentag als Datum zurück - gezählt ab 1. des Monats
    ''' </summary>
    ''' <param name="Jahr">gewünschtes Jahr</param>
    ''' <param name="Monat">gewünschter Monat</param>
    ''' <param name="Wochentag">gewünschter Wochentag</param>
    ''' <param name="Zaehler">wievielter Wochentag? Wird max auf 5 limitiert!</param>
    ''' <returns>Datum</returns>
    Public Function FindDate(ByVal Jahr As Integer, ByVal Monat As Integer, ByVal Wochentag As Wochentage, ByVal Zaehler As Integer) As String
        Dim erg As String = String.Empty
        Dim iTag As Integer
        Dim iDiff As Integer

        If Jahr > 0 AndAlso Jahr < 10000 AndAlso Monat > 0 AndAlso Monat < 13 AndAlso Wochentag >= 0 AndAlso Wochentag <= 6 Then
            If Zaehler < 1 Then
                Zaehler = 1
            ElseIf Zaehler > 5 Then
                Zaehler = 5
            End If
            erg = DToC(1, Monat, Jahr)
            iTag = DayOfWeek(erg)
            ' Day of month of the wanted weekday, counted from the 1st: W - iTag + 1 + 7 *
            ' (Zaehler - 1), plus 7 when W lies before the 1st's weekday. For example, with the
            ' 1st on weekday 2, wanted weekday 4 and Zaehler 1, the result is 4 - 2 - 6 + 7 = day
            ' 3. Wochentag and DayOfWeek must number days on the same 0 to 6 scale.
            iDiff = Wochentag - iTag
            If Wochentag >= iTag Then
                iDiff = iDiff - 6
            Else
                iDiff = iDiff + 1
            End If
            iDiff = iDiff + 7 * Zaehler ' Differenz von Montag ist die gewünschte!
            ' Check auf in Monat limitieren
            If iDiff > MonthLen(erg) Then iDiff = iDiff - 7
            erg = DToC(iDiff, Monat, Jahr)
        End If

        Return erg
    End Function
    ''' <summary>
    ''' bestimmt den Monat nach willkürlichem Nullpunkt
    ''' </summary>
    Public Function MonthFloat(Datum As String) As Integer
        Dim d As Integer
        Dim m As Integer
        Dim Y As Integer
        CToD(Datum, d, m, Y)
        ' Consecutive months differ by exactly 1 across year ends, so a difference gives a month
        ' count. For example, March 2024 gives 2023 * 12 + 3 = 24279.
        Return (Y - 1) * 12 + m
    End Function
    ''' <summary>
    ''' addiert oder subtrahiert Monate auf ein Datum
    ''' </summary>
    ''' <param name="Datum">das Startdatum</param>
    ''' <param name="AnzahlMonate">Anzahl der zu addierenden/zu subtrahierenden Monate</param>
    ''' <returns>das neue Datum</returns>
    Public Function AddMonth(ByRef Datum As String, ByVal AnzahlMonate As Integer) As String
        Dim Tag As Integer
        Dim Monat As Integer
        Dim Jahr As Integer
        Call CToD(Datum, Tag, Monat, Jahr)
        Return DToC(Tag, Monat + AnzahlMonate, Jahr)
    End Function
    ''' <summary>
    ''' rundet ein Datum auf die nächste Monatshälfte
    ''' </summary>
    ''' <param name="Datum">Datum</param>
    ''' <returns>gerundetes Datum</returns>
    Public Function TwiceMonth(ByVal Datum As String) As String
        Dim Datum9 As String
        ' Adds 15 days, then takes the 1st or the 15th of the resulting month. For example, 20
        ' March becomes 4 April, which gives 1 April, and 10 March becomes 25 March, which gives
        ' 15 March.
        Datum9 = NormDatum(AddDayB(Datum, 15))
        If CInt(Val(Left(Datum9, 2))) < 16 Then
            Return LokalDatum("01" & Mid(Datum9, 3))
        Else
            Return LokalDatum("15" & Mid(Datum9, 3))
        End If
    End Function
    ''' <summary>
    ''' gibt den letzten Tag des Monats zum angegebenen Datum zurück
    ''' </summary>
    ''' <param name="Datum">Datum</param>
    ''' <returns>letzter Tag des Monats in Datumsform!!!!</returns>
    Public Function LastOfMonth(ByRef Datum As String) As String
        ' Mid from position 3 keeps month and year from the normalised day-first form.
        Return LokalDatum(Right(CStr(MonthLen(Datum)), 2) & Mid(NormDatum(Datum), 3))
    End Function
End Module
