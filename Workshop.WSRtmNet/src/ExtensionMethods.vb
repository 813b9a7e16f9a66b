Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows
Imports System.Windows.Forms
Imports System.Xml.Serialization

Imports System.Xml.Linq
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Drawing

Imports System.Diagnostics


''' <summary>
''' Kapselt Funktionen als ExtensionMethods für Grundklassen des Framwork
''' </summary>
''' <remarks></remarks>

<ComVisible(False)>
Public Module ExtensionMethods

#Region "Hilfsdictionary für Controls"

''' <summary>
''' One dictionary serves all controls of the process. It is created by the first SetHilfe call
''' and dropped by ClearHelp, and until then it keeps the controls referenced as keys.
''' </summary>
Private HelpDict As Dictionary(Of Control, String)

#End Region

''' <summary>
''' Überprüft Nummer, ob der Bit Wert Value gesetzt ist
''' </summary>
''' <param name="Number">Nummer</param>
''' <param name="Value">zu prüfender Wert (Bit)</param>
''' <returns></returns>
''' <remarks></remarks>

<System.Runtime.CompilerServices.Extension()>
Public Function ContainsBitwise(Number As Integer, Value As Integer) As Boolean
  ' True only if every bit of Value is set in Number, and Value 0 always counts as contained.
  ' Number 6 with Value 4 gives True, but Value 5 gives False because 6 And 5 = 4.
  Return (Number And Value) = Value
End Function

''' <summary>
''' Prüft ob der Schlüssel verfügbar ist und initialisiert ist.
''' </summary>
''' <param name="Dict">Dictionary</param>
''' <param name="Key">Schlüssel</param>
''' <returns></returns>
''' <remarks>Function liefert True, wenn Schlüssel vorhanden und initialisiert. Ansonsten False</remarks>
<System.Runtime.CompilerServices.Extension()>
Public Function WSContainsKey(Dict As Dictionary(Of String, Object), Key As String) As Boolean
  ' False for a missing dictionary, a missing key, or a key that maps to Nothing. A Key of
  ' Nothing makes ContainsKey throw ArgumentNullException.
  Return (Dict IsNot Nothing) AndAlso Dict.ContainsKey(Key) AndAlso Dict.Item(Key) IsNot Nothing
End Function

''' <summary>
''' Versucht Text in Integer umzuwandeln, bei Fehler wird Nothing geliefert
''' </summary>
''' <param name="Str">String</param>
''' <returns></returns>
''' <remarks></remarks>

<System.Runtime.CompilerServices.Extension()>
Public Function ToInteger(ByVal Str As String) As Integer

  Dim IntVal As Integer

  ' TryParse leaves 0 on failure, so null, empty, non-numeric and out-of-range text such as
  ' "99999999999" all return 0, never Nothing. A parsed "0" looks the same.
  If String.IsNullOrEmpty(Str) = False Then Int32.TryParse(Str, IntVal)
  Return IntVal

End Function

''' <summary>
''' AnfangsUndEndZeichen gleich!
''' </summary>
''' <param name="Str"></param>
''' <param name="Zeichen"></param>
''' <returns></returns>
''' <remarks>
''' </remarks>

<System.Runtime.CompilerServices.Extension()>
Public Function TextBetween(ByVal Str As String, ByVal Zeichen As String) As String

  ' ZeichenFolge in 'Str' zwischen Zeichen 'Zeichen' ermitteln
  Select Case clsRtm.Tally(Str, Zeichen, False)

    ' Da AnfangsUndEndZeichen gleich ist, muss die Zeichenfolge
    ' zweimal enthalten sein!
    Case 2

      ' Dann aufrufen der Funktion TextBetween mit Anfangs- und Endzeichen
      Return TextBetween(Str, Zeichen, Zeichen)

    ' Any Tally result other than 2 gives Nothing, while the three-argument overload gives
    ' String.Empty for empty markers.
    Case Else
      ' Fehler bei Parameteranzahl, entspricht nicht dem korrekten Wert

      Return Nothing

  End Select

End Function

''' <summary>
''' Liefert einen Text, der zwischen 'Anfangszeichen' und 'EndZeichen' liegt.
''' </summary>
''' <param name="Str">der zu durchsuchende String</param>
''' <param name="Anfangszeichen">Anfangszeichenfolge, die vor dem gewünschten Text liegt</param>
''' <param name="EndZeichen">Endzeichenfolge, die nach dem gewünschten Text liegt</param>
''' <returns>gefundener Text</returns>
''' <remarks>
''' </remarks>
''' 
<System.Runtime.CompilerServices.Extension()>
Public Function TextBetween(ByVal Str As String, ByVal Anfangszeichen As String, ByVal EndZeichen As String) As String

  Dim Temp As String = String.Empty

  ' Empty markers give String.Empty. Str must contain Anfangszeichen, otherwise index 1 of the
  ' split is out of range. Only the text after the first start marker up to the next end marker
  ' is returned, so "a[b]c[d]" with "[" and "]" gives "b". Without an end marker, everything
  ' after the start marker is returned.
  If String.IsNullOrEmpty(Anfangszeichen) = False AndAlso
     String.IsNullOrEmpty(EndZeichen) = False Then

    ' Denn am Anfangszeichen splitten und alles was rechts liegt, noch einmal trennen
    ' Dann nur den linken Teil des Ergebnisses zurück liefern
    Temp = Split(Split(Str, Anfangszeichen)(1), EndZeichen)(0)

  End If

  Return Temp

End Function

''' <summary>
''' Löscht alle gesetzten Hilfetexte.
''' </summary>
''' <param name="Ctrl"></param>
''' <remarks>
''' </remarks>

<System.Runtime.CompilerServices.Extension()>
Public Sub ClearHelp(ByVal Ctrl As Control)

  ' Ctrl is not used, so the texts of all controls are removed.
  If HelpDict IsNot Nothing Then
    HelpDict.Clear()
    HelpDict = Nothing
  End If

End Sub

''' <summary>
''' Setzt Hilfetext
''' </summary>
''' <param name="Ctrl"></param>
''' <param name="HilfeText"></param>

<System.Runtime.CompilerServices.Extension()>
Public Sub SetHilfe(ByVal Ctrl As Control, ByVal HilfeText As String)

  ' Empty or Nothing text is ignored, so an existing text cannot be cleared this way. Ctrl must
  ' not be Nothing, because the dictionary rejects a null key.
  If Len(HilfeText) > 0 Then

    If HelpDict Is Nothing Then HelpDict = New Dictionary(Of Control, String)

    If HelpDict.ContainsKey(Ctrl) Then
      HelpDict.Item(Ctrl) = HilfeText
    Else
      HelpDict.Add(Ctrl, HilfeText)
    End If
  End If

End Sub

<System.Runtime.CompilerServices.Extension()>
Public Function GetHilfe(ByVal Ctrl As Control) As String

  ' Unknown controls, a Nothing control and the state after ClearHelp all give String.Empty.
  If HelpDict IsNot Nothing AndAlso
    Ctrl IsNot Nothing Then

    If HelpDict.ContainsKey(Ctrl) Then Return HelpDict.Item(Ctrl)

  End If

  Return String.Empty

End Function

''' <summary>
''' Sorgt dafür, dass alle Controls ohne flackern gezeichnet werden
''' </summary>
''' <param name="Control"></param>

<System.Runtime.CompilerServices.Extension()>
Public Sub DoubleBuffer(ByVal Control As Control)

  DoubleBuffered(Control, True)
  ' Only children present at call time are covered, and controls added later stay unbuffered.
  For Each Child As Control In Control.Controls
    DoubleBuffer(Child)
  Next

End Sub

''' <summary>
''' DoubleBuffered aktivieren
''' </summary>
''' <param name="Control"></param>
''' <param name="setting"></param>

<System.Runtime.CompilerServices.Extension()>
Public Sub DoubleBuffered(ByVal Control As Control, ByVal setting As Boolean)

  Dim controlType As Type = Control.[GetType]()
  ' DoubleBuffered is protected on Control, which is why it is looked up via reflection with
  ' NonPublic.
  Dim propInfo = controlType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
  propInfo.SetValue(Control, setting, Nothing)

End Sub

''' <summary>
''' Lädt Daten aus der angegebenen Datei
''' wenn nix drin ist wird ein neues Exception-Objekt instanziert und zurück geliefert!
''' </summary>
''' <param name="File">Dateiname</param>
''' <remarks></remarks>

<System.Runtime.CompilerServices.Extension()>
Public Sub LoadFromFile(ByRef ex As Exception, ByVal File As String)

  Dim ExObj As Object = clsRtm.LoadObjectFromFile(File)

  ' When the loader returns Nothing, ex keeps its previous value. A loaded object that is not an
  ' Exception makes CType throw.
  If ExObj IsNot Nothing Then ex = CType(ExObj, Exception)

End Sub

''' <summary>
''' Liefert den StackTrace eines Exceptionobject zuückm.
''' </summary>
''' <param name="ex">Das Exceptionobject</param>
''' <param name="Eingerueckt"></param>
''' <returns></returns>
''' <remarks></remarks>
<System.Runtime.CompilerServices.Extension()>
Public Function WSStackTrace(ByVal ex As Exception,
                             Optional ByVal Eingerueckt As Boolean = False) As String

  Dim strStack As String = String.Empty
  Dim Trace As StackTrace
  Dim StackFrames As StackFrame()

  If ex Is Nothing Then Return strStack
  ' True requests file and line information. Line numbers appear only when debug symbols are
  ' available, otherwise the ": Zeile" suffix is left out.
  Trace = New StackTrace(ex, True)
  If Trace IsNot Nothing Then
    Dim ix As Integer
    ' The initial capacity is 2048 characters, and the builder grows beyond that as needed.
    Dim sbuf As New System.Text.StringBuilder(&H800)
    ' Any exception while formatting ends the loop silently, and the lines built so far are
    ' returned. GetFrames can return Nothing for an exception that was never thrown, in which
    ' case UBound throws and the result is empty. An indented line looks like Tab "-
    ' [Namespace.Class] - Method: Zeile 42" followed by CrLf.
    Try
      StackFrames = Trace.GetFrames
      For ix = 0 To UBound(StackFrames)
        With StackFrames.ElementAt(ix)
          strStack = (If(Eingerueckt, vbTab, String.Empty)) + "- [" +
                       .GetMethod.DeclaringType.FullName + "] - " +
                       .GetMethod.Name +
                       If(.GetFileLineNumber > 0, ": Zeile " + .GetFileLineNumber.ToString, String.Empty)
        End With
        sbuf.Append(strStack)
        sbuf.Append(vbCrLf)
      Next
    Catch ExStack As Exception
    End Try
    Return sbuf.ToString
  Else
    Return String.Empty
  End If

End Function

''' <summary>
''' Ermittelt in der übergebenen ToolStripItemCollection, wie viele Einträge die Zeichenfolge
''' in ihrem Namen enthalten.
''' </summary>
''' <param name="ItemCollection">die zu durchsuchenden Einträge</param>
''' <param name="Text">der zu suchende String</param>
''' <returns>Anzahl der Einträge, deren Name die Zeichenfolge enthält</returns>
''' <remarks>
''' </remarks>

<System.Runtime.CompilerServices.Extension()>
Public Function FindInStr(ItemCollection As ToolStripItemCollection, ByVal Text As String) As Integer

  ' The function name is the counter and starts at 0. Contains is case-sensitive, an empty Text
  ' counts every item, and a Text of Nothing throws.
  For Each Item As ToolStripItem In ItemCollection
    If Item.Name.Contains(Text) Then FindInStr += 1
  Next

End Function

''' <summary>
''' Ermittelt in der übergebenen ListView den ersten Eintrag wo die Zeichenfolge enthalten ist.
''' </summary>
''' <param name="lstView">die ListView</param>
''' <param name="Text">der zu suchende String</param>
''' <returns>entsprechenden ListViewItem</returns>
''' <remarks>
''' </remarks>

<System.Runtime.CompilerServices.Extension()>
Public Function FindInStr(ByVal lstView As ListView, ByVal Text As String) As ListViewItem

  If lstView IsNot Nothing Then

    With lstView

      For Each Item As ListViewItem In lstView.Items
        ' The first match in list order wins. The comparison is case-sensitive and only looks at
        ' the item text, not its subitems.
        If Item.Text.Contains(Text) Then Return Item
      Next

    End With

  End If

  Return Nothing

End Function

''' <summary>
''' Serializiert das Objekt und speichert es in Dateiname
''' </summary>
''' <param name="File">Dateiname: vollständiger Pfad</param>
''' <remarks></remarks>
''' 
<System.Runtime.CompilerServices.Extension()>
Public Sub SaveToFile(ByVal Obj As Object, ByVal File As String)

  clsRtm.SaveObjectToFile(Obj, File)

End Sub

''' <summary>
''' Returns the first element whose attribute equals Content exactly, case-sensitive. Elements
''' without the attribute are skipped, and Nothing is returned when none matches.
''' </summary>
<System.Runtime.CompilerServices.Extension()>
Public Function ElementByAttributeContent(ElementEnum As IEnumerable(Of XElement), ByVal Attribute As String, ByVal Content As String) As XElement

  Dim XA As XAttribute

  For Each el As XElement In ElementEnum
    XA = el.Attribute(Attribute)
    If XA IsNot Nothing Then
      If XA.Value = Content Then Return el
    End If
  Next

  Return Nothing

End Function

<System.Runtime.CompilerServices.Extension()>
Public Function ElementByName(ElementEnum As IEnumerable(Of XElement), ByVal Name As String) As XElement

  For Each el As XElement In ElementEnum
    ' The string becomes an XName without a namespace, so namespaced elements match only when
    ' Name is given as "{namespace}local". Only the given sequence is searched, not its
    ' descendants.
    If el.Name = Name Then Return el
  Next

  Return Nothing

End Function

''' <summary>
''' Prüft ob das übergebene Datum zu 1900 zurück liegt!
''' </summary>
''' <param name="Datum"></param>
''' <returns></returns>
''' <remarks></remarks>

<System.Runtime.CompilerServices.Extension()>
Public Function IsTooOld(ByVal Datum As Date) As Boolean
  ' The check is inclusive and ignores the time part, so 1 January 1900 itself counts as too
  ' old, as does an unset Date.
  Return Datum.Date <= CDate("1/1/1900")
End Function

End Module
