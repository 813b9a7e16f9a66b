' Collects the shared enums and plug-in contracts that forms and components use to work with
' exchangeable implementations. Calendar code asks an iKalenderExtender for the iKalenderExtension
' of an appointment and reads its text, colours and icons from it. Editor toolbars list add-ins
' through iBigeditAddin and drive each one through iEditAddIn by its AddInID. Record, folder and
' sort checks arrive as small single-purpose interfaces. The file holds only declarations, and no
' type keeps state.
Imports System.Runtime.InteropServices

#Region "Enums"

<ComVisible(False)>
Public Enum wsToolStripItemStyle As Integer
    ''' <summary>
    ''' The first four members take their values from ToolStripItemDisplayStyle (0 to 3), so a plain
    ''' cast converts them; for example, Image gives 2.
    ''' </summary>
    None = ToolStripItemDisplayStyle.None
    Text = ToolStripItemDisplayStyle.Text
    Image = ToolStripItemDisplayStyle.Image
    ImageAndText = ToolStripItemDisplayStyle.ImageAndText
    ''' <summary>
    ''' Seperator falls outside ToolStripItemDisplayStyle's range of 0 to 3, so callers must handle
    ''' it before casting to that type.
    ''' </summary>
    Seperator = 4
End Enum

<ComVisible(False)>
Public Enum eKalenderAnzeigen
    ''' <summary>
    ''' The implicit values run from 0 to 6, with the screen views first and the print variants
    ''' after them; inserting a member shifts every later number.
    ''' </summary>
    TagesAnsicht
    WochenAnsicht
    MonatsAnsicht
    JahresAnsicht
    TagesDruck
    WochenDruck
    MonatsDruck
End Enum
<ComVisible(False)>
Public Enum eTerminIcons
    ''' <summary>
    ''' The values are powers of two, so one value can carry several icons: tiGlocke Or tiHaus gives
    ''' 9, and (value And tiHaus) &lt;&gt; 0 tests for one icon.
    ''' </summary>
    tiNone = 0
    tiGlocke = 1
    tiSchluessel = 2
    tiFragezeichen = 4
    tiHaus = 8
    tiBriefumschlag = 16
    tiBlaulicht = 32
    tiGeburtstag = 64
End Enum
<ComVisible(False)>
Public Enum eColorElement
    ''' <summary>
    ''' Chooses which colour iKalenderExtension.DisplayColor returns.
    ''' </summary>
    ceForeColor
    ceBackColor
    ceBorderColor
    ceTaskColor
End Enum
<ComVisible(True)>
Public Enum eValidIBAN
    ValidOK                    'IBAN is valid
    UnkownCountryCode          'IBAN contains unknown country code
    LengthInvalidToCountry
    InvalidIBAN                'IBAN structure is invalid
    FormatNotRecognized
End Enum

#End Region

#Region "eLLListPG Interfaces"
<ComVisible(False)> _
Public Interface iSortHelper
    ''' <summary>
    ''' The property is write-only, so callers can set the search term but never read it back.
    ''' </summary>
    WriteOnly Property Suchbegriff() As Object
    ''' <summary>
    ''' Works on indices only, so the implementation owns the data; Zusatz is ByRef, so the
    ''' implementation can replace the caller's object.
    ''' </summary>
    Function Compare(ByVal Vergleich As Integer, ByVal Pivot As Integer, ByVal PivotNeu As Declarations.eCompareMethod, ByRef Zusatz As Object) As Declarations.eCompareResults
    Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object)

End Interface
#End Region

#Region "terminExtender"
<ComVisible(False)>
Public Interface iKalenderExtender
    ''' <summary>
    ''' IO, MaxRecords and Indizes are all ByRef, so Create can replace the array and change both
    ''' values that the caller sees.
    ''' </summary>
    Sub Create(ByRef IO() As WSIO, ByRef MaxRecords As Integer, ByRef Indizes As String)
    ''' <summary>
    ''' As the default property, extender(termin) returns the extension object for that appointment.
    ''' </summary>
    Default ReadOnly Property Extension(ByVal Termin As clsTermin) As iKalenderExtension
    Function RecordChecker(ByVal R As clsWSRecord, ByVal Extent As String) As Boolean
    Function Edit(ByVal Termin As clsTermin) As Boolean
    WriteOnly Property KalenderDatum As String

End Interface

<ComVisible(False)>
Public Interface iKalenderExtension
    WriteOnly Property Record() As clsWSRecord
    ''' <summary>
    ''' As the default property, ext(typ, stdText) reads the text for one view, with the standard
    ''' text passed in alongside it.
    ''' </summary>
    Default ReadOnly Property Text(ByVal Typ As eKalenderAnzeigen, ByVal StdText As String) As String
    ReadOnly Property Title(ByVal Typ As eKalenderAnzeigen) As String
    ReadOnly Property DisplayColor(ByVal Element As eColorElement) As Drawing.Color
    ''' <summary>
    ''' Returns a combination of eTerminIcons bits.
    ''' </summary>
    ReadOnly Property Icons() As eTerminIcons
    ''' <summary>
    ''' Brackets are needed because ReadOnly is a keyword; the same applies to Object below.
    ''' </summary>
    ReadOnly Property [ReadOnly]() As Boolean
    ReadOnly Property ContextMenu() As String()
    Function Command(ByVal ID As Integer) As Boolean
    Function Validate(ByVal IO As Object) As Boolean
    ''' <summary>
    ''' ObjType is ByRef, so the implementation can change the string the caller passed in.
    ''' </summary>
    Function [Object](ByRef ObjType As String) As Object

End Interface
#End Region

#Region "Interfaces WSComponent (wsFilter, filaGeben)"
''' <summary>
''' Formularkomponenten VERSIONSUNABHÄNGIG durch die englischen Bezeichnungen aufrufen.
''' Das Formular muss GrafikForm in das Fenster eingebettet sein!
''' </summary>
''' <remarks></remarks>
<ComVisible(False)>
Public Interface iWSComponent
    Function Go(ByVal GoParams As GoParams) As DialogResult
    Function Activate() As Boolean
    ReadOnly Property Wert(ByVal ValType As String) As Double
    ''' <summary>
    ''' The program item the component was started for (single-use check in MenuVerteiler).
    ''' </summary>
    ReadOnly Property ID As ProgItem
End Interface

#End Region

#Region "Strategie für Überprüfung eines Datensatzes"
<ComVisible(False)>
Public Interface iRecordChecker
    ''' <summary>
    ''' A single-method strategy, so callers can swap the record check without changing the code
    ''' that applies it.
    ''' </summary>
    Function Okay(ByVal R As clsWSRecord) As Boolean
End Interface

#End Region

#Region "Big-Edit/RTF-Editor Addin Manager"

<ComVisible(False)>
Public Interface iBigeditAddin
    Function Count() As Integer
    ''' <summary>
    ''' Together with Count, this forms an index-based enumeration; it fills the ByRef arguments
    ''' with the tooltip, style, position, icon and add-in object for one index.
    ''' </summary>
    Function AddIn(ByVal Index As Integer, ByRef TooltipText As String, ByRef Style As wsToolbar.eItemStyle, ByRef Position As Integer, ByRef Icon As wsIcons.eIcons, ByRef ThisAddIn As iEditAddIn) As Boolean
    ''' <summary>The toolbar item that shows add-in Index.</summary>
    Property AddInID(ByVal Index As Integer) As Integer
End Interface

<ComVisible(False)>
Public Interface iEditAddIn
    ''' <summary>
    ''' Each call carries the AddInID, so one implementation can serve several toolbar items.
    ''' </summary>
    Function Init(ByVal AddInID As Integer, ByVal Textbox As wsRTF, ByVal IsRTF As Boolean) As Boolean
    Sub DisposeAddIn(ByVal AddInID As Integer)
    Function Start(ByVal AddInID As Integer, ByVal Textbox As wsRTF, ByVal IsRTF As Boolean) As Boolean
End Interface

#End Region

#Region "Folder Checker"
<ComVisible(False)>
Public Interface iFolderChecker
    ''' <summary>
    ''' Message is ByRef, so the check can hand a text back to the caller along with its result.
    ''' </summary>
    Function Okay(ByVal Folder As String, ByVal Extra As IntPtr, ByRef Message As String) As Boolean
End Interface
#End Region
