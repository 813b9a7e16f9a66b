' Builds control data for a generic assistant form and drives that form through its events.
' CreateAssData turns each row of a control-definition reader into an AssDataExt, loading context
' menus through ReadPopupMenu and list data from prefixed Data values, while GetFormName and
' GetAutoCompleteData derive a form name and suggestion lists from such entries. The form lives in
' the WithEvents field Assi and the definition in mThisAssi. AssInitialize copies layout flags,
' step names and title colours from mThisAssi, and AssLoadPage then fills each page from its step.
' Focus changes show a control's Infotext in the help control, and clicks call a method by name on
' AutoSubs.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.frmWSAssistent
Imports Workshop.GVDaten

Public Module AssiCreating

  ''' <summary>
  ''' Definition read by AssInitialize and AssLoadPage; AssInitialize dereferences it without a
  ''' check, so it must be assigned before the form raises its events.
  ''' </summary>
  Friend mThisAssi As clsAssiDefinition

  ''' <summary>
  ''' Declared WithEvents so the Handles clauses below attach as soon as a form is assigned here.
  ''' </summary>
  Friend WithEvents Assi As frmWSAssistent

  ''' <summary>
  ''' Set from the definition in AssInitialize; only when it is True are the two colours below taken
  ''' from the first step.
  ''' </summary>
  Private mKeepColorSettings As Boolean
  ''' <summary>
  ''' Module-level, so if KeepColorSettings is False these keep whatever an earlier initialization
  ''' left, or Color.Empty.
  ''' </summary>
  Private mMainTitleBackColor As System.Drawing.Color
  Private mMainTitleForeColor As System.Drawing.Color

  ''' <summary>
  ''' Overwritten by every row in CreateAssData that has a positive popup ID, so these hold the last
  ''' menu read.
  ''' </summary>
  Private mIDCtrlPopupMenu As Integer
  Private mCtrlPopupMenu As List(Of frmWSAssistent.tContextMenu)

  ''' <summary>
  ''' Returns EmbeddedAssi unchanged unless it ends in a digit preceded by "EB". For example
  ''' "AssiEB1" (length 7) gives Mid(..., 5, 2) = "EB", so the result is "frm" &amp; "EB1" =
  ''' "frmEB1". A Nothing item yields an empty string.
  ''' </summary>
  Public Function GetFormName(ThisListItm As AssDataExt) As String

    Dim function_result As String = String.Empty

    If ThisListItm IsNot Nothing Then

#If DEBUG Then
      AddToLogfile("GetFormName: " & ThisListItm.AssiKennung)
      AddToLogfile("GetFormName - Embedded: " & ThisListItm.EmbeddedAssi)
#End If

      function_result = ThisListItm.EmbeddedAssi

      If Len(function_result) > 0 AndAlso IsNumeric(Strings.Right(function_result, 1)) Then
        ' Mid is 1-based, so start Len-2 with length 2 covers the two characters just before the
        ' final digit; the comparison is case-insensitive through UCase.
        If "EB" = Mid(UCase(function_result), Len(function_result) - 2, 2) Then
          function_result = "frm" & Strings.Right(function_result, 3)
        End If
      End If

    End If

    Return function_result

  End Function

  ''' <summary>
  ''' Returns suggestions only for combo edits of any Typ, or for edit fields of Typ ALLES, ZIFFERN
  ''' or WERT, and only with IndexAlt &gt; 0. Otherwise, or when the query returns no rows, the
  ''' result is Nothing.
  ''' </summary>
  Public Function GetAutoCompleteData(D As AssDataExt, FormName As String) As System.Windows.Forms.AutoCompleteStringCollection

    Dim function_result As System.Windows.Forms.AutoCompleteStringCollection = Nothing

    If D IsNot Nothing AndAlso
        (D.TypeOfControl = Declarations.assControlType.eEditField OrElse
         D.TypeOfControl = Declarations.assControlType.eComboEdit) AndAlso
        (D.TypeOfControl <> Declarations.assControlType.eEditField OrElse
         D.Typ = Declarations.eEditfieldTypen.typALLES OrElse
         D.Typ = Declarations.eEditfieldTypen.typZIFFERN OrElse
         D.Typ = Declarations.eEditfieldTypen.typWERT) AndAlso
        D.IndexAlt > 0 Then

      ' Daten aus der Tabelle 'Texte' holen
      Dim SQL = "SELECT * FROM Texte WHERE (Ziel = %1) AND (Form = '%2')"
      InsertMsgNr(SQL, 1, D.IndexAlt)
      ' FormName goes inside the quoted Form literal, so its single quotes are doubled to keep the
      ' SQL string intact.
      InsertMsg(SQL, 2, Replace(FormName, "'", "''"))

      Dim RS = WSAllgemeinCode.OpenUserDB(SQL, Nothing, Nothing, Nothing, False, 0)
      If RS IsNot Nothing AndAlso RS.Count > 0 Then
        ' The loop body runs before Read is first called, so the reader is expected to sit on the
        ' first row after opening, as in the other loops here.
        Do
          ' Created lazily, so a query whose rows all have a null Text gives an empty collection
          ' rather than Nothing.
          If function_result Is Nothing Then function_result = New System.Windows.Forms.AutoCompleteStringCollection
          If Not IsDBNull(RS.Item("Text")) Then
            function_result.Add(RS.Item("Text"))
          End If
        Loop While RS.Read
      End If
    End If

    Return function_result

  End Function

  ''' <summary>
  ''' Two-step lookup: AssiContextMenus lists the entry IDs of menu Id in Reihenfolge order, and
  ''' each positive EntryID is resolved in AssiPopupMenuEntries, adding one tContextMenu per
  ''' matching row. The result is an empty list, never Nothing, when the menu has no rows.
  ''' </summary>
  Public Function ReadPopupMenu(Id As Integer) As List(Of frmWSAssistent.tContextMenu)

    Dim function_result As New List(Of frmWSAssistent.tContextMenu)

    Dim RS1 As WSDatareader
    Dim RS2 As WSDatareader

    Dim Eid As Integer

    Dim Menu As frmWSAssistent.tContextMenu

    Dim SQL As String
    Dim Anz As Integer

    SQL = "SELECT * FROM AssiContextMenus WHERE MenuID=" & Id & " ORDER BY Reihenfolge"
    RS1 = WSAllgemeinCode.OpenWorkshopMDB(SQL, Nothing, Nothing, Nothing, False, Anz)

    If RS1 IsNot Nothing AndAlso Anz > 0 Then

      function_result = New List(Of frmWSAssistent.tContextMenu)

      Do

        If Not IsDBNull(RS1.Item("EntryID")) Then Eid = IntVal(CStr(RS1.Item("EntryID")))

        If Eid > 0 Then

          SQL = "SELECT * FROM AssiPopupMenuEntries WHERE ID=" & Eid
          ' Anz is reused here and overwritten, but the outer loop is driven by RS1.Read, not by
          ' Anz.
          RS2 = WSAllgemeinCode.OpenWorkshopMDB(SQL, Nothing, Nothing, Nothing, False, Anz)

          If RS2 IsNot Nothing AndAlso Anz > 0 Then

            Do

              Menu = New frmWSAssistent.tContextMenu

              If Not IsDBNull(RS2.Item("Caption")) Then Menu.Caption = RS2.Item("Caption")
              If Not IsDBNull(RS2.Item("Tooltip")) Then Menu.Tooltip = RS2.Item("Tooltip")

              If Not IsDBNull(RS2.Item("Typ")) Then Menu.Typ = RS2.Item("Typ")
              ' Separator entries never receive an IconID, even when the column is filled.
              If Menu.Typ <> frmWSAssistent.eContextMenuType.cmSeparator Then
                If Not IsDBNull(RS2.Item("IconID")) Then Menu.IconID = RS2.Item("IconID")
              End If

              If Not IsDBNull(RS2.Item("Action")) Then Menu.Action = RS2.Item("Action")

              function_result.Add(Menu)

              Menu = Nothing

            Loop While RS2.Read

            RS2.Dispose()
            RS2 = Nothing

          End If
        End If

      Loop While RS1.Read

    End If

    If RS1 IsNot Nothing Then RS1.Dispose()
    RS1 = Nothing

    Return function_result

  End Function

  ''' <summary>
  ''' Builds one AssDataExt per reader row, so a non-Nothing reader gives at least one element and
  ''' Nothing gives Nothing. MustValidate is only ever raised to True, never reset, so the caller's
  ''' initial value survives when no row has a rule.
  ''' </summary>
  Public Function CreateAssData(RS As WSDatareader, ByRef MustValidate As Boolean) As List(Of AssDataExt)

    Dim RS1 As WSDatareader = Nothing

    Dim ArrList As New List(Of String) From {
      "SQL:",
      "SUB:",
      "ENTRY:"
    }

    Dim D As List(Of AssDataExt) = Nothing
    Dim ThisD As AssDataExt

    Dim S As String = String.Empty
    Dim SQL As String
    Dim A As List(Of String) = Nothing

    If RS IsNot Nothing Then

      Dim Arr As String()

      D = New List(Of AssDataExt)

      Do

        ThisD = New AssDataExt

        If Not IsDBNull(RS.Item("IDCtrlPopupMenu")) Then
          Dim lId As Integer

          lId = IntVal(RS.Item("IDCtrlPopupMenu"))
          If lId > 0 Then
            mIDCtrlPopupMenu = lId
            ' Each row with a positive ID triggers its own database read, even when it repeats the
            ' previous row's menu ID.
            mCtrlPopupMenu = ReadPopupMenu(mIDCtrlPopupMenu)

            ThisD.IDCtrlPopupMenu = mIDCtrlPopupMenu
            ThisD.CtrlPopupMenu = mCtrlPopupMenu

          End If

        End If
        If Not IsDBNull(RS.Item("SeparatePrinting")) Then ThisD.SeparatePrinting = RS.Item("SeparatePrinting")
        If Not IsDBNull(RS.Item("IndexAlt")) Then ThisD.IndexAlt = IntVal(RS.Item("IndexAlt"))
        If Not IsDBNull(RS.Item("ZusatzAlt")) Then ThisD.ZusatzAlt = RS.Item("ZusatzAlt")
        If Not IsDBNull(RS.Item("EmbeddedAssi")) Then
          S = RS.Item("EmbeddedAssi")
          If Len(S) > 0 Then ThisD.EmbeddedAssi = S
        End If
        If Not IsDBNull(RS.Item("LineBelow")) Then ThisD.LineBelow = RS.Item("LineBelow")
        If Not IsDBNull(RS.Item("NextIsRight")) Then ThisD.NextIsRight = RS.Item("NextIsRight")
        If Not IsDBNull(RS.Item("Printtext")) Then
          S = RS.Item("Printtext")
          If Len(S) > 0 Then ThisD.Printtext = S
        End If
        If Not IsDBNull(RS.Item("Index")) Then
          S = RS.Item("Index")
          If Len(S) > 0 Then ThisD.Index = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("Caption")) Then
          S = RS.Item("Caption")
          If Len(S) > 0 Then
            ' The caption text goes through DruckForm.ReplaceVar before it is stored.
            DruckForm.ReplaceVar(S, Nothing, Nothing, 0, False, Nothing, Nothing, Nothing)
            ThisD.Caption = S
          End If
        End If
        If Not IsDBNull(RS.Item("AnkreuzFrage")) Then
          S = RS.Item("AnkreuzFrage")
          ' Numeric values are ignored. Otherwise the last two pipe-separated parts become the No
          ' and Yes texts: "Frage|Nein|Ja" gives I = 2, so VvzNeinText = "Nein" and VvzJaText =
          ' "Ja".
          If Len(S) > 0 AndAlso Not IsNumeric(S) Then
            ThisD.Ankreuzfrage = S
            Arr = Split(S, "|")
            If IsBound(Arr) AndAlso UBound(Arr) >= 1 Then
              Dim I As Integer

              I = Arr.Count - 1
              ThisD.VvzNeinText = Arr(I - 1)
              ThisD.VvzJaText = Arr(I)
            End If
          End If
        End If
        If Not IsDBNull(RS.Item("Columns")) Then
          S = RS.Item("Columns")
          If IntVal(S) > 0 Then ThisD.Columns = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("CueBanner")) Then
          S = RS.Item("CueBanner")
          If Len(S) > 0 Then ThisD.Cuebanner = S
        End If
        If Not IsDBNull(RS.Item("Decimals")) Then
          S = RS.Item("Decimals")
          If Len(S) > 0 Then ThisD.Decimals = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("Enabled")) Then ThisD.Enabled = RS.Item("Enabled")
        If Not IsDBNull(RS.Item("Extensions")) Then
          S = RS.Item("Extensions")
          If Len(S) > 0 Then ThisD.Extensions = S
        End If
        If Not IsDBNull(RS.Item("FirstControl")) Then ThisD.FirstControl = RS.Item("FirstControl")
        If Not IsDBNull(RS.Item("Infotext")) Then
          S = RS.Item("Infotext")
          If Len(S) > 0 Then ThisD.Infotext = S
        End If
        If Not IsDBNull(RS.Item("Hilfe")) Then
          S = RS.Item("Hilfe")
          If Len(S) > 0 Then ThisD.Hilfe = S
        End If
        If Not IsDBNull(RS.Item("LeftDistance")) Then
          S = RS.Item("LeftDistance")
          If Len(S) > 0 Then ThisD.LeftDistance = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("Max")) Then
          S = RS.Item("Max")
          If Len(S) > 0 Then ThisD.Max = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("MaxLength")) Then
          S = RS.Item("MaxLength")
          If Len(S) > 0 Then ThisD.MaxLength = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("Min")) Then
          S = RS.Item("Min")
          If Len(S) > 0 Then ThisD.Min = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("XMLProperty")) Then
          S = RS.Item("XMLProperty")
          If Len(S) > 0 Then ThisD.XMLPropertyName = S
        End If
        If Not IsDBNull(RS.Item("Target")) Then
          S = RS.Item("Target")
          If IntVal(S) > 0 Then
            ThisD.Target = IntVal(S)
          End If
        End If
        If Not IsDBNull(RS.Item("RaiseEvents")) Then ThisD.RaiseEvents = RS.Item("RaiseEvents")
        If Not IsDBNull(RS.Item("SameLine")) Then ThisD.SameLine = RS.Item("SameLine")
        If Not IsDBNull(RS.Item("ShowUpDown")) Then ThisD.ShowUpDown = RS.Item("ShowUpDown")
        If Not IsDBNull(RS.Item("ToolTipText")) Then
          S = RS.Item("ToolTipText")
          If Len(S) > 0 Then ThisD.TooltipText = S
        End If
        If Not IsDBNull(RS.Item("Typ")) Then
          S = RS.Item("Typ")
          If Len(S) > 0 Then ThisD.Typ = CInt(S)
        End If
        If Not IsDBNull(RS.Item("Action")) Then
          S = RS.Item("Action")
          ' Only the range -1 to 3 is mapped onto eBtnAction; other values leave BtnAction at its
          ' default.
          If IntVal(S) >= -1 AndAlso IntVal(S) <= 3 Then ThisD.BtnAction = CType(CInt(S), AssDataExt.eBtnAction)
        End If
        If Not IsDBNull(RS.Item("TypeOfControl")) Then ThisD.TypeOfControl = RS.Item("TypeOfControl")
        If Not IsDBNull(RS.Item("UseHeight")) Then
          S = RS.Item("UseHeight")
          If Len(S) > 0 Then ThisD.UseHeight = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("UseLeft")) Then
          S = RS.Item("UseLeft")
          If Len(S) > 0 Then ThisD.UseLeft = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("UseTop")) Then
          S = RS.Item("UseTop")
          If Len(S) > 0 Then ThisD.UseTop = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("UseWidth")) Then
          S = RS.Item("UseWidth")
          If Len(S) > 0 Then ThisD.UseWidth = IntVal(S)
        End If
        If Not IsDBNull(RS.Item("UseAsHelpControl")) Then ThisD.UseAsHelpControl = RS.Item("UseAsHelpControl")
        If Not IsDBNull(RS.Item("ValidationRule")) Then
          ThisD.ValidationRule = RS.Item("ValidationRule")
          If Not MustValidate AndAlso ThisD.ValidationRule <> AssData.eValidationRule.NoRule Then MustValidate = True
        End If
        If Not IsDBNull(RS.Item("ValidationMsg")) Then
          S = RS.Item("ValidationMsg")
          If Len(S) > 0 Then ThisD.ValidationMsg = S
        End If
        If Not IsDBNull(RS.Item("InputFrom")) Then
          S = RS.Item("InputFrom")
          If Len(S) > 0 Then ThisD.InputFrom = S
        End If
        If Not IsDBNull(RS.Item("ItemData")) Then
          S = RS.Item("ItemData")
          If Len(S) > 0 Then
            ' Only the ENTRY: and MULTIPLY: prefixes are accepted, and they are stripped; any
            ' other ItemData text is dropped.
            If Strings.Left(S, 6) = "ENTRY:" Then
              ThisD.ItemData = Mid(S, 7)
            ElseIf Strings.Left(S, 9) = "MULTIPLY:" Then
              ThisD.ItemData = Mid(S, 10)
            End If
          End If
        End If
        If Not IsDBNull(RS.Item("ClassName")) Then
          S = RS.Item("ClassName")
          If Len(S) > 0 Then ThisD.ClassName = S
        End If

        If Not IsDBNull(RS.Item("Data")) Then
          S = RS.Item("Data")

          ' Each prefix is tested by comparing the upper-cased start of S, cut to that prefix's
          ' length, against the Case labels. For "sub:Druck" the first pass (length 4) already
          ' hits "SUB:", so Data becomes "Druck". For "a|b" every pass lands in Case Else and
          ' stores the same split array. ENTRY: has no Case of its own, so such text is split on
          ' "|".
          For Each Item In ArrList
            Select Case Strings.Left(UCase(S), Len(Item))
              Case "SQL:"
                ' Mid uses the original S, so the query keeps its case even though the prefix
                ' match ignored it.
                SQL = Mid(S, Len(Item) + 1)
                If Len(SQL) > 0 Then
                  RS1 = WSAllgemeinCode.OpenWorkshopMDB(SQL, Nothing, Nothing, Nothing, False, 0)
                  If RS1 IsNot Nothing AndAlso RS1.Count > 0 Then
                    A = New List(Of String)
                    Do
                      If Not IsDBNull(RS1.Item(0)) Then
                        ' Only the first column is used, duplicates are skipped and first-seen
                        ' order is kept; a query with no rows leaves Data unset.
                        If Not A.Contains(RS1.Item(0)) Then A.Add(RS1.Item(0))
                      End If
                    Loop While RS1.Read
                    If A.Count > 0 Then
                      ThisD.Data = A.ToArray
                    End If
                  End If
                  ' Exit For sits inside the length check, so a bare "SQL:" keeps looping and
                  ' matches "SQL:" again on the remaining passes without setting Data.
                  Exit For
                End If
              Case "SUB:"
                ThisD.Data = Mid(S, 5)
                Exit For
              Case Else
                ThisD.Data = Split(S, "|")
            End Select
          Next

        End If

        D.Add(ThisD)

      Loop While RS.Read

    End If

    Return D

  End Function

  Public Function CreateAutoAssi(Kennung As String) As clsAssiDefinition
    ' Only constructs the definition; nothing here assigns it to mThisAssi.
    Return New clsAssiDefinition(Kennung)
  End Function

  Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand

  End Sub

  Private Sub Assi_AssControlClick(Page As Integer, Index As Integer) Handles Assi.AssControlClick

    Dim Subs As Object
    Dim S As String
    Dim para(0) As Object

    ' Data holds the method name stored from a SUB: value in CreateAssData.
    S = CStr(Assi.Data(Index).Data)

    If Len(S) > 0 Then

      para(0) = New GoParams(New Workshop.WSRtmNet.ProgItem(1), Nothing, Workshop.WSRtmNet.Declarations.MDITypes.NoMDICHild, Nothing, Workshop.WSRtmNet.wsIcons.eIcons.NOICON, Nothing)

      Subs = New AutoSubs
      ' Late-bound call: the named method is invoked on a fresh AutoSubs instance with a single
      ' GoParams argument.
      Subs.GetType.InvokeMember(S, System.Reflection.BindingFlags.InvokeMethod, Nothing, Subs, para)

    End If

  End Sub

  Private Sub Assi_AssGotFocus(Page As Integer, Index As Integer) Handles Assi.AssGotFocus

    Dim S As String

    With Assi

      ' ThisIsHelp is the index of the help control. It is updated only when focus lands on
      ' another control and that index lies within 1 to Elemente.
      If .ThisIsHelp <> Index AndAlso .ThisIsHelp > 0 AndAlso .ThisIsHelp <= .Elemente Then

        S = .Data(Index).Infotext

        If Len(S) > 0 Then
          ' An empty Infotext clears the help control, so text from the previously focused control
          ' does not linger.
          .Text(.ThisIsHelp) = ConvertTextToRTF(S)
        Else
          .Text(.ThisIsHelp) = Nothing
        End If

      End If

    End With

  End Sub

  Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

    Dim Stp As clsAssiSteps

    Dim D As AssDataExt

    If mThisAssi IsNot Nothing Then
      ' Pages are numbered from 1 while AssiSteps is zero-based.
      Stp = mThisAssi.AssiSteps(Page - 1)
      If Stp IsNot Nothing Then

        ' Titles, help and title colours are set only when steps are shown, which AssInitialize
        ' rules out in tabstrip mode.
        If Assi.ZeigSchritte Then
          Assi.MainTitle = Stp.MainTitle
          Assi.MainTitleBackcolor = mMainTitleBackColor
          Assi.MainTitleForecolor = mMainTitleForeColor
          Titel = Stp.Titel
          Hilfe = Stp.Hilfe
        End If

        Assi.Elemente = Stp.Elemente

        If Stp.AssiData IsNot Nothing Then
          For Each D In Stp.AssiData
            ' Each entry is placed at its own Index, so gaps or duplicate indices among the step's
            ' entries decide which slots end up filled.
            Assi.Data(D.Index) = D
          Next
        End If

      End If
      Stp = Nothing
    End If

  End Sub

  Private Sub Assi_AssInitialize() Handles Assi.AssInitialize

    Dim Def As clsAssiDefinition

    Dim I As Integer

    Def = mThisAssi

    With Assi
      .UseTabstrip = Def.UseTabstrip
      .AutoTitleWidth = Def.AutoTitlewidth
      .AnzahlSchritte = Def.AnzahlSchritte
      ' In tabstrip mode titles and step display are forced off, whatever the definition says.
      If Def.UseTabstrip Then
        .ZeigTitel = False
        .ZeigSchritte = False
      Else
        .ZeigTitel = Def.ZeigTitel
        .ZeigSchritte = Def.ZeigSchritte
      End If
    End With

    mKeepColorSettings = Def.KeepColorSettings

    With Def
      For I = 1 To .AnzahlSchritte
        Assi.Schritt(I) = .AssiSteps(I - 1).SchrittName
        ' Only the first step's colours are kept; AssLoadPage reapplies them to every page.
        If I = 1 AndAlso mKeepColorSettings Then
          mMainTitleBackColor = .AssiSteps(I - 1).MainTitleBackcolor
          mMainTitleForeColor = .AssiSteps(I - 1).MainTitleForeColor
        End If
      Next
    End With

    Def = Nothing

  End Sub

  Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

  End Sub

End Module
