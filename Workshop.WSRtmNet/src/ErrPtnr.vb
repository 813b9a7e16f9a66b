' Routes unhandled exceptions from the AppDomain and the UI thread to one handler. That handler
' writes an error report file and shows a dialog through WSErrPtnr. The report is written before
' the dialog opens and deleted only when the dialog is closed. A report left behind is offered at
' the next start by CheckForErrorReport and then removed. User details are stored once by
' InitErrorPartner and read back through read-only properties. Under a VB6 host the main form's
' cursor is left untouched.
#Region "Imports"
Imports System.Windows.Forms
Imports System.Threading
Imports System.IO
Imports System.Reflection
#End Region

<System.Runtime.InteropServices.ComVisible(False)> _
Public Module ErrPtnr

#Region "Felder"
    Private Const WSErrorDatei As String = "WSError.txt"
    ''' <summary>
    ''' The user fields stay Nothing until InitErrorPartner runs, and nothing else in the module
    ''' writes them.
    ''' </summary>
    Private mAnwenderName As String
    Private mAnwenderOrt As String
    Private mAnwenderTelefon As String
    Private mAnwenderEmail As String
    Private mAnwenderID As String
    Private mAnwenderLizenz As String
    Private mAnwenderInfo As String
#End Region

    ''' <summary>
    ''' What OnError tells the caller's error handler to do: retry the statement, go on with the
    ''' next one, or leave the procedure. OnError answers issEnde.
    ''' </summary>
    Public Enum BerError
        issResumeImmer = 1
        issWeiter = 2
        issEnde = 3
        issBrowser = 4
    End Enum

#Region "Events"
    Public Event VB6RaiseError(ByVal Msg As String, ByVal StackTrace As String, ByVal Source As String)
#End Region

#Region "Properties"
    ''' <summary>
    ''' The path is computed once when the module is initialized, so every read, write and delete of
    ''' the report uses this same file.
    ''' </summary>
    Private ReadOnly ErrorReportFile As String = clsRtm.MakePath(clsCommon.RuntimeDataDir, WSErrorDatei)
#End Region

#Region "Methoden"

    Public Sub InitErrorPartner(ByVal AnwenderName As String, ByVal AnwenderPLZOrt As String,
                                ByVal AnwenderTelefon As String, ByVal AnwenderEMail As String,
                                ByVal AnwenderID As String, ByVal AnwenderLizenz As String, ByVal AnwenderInfo As String)
        mAnwenderName = AnwenderName
        mAnwenderOrt = AnwenderPLZOrt
        mAnwenderTelefon = AnwenderTelefon
        mAnwenderEmail = AnwenderEMail
        mAnwenderID = AnwenderID
        mAnwenderLizenz = AnwenderLizenz
        mAnwenderInfo = AnwenderInfo
    End Sub

    Public ReadOnly Property AnwenderName() As String
        Get
            Return mAnwenderName
        End Get
    End Property
    Public ReadOnly Property AnwenderOrt() As String
        Get
            Return mAnwenderOrt
        End Get
    End Property
    Public ReadOnly Property AnwenderTelefon() As String
        Get
            Return mAnwenderTelefon
        End Get
    End Property
    Public ReadOnly Property AnwenderEmail() As String
        Get
            Return mAnwenderEmail
        End Get
    End Property
    Public ReadOnly Property AnwenderID() As String
        Get
            Return mAnwenderID
        End Get
    End Property
    Public ReadOnly Property AnwenderLizenz() As String
        Get
            Return mAnwenderLizenz
        End Get
    End Property
    Public ReadOnly Property AnwenderInfo() As String
        Get
            Return mAnwenderInfo
        End Get
    End Property

    ' Gobales Error-Handling behandelt Unhandled-Exceptions in .Net asynchron sodass auch App weiterläuft
    Public Sub DomainErrorHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        ' ExceptionObject is typed Object, so it is cast to Exception before being handed to the
        ' shared handler.
        GlobalErrorHandler(sender, CType(e.ExceptionObject, Exception))
    End Sub
    Public Sub ThreadErrorHandler(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        GlobalErrorHandler(sender, e.Exception)
    End Sub
    ''' <summary>
    ''' The cursor is reset to Default so the dialog is usable, and afterwards it is restored unless
    ''' it was the wait cursor. For example, a form showing WaitCursor when the failure hit ends
    ''' with Default, while a Hand cursor is put back. Under VB6App the form is not touched and
    ''' MyCursor stays Default.
    ''' </summary>
    Private Sub GlobalErrorHandler(ByVal sender As Object, ByVal e As Exception)
        Dim MyCursor As Cursor

        ' Cursor sichern
        MyCursor = Cursors.Default
        If Not clsRtm.VB6App() Then
            MyCursor = WSStart.MainForm.Cursor
            WSStart.MainForm.Cursor = Cursors.Default
        End If

        ' StandardDialog anzeigen
        ErstelleFehlerprotokoll(e)

        ' Cursor rückholen
        If Not clsRtm.VB6App() Then
            If MyCursor <> Cursors.WaitCursor Then WSStart.MainForm.Cursor = MyCursor
        End If
    End Sub

    ''' <summary>
    ''' Builds only the message text, without writing a file or showing a dialog; the WSErrPtnr is
    ''' disposed on return.
    ''' </summary>
    Public Function ErstelleFehlerMeldung(ByVal ex As Exception, Optional ByVal ProzedurName As String = Nothing) As String
        Using ep As WSErrPtnr = New WSErrPtnr(ex)
            Return ep.ErrorMessage(ProzedurName)
        End Using
    End Function
    Public Sub PerformError()
        Dim X As Integer
        Dim Y As Integer

        ' Y is never assigned, so it is 0 and the integer division raises DivideByZeroException.
        X = 1 \ Y

    End Sub

    ''' <summary>
    ''' The report is shown only when the file exists, the user answers Yes and the text is
    ''' non-empty. The file is deleted whichever answer was given.
    ''' </summary>
    Public Sub CheckForErrorReport()
        If clsRtm.Exist(ErrorReportFile) Then
            Dim r As TaskDialogResult = clsRtm.WSMsgBox("Beim letzten Programmende wurde ein Fehlerprotokoll erstellt." & vbCr &
                                                         "Möchten Sie dieses nun anzeigen?" & vbCr &
                                                         "Bei 'Nein' wird es einfach gelöscht.", "Fehlerprotokoll gefunden", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Warning_Orange, Nothing)
            If r = TaskDialogResult.Yes Then
                Dim sr As StreamReader
                Dim s As String
                sr = clsRtm.OpenRead(ErrorReportFile)
                If sr IsNot Nothing Then
                    s = sr.ReadToEnd
                    sr.Close()
                    ' An empty file opens no dialog but still falls through to the delete below.
                    If Len(s) > 0 Then
                        Using ep As WSErrPtnr = New WSErrPtnr(s)
                            ep.Show(Nothing)
                        End Using
                    End If
                End If
            End If
            KillErrorReport()
        End If
    End Sub

    Public Sub ErstelleFehlerprotokoll(ByVal ex As Exception, Optional ByVal Ueberschrift As String = Nothing, Optional ByVal ProzedurName As String = Nothing)
        Dim sw As StreamWriter
        Dim s As String
        Dim r As TaskDialogResult

        Using ep As WSErrPtnr = New WSErrPtnr(ex)
            ' ErrorReportFile schreiben
            s = ep.ErrorMessage(ProzedurName)
            ' The report reaches disk before the dialog opens, so it survives if the process ends
            ' while the dialog is up. A new StreamWriter overwrites any earlier report at this
            ' path.
            sw = New StreamWriter(ErrorReportFile)
            If sw IsNot Nothing Then
                sw.Write(s)
                sw.Flush()
                sw.Close()
                sw = Nothing
            End If

            ' Message-Box
            r = ep.Show(Ueberschrift)
            ' Only a Close result deletes the file; any other result leaves it for
            ' CheckForErrorReport at the next start.
            If r = TaskDialogResult.Close Then KillErrorReport()
        End Using
    End Sub

    Public Sub KillErrorReport()
        clsRtm.WSKill(ErrorReportFile, True)
    End Sub

    Public Sub CallStack(ByVal A As String)
    End Sub
    Public Sub CallStackParam(ByVal ParamName As String, ByVal V As Object)
    End Sub

    Public Function OnError(ByVal ClassName As String, ByVal Method As String, Optional ByVal ContBits As Int32 = 65535) As Integer
        ' The box names only the class and method, without exception details, and the caller
        ' always receives issEnde.
        MsgBox("Fehler in " & ClassName & ":" & Method, MsgBoxStyle.Critical, "ErrorPartner")
        Return BerError.issEnde
    End Function
#End Region

End Module
