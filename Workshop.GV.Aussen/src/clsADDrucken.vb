Option Explicit On
Imports System.IO
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten

''' <summary>
''' Menu 71300: prints the pages captured in field service. They lie as spool files (*.spl, written by
''' clsADSeite.SpoolToNamedFile) in the field-service result folder. A numbered page ("S&lt;nn&gt;")
''' is a record or copy and goes to the printer as drawn (PrintToPrinter); an unnumbered page (".")
''' is a notice and becomes a letter (MachNachricht). Printed spool files are removed.
''' </summary>
Public Class clsADDrucken
	Inherits WSClass

	Private Enum eFelder
		btnVorschau = 101
		ctInfo = 1
		ctPrinter
	End Enum

	Private Const SPOOLMUSTER As String = "*.spl"

	Private mOrdner As String
	Private mDateien As String()
	Private mSeiten As List(Of clsADSeite)
	Private mDevName As String
	Private mSchacht As Integer
	Private mAnzahlDrucke As Integer
	Private mDuplex As Boolean

	Private WithEvents Assi As frmWSAssistent

	Private ReadOnly Property RegKey As String
		Get
			Return clsCommon.PROG_ID & "\ADDrucken"
		End Get
	End Property

	Public Overrides Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult
		MyBase.Go(GoParams)
		' Lormeza sets ADDir (and creates it) on first use.
		If Aussendienst.Lormeza = Aussendienst.eAD.adKEIN OrElse Len(Allgemein.ADDir) = 0 Then Return System.Windows.Forms.DialogResult.Cancel
		mOrdner = If(Len(Aussendienst.LWUVSpl) > 0, Aussendienst.LWUVSpl, clsRtm.MakePath(Allgemein.ADDir, Aussendienst.DIR_ADRESULT))
		mSeiten = New List(Of clsADSeite)
		If Directory.Exists(mOrdner) Then
			mDateien = Directory.GetFiles(mOrdner, SPOOLMUSTER)
			Array.Sort(mDateien)
			For Each Datei As String In mDateien
				mSeiten.AddRange(LiesSpool(Datei))
			Next
		End If
		If mSeiten.Count = 0 Then
			clsRtm.WSMsgBox("Es liegen keine Protokolle, Abschriften oder Mitteilungen aus dem Außendienst zum Drucken vor.", "Außendienst drucken")
			Return System.Windows.Forms.DialogResult.Cancel
		End If

		mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Drucker")
		mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Schacht"))
		mAnzahlDrucke = Math.Max(1, clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "AnzahlDrucke")))
		mDuplex = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Duplex")) <> 0
		If Len(mDevName) = 0 Then mDevName = clsRtm.GetDefaultPrinter(mSchacht)

		Assi = New frmWSAssistent
		With Assi
			.RegistryName = "assADDrucken"
			.AutoTitleWidth = True
			.FormCaption = "Außendienst drucken"
			.AnzahlSchritte = 1
			.Schritt(1) = "Drucker"
			.HelpContextID = GoParams.ProgID.ID
			.AddCommand(CInt(eFelder.btnVorschau), clsRtm.StandardText(Declarations.StringIDs.Preview), "Seitenansicht der Protokolle und Abschriften")
			.Go(New GoParams(New ProgItem(GoParams.ProgID.ID), Nothing, Nothing, Me))
		End With
		Return System.Windows.Forms.DialogResult.OK
	End Function

	''' <summary>
	''' Reads the pages of one spool file: a header line "S&lt;nn&gt;,title,params" or ".,title,params"
	''' starts a page, a line "@" closes it; a page that the next header starts without "@" is one
	''' that NichtSchliessen left open.
	''' </summary>
	Public Shared Function LiesSpool(ByVal Datei As String) As List(Of clsADSeite)
		Dim Seiten As New List(Of clsADSeite)
		Dim Seite As clsADSeite = Nothing
		Dim Kopf() As String
		For Each Zeile As String In File.ReadAllLines(Datei)
			If Zeile Like "S##,*" OrElse Zeile.StartsWith(".,") Then
				If Seite IsNot Nothing Then Seite.NichtSchliessen = True
				Kopf = Split(Zeile, ",", 3)
				Seite = New clsADSeite With {.Seite = clsRtm.IntVal(Mid(Kopf(0), 2)), .SeitenTitel = Kopf(1)}
				If UBound(Kopf) > 1 Then Seite.Params = Kopf(2)
				Seite.Add(Zeile)
				Seiten.Add(Seite)
			ElseIf Seite IsNot Nothing Then
				If Zeile = "@" Then
					Seite = Nothing
				Else
					Seite.Add(Zeile)
				End If
			End If
		Next
		Return Seiten
	End Function

	Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
		Dim Mitteilungen As Integer = mSeiten.FindAll(Function(s) s.Seite = 0).Count
		With Assi
			.MainTitle = "Außendienst" & vbCr & "drucken"
			Titel = "Wählen Sie den Drucker"
			Hilfe = "Die Seitenansicht zeigt die Protokolle und Abschriften; Mitteilungen werden beim Fertigstellen als Brief ausgegeben."
			.Elemente = CInt(eFelder.ctPrinter)
			.CreateData(eFelder.ctInfo, Declarations.assControlType.eLabel, , Declarations.eEditfieldTypen.typALLES,
						mSeiten.Count - Mitteilungen & " Protokoll-/Abschriftseite(n) und " & Mitteilungen & " Mitteilung(en) aus " & mOrdner)
			.CreateWSPrinter(eFelder.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False)
		End With
	End Sub

	Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
		With Assi.Data(CInt(eFelder.ctPrinter))
			If Len(.Druckername) = 0 Then
				Msg = "Sie müssen einen Drucker auswählen." : ErrObjNr = eFelder.ctPrinter : Cancel = True
				Exit Sub
			End If
			mDevName = .Druckername : mSchacht = .Schacht : mAnzahlDrucke = Math.Max(1, .AnzahlDrucke) : mDuplex = .Duplex
		End With
	End Sub

	Private Sub Assi_AssCommand(ByVal Page As Integer, ByVal ID As Integer) Handles Assi.AssCommand
		Dim Cancel As Boolean, Msg As String = Nothing, ErrObj As Integer
		If ID = eFelder.btnVorschau Then
			Assi_AssValidate(Page, Cancel, Msg, ErrObj)
			If Not Cancel Then Drucken(Assi, True, False)
		End If
	End Sub

	Private Sub Assi_AssReady() Handles Assi.AssReady
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Drucker", mDevName)
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Schacht", mSchacht)
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "AnzahlDrucke", mAnzahlDrucke)
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Duplex", If(mDuplex, 1, 0))
		Drucken(Assi, False, False)
		' The spool is consumed: what went to the printer is not offered again.
		For Each Datei As String In mDateien
			clsRtm.WSKill(Datei)
		Next
		WSStart.SchreibeLogBuch("Außendienst: " & mSeiten.Count & " Seite(n) gedruckt.")
	End Sub

	''' <summary>
	''' Each record page is its own print job, as clsADSeite.PrintToPrinter ends the job with the page.
	''' In the preview the notices are left out; they only go out as letters.
	''' </summary>
	Public Overrides Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
		For Each Seite As clsADSeite In mSeiten
			If Seite.Seite > 0 Then
				Dim Drucker As New Druck(OwnerObject, Seite.SeitenTitel, mAnzahlDrucke, Preview, mDevName, mSchacht) With {
					.Duplex = If(mDuplex, System.Drawing.Printing.Duplex.Vertical, System.Drawing.Printing.Duplex.Simplex),
					.JobName = Seite.SeitenTitel}
				Seite.PrintToPrinter(Drucker)
			ElseIf Not Preview Then
				Seite.MachNachricht(mDevName, mSchacht, If(mDuplex, Druck.eDruckAttribute.Duplex, Druck.eDruckAttribute.None))
			End If
		Next
	End Sub

	Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
		Me.Dispose()
	End Sub
End Class
