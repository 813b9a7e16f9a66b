' Stands in for the library QRPrint (CreateQRUeberweisung), which draws the QR code of a SEPA credit
' transfer ("GiroCode", EPC069-12) on GVDaten's printed letters (DruckForm, macro PRINTQR). Only the
' members GVDaten calls. The payload and the image come from the NuGet package QRCoder.
Imports System.Drawing
Imports System.IO
Imports QRCoder

Namespace QRPrint.CreateQRUeberweisung

    Public Enum ECCLevel
        L = 0
        M = 1
        Q = 2
        H = 3
    End Enum

    Public Class CreateQRUeberweisung

        ''' <summary>
        ''' The QR code of the transfer as an image, PixelProModul pixels per module. Nothing when the
        ''' transfer data are not valid (IBAN, BIC, name, amount).
        ''' </summary>
        Public Function GibQRImage(Name As String, IBAN As String, BIC As String, Betrag As Double, Verwendungszweck As String,
                                   Level As ECCLevel, PixelProModul As Integer) As Image
            Dim Png As Byte() = GibPNG(Name, IBAN, BIC, Betrag, Verwendungszweck, Level, PixelProModul)
            If Png Is Nothing Then Return Nothing
            Using ms As New MemoryStream(Png)
                ' The image is copied, so it stays valid once the stream is closed.
                Using Bild As Image = Image.FromStream(ms)
                    Return New Bitmap(Bild)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' The same QR code written to a PNG file in the temp folder; returns its path, or Nothing.
        ''' </summary>
        Public Function GibQRPath(Name As String, IBAN As String, BIC As String, Betrag As Double, Verwendungszweck As String,
                                  Level As ECCLevel, PixelProModul As Integer) As String
            Dim Png As Byte() = GibPNG(Name, IBAN, BIC, Betrag, Verwendungszweck, Level, PixelProModul)
            If Png Is Nothing Then Return Nothing
            Dim Datei As String = Path.Combine(Path.GetTempPath(), "QRUeberweisung_" & Guid.NewGuid().ToString("N") & ".png")
            File.WriteAllBytes(Datei, Png)
            Return Datei
        End Function

        Private Function GibPNG(Name As String, IBAN As String, BIC As String, Betrag As Double, Verwendungszweck As String,
                                Level As ECCLevel, PixelProModul As Integer) As Byte()
            Try
                Dim Payload As New PayloadGenerator.Girocode(
                    Replace(IBAN, " ", ""), Replace(BIC, " ", ""), Left(Trim(Name), 70), CDec(Math.Round(Betrag, 2)),
                    Left(Trim(Verwendungszweck), 140), PayloadGenerator.Girocode.TypeOfRemittance.Unstructured)
                Using Generator As New QRCodeGenerator()
                    Using Daten As QRCodeData = Generator.CreateQrCode(Payload.ToString(), CType(Level, QRCodeGenerator.ECCLevel))
                        Using Code As New PngByteQRCode(Daten)
                            Return Code.GetGraphic(Math.Max(1, PixelProModul))
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                ' Invalid transfer data (for example a wrong IBAN) give no code; the caller reports it.
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
