' Opens the document management form for one of three targets and supplies the folder tree and the
' deletion-date wizard it works with. Go reads an optional Akte and Record from the call arguments
' and picks the document folder: a record's own folder under App_DataDir\Dok, an Akte's DocPath,
' or the Dok root itself. SetNodes builds fixed category nodes, year nodes and nodes for other
' folders on disk, with AddExtraNodes walking subfolders recursively. The form's Löschvermerk
' command opens a one-page wizard whose chosen date is added to LoeschListe and to the Akte's
' history.
Imports Workshop.WSRtmNet

Public Class clsShowDoku : Inherits WSClass
   Private Const FRMRELEASE As String = "1.00"
   Private Const FRMDATE As String = "27.03.2018"
   Private Const FRMERSTELLTVON As String = "Jürgen Tallenix"

   ''' <summary>
   ''' Command IDs registered on the form with AddDokuCommand; the form hands the same ID back in
   ''' DokuForm_Command.
   ''' </summary>
   Private Enum eCommands
      cLoeschVermerk = 1001
   End Enum

   Private mAkte As DRAkte
   Private mRec As clsWSRecord
   Private WithEvents DokuForm As frmShowDoku
   Private WithEvents LoeschAssi As frmWSAssistent
   ''' <summary>
   ''' mFileName and mLoeschDatum carry the selected file and deletion date from DokuForm_Command
   ''' through the wizard events to AssReady.
   ''' </summary>
   Private mFileName As String
   Private mLoeschDatum As String

   ''' <summary>
   ''' Default property keyed case-insensitively: "Akte" yields the current Akte and "Adresse" its
   ''' Glaeubiger; anything else, or "Adresse" without an Akte, yields Nothing.
   ''' </summary>
   Default Public ReadOnly Property [Object](ByVal ObjType As String) As Object
      Get
         Select Case UCase(ObjType)
            Case "AKTE" : Return mAkte
            Case "ADRESSE"
               If mAkte Is Nothing = False Then Return mAkte.Glaeubiger
         End Select
         Return Nothing
      End Get
   End Property

   ''' <summary>
   ''' Ersetzt alle ungültigen Zeichen in einem Dateinamen
   ''' </summary>
   Private Function ClearFileName(ByVal A As String) As String
      ' Each invalid character is removed rather than substituted, so an ID such as "12/34"
      ' becomes "1234".
      For Each C As Char In System.IO.Path.GetInvalidFileNameChars()
         If A.IndexOf(C) >= 0 Then A = Replace(A, C, Nothing)
      Next

      Return A
   End Function

   ''' <summary>
   ''' Returns the form's Go result, or 0 when a record without an ID leaves no folder to show.
   ''' </summary>
   Public Overloads Function Go(ByVal GoParams As GoParams) As Integer
      Dim ID As String = String.Empty
      Dim DBName As String = String.Empty
      Dim Args As Dictionary(Of String, Object) = Nothing

      MyBase.Go(GoParams)

      Args = GoParams.Args
      DokuForm = New frmShowDoku
      With DokuForm
         .Owner = Me

         If Args Is Nothing = False Then
            If Args.ContainsKey("Akte") Then
               mAkte = Args("Akte")
               ' Akte and Record are removed from Args before GoParams is passed on to the form's
               ' Go, so the form only sees the remaining arguments.
               Args.Remove("Akte")
            End If

            If Args.ContainsKey("Record") Then
               mRec = CType(Args("Record"), clsWSRecord)
               Args.Remove("Record")

               ' The base name of the record's database becomes a folder level, giving
               ' App_DataDir\Dok\DBName\ID.
               DBName = clsRtm.BaseName(mRec.DB.DBName)
            End If
         End If

         If mRec Is Nothing = False Then
            With mRec
               ID = .Fields("ID")
            End With

            If Len(ID) > 0 Then
               .Typ = frmShowDoku.eShowDokuTyp.DokuForId
               .Title = "Dokumente zu " & ID
               ' The title shows the raw ID; only the path uses the cleaned form.
               ID = ClearFileName(ID)
               .DocumentBase = clsRtm.MakePath(WSStart.App_DataDir, "Dok", DBName, ID)
            Else
               ' Without an ID there is no per-record folder, so the form is closed and released
               ' before the message and nothing else is shown.
               DokuForm.Schliessen()
               DokuForm = Nothing

               clsRtm.WSMsgBox("Für diese Datenbank ist kein Autowert konfiguriert." & vbCr & vbCr & "Die Anbindung an das Dokumentenmanagement kann nicht vorgenommen werden." & vbCr & vbCr & "Bitte melden Sie sich bei unserer Hotline per E-Mail an: " & WSStart.EMAIL_ADRESSE & ".", "Dokumentenmanagement", Nothing, Declarations.TDStandardIcon.Error_Red, Nothing)
               Return 0
            End If
         Else
            ' With neither record nor Akte the Dok root is shown; only this branch creates its
            ' folder, the others use their paths as given.
            If mAkte Is Nothing Then
               .Typ = frmShowDoku.eShowDokuTyp.DokuDefault
               .Title = "Dokumentenverwaltung"

               .DocumentBase = clsRtm.MakePath(WSStart.App_DataDir, "Dok")
               clsRtm.CreatePath(.DocumentBase)
            Else
               .Typ = frmShowDoku.eShowDokuTyp.DokuForId
               .Title = "Dokumente zu " & mAkte.SchoenDRNr(False)
               .DocumentBase = mAkte.DocPath
               .Buttons = "Histor&y@Aufruf der History zur aktuellen Akte@" & 91120 & "@/Object:Akte|"
            End If
         End If

         ' Registered in every mode that reaches this point; the ID returns in DokuForm_Command
         ' together with the selected file name.
         .AddDokuCommand(eCommands.cLoeschVermerk, False, True, "Löschvermerk@die markierte Datei mit einer Löschfrist versehen")

         Return .Go(GoParams)
      End With
   End Function

   Public Function SetNodes(ByVal Tree As TreeView) As Boolean
      Dim I As Int32
      Dim PathName As String
      Dim oFSO As Scripting.FileSystemObject
      Dim oRootSF As Scripting.Folder
      Dim SF1 As Scripting.Folder
      Dim SF2Folders As Scripting.Folders
      Dim Z As Int32

      With Tree.Nodes
         With .Add("R", "Dokumente") : .Expand() : End With
         With .Add("RG", "Generalakten") : .Expand() : End With
         .Add("RGALL", "Allgemein")
         .Add("RGKST", "Kostenwesen")
         .Add("RGDR1", "Zustellungen")
         .Add("RGDR2", "Zwangsvollstreckungen")
         .Add("RGPRO", "Proteste")
         .Add("RGVER", "Versteigerungen")
         .Add("RGEBAO", "EBAO")
         .Add("RGSON", "Sonstiges")

         With .Add("RS", "Sammelakten") : .Expand() : End With
         .Add("RSSON", "Sonstiges")
         .Add("RSPRO", "Proteste")
         .Add("RSBEK", "Bekanntmachungen")
         .Add("RSKST", "Kostenbelege")
         .Add("RSGELD", "Geld")

         ' Counts down so later years come first; Right(100 + I, 2) pads to two digits, e.g. I = 7
         ' gives "107" and so "07". A year node is added when its folder exists or when it matches
         ' the last two characters of GVDatum, and that matching year is expanded.
         For I = 99 To 0 Step -1
            PathName = clsRtm.MakePath(WSStart.App_DataDir, "Dok", Right(100 + I, 2))

            If System.IO.Directory.Exists(PathName) OrElse I = clsRtm.IntVal(Right(GVDatum, 2)) Then
               With .Add("J" & Right(100 + I, 2), Right(100 + I, 2))
                  ' PathName now holds the year node's key, e.g. "J07", from which the keys "J07R"
                  ' and "J07K" are formed.
                  PathName = .Name
                  If I = clsRtm.IntVal(Right(GVDatum, 2)) Then .Expand()
               End With
               .Add(PathName & "R", "Register")
               .Add(PathName & "K", "Kassenbücher")
            End If
         Next

         oFSO = New Scripting.FileSystemObject
         oRootSF = oFSO.GetFolder(clsRtm.MakePath(WSStart.App_DataDir, "Dok"))
         oFSO = Nothing

         If oRootSF Is Nothing = False Then
            ' From here on, an error while reading folders is skipped and execution continues with
            ' the next statement.
            On Error Resume Next

            SF2Folders = oRootSF.SubFolders
            If SF2Folders Is Nothing = False Then
               I = 0
               I = SF2Folders.Count
               If I > 0 Then
                  For Each SF1 In SF2Folders
                     PathName = SF1.Name

                     ' Two-digit numeric folders are the year folders already handled by the loop
                     ' above and get no further node.
                     If Len(PathName) = 2 And IsNumeric(PathName) Then
                        ' Übergeben
                     ElseIf UCase(PathName) = "GENERALAKTEN" Then
                        ' The list maps known subfolder names to the fixed keys created above, so
                        ' those folders attach under their category instead of getting new nodes.
                        AddExtraNodes(Tree, SF1, "RG", 0, "|Allgemein@RGALL|Kostenwesen@RGKST|Zustellungen@RGDR1|Zwangsvollstreckungen@RGDR2|Proteste@RGPRO|Versteigerungen@RGVER|EBAO@RGEBAO|Sonstiges@RGSON|")
                     ElseIf UCase(PathName) = "SAMMELAKTEN" Then
                        AddExtraNodes(Tree, SF1, "RS", 0, "|Sonstiges@RSSON|Proteste@RSPRO|Bekanntmachungen@RSBEK|Kostenbelege@RSKST|Geld@RSGELD|")
                     Else
                        ' Z numbers the other top-level folders, giving keys X1, X2 and so on in
                        ' enumeration order.
                        Z += 1
                        .Add("X" & CStr(Z), PathName)
                        AddExtraNodes(Tree, SF1, "X" & CStr(Z), 0)
                     End If
                  Next
               End If

               SF2Folders = Nothing
            End If
         End If
      End With

      Return True
   End Function

   Private Sub AddExtraNodes(ByVal Tree As TreeView, ByVal Sf As Scripting.Folder, ByVal Key As String, ByVal Level As Int32, Optional ByVal Excludes As String = Nothing)
      Dim I As Int32
      Dim SF1 As Scripting.Folder
      Dim PathName As String
      Dim X As Int32
      Dim Y As Int32

      ' Excludes has the form "|NAME@KEY|NAME@KEY|"; it is upper-cased to match the upper-cased
      ' folder name, so keys come out upper-cased too.
      Excludes = UCase(Excludes)
      Level += 1

      With Tree.Nodes
         For Each SF1 In Sf.SubFolders
            I += 1
            PathName = SF1.Name

            If Len(Excludes) > 0 Then
               X = InStr(Excludes, "|" & UCase(PathName) & "@", vbBinaryCompare)
               If X > 0 Then
                  ' X starts at the leading bar; adding the name length plus 2 skips bar, name and
                  ' @. For "|PROTESTE@RGPRO|", X moves from 1 to 11, Y is 16, and Mid returns
                  ' "RGPRO".
                  X += Len(PathName) + 2
                  Y = InStr(X, Excludes, "|", vbBinaryCompare)

                  If Y > 0 Then
                     PathName = Mid(Excludes, X, Y - X)
                     ' The mapped folder's subfolders attach under the mapped key; Excludes is not
                     ' passed on, so mapping applies to one level only.
                     AddExtraNodes(Tree, SF1, PathName, Level)
                  End If

                  ' Clearing PathName prevents a second, generic node for a mapped folder.
                  PathName = vbNullString
               End If
            End If

            If Len(PathName) > 0 Then
               .Add(Key & "L" & Level & "C" & I, SF1.Name)
               AddExtraNodes(Tree, SF1, Key & "L" & Level & "C" & I, Level)
            End If
         Next
      End With
   End Sub

   ''' <summary>
   ''' In the NRW group only, files whose first seven characters, upper-cased, are KASSENB or
   ''' REGISTE get CanPrint False and others True; elsewhere CanPrint is left untouched.
   ''' </summary>
   Private Sub DokuForm_PathChange(ByVal Doku As wsDoku) Handles DokuForm.PathChange
      If PruefGruppenLand(Declarations.eBundeslaender.NRW) Then
         Dim FN As String = UCase(Left(clsRtm.FileName(Doku.Path, False), 7))

         Doku.CanPrint = FN <> "KASSENB" And FN <> "REGISTE"
      End If
   End Sub

   ''' <summary>
   ''' Drops the references and disposes the form when this object is disposed.
   ''' </summary>
   Private Sub clsProgDaten_DisposeWS() Handles MyBase.DisposeWS
      mAkte = Nothing
      mRec = Nothing

      If DokuForm Is Nothing = False Then
         DokuForm.Dispose() : DokuForm = Nothing
      End If
   End Sub

   Private Sub LoeschAssi_AssInitialize() Handles LoeschAssi.AssInitialize
      With LoeschAssi
         .RegistryName = "assLoeschvermerk"
         .FormCaption = "Löschvormerkung"

         .AnzahlSchritte = 1
         .ZeigSchritte = False
         .ZeigTitel = False
      End With
   End Sub

   Private Sub LoeschAssi_AssTerminate() Handles LoeschAssi.AssTerminate
      ' Releases the wizard, so the next Löschvermerk command creates a fresh one.
      LoeschAssi.Dispose() : LoeschAssi = Nothing
   End Sub

   Private Sub LoeschAssi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles LoeschAssi.AssLoadPage
      With LoeschAssi
         Select Case Page
            Case 1
               .Elemente = 1

               ' The calendar is preset with mLoeschDatum, which DokuForm_Command sets before the
               ' wizard opens.
               With .Data(1)
                  .TypeOfControl = Declarations.assControlType.eKalender
                  .Hilfe = "Wählen Sie bitte das Löschdatum für die Datei """ & mFileName & """."
                  .UseWidth = LoeschAssi.Width
                  .Result = mLoeschDatum
               End With
         End Select
      End With
   End Sub

   Private Sub LoeschAssi_AssReady() Handles LoeschAssi.AssReady
      ' Only an open Akte gets a history entry; in record or default mode the deletion date goes
      ' only to LoeschListe.
      LoeschListe.Add(MakeArrayStr(InsertMacros(mFileName), mLoeschDatum), True)
      If mAkte Is Nothing = False Then mAkte.History.Add("LV", "Löschvormerkung zum " & clsCommon.DateTo8(mLoeschDatum) & " für """ & mFileName & """", Nothing, Nothing, Nothing)
   End Sub

   Private Sub LoeschAssi_AssSaveResults(ByVal Page As Integer) Handles LoeschAssi.AssSaveResults
      With LoeschAssi
         Select Case Page
            Case 1
               ' Copies the chosen date back into mLoeschDatum, the value AssReady then records.
               mLoeschDatum = .Data(1).Result
         End Select
      End With
   End Sub

   Private Sub DokuForm_Command(ByVal ID As Integer, ByRef FileName As String) Handles DokuForm.Command
      Select Case ID
         Case eCommands.cLoeschVermerk
            mFileName = FileName
            ' The default deletion date is three months after GVDatum.
            mLoeschDatum = clsDatum.AddMonth(GVDatum, 3)

            LoeschAssi = New frmWSAssistent
            LoeschAssi.Go(New GoParams(Nothing, Nothing, Nothing, Me, wsIcons.eIcons.DOKUMENTENMANAGEMENT, Nothing))
      End Select
   End Sub
End Class
