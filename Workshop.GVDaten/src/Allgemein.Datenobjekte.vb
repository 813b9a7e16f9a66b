' Provides shared helpers for the program's data layer, with three main jobs. HoleAGAdresse turns
' court address parts saved in the registry into a full address record. CloseDataobject releases
' the module-level data objects listed in wsDataObjects. SignThis signs a file through a local
' HTTP service, an in-library signing call or an external program that FindProgram locates.
' ShowStapelDaten wraps a one-page assistant: Go fills the combo entries and hint text, the
' assistant's load, validate, save and ready events fill private fields, and the caller reads them
' through read-only properties after Go returns.
Imports Workshop.WSRtmNet

Partial Public Module Allgemein

    ''' <summary>
    ''' Values fall into three numbered bands: members after KalenderColors continue at 3 to 9,
    ''' Sicherung restarts at 101 so the next four are 102 to 105, and PersZUSpeicher starts at 201
    ''' so the rest are 202 to 204; CloseDataobject has a branch for every member.
    ''' </summary>
    Public Enum wsDataObjects
        Lastschriften = 1
        KalenderColors = 2
        Ueberweisungen
        AbrDatenBayern
        OffenePosten
        Entfernungen
        LoeschListe
        GerichtsAZ
        eZU

        Sicherung = 101
        StapelNamen
        Abrechnung
        Anreden
        BuchungsJahr

        PersZUSpeicher = 201
        PostZUSpeicher
        ZU840erSpeicher
        ADSpeicher
    End Enum
    ''' <summary>
    ''' Bit flags meant to be combined with Or and tested with And; auswAlles is 1 + 2 + 4 + 8 = 15,
    ''' every single selection set at once.
    ''' </summary>
    Public Enum eSuchAdrInRegAuswahl
        auswKeine = 0
        auswAktuelleSuche = 1
        auswGlaeubigerVertr = 2
        auswKostenschldnr = 4
        auswZahlungsempf = 8
        auswAlles = auswAktuelleSuche + auswGlaeubigerVertr + auswKostenschldnr + auswZahlungsempf
    End Enum

    Public Enum uebTyp
        uUebergabe = 0
        uUebernahme = 1
    End Enum

    ''' <summary>
    ''' Pairs a page number with the icon to show for that page.
    ''' </summary>
    Public Structure tTabIcon
        Dim Page As Integer
        Dim IconID As wsIcons.eIcons
    End Structure

    ''' <summary>
    ''' Field positions: afDRNr to afGlaeubigerN2 take 0 to 4, then numbering jumps so afSchuldnerN1
    ''' to afSchuldnerPLZOrt are 13 to 16, leaving 5 to 12 unnamed.
    ''' </summary>
    Private Enum eAktenFelder
        afDRNr = 0
        afTagEingang
        afArtAuftrag
        afGlaeubigerN1
        afGlaeubigerN2
        afSchuldnerN1 = 13
        afSchuldnerN2
        afSchuldnerStr
        afSchuldnerPLZOrt
    End Enum

#Region " Hilfsroutinen für die Property-Namen "

    ''' <summary>
    ''' Returns 1-based positions from InStr through the ByRef arguments; without "(" PosKlammerAuf
    ''' is 0 and PosKlammerZu keeps whatever the caller passed in.
    ''' </summary>
    Private Sub GetPosKlammern(ByRef PosKlammerAuf As Integer, ByRef PosKlammerZu As Integer, PropertyName As String)
        PosKlammerAuf = InStr(PropertyName, "(")
        If PosKlammerAuf > 0 Then
            PosKlammerZu = InStr(PosKlammerAuf + 1, PropertyName, ")")
            ' The search starts after "(", so this only holds when InStr found no ")" and returned
            ' 0; the close position then points one past the end, e.g. "Feld(3" gives 5 and 7, the
            ' same as "Feld(3)", so the text between them is "3" either way.
            If PosKlammerZu < PosKlammerAuf Then
                PosKlammerZu = Len(PropertyName) + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits a dotted property path into its steps, e.g. "A.B(1).C" into "A", "B(1)" and "C";
    ''' brackets are left for GetPosKlammern to locate.
    ''' </summary>
    Private Function getPropertyChain(PropertiesString As String) As String()
        Return Split(PropertiesString, ".")
    End Function

#End Region

    ''' <summary>
    ''' The ByRef outputs are written only when a record is found, either by FindAdrRecord or by the
    ''' user in the selection dialog; otherwise, or when the address database is not open, they keep
    ''' the caller's values. PLZOrt is not read from the registry and comes only from the record.
    ''' </summary>
    Public Sub HoleAGAdresse(ByRef REGKEY As String,
                    Optional ByRef Name1 As String = Nothing,
                    Optional ByRef Name2 As String = Nothing,
                    Optional ByRef Strasse As String = Nothing,
                    Optional ByRef PLZOrt As String = Nothing,
                    Optional WithUI As Boolean = True)

        Dim AdrTmp As Adresse
        Dim tmp As String
        Dim NewREC As clsWSRecord = Nothing

        If DBs.DBs.Adressen IsNot Nothing Then
            AdrTmp = New Adresse With {
            .Name1 = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AGName1"), .Name2 = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AGName2"),
            .Strasse = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AGStrasse")
        }
            NewREC = FindAdrRecord(AdrTmp)
            If NewREC Is Nothing Then
                If WithUI Then
                    tmp = AdrTmp.Name1
                    ' With Name1 empty the search text stays empty. Otherwise "A", "" and "S" give
                    ' "A   S", and "A", "B" and "S" give "A B S"; the final Trim drops trailing
                    ' blanks when Strasse is empty.
                    If Len(tmp) > 0 Then
                        tmp = tmp & " "
                        If Len(AdrTmp.Name2) = 0 Then
                            tmp = tmp & "  "
                        Else
                            tmp = tmp & AdrTmp.Name2 & " "
                        End If
                        tmp = Trim(tmp & AdrTmp.Strasse)
                    End If
                    ' Selects index 1 before the selection dialog so the search text is matched
                    ' against that index.
                    DBs.DBs.Adressen.SetIndex(1)
                    NewREC = clsRtm.DBSelectAt(DBs.DBs.Adressen, "Amtsgerichtsadresse suchen", tmp, Nothing)
                End If
            End If
            If NewREC IsNot Nothing Then
                With NewREC
                    Name1 = .Fields(DBs.DBs.fAdrName1)
                    Name2 = .Fields(DBs.DBs.fAdrName2)
                    Strasse = .Fields(DBs.DBs.fAdrStrasse)
                    PLZOrt = .Fields(DBs.DBs.fAdrPLZOrt)
                End With
                NewREC = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each branch releases one module-level field and sets it to Nothing, so repeat calls do
    ''' nothing and the object starts from Nothing afterwards. Members from 1 to 9 are closed with
    ''' Close, except eZU, which is disposed like the 101 and 201 bands. A value outside the enum
    ''' matches no branch.
    ''' </summary>
    Public Sub CloseDataobject(Welches As wsDataObjects)

        Select Case Welches
            Case wsDataObjects.AbrDatenBayern
                If mAbrDatenBayern IsNot Nothing Then
                    mAbrDatenBayern.Close()
                    mAbrDatenBayern = Nothing
                End If
            Case wsDataObjects.Abrechnung
                If mAbrechnung IsNot Nothing Then
                    mAbrechnung.Dispose()
                    mAbrechnung = Nothing
                End If
            Case wsDataObjects.ADSpeicher
                If mADSpeicher IsNot Nothing Then
                    mADSpeicher.Dispose()
                    mADSpeicher = Nothing
                End If
            Case wsDataObjects.Anreden
                If mAnreden IsNot Nothing Then
                    mAnreden.Dispose()
                    mAnreden = Nothing
                End If
            Case wsDataObjects.BuchungsJahr
                If mBuchungsJahr IsNot Nothing Then
                    mBuchungsJahr.Dispose()
                    mBuchungsJahr = Nothing
                End If
            Case wsDataObjects.Entfernungen
                If mEntfernungen IsNot Nothing Then
                    mEntfernungen.Close()
                    mEntfernungen = Nothing
                End If
            Case wsDataObjects.GerichtsAZ
                If mGerichtsAZ IsNot Nothing Then
                    mGerichtsAZ.Close()
                    mGerichtsAZ = Nothing
                End If
            Case wsDataObjects.KalenderColors
                If mKalenderColors IsNot Nothing Then
                    mKalenderColors.Close()
                    mKalenderColors = Nothing
                End If
            Case wsDataObjects.Lastschriften
                If mLastschriften IsNot Nothing Then
                    mLastschriften.Close()
                    mLastschriften = Nothing
                End If
            Case wsDataObjects.LoeschListe
                If mLoeschListe IsNot Nothing Then
                    mLoeschListe.Close()
                    mLoeschListe = Nothing
                End If
            Case wsDataObjects.OffenePosten
                If mOffene IsNot Nothing Then
                    mOffene.Close()
                    mOffene = Nothing
                End If
            Case wsDataObjects.eZU
                ' The null-conditional call disposes only an existing object; the field is cleared
                ' either way.
                mEZUDaten?.Dispose()
                mEZUDaten = Nothing
            Case wsDataObjects.PersZUSpeicher
                If mPersZUSpeicher IsNot Nothing Then
                    mPersZUSpeicher.Dispose()
                    mPersZUSpeicher = Nothing
                End If
            Case wsDataObjects.PostZUSpeicher
                If mPostZUSpeicher IsNot Nothing Then
                    mPostZUSpeicher.Dispose()
                    mPostZUSpeicher = Nothing
                End If
            Case wsDataObjects.Sicherung
                If mSicherung IsNot Nothing Then
                    mSicherung.Dispose()
                    mSicherung = Nothing
                End If
            Case wsDataObjects.StapelNamen
                If mStapelNamen IsNot Nothing Then
                    mStapelNamen.Dispose()
                    mStapelNamen = Nothing
                End If
            Case wsDataObjects.Ueberweisungen
                If mUeberweisungen IsNot Nothing Then
                    mUeberweisungen.Close()
                    mUeberweisungen = Nothing
                End If
            Case wsDataObjects.ZU840erSpeicher
                If mZU840erSpeicher IsNot Nothing Then
                    mZU840erSpeicher.Dispose()
                    mZU840erSpeicher = Nothing
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Return codes come from the branch taken. The HTTP path gives 0 on success and -1 on failure.
    ''' The script path passes on Signiere's result, where 0 means signed and 1 already signed, and
    ''' gives -1 when the call raised an error. The external-program path gives 2 when the launch
    ''' fails and otherwise keeps the default 0. SignedFileName is filled only on the success paths.
    ''' </summary>
    Public Function SignThis(ByRef FileName As String, Optional ByRef Attribut As String = Nothing, Optional Copy As Boolean = False, Optional ByRef SignedFileName As String = Nothing) As Integer

        Dim tmpProg As String
        Dim Prefix As String = Nothing
        Dim EncloseCMDLineInAnfZ As Boolean
        Dim CMDLine As String = Nothing
        Dim FID As Integer
        Dim Optionen As clsRtm.SigningOptions
        Dim showftype As TaskDialogResult
        Dim Send2Print As String = String.Empty

        Dim Sign As clsSchalter.eSigner
        Dim tmpSigned As String = String.Empty
        Static SignScriptGeprueft As Boolean

        Sign = Schalter.Signer
        ' When no card type is set yet, the user is asked once and the answer is stored in
        ' Schalter, so later calls skip the question.
        If Schalter.Signaturkarte = clsSchalter.eKartentypen.ktKEINE Then
            If clsRtm.WSMsgBox("Benutzen Sie zum Signieren eine aktuelle Karte der Bundesnotarkammer", "Festlegung Kartentyp", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes Then
                Schalter.Signaturkarte = clsSchalter.eKartentypen.ktBNOTK
            Else
                Schalter.Signaturkarte = clsSchalter.eKartentypen.ktAndere
            End If
        End If

        Select Case Sign
            Case clsSchalter.eSigner.SignLiveCC
                If Schalter.SignHTTP Then
                    Using utmp As New Signing.wsSigning
                        ' CInt(Not result) maps True to 0 and False to -1. SignedFileName is taken
                        ' only when the service named an output file, the result is 0 and that
                        ' file exists.
                        SignThis = CInt(Not utmp.SignLocalhost(FileName, Schalter.Signaturkarte = clsSchalter.eKartentypen.ktBNOTK, True, tmpSigned))
                        If Len(tmpSigned) > 0 Then
                            If SignThis = 0 Then
                                If clsRtm.Exist(tmpSigned) Then
                                    SignedFileName = tmpSigned
                                End If
                            End If
                        End If
                    End Using
                    ' Only the first two characters of the stored value are read as a number; any
                    ' nonzero value, such as the "-1" written below, hides the message.
                    If clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "NoShowSignOK"), 2)) = 0 Then
                        showftype = clsRtm.WSMsgBox("Datei """ & FileName & """ erfolgreich signiert.", "Signieren", Declarations.WSMsgBoxButtons.DontShowAgain, Declarations.TDStandardIcon.OK_Icon_Green, Nothing)
                        ' DontShowAgain (2048, the value of DEFSATZLANG) adds the checkbox, whose
                        ' tick comes back as that bit in the result. When it is set in the result, "-1" is stored and the message
                        ' stays hidden from then on.
                        If (CInt(showftype) And DEFSATZLANG) <> 0 Then
                            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "NoShowSignOK", "-1")
                        End If
                    End If
                    ' Leaving here skips the external-program code after the Select.
                    Exit Function
                Else
                    ' The Static flag keeps its value across calls, so the update check runs at
                    ' most once per process. CheckRhythm decides, on a weekly rhythm for the
                    ' script file, whether a check is due. Only when ws_sign.js was fetched are
                    ' instrument.xml fetched and the check marked done. The flag is set whether or
                    ' not anything was fetched.
                    If Not SignScriptGeprueft Then
                        Dim Instrument As String = "Signing"
                        Dim Rhythmus As Integer = Enums.eCheckRhythm.crWoechentlich
                        Dim SigningFileName As String = clsRtm.MakePath(clsCommon.RuntimeDataDir, clsCommon.PROG_ID, "ws_sign.js")
                        If DBs.DBs.CheckRhythm(Instrument, Rhythmus, SigningFileName) Then
                            If WSStart.Internet.Update(PROG_ID_GVWIN, "ws_sign.js", clsRtm.MakePath(clsCommon.RuntimeDataDir, clsCommon.PROG_ID), False) Then
                                WSStart.Internet.Update(PROG_ID_GVWIN, "instrument.xml", clsRtm.MakePath(clsCommon.RuntimeDataDir, clsCommon.PROG_ID), False)
                                Instrument = "Signing"
                                CheckRhythmDone(Instrument)
                            End If
                        End If
                        SignScriptGeprueft = True
                    End If

                    ' A silent-signing option asks Signiere for no dialog.
                    Optionen = If(clsRtm.WSOptions.SignSilent, clsRtm.SigningOptions.soNothing, clsRtm.SigningOptions.soDialog)

                    ' Errors from Signiere do not propagate. The result is set to 3 first, so a
                    ' call that raises an error keeps 3; then a message is shown and the result
                    ' turned into -1.
                    SignThis = 3
                    On Error Resume Next
                    ' The last text argument is "NEW", with a card-type marker in front of it when
                    ' the card type is ktBNOTK; concatenating Nothing adds no text.
                    SignThis = wsSign.Signiere(FileName, Attribut, Optionen, If(Schalter.Signaturkarte = clsSchalter.eKartentypen.ktBNOTK, "BNotK ", Nothing) & "NEW", Nothing)
                    If Err.Number <> 0 Then
                        ' Only when the result is still 3, meaning the assignment never completed,
                        ' is the error reported and turned into -1.
                        If SignThis = 3 Then
                            SignThis = -1
                            clsRtm.WSMsgBox("Fehler " & Err.Number & " (" & Err.Description & ") beim Aufruf der Signierfunktion in WSRTMNet.DLL" & vbCr & "Bitte starten Sie das GV-Programm neu und prüfen, ob das Signieren danach funktioniert. Wenn nicht, melden Sie diesen Fehler bitte an die Hotline.", "Signieren (.NET)", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error, Nothing)
                        End If
                    End If
                    On Error GoTo 0

                    Select Case SignThis
                        Case 0   'als Erfolg signiert
                            ' The signed copy is expected next to the source, e.g. C:\x\Akte.pdf
                            ' gives C:\x\Akte-signed.pdf.
                            SignedFileName = clsRtm.MakePath(clsRtm.PathName(FileName), clsRtm.BaseName(FileName) & "-signed.pdf")
                            If clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "NoShowSignOK"), 2)) = 0 Then
                                showftype = clsRtm.WSMsgBox("Datei """ & FileName & """ erfolgreich signiert.", "Signieren (.NET)", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.OK_Icon_Green, Nothing)
                            End If
                        Case 1   'Datei war schon signiert
                            ' No DontShowAgain button is offered here, so NoShowSigned is only
                            ' read, never written, in this method.
                            If clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "NoShowSigned"), 2)) = 0 Then
                                showftype = clsRtm.WSMsgBox("Datei """ & FileName & """ war schon signiert." & vbCr & "Um die Datei erneut zu signieren, nutzen Sie bitte Ihre Signatursoftware direkt.", "Signieren (.NET)", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
                            End If

                    End Select

                    Exit Function
                End If

            Case clsSchalter.eSigner.SecSigner
                ' A path relative to the program-files folder; FindProgram resolves it later.
                tmpProg = clsRtm.MakePath("SecCommerce SecSigner", "SecSigner64.exe")
                CMDLine = Nothing
                ' Only for PDF files is the embed marker set; since this signer does not enclose
                ' the file name, the marker is appended after it below.
                If "." & UCase(clsRtm.ExtName(FileName)) = UCase(".pdf") Then Prefix = "!!!embedinpdf!!!"
                Send2Print = "-signed"

            Case clsSchalter.eSigner.DigiSeal
                tmpProg = clsRtm.MakePath("digiSeal", "digiSeal.exe")
                CMDLine = """"
                Prefix = "-shell -sign "
                EncloseCMDLineInAnfZ = True
                Send2Print = "_sig"

            Case Else
                tmpProg = Nothing

        End Select

        If Len(tmpProg) > 0 Then
            tmpProg = FindProgram(tmpProg)
            If Len(tmpProg) > 0 Then
                ' For example, C:\a.pdf becomes -shell -sign "C:\a.pdf" for the signer that
                ' encloses the name in quotes, C:\a.pdf !!!embedinpdf!!! for a PDF with the other
                ' signer, and the bare path for a non-PDF. A returned FID of 0 is treated as a
                ' failed launch.
                FID = clsRtm.ShellExecuteAndWait(tmpProg, Nothing, If(EncloseCMDLineInAnfZ, Prefix, Nothing) & CMDLine & FileName & CMDLine & If(Len(Prefix) > 0 And Not EncloseCMDLineInAnfZ, " " & Prefix, Nothing))
                If FID = 0 Then
                    clsRtm.WSMsgBox("Der Aufruf des von Ihnen eingestellten Signierprogramms hat nicht funktioniert." & "@" & tmpProg & vbCr & FileName, "Hinweis", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error, Nothing)
                    SignThis = 2
                Else
                    ' Derived from the branch's suffix, e.g. Akte.pdf gives Akte_sig.pdf or
                    ' Akte-signed.pdf; whether that file exists is not checked here.
                    SignedFileName = clsRtm.MakePath(clsRtm.PathName(FileName), clsRtm.BaseName(FileName) & Send2Print & ".pdf")
                End If

            Else
                clsRtm.WSMsgBox("Die von Ihnen per Schalter eingestellte Signiersoftware wurde nicht gefunden.", "Signieren", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
            End If
        End If

    End Function

    ''' <summary>
    ''' Looks first under the process's program-files folder. A path containing "(x" means a 32-bit
    ''' view on 64-bit Windows, so the 64-bit folder in ProgramW6432 is tried next. Returns Nothing
    ''' when neither holds the file, which callers test with Len. Errors are suppressed and also
    ''' yield Nothing.
    ''' </summary>
    Public Function FindProgram(ByRef PRG As String) As String
        Dim fPath As String
        Dim tmpFile As String
        Dim tmpPos As Integer

        On Error Resume Next
        fPath = clsRtm.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        tmpFile = clsRtm.MakePath(fPath, PRG)
        If clsRtm.Exist(tmpFile) Then
            FindProgram = tmpFile
        Else
            tmpPos = InStr(fPath, "(x")
            If tmpPos > 0 Then
                fPath = Nothing
                fPath = Environ("ProgramW6432")
                If Len(fPath) > 0 Then
                    tmpFile = clsRtm.MakePath(fPath, PRG)
                    If clsRtm.Exist(tmpFile) Then
                        FindProgram = tmpFile
                    End If
                End If
            End If
        End If
        On Error GoTo 0

    End Function

    ''' <summary>
    ''' A dialog to change a file's stack and enter a date with either time and duration
    ''' (appointment) or a note (deadline). Construct it with the start values, call Go, then read
    ''' OK and the result properties.
    ''' </summary>
    Public Class ShowStapelDaten
        Inherits WSClass
        Private Const FRMCAPTION As String = "Stapel und Fristen"
        Private ReadOnly mAkte As DRAkte
        Private mStapel As Integer
        Private mStapelData As String() = Nothing
        Private mDatum As String
        Private ReadOnly mAlsTermin As Boolean
        Private ReadOnly mZeitraum As Integer
        Private mVermerk As String
        Private mUhrzeit As String
        Private mFristCaption As String
        Private mUhrzeitCaption As String
        Private mTipp As String
        ''' <summary>
        ''' ctStartseite is the page number and ctTipp the first control, both 1. The controls after
        ''' it number 2 to 6, and ctDauer doubles as the control count.
        ''' </summary>
        Private Enum eassCtrls
            ctStartseite = 1
            ctTipp = 1
            ctStapel
            ctcmbStapel
            ctDatum
            ctUhrzeit
            ctDauer
        End Enum
        Private mOK As Boolean = False
        Private mDauer As Double
        Public ReadOnly Property OK As Boolean
            Get
                Return mOK
            End Get
        End Property
        Public ReadOnly Property VermerkFrist As String
            Get
                Return mVermerk
            End Get
        End Property
        Public ReadOnly Property Datum As String
            Get
                Return mDatum
            End Get
        End Property
        Public ReadOnly Property Dauer As Double
            Get
                Return mDauer
            End Get
        End Property
        Public ReadOnly Property Uhrzeit As String
            Get
                Return mUhrzeit
            End Get
        End Property
        ''' <summary>
        ''' Datum is ByRef but only copied; the edited date comes back through the Datum property.
        ''' </summary>
        Public Sub New(Akte As DRAkte, Stapel As Integer, ByRef Datum As String, AlsTermin As Boolean, Zeitraum As Integer)
            mAkte = Akte
            mStapel = Stapel
            mDatum = Datum
            mAlsTermin = AlsTermin
            mZeitraum = Zeitraum
        End Sub
        Private Sub ShowStapelDaten_DisposeWS() Handles MyBase.DisposeWS
            Assi.Dispose()
            Assi = Nothing
        End Sub

        Private WithEvents Assi As frmWSAssistent
        Public Overrides Function Go(GoParams As GoParams) As DialogResult
            MyBase.Go(GoParams)
            Dim i As Integer
            Dim AnzahlStapel As Integer
            Dim tmpDS As DatenSeq
            ' Keine Änderung als 0
            tmpDS = Allgemein.StapelNamen
            AnzahlStapel = tmpDS.Count
            ' ReDim gives indices 0 to AnzahlStapel, with 0 for "no change" and index i for stack
            ' i, so the combo result equals the stack number; with 3 stacks there are 4 entries
            ' such as "(2) name".
            ReDim mStapelData(AnzahlStapel)
            mStapelData(0) = "Keine Änderung des Stapels"
            For i = 1 To AnzahlStapel
                mStapelData(i) = "(" & i & ") " & tmpDS(i)
            Next
            tmpDS = Nothing
            If mAkte IsNot Nothing Then
                With mAkte
                    ' Without a file the hint starts empty, since concatenating a Nothing string
                    ' adds no text.
                    mTipp = "Akte " & .SchoenDRNr(False) & ":" & vbCr
                End With
            End If
            ' Only deadline mode sets the field captions; appointment mode leaves them unset.
            If mAlsTermin Then
                mTipp = mTipp & "Geben Sie hier ein Datum, ggfls. eine Uhrzeit und die Dauer für diesen Termin ein."
            Else
                mTipp = mTipp & "Geben Sie hier ein Datum und ggfls. einen Vermerk für diese Frist ein."
                mFristCaption = "&Frist bis"
                mUhrzeitCaption = "&Vermerk"
            End If
            mTipp = mTipp & vbCr & "Außerdem können Sie hier noch den Stapel verändern."
            Assi = New frmWSAssistent
            With Assi
                .RegistryName = "assStapel und Fristen"
                .AutoTitleWidth = True
                .SymbolSize = wsIcons.eIconSizes.LARGE
                .Symbol = wsIcons.eIcons.STAPEL
                .FormCaption = FRMCAPTION
                .AnzahlSchritte = 1
                .MinimumSize = New Size(600, 480)
                ' mOK is set only by the AssReady handler, so any other way the assistant ends
                ' returns Abort.
                .Go(GoParams)
            End With
            Return If(mOK, DialogResult.OK, DialogResult.Abort)
        End Function
        Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
            With Assi
                Select Case Page
                    Case eassCtrls.ctStartseite
                        ' Six controls on the single page, numbered 1 to 6.
                        .Elemente = eassCtrls.ctDauer
                        Titel = "Hier können Sie den Stapel ändern"
                        With .Data(eassCtrls.ctTipp)
                            .TypeOfControl = Declarations.assControlType.eLabel
                            .IconID = wsIcons.eIcons.INFORMATION
                            .Caption = mTipp
                        End With
                        With .Data(eassCtrls.ctStapel)
                            .TypeOfControl = Declarations.assControlType.eLabel
                            .Caption = "Stapel: " & mStapel & " (" & mStapelNamen(mStapel) & ")"
                        End With
                        With .Data(eassCtrls.ctcmbStapel)
                            .TypeOfControl = Declarations.assControlType.eComboBox
                            .Data = mStapelData
                            ' Preselects the current stack; because the combo index equals the
                            ' stack number, its string works as the result.
                            .Result = CStr(mStapel)
                        End With
                        With .CreateEditfield(eassCtrls.ctDatum, "&Datum",
                                              mDatum, Nothing, Nothing, 8, -1)
                            .Typ = Declarations.eEditfieldTypen.typDATUM
                        End With
                        With .CreateEditfield(eassCtrls.ctUhrzeit, "&Uhrzeit",
                                              mUhrzeit, Nothing, Nothing, -1, -1)
                            .MaxLength = 0
                            .Decimals = 0
                        End With
                        With .CreateEditfield(eassCtrls.ctDauer, "Daue&r",
                                              If(mDauer > 0, clsRtm.WSStr(mDauer, 2, False, False), ""), Nothing, Nothing, 5, -1)
                            .Typ = Declarations.eEditfieldTypen.typWERT
                            .Decimals = 2
                        End With
                End Select
            End With
        End Sub
        Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
            With Assi
                Select Case Page
                    Case eassCtrls.ctStartseite
                        ' A result of 0 is the "no change" entry.
                        mStapel = clsRtm.IntVal(.Data(eassCtrls.ctcmbStapel).Result)
                        If mAlsTermin Then
                            mUhrzeit = .Data(eassCtrls.ctUhrzeit).Result
                            mDauer = clsRtm.WSVal(.Data(eassCtrls.ctDauer).Result)
                        Else
                            ' Deadline mode reads the shared field as the note and forces the
                            ' duration to 0.
                            mVermerk = .Data(eassCtrls.ctUhrzeit).Result
                            mDauer = 0
                        End If
                        ' The entered date is converted with clsCommon.DateTo8 and returned
                        ' through the Datum property.
                        mDatum = clsCommon.DateTo8(.Data(eassCtrls.ctDatum).Result)
                End Select
            End With
        End Sub
        Private Sub Assi_AssReady() Handles Assi.AssReady
            mOK = True
        End Sub
        Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
            With Assi
                Select Case Page
                    Case eassCtrls.ctStartseite
                        ' An empty date is the only input refused; ErrObjNr names the date field
                        ' so the message points there.
                        If Len(.Data(eassCtrls.ctDatum).Result) = 0 Then
                            Cancel = True
                            Msg = "Sie müssen einen Termin bzw. eine Frist eingeben."
                            ErrObjNr = eassCtrls.ctDatum
                            Exit Sub
                        End If
                End Select
            End With
        End Sub
    End Class

End Module

''' <summary>
''' Has only an empty parameterless constructor.
''' </summary>
Public Class Grussformeln

    Public Sub New()

    End Sub

End Class
