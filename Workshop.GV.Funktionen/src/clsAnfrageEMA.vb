' Runs a two-page wizard for a population register inquiry about one debtor of a case file, then
' builds an XMeld message and places it in EGVP. Go resolves the case number, loads the case, and
' calls InitAssi, which opens the wizard only when InitVars has built the info text and debtor
' list and found EGVP installed. The wizard events then load, validate and save each page into the
' class fields, so the fields are the shared state between pages. Saving page 1 fills the name
' fields that page 2 shows, and validating page 2 sets the municipality key. AssReady combines all
' of these, sends through CreateEGVPNachricht, and then writes the list entry, statistics and
' process record.
Option Explicit On
Option Infer Off
Option Strict

Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm



Public Class clsAnfrageEMA : Inherits WSRtmNet.WSClass

  ''' <summary>
  ''' Kapitel 4.2. aus der Spezifikationsdatei
  ''' Ok, viel mehr passiert hier aber jetzt auch nicht. Ich habe aber Kapitel 4.2 relativ genau übernommen, weshalb der geneigte Leser
  ''' sich ggf. dort weitere Informationen einholen kann.
  ''' Nach dem Start steht der ENP zur Verfügung und kann vom Gerichtsvollzieher direkt genutzt werden. Die Ergebnisse werden als XMeld-Dateien
  ''' in das EGVP gelegt.
  ''' </summary>
  Public Sub New(Optional ByVal Args As Dictionary(Of String, Object) = Nothing)
    ' Arguments given here take priority, because Go only falls back to GoParams.Args while mArgs
    ' is still Nothing.
    mArgs = Args
  End Sub

  ''' <summary>
  ''' Page numbers and control indices share one enum, so the values repeat: the control numbering
  ''' restarts at 1 for each page. Page 1 uses 3 controls and page 2 uses 10, matching the Elemente
  ''' counts set in Assi_AssLoadPage.
  ''' </summary>
  Private Enum eAssi
    pgAllgemein = 1
    ctInfo = 1
    ctSchuldner
    ctGrund

    pgName = 2
    ctMeldegesetz = 1
    ctNachname
    ctVorname
    ctKuenstlerName
    ctPhonetisch
    ctPLZOrt
    ctStrasse
    ctGeburtsDatum
    ctGeburtsOrt
    ctGeschlecht

  End Enum

  Private Const FRMCAPTION As String = "Anfrage EMA"
  Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\" & FRMCAPTION

  ''' <summary>
  ''' Argument dictionary; Go reads the keys "Akte", "DRNR" and "MRAGrundErmittlung" from it.
  ''' </summary>
  Private mArgs As Dictionary(Of String, Object)
  Private mAkte As DRAkte

  Private WithEvents Assi As WSRtmNet.frmWSAssistent

  Public Overrides Function Go(ByVal GoParams As WSRtmNet.GoParams) As DialogResult

    Dim mDRNR As String = String.Empty

    Dim mErrStat As AktenFehler = AktenFehler.keinFehler

    MyBase.Go(GoParams)

    ' A wizard started without constructor arguments takes them from the call parameters instead.
    If mArgs Is Nothing Then mArgs = GoParams.Args

    If mArgs IsNot Nothing Then

      With mArgs
        ' "Akte" wins when both keys are present, and "DRNR" is only read otherwise.
        If .WSContainsKey("Akte") Then
          mDRNR = .Item("Akte").ToString
        ElseIf .WSContainsKey("DRNR") Then
          mDRNR = .Item("DRNR").ToString
        End If
        If .WSContainsKey("MRAGrundErmittlung") Then mGrund = CType(.Item("MRAGrundErmittlung"), eGrund)

        ' Without a case number, or when loading the case reports an error, no wizard is shown.
        If Len(mDRNR) > 0 Then
          mAkte = Allgemein.Register.Akte(eSperren.DR2, mDRNR, False, mErrStat, False)
          If mAkte IsNot Nothing AndAlso mErrStat = AktenFehler.keinFehler Then InitAssi()
        End If
      End With

    End If

    ' OK is returned in every case, whether or not the wizard ran.
    Return DialogResult.OK

  End Function

  ''' <summary>
  ''' Display names of the debtors, where list position 0 holds debtor 1, because the case numbers
  ''' its debtors from 1.
  ''' </summary>
  Private mSchuldner As List(Of String)
  ''' <summary>
  ''' Debtor number (1-based), carried both into and out of the page 1 list box as a string.
  ''' </summary>
  Private mSchuldnerNr As Integer
  Private mInfoText As String
  Private mSafeID As String
  Private mGrund As eGrund
  Private mLinkClicked As Boolean

  Private mNachname As String
  Private mVorname As String
  Private mPLZOrt As String
  Private mStrasse As String
  Private mGeburtsDatum As String
  Private mGeburtsort As String
  Private mGeschlecht As Integer

  ''' <summary>
  ''' Set only by a successful page 2 validation and read by AssReady when building the message.
  ''' </summary>
  Private mGemeindeschluessel As String

  Private mWLGeschlecht() As String

  Private mEmpfaenger As Adresse

  Private mKuenstlername As String
  Private mPhonetisch As Boolean
  Private mOrganisation As Boolean

  ''' <summary>
  ''' Values 1 and 2 match the option positions of the reason control on page 1, so they are stored
  ''' and restored as plain integers.
  ''' </summary>
  Private Enum eGrund
    g755 = 1
    g882
  End Enum

  ''' <summary>
  ''' Returns True only when a case is loaded and EGVP is installed; InitAssi opens the wizard only
  ''' on True.
  ''' </summary>
  Private Function InitVars() As Boolean

    Dim NOTLMODE As String = clsCommon.PROG_ID & "\EGVP-Liste"

    Dim vOK As Boolean

    mSchuldnerNr = 1
    ' Any value outside 1..2, for example 0 when no reason argument was passed, falls back to
    ' g755.
    If mGrund < 1 OrElse mGrund > 2 Then mGrund = eGrund.g755

    If mAkte IsNot Nothing Then

      Dim vAnz As Integer
      With mAkte

        vAnz = .AnzahlSchuldner

        ' The info text shown on page 1 lists the case number, the order type, the creditor, and
        ' the creditor's representative when one is named.
        mInfoText = "DR-Nr. " & .SchoenDRNr & ", Art d. Auftrags: " & .ArtAuftrag & vbNewLine &
                    "Gläubiger: " & .Glaeubiger.Name1 & If(Len(.Glaeubiger.Name2) > 0, ", " & .Glaeubiger.Name2, vbNullString)

        If Len(.GlVertreter.Name1) > 0 Then
          mInfoText &= ", vetr. d. " & .GlVertreter.Name1 & If(Len(.GlVertreter.Name2) > 0, ", " & .GlVertreter.Name2, vbNullString)
        End If

        mInfoText &= vbNewLine & "Anzahl Schuldner: " & vAnz.ToString

        Using vEGVP As New clsEGVP
          If vEGVP.IsInstalled Then
            mSafeID = vEGVP.SafeID
            mInfoText &= vbNewLine & vbNewLine & "EGVP mit folgenden Daten eingerichtet:" & vbNewLine & "Benutzer: " & vEGVP.BenutzerName & vbNewLine & "ID: " & mSafeID
            vOK = True
          Else
            WSMsgBox("Probleme mit EGVP" & vbNewLine & vEGVP.ErrorDescription, "EGVP-Nachrichten", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.None, Nothing)
            vOK = False
          End If
        End Using

        ' The debtor list is filled even after an EGVP failure, but InitAssi then does not open
        ' the wizard.
        mSchuldner = New List(Of String)
        For tz As Integer = 1 To vAnz
          Dim aAdd As String
          With .Schuldner(tz)
            aAdd = .Name1
            If Len(.Name2) > 0 Then aAdd &= ", " & .Name2
          End With
          mSchuldner.Add(aAdd)
        Next

      End With

    End If

    Return vOK

  End Function

  Private Sub InitAssi()

    If InitVars() Then

      Assi = New WSRtmNet.frmWSAssistent

      With Assi

        ' The g882 reason opens the wizard directly on the name page, so page 1 and its save step
        ' are skipped at the start.
        If mGrund = eGrund.g882 Then .StartPage = 2
        .FormCaption = FRMCAPTION
        .RegistryName = "assMRA"

        .AutoTitleWidth = True
        .SymbolSize = WSRtmNet.wsIcons.eIconSizes.X32
        .Symbol = WSRtmNet.wsIcons.eIcons.UNBEKANNTE_PERSON
        .AnzahlSchritte = 2
        .Schritt(eAssi.pgAllgemein) = "Allgemein"
        .Schritt(eAssi.pgName) = "Name"
        .MinimumSize = New Size(950, 700)

        .Go(New WSRtmNet.GoParams(GoParams.ProgID, Nothing, Nothing, Nothing, GoParams.Icon, Nothing))
      End With

    End If

  End Sub

  Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

    With Assi

      Select Case Page

        Case eAssi.pgAllgemein

          ' The null-conditional access yields Nothing for a missing case, and the concatenation
          ' then just leaves the suffix empty.
          .MainTitle = "MRA " & mAkte?.SchoenDRNr

          Titel = "Allgemeine Angaben"
          .Elemente = 3

          With .Data(eAssi.ctInfo)
            .TypeOfControl = WSRtmNet.Declarations.assControlType.eMehrzeiligesTextfeld
            .UseHeight = 10
            .Result = mInfoText
          End With

          With .Data(eAssi.ctSchuldner)
            .TypeOfControl = WSRtmNet.Declarations.assControlType.eListBox
            .Hilfe = "Wählen Sie einen Schuldner aus"
            .UseWidth = -1
            .Data = mSchuldner
            ' The preselection is the debtor number as a string, and page 1's save reads it back
            ' through IntVal.
            .Result = mSchuldnerNr.ToString
          End With

          ' OK. Die wollten also keine numerischen IDs übergeben bekommen, weshalb ich mir den Umweg zur späteren
          ' Auswahlmöglichkeit nicht sparen konnte
          .CreateOptions(eAssi.ctGrund, "Grund der Ermittlung", "§ &755 ZPO|§ &882 Abs.  ZPO", 2, WSRtmNet.clsRtm.IntVal(mGrund), "Die Online-Ermittlung ist kostenlos")


        Case eAssi.pgName

          Titel = "Angaben zum Schuldner"

          .Elemente = 10

          With .Data(eAssi.ctMeldegesetz)
            .TypeOfControl = WSRtmNet.Declarations.assControlType.eLink
            .RaiseEvents = True
            ' The URL comes from the program settings, with a built-in default when none is
            ' stored; AssControlClick opens it from Data.
            .Data = WSStart.WSSetting("URL", "Par38BMG", "https://www.gesetze-im-internet.de/bmg/__38.html")
            .Caption = "§38 Bundesmeldegesetz@Auswahldaten für automatisierte Abrufe und für Datenübermittlungen über Personengruppen"
            ' The link's result records whether it was clicked ("-1" or "0") and is read back with
            ' ResultBoolean when page 2 is saved.
            .Result = If(mLinkClicked, "-1", "0")
          End With

          With .CreateEditfield(eAssi.ctNachname, "&Nachname ", mNachname, "Nachname d. Schuldn.", Nothing, -1, -1)
            ' Marks the field as first control only while it is empty, which steers the focus
            ' toward a field still needing input.
            .FirstControl = Len(mNachname) = 0
          End With

          With .CreateEditfield(eAssi.ctVorname, "&Vorname", mVorname, "Vorname d. Schuldn.", Nothing, -1, -1)
            .FirstControl = Len(mVorname) = 0
          End With

          With .CreateEditfield(eAssi.ctKuenstlerName, "&Ordens/Künstlername ", mKuenstlername, "Ordens- oder Künstlername d. Schuldn.", Nothing, -1, -1)
            .FirstControl = Len(mKuenstlername) = 0
          End With

          .CreateCheckbox(eAssi.ctPhonetisch, "P&honetische Suche für Namen", mPhonetisch, Nothing, Nothing)

          .CreateEditfield(eAssi.ctPLZOrt, "&PLZOrt/Ort", mPLZOrt, Nothing, "dazu zusätzlich mindestens eine d. folgenden Angaben", -1, -1)
          .CreateEditfield(eAssi.ctStrasse, "&Straße", mStrasse, Nothing, Nothing, -1, -1)
          .CreateEditfield(eAssi.ctGeburtsDatum, "Geburts&datum", mGeburtsDatum, WSRtmNet.Declarations.eEditfieldTypen.typDATUM, False, Nothing, Nothing, 8, -1)
          With .CreateEditfield(eAssi.ctGeburtsOrt, "Gebu&rtsort&", mGeburtsort, Nothing, Nothing, -1, -1)
            .UseWidth = -1
          End With
          ' The options follow the gender list (männlich, weiblich, unbekannt), so the option
          ' index is the gender ID (eGeschlecht), as the save step takes it.
          .CreateOptions(eAssi.ctGeschlecht, "Geschlecht", Join(mWLGeschlecht, "|"), 3, mGeschlecht, Nothing)

      End Select

    End With

  End Sub

  ''' <summary>
  ''' Setting Cancel keeps the wizard on the page, Msg gives the reason and ErrObjNr names the
  ''' control to flag; the checks stop at the first failure.
  ''' </summary>
  Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

    Const ORT As String = Nothing

    Dim vGemeindeschlüssel As String = Nothing
    Dim vPLZ As String
    Dim vOrt As String

    vPLZ = String.Empty
    vOrt = String.Empty


    With Assi

      Select Case Page

        Case eAssi.pgAllgemein
        ' OK

        Case eAssi.pgName

          ' Page 2 is checked only when the wizard moves on to a higher page number, so going back
          ' is never blocked.
          If Page < .NextPageNr Then

            ' The name rules are mutually exclusive: without a religious or stage name, both
            ' surname and first name are required; with one, both must stay empty.
            If Len(.Result(eAssi.ctKuenstlerName)) = 0 Then

              If Len(Trim(.Result(eAssi.ctNachname))) = 0 Then
                Cancel = True
                Msg = "Sie müssen einen Nachnamen und Vornamen oder einen Ordens-/Künstlernamen angeben"
                ErrObjNr = eAssi.ctKuenstlerName
                Exit Sub
              End If

              If Len(.Result(eAssi.ctVorname)) = 0 Then
                Cancel = True
                Msg = "Sie müssen zu einem Nachnamen auch mindestens einen Vornamen angeben"
                ErrObjNr = eAssi.ctVorname
                Exit Sub
              End If

            Else

              If Len(.Result(eAssi.ctVorname) & .Result(eAssi.ctNachname)) > 0 Then
                Cancel = True
                Msg = "Wenn ein Ordens- oder Künstlername angegeben wird, sind Name und Vorname unzulässig"
                ErrObjNr = eAssi.ctVorname
                Exit Sub
              End If

            End If

            Dim vOrte As String = Trim(.Result(eAssi.ctPLZOrt))

            If Len(vOrte) = 0 Then
              Cancel = True
              Msg = "Sie müssen einen Ort angeben"
              ErrObjNr = eAssi.ctPLZOrt
              Exit Sub
            End If

            ' Splits the place text into postal code and town and looks up the municipality key;
            ' an empty key rejects the page.
            clsPlzOrt.PLZOrt(vOrte, ORT, vPLZ, vOrt, vGemeindeschlüssel, False)

            If Len(vGemeindeschlüssel) > 0 Then

              ' The field is rewritten as postal code, a space and the town as resolved, so the
              ' saved place is the normalized form.
              .Data(eAssi.ctPLZOrt).Result = vPLZ & " " & vOrt

              mGemeindeschluessel = vGemeindeschlüssel

            Else

              Cancel = True
              Msg = "Es konnte kein Gemeindeschlüssel für diesen Ort gefunden werden."
              ErrObjNr = eAssi.ctPLZOrt
              Exit Sub
            End If

            ' With street, birth date and birthplace all empty, the gender must be 1 or 2. For
            ' example, all three blank with gender 3 is rejected, while any filled street passes
            ' regardless of gender.
            If Len(.Result(eAssi.ctStrasse)) + Len(.Result(eAssi.ctGeburtsDatum)) + Len(.Result(eAssi.ctGeburtsOrt)) = 0 Then
              If .ResultValue(eAssi.ctGeschlecht) < 1 Or .ResultValue(eAssi.ctGeschlecht) > 2 Then
                Cancel = True
                Msg = "Sie müssen mindestens eine der folgenden Angaben machen: Straße, Geburtsdatum, Geburtsort, Geschlecht"
                ErrObjNr = eAssi.ctStrasse
                Exit Sub
              End If
            End If

          End If

      End Select

    End With

  End Sub

  ''' <summary>
  ''' Saving page 1 rebuilds every name field from the chosen debtor's case data, so returning to
  ''' page 1 and going forward again discards manual edits on page 2.
  ''' </summary>
  Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults

    With Assi

      Select Case Page

        Case eAssi.pgAllgemein

          ' IntVal turns the list box result back into the 1-based debtor number used to pick the
          ' debtor.
          mSchuldnerNr = WSRtmNet.clsRtm.IntVal(.Result(eAssi.ctSchuldner))
          mGrund = CType(.ResultInteger(eAssi.ctGrund), eGrund)

          With New clsAnaylsiereSchuldner(mAkte, mSchuldnerNr, mOrganisation, eXMLTyp.eXMLTyp_MRA)
            mNachname = .Nachname
            mVorname = .Vorname
            mPLZOrt = .PLZOrt
            mStrasse = .Strasse
            mGeburtsDatum = .GeburtsDatum
            mGeburtsort = .GeburtsOrt
            mGeschlecht = .IDGeschlecht
            ' The gender word list taken here feeds the options on page 2.
            mWLGeschlecht = .WLGeschlecht
          End With

        Case eAssi.pgName

          mLinkClicked = .ResultBoolean(eAssi.ctMeldegesetz)
          mNachname = .Result(eAssi.ctNachname)
          mVorname = .Result(eAssi.ctVorname)
          mPLZOrt = .Result(eAssi.ctPLZOrt)
          mStrasse = .Result(eAssi.ctStrasse)
          mGeburtsDatum = .Result(eAssi.ctGeburtsDatum)
          mGeburtsort = .Result(eAssi.ctGeburtsOrt)
          mKuenstlername = .Result(eAssi.ctKuenstlerName)
          mPhonetisch = .ResultBoolean(eAssi.ctPhonetisch)
          mGeschlecht = .ResultInteger(eAssi.ctGeschlecht)

      End Select

    End With

  End Sub

  Private Sub Assi_AssControlClick(Page As Integer, Index As Integer) Handles Assi.AssControlClick

    Select Case Page

      Case eAssi.pgName

        If Index = eAssi.ctMeldegesetz Then
          ' Shell execution lets the default handler open the stored URL.
          System.Diagnostics.Process.Start(New ProcessStartInfo(Assi.Data(Index).Data.ToString) With {.UseShellExecute = True})

        End If

    End Select

  End Sub

  ''' <summary>
  ''' Runs after the last page: it builds the message parameters from the saved fields, creates the
  ''' XMeld message, and only when that succeeds hands its XML file to EGVP.
  ''' </summary>
  Private Sub Assi_AssReady() Handles Assi.AssReady

    Dim mStatNeu As Enums.eStatistikNeu
    Dim vResult As XMeldResult

    Dim mMRAParam As New XMeldParameter
    ' This local address has the same name as the debtor list field and hides it inside this
    ' method.
    Dim mSchuldner As New Adresse
    mEmpfaenger = New Adresse

    Dim mOKFlag As Boolean
    Dim mIntern As String
    Dim mGUID As String

    mEmpfaenger.Name1 = "Meldebehörde"
    With mSchuldner
      .Vorname = mVorname
      .Nachname = mNachname
      .Strasse = mStrasse
      .PLZOrt = mPLZOrt
    End With

    With mMRAParam
      .Absender = Allgemein.Anwender.Adresse
      Using vEGVP As New clsEGVP
        ' The sender's OSCI identity is read from a fresh EGVP instance at send time.
        .Absender.OSCI = vEGVP.SafeID
      End Using
      .Empfaenger = mEmpfaenger
      .Adresse = mSchuldner
      .Akte = mAkte
      .GeburtsDatum = mGeburtsDatum
      .GeburtsOrt = mGeburtsort
      .GemeindeSchluessel = mGemeindeschluessel
      .GeschlechtID = mGeschlecht
      .OrdensName = mKuenstlername
      .Phonetisch = mPhonetisch
      .Speicherort = WSStart.App_DataDir

    End With

    With XHelper.XMeldAktuell

      vResult = .CreateNachricht1330(mMRAParam, Nothing)

      ' A missing result leaves mOKFlag False, so nothing is sent and no list entry is written.
      If vResult IsNot Nothing Then
        With vResult

          mOKFlag = .Okay
          mIntern = .KennungIntern
          mGUID = .UsedGUID

        End With
      End If

      If mOKFlag Then

        ' CreateEGVPNachricht sets mNachrichtenOrdner on success, which the list entry on the next
        ' lines needs, so the send must come first.
        mOKFlag = CreateEGVPNachricht(vResult.XMLDateiName)

        If mOKFlag Then
          Allgemein.ListeMRA.Add(clsCommon.DA8, Allgemein.MachDRNr6st(mAkte?.DRNr, False), mSchuldnerNr, "Anfrage Melderegister " & mAkte?.SchoenDRNr, "für EGVP bereitgestellt", mGUID, mNachrichtenOrdner)
        Else
          WSMsgBox("Das Erstellen der EGVP-Nachricht ist fehlgeschlagen.", "Hinweis", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.None, Nothing)
        End If

      End If

    End With

    ' Statistics and the process record below are written whether or not the message was created
    ' and sent.
    mStatNeu = Enums.eStatistikNeu.sKeine

    ' Only the g755 reason produces a register inquiry statistic; g882 keeps sKeine.
    Select Case mGrund

      Case eGrund.g755
        mStatNeu = Enums.eStatistikNeu.sErmittlung_Einwohnermeldeamt

      Case eGrund.g882
        mStatNeu = Enums.eStatistikNeu.sKeine

    End Select

    If mStatNeu <> -1 Then

      Gemeinsam.ErstelleStatistik(mAkte, mStatNeu, Nothing, False, False)

    End If

    DBs.DBs.Vorgaenge.MachVorgang(eVorgaenge.AnfrageAufenthalt, mAkte, "Anfrage Melderegisterauskunft per EGVP an Melderegister gesendet")

  End Sub

  ''' <summary>
  ''' Message folder of the last successful send, passed to the inquiry list in AssReady.
  ''' </summary>
  Private mNachrichtenOrdner As String

  ''' <summary>
  ''' Returns True only when EGVP is installed and the send reports success; each failure shows its
  ''' own message box and returns False.
  ''' </summary>
  Private Function CreateEGVPNachricht(ByVal Datei As String) As Boolean

    Dim vOK As Boolean
    Dim vMsg As clsEGVPNachricht = Nothing
    ' The XML file is both the message's XML file and its single attachment.
    Dim vAnhangDateien(0) As String
    vAnhangDateien(0) = Datei


    Using vEGVP As New clsEGVP
      With vEGVP
        If .IsInstalled Then
          .Akte = mAkte
          vMsg = New clsEGVPNachricht
          With vMsg
            .Empfaenger_ID = Gemeinsam.GibSafeID(eTabs.eTabMRA, False)
            .Empfaenger = "Meldebehörde"
            ' The sender reference is set to the recipient's SAFE ID read from the register
            ' inquiry table.
            .AZAbsender = .Empfaenger_ID
            .Betreff = "Anfrage Melderegister " & mAkte?.DRNrXJustiz
            .Text = .Betreff
            .XMLDatei = Datei
            .Anhaenge = vAnhangDateien
          End With
          vOK = .SendEGVPNachricht(vMsg)
          If vOK Then
            mNachrichtenOrdner = vMsg.NachrichtOrdner
            WSMsgBox("EGVP-Nachricht wurde erfolgreich bereitgestellt.", "Hinweis", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.OK_Icon_Green, Nothing)
          Else
            WSMsgBox("Das Erzeugen der EGVP-Nachricht scheint nicht funktioniert zu haben.", "Hinweis", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.None, Nothing)
          End If
        Else
          WSMsgBox("EGVP scheint nicht sauber installiert zu sein.", "Hinweis", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.None, Nothing)
        End If
      End With
    End Using

    ' The message object is disposed after the EGVP instance has been released; it stays Nothing
    ' when EGVP was not installed.
    If vMsg IsNot Nothing Then vMsg.Dispose()
    vMsg = Nothing

    Return vOK

  End Function

End Class
