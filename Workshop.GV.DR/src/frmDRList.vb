' Maintains a list form of DR case files in three variants: a handover list, a collective query
' list and a tour plan. Entries arrive through the wsDR input control, either one number at a time
' through its Ready event or as a from-to range through VonBisReady, and are shown in lstView. For
' the handover and collective lists the rows are mirrored in mDaten, which the iSortHelper methods
' Compare and Swap reorder for Quicksort before FillSortedArray rebuilds the view. Handover rows
' are loaded at start from one file per register and written back through SaveData, while the tour
' plan is printed through clsTourenplan. Column widths and sort settings persist under the current
' user's registry key.
Imports System.IO
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.wsIcons

Public Class frmDRList
    Inherits WSFormUC
    Implements iSortHelper

  Private Const DEFAULTHEIGHT As Integer = 400
  Private Const DEFAULTWIDTH As Integer = 580
  Private Const SPFILENAME As String = "DR%1"
  Private Const Suffix As String = ".UGW"
  Private Const TOURCAPTION As String = "Tourenplan"
  ''' <summary>
  ''' Pipe-separated column headers; CreateColumnHeader adds one list column per part, so the tour
  ''' plan gets five visible columns with indices 0 to 4, matching the SubItems written in FillData.
  ''' </summary>
  Private Const TOURFORMATSTRING As String = "DR-Nr.|Dritt-/Schuldner|Straße|PLZ/Ort|Hinweis"
  ''' <summary>
  ''' ReadOnly fields rather than constants because they are built from clsCommon.PROG_ID at run
  ''' time.
  ''' </summary>
  Private ReadOnly TOURREGKEY As String = clsCommon.PROG_ID & "\Tourenplan"
  Private Const SAMMELCAPTION As String = "Sammelanfrage BzSt"
  Private ReadOnly SAMMELKEY As String = clsCommon.PROG_ID & "\Sammelanfrage BzSt"
  ''' <summary>
  ''' Handover and collective lists share the same three columns, which match mDaten fields 0 to 2.
  ''' </summary>
  Private Const SAMMELFORMATSTRING As String = "DR-Nr.|Gläubiger|Schuldner"
  Private Const UEBERCAPTION As String = "Übergabeverhandlung"
  Private ReadOnly UEBERKEY As String = clsCommon.PROG_ID & "\Uebergabeverhandlung"
  Private Const UEBERFORMATSTRING As String = "DR-Nr.|Gläubiger|Schuldner"
  Private Const GRENZE As Integer = 5

  Private mRegistryName As String
  Private mFormatString As String
  Private mFormCaption As String
  Private mRegKey As String
  ''' <summary>
  ''' True only for the tour plan, where the Hinweis field is shown and its text goes into each new
  ''' row.
  ''' </summary>
  Private mMitHinweis As Boolean
  Private mOwner As Object
  ''' <summary>
  ''' Fixed in the constructor; Go, Init, FillData and the load handlers all branch on it.
  ''' </summary>
  Private ReadOnly mTyp As eDRListTyp
  ''' <summary>
  ''' One width per visible column, read from the registry; -1 marks a column that keeps its default
  ''' width.
  ''' </summary>
  Private mColWidth() As Integer
  ''' <summary>
  ''' Set when the handover or collective list changes; Unload offers to save only while it is True.
  ''' </summary>
  Private mDirty As Boolean
  ''' <summary>
  ''' Filled by ReadAllData(False) with the lines of the register-I and register-II files, starting
  ''' at index 1, and passed to the handover wizard.
  ''' </summary>
  Private Akten1() As String
  Private Akten2() As String
  Private mHilfe As String
  ''' <summary>
  ''' Whether the list is kept sorted; toggled by chkSortierung and persisted in DisposeWS.
  ''' </summary>
  Private mSorted As Boolean
  ''' <summary>
  ''' Mirror of the handover and collective rows: first index 0 is the DR number, 1 the creditor, 2
  ''' the debtor and 3 a numeric sort key; the second index is the row and must track lstView's item
  ''' order, since FillSortedArray rebuilds the list from it and RebuildArray rebuilds it from the
  ''' list.
  ''' </summary>
  Private mDaten(,) As String
  Private mSortOrder As SortOrder
  ''' <summary>
  ''' Zero-based column index used by Compare; key 0 sorts on the numeric key in mDaten field 3
  ''' instead of the displayed text.
  ''' </summary>
  Private mSortKey As Integer
  ''' <summary>
  ''' The case file most recently entered, consumed by FillData.
  ''' </summary>
  Private mAkte As DRAkte
  ''' <summary>
  ''' Handover wizard; its Ready event clears and saves the list after a completed handover.
  ''' </summary>
  Private WithEvents UeberGabe As clsUebergabe
  ''' <summary>
  ''' Created in the load handler only for the tour plan, taking the table cell of the sort check
  ''' box.
  ''' </summary>
  Private WithEvents txtHinweis As Editfield

    ''' <summary>
    ''' Adds the command buttons for the chosen list kind; the collective list keeps the base form's
    ''' buttons unchanged.
    ''' </summary>
    Public Sub New(ListTyp As eDRListTyp)

        mTyp = ListTyp

        ' Dieser Aufruf ist für den Designer.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Select Case mTyp
            Case eDRListTyp.elstUebergabe
                '
                '   Kommandoschaltflächen <Übergeben>, <Löschen> und
                '   <Alle Löschen> hinzufügen
                '
                AddCommand(elstButtons.btnAlleLoeschen, "Alle lös&chen", "Alle Einträge löschen")
                AddCommand(elstButtons.btnLoeschen, StandardText(StringIDs.[Delete]), "Den gewählten Eintrag löschen")
                AddCommand(elstButtons.btnUebergeben, "&Übergeben", "Startet den Übergabe-Assistenten")

                ' The handover list relabels the shared command as Register, which opens the
                ' service register for the selected file.
                ChangeButton(elstButtons.btnRegister, "Register", "Öffnet das Dienstregister mit der gewählten Akte")
            Case eDRListTyp.elstTourenplan
                AddCommand(elstButtons.btnDrucken, StandardText(StringIDs.Print), "Drucken")
                AddCommand(elstButtons.btnAlleLoeschen, "Alle lös&chen", "Alle Einträge löschen")
                AddCommand(elstButtons.btnLoeschen, StandardText(StringIDs.[Delete]), "Den gewählten Eintrag löschen")
                ' For the tour plan the same command becomes print preview; the CommandClick
                ' handler routes it to Drucken.
                ChangeButton(elstButtons.btnRegister, StandardText(StringIDs.Preview), "Vorschau des Ausdrucks")

            Case eDRListTyp.elstSammelEintrag
        End Select

    End Sub

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim Form = CType(Nothing, Form)

        Select Case mTyp
            Case eDRListTyp.elstSammelEintrag, eDRListTyp.elstUebergabe
                ' Starts the mirror array with one empty row so ReDim Preserve in FillData and
                ' wsDR_VonBisReady can grow it.
                ReDim mDaten(3, 0)
                mHilfe = "Um einzelne Akten zu wählen, lassen Sie ""Bis-DR"" leer und bestätigen Sie die einzelne Akte in ""Von-DR"" mit F10"
                mRegistryName = If(mTyp = eDRListTyp.elstUebergabe, "frmÜbergabeverhandlung", "frmSammelanfrage BzSt")
                mRegKey = If(mTyp = eDRListTyp.elstUebergabe, UEBERKEY, SAMMELKEY)
                mFormatString = If(mTyp = eDRListTyp.elstUebergabe, UEBERFORMATSTRING, SAMMELFORMATSTRING)
                mFormCaption = If(mTyp = eDRListTyp.elstUebergabe, UEBERCAPTION, SAMMELCAPTION)
                mMitHinweis = False
                If mTyp = eDRListTyp.elstUebergabe Then
                    ' On the first start the sort state is set to unsorted on column 1 and the
                    ' marker is written, so later starts read the stored Sorted, SortKey and
                    ' SortOrder values instead; only the handover list reads them back here.
                    If IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, mRegKey, "Firststart")) = 0 Then
            mSorted = False
            mSortKey = 1
            RegSchreiben(HKeys.HKEY_CURRENT_USER, mRegKey, "Firststart", "1")
          Else
            mSorted = (IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, mRegKey, "Sorted")) <> 0)
            mSortKey = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, mRegKey, "SortKey"))
            mSortOrder = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, mRegKey, "SortOrder"))
          End If
        End If
      Case eDRListTyp.elstTourenplan
        mRegistryName = "frmTourenplan"
        mFormatString = TOURFORMATSTRING
        mRegKey = TOURREGKEY
        mFormCaption = TOURCAPTION
        mMitHinweis = True
    End Select

    ' If a frmDRList with this caption is already open, that form is focused and no new list is
    ' built; otherwise Init fills and shows this one.
    If GibForm(Form, "frmDRList", mFormCaption) Then
      WSSetFocus(Form)
      Form = Nothing
    Else
      Init()
    End If

    MyBase.Go(GoParams)

    Return DialogResult.OK
  End Function

  ''' <summary>
  ''' Default property for callers that ask the form for objects by name: AKTE gives the selected
  ''' case file, ADRESSE its creditor, matched case-insensitively; anything else, or no selection,
  ''' gives Nothing.
  ''' </summary>
  Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
    Get
      Dim RetVal As Object = Nothing

      Select Case UCase(ObjType)
        Case "AKTE"
          RetVal = Akte
        Case "ADRESSE"
          RetVal = Akte

          If RetVal IsNot Nothing Then
            RetVal = Akte.Glaeubiger
          End If
      End Select

      Return RetVal
    End Get
  End Property

  Public ReadOnly Property Akte As DRAkte
    Get
      Dim ZLst As String
      Dim Dummy As eSperren
      Dim RetVal As DRAkte = Nothing

      If lstView.SelectedItems IsNot Nothing Then
        If lstView.SelectedItems.Count > 0 Then
          ZLst = lstView.SelectedItems(0).Text
          Dummy = CType(Tally(ZLst, "I", False), eSperren)
          ZLst = FormatDRNr(ZLst)
          RetVal = Register.Akte(Dummy, ZLst, True)
        End If
      End If

      Return RetVal
    End Get
  End Property

  ''' <summary>
  ''' Required by iSortHelper; the value is ignored.
  ''' </summary>
  Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
    Set(value As Object)
    End Set
  End Property

  ''' <summary>
  ''' Returns False without building anything when the format string is empty or has no pipe, that
  ''' is when it would give at most one column.
  ''' </summary>
  Private Function Init() As Boolean
    If Len(mFormatString) = 0 Or InStr(1, mFormatString, "|") = 0 Then
      Return False
    Else
      Me.Text = mFormCaption

      If txtHinweis IsNot Nothing Then
        txtHinweis.Visible = mMitHinweis
      End If

      ' Headers must exist before SetColwidth, which skips widths for columns that are not there.
      CreateColumnHeader()
      SetColwidth()

      If mTyp = eDRListTyp.elstTourenplan Then
        ButtonVisible(elstButtons.btnUebergeben) = False
      Else
        ' Non-tour lists reuse the print command as the Register button and hide the original one;
        ' the handover button stays disabled until ReadAllData adds rows through FillData.
        ButtonVisible(elstButtons.btnDrucken) = True
        ChangeButton(elstButtons.btnDrucken, "&Register")
        ButtonVisible(elstButtons.btnRegister) = False
        ButtonEnabled(elstButtons.btnUebergeben) = False
        ReadAllData(True)
      End If

      Me.Show()
      Return True
    End If
  End Function

  ''' <summary>
  ''' ColCount is the highest column index, so mColWidth gets ColCount+1 slots. The registry value
  ''' is a comma list such as "120,,80": entries beyond ColCount are cut off, empty entries become
  ''' -1, missing trailing entries stay 0, and a missing value sets every slot to -1. The tour
  ''' plan's hidden Info column is saved as a sixth width and trimmed back here to indices 0 to 4.
  ''' </summary>
  Private Sub ReadColWidth(ColCount As Integer)
    If Len(mRegistryName) > 0 And ColCount > 0 Then
      Dim Pfad As String = clsCommon.PROG_ID & "\Forms\" & mRegistryName
      ReDim mColWidth(ColCount)
      Dim i As Integer
      Dim Breiten() As String = Split(RegLesen(HKeys.HKEY_CURRENT_USER, Pfad, "pxSpaltenbreite"), ",")

      If IsBound(Breiten) Then
        If UBound(Breiten) > ColCount Then
          ReDim Preserve Breiten(ColCount)
        End If

        For i = 0 To UBound(Breiten)
          If Len(Breiten(i)) = 0 Then
            mColWidth(i) = -1
          Else
            mColWidth(i) = IntVal(Breiten(i))
          End If
        Next
      Else
        For i = 0 To ColCount
          mColWidth(i) = -1
        Next
      End If
    End If
  End Sub

  ''' <summary>
  ''' Stores the current width of every list column, including a hidden one, as a comma list; the
  ''' trailing comma from the loop is cut off before writing.
  ''' </summary>
  Private Sub WriteColWidth()
    If Len(mRegistryName) > 0 And lstView.Columns.Count > 0 Then
      Dim Pfad As String = clsCommon.PROG_ID & "\Forms\" & mRegistryName
      Dim i As Integer
      Dim Breiten As String

      With lstView
        Breiten = Nothing

        For i = 0 To .Columns.Count - 1
          Breiten = Breiten & CStr(IntVal(.Columns(i).Width)) & ","
        Next

        Breiten = Strings.Left(Breiten, Len(Breiten) - 1)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, Pfad, "pxSpaltenbreite", Breiten)
      End With
    End If
  End Sub

  ''' <summary>
  ''' Applies only positive stored widths and ignores slots beyond the existing columns, so -1 and 0
  ''' leave the designer default.
  ''' </summary>
  Private Sub SetColwidth()
    If IsBound(mColWidth) Then
      Dim i As Integer

      With lstView
        For i = 0 To UBound(mColWidth)
          If Not i > .Columns.Count - 1 Then
            If mColWidth(i) > 0 Then
              .Columns(i).Width = mColWidth(i)
            End If
          End If
        Next
      End With
    End If
  End Sub

  ''' <summary>
  ''' Every action button depends only on whether the list has rows; with an empty list all five are
  ''' disabled.
  ''' </summary>
  Private Sub ChangeButtonStatus()
    Dim ItemsLeft As Boolean = (lstView.Items.Count > 0)

    ButtonEnabled(elstButtons.btnUebergeben) = ItemsLeft
    ButtonEnabled(elstButtons.btnLoeschen) = ItemsLeft
    ButtonEnabled(elstButtons.btnAlleLoeschen) = ItemsLeft
    ButtonEnabled(elstButtons.btnDrucken) = ItemsLeft
    ButtonEnabled(elstButtons.btnRegister) = ItemsLeft

  End Sub

  ''' <summary>
  ''' Restores the help text, the position label and, for handover and collective lists, the stored
  ''' sort state into the check box and the list view.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load

    mDirty = False
    lblHilfe.Text = mHilfe

    UpdateInfo()

    '   Kippschalter <Sortieren> ist nur für Übergabe und Sammeleintragung vorhanden
    '   (beim Tourenplan nimmt das Hinweisfeld seinen Platz ein)

    If mTyp = eDRListTyp.elstTourenplan Then
      chkSortierung.Visible = False
    Else
      If mSorted Then
        chkSortierung.Checked = True
        lstView.Sorting = mSortOrder
      Else
        chkSortierung.Checked = False
      End If
    End If

  End Sub

  ''' <summary>
  ''' For the tour plan the sort check box is replaced by a new Hinweis edit field in the same table
  ''' cell, and the DR input takes single numbers; the other lists take from-to ranges. The input
  ''' control always starts on register DR2.
  ''' </summary>
  Private Sub frmDRList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    FRMRELEASE = "1.00"
    FRMDATE = "04.08.2020"
    FRMERSTELLTVON = "Max Muster"

    Select Case mTyp
      Case eDRListTyp.elstTourenplan
        wsDR.VonBisMode = False

        ' The cell is read before the check box is removed so the edit field can take exactly its
        ' place.
        Dim Pos As TableLayoutPanelCellPosition = tblLayout.GetCellPosition(chkSortierung)
        tblLayout.Controls.Remove(chkSortierung)

        txtHinweis = New Editfield

        With txtHinweis
          .TabIndex = 1
          .Caption = "&Hinweis"
          .TitleWidth = 200
          .TitelAutoSize = True
          .Dock = DockStyle.Fill
          .Typ = eEditfieldTypen.typALLES
          .Visible = True
        End With

        tblLayout.Controls.Add(txtHinweis)
        tblLayout.SetCellPosition(txtHinweis, Pos)
        lblHilfe.Text = "Geben Sie die DR-Nummern in der Reihenfolge Ihrer geplanten Tour ein."

      Case eDRListTyp.elstSammelEintrag
        wsDR.VonBisMode = True

      Case eDRListTyp.elstUebergabe
        wsDR.VonBisMode = True
    End Select

    wsDR.DRRegister = eSperren.DR2
  End Sub

  ''' <summary>
  ''' One header per pipe-separated part; widths are read with the highest index, and the tour plan
  ''' then gets a zero-width Info column that holds each row's register and address tag for
  ''' printing.
  ''' </summary>
  Private Sub CreateColumnHeader()
    Dim FormatString() As String = Split(mFormatString, "|")

    If IsBound(FormatString) Then
      With lstView
        For i As Integer = 0 To UBound(FormatString)
          .Columns.Add(FormatString(i))
        Next

        ReadColWidth(UBound(FormatString))

        If mTyp = eDRListTyp.elstTourenplan Then
          .Columns.Add(text:="Info", Width:=0)
        End If
      End With
    End If

  End Sub

  ''' <summary>
  ''' After a handover the wizard reports whether the list should be emptied. The flag is reset
  ''' after RemoveItem, which sets it for the handover list, and SaveData then deletes both register
  ''' files and writes none from the empty list.
  ''' </summary>
  Private Sub UeberGabe_Ready(Loeschen As Boolean) Handles UeberGabe.Ready

    If Loeschen Then
      RemoveItem(Alle:=True)
      mDirty = False
      SaveData()
    End If

  End Sub

  ''' <summary>
  ''' Adds mAkte as a new row. The tour plan asks which debtor or third-party debtor address to use;
  ''' the handover list stores creditor and first debtor in both the row and mDaten; the collective
  ''' list adds nothing here. Afterwards the input is cleared and buttons and position label are
  ''' refreshed.
  ''' </summary>
  Private Sub FillData()
    Dim iZahl As Integer
    Dim AdrZahl As Integer = -1
    Dim cnt As Integer
    Dim dummy As String = String.Empty
    Dim IstBank As Boolean
    Dim ItemList As New List(Of SelectboxItem)
    Dim Adr() As Adresse = Nothing

    If mAkte IsNot Nothing Then
      Select Case mTyp

        Case eDRListTyp.elstTourenplan

          ' AdrZahl is the highest address index, -1 when the file has no debtors or third-party
          ' debtors, in which case nothing is added.
          AdrZahl = ReadAllAdresses(Adr, ItemList)

          If AdrZahl >= 0 Then
            cnt = 1

            ' With one address (AdrZahl 0) it is taken directly; with more, SelectBox is shown.
            ' cnt starts at 1, only a positive cnt afterwards adds a row, and it is used as a
            ' one-based position in Adr.
            If AdrZahl > 0 Then
              SelectBox(ItemList, mAkte.SchoenDRNr(), cnt, Nothing, -1, cnt)
            End If

            If cnt > 0 Then
              cnt -= 1

              With Adr(cnt)
                ' The Bank field was tagged by ReadAllAdresses, so IstBank is True when the tag
                ' starts with 2, the third-party debtor marker.
                IstBank = (ByteVal(.Bank, 1) = Asc("2"))
              End With

              With lstView

                iZahl = .Items.Count

                With .Items.Add(mAkte.SchoenDRNr)

                  ' A new item has only its text subitem, so five empty ones are added to reach
                  ' index 5, the hidden Info column.
                  If .SubItems.Count <= 1 Then
                    '   Noch keine weiteren SubItems vorhanden. Hinzufügen
                    .SubItems.AddRange(items:={"", "", "", "", ""})
                  End If

                  .SubItems(1).Text = Adr(cnt).Name1 & " " & Adr(cnt).Name2
                  .SubItems(2).Text = Adr(cnt).Strasse
                  .SubItems(3).Text = Adr(cnt).PLZOrt
                  .SubItems(4).Text = txtHinweis.Text
                  ' Info holds the register number followed by the address tag, e.g. a register
                  ' value of 2 and the second debtor give "2|1|2".
                  .SubItems(5).Text = CInt(mAkte.Register) & "|" & Adr(cnt).Bank
                End With

                With .Items(iZahl)
                  .Selected = True
                  .EnsureVisible()
                End With

              End With

            End If

          End If

          ' The Hinweis text belongs to one row, so the field is cleared once it has been copied.
          Erase Adr
          txtHinweis.Clear()

        Case eDRListTyp.elstUebergabe
          With lstView

            ' mDaten grows five rows at a time whenever the next row index would be past its end.
            If UBound(mDaten, 2) < .Items.Count Then
              ReDim Preserve mDaten(3, UBound(mDaten, 2) + 5)
            End If

            iZahl = .Items.Count

            With .Items.Add(mAkte.SchoenDRNr)

              If .SubItems.Count <= 1 Then
                '   Noch keine weiteren SubItems vorhanden. Hinzufügen
                .SubItems.AddRange(items:={"", ""})
              End If

              .SubItems(1).Text = mAkte.Glaeubiger.Name1 & " " & mAkte.Glaeubiger.Name2
              .SubItems(2).Text = mAkte.Schuldner(1).Name1 & " " & mAkte.Schuldner(1).Name2

              mDaten(0, iZahl) = mAkte.SchoenDRNr
              mDaten(1, iZahl) = .SubItems(1).Text
              mDaten(2, iZahl) = .SubItems(2).Text
              ' Field 3 keeps the ordinal used as numeric sort key for column 0.
              mDaten(3, iZahl) = mAkte.Ordinal
            End With

            With .Items(iZahl)
              .Selected = True
              .EnsureVisible()
            End With

          End With

      End Select

      wsDR.Clear()
      ChangeButtonStatus()
      UpdateInfo()

      If mTyp = eDRListTyp.elstUebergabe Then
        ButtonEnabled(elstButtons.btnUebergeben) = (lstView.Items.Count > 0)
      End If

    End If

  End Sub

  ''' <summary>
  ''' Shows the one-based position of the selected row and the total, e.g. "3/7"; with rows but no
  ''' selection the label keeps its previous text.
  ''' </summary>
  Private Sub UpdateInfo()
    With lstView
      If .Items.Count > 0 Then
        If .SelectedItems IsNot Nothing Then
          If .SelectedItems.Count > 0 Then
            lblInfo.Text = .SelectedItems(0).Index + 1 & "/" & .Items.Count
          End If
        End If
      Else
        lblInfo.Text = "0" & "/" & "0"
      End If
    End With
  End Sub

  ''' <summary>
  ''' Returns the highest index of Adr, the number of debtors plus third-party debtors minus one, or
  ''' -1 without a case file. Debtors come first, then third-party debtors, each with a
  ''' SelectboxItem at the same position in Items, and each entry's Bank field is set to a tag
  ''' "kind|number": "1|2" is the second debtor, "2|1" the first third-party debtor.
  ''' </summary>
  Private Function ReadAllAdresses(ByRef Adr() As Adresse, ByRef Items As List(Of SelectboxItem)) As Integer
    Dim RetVal As Integer = -1

    If mAkte IsNot Nothing Then
      With mAkte
        Dim Cnt As Integer
        Dim ItemsIndex As Integer
        Dim ItemText As String

        ' E.g. two debtors and one third-party debtor give 2, so Adr has indices 0 to 2.
        RetVal = (.AnzahlSchuldner + .AnzahlDrittschuldner) - 1
        ReDim Adr(RetVal)
        ItemsIndex = 0

        For Cnt = 1 To .AnzahlSchuldner
          Adr(ItemsIndex) = .Schuldner(Cnt)

          With .Schuldner(Cnt)
            ItemText = "Schuldner: " & .Name1 & " " & .Name2
          End With

          Items.Add(New SelectboxItem(ItemText))
          Adr(ItemsIndex).Bank = "1" & "|" & CInt(Cnt)
          ItemsIndex += 1
        Next

        For Cnt = 1 To .AnzahlDrittschuldner
          Adr(ItemsIndex) = .DrittSchuldner(Cnt)

          With .DrittSchuldner(Cnt)
            ItemText = "Drittschuldner: " & .Name1 & " " & .Name2
          End With

          Items.Add(New SelectboxItem(ItemText))
          Adr(ItemsIndex).Bank = "2" & "|" & CInt(Cnt)
          ItemsIndex += 1
        Next

      End With
    End If

    Return RetVal
  End Function

  ''' <summary>
  ''' Deletes either every row or the selected one. Clearing all asks only when MitFrage is True,
  ''' which neither caller in this class passes; deleting one row always asks. A single deletion
  ''' shifts the following rows, so mDaten is rebuilt from the list rather than patched.
  ''' </summary>
  Private Sub RemoveItem(Alle As Boolean, Optional MitFrage As Boolean = False)
    With lstView
      Dim iZahl As Integer = lstView.Items.Count
      Dim Antwort As TaskDialogResult

      If iZahl > 0 Then

        If Alle Then
          If MitFrage Then
            Antwort = WSMsgBox("Möchten Sie wirklich alle Datensätze löschen?",
                             "Alle löschen",
                             WSMsgBoxButtons.YesNo,
                             TDStandardIcon.Question,
                             MessageBoxDefaultButton.Button2)
          Else
            Antwort = TaskDialogResult.Yes
          End If

          If Antwort = TaskDialogResult.Yes Then
            '   Alle Einträge löschen
            lstView.Items.Clear()

            '   Zugriffsdatenarray zerstören. Sollte sowieso immer leer sein. Generieren aber
            '   trotzdem ein Array der Mindestgröße
            ReDim mDaten(3, 0)
          End If

        Else

          '   Nur ausgewählten Eintrag löschen

          If lstView.SelectedItems IsNot Nothing Then
            If lstView.SelectedItems.Count > 0 Then
              If lstView.SelectedItems(0).Index <= lstView.Items.Count Then
                '   Eintrag vorhanden. Kann gelöscht werden.

                Antwort = WSMsgBox($"Möchten Sie den Datensatz ""{lstView.SelectedItems(0).Text}"" wirklich löschen?",
                                   "Datensatz löschen", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2)

                If Antwort = TaskDialogResult.Yes Then
                  '   Eintrag wirklich löschen. Arbeitsarray muss neu generiert werden. Eintrag
                  '   entfernt
                  lstView.SelectedItems(0).Remove()
                  RebuildArray()
                End If

              End If
            End If
          End If

        End If

        ' Only the handover list is marked changed by a deletion.
        If mTyp = eDRListTyp.elstUebergabe And Not mDirty Then
          mDirty = True
        End If

        ChangeButtonStatus()
      End If
    End With

    UpdateInfo()
    WSSetFocus(wsDR)

    If mTyp = eDRListTyp.elstUebergabe Then
      ButtonEnabled(elstButtons.btnUebergeben) = (lstView.Items.Count > 0)
    End If

  End Sub

  Private Sub EnableAllButtons(Enable As Boolean)
    For cnt As Integer = elstButtons.btnUebergeben To elstButtons.btnVorschau
      ButtonEnabled(cnt) = Enable
    Next
  End Sub

  ''' <summary>
  ''' Prints or previews the tour plan: all six columns of every row, including the hidden Info, are
  ''' copied into Params(column, row) and handed to clsTourenplan, which runs modally while this
  ''' form's buttons are disabled and the wait cursor shows.
  ''' </summary>
  Public Sub Drucken(Preview As Boolean)

    If mTyp = eDRListTyp.elstTourenplan Then
      If lstView.Items.Count > 0 Then
        ChangeMouse(True)
        EnableAllButtons(False)

        Dim iZahl As Integer = lstView.Items.Count - 1
        Dim Params(5, iZahl) As String
        Dim TProg As clsTourenplan
        Dim i As Integer

        With lstView
          For i = 0 To iZahl
            Params(0, i) = .Items(i).Text
            Params(1, i) = .Items(i).SubItems(1).Text
            Params(2, i) = .Items(i).SubItems(2).Text
            Params(3, i) = .Items(i).SubItems(3).Text
            Params(4, i) = .Items(i).SubItems(4).Text
            Params(5, i) = .Items(i).SubItems(5).Text
          Next
        End With

        TProg = New clsTourenplan(Preview, Params)
        TProg.Go(New GoParams(New ProgItem(GoParams.ProgID.ID), Nothing, MDITypes.Modal, Me))
        TProg = Nothing

        EnableAllButtons(True)
        ChangeMouse(False)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Reads the register-I and register-II list files in turn. For display each line is looked up as
  ''' a case file in that register and added via FillData; otherwise the raw lines go into Akten1
  ''' and Akten2 for the handover.
  ''' </summary>
  Private Sub ReadAllData(Optional ForPresentation As Boolean = True)
    Dim i As Integer
    Dim Reg As eSperren
    Dim Pfad As String

    Dim Zeile As String
    Dim Stream As WSStreamReader
    Dim Index As Integer

    If Not ForPresentation Then
      '   Wenn Einträge in OK_KLAGE stattfinden, müsssen die Akten Ende letzten Jahres
      '   zurückgestellt werden. Das bedeutet aber auch, dass alle in dieser Datei
      '   enthaltenen Akten gelöscht werden müssen.
      '
      '   Zum Löschen des Eintrages aus Richtung Klage wird das Array benötigt, in dem
      '   die aktuelle Liste gespeichert ist. Sprich: Wenn es sich um Akten handelt, die
      '   bereits zurückgestellt sind, also in DR%1.UGW und DR%2.UGW vorhanden sind, dann
      '   müssen diese in die neuen Dateien geschrieben werden.

      Index = 1
      ' Both arrays start with 101 slots and are used from index 1.
      ReDim Akten1(100)
      ReDim Akten2(100)
    End If

    For i = 1 To 2
      Reg = CType(i, eSperren)
      Pfad = MakePath(App_DataDir, "DR%1.UGW")

      ' New String("I"c, i) gives "I" for the first register and "II" for the second, passed to
      ' InsertMsg with the template so each register reads its own file.
      InsertMsg(Pfad, 1, New String("I"c, i))

      If Exist(Pfad) Then

        Stream = OpenWSStream(Pfad)

        If Stream IsNot Nothing Then

          While Not WS_Eof(Stream)
            Zeile = WS_LineInput(Stream)

            If ForPresentation Then
              '   Daten anzeigen
              mAkte = Register.Akte(Reg, Zeile)

              If mAkte IsNot Nothing AndAlso mAkte.Fehler = AktenFehler.keinFehler Then
                FillData()
              End If

            Else
              If Reg = eSperren.DR1 Then
                ' Grows by 100 whenever Index reaches a multiple of 100: with 150 lines the array
                ' reaches upper bound 200 at Index 100, and after the loop Index is 151, so it is
                ' trimmed to 150.
                If Index Mod 100 = 0 Then
                  ReDim Preserve Akten1(UBound(Akten1) + 100)
                End If

                Akten1(Index) = Zeile
              Else
                If Index Mod 100 = 0 Then
                  ReDim Preserve Akten2(UBound(Akten2) + 100)
                End If

                Akten2(Index) = Zeile
              End If

              Index += 1

            End If

          End While

          WS_Close(Stream)
          Stream?.Dispose()
          Stream = Nothing

          If mSorted Then
            lstView.Sorting = mSortOrder
            ' The handler expects a column index, which is the stored key. The handler toggles
            ' mSortOrder before it sorts.
            lstView_ColumnClick(Nothing, New ColumnClickEventArgs(mSortKey))
          End If

          ' Cuts the array down to the lines actually read; index 0 stays unused.
          If Not ForPresentation Then
            If Reg = eSperren.DR1 Then
              ReDim Preserve Akten1(Index - 1)
            Else
              ReDim Preserve Akten2(Index - 1)
            End If
            Index = 1
          End If

        End If
      Else
        '   Erase kann nicht verwendet werden, da die 
        '   ByRef-UP diese nicht erwartet
        '
        If Reg = eSperren.DR1 Then
          Akten1 = Nothing
        Else
          Akten2 = Nothing
        End If

      End If

    Next

  End Sub

  Private Sub SaveData()
    Dim i As Integer
    Dim k As Integer
    Dim NaRegister As eSperren
    Dim r1 As String
    Dim r2 As String
    Dim w As StreamWriter = Nothing
    Dim Str As String
    Dim Tmp As String = String.Empty


    ChangeMouse(True)
    r1 = MakePath(App_DataDir, "DR%1.UGW")
    ' Both paths start from the same template and get "I" or "II" through InsertMsg.
    r2 = r1

    InsertMsg(r1, 1, "I")
    InsertMsg(r2, 1, "II")

    On Error GoTo L0

    If Exist(r1) Then
      SecureKill(r1)
    End If

    If Exist(r2) Then
      SecureKill(r2)
    End If

    k = lstView.Items.Count - 1

    For i = 0 To k
      Str = Replace(Replace(Replace(UCase(lstView.Items(i).Text), "DR", ""), "/", ""), "-", "")

      If NaRegister = eSperren.Undefined Then
        NaRegister = CType(Tally(Str, "I"), eSperren)

        If NaRegister = eSperren.DR2 Then
          Tmp = r2
        Else
          Tmp = r1
        End If
      Else
        Select Case NaRegister
          Case CType(Tally(Str, "I"), eSperren)

            '   Register stimmt noch überein. Der Dateiname ändert sich nicht

          Case Else
            If w IsNot Nothing Then
              WS_Close(w)
              w?.Dispose()
              w = Nothing
            End If

            '   Register geändert. Der Dateiname ändert sich
            NaRegister = CType(Tally(Str, "I"), eSperren)

            If NaRegister = eSperren.DR1 Then
              Tmp = r1
            Else
              Tmp = r2
            End If
        End Select
      End If

      '   Noch nicht geöffnet?
      If w Is Nothing Then
        w = OpenAppend(Tmp)
      End If

      Str = Replace(Str, "I", "")
      WS_Print(w, Str)
    Next

    If w IsNot Nothing Then
      WS_Close(w)
    End If

    If w IsNot Nothing Then
      w.Dispose()
    End If

    w = Nothing
    ChangeMouse(False)

    On Error GoTo 0
    Exit Sub

' Error exit: restores the cursor and shows the error number and text together with the path in
' Tmp.
L0:

    ChangeMouse(False)
    WSMsgBox($"Beim Speichern der Datei ""{Tmp}"" ist folgender Fehler aufgetreten:" & vbCr & vbCr &
             CStr(Err.Number) & " - " & Err.Description,
             "Daten speichern", WSMsgBoxButtons.OKOnly, TDStandardIcon.[Error])

  End Sub

  ''' <summary>
  ''' The list is saved first and then read back without display, so Akten1 and Akten2 hold exactly
  ''' the saved numbers per register; they go as "DR1" and "DR2" to the modal handover wizard, which
  ''' is created once and reused.
  ''' </summary>
  Private Sub DoUebergabe()
    Dim Parameter As New Dictionary(Of String, Object)

    If lstView.Items.Count > 0 Then
      SaveData()
      ReadAllData(False)

      Parameter.Add("DR1", Akten1)
      Parameter.Add("DR2", Akten2)

      If UeberGabe Is Nothing Then
        UeberGabe = New clsUebergabe
      End If

      UeberGabe.Go(New GoParams(ProgID:=New ProgItem(GoParams.ProgID.ID),
                                Args:=Parameter,
                                MDIChild:=MDITypes.Modal,
                                Owner:=Nothing,
                                Icon:=GoParams.Icon,
                                MDIRect:=Nothing))
    End If

  End Sub

  ''' <summary>
  ''' Quicksort callback comparing rows Vergleich and Pivot of mDaten. Key 0 compares field 3 as
  ''' integers; other keys compare the text in that field as strings. Descending order swaps Kleiner
  ''' and Groesser, e.g. field 3 values 1000425 and 2000423 give Kleiner ascending and Groesser
  ''' descending.
  ''' </summary>
  Public Function Compare(Vergleich As Integer, Pivot As Integer, PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare
    Dim CompareResult As eCompareResults

    If mSortOrder = SortOrder.Ascending Then
      Select Case mSortKey
        Case 0
          '   nach Sortierkey
          If IntVal(mDaten(3, Vergleich)) < IntVal(mDaten(3, Pivot)) Then
            CompareResult = eCompareResults.Kleiner
          ElseIf IntVal(mDaten(3, Vergleich)) > IntVal(mDaten(3, Pivot)) Then
            CompareResult = eCompareResults.Groesser
          Else
            CompareResult = eCompareResults.Gleich
          End If

        Case Else
          '   nach DR-Nummer, Glaeubiger oder Schuldner

          If mDaten(mSortKey, Vergleich) < mDaten(mSortKey, Pivot) Then
            CompareResult = eCompareResults.Kleiner
          ElseIf mDaten(mSortKey, Vergleich) > mDaten(mSortKey, Pivot) Then
            CompareResult = eCompareResults.Groesser
          Else
            CompareResult = eCompareResults.Gleich
          End If
      End Select
    Else
      Select Case mSortKey
        Case 0
          '   nach Sortierkey
          If IntVal(mDaten(3, Vergleich)) > IntVal(mDaten(3, Pivot)) Then
            CompareResult = eCompareResults.Kleiner
          ElseIf IntVal(mDaten(3, Vergleich)) < IntVal(mDaten(3, Pivot)) Then
            CompareResult = eCompareResults.Groesser
          Else
            CompareResult = eCompareResults.Gleich
          End If

        Case Else
          '   nach DR-Nummer, Glaeubiger oder Schuldner

          If mDaten(mSortKey, Vergleich) > mDaten(mSortKey, Pivot) Then
            CompareResult = eCompareResults.Kleiner
          ElseIf mDaten(mSortKey, Vergleich) < mDaten(mSortKey, Pivot) Then
            CompareResult = eCompareResults.Groesser
          Else
            CompareResult = eCompareResults.Gleich
          End If
      End Select
    End If

    Return CompareResult
  End Function

  Public Sub Swap(v1 As Integer, v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
    Dim Tmp As String

    ' Exchanges the rows v1 and v2 of mDaten, all four columns, as Compare ordered them.
    For i As Integer = 0 To UBound(mDaten, 1)
      Tmp = mDaten(i, v1)
      mDaten(i, v1) = mDaten(i, v2)
      mDaten(i, v2) = Tmp
    Next
  End Sub

  ''' <summary>
  ''' Replaces all list items by the rows of mDaten, first three fields only, then selects and
  ''' scrolls to the last row, so mDaten must hold at least one row.
  ''' </summary>
  Private Sub FillSortedArray()
    If IsBound(mDaten) Then
      Dim i As Integer
      Dim it As ListView.ListViewItemCollection = lstView.Items

      '   Liste löschen. Dann alle neuen Daten hinzufügen
      it.Clear()

      For i = 0 To UBound(mDaten, 2)
        With CType(it.Add(mDaten(0, i)), ListViewItem)
          If .SubItems.Count <= 1 Then
            '   Noch keine weiteren SubItems vorhanden. Hinzufügen
            .SubItems.AddRange(items:={"", ""})
          End If

          .SubItems(1).Text = mDaten(1, i)
          .SubItems(2).Text = mDaten(2, i)
        End With
      Next

      With it.Item(it.Count - 1)
        .Selected = True
        .EnsureVisible()
      End With

    End If
  End Sub

  ''' <summary>
  ''' Normalises a displayed number for lookups: the letters I, the DR prefix and hyphens are
  ''' removed, and MachDRNr6st formats the rest.
  ''' </summary>
  Private Function FormatDRNr(Text As String) As String
    Return MachDRNr6st(Trim(Replace(Replace(Replace(Text, "I", ""), "DR", ""), "-", "")))
  End Function

  ''' <summary>
  ''' Regenerates mDaten from the current list rows. Field 3 is the ordinal of the normalised number
  ''' plus Tally's result times one million, e.g. ordinal 4230 with a Tally result of 2 gives
  ''' 2004230. An empty list erases the array.
  ''' </summary>
  Private Sub RebuildArray()
    Dim i As Integer
    Dim j As Integer
    Dim ix As Integer
    Dim Tmp As String
    Dim Reg As Integer

    With lstView
      ix = .Items.Count

      If ix > 0 Then
        ReDim mDaten(3, ix - 1)

        For i = 1 To ix
          With .Items(i - 1)
            Tmp = .Text
            Reg = Tally(Tmp, "I")
            Tmp = FormatDRNr(Tmp)

            mDaten(0, i - 1) = .Text
            mDaten(1, i - 1) = .SubItems(1).Text
            mDaten(2, i - 1) = .SubItems(2).Text

            mDaten(3, i - 1) = OrdNummer(Tmp) + (Reg * 1000000)
          End With
        Next
      Else
        WSErase(mDaten)
      End If
    End With

  End Sub

    ''' <summary>
    ''' Only records the choice; the list is re-sorted on the next column click, range entry or
    ''' reload.
    ''' </summary>
    Private Sub chkSortierung_Click() Handles chkSortierung.Click

    mSorted = chkSortierung.Checked

  End Sub

  ''' <summary>
  ''' The static flag drops clicks that arrive while a command is still running, for instance while
  ''' the modal handover or a message box is open. For the tour plan the Register command previews
  ''' and the print command prints; in the other lists both call CallProgID with the Partei page and
  ''' the Akte object.
  ''' </summary>
  Private Sub frmDRList_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles MyBase.CommandClick
    Static InBearbeitung As Boolean

    If Not InBearbeitung Then
      InBearbeitung = True

      Select Case e.ID
        Case elstButtons.btnAbbrechen
          CloseMe()
        Case elstButtons.btnUebergeben
          DoUebergabe()
        Case elstButtons.btnLoeschen, elstButtons.btnAlleLoeschen
          RemoveItem(Alle:=(e.ID = elstButtons.btnAlleLoeschen))
        Case elstButtons.btnRegister, elstButtons.btnDrucken
          If mTyp = eDRListTyp.elstTourenplan Then
            '   Tourenplan drucken
            Drucken(Preview:=(e.ID = elstButtons.btnRegister))
          Else
            '   Dienstregister aufrufen

            CallProgID(91001, "/Seite:Partei /Object:Akte")
          End If
      End Select

      InBearbeitung = False
    End If
  End Sub

  ''' <summary>
  ''' The Delete key acts like the delete button, so it also asks before removing the selected row.
  ''' </summary>
  Private Sub frmDRList_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
    Select Case e.KeyCode
      Case Keys.Delete
        e.Handled = True
        PerformButtonClick(elstButtons.btnLoeschen)
    End Select
  End Sub

  ''' <summary>
  ''' Asks to save only when mDirty is set; No closes without saving, Cancel keeps the form open and
  ''' returns focus to the DR input.
  ''' </summary>
  Private Sub frmDRList_Unload(ByRef Cancel As Boolean) Handles MyBase.Unload
    If mDirty Then
      Select Case WSMsgBox("Die Daten wurden verändert." & vbCr &
                           vbCr &
                           "Wollen Sie sie speichern?",
                           OptText(StandardText(StringIDs.Save)),
                           WSMsgBoxButtons.YesNoCancel,
                           TDStandardIcon.Question,
                           MessageBoxDefaultButton.Button1)

        Case TaskDialogResult.Yes
          SaveData()

        Case TaskDialogResult.Cancel
          Cancel = True
          WSSetFocus(wsDR)

      End Select
    End If

  End Sub

  ''' <summary>
  ''' Persists the sort state for the handover and collective lists and the column widths for every
  ''' list, then releases the case file and the handover wizard.
  ''' </summary>
  Private Sub frmDRList_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
    Dim Reg As String = String.Empty

    If mTyp = eDRListTyp.elstUebergabe Then
      Reg = UEBERKEY
    ElseIf mTyp = eDRListTyp.elstSammelEintrag Then
      Reg = SAMMELKEY
    End If

    If Len(Reg) > 0 Then
      RegSchreiben(HKeys.HKEY_CURRENT_USER, Reg, "Sorted", mSorted)
      RegSchreiben(HKeys.HKEY_CURRENT_USER, Reg, "SortKey", mSortKey)
      RegSchreiben(HKeys.HKEY_CURRENT_USER, Reg, "SortOrder", CInt(mSortOrder))
    End If

    WriteColWidth()

    mAkte = Nothing

    If UeberGabe IsNot Nothing Then
      UeberGabe.Dispose()
    End If

    UeberGabe = Nothing
    mOwner = Nothing
  End Sub

  ''' <summary>
  ''' Each click on a header reverses the order and makes that column the key; mDaten is then
  ''' trimmed to the row count, sorted through Compare and Swap, and written back to the list. Does
  ''' nothing while sorting is off; ReadAllData calls it directly to reapply the stored key.
  ''' </summary>
  Private Sub lstView_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstView.ColumnClick
    If mSorted Then
      With lstView
        If mSortOrder = SortOrder.Ascending Then
          mSortOrder = SortOrder.Descending
        Else
          mSortOrder = SortOrder.Ascending
        End If

        ' The key is the (zero-based) column index. Key 0, the DR number, sorts numerically on
        ' mDaten column 3; higher keys compare the text in mDaten at that index.
        mSortKey = e.Column

        If .Items.Count > 0 Then
          ' Spare rows from FillData's five-row growth would otherwise be sorted into the list.
          ReDim Preserve mDaten(3, .Items.Count - 1)
          Quicksort(0, .Items.Count - 1, Me)
          FillSortedArray()
        End If

      End With
    End If

  End Sub

  ''' <summary>
  ''' Only a missing case file gets a message; any error returns focus to the DR input.
  ''' </summary>
  Private Sub wsDR_Fehler(Fehler As AktenFehler) Handles wsDR.Fehler
    If Fehler = AktenFehler.AkteNichtVorhanden Then
      WSMsgBox($"Die Akte {wsDR.DRNr} konnte weder im aktuellen Jahr, noch im Vorjahr gefunden werden.",
               "Ungültige DR-Nummer",
               WSMsgBoxButtons.OKOnly, TDStandardIcon.[Error])
    End If

    WSSetFocus(wsDR)
  End Sub

  ''' <summary>
  ''' Single-number entry: a found file becomes mAkte and is added by FillData.
  ''' </summary>
  Private Sub wsDR_Ready(Register As Integer, DRNr As String, Jahr As String, AkteVorhanden As Boolean) Handles wsDR.Ready
    If AkteVorhanden Then
      mAkte = wsDR.Akte
      FillData()
    End If
  End Sub

  ''' <summary>
  ''' Range entry for handover and collective lists. Each number from VonDR to BisDR, with the year
  ''' appended, is looked up in the chosen register; new files are appended to mDaten, numbers
  ''' already in the list beep and are skipped, and the whole array is then sorted if sorting is on
  ''' and loaded into the list.
  ''' </summary>
  Private Sub wsDR_VonBisReady(Register As eSperren, VonDR As String, BisDR As String, Jahr As String) Handles wsDR.VonBisReady
    ChangeMouse(True)

    Dim iText As Integer
    Dim iBis As Integer
    Dim iCnt As Integer
    Dim iZahl As Integer
    Dim Akte As DRAkte
    Dim Eintrag As ListViewItem

    iText = IntVal(VonDR)
    iBis = IntVal(BisDR)

    '   Bereich abarbeiten.
    '
    '   423/21 bis 425/21
    '   423, 424, 425
    If iText > 0 Then

      If iBis = 0 Then
        iBis = iText
      End If

      iZahl = lstView.Items.Count

      ' Reserves one slot per number in the range after the existing rows: 2 rows and 423 to 425
      ' give upper bound 4; unused slots are trimmed below.
      ReDim Preserve mDaten(3, iZahl + iBis - iText)

      For iCnt = iText To iBis

        Akte = Allgemein.Register.Akte(Register, CStr(iCnt) & Jahr)

        If Akte IsNot Nothing Then
          With Akte
            Eintrag = lstView.FindItemWithText(.SchoenDRNr)

            If Eintrag Is Nothing Then
              mDaten(0, iZahl) = .SchoenDRNr
              mDaten(1, iZahl) = .Glaeubiger.Name1 & " " & .Glaeubiger.Name2
              mDaten(2, iZahl) = .Schuldner(1).Name1 & " " & .Schuldner(1).Name2
              mDaten(3, iZahl) = .Ordinal

              mDirty = True
              iZahl += 1
            Else
              ' Already listed; the slot stays free for the next file.
              Beep()
            End If
          End With
        End If
      Next

      ' iZahl now counts existing plus new rows; with none at all the list is left as it is.
      If iZahl > 0 Then
        ReDim Preserve mDaten(3, iZahl - 1)

        If mSorted Then
          Quicksort(0, iZahl - 1, Me)
        End If

        FillSortedArray()
      End If

      ChangeButtonStatus()
      UpdateInfo()

      ' Clears the to-field and the input so the next range starts empty.
      wsDR.BisDRNr = Nothing
      wsDR.Clear()
    End If

    ChangeMouse(False)
  End Sub

  Private Sub lstView_Click(sender As Object, e As EventArgs) Handles lstView.Click
    UpdateInfo()
  End Sub

  ''' <summary>
  ''' The three list variants chosen in the constructor.
  ''' </summary>
  Public Enum eDRListTyp As Integer
    elstUebergabe = 0
    elstTourenplan = 1
    elstSammelEintrag = 2
  End Enum

  ''' <summary>
  ''' Command IDs passed to AddCommand, ChangeButton and ButtonEnabled; btnVorschau has the same
  ''' value as btnRegister, so both names address one command.
  ''' </summary>
  Private Enum elstButtons As Integer
    btnAbbrechen = 1
    btnRegister = 0
    btnLoeschen = 2
    btnAlleLoeschen = 3
    btnDrucken = 4
    btnVorschau = 0
    btnUebergeben = 6
  End Enum

End Class
