Option Compare Binary

''' <summary>
''' Visual Basic runtime error numbers, for comparison with Err.Number. Names are sorted
''' alphabetically, not by value, and all values stay below 1000, so none overlaps the custom
''' codes from 35001.
''' </summary>
Public Class VBErrorConst
   Public Const eeAbort As Integer = 287 ' Handler zur Laufzeit wählte Abbrechen
   Public Const eeActionNotSupported As Integer = 445 ' Methode wird nicht unterstützt
   Public Const eeAdviseLimit As Integer = 96 ' Das Auswerteschleifenlimit (AdviseLimit) wurde überschritten.
   Public Const eeArrayLocked As Integer = 10 ' Feld fest(gesperrt)
   Public Const eeBadCallToFriendFunction As Integer = 97 ' Eigenschaft kann auf ein Objekt ohne Instanz dieser Klasse nicht zugreifen
   Public Const eeBadFileMode As Integer = 54 ' Ungültiger Dateimodus
   Public Const eeBadFileNameOrNumber As Integer = 52 ' Falscher Dateiname oder falsche Datei-Nummer
   Public Const eeBadPatStr As Integer = 93 ' Ungültiges Suchmuster
   Public Const eeBadRecordLen As Integer = 59 ' Ungültige Datensatzlänge
   Public Const eeBadRecordNum As Integer = 63 ' Ungültige Satznummer
   Public Const eeCantAccessRegistry As Integer = 335 ' Auf die Registrierungsdatenbank konnte nicht zugegriffen werden
   Public Const eeCantAutoRedraw As Integer = 480 ' Die Eigenschaft AutoRedraw kann für diesen Druckauftrag nicht festgelegt werden
   Public Const eeCantContinue As Integer = 17 ' DDE-Sitzung ist unterbrochen
   ''' <summary>
   ''' Shares 429 with eeComponentCantCreate.
   ''' </summary>
   Public Const eeCantCreateObject As Integer = 429 ' ActiveX-Komponenten konnten nicht erstellt werden
   Public Const eeCantCreateTmpFile As Integer = 322 ' Temporäre Datei kann nicht erzeugt werden
   Public Const eeCantEmptyClipboard As Integer = 520 ' Zugriff auf Windows-Zwischenablage nicht möglich
   ''' <summary>
   ''' The %1 in the text is only part of the message description. The constant holds just the
   ''' number.
   ''' </summary>
   Public Const eeCantLoadObject As Integer = 361 ' Die ActiveX-Komponente '%1' konnte nicht geladen werden.
   Public Const eeCantLoadSystemDLL As Integer = 298 ' System-DLL konnte nicht geladen werden
   Public Const eeCantOpenClipboard As Integer = 521 ' Zwischenablage kann nicht geöffnet werden
   Public Const eeCantPassPrivateObject As Integer = 98 ' Dieses Element kann nicht als Übergabeparameter verwendet werden, da es als Private klassifiziert ist
   Public Const eeCantPrintFormImage As Integer = 486 ' Abbild des Fomulars kann nicht gedruckt werden
   Public Const eeCantSaveFileToTemp As Integer = 735 ' Kann Datei nicht im Verzeichnis TEMP speichern
   Public Const eeCantShowModally As Integer = 400 ' Ein minimiertes MDI-Formularfenster kann nicht in den Vordergrund gebracht werden
   Public Const eeCantUnload As Integer = 365 ' Die ActiveX-Komponente '%1' kann nicht aus dem Speicher entfernt werden.
   Public Const eeCantUseDeviceName As Integer = 320 ' Für diese Datei oder dieses Gerät ist kein Geräte- bzw. Pfadname zulässig
   Public Const eeCantUseNull As Integer = 94 ' Ungültige Verwendung von NULL
   Public Const eeCodeResourceLockError As Integer = 455 ' Codefehler bei Ressourcensperre
   Public Const eeCodeResourceNotFound As Integer = 454 ' Codefehler: Ressource nicht gefunden
   ''' <summary>
   ''' Same value as eeCantCreateObject. A Select Case on Err.Number cannot tell the two apart,
   ''' and of two Case lines for 429 only the first is ever taken.
   ''' </summary>
   Public Const eeComponentCantCreate As Integer = 429 ' ActiveX-Komponente kann Objekt nicht erstellen
   Public Const eeComponentDidNotRun As Integer = 338 ' ActiveX-Komponente konnte nicht ausgeführt werden
   Public Const eeComponentNotFound As Integer = 337 ' Die ActiveX-Komponente '%1' wurde nicht gefunden
   Public Const eeComponentNotRegistered As Integer = 336 ' Die ActiveX-Komponente '%1' ist nicht korrekt registriert
   Public Const eeControlUnknown As Integer = 363 ' Die Steuerelementeigenschaft kann nicht geändert werden, weil die Komponente des Steuerelements nicht bekannt ist.
   Public Const eeDataMismatch As Integer = 461 ' Der Typ (D)LL-Rückgabewertes stimmt nicht mit der Variablen überein
   Public Const eeDataValueNotFound As Integer = 327 ' Datenwert in bestimmter Sprache nicht gefunden
   Public Const eeDevUnavailable As Integer = 68 ' Gerät nicht verfügbar
   Public Const eeDifferentDrive As Integer = 74 ' Kann nicht zu einer anderen Platte gehen
   Public Const eeDiskFull As Integer = 61 ' Datenträger ist voll
   Public Const eeDiskNotReady As Integer = 71 ' Laufwerk nicht bereit
   Public Const eeDivByZero As Integer = 11 ' Division durch null
   Public Const eeDLLBadCallingConv As Integer = 49 ' Inkompatibles Aufrufprotokoll
   Public Const eeDLLLoadErr As Integer = 48 ' Fehler beim Laden der DLL
   Public Const eeDuplicateKey As Integer = 457 ' Dieser Schlüsselwert ist in der Auflistung schon vorhanden.
   Public Const eeEndOfFile As Integer = 62 ' Dateiende übertroffen
   Public Const eeExprTooComplex As Integer = 16 ' Ausdruck zu komplex
   Public Const eeFileAlreadyExists As Integer = 58 ' Datei ist bereits vorhanden
   Public Const eeFileAlreadyOpen As Integer = 55 ' Datei ist bereits geöffnet
   Public Const eeFileNotFound As Integer = 53 ' Datei nicht gefunden
   ''' <summary>
   ''' Shares 432 with eeOLEFileNotFound.
   ''' </summary>
   Public Const eeFileOrClassNotFound As Integer = 432 ' Dateiname bzw. Klasse für OLE-Automation wurde nicht gefunden
   Public Const eeFileOutOfDate As Integer = 368 ' Die ActiveX-Komponente '%1' enthält eine neuere Version der Klasse '%2' als die Version, die von '%3' bereitgestellt wird
   Public Const eeFuncArityMismatch As Integer = 450 ' Parameteranzahl stimmt nicht mit Eigenschaft überein
   Public Const eeGetNotSupported As Integer = 394 ' Get nicht unterstützt
   Public Const eeGetNotSupportedAtRuntime As Integer = 393 ' Get nicht unterstützt (nur LW-Entwurf)
   Public Const eeIllegalArrayWrite As Integer = 328 ' Rechtsseitiger Feldverweis: Feldoperation nicht erlaubt
   Public Const eeIllegalFor As Integer = 92 ' Ungültige Verwendung von 'For'
   Public Const eeIllegalFuncCall As Integer = 5 ' Ungültiger Prozeduraufruf
   Public Const eeIllegalOwner As Integer = 371 ' Ungültiger Besitzer
   Public Const eeInternalError As Integer = 51 ' Interner Fehler
   Public Const eeInvalidClipboardFormat As Integer = 460 ' Falsches Datenformat
   Public Const eeInvalidDllFunctionName As Integer = 453 ' Bezeichnung der DLL-Funktion konnte nicht gefunden werden
   Public Const eeInvalidFileFormat As Integer = 321 ' Ungültiges Dateiformat
   Public Const eeInvalidObjectUse As Integer = 425 ' Ungültige Verwendung des Objekts
   Public Const eeInvalidOrdinal As Integer = 452 ' Ungültiger Ordnungswert
   Public Const eeInvalidPicture As Integer = 481 ' Ungültige Bitmap-, Symbol- oder Metadateidatei
   Public Const eeInvalidPictureType As Integer = 485 ' Ungültiger Typ eines Bitmap-Formats
   Public Const eeInvalidPropertyArrayIndex As Integer = 381 ' Indexzahl eines Eigenschaftsfeldes nicht zulässig
   Public Const eeInvalidPropertyValue As Integer = 380 ' Ungültiger Eigenschaftswert
   Public Const eeInvalidResourceFormat As Integer = 325 ' Ungültiges Ressourcenformat
   Public Const eeInvalidTypeLibVariable As Integer = 458 ' Variable verwendet einen Typ, der nicht in der Type Library enthalten ist
   Public Const eeIOError As Integer = 57 ' E/A-Ausnahmefehler
   Public Const eeLocaleSettingNotSupported As Integer = 447 ' Dem Objekt fehlt die Unterstützung der aktuellen Ländereinstellung
   Public Const eeLostTLB As Integer = 442 ' Verbindung zur Bibliothek, auf die von einem automatisierten Objekt verwiesen wird, konnte nicht hergestellt werden. Das Objekt wurde entladen, sodass kein Wert abgerufen werden kann
   Public Const eeMustCloseTopmostFirst As Integer = 402 ' Ein MDI-Formular kann nicht geschlossen werden, bevor das aktive MDI-Childformular geschlossen wird.
   Public Const eeNamedArgsNotSupported As Integer = 446 ' Objekt unterstützt keine benannten Argumente
   Public Const eeNamedParamNotFound As Integer = 448 ' Der angegebene Name ist für dieses OLE-Objekt nicht gültig
   Public Const eeNeedPropertyArrayIndex As Integer = 385 ' Indexzahl für Eigenschaftsfeld ist erforderlich
   ''' <summary>
   ''' Shares 430 with eeOLENotSupported.
   ''' </summary>
   Public Const eeNonAutomationClass As Integer = 430 ' Klasse unterstützt OLE-Automation nicht
   ''' <summary>
   ''' Err.Number is 0 when no error is pending, so this is the value meaning success.
   ''' </summary>
   Public Const eeNone As Integer = 0 ' Kein
   Public Const eeNoSuchControlOrProperty As Integer = 423 ' Eigenschaft bzw. Steuerelement kann nicht gefunden werden
   Public Const eeNotEnum As Integer = 451 ' Eigenschaft kann keinen EnumValues-Wert zurückgeben. Formen innerhalb von Steuerelementen?
   Public Const eeNotObject As Integer = 424 ' Objekt erforderlich
   Public Const eeObjDoesNotSupportEvents As Integer = 459 ' Das Objekt unterstützt keine Ereignisse der angegebenen ActiveX-Komponente.
   Public Const eeObjectAlreadyLoaded As Integer = 360 ' Die ActiveX-Komponente '%1' ist bereits geladen.
   Public Const eeObjectPermissionDenied As Integer = 419 ' Berechtigung zur Verwendung des Objekts verweigert
   Public Const eeObjectUnloaded As Integer = 364 ' Die ActiveX-Komponente '%1' wurde aus dem Speicher entfernt.
   Public Const eeObjNotSet As Integer = 91 ' Objektvariable nicht auf ein Objekt gesetzt
   Public Const eeOLEAutomationError As Integer = 440 ' OLE-Automationsfehler
   ''' <summary>
   ''' Same value as eeFileOrClassNotFound, so error handling cannot distinguish the two.
   ''' </summary>
   Public Const eeOLEFileNotFound As Integer = 432 ' Dateiname bzw. Klasse für OLE-Automation wurde nicht gefunden
   Public Const eeOLENoDefault As Integer = 443 ' Objekt enthält keinen Standardwert
   Public Const eeOLENoPropOrMethod As Integer = 438 ' Objekt unterstützt keine Eigenschaft bzw. Methode
   ''' <summary>
   ''' Same value as eeNonAutomationClass, so error handling cannot distinguish the two.
   ''' </summary>
   Public Const eeOLENotSupported As Integer = 430 ' Klasse unterstützt OLE-Automation nicht
   Public Const eeOutOfBounds As Integer = 9 ' Unterer Bereich überschritten
   Public Const eeOutOfMemory As Integer = 7 ' Nicht genügend Arbeitsspeicher
   Public Const eeOutOfStack As Integer = 28 ' Kein Speicherplatz im Ausdruckskeller
   Public Const eeOutOfStrSpace As Integer = 14 ' Zu wenig Speicher für Zeichenfolgen
   Public Const eeOverflow As Integer = 6 ' Bereichsüberschreitung
   Public Const eeParameterNotOptional As Integer = 449 ' Erforderlicher Parameter fehlt
   Public Const eePathFileAccess As Integer = 75 ' Pfad-/Dateizugriffsfehler
   Public Const eePathNotFound As Integer = 76 ' Pfad nicht gefunden
   Public Const eePermissionDenied As Integer = 70 ' Berechtigung verweigert
   Public Const eePrinterError As Integer = 482 ' Druckerfehler
   Public Const eePrinterInfoUnavailable As Integer = 484 ' Druckerinformationen nicht verfügbar
   Public Const eePrinterPropertyNotSupported As Integer = 483 ' Drucker unterstützt Eigenschaft nicht
   Public Const eePropertyNotFound As Integer = 422 ' Die Eigenschaft konnte nicht gefunden werden
   Public Const eeReplacementsTooLong As Integer = 746 ' Ersetzungszeichenfolgen sind zu lang
   Public Const eeResumeWOErr As Integer = 20 ' Resume ohne Fehlerbehandlung
   Public Const eeReturnWOGoSub As Integer = 3 ' Return-Anweisung ohne GoSub
   Public Const eeSearchTextNotFound As Integer = 744 ' Text, der gesucht wurde, nicht gefunden
   Public Const eeSetNotPermitted As Integer = 387 ' Zuweisung zur Eigenschaft nicht zulässig
   Public Const eeSetNotSupported As Integer = 383 ' Eigenschaft ist schreibgesch.
   Public Const eeSetNotSupportedAtRuntime As Integer = 382 ' Eigenschaft nur lesbar
   Public Const eeTooManyClients As Integer = 47 ' Zu viele DDE-Programme starten Unterhaltungen
   Public Const eeTooManyFiles As Integer = 67 ' Zu viele Dateien
   Public Const eeTypeMismatch As Integer = 13 ' Typen unverträglich
   Public Const eeUndefinedProc As Integer = 35 ' Die Sub-, Funktions- oder Eigenschaftsprozedur wurde nicht definiert.
   Public Const eeUserDefined As Integer = 95 ' Anwenderdefinierter Fehler
   Public Const eeUserInterrupt As Integer = 18 ' Bedienereingriff

   ' *********************************************
   ' Individuelle Fehlermeldungen 35001++
   ' *********************************************
   Public Const ccIndexOutOfBounds As Integer = 35600         'Index außerhalb des gültigen Bereichs

End Class
