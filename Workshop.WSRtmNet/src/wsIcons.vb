' Loads icons from an icon DLL and hands them out as Icon or Bitmap objects sized for WinForms
' controls. AllIcons locates the DLL from a registry override, the program folder or, in the IDE,
' a fixed developer folder, and extracts the icons into a shared list. That list is cached in
' shared fields until ReInit clears them and raises DesignChanged. The GetImageIcon overloads ask
' IconHelper for the best-fitting icon, pick its size from a control's area or an explicit size,
' and may resize or rotate the bitmap. The SetImageIcon overloads put that bitmap on a control and
' store the enum value in the image's Tag.
Imports System.Runtime.InteropServices
Imports TAFactory.IconPack

''' <summary>
'''   Zugriffsklasse für die Icons.
'''   <i><b>Die Klasse enthält die Konstanten deren Nummer identisch ist mit jener der DLL.</b></i>
''' </summary>
''' <remarks>
'''   <b><i>Die Klasse heißt wsIcons, da das Objekt gleichen Namens sich an gleicher Stelle selbst prüft und lädt.</i></b>
'''   Wird die clsIcons an gleicher Stelle geprüft wie CTLHost.vbp (ws_controls.dsr) aktualisiert damit auch die Icons.
''' </remarks>
<ComVisible(True)>
Public Class wsIcons
	''' <summary>
	''' File name of the icon DLL. It is looked for in the Designs subfolder, in the program folder
	''' itself, or at the path stored in the registry.
	''' </summary>
	Const ICONSDLL As String = "wsIcons_Modern.dll"
	Const ICONSDESIGNSPATH As String = "Designs"
	'Devleoperpfad wenn kein Healingpfad vorhanden ist
	Const IDEPFAD As String = "\\devserver.example\ws_programmierer\Ressourcen\GVWinNet\Designs"

	''' <summary>
	''' IconsEingelesen and tried together make loading happen at most once. Both are cleared only
	''' by ReInit.
	''' </summary>
	Private Shared IconsEingelesen As Boolean
	Private Shared tried As Boolean
	''' <summary>
	''' Stays Nothing until a load succeeds, so callers of AllIcons must handle Nothing.
	''' </summary>
	Private Shared mAllIcons As List(Of Drawing.Icon)

	''' <summary>
	''' Raised by ReInit after the cache has been cleared, so a handler that reads AllIcons triggers
	''' a fresh load.
	''' </summary>
	Public Shared Event DesignChanged()

	Public Overloads Shared ReadOnly Property AllIcons As List(Of Drawing.Icon)
		Get
			Dim dllname As String, dllpath As String, reg As String
			' tried is a shared field, so it keeps its value across calls. Once the prompt has
			' been shown, no further load is attempted until ReInit resets it.
			Dim Fehlerschutz As Boolean
			Dim i As Integer
			' When USES_ICONS is false, nothing is loaded and the current content of mAllIcons is
			' returned unchanged.
			If USES_ICONS Then
				' Loading happens at most once until ReInit. After a success or after the prompt, later
				' reads return the cached list, which stays Nothing if loading failed.
				If Not (IconsEingelesen Or tried) Then
					' The Designs subfolder of the program folder is preferred when it exists.
					' Otherwise the DLL is expected directly in App.Path.
					dllname = MakePath(App.Path, ICONSDESIGNSPATH)
					If Not ExistFolder(dllname) Then
						dllname = MakePath(App.Path, ICONSDLL)
					Else
						dllname = MakePath(dllname, ICONSDLL)
					End If

					' The loop runs at most twice. A second pass happens only after the user
					' accepted the prompt and ChangeDesign returned True. The registry is read
					' again inside the loop, so the second pass sees any value written during the
					' first.
					For i = 1 To 2 Step 1
						' The value name comes from RegIconsDateiName, so the .NET and VB6 hosts
						' read different registry entries.
						reg = RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, RegIconsDateiName)
						If Len(reg) = 0 Then
							dllpath = dllname
						Else
							dllpath = reg
						End If
						' If a stored registry path no longer exists, the lookup falls back to the
						' default path, or to the developer folder when running in the IDE.
						If Not Exist(dllpath) Then
							If IstIde Then
								dllpath = MakePath(IDEPFAD, ICONSDLL)
							Else
								dllpath = dllname
							End If
						End If

						If Exist(dllpath) Then
							' Success ends the loop at once. IconsEingelesen then blocks further
							' loading, even if the list came back empty.
							mAllIcons = IconHelper.ExtractAllIcons(dllpath)
							IconsEingelesen = True
							Exit For
						ElseIf Not Fehlerschutz Then
							' tried is set before the prompt, so a re-entrant read of AllIcons
							' while the dialog is open does not start another load.
							tried = True
							If WSMsgBox("Keine Icons gefunden," & " Design wählen?" & vbCr &
													"Es konnten keine Icons gefunden werden." & vbCr &
													"Programmordner: '" & PathName(dllpath) & "'" & vbCr & vbCr &
													"Bitte versuchen Sie eine Neuinstallation / Reparatur des Programms, oder wählen Sie ein Design aus." & vbCr & vbCr &
													"Möchten Sie nun ein Design auswählen?", "Icons für Programm",
								 WSMsgBoxButtons.YesNo, TDStandardIcon.Error_Red, Nothing) = TaskDialogResult.Yes Then
								If ChangeDesign() Then
									Fehlerschutz = True
								Else
									Exit For
								End If
							Else
								Exit For
							End If
						Else
							Exit For
						End If
					Next i
				End If
			End If

			Return mAllIcons
		End Get
	End Property

	''' <summary>
	''' Reads only the cache and never triggers loading, so it returns 0 until AllIcons has loaded
	''' successfully.
	''' </summary>
	Public Shared ReadOnly Property IconsCount As Integer
		Get
			Return If(mAllIcons IsNot Nothing, mAllIcons.Count, 0)
		End Get
	End Property

	''' <summary>
	''' Any exception from IconHelper is swallowed, and Nothing is returned instead.
	''' </summary>
	Public Overloads Shared Function GetIcon(icon As eIcons, size As eIconSizes) As Icon
		Try
			Return IconHelper.GetBestFitIcon(icon, size)
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Overloads Shared Function GetImageIcon(icon As eIcons, height As Integer, width As Integer) As Bitmap
		Try
			' The smaller side minus a 4-pixel margin picks the size. For example, 25×40 gives 21,
			' which maps to X16, and 54×54 gives 50, which maps to X48.
			Return IconHelper.GetBestFitIcon(icon, GetIconSize(If(height < width, height - 4, width - 4))).ToBitmap
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Overloads Shared Function GetImageIcon(icon As eIcons, size As eIconSizes) As Bitmap
		' Forwards the numeric value of the enum. Named sizes such as LARGE (-3) or DEFAULT (0)
		' are at most 0, so the Integer overload skips its resize step for them.
		Return GetImageIcon(icon, CInt(size))
	End Function

	''' <summary>
	'''   Lädt das icon zum angegeben steuerelement, dabei wird die größe aus dem Namen extrahiert.
	''' </summary>
	''' <param name="icon">Enumeration aus dem Icon Namespace</param>
	''' <param name="size">Enumeration aus dem IconSize Namespace</param>
	''' <returns> Bitmap </returns>
	Public Overloads Shared Function GetImageIcon(icon As eIcons, size As Integer) As Bitmap
		Try
			' Any integer is cast to eIconSizes, even one without a named member, such as 30.
			Dim ret As Bitmap = IconHelper.GetBestFitIcon(icon, CType(size, eIconSizes)).ToBitmap
			' Only a positive size that differs from the returned width triggers scaling. For
			' example, size 30 with a 32-pixel icon yields a new 30×30 bitmap, and the 32-pixel
			' original is disposed.
			If size > 0 AndAlso ret.Width <> size Then
				Dim resized As Bitmap = ResizeBitmap(ret, size)
				ret.Dispose()
				ret = resized
			End If
			Return ret
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary> Lädt das icon zum angegeben steuerelement, dabei wird die größe aus dem Namen extrahiert. </summary>
	''' <param name="icon">Enumeration aus dem Icon Namespace</param>
	''' <returns> Bitmap </returns>
	Public Overloads Shared Function GetImageIcon(icon As eIcons) As Bitmap
		Try
			' No resizing is done here. The bitmap keeps whatever width IconHelper picks for
			' DEFAULT.
			Return IconHelper.GetBestFitIcon(icon, eIconSizes.DEFAULT).ToBitmap
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Lädt das icon zum angegeben steuerelement, dabei wird die größe aus dem Namen extrahiert.
	''' </summary>
	''' <param name="icon">Enumeration aus dem Icon Namespace</param>
	''' <returns> Bitmap </returns>
	Public Overloads Shared Function GetImageIcon(icon As eIcons, height As Integer, width As Integer, rotate As RotateFlipType) As Bitmap
		Try
			Dim ret As Bitmap = IconHelper.GetBestFitIcon(icon, GetIconSize(If(height < width, height - 4, width - 4))).ToBitmap
			' RotateFlip changes the bitmap in place before it is returned.
			ret.RotateFlip(rotate)
			Return ret
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Overloads Shared Function GetImageIcon(icon As eIcons, size As eIconSizes, rotate As RotateFlipType) As Bitmap
		Try
			' Sizes of 0 or below all go through GetIconSize, and every value up to 32 maps to
			' X16. So LARGE (-3) and DEFAULT (0) both end up as X16 in this overload.
			If CInt(size) <= 0 Then
				size = GetIconSize(CInt(size))
			End If
			Dim ret As Bitmap = IconHelper.GetBestFitIcon(icon, size).ToBitmap
			ret.RotateFlip(rotate)
			Return ret
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Overloads Shared Function GetImageIcon(icon As eIcons, rotate As RotateFlipType) As Bitmap
		Try
			Dim ret As Bitmap = IconHelper.GetBestFitIcon(icon, eIconSizes.DEFAULT).ToBitmap
			ret.RotateFlip(rotate)
			Return ret
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	Public Shared Function RegIconsDateiName() As String
		' Concatenating Nothing adds no text. The result is "IconsDateiNet" when VB6AppExeName is
		' empty and "IconsDatei" otherwise.
		Return "IconsDatei" & If(Len(VB6AppExeName) = 0, "Net", Nothing)
	End Function

	''' <summary>
	''' Clears both guard flags as well as the list, so the next AllIcons read may show the prompt
	''' again.
	''' </summary>
	Public Shared Sub ReInit()
		IconsEingelesen = False
		tried = False
		mAllIcons = Nothing
		RaiseEvent DesignChanged()
	End Sub

	Public Shared Function ResizeBitmap(btm As Bitmap, size As Integer) As Bitmap
		' Always produces a square bitmap. The caller keeps ownership of btm, and the new bitmap
		' is independent of it.
		Return New Bitmap(btm, size, size)
	End Function

#Region "Setzt Image und Tag der Steuerelemte"
	Public Shared Sub SetImageIcon(tsb As ToolStripButton, ico As eIcons)
		If tsb Is Nothing Then Throw New ArgumentNullException(NameOf(tsb))
		With tsb
			' The button's current Height and Width decide the icon size, so it should be called
			' after the button has its final size.
			.Image = GetImageIcon(ico, .Height, .Width)
			' Storing the enum value on the image lets the shown icon be identified from the image
			' alone.
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tsb As ToolStripButton, ico As eIcons, rotate As RotateFlipType)
		If tsb Is Nothing Then Throw New ArgumentNullException(NameOf(tsb))
		With tsb
			.Image = GetImageIcon(ico, .Height, .Width, rotate)
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(cb As CheckBox, ico As eIcons)
		If cb Is Nothing Then Throw New ArgumentNullException(NameOf(cb))
		With cb
			.Image = GetImageIcon(ico)
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(pb As PictureBox, ico As eIcons)
		If pb Is Nothing Then Throw New ArgumentNullException(NameOf(pb))
		With pb
			.Image = GetImageIcon(ico)
			' AutoSize makes the PictureBox take on the bitmap's size.
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tssl As ToolStripStatusLabel, ico As eIcons)
		If tssl Is Nothing Then Throw New ArgumentNullException(NameOf(tssl))
		With tssl
			.Image = GetImageIcon(ico)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tssb As ToolStripSplitButton, ico As eIcons)
		If tssb Is Nothing Then Throw New ArgumentNullException(NameOf(tssb))
		With tssb
			.Image = GetImageIcon(ico)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tsdb As ToolStripDropDownButton, ico As eIcons)
		If tsdb Is Nothing Then Throw New ArgumentNullException(NameOf(tsdb))
		With tsdb
			.Image = GetImageIcon(ico)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tsmi As ToolStripMenuItem, ico As eIcons)
		If tsmi Is Nothing Then Throw New ArgumentNullException(NameOf(tsmi))
		With tsmi
			.Image = GetImageIcon(ico)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(b As Button, ico As eIcons)
		If b Is Nothing Then Throw New ArgumentNullException(NameOf(b))
		With b
			.Image = GetImageIcon(ico)
			.AutoSize = True
			' GrowAndShrink lets the button shrink to fit the image as well as grow.
			.AutoSizeMode = AutoSizeMode.GrowAndShrink
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(rb As RadioButton, ico As eIcons)
		If rb Is Nothing Then Throw New ArgumentNullException(NameOf(rb))
		With rb
			.Image = GetImageIcon(ico)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tsb As ToolStripButton, ico As eIcons, size As eIconSizes)
		If tsb Is Nothing Then Throw New ArgumentNullException(NameOf(tsb))
		With tsb
			.Image = GetImageIcon(ico, size)
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(cb As CheckBox, ico As eIcons, size As eIconSizes)
		If cb Is Nothing Then Throw New ArgumentNullException(NameOf(cb))
		With cb
			.Image = GetImageIcon(ico, size)
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(pb As PictureBox, ico As eIcons, size As eIconSizes)
		If pb Is Nothing Then Throw New ArgumentNullException(NameOf(pb))
		With pb
			.Image = GetImageIcon(ico, size)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tssl As ToolStripStatusLabel, ico As eIcons, size As eIconSizes)
		If tssl Is Nothing Then Throw New ArgumentNullException(NameOf(tssl))
		With tssl
			.Image = GetImageIcon(ico, size)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tssb As ToolStripSplitButton, ico As eIcons, size As eIconSizes)
		If tssb Is Nothing Then Throw New ArgumentNullException(NameOf(tssb))
		With tssb
			.Image = GetImageIcon(ico, size)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tsdb As ToolStripDropDownButton, ico As eIcons, size As eIconSizes)
		If tsdb Is Nothing Then Throw New ArgumentNullException(NameOf(tsdb))
		With tsdb
			.Image = GetImageIcon(ico, size)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(tsmi As ToolStripMenuItem, ico As eIcons, size As eIconSizes)
		If tsmi Is Nothing Then Throw New ArgumentNullException(NameOf(tsmi))
		With tsmi
			.Image = GetImageIcon(ico, size)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub

	''' <summary>
	''' Unlike the overload without a size, this one leaves the button's AutoSize settings
	''' untouched.
	''' </summary>
	Public Shared Sub SetImageIcon(btn As Button, ico As eIcons, size As eIconSizes)
		If btn Is Nothing Then Throw New ArgumentNullException(NameOf(btn))
		With btn
			.Image = GetImageIcon(ico, size)
			.Image.Tag = ico
		End With
	End Sub

	''' <summary>
	''' An integer size is passed on to the Integer GetImageIcon, so the bitmap is scaled to exactly
	''' s×s pixels when the icon's width differs.
	''' </summary>
	Public Shared Sub SetImageIcon(btn As Button, ico As eIcons, s As Integer)
		If btn Is Nothing Then Throw New ArgumentNullException(NameOf(btn))
		With btn
			.Image = GetImageIcon(ico, s)
			.Image.Tag = ico
		End With
	End Sub

	Public Shared Sub SetImageIcon(rb As RadioButton, ico As eIcons, size As eIconSizes)
		If rb Is Nothing Then Throw New ArgumentNullException(NameOf(rb))
		With rb
			.Image = GetImageIcon(ico, size)
			.AutoSize = True
			.Image.Tag = ico
		End With
	End Sub
#End Region

	''' <summary>
	''' Maps an available area to the largest listed size that fits. For example, 40 gives X32, 100
	''' gives X64, and 256 gives X128. Anything at or below 32, including negatives, gives X16,
	''' while anything above 256 falls back to X32.
	''' </summary>
	Private Shared Function GetIconSize(areasize As Integer) As eIconSizes
		Select Case areasize
			Case Is <= 32
				Return eIconSizes.X16
			Case Is <= 48
				Return eIconSizes.X32
			Case Is <= 64
				Return eIconSizes.X48
			Case Is <= 128
				Return eIconSizes.X64
			Case Is <= 256
				Return eIconSizes.X128
			Case Else
				Return eIconSizes.X32
		End Select
	End Function

	''' <summary>
	'''   <b><i>Die Konstanten müssen IGENAU gleich sein wie in der Desin DLL definiert.
	'''         Ziel der Klasse ist die Lesbarkeit zu gewährleisten.</i></b>
	''' </summary>
	''' <remarks>
	'''   Macht die Definition in der clsIcons.
	'''   Die eigentlichen Werte können der Designdll entommen werden.
	''' </remarks>
	<ComVisible(True)>
	Public Enum eIconSizes
		EXTRALARGE = -4
		LARGE = -3
		MEDIUM = -2
		SMALL = -1
		[DEFAULT] = 0
		X16 = 16
		X20 = 20
		X24 = 24
		X32 = 32
		X40 = 40
		X48 = 48
		X60 = 60
		X64 = 64
		X72 = 72
		X80 = 80
		X96 = 96
		X128 = 128
		X256 = 256
	End Enum

	''' <summary>
	''' ComVisible exposes the enum to COM clients, so its numeric values form part of the
	''' COM-facing contract.
	''' </summary>
	<ComVisible(True)>
	Public Enum eIcons
		''' <summary>
		''' The numbers are passed to IconHelper unchanged, so changing or inserting a number
		''' changes which icon is requested.
		''' </summary>
		''' <summary>
		''' An icon that the caller brings itself, not one of the icon file.
		''' </summary>
		Custom = -2
		''' <summary>
		''' NOICON and DEFAULT are passed to IconHelper like any other member. No special handling
		''' for them happens in this class.
		''' </summary>
		NOICON = -1
		[DEFAULT] = 0
		PROGRAMM_SCHLIESSEN = 1
		DRUCKER = 2
		DRUCKVORSCHAU = 3
		DIENSTREGISTER_1 = 4
		DIENSTREGISTER_2 = 5
		KASSENBUCH_1 = 6
		KASSENBUCH_2 = 7
		RATENZAHLUNG = 8
		NACHRICHT = 9
		KOMBIBRIEF = 10
		VERMÖGENSVERZEICHNIS_ERFASSEN = 11
		STAMMADRESSEN = 12
		SCHULDNERINFO = 13
		ADRESSAUFKLEBER = 14
		ZAHLUNGSVERKEHR = 15
		NAMENSVERZEICHNIS = 16
		KARTEI = 17
		ZUG = 18
		UMSCHLAEGE_BESCHRIFTEN = 19
		STAMMADRESSEN_INFO = 20
		KALENDER = 21
		WAEHRUNGSUMRECHNUNG = 22
		KARTEI2 = 23
		SPEICHERN = 24
		SPEICHERN_UNTER = 25
		TASCHENRECHNER = 26
		LOESCHEN = 27
		ZEILE_EINFUEGEN = 28
		EXPRESSFUNKTIONEN = 29
		MAIL_HILFE = 30
		AUTO = 31
		KOFFER = 32
		NEU_DATEI = 33
		HISTORY = 34
		GLUEHBIRNE = 35
		DIENSTREGISTER_BEARBEITEN = 36
		OEFFNEN_ORDNER = 37
		PAPIERKORB_VOLL = 38
		OK = 39
		AUSSENDIENST = 40
		AUSLAGENPAUSCHALE_AUTOMATIK_EIN = 41
		VORBEHALTENE_KOSTEN_AUTOMATIK_EIN = 42
		AUSLAGENPAUSCHALE_AUTOMATIK_AUS = 43
		VORBEHALTENE_KOSTEN_AUTOMATIK_AUS = 44
		VARIABLENLISTE = 45
		TEXTBAUSTEINE = 46
		DOKUMENTENMANAGEMENT = 47
		SCANNER = 48
		[NONE] = 49
		OFFENE_POSTEN = 50
		SCHULDNER_SUCHEN = 51
		GELD = 52
		HAFTBEFEHL_STAPEL = 53
		EV_STAPEL = 54
		PAPIERSTAPEL = 55
		ADRESSE_AUF_KARTE = 56
		BIBLIOTHEK = 57
		GELBER_UMSCHLAG = 58
		STAPEL = 59
		TEILBREITRAGSVEREINBARUNGEN = 60
		VAK218 = 61
		VERMERK807 = 62
		SMARTPHONE = 63
		ADRESSEN_BEARBEITEN = 64
		PERS_ZU = 65
		UNBEKANNTE_PERSON = 66
		FORDERUNG_ZUR_AKTE = 67
		ZAHLUNGSVERBOT = 68
		KOSTENRECHNUNG = 69
		ZAHLUNGSAUFFORDERUNG = 70
		EGVP = 71
		QUICKSTART = 72
		VORLADUNG_VA = 73
		GUETLICHE_ERLEDIGUNG = 74
		JUSTIZAUKTION = 75
		VORSCHUSS = 76
		UEBERWEISUNG = 77
		SAFE = 78
		DATENBESTAENDE_AUFRAEUMEN = 79
		VVZ_UNGUELTIG = 80
		VVZ_UNFERTIG = 81
		MEHRFACHES_EINFUEGEN = 82
		ERLEDIGT = 83
		SCHRIFT_FETT = 84
		SCHRIFT_KURSIV = 85
		SCHRIFT_UNTERSTRICHEN = 86
		AUFKLEBER_LOESCHEN = 87
		TEXT_AUFZAEHLUNG_UNSORTIERT = 88
		ZWISCHENABLAGE_EINFUEGEN = 89
		TEXT_FORMAT_UEBERNEHMEN = 90
		SCHRIFT_HOCHGESTELLT = 91
		SCHRIFT_TIEFGESTELLT = 92
		GRAFIK_EINFUEGEN = 93
		ZWISCHENABLAGE_KOPIEREN = 94
		ZWISCHENABLAGE_AUSSCHNEIDEN = 95
		SCHRIFT_DURCHGESTRICHEN = 96
		SUCHEN = 97
		TEXT_AUSRICHTUNG_LINKSBUENDIG = 98
		TEXT_AUSRICHTUNG_RECHTSBUENDIG = 99
		TEXT_AUSRICHTUNG_ZENTRIERT = 100
		RECHTSCHREIBPRUEFUNG = 101
		DGVZ = 102
		SCHRIFT_STIL = 103
		SCHRIFT_EIGENSCHAFTEN = 104
		SCHRIFT_GROESSER = 105
		SCHRIFT_KLEINER = 106
		RUECKGAENGIG = 107
		SEITEN = 108
		LINEAL = 109
		[ERROR] = 110
		ABBRECHEN = 111
		ABRECHNUNGSSCHEIN = 112
		ABSCHLUSS_JAHR = 113
		ABSCHLUSS_MONAT = 114
		ADRESSBUCH = 115
		AKTE_UEBERNEHMEN = 116
		AKTIVIERUNGSCODE = 117
		ANSICHT = 118
		ANSICHT_DETAILS = 119
		ANSICHT_ICONS_GROSS = 120
		ANSICHT_ICONS_KLEIN = 121
		ANSICHT_LISTE = 122
		ANWENDERSTAMM = 123
		DRUCKVORSCHAU_DRUCKEN_ALLE_SEITEN = 124
		DRUCKVORSCHAU_DRUCKEN_SEITE = 125
		DRUCKVORSCHAU_GANZE_SEITE = 126
		DRUCKVORSCHAU_NAVIGATION_ERSTE_SEITE = 127
		DRUCKVORSCHAU_NAVIGATION_LETZTE_SEITE = 128
		DRUCKVORSCHAU_NAVIGATION_NAECHSTE_SEITE = 129
		DRUCKVORSCHAU_NAVIGATION_VORHERIGE_SEITE = 130
		DRUCKVORSCHAU_SEITENBREITE = 131
		FADENKREUZ = 132
		FENSTER_ANORDNEN_HORIZONTAL = 133
		FENSTER_ANORDNEN_VERTIKAL = 134
		FEUER = 135
		FORM_SCHLIESSEN = 136
		FORMULARSPEICHER = 137
		HOTLINEINFO = 138
		INFORMATION = 139
		INTERNET = 140
		KORREKTUR = 141
		KOSTENVERZEICHNIS = 142
		LOGO_GVBS = 143
		PAPIERKORB = 144
		PASSWORT = 145
		PASSWORT_AENDERN = 146
		PASSWORT_KLARTEXT = 147
		QUESTION = 148
		SCHRIFT_ART = 149
		TELEFON = 150
		TEXT_AUSRICHTUNG_BLOCKSATZ = 151
		TEXT_EINZUG_LINKS_VERGROESSERN = 152
		TEXT_SPALTEN_BRUCH = 153
		TEXT_SPALTEN_LINKS = 154
		TEXT_ZEILENABSTAND_VERKLEINERN = 155
		WARNING = 156
		ZETTEL = 157
		ZOOM_VERGROESSERN = 158
		ZOOM_VERKLEINERN = 159
		ZWISCHENABLAGE = 160
		BROWSER_HOME = 161
		BROWSER_BACK = 162
		BROWSER_NEXT = 163
		MEDIA_PLAY = 164
		MEDIA_STOP = 165
		MEDIA_PREVIOUS = 166
		MEDIA_NEXT = 167
		MEDIA_SOUND_On = 168
		MEDIA_SOUND_OFF = 169
		VIDEO = 170
		VIDEO_HELP = 171
		VIDEO_INFO = 172
		BZST = 173
		BZST_ANFRAGE = 174
		BZST_ABRUF = 175
	End Enum

End Class
