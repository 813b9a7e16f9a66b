Imports System.IO

''' <summary>
''' Signs a file for the document management and the data layer. The signing itself is done by
''' Signing.wsSigning.SignLocalhost (part Signing) through the local signing service; as Signing builds on this
''' runtime, its class is found by name at run time. The signed file is a copy named "-signed".
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public NotInheritable Class wsSign

  Public Enum eReturnSign
    Cancel = -1
    Okay = 0
    AlreadySigned = 1
    [Error] = 3
    ''' <summary>Handed to an external signing program.</summary>
    Shell = 4
  End Enum

  Private Const SIGNCAPTION As String = "Signieren"

  ''' <summary>
  ''' Signs FileName. Karte names the card type ("BNotK …" for a card of the Bundesnotarkammer).
  ''' soDialog asks before signing, soShowDocument also opens the document first. Attribut is not used
  ''' by the signing service.
  ''' </summary>
  Public Shared Function Signiere(ByVal FileName As String, ByVal Attribut As String, ByVal Optionen As clsRtm.SigningOptions,
                                  ByVal Karte As String, Optional ByRef SignedFileName As String = Nothing) As eReturnSign
    Dim SignerType As Type, Signer As Object, Datei As String = FileName, Signed As String = Nothing
    If Not File.Exists(FileName) Then Return eReturnSign.Error
    If IsSigned(FileName) Then Return eReturnSign.AlreadySigned
    If (Optionen And clsRtm.SigningOptions.soShowDocument) <> 0 Then
      Try
        Process.Start(New ProcessStartInfo(FileName) With {.UseShellExecute = True})
      Catch ex As Exception
      End Try
    End If
    If (Optionen And (clsRtm.SigningOptions.soDialog Or clsRtm.SigningOptions.soShowDocument)) <> 0 AndAlso
       WSMsgBox("Soll die Datei """ & FileName & """ jetzt signiert werden?", SIGNCAPTION, WSMsgBoxButtons.YesNo, TDStandardIcon.Question) <> TaskDialogResult.Yes Then
      Return eReturnSign.Cancel
    End If
    SignerType = Type.GetType("Signing.wsSigning, Signing")
    If SignerType Is Nothing Then
      WSMsgBox("Die Signierfunktion (Signing.dll) wurde nicht gefunden.", SIGNCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
      Return eReturnSign.Error
    End If
    Signer = Activator.CreateInstance(SignerType)
    Try
      If Signer.SignLocalhost(Datei, InStr(Karte, "BNotK", CompareMethod.Text) > 0, True, Signed) Then
        SignedFileName = Signed
        Return eReturnSign.Okay
      End If
      Return eReturnSign.Error
    Finally
      TryCast(Signer, IDisposable)?.Dispose()
    End Try
  End Function

  ''' <summary>A PDF with a signature dictionary, or any file with its .p7s beside it.</summary>
  Private Shared Function IsSigned(ByVal FileName As String) As Boolean
    If File.Exists(FileName & ".p7s") Then Return True
    If UCase(ExtName(FileName)) <> "PDF" Then Return False
    Return File.ReadAllText(FileName, System.Text.Encoding.GetEncoding(28591)).Contains("/ByteRange")
  End Function

End Class
