Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.frmWSAssistent
Imports Workshop.GVDaten

Public Module AssiCreating

  Private ReadOnly mThisAssi As clsAssiDefinition

  Private WithEvents Assi As frmWSAssistent

  Private mKeepColorSettings As Boolean
  Private mMainTitleBackColor As System.Drawing.Color
  Private mMainTitleForeColor As System.Drawing.Color

  Private mIDCtrlPopupMenu As Integer
  Private mCtrlPopupMenu As List(Of frmWSAssistent.tContextMenu)

  Public Function GetFormName(ThisListItm As AssDataExt) As String

    ' Returns an empty string when no item is given.
    Dim function_result As String = String.Empty

    If ThisListItm IsNot Nothing Then

#If DEBUG Then
      AddToLogfile("GetFormName: " & ThisListItm.AssiKennung)
      AddToLogfile("GetFormName - Embedded: " & ThisListItm.EmbeddedAssi)
#End If

      function_result = ThisListItm.EmbeddedAssi

      ' The name is rewritten only when it ends in a digit and the two characters before that
      ' digit read "EB" in any case. For example, "AssiEB5" becomes "frmEB5", keeping the original
      ' casing of the last three characters; any other value is returned unchanged.
      If Len(function_result) > 0 AndAlso IsNumeric(Right(function_result, 1)) Then
        If "EB" = Mid(UCase(function_result), Len(function_result) - 2, 2) Then
          function_result = "frm" & Right(function_result, 3)
        End If
      End If

    End If

    Return function_result

  End Function

  Public Function GetAutoCompleteData(D As AssDataExt, FormName As String) As System.Windows.Forms.AutoCompleteStringCollection

    Dim function_result As System.Windows.Forms.AutoCompleteStringCollection = Nothing

    ' Suggestions apply to input comboboxes of any Typ, and to edit fields only of string, integer
    ' or floating point type; IndexAlt must be positive.
    If D IsNot Nothing AndAlso
        (D.TypeOfControl = Declarations.assControlType.assEditfeld OrElse
         D.TypeOfControl = Declarations.assControlType.assEingabekombo) AndAlso
        (D.TypeOfControl <> Declarations.assControlType.assEditfeld OrElse
         D.Typ = Declarations.eEditfieldTypen.ett_string OrElse
         D.Typ = Declarations.eEditfieldTypen.ett_ganzzahl OrElse
         D.Typ = Declarations.eEditfieldTypen.ett_gleitpunktzahl) AndAlso
        D.IndexAlt > 0 Then

      ' Daten aus der Tabelle 'Texte' holen
      Dim SQL = "SELECT * FROM Texte WHERE (Ziel = %1) AND (Form = '%2')"
      InsertMsgNr(SQL, 1, D.IndexAlt)
      ' Single quotes in the form name are doubled so the name stays inside the SQL string
      ' literal.
      InsertMsg(SQL, 2, Replace(FormName, "'", "''"))

      Dim RS = WSAllgemeinCode.OpenUserDB(SQL, Nothing, Nothing, Nothing, False, 0)
      If RS IsNot Nothing AndAlso RS.Count > 0 Then
        ' The current row is read before Read is called, so the first row is not skipped.
        Do
          ' The collection is created only once a row exists, so callers get Nothing, not an empty
          ' collection, when there are no texts.
          If function_result Is Nothing Then function_result = New System.Windows.Forms.AutoCompleteStringCollection
          If Not IsDBNull(RS("Text")) Then
            function_result.Add(RS("Text"))
          End If
        Loop While RS.Read
      End If
    End If

    Return function_result

  End Function

  Public Function ReadPopupMenu(Id As Integer) As List(Of frmWSAssistent.tContextMenu)

    ' An empty list is returned when the menu has no rows.
    Dim function_result As New List(Of frmWSAssistent.tContextMenu)

    Dim RS1 As WSDatareader
    Dim RS2 As WSDatareader

    Dim Eid As Integer

    Dim Menu As frmWSAssistent.tContextMenu

    Dim SQL As String
    Dim Anz As Integer

    ' Menu rows only supply entry IDs in Reihenfolge order; each ID is then looked up in
    ' AssiPopupMenuEntries for the actual item.
    SQL = "SELECT * FROM AssiContextMenus WHERE MenuID=" & Id & " ORDER BY Reihenfolge"
    RS1 = WSAllgemeinCode.OpenWorkshopMDB(SQL, Nothing, Nothing, Nothing, False, Anz)

    If RS1 IsNot Nothing AndAlso Anz > 0 Then

      function_result = New List(Of frmWSAssistent.tContextMenu)

      Do

        If Not IsDBNull(RS1("EntryID")) Then Eid = IntVal(CStr(RS1("EntryID")))

        If Eid > 0 Then

          SQL = "SELECT * FROM AssiPopupMenuEntries WHERE ID=" & Eid
          RS2 = WSAllgemeinCode.OpenWorkshopMDB(SQL, Nothing, Nothing, Nothing, False, Anz)

          If RS2 IsNot Nothing AndAlso Anz > 0 Then

            Do

              Menu = New frmWSAssistent.tContextMenu

              If Not IsDBNull(RS2("Caption")) Then Menu.Caption = RS2("Caption")
              If Not IsDBNull(RS2("Tooltip")) Then Menu.Tooltip = RS2("Tooltip")

              If Not IsDBNull(RS2("Typ")) Then Menu.Typ = RS2("Typ")
              ' Separator entries take no icon.
              If Menu.Typ <> frmWSAssistent.eContextMenuType.cmt_Trennstrich Then
                If Not IsDBNull(RS2("IconID")) Then Menu.IconID = RS2("IconID")
              End If

              If Not IsDBNull(RS2("Action")) Then Menu.Action = RS2("Action")

              function_result.Add(Menu)

              Menu = Nothing

            Loop While RS2.Read

            RS2.Dispose()
            RS2 = Nothing

          End If
        End If

      Loop While RS1.Read

    End If

    RS1.Dispose()
    RS1 = Nothing

    Return function_result

  End Function

  ''' <summary>
  ''' Builds one control definition per row of RS and returns Nothing when RS is Nothing.
  ''' MustValidate is only ever set to True here, never cleared, so it keeps any True passed in from
  ''' earlier steps.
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

        If Not IsDBNull(RS("IDCtrlPopupMenu")) Then
          Dim lId As Integer

          lId = IntVal(RS("IDCtrlPopupMenu"))
          If lId > 0 Then
            ' The module-level menu fields are overwritten by each row that has a menu, so after
            ' the loop they hold the last such menu.
            mIDCtrlPopupMenu = lId
            mCtrlPopupMenu = ReadPopupMenu(mIDCtrlPopupMenu)

            ThisD.IDCtrlPopupMenu = mIDCtrlPopupMenu
            ThisD.CtrlPopupMenu = mCtrlPopupMenu

          End If

        End If
        If Not IsDBNull(RS("SeparatePrinting")) Then ThisD.SeparatePrinting = RS("SeparatePrinting")
        If Not IsDBNull(RS("IndexAlt")) Then ThisD.IndexAlt = IntVal(RS("IndexAlt"))
        If Not IsDBNull(RS("ZusatzAlt")) Then ThisD.ZusatzAlt = RS("ZusatzAlt")
        If Not IsDBNull(RS("EmbeddedAssi")) Then
          S = RS("EmbeddedAssi")
          If Len(S) > 0 Then ThisD.EmbeddedAssi = S
        End If
        If Not IsDBNull(RS("LineBelow")) Then ThisD.LineBelow = RS("LineBelow")
        If Not IsDBNull(RS("NextIsRight")) Then ThisD.NextIsRight = RS("NextIsRight")
        If Not IsDBNull(RS("Printtext")) Then
          S = RS("Printtext")
          If Len(S) > 0 Then ThisD.Printtext = S
        End If
        If Not IsDBNull(RS("Index")) Then
          S = RS("Index")
          If Len(S) > 0 Then ThisD.Index = IntVal(S)
        End If
        If Not IsDBNull(RS("Caption")) Then
          S = RS("Caption")
          If Len(S) > 0 Then
            ' Variables in the caption are replaced before it is stored.
            DruckForm.ReplaceVar(S, Nothing, Nothing, 0, False, Nothing, Nothing, Nothing)
            ThisD.Caption = S
          End If
        End If
        If Not IsDBNull(RS("AnkreuzFrage")) Then
          S = RS("AnkreuzFrage")
          ' The text is split on "|" and its last two parts are the No and Yes texts. For example,
          ' "Frage|Nein|Ja" gives VvzNeinText "Nein" and VvzJaText "Ja". Purely numeric values are
          ' ignored.
          If Len(S) > 0 AndAlso Not IsNumeric(S) Then
            ThisD.Ankreuzfrage = S
            Arr = Split(S, "|")
            If IsBound(Arr) Then
              Dim I As Integer

              I = Arr.Count - 1
              ThisD.VvzNeinText = Arr(I - 1)
              ThisD.VvzJaText = Arr(I)
            End If
          End If
        End If
        If Not IsDBNull(RS("Columns")) Then
          S = RS("Columns")
          If IntVal(S) > 0 Then ThisD.Columns = IntVal(S)
        End If
        If Not IsDBNull(RS("CueBanner")) Then
          S = RS("CueBanner")
          If Len(S) > 0 Then ThisD.Cuebanner = S
        End If
        If Not IsDBNull(RS("Decimals")) Then
          S = RS("Decimals")
          If Len(S) > 0 Then ThisD.Decimals = IntVal(S)
        End If
        If Not IsDBNull(RS("Enabled")) Then ThisD.Enabled = RS("Enabled")
        If Not IsDBNull(RS("Extensions")) Then
          S = RS("Extensions")
          If Len(S) > 0 Then ThisD.Extensions = S
        End If
        If Not IsDBNull(RS("FirstControl")) Then ThisD.FirstControl = RS("FirstControl")
        If Not IsDBNull(RS("Infotext")) Then
          S = RS("Infotext")
          If Len(S) > 0 Then ThisD.Infotext = S
        End If
        If Not IsDBNull(RS("Hilfe")) Then
          S = RS("Hilfe")
          If Len(S) > 0 Then ThisD.Hilfe = S
        End If
        If Not IsDBNull(RS("LeftDistance")) Then
          S = RS("LeftDistance")
          If Len(S) > 0 Then ThisD.LeftDistance = IntVal(S)
        End If
        If Not IsDBNull(RS("Max")) Then
          S = RS("Max")
          If Len(S) > 0 Then ThisD.Max = IntVal(S)
        End If
        If Not IsDBNull(RS("MaxLength")) Then
          S = RS("MaxLength")
          If Len(S) > 0 Then ThisD.MaxLength = IntVal(S)
        End If
        If Not IsDBNull(RS("Min")) Then
          S = RS("Min")
          If Len(S) > 0 Then ThisD.Min = IntVal(S)
        End If
        If Not IsDBNull(RS("XMLProperty")) Then
          S = RS("XMLProperty")
          If Len(S) > 0 Then ThisD.XMLPropertyName = S
        End If
        If Not IsDBNull(RS("Target")) Then
          S = RS("Target")
          If IntVal(S) > 0 Then
            ThisD.Target = IntVal(S)
          End If
        End If
        If Not IsDBNull(RS("RaiseEvents")) Then ThisD.RaiseEvents = RS("RaiseEvents")
        If Not IsDBNull(RS("SameLine")) Then ThisD.SameLine = RS("SameLine")
        If Not IsDBNull(RS("ShowUpDown")) Then ThisD.ShowUpDown = RS("ShowUpDown")
        If Not IsDBNull(RS("ToolTipText")) Then
          S = RS("ToolTipText")
          If Len(S) > 0 Then ThisD.TooltipText = S
        End If
        If Not IsDBNull(RS("Typ")) Then
          S = RS("Typ")
          If Len(S) > 0 Then ThisD.Typ = CInt(S)
        End If
        If Not IsDBNull(RS("Action")) Then
          S = RS("Action")
          ' Only action codes from -1 to 3 are taken; other values leave BtnAction at its default.
          If IntVal(S) >= -1 AndAlso IntVal(S) <= 3 Then ThisD.BtnAction = CType(CInt(S), AssDataExt.eBtnAction)
        End If
        If Not IsDBNull(RS("TypeOfControl")) Then ThisD.TypeOfControl = RS("TypeOfControl")
        If Not IsDBNull(RS("UseHeight")) Then
          S = RS("UseHeight")
          If Len(S) > 0 Then ThisD.UseHeight = IntVal(S)
        End If
        If Not IsDBNull(RS("UseLeft")) Then
          S = RS("UseLeft")
          If Len(S) > 0 Then ThisD.UseLeft = IntVal(S)
        End If
        If Not IsDBNull(RS("UseTop")) Then
          S = RS("UseTop")
          If Len(S) > 0 Then ThisD.UseTop = IntVal(S)
        End If
        If Not IsDBNull(RS("UseWidth")) Then
          S = RS("UseWidth")
          If Len(S) > 0 Then ThisD.UseWidth = IntVal(S)
        End If
        If Not IsDBNull(RS("UseAsHelpControl")) Then ThisD.UseAsHelpControl = RS("UseAsHelpControl")
        If Not IsDBNull(RS("ValidationRule")) Then
          ThisD.ValidationRule = RS("ValidationRule")
          If Not MustValidate AndAlso ThisD.ValidationRule <> AssData.eValidationRule.ovr_NONE Then MustValidate = True
        End If
        If Not IsDBNull(RS("ValidationMsg")) Then
          S = RS("ValidationMsg")
          If Len(S) > 0 Then ThisD.ValidationMsg = S
        End If
        If Not IsDBNull(RS("InputFrom")) Then
          S = RS("InputFrom")
          If Len(S) > 0 Then ThisD.InputFrom = S
        End If
        If Not IsDBNull(RS("ItemData")) Then
          S = RS("ItemData")
          If Len(S) > 0 Then
            ' Only ENTRY: and MULTIPLY: values are kept, with the prefix removed; other ItemData
            ' is ignored.
            If Left(S, 6) = "ENTRY:" Then
              ThisD.ItemData = Mid(S, 7)
            ElseIf Left(S, 9) = "MULTIPLY:" Then
              ThisD.ItemData = Mid(S, 10)
            End If
          End If
        End If
        If Not IsDBNull(RS("ClassName")) Then
          S = RS("ClassName")
          If Len(S) > 0 Then ThisD.ClassName = S
        End If

        If Not IsDBNull(RS("Data")) Then
          S = RS("Data")

          For Each Item In ArrList
            ' The prefix match ignores case. For example, "sql:SELECT ..." is treated as SQL.
            Select Case Left(UCase(S), Len(Item))
              Case "SQL:"
                SQL = Mid(S, Len(Item) + 1)
                If Len(SQL) > 0 Then
                  RS1 = WSAllgemeinCode.OpenWorkshopMDB(SQL, Nothing, Nothing, Nothing, False, 0)
                  If RS1 IsNot Nothing AndAlso RS1.Count > 0 Then
                    ' Only the first column is used, and duplicate values are dropped while the
                    ' first-seen order is kept.
                    A = New List(Of String)
                    Do
                      If Not IsDBNull(RS1(0)) Then
                        If Not A.Contains(RS1(0)) Then A.Add(RS1(0))
                      End If
                    Loop While RS1.Read
                    If A.Count > 0 Then
                      ThisD.Data = A.ToArray
                    End If
                  End If
                  Exit For
                End If
              Case "SUB:"
                ' What follows "SUB:" is a routine name, which the control click handler later
                ' invokes on AutoSubs.
                ThisD.Data = Mid(S, 5)
                Exit For
              Case Else
                ' Data without a known prefix becomes the list of "|"-separated parts.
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
    Return New clsAssiDefinition(Kennung)
  End Function

  Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand

  End Sub

  Private Sub Assi_AssControlClick(Page As Integer, Index As Integer) Handles Assi.AssControlClick

    Dim altObj As Object
    Dim S As String
    Dim para(0) As Object

    ' The control's Data holds the name of a public AutoSubs method. It is invoked by reflection
    ' with exactly one GoParams argument, so the method must accept that signature.
    S = CStr(Assi.Data(Index).Data)

    If Len(S) > 0 Then

      para(0) = New GoParams(New Workshop.WSRtmNet.ProgItem(1), Nothing, Workshop.WSRtmNet.Declarations.MDITypes.mditypLocal, Nothing, CType(-1, Workshop.WSRtmNet.wsIcons.eIcons), Nothing)

      altObj = New AutoSubs
      altObj.GetType.InvokeMember(S, System.Reflection.BindingFlags.InvokeMethod, Nothing, altObj, para)

    End If

  End Sub

  Private Sub Assi_AssGotFocus(Page As Integer, Index As Integer) Handles Assi.AssGotFocus

    Dim S As String

    With Assi

      ' Help text goes to the help control, whose index must lie between 1 and Elemente, and is
      ' not written when the help control itself gets focus.
      If .ThisIsHelp <> Index AndAlso .ThisIsHelp > 0 AndAlso .ThisIsHelp <= .Elemente Then

        S = .Data(Index).Infotext

        If Len(S) > 0 Then
          ' An empty Infotext clears the help control.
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
      ' Page numbers start at 1, while AssiSteps starts at 0.
      Stp = mThisAssi.AssiSteps(Page - 1)
      If Stp IsNot Nothing Then

        ' Title, colors and help are set only when steps are shown.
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
            ' Each definition is placed by its own Index, not by its position in the list.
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
      ' With a tabstrip, titles and step display are always switched off, whatever the definition
      ' says.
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
        ' The title colors are taken from the first step only, and only when KeepColorSettings is
        ' set; otherwise the stored colors stay as they were.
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
