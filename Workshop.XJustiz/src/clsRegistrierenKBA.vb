' Registers a user with the KBA through a one-page wizard and writes two files into the
' application data folder. Go prepares the EGVP helper and calls RegistrierungKBA. That method
' stops if the country is blocked for KBA messages, asks for the liability disclaimer until it is
' accepted, and then opens the wizard. The wizard's events share the three credential fields:
' AssInitialize clears them, AssLoadPage shows them, AssValidate requires each one, and
' AssSaveResults stores them trimmed. When the wizard finishes, AssReady writes the registration
' XML first and builds the XJustiz message only if that file exists; the on-screen text tells the
' user to import and send that message via EGVP.
Option Explicit On

Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Public Class clsRegistrierenKBA : Inherits WSClass
  Private Const BETREFFEGVPNACHRICHT As String = "Registrierung Kopfstelle"
  Private Const FRMCAPTION_KBA As String = "Anfrage an das Kraftfahrt-Bundesamt"
  ''' <summary>
  ''' Set in the constructor because it depends on clsCommon.PROG_ID. It holds the settings key
  ''' where the disclaimer acceptance is kept.
  ''' </summary>
  Private ReadOnly REGKEY_KBA As String
  Private mRegKBAKdNr As String
  Private mRegKBANutzer As String
  Private mRegKBAPasswort As String
  Private mSafeID As String
  Private mGoParams As GoParams
  Dim mEGVP As clsEGVP

  ''' <summary>
  ''' WithEvents lets the Assi_* handlers below receive the wizard's events. A new wizard is
  ''' assigned on each RegistrierungKBA run, and the field is cleared on dispose.
  ''' </summary>
  Private WithEvents Assi As frmWSAssistent

  Public Sub New()
    REGKEY_KBA = clsCommon.PROG_ID & "\KBA"
  End Sub


  ''' <summary>
  ''' Indexes into the wizard's Data and Result slots. apgRegKBADaten and ctRegKBAInfo share slot 1,
  ''' the info label, and the three edit fields take slots 2 to 4, matching Elemente = 4 on page 1.
  ''' </summary>
  Private Enum eCtrls
    apgRegKBADaten = 1
    ctRegKBAInfo = 1
    ctRegKBAKdNr = 2
    ctRegKBANutzer = 3
    ctRegKBAPasswort = 4
  End Enum

  ''' <summary>
  ''' Always returns OK, whatever the user does in the disclaimer or the wizard; the outcome shows
  ''' only in the files that get written.
  ''' </summary>
  Public Overrides Function Go(GoParams As GoParams) As DialogResult
    MyBase.Go(GoParams)
    mGoParams = GoParams

    mEGVP = New clsEGVP
    If mEGVP Is Nothing Then Return DialogResult.OK

    ' mSafeID is filled only when EGVP is installed and otherwise stays Nothing.
    With mEGVP
      If .IsInstalled Then
        mSafeID = .SafeID
      End If
    End With

    RegistrierungKBA()

    Return DialogResult.OK
  End Function

  Private Sub RegistrierungKBA()

    If mEGVP.CheckEGVPLandGesperrt(Enums.eEGVPNachrichtenTyp.eEGVPNachrichtKBA) Then Exit Sub
    ' The acceptance is persisted, so the question appears only until the user answers Yes once.
    ' Answering No ends here without opening the wizard.
    Dim HaftungAbgestimmt As Boolean = clsRtm.BoolOption(REGKEY_KBA, "HaftungKBA")
    If HaftungAbgestimmt = False Then
      If clsRtm.MsgBoxPrint(DBs.ProgrammDaten.StandardText("HaftungKBA"), Buttons:=WSMsgBoxButtons.YesNo, Icon:=wsIcons.eIcons.QUESTION, Title:="Haftungsausschluss KBA") = TaskDialogResult.Yes Then
        clsRtm.BoolOption(REGKEY_KBA, "HaftungKBA") = True
        WSStart.SchreibeLogBuch("EGVP - KBA", "Haftungsausschluss für KBA wurde akzeptiert.")
        HaftungAbgestimmt = True
      End If
    End If
    If HaftungAbgestimmt Then
      Assi = New frmWSAssistent
      With Assi
        .Owner = Me
        .AutoTitleWidth = True
        .MinimumSize = New Size(1100, 450)
        .FormCaption = "Registrierung beim KBA"
        .RegistryName = "assRegKBA"
        ' A single step with the step display hidden, since page 1 carries all the inputs.
        .AnzahlSchritte = 1
        .ZeigSchritte = False
        .Go(mGoParams)
      End With
    End If
  End Sub

  Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
    With Assi
      ' Validation runs only when the next page number is beyond the current page, so moving back
      ' skips the checks.
      If Page >= .NextPageNr Then Exit Sub
      Select Case Page
        Case 1
          ' Fields are checked in screen order. The first empty one cancels the step, sets the
          ' message and points ErrObjNr at that control, so only one error shows at a time.
          If Len(.Result(CInt(eCtrls.ctRegKBAKdNr))) = 0 Then
            Cancel = True
            Msg = "Sie müssen eine Kundennummer angeben"
            ErrObjNr = CInt(eCtrls.ctRegKBAKdNr)
            Exit Sub
          End If
          If Len(.Result(CInt(eCtrls.ctRegKBANutzer))) = 0 Then
            Cancel = True
            Msg = "Sie müssen eine Nutzerkennung angeben"
            ErrObjNr = CInt(eCtrls.ctRegKBANutzer)
            Exit Sub
          End If
          If Len(.Result(CInt(eCtrls.ctRegKBAPasswort))) = 0 Then
            Cancel = True
            Msg = "Sie müssen ein Passwort angeben"
            ErrObjNr = CInt(eCtrls.ctRegKBAPasswort)
            Exit Sub
          End If
      End Select
    End With
  End Sub

  Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
    With Assi
      Select Case Page
        Case 1
          ' Leading and trailing spaces are removed before CreateRegistrierung uses these values.
          mRegKBAKdNr = Trim(.Result(CInt(eCtrls.ctRegKBAKdNr)))
          mRegKBANutzer = Trim(.Result(CInt(eCtrls.ctRegKBANutzer)))
          mRegKBAPasswort = Trim(.Result(CInt(eCtrls.ctRegKBAPasswort)))
      End Select
    End With
  End Sub

  Private Sub Assi_AssReady() Handles Assi.AssReady
    ' The registration file comes first; if it cannot be written, the XJustiz message is not
    ' created.
    If CreateRegistrierung() Then
      CreateXJustiznachricht()
    End If
  End Sub

  Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
    With Assi
      'Titel = Welche Seite, Hilfe = gibt einen Hilfetext an.
      .Symbol = wsIcons.eIcons.ANWENDERSTAMM
      Select Case Page
        Case 1
          Titel = "Geben Sie die erforderlichen Daten ein"
          .Elemente = 4
          With .Data(CInt(eCtrls.apgRegKBADaten))
            .TypeOfControl = Declarations.assControlType.eLabel
            .Caption = "Um die erforderliche Registrierung beim KBA durchführen zu können, geben Sie hier bitte" & vbNewLine _
           & "die Ihnen vom KBA per Post mitgeteilten Registrierungsdaten ein." & vbNewLine _
           & "Beim Klick auf ""OK"", wird eine EGVP-Nachricht erzeugt, die Sie wie gewohnt per EGVP" & vbNewLine _
           & "importieren und verschicken müssen." & vbCr
          End With
          With .Data(CInt(eCtrls.ctRegKBAKdNr))
            .TypeOfControl = Declarations.assControlType.eEditField
            .FirstControl = True
            .Caption = "KBA-Kundennummer"
            .UseWidth = 60
            ' Each field is prefilled from the stored value, so reloading the page shows what was
            ' entered before.
            .Result = mRegKBAKdNr
          End With
          With .Data(CInt(eCtrls.ctRegKBANutzer))
            .TypeOfControl = Declarations.assControlType.eEditField
            .Caption = "KBA-Benutzerkennung (UserID)"
            .UseWidth = 60
            .Result = mRegKBANutzer
          End With
          With .Data(CInt(eCtrls.ctRegKBAPasswort))
            .TypeOfControl = Declarations.assControlType.eEditField
            .Caption = "KBA-Passwort"
            .UseWidth = 60
            .Result = mRegKBAPasswort
          End With
      End Select
    End With
  End Sub

  Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
    Assi.MainTitle = "KBA Registrierung"
    ' Clearing the fields here makes every new wizard run start empty.
    mRegKBAKdNr = Nothing
    mRegKBANutzer = Nothing
    mRegKBAPasswort = Nothing

  End Sub

  Private Function CreateXJustiznachricht() As Boolean
    'Namespace nach Xjustiz xjustiz_nachricht
    Dim xmlXJustiz As New XJustiz351.nachrichtgdsuebermittlungSchriftgutobjekte0005005
    'Kopf anlegen
    Dim DateiListe As List(Of String) = Nothing
    Dim XJustizFile As String

    ' The message file has a fixed name in the application data folder.
    XJustizFile = clsRtm.MakePath({WSStart.App_DataDir, XJustizAllgemein.XMLNAME_XJUSTIZ})
    Try
      xmlXJustiz.nachrichtenkopf = New XJustiz351.TypeGDSNachrichtenkopf
      With xmlXJustiz
        With .nachrichtenkopf
          .erstellungszeitpunkt = clsCommon.DateTimeIso8601
          .auswahl_absender = New XJustiz351.TypeGDSNachrichtenkopfAuswahl_absender
          .auswahl_absender.Item = Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.Name
          .auswahl_empfaenger = New XJustiz351.TypeGDSNachrichtenkopfAuswahl_empfaenger
          .auswahl_empfaenger.Item = "KBA-ZFZR"
          ' The header is built inline instead of through CreateKopf, with the fixed recipient
          ' KBA-ZFZR and an upper-cased GUID as the message ID.
          .eigeneNachrichtenID = clsRtm.GUIDToString.ToUpper
          .herstellerinformation = XJustizCreate.HerstellerInfo
        End With
        .grunddaten = New XJustiz351.TypeGDSGrunddaten
        .grunddaten.verfahrensdaten = New XJustiz351.TypeGDSGrunddatenVerfahrensdaten
        ' The file number is Allgemein.Abrechnung(25), or the literal unbekannt when that is
        ' empty. The sender text doubles as the instance authority, and the registration subject
        ' becomes the procedure object.
        .grunddaten.verfahrensdaten.instanzdaten = XJustizCreate.CreateInstanzdaten _
      (Abteilung:=Nothing, Az:=If(Len(Allgemein.Abrechnung(25)) > 0, Allgemein.Abrechnung(25), "unbekannt"), AuswInstBehoerde:=Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.Name, InstanzNr:=Nothing, KurzRubrum:=Nothing, Sachgebiet:="034", SachgebietZusatz:=Nothing, Telekommunikation:=Nothing, VerfahrensGegenstand:=BETREFFEGVPNACHRICHT, VerfahrenInstanzNr:=Nothing)
        ' DateiListe is never filled, so the document-objects part is the empty container from
        ' CreateSchriftgutObj.
        .schriftgutobjekte = XJustizCreate.CreateSchriftgutObj(Dateien:=DateiListe)
        .SaveToFile(XJustizFile)
        ' Success means the file exists after saving.
        CreateXJustiznachricht = clsRtm.Exist(XJustizFile)
      End With
    Catch ex As Exception
      CreateXJustiznachricht = False
      ' The inner exception's message is preferred when present, otherwise the exception's own
      ' message is shown; either way the function returns False.
      If Not ex.InnerException Is Nothing Then
        clsRtm.WSMsgBox("Es ist folgender Fehler aufgetreten:" & vbNewLine & ex.InnerException.Message, "Fehler beim Serialisieren", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
      Else
        clsRtm.WSMsgBox("Es ist folgender Fehler aufgetreten:" & vbNewLine & ex.Message, "Fehler beim Serialisieren", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
      End If
    End Try
  End Function

  Private Function CreateRegistrierung() As Boolean
    Dim Registrierung As New NachrichtKopfstelleBenutzerRegistrieren
    Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(NachrichtKopfstelleBenutzerRegistrieren))
    Dim Dateiname As String
    Dim klartext As String
    Dim verschl As String

    Dateiname = clsRtm.MakePath(WSStart.App_DataDir, XJustizAllgemein.KBAREGXML)
    ' Any old registration file is deleted first. If it still exists afterwards, the block is
    ' skipped and the function returns its default False.
    If clsRtm.Exist(Dateiname) Then
      clsRtm.WSKill(Dateiname)
    End If
    If clsRtm.Exist(Dateiname) = False Then
      'Registrierung
      klartext = mRegKBAPasswort
      Using Crypt As New clsWSCrypt
        ' The password is encoded as a single Base64 line without line breaks before it goes into
        ' Kennwort.
        verschl = Crypt.Base64(klartext, (CryptStringFlags.CRYPT_STRING_BASE64 Or CryptStringFlags.CRYPT_STRING_NOCRLF))
      End Using

      Registrierung.NachrichtID = clsRtm.GUIDToString
      Registrierung.Benutzer = New Benutzer
      Registrierung.Benutzer.Auskunftsstelle = "KBA"
      Registrierung.Benutzer.Kundennummer = mRegKBAKdNr
      Registrierung.Benutzer.Benutzerkennung = mRegKBANutzer
      Registrierung.Benutzer.Kennwort = verschl

      ' The Using block closes the writer before the existence check, so the file is finished when
      ' Exist is asked.
      Using writer As New System.IO.StreamWriter(Dateiname)
        xs.Serialize(writer, Registrierung)
      End Using
      CreateRegistrierung = clsRtm.Exist(Dateiname)
    End If
  End Function

  Private Sub clsRegistrierenKBA_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
    ' The null-conditional call skips closing when no wizard was ever opened, for example when the
    ' disclaimer was declined.
    Assi?.Schliessen()
    Assi = Nothing
  End Sub

End Class
