' Runs a step-by-step assistant that configures an express button or, when mMyID is 80, searches
' the program menu and starts the chosen function. Go opens a frmWSAssistent, and from then on its
' events drive the work. AssInitialize sets the steps and AssLoadPage builds each page. AssChange
' refilters the program list, AssValidate checks input, and AssSaveResults copies it into the
' m-fields. Page 1 picks a program item; for items of config type AppConfig, the Special_ methods
' add a settings page and a printer page, and the last page takes caption, tooltip and height. On
' finish, the values go back through AssiReady as a dictionary that ExtractDefinition can read
' again.
#Region "Imports"
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Workshop.WSRtmNet
Imports QRPrint
#End Region

''' <summary>
''' Implements iSortHelper so that clsQuicksort can sort mPrograms and mIDs together through Compare
''' and Swap.
''' </summary>
Public Class clsExpressConfig
  Inherits WSClass
  Implements iSortHelper

#Region "Private Deklarationen"
  Private Const FRMERSTELLTVON As String = "Jürgen Tallenix"
  Private Const FRMRELEASE As String = "1.00"
  Private Const FRMDATE As String = "28.11.2018"

  ''' <summary>
  ''' Page numbers and element indexes for the assistant share one enum, so values repeat: pg* are
  ''' page numbers, c* are how many elements a page variant creates, and f* are element indexes
  ''' within it. Element 2 is the main choice in every page-2 variant (text code, delivery grid,
  ''' protocol grid, Kombibrief). That is why Special_Validate and Special_SaveResults read it
  ''' through fAngabenKuerzel for all of them.
  ''' </summary>
  Private Enum eSpecialAssi
    ''' <summary>
    ''' Step count once the AppConfig pages are added: selection, settings, printer, description.
    ''' </summary>
    cSeiten = 4
    pgAuswahl = 1
    pgAngaben = 2
    pgDrucker = 3
    pgBeschreibung = 4

    cfAuswahl = 2
    fAuswahlFind = 1
    fAuswahlListe = 2

    cfBeschreibung = 3
    fBeschreibungCaption = 1
    fBeschreibungToolTip = 2
    fBeschreibungHeight = 3

    cfAngaben = 8
    fAngabenNoConfig = 1
    fAngabenKuerzel = 2
    fAngabenEmpfaenger = 3
    fAngabenHinweis = 4
    fAngabenAdressNr = 5
    fAngabenSofortDruck = 6
    ''' <summary>
    ''' The copy checkbox is stored in mDINA3, so for message programs that field means a second
    ''' copy rather than A3 printing.
    ''' </summary>
    fAngabenKopie = 7
    fAngabenVersandArt = 8

    cfZUDruck = 4
    fZUDruckDummy = 1
    fZUDruckArt = 2
    fZUDruckEmpfaenger = 3
    fZUDruckSofortDruck = 4

    cfProtokoll = 3
    fProtokollDummy = 1
    fProtokollTyp = 2
    fProtokollSofortDruck = 3

    cfKombiBrief = 2
    fKombiBriefDummy = 1
    fKombiBriefID = 2

    cfDrucker = 3
    fDruckerName = 1
    fDruckerDuplex = 2
    fDruckerA3 = 3
  End Enum

  ''' <summary>
  ''' Set from GoParams in Go; the value 80 switches every handler into the one-page menu search,
  ''' which starts the program instead of raising AssiReady.
  ''' </summary>
  Private mMyID As Integer
  Private ReadOnly mShowAll As Boolean

  ''' <summary>
  ''' Program item chosen on page 1, created in AssSaveResults; its ConfigType decides whether the
  ''' middle pages go through the Special_ methods. It is cleared again when the assistant
  ''' terminates.
  ''' </summary>
  Private ConfigItem As ProgItem

  ''' <summary>
  ''' Starts as the constructor's Typ so that page 1 preselects the current action, and is replaced
  ''' when page 1 is saved.
  ''' </summary>
  Private mProgID As Integer
  Private mCaption As String
  Private mTooltip As String
  Private mOwner As Object

  ''' <summary>
  ''' Filled by Special_Validate when the message text code is found, and used as defaults on the
  ''' description page.
  ''' </summary>
  Private mDefCaption As String
  Private mDefToolTip As String
  Private ReadOnly mDialogCaption As String

  ''' <summary>
  ''' Maximum length of both description fields; it stays 30 until TooltipLength receives a positive
  ''' value.
  ''' </summary>
  Private mMaxTooltipLength As Integer
  ''' <summary>
  ''' %1 is replaced through InsertMsg with the kind of document, for example "die Verfügung".
  ''' </summary>
  Private Const HELPNACHR As String = "Wählen Sie diese Option, wird %1 sofort gedruckt," + vbCr + _
          "das Nachrichtenfenster wird nicht geöffnet"
  ''' <summary>
  ''' Split at "|" into eight list rows: row 1 is "(kein)" and row n+1 stands for recipient code -n,
  ''' so code -3 belongs to row 4.
  ''' </summary>
  Private Const EMPFAENGERAUSWAHL = "(kein)|-1 = Gläubiger|-2 = Gläubigervertreter|-3 = Schuldner|" + _
                                    "-4 = Schuldnervertreter|" + _
                                    "-5 = Zahlungsempfänger|-6 = Kostenschuldner|-7 = Drittschuldner"

  ''' <summary>
  ''' Read once at construction; when the shipping is fax, it becomes the printer.
  ''' </summary>
  Private ReadOnly mFaxTreiber As String
  ''' <summary>
  ''' Parallel arrays filled by LoadProtokolle: grid row r, counted from 1, shows mProtokolle(r-1)
  ''' and stands for protocol ID mPrtID(r-1).
  ''' </summary>
  Private mPrtID() As Integer, mProtokolle() As String

  '' Daten der Programme, können mit der Suche verändert werden.
  Private mVersandArt As eNachrichtenVersand
  ''' <summary>
  ''' Set from the "only call the message program" box; when true, CreateDefinitions writes no keys.
  ''' </summary>
  Private mNoConfig As Boolean
  ''' <summary>
  ''' The main choice: a text code or Kombibrief ID as typed, or for form printing a protocol ID,
  ''' which only holds the grid row until Special_SaveResults converts it.
  ''' </summary>
  Private mData As String
  ''' <summary>
  ''' Recipient code as text: "0" for none, or a negative value for a party role from
  ''' EMPFAENGERAUSWAHL.
  ''' </summary>
  Private mEmpfaenger As String
  Private mNummer As String
  Private mSofortDruck As Boolean
  Private mDruckerName As String
  Private mSchacht As Integer
  ''' <summary>
  ''' Either 512 (duplex on) or 0 (off), written by the printer page or from the message options.
  ''' </summary>
  Private mDuplex As Integer
  ''' <summary>
  ''' The printer page writes this back only for form programs, so the copy flag that message
  ''' programs keep here survives.
  ''' </summary>
  Private mDINA3 As Boolean
  ''' <summary>
  ''' Button height as option row 1 to 3; a negative value hides the height choice and leaves the
  ''' value unchanged.
  ''' </summary>
  Private mHeight As Integer

  ''' <summary>
  ''' Declared WithEvents so that the Assi_ handlers below receive its events; created in Go and
  ''' disposed in DisposeWS.
  ''' </summary>
  Private WithEvents Assi As frmWSAssistent
  ''' <summary>
  ''' Parallel to mPrograms and sorted with it, so mIDs(i) is the program ID of list row i+1.
  ''' </summary>
  Private mIDs() As ProgIDs
  Private mPrograms() As String

#End Region

#Region "Konstruktion/Destruktion"
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Takes the button's current settings; a Nothing Definition leaves the defaults set here, and a
  ''' negative Height suppresses the height choice on the last page.
  ''' </summary>
  Public Sub New(ByVal DialogCaption As String, ByVal Caption As String, ByVal Tooltip As String, _
                 ByVal Height As Integer,
                 ByVal Typ As ProgIDs, ByVal Definition As Dictionary(Of String, Object), ByVal ShowAll As Boolean)
    mMaxTooltipLength = 30
    mShowAll = ShowAll
    mCaption = Caption
    mTooltip = Tooltip
    mProgID = Typ
    mDialogCaption = DialogCaption
    ' Printing is the default; ExtractDefinition runs afterwards, so a stored VersandArt replaces
    ' it.
    mVersandArt = eNachrichtenVersand.nvDrucken
    mHeight = Height
    mFaxTreiber = Allgemein.Options.Allgemein.FaxTreiber

    ExtractDefinition(Definition)
  End Sub

  ''' <summary>
  ''' Returns OK however the assistant ends; the actual result arrives through AssiReady or
  ''' AssiTerminate.
  ''' </summary>
  Public Overrides Function Go(GoParams As GoParams) As DialogResult
    MyBase.Go(GoParams)
    ' mMyID and mOwner must be set before the assistant starts, since its event handlers branch on
    ' mMyID.
    mMyID = GoParams.ProgID.ID
    mOwner = GoParams.Owner

    Assi = New frmWSAssistent
    Assi.Go(New GoParams(New ProgItem(mMyID), Nothing, Nothing, mOwner, wsIcons.eIcons.NOICON, Nothing))

    Return DialogResult.OK
  End Function

#End Region

#Region "Eigenschaften/Methoden"
  Public Property TooltipLength() As Integer
    Get
      Return mMaxTooltipLength
    End Get
    Set(ByVal Value As Integer)
      ' Values of zero or below are ignored and keep the previous length.
      If Value > 0 Then mMaxTooltipLength = Value
    End Set
  End Property

  Private Function FindItems(Optional ByVal Filter As String = Nothing) As String()
    ' The program items of the main window whose texts hold every word of the filter, sorted by
    ' name; mIDs keeps each row's program ID.
    Dim Namen As New List(Of String), IDs As New List(Of ProgIDs)
    For Each Item As ProgItem In WSStart.MainForm.ProgItems.Values
      ' "&" access-key markers are removed so that they neither appear in the list nor break the
      ' word search.
      Dim Name As String = Replace(If(Len(Item.MenuCaption) > 0, Item.MenuCaption, Item.Caption), "&", "")
      Dim Text As String = UCase(Name & " " & Item.Caption & " " & Item.ToolTipText & " " & Item.KeyWords)
      ' The filter is upper-cased and split at spaces, and every word must occur in the combined
      ' text. A Nothing or blank filter yields one empty word, which InStr finds at position 1, so
      ' every item passes. Names that are empty or "-" are skipped. Example: "KOMBI BRIEF" matches
      ' any item whose texts hold both words, in either order.
      If Len(Name) > 0 AndAlso Name <> "-" AndAlso Split(UCase(Trim(Filter)), " ").All(Function(Wort) InStr(Text, Wort) > 0) Then
        Namen.Add(Name)
        IDs.Add(CType(Item.ID, ProgIDs))
      End If
    Next
    mPrograms = Namen.ToArray
    mIDs = IDs.ToArray
    ' clsQuicksort calls back into Compare and Swap on Me, which keeps mIDs in step with
    ' mPrograms.
    Using Sortierung As New clsQuicksort
      Sortierung.Quicksort(0, UBound(mPrograms), Me)
    End Using
    Return mPrograms
  End Function

  ''' <summary>
  ''' Builds a fresh dictionary for AssiReady using the same keys that ExtractDefinition reads, so a
  ''' saved configuration can be fed back into the constructor. It stays empty when the item needs
  ''' no configuration or mNoConfig is set.
  ''' </summary>
  Private Sub CreateDefinitions(ByRef Definition As Dictionary(Of String, Object))
    Definition = New Dictionary(Of String, Object)
    With Definition
      Select Case ConfigItem.ConfigType
        Case ProgItem.ConfigTypes.NoConfig '' Nichts
        Case Else
          If Not mNoConfig Then
            .Add("Data", mData)
            .Add("Empfaenger", mEmpfaenger)
            .Add("Nummer", mNummer)
            .Add("Sofortdruck", mSofortDruck)
            .Add("Druckername", mDruckerName)
            .Add("Schacht", mSchacht)
            .Add("Duplex", mDuplex)
            .Add("DINA3", mDINA3)
            .Add("VersandArt", mVersandArt)
          End If
      End Select

    End With
  End Sub

  Private Sub ExtractDefinition(ByRef Definition As Dictionary(Of String, Object))
    If Definition IsNot Nothing Then
      ' With Resume Next, a missing key or a bad value skips only that one field, which keeps its
      ' default, so a partial dictionary still loads.
      On Error Resume Next
      mData = Definition.Item("Data").ToString

      mEmpfaenger = Definition.Item("Empfaenger").ToString
      mNummer = Definition.Item("Nummer").ToString

      ' The flags are stored as values whose integer form is tested for nonzero.
      mSofortDruck = IntVal(Definition.Item("Sofortdruck")) <> 0

      mDruckerName = Definition.Item("Druckername").ToString
      mSchacht = IntVal(Definition.Item("Schacht").ToString)
      mDuplex = IntVal(Definition.Item("Duplex").ToString)

      mDINA3 = IntVal(Definition.Item("DINA3").ToString) <> 0

      ' Turns the stored text back into the shipping enum.
      mVersandArt = CInt(Definition.Item("VersandArt").ToString)

      On Error GoTo 0

    End If
  End Sub

  ''' <summary>
  ''' Builds page 2 (settings, which depend on mProgID) and page 3 (printer) for AppConfig items;
  ''' Titel and Hilfe are returned by reference for the page header.
  ''' </summary>
  Private Sub Special_LoadPage(ByVal Page As Integer,
                               ByRef Titel As String, _
                               ByRef Hilfe As String)
    Dim Tmp As String

    With Assi
      Select Case Page
        Case eSpecialAssi.pgAngaben
          Select Case mProgID
            Case ProgIDs.NachrStandard, ProgIDs.NachrVerfuegung, ProgIDs.NachrZettel
              Titel = "Auswahl des Nachrichtentextes"
              Hilfe = "Wählen Sie ein Textkürzel und nehmen Sie weitere Einstellungen vor"
              .Elemente = eSpecialAssi.cfAngaben
              .CreateCheckbox(eSpecialAssi.fAngabenNoConfig, _
                              "&Nur das Nachrichtenprogramm aufrufen", mNoConfig, Nothing, Nothing)
              With .Data(eSpecialAssi.fAngabenKuerzel)
                .TypeOfControl = assControlType.eEditField
                .Caption = "Te&xtkürzel:"

                ' Links the field to a lookup in the Texte database, which the help text offers on
                ' F3.
                .Extensions = "@1" & DBs.DBs.Texte.DBName & ":" & _
                              CStr(DBs.DBs.Texte.Control.IndexNr(1)) & ":Nachrichtentexte:0=" & CStr(1)

                .Hilfe = "Geben Sie hier ein Textkürzel ein (F3 = Datenbankzugriff)"
                .MaxLength = DBs.DBs.KuerzelLength
                .Result = mData
              End With

              With .Data(eSpecialAssi.fAngabenEmpfaenger)
                ' For Verfügung and Zettel, the recipient slot becomes an empty label, which keeps
                ' the element numbering fixed.
                If mProgID = ProgIDs.NachrVerfuegung OrElse mProgID = ProgIDs.NachrZettel Then
                  .TypeOfControl = assControlType.eLabel
                Else
                  .TypeOfControl = assControlType.eListBox
                  .Caption = "E&mpfänger:"
                  .Hilfe = vbCr + "Wählen Sie hier einen Empfänger für das Schreiben aus"

                  .Data = Split(EMPFAENGERAUSWAHL, "|")
                  ' Example: a stored "-2" selects row 3 ("-2 = Gläubigervertreter"); "0" or no
                  ' value selects row 1.
                  If IntVal(mEmpfaenger) < 0 Then
                    .Result = CStr(-IntVal(mEmpfaenger) + 1)
                  Else
                    .Result = "1"
                  End If
                  .UseWidth = 3500
                End If
              End With

              ' "oder..." sits between the recipient list and the address number because
              ' Special_Validate requires exactly one of the two.
              With .Data(eSpecialAssi.fAngabenHinweis)
                .TypeOfControl = assControlType.eLabel
                If mProgID = ProgIDs.NachrStandard Then
                  .Caption = "oder..."
                Else
                  .Caption = Nothing
                End If
              End With
              With .Data(eSpecialAssi.fAngabenAdressNr)
                If mProgID = ProgIDs.NachrStandard Then
                  .TypeOfControl = assControlType.eEditField
                  .Extensions = "@1" & DBs.DBs.Adressen.DBName & ":" & _
                                CStr(DBs.DBs.Adressen.Control.IndexNr(DBs.DBs.fAdrNummer)) & _
                                ":Stammadressen:0=" & CStr(DBs.DBs.fAdrNummer)
                  .MaxLength = DBs.DBs.AdressNrLength
                  .ShowUpDown = False
                  .Caption = "&Nr. aus Adress-DB:"
                  .Hilfe = vbCr + "Geben Sie hier die Nummer einer Adresse aus der Adress-" + vbCr + _
                           "Datenbank an (F3 = Datenbankzugriff)"
                  ' With no stored number, the field keeps its empty default.
                  If Len(mNummer) > 0 Then .Result = mNummer
                Else
                  .TypeOfControl = assControlType.eLabel
                End If
              End With

              ' Works on a copy so that the constant's %1 placeholder stays intact for later
              ' calls.
              Tmp = HELPNACHR
              Select Case mProgID
                Case ProgIDs.NachrStandard
                  InsertMsg(Tmp, 1, "die Nachricht")
                Case ProgIDs.NachrVerfuegung
                  InsertMsg(Tmp, 1, "die Verfügung")
                Case ProgIDs.NachrZettel
                  InsertMsg(Tmp, 1, "der Zettel")
              End Select

              .CreateCheckbox(eSpecialAssi.fAngabenSofortDruck, _
                              "S&ofort ausdrucken", mSofortDruck, Nothing, _
                              vbCr + Tmp)

              .CreateCheckbox(eSpecialAssi.fAngabenKopie, _
                                "Z&weites Exemplar (Kopie) drucken", mDINA3, Nothing, Nothing)

              If mProgID = ProgIDs.NachrStandard Then
                With .Data(eSpecialAssi.fAngabenVersandArt)
                  .TypeOfControl = assControlType.eOptionButton
                  .Caption = "Versandart wählen~" + _
                             "&1. Versand per Post|" + _
                             "&2. Versand per Fax|" + _
                             "&3. Versand per E-Mail"
                  .Columns = 1
                  ' Option row n stands for enum value n-1; Special_SaveResults subtracts the 1
                  ' again.
                  .Result = CStr(CInt(mVersandArt) + 1)
                End With
              End If

            Case ProgIDs.FormularDruckZU
              Titel = "Auswahl einer Zustellung"
              Hilfe = "Wählen Sie eine Zustellung aus und nehmen Sie weitere Einstellungen vor"
              .Elemente = eSpecialAssi.cfZUDruck
              ' Must run before ProtokollZeile, which looks up the stored ID in the mPrtID filled
              ' here.
              LoadProtokolle(ProgIDs.FormularDruckZU)

              With .Data(eSpecialAssi.fZUDruckArt)
                .TypeOfControl = assControlType.eDatengrid
                .Hilfe = "Wählen Sie eine Zustellung"

                .Data = mProtokolle
                .UseHeight = 1800
                .UseWidth = -1
                .Result = ProtokollZeile()
              End With

              With .Data(eSpecialAssi.fZUDruckEmpfaenger)
                .TypeOfControl = assControlType.eListBox
                .Data = Split(EMPFAENGERAUSWAHL, "|")

                ' Abs plus 1 maps "0" to row 1 and "-4" to row 5.
                .Result = CStr(Math.Abs(IntVal(mEmpfaenger)) + 1)

                .Hilfe = vbCr + "Wählen Sie einen Zustelladressaten aus"
              End With

              .CreateCheckbox(eSpecialAssi.fZUDruckSofortDruck, _
                              "S&ofort ausdrucken", mSofortDruck, vbNullString, _
                              vbCr + "Wählen Sie diese Option, wird die Zustellung sofort " + _
                              "gedruckt, das Fenster Protokolldruck wird nicht geöffnet")
            Case ProgIDs.FormularDruck
              Titel = "Wählen Sie ein Protokoll aus"
              .Elemente = eSpecialAssi.cfProtokoll
              LoadProtokolle(ProgIDs.FormularDruck)

              With .Data(eSpecialAssi.fProtokollTyp)
                .TypeOfControl = assControlType.eDatengrid
                .Hilfe = "Wählen Sie ein Protokoll aus"
                .UseHeight = 2400
                .UseWidth = -1

                .Data = mProtokolle
                .Result = ProtokollZeile()
              End With

              .CreateCheckbox(eSpecialAssi.fProtokollSofortDruck, _
                              "S&ofort ausdrucken", mSofortDruck, vbNullString, _
                              vbCr + "Wählen Sie diese Option, wird das Protokoll sofort " + _
                              "gedruckt, das Fenster Protokolldruck wird nicht geöffnet")

            Case ProgIDs.NachrKombiBriefe
              Titel = "Wählen Sie einen Kombibrief aus"

              .Elemente = eSpecialAssi.cfKombiBrief
              With .Data(eSpecialAssi.fKombiBriefID)
                .TypeOfControl = assControlType.eEditField

                .Extensions = "@1" & DBs.DBs.Kombibriefe.DBName & ":" & _
                              CStr(DBs.DBs.Kombibriefe.IndexNr(1)) & ":Kombibriefe:0=" & CStr(1)

                .MaxLength = DBs.DBs.Kombibriefe.Control.Feld(1).Laenge
                .Hilfe = "Wählen Sie einen Kombibrief aus (F3 = Datenbankzugriff)"
                .Caption = "&Kombibrief:"
                .Result = mData
              End With
          End Select
        ' Depends on mVersandArt and mDINA3, both saved from page 2.
        Case eSpecialAssi.pgDrucker
          Titel = "Druckerauswahl"
          Hilfe = "Wählen Sie einen Drucker und treffen Sie weitere Einstellungen"
          .Elemente = eSpecialAssi.cfDrucker
          With .Data(eSpecialAssi.fDruckerName)
            .TypeOfControl = assControlType.ePrinter
            Select Case mVersandArt
              Case eNachrichtenVersand.nvFax
                ' For fax without a copy, no printer is chosen; with a copy, the printer is used
                ' for the copy.
                If mDINA3 Then
                  .Hilfe = "Wählen Sie einen Drucker für die Kopie aus"
                Else
                  .TypeOfControl = assControlType.eNothing
                End If
              Case eNachrichtenVersand.nvDrucken
                .Hilfe = "Wählen Sie einen Drucker und einen Druckerschacht aus"
              Case eNachrichtenVersand.nveMail
                .Hilfe = "Wählen Sie einen Drucker für die Kopie bzw. wenn die E-Mail " & _
                         "nicht erzeugt werden kann"
            End Select

            .Result = mDruckerName
            .Result2 = CStr(mSchacht)
          End With
          ' The same fax-without-copy case replaces the duplex checkbox with a note that nothing
          ' needs to be set.
          If mVersandArt = eNachrichtenVersand.nvFax AndAlso mDINA3 = False Then
            With .Data(eSpecialAssi.fDruckerDuplex)
              .TypeOfControl = assControlType.eLabel
              .IconID = wsIcons.eIcons.OK
              .Caption = "Keine Einstellungen auf dieser Seite erforderlich. " + _
                        "Klicken Sie " + """" & OptText(StandardText(StringIDs.OK)) & """."
            End With
          Else
            .CreateCheckbox(eSpecialAssi.fDruckerDuplex, _
                            "D&uplex", mDuplex <> 0, Nothing, vbCr + _
                            "Wählen Sie diese Option um den beidseitigen Druck der Nachricht einzuschalten")
          End If
          ' Only form programs get the A3 option; for messages, mDINA3 holds the copy flag.
          If mProgID = ProgIDs.FormularDruck OrElse mProgID = ProgIDs.FormularDruckZU Then
            .CreateCheckbox(eSpecialAssi.fDruckerA3, _
                            "DIN A&3-Druck", mDINA3, Nothing, vbCr + _
                            "Sie können den DIN A3-Druck aktivieren, wenn dies Ihr Drucker unterstützt")
          End If
      End Select
    End With
  End Sub

  ''' <summary>
  ''' Sets Msg and ErrObjNr for each failed check; Assi_AssValidate then derives the final Cancel
  ''' from ErrObjNr.
  ''' </summary>
  Private Sub Special_Validate(ByVal Page As Integer,
                               ByRef Cancel As Boolean, _
                               ByRef Msg As String, _
                               ByRef ErrObjNr As Integer)
    Dim EmpTyp As String = String.Empty
    Dim Nr As String = String.Empty
    Dim text As String = String.Empty
    Dim rec As clsWSRecord = Nothing
    With Assi
      Select Case Page
        Case eSpecialAssi.pgAngaben
          ' No checks are made when element 1, the "only call the program" box for messages, is
          ' ticked.
          If .ResultValue(eSpecialAssi.fAngabenNoConfig) = 0 Then
            ' Element 2 holds the main choice in every variant; for the grids, a row value of 0
            ' means nothing is selected.
            With .Data(eSpecialAssi.fAngabenKuerzel)
              Select Case mProgID
                Case ProgIDs.NachrStandard, ProgIDs.NachrVerfuegung, ProgIDs.NachrZettel
                  If Len(.Result) = 0 Then
                    text = "Textkürzel"
                    Cancel = True
                  End If
                Case ProgIDs.FormularDruck
                  If IntVal(.Result) = 0 Then
                    Cancel = True
                    text = "Protokoll"
                  End If
                Case ProgIDs.FormularDruckZU
                  If IntVal(.Result) = 0 Then
                    Cancel = True
                    text = "e Zustellung"
                  End If
                Case ProgIDs.NachrKombiBriefe
                  If Len(.Result) = 0 Then
                    Cancel = True
                    ' text carries the article ending, so "ein" + "en Kombibrief" reads "einen
                    ' Kombibrief".
                    text = "en Kombibrief"
                  End If
              End Select

              If Cancel Then
                Msg = "Sie müssen ein" + text + " auswählen"
                ErrObjNr = eSpecialAssi.fAngabenKuerzel
              End If
            End With

            If mProgID = ProgIDs.NachrStandard OrElse mProgID = ProgIDs.NachrVerfuegung OrElse _
                mProgID = ProgIDs.NachrZettel Then
              text = .Result(eSpecialAssi.fAngabenKuerzel)
              If Len(text) > 0 Then
                ' Looks up the code in index 1 of Texte; the code and field 2 of the record become
                ' the defaults for the description page.
                rec = DBs.DBs.Texte.Records.Index(1).FindRecord(text, Nothing, Nothing, False)
                If rec IsNot Nothing Then
                  mDefCaption = text
                  mDefToolTip = rec.Fields(2)

                  rec = Nothing
                Else
                  Msg = "Der Text mit dem Kürzel """ + text + """ existiert nicht"
                  Cancel = True
                  ErrObjNr = eSpecialAssi.fAngabenKuerzel
                End If
              End If

              If Not Cancel Then
                If mProgID = ProgIDs.NachrStandard Then
                  EmpTyp = .Result(eSpecialAssi.fAngabenEmpfaenger)
                  Nr = .Result(eSpecialAssi.fAngabenAdressNr)

                  ' Exactly one source is allowed. Example: row 3 together with number "17" fails
                  ' the first test, and row 1 with no number fails the second.
                  If Len(Nr) > 0 AndAlso IntVal(EmpTyp) > 1 Then
                    Cancel = True
                    Msg = "Sie dürfen nur einen Empfänger ODER eine " + _
                          "Nummer aus der Adressdatenbank angeben"
                    ErrObjNr = eSpecialAssi.fAngabenEmpfaenger

                  ElseIf Len(Nr) = 0 AndAlso Val(EmpTyp) < 2 Then
                    Cancel = True
                    Msg = "Sie müssen einen Empfänger ODER eine " + _
                          "Nummer aus der Adressdatenbank angeben"
                    ErrObjNr = eSpecialAssi.fAngabenEmpfaenger
                  End If
                End If
              End If
            ElseIf mProgID = ProgIDs.FormularDruckZU AndAlso Not Cancel Then
              EmpTyp = .Result(eSpecialAssi.fZUDruckEmpfaenger)
              If Val(EmpTyp) < 2 Then
                Cancel = True
                Msg = "Sie müssen einen Empfänger / Zustelladressaten auswählen"
                ErrObjNr = eSpecialAssi.fZUDruckEmpfaenger
              End If
            End If
          End If

        Case eSpecialAssi.pgDrucker
          ' The printer page cannot pass without a printer name.
          If Len(.Data(eSpecialAssi.fDruckerName).Druckername) = 0 Then
            Cancel = True
            Msg = "Sie müssen einen Drucker auswählen"
            ErrObjNr = eSpecialAssi.fDruckerName
          End If


      End Select
    End With
  End Sub

  ''' <summary>
  ''' Page 1 (called from AssSaveResults for AppConfig items) grows the assistant to four named
  ''' steps; page 2 saves the settings and page 3 the printer choice.
  ''' </summary>
  Private Sub Special_SaveResults(ByVal Page As Integer)
    Dim EmpTyp As String, Nr As String

    With Assi
      Select Case Page
        Case 1
          .AnzahlSchritte = eSpecialAssi.cSeiten
          .Schritt(eSpecialAssi.pgAngaben) = "Einstellungen"
          .Schritt(eSpecialAssi.pgDrucker) = "Drucker"
          .Schritt(eSpecialAssi.pgBeschreibung) = "Beschreibung"

        Case eSpecialAssi.pgAngaben
          mNoConfig = .ResultBoolean(eSpecialAssi.fAngabenNoConfig)
          ' Element 2 in whichever variant is shown; for the grids this is a row number, converted
          ' below.
          mData = .Result(eSpecialAssi.fAngabenKuerzel)
          Select Case mProgID
            Case ProgIDs.NachrStandard, ProgIDs.NachrVerfuegung, ProgIDs.NachrZettel
              If mProgID = ProgIDs.NachrStandard Then
                EmpTyp = .Result(eSpecialAssi.fAngabenEmpfaenger)
                Nr = .Result(eSpecialAssi.fAngabenAdressNr)

                If IntVal(EmpTyp) > 1 Then
                  ' Example: list row 4 is stored as "-3". The address number is cleared because
                  ' only one of the two may be set; otherwise mEmpfaenger keeps its previous
                  ' value.
                  mEmpfaenger = CStr(-IntVal(EmpTyp) + 1)
                  mNummer = Nothing
                Else
                  mNummer = Nr
                End If
              End If

              mSofortDruck = .ResultBoolean(eSpecialAssi.fAngabenSofortDruck)
              mDINA3 = .ResultBoolean(eSpecialAssi.fAngabenKopie)
              ' Verfügung and Zettel have no shipping option, so the Else branch below sets
              ' printing for them.
              mVersandArt = CInt(.ResultValue(eSpecialAssi.fAngabenVersandArt) - 1)
              If mProgID = ProgIDs.NachrStandard Then
                ' Fax uses the configured fax driver, or the default printer when none is set.
                Select Case mVersandArt
                  Case eNachrichtenVersand.nvFax
                    If Len(mFaxTreiber) > 0 Then
                      mDruckerName = mFaxTreiber
                    Else
                      mDruckerName = GetDefaultPrinter(mSchacht)
                    End If

                  Case eNachrichtenVersand.nvDrucken, eNachrichtenVersand.nveMail
                    ' A printer already chosen, from a stored configuration or an earlier visit to
                    ' the printer page, is kept; otherwise the message options supply printer,
                    ' tray and duplex.
                    If Len(mDruckerName) = 0 Then
                      With Allgemein.Options.EinstellungenNachrichten
                        mDruckerName = .Drucker
                        mSchacht = .Schacht
                        If .Duplex Then
                          mDuplex = 512
                        Else
                          mDuplex = 0
                        End If
                      End With
                    End If
                End Select
              Else
                mDruckerName = GetDefaultPrinter(mSchacht)
                mVersandArt = eNachrichtenVersand.nvDrucken
              End If

            Case ProgIDs.FormularDruckZU
              ' List row back to code: row 1 gives "0" and row 5 gives "-4".
              mEmpfaenger = CStr(-.ResultValue(eSpecialAssi.fZUDruckEmpfaenger) + 1)
              mSofortDruck = .ResultBoolean(eSpecialAssi.fZUDruckSofortDruck)
              ' Grid row r becomes protocol ID mPrtID(r-1); example: row 2 with mPrtID {5, 17, 9}
              ' gives "17".
              mData = CStr(mPrtID(IntVal(mData) - 1))

            Case ProgIDs.FormularDruck
              mEmpfaenger = "0"
              mSofortDruck = .ResultBoolean(eSpecialAssi.fProtokollSofortDruck)
              mData = CStr(mPrtID(IntVal(mData) - 1))

            Case ProgIDs.NachrKombiBriefe
              mEmpfaenger = "0"
          End Select

        Case eSpecialAssi.pgDrucker
          With .Data(eSpecialAssi.fDruckerName)
            mDruckerName = .Result
            mSchacht = IntVal(.Result2)
          End With
          If .ResultBoolean(eSpecialAssi.fDruckerDuplex) Then
            mDuplex = 512
          Else
            mDuplex = 0
          End If

          ' A3 is saved only for form programs, so the copy flag set on page 2 for messages is not
          ' overwritten.
          If mProgID = ProgIDs.FormularDruck OrElse mProgID = ProgIDs.FormularDruckZU Then
            mDINA3 = .ResultBoolean(eSpecialAssi.fDruckerA3)
          End If
      End Select
    End With
  End Sub

  ''' <summary>
  ''' The list row (from 1) of the stored protocol ID. An ID of zero or one no longer listed gives the
  ''' first row.
  ''' </summary>
  Private Function ProtokollZeile() As String
    If Val(mData) > 0 Then
      For i As Integer = 0 To UBound(mPrtID)
        ' Example: mData "17" with mPrtID {5, 17, 9} returns "2".
        If mPrtID(i) = Val(mData) Then Return CStr(i + 1)
      Next i
    End If
    Return "1"
  End Function

  ''' <summary>
  ''' Protocol IDs listed under "Exclude" in the user's registry key PROG_ID\Protokolldruck,
  ''' separated by "|", are hidden. The rest of the visible protocols are read in name order,
  ''' restricted to delivery or non-delivery protocols by ProgID.
  ''' </summary>
  Private Sub LoadProtokolle(ByVal ProgID As ProgIDs)
    Dim rd As WSDatareader, i As Integer, Str As String, tmp() As String = Nothing, Records As Integer
    Dim Key = PROG_ID & "\Protokolldruck"

    tmp = Split(RegLesen(HKeys.HKEY_CURRENT_USER, Key, "Exclude"), "|")

    mProtokolle = Nothing
    Str = "SELECT * FROM Protokoll WHERE Visible = True"

    If ProgID = ProgIDs.FormularDruckZU Then
      Str = Str + " AND Zustellung = True"
    ElseIf ProgID = ProgIDs.FormularDruck Then
      Str = Str + " AND Zustellung = False"
    End If

    Str = Str + " ORDER BY Protokollname"

    rd = WSAllgemeinCode.OpenWorkshopMDB(Str, Nothing, Nothing, Nothing, False, Records)

    If rd IsNot Nothing Then
      With rd
        ' The arrays are sized to the full record count; since i advances only for kept rows,
        ' excluded rows leave empty slots at the end.
        ReDim mProtokolle(Records - 1)
        ReDim mPrtID(Records - 1)

        i = 0
        ' The current row is processed before Read is called, so this relies on the reader from
        ' OpenWorkshopMDB already standing on the first row.
        Do
          If Array.IndexOf(tmp, .Item("ID").ToString) < 0 Then
            mProtokolle(i) = .Item("ProtokollName").ToString
            mPrtID(i) = IntVal(.Item("ID").ToString)
            i += 1
          End If
        Loop While .Read

      End With
    End If
  End Sub
  ''' <summary>
  ''' Sort callback for clsQuicksort: orders the list rows by name, using the VB string comparison
  ''' operators on mPrograms.
  ''' </summary>
  Function Compare(Vergleich As Integer, Pivot As Integer, PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare
    If mPrograms(Vergleich) < mPrograms(Pivot) Then
      Return eCompareResults.Kleiner
    ElseIf mPrograms(Vergleich) > mPrograms(Pivot) Then
      Return eCompareResults.Groesser
    Else
      Return eCompareResults.Gleich
    End If
  End Function
  ''' <summary>
  ''' Swaps both arrays so that every program ID stays with its name.
  ''' </summary>
  Sub Swap(v1 As Integer, v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
    Dim Str As String = mPrograms(v1)

    mPrograms(v1) = mPrograms(v2)
    mPrograms(v2) = Str

    Dim id As ProgIDs = mIDs(v1)
    mIDs(v1) = mIDs(v2)
    mIDs(v2) = id
  End Sub
  WriteOnly Property Suchbegriff() As Object Implements iSortHelper.Suchbegriff
    Set(ByVal value As Object)
    End Set
  End Property

#End Region

#Region "Private Ereignisse"
  ''' <summary>
  ''' Releases the assistant and drops the owner reference when this object is disposed.
  ''' </summary>
  Private Sub clsExpressConfig_DisposeWS() Handles Me.DisposeWS
    If Assi IsNot Nothing Then
      Assi.Dispose()
      Assi = Nothing
    End If
    mOwner = Nothing
  End Sub

#End Region

#Region "Events Assistent"

  ''' <summary>
  ''' The menu search runs as one step with a hidden step list. The express configuration starts
  ''' with two steps, which AssSaveResults widens to four for AppConfig items.
  ''' </summary>
  Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
    If Assi IsNot Nothing Then
      With Assi
        .Owner = Me
        If mMyID = 80 Then
          .RegistryName = "AssMenueSuche"
          .AnzahlSchritte = 1
          .Schritt(1) = "Aktion wählen"
          .OkayText = "Aufrufen (F10)"
          .FormCaption = "Suche im Menü"
          .FormHelpContextID = mMyID
          .ZeigSchritte = False
          .Symbol = wsIcons.eIcons.SUCHEN
        Else
          .RegistryName = "AssExpressConfig"
          .AnzahlSchritte = 2
          .Schritt(1) = "Aktion wählen"
          .Schritt(2) = "Beschreibung"
          .FormCaption = mDialogCaption
          .FormHelpContextID = 91111
          .Symbol = wsIcons.eIcons.EXPRESSFUNKTIONEN
        End If
      End With
    End If
  End Sub

  ''' <summary>
  ''' Case 1 is tested before Case .AnzahlSchritte, so in the one-step menu search, page 1 stays the
  ''' search page and the description page never loads.
  ''' </summary>
  Private Sub Assi_AssLoadPage(ByVal Page As Integer, _
                              ByRef Titel As String, _
                              ByRef Hilfe As String) Handles Assi.AssLoadPage
    Dim i As Integer
    With Assi
      .MainTitle = "Konfiguration eines Buttons"
      .MainTitleBackcolor = Color.Green

      Select Case Page
        Case 1
          Titel = "Aktion auswählen"
          If mMyID = 80 Then
            Hilfe = "Wählen Sie die gewünschte Programmfunktion"
          Else
            Hilfe = "Wählen Sie aus, welche Aktion der Expressbutton auslösen soll"
          End If

          .Elemente = 2
          With .Data(1)
            .TypeOfControl = assControlType.eEditField
            .Caption = "Suchbegri&ff(e)"
            .UseWidth = -1
            ' Typing into the search field raises AssChange, which refilters the list.
            .RaiseEvents = True
          End With

          With .Data(2)
            .TypeOfControl = assControlType.eListBox
            .UseWidth = -1
            .UseHeight = -1
            If mMyID <> 80 Then
              .Hilfe = "Was möchten Sie machen, wenn Sie auf diesen Expressbutton klicken?"
            End If
            ' Without a filter every item is listed; this also rebuilds mIDs, which AssSaveResults
            ' clears after page 1.
            .Data = FindItems()
            ' Preselects the row of the current mProgID; if it is not listed, no row is
            ' preselected.
            For i = 0 To UBound(mIDs)
              If mIDs(i) = mProgID Then
                .Result = CStr(i + 1)
                Exit For
              End If
            Next i
          End With

        Case .AnzahlSchritte
          Titel = "Funktion beschreiben"
          Hilfe = "Geben Sie die Beschriftung und den Hilfetext für die " & _
                   "Expressfunktion ein"

          .Elemente = eSpecialAssi.cfBeschreibung

          With .Data(eSpecialAssi.fBeschreibungCaption)
            .TypeOfControl = assControlType.eEditField
            .Hilfe = vbCr + "Geben Sie hier eine Bezeichnung für den Expressbutton an"
            .MaxLength = mMaxTooltipLength
            .AutoSelect = True
            .UseWidth = -1
            .Caption = "&Bezeichnung:"
            ' An empty mTooltip means the button has no description yet, so the caption defaults
            ' to the looked-up text's field 2 or to the item's caption.
            If Len(mTooltip) = 0 Then
              If Len(mDefToolTip) > 0 Then
                .Result = mDefToolTip
              Else
                .Result = ConfigItem.Caption
              End If
            Else
              .Result = mCaption
            End If
          End With
          With .Data(eSpecialAssi.fBeschreibungToolTip)
            .TypeOfControl = assControlType.eEditField
            .Hilfe = vbCr + "Geben Sie hier weiterführende Informationen für die Aktion an"
            .MaxLength = mMaxTooltipLength
            .UseWidth = -1
            .AutoSelect = True
            .Caption = "&Hinweistext"

            ' Once a text code has been validated, the hint also starts from that text's field 2;
            ' otherwise it takes the item's tooltip.
            If Len(mTooltip) = 0 Then
              If Len(mDefCaption) > 0 Then
                .Result = mDefToolTip
              Else
                .Result = ConfigItem.ToolTipText
              End If
            Else
              .Result = mTooltip
            End If
          End With

          ' A negative height from the constructor leaves this element uncreated, and
          ' AssSaveResults then keeps mHeight unchanged.
          If mHeight >= 0 Then
            With .Data(eSpecialAssi.fBeschreibungHeight)

              .TypeOfControl = assControlType.eOptionButton
              .Caption = "Wählen Sie die Größe des Buttons~" + _
                         "&1-zeilig|" + _
                         "&2-zeilig|" + _
                         "&3-zeilig"
              .Columns = 3
              .Result = mHeight.ToString
            End With
          End If
        ' The middle pages exist only for AppConfig items.
        Case Else
          Select Case ConfigItem.ConfigType
            Case ProgItem.ConfigTypes.AppConfig
              Special_LoadPage(Page, Titel, Hilfe)
            Case Else

          End Select
      End Select
    End With
  End Sub

  ''' <summary>
  ''' Only a change in the page-1 search field matters: it rebuilds the list and keeps the previous
  ''' selection by name when it is still present.
  ''' </summary>
  Private Sub Assi_AssChange(ByVal Page As Integer, _
                             ByVal Index As Integer) Handles Assi.AssChange
    Dim tmp As String
    Dim Data() As String
    Dim i As Integer

    With Assi
      Select Case Page
        Case 1
          Select Case Index
            Case 1
              ' The selected name is remembered before the list is replaced.
              tmp = .Text(2)
              Data = FindItems(.Text(Index))

              ' Index is reused as the row number to select, where 0 means no row.
              Index = 0

              If IsBound(Data) Then
                For i = 0 To UBound(Data)
                  If Data(i) = tmp Then
                    Index = i + 1
                    Exit For
                  End If
                Next i

                ' If the previous selection was filtered out, the first row is selected instead.
                If Index <= 0 AndAlso Data.Length > 0 Then Index = 1
              End If

              .Data(2).Data = Data
              .RefreshListControl(2)
              If Index > 0 Then .Text(2) = Data(Index - 1)
          End Select
      End Select
    End With
  End Sub
  ''' <summary>
  ''' Page 1 needs a selected row, and the last page needs a caption; other pages go to
  ''' Special_Validate for AppConfig items.
  ''' </summary>
  Private Sub Assi_AssValidate(ByVal Page As Integer, _
                               ByRef Cancel As Boolean, _
                               ByRef Msg As String, _
                               ByRef ErrObjNr As Integer) Handles Assi.AssValidate
    With Assi
      Select Case Page
        Case 1
          ' A value of 0 means no row is selected; focus goes to the list if it has entries,
          ' otherwise to the search field.
          If .ResultValue(eSpecialAssi.fAuswahlListe) = 0 Then
            Msg = "Sie müssen eine Programmfunktion auswählen"
            If IsBound(.Data(eSpecialAssi.fAuswahlListe).Data) Then
              ErrObjNr = eSpecialAssi.fAuswahlListe
            Else
              ErrObjNr = eSpecialAssi.fAuswahlFind
            End If
          End If

        Case .AnzahlSchritte
          If Len(.Result(eSpecialAssi.fBeschreibungCaption)) = 0 Then
            Msg = "Sie müssen eine Bezeichnung für den Button angeben"
            ErrObjNr = eSpecialAssi.fBeschreibungCaption
          End If

        Case Else
          Select Case ConfigItem.ConfigType
            Case ProgItem.ConfigTypes.AppConfig
              Special_Validate(Page, Cancel, Msg, ErrObjNr)
            Case Else


          End Select
      End Select
    End With
    ' Cancel is decided by ErrObjNr alone, so every failed check must set ErrObjNr.
    Cancel = ErrObjNr > 0
  End Sub
  Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
    With Assi
      ' Results are saved only when moving forward; stepping back to an earlier page keeps the
      ' previous values.
      If Page < .NextPageNr Then
        Select Case Page
          Case 1
            ' The list row, counted from 1, indexes mIDs, which still matches the list as filtered
            ' on page 1.
            mProgID = mIDs(.ResultValue(eSpecialAssi.fAuswahlListe) - 1)
            ConfigItem = New ProgItem(mProgID)

            If mMyID <> 80 Then
              ' Sets the page count for the chosen item: two for NoConfig, and four through
              ' Special_SaveResults(1) for AppConfig.
              Select Case ConfigItem.ConfigType
                Case ProgItem.ConfigTypes.NoConfig
                  .AnzahlSchritte = 2
                  .Schritt(2) = "Beschreibung"

                Case ProgItem.ConfigTypes.StandardConfig

                Case ProgItem.ConfigTypes.AppConfig
                  Special_SaveResults(Page)

              End Select
            End If
            ' Cleared here; FindItems rebuilds mIDs when page 1 is loaded again.
            mIDs = Nothing

          Case .AnzahlSchritte
            mCaption = .Result(eSpecialAssi.fBeschreibungCaption)
            mTooltip = .Result(eSpecialAssi.fBeschreibungToolTip)
            If mHeight >= 0 Then
              ' The selected option row, 1 to 3, becomes the height.
              mHeight = CInt(.ResultValue(eSpecialAssi.fBeschreibungHeight))
            End If
          Case Else
            Select Case ConfigItem.ConfigType
              Case ProgItem.ConfigTypes.AppConfig
                Special_SaveResults(Page)
              Case Else

            End Select
        End Select
      End If
    End With
  End Sub
  ''' <summary>
  ''' In the menu search, the chosen program is started directly; otherwise the collected settings
  ''' are passed to the listener of AssiReady.
  ''' </summary>
  Private Sub Assi_AssReady() Handles Assi.AssReady
    Dim Definition As Dictionary(Of String, Object) = Nothing

    If mMyID = 80 Then
      WSStart.CallProgID(ConfigItem.ID)
    Else
      CreateDefinitions(Definition)
      RaiseEvent AssiReady(mCaption, mTooltip, mHeight, mProgID, Definition)
    End If
  End Sub

  Private Sub Assi_AssTerminate() Handles Assi.AssTerminate
    ' Raised while ConfigItem is still set, and cleared afterwards.
    RaiseEvent AssiTerminate()
    ConfigItem = Nothing
  End Sub

#End Region

#Region "Neu-Events"
  ''' <summary>
  ''' Raised when the assistant closes, whether it finished or was cancelled.
  ''' </summary>
  Public Event AssiTerminate()
  ''' <summary>
  ''' Carries the final caption, tooltip, height, program ID and the dictionary built by
  ''' CreateDefinitions.
  ''' </summary>
  Public Event AssiReady(ByVal Caption As String, ByVal Tooltip As String, ByVal Height As Integer,
                         ByVal ProgID As Integer, ByRef Definition As Dictionary(Of String, Object))
#End Region

End Class
