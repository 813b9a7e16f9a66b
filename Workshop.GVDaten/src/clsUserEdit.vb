' Runs a two-page user administration wizard. Go first shows a logon form whose licence number
' becomes the key, then opens the user store in the data directory with that key, then runs the
' assistant. The assistant raises events that this class handles in turn: AssInitialize sets up
' pages and the delete command, AssLoadPage builds each page, AssSaveResults copies field values
' into the m-fields, AssValidate checks them, AssReady writes them into the user list and
' AssTerminate saves it. The password field uses this object as its validity checker, and the
' result stored in mPWOkay is read later by AssValidate.
Imports System.Text
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSStart

Public Class clsUserEdit
  Inherits WSClass
  Implements WSRtmNet.iValidChecker


  ''' <summary>
  ''' Page numbers, field indexes and a command id share one enum, so equal values such as cSeiten
  ''' and pgSettings are normal. Which meaning applies depends on where the value is used.
  ''' </summary>
  Private Enum eAssi
    cSeiten = 2
    pgListe = 1
    pgSettings = 2

    cfListe = 1
    fListeListe = 1

    ''' <summary>
    ''' Twelve elements on the settings page: name, password and hint at 1 to 3, then nine rights
    ''' checkboxes at 4 to 12 (4 + 9 - 1 = 12), one per letter of Rights.
    ''' </summary>
    cfSettings = 12
    fSettingsName = 1
    fSettingsPassword = 2
    fSettingsHint = 3
    fSettingsRights = 4

    idDelete = 101
  End Enum


  '*** die großen Komponenten als WithEvents
  Private WithEvents Assi As WSRtmNet.frmWSAssistent
  Private WithEvents Logon As frmLogon


  '*** der Benutzerarray
  Private Users As clsUsers


  '*** temporäre Daten
  Private Const Rights As String = "SDKZPNIAL"
  ''' <summary>
  ''' Nine names separated by "|", in the same order as the nine letters of Rights. AssLoadPage
  ''' pairs name i with letter i, so both lists must be changed together.
  ''' </summary>
  Private Const RIGHTSNAMES As String = "Stammdaten|" _
                                      & "Dienstregister|" _
                                      & "Kassenbücher|" _
                                      & "Zahlungsverkehr|" _
                                      & "Protokolle und Zustellungen|" _
                                      & "Nachrichten|" _
                                      & "Internet-Funktionen|" _
                                      & "Außendienst|" _
                                      & "Löschfunktionen"
  ''' <summary>
  ''' These limits are used by iValidChecker_Check and are also inserted into the user-facing texts,
  ''' so changing them updates the messages as well.
  ''' </summary>
  Private Const MINLENGTH = 8
  Private Const MINVARIANZ = 8
  Private LicenceKey As Integer
  Private mCheckMsg As String

  ''' <summary>
  ''' 1-based list position chosen on the first page. Any value above Users.Count means the "(neu)"
  ''' entry, that is, a new user.
  ''' </summary>
  Private mEintrag As Integer
  Private mName As String
  Private mPassword As String
  ''' <summary>
  ''' Last password check result, kept so that AssValidate can act on it without running the checks
  ''' again.
  ''' </summary>
  Private mPWOkay As WSRtmNet.Declarations.eValidResult
  Private mRights As String


  Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
    MyBase.Go(GoParams)


    '*** zuerst wird eine Freischaluung für alle weiteren Dinge angefordert
    Logon = New frmLogon
    With Logon
      .Go(GoParams)
      LicenceKey = .Lizenznummer
    End With
    Logon = Nothing


    '*** Lizenznummer ist Dateiname für die Benutzerdatenbank
    If (LicenceKey <> 0) Then
      Users = New clsUsers
      ' The key becomes an 8-digit zero-padded string: for example, 4711 gives 100004711 and then
      ' "00004711". AssTerminate builds the same string for saving, so the store is read and
      ' written with one key. A licence number of 0 or a failed Init skips the wizard.
      If Users.Init(WSRtmNet.WSStart.App_DataDir, Right(100000000 + LicenceKey, 8)) Then

        Assi = New WSRtmNet.frmWSAssistent
        With Assi
          .FormCaption = "Benutzerverwaltung"
          .RegistryName = "UserEdit"
          .Go(GoParams)
        End With
      End If
    End If
    ' OK is returned whether or not the wizard ran.
    Return DialogResult.OK
  End Function


  Public ReadOnly Property iValidChecker_ErrorMsg As String Implements WSRtmNet.iValidChecker.iValidChecker_ErrorMsg
    Get
      Return mCheckMsg
    End Get
  End Property


  Public ReadOnly Property iValidChecker_Msg As String Implements WSRtmNet.iValidChecker.iValidChecker_Msg
    Get
      Return "Das neue Passwort muss gemäß  ADV-Bestimmungen mindestens " & MINLENGTH & " Zeichen lang sein, mindestens " _
           & MINVARIANZ & " verschiedene Zeichen enthalten und sollte aus den Gruppen Kleinbuchstaben, Großbuchstaben, Ziffern, Sonderzeichen und eventuell Umlauten mindestens 3 Gruppen einschließen."
    End Get
  End Property


  Private Sub iValidChecker_Dispose() Implements WSRtmNet.iValidChecker.Dispose
  End Sub


  ''' <summary>
  ''' Called for the password field, which AssLoadPage links to this object. A blank entry passes
  ''' only for an existing user, who keeps the current password. Otherwise length, distinct
  ''' characters and character groups are checked in that order, and the first failure sets
  ''' mCheckMsg. Fewer than 3 groups is only a warning, which AssValidate turns into a yes/no
  ''' question.
  ''' </summary>
  Public Function iValidChecker_Check(Ctrl As Control, Wert As String) As WSRtmNet.Declarations.eValidResult Implements WSRtmNet.iValidChecker.iValidChecker_Check
    Dim lRet As WSRtmNet.Declarations.eValidResult

    If (Ctrl.Parent Is Assi) Then
      If (Ctrl.Text = "") Then
        If (mEintrag <= Users.Count) And (Len(Wert) = 0) Then
          lRet = WSRtmNet.Declarations.eValidResult.validOK
        ElseIf (Len(Wert) < MINLENGTH) Then
          lRet = WSRtmNet.Declarations.eValidResult.validError
          mCheckMsg = "Das neue Passwort ist nicht mindestens " & MINLENGTH & " Zeichen lang."
        ElseIf (CharCount(Wert) < MINVARIANZ) Then
          lRet = WSRtmNet.Declarations.eValidResult.validError
          mCheckMsg = "Das neue Passwort enthält weniger als " & MINVARIANZ & " verschiedene Zeichen."
        ElseIf (Complexity(Wert) < 3) Then
          lRet = WSRtmNet.Declarations.eValidResult.validWarning
          mCheckMsg = "Das neue Passwort ist nicht ausreichend komplex."
        Else
          iValidChecker_Check = WSRtmNet.Declarations.eValidResult.validOK
          mCheckMsg = Nothing
        End If
        ' Stored for AssValidate, which reads it when the settings page is validated.
        mPWOkay = lRet
      End If
    End If
    iValidChecker_Check = lRet
  End Function


  Private Sub clsUserEdit_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
    ' The null-conditional calls allow disposal when Go never created these objects, for example
    ' when the logon gave licence number 0.
    Assi?.Dispose()
    Assi = Nothing

    Users?.Dispose()
    Users = Nothing
  End Sub


  ''' <summary>
  ''' Registers page titles, the restart page and a command with id 101, which equals eAssi.idDelete
  ''' as used by AssLoadPage and CommandClick.
  ''' </summary>
  Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
    With Assi
      .MainTitle = "Verwaltung der Benutzer"
      .AnzahlSchritte = eAssi.cSeiten
      .RestartPage = eAssi.pgListe
      .CancelIsClose = True
      .Schritt(eAssi.pgListe) = "Liste der Benutzer"
      .Schritt(eAssi.pgSettings) = "Einstellungen"


      '*** die Kommandos 
      .AddCommand(101, StandardText(108),
                       "Markierten Benutzer löschen", False, True, Nothing, Nothing, 0, False)
    End With
  End Sub


  Private Sub Assi_AssTerminate() Handles Assi.AssTerminate
    ' Writes the list back with the same 8-digit key string that Go built for Init.
    Users.Save(Right(100000000 + LicenceKey, 8))
  End Sub


  ''' <summary>
  ''' Checks run in a fixed order and stop at the first problem. The duplicate-password lookup
  ''' through Users.Check only runs when the stored check result is neither error nor warning. On a
  ''' match, Users.Check also sets that user's plain Password and clears its CryptedPassword.
  ''' </summary>
  Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
    With Assi
      Select Case Page
      Case eAssi.pgListe
        ' IntVal below 1 means nothing is selected in the list.
        If (IntVal(.Result(eAssi.fListeListe)) < 1) Then
          Msg = "Bitte wählen Sie einen Eintrag aus. (Neu) für einen neuen Benutzer."
          ErrObjNr = eAssi.fListeListe
        End If


      Case eAssi.pgSettings
        If (Len(.Result(eAssi.fSettingsName)) = 0) Then
          Msg = "Sie haben keinen Namen für den Benutzer eingegeben."
          ErrObjNr = eAssi.fSettingsName
        ElseIf (mPWOkay = WSRtmNet.Declarations.eValidResult.validError) Then
          Msg = "Das Passwort ist nicht in Ordnung: " & mCheckMsg
          ErrObjNr = eAssi.fSettingsPassword
        ElseIf (mPWOkay = WSRtmNet.Declarations.eValidResult.validWarning) Then
          If (WSMsgBox("Das neue Passwort ist nicht sehr sicher." & vbCr _
                      & "Es sollte Ziffern, Kleinbuchstaben, Großbuchstaben und Sonderzeichen enthalten." & vbCr & vbCr _
                      & "Soll das von Ihnen eingegebene Passwort trotzdem verwendet werden?",
                       "Passwort ändern",
                       WSRtmNet.Declarations.WSMsgBoxButtons.[YESNO],
                       WSRtmNet.Declarations.TDStandardIcon.Warning_Orange,
                       MessageBoxDefaultButton.Button2, Nothing) = TaskDialogResult.No) Then

            Msg = "Das Passwort ist nicht in Ordnung: " & mCheckMsg
            ErrObjNr = eAssi.fSettingsPassword
          End If
        Else
          Dim lUsr As clsUser = Users.Check(.Result(eAssi.fSettingsPassword))
          If (lUsr IsNot Nothing) Then
            Msg = "Das Passwort wurde bereits für einen anderen Benutzer vergeben. Jeder Benutzer braucht ein unterschiedliches Passwort."
            ErrObjNr = eAssi.fSettingsPassword
          End If
        End If
      End Select
    End With
    ' Any field number set above marks the page as invalid and keeps the wizard on it.
    Cancel = (ErrObjNr > 0)
  End Sub


  Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
    With Assi
      Select Case Page
      Case eAssi.pgListe
        Titel = "Liste der Benutzer"
        Hilfe = ""

        '*** Commandos definieren
        .Command(eAssi.idDelete).Visible = True

        ' One slot more than there are users. With 3 users the array holds 4 entries: names at 0
        ' to 2 and "(neu)" at 3. Selecting "(neu)" therefore yields position 4, which is above
        ' Users.Count.
        Dim sList() As String = New String(Users.Count) {}
        For i As Integer = 1 To Users.Count
          sList(i - 1) = Users.User(i).UserName
        Next i
        sList(Users.Count) = "(neu)"

        .Elemente = 1
        With .Data(eAssi.cfListe)
          .TypeOfControl = WSRtmNet.Declarations.assControlType.eListBox

          .UseWidth = -1
          .UseHeight = -1
          .Data = sList
        End With

      Case eAssi.pgSettings
        '*** Commandos definieren
        .Command(eAssi.idDelete).Visible = False

        ' For an existing user, name and rights come from the stored entry. For a new user they
        ' start empty, so all rights checkboxes start unchecked.
        If (mEintrag <= Users.Count) Then
          With Users.User(mEintrag)
            mName = .UserName
            mRights = .Rights
          End With
          Titel = "Benutzereinstellungen für " & mName
        Else
          mName = Nothing
          mRights = Nothing
          Titel = "Einstellungen für neuen Benutzer"
        End If
        .Elemente = eAssi.cfSettings
        With .CreateData(eAssi.fSettingsName,
                         WSRtmNet.Declarations.assControlType.eEditField, Nothing,
                         WSRtmNet.Declarations.eEditfieldTypen.typALLES, "Name", Nothing, Nothing)
          .MaxLength = 16
          .Cuebanner = "Name des Benutzers"
        End With

        With .CreateData(eAssi.fSettingsPassword,
                         WSRtmNet.Declarations.assControlType.eEditField, Nothing,
                         WSRtmNet.Declarations.eEditfieldTypen.typALLES, "Passwort", Nothing, Nothing)
          .MaxLength = 64
          If (mEintrag <= Users.Count) Then
            .Cuebanner = "neues Passwort, falls ein neues vergeben werden soll, sonst leer"
          Else
            .Cuebanner = "Passwort mit mindestens " & MINLENGTH & " unterschiedlichen Zeichen"
          End If
          ' Attaching Me as the field's data makes this object its iValidChecker, so
          ' iValidChecker_Check runs for password input.
          .Data = Me
        End With

        With .Data(eAssi.fSettingsHint)
          .TypeOfControl = WSRtmNet.Declarations.assControlType.eChkBox
          .Caption = "Setzen Sie einen Haken bei den Bereichen, die dieser Benutzer bearbeiten darf:"
        End With
        Dim sList() As String = Split(RIGHTSNAMES, "|")
        For i As Integer = 1 To Len(Rights)
          ' Checkbox i is ticked when letter i of Rights occurs in mRights. For example, with
          ' mRights ".SN" the boxes for Stammdaten and Nachrichten start checked.
          .CreateCheckbox(eAssi.fSettingsRights + i - 1, sList(i - 1), (InStr(mRights, Mid(Rights, i, 1)) > 0), Nothing, Nothing)
        Next i

        If (mEintrag <= Users.Count) Then
          With Users.User(mEintrag)
            Assi.Result(eAssi.fSettingsName) = .UserName
            Assi.Result(eAssi.fSettingsPassword) = .Password
          End With
        End If
      End Select
    End With
  End Sub



  ''' <summary>
  ''' die Funktion liefert die Anzahl der unterschiedlichen Zeichen im übergebenen Text
  ''' </summary>
  ''' <param name="Text">der Text, der gezählt werden soll</param>
  ''' <returns> Anzahl der unterschiedlichen Zeichen  </returns>
  Private Function CharCount(ByRef Text As String) As Integer
    ' Counts the distinct bytes of the default-encoding form. Each byte adds one unless an earlier
    ' byte equals it: "abca" gives 1, 2, 3, then stays at 3 for the second a. Empty text returns
    ' 0.
    If (Len(Text) > 0) Then
      Dim lCarr() As Byte = Encoding.Default.GetBytes(Text)
      Dim lCnt As Integer = 1
      For i As Integer = 1 To Len(Text) - 1
        lCnt += 1
        For j As Integer = 0 To i - 1
          If (lCarr(i) = lCarr(j)) Then
            lCnt -= 1
            Exit For
          End If
        Next j
      Next i
      Return lCnt

    Else
      Return 0
    End If
  End Function


  ''' <summary>
  ''' ermittelt die Komplexität des Passwortes, d.h. die Anzahl der verschiedenen 
  ''' Zeichengruppen, aus denen das Passwort besteht
  ''' 0=keine Ziffer
  ''' 1=Ziffer
  ''' 2=Großbuchstabe
  ''' 3=Kleinbuchstabe
  ''' 4=Sonderzeichen
  ''' 5=Umlaut
  ''' </summary>
  ''' <param name="Text">der Text, der geprüft werden soll</param>
  ''' <returns>Anzahl der unterschiedlichen Gruppen</returns>
  Private Function Complexity(ByRef Text As String) As Integer
    Dim lCarr() As Byte
    Dim lCh As Integer
    Dim lGrp As Integer

    lCarr = Encoding.Default.GetBytes(Text)
    For i As Integer = 0 To Len(Text) - 1
      lCh = lCarr(i)

      ' Each byte sets one flag: 1 for digits, 2 for upper case, 4 for lower case, 8 for space and
      ' ASCII punctuation plus byte 128, and 16 for everything else, such as umlauts.
      If ((lCh >= 48) And (lCh <= 57)) Then
        lGrp = lGrp Or 1
      ElseIf ((lCh >= 65) And (lCh <= 90)) Then
        lGrp = lGrp Or 2
      ElseIf ((lCh >= 97) And (lCh <= 122)) Then
        lGrp = lGrp Or 4
      ElseIf ((lCh >= 32) And (lCh <= 47)) Or
             ((lCh >= 58) And (lCh <= 64)) Or
             ((lCh >= 91) And (lCh <= 96)) Or
             ((lCh >= 123) And (lCh <= 128)) Then
        lGrp = lGrp Or 8
      Else
        lGrp = lGrp Or 16
      End If
    Next i


    Dim lCount As Integer
    ' Counts the set flag bits. For example, "Abc1!" sets 2, 4, 1 and 8, giving 15 and a count of
    ' 4.
    For i As Integer = 1 To 8
      lCount += lGrp And 1
      lGrp = lGrp \ 2
    Next i
    Return lCount
  End Function


  ''' <summary>
  ''' Applies the settings page. A position above Users.Count adds a new user, and Add does nothing
  ''' once MAXUSER users exist. Otherwise the chosen entry is overwritten.
  ''' </summary>
  Private Sub Assi_AssReady() Handles Assi.AssReady
    With Assi
      If (mEintrag > Users.Count) Then
        Users.Add(mName, mPassword, mRights)
      Else
        With Users.User(mEintrag)
          .UserName = mName
          .Rights = mRights

          ' An empty field keeps the old password. A new one clears CryptedPassword, so Save
          ' builds the crypted form again from the plain Password.
          If (Len(mPassword) > 0) Then
            .Password = mPassword
            .CryptedPassword = Nothing
          End If
        End With
      End If
    End With
  End Sub


  Private Sub Assi_CommandClick(sender As Object, e As WSRtmNet.WSCommandClickEventArgs) Handles Assi.CommandClick
    Dim lEintrag As Integer
    With Assi
      Select Case e.ID
      Case eAssi.idDelete
        ' Deletes the list selection after confirmation. The "(neu)" position lies above
        ' Users.Count and is ignored.
        lEintrag = .Result(eAssi.fListeListe)
        If (lEintrag > 0) Then
          If (lEintrag <= Users.Count) Then
            If (WSMsgBox("Soll der Benutzer """ & Users.User(lEintrag).UserName & """ gelöscht werden?",
                         "Benutzerverwaltung",
                         WSRtmNet.Declarations.WSMsgBoxButtons.[YESNO],
                         WSRtmNet.Declarations.TDStandardIcon.exclamation, Nothing) = TaskDialogResult.Yes) Then
              Users.Remove(lEintrag)
              ' Rebuilds the list exactly as AssLoadPage does, so list positions stay in line with
              ' the shifted user array.
              Dim sList() As String = New String(Users.Count) {}
              For i As Integer = 1 To Users.Count
                sList(i - 1) = Users.User(i).UserName
              Next i
              sList(Users.Count) = "(neu)"

              .Data(eAssi.cfListe).Data = sList
            End If
          End If
        End If
      End Select
    End With
  End Sub


  ''' <summary>
  ''' mEintrag is taken from the first page before the settings page loads, because AssLoadPage and
  ''' AssReady both decide new versus existing from it.
  ''' </summary>
  Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
    Dim i As Integer
    With Assi
      Select Case Page
      Case eAssi.pgListe
        mEintrag = .Result(eAssi.fListeListe)
      Case eAssi.pgSettings
        mName = .Result(eAssi.fSettingsName)
        mPassword = .Result(eAssi.fSettingsPassword)
        ' Rights become a letter string with a leading dot. For example, checked boxes for
        ' Stammdaten and Nachrichten give ".SN". The dot is no letter of Rights, so it matches no
        ' checkbox.
        mRights = "."
        For i = 1 To Len(Rights)
          If (.ResultBoolean(eAssi.fSettingsRights + i - 1)) Then mRights &= Mid(Rights, i, 1)
        Next i
      End Select
    End With
  End Sub


  ''' <summary>
  ''' Answers the logon form's password question. It reads 128 characters from position 129 of the
  ''' file in App_DataDir and extends them by 256 spaces. It then passes every password character
  ''' code through Schluessel, followed by 256, and accepts the password when it equals characters 5
  ''' to 12 of the result. A missing or unopenable file leaves OK unchanged.
  ''' </summary>
  Private Sub Logon_CheckThisPW(PW As String, ByRef OK As Boolean) Handles Logon.CheckThisPW
    If (Exist(MakePath(App_DataDir, "AWTab.tab"))) Then
      Dim lRdr As IO.FileStream = DB_Open(MakePath(App_DataDir, "AWTab.tab"),
                                          WSRtmNet.clsRtm.FileModes.FILEMODE_RO, True, 1, 1)
      If (lRdr IsNot Nothing) Then
        Dim lKey As String = New String("0"c, 128)
        WS_Get(lRdr, 129, lKey)
        WS_Close(lRdr) : lRdr = Nothing
        lKey &= Space(256)

        For i As Integer = 1 To Len(PW)
          lKey = WSRtmNet.clsRtm.Schluessel(lKey, Asc(Mid(PW, i, 1)))
        Next i
        lKey = WSRtmNet.clsRtm.Schluessel(lKey, 256)
        OK = (PW = Mid(lKey, 5, 8))
      End If
    End If
  End Sub


End Class
