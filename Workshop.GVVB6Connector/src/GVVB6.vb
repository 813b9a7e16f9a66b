' Connects a COM host to the base connector and is itself exposed to COM. Its properties and lock
' methods read and write shared state in Allgemein, Aussendienst and WSStart. Its overrides of the
' base hooks raise COM events, so the host starts program items, opens forms, supplies form
' containers and learns of record changes. Argument dictionaries are flattened into a "/key:value"
' string before the host sees them. Program items and plugins are listed as display strings.
' Kundenidentifikation must be set before NetApp_Init, which reads it.
Imports System.Runtime.InteropServices
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet

''' <summary>
''' The three GUID constants fix the COM identities of the class, its interface and its events
''' interface, so changing them breaks clients registered against the old ones.
''' </summary>
<ComClass(GVVB6.ClassId, GVVB6.InterfaceId, GVVB6.EventsId)> <ComVisible(True)>
Public Class GVVB6
    Inherits VB6Connector

    Public Const ClassId As String = "166edb6e-1ab1-48c2-958d-36038f6092e2"
    Public Const InterfaceId As String = "c2591a7d-f945-43ce-b960-47aaf08f2b5d"
    Public Const EventsId As String = "13f613e2-be65-4653-a8bd-c1131189c4bf"

    ''' <summary>
    ''' Holds the form given to OpenForm, so that an OpenVB6Form handler can fetch it through
    ''' GetFormUC.
    ''' </summary>
    Private mFormUC As WSFormUC

    Public Delegate Sub ErrorEventHandler(ByVal Message As String)
    Public Event [Error] As ErrorEventHandler

    Public Delegate Sub StartVB6ProgIDEventHandler(ByVal ID As Integer, ByVal Args As String)
    Public Event StartVB6ProgID As StartVB6ProgIDEventHandler

    Public Delegate Sub VB6AkteChangeEventEventHandler(ByVal Register As Integer, ByVal DRNr As String, ByVal [ChangeEvent] As Integer, ByVal Zusatz As Integer)
    Public Event VB6AkteChangeEvent As VB6AkteChangeEventEventHandler

    Public Delegate Sub OpenVB6FormEventHandler(ByVal Modal As Boolean)
    Public Event OpenVB6Form As OpenVB6FormEventHandler

    ''' <summary>
    ''' FormUC is ByRef so the handler can fill it in; GibFormUC returns whatever the handler
    ''' assigned.
    ''' </summary>
    Public Delegate Sub GibVB6FormContainerUCEventHandler(ByVal ThisForm As String, ByVal Caption As String, ByRef FormUC As WSFormUC)
    Public Event GibVB6FormContainerUC As GibVB6FormContainerUCEventHandler

    Private Enum eFreischaltung
        NET = 0
        VB6 = 1
        IDE = 2
        WS = 3
        BETA = 4
    End Enum

    ''' <summary>
    ''' Each new instance makes itself the base Owner and replaces the shared WSStart.MyApplication
    ''' with a fresh Anwendung.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Owner = Me
        WSStart.MyApplication = New Anwendung
    End Sub

    ''' <summary>
    ''' These properties keep no state of their own, so a value set here is what all other code
    ''' reading the same shared member sees.
    ''' </summary>
    Public Property [HatEGVP] As Boolean
        Get
            Return Aussendienst.HatEGVP
        End Get

        Set(value As Boolean)
            Aussendienst.HatEGVP = value
        End Set
    End Property

    Public Property [GVDatum] As String
        Get
            Return Allgemein.GVDatum
        End Get

        Set(value As String)
            Allgemein.GVDatum = value
        End Set
    End Property

    Public Property [ADDatum] As String
        Get
            Return Allgemein.ADDatum
        End Get

        Set(value As String)
            Allgemein.ADDatum = value
        End Set
    End Property

    Public Property [UserID] As String
        Get
            Return WSStart.UserID
        End Get

        Set(value As String)
            WSStart.UserID = value
        End Set
    End Property

    Public Property [UserName] As String
        Get
            Return WSStart.USERNAME
        End Get

        Set(value As String)
            WSStart.USERNAME = value
        End Set
    End Property

    ''' <summary>
    ''' When WSStart.AW is unbound, an 11-slot array (indices 0 to 10) is created on first access.
    ''' An index outside the array returns Nothing on get and is ignored on set, so AW(11) yields
    ''' Nothing.
    ''' </summary>
    Public Property AW(Index As Integer) As String
        Get
            If Not clsRtm.IsBound(WSStart.AW) Then WSStart.AW = New String(10) {}
            If Index >= 0 AndAlso Index <= UBound(WSStart.AW) Then
                Return WSStart.AW(Index)
            Else
                Return Nothing
            End If
        End Get

        Set(value As String)
            If Not clsRtm.IsBound(WSStart.AW) Then WSStart.AW = New String(10) {}
            If Index >= 0 AndAlso Index <= UBound(WSStart.AW) Then
                WSStart.AW(Index) = value
            End If
        End Set
    End Property

    Public Property [Kundenidentifikation] As String
        Get
            Return WSStart.KUNDENIDENTIFIKATION
        End Get

        Set(value As String)
            WSStart.KUNDENIDENTIFIKATION = value
        End Set
    End Property

    Public Property [LizenzStatus] As Integer
        Get
            Return Allgemein.LizenzStatus
        End Get

        Set(value As Integer)
            Allgemein.LizenzStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the base result unchanged. If the base throws, the error is shown in a message box
    ''' and True is returned instead of the exception propagating to the COM caller.
    ''' </summary>
    Public Overrides Function StartProgItem(ID As Integer, MdiX As Integer, MdiY As Integer, MdiWidth As Integer, MdiHeight As Integer, Optional ArgsList As Object = Nothing) As Boolean
        Dim bErr As Boolean
        Dim ErrorMsg As String

        Try
            bErr = MyBase.StartProgItem(ID, MdiX, MdiY, MdiWidth, MdiHeight, ArgsList)
        Catch ex As Exception
            bErr = True
            ' The message is built from the VB Err object that the Catch fills, plus the error
            ' line from clsRtm.GetErrorLine and the stack trace when there is one.
            ErrorMsg = Err.Description
            If Len(ex.StackTrace) > 0 Then
                ErrorMsg = ErrorMsg & vbNewLine & vbNewLine & "Error Stack-Trace:" & vbNewLine & ex.StackTrace
            End If
            clsRtm.MsgBoxPrint("Fehler " & Err.Number & " in NET-Modul GVVB6Connector in Zeile" & clsRtm.GetErrorLine(Err.GetException) & ": " & ErrorMsg & " - Quelle: " & Err.Source, Declarations.WSMsgBoxButtons.OKOnly, 110, "Fehler in NET-Modul")
        Finally
            Try

            Catch ex As Exception
                bErr = True
                ErrorMsg = Err.Description
                If Len(ex.StackTrace) > 0 Then
                    ErrorMsg = ErrorMsg & vbNewLine & vbNewLine & "Error Stack-Trace:" & vbNewLine & ex.StackTrace
                End If
                clsRtm.MsgBoxPrint("Es ist ein Fehler beim Schließen der Datenbanken aufgetreten." & vbNewLine & vbNewLine & "Fehler " & Err.Number & " in NET-Modul GVVB6Connector in Zeile" & clsRtm.GetErrorLine(Err.GetException) & ": " & ErrorMsg & " - Quelle: " & Err.Source, Declarations.WSMsgBoxButtons.OKOnly, 110, "Fehler in NET-Modul")
            End Try
        End Try

        Return bErr
    End Function

    Public Overrides ReadOnly Property AnzahlPlugins As Integer
        Get
            Return MyBase.AnzahlPlugins
        End Get
    End Property

    ''' <summary>
    ''' A dictionary is flattened through ArgsToStr and a string is passed on as is. Any other type,
    ''' including Nothing, reaches the host as an empty string.
    ''' </summary>
    Public Overrides Sub StartVB6ProgID_Intern(ID As Integer, Args As Object)
        Dim ArgsStr As String = String.Empty

        If TypeOf Args Is Dictionary(Of String, Object) Then
            Dim args_Dict As Dictionary(Of String, Object) = DirectCast(Args, Dictionary(Of String, Object))
            ArgsStr = ArgsToStr(args_Dict)
        ElseIf TypeOf Args Is String Then
            ArgsStr = CStr(Args)
        End If

        RaiseEvent StartVB6ProgID(ID, ArgsStr)
    End Sub

    ''' <summary>
    ''' Builds a new dictionary, not the caller's, and then formats it with DictToStr. Values whose
    ''' VarType is Object (object references and Nothing) are dropped.
    ''' </summary>
    Private Function ArgsToStr(Args As Dictionary(Of String, Object)) As String
        Dim sV As Object
        Dim Akt As DRAkte = Nothing
        Dim ArgsD As New Dictionary(Of String, Object)

        ArgsToStr = String.Empty

        If Args IsNot Nothing Then
            With ArgsD
                For Each p As KeyValuePair(Of String, Object) In Args
                    sV = p.Value

                    Select Case UCase(p.Key)
                        ' For a DRAkte under the key "Akte" in any letter case, the record is
                        ' written first and then sent as "DRNR". The debtor number comes from the
                        ' "SchuldnerNr" entry if present, otherwise from AktuellerSchuldner. For
                        ' example, DRNr "123" with SchuldnerNr 2 gives DRNR "123-2", and
                        ' SchuldnerNr 2 is also copied as its own entry.
                        Case "AKTE"
                            If VarType(sV) = VariantType.Object Then
                                If TypeOf sV Is DRAkte Then
                                    Akt = DirectCast(sV, DRAkte)
                                    Akt.Schreiben()
                                    If Args.ContainsKey("SchuldnerNr") Then
                                        ' Add throws if Args also holds an exact "DRNR" key that
                                        ' was copied before this point.
                                        .Add("DRNR", Akt.DRNr & "-" & CStr(Args("SchuldnerNr")))
                                    Else
                                        .Add("DRNR", Akt.DRNr & "-" & Akt.AktuellerSchuldner.ToString)
                                    End If
                                End If
                            End If
                            Continue For
                        Case Else
                            If VarType(sV) <> VariantType.Object Then
                                .Add(p.Key, p.Value)
                            End If
                    End Select
                Next
            End With
        End If

        ArgsToStr = DictToStr(ArgsD)
    End Function

    ''' <summary>
    ''' Keys and values are read by the same position k, so each value stays paired with its key.
    ''' Every entry becomes one space-terminated token.
    ''' </summary>
    Private Function DictToStr(ByRef Dict As Dictionary(Of String, Object)) As String
        Dim k As Integer
        Dim key As String
        Dim sCode As String = String.Empty
        Dim sTmp As String = String.Empty
        Dim colKeys As Dictionary(Of String, Object).KeyCollection = Nothing
        Dim colValues As Dictionary(Of String, Object).ValueCollection = Nothing

        Dim curValue As Object

        If Dict IsNot Nothing Then
            colKeys = Dict.Keys
            colValues = Dict.Values

            For k = 0 To Dict.Count - 1
                key = colKeys(k)

                If VarType(colValues(k)) <> VariantType.Object Then
                    curValue = colValues(k)

                    ' The Array flag is a bit in VarType, so it is masked out rather than compared
                    ' directly.
                    If (VarType(curValue) And VariantType.Array) = VariantType.Array Then
                        ' keine Übergabe von Arrays
                    Else
                        Select Case VarType(curValue)
                            Case VariantType.Boolean
                                ' CInt turns True into -1 and False into 0, so a flag is written
                                ' as "/Flag:-1".
                                sTmp = CInt(curValue)
                            Case VariantType.String
                                sTmp = CStr(curValue)
                            Case VariantType.Long, VariantType.Integer, VariantType.Single, VariantType.Double, VariantType.Currency, VariantType.Decimal, VariantType.Byte, VariantType.Date
                                sTmp = CStr(curValue)
                            Case Else
                                ' Nicht unterstützte Typen!
                                sTmp = String.Empty

                        End Select

                        ' An empty value drops the colon, giving just "/key ".
                        If Len(sTmp) > 0 Then
                            sTmp = ":" & sTmp
                        End If

                        ' Tokens containing a space are wrapped whole in quotes. For example,
                        ' {"Name":"A B","Nr":5} gives "\"/Name:A B\" /Nr:5 ".
                        If (InStr(key, " ") > 0) Or (InStr(sTmp, " ") > 0) Then  ' SPACES beinhaltend: mit DoppelQuotes schließen
                            sCode = String.Concat(sCode, """/", colKeys(k), sTmp, """ ")
                        Else
                            sCode = String.Concat(sCode, "/", colKeys(k), sTmp, " ")
                        End If
                    End If
                End If
            Next
        End If

        DictToStr = sCode
    End Function

    Public Function [Bereich_Sperren](Bereich As eSperrenGV) As Boolean
        Return Allgemein.Bereich_Sperren(Bereich)
    End Function

    Public Sub Bereich_Freigeben(ByVal Bereich As eSperrenGV)
        Allgemein.Bereich_Freigeben(Bereich)
    End Sub

    Public Sub ReleaseSperrFile()
        Allgemein.ReleaseSperrFile()
    End Sub

    ''' <summary>
    ''' The form is stored before the event is raised, so the handler can already read it through
    ''' GetFormUC.
    ''' </summary>
    Public Overrides Sub OpenForm(ByRef FormUC As WSFormUC, Optional Modal As Boolean = False)
        mFormUC = FormUC
        RaiseEvent OpenVB6Form(Modal)
    End Sub

    ''' <summary>
    ''' The function's own return variable is passed ByRef to the event. With no handler, or one
    ''' that assigns nothing, the result stays Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property GibFormUC(ThisForm As String, Optional Caption As String = "") As WSFormUC
        Get
            GibFormUC = Nothing
            RaiseEvent GibVB6FormContainerUC(ThisForm, Caption, GibFormUC)
        End Get
    End Property

    Public Overrides Sub DatenCloseAll()
        Allgemein.CloseAll()
    End Sub

    ''' <summary>
    ''' Only "AKTE" (in any case) with a DRAkte is converted, into "Register-DRNr": Register 1 and
    ''' DRNr "123" give "1-123". Every other input gives an empty string.
    ''' </summary>
    Public Overrides Sub DatenConvert2VB6(ObjType As String, NetObject As Object, ByRef VB6ObjectString As String)
        VB6ObjectString = String.Empty
        Select Case UCase(ObjType)
            Case "AKTE"
                If NetObject IsNot Nothing Then
                    If TypeOf NetObject Is DRAkte Then
                        Dim tmpAkt As DRAkte = DirectCast(NetObject, DRAkte)
                        VB6ObjectString = CStr(tmpAkt.Register) & "-" & tmpAkt.DRNr
                        tmpAkt = Nothing
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Exceptions thrown by host handlers are swallowed, so a failing handler never reaches the
    ''' code that reported the change.
    ''' </summary>
    Public Overrides Sub AkteChangeEvent(Register As Integer, DRNr As String, [ChangeEvent] As Integer, Zusatz As Integer)
        Try
            RaiseEvent VB6AkteChangeEvent(Register, DRNr, [ChangeEvent], Zusatz)
        Catch

        End Try
    End Sub

    Public ReadOnly Property GetFormUC As WSFormUC
        Get
            Return mFormUC
        End Get
    End Property

    Public Overrides ReadOnly Property PluginPath As String
        Get
            Return MyBase.PluginPath
        End Get
    End Property

    Public Overrides ReadOnly Property [HasProgID](ID As Integer) As Boolean
        Get
            Return MyBase.HasProgID(ID)
        End Get
    End Property

    ''' <summary>
    ''' Each entry is "Caption (ID[, extra])". The extra part comes from the "NoNet" setting stored
    ''' under the item's ID. The result is Nothing when ProgItems is Nothing.
    ''' </summary>
    Public ReadOnly Property GetProgItemsList As String()
        Get
            Dim Ret() As String = Nothing
            Dim i, k As Integer

            Dim InNet As Boolean
            Dim sTmp As String
            Dim tmpMV As String = String.Empty
            Dim sFreischaltung As eFreischaltung

            If ProgItems IsNot Nothing Then
                ReDim Ret(ProgItems.Count - 1)
                For i = 0 To ProgItems.Count - 1
                    InNet = False

                    With ProgItems.ElementAt(i).Value
                        sTmp = WSStart.WSSetting("NoNet", .ID.ToString)

                        ' Text after ";" is discarded. Without a comma, only the first character
                        ' is parsed, so "2" reads as IDE.
                        If Len(sTmp) > 0 Then
                            k = InStr(sTmp, ";")
                            If k > 0 Then
                                sTmp = Trim(sTmp.Substring(0, k - 1))
                            End If

                            ' With a comma, the digits before it are parsed and the text after it
                            ' is appended. For example, "1,abc" gives "VB6, abc", and "12,abc"
                            ' gives "12, abc" because 12 has no enum name.
                            k = InStr(sTmp, ",")
                            If k > 0 Then
                                InNet = True
                                tmpMV = sTmp
                                k = k - 1
                            Else
                                k = 1
                            End If

                            sFreischaltung = CInt(sTmp.Substring(0, k))
                            ' A zero value shows nothing. "0" alone adds no extra part, while
                            ' "0,abc" adds just "abc".
                            If sFreischaltung <> 0 Then
                                sTmp = sFreischaltung.ToString
                            Else
                                sTmp = String.Empty
                            End If

                            If InNet Then
                                If Len(sTmp) > 0 Then
                                    sTmp = sTmp & ", "
                                End If
                                sTmp = sTmp & tmpMV.Substring(k + 1)
                            End If
                        End If

                        Ret(i) = clsRtm.RemoveAcceleratorKey(.Caption) & " (" & CStr(.ID) & If(Len(sTmp) > 0, ", " & sTmp, "") & ")"
                    End With
                Next
            End If

            GetProgItemsList = Ret
        End Get
    End Property

    ''' <summary>
    ''' Each entry is "Name (Version vom dd.MM.yyyy HH:mm:ss)", stamped with the last-write time of
    ''' the plugin file. FileDateTime throws if that file no longer exists.
    ''' </summary>
    Public ReadOnly Property GetPluginList As String()
        Get
            Dim Ret() As String = Nothing
            Dim i As Integer
            Dim cDT As Date

            If Plugins IsNot Nothing Then
                ReDim Ret(Plugins.Count - 1)
                For i = 0 To Plugins.Count - 1
                    With Plugins.ElementAt(i)
                        cDT = FileDateTime(.Path)
                        Ret(i) = .Name & " (" & .Version.ToString & " vom " & cDT.ToString("dd.MM.yyyy") & " " & cDT.ToString("HH:mm:ss") & ")"
                    End With
                Next
            End If

            GetPluginList = Ret
        End Get
    End Property

    ''' <summary>
    ''' Passes the user's contact details, the customer identification and the licence info to the
    ''' error partner. Without a user, the contact fields are sent as empty strings.
    ''' </summary>
    Public Sub NetApp_Init()
        If Allgemein.Anwender IsNot Nothing Then
            ErrPtnr.InitErrorPartner(Allgemein.Anwender.Name, Allgemein.Anwender.PLZOrt, Allgemein.Anwender.Telefon, Allgemein.Anwender.eMail, Kundenidentifikation, Allgemein.LicenceInfo, clsCommon.PRGINFOEXT)
        Else
            ErrPtnr.InitErrorPartner(String.Empty, String.Empty, String.Empty, String.Empty, Kundenidentifikation, Allgemein.LicenceInfo, clsCommon.PRGINFOEXT)
        End If
    End Sub

End Class
