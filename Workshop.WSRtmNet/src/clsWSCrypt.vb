' Wraps one CryptoAPI provider handle that the constructor acquires, the random-byte and hashing
' methods use, and the DisposeWS handler releases. Text crosses into and out of the native calls
' one byte per character. Base64 and FromBase64 go through code page 1252, while TextToHex and
' ZufallBytes go through Encoding.Default. GetHash and GetHashFromFile follow the same sequence:
' create a hash object, feed it data, ask for the digest length, fetch the digest into a buffer,
' trim the buffer and destroy the object. Native failures are raised through Err.Raise with
' Err.LastDllError as the number.
Option Explicit On
Option Infer Off

Imports System.Runtime.InteropServices
Imports System.Text
Imports Workshop.WSRtmNet.MS.API.NativeMethods

<ComVisible(False)>
Public Class clsWSCrypt : Inherits WSDispose
    ' Konstanten und DLL-Funktionen aus wincrypt.h
    ' -----------------------------------------------------

    Private Const MS_DEF_PROV As String = "Microsoft Base Cryptographic Provider v1.0" & vbNullChar
    Private Const MS_ENH_PROV As String = "Microsoft Enhanced Cryptographic Provider v1.0" & vbNullChar
    Private Const MS_ENH_RSA_AES_PROV As String = "Microsoft Enhanced RSA and AES Cryptographic Provider" & vbNullChar
    Private Const MS_ENH_RSA_AES_PROV_XP As String = "Microsoft Enhanced RSA and AES Cryptographic Provider (Prototype)" & vbNullChar
    ''' <summary>
    ''' Name of the key container that the constructor creates or opens; the trailing null char
    ''' terminates the text for the native call.
    ''' </summary>
    Private Const KEY_CONTAINER As String = "WSHash" & vbNullChar

    Private Enum ProviderTypes 'wincrypt.h
        PROV_RSA_FULL = 1
        PROV_RSA_AES = 24
    End Enum

    ''' <summary>
    ''' Parameter code that tells CryptGetHashParam to return the digest bytes of the hash object.
    ''' </summary>
    Private Const HP_HASHVAL As Integer = 2

    Private Const NTE_ERRORS As Integer = &H80090000
    Private Const NTE_BAD_SIGNATURE As Integer = NTE_ERRORS + &H6
    Private Const NTE_BAD_ALGID As Integer = NTE_ERRORS + &H8
    ''' <summary>
    ''' With this flag, CryptAcquireContext only creates a new container and fails if the container
    ''' already exists, which is why each provider type is retried with flag 0.
    ''' </summary>
    Private Const CRYPT_NEWKEYSET As Integer = &H8

    ''' <summary>
    ''' Provider handle. It is IntPtr.Zero until the constructor succeeds, and every method that
    ''' uses it checks it first.
    ''' </summary>
    Private ReadOnly hCryptProv As IntPtr
    ' Klasseninitialisierung:
    ' Cryptografie-Provider importieren
    ' ---------------------------------
    Public Sub New() ' Constructor
        ' Four attempts in a fixed order: create under PROV_RSA_AES, open under PROV_RSA_AES,
        ' create under PROV_RSA_FULL, then open under PROV_RSA_FULL. The first call that returns
        ' nonzero stops the chain, and an error is raised only when all four fail.
        If CryptAcquireContext(hCryptProv, KEY_CONTAINER, Nothing, ProviderTypes.PROV_RSA_AES, CRYPT_NEWKEYSET) = 0 Then
            ' Key-Provider benutzen (falls bereits vorhanden):
            If CryptAcquireContext(hCryptProv, KEY_CONTAINER, Nothing, ProviderTypes.PROV_RSA_AES, 0) = 0 Then
                ' Key-Provider neu anlegen (falls noch nicht vorhanden):
                If CryptAcquireContext(hCryptProv, KEY_CONTAINER, Nothing, ProviderTypes.PROV_RSA_FULL, CRYPT_NEWKEYSET) = 0 Then
                    ' Key-Provider benutzen (falls Mitbenutzung durch andere Programme, kann lange dauern!)
                    If CryptAcquireContext(hCryptProv, KEY_CONTAINER, Nothing, ProviderTypes.PROV_RSA_FULL, 0) = 0 Then
                        ' !!! Fehlerbehandlung !!!
                        Dim LastError As Integer
                        Dim ErrStr As String
                        LastError = Err.LastDllError
                        ErrStr = Err.Description
                        Err.Raise(Err.LastDllError, TypeName(Me), "DLL gab Fehler zurück: " & ErrStr & vbNewLine & "Fehler beim Erstellen des Handles (CryptAcquireContext API)")
                    End If
                End If
            End If
        End If
        ' Guards against a call that reported success without filling the handle, so later methods
        ' may take a non-zero handle as usable.
        If hCryptProv = IntPtr.Zero Then Err.Raise(Err.LastDllError, TypeName(Me), "DLL hat kein Handle zum Cryptografie-Provider erstellt." & vbNewLine & "Fehler beim Erstellen des Handles")
    End Sub ' New

    ' Umwandeln von Binärstring nach Base64 Code 
    Public Function Base64(ByVal InputStr As String, Optional ByVal Method As CryptStringFlags = CryptStringFlags.CRYPT_STRING_BASE64) As String
        Dim pcchString As Integer, Ergebnis As String, InputByte() As Byte
        Base64 = String.Empty
        ' CRYPT_STRING_SHORT keeps the output on one line by adding NOCRLF. SHORT itself is masked
        ' out of the flags passed to the API (see below) and is applied here by removing the
        ' padding.
        If (Method And CryptStringFlags.CRYPT_STRING_SHORT) <> 0 Then Method = Method Or CryptStringFlags.CRYPT_STRING_NOCRLF
        InputByte = System.Text.Encoding.GetEncoding(1252).GetBytes(InputStr)
        ' An empty text has no first byte to pass and gives an empty string.
        If InputByte.Length = 0 Then Exit Function
        ' The first call passes no buffer, so the API only writes the required character count
        ' into pcchString. The second call fills the reserved string and sets pcchString to the
        ' length actually written, which Left$ then keeps.
        CryptBinaryToString(InputByte(0), Len(InputStr), Method And (Not CryptStringFlags.CRYPT_STRING_SHORT), vbNullString, pcchString) ' Puffergröße ermitteln
        Ergebnis = New String(vbNullChar, pcchString) ' Platz reservieren
        CryptBinaryToString(InputByte(0), Len(InputStr), Method And (Not CryptStringFlags.CRYPT_STRING_SHORT), Ergebnis, pcchString) ' Umwandeln
        If pcchString > 0 Then
            ' Rückgabewert trimmen
            Base64 = Left$(Ergebnis, pcchString)
            'Füllzeichen "=" am Ende entfernen
            If (Method And CryptStringFlags.CRYPT_STRING_SHORT) <> 0 Then
                ' Counts back over trailing "=" characters. For example, "ab" in short mode
                ' encodes as "YWI=", the loop stops at 3 and the result is "YWI".
                Do While pcchString > 0
                    If Base64.Chars(pcchString - 1) <> "="c Then Exit Do
                    pcchString -= 1
                Loop
                If pcchString < Base64.Length Then Base64 = Base64.Substring(0, pcchString)
            End If
        End If
    End Function ' Base64

    ' Umwandeln von Base64 Code nach Binärstring
    Public Function FromBase64(ByVal Base64Str As String, Optional ByVal Method As CryptStringFlags = CryptStringFlags.CRYPT_STRING_ANY) As String
        Dim pcbBinary As Integer, Ergebnis() As Byte
        FromBase64 = String.Empty
        ' Decoded data is never longer than its Base64 text, so the input length bounds the byte
        ' buffer. ReDim(n) allocates n+1 elements, so an empty input still has an element 0 to
        ' pass.
        pcbBinary = Len(Base64Str)
        ReDim Ergebnis(pcbBinary)
        CryptStringToBinary(Base64Str, Len(Base64Str), Method, Ergebnis(0), pcbBinary, 0, 0)
        ' pcbBinary now holds the decoded byte count. The whole buffer is turned into text through
        ' code page 1252, and only that many leading characters are kept.
        If pcbBinary > 0 Then FromBase64 = System.Text.Encoding.GetEncoding(1252).GetString(Ergebnis).Substring(0, pcbBinary)
    End Function ' FromBase64

    ' Umwandeln von Text in eine Hex-Zahl 
    Public Function TextToHex(ByVal Text As String) As String
        ' !!! Funktioniert vermutlich nur für Ansi !!!
        Dim Zähler As Integer, TextByte() As Byte, Puffer As StringBuilder
        Puffer = New System.Text.StringBuilder(Len(Text) * 2)
        Puffer.Clear()
        TextByte = System.Text.Encoding.Default.GetBytes(Text)
        For Zähler = 0 To TextByte.Length - 1
            ' Each byte becomes exactly two uppercase hex digits because Right pads single-digit
            ' values. For example, "A" (0x41) gives "41" and a line feed (0x0A) gives "0A".
            Puffer.Append(Right("0" & Hex(TextByte(Zähler)), 2))
        Next
        TextToHex = Puffer.ToString()
    End Function

    ' Erzeugen von Zufallszahlen-/byte als ANSI-text
    '----------------------------------------
    Public Function ZufallBytes(ByVal Anzahl As Integer) As String
        Dim ZufallByte() As Byte
        ZufallBytes = String.Empty
        ' Reads as (hCryptProv = IntPtr.Zero) = False, so this branch runs only when a provider
        ' handle exists. Otherwise error 70 is raised.
        If hCryptProv = IntPtr.Zero = False Then
            If Anzahl > 0 Then
                ReDim ZufallByte(Anzahl - 1)
                ' A count of zero or less, or a failed random call, leaves the result as the empty
                ' string and raises no error.
                If CryptGenRandomBytes(hCryptProv, Anzahl, ZufallByte(0)) Then
                    ZufallBytes = System.Text.Encoding.Default.GetString(ZufallByte)
                End If
            End If
        Else
            Err.Raise(70, TypeName(Me) & ".ZufallBytes", "Kein Cryptografie-Provider zur Erzeugung von ZufallBytes verfügbar.")
        End If
    End Function ' ZufallBytes

    ' Hash aus Datei generieren
    ' -------------------------
    Public Function GetHashFromFile(ByVal Datei As String, ByVal Typ As HashType) As String
        ' Datei blockweise einlesen
        Dim FS As IO.FileStream = Nothing
        Dim DateiLänge As Integer, Block As Integer
        Dim BufferB() As Byte
        Dim HashValue As String = String.Empty
        Dim Hash As IntPtr
        Dim Counter As Integer, ErrNumber As Integer
        Dim HashLen As Integer
        GetHashFromFile = String.Empty


        If hCryptProv = IntPtr.Zero = False Then

            ' Hash-Objekt erzeugen
            If CryptCreateHash(hCryptProv, Typ, IntPtr.Zero, 0, Hash) = 0 Then
                Err.Raise(Err.LastDllError, , "DLL gab Fehler aus. Hash-Objekt für Typ " & Hex(Typ) & " kann nicht erstellt werden! (CryptCreateHash API)")
            Else
                If Hash = IntPtr.Zero = False Then
                    On Error Resume Next
                    ' DB_Open is called with read-only binary mode. If it fails, FS stays Nothing,
                    ' and the function destroys the hash and returns an empty string.
                    FS = clsRtm.DB_Open(Datei, clsRtm.FileModes.FILEMODE_BINARY_RO, True, 0, -1)
                    ' Only the open may fail quietly; a failed read or API call below raises.
                    On Error GoTo 0
                    If FS IsNot Nothing Then
                        ' The file length must fit in an Integer, because CInt raises an overflow
                        ' for longer files.
                        DateiLänge = CInt(FS.Length)
                        ' Hash-Value berechnen 65536-er Blöcke (64 KB) einlesen
                        For Block = 1 To DateiLänge \ 65536
                            ReDim BufferB(65535)
                            FS.Read(BufferB, 0, 65536)
                            If CryptHashDataByte(Hash, BufferB(0), 65536, 0) = 0 Then
                                CryptDestroyHash(Hash) ' Speicher freigeben
                                Err.Raise(Err.LastDllError, , "DLL-Fehler: Daten konnten nicht in den Hash geschrieben werden (CryptHashData API)")
                            End If
                        Next
                        ' Reststücke übertragen
                        Counter = DateiLänge Mod 65536
                        If Counter > 0 Then
                            ReDim BufferB(Counter - 1)
                            FS.Read(BufferB, 0, Counter)
                            If CryptHashDataByte(Hash, BufferB(0), Counter, 0) = 0 Then
                                CryptDestroyHash(Hash) ' Speicher freigeben
                                Err.Raise(Err.LastDllError, , "DLL-Fehler: Daten konnten nicht in den Hash geschrieben werden (CryptHashData API)")
                            End If
                        End If
                        ' The stream is closed before the digest is read. After the
                        ' CryptGetHashParam step, the only remaining work is on the hash object.
                        FS.Close()
                        'By Ref: Anzahl der zurückgegebenen Bytes
                        ErrNumber = CryptGetHashParam(Hash, HP_HASHVAL, Nothing, HashLen, 0)
                        'Hash-Value holen
                        HashValue = New String(vbNullChar, HashLen + 1)
                        ' The first CryptGetHashParam call with no buffer set HashLen to the
                        ' digest size. The buffer is made one character longer and filled by this
                        ' second call.
                        If CryptGetHashParam(Hash, HP_HASHVAL, HashValue, HashLen, 0) = 0 Then
                            CryptDestroyHash(Hash)
                            Err.Raise(Err.LastDllError, , "DLL gab Fehler aus. Hash-Value ungültig! (CryptGetHashParam API)")
                        End If
                        ' The digest comes back as HashLen characters, one per digest byte, not as
                        ' hex. Passing it through TextToHex gives a printable form.
                        GetHashFromFile = Left$(HashValue, HashLen)
                    End If
                    ' This final destroy runs only on paths that did not raise. Each error branch
                    ' above destroys the hash itself before raising, so no object is freed twice.
                    CryptDestroyHash(Hash)
                End If
            End If
        End If

    End Function ' GetHashFromFile

    ''' <summary>
    ''' Generiert einen Hash aus einem Text in der aktuellen Windows-Ansi-Codepage
    ''' </summary>
    ''' <param name="Daten">Die zu hashenden Daten (in ANSI-Zeichenfolge)</param>
    ''' <param name="Typ">Typ des Hashs</param>
    ''' <returns>Hashzeichenfolge in ANSI aus Binärdaten 0x0-0xff</returns>
    ''' <remarks>Hashs können nur von ANSI-Texten (also Windows-Codepage des Codes) erstellt werden</remarks>
    Public Function GetHash(ByVal Daten As String, ByVal Typ As HashType) As String
        Dim HashValue As String, HashLen As Integer
        Dim Hash As IntPtr 'typ. Zeigeradresse
        GetHash = String.Empty

        ' Without a provider handle the method silently returns the empty string, unlike
        ' ZufallBytes, which raises.
        If hCryptProv <> IntPtr.Zero Then
            ' Hash-Objekt erzeugen
            If CryptCreateHash(hCryptProv, Typ, IntPtr.Zero, 0, Hash) = 0 Then Err.Raise(Err.LastDllError, , "DLL gab Fehler aus. Hash-Objekt für Typ " & Hex(Typ) & " kann nicht erstellt werden! (CryptCreateHash API)")

            ' Hash-Value berechnen
            If CryptHashData(Hash, Daten, Len(Daten), 0) = 0 Then ' Null = Fehler!
                ' The hash object is freed before raising because Err.Raise leaves the function
                ' and skips the final destroy.
                If Hash <> IntPtr.Zero Then CryptDestroyHash(Hash) ' Speicher freigeben
                Err.Raise(Err.LastDllError, , "DLL-Fehler: Daten konnten nicht in den Hash geschrieben werden (CryptHashData API)")
            End If

            'By Ref: Anzahl der zurückgegebenen Bytes
            CryptGetHashParam(Hash, HP_HASHVAL, Nothing, HashLen, 0)

            'Hash-Value holen
            HashValue = New String(vbNullChar, HashLen + 1)
            ' This follows the same length-then-value pattern as GetHashFromFile: HashLen from the
            ' previous call sizes the buffer, and this call fills it.
            If CryptGetHashParam(Hash, HP_HASHVAL, HashValue, HashLen, 0) = 0 Then
                If Hash <> IntPtr.Zero Then CryptDestroyHash(Hash) ' Speicher freigeben
                Err.Raise(Err.LastDllError, , "DLL gab Fehler aus. Hash-Value ungültig! (CryptGetHashParam API)")
            End If

            'Rückgabe auf tats. Länge...
            GetHash = Left$(HashValue, HashLen)

            ' Runs on the success path only, after the digest has been copied into the return
            ' value.
            If Hash <> IntPtr.Zero Then CryptDestroyHash(Hash) ' Speicher freigeben
        End If

    End Function ' GetHash

    Private Sub clsWSCrypt_DisposeWS() Handles Me.DisposeWS
        ' Handles the base class's DisposeWS event. The context is released only if the
        ' constructor stored a handle.
        If hCryptProv <> IntPtr.Zero Then CryptReleaseContext(hCryptProv, 0) ' Handle freigeben
    End Sub


End Class
