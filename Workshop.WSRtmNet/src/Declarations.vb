' Gathers the library's shared constants and enumerations in one module hidden from COM, so code
' across the program can name control kinds, edit-field input types, validation options,
' message-box buttons and string resource numbers instead of using raw numbers. Several enums keep
' compatibility aliases. Some are members that share another member's value, such as Abort,
' wsKette_mit_F9, Critical and FrameChanged. Others are old names marked Obsolete as errors that
' still resolve to the new value. Enums whose members are distinct powers of two can be combined
' with Or, while the sequential ones hold a single choice.
Option Compare Binary
Option Explicit On

Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<ComVisible(False)>
Public Module Declarations

   ''' <summary>
   ''' Order of the index B-tree: DB_INode declares Keys(BTREE_M), so each node has key slots 0 to
   ''' 40.
   ''' </summary>
   Public Const BTREE_M As Long = 40
   ''' <summary>
   ''' 41, one more than BTREE_M, which equals the number of slots in a Keys array declared with
   ''' upper bound BTREE_M.
   ''' </summary>
   Public Const BTREE_M1 As Long = BTREE_M + 1
   Public Const KALENDERFILLER = "+"
   Public Const KALENDERREPEATER = "*"
   Public Const ENDUNGMASKE = ".MASKE"

   '-----------------------------------------------------------------------
   <Obsolete("Ist von der Application abhängig, somit bitte 'MyApplication.GetDBObject' als Overrides deklarieren", True)>
   Public Function GetDBObject(ByVal DatenbankName As String) As clsWSDB
      ' Obsolete with True turns every early-bound call into a compile error, so this Nothing
      ' reaches callers only through late binding or reflection.
      Return Nothing
   End Function

   <ComVisible(False)>
   Public Enum MDITypes
      MDIChild
      NoMDICHild
      Modal
   End Enum

   ''' <summary>
   ''' Bit values for the flags parameter of the Win32 SetWindowPos call, combined with Or.
   ''' DrawFrame and FrameChanged are both &amp;H20, and DoNotChangeOwnerZOrder and DoNotReposition
   ''' are both &amp;H200, so either name sets the same bit.
   ''' </summary>
   <ComVisible(False)>
   <Flags()>
   Public Enum SetWindowPosFlags As UInteger
      SynchronousWindowPosition = &H4000
      DeferErase = &H2000
      DrawFrame = &H20
      FrameChanged = &H20
      HideWindow = &H80
      DoNotActivate = &H10
      DoNotCopyBits = &H100
      IgnoreMove = &H2
      DoNotChangeOwnerZOrder = &H200
      DoNotRedraw = &H8
      DoNotReposition = &H200
      DoNotSendChangingEvent = &H400
      IgnoreResize = &H1
      IgnoreZOrder = &H4
      ShowWindow = &H40
   End Enum

   ''' <summary>
   ''' The sequential kinds run from eEditField = 0 to eAdresse = 21, while eUserDefined (-1) and
   ''' eNothing (99) lie outside that range. New kinds appended after eAdresse therefore take 22
   ''' onward without meeting 99.
   ''' </summary>
   <ComVisible(False)>
   Public Enum assControlType
      eUserDefined = -1
      eEditField = 0
      eLabel
      eChkBox
      eCommandButton
      eOptionButton
      eComboBox
      eListBox
      ePrinter
      eDatengrid
      eMehrzeiligesTextfeld
      eKalender
      eComboEdit
      eLine
      eListChecked
      eProgressBar
      eRTF
      eRTFLabel
      ePicture
      eLink
      eUniText
      eVvzYesNo
      eAdresse
      eNothing = 99
   End Enum

   <ComVisible(False)>
   Public Enum eColorElement
      ceKeine = -1   ' Nur zur internen Verwendung
      ceForeColor
      ceBackColor
      ceBorderColor
      ceTaskColor
   End Enum

   <ComVisible(False)>
   Public Enum eCompareMethod
      NewPivot = -1  'nur innerhalb EasyMaint
      Normal         'wie vbTextCompare
      Search         'Extension of vbTextCompare
   End Enum

   <ComVisible(False)>
   Public Enum eCompareResults
      Kleiner = -1   'erster Expression geringer
      Gleich         'beide Expressions gleich
      Groesser       'zweiter Expression geringer
   End Enum

   <ComVisible(False)>
   Public Enum eKalenderAnzeigen
      TagesAnsicht
      WochenAnsicht
      MonatsAnsicht
      JahresAnsicht
      TagesDruck
      WochenDruck
      MonatsDruck
   End Enum

   <ComVisible(False)>
   Public Enum Wochentage
      Montag
      Dienstag
      Mittwoch
      Donnerstag
      Freitag
      Samstag
      Sonntag
   End Enum

   <ComVisible(False)>
   Public Enum eEditfieldTypen
      ' Nummerierung siehe auch Strukt. DCBEDITOPT in RUSR_STRUCT.H
      typALLES          ' Ohne Einschränkung, beliebige Eingabe
      typDRUCKBAR       ' Nur druckbare Zeichen
      typBUCHSTABEN     ' Alles, nur keine Buchstaben
      typTELEFON        ' Telefonnummer
      typZIFFERN        ' "0123456789 .-"
      typWERT           ' "0123456789.,+-"
      typNN             ' Null oder Nummerischer Wert
      typDATUM          ' "0123456789.-/"
   End Enum

   <ComVisible(False)>
   Public Enum eErweiterung
      ''' <summary>
      ''' Each member is a single bit between 8 and 2048, so several options can be added or
      ''' combined with Or and tested separately with And.
      ''' </summary>
      fkeine_EingabeMoeglichkeit = 8
      fEingabe_notwendig = 16
      fRechtsbuendig = 32
      fAutoSkip = 64
      fMussVoll = 128
      fUniCode = 1024
      fUTF8 = 2048
   End Enum

   <ComVisible(False)>
   Public Enum eExtension      ' Hier bitte die Werte der Tagged-Constanten übernehmen
      extHILFE = -1
      extLIMITS
      extDATENBANK   ' Eigentlich Obsolete
      extCOMBOBOX
      extSEITENTITEL
      extKETTENWAHL
      extKETTENDB
      extDISPLAYWIDTH
      extNAMEN
      extSHELLEXECUTE
      extRIGHTS
   End Enum

   <ComVisible(False)>
   <Flags()>
   Public Enum eBigEdit
      ''' <summary>
      ''' STANDARD is 0 and NotPrintable gets 1 by increment, so all members after STANDARD are
      ''' distinct bits. For example, ReadOnly Or WordWrap is 66. STANDARD cannot be tested with And
      ''' and means that no bit is set.
      ''' </summary>
      STANDARD
      NotPrintable
      [ReadOnly] = 2
      FixedFont = 4
      VerticalMax = 8
      HorizontalMax = 16
      Mirroring = 32
      WordWrap = 64
   End Enum

   <ComVisible(False)>
   Public Enum eBundeslaender
      KEIN
      BADENW
      BAYERN
      BERLIN
      BREMEN
      HAMBURG
      HESSEN
      NIEDERSACHSEN
      NRW
      RHEINLANDPFALZ
      SAARLAND
      SCHLESWIG
      BRANDENBURG
      MECKPOMM
      SACHSEN
      SACHSENANHALT
      THUERINGEN
   End Enum

   <ComVisible(False)>
   Public Enum eLockedAction
      AskUser
      Cancel
      Retry
      Ignore
      Delay
      AskUserAgain
   End Enum

   <ComVisible(False)>
   Public Enum ePositions
      Oben
      Links
   End Enum

   <ComVisible(False)>
   Public Enum eStartPosition
      keine = -1
      Erster = -2
      ''' <summary>
      ''' Anfang and Schluss keep the values of Erster (-2) and Letzter (-3). With Obsolete set to
      ''' True, any use of the old names fails to compile, but stored numbers still match.
      ''' </summary>
      <Obsolete("Bitte 'Erster' benutzen", True)>
      Anfang = Erster

      Letzter = -3
      <Obsolete("Bitte 'Letzter' benutzen", True)>
      Schluss = Letzter
   End Enum
   <ComVisible(False)>
   Public Enum eStdOptions
      ''' <summary>
      ''' The options are bits 8, 16, 32 and 64 and can be combined.
      ''' </summary>
      RangeCritical = 8
      EmptyCritical = 16
      NotFullCritical = 32
      ChangeBackColor = 64
   End Enum
   <ComVisible(False)>
   Public Enum eTerminIcons
      ''' <summary>
      ''' The icons are bits, so several can be combined, e.g. tiGlocke Or tiHaus = 9.
      ''' </summary>
      tiNone = 0
      tiGlocke = 1
      tiSchluessel = 2
      tiFragezeichen = 4
      tiHaus = 8
   End Enum
   <ComVisible(False)>
   Public Enum eTyp
      ''' <summary>
      ''' wsAlles to wsSondertypen run from 0 to 6 by increment, and wsDate continues with 7.
      ''' </summary>
      wsAlles = 0
      wsAlphanumerisch
      WSText
      wsZiffern_Sonderzeichen
      wsZiffern
      wsNumerisch
      wsSondertypen

      wsDate = 7

      'ws.... constanten sind im Doku , Release Version 4.22 so beschrieben.
      wsTagesdatum = 15
      wsMemo = 22
      wsKette = 38
      ''' <summary>
      ''' Alias with the same value 38 as wsKette, so the two cannot be told apart at run time and
      ''' ToString may report either name.
      ''' </summary>
      wsKette_mit_F9 = wsKette
      wsKette_ohne_F9 = 46

      ''' <summary>
      ''' In decimal, wsCheckBox is 70, wsProperties 86, wsAutowertRef 245, wsAutowert 253,
      ''' wsUnsichtbar 254 and wsKeine_Eingabe 255.
      ''' </summary>
      wsCheckBox = &H46
      wsProperties = &H56

      wsAutowert = &HFD
      wsAutowertRef = &HF5

      wsUnsichtbar = &HFE
      wsKeine_Eingabe = &HFF
   End Enum

   <ComVisible(False)>
   Public Enum eValidBankingOptions
      btKontoDE = 1
      btBLZDE
      btIBAN
      btBIC
      btKontoOrIBAN
      btBLZBIC
   End Enum
   <ComVisible(False)>
   Public Enum eValidDateOptions
      datAllDays = 0
      datMoBisFr
      datMoBisSa
      datSaUndSo
      datWerktag
      datNichtWerktag
      datSonnUndFeiertag
      datNichtSUF

      ''' <summary>
      ''' The day selections take 0 to 7, and this value lies above them so it can be added to one.
      ''' For example, datMoBisFr + datDayCritical = 33, and And 32 separates the flag again.
      ''' </summary>
      datDayCritical = 32
   End Enum
   <ComVisible(False)>
   Public Enum eValidEAdrOptions
      eaEMail = 0
      eaEGVP = 1
      eaEMailOrEGVP
   End Enum
   <ComVisible(False)>
   Public Enum eValidLikeOptions
      loRegExp = 0
      loLike
      ''' <summary>
      ''' Added to a mode in the same way: loLike Or loIgnoreCase = 33.
      ''' </summary>
      loIgnoreCase = 32
   End Enum
   <ComVisible(False)>
   Public Enum eValidResult
      validOK
      validInfo
      validQuestion
      validWarning
      validError
   End Enum
   <ComVisible(False)>
   Public Enum eValidValueOptions
      voRange = 0
   End Enum
   <ComVisible(False)>
   Public Enum eValidatorAlignment
      TopLeft
      TopRight
      MiddleLeft
      MiddleRight
      BottomLeft
      BottomRight
   End Enum
   <ComVisible(False)>
   Public Enum eValidatorType
      Numeric = 1
      IsLike
      PLZundOrt
      Datum
      BLZ
      BLZBIC
      IBAN
      Konto
      KontoOrIBAN
      LikeEMail
      BIC
      DTAUSText
      LikeEGVP
      LikeEMailOrEGVP
   End Enum

   Friend Enum eFeldNummern
      fTerminTermin = 1
      fTerminStartDatum
      fTerminEndeDatum
      fTerminID
      fTerminUhrzeitVon
      fTerminUhrzeitBis
      fTerminBetreff
      fTerminOrt
      fTerminPrioritaet
      fTerminDauer
      fTerminDatum
      fTerminMemo

      ''' <summary>
      ''' Equal to the last field number, 12, so it marks the upper end of the field numbers 1 to
      ''' 12.
      ''' </summary>
      fTerminMaxFelder = fTerminMemo
   End Enum


   <ComVisible(False)>
   Public Enum FelderBanken
      fBANKEN_BLZ = 1
      fBANKEN_NAME
      fBANKEN_PLZ
      fBANKEN_ORT
      fBANKEN_BIC
      fBANKEN_PZMETHODE
   End Enum

   <ComVisible(False)>
   Public Enum eSelectboxStyle
      Liste
      RadioButtons
      CommandLinks
   End Enum

   <ComVisible(False)>
   Public Enum StringIDs
      None = -1

      ''' <summary>
      ''' Members without a value take the previous one plus 1. Abort shares 802 with Cancel, so
      ''' Retry is 803 and Continue 810. After Print = 100 the counting restarts and Rename ends at
      ''' 133.
      ''' </summary>
      OK = 800
      Cancel = 802
      Abort = Cancel
      Retry
      Ignore
      Yes
      No
      Close
      Help
      TryAgain
      [Continue]

      [Print] = 100
      Preview
      Save
      Load
      Search
      Replace
      [New]
      [End]
      [Delete]
      Ready
      Apply
      Back
      [Next]
      Open
      [Select]
      Copy
      Edit
      Add
      Start
      Lock
      UnLock
      Remove
      Show
      Refresh
      Change
      Options
      Extra
      Extended
      Move
      Properties
      Insert
      SaveAs
      PrintAll
      Rename
   End Enum

   ''' <summary>
   ''' Critical and Exclamation are aliases with the same numbers as Error_Red and Warning_Orange.
   ''' </summary>
   <ComVisible(False)>
   Public Enum TDStandardIcon
      None = 0
      Shield_Gray = 65527
      OK_Icon_Green = 65528
      Error_Red = 65529
      Warning_Orange = 65530
      Shield_Blue = 65531
      [Critical] = 65529
      Exclamation = 65530
      Question = 100
      [Error] = 101
      Exclamation_Original = 102
      Hand = 103
      Shield = 104
      Warning = 105
      Information = 106
   End Enum

   <ComVisible(False)>
   Public Enum WSMsgBoxButtons As Integer
      OKOnly = vbOKOnly
      OKCancel = vbOKCancel
      AbortRetryIgnore = vbAbortRetryIgnore
      YesNoCancel = vbYesNoCancel
      YesNo = vbYesNo
      RetryCancel = vbRetryCancel
      CancelTryContinue = 6
      DontShowAgain = 2048
   End Enum

   <ComVisible(False)>
   Public Enum DatengridStyles
      StyleOKCancel
      StyleCloseOnly
      StyleCloseEdit
   End Enum


End Module
