' Runs the wizard that captures and prints an asset directory for a private debtor, backed by one
' clsDataVvzPrivat object. Go calls ExtractArgs, which picks either an existing XML file or a case
' record (prefilled through DatenausDRII). It then calls InitAssi, which copies data-object
' properties into the elements of the "VVzNeu" definition by reflection, matched on
' XMLPropertyName, and either opens frmWSAssistent or prints straight away. The wizard's events
' edit nested lists through sub-assistants and keep tab icons and an info text current; on finish
' SaveData writes element values back and serializes the object. Printing runs PrintVvz, then
' StarteDruck, which walks the same definitions through PrintData, PrintListe and PrintQuestion
' while mRestplatz and mTextHeight track the room left on the page and NeueSeite breaks pages.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Xml.XPath
Imports Workshop.AutoAssi
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Allgemein
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.ExtensionMethods
Imports Workshop.WSRtmNet.DataBaseWork
Imports Workshop.GV.Protokolle.UtilToDB
Imports Workshop.GVDaten.DB_Functions
Imports Workshop.GVDaten.DBs

Public Class clsVvzPrivat
    Inherits WSClass

#Region "Private Declarations"
    ''' <summary>
    ''' Subkey under HKEY_CURRENT_USER shared by every registry read and write here. InitAssi loads
    ''' printer, tray, splitter distance, copy count and the print checkboxes from it,
    ''' Assi_AssValidate stores the printer settings, and PrintVvz stores the checkbox choices.
    ''' </summary>
    Private REGKEY As String = PROG_ID & "\" & "VVz"
    Private Const FRMCAPTION As String = "Vermögensverzeichnis Privatpersonen%1"

    ''' <summary>
    ''' Template for the status line on the last page. UpdateEB2Info fills %1 with the count phrase,
    ''' %2 with the plural ending and %3 with the article. With two A sections and a B section it
    ''' reads "Zur Zeit sind 2 Abschnitte A und ein Abschnitt B gespeichert."
    ''' </summary>
    Private Const EB2INFO As String = vbCrLf & "Zur Zeit %1 Abschnitt%2 A und %3 Abschnitt B gespeichert."

    ''' <summary>
    ''' Prefix of the XML file name that SaveData builds for a new directory. For example, ordinal
    ''' 123 and debtor 2 give "vvz123-2.xml" in the application data folder.
    ''' </summary>
    Private Const EXTVVZ As String = "vvz"

    ' Konstanten für Druck
    Private Const MAXZEILE As Double = 280.0#
    ''' <summary>
    ''' Page geometry in millimetres, with y measured from the top. LR is the left text margin and
    ''' MITTE the start of the right half when two elements share a row. RR is the right text edge
    ''' and ZAB the gap above the header frame. StartZeile is the first y of every page, and
    ''' SP_YESNO is the x of the middle vertical line, whose +1 is the default answer column.
    ''' Together with MAXZEILE these bound the space PrintQuestion may fill.
    ''' </summary>
    Private Const LR As Double = 20.0#
    Private Const MITTE As Double = 105.0# ' 105 mm
    Private Const RR As Double = 195.0#
    Private Const SP1 As Double = 50.0#
    Private Const ZAB As Double = 5.0#
    Private Const StartZeile As Double = 15.0#
    Private Const SP_YESNO As Double = 85.0#

    ''' <summary>
    ''' Print document shared by all print helpers, created by StarteDruck or, when StarteDruck did
    ''' not run, by PrintVvz. The helpers do nothing while it is Nothing.
    ''' </summary>
    Private mDrucker As Druck
    ''' <summary>
    ''' Printer name, taken from the registry, the default printer or the print dialog; PrintVvz
    ''' sets it to "PDF" for PDF output.
    ''' </summary>
    Private mDevName As String
    Private mSchacht As Integer
    ''' <summary>
    ''' Number of copies; InitAssi raises a stored value below 1 to 1.
    ''' </summary>
    Private mAnzahlDrucke As Integer
    Private mDuplex As Boolean
    ''' <summary>
    ''' Preview flag from the arguments or a command parameter. PrintVvz resets it to False when it
    ''' finishes, so a preview applies to one print run only.
    ''' </summary>
    Private mPreview As Boolean

    ''' <summary>
    ''' Print options loaded from the registry in InitAssi. They are handed to clsVvzPrintAssi as
    ''' its presets and written back by PrintVvz after the dialog.
    ''' </summary>
    Private mVorgelesenVvz As Boolean
    Private mGezeigtVvz As Boolean
    Private mAusdruckSchuldner As Boolean
    Private mNachbesserung As Boolean
    Private ReadOnly mDatumErsteEV As String

    ''' <summary>
    ''' Section selection for one print run. PrintVvz presets EB1 to EB3 from the data present, then
    ''' takes the dialog's choice; StarteDruck reads them to choose the title and the sections to
    ''' print.
    ''' </summary>
    Private mDruckVvz As Boolean
    Private mDruckEB1 As Boolean
    Private mDruckEB2 As Boolean
    Private mDruckEB3 As Boolean
    Private mHinweis802 As Boolean
    Private mBelehrungDrucken As Boolean
    Private mBescheinigungDrucken As Boolean
    Private mMerkblattDrucken As Boolean
    Private mSignieren As Boolean

    Private ReadOnly mOkay As Boolean
    ''' <summary>
    ''' Target path for PDF output; when empty, StarteDruck takes the case's DocPath.
    ''' </summary>
    Private mDokPath As String

    ''' <summary>
    ''' Millimetres left above the bottom limit on the current page. A value of 0 makes the next
    ''' PrintQuestion recompute it from its start row, and PrintData resets it to 0 at the start of
    ''' each definition.
    ''' </summary>
    Private mRestplatz As Double ' Restplatz auf der Aktuellen Seite
    ''' <summary>
    ''' Height of one text line, measured once from "A" on the first PrintQuestion call and reused
    ''' for every later row.
    ''' </summary>
    Private mTextHeight As Double ' Grösse der Textzeile

    ''' <summary>
    ''' Running page number. NeueSeite writes it and the EB2 printer receives it, so its pages
    ''' continue the count.
    ''' </summary>
    Private mSeite As Integer
    ''' <summary>
    ''' Base font size; StarteDruck sets it to 10 and page labels use three points less.
    ''' </summary>
    Private mSize As Integer

    ''' <summary>
    ''' When the definition asks to keep colours, Assi_AssInitialize stores the title colours of
    ''' step 1 here and Assi_AssLoadPage applies them to every page.
    ''' </summary>
    Private mKeepColorSettings As Boolean
    Private mMainTitleBackColor As Color
    Private mMainTitleForeColor As Color

    ''' <summary>
    ''' Case record the directory belongs to; Nothing when neither the arguments nor the file
    ''' resolve to one.
    ''' </summary>
    Private mAkte As DRAkte
    ''' <summary>
    ''' 1-based debtor index within the case. It selects the address in DatenausDRII, and SaveData
    ''' adds it as a file name suffix when it is above 1.
    ''' </summary>
    Private mSchuldnerNr As Integer = 1

    Private mSplitterDistance As Integer

    ''' <summary>
    ''' Path of the XML file. It is given as an argument in file mode and is otherwise built by
    ''' SaveData on the first save.
    ''' </summary>
    Private mSourceFile As String
    ''' <summary>
    ''' True when the data came from mSourceFile or has been saved there. SaveData then reuses that
    ''' path instead of building and clearing a new one.
    ''' </summary>
    Private mFromFile As Boolean
    ''' <summary>
    ''' Mirror window toggled by Spiegel and handed to, and back from, the EB2 overview.
    ''' </summary>
    Private mSpiegel As clsSpiegel
    ''' <summary>
    ''' The data object that all reflection reads and writes target; its public properties are
    ''' matched to wizard elements by XMLPropertyName.
    ''' </summary>
    Private mDataVvz As clsDataVvzPrivat
    ''' <summary>
    ''' Definition "VVzNeu", created on first use by FindAssData or InitAssi and shared by the
    ''' wizard, the event handlers and PrintData.
    ''' </summary>
    Private mThisAssi As clsAssiDefinition
    ''' <summary>
    ''' Object edited in the open sub-assistant. Nested list buttons in mAutosubs_AssControlClick
    ''' read and extend its list properties, and it is cleared once the sub-assistant closes.
    ''' </summary>
    Private mActiveDataObject As Object

    ''' <summary>
    ''' Set by change events, tab marking and the EB2 overview, and cleared by SaveData.
    ''' Assi_AssAbbruch checks it to offer saving.
    ''' </summary>
    Private mDirty As Boolean ' Daten geändert?

    ''' <summary>
    ''' Element index of the EB2 status text; 0 makes UpdateEB2Info search for it.
    ''' </summary>
    Private mIndexEB2Infotext As Integer

    ''' <summary>
    ''' Set from an ALSPDF parameter of a wizard command; it switches StarteDruck from printing to
    ''' PrintToPDF.
    ''' </summary>
    Private mAlsPDF As Boolean
    ''' <summary>
    ''' Cancel flag from the progress dialog. Once it is set, StarteDruck skips further sections and
    ''' PrintData stops at the next step.
    ''' </summary>
    Private mBreak As Boolean
    ''' <summary>
    ''' Amount per unit, read from the "Kindergeld" setting with a default of 255.
    ''' </summary>
    Private mKindergeld As Double
    ''' <summary>
    ''' Full address record of the chosen debtor; its fields override the short address in
    ''' DatenausDRII.
    ''' </summary>
    Private mRec As clsWSRecord
    ''' <summary>
    ''' Caller that receives Ready after every successful save.
    ''' </summary>
    Private mParent As clsVvzBearbeiten

    Private WithEvents Assi As frmWSAssistent
    ''' <summary>
    ''' Sub-assistant for a list entry of the main data; the second one serves a list nested inside
    ''' that entry.
    ''' </summary>
    Private WithEvents mAutosubs As Workshop.AutoAssi.AutoSubs
    Private WithEvents mAutosubs2 As Workshop.AutoAssi.AutoSubs
    Private WithEvents mOverviewEB2 As frmEB2Overview
    Private WithEvents mEB2 As clsEB2
    Private WithEvents mInfo As clsProgress

    ''' <summary>
    ''' Set from the "Printing" argument in file mode; InitAssi then prints without showing the
    ''' wizard.
    ''' </summary>
    Private mPrintOnly As Boolean
    ''' <summary>
    ''' Bottom bound passed to PrintRTF for the row number column, set together with mTextHeight.
    ''' </summary>
    Private r As Double
#End Region

    ''' <summary>
    ''' CallByName in Assi_AssChange can read this value when an element's ItemData names it,
    ''' because late binding reaches public members.
    ''' </summary>
    Public ReadOnly Property Kindergeld As Double
        Get
            Return mKindergeld
        End Get
    End Property

    ''' <summary>
    ''' Sets the release fields inherited from WSClass.
    ''' </summary>
    Sub New()
        MyBase.New()
        FRMRELEASE = "2.0"
        FRMDATE = "26.03.2024"
        FRMERSTELLTVON = "Max Beispiel"
    End Sub
    ''' <summary>
    ''' Reads the arguments and, only if they identify data, starts the wizard or the direct print;
    ''' otherwise it shows a message. The result is OK in both cases, so a caller cannot tell from
    ''' it whether anything ran.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)

        Dim Okay As Boolean

        Okay = ExtractArgs()
        If Okay Then
            InitAssi()
        Else
            WSMsgBox("Es wurden nicht die erforderlichen Daten übergeben.")
        End If

        Return DialogResult.OK
    End Function
    ''' <summary>
    ''' Returns True when a usable source was found: either an existing SourceFile (file mode), or a
    ''' case from "Akte" or "DRNr". File mode skips the case lookup, so mAkte stays Nothing until
    ''' InitAssi resolves it from the file. The function result starts as False, and each branch
    ''' only sets it on success.
    ''' </summary>
    Private Function ExtractArgs() As Boolean
        If GoParams IsNot Nothing Then
            ' Kann mit Parent oder DRNr aufgerufen werden
            If GoParams.Args IsNot Nothing Then
                With GoParams.Args

                    If .WSContainsKey("Parent") Then
                        mParent = CType(.Item("Parent"), clsVvzBearbeiten)
                    End If
                    ' A SourceFile that does not exist leaves mFromFile False, so control falls
                    ' through to the case arguments.
                    If .WSContainsKey("SourceFile") Then    ' Preview
                        mSourceFile = CStr(.Item("SourceFile"))
                        ExtractArgs = Exist(mSourceFile)
                        If ExtractArgs Then
                            mFromFile = True
                            If .WSContainsKey("Printing") Then
                                mPrintOnly = CBool(.Item("Printing"))
                            End If
                            If .WSContainsKey("Preview") Then
                                mPreview = CBool(.Item("Preview"))
                            End If
                        End If
                    End If

                    If Not mFromFile Then
                        ' At this point a passed case counts only for register DR2.
                        If .WSContainsKey("Akte") Then  ' Nicht starten bzw. vorher Nachfragen ob VAK
                            mAkte = CType(.Item("Akte"), DRAkte)
                            If mAkte IsNot Nothing Then
                                ExtractArgs = (mAkte.Register = eSperren.DR2)
                            End If
                        Else
                            Dim DRNr As String
                            Dim ErrNr As AktenFehler

                            If .WSContainsKey("DRNr") Then
                                DRNr = CStr(.Item("DRNr"))
                                ' A DRNr must be non-empty and numeric above 0. Register.Akte
                                ' reports problems through ErrNr: codes 5 and 1 discard the
                                ' result, and any other code accepts it.
                                If Len(DRNr) > 0 AndAlso IntVal(DRNr) > 0 Then
                                    mAkte = Register.Akte(eSperren.DR2, DRNr, False, ErrNr, False)
                                    If ErrNr = 5 OrElse ErrNr = 1 Then mAkte = Nothing Else ExtractArgs = True
                                End If
                            End If
                        End If
                        ' Read before the prefill below, so the right debtor is used.
                        If .WSContainsKey("SchuldnerNr") Then
                            mSchuldnerNr = IntVal(.Item("SchuldnerNr"))
                        End If
                    End If
                    ' Any resolved case makes the call succeed and prefills the data object from
                    ' it.
                    If mAkte IsNot Nothing Then
                        ExtractArgs = True
                        DatenausDRII()
                    End If
                End With
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a new data object for the chosen debtor, first from the case address and then, where
    ''' present, from the full address record. Does nothing when there is no case or no debtor at
    ''' mSchuldnerNr. It runs only from ExtractArgs, so in file mode the file's data stays
    ''' untouched.
    ''' </summary>
    Private Sub DatenausDRII()
        Dim Schuldner As Adresse = Nothing
        Dim NachName As String
        Dim Vnam As String
        Dim Strasse As String
        Dim PlzOrt As String
        Dim Ort As String = Nothing
        Dim Hausnummer As String
        Dim Pos As Integer

        If mAkte IsNot Nothing Then
            Schuldner = mAkte.Schuldner(mSchuldnerNr)
        End If
        If Schuldner IsNot Nothing Then
            If mSchuldnerNr <= mAkte.AnzahlSchuldner Then
                mRec = mAkte.Schuldner(mSchuldnerNr).AdressSatz
            End If
            mDataVvz = New clsDataVvzPrivat
            mDataVvz.DRNr = mAkte.DRNr
            With Schuldner
                NachName = .Name1
                ' A Name1 of the form "Surname, Given names" with an empty Name2 is split at the
                ' first comma, and both parts are trimmed. Otherwise Name1 and Name2 are taken as
                ' they are.
                Pos = InStr(NachName, ",")
                If Pos > 0 And Len(.Name2) = 0 Then
                    mDataVvz.Nachname = Trim(Left(NachName, Pos - 1))
                    mDataVvz.Vornamen = Trim(Mid(NachName, Pos + 1))
                Else
                    mDataVvz.Nachname = NachName
                    mDataVvz.Vornamen = .Name2
                End If
                mDataVvz.Strasse = .Strasse
                ' clsPlzOrt.PLZOrt parses the postcode-and-town string. Its third and fourth
                ' arguments come back as the values stored in PLZOrt and Ort, so NachName serves
                ' as an output variable here.
                clsPlzOrt.PLZOrt(.PLZOrt, .Strasse, NachName, Ort, Nothing, False)
                mDataVvz.PLZOrt = NachName
                mDataVvz.Ort = Ort
            End With
            ' Non-empty names from the record override the split above; the other name fields are
            ' copied even when empty.
            If mRec IsNot Nothing Then
                With mRec
                    NachName = .Fields(fAdrNachname)
                    If Len(NachName) > 0 Then
                        mDataVvz.Nachname = NachName
                    End If
                    Vnam = .Fields(fAdrVorname)
                    If Len(Vnam) > 0 Then
                        mDataVvz.Vornamen = Vnam
                    End If
                    ' Einfach übernehmen
                    mDataVvz.Titel = .Fields(fAdrTitel)
                    mDataVvz.Namensvorsatz = .Fields(fAdrNamensVorsatz)
                    mDataVvz.Anschriftenzusatz = .Fields(fAdrAnschriftenZusatz)
                    mDataVvz.HandelndUnter = .Fields(fAdrHandelndUnter)
                    mDataVvz.Rufname = .Fields(fAdrRufname)
                    mDataVvz.WeitereNamen = .Fields(fAdrWeitererName)
                    ' The birth country is stored as a code in the record and turned into its text
                    ' through GibStaat.
                    If Len(.Fields(fAdrGeburtsStaat)) > 0 Then
                        mDataVvz.Geburtsland = GibStaat(mRec.Fields(fAdrGeburtsStaat))
                    End If

                    ' Geschlecht
                    Select Case CType(.Fields(fAdrGeschlecht), eGeschlecht)
                        Case eGeschlecht.gsMaennlich
                            mDataVvz.Geschlecht = 1

                        Case eGeschlecht.gsWeiblich
                            mDataVvz.Geschlecht = 2

                        Case eGeschlecht.gsSaechlich
                            mDataVvz.Geschlecht = 3

                    End Select
                    ' MachStrasseHsNr returns the house number, and Strasse as left after the call
                    ' becomes the street, so street and number end up in separate properties.
                    Strasse = .Fields(fAdrStrasse)
                    If Len(Strasse) > 0 Then
                        Hausnummer = MachStrasseHsNr(Strasse)
                        mDataVvz.Strasse = Strasse
                        mDataVvz.Hausnummer = Hausnummer
                    End If
                    ' Falls back to the record's PLZOrt only when the first parse left town or
                    ' postcode empty.
                    If Len(mDataVvz.Ort) = 0 OrElse Len(mDataVvz.PLZOrt) = 0 Then
                        PlzOrt = .Fields(fAdrPLZOrt)
                        If Len(PlzOrt) > 0 Then
                            clsPlzOrt.PLZOrt(PlzOrt, Nothing, PlzOrt, Ort, Nothing, False)
                            mDataVvz.Ort = Ort
                            mDataVvz.PLZOrt = PlzOrt
                        End If
                    End If
                    mDataVvz.Ortsteil = .Fields(fAdrOrtsteil)
                    mDataVvz.Geburtsname = .Fields(fAdrGeburtsname)
                    mDataVvz.Geburtsdatum = .Fields(fAdrGebDatum)
                    mDataVvz.Geburtsort = .Fields(fAdrGeburtsOrt)
                    mDataVvz.Familienstand = Familienstand(.Fields(fAdrFamStand))
                End With
            Else
                ' Without a full record, the birth date is cleared.
                mDataVvz.Geburtsdatum = Nothing
            End If
            ' SucheOrtsteil may change both town and district. It works on local copies, which are
            ' then written back.
            With mDataVvz
                Dim dOrt As String = .Ort
                Dim dOrtsteil As String = .Ortsteil
                SucheOrtsteil(dOrt, dOrtsteil)
                .Ortsteil = dOrtsteil
                .Ort = dOrt
            End With
        End If
    End Sub

    ''' <summary>
    ''' Looks up the text for a birth-country code in code list 6, version 6.1, of
    ''' Codelisten_XJustiz, matching on SchluesselAlternativ; single quotes are doubled for the SQL
    ''' literal. Returns the trimmed Wert column, or an empty string when no reader comes back or
    ''' Wert is DBNull.
    ''' </summary>
    Private Function GibStaat(Kurzbezeichnung As String) As String
        Dim D As WSDatareader
        Dim StrSQL As String

        GibStaat = String.Empty
        StrSQL = "Select * From Codelisten_XJustiz Where Codelisten_XJustiz.Codeliste = 6 And Codelisten_XJustiz.Version ='6.1' AND Codelisten_XJustiz.SchluesselAlternativ='" & Replace(Kurzbezeichnung, "'", "''") & "'"
        D = Workshop.WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(StrSQL)
        If D IsNot Nothing Then
            If Not IsDBNull(D.Item("Wert")) Then
                GibStaat = Trim(CStr(D.Item("Wert")))
            End If
        End If
    End Function

    ''' <summary>
    ''' Findet die richtigen Eigenschaften
    ''' </summary>
    ''' <param name="PropName"></param>
    ''' <returns></returns>

    Private Function FindAssData(PropName As String) As AssDataExt
        ' Returns the first element of the "VVzNeu" definition whose XMLPropertyName equals
        ' PropName, ignoring case, searching the steps in order. Returns Nothing when no element
        ' matches. Loads the definition if it is not loaded yet.
        Dim A As AssDataExt = Nothing
        Dim I As Integer
        Dim X As Integer
        Dim anzSchritte As Integer
        Dim AnzElemente As Integer
        Dim Fertig As Boolean

        If mThisAssi Is Nothing Then
            mThisAssi = New clsAssiDefinition("VVzNeu")
        End If

        If mThisAssi IsNot Nothing Then
            With mThisAssi
                anzSchritte = .AnzahlSchritte - 1
                For I = 0 To anzSchritte
                    If Fertig Then Exit For
                    With .AssiSteps(I)
                        AnzElemente = .Elemente - 1
                        For X = 0 To AnzElemente
                            If UCase(.AssiData(X).XMLPropertyName) = UCase(PropName) Then
                                A = .AssiData(X)
                                Fertig = True
                                Exit For
                            End If
                        Next
                    End With
                Next
            End With
        End If
        FindAssData = A
    End Function

    ''' <summary>
    ''' Findet die richtige Option
    ''' </summary>
    ''' <param name="Inhalt">Text des Familienstands</param>
    ''' <returns>Index der richtigen Option</returns>

    Private Function Familienstand(Inhalt As String) As Integer
        ' Finds the 1-based option for a marital status text in the caption of the "Familienstand"
        ' element. The caption's text after the first "~" holds the options, separated by "|",
        ' with "&" removed. For example, caption "Stand~&ledig|verheiratet" with Inhalt
        ' "VERHEIRATET" gives 2, and an unknown text also gives 2, the upper bound plus one.
        ' Without such an element the result is -1.
        Dim A As AssDataExt

        Familienstand = -1
        A = FindAssData("Familienstand")
        If A IsNot Nothing Then
            Dim SplitStr As String
            Dim StrSplit() As String
            Dim I As Integer
            Dim Anz As Integer

            SplitStr = Replace(A.Caption, "&", vbNullString)
            I = InStr(SplitStr, "~")
            If I > 0 Then
                SplitStr = Mid(SplitStr, I + 1)
            End If
            StrSplit = Split(SplitStr, "|")
            Anz = UBound(StrSplit)
            I = 0
            Do While I <= Anz
                If UCase(StrSplit(I)) = UCase(Inhalt) Then
                    Familienstand = I + 1
                    Exit Do
                End If
                I += 1
            Loop
            If Familienstand < 0 Then Familienstand = UBound(StrSplit) + 1
        End If
    End Function

    ''' <summary>
    ''' Liest ein Property aus einem beliebigen Objekt aus und setzt sie bei Bedarf auf den Typ des Properties
    ''' </summary>
    ''' <param name="PropName">Name des Properties</param>
    ''' <param name="DataObj">Das Objekt, in dem Prop enthalten ist</param>
    ''' <param name="T">Typ, wenn gewünscht</param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Private Function ReadProp(PropName As String, DataObj As Object, ByRef T As Type) As Object
        ' Reads a public instance property by name through reflection. Returns Nothing when the
        ' object or property is missing or the value is Nothing. T is set to the value's runtime
        ' type only for a non-null value; PrintListe uses it to spot Boolean properties.
        Dim PropInfo As System.Reflection.PropertyInfo
        Dim DummyObj As Object

        ReadProp = Nothing
        If DataObj IsNot Nothing Then
            PropInfo = DataObj.GetType.GetProperty(PropName)
            If PropInfo IsNot Nothing Then
                DummyObj = PropInfo.GetValue(DataObj)
                If DummyObj IsNot Nothing Then
                    ReadProp = DummyObj
                    T = DummyObj.GetType
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Copies the data object's property named by the element's XMLPropertyName into the element,
    ''' in the form its control expects, and returns Nothing. With LookForObject True the element is
    ''' left alone and the raw value is returned instead; callers use this to get list properties. A
    ''' missing property or a Nothing value leaves the element unchanged.
    ''' </summary>
    Private Function ReadProp(Itm As AssDataExt, DataObject As Object, Optional LookForObject As Boolean = False) As Object
        Dim PropInfo As System.Reflection.PropertyInfo
        Dim PropValue As Object
        Dim A As Object = Nothing

        If DataObject IsNot Nothing AndAlso Itm IsNot Nothing Then
            With Itm
                If .XMLPropertyName IsNot Nothing Then
                    PropInfo = DataObject.GetType.GetProperty(.XMLPropertyName)
                    If PropInfo IsNot Nothing Then
                        PropValue = PropInfo.GetValue(DataObject, Nothing)
                        If PropValue IsNot Nothing Then
                            If Not LookForObject Then
                                Select Case .TypeOfControl
                                    Case assControlType.eChkBox
                                        ' Check boxes store "1" or "0", matching what SaveData
                                        ' turns back into a Boolean through IntVal(...) <> 0.
                                        .Result = If(CBool(PropValue), "1", "0")

                                    Case assControlType.eComboBox,
                                        assControlType.eListBox
                                        ' Combo and list boxes keep the text in Result2;
                                        ' Assi_AssLoadPage turns it into the 1-based position in
                                        ' Result.
                                        .Result2 = CStr(PropValue)

                                    Case assControlType.eMehrzeiligesTextfeld,
                                        assControlType.eEditField,
                                        assControlType.eUniText
                                        .Result = CStr(PropValue)

                                    Case assControlType.eDatengrid
                                        ' Grids get one display string per list item from
                                        ' FillListObjects.
                                        .Data = FillListObjects(Itm, PropValue)

                                    Case assControlType.eDatengrid

                                    Case assControlType.eOptionButton
                                        .Result = CStr(PropValue)

                                    ' Yes/no buttons keep the text in Result2 and the chosen
                                    ' option in Result, taken from the companion property "Value"
                                    ' + name. SaveData and ChangeAutosubData write this pair back.
                                    Case assControlType.eCommandButton
                                        .Result2 = CStr(PropValue)
                                        PropInfo = DataObject.GetType.GetProperty("Value" & .XMLPropertyName)
                                        ' Daraus ergibt sich der Index des zu setzenden Buttons
                                        If PropInfo IsNot Nothing Then
                                            PropValue = PropInfo.GetValue(DataObject, Nothing)
                                            If PropValue IsNot Nothing Then
                                                .Result = CStr(PropValue)
                                            End If
                                        End If

                                    Case assControlType.eRTF

                                    Case assControlType.ePicture

                                    Case assControlType.eLine

                                    Case assControlType.eChkBox
                                        ' Hab ich im Prinzip nicht vor

                                    Case assControlType.eLabel
                                        ' Ist nur eine Beschriftung..

                                    Case assControlType.eEditField

                                    Case assControlType.eListBox

                                    Case assControlType.eComboEdit

                                End Select
                            Else
                                A = PropValue
                            End If
                        End If
                    End If
                End If
            End With
        End If
        Return A
    End Function

    ''' <summary>
    ''' Turns a list into display rows for a grid. Itm.ItemData names the item properties, separated
    ''' by "|". A ":D" suffix formats the value with DateTo8, and ":W" formats it with two decimals
    ''' plus CurrName. The non-empty values of one item are joined with ", " and trimmed; for
    ''' example, ItemData "Art|Wert:W" with Art "Konto" gives "Konto, " followed by the formatted
    ''' Wert. Returns Nothing for Nothing or an empty list.
    ''' </summary>
    Private Function FillListObjects(Itm As AssDataExt, PropValue As Object) As String()
        Dim StrSplit() As String
        Dim Werte() As String = Nothing
        Dim I As Integer, X As Integer, Pos As Integer
        Dim PropName As String
        Dim ListObjects As System.Collections.IList
        Dim bDatum As Boolean, bWaehrung As Boolean
        Dim S As Object

        If PropValue IsNot Nothing Then
            ListObjects = CType(PropValue, IList)
            If ListObjects.Count > 0 Then
                ReDim Werte(ListObjects.Count - 1)
                StrSplit = Split(Itm.ItemData, "|")
                If IsBound(StrSplit) Then
                    For I = 0 To ListObjects.Count - 1
                        For X = 0 To UBound(StrSplit)
                            ' The date marker is tested first; the currency flag is only
                            ' re-evaluated when the part has no date marker.
                            Pos = InStr(1, StrSplit(X), ":D")
                            bDatum = Pos > 0
                            If Not bDatum Then
                                Pos = InStr(1, StrSplit(X), ":W")
                                bWaehrung = Pos > 0
                            End If
                            If bDatum Or bWaehrung Then
                                ' The suffix is cut off at Pos to get the property name.
                                PropName = Left(StrSplit(X), Pos - 1)
                                S = ReadProp(PropName, ListObjects.Item(I), Nothing)
                                PropName = CStr(S)
                                If Len(PropName) > 0 Then
                                    If bDatum Then
                                        PropName = DateTo8(PropName)
                                    Else
                                        PropName = WSStr(WSVal(PropName), 2, False, False) & " " & CurrName
                                    End If
                                End If
                            Else
                                S = ReadProp(StrSplit(X), ListObjects(I), Nothing)
                                PropName = CStr(S)
                            End If
                            If Len(PropName) > 0 Then
                                Werte(I) &= PropName
                                If X < UBound(StrSplit) Then
                                    Werte(I) &= ", "
                                End If
                            End If
                        Next
                        Werte(I) = Trim(Werte(I))
                    Next
                End If
            End If
        End If
        Return Werte
    End Function

    ''' <summary>
    ''' Schreibt einen Wert von PropName in das Objekt ein
    ''' </summary>
    ''' <param name="PropName">Name des Property</param>
    ''' <param name="PropValue">Bei richtigen Typisierung kann ein WString übergeben werden</param>
    ''' <param name="DataObj">Das Objekt, in dessen Property der Wert geschrieben wird</param>
    ''' <returns>Erfolg</returns>
    ''' <remarks>ProbValue braucht nicht so genau typisiert zu sein</remarks>

    Private Function WriteProp(PropName As String, PropValue As Object, DataObj As Object) As Boolean
        ' Writes PropValue into DataObj's property of the same name, converting by the property's
        ' type name. Strings are written directly, integer types go through IntVal, and Boolean
        ' and the eVvzOption enum are converted; other types are written only for a list value,
        ' through CallByName. Empty strings are skipped, so an existing value stays. Returns True
        ' once the property exists, even if nothing was written; a Nothing name, object or value
        ' returns False.
        Dim PropInfo As System.Reflection.PropertyInfo

        If PropName IsNot Nothing Then
            If DataObj IsNot Nothing Then
                If PropValue IsNot Nothing Then
                    PropInfo = DataObj.GetType.GetProperty(PropName)
                    If PropInfo IsNot Nothing Then
                        WriteProp = True

                        Select Case PropInfo.PropertyType.Name
                            Case "String"
                                If Len(CStr(PropValue)) > 0 Then PropInfo.SetValue(DataObj, CStr(PropValue))

                            Case "Integer", "Int32", "Int64"
                                PropInfo.SetValue(DataObj, IntVal(PropValue))

                            Case "Boolean"
                                PropInfo.SetValue(DataObj, CBool(PropValue))

                            Case "eVvzOption"
                                PropInfo.SetValue(DataObj, CType(PropValue, wsVvzYesNo.eVvzOption))

                            Case Else
                                If TypeOf PropValue Is IList Then
                                    CallByName(DataObj, PropName, CallType.Set, PropValue)
                                End If
                        End Select
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Uses the same conversion as the three-argument overload but is fixed to mDataVvz. List
    ''' values are assigned through CallByName before the type check, strings are written even when
    ''' empty, and values for any other property type are ignored. Returns True when the property
    ''' exists.
    ''' </summary>
    Private Function WriteProp(PropName As String, PropValue As Object) As Boolean
        Dim PropInfo As System.Reflection.PropertyInfo
        Dim PropType As System.Type

        If mDataVvz IsNot Nothing AndAlso PropValue IsNot Nothing Then
            With mDataVvz
                PropInfo = .GetType.GetProperty(PropName)
                If PropInfo IsNot Nothing Then
                    WriteProp = True
                    If TypeOf PropValue Is IList Then
                        CallByName(mDataVvz, PropName, CallType.Set, PropValue)
                    Else
                        PropType = PropInfo.PropertyType
                        Select Case PropInfo.PropertyType.Name
                            Case "String"
                                PropInfo.SetValue(mDataVvz, CStr(PropValue))

                            Case "Integer", "Int32", "Int64"
                                PropInfo.SetValue(mDataVvz, IntVal(PropValue))

                            Case "Boolean"
                                PropInfo.SetValue(mDataVvz, CBool(PropValue))

                            Case "eVvzOption"
                                PropInfo.SetValue(mDataVvz, CType(PropValue, wsVvzYesNo.eVvzOption))

                        End Select
                    End If
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Loads settings from the registry and obtains the data object: from the XML file, the
    ''' prefilled one, or a new one. It copies the object's values into the definition's elements,
    ''' then either prints at once or opens the wizard. It must run after ExtractArgs, which sets
    ''' mFromFile, mSourceFile and mAkte.
    ''' </summary>
    Private Sub InitAssi()
        Dim StrSplit() As String = Nothing
        Dim STXT As String
        Dim MySchacht As Integer
        Dim AssiCommand As clsAssiDefinition.AssCommands

        STXT = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        mDuplex = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex")) <> 0
        ' Without a stored printer, the default printer is used.
        If Len(STXT) = 0 Then
            mDevName = GetDefaultPrinter(mSchacht)
        Else
            mDevName = STXT
        End If
        If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
        mVorgelesenVvz = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Vorgelesen")
        mGezeigtVvz = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Gezeigt")
        mAusdruckSchuldner = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "AusdruckSchuldner")
        mNachbesserung = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Nachbesserung")
        mHinweis802 = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Hinweis802")
        mBelehrungDrucken = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Belehrung")
        mBescheinigungDrucken = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Bescheinigung")
        mMerkblattDrucken = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "MerkblattText")
        mSignieren = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Signieren")
        ' The setting is read as text with "255" as the default and converted with WSVal.
        mKindergeld = WSVal(WSStart.WSSetting("Kindergeld", "Betrag1", "255"))
        If mFromFile Then
            If Exist(mSourceFile) Then
                LoadData()
                If mDataVvz IsNot Nothing Then
                    With mDataVvz
                        ' The case is found from the stored DRNr. Without one, it is derived from
                        ' the file name when the rest is at least DrNummerLength + 2 characters
                        ' long. After dropping ".xml" and the first four characters, the first two
                        ' characters move to the end: "24001234" becomes "00123424". That number
                        ' is also stored in the data.
                        If IntVal(.DRNr) > 0 Then
                            mAkte = Register.Akte(eSperren.DR2, .DRNr, False, 0, False)
                        Else
                            Dim DRNum As String

                            DRNum = Mid(Replace(UCase(FileName(mSourceFile, False)), UCase(".xml"), vbNullString), 5)
                            If Len(DRNum) >= 2 + DrNummerLength Then
                                DRNum = Mid(DRNum, 3) & Left(DRNum, 2)
                                mAkte = Register.Akte(eSperren.DR2, DRNum, False, 0, False)
                                mDataVvz.DRNr = DRNum
                            End If
                        End If
                    End With
                End If
            Else
                ' A file that has disappeared still opens the wizard, with an empty data object.
                WSMsgBox("Die Datei """ & FileName(mSourceFile, False) & """ konnte nicht gefunden werden.")
                mDataVvz = New clsDataVvzPrivat
            End If
        Else
            If mDataVvz Is Nothing Then
                mDataVvz = New clsDataVvzPrivat
            End If
        End If

        If mThisAssi Is Nothing Then
            mThisAssi = New clsAssiDefinition("VVzNeu")
        End If

        If mThisAssi IsNot Nothing Then
            With mThisAssi
                For Each Schritt As Autoassi.clsAssiSteps In mThisAssi.AssiSteps
                    With Schritt
                        For Each Element As AssDataExt In .AssiData
                            If Element IsNot Nothing Then
                                With Element
                                    ' Elements get their values from the data object; the other
                                    ' branch fills defaults from each element's InputFrom.
                                    If mFromFile OrElse mDataVvz IsNot Nothing Then
                                        ReadProp(Element, mDataVvz, False)  ' Daten in Elemente übernehmen
                                    Else
                                        STXT = .InputFrom
                                        If Len(STXT) > 0 Then
                                            Select Case .TypeOfControl
                                                Case assControlType.eOptionButton
                                                    ' Option buttons take the stored number clamped to
                                                    ' the element's range. A stored 0 becomes Min, or 1
                                                    ' when Min is 0; a stored 7 with Max 5 becomes 5.
                                                    MySchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, STXT))
                                                    If MySchacht < 1 Then
                                                        If .Min > 0 Then
                                                            MySchacht = IntVal(.Min)
                                                        Else
                                                            MySchacht = 1
                                                        End If
                                                    Else
                                                        If .Max > 0 Then
                                                            If MySchacht > .Max Then
                                                                MySchacht = IntVal(.Max)
                                                            End If
                                                        End If
                                                    End If
                                                    .Result = CStr(MySchacht)

                                                Case assControlType.eComboEdit
                                                    ' InputFrom "keyA|keyB[|…]" names the registry
                                                    ' values for Result and Result2; a third part also
                                                    ' attaches the copy count.
                                                    StrSplit = Split(.InputFrom, "|")
                                                    If IsBound(StrSplit) Then
                                                        If UBound(StrSplit) >= 1 Then
                                                            .AddProperty(mSplitterDistance, "SPLITTERDISTANCE")
                                                            .Result = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, StrSplit(0))
                                                            .Result2 = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, StrSplit(1))
                                                            If UBound(StrSplit) >= 2 Then
                                                                .AddProperty(mAnzahlDrucke, "ANZAHLDRUCKE")
                                                            End If
                                                        End If
                                                    End If

                                                Case Else
                                                    ' Other controls take a value from the case by
                                                    ' variable name and fall back to the registry value
                                                    ' named in InputFrom.
                                                    .Result = GetVarByPropertyName(STXT, Nothing, mAkte)
                                                    If Len(.Result) = 0 Then
                                                        .Result = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, STXT)
                                                    End If
                                            End Select
                                        End If
                                    End If
                                End With
                            End If
                        Next
                    End With
                Next
                ' Print-only mode skips the wizard; PrintVvz still shows its own print dialog.
                If mPrintOnly Then
                    PrintVvz()
                Else
                    If .AnzahlSchritte > 0 Then
                        Assi = New frmWSAssistent
                        STXT = .FrmCaption
                        If mFromFile Then
                            If mAkte IsNot Nothing Then
                                ' In file mode the caption gets the formatted case number and the
                                ' debtor number stored in the data.
                                STXT &= " " & Gemeinsam.CreateDRNummer(mAkte.Register, mAkte.DRNr, False, True) & ", Schuldn.-Nr.: " & CStr(mDataVvz.SchuldnerNr)
                            End If
                        End If
                        Assi.FormCaption = STXT
                        Assi.RegistryName = .RegistryName
                        If .MinimumSize.Width > 0 Then
                            Assi.MinimumSize = .MinimumSize
                        End If
                        If .Commands IsNot Nothing Then
                            If .Commands.Count > 0 Then
                                For Each AssiCommand In .Commands
                                    ' Each command from the definition becomes a wizard button;
                                    ' Assi_AssCommand later finds it again by ClickID.
                                    Assi.AddCommand(AssiCommand.ClickID, AssiCommand.Caption, AssiCommand.Tooltip, True, False, AssiCommand.Prozedur, AssiCommand.Parameter)
                                Next
                            End If
                        End If
                        ' The definition's Modal flag decides between a modal window and an MDI
                        ' child.
                        Assi.Go(New GoParams(New ProgItem(1), Nothing, If(.Modal, MDITypes.modal, MDITypes.MDIChild), Nothing))
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Transfers layout and step names from the definition to the wizard when it initialises. Tab
    ''' icons saved in IncompletePages are restored only when the definition has a tab context menu.
    ''' The title colours of step 1 are kept for all pages when the definition asks for it.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        Dim I As Integer
        Dim colContextMenu As Boolean

        With mThisAssi
            Assi.UseTabstrip = .UseTabstrip
            Assi.AutoTitleWidth = .AutoTitlewidth
            Assi.AnzahlSchritte = .AnzahlSchritte

            If .UseTabstrip Then
                Assi.ZeigTitel = False
                Assi.ZeigSchritte = False
                If mThisAssi.TabstripPopupMenu IsNot Nothing Then
                    Assi.InitTabContextMenu(mThisAssi.TabstripPopupMenu)
                    colContextMenu = True
                End If
            Else
                Assi.ZeigTitel = .ZeigTitel
                Assi.ZeigSchritte = .ZeigSchritte
            End If
            mKeepColorSettings = .KeepColorSettings
            For I = 1 To .AnzahlSchritte
                Assi.Schritt(I) = .AssiSteps(I - 1).SchrittName
                If mDataVvz IsNot Nothing AndAlso colContextMenu Then
                    For Each Itm As tTabIcon In mDataVvz.IncompletePages
                        If Itm.Page = I Then
                            Assi.SetTabPageIcon(Itm.Page, Itm.IconID)
                        End If
                    Next
                End If
                If I = 1 Then
                    If mKeepColorSettings Then
                        mMainTitleBackColor = .AssiSteps(I - 1).MainTitleBackcolor
                        mMainTitleForeColor = .AssiSteps(I - 1).MainTitleForeColor
                    End If
                End If
            Next
            Assi.Symbol = GoParams.Icon
        End With
    End Sub

    ''' <summary>
    ''' Prepares the elements of a page just before the wizard shows it. Buttons are enabled from
    ''' their EnablePage onwards, with 0 counting as 1, so EnablePage 3 leaves them disabled on
    ''' pages 1 and 2. Combo and list boxes get their 1-based position from Result2, or "0" when the
    ''' text is not among the items; Data {"a","b"} with Result2 "b" gives "2". Number and amount
    ''' fields holding 0 are shown empty.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim AssiCommand As clsAssiDefinition.AssCommands
        Dim IntVal As Integer

        If mThisAssi IsNot Nothing Then
            For Each AssiCommand In mThisAssi.Commands
                With AssiCommand
                    IntVal = .EnablePage
                    If IntVal = 0 Then IntVal = 1
                    Assi.ButtonEnabled(.ClickID) = (Page >= IntVal)
                End With
            Next

            If mThisAssi.AssiSteps(Page - 1) IsNot Nothing Then
                With mThisAssi.AssiSteps(Page - 1)
                    If Assi.ZeigSchritte Then
                        Assi.MainTitle = .MainTitle
                        Assi.MainTitleBackcolor = mMainTitleBackColor
                        Assi.MainTitleForecolor = mMainTitleForeColor
                        Titel = .Titel
                        Hilfe = .Hilfe
                    End If
                    Assi.Elemente = .Elemente
                    If .AssiData IsNot Nothing Then
                        For Each Element As AssDataExt In .AssiData
                            With Element
                                .AutoCompleteData = AutoAssi.AssiCreating.GetAutoCompleteData(Element, "frmVermoegen")
                                Select Case .TypeOfControl
                                    Case assControlType.eComboEdit
                                        .Druckername = mDevName
                                        .Schacht = mSchacht
                                        .AnzahlDrucke = mAnzahlDrucke
                                        .SplitterDistance = mSplitterDistance

                                    Case assControlType.eComboBox, assControlType.eListBox
                                        If IsBound(.Data) Then
                                            If Len(.Result2) > 0 Then
                                                .Result = CStr(Array.IndexOf(.Data, .Result2) + 1)
                                            End If
                                        End If

                                    Case assControlType.eMehrzeiligesTextfeld
                                        If .Typ = eEditfieldTypen.typWERT OrElse .Typ = eEditfieldTypen.typZIFFERN Then
                                            If WSVal(.Result) = 0.0# Then .Result = vbNullString
                                        End If

                                End Select
                                Assi.Data(.Index) = Element
                            End With
                        Next
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when a page is left. A printer control on the page pushes its settings into the fields
    ''' and the registry. Every validation rule only checks for a non-empty Result. The first empty
    ''' element cancels and reports its message (or a default one) along with its index for
    ''' focusing.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim M As String = String.Empty
        Dim PageAssiSteps As clsAssiSteps

        ' Pages are 1-based in the wizard and 0-based in the definition.
        PageAssiSteps = mThisAssi.AssiSteps(Page - 1)

        For Each AssiData As AssDataExt In PageAssiSteps.AssiData
            If AssiData IsNot Nothing Then
                With AssiData
                    If .TypeOfControl = assControlType.eComboEdit Then
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mSplitterDistance = .SplitterDistance
                        mAnzahlDrucke = IntVal(.AnzahlDrucke)
                        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
                        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
                        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance", mSplitterDistance)
                        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
                    End If
                    If .ValidationRule <> AssDataExt.eValidationRule.NoRule Then
                        If Len(.Result) = 0 Then
                            M = .ValidationMsg
                            If Len(M) = 0 Then M = "Sie müssen eine Eingabe tätigen"
                            Msg = M
                            ErrObjNr = .Index
                            Cancel = True
                            Exit For
                        End If
                    End If
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finishing the wizard saves the data.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        SaveData()
    End Sub

    ''' <summary>
    ''' Runs the procedure bound to a command button. Prozedur may carry a prefix up to ":", which
    ''' is dropped. Parameter is upper-cased and split at "|", and a part containing PREVIEW or
    ''' ALSPDF sets that flag from its last digit; flags not named keep their previous value. For
    ''' example, Prozedur "x:PrintVvz" with Parameter "preview1|alspdf0" sets mPreview True and
    ''' mAlsPDF False, then calls PrintVvz. The method is invoked by name, ignoring case, as a
    ''' private instance method without arguments.
    ''' </summary>
    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
        Dim I As Integer, P As Integer, X As Integer, Y As Integer
        Dim Proz As String
        Dim Params() As String = Nothing

        If mThisAssi IsNot Nothing Then
            Y = mThisAssi.Commands.Count - 1

            For I = 0 To Y
                With mThisAssi.Commands(I)
                    Proz = .Prozedur
                    P = InStr(1, Proz, ":")
                    If P > 0 Then
                        Proz = Mid(Proz, P + 1)
                    End If
                    If .ClickID = ID Then
                        Params = Split(UCase(.Parameter), "|")
                        For X = 0 To UBound(Params)
                            If InStr(1, Params(X), "PREVIEW") > 0 Then
                                mPreview = IntVal(Right(Params(X), 1)) <> 0
                            End If
                            If InStr(Params(X), "ALSPDF") > 0 Then
                                mAlsPDF = IntVal(Right(Params(X), 1)) <> 0
                            End If
                        Next
                        Me.GetType.InvokeMember(Proz, BindingFlags.InvokeMethod Or BindingFlags.IgnoreCase Or BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, Me, Nothing)
                    End If
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Toggles the mirror window. The first call shows it at 100 percent in the IDE and 200 percent
    ''' otherwise, then returns focus to the wizard; the next call disposes it.
    ''' </summary>
    Private Sub Spiegel()
        If mSpiegel Is Nothing Then
            mSpiegel = New clsSpiegel
            With mSpiegel
                .Original = Assi
                .AnzeigeProzent = If(WSStart.IstIde, 100, 200)
            End With
            mSpiegel.Show()
            WSSetFocus(Assi)
        Else
            mSpiegel.Dispose()
            mSpiegel = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Replaces mDataVvz with the deserialized file and returns True when that produced an object.
    ''' </summary>
    Private Function LoadData() As Boolean
        mDataVvz = WSXMLDeserialize(mSourceFile, GetType(clsDataVvzPrivat))
        Return mDataVvz IsNot Nothing
    End Function

    ''' <summary>
    ''' Writes the wizard results back into mDataVvz and serializes it. For a case, it first offers
    ''' to add the statistics entry if missing, then stores case number, current debtor and debtor
    ''' name. Element values go back by control type, mirroring ReadProp. A new directory gets a
    ''' fresh path, and any old file there is deleted first. After a successful write the path is
    ''' kept for later saves and the parent is notified. mDirty is cleared even when writing failed.
    ''' </summary>
    Private Sub SaveData()
        Dim I As Integer
        Dim StrNr As String

        With mThisAssi
            If mDataVvz IsNot Nothing Then
                If mAkte IsNot Nothing Then
                    With mAkte
                        If .HatStatistikNeu(eStatistikNeu.sVAK_Uebersendung) = 0 Then
                            If WSMsgBox("Möchten Sie die Statistikkennziffer zur VAK-Eröffnung jetzt hinzufügen?", "Statistik", WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.Yes Then
                                .AddStatistikEntry(eStatistikNeu.sVAK_Uebersendung, DA8, True)
                                .Schreiben(False)
                            End If
                        End If
                        ' The debtor shown in the data is Name1 and, when present, Name2,
                        ' separated by a space.
                        StrNr = .Schuldner(.AktuellerSchuldner).Name1
                        If Len(.Schuldner(.AktuellerSchuldner).Name2) > 0 Then
                            StrNr &= " " & .Schuldner(.AktuellerSchuldner).Name2
                        End If
                        WriteProp("DRNr", .DRNr)
                        WriteProp("SchuldnerNr", .AktuellerSchuldner)
                        WriteProp("Schuldner", StrNr)
                    End With
                End If

                For I = 0 To .AnzahlSchritte - 1
                    For Each Element As AssDataExt In .AssiSteps(I).AssiData
                        With Element
                            StrNr = .XMLPropertyName
                            If Len(StrNr) > 0 Then
                                Select Case .TypeOfControl
                                    Case assControlType.eChkBox
                                        WriteProp(StrNr, IntVal(.Result) <> 0)
                                    Case assControlType.eComboBox, assControlType.eListBox
                                        WriteProp(StrNr, .Result2)
                                    Case assControlType.eMehrzeiligesTextfeld, assControlType.eEditField, assControlType.eUniText
                                        WriteProp(StrNr, .Result)
                                    ' Grids and printer controls write nothing here; list contents
                                    ' already live in mDataVvz, where the list button handlers add
                                    ' and remove items.
                                    Case assControlType.eDatengrid
                                    Case assControlType.eDatengrid
                                    Case assControlType.eComboEdit
                                    Case assControlType.eOptionButton
                                        WriteProp(StrNr, IntVal(.Result))
                                    Case assControlType.eCommandButton
                                        WriteProp(StrNr, .Result2)
                                        WriteProp("Value" & StrNr, IntVal(.Result))
                                End Select
                            End If
                        End With
                    Next
                Next

                ' Runs only when the data did not come from a file: ordinal 123 gives
                ' "vvz123.xml", and with debtor 2 "vvz123-2.xml", in the application data folder.
                If Not mFromFile Then   ' Speicherplatz ermitteln
                    mSourceFile = CStr(mAkte.Ordinal)
                    If mSchuldnerNr > 1 Then mSourceFile &= "-" & CStr(mSchuldnerNr)
                    mSourceFile = MakePath(WSStart.App_DataDir, EXTVVZ & mSourceFile & ".xml")
                    If Exist(mSourceFile) Then  ' Bei einem neuen Vvz in jedem Fall löschen
                        SecureKill(mSourceFile)
                    End If
                End If

                If Not WSXMLSerialize(mSourceFile, mDataVvz, GetType(clsDataVvzPrivat), New Xml.XmlWriterSettings() With {.Indent = True}) Then
                    WSMsgBox("Beim Speichern des Vermögensverzeichnisses ist etwas schief gegangen.", , , TDStandardIcon.Error_Red)
                Else
                    ' From now on the same file is reused, so later saves overwrite it.
                    mFromFile = True
                    If mParent IsNot Nothing Then
                        mParent.Ready()
                    End If
                End If
            End If
        End With
        mDirty = False
    End Sub

    ' Druckfunktionen
    Private Sub PrintVvz()
        ' Lets the user choose what to print and then prints. Sections with data are preselected:
        ' EB1 and EB3 when they have entries, and EB2 when it has A sections or a B section. After
        ' the dialog confirms, its choices replace the fields and the checkbox choices go to the
        ' registry. The directory and supplements print through StarteDruck; the certificate and
        ' the info letter are printed afterwards by their own helpers.
        Dim DRNr As String
        Dim DokPath As String
        Dim pDrucken As Boolean

        DRNr = String.Empty
        DokPath = String.Empty
        mDruckVvz = True
        If mAkte IsNot Nothing Then
            DRNr = mAkte.DocPath
        End If
        With mDataVvz
            If .EB1 IsNot Nothing Then mDruckEB1 = .EB1.Count > 0
            If .EB2 IsNot Nothing Then
                If .EB2.AbschnitteA.Count > 0 OrElse .EB2.AbschnittB IsNot Nothing Then
                    mDruckEB2 = True
                End If
            End If
            If .EB3 IsNot Nothing Then mDruckEB3 = .EB3.Count > 0
        End With

        With New clsVvzPrintAssi(mDruckVvz, mDruckEB1, mDruckEB2, mDruckEB3, mVorgelesenVvz, mGezeigtVvz, mAusdruckSchuldner, mHinweis802, mBelehrungDrucken, mBescheinigungDrucken, mMerkblattDrucken, mSignieren)
            .Go(New GoParams(New ProgItem(1), Nothing, MDITypes.MDIChild, Nothing, wsIcons.eIcons.Drucker))

            If .Okay Then
                If mAlsPDF Then
                    ' PDF output keeps the stored tray.
                    mDevName = "PDF"
                Else
                    mDevName = .DevName
                    mSchacht = .Schacht
                End If
                mAnzahlDrucke = .AnzahlDrucke
                mDuplex = .Duplex
                mDruckVvz = .DruckVvz
                mDruckEB1 = .DruckEB1
                mDruckEB2 = .DruckEB2
                mDruckEB3 = .DruckEB3
                mVorgelesenVvz = .VorgelesenVvz
                mGezeigtVvz = .GezeigtVvz
                mAusdruckSchuldner = .AusdruckSchuldner
                mHinweis802 = .Hinweis802
                mBelehrungDrucken = .BelehrungDrucken
                mBescheinigungDrucken = .BescheinigungDrucken
                mMerkblattDrucken = .MerkblattText
                mSignieren = .Signieren

                ' schreiben
                BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex") = mDuplex
                BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Vorgelesen") = mVorgelesenVvz
                BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Gezeigt") = mGezeigtVvz
                BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "AusdruckSchuldner") = mAusdruckSchuldner
                BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Hinweis802") = mHinweis802
                BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Belehrung") = mBelehrungDrucken
                BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Bescheinigung") = mBescheinigungDrucken
                BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "MerkblattText") = mMerkblattDrucken
                BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Signieren") = mSignieren

                ' StarteDruck runs only for the four document sections; the certificate or the
                ' info letter alone does not start it.
                If (mDruckVvz OrElse mDruckEB1 OrElse mDruckEB2 OrElse mDruckEB3 OrElse mBescheinigungDrucken) OrElse mHinweis802 Then pDrucken = True
                If pDrucken Then
                    If mDruckVvz OrElse mDruckEB1 OrElse mDruckEB2 OrElse mDruckEB3 Then
                        StarteDruck()
                    End If
                End If
                ' When StarteDruck did not run, a document is still created, without a title.
                If mDrucker Is Nothing Then
                    mDrucker = New Druck(Assi, Nothing, mAnzahlDrucke, mPreview, mDokPath, Application.CompanyName, Anwender.Dienstbezeichnung & " " & Anwender.Name, mDevName, mSchacht, PaperKind.A4, 0, If(mDuplex, Duplex.Vertical, Duplex.Default), False)
                End If
                If mBescheinigungDrucken Then
                    ' The certificate takes its data straight from mDataVvz and prints through its
                    ' own class with the current printer and tray.
                    With New clsBescheinigungEV(mDevName, mSchacht, mDataVvz.OrtAbnahme, mDataVvz.DRNr, mDataVvz.Vornamen, mDataVvz.Nachname, mDataVvz.Strasse, mDataVvz.Ort, mDataVvz.Geburtsdatum, mDataVvz.Geburtsort, "Bescheinigung Vvz", mAkte?.DocPath, , mPreview)
                        .Go(New GoParams(New ProgItem(1)))
                    End With
                End If
                If mHinweis802 Then
                    ' The info letter receives the case's DocPath, collected at the start of this
                    ' method.
                    DruckeArtikel15Infoschreiben(Assi, mDevName, mSchacht, DRNr, mPreview)
                End If
            End If
        End With
        ' Preview applies to this run only.
        mPreview = False
    End Sub

    ''' <summary>
    ''' Keeps the help text in sync with the focused element, and refreshes the EB2 status text
    ''' first on the last page. The help control given by ThisIsHelp shows the focused element's
    ''' Infotext as RTF, or is cleared. Nothing changes when the help control itself has focus, or
    ''' when ThisIsHelp is 0 or beyond the element count.
    ''' </summary>
    Private Sub Assi_AssGotFocus(Page As Integer, Index As Integer) Handles Assi.AssGotFocus
        Dim Infotext As String = String.Empty

        With Assi
            If Page = .AnzahlSchritte Then UpdateEB2Info()
            If .ThisIsHelp <> Index AndAlso .ThisIsHelp > 0 AndAlso Not (.ThisIsHelp > .Elemente) Then
                ' Indexes are 1-based in the wizard and 0-based in the definition, hence Page − 1
                ' and Index − 1.
                If Page > 0 AndAlso Index > 0 Then Infotext = mThisAssi.AssiSteps(Page - 1).AssiData(Index - 1).Infotext
                If Len(Infotext) > 0 Then
                    .Text(.ThisIsHelp) = ConvertTextToRTF(Infotext)
                Else
                    .Text(.ThisIsHelp) = vbNullString
                End If
            End If
        End With
    End Sub

    Private Sub Assi_AssTerminate() Handles Assi.AssTerminate
        ' Drops the reference to the mirror window when the wizard ends.
        If mSpiegel IsNot Nothing Then mSpiegel = Nothing
    End Sub

    ''' <summary>
    ''' Handles list buttons on the main pages. BtnAction -1 opens the EB2 overview, with Target
    ''' naming the status text element. Otherwise Target is the 1-based index of the list element on
    ''' the same page: its property on mDataVvz is the list, and its Result is the selected row. Add
    ''' and Edit open the sub-assistant named by the button's Data, and Delete asks first.
    ''' Afterwards the grid is refilled or cleared, and the element named by the list's own Target
    ''' shows the item count.
    ''' </summary>
    Private Sub Assi_AssControlClick(Page As Integer, Index As Integer) Handles Assi.AssControlClick
        Dim Proz As String = String.Empty
        Dim Prop As String = String.Empty
        Dim Page_Minus_One As Integer
        Dim Index_Minus_One As Integer
        Dim TempDef As clsAssiDefinition
        Dim DType As Type
        Dim ThisResult As AssDataExt
        Dim ThisTarget As AssDataExt = Nothing
        Dim ThisList As IList = Nothing
        Dim Dummy As Object = Nothing
        Dim List_Index As Integer
        Dim Add As Boolean
        Dim Change As Boolean
        Dim Delete As Boolean
        Dim IsEB2 As Boolean

        If mThisAssi IsNot Nothing Then
            Page_Minus_One = Page - 1
            Index_Minus_One = Index - 1
            With mThisAssi
                If Page_Minus_One > -1 AndAlso Page_Minus_One < .AnzahlSchritte Then
                    ThisResult = .AssiSteps(Page_Minus_One).AssiData(Index_Minus_One)
                    If ThisResult IsNot Nothing Then
                        ' The EB2 button has no list target, so the list lookups are skipped for
                        ' it.
                        IsEB2 = (ThisResult.BtnAction = -1)
                        If Not IsEB2 Then
                            ThisTarget = .AssiSteps(Page_Minus_One).AssiData(ThisResult.Target - 1)
                            ThisList = CType(ReadProp(ThisTarget, mDataVvz, True), IList)
                            ' Result holds the 1-based row: "3" gives index 2, and an empty
                            ' selection gives -1, so Edit and Delete do nothing.
                            List_Index = IntVal(ThisTarget.Result) - 1
                        End If
                        ' BTN_AKTIONEN:
                        Select Case ThisResult.BtnAction
                            Case AssDataExt.eBtnAction.AddRecord
                                Add = True
                                Change = False

                            Case AssDataExt.eBtnAction.EditRecord
                                If ThisList IsNot Nothing Then
                                    If List_Index > -1 AndAlso List_Index < ThisList.Count Then
                                        If ThisList IsNot Nothing Then
                                            Change = True
                                            Add = False
                                            Dummy = ThisList.Item(List_Index)
                                        End If
                                    End If
                                End If

                            Case AssDataExt.eBtnAction.DeleteRecord
                                If ThisList IsNot Nothing Then
                                    If List_Index > -1 AndAlso List_Index < ThisList.Count Then
                                        If ThisList IsNot Nothing Then
                                            Delete = WSMsgBox("Möchten Sie den gewählten Datensatz Nr. " & CStr(List_Index + 1) & " wirklich löschen?", "Löschen", vbYesNo, TDStandardIcon.Question, vbDefaultButton2, Nothing) = TaskDialogResult.Yes
                                        End If
                                    End If
                                End If

                            Case -1 ' Ergänzungsblatt II
                                mIndexEB2Infotext = ThisResult.Target
                                StartEB2()
                        End Select
                        If Not IsEB2 Then
                            If Change OrElse Add Then
                                ' For Edit, the sub-assistant's fields come from the selected
                                ' item. For Add, Dummy is Nothing, so ReadProp returns Nothing and
                                ' the fields start empty.
                                Proz = CStr(ThisResult.Data)
                                If Len(CStr(ThisResult.Data)) > 0 Then
                                    TempDef = New clsAssiDefinition(CStr(ThisResult.Data))
                                    For I As Integer = 0 To TempDef.AnzahlSchritte - 1
                                        For Each D As AssDataExt In TempDef.AssiSteps(I).AssiData
                                            With D
                                                Prop = .XMLPropertyName
                                                If Len(Prop) > 0 Then
                                                    Select Case .TypeOfControl
                                                        Case assControlType.eDatengrid
                                                            .Data = FillListObjects(D, ReadProp(Prop, Dummy, Nothing))

                                                        Case assControlType.eComboBox
                                                            .Result2 = CStr(ReadProp(Prop, Dummy, Nothing))
                                                            ' The combo position is derived as in
                                                            ' Assi_AssLoadPage: 1-based, and 0 when the text is
                                                            ' not among the items.
                                                            .Result = CStr(Array.IndexOf(D.Data, .Result2) + 1)

                                                        Case assControlType.eCommandButton
                                                            .Result2 = CStr(ReadProp(Prop, Dummy, Nothing))
                                                            ' Daraus ergibt sich der Index des zu setzenden Buttons
                                                            .Result = CStr(ReadProp("Value" & Prop, Dummy, Nothing))

                                                        Case Else
                                                            .Result = CStr(ReadProp(Prop, Dummy, Nothing))
                                                    End Select
                                                End If
                                            End With
                                        Next
                                    Next

                                    ' With a selected row, the active object is that row's item;
                                    ' otherwise it is a fresh instance of the list's ClassName.
                                    ' Nested list buttons work on this object.
                                    If ThisList IsNot Nothing AndAlso List_Index > -1 Then
                                        mActiveDataObject = ThisList.Item(List_Index)
                                    Else
                                        DType = Type.GetType(ThisTarget.ClassName)
                                        mActiveDataObject = Activator.CreateInstance(DType)
                                    End If

                                    mAutosubs = New AutoAssi.AutoSubs
                                    mAutosubs.ShowAutoAssi(GoParams, TempDef, AutoAssi.AssiCreating.GetFormName(ThisTarget))
                                    ' Only a confirmed sub-assistant changes data. Edit writes its
                                    ' fields into the selected item. Add creates a new item of
                                    ' ClassName, fills it, appends it, and stores the list in
                                    ' mDataVvz again.
                                    If mAutosubs.Okay Then
                                        TempDef = mAutosubs.GetResult
                                        If Change Then
                                            If ThisList IsNot Nothing Then
                                                If List_Index > -1 AndAlso List_Index < ThisList.Count Then
                                                    ChangeAutosubData(ThisList.Item(List_Index), TempDef)
                                                End If
                                            End If
                                        Else
                                            DType = Type.GetType(ThisTarget.ClassName)
                                            If DType IsNot Nothing Then
                                                Dummy = Activator.CreateInstance(DType)
                                                If Dummy IsNot Nothing Then
                                                    ChangeAutosubData(Dummy, TempDef)
                                                    ThisList.Add(Dummy)
                                                    WriteProp(ThisTarget.XMLPropertyName, ThisList)
                                                End If
                                            End If
                                        End If
                                        ThisTarget.Data = FillListObjects(ThisTarget, ThisList)
                                        Change = False
                                        Add = False
                                    End If
                                    mActiveDataObject = Nothing
                                    mAutosubs = Nothing
                                End If
                            ElseIf Delete Then
                                ' Removes the confirmed row; an emptied list clears the grid
                                ' instead of refilling it.
                                ThisList.RemoveAt(List_Index)
                                If ThisList.Count > 0 Then
                                    ThisTarget.Data = FillListObjects(ThisTarget, ThisList)
                                Else
                                    Assi.ClearListControl(ThisTarget.Index)
                                End If
                            End If
                            ' The list element's own Target, when in range, shows the new item
                            ' count.
                            If ThisTarget IsNot Nothing Then
                                With ThisTarget
                                    If .Target > 0 AndAlso Not (.Target > Assi.Elemente) Then
                                        If ThisList IsNot Nothing Then
                                            Assi.Text(.Target) = ThisList.Count.ToString
                                        End If
                                    End If
                                End With
                            End If
                        End If
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Start des Druckes von EB1 und/oder EV
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StarteDruck()
        ' Builds the print document and prints the chosen sections on one Druck, in the order
        ' directory, EB1, EB2, EB3, with a cancellable progress dialog. The title comes from the
        ' first chosen section. Afterwards a preview is shown, the document is printed, or it is
        ' written as PDF to mDokPath. mDokPath falls back to the case's DocPath, and nothing is
        ' output when both are empty.
        Dim Titel As String = String.Empty
        Dim Zeile As Double
        Dim StrDate As String
        Dim AnzahlElemente As Integer
        Dim Start As Double

        Select Case True
            Case mDruckVvz
                Titel = "Vermögensverzeichnis" & " zu " & MachDRNr6st(mDataVvz.DRNr, False)

            Case mDruckEB1
                Titel = "Ergänzungsblatt I" & " zu " & MachDRNr6st(mDataVvz.DRNr, False)

            Case mDruckEB2
                Titel = "Ergänzungsblatt II" & " zu " & MachDRNr6st(mDataVvz.DRNr, False)

            Case mDruckEB3
                Titel = "Ergänzungsblatt III" & " zu " & MachDRNr6st(mDataVvz.DRNr, False)

        End Select

        mDrucker = New Druck(Assi,
                             Titel,
                             mAnzahlDrucke,
                             mPreview,
                             mDokPath,
                             Application.CompanyName,
                             Anwender.Dienstbezeichnung & " " & Anwender.Name,
                             mDevName,
                             mSchacht,
                             PaperKind.A4,
                             0,
                             If(mDuplex, Duplex.Vertical, Duplex.Default),
                             False)

        ' Every run starts on page 1 at y 15 with font size 10.
        Zeile = StartZeile
        mSize = 10
        mSeite = 1

        mInfo = New clsProgress()
        With mInfo
            .Caption = "Vermögensverzeichnis drucken"
            .InfoText = "Ich starte den Druck"
            .Go(GoParams, clsProgress.ProgressDialogTyp.ProgressBarMarquee, Nothing, Nothing, 0, True, Nothing)
        End With

        ' A cancel from an earlier run must not stop this one.
        mBreak = False
        ' Vvz drucken
        If mDruckVvz Then
            With mDrucker
                StrDate = mDataVvz.DatumAbnahme
                If Len(StrDate) > 0 Then
                    StrDate = DateTo8(StrDate)
                End If

                ' LinieMM takes y1, x1, y2, x2. With Zeile at 15, the header frame spans y 10 to
                ' 38 mm and x 19 to 195 mm, and the two separators at x 99 and 139 run from y 10
                ' to 27 mm.
                .LinieMM(Zeile - ZAB, 19, Zeile + LR + 3, RR, True, DashStyle.Solid, 20)

                .LinieMM(Zeile - ZAB, 99, Zeile + 10 + 2, 99, 10)
                .LinieMM(Zeile - ZAB, 139, Zeile + 10 + 2, 139, 10)

                .mm(Zeile, LR, "Anlage zur Niederschrift d.", mSize)

                .mm(Zeile, 70 + 30, "vom " & StrDate, mSize)

                .mm(Zeile, 140, "Geschäftsnummer", mSize)

                Zeile += 5

                .mm(Zeile, LR, Anwender.Dienstbezeichnung, mSize)

                .mm(Zeile, 140, "DR-II " & MachDRNr6st(mDataVvz.DRNr, True), mSize, Druck.eWSDruckKonstantenVB6.wsFett)
                Zeile += 5
                .mm(Zeile, LR, Anwender.Name, mSize)

                Zeile += 2

                .LinieMM(Zeile, 19, Zeile, RR, False, DashStyle.Solid, 10)

                Zeile += 5
                .mm(Zeile, LR, "beim " & Anwender.AG(Nothing).Name1)
                Zeile += 5

                If Len(mDataVvz.WeitereDRNrn) > 0 Then
                    StrDate = mDataVvz.WeitereDRNrn
                Else
                    StrDate = vbNullString
                End If
                .mm(Zeile, LR, "Weitere DR-Nummern: " & StrDate, mSize)
                Zeile += 10
                .mm(Zeile, LR, "Vermögensverzeichnis", 16, Druck.eWSDruckKonstantenVB6.wsFett)
                Zeile += 5
                .mm(Zeile, LR, "des/der", mSize, Druck.eWSDruckKonstantenVB6.wsFett)
                Zeile += 2
                .LinieMM(Zeile, 19, Zeile, 196, False, 30)
                Start = Zeile
                AnzahlElemente = mThisAssi.AnzahlSchritte - 1
                ' The rows of the directory continue below the heading, and PrintData advances
                ' Zeile.
                PrintData(mThisAssi, mDataVvz, Zeile)
            End With
        End If
        If mDruckEB1 AndAlso Not mBreak Then
            If mDataVvz.EB1 IsNot Nothing AndAlso mDataVvz.EB1.Count > 0 Then
                PrintEB1undEB3(False)
            End If
        End If
        If mDruckEB2 AndAlso Not mBreak Then
            If mDataVvz.EB2 IsNot Nothing Then
                If mDataVvz.EB2.AbschnitteA.Count > 0 OrElse mDataVvz.EB2.AbschnittB IsNot Nothing Then
                    ' EB2 goes onto the same document, continues the page count and reports to the
                    ' same progress dialog.
                    With New clsVermoegenEB
                        .DruckDRNr = mAkte.SchoenDRNr(False)
                        .DruckeStrich = True
                        .JuristischePerson = True
                        .DruckEB2(mDataVvz.EB2, mDrucker, mDataVvz.Schuldner, Nothing, False, mSeite, mInfo)
                    End With
                End If
            End If
        End If
        If mDruckEB3 AndAlso Not mBreak Then
            If mDataVvz.EB3 IsNot Nothing AndAlso mDataVvz.EB3.Count > 0 Then
                PrintEB1undEB3(True)
            End If
        End If

        If mInfo IsNot Nothing Then

            mInfo.Close()

            mInfo.Dispose()
        End If

        mInfo = Nothing

        ' Preview always goes through Print; only a real run chooses between PDF and printer.
        If Not mPreview Then
            If mAlsPDF Then
                If Len(mDokPath) = 0 Then
                    If mAkte IsNot Nothing Then
                        mDokPath = mAkte.DocPath
                    End If
                End If
                If Len(mDokPath) > 0 Then
                    mDrucker.PrintToPDF(mDokPath, False)
                End If
            Else
                mDrucker.Print((mPreview), -1)
            End If
        Else
            mDrucker.Print(mPreview, -1)
        End If
    End Sub

    ''' <summary>
    ''' Prints one definition's elements as rows, reading values from ThisDataObj. Each element with
    ''' an XMLPropertyName becomes a question-and-answer row, a checkbox or a yes/no row; with a
    ''' ClassName it becomes a list via PrintListe unless printed separately. Help controls print
    ''' their Printtext as a large heading. An element with NextIsRight prints in the left half, 88
    ''' mm wide, and the next element starts at MITTE on the same row: a left element at y 100 makes
    ''' the next one start at y 100, x 105.
    ''' </summary>
    Private Sub PrintData(ThisAssi As clsAssiDefinition, ThisDataObj As Object, ByRef Zeile As Double)
        Dim Itm As AssDataExt
        Dim S As Integer
        Dim AnzElemente As Integer
        Dim PrintInfo As String = String.Empty
        Dim PropValue As Object
        Dim StrID As String
        Dim VarNotReplaced As Boolean
        Dim NoVarString As String = String.Empty
        Dim ValueString As String = String.Empty
        Dim missStartPosition As Double
        Dim Startposition As Double
        Dim hasRight As Boolean
        Dim control As assControlType
        Dim type_of_object As String
        Dim breite As Integer
        Dim schreiben As Boolean

        mRestplatz = 0.0#
        hasRight = False

        ' Cancellation is checked once per step, so the current step still finishes.
        For I As Integer = 0 To ThisAssi.AnzahlSchritte - 1
            If mBreak Then Return
            With ThisAssi.AssiSteps(I)
                AnzElemente = .Elemente - 1
                For S = 0 To AnzElemente
                    Itm = .AssiData(S)
                    If Itm IsNot Nothing Then
                        breite = 173
                        Startposition = LR
                        With Itm
                            If Not .UseAsHelpControl Then
                                schreiben = True
                                control = .TypeOfControl
                                StrID = .XMLPropertyName
                                type_of_object = .ClassName
                                If Len(StrID) > 0 Then
                                    If .NextIsRight Then
                                        missStartPosition = Zeile
                                        hasRight = True
                                        breite = 88
                                    Else
                                        If hasRight Then
                                            Zeile = missStartPosition
                                            Startposition = MITTE
                                            hasRight = False
                                        End If
                                    End If
                                    NoVarString = vbNullString
                                    ValueString = vbNullString
                                    If Len(type_of_object) = 0 Then
                                        If Len(.Printtext) > 0 Then
                                            PrintInfo = ReplaceVvzVar(Itm, ThisDataObj, I, VarNotReplaced)
                                            NoVarString = ("~f" & PrintInfo & "~f")

                                            If ThisDataObj IsNot Nothing Then
                                                ' ReadProp in element mode copies the property into
                                                ' the element's Result or Result2, and the branches
                                                ' below read those fields. This is how EB1 and EB3
                                                ' items get their values printed.
                                                If UseResult2(Itm) Then
                                                    PropValue = CStr(ReadProp(Itm, ThisDataObj))
                                                Else
                                                    PropValue = CStr(ReadProp(Itm, ThisDataObj))
                                                End If
                                            End If
                                            Select Case control
                                                Case assControlType.eComboBox, assControlType.eListBox
                                                    ValueString = .Result2
                                                Case assControlType.eCommandButton
                                                    schreiben = False
                                                    ValueString = .Result2
                                                    ' Yes/no elements print their Ankreuzfrage boxes,
                                                    ' crossed according to the stored option, and draw
                                                    ' their own row.
                                                    Zeile = PrintQuestion(Zeile, Nothing, NoVarString, ValueString,
                                                      .Ankreuzfrage, CType(IntVal(.Result), wsVvzYesNo.eVvzOption), LR, breite, LR, breite, LR,
                                                      False, .LineBelow, True)
                                                Case assControlType.eChkBox
                                                    schreiben = False
                                                    Zeile += 5
                                                    ' Check boxes print PrintInfo beside a 3 mm box,
                                                    ' crossed when Result is non-zero.
                                                    PrintCheckbox(Zeile, LR, 3,
                                                                  PrintInfo,
                                                                  mSize, Druck.eWSDruckKonstantenVB6.wsFett,
                                                                  IntVal(.Result) <> 0, .LineBelow)
                                                Case assControlType.eOptionButton
                                                    ' When a placeholder was replaced, the option text
                                                    ' is already in the question, so no separate answer
                                                    ' is printed. Otherwise Result2, or the caption text
                                                    ' for the selected option, is used.
                                                    If Not VarNotReplaced Then
                                                        ValueString = .Result2
                                                        If Len(ValueString) = 0 Then
                                                            ValueString = FindOptTExt(.Caption, IntVal(.Result))
                                                        End If
                                                    End If

                                                Case assControlType.eMehrzeiligesTextfeld
                                                    Select Case Itm.Typ
                                                        ' Numbers print blank when they are 0, and amounts
                                                        ' use the element's Decimals. Other multi-line text
                                                        ' is formatted with Curr_Digits only when it is
                                                        ' numeric and the element uses that many decimals.
                                                        Case eEditfieldTypen.typZIFFERN
                                                            If Not VarNotReplaced Then
                                                                If Not (IntVal(.Result) = 0) Then
                                                                    ValueString = .Result
                                                                Else
                                                                    ValueString = vbNullString
                                                                End If
                                                            End If
                                                            ' Bei Währung
                                                        Case eEditfieldTypen.typWERT
                                                            If Not VarNotReplaced Then
                                                                If WSVal(.Result) <> 0.0# Then
                                                                    ValueString = WSStr(WSVal(.Result), Itm.Decimals, True, True)
                                                                Else
                                                                    ValueString = vbNullString
                                                                End If
                                                            End If
                                                        Case Else
                                                            If Not VarNotReplaced Then
                                                                If .Decimals = Curr_Digits Then
                                                                    If IsNumeric(.Result) Then
                                                                        ValueString = WSStr(WSVal(.Result), Curr_Digits, True, True)
                                                                    Else
                                                                        ValueString = .Result
                                                                    End If
                                                                Else
                                                                    ValueString = .Result
                                                                End If
                                                            Else
                                                                ValueString = vbNullString
                                                            End If
                                                    End Select
                                                Case Else
                                                    ValueString = .Result
                                            End Select
                                            If schreiben Then
                                                Zeile = PrintQuestion(Zeile, Nothing, NoVarString, ValueString,
                                                                      Nothing, wsVvzYesNo.eVvzOption.optKein, Startposition, breite, Startposition, breite, SP_YESNO + 1,
                                                                      False, .LineBelow, True)
                                            End If
                                        End If
                                    Else
                                        If Not .SeparatePrinting Then
                                            Zeile += 5
                                            ' PrintListe takes the list itself through ReadProp's
                                            ' object mode; the 5 mm added here is taken back at
                                            ' its start.
                                            Zeile = PrintListe(Zeile, breite, ReadProp(Itm, ThisDataObj, True), .Printtext, .EmbeddedAssi)
                                        End If
                                    End If
                                End If
                            Else
                                ' Help-control rows print the text alone in large type, without
                                ' vertical lines.
                                StrID = .Printtext
                                If Len(StrID) > 0 Then
                                    Zeile = PrintQuestion(Zeile, Nothing, StrID, Nothing, Nothing,
                                                          wsVvzYesNo.eVvzOption.optKein, Startposition, breite, Startposition, breite, SP_YESNO + 1,
                                                          False, .LineBelow, False, 0, False, False, 0, True)
                                End If
                            End If
                        End With
                    End If
                Next
            End With
        Next
    End Sub

    ''' <summary>
    ''' Druckt EB1 oder EB3
    ''' </summary>
    ''' <param name="IstEB3"></param>
    ''' <remarks></remarks>
    Private Sub PrintEB1undEB3(IstEB3 As Boolean)
        ' Prints each EB1 or EB3 item on its own page, using definition "VvzEB1" or "VvzEB3". Each
        ' item closes the current page through NeueSeite, so two items give at least two new
        ' pages. PrintData fills the element values from the item.
        Dim EB1Data As clsAssiDefinition
        Dim CName As String
        Dim Y As Double
        Dim paEB13Count As Integer
        Dim ICHZÄHL As Integer

        If mDrucker IsNot Nothing Then
            CName = "VvzEB"
            If IstEB3 Then
                CName &= "3"
                paEB13Count = mDataVvz.EB3.Count - 1
            Else
                CName &= "1"
                paEB13Count = mDataVvz.EB1.Count - 1
            End If
            EB1Data = New clsAssiDefinition(CName)
            If EB1Data IsNot Nothing Then
                For ICHZÄHL = 0 To paEB13Count
                    ' Neue Seite
                    Y = StartZeile
                    NeueSeite(Y)
                    ' Hline
                    mDrucker.LinieMM(Y, 19, Y, 196, False, DashStyle.Solid, 10)
                    If IstEB3 Then
                        PrintData(EB1Data, mDataVvz.EB3(ICHZÄHL), Y)
                    Else
                        PrintData(EB1Data, mDataVvz.EB1(ICHZÄHL), Y)
                    End If
                Next
            End If

        End If


    End Sub
    ''' <summary>
    ''' Ersetzt die Variablen in Print- und Infotext
    ''' </summary>
    ''' <param name="ThisAssdata"></param>
    ''' <param name="DataObj"></param>
    ''' <param name="VarReplaced"></param>
    ''' <returns>Neuer Text</returns>
    ''' <remarks>
    ''' VarReplaced: Wurde für irgendeine Variable <br/>
    ''' eine DefinitionsVariable (KorrekturAktiv etc.) eingesetzt?
    ''' </remarks>
    Private Function ReplaceVvzVar(ThisAssdata As AssDataExt, DataObj As Object, Page As Integer, ByRef VarReplaced As Boolean) As String
        ' Replaces the first «name» placeholder in the element's Printtext. Option buttons insert
        ' the text of the selected option, other controls insert the data object's property of
        ' that name, and an empty value becomes "_____". For example, "Beruf: «Beruf»" with no
        ' Beruf gives "Beruf: _____". VarReplaced is True whenever a placeholder pair was found,
        ' and without Printtext the result is empty.
        Dim I As Integer
        Dim Z As Integer
        Dim S1 As String
        Dim S2 As String = String.Empty

        ReplaceVvzVar = String.Empty
        If ThisAssdata IsNot Nothing Then

            With ThisAssdata
                VarReplaced = False

                If Len(.Printtext) > 0 Then
                    ReplaceVvzVar = .Printtext
                    I = InStr(.Printtext, "«")
                    If I > 0 Then
                        Z = InStr(.Printtext, "»")
                        If Z > 0 Then
                            S1 = Mid(.Printtext, I + 1, Z - I - 1)
                            Select Case ThisAssdata.TypeOfControl
                                Case assControlType.eOptionButton
                                    S2 = FindOptTExt(.Caption, IntVal(.Result))
                                Case Else
                                    S2 = CStr(ReadProp(S1, DataObj, Nothing))
                            End Select
                            If Len(S2) = 0 Then
                                S2 = "_____"
                            End If
                            VarReplaced = True
                            ReplaceVvzVar = Replace(.Printtext, "«" & S1 & "»", S2)
                        End If
                    End If
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Findet den Text der Option mit dem angegebenen Index
    ''' </summary>
    ''' <param name="OptText"></param>
    ''' <param name="Index"></param>
    ''' <returns></returns>
    Private Function FindOptTExt(OptText As String, Index As Integer) As String
        ' Returns the option text at a 1-based index from a caption of the form
        ' "prefix~opt1|opt2", with "&" removed; the prefix is optional. For example,
        ' "Frage~&Ja|&Nein" with Index 2 gives "Nein". An index of 0 or past the end gives an
        ' empty string.
        Dim StrOpt() As String
        Dim D As Integer

        FindOptTExt = String.Empty
        If Len(OptText) > 0 Then
            D = InStr(OptText, "~")
            If D > 0 Then
                StrOpt = Split(Mid(OptText, D + 1), "|")
            Else
                StrOpt = Split(OptText, "|")
            End If
            If Not (Index - 1 < 0 OrElse Index - 1 > UBound(StrOpt)) Then
                FindOptTExt = Replace(StrOpt(Index - 1), "&", vbNullString)
            End If
        End If
    End Function

    ''' <summary>
    ''' Prints the items of a list as numbered rows and returns the next y. The first help-control
    ''' element with ItemData in EmbeddedAssi defines the columns as "Caption@Property[:I|:D|:W]"
    ''' parts. Each item becomes one text, such as "1. Art: Konto, Betrag: …", with ":I" giving
    ''' IBAN, ":D" date and ":W" currency formatting. PrintText heads only the first row, and the
    ''' bottom line is drawn only after the last. An empty list prints just the heading.
    ''' </summary>
    Private Function PrintListe(Zeile As Double, Breite As Double, ListObj As Object, PrintText As String, EmbeddedAssi As String) As Double
        Dim I As Integer, J As Integer, P As Integer
        Dim MinX As Integer = -1, MaxX As Integer = -1
        Dim Anz As Integer
        Dim ListObjects As System.Collections.IList
        Dim S As String
        Dim StrVal As String
        Dim ThisAssi As clsAssiDefinition
        Dim StrSplit() As String = Nothing
        Dim StrCpt() As String = Nothing
        Dim X As Boolean
        Dim bDatum As Boolean, bWaehrung As Boolean, bIBAN As Boolean
        Dim StrTemp As String = String.Empty
        Dim PropType As Type = Nothing

        If mDrucker IsNot Nothing Then
            If ListObj IsNot Nothing Then
                ListObjects = CType(ListObj, IList)
                Anz = ListObjects.Count - 1
                If Anz >= 0 Then
                    ThisAssi = New clsAssiDefinition(EmbeddedAssi)
                    If ThisAssi IsNot Nothing Then
                        With ThisAssi
                            X = False
                            ' Takes back the 5 mm that PrintData adds before calling.
                            Zeile -= 5
                            For I = 0 To Anz
                                If MinX < 0 Then
                                    MinX = .AssiSteps.Count - 1
                                End If
                                StrTemp = vbNullString
                                ' igitt..
                                If I > 0 Then
                                    PrintText = vbNullString
                                End If
                                If Not X Then   ' Schauen wo wir eine Mütze finden
                                    For J = 0 To MinX
                                        With .AssiSteps(J)
                                            MaxX = .AssiData.Count - 1
                                            X = False
                                            For P = 0 To MaxX
                                                With .AssiData(P)
                                                    If .UseAsHelpControl Then
                                                        If Len(.ItemData) > 0 Then StrSplit = Split(.ItemData, "|")
                                                    End If
                                                End With
                                                If IsBound(StrSplit) Then
                                                    X = True
                                                    Exit For
                                                End If
                                            Next
                                        End With
                                        If X Then Exit For
                                    Next
                                End If
                                ' Captions are split off on the first item only and reused for all
                                ' later items.
                                If I = 0 Then
                                    If X Then
                                        ReDim StrCpt(UBound(StrSplit))
                                        For J = 0 To UBound(StrSplit)
                                            ' A part "Caption@Property" is split once into caption
                                            ' and property name; a part without "@" has no
                                            ' caption.
                                            P = InStr(StrSplit(J), "@")
                                            If P > 0 Then
                                                StrCpt(J) = Left(StrSplit(J), P - 1)
                                                StrSplit(J) = Mid(StrSplit(J), P + 1)
                                            End If
                                        Next
                                    End If
                                End If
                                For J = 0 To UBound(StrSplit)
                                    StrVal = StrSplit(J)

                                    ' Ich arbeite erstmal mit IBAN ohne Länderzeichen, egal ob DEF oder BREV
                                    P = InStr(StrVal, ":I")
                                    If P > 0 Then StrVal = Left(StrVal, P - 1)
                                    bIBAN = P > 0

                                    P = InStr(StrVal, ":D")
                                    If P > 0 Then StrVal = Left(StrVal, P - 1)
                                    bDatum = P > 0
                                    P = InStr(StrVal, ":W")
                                    If P > 0 Then StrVal = Left(StrVal, P - 1)
                                    bWaehrung = P > 0

                                    S = CStr(ReadProp(StrVal, ListObjects.Item(I), PropType))
                                    If Len(S) > 0 Then
                                        ' A Boolean prints no value: False inserts "k" at %1 of
                                        ' its caption, and True leaves the caption as it is.
                                        Select Case (PropType.Name)
                                            Case "Boolean"
                                                If Not CBool(S) Then
                                                    InsertMsg(StrCpt(J), 1, "k")
                                                End If
                                                S = vbNullString
                                        End Select
                                        If bDatum Then
                                            S = DateTo8(S)
                                        End If
                                        If bWaehrung Then
                                            If IsNumeric(S) Then
                                                S = WSStr(WSVal(S), 2, True, True)
                                            End If
                                        End If
                                        If bIBAN Then
                                            If IsNumeric(Mid(S, 3)) Then
                                                S = PrintFriendlyIBAN(S)
                                            End If
                                        End If
                                        ' The first value of a row starts with the row number;
                                        ' later values start with ", ".
                                        If Len(StrTemp) > 0 Then
                                            If Len(StrCpt(J)) > 0 Then
                                                S = ", ~f" & StrCpt(J) & "~f: " & S
                                            Else
                                                S = ", " & S
                                            End If
                                        Else
                                            If Len(StrCpt(J)) > 0 Then
                                                S = "~f" & CStr(I + 1) & ". " & StrCpt(J) & "~f: " & S
                                            Else
                                                S = "~f" & CStr(I + 1) & ".~f " & S
                                            End If
                                        End If
                                        StrTemp &= S
                                    End If
                                Next
                                If X AndAlso Len(StrTemp) > 0 Then
                                    ' Answer text is indented 5 mm under the heading column.
                                    Zeile = PrintQuestion(Zeile, Nothing, If(I = 0, "~f" & PrintText & "~f", Nothing), StrTemp,
                                                          Nothing, wsVvzYesNo.eVvzOption.optKein, LR, Breite, LR + 5, Breite - 5, SP_YESNO + 1,
                                                          False, I = Anz, True)
                                End If
                            Next
                        End With
                    End If
                Else
                    Zeile -= 5
                    Zeile = PrintQuestion(Zeile, Nothing, "~f" & PrintText & "~f", Nothing,
                                          Nothing, wsVvzYesNo.eVvzOption.optKein, LR, Breite, SP_YESNO + 1, 108, SP_YESNO + 1,
                                          False, True, False)

                End If
            End If
        End If

        PrintListe = Zeile
    End Function
    ''' <summary>
    ''' Drucken eines Kommentieren Textes und evtl. einer Antwort
    ''' </summary>
    ''' <param name="Zeile">Beginn in Zeile</param>
    ''' <param name="Nummer">Nummerierung</param>
    ''' <param name="Question">Frage/Text</param>
    ''' <param name="Answer">Antwort</param>
    ''' <param name="AnkreuzText">Text fuer Ja/Nein/Kreuzchen</param>
    ''' <param name="Kreuzchen">Kreuzchen element der Enumeration</param>
    ''' <param name="LeftPosQuestion">Beginn Spalte Frage</param>
    ''' <param name="BreiteQuestion">Breite Spalte Frage</param>
    ''' <param name="LeftPosAnswer">Beginn Spalte Antwort</param>
    ''' <param name="BreiteAnswer">Breite Spalte Antwort</param>
    ''' <param name="LeftPosAnkreuz">Beginn Kreuzfeld</param>
    ''' <param name="VerticalMiddleLine">Soll es eine mittlere Vertikale Linie geben</param>
    ''' <param name="HorLine">Soll die untere horizonale Linie gedruckt werden</param>
    ''' <param name="AnswerBelowQuestion">Soll die Antwort unter der Frage kommen</param>
    ''' <param name="MinHeight">Ist die Antwort evtl niedriger als Minheight wird auf Minheight gesetzt (sonst wird Minheigth ignoriert)</param>
    ''' <param name="YesNo_Answer_Sameline">Setzt ja nein... und die antwort in eine Zeile</param>
    ''' <param name="NoVerticalLines">Im jeden Fall keine Vertikalen Linien</param>
    ''' <param name="OffsetVLine">um wieviel soll der Startpunkt für die vertikalen Linien verschoben werden</param>
    ''' <returns>Position der letzten Gedruckten Zeile</returns>
    ''' <remarks>VerticalMiddleLine macht keinen Sinn, wenn NoVerticalLines True ist</remarks>

    Private Function PrintQuestion(Zeile As Double, Nummer As String, Question As String, Answer As String, AnkreuzText As String, Kreuzchen As wsVvzYesNo.eVvzOption,
                                   Optional LeftPosQuestion As Double = SP1, Optional BreiteQuestion As Double = ((SP1 - 16)),
                                   Optional LeftPosAnswer As Double = SP_YESNO + 1, Optional BreiteAnswer As Double = 108,
                                   Optional LeftPosAnkreuz As Double = (SP1 + 36), Optional VerticalMiddleLine As Boolean = True,
                                   Optional HorLine As Boolean = True, Optional AnswerBelowQuestion As Boolean = False,
                                   Optional MinHeight As Integer = 0, Optional YesNo_Answer_Sameline As Boolean = False,
                                   Optional NoVerticalLines As Boolean = False, Optional OffsetVLine As Integer = 0,
                                   Optional GrossSchrift As Boolean = False) As Double
        ' Prints a question in the left column and an optional answer, draws the row's frame and
        ' returns the y below it. A first PrintRTF pass over the question checks fit: a non-zero
        ' return or a height above mRestplatz starts a new page before anything is output. Answers
        ' longer than the page continue on new pages, each closed with its vertical lines and
        ' bottom line. Afterwards mRestplatz is recomputed from the row's bottom, and when less
        ' than one text line remains a new page is started at once.
        Dim Spalte2 As Integer
        Dim Hoehe2 As Double
        Dim Hoehe4 As Double
        Dim Hoehe As Double
        Dim SDummy() As String
        Dim PrintRtf As String
        Dim AnswerString As String
        Dim Vstrich As Double
        Dim TempPos As Integer
        Dim TempHoehe2 As Double
        Dim Offset As Integer
        Dim A As Font = Nothing

        If mDrucker Is Nothing Then Return 0

        ' AnkreuzText "Nein|Ja, und zwar" gives two parts and thus the two boxes; fewer parts
        ' print none.
        SDummy = Split(AnkreuzText, "|")
        If GrossSchrift Then
            A = New Font(mDrucker.Font.FontFamily, 14, FontStyle.Bold)
        End If
        PrintRtf = ConvertTextToRTF(Question, A)

        With mDrucker
            ' Measured once per instance; for example, a 4 mm line sets r to 276.
            If mTextHeight = 0 Then
                mTextHeight = .TextHeight("A")
                r = MAXZEILE - mTextHeight
            End If
            Vstrich = Zeile
            Zeile += 1
            Spalte2 = 0
            ' After a reset to 0, entering at 100 with a 4 mm line height gives 280 − 4 − 101 =
            ' 175 mm.
            If mRestplatz = 0 Then
                mRestplatz = MAXZEILE - mTextHeight - Zeile
            End If
            Hoehe2 = mRestplatz
            If Len(Question) > 0 Then
                Spalte2 = .PrintRTF(PrintRtf, LeftPosQuestion, Zeile, (BreiteQuestion - 2), Hoehe2, Spalte2, False, False)
            Else
                Hoehe2 = 0
            End If
            If AnswerBelowQuestion Then
                .PrintRTF(ConvertTextToRTF(Answer), LeftPosAnswer, (Zeile + TempHoehe2), BreiteAnswer, Hoehe4, TempPos, False, False)
                If (Hoehe2 + Hoehe4 + 2) > mRestplatz Then mRestplatz = 0
            End If
            ' After NeueSeite, Zeile is 20, so the frame starts at 15 and the text at 21.
            If (Spalte2 > 0) OrElse (Hoehe2 > mRestplatz) Then
                NeueSeite(Zeile)
                mRestplatz = (MAXZEILE - mTextHeight) - Zeile
                Vstrich = Zeile - 5
                Zeile += 1
            End If

            If Len(Nummer) > 0 Then
                .PrintRTF(ConvertTextToRTF("~f" & Nummer & "~f"), LR + 1, Zeile, 12, r, TempPos)
            End If

            Hoehe2 = mRestplatz
            If Len(Question) > 0 Then
                .PrintRTF(PrintRtf, LeftPosQuestion, Zeile, BreiteQuestion, Hoehe2, 0, True, False)
            Else
                Hoehe2 = 0
            End If
            If SDummy IsNot Nothing Then
                If UBound(SDummy) >= 1 Then
                    ' Boxes left of the middle line go below the question text; boxes at or to the
                    ' right of it go on the question's first line.
                    If LeftPosAnkreuz < SP_YESNO Then ' Bei Mittenkreuz kein Zeilenumbruch einfügen
                        Offset = CInt(Hoehe2)
                    Else
                        Offset = 0
                    End If
                    PrintNein_Ja_und_zwar(Zeile + Offset, SDummy(0), SDummy(1), LeftPosAnkreuz, Kreuzchen)
                End If
            End If
            If AnswerBelowQuestion Then
                TempHoehe2 = Hoehe2
                If Offset > 0 Then TempHoehe2 += mTextHeight
            End If
            If YesNo_Answer_Sameline Then
                TempHoehe2 = Hoehe2 - 2
            End If

            If Len(Answer) > 0 Then
                AnswerString = ConvertTextToRTF(Answer)
                ' With boxes present, the answer moves one line down, below them.
                If Len(AnkreuzText) > 0 Then
                    Zeile += mTextHeight
                End If
                If Len(Answer) > 0 Then
                    TempPos = 0
                    Do
                        Hoehe4 = mRestplatz
                        ' PrintRTF returns where it stopped. A non-zero value means the answer did
                        ' not fit, so the page is closed with its lines and printing resumes from
                        ' that position on a new page.
                        TempPos = .PrintRTF(AnswerString, LeftPosAnswer, (Zeile + TempHoehe2), BreiteAnswer, Hoehe4, TempPos, True, False)
                        If TempPos > 0 Then
                            ' Vline weil neue Seite
                            PrintVLines(Vstrich + OffsetVLine, Zeile + TempHoehe2 + Hoehe4, True, VerticalMiddleLine)
                            If HorLine Then
                                PrintHLine(Zeile + TempHoehe2 + Hoehe4)
                            End If
                            NeueSeite(Zeile)
                            Vstrich = Zeile
                            Zeile -= 5
                            Zeile += 1
                            Hoehe2 = 0
                            mRestplatz = MAXZEILE - mTextHeight - Zeile
                            Hoehe4 = mRestplatz
                            TempHoehe2 = 0
                            If Len(Nummer) > 0 Then
                                .PrintRTF(ConvertTextToRTF("~f" & Nummer & "~f"), LR + 1, Zeile, 12,
                                          r, TempPos)
                            End If
                        End If
                    Loop While TempPos > 0
                End If
            Else
                Hoehe4 = mTextHeight ' Minimum
            End If
            ' Row height is the taller of question and answer plus 1 mm, and at least MinHeight
            ' above the answer offset; HorLine adds another 1 mm.
            Hoehe = If(Hoehe4 > Hoehe2, Hoehe4, Hoehe2) + 1
            If MinHeight - TempHoehe2 > Hoehe Then Hoehe = MinHeight - TempHoehe2
            If YesNo_Answer_Sameline Then
                If Hoehe4 > IntVal(mTextHeight) Then
                    TempHoehe2 = Hoehe4
                Else
                    TempHoehe2 = 0
                End If
            End If
            If HorLine Then
                Hoehe += 1
                PrintHLine(Zeile + TempHoehe2 + Hoehe)
            End If

            ' For example, a row ending at 274 with 4 mm lines leaves 280 − 274 − 4 = 2 mm, less
            ' than a line, so the next row starts on a new page.
            mRestplatz = MAXZEILE - Zeile - TempHoehe2 - Hoehe - mTextHeight
            If Not NoVerticalLines Then
                PrintVLines(Vstrich + OffsetVLine, Zeile + TempHoehe2 + Hoehe, True, VerticalMiddleLine)
            End If
            If mRestplatz < mTextHeight Then
                NeueSeite(Zeile)
                Zeile -= 5
                mRestplatz = MAXZEILE - mTextHeight - Zeile
                TempHoehe2 = 0
                Hoehe = 0
                Zeile += 1
            End If
        End With
        Return Zeile + TempHoehe2 + Hoehe
    End Function

    ''' <summary>
    ''' Draws the row's vertical lines at x 19, SP_YESNO and 196 between the two y values. The MITTE
    ''' parameter controls the middle line and hides the constant of the same name.
    ''' </summary>
    Private Sub PrintVLines(StartZeile As Double, EndZeile As Double, Optional Links As Boolean = True, Optional MITTE As Boolean = True, Optional Rechts As Boolean = True)
        If mDrucker IsNot Nothing Then
            With mDrucker
                If Links Then .LinieMM(StartZeile, 19, EndZeile, 19, False, DashStyle.Solid, 10)
                If MITTE Then .LinieMM(StartZeile, SP_YESNO, EndZeile, SP_YESNO, False, DashStyle.Solid, 10)
                If Rechts Then .LinieMM(StartZeile, 196, EndZeile, 196, False, DashStyle.Solid, 10)
            End With
        End If
    End Sub

    Private Sub NeueSeite(ByRef Zeile As Double)
        Dim DRNr As String
        Dim tString As String

        DRNr = String.Empty
        If mDrucker IsNot Nothing Then
            If mAkte IsNot Nothing Then
                DRNr = mAkte.SchoenDRNr(False)
            End If
            With mDrucker
                CopyRightDruck(mDrucker, False, 265, Nothing, True, 13.0#)
                If mSeite = 1 Then
                    .mm(283, RR, DRNr & " - " & "Seite " & CStr(mSeite), mSize - 3, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                Else
                    tString = DRNr & " - " & "Seite " & CStr(mSeite)
                    .mm(14.5, RR, tString, mSize - 3, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                End If

                mSeite += 1
                If mInfo IsNot Nothing Then
                    mInfo.InfoText = "Ich bearbeite die Seite " & CStr(mSeite) & " des Vermögensverzeichnisses."
                End If
                .AddPage(.CurrentPage.PaperSize, 0)
                Zeile = StartZeile
                PrintHLine(Zeile)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws the "no" and "yes" boxes, 3 mm square, one text line below Zeile, and crosses the one
    ''' matching Kreuzchen; any other option draws no cross. The yes box sits 25 mm to the right of
    ''' the no box, moved further by the width of NeinText when it does not contain "NEIN". For
    ''' example, Links 86 with "Nein" gives boxes at x 86–89 and 111–114.
    ''' </summary>
    Private Sub PrintNein_Ja_und_zwar(Zeile As Double, NeinText As String, JaText As String, Links As Double, Kreuzchen As wsVvzYesNo.eVvzOption)
        Dim X As Double = 0
        Dim Str As String = String.Empty

        Zeile += mTextHeight
        If mDrucker IsNot Nothing Then
            ' Nein
            With mDrucker
                If InStr(NeinText.ToUpper, "NEIN") = 0 Then
                    X = (.TextWidth(NeinText)) ' Länge von "Nein" oder Firmenspezifisch
                End If
                .LinieMM(Zeile - 3, Links, Zeile, Links + 3, True, , 10)
                .mm(Zeile, Links + 4, NeinText, mSize)

                ' Ja und zwar:
                .LinieMM(Zeile - 3, Links + 25 + X, Zeile, Links + 28 + X, True, , 10)
                .mm(Zeile, Links + 29 + X, JaText, mSize)

                If Kreuzchen = wsVvzYesNo.eVvzOption.optJa Then
                    .LinieMM(Zeile, (Links + 25 + X), Zeile - 3, (Links + 28 + X), False, DashStyle.Solid, 30)
                    .LinieMM(Zeile - 3, (Links + 25 + X), Zeile, (Links + 28 + X), False, DashStyle.Solid, 30)
                ElseIf Kreuzchen = wsVvzYesNo.eVvzOption.optNein Then

                    .LinieMM(Zeile, Links, Zeile - 3, Links + 3, False, DashStyle.Solid, 30)
                    .LinieMM(Zeile - 3, Links, Zeile, Links + 3, False, DashStyle.Solid, 30)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws a square Breite mm wide ending at Zeile, crosses it when Ankreuzen is set, and writes
    ''' Text without "~f" markers to its right, up to RR. Zeile moves up one text line. With
    ''' LineBelow it then moves down 2 mm for the line, and the 5 mm advance of PrintHLine is taken
    ''' back. The left edge line runs from StartZeile.
    ''' </summary>
    Private Sub PrintCheckbox(ByRef Zeile As Double, Spalte As Double, Breite As Double,
                                Text As String, Schriftgroesse As Integer, Attr As Druck.eWSDruckKonstantenVB6,
                                Ankreuzen As Boolean, LineBelow As Boolean)
        If mDrucker IsNot Nothing Then
            Text = Replace(Text, "~f", vbNullString)
            With mDrucker


                .LinieMM(Zeile - Breite, Spalte, Zeile, Spalte + Breite, True, DashStyle.Solid, 10)

                If Ankreuzen Then
                    .LinieMM(Zeile, Spalte, Zeile - Breite, Spalte + Breite, False, DashStyle.Solid, 30)
                    .LinieMM(Zeile - Breite, Spalte, Zeile, Spalte + Breite, False, DashStyle.Solid, 30)
                End If

                .SetzTextMM(Text, Zeile, Spalte + Breite + 1, RR - Spalte - Breite - 1, CSng(mSize), Attr)
                Zeile -= mTextHeight
                If LineBelow Then
                    Zeile += 2
                    PrintHLine(Zeile)
                    Zeile -= 5
                End If

                PrintVLines(StartZeile, Zeile, True, False)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Marks the data as changed for any element after the first, and recalculates derived amounts.
    ''' For a multi-line field with ItemData and a valid Target, the count typed into the field is
    ''' multiplied by the value of the member named in ItemData. The product goes to Target with two
    ''' decimals: ItemData "Kindergeld" with 255 and a count of 2 gives 510. A count of 0 or less
    ''' clears Target, and a member value of 0 or less leaves it untouched.
    ''' </summary>
    Private Sub Assi_AssChange(Page As Integer, Index As Integer) Handles Assi.AssChange
        If mThisAssi IsNot Nothing Then
            With mThisAssi
                Dim Prop As String = String.Empty
                Dim Obj As AssDataExt
                Dim S As Double
                Dim R As Integer

                With .AssiSteps(Page - 1)
                    If Index > 1 Then
                        Obj = .AssiData(Index - 1)
                        Select Case Obj.TypeOfControl
                            Case assControlType.eMehrzeiligesTextfeld
                                If Obj.Target > 0 AndAlso Not (Obj.Target > Assi.Elemente) Then
                                    Prop = Obj.ItemData
                                    If Len(Prop) > 0 Then
                                        Assi.CreateTempResults()
                                        R = IntVal(Assi.Text(Index))
                                        If R > 0 Then
                                            S = WSVal(CallByName(Me, Prop, CallType.Get))
                                            If S > 0.0# Then
                                                Assi.Text(Obj.Target) = WSStr(S * R, 2)
                                            End If
                                        Else
                                            Assi.Text(Obj.Target) = vbNullString
                                        End If
                                    End If
                                End If
                        End Select
                        mDirty = True
                    End If
                End With
            End With
        End If
    End Sub

    ''' <summary>
    ''' Handles list buttons inside a sub-assistant, one level below Assi_AssControlClick, working
    ''' on mActiveDataObject instead of mDataVvz. Only the first step of the nested definition is
    ''' prefilled. When the list property is still Nothing, Add creates an instance of the
    ''' property's declared type and assigns it to mActiveDataObject before appending the new item.
    ''' The result shows in the sub-assistant's grid through the target's Data.
    ''' </summary>
    Private Sub mAutosubs_AssControlClick(Page As Integer, Index As Integer, ThisAssi As clsAssiDefinition) Handles mAutosubs.AssControlClick
        Dim Proz As String = String.Empty
        Dim Prop As String = String.Empty
        Dim Page_Minus_One As Integer
        Dim Index_Minus_One As Integer
        Dim TempDef As clsAssiDefinition
        Dim DType As Type
        Dim ThisResult As AssDataExt
        Dim ThisTarget As AssDataExt
        Dim ThisList As IList
        Dim Dummy As Object = Nothing
        Dim List_Index As Integer
        Dim Add As Boolean
        Dim Change As Boolean
        Dim Delete As Boolean
        Dim BsType As System.Type

        If ThisAssi IsNot Nothing Then
            Page_Minus_One = Page - 1
            Index_Minus_One = Index - 1
            With ThisAssi
                If Page_Minus_One > -1 AndAlso Page_Minus_One < .AnzahlSchritte Then
                    ThisResult = .AssiSteps(Page_Minus_One).AssiData(Index_Minus_One)
                    If ThisResult IsNot Nothing Then
                        ThisTarget = .AssiSteps(Page_Minus_One).AssiData(ThisResult.Target - 1)
                        ThisList = CType(ReadProp(ThisTarget, mActiveDataObject, True), IList)
                        List_Index = IntVal(ThisTarget.Result) - 1
                        ' BTN_AKTIONEN:
                        Select Case ThisResult.BtnAction
                            Case AssDataExt.eBtnAction.AddRecord
                                Add = True
                                Change = False

                            Case AssDataExt.eBtnAction.EditRecord
                                If ThisList IsNot Nothing Then
                                    If List_Index > -1 AndAlso List_Index < ThisList.Count Then
                                        If ThisList IsNot Nothing Then
                                            Change = True
                                            Add = False
                                            Dummy = ThisList.Item(List_Index)
                                        End If
                                    End If
                                End If

                            Case AssDataExt.eBtnAction.DeleteRecord
                                If ThisList IsNot Nothing Then
                                    If List_Index > -1 AndAlso List_Index < ThisList.Count Then
                                        If ThisList IsNot Nothing Then
                                            Delete = WSMsgBox("Möchten Sie den gewählten Datensatz Nr. " & CStr(List_Index + 1) & " wirklich löschen?", "Löschen", vbYesNo, TDStandardIcon.Question, vbDefaultButton2, Nothing) = TaskDialogResult.Yes
                                        End If
                                    End If
                                End If
                        End Select
                        If Change OrElse Add Then
                            Proz = CStr(ThisResult.Data)
                            If Len(CStr(ThisResult.Data)) > 0 Then
                                TempDef = New clsAssiDefinition(CStr(ThisResult.Data))
                                For Each D As AssDataExt In TempDef.AssiSteps(0).AssiData
                                    With D
                                        Prop = .XMLPropertyName
                                        If Len(Prop) > 0 Then
                                            Select Case .TypeOfControl
                                                Case assControlType.eDatengrid
                                                    .Data = FillListObjects(D, ReadProp(Prop, Dummy, Nothing))

                                                Case assControlType.eComboBox
                                                    .Result2 = CStr(ReadProp(Prop, Dummy, Nothing))
                                                    .Result = CStr(Array.IndexOf(D.Data, .Result2) + 1)

                                                Case Else
                                                    .Result = CStr(ReadProp(Prop, Dummy, Nothing))
                                            End Select
                                        End If
                                    End With
                                Next

                                mAutosubs2 = New AutoAssi.AutoSubs
                                mAutosubs2.ShowAutoAssi(GoParams, TempDef, AutoAssi.AssiCreating.GetFormName(ThisTarget))
                                If mAutosubs2.Okay Then
                                    TempDef = mAutosubs2.GetResult
                                    If Change Then
                                        If ThisList IsNot Nothing Then
                                            If List_Index > -1 AndAlso List_Index < ThisList.Count Then
                                                ChangeAutosubData(ThisList.Item(List_Index), TempDef)
                                            End If
                                        End If
                                    Else
                                        DType = Type.GetType(ThisTarget.ClassName)

                                        If DType IsNot Nothing Then
                                            Dummy = Activator.CreateInstance(DType)
                                            If Dummy IsNot Nothing Then
                                                If ThisList Is Nothing Then
                                                    ThisList = New List(Of Object)
                                                    BsType = mActiveDataObject.GetType().GetProperty(ThisTarget.XMLPropertyName).PropertyType
                                                    ThisList = CType(Activator.CreateInstance(BsType), System.Collections.IList)

                                                    WriteProp(ThisTarget.XMLPropertyName, ThisList,
                                                              mActiveDataObject)
                                                End If
                                                ChangeAutosubData(Dummy, TempDef)
                                                ThisList.Add(Dummy)
                                            End If
                                        End If
                                    End If
                                    ThisTarget.Data = FillListObjects(ThisTarget, ThisList)
                                    Change = False
                                    Add = False
                                End If
                                mAutosubs2 = Nothing
                            End If
                        ElseIf Delete Then
                            ThisList.RemoveAt(List_Index)
                            If ThisList.Count > 0 Then

                                ThisTarget.Data = FillListObjects(ThisTarget, ThisList)

                            Else
                                Assi.ClearListControl(ThisTarget.Index)
                            End If
                        End If
                    End If
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Gibt an, ob für den Controltyp Result2 verwendet wird
    ''' </summary>
    ''' <param name="This"></param>
    ''' <returns></returns>
    Private Function UseResult2(This As AssDataExt) As Boolean
        ' True for the controls whose value lives in Result2 (combo box, list box and yes/no
        ' button); False, the default, for Nothing.
        If This IsNot Nothing Then
            UseResult2 = ((This.TypeOfControl = assControlType.eComboBox OrElse This.TypeOfControl = assControlType.eListBox) OrElse (This.TypeOfControl = assControlType.eCommandButton))
        End If
    End Function

    ''' <summary>
    ''' Writes each element of a finished sub-assistant into DataObject by XMLPropertyName, taking
    ''' Result2 or Result as UseResult2 says. Yes/no buttons also write Result to "Value" + name.
    ''' WriteProp skips empty strings, so cleared text fields keep their old value.
    ''' </summary>
    Private Sub ChangeAutosubData(DataObject As Object, Data As clsAssiDefinition)
        Dim XmlProp As String

        If Data IsNot Nothing Then
            With Data
                For Each D As clsAssiSteps In .AssiSteps
                    With D
                        For Each Itm As AssDataExt In D.AssiData
                            XmlProp = Itm.XMLPropertyName
                            If Not String.IsNullOrEmpty(XmlProp) Then
                                WriteProp(XmlProp, If(UseResult2(Itm), Itm.Result2, Itm.Result), DataObject)
                                If Itm.TypeOfControl = assControlType.eCommandButton Then
                                    WriteProp("Value" & XmlProp, Itm.Result, DataObject)
                                End If
                            End If
                        Next
                    End With
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws a line across the frame, 30 thick when Fett is set and 10 otherwise, and advances
    ''' Zeile by 5 mm when a variable is passed.
    ''' </summary>
    Private Sub PrintHLine(ByRef Zeile As Double, Optional Fett As Boolean = False)
        If mDrucker IsNot Nothing Then
            mDrucker.LinieMM(Zeile, 19, Zeile, 196, False, DashStyle.Solid, CInt(If(Fett, 30, 10)))
            Zeile += 5
        End If
    End Sub

    ''' <summary>
    ''' Draws the left and right frame lines between the two y values.
    ''' </summary>
    Private Sub PrintSLines(Startzeile As Double, Zeile As Double, Optional Fett As Boolean = False)
        If mDrucker IsNot Nothing Then
            With mDrucker
                .LinieMM(Startzeile, 19, Zeile, 19, False, DashStyle.Solid, CInt(If(Fett, 30, 10)))
                .LinieMM(Startzeile, 196, Zeile, 196, False, DashStyle.Solid, CInt(If(Fett, 30, 10)))
            End With
        End If
    End Sub

    ''' <summary>
    ''' Opens the EB2 overview modally for the case, first creating empty EB2 data if needed.
    ''' Results come back through the overview's Ready and Cancel events.
    ''' </summary>
    Private Sub StartEB2()
        If mDataVvz IsNot Nothing Then
            If mDataVvz.EB2 Is Nothing Then mDataVvz.EB2 = New clsEB2Data
            mOverviewEB2 = New frmEB2Overview(mAkte.DRNr, mDataVvz.EB2, mSpiegel)
            mOverviewEB2.Go(New GoParams(GoParams.ProgID, Nothing, MDITypes.modal, Nothing, GoParams.Icon))
        End If
    End Sub

    ''' <summary>
    ''' Takes the edited EB2 data, closes the overview and refreshes the status text.
    ''' </summary>
    Private Sub mOverviewEB2_Ready(sender As Object, e As EB2EventArgs) Handles mOverviewEB2.Ready
        mDirty = True
        mDataVvz.EB2 = e.EB2Data
        mOverviewEB2.Schliessen()
        UpdateEB2Info()
    End Sub

    ''' <summary>
    ''' Writes the EB2 status line. On the first call, the text element is found as the Target of
    ''' the element bound to "EB2". One A section gives "ist 1 Abschnitt A", three give "sind 3
    ''' Abschnitte A" and none gives "ist kein Abschnitt A". The B part reads "ein" or "noch kein".
    ''' </summary>
    Private Sub UpdateEB2Info()
        Dim Infotext As String
        Dim I As Integer, X As Integer

        If mIndexEB2Infotext = 0 Then   ' Nur das erste mal
            X = Assi.Elemente
            For I = 1 To X
                If Assi.Data(I).XMLPropertyName = "EB2" Then
                    mIndexEB2Infotext = IntVal(Assi.Data(I).Target)
                    Exit For
                End If
            Next
        End If
        Infotext = EB2INFO
        X = 0
        If mDataVvz IsNot Nothing Then
            If mDataVvz.EB2 IsNot Nothing Then
                If mDataVvz.EB2.AbschnitteA IsNot Nothing Then
                    X = mDataVvz.EB2.AbschnitteA.Count
                End If
            End If
        End If
        If X = 0 Then
            InsertMsg(Infotext, 1, "ist kein")
            InsertMsg(Infotext, 2, vbNullString)
        Else
            InsertMsg(Infotext, 1, If(X = 1, "ist 1", "sind " & CStr(X)))
            InsertMsg(Infotext, 2, If(X = 1, vbNullString, "e"))
        End If

        If mDataVvz IsNot Nothing Then
            If mDataVvz.EB2 IsNot Nothing Then
                If mDataVvz.EB2.AbschnittB IsNot Nothing Then
                    InsertMsg(Infotext, 3, "ein")
                Else
                    InsertMsg(Infotext, 3, "noch kein")
                End If
            Else
                InsertMsg(Infotext, 3, "noch kein")
            End If
        Else
            InsertMsg(Infotext, 3, "noch kein")
        End If

        Assi.Text(mIndexEB2Infotext) = Infotext
    End Sub

    ''' <summary>
    ''' A cancelled overview hands back the mirror window, which is pointed at the wizard again.
    ''' </summary>
    Private Sub mOverviewEB2_Cancel(sender As Object, e As EB2EventArgs) Handles mOverviewEB2.Cancel
        If e.Spiegel IsNot Nothing Then
            mSpiegel = e.Spiegel
            mSpiegel.Original = Assi
        End If
        UpdateEB2Info()
    End Sub

    ''' <summary>
    ''' Points the mirror window back at the wizard when EB2 closes.
    ''' </summary>
    Private Sub mEB2_Closing(sender As Object, e As EB2EventArgs) Handles mEB2.Closing
        If mSpiegel IsNot Nothing Then
            mSpiegel.Original = Assi
        End If
    End Sub

    ''' <summary>
    ''' Cancelling the progress dialog stops the print run at the next check in StarteDruck or
    ''' PrintData.
    ''' </summary>
    Private Sub mInfo_Abbruch(ByRef Cancel As Boolean, ProgressID As Integer) Handles mInfo.Abbruch
        mBreak = True
    End Sub

    Private Sub mInfo_Start(ProgressID As Integer) Handles mInfo.Start
        mBreak = False
    End Sub

    ''' <summary>
    ''' Runs the tab context menu action by name as a private instance method, passing the page and
    ''' the item's IconID, which matches the signature of MarkTab and UnMarkTab. An Index beyond the
    ''' menu is ignored.
    ''' </summary>
    Private Sub Assi_AssContextMenuClick(Page As Integer, Index As Integer, Text As String) Handles Assi.AssContextMenuClick
        If mThisAssi IsNot Nothing Then
            With mThisAssi
                If Page <= .AnzahlSchritte Then
                    If .TabstripPopupMenu IsNot Nothing Then
                        If Index <= .TabstripPopupMenu.Count Then
                            Me.GetType.InvokeMember(.TabstripPopupMenu(Index).Action, BindingFlags.InvokeMethod Or BindingFlags.IgnoreCase Or BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, Me, New Object() {Page, .TabstripPopupMenu(Index).IconID})
                        End If
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Shows IconID on the tab and records page and icon in IncompletePages, so Assi_AssInitialize
    ''' restores it next time; an identical entry is not added twice.
    ''' </summary>
    Private Sub MarkTab(Page As Integer, IconID As wsIcons.eIcons)
        Dim A As tTabIcon

        Assi.SetTabPageIcon(Page, IconID)
        With mDataVvz
            A.Page = Page
            A.IconID = IconID
            If Not .IncompletePages.Contains(A) Then
                .IncompletePages.Add(A)
                mDirty = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clears the tab icon and replaces the first entry for the page with one holding NOICON, so a
    ''' later start also shows no icon.
    ''' </summary>
    Private Sub UnMarkTab(Page As Integer, IconID As wsIcons.eIcons)
        Dim I As Integer, X As Integer
        Dim A As tTabIcon

        Assi.SetTabPageIcon(Page, wsIcons.eIcons.NOICON)
        With mDataVvz.IncompletePages
            X = .Count - 1
            For I = 0 To X
                If .Item(I).Page = Page Then
                    .Remove(.Item(I))
                    A.Page = Page
                    A.IconID = wsIcons.eIcons.NOICON
                    .Add(A)
                    Exit For
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' On cancel, unsaved changes can be saved first. Cancel is not set, so the wizard closes
    ''' either way.
    ''' </summary>
    Private Sub Assi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch
        If mDirty Then
            If WSMsgBox("Möchten Sie die Änderungen speichern?", "Speichern", vbYesNo, TDStandardIcon.Question, vbDefaultButton1, Nothing) = TaskDialogResult.Yes Then
                SaveData()
            End If
        End If
    End Sub
End Class
