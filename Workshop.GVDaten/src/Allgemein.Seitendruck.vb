' Shared helpers for printing and case data. PrintOverlay reads a protocol's overlay text blocks,
' ordered by page, row and column, and hands them row by row to DruckForm.FormDruck. DruckeSeiten
' resolves a protocol ID and passes the overlay reader to its A4 or A3 printing routine.
' DruckKBIIDeckblatt fills the module-level CVars collection before calling PrintOverlay directly.
' Other members derive a Postbank name and bank code from an account number, collect open KB1
' bookings, read stack settings for a printer, map debtor variables to address fields, and cache
' two amounts read from data files. State shared between calls includes CVars, mSeite, mEZUDaten
' and the static caches of BotenLohn and Zahlkarte.
Imports WSR = Workshop.WSRtmNet
Imports Workshop.WSRtmNet
imports Workshop.WSRtmNet.wsIcons


Partial Public Module Allgemein



''' <summary>
''' Takes the Postbank place and bank code from the third- and second-last characters of the account
''' number. Example: KontoNr "4711103" gives Right 3 = "103" and Left 2 = "10", which matches case
''' 10, so Bank becomes "Postbank Bln" and BLZ becomes "100" &amp; "100" &amp; "10" = "10010010".
''' Returns True only when a case matched. An empty KontoNr returns False, with Bank set to Nothing
''' and BLZ untouched.
''' </summary>
Public Function BankBlz (ByVal KontoNr As String,
                          ByRef Bank As String,
                          ByRef BLZ As String
                         ) As Boolean

Dim S As String


    Bank = Nothing
    If Len (KontoNr) > 0 Then

        ' S keeps the two original characters, because they are appended to BLZ at the end: three
        ' prefix characters, then "100", then S.
        S = Left (Right (KontoNr, 3), 2)

        ' The cases compare the value clsRtm.WSVal returns for S, so their order does not matter.
        ' Each case sets only the short place name and the three-character prefix.
        Select Case clsRtm.WSVal (S)

            Case 10
                Bank = "Bln"
                BLZ = "100"

            Case 46
                Bank = "Dtmd"
                BLZ = "440"

            Case 43
                Bank = "Esn"
                BLZ = "360"

            Case 60
                Bank = "Ffm"
                BLZ = "500"

            Case 20
                Bank = "Hmb"
                BLZ = "200"

            Case 30
                Bank = "Han"
                BLZ = "250"

            Case 75
                Bank = "Klrh"
                BLZ = "660"

            Case 50
                Bank = "Kln"
                BLZ = "370"

            Case 67
                Bank = "Lshfn"
                BLZ = "545"

            Case 80
                Bank = "Mchn"
                BLZ = "700"

            Case 85
                Bank = "Nbg"
                BLZ = "760"

            Case 66
                Bank = "Sbr"
                BLZ = "590"

            Case 70
                Bank = "Stgt"
                BLZ = "600"

            Case 90
                Bank = "Leipzig"
                BLZ = "860"

            ' No match: Bank becomes Nothing, so Len(Bank) is zero below and the result is False.
            ' BLZ keeps whatever value the caller passed in.
            Case Else
                Bank = Nothing

        End Select

        If Len (Bank) > 0 Then

            ' The name and code are completed here rather than in each case, so a new case needs
            ' only its place name and three-character prefix.
            Bank = "Postbank " & Bank
            BLZ = BLZ & "100" & S

            BankBlz = True

        Else

            BankBlz = False

        End If

    End If

End Function

''' <summary>
''' Collects the open KB1 bookings that still have a positive rest into a 5-by-n string array and
''' returns n.
''' </summary>
Public Function LeseKB1Dat (ByVal   DRNr           As String,
                             ByRef  RestKB1(,)     As String,
                             ByVal  BuchungsTyp    As String
                             ) _
                             As Integer

Dim s            As Integer
Dim c            As Integer
Dim Kost         As Double
Dim KB1          As clsKB1

Dim aKB1Buchung  As KB1Buchung


    ' Works on the module-level KB1 collection, whose bookings are addressed 1 to Count.
    KB1 = Allgemein.KB1

    ' When no booking qualifies, the array stays Nothing and the result is 0, so callers must
    ' check the count before indexing.
    RestKB1 = Nothing
    ' c is the index of the last filled column. Starting at -1 makes the first match column 0 and
    ' makes c + 1 the number of bookings found.
    c = -1
    WSR.WSStart.ChangeMouse (True)
    For s = 1 To KB1.Count
        aKB1Buchung = KB1.Buchung (s)
        ' Only bookings with NachKB1 = 0 qualify. An empty BuchungsTyp accepts every type, and a
        ' DRNr whose IntVal is 0 accepts every case. Otherwise both case numbers are compared
        ' after clsRtm.IntVal.
        If aKB1Buchung.NachKB1 = 0 Then
            If Len (BuchungsTyp) = 0 OrElse
               BuchungsTyp = aKB1Buchung.BuchungsTyp Then
                If WSR.clsRtm.IntVal (DRNr) = 0 OrElse
                   WSR.clsRtm.IntVal (aKB1Buchung.DRNr) = WSR.clsRtm.IntVal (DRNr) Then
                    Kost = aKB1Buchung.Rest
                    ' Bookings whose rest is zero or negative are left out.
                    If Kost > 0 Then
                        c = c + 1
                        ' ReDim Preserve can only grow the last dimension, so each booking is a
                        ' column. Rows 0 to 4 hold number, case number from MachDRNr6st, rest as
                        ' text from WSStr, note and booking type.
                        Redim Preserve RestKB1 (4, c)
                        RestKB1 (0, c) = aKB1Buchung.Nummer.ToString
                        RestKB1 (1, c) = MachDRNr6st (aKB1Buchung.DRNr, False)
                        RestKB1 (2, c) = WSR.clsRtm.WSStr (Kost, 2, False, False)
                        RestKB1 (3, c) = aKB1Buchung.Vermerk
                        RestKB1 (4, c) = aKB1Buchung.BuchungsTyp
                    End If
                End If
            End If
        End If
    Next s
    WSR.WSStart.ChangeMouse (False)

    LeseKB1Dat = c + 1

End Function


''' <summary>
''' Reads the StapelInfo row whose PrtID is the ID of R's current row. Only non-null columns
''' overwrite the ByRef arguments, so the caller's earlier values act as defaults. Nothing changes
''' when R is Nothing or no reader comes back.
''' </summary>
Public Sub SetStapelVars (ByVal R As WSR.WSDatareader,
                          ByRef AufStapel    As Integer,
                          ByRef AlsTermin    As Boolean,
                          ByRef MitNachfrage As Boolean,
                          ByRef Zeitraum     As String,
                Optional ByRef ReferenzID    As Integer = -1
                         )

Dim B           As WSR.WSDatareader
Dim cmdtext     As String


    If R IsNot Nothing Then

        ' The ID passes through IntVal and back to text, so only a number is placed into the SQL
        ' text.
        cmdtext = "SELECT * FROM StapelInfo WHERE PrtID = " & WSR.clsRtm.IntVal (R.Item ("ID").ToString).ToString

        B = WSR.WSAllgemeinCode.OpenUserDB (cmdtext, Nothing, Nothing, Nothing, False, 0)

        If B IsNot Nothing Then
            With B
                If Not IsDBNull (.Item ("Stapel")) Then
                    AufStapel = WSR.clsRtm.IntVal (.Item ("Stapel").ToString)
                End If
                If Not IsDBNull (.Item ("AlsTermin")) Then
                    AlsTermin = WSR.clsRtm.IntVal (.Item ("AlsTermin").ToString) <> 0
                End If
                If Not IsDBNull (.Item ("MitNachfrage")) Then
                    MitNachfrage = WSR.clsRtm.IntVal (.Item ("MitNachfrage").ToString) <> 0
                End If
                If Not IsDBNull (.Item ("Zeitraum")) Then
                    Zeitraum = .Item ("Zeitraum").ToString
                End If
                ' ReferenzID is taken from R, not from the StapelInfo row, and only a positive
                ' value replaces the argument (default -1).
                If Not IsDBNull (R.Item ("ReferenzID").ToString) Then
                    If clsRtm.IntVal(R.Item ("ReferenzID").ToString) > 0 Then
                        ReferenzID = clsRtm.IntVal(R.Item ("ReferenzID").ToString)
                    End If
                End If
            End With
        End If

    End If


End Sub

''' <summary>
''' Created on first access and then kept in the module field mEZUDaten, so every caller shares one
''' list.
''' </summary>
Public ReadOnly Property EZUDaten() As clsListOfEZU
    Get
        If mEZUDaten Is Nothing Then
            mEZUDaten = New clsListOfEZU
        End If
        Return mEZUDaten
    End Get
End Property

''' <summary>
''' Builds the choice texts for frmErledigung and shows that form modally for the case file. Nothing
''' happens when Akte is Nothing. Kurzbezeichnung takes precedence over KBNummer, and with neither
''' only three texts are offered.
''' </summary>
Public Sub Erledigung (ByVal   Akte            As DRAkte,
                       Optional ByVal KBNummer As Integer = 0,
                       Optional ByVal Kurzbezeichnung As String = Nothing)

Dim Info    As String()
Dim F       As frmErledigung

    If Akte IsNot Nothing Then
      If Len (Kurzbezeichnung) > 0 Then
            ReDim Info (5)
            Info (1) = "Erledi&gt, " & Kurzbezeichnung
            Info (2) = "&, " & Kurzbezeichnung
            Info (3) = "&Ruht seit " & clsCommon.DateTo8 (GVDatum) & " (§27.4 GVO)"
            Info (4) = "&Vorläufig eingestellt"
            Info (5) = "&Zeile 1 = Erledigt; Erl. = Kürzel"
        ElseIf KBNummer > 0 Then
            ReDim Info (5)
            Info (1) = "Erledigt &KB-II Nr. " & KBNummer
            Info (2) = "&Ruht seit " & clsCommon.DateTo8 (GVDatum) & " (§27.4 GVO)"
            Info (3) = "KB-&II " & KBNummer
            Info (4) = "&Vorläufig eingestellt"
            Info (5) = "&Zeile 1 = Erledigt; Erl. = KB-Nr."
        Else
            ReDim Info (2)
            Info (1) = "&Ruht seit " & clsCommon.DateTo8 (GVDatum) & " (§27.4 GVO)"
            Info (2) = "&Vorläufig eingestellt"
        End If

        ' Entry 0 is filled after the branches so that every layout starts with it. With
        ' Schalter.ErledigtMitDatum set, it ends with GVDatum as formatted by DateTo8.
        Info (0) = "Er&ledigt "
        If Schalter.ErledigtMitDatum Then
            Info (0) = Info (0) & clsCommon.DateTo8 (GVDatum)
        End If

        ' Besides the texts, the form receives Kurzbezeichnung and KBNummer themselves.
        F = New frmErledigung (Akte, Info, Kurzbezeichnung, KBNummer)

        F.Go (New GoParams (New ProgItem (1), Nothing, Declarations.MDITypes.Modal, Nothing, eIcons.ERLEDIGT, Nothing))

    End If

End Sub

''' <summary>
''' Looks up a case number in the first index of Ford367DB, using the key form that MachDRNr6st
''' returns with True. Without a loaded Ford367DB the function falls through and returns Nothing.
''' </summary>
Public Function FindFord367Record (ByVal DRNr As String) _
                                  As WSR.clsWSRecord

    If Ford367DB IsNot Nothing Then
        Return Ford367DB.Records.Index(1).FindRecord (MachDRNr6st (DRNr, True), vbNullChar, Nothing, False)
    End If

End Function

''' <summary>
''' Returns one value from a debtor's address record for a template variable. Only Variable "S" is
''' handled, and any other name yields "«". A missing Akte, debtor or address record yields an empty
''' string. Schuldnernummer selects the debtor and Index selects the value.
''' </summary>
Public Function GetSchuldnerVar (ByVal Variable As String,
                                 ByVal Index As Integer,
                                 ByVal Akte As DRAkte,
                                 ByVal Schuldnernummer As Integer) _
                                 As String

Dim S                        As String
Dim Adressrs As WSR.clsWSRecord = Nothing
Dim kettenRec As WSR.clsWSRecord = Nothing


    S = String.Empty

    If Akte IsNot Nothing Then

        Select Case Variable

            Case "S"

                    If Akte.Schuldner(Schuldnernummer) IsNot Nothing Then
                        If Akte.Schuldner(Schuldnernummer).AdressSatz IsNot Nothing Then

                            Adressrs = Akte.Schuldner(Schuldnernummer).AdressSatz

                            If Adressrs isnot Nothing Then
                                With Adressrs

                                    ' The Index remapping applies only to address records with
                                    ' more than 51 fields; with fewer, Index is the field number
                                    ' directly. Indexes that match no case, and 21, pass through
                                    ' unchanged.
                                    if .Control.Felder > 51 Then

                                        Select Case Index
                                        Case 1
                                            Index = DBs.DBs.fAdrNummer

                                        ' Shifts down by four: Index 7 reads field 3.
                                        Case 6 To 9
                                            Index = Index - 4

                                        ' Case labels given by named constants match whatever
                                        ' index those constants hold, so changing a constant moves
                                        ' this mapping too.
                                        Case DR2AKTENJESEITE
                                            Index = DBs.DBs.fAdrKonto

                                        Case 11
                                            Index = DBs.DBs.fAdrBank

                                        Case 12
                                            Index = DBs.DBs.fAdrBLZ

                                        Case 13
                                            Index = DBs.DBs.fAdrTelefon

                                        Case 14
                                            Index = DBs.DBs.fAdrTelefonFirma

                                        Case BRIEFKOPFOBEN
                                            Index = DBs.DBs.fAdrFax

                                        Case 16
                                            Index = DBs.DBs.fAdrGebDatum

                                        Case 17
                                            Index = DBs.DBs.fAdrFamStand

                                        Case 18
                                            Index = DBs.DBs.fAdrKinder

                                        ' 20 maps to 0, which skips the field read below and
                                        ' returns an empty string.
                                        Case 20
                                            Index = 0

                                        Case 21

                                        ' 27 to 29 read from the first record of the VAK chain,
                                        ' while 30 to 32 are accepted but set nothing. Index is
                                        ' then reset to 0 so that no address field is read. A
                                        ' chain field number of 0 or an empty chain leaves S
                                        ' empty.
                                        Case 27 To 32
                                            If DBs.DBs.fAdrKetteVAK > 0 Then
                                                If .Kette(DBs.DBs.fAdrKetteVAK).Count > 0 Then
                                                    kettenRec = .Kette(DBs.DBs.fAdrKetteVAK).Record(1, False, False)
                                                    If kettenRec IsNot Nothing Then
                                                        With kettenRec
                                                            Select Case Index
                                                            Case 27
                                                                S = clsCommon.DateTo8 (.Fields (DBs.DBs.fkEVDatum))
                                                            Case 28
                                                                S = .Fields (DBs.DBs.fkEVAZ)
                                                            Case 29
                                                                S = .Fields (DBs.DBs.fkEVAmtsgericht)
                                                            End Select
                                                        End With
                                                    End If
                                                End If
                                            End If
                                            Index = 0

                                        ' Same scheme for the Inso chain: 33 to 39 each read one
                                        ' field of its first record, with dates passed through
                                        ' DateTo8, and Index is then reset to 0.
                                        Case 33 To 39
                                            If DBs.DBs.fAdrKetteInso > 0 Then
                                                If .Kette(DBs.DBs.fAdrKetteInso).Count > 0 Then
                                                    kettenRec = .Kette(DBs.DBs.fAdrKetteInso).Record(1, False, False)
                                                    If kettenRec IsNot Nothing Then
                                                        With kettenRec
                                                            Select Case Index
                                                            Case 33
                                                                S = clsCommon.DateTo8 (.Fields (DBs.DBs.fkInsoDatum))
                                                            Case 34
                                                                S = .Fields (DBs.DBs.fkInsoAZ)
                                                            Case 35
                                                                S = .Fields (DBs.DBs.fkInsoAmtsgericht)
                                                            Case 36
                                                                S = .Fields (DBs.DBs.fkInsoVerwalterN1)
                                                            Case 37
                                                                S = .Fields (DBs.DBs.fkInsoVerwalterN2)
                                                            Case 38
                                                                S = .Fields (DBs.DBs.fkInsoStatus)
                                                            Case 39
                                                                S = clsCommon.DateTo8 (.Fields (DBs.DBs.fkInsoDatumErfolglos))
                                                            End Select
                                                        End With
                                                    End If
                                                End If
                                            End If
                                            Index = 0

                                        Case 40
                                            Index = DBs.DBs.fAdrEingestelltAm

                                        ' Shifts up by nine: Index 43 reads field 52.
                                        Case 41 To 45
                                            Index = Index + 9

                                        Case 46
                                            Index = DBs.DBs.fAdrLetzteAkte

                                        End Select
                                    End If

                                    If Index > 0 Then
                                        ' Fields whose type code has its low three bits all set
                                        ' are formatted with DateTo8. All others are returned as
                                        ' stored.
                                        If (.DB.Control.Feld (Index).Typ And &H7) = 7 Then
                                            S = clsCommon.DateTo8 (.Fields (Index))
                                        Else
                                            S = .Fields (Index)
                                        End If
                                    End If

                                End With
                                Adressrs = Nothing
                            End If

                        End If
                    End If

            Case Else
                S = "«"

        End Select

    End If

    GetSchuldnerVar = S

End Function

''' <summary>
''' Reads entry 1 of Bote.dat in the application data folder once and caches it in static locals for
''' the life of the process. If the file does not exist, Gelesen stays False and 0 is returned, so a
''' later call checks again. An entry that Double.TryParse rejects under the current culture caches
''' 0.
''' </summary>
Public ReadOnly Property BotenLohn() As Double
    Get
            Static Lohn As Double
            Static Gelesen As Boolean
            If Not Gelesen Then
                If clsRtm.Exist (clsRtm.MakePath(New String() {WSR.WSStart.App_DataDir, "Bote.dat"})) Then

                   Dim datSeq As New WSR.DatenSeq(clsRtm.MakePath(New String() {WSR.WSStart.App_DataDir, "Bote.dat"}))

                    If Not datSeq.IsEmpty Then
                        Double.TryParse(datSeq(1), Lohn)
                    End If
                    datSeq = Nothing

                    Gelesen = True
                End If
            End If
            Return Lohn
    End Get
End Property

''' <summary>
''' Uses the same caching as BotenLohn but reads entry 2 of Zahlk.Geb, without checking first that
''' the file exists. Gelesen is set even when the sequence is empty, so an empty file caches 0 for
''' the rest of the process.
''' </summary>
Public ReadOnly Property Zahlkarte() As Double
    Get
        Static Gebuehr As Double
        Static Gelesen As Boolean
        If Not Gelesen Then

            Dim datSeq As New WSR.DatenSeq(clsRtm.MakePath(New String() {WSR.WSStart.App_DataDir, "Zahlk.Geb"}))

            If Not datSeq.IsEmpty Then
                Double.TryParse(datSeq(2), Gebuehr)
            End If
            datSeq = Nothing
            Gelesen = True
        End If
        Return Gebuehr
    End Get
End Property

''' <summary>
''' Prints the overlay of one protocol chosen by Schalter.Bundesland. Page count, quarter, year and
''' a BKE flag reach the printing code through the module-level CVars collection, which is created
''' before PrintOverlay runs and cleared afterwards.
''' </summary>
Public Sub DruckKBIIDeckblatt (ByVal Drucker As WSR.Druck,
                               ByVal Seite As Integer,
                               ByVal Monat As Integer,
                               ByVal Jahr As Integer)

Dim Stelle          As Integer
Dim RS           As WSR.WSDatareader = Nothing
Dim ProtokollID As Integer


    ' eBundeslaender.BADENW uses overlay protocol 427. All other states use 15, the value of
    ' BRIEFKOPFOBEN.
    Select Case Schalter.Bundesland
        Case eBundeslaender.BADENW : ProtokollID = 427
        Case Else
            ProtokollID = BRIEFKOPFOBEN
    End Select

    If Drucker IsNot Nothing Then
        RS = WSR.WSAllgemeinCode.OpenWorkshopMDB ("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, " &
                              "Overlay.ProtokollID, Textbausteine.Textbaustein " &
                              "FROM Textbausteine INNER JOIN Overlay ON " &
                              "Textbausteine.ID = Overlay.BausteinID " &
                              "WHERE (((Overlay.ProtokollID) = " & CStr (ProtokollID) & ")) " &
                              "ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
                              Nothing, Nothing, Nothing, False, 0)
        If RS IsNot Nothing Then
            ' Quarter from month: 3 gives 1, 4 gives 4\3 + 1 = 2, and 12 gives 4. Months 1 to 12
            ' map to 1 to 4.
            If Monat Mod 3 = 0 Then
                Stelle = Monat \ 3
            Else
                Stelle = Monat \ 3 + 1
            End If
            With Drucker
                ' A fresh collection is needed on each call because Collection.Add raises an error
                ' for a key that already exists.
                CVars = New Collection
                With CVars
                   .Add (Seite, "KB2.Seiten")
                   .Add (Stelle, "Q")
                   .Add (Jahr, "J")

                    Select Case Schalter.Bundesland
                        ' Hessen always gets BKE = 1, Hamburg gets 1 only from 2016 on, and all
                        ' others get 0.
                        Case eBundeslaender.Hessen : .Add (1, "BKE")
                        Case eBundeslaender.Hamburg
                            If Jahr > 2015 Then
                                .Add (1, "BKE")
                            Else
                                .Add (0, "BKE")
                            End If
                        Case Else : .Add (0, "BKE")
                    End Select

                End With

                ' No Akte is passed and AufStapel keeps its default of -1. When PrintOverlay
                ' returns False outside preview, it still calls ChangeStapel with these values.
                PrintOverlay (Drucker, RS)
            End With

            RS = Nothing
            ' CVars is cleared only on this path, when the overlay query returned a reader.
            CVars = Nothing

        End If
    End If

End Sub

''' <summary>
''' Builds a sort key that orders case numbers by their last two characters first, then by the rest.
''' Example: "12324" gives 24 * 100000 + 123 = 2400123. Numbers of two characters or fewer return 0,
''' and the order holds only while the leading part stays below 100000.
''' </summary>
Public Function OrdNummer (ByVal DRNr As String) As Integer

    If Len (DRNr) > 2 Then
        OrdNummer = clsRtm.IntVal (Right (DRNr, 2)) * 100000 +
                    clsRtm.IntVal (Left (DRNr, Len (DRNr) - 2))
    End If

End Function

''' <summary>
''' Prints each overlay row of RS at its Zeile and Spalte through DruckForm.FormDruck, starting a
''' new page whenever the Seite column changes. A True result from FormDruck ends the loop and
''' becomes the return value. ChangeStapel runs only when the result stays False and the printer is
''' not in preview.
''' </summary>
Public Function PrintOverlay (ByVal   Drucker          As WSR.Druck,
                              ByVal   RS               As WSR.WSDatareader,
                     Optional ByVal   Akte             As DRAkte = Nothing,
                     Optional ByVal   DIN_A3           As Boolean = False,
                     Optional ByVal   AnAdresse        As Integer = 0,
                     Optional ByVal   ZustellAdresse   As WSR.Adresse = Nothing,
                     Optional ByVal   DuplexWert       As Integer = 0,
                     Optional ByVal   EndlosPapier     As Boolean = False,
                     Optional ByVal   Abschluss        As Boolean = False,
                     Optional ByVal   SQLSeitenbereich As String = Nothing,
                     Optional ByVal   AnzahlDrucke     As Integer = 1,
                     Optional ByVal   PrtName          As String = Nothing,
                     Optional ByVal   AufStapel        As Integer = -1,
                     Optional ByVal   AlsTermin        As Boolean = False,
                     Optional ByVal   MitUhrzeit       As Boolean = False,
                     Optional ByVal   Zeitraum         As String = Nothing) _
                     As Boolean

Dim Overlay     As String
Dim AltSeite As Integer
Dim Seite       As Integer
Dim Ende        As Integer
Dim CopySeiten()  As Integer = Nothing


    If Drucker IsNot Nothing Then
        If RS IsNot Nothing Then
            With RS
                ' A reader that was already read to the end is re-initialised, so the same RS can
                ' be printed again.
                If .EOF Then
                    .ReInit
                End If
                If .HasRows Then
                    Do
                        Seite = AltSeite
                        ' Rows with page 0 or less print nothing. The first positive page uses the
                        ' page the printer already has, and each later change adds a page in the
                        ' current orientation.
                        Seite = clsRtm.IntVal (.Item ("Seite")?.ToString)
                        If Seite <> AltSeite Then
                            If AltSeite > 0 Then
                                Drucker.AddPage (Drucker.CurrentPage.PageOrientation)
                            End If
                            AltSeite = Seite
                        End If

                        If Seite > 0 Then
                            ' mSeite holds the page being printed, for use elsewhere in the
                            ' module.
                            mSeite = Seite
                            Overlay = Replace (.Item ("Textbaustein").ToString, "«PRTNAME»", PrtName)
                            ' From here on Seite holds the position of an 'NOPRINT marker, not the
                            ' page; the page number lives on in AltSeite.
                            Seite = InStr (1, Overlay, "'NOPRINT", vbTextCompare)
                            If Seite > 0 Then
                                ' The marker must be followed by a CR at most 14 characters after
                                ' its start, and the text from Seite + 9 up to that CR is read as
                                ' a build number. Example: "'NOPRINT 1200" then CR gives 1200.
                                ' With an application build of 1200 or higher, everything from the
                                ' marker on is dropped.
                                Ende = InStr (Seite + 1, Overlay, vbCr)
                                If Ende > 0 Then
                                    If Ende <= Seite + 14 Then
                                        Ende = clsRtm.IntVal (Mid (Overlay, Seite + 9, Ende - Seite - 9))
                                        If WSStart.App.Version.Build >= Ende Then
                                            Overlay = Left (Overlay, Seite - 1)
                                        End If
                                    End If
                                End If
                            End If

                            ' Text with LF but no CR gets CRLF line ends. Text that already
                            ' contains a CR is left as it is.
                            If InStr (Overlay, vbLf) > 0 Then
                                If InStr (Overlay, vbCr) = 0 Then
                                Overlay = Overlay.Replace(vbLf, vbCrLf)
                                End If
                            End If
                            PrintOverlay =  DruckForm.FormDruck (Drucker, Overlay, Akte, clsRtm.WSVal(.Item ("Zeile").ToString), clsRtm.WSVal(.Item ("Spalte").ToString),
                                                                CopySeiten,
                                                                Nothing,
                                                                AnAdresse,
                                                                DuplexWert,
                                                                Abschluss,
                                                                ZustellAdresse,
                                                                Nothing,
                                                                False)
                        End If

                    Loop Until Not RS.Read Or PrintOverlay

                End If
            End With
        End If

        If Not PrintOverlay Then
            If Drucker IsNot Nothing Then
                If Not Drucker.Preview Then
                    ChangeStapel (Akte, AufStapel, AlsTermin, MitUhrzeit, Zeitraum)
                End If
            End If
        End If

    End If

End Function

''' <summary>
''' Resolves a protocol by ID and follows a positive ReferenzID to another protocol. It then loads
''' that protocol's overlay rows and hands them to DruckeSeitenA4, or to DruckeSeitenA3 with DIN_A3,
''' returning the helper's result. When the protocol row is not found, it shows a message and
''' returns False.
''' </summary>
Public Function DruckeSeiten (ByVal   Protokollid      As Integer,
                              ByVal   Preview          As Boolean,
                              ByVal   Drucker          As WSR.Druck,
                              ByVal   PrtTyp           As String,
                     Optional ByVal   Akte             As DRAkte = Nothing,
                     Optional ByVal   DIN_A3           As Boolean = False,
                     Optional ByVal   AnAdresse        As Integer = 0,
                     Optional ByVal   ZustellAdresse   As WSR.Adresse = Nothing,
                     Optional ByVal   DuplexWert       As Integer = 0,
                     Optional ByVal   EndlosPapier     As Boolean = False,
                     Optional ByVal   Abschluss        As Boolean = False,
                     Optional ByVal   SQLSeitenbereich As String = Nothing,
                     Optional ByVal   AnzahlDrucke     As Integer = 1,
                     Optional ByVal   Automatik        As Boolean = False,
                     Optional ByVal   DruckerSchacht   As Integer = 0,
                     Optional ByVal   ProtokollName    As String = Nothing,
                     Optional ByVal   DocPath          As String = Nothing,
                     Optional ByVal   Author           As String = Nothing,
                     Optional ByVal   CopyType         As WSR.Druck.eCopyTypes = WSR.Druck.eCopyTypes.NoCopy,
                     Optional ByVal   AufStapel        As Integer = -1,
                     Optional ByVal   AlsTermin        As Boolean = False,
                     Optional ByVal   MitUhrzeit       As Boolean = False,
                     Optional ByVal   Zeitraum         As String = Nothing,
                     Optional ByVal   JobName          As String = Nothing) _
                               As Boolean

Dim RS        As WSR.WSDatareader = Nothing
Dim Seite       As Integer
Dim ProtIDInfo  As String = String.Empty
Dim AltSeite    As Integer
Dim Error1Cod   As Integer
Dim Referenz As Boolean


    If Drucker IsNot Nothing Then

        Referenz = False
        ' Error1Cod receives a code from the open call, and a value above 0 is treated as the
        ' protocol row being found.
        RS = WSR.WSAllgemeinCode.OpenWorkshopMDB ("SELECT * FROM Protokoll " &
                              "WHERE ID = " & Protokollid, Nothing, Nothing, Nothing, False, Error1Cod)
        If RS IsNot Nothing Then
            If Error1Cod > 0 Then
                ' With a positive ReferenzID the referenced protocol's overlays are printed, while
                ' ProtIDInfo keeps the name of the protocol that was requested.
                If Not IsDBNull(RS.Item ("ReferenzID").ToString) Then
                    If clsRtm.IntVal(RS.Item ("ReferenzID").ToString) > 0 Then
                        Protokollid = clsRtm.IntVal(RS.Item ("ReferenzID"))
                        Referenz = True
                    End If
                    ProtIDInfo = RS.Item ("ProtokollName").ToString
                Else
                    ProtIDInfo = RS.Item ("ProtokollName").ToString
                End If

                If Referenz Then
                    RS = Nothing
                    RS = WSR.WSAllgemeinCode.OpenWorkshopMDB("SELECT * FROM Protokoll " &
                              "WHERE ID = " & Protokollid, Nothing, Nothing, Nothing, False, 0)
                End If
            Else
                WSR.clsRtm.WSMsgBox ("Ein Protokoll mit der ID " & Protokollid.ToString & " wurde nicht gefunden." , "Hinweis", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, MessageBoxDefaultButton.Button1, "Möglicherweise muss die Workshop-Datenbank auf den neuesten Stand gebracht werden.")
                Return False
            End If
        End If
            RS = Nothing
            ' SQLSeitenbereich is appended inside the WHERE parentheses, so it must bring its own
            ' connector. Example: " AND Overlay.Seite = 2" gives "(((Overlay.ProtokollID) = 7) AND
            ' Overlay.Seite = 2)". Nothing adds no filter.
            RS = WSR.WSAllgemeinCode.OpenWorkshopMDB ("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, " &
                                      "Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein " &
                                      "FROM Textbausteine INNER JOIN " &
                                      "Overlay ON Textbausteine.ID = Overlay.BausteinID " &
                                      "WHERE (((Overlay.ProtokollID) = " & Protokollid & ")" &
                                      SQLSeitenbereich & ") " &
                                      "ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
                                      Nothing, Nothing, Nothing, False, Error1Cod)
            If RS IsNot Nothing Then
                Seite = clsRtm.IntVal (RS.Item ("Seite").ToString)
                AltSeite = Seite
            End If

        With Drucker
            If RS IsNot Nothing Then
                ' An explicit ProtokollName overrides the stored name. Unless JobName is given, it
                ' comes from Akte.PrintJobName or is the name itself.
                If Len (ProtokollName) > 0 Then
                    ProtIDInfo = ProtokollName
                End If
                If Len (JobName) = 0 Then
                    If Akte IsNot Nothing Then
                        JobName = Akte.PrintJobName (ProtIDInfo, False)
                    Else
                        JobName = ProtIDInfo
                    End If
                End If
                If Not DIN_A3 Then
                        DruckeSeiten = DruckeSeitenA4(Drucker, PrtTyp, Akte, AnAdresse, ZustellAdresse, DuplexWert, EndlosPapier, Abschluss, AnzahlDrucke, Automatik, DruckerSchacht,
                                     DocPath, Author, CopyType, JobName, RS, ProtIDInfo)
                Else
                    DruckeSeiten = DruckeSeitenA3 (Drucker, PrtTyp, Akte, ZustellAdresse, DuplexWert, Abschluss, SQLSeitenbereich, AnzahlDrucke, DruckerSchacht,
                                                  DocPath, CopyType, JobName, RS, ProtIDInfo)
                End If
                RS = Nothing
                ' Stack settings are applied only for a real print, not a preview, and only when
                ' the overlay query returned a reader.
                If Not Preview Then
                    ChangeStapel (Akte, AufStapel, AlsTermin, MitUhrzeit, Zeitraum)
                End If
            End If
        End With
    End If

End Function

End Module
