' Runs a one-page wizard that forwards a received EGVP message folder to another recipient through
' EGVP. Go merges the arguments, and ExtractArgs reads the folder, the SafeID and the subject, and
' picks a start folder for the file dialog. InitAssi then loads the saved recipients, the texts
' and the last choice, and shows the wizard. The wizard events fill the page, react to changes,
' validate it, add attachments and store the results in the fields. On finish, AssReady saves the
' recipient list and the text, copies the folder's attachments to Temp, adds the text as a file,
' sends the message, and only on success writes a status file into the folder.
Option Strict On
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Public Class clsEGVPWeiterleiten
    Inherits WSClass

#Region "Konstanten und Enumerationen"
    ''' <summary>
    ''' Caption of the wizard window.
    ''' </summary>
    Private Const FRMCAPTION As String = "Weiterleiten von EGVP-Nachrichten"

    ''' <summary>
    ''' Page and control numbers of the wizard. pgStartseite and ctInfo both equal 1, and the
    ''' controls run from 1 to 10 in this order, matching Elemente = 10 in Assi_AssLoadPage.
    ''' </summary>
    Private Enum eAssi
        'Neue Nachricht
        pgStartseite = 1
        ctInfo = 1
        ctBekannteIDs
        ctName
        ctSafeID
        ctInfoLabel
        ctAnhang
        ctBtnSuchen
        ctBtnAttachments
        ctOption
        ctText
    End Enum
    ''' <summary>
    ''' Values 1 to 3 follow the order of the options built by CreateOptions, so an option result
    ''' converts straight to this enum. cKeinText is the free-text option, where the message starts
    ''' empty.
    ''' </summary>
    Private Enum eTextChoice
        cText1 = 1
        cText2
        cKeinText
        cTextMax = cKeinText
    End Enum
#End Region

#Region "Variable"
    ''' <summary>
    ''' Registry subkey under HKEY_CURRENT_USER that holds the recipient list, both message texts
    ''' and the last text choice.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\EGVP-Weiterleiten"
    Private mGoParams As GoParams
    ''' <summary>
    ''' Constructor arguments. They are used only when GoParams carries an existing but empty Args
    ''' dictionary.
    ''' </summary>
    Private ReadOnly mArgs As Dictionary(Of String, Object)

    Private mVerzeichnis As String
    Private mOldVermerk As String
    Private mWSStatus As String
    Private mZielDatei As String
    Private mSafeID As String
    ''' <summary>
    ''' Entries of the form Name@SafeID. Index 0 is the "Neuer Eintrag@" placeholder added in
    ''' InitAssi and removed again in Assi_AssReady before saving.
    ''' </summary>
    Private mAdressen As List(Of String)
    Private mName As String
    ''' <summary>
    ''' Zero-based index into mAdressen, where 0 means the placeholder. The combo box uses this
    ''' value plus one.
    ''' </summary>
    Private mGewaehlterIndex As Integer
    Private mEmpfaenger As String
    Private mText1 As String
    Private mText2 As String
    Private mNachricht As String
    Private mAnhang As List(Of String)
    ''' <summary>
    ''' Threshold and folder size, both in MB, compared in Assi_AssLoadPage to add a size warning to
    ''' the page help.
    ''' </summary>
    Private mFileSizeWarning As Double
    Private mThisFilesize As Double
    Private mAuswahl As eTextChoice
    Private mPath As String
    ''' <summary>
    ''' True only when the EGVP setting ForwardDetailed is exactly 1. Only then is the button for
    ''' the original message's attachments shown.
    ''' </summary>
    Private mForwardDetailed As Boolean
    Private WithEvents Assi As frmWSAssistent
    ''' <summary>
    ''' Stays empty until the attachments button is used. CopyOldMsgFiles uses it to rename copies.
    ''' </summary>
    Private mOldMsgID As String = String.Empty

#End Region

#Region "Start"
    ''' <summary>
    ''' Only stores the arguments. Go decides whether to use them.
    ''' </summary>
    Public Sub New(Optional ByVal Args As Dictionary(Of String, Object) = Nothing)
        MyBase.New()
        mArgs = Args
    End Sub
    ''' <summary>
    ''' The result is OK whether or not the wizard was shown.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)

        mGoParams = GoParams
        ' A Nothing Args is left as it is. Only an empty dictionary is replaced by the constructor
        ' arguments.
        If mGoParams.Args IsNot Nothing AndAlso mGoParams.Args.Count = 0 AndAlso mArgs IsNot Nothing Then
            mGoParams.Args = mArgs
        End If
        ' ExtractArgs is False when there are no arguments or the message folder does not exist,
        ' and then no wizard opens.
        If ExtractArgs() Then
            InitAssi()
        End If
        Return DialogResult.OK
    End Function
    ''' <summary>
    ''' Fills every field the page reads before the wizard is created, because Assi.Go raises
    ''' AssLoadPage, which reads these fields.
    ''' </summary>
    Private Sub InitAssi()
        'Liste der Adressen
        Dim Adressen As String() = Split("Neuer Eintrag@|" & clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Adressen"), "|")
        ' The saved list is joined with "|", and the placeholder is put in front of it. For
        ' example, a saved "A@1|B@2" gives "Neuer Eintrag@", "A@1" and "B@2", so combo entry 1 is
        ' always the new-entry choice.
        If clsRtm.IsBound(Adressen) Then
            ' An empty saved list splits into one empty entry, which is not taken.
            mAdressen = Adressen.Where(Function(a) Len(a) > 0).ToList
        End If
        ' Each run starts with the placeholder selected, so the name and SafeID fields keep what
        ' ExtractArgs found.
        mGewaehlterIndex = 0


        mText1 = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Nachricht1")
        mText2 = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Nachricht2")

        ' The built-in text is used only when nothing is saved. Assi_AssReady saves the edited
        ' text under Nachricht1, which then replaces this default.
        If Len(mText1) = 0 Then
            mText1 =
                "Sehr geehrter Empfänger," & vbCrLf & vbCrLf &
                "in der Anlage erhalten Sie einen Zustellungsauftrag, der mir zur Bearbeitung übermittelt wurde. "
            mText1 &= "Nach dem neuen § 16 GVO bin ich jedoch für die Zustellung nicht zuständig und bitte daher um dessen Erledigung." & vbCrLf
            mText1 &= "In der Anlage ist/sind neben dem Auftrag auch die automatisierte/n Eingangsbestätigung/en und die Aufforderung/en nach § 840 ZPO der von mir durchgeführten Zustellung/en enthalten." & vbCrLf & vbCrLf
            mText1 &= "Mit freundlichem Gruß"
        End If

        ' Same rule as for the first variant, using Nachricht2.
        If Len(mText2) = 0 Then
            mText2 =
                "Sehr geehrter Empfänger," & vbCrLf & vbCrLf &
                "in der Anlage erhalten Sie einen Zustellungsauftrag, der mir zur Bearbeitung übermittelt wurde. "
            mText2 &= "Die mögliche/n Zustellung/en habe ich elektronisch vorgenommen. " &
                      "Für den nächsten Drittschuldner bin ich jedoch nach § 16 GVO nicht zuständig und bitte daher um dessen Erledigung." & vbCrLf
            mText2 &= "In der Anlage ist/sind neben dem Auftrag auch die automatisierte/n Eingangsbestätigung/en und die Aufforderung/en nach § 840 ZPO der von mir durchgeführten Zustellung/en enthalten.!" & vbCrLf & vbCrLf
            mText2 &= "Mit freundlichem Gruß"
        End If
        'Nach der Eingabe des Anwenders
        Select Case clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Auswahl"))
            ' A stored choice of 1 or 2 loads that text. Any other value, including a missing one,
            ' selects free text with an empty message.
            Case eTextChoice.cText1 : mAuswahl = eTextChoice.cText1 : mNachricht = mText1
            Case eTextChoice.cText2 : mAuswahl = eTextChoice.cText2 : mNachricht = mText2
            Case Else : mAuswahl = eTextChoice.cKeinText : mNachricht = vbNullString
        End Select
        ' The setting string goes through WSVal. With the default "150", a 180 MB folder gets the
        ' warning and a 100 MB folder does not.
        mFileSizeWarning =
            clsRtm.WSVal(GVDaten.Allgemein.CurrentSetting("EGVP", "FileSizeWarning", "150"))
        mForwardDetailed =
            clsRtm.IntVal(GVDaten.Allgemein.CurrentSetting("EGVP", "ForwardDetailed", "0")) = 1


        'Offizieller Start
        Assi = New frmWSAssistent With {
            .RegistryName = "assEGVPWeiterleitung",
            .MinimumSize = New Size(720, 720),
            .AutoTitleWidth = True,
            .SymbolSize = wsIcons.eIconSizes.X32,
            .Symbol = wsIcons.eIcons.NACHRICHT,
            .FormCaption = FRMCAPTION,
            .AnzahlSchritte = 1
            }
        ' One step only (AnzahlSchritte = 1). Everything else happens in the event handlers below.
        Assi.Go(mGoParams)
    End Sub
    ''' <summary>
    ''' Writes WSStatus.Inbox into the message folder with one ASCII line holding the forwarding
    ''' date formatted by DateTo8. It is called only after a successful send, and nothing is written
    ''' if OpenWrite gives no writer.
    ''' </summary>
    Private Sub CreateStatus()
        mWSStatus = clsRtm.MakePath({mVerzeichnis, "WSStatus.Inbox"})
        Dim fp As System.IO.StreamWriter = clsRtm.OpenWrite(mWSStatus, System.Text.Encoding.ASCII)
        If fp IsNot Nothing Then
            fp.WriteLine("weitergeleitet am " & clsCommon.DateTo8(Allgemein.GVDatum))
            fp.Close()
        End If
        fp?.Dispose()
    End Sub

    ''' <summary>
    ''' Takes the folder, SafeID and subject from the arguments, and from the subject tries to find
    ''' a record whose document path becomes the file dialog's start folder. It returns True only
    ''' when the folder exists, and only then is the folder size measured.
    ''' </summary>
    Private Function ExtractArgs() As Boolean
        Dim Ok As Boolean
        Dim lg As Integer
        Dim vzbetr As String = String.Empty, vzdrnr As String = String.Empty
        Dim vzar As Enums.eSperren
        Dim dr As DRAkte = Nothing

        If mGoParams.Args IsNot Nothing Then
            With mGoParams.Args
                'Bezugsverzeichnis

                If Gemeinsam.CheckDictItem(mGoParams.Args, "Verzeichnis") Then mVerzeichnis = .Item("Verzeichnis").ToString
                If Gemeinsam.CheckDictItem(mGoParams.Args, "SafeID") Then mSafeID = .Item("SafeID").ToString


                If Gemeinsam.CheckDictItem(mGoParams.Args, "Betreff") Then vzbetr = .Item("Betreff").ToString
                If Len(vzbetr) > 0 Then
                    'Alles hinter ':' abschneiden und DR-Nummern aussortieren
                    lg = InStr(vzbetr, ":")
                    ' Only the part before the first colon is kept. "DR II 123/24: Antrag" becomes
                    ' "DR II 123/24".
                    If lg > 0 Then vzbetr = Left(vzbetr, lg - 1)

                    ' The test uses upper case, so "dr" in any case is detected.
                    lg = InStr(UCase(vzbetr), "DR")
                    If lg > 0 Then
                        ' Slashes and "DR" are removed. "DR II 123/24" becomes " II 12324".
                        vzdrnr = Replace(Replace(vzbetr, "/", vbNullString), "DR", vbNullString)
                        lg = clsRtm.Tally(vzdrnr, "I", False)
                        If lg > 0 Then
                            vzar = CType(lg, GVDaten.Enums.eSperren)

                            ' The number is what follows "I-" or "I ", trimmed and passed through
                            ' MachDRNr6st. A second match overwrites the first result.
                            lg = InStr(vzdrnr, "I-")
                            If lg > 0 Then vzdrnr = GVDaten.Allgemein.MachDRNr6st(Trim(Mid(vzdrnr, lg + 2)), False)
                            lg = InStr(vzdrnr, "I ")
                            If lg > 0 Then vzdrnr = GVDaten.Allgemein.MachDRNr6st(Trim(Mid(vzdrnr, lg + 2)), False)

                        End If
                    End If
                End If
                ' Only a numeric value is looked up. Anything else leaves dr as Nothing and falls
                ' back to "Dok".
                If IsNumeric(vzdrnr) Then
                    dr = GVDaten.Allgemein.Register.Akte(vzar, vzdrnr, False, Nothing, False)
                End If
                If dr IsNot Nothing Then
                    mPath = dr.DocPath
                Else
                    mPath = "Dok"
                End If

                dr = Nothing
                ' Success depends only on the message folder existing, not on whether a record was
                ' found.
                Ok = IO.Directory.Exists(mVerzeichnis)
                ' Measured in MB so it compares directly with mFileSizeWarning.
                If Ok Then mThisFilesize = clsCommon.WSGetFolderSize(mVerzeichnis, clsCommon.wsFileSizes.wsMegaB)

            End With
        End If
        Return Ok
    End Function
    Private Function StartForwarding() As Boolean
        Return True
    End Function
#Region "Assi"
    '''--------------------------------------------------------------------------------------------------------
    ''' <param name="Page"></param>
    ''' <param name="Titel"></param>
    '''--------------------------------------------------------------------------------------------------------
    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        ' Builds page 1 from the fields filled by InitAssi and ExtractArgs. The help text built
        ' for ctInfo is also handed back through the Hilfe parameter.
        With Assi
            Select Case Page
                Case 1
                    Titel = "Weiterleiten einer EGVP-Nachricht"
                    .Elemente = 10

                    With .Data(eAssi.ctInfo)
                        .TypeOfControl = AssControlType.eLabel
                        Hilfe = "Wählen Sie einen Empfänger aus der Auswahlbox aus oder tragen Sie" & vbCrLf
                        Hilfe &= "einen neuen Namem mit der entsprechenden SafeID in die Felder ein." & vbCrLf & vbCrLf
                        Hilfe &= "Hinweis: Die Richtigkeit der SafeID wird nicht geprüft."
                        ' Appends the size in MB when the folder reaches the configured limit, for
                        ' example 180 against 150.
                        If mThisFilesize >= mFileSizeWarning Then
                            Hilfe &= vbCrLf & "ACHTUNG, möglicherweise ist die Nachricht mit " & mThisFilesize.ToString & " MB zu groß."
                        End If
                        .Caption = Hilfe
                    End With

                    With .Data(eAssi.ctBekannteIDs)
                        .RaiseEvents = True
                        .TypeOfControl = AssControlType.eComboBox
                        .Hilfe = "Gespeicherte Empfänger"
                        .Data = mAdressen
                        ' The combo result is 1-based, so index 0 (the placeholder) is shown as
                        ' "1".
                        .Result = (mGewaehlterIndex + 1).ToString
                    End With

                    With .Data(eAssi.ctName)
                        .TypeOfControl = AssControlType.eEditField
                        .FirstControl = True
                        .Caption = "&Name"
                        .Result = mName
                        .UseWidth = -1
                    End With
                    With .Data(eAssi.ctSafeID)
                        .TypeOfControl = AssControlType.eEditField
                        .Caption = "Sa&feID"
                        .Result = mSafeID
                        .UseWidth = -1
                    End With
                    With .Data(eAssi.ctInfoLabel)
                        .Hilfe = vbCrLf
                        .TypeOfControl = AssControlType.eLabel
                        .Caption = "Weitere Anhänge durch Klick" & vbCrLf & "auf """ & clsRtm.StandardText(StringIDs.Add) & """ zur Liste hinzufügen."
                    End With
                    With .Data(eAssi.ctBtnSuchen)

                        .TypeOfControl = AssControlType.eCommandButton
                        .Caption = clsRtm.StandardText(StringIDs.Add) & " aus der Akte"
                        .TooltipText = "Weitere Dokumente aus dem Doku-Management der Akte hinzufügen"
                        .RaiseEvents = True
                    End With
                    ' Without the setting, slot ctBtnAttachments is still given a control type, an
                    ' edit field, instead of the button.
                    If mForwardDetailed = False Then
                        .Data(eAssi.ctBtnAttachments).TypeOfControl = AssControlType.eEditField
                    Else
                        With .Data(eAssi.ctBtnAttachments)
                            .SameLine = True

                            .UseWidth = -1
                            .TypeOfControl = AssControlType.eCommandButton
                            .Caption = "Attach&ments aus der Originalnachricht"
                            .TooltipText = "Anhänge aus der Originalnachricht hinzufügen"
                            .RaiseEvents = True
                        End With
                    End If


                    With .Data(eAssi.ctAnhang)

                        .TypeOfControl = AssControlType.eListBox
                        .UseWidth = -1
                        .UseHeight = 60
                        ' Shows the current attachment list. It is Nothing until files are added.
                        .Data = mAnhang
                    End With
                    ' Three options, preselected with mAuswahl. The chosen option's result is 1 to
                    ' 3 and maps onto eTextChoice.
                    With .CreateOptions(eAssi.ctOption, "Textauswahl", "Textvariante &1|Textvariante &2|&Freier Text", 3, mAuswahl, "Wählen Sie einen vordefinierten Text aus")
                        .RaiseEvents = True
                    End With

                    With .Data(eAssi.ctText)
                        .RaiseEvents = True
                        .TypeOfControl = AssControlType.eMehrzeiligesTextfeld
                        .UseWidth = -1
                        .UseHeight = -1
                        .Hilfe = "Mitteilung an den Empfänger" 'Hilfe steht als Feldname über dem mehrzeiligen Textfeld
                        ' Starts with the chosen variant or empty. The user may edit it, and the
                        ' edit is saved back in Assi_AssReady.
                        .Result = mNachricht
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Werte von der Page in die Variable ablegen
    ''' </summary>
    ''' <param name="Page"></param>
    ''' <remarks></remarks>
    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        ' Copies the page values back into the fields that Assi_AssReady, CopyOldMsgFiles and
        ' ErzeugeNachricht use.
        With Assi
            Select Case Page
                Case 1
                    mEmpfaenger = .Data(eAssi.ctBekannteIDs).Result2
                    ' Converts the 1-based combo result back to a zero-based index into mAdressen.
                    mGewaehlterIndex = CInt(clsRtm.IntVal(.Data(eAssi.ctBekannteIDs).Result) - 1)
                    mName = .Data(eAssi.ctName).Result
                    mSafeID = .Data(eAssi.ctSafeID).Result
                    ' Can be Nothing when no file was ever added. CopyOldMsgFiles and
                    ' CreateMessage check for that.
                    mAnhang = CType(.Data(eAssi.ctAnhang).Data, List(Of String))
                    mAuswahl = CType(CInt(.Data(eAssi.ctOption).Result), eTextChoice)
                    ' The text as edited in the box, which may differ from mText1 or mText2.
                    mNachricht = .Data(eAssi.ctText).Result
            End Select
        End With
    End Sub

    '''--------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gibt es unterschiedliche ControlKlicks, werden sie an dieser Stelle behandelt
    ''' </summary>
    ''' <param name="Page"></param>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    '''--------------------------------------------------------------------------------------------------------
    Private Sub Assi_AssChange(ByVal Page As Integer, ByVal Index As Integer) Handles Assi.AssChange
        ' Reacts to a new combo entry or a new text option. CreateTempResults is called before any
        ' Result is read here.
        Dim Pos As Integer
        With Assi
            .CreateTempResults()

            Select Case Page
                Case 1
                    If Index = eAssi.ctBekannteIDs Then
                        mGewaehlterIndex = CInt(clsRtm.IntVal(.Data(Index).Result) - 1)
                        If mGewaehlterIndex > 0 Then
                            ' The placeholder at index 0 keeps the combo position and the list
                            ' index in step.
                            mEmpfaenger = mAdressen(mGewaehlterIndex)
                            Pos = InStr(mEmpfaenger, "@")
                            If Pos > 0 Then
                                .Text(eAssi.ctName) = Left(mEmpfaenger, Pos - 1)
                                .Text(eAssi.ctSafeID) = Mid(mEmpfaenger, Pos + 1)

                            End If
                        Else
                            ' Choosing the placeholder clears both fields so a new recipient can
                            ' be typed in.
                            .Text(eAssi.ctName) = vbNullString
                            .Text(eAssi.ctSafeID) = vbNullString

                        End If

                    ElseIf Index = eAssi.ctOption Then
                        ' Changing the option replaces the text box with the stored variant, or
                        ' empties it for free text, so unsaved edits in the box are lost.
                        mAuswahl = CType(CInt(.Data(eAssi.ctOption).Result), eTextChoice)
                        Select Case mAuswahl
                            Case eTextChoice.cText1 : mNachricht = mText1
                            Case eTextChoice.cText2 : mNachricht = mText2
                            Case Else : mNachricht = vbNullString
                        End Select
                        .Text(eAssi.ctText) = mNachricht
                    End If
            End Select
        End With
    End Sub

    '''--------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Abbruchfunktion
    ''' Die Aktion wird über das Flag Cancel gesteuert
    ''' </summary>
    ''' <param name="Page">Startet dieser Event mit 1</param>
    ''' <param name="Cancel">Wenn True, wird Assistent unterbrochen</param>
    ''' <param name="Msg">Meldungstext</param>
    ''' <param name="ErrObjNr">Objekte die mit einer der i unten stehender Nr übereinstimmen, werden farbig markiert.
    ''' Die Situation kurz erklären
    ''' Die Farbcodierung setzt voraus, dass die ControlNummer zwischen 1 und 15 liegen müssen
    '''</param>
    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        ' Name is checked before SafeID, so only the first empty field is reported and marked
        ' through ErrObjNr.
        Select Case Page
            Case 1
                With Assi
                    If Len(.Data(eAssi.ctName).Result) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen einen Namen angeben"
                        ErrObjNr = eAssi.ctName
                    ElseIf Len(.Data(eAssi.ctSafeID).Result) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen eine SafeID angeben"
                        ErrObjNr = eAssi.ctSafeID
                    End If
                End With
        End Select
    End Sub

    '''--------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Aktion nach Eingabe 'Fertig'
    ''' </summary>
    ''' <remarks></remarks>
    '''--------------------------------------------------------------------------------------------------------
    Private Sub Assi_AssReady() Handles Assi.AssReady
        ' The order matters. Attachments are copied first, so the text file added later by
        ' CreateMessage is not copied. The folder is marked as forwarded only once the message
        ' was handed to EGVP.
        Dim Daten As String()

        ' Drops the placeholder, then adds the recipient if it is new. With "Neuer Eintrag@" and
        ' "B@2" plus name A and SafeID 1, the list becomes "A@1|B@2" after sorting.
        mAdressen.RemoveAt(0)
        If Not mAdressen.Contains(mName & "@" & mSafeID) Then
            mAdressen.Add(mName & "@" & mSafeID)
        End If

        If mAdressen.Count > 0 Then
            mAdressen.Sort()
            Daten = mAdressen.ToArray
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Adressen", Join(Daten, "|"))
        End If
        ' The choice is saved as a number so InitAssi can read it back with IntVal.
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Auswahl", CType(mAuswahl, Integer))
        ' The edited text is saved only under the chosen variant and becomes that variant's new
        ' default. Free text is not saved.
        Select Case mAuswahl
            Case eTextChoice.cText1 : clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Nachricht1", mNachricht)
            Case eTextChoice.cText2 : clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Nachricht2", mNachricht)
        End Select

        'Enthaltene ".msg"-Dateien in Anlagen in den TempOrdner kopieren
        CopyOldMsgFiles()
        CreateMessage()
        If ErzeugeNachricht() Then CreateStatus()

    End Sub

    ''' <summary>
    ''' Empties the Temp folder under the application data folder, then copies each attachment that
    ''' lies inside the message folder into it and replaces its list entry with the copy. Files
    ''' outside the message folder keep their original path.
    ''' </summary>
    Private Sub CopyOldMsgFiles()
        Dim tempDir As String = clsRtm.MakePath({WSStart.App_DataDir, "Temp"})

        Try
            If IO.Directory.Exists(tempDir) Then
                Try
                    ' If deleting the whole tree fails, each file is deleted on its own and locked
                    ' files are skipped, so Temp may keep leftovers.
                    IO.Directory.Delete(tempDir, True)
                Catch ex As Exception
                    Dim files As String() = IO.Directory.GetFiles(tempDir, "*", IO.SearchOption.AllDirectories)
                    For Each file As String In files
                        Try
                            IO.File.Delete(file)
                        Catch
                        End Try
                    Next
                End Try
            End If

            If Not IO.Directory.Exists(tempDir) Then
                IO.Directory.CreateDirectory(tempDir)
            End If
            ' Checked again after creating the folder. Without Temp, no file is copied and the
            ' list is left unchanged.
            If Not IO.Directory.Exists(tempDir) Then
                clsRtm.WSMsgBox("Es konnte kein Temp-Verzeichnis im Datenverzeichnis angelegt werden.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
                Exit Sub
            End If

            ' With no attachments the method ends here, leaving Temp empty.
            If mAnhang Is Nothing OrElse mAnhang.Count = 0 Then
                Exit Sub
            End If

            For i As Integer = 0 To mAnhang.Count - 1
                Dim filePath As String = mAnhang(i)

                If String.IsNullOrWhiteSpace(filePath) OrElse Not IO.File.Exists(filePath) Then
                    Continue For
                End If

                ' A plain case-insensitive prefix test on the path string against the message
                ' folder.
                If Not filePath.StartsWith(mVerzeichnis, StringComparison.OrdinalIgnoreCase) Then
                    Continue For ' Datei liegt NICHT im Akten-Verzeichnis, also in Ruhe lassen!
                End If

                Dim newFileName As String

                ' mOldMsgID is set only by the attachments button. A copy gets "-<ID>" added
                ' before its extension unless its path already contains the ID. For example,
                ' Antrag.pdf with ID "ws" becomes Temp\Antrag-ws.pdf. Without that button the ID
                ' is empty and a copy keeps its name.
                If filePath.IndexOf(mOldMsgID, StringComparison.OrdinalIgnoreCase) < 0 Then
                    newFileName = clsRtm.MakePath({tempDir, $"{clsRtm.BaseName(filePath)}-{mOldMsgID}.{clsRtm.ExtName(filePath)}"})
                Else
                    ' IndexOf returns 0 for an empty ID, so without the attachments button this
                    ' branch runs and the name is kept.
                    newFileName = clsRtm.MakePath({tempDir, clsRtm.FileName(filePath, False)})
                End If


                Try
                    ' File.Copy is called without overwrite, so an earlier copy with the same name
                    ' is removed first.
                    If IO.File.Exists(newFileName) Then
                        IO.File.Delete(newFileName)
                    End If

                    IO.File.Copy(filePath, newFileName, False)
                    ' The list entry changes only after a successful copy. A failed file keeps its
                    ' original path and is still sent.
                    mAnhang(i) = newFileName
                Catch ex As IO.IOException
                    Continue For
                Catch ex As UnauthorizedAccessException
                    Continue For
                Catch ex As Exception
                    Continue For
                End Try
            Next

        Catch ex As Exception
            ' Reports errors outside the per-file handling, such as a failed folder creation.
            clsRtm.WSMsgBox($"Fehler beim Kopieren der alten MSG-Dateien: {ex.Message}", "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the message text to "Mitteilung an Empfänger.txt" in clsCommon.TempDir and adds that
    ''' file to the attachments. An empty text creates no file. It runs after CopyOldMsgFiles, so
    ''' this file is never renamed or copied.
    ''' </summary>
    Private Sub CreateMessage()
        If Len(mNachricht) > 0 Then
            Dim mNachrichtFile As String = clsRtm.MakePath({clsCommon.TempDir, "Mitteilung an Empfänger.txt"})
            ' Any file left from an earlier run is removed before writing.
            If clsRtm.Exist(mNachrichtFile) Then clsRtm.WSKill(mNachrichtFile)

            Using fp As System.IO.StreamWriter = clsRtm.OpenWrite(mNachrichtFile)
                If fp IsNot Nothing Then
                    fp.Write(mNachricht)
                    fp.Close()
                End If
            End Using
            ' The file is added only if it exists after writing, so a failed OpenWrite adds
            ' nothing.
            If clsRtm.Exist(mNachrichtFile) Then
                If mAnhang Is Nothing Then
                    mAnhang = New Generic.List(Of String)
                End If
                mAnhang.Add(mNachrichtFile)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the EGVP message with a fixed subject and body, the recipient's name and SafeID, and
    ''' an attachment array, then hands it to SendEGVPNachricht. The return value decides whether
    ''' Assi_AssReady writes the status file.
    ''' </summary>
    Private Function ErzeugeNachricht() As Boolean
        Dim Ok As Boolean
        Dim EGVP As clsEGVP = New clsEGVP
        Dim msg As clsEGVPNachricht
        Dim Attachment As String() = Nothing
        If EGVP IsNot Nothing Then
            If EGVP.IsInstalled Then
                msg = New clsEGVPNachricht
                If msg IsNot Nothing Then
                    If mAnhang IsNot Nothing Then
                        If mAnhang.Count > 0 Then
                            ' ReDim to the count gives count + 1 slots. Slot 0 is filled from
                            ' mZielDatei, and the attachments go to 1 to n, so two attachments
                            ' make three entries.
                            ReDim Attachment(mAnhang.Count)
                            Dim i As Integer
                            For i = 1 To mAnhang.Count
                                Attachment(i) = mAnhang(i - 1)
                            Next
                        End If
                    Else
                        ' Without a list there is only slot 0.
                        ReDim Attachment(0)
                    End If
                    Attachment(0) = mZielDatei
                    With msg
                        .Empfaenger_ID = mSafeID
                        .Empfaenger = mName

                        .Betreff = "Weiterleitung einer EGVP-Nachricht"
                        .AZAbsender = GVDaten.Allgemein.Anwender.DienstKurz & " " & GVDaten.Allgemein.Anwender.Name
                        .Text = "Hiermit leite ich Ihnen eine bei mir eingegangene EGVP-Nachricht weiter." & vbCrLf & vbCrLf &
                            GVDaten.Allgemein.Anreden.StandardGruss & vbCrLf & vbCrLf &
                            GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " & GVDaten.Allgemein.Anwender.Name
                        .Anhaenge = Attachment

                    End With
                    ' The message box shown and the return value both follow this call.
                    Ok = EGVP.SendEGVPNachricht(msg)
                    If Ok Then
                        clsRtm.WSMsgBox("Die Nachricht wurde für EGVP bereitgestellt.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                    Else
                        clsRtm.WSMsgBox("Das Erzeugen der EGVP-Nachricht scheint nicht funktioniert zu haben.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
                    End If
                End If
            Else
                ' When EGVP is not installed, nothing is built and False is returned.
                clsRtm.WSMsgBox("EGVP scheint nicht sauber installiert zu sein.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
            End If
        End If

        Return Ok
    End Function


    ''' <summary>
    ''' Gibt es unterschiedliche ControlKlicks, werden sie an dieser Stelle behandelt, zB der Start eines Programms
    ''' </summary>
    ''' <param name="Page"></param>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    Private Sub Assi_AssControlClick(ByVal Page As Integer, ByVal Index As Integer) Handles Assi.AssControlClick
        ' Both buttons open a multi-select file dialog and add the chosen files to mAnhang,
        ' skipping exact duplicates. The list control is then given the updated list. The search
        ' button starts in the record's document folder (mPath).
        Dim Files As String() = Nothing
        Dim Anzahl As Integer
        With Assi
            Select Case Page
                Case 1
                    If Index = eAssi.ctBtnSuchen Then
                        'Hier aufgerufen, um mit Open aufzurufen
                        'Das Speichern erfolgt über Anhang als normale Liste
                        Anzahl = clsStandarddialoge.ShowOpen(Files, "Wählen Sie die Dokumente aus", Nothing, "*.*", 0, "*", mPath,
                                           clsStandarddialoge.eFileDialogFlags.AllowMultiSelect Or clsStandarddialoge.eFileDialogFlags.NoFlags, Assi)
                        If Anzahl > 0 Then
                            Dim i As Integer
                            If mAnhang Is Nothing Then mAnhang = New Generic.List(Of String)
                            For i = 0 To Anzahl - 1
                                If Not mAnhang.Contains(Files(i)) Then mAnhang.Add(Files(i))
                            Next
                            .Data(eAssi.ctAnhang).Result = "*"
                            .Data(eAssi.ctAnhang).Data = mAnhang

                        End If
                    ElseIf Index = eAssi.ctBtnAttachments Then
                        'Attachments der Orignialnachricht hinzufügen

                        Dim mPfad As String = clsRtm.MakePath({mVerzeichnis, "attachments"})

                        ' Starts in the message folder's "attachments" subfolder.
                        Anzahl = clsStandarddialoge.ShowOpen(Files, "Wählen Sie Anhänge aus", Nothing, "*.*", 0, "*", mPfad,
                                           clsStandarddialoge.eFileDialogFlags.AllowMultiSelect Or clsStandarddialoge.eFileDialogFlags.NoFlags, Assi)


                        If Anzahl > 0 Then
                            ' Set fresh on each use of this button. FindMessageID never returns
                            ' empty, so the copies in CopyOldMsgFiles always get a suffix unless
                            ' their path already holds it.
                            mOldMsgID = String.Empty
                            mOldMsgID = FindMessageID(Files)
                            Dim i As Integer
                            If mAnhang Is Nothing Then mAnhang = New Generic.List(Of String)
                            For i = 0 To Anzahl - 1
                                If Not mAnhang.Contains(Files(i)) Then mAnhang.Add(Files(i))
                            Next
                            .Data(eAssi.ctAnhang).Result = "*"
                            .Data(eAssi.ctAnhang).Data = mAnhang

                        End If
                    End If

            End Select
        End With
    End Sub
    ''' <summary>
    ''' Takes the first selected file whose lower-case path contains "xjustiz_nachricht.xml" and
    ''' reads its ID. If no such file is found, or it gives no ID, "ws" is used, so Antrag.pdf is
    ''' copied as Antrag-ws.pdf.
    ''' </summary>
    Private Function FindMessageID(Dateien As String()) As String

        Dim result As String = String.Empty
        Dim nachricht As String = String.Empty

        For Each datei As String In Dateien


            If Len(datei) > 0 Then

                Dim found As Integer = InStr(datei.ToLower, "xjustiz_nachricht.xml")

                If found > 0 Then
                    nachricht = datei
                    Exit For
                End If
            End If

        Next

        If Len(nachricht) > 0 Then
            result = FindeEigeneNachrichtenID(nachricht)
        End If

        If Len(result) = 0 Then
            result = "ws"
        End If

        Return result

    End Function
    ''' <summary>
    ''' Loads the XML and searches all descendants in the root's default namespace, or in a fixed
    ''' namespace when there is none, for eigeneNachrichtenID. It returns the first match trimmed. A
    ''' missing element or any load or parse error gives an empty string.
    ''' </summary>
    Public Function FindeEigeneNachrichtenID(Datei As String) As String
        Try
            Dim xdoc As XDocument = XDocument.Load(Datei)
            Dim ns As XNamespace = xdoc.Root.GetDefaultNamespace()

            If Len(ns.NamespaceName) = 0 Then
                ns = "http://www.xjustiz.de"
            End If

            Dim Id As XElement = xdoc.Descendants(ns + "eigeneNachrichtenID").FirstOrDefault

            If Id IsNot Nothing Then
                Return Id.Value.Trim
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function
#End Region
#End Region

End Class
