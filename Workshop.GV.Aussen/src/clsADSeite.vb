' Collects one page as a list of plain text lines and "@"-prefixed command records, then either
' appends it to a spool file, draws it on a WSRtmNet.Druck printer, or turns it into a
' clsNachricht for Nachrichten.DruckeNachricht. Add grows the 1-based line array, and AddText and
' LinieMM encode positioned text, lines and rectangles as records that Druck_Windows later parses.
' Some commands are followed by a multi-line block, such as an address, a text, a cost table or
' message properties. The Lies* readers consume these blocks and move the caller's line index by
' reference, so the caller's loop resumes after the block. Druck_Windows keeps the page origin,
' the current font and a stack of saved cursor positions in fields across the commands of one
' page.
Option Explicit On
Imports Workshop.WSRtmNet
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Workshop.GVDaten
Imports System.IO
Imports System.Drawing.Drawing2D
Imports Workshop.WSRtmNet.Druck

Public Class clsADSeite
	''' <summary>
	''' When True, SpoolToFile leaves out the closing "@" line after the page.
	''' </summary>
	Public NichtSchliessen As Boolean
	''' <summary>
	''' Key/value argument string; MachNachricht reads keys such as PDF, Anzahl, Adresse, Akte and
	''' Register from it, and SpoolToFile writes it at the end of the header line.
	''' </summary>
	Public Params As String
	''' <summary>
	''' A value above zero is written to the spool header as "S" plus its last two digits; zero or
	''' less writes "." instead.
	''' </summary>
	Public Seite As Integer
	Public SeitenLaenge As Integer
	Public SeitenTitel As String

	Private Const SEITENENDE = "@"

	Private Const FONTPROP As String = "Arial"

	Private Const ATTR_FETT = 1
	Private Const ATTR_UNTER = 2
	Private Const ATTR_KURSIV = 4

	''' <summary>
	''' 1-based page lines; slot 0 stays unused, and slots above Count are spare capacity with no
	''' content.
	''' </summary>
	Private GanzeSeite() As String
	Private Count As Integer
	''' <summary>
	''' Capacity of GanzeSeite: 72 on first growth, then half as much again each time (72, 108, 162,
	''' ...).
	''' </summary>
	Private Groesse As Integer

	Private Drucker As WSRtmNet.Druck
	Private ReadOnly DruckAttr As Integer
	''' <summary>
	''' Page origin in millimetres, set by the ORIGIN command and added to every drawn position;
	''' PrintToPrinter resets it to 0.
	''' </summary>
	Private PageOffsetX As Double
	Private PageOffsetY As Double
	''' <summary>
	''' Printer cursor in twips, copied from the printer at the start of each command, so relative
	''' coordinates refer to the position before that command.
	''' </summary>
	Private CurrentY As Double
	Private CurrentX As Double
	''' <summary>
	''' Stack of saved printer positions: row 0 holds X, row 1 holds Y, and column 0 is a bottom
	''' slot that POP never removes.
	''' </summary>
	Private Pos(,) As Double
	''' <summary>
	''' Font for text records and text blocks; the F/FONT command sets it, and Druck_Windows falls
	''' back to Arial when it is empty.
	''' </summary>
	Private FontName As String


	Public Function Clone() As clsADSeite
		Dim Result As New clsADSeite
		With Result
			.NichtSchliessen = NichtSchliessen
			.Params = Params
			.Seite = Seite
			.SeitenLaenge = SeitenLaenge
			.SeitenTitel = SeitenTitel
			Dim i As Integer
			For i = 1 To Count
				.Add(GanzeSeite(i))
			Next i
		End With
		Return Result
	End Function

	''' <summary>
	''' Stores the line at Count + 1, growing the array first when needed; with Groesse 72 and Count
	''' 72, the next call raises Groesse to 108 and keeps the existing lines.
	''' </summary>
	Public Sub Add(ByVal Zeile As String)

		Count += 1
		If Count > Groesse Then
			If Groesse < 2 Then
				Groesse = 72
			Else
				Groesse += Groesse \ 2
			End If
			ReDim Preserve GanzeSeite(Groesse)
		End If
		GanzeSeite(Count) = Zeile
	End Sub

	Public Sub AddText(ByVal Zeile As Double, ByVal Spalte As Double, ByVal Text As String, Optional ByVal BREIT As Integer = Nothing, Optional ByVal Attr As Integer = Nothing, Optional ByVal Winkel As Integer = -1)
		If Winkel = -1 Then Winkel = 0
		Dim Proto As String = SEITENENDE & Mid$(Str$(Zeile), 2) & "," & Mid$(Str$(Spalte), 2) & "," & BREIT & "," & Attr & "," & Winkel
		' With no text the record has five fields, which Druck_Windows treats as a cursor move
		' that also sets the rotation angle.
		If Len(Text) > 0 Then Proto = Proto & "," & Text
		Me.Add(Proto)

	End Sub

	Public Sub LinieMM(ByVal VonYmm As Double, ByVal VonXmm As Double, ByVal BisYmm As Double, ByVal BisXmm As Double, Optional ByVal Rechteck As Boolean = False)
		Dim Proto As String
		If Rechteck Then
			Proto = SEITENENDE & "R,"
		Else
			Proto = SEITENENDE & "L,"
		End If
		Proto = Proto & Mid$(Str$(VonYmm), 2) & "," & Mid$(Str(VonXmm), 2) & "," & Mid$(Str(BisYmm), 2) & "," & Mid$(Str(BisXmm), 2)
		Me.Add(Proto)
	End Sub


	''' <summary>
	''' Opens the file in append mode so successive pages accumulate in one spool file, closes it
	''' after SpoolToFile, and returns SpoolToFile's result.
	''' </summary>
	Public Function SpoolToNamedFile(ByVal FileName As String) As Boolean
		Dim File As StreamWriter
		File = New StreamWriter(FileName, True)
		If Not (File Is Nothing) Then
			SpoolToNamedFile = SpoolToFile(File)
			File.Close()
		End If
	End Function

	Public Function SpoolToFile(ByVal File As StreamWriter) As Boolean
		If Not (File Is Nothing) Then
			Try
				Dim s As String
				If Seite > 0 Then
					s = "S" & Right$(CStr(Seite + 100), 2) & "," & SeitenTitel
				Else
					s = ".," & SeitenTitel
				End If
				s = s & "," & Params
				File.WriteLine(s)
				Dim i As Integer
				For i = 2 To Count
					File.WriteLine(GanzeSeite(i))
				Next i
				If Not NichtSchliessen Then File.WriteLine(SEITENENDE)
				Return True
			Catch
				Return False
			End Try
		Else : Return False
		End If
	End Function

	Public Sub PrintToPrinter(ByVal DieserDrucker As WSRtmNet.Druck)
		Drucker = DieserDrucker
		PageOffsetX = 0
		PageOffsetY = 0
		Dim Index As Integer = 2
		Dim DruckZeile As String
		Dim j As Integer
		Dim LeerSeite As Boolean

		LeerSeite = True
		If Not (Drucker Is Nothing) Then
			If UBound(GanzeSeite) > Index Then
				For j = Index + 1 To UBound(GanzeSeite)
					DruckZeile = LTrim$(GanzeSeite(j))
					If Left$(DruckZeile, 1) = SEITENENDE AndAlso Len(DruckZeile) > 1 Then
						' j is passed by reference, so ADR and TEXT move j onto the end of their
						' block and the loop continues after it.
						Druck_Windows(Drucker, Mid$(DruckZeile, 2), GanzeSeite, j)
						LeerSeite = False
					Else
						Index = Index + 1
						' Index starts at 2, so only the first 66 non-command lines (Index 3 to
						' 68) mark the page as not empty. They are the lines of a 66-line page
						' (6 lines per inch), printed in the page's font.
						If Index < 69 Then
							LeerSeite = False
							If Len(DruckZeile) > 0 Then
								Drucker.FontName = If(Len(FontName) > 0, FontName, FONTPROP)
								' Vertical position: Index 3 gives (3 - 2) * 25.4 / 6 = 4.23 mm
								' and Index 4 gives 8.47 mm, each plus the ORIGIN offset.
								Drucker.mm((Index - 2) * 25.4 / 6 + PageOffsetY, 10 + PageOffsetX, RTrim(GanzeSeite(j)))
							End If
						End If
					End If
				Next j
				If Not LeerSeite Then
					Drucker.Print(-1)
				End If
			End If
		End If
		' Cleared so the page keeps no reference to the printer after printing.
		Drucker = Nothing
	End Sub

	''' <summary>
	''' The printer target is "PDF" when Params has a PDF key, otherwise Druckername; the message is
	''' filled from Params and the page's blocks before it is printed.
	''' </summary>
	Public Sub MachNachricht(ByVal Druckername As String, ByVal Schacht As Integer, ByVal Duplex As Druck.eDruckAttribute)
		Dim DruckZeile As String = String.Empty
		Dim CTemp As String = String.Empty
		Dim RTemp As String
		Dim Adr As Enums.eAdresse
		Dim KostenTabelle(,) As String
		Dim j As Integer
		Dim KWahl As String = String.Empty
		Dim Sch As Integer
		Dim Sperren As Enums.eSperren
		Dim nr As New clsNachricht
		With nr
            ' The code treats GetParamFromArgs' result as "key present" and reads the key's value
            ' from the third argument afterwards.
            If WSRtmNet.clsRtm.GetParamFromArgs(Params, "PDF", CTemp) Then
                CTemp = "PDF"
            Else
                CTemp = Druckername
            End If
            If WSRtmNet.clsRtm.GetParamFromArgs(Params, "PDF", CTemp) Then
                CTemp = "PDF"
            Else
                CTemp = Druckername
            End If


            .Drucker = New WSRtmNet.Druck(Nothing, "AD", 1, WSStart.IstIde, CTemp, Schacht)

            ' Tray, duplex and copies apply only to printer output. Anzahl 3 gives AnzahlKopien 2,
            ' the copies besides the original; the documentation option adds a PDF copy with Or,
            ' so both copy types can be set.
            If Not WSRtmNet.clsRtm.GetParamFromArgs(Params, "PDF", CTemp) Then
                .Schacht = Schacht
                .Duplex = Duplex
                WSRtmNet.clsRtm.GetParamFromArgs(Params, "Anzahl", CTemp)
                If Val(CTemp) > 1 Then
                    .AnzahlKopien = clsRtm.IntVal(CTemp) - 1
                    .CopyType = Druck.eCopyTypes.CopyToPrinter
                End If
				If Allgemein.Options.EinstellungenNachrichten.Dokumentation Then
					.CopyType = .CopyType Or WSRtmNet.Druck.eCopyTypes.CopyToPDF
				End If
			End If
			.InsertHistory = True
			.Vorschau = WSRtmNet.WSStart.IstIde
			.Kurzbezeichnung = SeitenTitel
			.KostenVerbuchen = False
			.DruckeKostenrechnung = False
			.Zettel = WSRtmNet.clsRtm.GetParamFromArgs(Params, "Zettel", CTemp)
			.KeineUnterSchrift = WSRtmNet.clsRtm.GetParamFromArgs(Params, "NoSignature", CTemp)
			If WSRtmNet.clsRtm.GetParamFromArgs(Params, "DruckeZahlungshinweis", CTemp) Then
				.DruckeZahlungsHinweis = Not Val(CTemp) = 0
			Else
				.DruckeZahlungsHinweis = False
			End If
			' The first letter of the Adresse value picks the recipient from the file: G, V, S (SV
			' for SchVertreter, S plus a number first sets AktuellerSchuldner), D (optionally with
			' a number, default 1), A or E. Anything else, including an absent key, sets
			' Verfuegung.
			WSRtmNet.clsRtm.GetParamFromArgs(Params, "Adresse", KWahl)
			If WSRtmNet.clsRtm.GetParamFromArgs(Params, "Akte", CTemp) Then
				WSRtmNet.clsRtm.GetParamFromArgs(Params, "Register", RTemp)
				' Any Register value other than DR1 or DR2 falls back to DR2 before the file is
				' looked up with the Akte value.
				Sperren = Val(RTemp)
				If Sperren <> Enums.eSperren.DR1 And Sperren <> Enums.eSperren.DR2 Then Sperren = Enums.eSperren.DR2
				.Akte = Allgemein.Register.Akte(Sperren, CTemp)
				If Not (.Akte Is Nothing) Then
					.Register = .Akte.Register
					.DRNr = .Akte.DRNr
					Select Case Left$(KWahl, 1)
						Case "G"
							.Adresse = .Akte.Glaeubiger
							Adr = Enums.eAdresse.Glbiger
						Case "V"
							' Falls back to Glaeubiger when the file has no GlVertreter; SV below
							' falls back to Schuldner in the same way.
							If .Akte.HatGlVertreter Then
								.Adresse = .Akte.GlVertreter
								Adr = Enums.eAdresse.GlVertr
							Else
								.Adresse = .Akte.Glaeubiger
								Adr = Enums.eAdresse.Glbiger
							End If
						Case "S"
							If Len(KWahl) > 1 Then
								Adr = Enums.eAdresse.Schldner
								If Mid$(KWahl, 2) = "V" Then
									If .Akte.HatSchVertreter Then
										.Adresse = .Akte.SchVertreter
										Adr = Enums.eAdresse.SchVertr
									Else
										.Adresse = .Akte.Schuldner(-1)
									End If
								Else
									.Akte.AktuellerSchuldner = clsRtm.IntVal(Mid$(KWahl, 2))
									.Adresse = .Akte.Schuldner(-1)
								End If
							Else
								Adr = Enums.eAdresse.Schldner
								.Adresse = .Akte.Schuldner(-1)
							End If
						Case "D"
							Adr = Enums.eAdresse.DrittSchldner
							If Len(KWahl) > 1 Then
								.Adresse = .Akte.DrittSchuldner(clsRtm.IntVal(Mid$(KWahl, 2)))
							Else
								.Adresse = .Akte.DrittSchuldner(1)
							End If
						Case "A"
							.Adresse = Allgemein.Anwender.AG(.Akte)
							If Len(.Adresse.Zusatz) = 0 Then
								.Adresse.Zusatz = "- Vollstreckungsgericht -"
							End If
							Adr = Enums.eAdresse.Kein
                        Case "E"
                            .Adresse = Allgemein.Anwender.Adresse
                            Adr = Enums.eAdresse.Kein
						Case Else
							.Verfuegung = True
							Adr = Enums.eAdresse.Kein
					End Select

					' Without the Sch key, -1 is passed on to RubrumLang.
					If WSRtmNet.clsRtm.GetParamFromArgs(Params, "Sch", CTemp) Then
						Sch = Val(CTemp)
					Else
						Sch = -1
					End If
					' Adr = Kein (court, user or internal order) selects the third variant of the
					' long caption.
					.Rubrum = .Akte.RubrumLang(Adr = Enums.eAdresse.Schldner, Adr = Enums.eAdresse.SchVertr, Adr = Enums.eAdresse.Kein, Sch)
				End If
			End If


			' Only standalone block commands count here, because the whole text after "@" must
			' match, so "@ADR,20,30" is ignored. Each reader takes j by reference and leaves it on
			' the block's end line.
			For j = 1 To UBound(GanzeSeite)
				DruckZeile = LTrim$(GanzeSeite(j))
				If Left$(DruckZeile, 1) = SEITENENDE And Len(DruckZeile) > 1 Then
					Dim eingb As String
					eingb = UCase$(Mid$(DruckZeile, 2))
					Select Case eingb
						Case "ADR", "ADRESSE"
							' An explicit address block overrides the address chosen from Adresse
							' and clears Verfuegung; the result is Nothing when the block has no
							' Name1.
							.Adresse = LiesAdresse(j)
							.Verfuegung = False
						Case "KOSTEN"
							' Starts with 3 rows and 11 entries, which LiesKosten enlarges as
							' needed; the cost calculation is enabled only when at least one entry
							' was read.
							ReDim KostenTabelle(2, 10)
							If LiesKosten(KostenTabelle, j) > 0 Then
								.SchreibeKostenrechnung(KostenTabelle)
								.KostenManuell = True
								.DruckeKostenrechnung = True
							End If
						Case "NACHRICHT"
							LiesNachricht(nr, j)
						Case "TEXT"

							.RTFBox = WSRtmNet.clsRtm.ConvertTextToRTF(LiesText(j))

					End Select
				End If
			Next j

			If Not (.Akte Is Nothing) Then
				' A KostenSchuldner set by a NACHRICHT block is kept only if it has a Name1;
				' otherwise the file's own is used.
				If .KostenSchuldner Is Nothing Then
					.KostenSchuldner = .Akte.KostenSchuldner
				ElseIf Len(.KostenSchuldner.Name1) = 0 Then
					.KostenSchuldner = .Akte.KostenSchuldner
				End If
			End If
			Nachrichten.DruckeNachricht(nr)
		End With

	End Sub

	''' <summary>
	''' Executes one record, given without its "@". Records starting with a digit, "+" or "-" are
	''' text or cursor records from AddText, and anything else is a keyword command in F(0). Index
	''' is by reference so ADR and TEXT can consume their following lines.
	''' </summary>
	Private Sub Druck_Windows(ByVal Drucker As WSRtmNet.Druck, ByVal DruckZeile As String, ByRef Seite() As String, ByRef Index As Integer)
		' Creates column 0 of Pos once, as the bottom of the position stack.
		If Not WSRtmNet.clsRtm.IsBound(Pos) Then ReDim Pos(1, 0)
		If Len(FontName) = 0 Then FontName = FONTPROP
		DruckZeile = LTrim(DruckZeile)
		Dim AdresseEins As Adresse
		Dim AdresseKurz As Adresse
		Dim RTemp As String
		Dim DruckSchluessel As Integer
		Dim cl As String
		Dim CMD As String
		Dim F() As String
		Dim ag As String
		Dim SaveName As String
		Dim X1 As Double
		Dim Y1 As Double
		Dim X2 As Double
		Dim Y2 As Double


		DruckSchluessel = AscW(DruckZeile)
		F = Split(DruckZeile, ",")

        With Drucker
            CurrentX = .CurrentX
            CurrentY = .CurrentY
			If ((DruckSchluessel >= AscW("0")) And (DruckSchluessel <= AscW("9"))) Or (DruckSchluessel = AscW("+")) Or (DruckSchluessel = AscW("-")) Then
				' The limit of 6 keeps commas inside the text in F(5). The row goes into X1 and
				' the column into Y1, so X1 is vertical here.
				F = Split(DruckZeile, ",", 6)
				If UBound(F) >= 1 Then
					X1 = Val(F(0))
					' FaktorMMTwips is twips per millimetre (1440 / 25.4). A leading "+" or a
					' negative value is relative to the current position, e.g. "+5" at CurrentY
					' 1134 twips (20 mm) gives 25 mm.
					If Left(F(0), 1) = "+" Or X1 < 0 Then X1 = X1 + CurrentY / FaktorMMTwips
					Y1 = Val(F(1))
					If Left(F(1), 1) = "+" Or Y1 < 0 Then Y1 = Y1 + CurrentX / FaktorMMTwips
					' Six fields print text, fewer only move the cursor (mm converted to twips),
					' and exactly five fields also keep the angle in F(4) for later output.
					If UBound(F) >= 5 Then
						ag = F(5)
						' "<SIGNATURE>" draws the configured signature image there, in twips; text
						' that is empty or all blanks prints a single blank.
						If ag = "<SIGNATURE>" Then
							Unterschrift(Drucker, CInt((X1 + PageOffsetY) * FaktorMMTwips), CInt((Y1 + PageOffsetX) * FaktorMMTwips))
						ElseIf ag <> Space(Len(ag)) Then
							' The page font applies only to this call; the printer's previous font
							' is restored after it.
							SaveName = .FontName
							.FontName = FontName
							.mm(X1 + PageOffsetY, Y1 + PageOffsetX, ag, clsRtm.IntVal(F(2)), clsRtm.IntVal(F(3)), clsRtm.IntVal(F(4)))
							.FontName = SaveName
						Else
							.mm(X1 + PageOffsetY, Y1 + PageOffsetX, " ", clsRtm.IntVal(F(2)), clsRtm.IntVal(F(3)), clsRtm.IntVal(F(4)))
						End If
						.Winkel = 0
					Else
						.CurrentX = (Y1 + PageOffsetX) * FaktorMMTwips
						.CurrentY = (X1 + PageOffsetY) * FaktorMMTwips
						If UBound(F) = 4 Then
							.Winkel = clsRtm.IntVal(F(4))
						End If
					End If
				End If
			Else
				CMD = UCase$(F(0))

				Select Case CMD
					Case "PUSH", "PUSHPOSITION"
						ReDim Preserve Pos(1, UBound(Pos, 2) + 1)
						Pos(0, UBound(Pos, 2)) = .CurrentX
						Pos(1, UBound(Pos, 2)) = .CurrentY
					Case "POP", "POPPOSITION"
						DruckSchluessel = UBound(Pos, 2)
						' With only the bottom column left, POP does nothing.
						If DruckSchluessel > 0 Then
							.CurrentX = Pos(0, DruckSchluessel)
							.CurrentY = Pos(1, DruckSchluessel)
							ReDim Preserve Pos(1, DruckSchluessel - 1)
						End If

					Case "ORIGIN"
						Y1 = Val(F(1))
						' Relative vertical values start 240 twips above the current Y: with
						' CurrentY 1374 twips, "+5" gives (1374 - 240) / 56.69 + 5 = 25 mm.
						' Horizontal values are relative to CurrentX as is.
						If Left(F(1), 1) = "+" Or Y1 < 0 Then Y1 = Y1 + (CurrentY - 240) / FaktorMMTwips
						X1 = Val(F(2))
						If Left(F(2), 1) = "+" Or X1 < 0 Then X1 = X1 + CurrentX / FaktorMMTwips
						PageOffsetX = X1
						PageOffsetY = Y1
					Case "FALZ"
						Drucker.PrintFaltmarken()
					Case "ADR", "ADRESSE"
						' F(1) and F(2) give the position, F(3) the size (default 12), a non-zero
						' F(4) adds Allgemein.Anwender.AdresseKurz, and F(5) is passed as the last
						' argument. The address comes from the lines after the command.
						If UBound(F) < 2 Then Exit Sub
						AdresseKurz = Nothing
						AdresseEins = LiesAdresse(Index)
						' Nothing is drawn when the block has no Name1.
						If AdresseEins Is Nothing Then Exit Sub
						If UBound(F) >= 4 Then
							If Val(F(4)) <> 0 Then
								AdresseKurz = Allgemein.Anwender.AdresseKurz
							End If
						End If
						If UBound(F) >= 5 Then
							RTemp = F(5)
						Else
							RTemp = Nothing
						End If
						If UBound(F) >= 3 Then
							DruckSchluessel = Val(F(3))
						Else
							DruckSchluessel = 12
						End If
						AdresseEins.Drucken(Drucker, Val(F(1)), Val(F(2)), DruckSchluessel, Nothing, Nothing, AdresseKurz, Adresse.eEckTyp.eKeineEcken, RTemp)
					Case "C", "COLOR", "FARBE"
						' Red, green and blue come from F(1) to F(3); FromArgb throws for values
						' outside 0 to 255.
						Drucker.ForeColor = System.Drawing.Color.FromArgb(CInt(Val(F(1))), CInt(Val(F(2))), CInt(Val(F(3))))

					Case "F", "FONT"
						' Only remembered here; it takes effect for later text records and text
						' blocks.
						FontName = F(1)
					Case "L", "LINIE", "LINE"

						' Needs start Y, start X, end Y and end X, each absolute or relative as
						' for ORIGIN.
						If UBound(F) < 4 Then Exit Sub
						Y1 = Val(F(1))
						If Left(F(1), 1) = "+" Or Y1 < 0 Then Y1 = Y1 + (CurrentY - 240) / FaktorMMTwips
						X1 = Val(F(2))
						If Left(F(2), 1) = "+" Or X1 < 0 Then X1 = X1 + CurrentX / FaktorMMTwips
						Y2 = Val(F(3))
						If Left(F(3), 1) = "+" Or Y2 < 0 Then Y2 = Y2 + (CurrentY - 240) / FaktorMMTwips
						X2 = Val(F(4))
						If Left(F(4), 1) = "+" Or X2 < 0 Then X2 = X2 + CurrentX / FaktorMMTwips
						Drucker.LinieMM(Y1 + PageOffsetY, X1 + PageOffsetX, Y2 + PageOffsetY, X2 + PageOffsetX, False, CType(-1, DashStyle), 10)
					Case "R", "RECHTECK", "RECT"

						If UBound(F) < 4 Then Exit Sub
						Y1 = Val(F(1))
						If Left(F(1), 1) = "+" Or Y1 < 0 Then Y1 = Y1 + (CurrentY - 240) / FaktorMMTwips
						X1 = Val(F(2))
						If Left(F(2), 1) = "+" Or X1 < 0 Then X1 = X1 + CurrentX / FaktorMMTwips
						Y2 = Val(F(3))
						If Left(F(3), 1) = "+" Or Y2 < 0 Then Y2 = Y2 + (CurrentY - 240) / FaktorMMTwips
						X2 = Val(F(4))
						If Left(F(4), 1) = "+" Or X2 < 0 Then X2 = X2 + CurrentX / FaktorMMTwips
						' Same as L, but the True argument draws a rectangle.
						Drucker.LinieMM(Y1 + PageOffsetY, X1 + PageOffsetX, Y2 + PageOffsetY, X2 + PageOffsetX, True, CType(-1, DashStyle), 10)
					Case "T", "TEXT", "RTF"
						' The block is read before the field count is checked, so its lines are
						' consumed even when the command is too short to print.
						cl = LiesText(Index)
						' T and TEXT need seven fields (Y, X, then four values for SetzTextMM);
						' RTF needs only Y, X and width.
						If UBound(F) >= 6 Or (CMD = "RTF" And UBound(F) >= 3) Then
							SaveName = .FontName
							.FontName = FontName
							Y1 = Val(F(1))
							If Left(F(1), 1) = "+" Or Y1 < 0 Then Y1 = Y1 + (CurrentY - 240) / FaktorMMTwips
							X1 = Val(F(2))
							If Left(F(2), 1) = "+" Or X1 < 0 Then X1 = X1 + CurrentX / FaktorMMTwips
							' Text containing "~" also goes through the RTF conversion; unless it
							' starts with "{", "~k" is first replaced by "~E", ignoring case.
							' PrintRTF takes X before Y, unlike SetzTextMM.
							If CMD = "RTF" Or InStr(cl, "~") > 0 Then
								If Not (Left(cl, 1) = "{") Then
									cl = Replace(cl, "~k", "~E", , , CompareMethod.Text)
								End If
								cl = clsRtm.ConvertTextToRTF(cl)
								.PrintRTF(cl, X1 + PageOffsetX, Y1 + PageOffsetY, Val(F(3)), 297, 0)
							Else
								.SetzTextMM(cl, Y1 + PageOffsetY, X1 + PageOffsetX, Val(F(3)), CSng(Val(F(4))), CInt(Val(F(5))), Val(F(6)))
							End If
							.FontName = SaveName
						End If
				End Select
			End If
		End With
	End Sub

	Private Function LiesKosten(ByRef KR(,) As String, ByRef Index As Integer) As Integer
		Dim eine As String
		Dim WerteZeile() As String
		Dim j As Integer

		Do While Index < UBound(GanzeSeite)
			Index += 1
			eine = LTrim(GanzeSeite(Index))
			If UCase(Left(LTrim(eine), 8)) = "@ENDKOST" Then Exit Do
			eine = Mid(eine, 2)
			WerteZeile = Split(eine, "|")
			If UBound(WerteZeile) > 0 Then
				If j > UBound(KR, 2) Then
					' Grows the second dimension to j + 5, room for six more rows, keeping the
					' entries.
					ReDim Preserve KR(UBound(KR, 1), j + 5)
				End If
				If UBound(WerteZeile) = 1 Then
					KR(0, j) = WerteZeile(0)
					KR(2, j) = WerteZeile(1)
				Else
					KR(0, j) = WerteZeile(0) & " " & WerteZeile(1)
					KR(2, j) = WerteZeile(2)
				End If
				j += 1
			End If

		Loop
		Return j
	End Function


	''' <summary>
	''' Joins the lines up to the next "@" line (or line Count) with a CRLF after each, including
	''' the last; with no lines it returns an empty string. Index ends on the line where reading
	''' stopped.
	''' </summary>
	Private Function LiesText(ByRef Index As Integer) As String
		Dim EinSatz As String
		Dim Eine As String
		Dim PosText As Integer
		Dim txtlen As Integer
		Dim MaxTextLen As Integer = 1024
		' The buffer is filled with Chr(0) and written with Mid statements; it doubles, e.g. from
		' 1024 to 2048 characters, whenever a line plus CRLF would not fit.
		EinSatz = New String(Chr(0), MaxTextLen)
		PosText = 1

		' The page holds Count lines; the slots above it (Add grows the array ahead) are no text.
		Do While Index < Count
			Index += 1
			Eine = GanzeSeite(Index)
			If Left$(LTrim$(Eine), 1) = SEITENENDE Then Exit Do
			txtlen = Len(Eine)
			Do While (PosText + txtlen) >= MaxTextLen
				EinSatz = EinSatz & New String(Chr(0), MaxTextLen)
				MaxTextLen = MaxTextLen * 2
			Loop
			Mid(EinSatz, PosText, txtlen) = Eine
			Mid(EinSatz, PosText + txtlen, 2) = vbNewLine
			PosText += txtlen + 2
		Loop
		Return Left$(EinSatz, PosText - 1)
	End Function

	Private Sub LiesNachricht(ByVal Nachr As clsNachricht, ByRef Index As Integer)
		Dim Eine As String
		Dim posEqu As Integer
		Do While Index < UBound(GanzeSeite)
			Index += 1
			Eine = LTrim$(GanzeSeite(Index))
			If UCase$(Left$(LTrim$(Eine), 8)) = "@ENDNACH" Then Exit Do
			Eine = Mid$(Eine, 2)
			posEqu = InStr(Eine, "=")
			If posEqu > 1 Then
				' Unknown names or values that cannot be assigned are ignored, so the remaining
				' lines still apply.
				On Error Resume Next
				CallByName(Nachr, Trim$(Left$(Eine, posEqu - 1)), CallType.Let, Mid$(Eine, posEqu + 1))
				On Error GoTo 0
			End If
		Loop

	End Sub

	Private Function LiesAdresse(ByRef Index As Integer) As Adresse
		Dim Adresse As New Adresse
		Dim Eine As String
		Dim posEqu As Integer
		Do While Index < UBound(GanzeSeite)
			Index += 1
			Eine = LTrim$(GanzeSeite(Index))
			If UCase$(Left$(LTrim$(Eine), 7)) = "@ENDADR" Then Exit Do
			Eine = Mid$(Eine, 2)
			posEqu = InStr(Eine, "=")
			If posEqu > 1 Then
				On Error Resume Next
				CallByName(Adresse, Trim$(Left$(Eine, posEqu - 1)), CallType.Let, Mid$(Eine, posEqu + 1))
				On Error GoTo 0
			End If
		Loop
		' An address without Name1 counts as none.
		If Len(Adresse.Name1) = 0 Then Adresse = Nothing
		Return Adresse
	End Function

    ''' <summary>
    ''' Only when the option is on, draws the configured image at Zeile/Spalte in twips, sized by
    ''' the configured width and height in millimetres.
    ''' </summary>
    Private Sub Unterschrift(ByVal Druck As WSRtmNet.Druck, ByVal Zeile As Integer, ByVal Spalte As Integer)
        Dim Datei As String
        Dim b As Boolean

        b = Allgemein.Options.GrafikNachrichten.UnterschriftVerwenden
        If b Then
            Datei = Allgemein.Options.GrafikNachrichten.Unterschrift
            Dim mx = CInt(Allgemein.Options.GrafikNachrichten.UnterschriftBreite * FaktorMMTwips)
            Dim my = CInt(Allgemein.Options.GrafikNachrichten.UnterschriftHoehe * FaktorMMTwips)
            On Error GoTo fehler
            Dim DateiSich = Datei
            Dim uImage As Image
            On Error Resume Next

            ' A file that cannot be loaded leaves uImage Nothing, and nothing is drawn.
            uImage = Image.FromFile(Datei)
            On Error GoTo 0
            If (uImage IsNot Nothing) AndAlso Len(Datei) > 0 Then
                ' Height is passed before width.
                Druck.PlayGrafik(uImage, Zeile, Spalte, my, mx)
            End If

            On Error GoTo 0
            Exit Sub
fehler:
            Select Case Err.Number
                Case 53
                    clsRtm.WSMsgBox("Die Grafikdatei " & UCase(DateiSich) & " konnte nicht gefunden werden.", "Fehler")
                Case 13, 481
                    Err.Clear()
                    clsRtm.WSMsgBox("Es wird ein ungültiges Grafikformat verwendet." & vbCr & vbCr & "Dateiname: " & DateiSich & vbCr & vbCr & "Unterstützte Grafikformate sind *.GIF, *.JPG, *.PNG, *.TIF und *.BMP", "Falsches Grafikformat")
                    Datei = Nothing
                    b = False
            End Select
            Resume Next
        End If

    End Sub

End Class
