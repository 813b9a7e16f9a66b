' Exposes PDF, IBAN, printing and unzip helpers to COM clients and models a single form or table
' field (WSIO) plus a simple list item. The COM class creates nothing of its own except an IBAN
' checker per call; every other method forwards to shared helper routines. WSIO keeps the field's
' position, length and decimals in plain fields and packs two things more tightly. Its type
' integer is a bit field holding data type, read-only, alignment, visibility and encoding flags.
' Its title string holds the caption, a help text and numbered extension slots that Name,
' ObjectName, DisplayWidth, Rules and ShellCommand read and write.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices

''' <summary>
''' The three GUID constants fix the COM class, interface and event identities, so changing them
''' changes what already registered clients bind to.
''' </summary>
<ComClass(VB6Extensions.ClassId, VB6Extensions.InterfaceId, VB6Extensions.EventsId)> _
Public Class VB6Extensions
    Public Const ClassId As String = "d7b1c7e2-6431-492e-a6c0-d5af24bada71"
    Public Const InterfaceId As String = "dd0d996a-3ea1-4482-ae7b-29ea396df1af"
    Public Const EventsId As String = "5e4c06d5-9d74-4321-b157-2a22f66d1d9e"

    ''' <summary>
    ''' COM creation needs a public parameterless constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A new checker is built on every call and its eValidIBAN result is returned unchanged.
    ''' </summary>
    Public Function IsValidIBAN(ByVal IBAN As String) As eValidIBAN
        Dim chk As New clsCheckIBAN
        Return chk.ValidateIBAN(IBAN)
    End Function
    Public Function SetPDFPasswordVB6(ByVal Targetfile As String, Optional ByVal UseThisPW As String = Nothing) As Boolean
        Return SetPDFPassword(Targetfile, UseThisPW)
    End Function
    Public Function SeperatePDFVB6(SourceFile As String, Optional ByVal FileNamePattern As String = Nothing, Optional ByVal PathToSave As String = Nothing) As Boolean
        Return SeperatePDF(SourceFile, FileNamePattern, PathToSave)
    End Function
    ''' <summary>
    ''' COM callers pass the file list as one pipe-separated string, e.g. "a.pdf|b.pdf|" becomes
    ''' {"a.pdf","b.pdf"} after the trailing pipe is dropped. An empty string returns False without
    ''' any message.
    ''' </summary>
    Public Function MergePDFVB6(ByVal PDFFiles As String, ByVal TargetFile As String, Optional ByVal PWProtected As Boolean = False) As Boolean
        Dim Filelist() As String
        If Len(PDFFiles) > 0 Then
            ' Without this trim a trailing separator would make Split produce a final empty file
            ' name.
            If PDFFiles.EndsWith("|") Then
                PDFFiles = Microsoft.VisualBasic.Left$(PDFFiles, Len(PDFFiles) - 1)
            End If
            Filelist = Split(PDFFiles, "|")
            If IsBound(Filelist) Then
                If Filelist.Count > 0 Then Return MergePDF(Filelist.ToList, TargetFile, PWProtected)
            Else
                WSMsgBox("Die zu PDF-Dateien müssen als String mit dem Seperator | übergeben werden.", "Achtung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
            End If
        End If
        ' Reached for an empty input, for the message path and when the split array has no
        ' entries.
        Return False
    End Function
    Public Function HtmlToPDFVB6(ByVal HTMLSourceFile As String, ByVal PDFTargetFile As String) As Boolean
        Return HtmlToPDF(HTMLSourceFile, PDFTargetFile, False)
    End Function
    Public Function AddPDFKeywordsVB6(ByVal PDFFile As String, ByVal KeyWord As String) As Boolean
        Return modPDFHelper.AddPDFKeywords(PDFFile, KeyWord)
    End Function
    Public Function ReadPDFKeywordsVB6(ByVal PDFFile As String) As String
        Return modPDFHelper.ReadPDFKeywords(PDFFile)
    End Function
    Public Function PrintPDFFileVB6(ByVal PDFFile As String, ByVal DeviceName As String, ByVal AnzahlDrucke As Integer, Duplexdruck As Boolean, Optional ByVal ShowPrintProgress As Boolean = False) As Boolean
        Return WSPrintPDF(PDFFile, DeviceName, AnzahlDrucke, Duplexdruck, ShowPrintProgress)
    End Function
    Public Function UnZipInDirectory(ZipfileName As String, TargetPathName As String, Overwrite As Boolean) As Boolean
        Return WSZipExtractToDirectory(ZipfileName, TargetPathName, Overwrite)
    End Function
End Class

<ComVisible(False)> _
Public Class WSIO
    Implements ICloneable
    ''' <summary>
    ''' The title is laid out as "Caption@Help@0rules@6width@7NAME:OBJECT...". Text before the first
    ''' delimiter is the caption, the first segment after it is the help text, and every later
    ''' segment starts with one digit naming its slot. A value containing the delimiter would end
    ''' its slot early when read back.
    ''' </summary>
    Private Const EXTDELIMITER As String = "@"

    ' lokale Variablen zum Speichern der Eigenschaftswerte
    Dim mvarSeite As Integer

    '    zur: Zeile der Spalte
    Dim mvarZeile As Integer

    '   spa: Startspalte
    Dim mvarSpalte As Integer

    'lae: Länge des Feldes
    Dim mvarLaenge As Integer

    '   lab: Bezeichnung des Feldes
    Dim mvarTitel As String

    ''' <summary>
    ''' Bits 0–2 hold the data type, 8 read-only, 16 and 32 the flags tested by IsMemo and IsKette,
    ''' 32 right alignment, 256 hidden, 512 ioNegiert, 1024 Unicode and 2048 UTF-8. The whole values
    ''' 254 and 255 are treated specially by Datentyp, IsAlpha and Visible.
    ''' </summary>
    Dim mvarTyp As Integer


    '   ndz: Nachkommastellen bei numerischen Feldern
    Dim mvarNachkomma As Integer

    'Gemergter DB-Feldname, wird unmittelbar nach dem Mergen eingetragen, um das zuordnungsmerken zu ermöglichen
    Dim mvarDBFeld As Integer

    'Name des Datenbankfeldes
    Dim mvarDBFeldName As String
    Dim mIsIndexMember As Boolean
    Dim mUnsichtbareKette As Boolean

    Dim mvarInhalt As String

    Dim mvarPosition As Integer

    ''' <summary>
    ''' MemberwiseClone copies only integers, booleans and strings, so changing the copy's title or
    ''' type never alters the original.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return CType(Me.MemberwiseClone, WSIO)
    End Function

    ''' <summary>
    ''' Public read-only view of the same flag that only code inside the assembly can set through
    ''' IsIndexMember.
    ''' </summary>
    Public ReadOnly Property IsMemberOfIndex() As Boolean
        Get
            Return mIsIndexMember
        End Get
    End Property

    Friend Property IsIndexMember As Boolean
        Get
            Return mIsIndexMember
        End Get
        Set(value As Boolean)
            mIsIndexMember = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the uppercased part of slot 7 before the colon, e.g. slot "KD:OBJ" gives "KD". The
    ''' setter keeps any ":OBJECT" tail, so setting "kx" yields "KX:OBJ".
    ''' </summary>
    Public Property Name() As String
        Get
            Dim p As Integer
            Dim tmp As String = UCase(Me.Extension(7))
            p = InStr(tmp, ":")
            If p > 0 Then tmp = Left(tmp, p - 1)
            Return tmp
        End Get
        Set(ByVal Value As String)
            Dim tmp As String = Me.Extension(7)
            Dim p As Integer = InStr(tmp, ":")
            If p > 0 Then
                Me.Extension(7) = UCase(Value) & Mid$(tmp, p)
            Else
                Me.Extension(7) = UCase(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Slot -1 is the help text and slots 0–9 are the digit-tagged segments. Any other number reads
    ''' as empty and is ignored when written.
    ''' </summary>
    Default Public Property Extension(ByVal ExtNr As Integer) As String
        Get
            Dim i As Integer, j As Integer, Ergebnis As String

            Ergebnis = ""

            Select Case ExtNr
                Case -1
                    Ergebnis = Me.Hilfe
                Case 0 To 9
                    i = InStr(mvarTitel, EXTDELIMITER)
                    If i > 0 Then
                        ' The search starts after the first delimiter, so help text that begins
                        ' with a digit is never taken for a slot.
                        i = InStr(i + 1, mvarTitel, EXTDELIMITER & ExtNr)
                        If i > 0 Then
                            j = InStr(i + 1, mvarTitel, EXTDELIMITER)
                            ' InStr returns 0 when no further delimiter follows, so the slot then
                            ' runs to the end of the title.
                            If j < i Then j = Len(mvarTitel) + 1
                            ' Skips the delimiter and the digit. With title
                            ' "Kunde@Hilfe@0R@6120/5", slot 6 starts at 15, the next delimiter is
                            ' at 22, and Mid(17, 5) gives "120/5".
                            Ergebnis = Mid$(mvarTitel, i + 2, j - i - 2)
                        End If
                    End If
            End Select

            Return Ergebnis
        End Get
        Set(ByVal Value As String)
            Dim i As Integer, j As Integer

            Select Case ExtNr
                Case -1
                    Me.Hilfe = Value
                Case 0 To 9
                    i = InStr(mvarTitel, EXTDELIMITER)
                    ' A title without any delimiter first gets an empty help segment, so "Kunde"
                    ' with slot 0 set to "R" becomes "Kunde@" and then "Kunde@@0R". An empty value
                    ' on such a title changes nothing.
                    If i = 0 And Len(Value) > 0 Then
                        mvarTitel &= EXTDELIMITER
                        i = Len(mvarTitel)
                    End If
                    If i > 0 Then
                        i = InStr(i + 1, mvarTitel, EXTDELIMITER & ExtNr)
                        If i > 0 Then
                            j = InStr(i + 1, mvarTitel, EXTDELIMITER)
                            If j < i Then j = Len(mvarTitel) + 1
                            ' Keeps the delimiter and digit and replaces only the slot content.
                            ' Writing an empty value leaves an empty "@n" segment behind rather
                            ' than removing it.
                            mvarTitel = Left$(mvarTitel, i + 1) & Value & Mid$(mvarTitel, j)
                        ElseIf Len(Value) > 0 Then
                            ' New slots are always appended at the end of the title.
                            mvarTitel &= EXTDELIMITER & ExtNr & Value
                        End If
                    End If
            End Select
        End Set
    End Property

    Public Property Hilfe() As String
        Get
            Dim i As Integer, j As Integer, Ergebnis As String

            Ergebnis = ""

            i = InStr(mvarTitel, EXTDELIMITER)
            If i > 0 Then
                j = InStr(i + 1, mvarTitel, EXTDELIMITER)
                If j < i Then j = Len(mvarTitel) + 1
                ' Takes the text between the first and second delimiter, so "Kunde@Hilfe@0R" gives
                ' "Hilfe" and a title without a delimiter gives "".
                Ergebnis = Mid$(mvarTitel, i + 1, j - i - 1)
            End If

            Return Ergebnis
        End Get
        Set(ByVal Value As String)
            Dim i As Integer, j As Integer

            i = InStr(mvarTitel, EXTDELIMITER)
            If i > 0 Then
                j = InStr(i + 1, mvarTitel, EXTDELIMITER)
                If j < i Then j = Len(mvarTitel) + 1
                mvarTitel = Left$(mvarTitel, i) & Value & Mid$(mvarTitel, j)
            Else
                ' Adds the delimiter even for an empty value, which turns the whole previous title
                ' into the caption.
                mvarTitel &= EXTDELIMITER & Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the same backing field as Typ, so both always agree.
    ''' </summary>
    Public Property TypInfo() As Integer
        Get
            Return mvarTyp
        End Get
        Set(ByVal value As Integer)
            mvarTyp = value
        End Set
    End Property
    ''' <summary>
    ''' Kennzeichen für Editfelder, bei denen um die Kette herum ein Rahmen gezogen werden muss
    ''' </summary>
    Public Property UnsichtbareKette() As Boolean
        Get
            Return mUnsichtbareKette
        End Get
        Set(ByVal Value As Boolean)
            mUnsichtbareKette = Value
        End Set
    End Property
    '   typ: Typinformation des Datenfeldes
    ''' <summary>
    ''' Gibt die Feldtypen, Schreibschutz und Feldausrichtung zurück
    ''' </summary>
    Public Property Typ() As Integer
        Get
            Return mvarTyp
        End Get
        Set(ByVal Value As Integer)
            mvarTyp = Value
        End Set
    End Property
    Public Property Datentyp() As eEditfieldTypen
        Get
            ' 254 and 255 report typALLES whatever their low bits hold; any other value yields its
            ' lowest three bits.
            If mvarTyp = 254 Or mvarTyp = 255 Then
                Return eEditfieldTypen.typALLES
            Else
                Return mvarTyp And 7
            End If
        End Get
        Set(ByVal value As eEditfieldTypen)
            ' Replaces only the low three bits, e.g. 40 (read-only and right-aligned) set to type
            ' 5 becomes 45. On 254 or 255 the result is 248 plus the type, so the special meaning
            ' is lost.
            mvarTyp = (mvarTyp And (Not 7)) Or (value And 7)
        End Set
    End Property
    Public Property Inhalt() As String
        Get
            Return mvarInhalt
        End Get
        Set(ByVal value As String)
            mvarInhalt = value
        End Set
    End Property
    Public Property Titel() As String
        Get
            Return mvarTitel
        End Get
        Set(ByVal value As String)
            mvarTitel = value
        End Set
    End Property

    Public Property DisplayWidth() As Integer
        Get
            ' Reads slot 6 up to whatever IntVal accepts, so a "/suffix" after the width is not
            ' part of the width.
            Return IntVal(Me.Extension(6))
        End Get
        Set(Value As Integer)
            Dim tmp As String = Me.Extension(6)
            Dim pos As Integer = InStr(tmp, "/")
            ' Keeps the part of slot 6 from the slash on, so "120/5" set to 200 becomes "200/5".
            ' Without a slash the slot becomes just the number.
            If pos > 0 Then tmp = Mid$(tmp, pos) Else tmp = ""
            Me.Extension(6) = Value & tmp
        End Set
    End Property

    Public Property Rules() As String
        Get
            Return Me.Extension(0)
        End Get
        Set(ByVal Value As String)
            Me.Extension(0) = Value
        End Set
    End Property
    Public Property ShellCommand() As String
        Get
            Return Me.Extension(8)
        End Get
        Set(ByVal Value As String)
            Me.Extension(8) = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Dim i As Integer = InStr(mvarTitel, EXTDELIMITER)

            If i > 0 Then
                Return Left$(mvarTitel, i - 1)
            Else
                Return mvarTitel
            End If
        End Get
        Set(ByVal Value As String)
            ' Everything from the first delimiter on is kept, so renaming the caption never
            ' touches the help text or the slots.
            Dim i As Integer = InStr(mvarTitel, EXTDELIMITER)
            If i > 0 Then
                mvarTitel = Value & Mid$(mvarTitel, i)
            Else
                mvarTitel = Value
            End If
        End Set
    End Property

    '   ndz: Number of digits - Nachkommastellen bei numerischen Feldern
    ''' <summary>
    ''' Gibt die Anzahl der Nachkommastellen an
    ''' </summary>
    Public Property Nachkomma() As Integer
        Get
            Return mvarNachkomma
        End Get
        Set(ByVal value As Integer)
            mvarNachkomma = value
        End Set
    End Property

    '   lae: Länge des Feldes
    Public Property Laenge() As Integer
        Get
            Return mvarLaenge
        End Get
        Set(ByVal value As Integer)
            mvarLaenge = value
        End Set
    End Property


    '   spa: Startspalte
    Public Property Spalte() As Integer
        Get
            Return mvarSpalte
        End Get
        Set(ByVal value As Integer)
            mvarSpalte = value
        End Set
    End Property

    '   zur: Zeile der Spalte
    Public Property Zeile() As Integer
        Get
            Return mvarZeile
        End Get
        Set(ByVal value As Integer)
            mvarZeile = value
        End Set
    End Property

    Public Property Position() As Integer
        Get
            Return mvarPosition
        End Get
        Set(ByVal value As Integer)
            mvarPosition = value
        End Set
    End Property


    '   seite: Seite der Spalte
    Public Property Seite() As Integer
        Get
            Return mvarSeite
        End Get
        Set(ByVal value As Integer)
            mvarSeite = value
        End Set
    End Property

    Public Property DBFeld() As Integer
        Get
            Return mvarDBFeld
        End Get
        Set(ByVal value As Integer)
            mvarDBFeld = value
        End Set
    End Property

    Public Property DBFeldName() As String
        Get
            Return mvarDBFeldName
        End Get
        Set(ByVal value As String)
            mvarDBFeldName = value
        End Set
    End Property

    Public Property ObjectName() As String
        Get
            Dim p As Integer
            Dim tmp As String = UCase(Me.Extension(7))
            p = InStr(tmp, ":")
            ' Returns the uppercased text after the first colon of slot 7, or an empty value when
            ' slot 7 has no colon.
            If p > 0 Then
                tmp = Mid$(tmp, p + 1)
            Else
                tmp = vbNullString
            End If
            Return tmp
        End Get
        Set(ByVal Value As String)
            Dim tmp As String = Me.Extension(7)
            Dim p As Integer = InStr(tmp, ":")
            If p > 0 Then
                Me.Extension(7) = Left(tmp, p) & UCase(Value)
            Else
                ' Without a colon a new ":" prefix is written, so any earlier colon-free content
                ' of slot 7 is replaced and Name then reads as empty.
                Me.Extension(7) = ":" & UCase(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shares bit 8 with IsReadOnly, so the two properties cannot disagree.
    ''' </summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return (mvarTyp And 8) <> 0
        End Get
        Set(ByVal value As Boolean)
            If value Then
                mvarTyp = mvarTyp Or 8
            Else
                mvarTyp = mvarTyp And (Not 8)
            End If
        End Set
    End Property

    Public ReadOnly Property IsMemo() As Boolean
        Get
            ' The mask 55 looks at the data type bits and bits 16 and 32, ignoring read-only. 22
            ' means data type 6 with bit 16 set and bit 32 clear.
            If ((mvarTyp And 55) = 22) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    ''' <summary>
    ''' Bestimmt, ob ein Edit Feld eine Kette ist
    ''' </summary>
    Public ReadOnly Property IsKette() As Boolean
        Get
            ' 38 means data type 6 with bit 32 set and bit 16 clear. The UnsichtbareKette flag
            ' alone also makes the field a Kette.
            If (mvarTyp And 55) = 38 Or mUnsichtbareKette Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsAlpha() As Boolean
        Get
            ' 254 and 255 are checked separately because their low bits (6 and 7) would otherwise
            ' fail the test for types 0 to 3.
            Return mvarTyp = 254 Or mvarTyp = 255 Or (mvarTyp And 7) <= 3
        End Get
    End Property

    Public ReadOnly Property IsUnicode() As Boolean
        Get
            ' The Unicode and UTF-8 bits are tested independently, so both can report True at
            ' once.
            Return (mvarTyp And 1024) <> 0
        End Get
    End Property

    Public ReadOnly Property IsUTF8() As Boolean
        Get
            Return (mvarTyp And 2048) <> 0
        End Get
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            Return (mvarTyp And 8) <> 0
        End Get
        Set(ByVal value As Boolean)
            If value Then
                mvarTyp = mvarTyp Or 8
            Else
                mvarTyp = mvarTyp And (Not 8)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Flag bits of Typ that are not in eErweiterung. ioNegiert marks a field whose permission
    ''' letters after the colon (Extension 9) the user lacks (WSProgramm.CheckPermission).
    ''' </summary>
    <Flags()>
    Public Enum InOut
        ioNegiert = 512
    End Enum

    '   typ:  0..7 ==> Datentyp; +8 ==> ReadOnly; +16 ==> Lastindex; +32==> Right Justified
    '   vis: char(255) ==> OPTIONAL; 0 == invisible; else Visible
    Public Property Visible() As Boolean
        Get
            ' Hidden when bit 256 is set or when the low byte is 253 or 255, since the mask 253
            ' ignores only the bit worth 2. A low byte of 254 still counts as visible.
            Return CBool((((mvarTyp And &HFFL) <> &HFFL) And (mvarTyp And 256) = 0) And Not ((mvarTyp And 253) = 253))
        End Get
        Set(ByVal value As Boolean)
            ' Only bit 256 is changed, so a field whose low byte is 253 or 255 stays invisible
            ' after setting True.
            If value Then
                mvarTyp = mvarTyp And (Not 256)
            Else
                mvarTyp = mvarTyp Or 256
            End If
        End Set
    End Property

    Public Property Alignment() As HorizontalAlignment
        Get
            If ((mvarTyp And 32) = 0) Then
                Return HorizontalAlignment.Left
            Else
                Return HorizontalAlignment.Right
            End If
        End Get
        Set(ByVal value As HorizontalAlignment)
            ' Any alignment other than Right, including Center, clears bit 32 and reads back as
            ' Left.
            If value = HorizontalAlignment.Right Then
                mvarTyp = mvarTyp Or 32
            Else
                mvarTyp = mvarTyp And (Not 32)
            End If
        End Set
    End Property

    ''' <summary>Ansicht des Tabellenfeldes, die ein Maskenfeld übernimmt (clsControl.InitFromStream).</summary>
    Public Property Ansicht() As String

    ''' <summary>
    ''' Holds the entries as lines joined by vbCr. A value containing vbCr would therefore be read
    ''' back as several entries.
    ''' </summary>
    Dim mvarProperties As String

    ''' <summary>
    ''' Weitere Eigenschaften des Feldes nach Namen (Groß-/Kleinschreibung egal), als Zeilen
    ''' "NAME=Wert" abgelegt. Nicht gesetzte Eigenschaften sind leer; ein leerer Wert entfernt sie.
    ''' </summary>
    Public Property Properties(ByVal Name As String) As String
        Get
            For Each Zeile As String In Split(mvarProperties, vbCr)
                ' Stored names are always uppercase, so uppercasing the requested name makes
                ' lookups case-insensitive. Mid skips "NAME=", e.g. "FARBE=rot" requested as
                ' "Farbe" returns "rot".
                If Zeile.StartsWith(UCase(Name) & "=", StringComparison.Ordinal) Then Return Mid$(Zeile, Len(Name) + 2)
            Next
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            Dim Rest As New List(Of String)
            For Each Zeile As String In Split(mvarProperties, vbCr)
                ' Drops every existing entry with this name and any empty lines, so duplicates
                ' collapse to one.
                If Len(Zeile) > 0 AndAlso Not Zeile.StartsWith(UCase(Name) & "=", StringComparison.Ordinal) Then Rest.Add(Zeile)
            Next
            ' The updated entry moves to the end of the list, and an empty value leaves the name
            ' removed.
            If Len(Value) > 0 Then Rest.Add(UCase(Name) & "=" & Value)
            mvarProperties = Join(Rest.ToArray, vbCr)
        End Set
    End Property

End Class

''' <summary>
''' Basisklasse für Items der WS2ListBox
''' </summary>
<ComVisible(False)> _
Public Class wsListItem
    Public Property ItemName As String
    Public Property Text As String
    Public Property Wert As Integer
    Public Property Wert1 As Integer
    ''' <summary>
    ''' Sub New
    ''' </summary>
    Public Sub New()
        ' Text is left unset here and by the numeric constructors, while the Text constructor
        ' leaves both values at 0.
        Me.ItemName = String.Empty
        Me.Wert = 0
        Me.Wert1 = 0
    End Sub

    ''' <summary>
    ''' Sub New
    ''' </summary>
    Public Sub New(ByVal ItemName As String, ByVal Text As String)
        Me.ItemName = ItemName
        Me.Text = Text
    End Sub
    ''' <summary>
    ''' Sub New
    ''' </summary>
    Public Sub New(ByVal ItemName As String, ByVal Wert As Integer)
        Me.ItemName = ItemName
        Me.Wert = Wert
    End Sub
    ''' <summary>
    ''' Sub New
    ''' </summary>
    Public Sub New(ByVal ItemName As String, ByVal Wert As Integer, ByVal Wert1 As Integer)
        Me.ItemName = ItemName
        Me.Wert = Wert
        Me.Wert1 = Wert1
    End Sub
    ''' <summary>
    ''' toString
    ''' </summary>
    Public Overrides Function ToString() As String
        ' List controls display ItemName rather than Text, because they show the item's ToString
        ' result.
        Return Me.ItemName
    End Function

End Class
