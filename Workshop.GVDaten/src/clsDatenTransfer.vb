' Transfers case files (Akten) as XJustiz messages. On the sending side it looks up the requested
' DR2 and DR1 files, builds message 2500001 and hands it to EGVP. On the receiving side it reads
' that message, shows a three-page wizard and, on finish, saves the files under fresh numbers and
' answers with confirmation message 2500002. Go is the only entry point and picks the path by
' program ID, first copying folder and recipient values from the argument dictionary into fields.
' On the import path, ImportAkten fills the file, number-pair and info fields, the last wizard
' page computes the next free numbers, and Assi_AssReady uses all of them before MachBestaetigung
' sends the confirmation; a separate path reads an incoming confirmation and marks the message
' folder with a status file.
Imports Workshop.WSRtmNet

Public Class clsDatenTransfer
    Inherits WSRtmNet.WSClass

    ''' <summary>
    ''' Page numbers and control numbers share one enum, and the values repeat: pages are numbered
    ''' from 1 and each page numbers its own controls from 1, so ctInfoAbsender, ctListe and
    ''' ctHinweis each address the first control of their page.
    ''' </summary>
    Private Enum eAssCtrls
        pgInfo = 1
        pgAkten = 2
        pgFertigstellen = 3

        ctInfoAbsender = 1
        ctInfoAkten = 2

        ctListe = 1

        ctHinweis = 1
    End Enum

    ''' <summary>
    ''' Serves both as the wizard's caption and as the key InitAssi uses to find a wizard that is
    ''' already open, so changing it affects both.
    ''' </summary>
    Const FRMCAPTION = "Datenübernahme XJustiz"

#Region "Member"

#Region "            Akten"
    ''' <summary>
    ''' File numbers split from the "DR2" and "DR1" arguments; they stay Nothing when the argument
    ''' is missing or empty, which MachNachricht2500001 checks before looping.
    ''' </summary>
    Dim mDR2Akten() As String
    Dim mDR1Akten() As String
#End Region
#Region "            Pfade"
    Dim mDatei As String
    ''' <summary>
    ''' The folder of the current message: the output location for a new 2500001 message and the
    ''' input location for reading 2500001, reading a confirmation and writing WSStatus.Inbox.
    ''' </summary>
    Dim mNachrichtenOrdner As String
#End Region
#Region "            Aufruf"
    ''' <summary>
    ''' Arguments given to the constructor; Go falls back to GoParams.Args only when this is
    ''' Nothing.
    ''' </summary>
    Dim mArgs As Dictionary(Of String, Object)
#End Region
#Region "            Infos aus die Nachricht 2500001"
    Dim mAbsenderInfo As String
    Dim mAktenInfo As String
    Dim mAktenListe As List(Of String)
#End Region
#Region "            Nummern"
    ''' <summary>
    ''' Next free numbers, set when the last wizard page loads and advanced once per saved file in
    ''' Assi_AssReady; mNaechsteDR1 stays 0 when Schalter.DR1imDR2 is set, because every file then
    ''' takes a DR2 number.
    ''' </summary>
    Dim mNaechsteDR2 As Integer
    Dim mNaechsteDR1 As Integer
#End Region
#Region "            Übergabezettel"
    ''' <summary>
    ''' Paired lists from the incoming message whose entries correspond by index; Assi_AssReady
    ''' writes the new numbers into mNeuDR by position, and MachBestaetigung requires both lists to
    ''' have the same count.
    ''' </summary>
    Dim mAltDR As List(Of Gemeinsam.tUebernahmeDR)
    Dim mNeuDR As List(Of Gemeinsam.tUebernahmeDR)
#End Region
#Region "            User-Infos"
    ''' <summary>
    ''' mEmpfID is the transport recipient ID for the outgoing EGVP message; MachBestaetigung
    ''' overwrites it with the OSCI value of the recipient address.
    ''' </summary>
    Dim mEmpfID As String
    Dim mSafeID As String

    ''' <summary>
    ''' mEmpfName is the display recipient of the EGVP message and, when no address object was
    ''' passed, the name of the minimal address built in MachNachricht2500001.
    ''' </summary>
    Dim mEmpfName As String
    Dim mEmpfAdr As WSRtmNet.Adresse
#End Region
#Region "            Akten"
    Dim mAkten As List(Of DRAkte)
#End Region
#End Region

#Region "Kontruktor"
    Public Sub New(Optional ByVal Args As Dictionary(Of String, Object) = Nothing)
        MyBase.New()
        Me.mArgs = Args
    End Sub
#End Region

#Region "Gehezu"
    ''' <summary>
    ''' Dispatches on the program ID. Every branch returns OK, except the confirmation branch, which
    ''' returns Cancel when MachBestaetigung reports False.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As WSRtmNet.GoParams) As System.Windows.Forms.DialogResult
        Dim R As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.OK
        Dim s As String
        Dim bWeiter As Boolean

        MyBase.Go(GoParams)
        If mArgs Is Nothing Then mArgs = GoParams.Args

        Select Case GoParams.ProgID.ID
            Case 911121 'Akte(n) versenden
                If mArgs IsNot Nothing Then
                    With mArgs
                        ' DR2 and DR1 hold "|"-separated file numbers. bWeiter becomes True if
                        ' either list yields any entries.
                        If .WSContainsKey("DR2") Then
                            s = .Item("DR2")
                            If Len(s) > 0 Then
                                mDR2Akten = Split(s, "|")
                                bWeiter = WSRtmNet.clsRtm.IsBound(mDR2Akten)
                            End If
                        End If
                        If .WSContainsKey("DR1") Then
                            s = .Item("DR1")
                            If Len(s) > 0 Then
                                mDR1Akten = Split(s, "|")
                                bWeiter = bWeiter Or WSRtmNet.clsRtm.IsBound(mDR1Akten)
                            End If
                        End If
                        ' The folder check runs only when a "Datei" argument exists; without it,
                        ' or with an empty value, the result of the file-number check stands and
                        ' mNachrichtenOrdner keeps its previous value.
                        If bWeiter Then
                            If .WSContainsKey("Datei") Then
                                mNachrichtenOrdner = .Item("Datei").ToString

                                If Len(mNachrichtenOrdner) > 0 Then
                                    ' Both the created folder and a value ending in ".xml"
                                    ' (compared case-insensitively) go through clsRtm.PathName, so
                                    ' the existence check below tests the same path that is then
                                    ' stored.
                                    If Not IO.Directory.Exists(clsRtm.PathName(mNachrichtenOrdner)) Then IO.Directory.CreateDirectory(clsRtm.PathName(mNachrichtenOrdner))
                                    If UCase(mNachrichtenOrdner).EndsWith(UCase(".xml")) Then mNachrichtenOrdner = clsRtm.PathName(mNachrichtenOrdner)

                                    bWeiter = IO.Directory.Exists(clsRtm.PathName(mNachrichtenOrdner))
                                End If
                                If Not bWeiter Then clsRtm.WSMsgBox("Der Pfad zur Speicherung der Übergabe existiert nicht oder konnte nicht angelegt werden.", "Fehler", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Error)
                            End If
                        End If

                        ' The optional recipient arguments are read only after both checks pass; a
                        ' missing key leaves its field unchanged.
                        If bWeiter Then

                            If .WSContainsKey("SafeID") Then mSafeID = .Item("SafeID").ToString

                            If .WSContainsKey("EmpfAdr") Then mEmpfAdr = .Item("EmpfAdr")

                            If .WSContainsKey("EmpfName") Then mEmpfName = .Item("EmpfName").ToString

                            If .WSContainsKey("EmpfID") Then mEmpfID = .Item("EmpfID").ToString

                            MachNachricht2500001()
                        Else
                            clsRtm.WSMsgBox("Scheinbar sind keine Akten an die Schnittstelle übergeben worden.", "Hinweis")
                        End If
                    End With
                End If
            ' Import branch: the message folder comes from "NachrichtenOrdner", then the files are
            ' read and shown; without arguments nothing happens.
            Case 911131
                If mArgs IsNot Nothing Then
                    With mArgs
                        If .WSContainsKey("NachrichtenOrdner") Then mNachrichtenOrdner = .Item("NachrichtenOrdner")
                    End With
                    ImportAkten()
                End If
            Case 911141
                ' A confirmation is sent only when a "Bestätigung" key is present; its value is
                ' never read.
                If mArgs IsNot Nothing AndAlso mArgs.ContainsKey("Bestätigung") Then
                    If Not MachBestaetigung() Then R = DialogResult.Cancel
                End If
            ' Reading an incoming confirmation: "Datei" takes precedence over "NachrichtenOrdner",
            ' and the folder is marked as processed only when reading succeeds.
            Case 911151
                If mArgs IsNot Nothing Then
                    With mArgs
                        If .WSContainsKey("Datei") Then
                            mNachrichtenOrdner = .Item("Datei").ToString
                        ElseIf .WSContainsKey("NachrichtenOrdner") Then
                            mNachrichtenOrdner = .Item("NachrichtenOrdner").ToString
                        End If
                    End With
                End If

                If LeseBestaetigung() Then
                    UpdateWSSTatus("verarbeitet")
                    clsRtm.WSMsgBox("Daten aus der Übernahmebestätigung erfolgreich in den Akten gespeichert.", "Hinweis")
                Else
                    clsRtm.WSMsgBox("Daten aus der Übernahmebestätigung konnten nicht gespeichert werden.", "Hinweis", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Error)
                End If
        End Select

        Return R
    End Function
#End Region

#Region "Übernehmenden DR lesen"
    ''' <summary>
    ''' Looks for attachments\xjustiz_nachricht.xml below the message folder; returns False without
    ''' reading when that file is missing, otherwise the reader's Okay flag.
    ''' </summary>
    Private Function LeseBestaetigung() As Boolean
        Dim P As New XJustizParameterGVZ
        Dim XJR As XJustizResultGVZ
        Dim R As Boolean

        mDatei = clsRtm.MakePath(mNachrichtenOrdner, "attachments", "xjustiz_nachricht.xml")
        If clsRtm.Exist(mDatei) Then
            With P
                .Dienstkurz = Allgemein.Anwender.DienstKurz
                .AnwenderName = Allgemein.Anwender.Name
                .Speicherort = mDatei
            End With

            XJR = XHelper.XJustizAktuell.ReadNachricht2500002(P, Nothing)

            R = XJR.Okay
        End If

        Return R
    End Function
#End Region

#Region "Nachricht 2500001 (Akten übergeben)"

#Region "Nachricht 2500001 machen"
    ''' <summary>
    ''' Collects every requested file that can be loaded, builds message 2500001 in the message
    ''' folder and passes the created file to VersendeUebergabe as a handover.
    ''' </summary>
    Private Sub MachNachricht2500001()
        Dim P As New XJustizParameterGVZ
        Dim XJR As XJustizResult
        Dim DR2 As DRAkte = Nothing
        Dim cnt As Integer
        Dim stamm As New List(Of DRAkte)

        If mDR2Akten IsNot Nothing Then
            For cnt = 0 To mDR2Akten.GetUpperBound(0)
                ' A lookup that returns Nothing or an error flag is dropped silently: three DR2
                ' numbers, one of them unknown, give a message with two files.
                DR2 = Allgemein.Register.Akte(Enums.eSperren.DR2, mDR2Akten(cnt), False, Enums.AktenFehler.keinFehler, False)

                If DR2 IsNot Nothing AndAlso DR2.Fehler = Enums.AktenFehler.keinFehler Then stamm.Add(DR2)
            Next
        End If
        If mDR1Akten IsNot Nothing Then
            For cnt = 0 To mDR1Akten.GetUpperBound(0)
                DR2 = Allgemein.Register.Akte(Enums.eSperren.DR1, mDR1Akten(cnt), False, Enums.AktenFehler.keinFehler, False)

                If DR2 IsNot Nothing AndAlso DR2.Fehler = Enums.AktenFehler.keinFehler Then stamm.Add(DR2)
            Next
        End If

        ' A passed address object always wins; a name alone yields an address with only Name1 set.
        If mEmpfAdr Is Nothing AndAlso Len(mEmpfName) > 0 Then
            mEmpfAdr = New WSRtmNet.Adresse
            mEmpfAdr.Name1 = mEmpfName
        End If

        If stamm.Count > 0 Then
            With P
                .AnwenderName = Allgemein.Anwender.Name
                .Dienstkurz = Allgemein.Anwender.DienstKurz

                ' Speicherort is the target folder; the file name the helper reports in
                ' XJR.XMLDateiName is what gets attached to the EGVP message.
                .Speicherort = mNachrichtenOrdner

                .Betreff = "Aktenübergabe " & Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.NameKurz
                .Absender = Allgemein.Anwender.Adresse(False)
                .Empfaenger = mEmpfAdr

                .Akten = stamm
            End With

            XJR = XHelper.XJustizAktuell.CreateNachricht2500001(P, Nothing)

            If XJR.Okay Then
                VersendeUebergabe(XJR.XMLDateiName, True)
            Else
                clsRtm.WSMsgBox("Das Erstellen der XJustiz-Nachricht 2500001 hat nicht funktioniert.", "Hinweis")
            End If
        Else
            clsRtm.WSMsgBox("Es wurden keine Akten übergeben.", "Hinweis", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Error)
        End If
    End Sub
#End Region

#Region "Akten importieren"
    ''' <summary>
    ''' Reads message 2500001 from the message folder and, only on success, stores what the wizard
    ''' and the confirmation need, opens the wizard and returns True.
    ''' </summary>
    Private Function ImportAkten() As Boolean
        Dim P As New XJustizParameterGVZ
        Dim XJR As XJustizResultGVZ
        Dim R As Boolean

        With P
            .NachrichtenOrdner = mNachrichtenOrdner

            XJR = XHelper.XJustizAktuell.ReadNachricht2500001(P, Nothing)

            With XJR
                If .Okay Then
                    mAkten = .Akten

                    With .AktenInfo
                        mAltDR = .AltDR
                        mNeuDR = .NeuDR

                        mAbsenderInfo = .AbsenderInfo
                        mAktenListe = .Aktenliste
                        mAktenInfo = .Zusammenfassung
                    End With

                    ' The address the reader reports as Empfaenger becomes the recipient of the
                    ' later confirmation.
                    mEmpfAdr = .Empfaenger

                    InitAssi()

                    R = True
                Else
                    clsRtm.WSMsgBox("Es konnten keine Akten ausgelesen werden.", "Hinweis")
                End If
            End With
        End With

        Return R
    End Function
#End Region

#End Region

#Region "Nachricht 2500002 (Akten empfangen)"

#Region "Nachricht 2500002 machen"
    ''' <summary>
    ''' Builds and sends the confirmation from the number pairs. The result reflects only the check
    ''' that both lists exist with equal counts, not whether creating or sending succeeded; 3 old
    ''' and 2 new entries return False without sending anything.
    ''' </summary>
    Private Function MachBestaetigung() As Boolean
        Dim cnt As Integer
        Dim R As Boolean
        Dim safe As String = String.Empty
        Dim neuder As String = String.Empty

        Dim P As New XJustizParameterGVZ
        Dim XJR As XJustizResult
        Dim B As New Bestaetigung

        If mAltDR IsNot Nothing AndAlso mNeuDR IsNot Nothing Then
            cnt = mAltDR.Count
            R = cnt = mNeuDR.Count

            If R Then
                With P
                    .AnwenderName = Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.Name

                    .Absender = Allgemein.Anwender.Adresse(False)
                    ' Falls back to the user's SafeID when the sender address carries no OSCI
                    ' value.
                    If Len(.Absender.OSCI) = 0 Then .Absender.OSCI = Allgemein.Anwender.SafeID

                    .Betreff = "Bestätigung Aktenübernahme " & Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.NameKurz
                    .Empfaenger = mEmpfAdr

                    .Bestaetigungen = New Bestaetigung
                    .Bestaetigungen.AbgebenderGV = mAltDR
                    .Bestaetigungen.UebernehmenderGV = mNeuDR
                End With

                XJR = XHelper.XJustizAktuell.CreateNachricht2500002(P, Nothing)

                If XJR.Okay Then
                    ' Taking the transport ID from the address in the message keeps the EGVP
                    ' recipient and the XJustiz recipient the same.
                    mEmpfID = P.Empfaenger.OSCI
                    VersendeUebergabe(XJR.XMLDateiName, False)
                Else
                    clsRtm.WSMsgBox("Das Erstellen der XJustiz-Nachricht 2500002 hat nicht funktioniert.", "Hinweis")
                End If
            End If
        End If

        Return R
    End Function
#End Region

#End Region

#Region "Übergabenachricht versenden"
    ''' <summary>
    ''' Wraps the XML file in an EGVP message; N250001 True selects the handover subject and text,
    ''' False the confirmation. Returns False with no notice when the EGVP component is not
    ''' installed; both callers ignore the returned value.
    ''' </summary>
    Private Function VersendeUebergabe(ByVal Datei As String, ByVal N250001 As Boolean) As Boolean
        Dim R As Boolean
        Dim P As New clsEGVP

        If P IsNot Nothing Then
            Dim eN As clsEGVPNachricht
            With P
                If .IsInstalled Then
                    eN = New clsEGVPNachricht

                    With eN
                        .Empfaenger_ID = mEmpfID
                        .Empfaenger = mEmpfName

                        .AZAbsender = Allgemein.Anwender.Name

                        If N250001 Then
                            .Betreff = "Aktenübergabe"
                            .Text = "Hiermit übersende ich Ihnen Akten zur Übernahme." & vbNewLine & vbNewLine & Allgemein.Anreden.StandardGruss & vbNewLine & vbNewLine & Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name
                        Else
                            .Betreff = "Bestätigung Aktenübergabe"
                            .Text = "Hiermit bestätige ich den Empfang und die Speicherung der von Ihnen übergebenen Akten." & vbNewLine & vbNewLine & Allgemein.Anreden.StandardGruss & vbNewLine & vbNewLine & Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name
                        End If

                        .PathXJustizNachricht = Datei
                    End With

                    R = P.SendEGVPNachricht(eN)
                    If R Then
                        clsRtm.WSMsgBox("Die Nachricht wurde erfolgreich für EGVP bereitgestellt.", "Hinweis")
                    Else
                        clsRtm.WSMsgBox("Das Erzeugen der EGVP-Nachricht scheint nicht funktioniert zu haben.", "Hinweis", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Error)
                    End If
                End If
            End With
        End If

        Return R
    End Function
#End Region

#Region "Assistent"

    ''' <summary>
    ''' Declared WithEvents so the AssLoadPage and AssReady handlers below fire; it is set only when
    ''' InitAssi creates a new wizard.
    ''' </summary>
    Private WithEvents Assi As WSRtmNet.frmWSAssistent

    ''' <summary>
    ''' When a wizard with the same caption is already open, it is brought to the front and nothing
    ''' is locked or started; otherwise the DR2 area is locked and a new three-step wizard opens.
    ''' </summary>
    Private Sub InitAssi()
        Dim f As Form = Nothing

        WSRtmNet.WSAllgemeinCode.GibForm(f, "frmWSAssistent", FRMCAPTION)

        If f IsNot Nothing Then
            WSRtmNet.clsRtm.WSSetFocus(f)
            f = Nothing
        Else
            ' Locked before the wizard opens; Assi_AssReady releases this area when the user
            ' finishes.
            Allgemein.Bereich_Sperren(Enums.eSperren.DR2)

            Assi = New WSRtmNet.frmWSAssistent
            With Assi
                .RegistryName = "assDatenübernahme XJustiz"
                .AutoTitleWidth = True
                .SymbolSize = WSRtmNet.wsIcons.eIconSizes.X32
                .Symbol = WSRtmNet.wsIcons.eIcons.AKTE_UEBERNEHMEN
                .FormCaption = FRMCAPTION
                .AnzahlSchritte = 3
                .Schritt(eAssCtrls.pgInfo) = "Allgemein"
                .Schritt(eAssCtrls.pgAkten) = "Akten"
                .Schritt(eAssCtrls.pgFertigstellen) = "Fertigstellen"

                .MinimumSize = New Size(800, 600)

                ' The wizard receives this object's arguments through the inherited GoParams.
                GoParams.Args = mArgs

                .Go(GoParams)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Closes an open wizard when this object is disposed, so no wizard outlives it.
    ''' </summary>
    Private Sub clsDatenTransfer_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        If Assi IsNot Nothing Then Assi.Schliessen()
        Assi = Nothing
    End Sub

    ''' <summary>
    ''' Fills a page when it is shown: Page matches the pg values, Elemente sets how many controls
    ''' the page has, and each control is then set up through Data by its ct index.
    ''' </summary>
    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim HinweisText As String

        With Assi
            .MainTitle = "Übernahme"

            Select Case Page
                Case eAssCtrls.pgInfo
                    Titel = "Informationen zu dieser Übergabe"

                    .Elemente = 2

                    With .Data(eAssCtrls.ctInfoAbsender)
                        .TypeOfControl = WSRtmNet.Declarations.assControlType.eRTFLabel
                        .UseWidth = -1
                        .UseHeight = 50
                        .Result = WSRtmNet.clsRtm.ConvertTextToRTF(mAbsenderInfo, Assi.Font)
                    End With
                    With .Data(eAssCtrls.ctInfoAkten)
                        .TypeOfControl = WSRtmNet.Declarations.assControlType.eRTFLabel
                        .UseWidth = -1
                        .Result = WSRtmNet.clsRtm.ConvertTextToRTF(mAktenInfo, Assi.Font)
                    End With

                Case eAssCtrls.pgAkten
                    Titel = "Info's zu den übergebenen Akten"
                    .Elemente = 1

                    With .Data(eAssCtrls.ctListe)
                        .TypeOfControl = WSRtmNet.Declarations.assControlType.eListBox
                        .UseWidth = -1
                        .UseHeight = -1
                        .Data = mAktenListe
                    End With

                Case eAssCtrls.pgFertigstellen
                    Titel = "Speichern der Akten"

                    .Elemente = 1

                    ' Each next number is the last one used for the last two characters of GVDatum
                    ' plus one, so a last DR2 number of 41 gives 42; computing it here means the
                    ' number shown is the one Assi_AssReady assigns.
                    mNaechsteDR2 = Allgemein.Register.LetzteAkte(Enums.eSperren.DR2, Right(Allgemein.GVDatum, 2)) + 1
                    If Allgemein.Schalter.DR1imDR2 Then
                        mNaechsteDR1 = 0
                    Else
                        mNaechsteDR1 = Allgemein.Register.LetzteAkte(Enums.eSperren.DR1, Right(Allgemein.GVDatum, 2)) + 1
                    End If

                    ' InsertMsg fills the placeholders: with 3 files %1 is "3" and %2 is "n",
                    ' giving "Akten"; with 1 file %2 stays empty, giving "Akte".
                    HinweisText = vbNewLine & vbNewLine & "Wenn Sie nun auf ""~fFertigstellen~f"" klicken, werden insgesamt %1 neue Akte%2 gespeichert." & vbNewLine & "Die erste neu gespeicherte DR-II-Akte erhält die Nummer %3."
                    WSRtmNet.clsRtm.InsertMsg(HinweisText, 1, mAkten.Count.ToString)
                    WSRtmNet.clsRtm.InsertMsg(HinweisText, 2, If(mAkten.Count > 1, "n", Nothing))
                    WSRtmNet.clsRtm.InsertMsg(HinweisText, 3, Allgemein.MachDRNr6st(mNaechsteDR2 & "/" & Right(Allgemein.GVDatum, 2), True))

                    ' The DR1 line appears only when DR1 files have their own numbering.
                    If Not Allgemein.Schalter.DR1imDR2 Then
                        HinweisText = HinweisText & vbNewLine & "Die erste neu gespeicherte DR-I-Akte erhält die Nummer %4."
                        WSRtmNet.clsRtm.InsertMsg(HinweisText, 4, Allgemein.MachDRNr6st(mNaechsteDR1 & "/" & Right(Allgemein.GVDatum, 2), True))
                    End If

                    HinweisText = WSRtmNet.clsRtm.ConvertTextToRTF(HinweisText, Assi.Font)

                    With .Data(eAssCtrls.ctHinweis)
                        .IconID = WSRtmNet.wsIcons.eIcons.INFORMATION
                        .TypeOfControl = WSRtmNet.Declarations.assControlType.eRTFLabel
                        .UseWidth = -1
                        .UseHeight = -1
                        .Result = HinweisText
                    End With

            End Select
        End With
    End Sub

    ''' <summary>
    ''' On finish, each imported file gets the next number of its register, is saved and disposed,
    ''' and the number is recorded in mNeuDR at the same position; then the confirmation is sent and
    ''' the locks are released.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        Dim DRNr As String
        Dim DR2extra As Boolean
        Dim cnt As Integer
        Dim uDR As Gemeinsam.tUebernahmeDR
        Dim nr As Integer

        If mAkten IsNot Nothing Then
            If mAkten.Count > 0 Then
                ' With separate DR1 numbering, a file whose Register value is 1 draws from the DR1
                ' counter and all others from the DR2 counter.
                DR2extra = Not Allgemein.Schalter.DR1imDR2

                ' DR2 and, if separately numbered, DR1 stay locked while numbers are assigned and
                ' saved.
                Allgemein.Bereich_Sperren(Enums.eSperren.DR2)
                If DR2extra Then Allgemein.Bereich_Sperren(Enums.eSperren.DR1)

                cnt = 0
                For Each A In mAkten
                    If A IsNot Nothing Then
                        With A
                            nr = clsRtm.IntVal(.Register)

                            If DR2extra Then
                                If nr = 1 Then
                                    DRNr = mNaechsteDR1.ToString
                                Else
                                    DRNr = mNaechsteDR2.ToString
                                End If
                            Else
                                DRNr = mNaechsteDR2.ToString
                            End If

                            ' Pads to four digits and appends the last two characters of GVDatum:
                            ' 42 becomes 10042, then "0042", followed by those two characters.
                            DRNr = Right(10000 + clsRtm.IntVal(DRNr), 4)
                            .DRNr = DRNr & Right(Allgemein.GVDatum, 2)

                            .Schreiben(False)
                        End With
                        A.Dispose()

                        ' cnt counts only non-Nothing files, so mNeuDR must hold a matching entry,
                        ' in the same order, for each of them.
                        uDR = mNeuDR(cnt)
                        If DR2extra Then
                            If nr = 2 Then
                                uDR.DRNummer = mNaechsteDR2.ToString
                            Else
                                uDR.DRNummer = mNaechsteDR1.ToString
                            End If
                        Else
                            uDR.DRNummer = mNaechsteDR2.ToString
                        End If
                        uDR.DRJahr = Right(Allgemein.GVDatum, 2)
                        ' Derives the register digit from nr: 2 gives Right("12", 1) = "2", 1
                        ' gives "1".
                        uDR.DRRegister = Right(10 + nr, 1)
                        mNeuDR(cnt) = uDR

                        cnt += 1

                        ' Only the counter of the register just used moves on, so numbers run
                        ' consecutively within each register.
                        If DR2extra Then
                            If nr = 1 Then
                                mNaechsteDR1 += 1
                            Else
                                mNaechsteDR2 += 1
                            End If
                        Else
                            mNaechsteDR2 += 1
                        End If
                    End If
                Next
            End If

        End If

        ' The status file is written only when MachBestaetigung reports True.
        If MachBestaetigung() Then
            UpdateWSSTatus("verarbeitet")
        End If

        ' DR2extra is False when there were no files, so DR1 is released only when this handler
        ' locked it.
        Allgemein.Bereich_Freigeben(Enums.eSperren.DR2)
        If DR2extra Then Allgemein.Bereich_Freigeben(Enums.eSperren.DR1)
    End Sub

    ''' <summary>
    ''' Writes the text into WSStatus.Inbox in the message folder, replacing any earlier content;
    ''' empty text becomes "verarbeitet".
    ''' </summary>
    Private Sub UpdateWSSTatus(ByVal Text As String)
        Dim R As IO.StreamWriter

        R = New IO.StreamWriter(clsRtm.MakePath(mNachrichtenOrdner, "WSStatus.Inbox"))
        If R IsNot Nothing Then
            If Len(Text) = 0 Then Text = "verarbeitet"
            R.WriteLine(Text)
            R.Close()
        End If
    End Sub

#End Region

End Class
