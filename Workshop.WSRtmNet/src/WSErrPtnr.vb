Option Explicit On
Option Infer Off
Option Strict On

Imports System.Runtime.InteropServices

''' <summary>
''' Klasse zum Anzeigen einer Fehlermeldung.<para/>
''' Informationen über den aufgetretenen Fehler werden
''' aus der <see cref="Exception"/> (System.Exception) abgerufen.<para/>
''' Falls keine System.Exception vorhanden ist, dann kann eine Meldung angegeben werden. 
''' Siehe Konstruktor <see cref="WSErrPtnr.New(String)"/><para/>
''' Zur Anzeige siehe Methode <see cref="WSErrPtnr.Show(String)"/>
''' </summary>
<ComVisible(False)>
Public Class WSErrPtnr
  Inherits WSDispose

#Region "Konstanten und Variable"
  Private Const FEHLERTEXT As String = "Fehler: "
  Private mException As Exception
  Private mErrorType As String
  Private mMessage As String
  Private mErrorNumber As String
  Private mLine As Integer
  Private mSource As String
  Private mSourceVersion As String = String.Empty
  Private mSourcePath As String
  Private mProcedure As String = String.Empty
  Private mModule As String = String.Empty
  Private mOriginalException As Exception = Nothing
  Private mMeldung As String
#End Region

#Region "Konstruktor mit verschiedenen Parameter"
  ''' <summary>
  ''' Standardmäßiger Konstruktor mit der zugehörigen (vorhandenen) System.Exception als Parameter
  ''' </summary>
  ''' <param name="ex">vom Catch-Block gelieferte Exception</param>
  Public Sub New(ex As Exception)
    ' With no exception passed in, this falls back to the exception held by the VB Err object.
    ' If that is also Nothing, Init takes the line and source from Err instead.
    If ex Is Nothing Then
      mException = Err.GetException()

    Else
      mException = ex
    End If

    If mException IsNot Nothing Then
      ' Ermitteln der innersten Exception
      ' Internen Fehler holen
      Do While mException.InnerException IsNot Nothing
        If mOriginalException Is Nothing Then
          mOriginalException = mException
        End If
        mException = mException.InnerException
      Loop
    End If

    Init()
  End Sub

  ''' <summary>
  ''' Konstruktor mit einer Meldung als Parameter für Situationen,
  ''' in denen keine <see cref="Exception"/> vorhanden ist.<para/>
  ''' Es sind keine Angaben verfügbar wie:<br/>
  ''' <see cref="Line"/>,<br/>
  ''' <see cref="Message"/>,<br/>
  ''' <see cref="Source"/><br/>
  ''' Es muss eine Meldung angegeben werden. Ist es eine Meldung mit
  ''' Fehler:... Beginnen, kann eine zugehörige Hilfedatei zugeordnet werden.
  ''' </summary>
  ''' <param name="Meldung"></param>
  Public Sub New(Meldung As String)
    ' Nur Message-Text vorhanden. Ohne Exception
    mMeldung = Meldung
    ' Alle other Vars stay empty.
    Dim PosFehlerText As Integer = mMeldung.IndexOf(FEHLERTEXT)
    If PosFehlerText >= 0 Then
      Dim s As String = mMeldung.Substring(PosFehlerText)
      Dim i As Integer = s.IndexOf("[")
      ' s starts with FEHLERTEXT, which contains no "[", so i is at least 8 and the length never
      ' goes negative. Example: "Fehler: Lesen (53) [x]" gives "Lesen (53) ", which is passed to
      ' TextBetween. Without a "[" after the marker, mErrorNumber stays Nothing.
      If i >= 0 Then
        s = s.Substring(Len(FEHLERTEXT), i - Len(FEHLERTEXT))
        mErrorNumber = s.TextBetween("(", ")")

      End If

    End If

  End Sub
#End Region

#Region "Methoden"
  Private Sub Init()
    mErrorNumber = clsRtm.GetErrorNumber(mException, mMessage, mErrorType).ToString()
    If Len(mMessage) > 0 Then
      ' Only CrLf pairs are removed, so the message fits on one line inside the brackets of the
      ' protocol. A lone Cr or Lf stays.
      mMessage = mMessage.Replace(vbCrLf, String.Empty)

    End If

    If mException IsNot Nothing Then
      ' True requests file and line data. Frame 0 is the throw point, so the first frame that
      ' has a line number supplies the line, procedure, module and assembly. If no frame has
      ' one, mLine stays 0 and the names keep their initial values.
      Dim st As New StackTrace(mException, True)
      For i As Integer = 0 To st.FrameCount - 1
        Dim sf As StackFrame = st.GetFrame(i)
        If sf.GetFileLineNumber() <> 0 Then
          mLine = sf.GetFileLineNumber()
          With sf.GetMethod()
            mProcedure = .Name
            mModule = .DeclaringType.FullName
            With .DeclaringType.Assembly
              With .GetName
                mSource = .Name
                mSourceVersion = .Version.ToString
              End With
              mSourcePath = .Location
            End With
          End With
          Exit For
        End If
      Next
    Else
      ' Without an exception, only the line and source from Err are available. Procedure, module
      ' and version stay empty.
      mLine = Err.Erl
      mSource = Err.Source
    End If


  End Sub
#End Region

#Region "Public-Methoden"
  ''' <summary>
  ''' Aufruf der Dialogbox, in der die <see cref="ErrorMessage(String)">detaillierte Meldung</see> 
  ''' angezeigt wird.
  ''' </summary>
  ''' <returns>Das Ergebnis des User-Klick als <see cref="TaskDialogResult"/></returns>
  Public Function Show(Optional Ueberschrift As String = Nothing) As TaskDialogResult
    Dim Str As String = String.Empty
    If Len(Str) = 0 Then
      If Len(Ueberschrift) = 0 Then
        Ueberschrift = "Fehler in NET-Modul"
      End If
      ' Text that is already present is shown as it is. Otherwise the full protocol is built
      ' here.
      If Len(mMeldung) = 0 Then
        mMeldung = ErrorMessage()
      End If
      If Len(mMeldung) > 0 Then
        Using clsShowErrPtnr As New clsShowErrPtnr
          Return clsShowErrPtnr.Go(mMeldung, Ueberschrift)
        End Using
      End If
    Else
      clsRtm.WSMsgBox(Str, Ueberschrift, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error, Nothing)
    End If
  End Function

  ''' <summary>Holt oder setzt eine Fehlermeldung, die in die Ausgabe mit <see cref="ErrorMessage">ErrorMessage()</see> übernommen wird.</summary>
  Public Property Meldung As String
    Get
      Return mMeldung
    End Get
    Set(value As String)
      mMeldung = value
    End Set
  End Property

  ''' <summary>
  ''' Detaillierte formatierte Fehlerbeschreibung von <see cref="clsErrPtnr"/><br/>
  ''' Die Inhalte verbreitern sich nach dem Aufruf von <see cref="Show"/>.
  ''' </summary>
  Public Function ErrorMessage(Optional Prozedurname As String = Nothing) As String
    ' The protocol is built once and cached in mMeldung. Later calls return the cached text, and
    ' a Prozedurname passed then is ignored. A message set by the constructor or through Meldung
    ' is returned unchanged.
    If Len(mMeldung) = 0 Then
      Dim SV As String
      Dim Str As String
      Dim Stacktrace As String

      SV = mSourceVersion
      If Len(mSourcePath) > 0 Then
        ' Appends the last write time of the assembly file in the format "dd.MM.yyyy, HH:mm".
        SV += " - " & FileDateTime(mSourcePath).ToString("dd.MM.yyyy, HH:mm")

      End If
      Stacktrace = mException.WSStackTrace(True)
      ' Lines are separated by vbCr only, not vbCrLf.
      Str = "-------------------------------------------------------------" & vbCr & "F E H L E R P R O T O K O L L vom Workshop ErrorPartner" & vbCr & "-------------------------------------------------------------" & vbCr
      Str += WSStart.App.ProductName & " V" & WSStart.App.Version.ToString & vbCr & "Datenverzeichnis: " & WSStart.App_DataDir & vbCr
      Str += "-------------------------------------------------------------" & vbCr
      Str += "FEHLERBESCHREIBUNG:" & vbCr
      Str += If(Len(Prozedurname) > 0, vbTab & "Prozedur: " & Prozedurname & vbCr, String.Empty)
      Str += vbTab & "Quell-DLL: " & mSource & If(Len(SV) > 0, " (" & SV & ")", String.Empty) & vbCr & vbCr _
         & vbTab & "Fehler: " & mErrorType & " (" & mErrorNumber & ")" & vbCr _
         & vbTab & "[" & mMessage & "]" & vbCr _
         & vbTab & "Modul: " & mModule & vbCr _
         & vbTab & "Prozedur: " & mProcedure & vbCr _
         & vbTab & "Zeilen-Nr.: " & mLine & vbCr _
         & vbTab & "Datum/Uhrzeit: " & Now.ToString("dd.MM.yyyy, HH:mm") & vbCr
      Str += "-------------------------------------------------------------"
      Str += If(Len(Stacktrace) > 0, vbCr & "Stacktrace: " & vbCr & Stacktrace, String.Empty)
      mMeldung = Str
    End If
    Return mMeldung
  End Function
#End Region

#Region "Eventhandler"
  Private Sub WSErrPtnrObject_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
    ' Alle Objekte löschen
    mException = Nothing
    mOriginalException = Nothing

  End Sub

#End Region

#Region "Eigenschaften aus Exception und Umwandlung"

  ''' <summary>
  ''' Meldung aus <see cref="Exception"/>
  ''' </summary>
  Public ReadOnly Property Message As String
    Get
      Return mMessage
    End Get
  End Property

  ''' <summary>
  ''' Zeilennummer aus <see cref="Exception"/> <para/>
  ''' Wird über <b>ErrorMessage</b> oder die Property <c>Meldung</c> angezeigt
  ''' </summary>
  Public ReadOnly Property Line As String
    Get
      ' Returns "0" when no stack frame had a line number.
      Return mLine.ToString
    End Get
  End Property

  ''' <summary>
  ''' Source aus <see cref="Exception"/>
  ''' </summary>
  Public ReadOnly Property Source As String
    Get
      Return mSource
    End Get
  End Property

  ''' <summary>
  ''' Source Pfad der der <see cref="Exception"/> als Path zugeordnet wurde.
  ''' </summary>
  Public ReadOnly Property SourcePath As String
    Get
      Return mSourcePath

    End Get
  End Property

  ''' <summary>
  ''' Versionsnummer der <see cref="Source"/>, wenn vorhanden
  ''' </summary>
  Public ReadOnly Property SourceVersion As String
    Get
      Return mSourceVersion
    End Get
  End Property

  ''' <summary>
  ''' Prozedurname, wenn vorhanden
  ''' </summary>
  Public ReadOnly Property Procedurename As String
    Get
      Return mProcedure
    End Get
  End Property

  ''' <summary>
  ''' Modul der Exception
  ''' </summary>
  Public ReadOnly Property Modulename As String
    Get
      Return mModule

    End Get
  End Property

#End Region
End Class
