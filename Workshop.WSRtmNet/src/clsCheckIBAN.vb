' Checks an IBAN string and returns an eValidIBAN result. ValidateIBAN normalises the input,
' checks its shape with a regex, and moves the first four characters to the end. It then turns
' letters into two-digit numbers and computes the remainder modulo 97 digit by digit. Only when
' that remainder is 1 is the length compared with IBANLEN's per-country table.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

<ComVisible(False)>
Public Class clsCheckIBAN

    Public Function ValidateIBAN(ByVal IBAN As String) As eValidIBAN

        Dim b_Match As Boolean
        Dim cValue As String
        Dim [cChar] As String
        Dim cNum As String
        Dim i As Int32
        Dim iBankMod97 As Int32
        Dim iCurrChar As Int32
        Dim iLen As Int32
        ' Two letters, two digits and 11 alphanumerics are required, followed by up to 19 optional
        ' ones, so 15 to 34 characters pass.
        Dim reValidate As Regex = New Regex("^[A-Z]{2}[0-9]{2}[A-Z0-9]{11}([A-Z0-9]?){0,19}\z", RegexOptions.CultureInvariant)      'BBAN might be full of some numbers
        ' The input is upper-cased and its spaces are removed before matching, so "de44 5001..."
        ' is treated as "DE445001...".
        IBAN = Replace(UCase(IBAN), " ", "")
        b_Match = reValidate.IsMatch(IBAN)
        If b_Match = False Then
            ValidateIBAN = eValidIBAN.FormatNotRecognized
            Exit Function
        End If
        'letters must be converted into numbers for mod97 operation
        cValue = Right(IBAN, Len(IBAN) - 4) & Left(IBAN, 4)
        '/* replace each letter in the string with 2 digits, thereby expanding the string */
        For i = 10 To 35
            ' Chr(i + 55) maps 10..35 to "A".."Z". For example, "D" becomes "13" and "E" becomes
            ' "14", so "DE" expands to "1314".
            [cChar] = Chr(i + 55)
            cNum = Trim(i)
            cValue = Replace(cValue, [cChar], cNum)
        Next i

        iBankMod97 = 0

        iLen = Len(cValue)
        For i = 1 To iLen
            iCurrChar = CInt(Mid(cValue, i, 1))
            ' Folding one digit at a time keeps the running value below 97 * 10 + 9. This avoids
            ' overflowing Int32 on a number of up to about 68 digits.
            iBankMod97 = (10 * iBankMod97 + iCurrChar) Mod 97
        Next i
        'end modulus 97 calculation */

        If iBankMod97 = 1 Then
            ' The checksum is tested first, so an unknown country with a bad checksum is reported
            ' as InvalidIBAN rather than UnkownCountryCode.
            If Len(IBAN) = IBANLEN(Left(IBAN, 2)) Then
                ValidateIBAN = eValidIBAN.ValidOK
            ElseIf IBANLEN(Left(IBAN, 2)) = 0 Then
                ValidateIBAN = eValidIBAN.UnkownCountryCode
            Else
                ValidateIBAN = eValidIBAN.LengthInvalidToCountry
            End If
        Else
            ValidateIBAN = eValidIBAN.InvalidIBAN
        End If

    End Function

    'Gibt die Länge der IBAN zurück
    Private Function IBANLEN(ByVal CountryCode As String) As Integer

        ' Anything other than exactly two characters yields 0, which ValidateIBAN reads as an
        ' unknown country.
        If Len(CountryCode) <> 2 Then Return 0

        Select Case CountryCode

            Case "AL", "AZ", "BJ", "CI", "CY", "DO", "GT", "HU", "LB", "ML", "PL", "SN" : Return 28

            Case "AD", "CZ", "ES", "MD", "PK", "RO", "SA", "SE", "SK", "TN", "VG" : Return 24

            Case "AE", "GI" : Return 23

            Case "AO", "CV", "MZ", "PT" : Return 25

            Case "AT", "BA", "EE", "KZ", "LT", "LU" : Return 20

            Case "BH", "BG", "DE", "GB", "GE", "IE", "ME", "RS" : Return 22

            Case "BE", "BI" : Return 16

            Case "BF", "CM", "FR", "GR", "IT", "MC", "MG", "MR", "SM" : Return 27

            Case "BR", "PS", "UA" : Return 29

            Case "CH", "CR", "HR", "LI", "LV" : Return 21

            Case "DK", "FO", "FI", "GL", "NL" : Return 18

            Case "IR", "IS", "TR" : Return 26

            Case "KW", "MU" : Return 30

            Case "MK", "SI" : Return 19

            Case "MT" : Return 31

            Case "NO" : Return 15

            ' Unlisted codes give 0, the value ValidateIBAN uses to tell an unknown country from a
            ' wrong length.
            Case Else : Return 0
        End Select

    End Function
End Class
