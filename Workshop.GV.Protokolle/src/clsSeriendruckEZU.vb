''' <summary>
''' Protokolle für die GV-Daten.
''' </summary>
Partial Public Class clsSeriendruckEZU
  Inherits WSRtmNet.WSClass
  ''' <summary>
  ''' Starts as the program's registry path; InitAssi appends "\" and the wizard definition's
  ''' RegKey, so every RegLesen and RegSchreiben in this class uses that sub key.
  ''' </summary>
  Private REGKEY As String = WSRtmNet.clsCommon.PROG_ID

  ' Definitionen äußerer Parameter und Rückgabewerte
  Private Const FRMCAPTION = "Seriendruck für E-Zustellungsurkunden"
  ''' <summary>
  ''' Passed as the first argument to DruckeSeiten in PrintZUs.
  ''' </summary>
  Private Const PRTID = 411 'Eindeutige Kennzahl innerhalb aller Druckroutinen


  ' interne globale Variablen
  Private mDrucker As WSRtmNet.Druck
  ''' <summary>
  ''' Read from the registry value "Drucker". If it is empty, InitAssi falls back to
  ''' GetDefaultPrinter, called with mSchacht.
  ''' </summary>
  Private mDevName As String            'Aktuell ermittelter Druckername
  Private mSchacht As Integer           'Gewählter Papierschacht für die Meldungen
  ''' <summary>
  ''' Read from the registry value "Anzahl". InitAssi raises any value below 1 to 1, so at least one
  ''' copy is always requested.
  ''' </summary>
  Private mAnzahlDrucke As Integer      'Anzahl der Druckstücke
  Private mDuplex As Boolean            'Dieses Protokoll wird immer einseitig gedruckt.
  Private mPreview As Boolean           'Druck in Dialogausgabe
  Private mDokumentation As Boolean     'Ergebnisdokumentation
  ''' <summary>
  ''' Loaded from the registry value "SplitterDistance" and handed to the printer control.
  ''' AssSaveResults writes it back as "Splitterdistance".
  ''' </summary>
  Private mSplitterdistance As Integer
  ''' <summary>
  ''' These colours are taken from the first wizard step only when KeepColorSettings is set.
  ''' AssLoadPage applies them to the main title only while ZeigSchritte is on.
  ''' </summary>
  Private mKeepColorSettings As Boolean
  Private mMainTitleBackColor As Color
  Private mMainTitleForeColor As Color
  ''' <summary>
  ''' Holds the year, the file number range VonDRNr..BisDRNr and the Aufforderung/Postvermerk flags.
  ''' InitAssi fills it, AssLoadPage shows it, AssSaveResults and AssChange update it, and PrintZUs
  ''' reads it.
  ''' </summary>
  Private mData As clsDataSerienZU
  ''' <summary>
  ''' Set by the progress dialog's Abbruch event and cleared by its Start event. PrintZUs checks it
  ''' once per file.
  ''' </summary>
  Private mBreak As Boolean

  ''' <summary>
  ''' The wizard's events drive the whole run: AssInitialize sets up the steps, AssLoadPage fills a
  ''' page, AssValidate checks it, AssSaveResults copies inputs back, and AssReady or a command
  ''' button starts printing.
  ''' </summary>
  Private WithEvents Assi As WSRtmNet.frmWSAssistent
  Private WithEvents mInfo As WSRtmNet.clsProgress

  Private mThisAssi As Workshop.AutoAssi.clsAssiDefinition



  Public Sub New()
    FRMRELEASE = "1.0"
    FRMDATE = "18.09.2024"
    FRMERSTELLTVON = "Max Mustermann"
  End Sub

  ''' <summary>
  ''' The base Go runs first so GoParams is set before InitAssi and PrintZUs use its Icon. OK is
  ''' returned whatever the wizard later does, because printing is started from the wizard's events,
  ''' not from here.
  ''' </summary>
  Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As System.Windows.Forms.DialogResult
    MyBase.Go(GoParams)
    InitAssi()
    Return DialogResult.OK
  End Function

  ''' <summary>
  ''' Loads saved settings from the registry into the fields and mData, then builds and shows the
  ''' wizard. This must happen before any Assi event, since the handlers rely on mThisAssi and
  ''' mData.
  ''' </summary>
  Private Sub InitAssi()
    Dim c As String()
    Dim WsCmd As Workshop.AutoAssi.clsAssiDefinition.AssCommands = Nothing
    mThisAssi = New Workshop.AutoAssi.clsAssiDefinition("Seriendruck E-ZU")
    If mThisAssi IsNot Nothing Then
      With mThisAssi
        REGKEY &= "\" & .RegKey
        mDevName = WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mSplitterdistance = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        mAnzahlDrucke = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl"))
        mDuplex = False
        mDokumentation = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Dokumentation")) <> 0
        mData = New clsDataSerienZU
        With mData
          ' The year is the last four characters of GVDatum, so the date string is expected to end
          ' in a four-digit year.
          .Jahr = WSRtmNet.clsRtm.IntVal(Right(GVDaten.Allgemein.GVDatum, 4))
          ' The DR1imDR2 switch selects register 2 instead of 1. BisDRNr defaults to the last file
          ' number of that year, so the range ends at the newest file.
          If GVDaten.Allgemein.Schalter.DR1imDR2 Then
            .BisDRNr = GVDaten.Allgemein.Register.LetzteAkte(2, .Jahr)
          Else
            .BisDRNr = GVDaten.Allgemein.Register.LetzteAkte(1, .Jahr)
          End If
          .Aufforderung = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Aufforderung")) <> 0
          .Postvermerk = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Postvermerk")) <> 0
        End With

        If Len(mDevName) = 0 Then mDevName = WSRtmNet.clsRtm.GetDefaultPrinter(mSchacht)
        If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
        ' The wizard is created only when the definition has steps. Without steps nothing is
        ' shown, and nothing prints.
        If .AnzahlSchritte > 0 Then
          Assi = New WSRtmNet.frmWSAssistent
          Assi.RegistryName = .RegistryName
          Assi.Icon = WSRtmNet.wsIcons.GetIcon(GoParams.Icon, 16)
          Assi.FormCaption = .FrmCaption
          If .MinimumSize.Width > 0 Then Assi.MinimumSize = .MinimumSize
          If Not (.Commands Is Nothing) Then
            If .Commands.Count > 0 Then
              For Each WsCmd In .Commands
                ' Every defined command becomes a button. AssLoadPage later enables each one per
                ' page from its EnablePage.
                Assi.AddCommand(WsCmd.ClickID, WsCmd.Caption, WsCmd.Tooltip, True, False, WsCmd.Prozedur, WsCmd.Parameter, 0, False)
              Next WsCmd
            End If
          End If
          ' The definition's Modal flag decides between a modal dialog and an MDI child window.
          Assi.Go(New WSRtmNet.GoParams(New WSRtmNet.ProgItem(1), Nothing, If(.Modal, WSRtmNet.Declarations.MDITypes.Modal, WSRtmNet.Declarations.MDITypes.MDIChild)))
        End If

      End With
    End If
  End Sub

  ''' <summary>
  ''' Steps are numbered from 1 in the wizard but indexed from 0 in AssiSteps, hence i - 1. With
  ''' UseTabstrip, ZeigSchritte is forced off, so AssLoadPage will not set the main title or its
  ''' colours.
  ''' </summary>
  Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
    Dim i As Integer
    With mThisAssi
      Assi.UseTabstrip = .UseTabstrip
      Assi.AutoTitleWidth = .AutoTitlewidth
      Assi.AnzahlSchritte = .AnzahlSchritte
      If .UseTabstrip Then
        Assi.ZeigTitel = False
        Assi.ZeigSchritte = False
      Else
        Assi.ZeigTitel = .ZeigTitel
        Assi.ZeigSchritte = .ZeigSchritte
      End If
      mKeepColorSettings = .KeepColorSettings
      For i = 1 To .AnzahlSchritte
        Assi.Schritt(i) = .AssiSteps(i - 1).SchrittName
        If (i = 1) Then
          If mKeepColorSettings Then
            mMainTitleBackColor = .AssiSteps(i - 1).MainTitleBackcolor
            mMainTitleForeColor = .AssiSteps(i - 1).MainTitleForeColor
          End If
        End If

      Next i
    End With
    Assi.Symbol = GoParams.Icon
  End Sub

  ''' <summary>
  ''' Reads a property of DataObj by name through reflection. It returns Nothing if the object, the
  ''' property or the value is missing, and T is overwritten only when a non-null value is found.
  ''' </summary>
  Private Function ReadProp(PropName As String, DataObj As Object, ByRef T As Type) As Object
    Dim Result As Object = Nothing
    Dim lPi As System.Reflection.PropertyInfo
    Dim lRes As Object
    If Not (DataObj Is Nothing) Then
      lPi = DataObj.GetType.GetProperty(PropName)
      If Not (lPi Is Nothing) Then
        lRes = lPi.GetValue(DataObj)
        If Not (lRes Is Nothing) Then
          Result = lRes
          T = lRes.GetType
        End If
      End If
    End If
    Return Result
  End Function

  ''' <summary>
  ''' Sets a property of mData by name. List values go through CallByName. Other values are
  ''' converted according to the property type's name. The result is True whenever the property
  ''' exists, even if its type matches no case and nothing is written.
  ''' </summary>
  Private Function WriteProp(PropName As String, PropValue As Object) As Boolean
    If Not (mData Is Nothing) AndAlso Not (PropValue Is Nothing) Then
      With mData
        Dim p As System.Reflection.PropertyInfo = .GetType.GetProperty(PropName)
        If Not (p Is Nothing) Then
          WriteProp = True
          If (TypeOf (PropValue) Is IList) Then
            CallByName(mData, PropName, CallType.Set, PropValue)
          Else
            Dim t As Type = p.PropertyType
            Select Case p.PropertyType.Name
              Case "String"  'Wir müssen eine Kopie an mData weitergeben, denn nur so werden die propertychanged Events ausgelöst.
                p.SetValue(mData, CStr(PropValue))
              Case "Integer", "Int32", "Int64"
                p.SetValue(mData, CInt(WSRtmNet.clsRtm.IntVal(PropValue)))
              Case "Boolean"
                p.SetValue(mData, CBool(PropValue))
              Case "eVvzOption"
                ' The value goes through CInt before the cast, so numeric strings such as "1"
                ' convert too.
                p.SetValue(mData, CType(CInt(PropValue), WSRtmNet.wsVvzYesNo.eVvzOption))
            End Select
          End If
        End If
      End With
    End If
  End Function

  ''' <summary>
  ''' A command button is enabled on pages at or after its EnablePage, and 0 counts as 1. For
  ''' example, EnablePage 2 keeps a button disabled on page 1 and enables it from page 2 on.
  ''' </summary>
  Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
    Dim WsCmd As Workshop.AutoAssi.clsAssiDefinition.AssCommands
    Dim lCmdEnablePage As Integer
    Dim lCmdPath As String = String.Empty
    If mThisAssi IsNot Nothing Then
      If Not (mThisAssi.Commands Is Nothing) Then
        For Each WsCmd In mThisAssi.Commands
          lCmdEnablePage = WsCmd.EnablePage
          If lCmdEnablePage = 0 Then lCmdEnablePage = 1
          Assi.ButtonEnabled(WsCmd.ClickID) = Page >= lCmdEnablePage
        Next WsCmd
      End If
      ' Page is 1-based and AssiSteps is 0-based.
      If Not (mThisAssi.AssiSteps(Page - 1) Is Nothing) Then
        Dim s As String
        With mThisAssi.AssiSteps(Page - 1)
          If (Assi.ZeigSchritte) Then
            Assi.MainTitle = .MainTitle
            Assi.MainTitleBackcolor = mMainTitleBackColor
            Assi.MainTitleForecolor = mMainTitleForeColor
          End If
          Titel = .Titel
          Hilfe = .Hilfe
          Assi.Elemente = .Elemente
          If Not .AssiData Is Nothing Then
            For Each d In .AssiData
              With d
                Select Case .TypeOfControl
                  Case WSRtmNet.Declarations.assControlType.ePrinter
                    ' Duplex is allowed unless ItemData contains "NODUPLEX" in any letter case.
                    .AllowDuplex = InStr(UCase(.ItemData), "NODUPLEX") = 0
                    .Druckername = mDevName
                    .Schacht = mSchacht
                    .AnzahlDrucke = mAnzahlDrucke
                    .SplitterDistance = mSplitterdistance
                    .Dokumentation = mDokumentation
                  Case Else
                    lCmdPath = .InputFrom
                    If Len(lCmdPath) > 0 Then
                      ' For other controls, InputFrom names an mData property, read through
                      ' CallByName and shown as text. For digit-only fields, a value of 0 or less
                      ' shows as empty: an unset VonDRNr of 0 leaves the field blank rather than
                      ' showing "0".
                      s = CallByName(mData, lCmdPath, CallType.Get)
                      If .Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN Then If WSRtmNet.clsRtm.IntVal(s) <= 0 Then s = Nothing
                      .Result = s
                    End If
                End Select
              End With
              ' Writes the filled control data back into the wizard at the control's own index.
              Assi.Data(d.Index) = d
            Next d
          End If
        End With
      End If
    End If
  End Sub

  ''' <summary>
  ''' This walks every step, not only the given Page. Each control's InputFrom may list several
  ''' targets separated by "|", and each target is handled once.
  ''' </summary>
  Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
    Dim i, T, utl As Integer
    Dim lCmd As String()
    With Assi
      If mThisAssi IsNot Nothing Then
        utl = mThisAssi.AssiSteps.Count - 1
        For i = 0 To utl
          For Each d In mThisAssi.AssiSteps(i).AssiData
            With d
              lCmd = Split(.InputFrom, "|")
              If WSRtmNet.clsRtm.IsBound(lCmd) Then
                For T = 0 To UBound(lCmd)
                  Select Case .TypeOfControl
                    Case WSRtmNet.Declarations.assControlType.ePrinter
                      Select Case UCase(lCmd(T))
                        Case "DRUCKER"
                          ' Registry value names take the token's own spelling, e.g. "Drucker",
                          ' "Schacht" or "Anzahl" as InitAssi reads them.
                          WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, lCmd(T), .Druckername)
                        Case "SCHACHT"
                          WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, lCmd(T), .Schacht)
                        Case "ANZAHL"
                          WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, lCmd(T), .AnzahlDrucke)
                        Case "PDF"
                          WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, lCmd(T), .Dokumentation)
                      End Select
                      ' The splitter distance and the Dokumentation flag are stored once per
                      ' printer control, on its first token. mDokumentation is updated so the
                      ' current run uses the new choice.
                      If T = 0 Then
                        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance", .SplitterDistance)
                        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Dokumentation", .Dokumentation)
                        mDokumentation = .Dokumentation
                      End If
                      ' Skips to the next token, so printer controls never reach the edit-field
                      ' Select below.
                      Continue For
                    Case WSRtmNet.Declarations.assControlType.eChkBox
                      Select Case UCase(lCmd(T))
                        Case "AUFFORDERUNG"
                          mData.Aufforderung = WSRtmNet.clsRtm.IntVal(.Result) <> 0
                        Case "POSTVERMERK"
                          mData.Postvermerk = WSRtmNet.clsRtm.IntVal(.Result) <> 0
                      End Select
                      ' The raw checkbox result is stored under the token's name, which InitAssi
                      ' later reads back (e.g. "Aufforderung").
                      WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, lCmd(T), .Result)
                  End Select
                  Select Case .TypeOfControl
                    ' Year and file numbers go only into mData and are not saved to the registry.
                    ' BisDRNr is rebuilt from the register on the next start.
                    Case WSRtmNet.Declarations.assControlType.eEditField
                      Select Case UCase(lCmd(T))
                        Case "JAHR"
                          mData.Jahr = WSRtmNet.clsRtm.IntVal(.Result)
                        Case "VONDRNR"
                          mData.VonDRNr = WSRtmNet.clsRtm.IntVal(.Result)
                        Case "BISDRNR"
                          mData.BisDRNr = WSRtmNet.clsRtm.IntVal(.Result)
                      End Select
                  End Select
                Next T
              End If
            End With
          Next
        Next
      End If
    End With

  End Sub

  ''' <summary>
  ''' ValidationRule works as bit flags. Select Case True takes the first matching branch, so a rule
  ''' with bit 2 set never reaches the plain rule-1 check. Values such as 4 check nothing. The first
  ''' failing control sets ErrObjNr and Msg and ends validation.
  ''' </summary>
  Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
    Dim iRule As Integer
    Dim sRules As String()
    Dim s As WSRtmNet.AssDataExt
    If mThisAssi IsNot Nothing Then
      With mThisAssi.AssiSteps(Page - 1)
        For Each s In .AssiData
          With s
            iRule = .ValidationRule
            Select Case iRule
              Case 0
              Case Else
                Select Case True
                  Case (iRule And 2) = 2
                    ' Bit 2 compares this value with the control at Target (1-based) on the same
                    ' page, and bit 1 also demands a value. Example: rule 3 with 50 here and 40 at
                    ' Target cancels, because 50 > 40. If Target is 0, nothing is checked at all.
                    If .Target > 0 Then
                      If (iRule And 1) = 1 Then If Len(.Result) = 0 Then Cancel = True
                      If WSRtmNet.clsRtm.IntVal(.Result) > WSRtmNet.clsRtm.IntVal(mThisAssi.AssiSteps(Page - 1).AssiData(.Target - 1).Result) Then Cancel = True
                      If Cancel Then ErrObjNr = .Index : Msg = .ValidationMsg : Exit Sub
                    End If
                  Case iRule = 1
                    Select Case .TypeOfControl
                      Case WSRtmNet.Declarations.assControlType.ePrinter
                        ' Rule 1 alone means required: a printer needs a name, numeric fields must
                        ' not be 0, and any other field must not be empty.
                        If Len(s.Druckername) = 0 Then Cancel = True : ErrObjNr = .Index : Msg = .ValidationMsg : Exit Sub
                      Case WSRtmNet.Declarations.assControlType.eEditField
                        If (.Typ = WSRtmNet.Declarations.eEditfieldTypen.typWERT) OrElse (.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN) Then
                          If WSRtmNet.clsRtm.IntVal(.Result) = 0 Then Cancel = True
                        Else
                          If Len(.Result) = 0 Then Cancel = True
                        End If
                        If Cancel Then ErrObjNr = .Index : Msg = .ValidationMsg : Exit Sub
                    End Select
                End Select
            End Select
          End With
        Next
      End With
    End If
  End Sub
  Private Sub Assi_AssReady() Handles Assi.AssReady
    ' Auswertung

    ' Hier geht das Programm so richtig los...

    mPreview = False
    ' Finishing the wizard always prints directly, without preview.
    PrintZUs()

  End Sub

  ''' <summary>
  ''' Prints one E-ZU for each qualifying file in the chosen range, with a progress dialog. CVars is
  ''' reset first, so the Aufforderung and Postvermerk values entered once stay fixed for the whole
  ''' run.
  ''' </summary>
  Private Sub PrintZUs()
    Dim n As Integer
    Dim lAkte As GVDaten.DRAkte
    mInfo = New WSRtmNet.clsProgress
    Dim lSperre As GVDaten.Enums.eSperren
    With mInfo
      .Caption = "Seriendruck E-ZU"
      .InfoText = "Starte den Seriendruck"
      .Go(GoParams, WSRtmNet.clsProgress.ProgressDialogTyp.ProgressBar)
    End With
    GVDaten.Allgemein.CVars = Nothing


    lSperre = If(GVDaten.Allgemein.Schalter.DR1imDR2, GVDaten.Enums.eSperren.DR2, GVDaten.Enums.eSperren.DR1)
    ' The range is inclusive. If VonDRNr is greater than BisDRNr, the loop does not run.
    For n = mData.VonDRNr To mData.BisDRNr

      ' The file key is the number followed by the last two digits of the year, e.g. n = 123 and
      ' Jahr 2023 give "12323".
      lAkte = GVDaten.Allgemein.Register.Akte(lSperre, CStr(n) & Right(CStr(mData.Jahr), 2), True)
      If lAkte IsNot Nothing Then
        If mInfo IsNot Nothing Then mInfo.InfoText = "Ich bearbeite Akte " & lAkte.SchoenDRNr
        ' The check comes after the file is found but before anything prints, so a cancel stops
        ' before the current file.
        If mBreak Then Exit For
        With lAkte
          ' Only files whose ArtAuftrag contains "Z" in any case and that have at least one
          ' Drittschuldner are printed.
          If InStr(UCase(.ArtAuftrag), "Z") > 0 Then
            If .AnzahlDrittschuldner > 0 Then
              ' A new Druck object is made per file and disposed right after printing it.
              mDrucker = New WSRtmNet.Druck(Assi, "Seriendruck E-ZU", mAnzahlDrucke, mPreview, mDevName, mSchacht)
              If GVDaten.Allgemein.CVars Is Nothing Then GVDaten.Allgemein.CVars = New Microsoft.VisualBasic.Collection
              If Not (GVDaten.Allgemein.CVars Is Nothing) Then
                With GVDaten.Allgemein.CVars
                  ' Collection.Add fails on an existing key, so these run-wide flags are added
                  ' only once. Aufforderung and Postvermerk hold "1" or Nothing.
                  If Not .Contains("NOMAKEFORM") Then .Add("1", "NOMAKEFORM")
                  If Not GVDaten.Allgemein.CVars.Contains("AUFFORDERUNG") Then .Add(If(mData.Aufforderung, "1", Nothing), "AUFFORDERUNG")
                  If Not GVDaten.Allgemein.CVars.Contains("POSTVERMERK") Then .Add(If(mData.Postvermerk, "1", Nothing), "POSTVERMERK")
                  If Not .Contains("SERIENDRUCK") Then .Add("1", "SERIENDRUCK")
                  ' The per-file address keys are removed before being added again for the current
                  ' file, for the same reason.
                  If .Contains("ZUSTNAME1") Then .Remove("ZUSTNAME1")
                  If .Contains("ZUSTNAME2") Then .Remove("ZUSTNAME2")
                  If .Contains("ZUSTSTRASSE") Then .Remove("ZUSTSTRASSE")
                  If .Contains("ZUSTORT") Then .Remove("ZUSTORT")
                  If .Contains("DERSCHULDNER") Then .Remove("DERSCHULDNER")
                End With
                ' Only the first Drittschuldner is used as the addressee.
                With .DrittSchuldner(1)
                  GVDaten.Allgemein.CVars.Add(.Name1, "ZUSTNAME1")
                  GVDaten.Allgemein.CVars.Add(.Name2, "ZUSTNAME2")
                  GVDaten.Allgemein.CVars.Add(.Strasse, "ZUSTSTRASSE")
                  GVDaten.Allgemein.CVars.Add(.PLZOrt, "ZUSTORT")
                End With
                GVDaten.Allgemein.CVars.Add(.Schuldner(-1).Adr1Zeile, "DERSCHULDNER")
              End If
              GVDaten.Allgemein.DruckeSeiten(PRTID, mPreview, mDrucker, "Z", lAkte, False, 0, Nothing, 0, False, False, Nothing, mAnzahlDrucke, False, mSchacht, Nothing, .DocPath, Nothing, If(mDokumentation, WSRtmNet.Druck.eCopyTypes.NoCopy, WSRtmNet.Druck.eCopyTypes.NoCopy), -1, False, False, Nothing, Nothing)
              mDrucker.Print(mPreview)
              mDrucker.Dispose()
              mDrucker = Nothing
            End If
          End If
        End With
      End If
    Next

    ' Releases a printer object that is still held once the loop ends.
    If mDrucker IsNot Nothing Then mDrucker.Dispose() : mDrucker = Nothing

    mInfo.Close()
    mInfo.Dispose()
    mInfo = Nothing
  End Sub

  ''' <summary>
  ''' For each command whose ClickID matches, the Prozedur text after its first ":" names a method
  ''' of this class. That method is called by reflection, ignoring case and with no arguments.
  ''' Parameter tokens containing "PREVIEW" set mPreview from their last character, e.g. "PREVIEW=1"
  ''' gives True and "PREVIEW=0" gives False.
  ''' </summary>
  Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
    Dim i, p, u, t As Integer
    Dim s As String
    Dim ls As String() = Nothing
    If mThisAssi IsNot Nothing Then
      t = mThisAssi.Commands.Count - 1
      For i = 0 To t
        With mThisAssi.Commands(i)
          s = .Prozedur
          p = InStr(1, s, ":")
          If p > 0 Then s = Mid(s, p + 1)
          If .ClickID = ID Then
            ls = Split(UCase(.Parameter), "|")
            For u = 0 To UBound(ls)
              If InStr(1, ls(u), "PREVIEW", vbBinaryCompare) > 0 Then
                mPreview = WSRtmNet.clsRtm.IntVal(Right(ls(u), 1)) <> 0
              End If
            Next

            Me.GetType().InvokeMember(s, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.InvokeMethod, Nothing, Me, Nothing)
          End If
        End With
      Next

    End If
  End Sub

  ''' <summary>
  ''' Only sets the flag; PrintZUs stops at its next check.
  ''' </summary>
  Private Sub mInfo_Abbruch(ByRef Cancel As Boolean, ProgressID As Integer) Handles mInfo.Abbruch
    mBreak = True
  End Sub
  Private Sub mInfo_Start(ProgressID As Integer) Handles mInfo.Start
    mBreak = False
  End Sub

  ''' <summary>
  ''' Reacts to the year field (page 1, control 2). CreateTempResults makes ResultInteger read the
  ''' value currently typed. A year not later than GVDatum's year that differs from mData.Jahr
  ''' reloads BisDRNr and writes it into the Target field. A later year only shows a warning and
  ''' leaves mData unchanged.
  ''' </summary>
  Private Sub Assi_AssChange(Page As Integer, Index As Integer) Handles Assi.AssChange
    Select Case Page
      Case 1
        If Index = 2 Then
          Assi.CreateTempResults()
          Dim d As WSRtmNet.AssDataExt = mThisAssi.AssiSteps(Page - 1).AssiData(Index - 1)
          Dim val As Integer = Assi.ResultInteger(Index)
          If mData IsNot Nothing Then
            If val <= WSRtmNet.clsRtm.IntVal(Right(GVDaten.Allgemein.GVDatum, 4)) Then
              With mData
                If .Jahr <> val Then
                  .Jahr = val
                  If GVDaten.Allgemein.Schalter.DR1imDR2 Then
                    .BisDRNr = GVDaten.Allgemein.Register.LetzteAkte(2, .Jahr)
                  Else
                    .BisDRNr = GVDaten.Allgemein.Register.LetzteAkte(1, .Jahr)
                  End If
                  Assi.Text(d.Target) = CStr(.BisDRNr)
                End If
              End With
            Else
              WSRtmNet.clsRtm.WSMsgBox("Der gewählte Jahrgang " & CStr(val) & " liegt in der Zukunft.", "Hinweis", 0, WSRtmNet.Declarations.TDStandardIcon.Warning)
            End If
          End If

        End If
    End Select
  End Sub
End Class
