' Loads a register record into this object and exposes values derived from it. Lesen clears the
' instance state and reads the main header through GetDRHeader. It splits the main buffer at
' carriage returns into the 1-based mAkte fields, converting each field by a per-position type
' character. It then follows the Pointer chain of rest records, placing further fields in mAkte
' and passing any overflow to LiesErweiterung as extension data, with every outcome recorded in
' mFehler. The remaining members build on mAkte, the Erw/ErwInfo extensions, mDRHeader and
' Me.Property; setters mark mDirty so that DisposeWS can write the record back through Schreiben.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.DBs
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.clsAllgDefinitions
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.RegisterHelper

Partial Public Class DRAkte
   Inherits WSRtmNet.WSDispose
   Implements WSRtmNet.iRecordChecker


   ''' <summary>
   ''' Returns nothing; callers must check mFehler afterwards. AndereRegisterZulassen accepts a
   ''' header whose register differs from RegTyp. NurLesen sets mReadOnly, which skips collecting
   ''' rest-record pointers into DRChain.
   ''' </summary>
   Public Sub Lesen(RegTyp As eSperren, DRNr As String, Optional AndereRegisterZulassen As Boolean = False, Optional NurLesen As Boolean = False)
      Dim s As String, sp() As String = Nothing, pu As Integer
      Dim i As Integer, p As Integer, r As Integer, u As Integer

      Dim res As Boolean, n As Integer, NichtZuEnde As Boolean
      Dim VorUpperD As String = String.Empty, c As String
      Dim nm(1) As String

      Dim LL As Integer, m As Integer

      Dim akLetzte As Integer

      Dim NeusteFormatNr As Integer

      ' Listeners of DisposeAll are notified before the extensions and field arrays they may refer
      ' to are cleared below.
      RaiseEvent DisposeAll()

      mErweiterungen?.Dispose()
      mErweiterungen = Nothing

      WSRtmNet.clsRtm.WSErase(mAkte)

      WSRtmNet.clsRtm.WSErase(Erw)
      WSRtmNet.clsRtm.WSErase(ErwInfo)

      mNummer = 0 : mJahr = 0
      ' bn caches the search key used by Okay, so it must be reset whenever a different record is
      ' loaded.
      bn = Nothing

      If RegisterObject Is Nothing Then RegisterObject = Allgemein.Register

      ReDim mSchuldner(0)
      mErg = Nothing
      mAktuellerSchuldner = 0 : mAktuellerDrittschuldner = 0
      Erase IsChanged : mFehler = AktenFehler.keinFehler : mGelesenBis = 0
      NichtZuEnde = False : Gerechnet = False

      ' Caps how many fields are stored in mAkte, which is dimensioned to index 79; any further
      ' fields go to the extensions.
      NeusteFormatNr = 79   ' Neuste Formatnummer

      ' Example: DRNr "123424" gives 123424, then mJahr = 24 and mNummer = 1234. DRNr is rebuilt
      ' in six-digit form first so the check against field 1 after loading compares like with
      ' like.
      mNummer = WSRtmNet.clsRtm.IntVal(Microsoft.VisualBasic.Left(DRNr, 7))
      DRNr = MachDRNr6st(mNummer, False)
      mJahr = mNummer Mod 100 : mNummer \= 100

      mReadOnly = NurLesen
      ' DRChain collects rest-record pointers only for writable instances.
      If Not mReadOnly Then ReDim DRChain(0)

      If mNummer > 0 Then
         akLetzte = RegisterObject.LetzteAkte(RegTyp, mJahr)

         ' When the requested number is past the last one and the register is closed, mNummer is
         ' set to akLetzte + 1. This makes the next test fail, and the Else branch then keeps
         ' RegisterGeschlossen. That error is only set for the current year (GVJahr Mod 100).
         If mNummer > akLetzte Then
            If RegisterObject.Closed Then
               If mJahr = GVJahr() Mod 100 Then mFehler = AktenFehler.RegisterGeschlossen
               mNummer = akLetzte + 1
            End If
         End If
         If mNummer > 0 AndAlso mNummer <= akLetzte Then

            ' GetDRHeader also copies RegisterObject.Fehler into mFehler, overwriting the reset
            ' above.
            mDRHeader = GetDRHeader(RegTyp, mJahr, mNummer)

            ' A header length of 255 is treated as a missing record; any length outside
            ' DRHEADERLENGTH_MIN..DRHEADERLENGTH is treated as a defective record.
            If mDRHeader.Length = 255 Then
               mLebDR = False : mFehler = AktenFehler.AkteNichtVorhanden : mRegister = RegTyp
            ElseIf mDRHeader.Length < DRHEADERLENGTH_MIN OrElse mDRHeader.Length > DRHEADERLENGTH Then
               mFehler = AktenFehler.AkteDefekt
            Else
               s = RegisterObject.Buffer(RegTyp, mJahr, mNummer, 0)

               With mDRHeader
                  mRegister = .Register
                  u = .AnzahlFelder
                  p = .Pointer

                  ' The first carriage return must sit at position 4 to 8, so the first field must
                  ' be 3 to 7 characters long. Otherwise the record is reported as defective.
                  pu = InStr(s, vbCr)
                  If pu >= 4 AndAlso pu <= 8 Then
                     LiesErweiterung(sp, 0, 0)
                     If mRegister = RegTyp OrElse AndereRegisterZulassen Then
                        ' Records whose header lists more than 17 fields count as mLebDR, which
                        ' later allows the rest chain to be followed.
                        mLebDR = u > 17
                        ' r = Min(u, 79) is the number of fields taken from the main buffer.
                        If u > NeusteFormatNr Then
                           r = NeusteFormatNr
                        Else
                           r = u
                        End If

                        sp = Split(s, vbCr)
                        n = UBound(sp) + 1
                        ' If the buffer has fewer lines than the header claims, only the lines
                        ' present are read. mGelesenBis stores the negative line count for the
                        ' log, e.g. 35 lines for u = 40 gives -35.
                        If r > n Then
                           r = n : mGelesenBis = -n : NichtZuEnde = True
                        End If

                        c = String.Empty

                        ' Arrays are allocated only when mAkte is Nothing. mAkte is used at
                        ' indexes 1..79, Erw and ErwInfo hold 100 extension kinds by 2, and
                        ' IsChanged has 110 slots.
                        If mAkte Is Nothing Then
                           ReDim mAkte(79)
                           ReDim Erw(99, 1), ErwInfo(99, 1), IsChanged(109)
                        End If
                        For i = 1 To r
                           mAkte(i) = sp(i - 1)
                           ' The type string is chosen once, on the first field: TYPEN1 for DR1
                           ' (with position 8 forced to "1" for protests) and TYPEN2 otherwise.
                           ' Character i gives the conversion for field i.
                           If Len(c) = 0 Then
                              If mRegister = eSperren.DR1 Then
                                 c = TYPEN1
                                 If IstProtest Then Mid(c, 8) = "1"
                              Else
                                 c = TYPEN2
                              End If
                           End If
                           ' Type 1 runs ConvertToWin. Type 2 does the same but keeps a leading
                           ' character whose upper-case code is above 64 unconverted, so "B1234"
                           ' keeps "B" and converts "1234". Type 3 goes through CheckUTF8. Type 7
                           ' turns six-character values into calendar dates. Other types are kept
                           ' as read.
                           Select Case WSRtmNet.clsRtm.IntVal(Mid(c, i, 1))
                              Case 1, 2
                                 If Mid(c, i, 1) = "2" Then
                                    VorUpperD = String.Empty
                                    If Len(mAkte(i)) > 0 Then
                                       If AscW(UCase(mAkte(i))) > 64 Then
                                          VorUpperD = Microsoft.VisualBasic.Left(mAkte(i), 1)
                                          mAkte(i) = Microsoft.VisualBasic.Mid(mAkte(i), 2)
                                       End If
                                    End If
                                 End If
                                 mAkte(i) = WSRtmNet.clsRtm.ConvertToWin(mAkte(i), 5)
                                 If Mid(c, i, 1) = "2" Then mAkte(i) = VorUpperD & mAkte(i)
                              Case 3
                                 mAkte(i) = CheckUTF8(mAkte(i))
                              Case 7 : If Len(mAkte(i)) = 6 Then mAkte(i) = Kalenderday(JulianDay(mAkte(i)))
                           End Select
                        Next i
                        If Not NichtZuEnde Then
                           ' erste 16 Zeilen nur lesen, wenn Datei komplett gelesen wurde
                           mGelesenBis = 1
                           ' When the header lists more than 79 fields, the main buffer lines
                           ' after field r carry extension data. A buffer short by exactly one
                           ' line is tolerated (u becomes n - 1); a larger gap marks the record
                           ' defective.
                           If NeusteFormatNr = 79 AndAlso u > 79 Then
                              If n < u Then
                                 NichtZuEnde = n < u - 1
                                 u = n - 1
                              End If
                              F = 0
                              ' Example: u = 90 and r = 79 passes 10 items starting after offset
                              ' 79. A nonzero F jumps straight to the log, skipping
                              ' post-processing and the loaded event.
                              LiesErweiterung(sp, u - r - 1, r)
                              If Not F = 0 Then GoTo Lab00003
                           End If
                        End If
                        ' Rest records are followed only when the main part is complete and a
                        ' pointer exists. The record must also be mLebDR or have fewer than 79
                        ' fields in its main part.
                        If Not NichtZuEnde AndAlso NeusteFormatNr = 79 AndAlso p > 0 AndAlso (mLebDR OrElse r < NeusteFormatNr) Then
                           m = 0
                           ' akLetzte is reused here as the upper bound for valid rest-record
                           ' pointers.
                           akLetzte = RegisterObject.NextRestRecord(mRegister, mJahr)
                           Do While p > 0 And p < akLetzte And Not NichtZuEnde
                              m = m + 1
                              ' Each rest header must have fields and belong to this record,
                              ' either as a combined number or as a plain number. Example:
                              ' DRNummer 123424 with mJahr 24 gives (123424 - 24) \ 100 = 1234.
                              ' FolgeNr must run 1, 2, 3 in order. Any mismatch ends the chain
                              ' without setting an error.
                              GetRestHeader(p)

                              With mRestHeader
                                 If .AnzahlFelder = 0 Then
                                    Exit Do
                                 ElseIf mNummer <> (.DRNummer - mJahr) \ 100 AndAlso
                                        mNummer <> .DRNummer Then
                                    Exit Do
                                 ElseIf .FolgeNr <> m Then
                                    Exit Do
                                 End If
                                 LL = .AnzahlFelder
                                 s = RegisterObject.RestBuffer(p, mDRHeader.Generation)
                              End With

                              If Not mReadOnly Then
                                 ReDim Preserve DRChain(UBound(DRChain) + 1)
                                 DRChain(UBound(DRChain)) = p
                              End If
                              ' The next pointer is taken before this buffer is parsed, since
                              ' GetRestHeader overwrites mRestHeader on the next pass.
                              p = mRestHeader.Pointer

                              sp = Split(s, vbCr)
                              n = UBound(sp) + 1
                              ' A rest buffer with fewer lines than its header claims is cut to n
                              ' - 1 fields, and the record is marked defective.
                              If n < LL Then
                                 LL = n - 1 : NichtZuEnde = True
                              End If

                              ' r is how many of this rest record's fields still fit in mAkte.
                              ' Example: u = 70 and LL = 20 gives r = 9, filling mAkte(71..79),
                              ' and the other 11 items go to LiesErweiterung at offset 9.
                              If u > 79 Then
                                 r = 0
                              ElseIf u + LL > NeusteFormatNr Then
                                 r = NeusteFormatNr - u
                              Else
                                 r = LL
                              End If
                              If r > 0 Then
                                 For i = u + 1 To u + r
                                    ' Fields come from sp(1) onward, so the first line of each
                                    ' rest buffer is not stored. In this part only type 7 gets a
                                    ' conversion.
                                    mAkte(i) = sp(i - u)
                                    Select Case Mid(c, i, 1)
                                       Case "1"
                                       Case "7"
                                          If Len(mAkte(i)) = 6 Then mAkte(i) = Kalenderday(JulianDay(mAkte(i)))
                                    End Select
                                    If F = 50 Then NichtZuEnde = True : Exit For
                                 Next i
                              End If
                              ' Whatever does not fit in mAkte is read as extension data. A
                              ' nonzero F marks the record defective.
                              If r < LL Then
                                 F = 0
                                 LiesErweiterung(sp, LL - r, r)
                                 If Not F = 0 Then NichtZuEnde = True
                              End If

                              ' u accumulates the total field count across the main part and all
                              ' rest records read so far.
                              u = u + LL
                           Loop
                        End If
                        ' A truncated read still yields AkteDefekt rather than a plain error, so
                        ' the post-processing below runs on the partial data.
                        If NichtZuEnde Then mFehler = AktenFehler.AkteDefekt
                     Else
                        If mRegister <> RegTyp Then
                           ' Set when the header belongs to another register and
                           ' AndereRegisterZulassen is False.
                           mFehler = AktenFehler.AnderesDR
                        Else
                           mFehler = AktenFehler.AkteNichtVorhanden
                        End If
                     End If
                  Else
                     ' Set when the first field's length falls outside the range checked above.
                     mFehler = AktenFehler.AkteDefekt
                  End If
               End With
            End If

         Else
            If Not mFehler = AktenFehler.RegisterGeschlossen Then
               mFehler = AktenFehler.AkteNichtVorhanden
            End If
         End If

         If mFehler = AktenFehler.keinFehler Then
            ' Field 1 is normalized to the six-digit form and must match the requested number.
            ' Otherwise everything read is discarded and the record is reported as not present.
            If Len(mAkte(1)) > 0 Then
               mAkte(1) = MachDRNr6st(mAkte(1), False)
            End If
            If Len(mAkte(1)) > 0 AndAlso mAkte(1) <> DRNr Then
               WSRtmNet.clsRtm.WSErase(mAkte)
               WSRtmNet.clsRtm.WSErase(Erw)
               WSRtmNet.clsRtm.WSErase(ErwInfo)
               mNummer = 0
               mFehler = AktenFehler.AkteNichtVorhanden
            End If
         End If
      Else
         ' Reached when DRNr yields no positive number, e.g. an empty or non-numeric string.
         mFehler = AktenFehler.AkteNichtVorhanden
      End If

      If mFehler = AktenFehler.keinFehler OrElse mFehler = AktenFehler.AkteDefekt Then
         ' mSchuldner is sized from the debtor count stored in ErwInfo(erwSCHULDNER, 0).
         ReDim mSchuldner(ErwInfo(AkteErweiterung.erwSCHULDNER, 0))
         If mRegister = eSperren.DR2 Then
            mPar497 = WSRtmNet.clsRtm.IntVal(Me.Property("PAR497")) <> 0
         ElseIf mRegister = eSperren.DR1 Then
            If Erw_Anzahl(AkteErweiterung.erwORIGINALNAME) < 1 Then MachOriginalNamen()
            ' DR1 keeps split amounts: fields 42..55 are added numerically into fields 26..39 and
            ' then cleared, e.g. "10" and "5" give 15. Field 63 is always folded into field 62 the
            ' same way.
            For p = 26 To 39
               If Len(mAkte(p + 16)) > 0 Then
                  mAkte(p) = WSRtmNet.clsRtm.WSVal(mAkte(p)) + WSRtmNet.clsRtm.WSVal(mAkte(p + 16))
                  mAkte(p + 16) = Nothing
               End If
            Next p
            mAkte(62) = WSRtmNet.clsRtm.WSVal(mAkte(62)) + WSRtmNet.clsRtm.WSVal(mAkte(63))
            mAkte(63) = Nothing
         End If
         ' 16.3.2020
         If Erw_Anzahl(AkteErweiterung.erwORIGINALNAME) <= Erw_Anzahl(AkteErweiterung.erwSCHULDNER) + 1 Then
            If Erw_Anzahl(AkteErweiterung.erwORIGINALNAME) = 0 Then
               nm(0) = Glaeubiger.Name1
               nm(1) = Glaeubiger.Name2
               Erw_Speichern(AkteErweiterung.erwORIGINALNAME, 1, nm, 0, 2)
            End If
            r = Erw_Anzahl(AkteErweiterung.erwORIGINALNAME)
            For n = r To Erw_Anzahl(AkteErweiterung.erwSCHULDNER) + 1
               nm(0) = Schuldner(n).Name1
               nm(1) = Schuldner(n).Name2
               Erw_Speichern(AkteErweiterung.erwORIGINALNAME, n + 1, nm, 0, 2)
            Next n
         End If
         ' Migrates headers older than version 1 in memory. Field 79 becomes KB2Nummer for DR1
         ' ("X" stands for -1) or DruckGeneration otherwise, and the version is set to 1.
         If mDRHeader.Version < 1 Then
            r = WSRtmNet.clsRtm.IntVal(mAkte(79))
            If mRegister = eSperren.DR1 Then
               mDRHeader.KB2Nummer = CShort(If(mAkte(79) = "X", -1, r))
            Else
               mDRHeader.DruckGeneration = CByte(r)
            End If
            mDRHeader.Version = 1
         End If

         ' Raised only for complete or defective reads that did not jump to Lab00003.
         DoChangeEvent(ChangeEvents.chgLoaded, 0)
      End If

Lab00003:
      ' mGelesenBis in the log is negative for a truncated main buffer, 1 once the main part was
      ' complete, and 0 if reading stopped earlier.
      If mFehler = AktenFehler.AkteDefekt OrElse Not F = 0 Then
         SchreibeLogBuch("Defekte Akte", "DR" & RegTyp & " " & DRNr & " gelesen bis Erweiterung " & mGelesenBis, 0)
      End If

   End Sub

   Public ReadOnly Property OP As clsEinOffenerPosten
      Get
         ' An open item is returned for DR2 records, or for any record when the DR1imDR2 switch is
         ' set; otherwise the result is Nothing.
         If mRegister = eSperren.DR2 OrElse Schalter.DR1imDR2 Then Return OffenePosten.FindOP(DRNr)
         Return Nothing
      End Get
   End Property

   Public ReadOnly Property OPSumme As Double
      Get
         Return OffenePosten.Summe(DRNr)
      End Get
   End Property

   Public ReadOnly Property Termine As clsTermine
      Get
         Dim dr As String, ts As clsTermine = Nothing

         ' Without a TerminKalender the result is Nothing. Without fTerminDRNr the selection is
         ' made by the date in field 2; otherwise it is made by record number.
         If Not TerminKalender Is Nothing Then
            If fTerminDRNr <= 0 Then
               ts = TerminKalender.Selection(1, DateSort(mAkte(2)), LastChar, Me)
            Else
               dr = DRNr
               ts = TerminKalender.Selection(fTerminDRNr, dr, DRNr & LastChar, Me)
               DRNr = dr
            End If
         End If
         Return ts
      End Get
   End Property

   Public Function KB1Buchungen(Optional Offen As Boolean = True, Optional ByRef Typ As String = vbNullString) As Dictionary(Of Integer, KB1Buchung)
      ' Bookings are looked up by field 1, the normalized record number.
      Return KB1(mAkte(1), Offen, Typ)
   End Function

   Public ReadOnly Property Vorschuss As Double
      Get
         Dim i As Integer, mb As KB1Buchung

         ' Sums Eingang over the open bookings of type "V", and only for DR2; other registers give
         ' 0. Item(i) for i = 1..Count requires the dictionary keys to run from 1 to Count.
         If mRegister = eSperren.DR2 Then
            With KB1(mAkte(1), True, "V")
               For i = 1 To .Count
                  mb = .Item(i)
                  Vorschuss += mb.Eingang
               Next i
            End With
         End If
      End Get
   End Property

   Public ReadOnly Property VorschussNrn As String
      Get
         Dim i As Integer, mb As KB1Buchung

         VorschussNrn = String.Empty
         If mRegister = eSperren.DR2 Then
            With KB1(mAkte(1), True, "V")
               For i = 1 To .Count
                  mb = .Item(i)
                  ' Builds a comma-separated list of the "V" booking numbers, e.g. "12,15", or an
                  ' empty string for other registers.
                  If i > 1 Then VorschussNrn &= ","
                  VorschussNrn &= mb.Nummer
               Next i
            End With
         End If
      End Get
   End Property

   Public Sub SetClipBoardData()
      Dim s As String, st As String

      ' The custom format "WS_DRAkte" carries the number and register for pasting inside the
      ' application, while plain text carries the readable number and rubrum.
      s = "/DRNr:" & mAkte(1) &
         " /Register:" & mRegister

      st = SchoenDRNr(False) & ": " & Rubrum(False) & vbCrLf

      Dim dob As New DataObject
      dob.SetText(st)
      dob.SetData("WS_DRAkte", s)
      ' Passing True keeps the clipboard contents available after the application exits.
      Clipboard.SetDataObject(dob, True)
   End Sub

   Public Function HatStatistikNeu(StatistikTyp As eStatistikNeu) As Integer
      ' Returns the 1-based index of the first statistics entry whose KZ equals the type, or 0
      ' when there is none or the type is negative.
      If StatistikTyp > -1 Then
         Dim i As Integer, sn As clsStatNeuEintrag

         For i = 1 To Erw_Anzahl(AkteErweiterung.erwSTATISTIKNEU)
            sn = StatistikNeu(i)
            If StatistikTyp = WSRtmNet.clsRtm.IntVal(sn.KZ) Then Return i
            sn = Nothing
         Next i
      End If
      Return 0
   End Function

   ''' <summary>
   ''' StatistikTyp packs flags in its upper 16 bits and the type in its lower 16. It returns the
   ''' new entry count, or 0 when the type is negative, has no code, or is a refused duplicate.
   ''' </summary>
   Public Function AddStatistikEntry(StatistikTyp As eStatistikNeu,
                                    Optional Datum As String = vbNullString,
                                    Optional KeinDoppelterEintrag As Boolean = False) As Integer

      Dim st(2) As String,
         EntryType As Integer,
         Code As String

      If StatistikTyp <= -1 Then Return 0
      With Me
         If True Then
            EntryType = StatistikTyp And &HFFFF0000
            StatistikTyp = StatistikTyp And &HFFFF
            ' Flag 262144 (&H40000) forces the duplicate check. Example: &H40000 Or 5 gives
            ' EntryType &H40000, type 5, duplicates refused, and the date stored in st(2).
            KeinDoppelterEintrag = KeinDoppelterEintrag Or (EntryType And 262144) <> 0

            Code = GibStatistikKennziffer(StatistikTyp, False)
            If Len(Code) > 0 Then
               If KeinDoppelterEintrag Then
                  If HatStatistikNeu(StatistikTyp) > 0 Then Return 0
               End If
               st(0) = CInt(StatistikTyp And 65535)
               If Len(Datum) = 0 Then Datum = GVDatum
               ' Any flag bit set stores the six-digit date in slot 2 instead of slot 1.
               If (EntryType And -1) <> 0 Then
                  st(2) = DateTo6(Datum) ' 6-stellig
               Else
                  st(1) = DateTo6(Datum)
               End If

               ' Index -1 appends a new entry. The application fee is then rebooked for the listed
               ' types, and Schreiben persists the record before the count is returned.
               Erw_Speichern(AkteErweiterung.erwSTATISTIKNEU, -1, st, 0, -1)
               Select Case StatistikTyp
                  Case eStatistikNeu.sVAK_Abnahme
                     .Antragsgebuehrumbuchen(True)

                  Case eStatistikNeu.sAuskunft_Rentenversicherer,
                     eStatistikNeu.sAuskunft_BZAfSteuern,
                     eStatistikNeu.sAuskunft_KBA,
                     eStatistikNeu.sDrittauskunft
                     .Antragsgebuehrumbuchen(False)
               End Select

               .Schreiben(False)
               Return .Erw_Anzahl(AkteErweiterung.erwSTATISTIKNEU)
            End If
         End If
      End With
      Return 0
   End Function

   Public Property Verfahrensnummer() As String
      Get
         Return Me.Property("VerfahrensNr")
      End Get
      Set
         Me.Property("VerfahrensNr") = value
         ' Every property setter of this kind marks mDirty, so DisposeWS writes the change back
         ' for writable instances.
         Me.mDirty = True
      End Set
   End Property ' (Property) As String

   Public ReadOnly Property EAOGrund() As String
      Get
         Dim gr As Integer,
            gr1 As String,
            pr As Integer
         Dim xm As New clsXMLVersion
         xm.Init(eXMLTyp.eXMLTyp_ZenVG)

         EAOGrund = String.Empty
         ' EAOGrundWert is a 1-based index into EintragungsGruende, and the text before "@" is the
         ' reason. A value of 0 gives "Kein", while negative or out-of-range values leave an empty
         ' string. On Error Resume Next absorbs the out-of-range index.
         If WSRtmNet.clsRtm.IsBound(xm.EintragungsGruende) Then
            gr = EAOGrundWert
            If gr > 0 Then
               On Error Resume Next
               EAOGrund = xm.EintragungsGruende(gr - 1)
               On Error GoTo 0
               If Len(EAOGrund) > 0 Then
                  pr = InStr(EAOGrund, "@")
                  If pr > 0 Then EAOGrund = Microsoft.VisualBasic.Left(EAOGrund, pr - 1)
               End If
            Else
               If gr = 0 Then EAOGrund = "Kein"
            End If
         End If
         xm = Nothing
      End Get
   End Property ' (Property) As String

   Public ReadOnly Property EAOParagraph() As String
      Get
         Dim gr As Integer,
            gr1 As String,
            pr As Integer
         Dim xm As New clsXMLVersion
         xm.Init(eXMLTyp.eXMLTyp_ZenVG)

         EAOParagraph = String.Empty
         If WSRtmNet.clsRtm.IsBound(xm.EintragungsGruende) Then
            gr = EAOGrundWert
            If gr > 0 Then
               On Error Resume Next
               ' The paragraph is the text after "@", with a trailing comma removed and then
               ' right-trimmed, so "Text@Para," gives "Para". The comma is trimmed even when there
               ' is no "@".
               EAOParagraph = xm.EintragungsGruende(gr - 1)
               On Error GoTo 0
               If Len(EAOParagraph) > 0 Then
                  pr = InStr(EAOParagraph, "@")
                  If pr > 0 Then EAOParagraph = Microsoft.VisualBasic.Mid(EAOParagraph, pr + 1)
               End If
               If Microsoft.VisualBasic.Right(EAOParagraph, 1) = "," Then EAOParagraph = RTrim(Microsoft.VisualBasic.Left(EAOParagraph, Len(EAOParagraph) - 1))
            Else
               If gr = 0 Then EAOParagraph = "Kein"
            End If
         End If
         xm = Nothing
      End Get
   End Property ' (Property) As String

   Public Property TerminVAKDatum() As String
      Get
         Return Me.Property("TerminVAKDatum")
      End Get
      Set
         Me.Property("TerminVAKDatum") = value
         Me.mDirty = True
      End Set
   End Property '(Property) As String


   Public Property TerminVAKUhrzeit() As String
      Get
         Return Me.Property("TerminVAKUhrzeit")
      End Get
      Set
         Me.Property("TerminVAKUhrzeit") = value
         Me.mDirty = True
      End Set
   End Property '(Property) As String

   Public Property TerminVAKOrt() As String
      Get
         Return Me.Property("TerminVAKOrt")
      End Get
      Set
         Me.Property("TerminVAKOrt") = value
         Me.mDirty = True
      End Set
   End Property '(Property) As String


   Public Property EAOGrundWert() As Integer
      Get
         Return WSRtmNet.clsRtm.IntVal(Me.Property("EAOGrund"))
      End Get
      Set
         Me.Property("EAOGrund") = value
         Me.mDirty = True
      End Set
   End Property '(Property) As Integer


   Public Property EAODatum() As String
      Get
         Return Me.Property("EAODatum")
      End Get
      Set
         Me.Property("EAODatum") = value
         Me.mDirty = True
      End Set
   End Property '(Property) As String


   Public ReadOnly Property ZenVG_EAO As String
      Get
         Return ZenVGAusVerfNr(Verfahrensnummer)
      End Get
   End Property


   Public ReadOnly Property MandantID(Optional Index As eZahlungsweg = eZahlungsweg.KSchuldner) As String
      Get
         ' Forwards to MandatID with the same payment-route index.
         Return MandatID(Index)
      End Get
   End Property
   Public ReadOnly Property MandatID(Optional Index As eZahlungsweg = eZahlungsweg.KSchuldner) As String
      Get
         Dim zw As ZahlungswegAdresse
         MandatID = Nothing
         ' The payment recipient is used only when one is present; otherwise the cost debtor is
         ' used.
         If Index = eZahlungsweg.ZEmpfaenger Then
            If HatZahlungsempfaenger Then
               zw = Zahlungsempfaenger
            Else
               zw = KostenSchuldner
            End If
         Else
            zw = KostenSchuldner
         End If
         If Not zw Is Nothing Then
            With zw
               ' An empty MandantID is filled once from the address record's fAdrID field and
               ' cached on the address.
               If Len(.Property("MandantID")) = 0 Then
                  If Not (.AdressSatz Is Nothing) Then
                     .Property("MandantID") = .AdressSatz.Fields(fAdrID)
                  End If
               End If
               MandatID = .Property("MandantID")
            End With
         End If
      End Get
   End Property


   Private Sub GetRestHeader(ByVal FP As Integer)
      ' Positions of zero or less leave the previous mRestHeader untouched; Lesen only calls this
      ' with p > 0.
      If FP > 0 Then mRestHeader = RegisterObject.RestHeaderBytes(FP)
   End Sub

   Private Sub PutRestHeader(ByVal FP As Integer)
      RegisterObject.RestHeaderBytes(FP) = mRestHeader
   End Sub


   Private Function GetDRHeader(RegTyp As Integer, DRJahr As Integer, DRNummer As Integer) As clsRegister.tDRHeader

      GetDRHeader = RegisterObject.HeaderBytes(RegTyp, DRJahr, DRNummer)
      mFehler = RegisterObject.Fehler
   End Function

   Private Sub SaveHeader()
      ' Nothing is written for unloaded, unnumbered or read-only records.
      If mRegister = 0 OrElse mNummer <= 0 OrElse mReadOnly Then Exit Sub

      PutDRHeader(mRegister, mJahr, mNummer)
   End Sub

   Private Sub PutDRHeader(RegTyp As Integer, DRJahr As Integer, DRNummer As Integer)
      RegisterObject.HeaderBytes(RegTyp, DRJahr, DRNummer) = mDRHeader
   End Sub

   Private Sub SaveRecord(ByRef DRBuffer As String)
      If RegisterObject Is Nothing Then RegisterObject = Allgemein.Register

      ' Length and register are set before serializing, so a record read with a shorter header is
      ' saved with the full header length.
      mDRHeader.Length = DRHEADERLENGTH
      mDRHeader.Register = mRegister

      Dim b As Byte() = DRHeaderToBytes(mDRHeader)
      RegisterObject.SaveRecord(b, mJahr, mNummer, DRBuffer)
   End Sub

   Private Sub RegisterObject_Hallo(Register As eSperren, Jahr As Integer, Nummer As Integer, ByRef Akte As DRAkte) Handles RegisterObject.Hallo
      If mDisposing Then Exit Sub

      ' KillAll drops the register reference and finalizes this instance.
      If Register = eSperren.KillAll Then
         RegisterObject = Nothing
         Me.Finalize()
      Else
         ' Answers a register query for the live instance of a record. Only the first matching
         ' writable instance claims Akte. The stored header generation must equal the loaded one,
         ' so an instance loaded before a newer save is not returned.
         If Akte Is Nothing Then
            If Not mReadOnly Then
               If Nummer = mNummer AndAlso Jahr = mJahr Then
                  If Register = mRegister OrElse Schalter.DR1imDR2 Then
                     If RegisterObject.HeaderBytes(mRegister, mJahr, mNummer).Generation = mDRHeader.Generation Then
                        Akte = Me
                     End If
                  End If
               End If
            End If
         End If
      End If
   End Sub

   Private bn As String
   ''' <summary>
   ''' Record filter: deleted records fail, and every record passes when fTerminDRNr is set.
   ''' Otherwise field 7 must contain DRNrShow, which is cached in bn until the next Lesen.
   ''' </summary>
   Public Function Okay(R As WSRtmNet.clsWSRecord) As Boolean Implements WSRtmNet.iRecordChecker.Okay
      If R.Deleted Then Return False
      If fTerminDRNr > 0 Then Return True

      If Len(bn) = 0 Then bn = DRNrShow
      Return InStr(R.Fields(7), bn) > 0
   End Function

   Private Sub EinSchuldner_Invalidated() Handles EinSchuldner.Invalidated
      EinSchuldner?.Dispose()
      EinSchuldner = Nothing
      ' Debtor cache is rebuilt empty, sized to the debtor count in ErwInfo.
      ReDim mSchuldner(ErwInfo(AkteErweiterung.erwSCHULDNER, 0))
   End Sub

   Private Sub DRAkte_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
      ' mDisposing is set first so that RegisterObject_Hallo ignores queries while this instance
      ' is being torn down.
      mDisposing = True

      If mDirty Then
         If Not mReadOnly Then Schreiben(False)
      End If

      RaiseEvent DisposeAll()

      RegisterObject = Nothing

      mErweiterungen?.Dispose()
      mErweiterungen = Nothing
   End Sub

   Public Property AGXJustizID As String
      Get
         Return Me.Property("AG")
      End Get
      Set(value As String)
         Me.Property("AG") = value
         Me.mDirty = True
      End Set
   End Property ' (Property) As String

   Public ReadOnly Property AG As Adresse
      Get
         Return Anwender.AG(Me)
      End Get
   End Property

   Public Property GesetzlVSch(Optional Index As Integer = 1) As Adresse
      Get
         Dim sp() As String = Nothing, anz As Integer, d As Adresse = Nothing

         anz = ErwInfo(AkteErweiterung.erwGESETZLVSCH, 0) + anz
         ' Valid indexes run from 1 to the stored count. Others set F = 9 and return Nothing.
         ' Slots 0 to 4 and slot 8 of the extension entry are mapped to the address.
         If Index < 1 OrElse Index > anz Then
            F = 9
         Else
            mAktuellerGesetzlVSch = Index

            ReDim sp(9)
            Erw_Holen(AkteErweiterung.erwGESETZLVSCH, Index, sp, 0, 0)

            d = New Adresse
            With d
               .Name1 = sp(0)
               .Name2 = sp(1)
               .Strasse = sp(2)
               .PLZOrt = sp(3)
               .Az = sp(4)
               .Property("ZU") = sp(8)
            End With
            ' The address is completed from address records unless mNoRecordSearch is set.
            If Not mNoRecordSearch Then FindAdressData(d, Nothing)
         End If
         Return d
      End Get
      Set(value As Adresse)
         Dim sp() As String, anz As Integer

         anz = ErwInfo(AkteErweiterung.erwGESETZLVSCH, 0) + anz
         ' The setter also accepts count + 1, which appends a new entry.
         If Index < 1 OrElse Index > anz + 1 Then
            F = 9
         Else
            mAktuellerGesetzlVSch = Index

            ReDim sp(9)
            With value
               sp(0) = .Name1
               sp(1) = .Name2
               sp(2) = .Strasse
               sp(3) = .PLZOrt
               sp(4) = .Az
               sp(8) = .Property("ZU")
            End With
            Erw_Speichern(AkteErweiterung.erwGESETZLVSCH, Index, sp, 0, 0)
            sp = Nothing
         End If
      End Set
   End Property ' (Index: Integer = 1) As Adresse

   Public ReadOnly Property AnzahlGesetzlVSch As Integer
      Get
         Return ErwInfo(AkteErweiterung.erwGESETZLVSCH, 0)
      End Get
   End Property

   Public Property AktuellerGesetzlVSch As Integer
      Get
         ' An out-of-range current index reads back as 1, and the setter ignores values outside 1
         ' to AnzahlGesetzlVSch.
         If mAktuellerGesetzlVSch < 1 OrElse mAktuellerGesetzlVSch > AnzahlGesetzlVSch Then Return 1
         Return mAktuellerGesetzlVSch
      End Get
      Set(value As Integer)
         If value > 0 AndAlso value <= AnzahlGesetzlVSch Then mAktuellerGesetzlVSch = value
      End Set

   End Property

End Class
