' Holds one record as a serializable object: a long run of private fields, each exposed by a
' read/write property whose getter returns the field and whose setter overwrites it, with no
' checks, conversions or side effects. Scalar values are String, Integer, Boolean or
' wsVvzYesNo.eVvzOption, and further fields hold lists of clsFahrzeug, clsKind, clsKonto,
' clsSozialLeistung, clsDataEB1, clsDataEB3 and tTabIcon items, plus one clsEB2Data reference. The
' class stores values and computes nothing. Any rule tying one value to another therefore has to
' be kept by the code that fills and reads the object, such as a yes/no option and the text beside
' it, or a count and a list. No call order is needed: any property can be read or written at any
' time, and a fresh instance starts with empty lists, Nothing in EB2 and in every String, and 0,
' False or the zero enum value elsewhere.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.Allgemein

''' <summary>
''' Under runtime serialization that honors this attribute, every instance field below is written
''' and read by its field name, private ones included. Renaming, retyping or removing a field
''' therefore changes which stored value it receives when data is read back. The element types of
''' the lists and clsEB2Data must be serializable as well, or writing an instance that holds them
''' fails.
''' </summary>
<Serializable()>
Public Class clsDataVvzPrivat
	Inherits WSClass

	''' <summary>
	''' Each field is read and written only through the property that carries its name without the m
	''' prefix. Arbeitslosengeld is an exception, because its field is spelled mArbeitlosengeld. No
	''' field is touched anywhere else in the class.
	''' </summary>
	Private mAbgetreteneAnsprüche As String
	Private mAbtretungLiegtVor As Boolean
	Private mAbzugEinkommen As String
	Private mAG_Standesamt As String
	Private mAliasName As String
	Private mAltersrente As String
	Private mAltersvorsorge As String
	Private mAnderePersonen As String
	Private mAndereWährungen As String
	Private mAnschriftenzusatz As String
	Private mAnschriftVermieter As String
	Private mAnsprücheLeasingvertrag As String
	Private mAnsprücheMietkaution As String
	Private mAnsprücheMietvertrag As String
	Private mAnsprücheNebenkosten As String
	Private mAnsprücheSonstige As String
	Private mAnspruchsgegner As String
	''' <summary>
	''' A plain count kept apart from mKinder. Adding to or removing from the Kinder list does not
	''' change it, so AnzahlKinder and Kinder.Count can differ; for example, two clsKind entries can
	''' sit in the list while this still reads 0.
	''' </summary>
	Private mAnzahlKinder As Integer
	Private mArbeitlosengeld As String
	Private mAusbildungsgeld As String
	Private mAusbildungsvergütung As String
	Private mAuskunftssperre As Boolean
	Private mAuslösung As String
	Private mBAföG As String
	Private mBargeld As String
	''' <summary>
	''' Integer rather than Boolean or enum, so any Integer is accepted. A new instance holds 0, and
	''' the meaning of each value is decided by the code that reads it.
	''' </summary>
	Private mBarzahlungen As Integer
	Private mBedarfeUnterkunftHeizung As String
	Private mBeruf As String
	Private mBerufsgenossenschaft As Boolean
	Private mBescheideneKleidung As Boolean
	Private mBescheideneLebensführung As Boolean
	Private mBetragAbtretung As String
	Private mBetragUnterhalt As String
	Private mBetragVermögenswirksameLeistungen As String
	Private mBetriebsrentePensionsfonds As Boolean
	Private mBezeichnungArbeitgeber As String
	Private mBezeichnungsDesDritten As String
	Private mBundesagenturArbeit1 As String
	Private mBundesagenturArbeit2 As String
	''' <summary>
	''' Held as a String: the setter accepts any text, and code that needs a Date from it must parse
	''' it, with the result depending on the culture used for parsing.
	''' </summary>
	Private mDatumAbnahme As String
	Private mDatumEhevertrag As String
	Private mDigitaleWährungen As String
	Private mDirektversicherung As Boolean
	Private mDRNr As String
	Private mDRVBerlin As Boolean
	Private mDRVIn As String
	Private mEhegatte As String
	Private mEinkommen As String
	Private mEinkommenKinder As String
	Private mEinkommensteuer As Boolean
	Private mElterngeld As String
	Private mEmpfängerVermögenswirksameLeistungen As String
	Private mErbengemeinschaften As String
	Private mErfindungenPatente As String
	Private mErstattungsantragAusgezahlt As Boolean
	Private mErstattungsantragGestellt As Boolean
	Private mErwerbsgeschäft As Boolean
	Private mErwerbsminderungsrente As String
	''' <summary>
	''' Initialised here so that a new instance exposes an empty list rather than Nothing. The list
	''' stays non-Nothing only until a caller assigns Nothing through the Fahrzeuge setter.
	''' </summary>
	Private mFahrzeuge As New List(Of clsFahrzeug) 'Objektliste!
	''' <summary>
	''' Integer code with no range check; together with mGeschlecht, mGrundAbgabe and mGüterstand,
	''' any Integer is stored as given and 0 is what an unset record reports.
	''' </summary>
	Private mFamilienstand As Integer
	Private mFinanzamt As String
	Private mForderungen As String
	Private mFotovoltaik As String
	Private mGeburtsdatum As String
	Private mGeburtsland As String
	Private mGeburtsname As String
	Private mGeburtsort As String
	Private mGemeinschaft As String
	Private mGepfändeteSachen As String
	Private mGeschäftsnummer As String
	Private mGeschlecht As Integer
	Private mGeschwister As String
	Private mGesetzlicherVertreter As String
	Private mGewinnErwerbsgeschäft As String
	Private mGroßeltern As String
	Private mGrundAbgabe As Integer
	Private mGrundvermögen As String
	Private mGüterstand As Integer
	Private mHausnummer As String
	Private mHilfeLebensunterhalt As String
	Private mHinterbliebenenRente As String
	Private mJobcenter1 As String
	Private mJobcenter2 As String
	Private mKautionskonto As String
	Private mKeineEigenenMöbel As Boolean
	Private mKeinEinkommen As Boolean
	Private mKeineZahlungMöglich As Boolean
	''' <summary>
	''' Starts empty, like the other list fields; its length is not tied to mAnzahlKinder or
	''' mKindergeldAnzahlKinder.
	''' </summary>
	Private mKinder As New List(Of clsKind) 'Objektliste!
	Private mKindergeld As String
	''' <summary>
	''' A third, independent number next to mAnzahlKinder and the mKinder list; none of the three is
	''' derived from another.
	''' </summary>
	Private mKindergeldAnzahlKinder As Integer
	Private mKirchensteuer As Boolean
	Private mKleidung As String
	Private mKnappschaftSee As Boolean
	''' <summary>
	''' Starts as an empty list of clsKonto. Callers mutate it in place through the Konten getter or
	''' replace it through the setter.
	''' </summary>
	Private mKonten As New List(Of clsKonto) 'Objektliste!
	Private mKontostandVermögenswirksameLeistungen As String
	Private mKrankengeld As String
	Private mKunstgegenstände As String
	Private mLandForstwirtschaft As String
	Private mLebenspartner As String
	Private mLebensunterhalt As String
	''' <summary>
	''' Integer where neighbouring fields use String or Boolean, so the value 0 of a new instance
	''' cannot be told apart from an explicitly stored 0.
	''' </summary>
	Private mLebensversicherungSterbekassen As Integer
	Private mLeistungesVerpflichteteWohngeld As String
	Private mLeistungsverpflichteterFotovoltaik As String
	Private mLeistungsverpflichteterKindergeld As String
	Private mLeistungsVerpflichteteSozialleistungen As String
	Private mLohnsteuer As Boolean
	Private mLöschungLebenspartnerVertrag As Boolean
	Private mMehrbedarfe As String
	Private mMitgliedschaften As String
	Private mMonateTätigkeit As String
	Private mMonatlichBrutto As String
	Private mMonatlicheUnterhaltsansprüche As String
	Private mMonatlichNetto As String
	Private mNachname As String
	Private mNamensvorsatz As String
	Private mNaturalunterhalt As Boolean
	Private mNebenkostenDritte As String
	Private mNebenverdienst As String
	Private mNotar As String
	Private mNutzfahrzeuge As String
	Private mOrtAbnahme As String
	Private mOrtDRV As String
	Private mOrtKfzBrief As String
	Private mOrtsteil As String
	Private mPersonenPara138 As String
	Private mPLZOrt As String
	Private mRechteGrundstücke As String
	Private mRegelbedarf As String
	Private mRestlaufzeitKautionskonto As String
	Private mRestschuld As String
	''' <summary>
	''' Integer, so any value including negatives is stored as given; its meaning lives in the code
	''' that reads it.
	''' </summary>
	Private mRückzahlungMietkaution As Integer
	Private mRufname As String
	Private mSachenAbzahlung As String
	Private mSachenVonWert As String
	Private mSachleistungenPrivatnutzung As String
	Private mSchiffe As String
	''' <summary>
	''' Integer beside the String mSchuldner; the two are separate fields and setting one never
	''' touches the other.
	''' </summary>
	Private mSchuldnerNr As Integer
	Private mSonstigeAnsprüche As String
	Private mSonstigeArtAnsprüche As String
	Private mSonstigeForderungen As String
	Private mSonstigeLeistungsverpflichtete1 As String
	Private mSonstigeLeistungsverpflichtete2 As String
	Private mSonstigeRenten As String
	Private mSonstigeRentenversicherung As Boolean
	Private mSozialamt1 As String
	Private mSozialamt2 As String
	''' <summary>
	''' Starts empty. The Sozialleistungen property hands out this same list, so entries added by a
	''' caller land here directly.
	''' </summary>
	Private mSozialleistungen As New List(Of clsSozialLeistung) 'Objektliste!
	Private mStammNrAusbildungsgeld As String
	Private mStammNrAusbildungsvergütung As String
	Private mStammNrBAföG As String
	Private mStammNrElterngeld As String
	Private mSteuerrückerstattung As String
	Private mStrasse As String
	Private mTätigkeit As String
	Private mTitel As String
	Private mTitelZwangsvollstreckung As String
	Private mUhrenSchmuck As String
	Private mUmsatzErwerbsgeschäft As String
	Private mUmsatzsteuer As Boolean
	Private mUnentgeltlichGegnstände As String
	Private mUnfallrente As String
	Private mUnterhalsgeld As String
	Private mUnterkunftHeizung As String
	Private mUnwiderruflichBegünstigter As Boolean
	Private mUrlaubsgeld As String
	''' <summary>
	''' These enum fields start at the underlying value 0 in a new instance. Most of them pair with
	''' a detail field of similar name, such as mValueBargeld with mBargeld, or mValueFahrzeuge with
	''' the list mFahrzeuge. Changing an option never clears or fills its detail field, and the
	''' reverse also holds.
	''' </summary>
	Private mValueAbgetreteneAnsprüche As wsVvzYesNo.eVvzOption
	Private mValueAndereWährungen As wsVvzYesNo.eVvzOption
	Private mValueBargeld As wsVvzYesNo.eVvzOption
	Private mValueDigitaleWährungen As wsVvzYesNo.eVvzOption
	Private mValueEinkommen As wsVvzYesNo.eVvzOption
	Private mValueEinkommenKinder As wsVvzYesNo.eVvzOption
	Private mValueErbengemeinschaften As wsVvzYesNo.eVvzOption
	Private mValueErfindungenPatente As wsVvzYesNo.eVvzOption
	Private mValueFahrzeuge As wsVvzYesNo.eVvzOption
	Private mValueForderungen As wsVvzYesNo.eVvzOption
	Private mValueGepfändeteSachen As wsVvzYesNo.eVvzOption
	Private mValueGrundVermögen As wsVvzYesNo.eVvzOption
	Private mValueKleidung As wsVvzYesNo.eVvzOption
	Private mValueKunstgegenstände As wsVvzYesNo.eVvzOption
	Private mValueLandForstwirtschaft As wsVvzYesNo.eVvzOption
	Private mValueMitgliedschaften As wsVvzYesNo.eVvzOption
	''' <summary>
	''' Spelled NebenkostenDritter, while its detail field is mNebenkostenDritte; code that pairs
	''' fields by name must use each spelling as it stands.
	''' </summary>
	Private mValueNebenkostenDritter As wsVvzYesNo.eVvzOption
	Private mValueNebenverdienst As wsVvzYesNo.eVvzOption
	Private mValueNutzfahrzeuge As wsVvzYesNo.eVvzOption
	Private mValueOrtKfzBrief As wsVvzYesNo.eVvzOption
	Private mValueRechteGrundstücke As wsVvzYesNo.eVvzOption
	Private mValueSachenAbzahlung As wsVvzYesNo.eVvzOption
	Private mValueSachenVonWert As wsVvzYesNo.eVvzOption
	Private mValueSchiffe As wsVvzYesNo.eVvzOption
	Private mValueSonstigeForderungen As wsVvzYesNo.eVvzOption
	Private mValueTitelZwangsvollstreckung As wsVvzYesNo.eVvzOption
	Private mValueUhrenSchmuck As wsVvzYesNo.eVvzOption
	''' <summary>
	''' Spelled UnentgeltlicheGegenstände, while the detail field is mUnentgeltlichGegnstände, so
	''' pairing these by building one name from the other does not match.
	''' </summary>
	Private mValueUnentgeltlicheGegenstände As wsVvzYesNo.eVvzOption
	Private mValueVeräußerungen As wsVvzYesNo.eVvzOption
	Private mValueVermögenswirksameLeistungen As wsVvzYesNo.eVvzOption
	Private mValueVerpfändeteSachen As wsVvzYesNo.eVvzOption
	Private mValueWertpapiere As wsVvzYesNo.eVvzOption
	Private mValueWertvolleGebrauchsgegenstände As wsVvzYesNo.eVvzOption
	Private mValueWohnungseinrichtung As wsVvzYesNo.eVvzOption
	Private mVeräußerungen As String
	Private mVermögenssteuer As Boolean
	Private mVermögenswirksameLeistungen As String
	Private mVerpfändeteSachen As String
	Private mVersicherungsgeber As String
	Private mVersicherungsNrErwerbsminderungsrente As String
	Private mVersicherungsNrHinterbliebenenrente As String
	Private mVersicherungsNrRente As String
	Private mVersicherungsNrSonstigeRente As String
	Private mVersicherungsNrUnfallrente As String
	Private mVersicherungsnummer As String
	Private mVersorgungswerk As Boolean
	Private mVornamen As String
	Private mWeihnachtsvergütung As String
	Private mWeitereArbeitgeber As String
	Private mWeitereDRNrn As String
	Private mWeitereNamen As String
	Private mWeiteresEinkommen As String
	Private mWeitereSozialleistungen As String
	Private mWertpapiere As String
	Private mWertvolleGebrauchsgegenstände As String
	Private mWohneFamilie As Boolean
	Private mWohneMöbliert As Boolean
	Private mWohngeld As String
	Private mWohnungseinrichtung As String
	Private mZahlungszeitraumAusbildungsvergütung As String
	Private mZahlungZustehenderGelder As Boolean
	Private mZeitraumAusbildungsgeld As String
	Private mZeitraumBAföG As String
	Private mZeitraumElterngeld As String
	Private mZuwendungDritter As String

	''' <summary>
	''' Boolean fields that start False; an unset flag and one explicitly set to False look the same
	''' to readers.
	''' </summary>
	Private mModeSchmuck As Boolean
	Private mSteuerpflichtigeTätigkeit As Boolean
	''' <summary>
	''' These five Value fields are Integer, not eVvzOption like the Value fields above. Assigning
	''' an eVvzOption to them widens implicitly, while turning the stored Integer back into an
	''' eVvzOption needs an explicit conversion under Option Strict On. Any Integer, including ones
	''' that match no enum member, is accepted.
	''' </summary>
	Private mValueAnsprücheMietvertrag As Integer
	Private mValueAnsprücheMietkaution As Integer
	Private mValueAnsprücheLeasingvertrag As Integer
	Private mValueAnsprücheNebenkosten As Integer
	Private mValueAnsprücheSonstige As Integer
	''' <summary>
	''' Three independent flags and a text field. Nothing here requires them to be set together or
	''' in any order, so any combination of True and False can be stored.
	''' </summary>
	Private mVvzVorgelesen As Boolean
	Private mVvzDurchsicht As Boolean
	Private mVvzAusdruck As Boolean
	Private mVvzDatumVersicherung As String

    ''' <summary>
    ''' Initialised to an empty list like the other list fields, so EB1 is never Nothing on a new
    ''' instance.
    ''' </summary>
    Private mEB1 As New List(Of clsDataEB1) 'Objektliste!
    ''' <summary>
    ''' Also starts as an empty list, so EB3 can be enumerated on a new instance without a Nothing
    ''' check.
    ''' </summary>
    Private mEB3 As New List(Of clsDataEB3)
    ''' <summary>
    ''' Not initialised, unlike mEB1 and mEB3, so EB2 returns Nothing until a caller assigns an
    ''' instance.
    ''' </summary>
    Private mEB2 As clsEB2Data

    ''' <summary>
    ''' Free text with no link to mSchuldnerNr; both can be filled, empty or contradictory at the
    ''' same time.
    ''' </summary>
    Private mSchuldner As String
	Private mOrt As String
	Private mDatumLöschung As String
	Private mArtUnterhalt As String
	Private mHandelndUnter As String

	''' <summary>
	''' Starts empty; items are added and removed by callers through the IncompletePages getter,
	''' since this class never touches the list itself.
	''' </summary>
	Private mIncompletePages As New List(Of tTabIcon)

	''' <summary>
	''' Free text of any length, stored exactly as assigned.
	''' </summary>
	Private mNotizen As String
#Region "Properties"
	''' <summary>
	''' Properties in this region carry no access modifier, which in a VB class makes them Public.
	''' Each one is a direct read/write pass-through to its field.
	''' </summary>
	Property Notizen As String
		Get
			Return mNotizen
		End Get
		Set(value As String)
			mNotizen = value
		End Set
	End Property
	''' <summary>
	''' The getter returns the stored list itself, not a copy. If a caller runs
	''' IncompletePages.Add(x), x is in this object's list at once. After IncompletePages = Nothing,
	''' the same Add call throws NullReferenceException.
	''' </summary>
	Property IncompletePages As List(Of tTabIcon)
		Get
			Return mIncompletePages
		End Get
		Set(value As List(Of tTabIcon))
			' Replaces the reference wholesale, so any earlier list a caller still holds is
			' detached from this object from then on.
			mIncompletePages = value
		End Set
	End Property
	''' <summary>
	''' Plain text pass-through; the value is kept exactly as given, Nothing included.
	''' </summary>
	Property HandelndUnter As String
		Get
			Return mHandelndUnter
		End Get
		Set(value As String)
			mHandelndUnter = value
		End Set
	End Property
	Property ArtUnterhalt As String
		Get
			Return mArtUnterhalt
		End Get
		Set(value As String)
			mArtUnterhalt = value
		End Set
	End Property

	''' <summary>
	''' Held as text, so no date check happens on assignment; any parsing is up to the reader.
	''' </summary>
	Property DatumLöschung As String
		Get
			Return mDatumLöschung
		End Get
		Set(value As String)
			mDatumLöschung = value
		End Set
	End Property

	Property Ort As String
		Get
			Return mOrt
		End Get
		Set(value As String)
			mOrt = value
		End Set
	End Property

	''' <summary>
	''' Independent of SchuldnerNr, which is an Integer field with its own property.
	''' </summary>
	Property Schuldner As String
		Get
			Return mSchuldner
		End Get
		Set(value As String)
			mSchuldner = value
		End Set
	End Property

    ''' <summary>
    ''' Returns Nothing until assigned, because mEB2 has no initializer. Code that reads members of
    ''' EB2 has to test for Nothing first, or it gets a NullReferenceException.
    ''' </summary>
    Property EB2 As clsEB2Data
        Get
            Return mEB2
        End Get
        Set(value As clsEB2Data)
            ' Stores the caller's object by reference, so later changes made through that
            ' reference show up here.
            mEB2 = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the list itself and the setter stores the caller's list by reference. If
    ''' list L is assigned and the caller later runs L.Clear(), EB3 is empty as well.
    ''' </summary>
    Property EB3 As List(Of clsDataEB3)
        Get
            Return mEB3
        End Get
        Set(value As List(Of clsDataEB3))
            mEB3 = value
        End Set
    End Property

    ''' <summary>
    ''' Same sharing as EB3: the list given to the setter becomes this object's list, and edits
    ''' through either reference are seen by both.
    ''' </summary>
    Property EB1 As List(Of clsDataEB1)
		Get
			Return mEB1
		End Get
		Set(value As List(Of clsDataEB1))
			mEB1 = value
		End Set
	End Property


	''' <summary>
	''' A String, not a Date: the setter accepts any text, including text that is not a date, and no
	''' culture-specific parsing happens here.
	''' </summary>
	Property VvzDatumVersicherung As String
		Get
			Return mVvzDatumVersicherung
		End Get
		Set(value As String)
			mVvzDatumVersicherung = value
		End Set
	End Property

	''' <summary>
	''' Independent of VvzDurchsicht and VvzVorgelesen; setting one flag leaves the other two
	''' unchanged.
	''' </summary>
	Property VvzAusdruck As Boolean
		Get
			Return mVvzAusdruck
		End Get
		Set(value As Boolean)
			mVvzAusdruck = value
		End Set
	End Property

	Property VvzDurchsicht As Boolean
		Get
			Return mVvzDurchsicht
		End Get
		Set(value As Boolean)
			mVvzDurchsicht = value
		End Set
	End Property

	Property VvzVorgelesen As Boolean
		Get
			Return mVvzVorgelesen
		End Get
		Set(value As Boolean)
			mVvzVorgelesen = value
		End Set
	End Property

	''' <summary>
	''' Integer-typed like the other four ValueAnsprüche properties, so callers that hold an
	''' eVvzOption must convert it explicitly when reading the value back under Option Strict On.
	''' </summary>
	Property ValueAnsprücheSonstige As Integer
		Get
			Return mValueAnsprücheSonstige
		End Get
		Set(value As Integer)
			mValueAnsprücheSonstige = value
		End Set
	End Property

	''' <summary>
	''' Stored beside the String AnsprücheNebenkosten; neither property clears or fills the other.
	''' </summary>
	Property ValueAnsprücheNebenkosten As Integer
		Get
			Return mValueAnsprücheNebenkosten
		End Get
		Set(value As Integer)
			mValueAnsprücheNebenkosten = value
		End Set
	End Property

	Property ValueAnsprücheLeasingvertrag As Integer
		Get
			Return mValueAnsprücheLeasingvertrag
		End Get
		Set(value As Integer)
			mValueAnsprücheLeasingvertrag = value
		End Set
	End Property

	''' <summary>
	''' The Integer here is not tied to the String AnsprücheMietkaution or to the Integer
	''' RückzahlungMietkaution.
	''' </summary>
	Property ValueAnsprücheMietkaution As Integer
		Get
			Return mValueAnsprücheMietkaution
		End Get
		Set(value As Integer)
			mValueAnsprücheMietkaution = value
		End Set
	End Property

	''' <summary>
	''' Last of the five Integer ValueAnsprüche properties; values outside the enum's members are
	''' kept as given.
	''' </summary>
	Property ValueAnsprücheMietvertrag As Integer
		Get
			Return mValueAnsprücheMietvertrag
		End Get
		Set(value As Integer)
			mValueAnsprücheMietvertrag = value
		End Set
	End Property

	''' <summary>
	''' Boolean pass-through that starts False; it is not linked to Erwerbsgeschäft or to any tax
	''' flag.
	''' </summary>
	Property SteuerpflichtigeTätigkeit As Boolean
		Get
			Return mSteuerpflichtigeTätigkeit
		End Get
		Set(value As Boolean)
			mSteuerpflichtigeTätigkeit = value
		End Set
	End Property

	''' <summary>
	''' Starts False; stored independently of UhrenSchmuck and ValueUhrenSchmuck.
	''' </summary>
	Property ModeSchmuck As Boolean
		Get
			Return mModeSchmuck
		End Get
		Set(value As Boolean)
			mModeSchmuck = value
		End Set
	End Property


	''' <summary>
	''' Stored apart from Einkommen and KeinEinkommen. This class does not keep the three
	''' consistent, so KeinEinkommen can be True while Einkommen still holds text and this option
	''' reads either way.
	''' </summary>
	Property ValueEinkommen As wsVvzYesNo.eVvzOption
		Get
			Return mValueEinkommen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueEinkommen = value
		End Set
	End Property

	''' <summary>
	''' Declared with empty parentheses and an explicit ByVal on the setter; VB treats that the same
	''' as the plain form used by the other properties.
	''' </summary>
	Property Sozialleistungen() As List(Of clsSozialLeistung)
		Get
			' Hands out the stored list, so callers that edit entries or add new ones change this
			' object's data in place.
			Return mSozialleistungen
		End Get
		Set(ByVal value As List(Of clsSozialLeistung))
			mSozialleistungen = value
		End Set
	End Property

	Property Hausnummer As String
		Get
			Return mHausnummer
		End Get
		Set(value As String)
			mHausnummer = value
		End Set
	End Property

	''' <summary>
	''' Free text beside DRNr; nothing splits or validates it, so several values can sit in one
	''' string in whatever form the caller writes them.
	''' </summary>
	Property WeitereDRNrn As String
		Get
			Return mWeitereDRNrn
		End Get
		Set(value As String)
			mWeitereDRNrn = value
		End Set
	End Property

	''' <summary>
	''' Enum option paired by name with AndereWährungen; the two are set separately.
	''' </summary>
	Property ValueAndereWährungen As wsVvzYesNo.eVvzOption
		Get
			Return mValueAndereWährungen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueAndereWährungen = value
		End Set
	End Property

	Property AndereWährungen As String
		Get
			Return mAndereWährungen
		End Get
		Set(value As String)
			mAndereWährungen = value
		End Set
	End Property

	''' <summary>
	''' Integer, so a new object reports 0. Through this property alone, a caller cannot tell an
	''' unset number from an explicitly stored 0.
	''' </summary>
	Property SchuldnerNr As Integer
		Get
			Return mSchuldnerNr
		End Get
		Set(value As Integer)
			mSchuldnerNr = value
		End Set
	End Property

	Property DRNr As String
		Get
			Return mDRNr
		End Get
		Set(value As String)
			mDRNr = value
		End Set
	End Property

	''' <summary>
	''' Held as text; comparing or sorting these values sorts strings, not dates, unless the reader
	''' parses them first.
	''' </summary>
	Property DatumAbnahme As String
		Get
			Return mDatumAbnahme
		End Get
		Set(value As String)
			mDatumAbnahme = value
		End Set
	End Property

	''' <summary>
	''' Boolean that starts False, so an unset flag looks exactly like an explicit False.
	''' </summary>
	Property Auskunftssperre As Boolean
		Get
			Return mAuskunftssperre
		End Get
		Set(value As Boolean)
			mAuskunftssperre = value
		End Set
	End Property

	Property OrtAbnahme As String
		Get
			Return mOrtAbnahme
		End Get
		Set(value As String)
			mOrtAbnahme = value
		End Set
	End Property

	''' <summary>
	''' Integer code with no range check. Any value is stored, and 0 is what an unset record
	''' reports.
	''' </summary>
	Property GrundAbgabe As Integer
		Get
			Return mGrundAbgabe
		End Get
		Set(value As Integer)
			mGrundAbgabe = value
		End Set
	End Property

	''' <summary>
	''' Enum option paired with Bargeld. Setting this option does not clear or require the Bargeld
	''' text, and changing Bargeld leaves the option unchanged.
	''' </summary>
	Property ValueBargeld As wsVvzYesNo.eVvzOption
		Get
			Return mValueBargeld
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueBargeld = value
		End Set
	End Property

	Property Bargeld As String
		Get
			Return mBargeld
		End Get
		Set(value As String)
			mBargeld = value
		End Set
	End Property

	Property AbgetreteneAnsprüche As String
		Get
			Return mAbgetreteneAnsprüche
		End Get
		Set(value As String)
			mAbgetreteneAnsprüche = value
		End Set
	End Property

	''' <summary>
	''' Independent of AbgetreteneAnsprüche, BetragAbtretung and ValueAbgetreteneAnsprüche; any
	''' combination of these can be stored.
	''' </summary>
	Property AbtretungLiegtVor As Boolean
		Get
			Return mAbtretungLiegtVor
		End Get
		Set(value As Boolean)
			mAbtretungLiegtVor = value
		End Set
	End Property

	Property AbzugEinkommen As String
		Get
			Return mAbzugEinkommen
		End Get
		Set(value As String)
			mAbzugEinkommen = value
		End Set
	End Property

	Property AG_Standesamt As String
		Get
			Return mAG_Standesamt
		End Get
		Set(value As String)
			mAG_Standesamt = value
		End Set
	End Property

	''' <summary>
	''' Plain text pass-through, kept apart from Rufname, Vornamen and WeitereNamen.
	''' </summary>
	Property AliasName As String
		Get
			Return mAliasName
		End Get
		Set(value As String)
			mAliasName = value
		End Set
	End Property

	Property Altersrente As String
		Get
			Return mAltersrente
		End Get
		Set(value As String)
			mAltersrente = value
		End Set
	End Property

	Property Altersvorsorge As String
		Get
			Return mAltersvorsorge
		End Get
		Set(value As String)
			mAltersvorsorge = value
		End Set
	End Property

	Property AnderePersonen As String
		Get
			Return mAnderePersonen
		End Get
		Set(value As String)
			mAnderePersonen = value
		End Set
	End Property

	Property Anschriftenzusatz As String
		Get
			Return mAnschriftenzusatz
		End Get
		Set(value As String)
			mAnschriftenzusatz = value
		End Set
	End Property

	Property AnschriftVermieter As String
		Get
			Return mAnschriftVermieter
		End Get
		Set(value As String)
			mAnschriftVermieter = value
		End Set
	End Property

	''' <summary>
	''' Text stored beside the Integer ValueAnsprücheLeasingvertrag; the two are written by separate
	''' setters.
	''' </summary>
	Property AnsprücheLeasingvertrag As String
		Get
			Return mAnsprücheLeasingvertrag
		End Get
		Set(value As String)
			mAnsprücheLeasingvertrag = value
		End Set
	End Property


	Property AnsprücheMietkaution As String
		Get
			Return mAnsprücheMietkaution
		End Get
		Set(value As String)
			mAnsprücheMietkaution = value
		End Set
	End Property

	Property AnsprücheMietvertrag As String
		Get
			Return mAnsprücheMietvertrag
		End Get
		Set(value As String)
			mAnsprücheMietvertrag = value
		End Set
	End Property

	Property AnsprücheNebenkosten As String
		Get
			Return mAnsprücheNebenkosten
		End Get
		Set(value As String)
			mAnsprücheNebenkosten = value
		End Set
	End Property

	Property AnsprücheSonstige As String
		Get
			Return mAnsprücheSonstige
		End Get
		Set(value As String)
			mAnsprücheSonstige = value
		End Set
	End Property

	Property Anspruchsgegner As String
		Get
			Return mAnspruchsgegner
		End Get
		Set(value As String)
			mAnspruchsgegner = value
		End Set
	End Property

	''' <summary>
	''' Kept separately from Kinder.Count. Code that needs the number of entries in Kinder must
	''' count the list, because this value is only what a caller last assigned.
	''' </summary>
	Property AnzahlKinder As Integer
		Get
			Return mAnzahlKinder
		End Get
		Set(value As Integer)
			mAnzahlKinder = value
		End Set
	End Property

	''' <summary>
	''' The property name differs from its field mArbeitlosengeld. Under field-based serialization
	''' the stored member name is the field's, so renaming the field affects stored data, while
	''' renaming the property affects callers and any binding by property name.
	''' </summary>
	Property Arbeitslosengeld As String
		Get
			Return mArbeitlosengeld
		End Get
		Set(value As String)
			mArbeitlosengeld = value
		End Set
	End Property

	Property Ausbildungsgeld As String
		Get
			Return mAusbildungsgeld
		End Get
		Set(value As String)
			mAusbildungsgeld = value
		End Set
	End Property

	Property Ausbildungsvergütung As String
		Get
			Return mAusbildungsvergütung
		End Get
		Set(value As String)
			mAusbildungsvergütung = value
		End Set
	End Property

	Property Auslösung As String
		Get
			Return mAuslösung
		End Get
		Set(value As String)
			mAuslösung = value
		End Set
	End Property

	Property BAföG As String
		Get
			Return mBAföG
		End Get
		Set(value As String)
			mBAföG = value
		End Set
	End Property

	''' <summary>
	''' Integer where related income entries are String; any value, negatives included, is kept.
	''' </summary>
	Property Barzahlungen As Integer
		Get
			Return mBarzahlungen
		End Get
		Set(value As Integer)
			mBarzahlungen = value
		End Set
	End Property

	Property BedarfeUnterkunftHeizung As String
		Get
			Return mBedarfeUnterkunftHeizung
		End Get
		Set(value As String)
			mBedarfeUnterkunftHeizung = value
		End Set
	End Property

	Property Beruf As String
		Get
			Return mBeruf
		End Get
		Set(value As String)
			mBeruf = value
		End Set
	End Property

	Property Berufsgenossenschaft As Boolean
		Get
			Return mBerufsgenossenschaft
		End Get
		Set(value As Boolean)
			mBerufsgenossenschaft = value
		End Set
	End Property

	Property BescheideneKleidung As Boolean
		Get
			Return mBescheideneKleidung
		End Get
		Set(value As Boolean)
			mBescheideneKleidung = value
		End Set
	End Property

	Property BescheideneLebensführung As Boolean
		Get
			Return mBescheideneLebensführung
		End Get
		Set(value As Boolean)
			mBescheideneLebensführung = value
		End Set
	End Property

	''' <summary>
	''' Text rather than a numeric type. Summing or comparing it needs a conversion whose result
	''' depends on the culture used to parse it, and the setter does not check that the text is
	''' numeric.
	''' </summary>
	Property BetragAbtretung As String
		Get
			Return mBetragAbtretung
		End Get
		Set(value As String)
			mBetragAbtretung = value
		End Set
	End Property

	Property BetragUnterhalt As String
		Get
			Return mBetragUnterhalt
		End Get
		Set(value As String)
			mBetragUnterhalt = value
		End Set
	End Property

	Property BetragVermögenswirksameLeistungen As String
		Get
			Return mBetragVermögenswirksameLeistungen
		End Get
		Set(value As String)
			mBetragVermögenswirksameLeistungen = value
		End Set
	End Property

	Property BetriebsrentePensionsfonds As Boolean
		Get
			Return mBetriebsrentePensionsfonds
		End Get
		Set(value As Boolean)
			mBetriebsrentePensionsfonds = value
		End Set
	End Property

	Property BezeichnungArbeitgeber As String
		Get
			Return mBezeichnungArbeitgeber
		End Get
		Set(value As String)
			mBezeichnungArbeitgeber = value
		End Set
	End Property

	Property BezeichnungsDesDritten As String
		Get
			Return mBezeichnungsDesDritten
		End Get
		Set(value As String)
			mBezeichnungsDesDritten = value
		End Set
	End Property

	''' <summary>
	''' Declared before BundesagenturArbeit1 but fully independent of it; nothing moves a value from
	''' slot 2 into slot 1 when slot 1 is empty.
	''' </summary>
	Property BundesagenturArbeit2 As String
		Get
			Return mBundesagenturArbeit2
		End Get
		Set(value As String)
			mBundesagenturArbeit2 = value
		End Set
	End Property

	Property BundesagenturArbeit1 As String
		Get
			Return mBundesagenturArbeit1
		End Get
		Set(value As String)
			mBundesagenturArbeit1 = value
		End Set
	End Property

	''' <summary>
	''' Held as a String with no parsing; an empty or malformed value is stored just as readily as a
	''' well-formed one.
	''' </summary>
	Property DatumEhevertrag As String
		Get
			Return mDatumEhevertrag
		End Get
		Set(value As String)
			mDatumEhevertrag = value
		End Set
	End Property

	Property DigitaleWährungen As String
		Get
			Return mDigitaleWährungen
		End Get
		Set(value As String)
			mDigitaleWährungen = value
		End Set
	End Property

	''' <summary>
	''' One of several independent Booleans next to BetriebsrentePensionsfonds and Versorgungswerk;
	''' more than one can be True at once.
	''' </summary>
	Property Direktversicherung As Boolean
		Get
			Return mDirektversicherung
		End Get
		Set(value As Boolean)
			mDirektversicherung = value
		End Set
	End Property

	''' <summary>
	''' Boolean that starts False; stored apart from the String DRVIn and the String OrtDRV.
	''' </summary>
	Property DRVBerlin As Boolean
		Get
			Return mDRVBerlin
		End Get
		Set(value As Boolean)
			mDRVBerlin = value
		End Set
	End Property

	Property DRVIn As String
		Get
			Return mDRVIn
		End Get
		Set(value As String)
			mDRVIn = value
		End Set
	End Property

	Property Ehegatte As String
		Get
			Return mEhegatte
		End Get
		Set(value As String)
			mEhegatte = value
		End Set
	End Property


	''' <summary>
	''' Text paired with ValueEinkommen and KeinEinkommen, none of which is derived from the others.
	''' </summary>
	Property Einkommen As String
		Get
			Return mEinkommen
		End Get
		Set(value As String)
			mEinkommen = value
		End Set
	End Property

	Property EinkommenKinder As String
		Get
			Return mEinkommenKinder
		End Get
		Set(value As String)
			mEinkommenKinder = value
		End Set
	End Property

	Property Einkommensteuer As Boolean
		Get
			Return mEinkommensteuer
		End Get
		Set(value As Boolean)
			mEinkommensteuer = value
		End Set
	End Property

	Property Elterngeld As String
		Get
			Return mElterngeld
		End Get
		Set(value As String)
			mElterngeld = value
		End Set
	End Property

	Property EmpfängerVermögenswirksameLeistungen As String
		Get
			Return mEmpfängerVermögenswirksameLeistungen
		End Get
		Set(value As String)
			mEmpfängerVermögenswirksameLeistungen = value
		End Set
	End Property

	Property Erbengemeinschaften As String
		Get
			Return mErbengemeinschaften
		End Get
		Set(value As String)
			mErbengemeinschaften = value
		End Set
	End Property

	Property ErfindungenPatente As String
		Get
			Return mErfindungenPatente
		End Get
		Set(value As String)
			mErfindungenPatente = value
		End Set
	End Property

	''' <summary>
	''' Independent of ErstattungsantragGestellt; this class lets both flags take any combination,
	''' including paid but not requested.
	''' </summary>
	Property ErstattungsantragAusgezahlt As Boolean
		Get
			Return mErstattungsantragAusgezahlt
		End Get
		Set(value As Boolean)
			mErstattungsantragAusgezahlt = value
		End Set
	End Property

	Property ErstattungsantragGestellt As Boolean
		Get
			Return mErstattungsantragGestellt
		End Get
		Set(value As Boolean)
			mErstattungsantragGestellt = value
		End Set
	End Property

	''' <summary>
	''' Boolean next to the String fields GewinnErwerbsgeschäft and UmsatzErwerbsgeschäft; turning
	''' it off does not clear them.
	''' </summary>
	Property Erwerbsgeschäft As Boolean
		Get
			Return mErwerbsgeschäft
		End Get
		Set(value As Boolean)
			mErwerbsgeschäft = value
		End Set
	End Property

	Property Erwerbsminderungsrente As String
		Get
			Return mErwerbsminderungsrente
		End Get
		Set(value As String)
			mErwerbsminderungsrente = value
		End Set
	End Property

	''' <summary>
	''' Returns the list itself. It is initialised empty but becomes Nothing if a caller assigns
	''' Nothing, after which Fahrzeuge.Count throws NullReferenceException.
	''' </summary>
	Property Fahrzeuge As List(Of clsFahrzeug)
		Get
			Return mFahrzeuge
		End Get
		Set(value As List(Of clsFahrzeug))
			mFahrzeuge = value
		End Set
	End Property

	''' <summary>
	''' Integer code with no range check; the mapping from numbers to meanings lives outside this
	''' class.
	''' </summary>
	Property Familienstand As Integer
		Get
			Return mFamilienstand
		End Get
		Set(value As Integer)
			mFamilienstand = value
		End Set
	End Property

	Property Finanzamt As String
		Get
			Return mFinanzamt
		End Get
		Set(value As String)
			mFinanzamt = value
		End Set
	End Property

	Property Forderungen As String
		Get
			Return mForderungen
		End Get
		Set(value As String)
			mForderungen = value
		End Set
	End Property

	Property Fotovoltaik As String
		Get
			Return mFotovoltaik
		End Get
		Set(value As String)
			mFotovoltaik = value
		End Set
	End Property

	''' <summary>
	''' Text only: age or date calculations need the reader to parse it, and a value that fails to
	''' parse is still stored here without complaint.
	''' </summary>
	Property Geburtsdatum As String
		Get
			Return mGeburtsdatum
		End Get
		Set(value As String)
			mGeburtsdatum = value
		End Set
	End Property

	Property Geburtsland As String
		Get
			Return mGeburtsland
		End Get
		Set(value As String)
			mGeburtsland = value
		End Set
	End Property

	Property Geburtsname As String
		Get
			Return mGeburtsname
		End Get
		Set(value As String)
			mGeburtsname = value
		End Set
	End Property

	Property Geburtsort As String
		Get
			Return mGeburtsort
		End Get
		Set(value As String)
			mGeburtsort = value
		End Set
	End Property

	Property Gemeinschaft As String
		Get
			Return mGemeinschaft
		End Get
		Set(value As String)
			mGemeinschaft = value
		End Set
	End Property

	Property GepfändeteSachen As String
		Get
			Return mGepfändeteSachen
		End Get
		Set(value As String)
			mGepfändeteSachen = value
		End Set
	End Property

	Property Geschäftsnummer As String
		Get
			Return mGeschäftsnummer
		End Get
		Set(value As String)
			mGeschäftsnummer = value
		End Set
	End Property

	''' <summary>
	''' Integer code stored as given; 0 is what a new instance reports.
	''' </summary>
	Property Geschlecht As Integer
		Get
			Return mGeschlecht
		End Get
		Set(value As Integer)
			mGeschlecht = value
		End Set
	End Property

	Property Geschwister As String
		Get
			Return mGeschwister
		End Get
		Set(value As String)
			mGeschwister = value
		End Set
	End Property

	Property GesetzlicherVertreter As String
		Get
			Return mGesetzlicherVertreter
		End Get
		Set(value As String)
			mGesetzlicherVertreter = value
		End Set
	End Property

	Property GewinnErwerbsgeschäft As String
		Get
			Return mGewinnErwerbsgeschäft
		End Get
		Set(value As String)
			mGewinnErwerbsgeschäft = value
		End Set
	End Property

	Property Großeltern As String
		Get
			Return mGroßeltern
		End Get
		Set(value As String)
			mGroßeltern = value
		End Set
	End Property

	Property Grundvermögen As String
		Get
			Return mGrundvermögen
		End Get
		Set(value As String)
			mGrundvermögen = value
		End Set
	End Property

	''' <summary>
	''' Integer code with no check against any enum or list of allowed values.
	''' </summary>
	Property Güterstand As Integer
		Get
			Return mGüterstand
		End Get
		Set(value As Integer)
			mGüterstand = value
		End Set
	End Property

	Property HilfeLebensunterhalt As String
		Get
			Return mHilfeLebensunterhalt
		End Get
		Set(value As String)
			mHilfeLebensunterhalt = value
		End Set
	End Property

	Property HinterbliebenenRente As String
		Get
			Return mHinterbliebenenRente
		End Get
		Set(value As String)
			mHinterbliebenenRente = value
		End Set
	End Property

	''' <summary>
	''' Declared before Jobcenter1; the two slots are separate strings, and neither fills the other.
	''' </summary>
	Property Jobcenter2 As String
		Get
			Return mJobcenter2
		End Get
		Set(value As String)
			mJobcenter2 = value
		End Set
	End Property

	Property Jobcenter1 As String
		Get
			Return mJobcenter1
		End Get
		Set(value As String)
			mJobcenter1 = value
		End Set
	End Property

	Property Kautionskonto As String
		Get
			Return mKautionskonto
		End Get
		Set(value As String)
			mKautionskonto = value
		End Set
	End Property

	''' <summary>
	''' Boolean stored apart from WohneMöbliert and Wohnungseinrichtung; all three can disagree.
	''' </summary>
	Property KeineEigenenMöbel As Boolean
		Get
			Return mKeineEigenenMöbel
		End Get
		Set(value As Boolean)
			mKeineEigenenMöbel = value
		End Set
	End Property

	Property KeinEinkommen As Boolean
		Get
			Return mKeinEinkommen
		End Get
		Set(value As Boolean)
			mKeinEinkommen = value
		End Set
	End Property

	Property KeineZahlungMöglich As Boolean
		Get
			Return mKeineZahlungMöglich
		End Get
		Set(value As Boolean)
			mKeineZahlungMöglich = value
		End Set
	End Property

	''' <summary>
	''' The getter returns the live list, so Kinder.Add changes this object. AnzahlKinder is not
	''' updated by that change.
	''' </summary>
	Property Kinder As List(Of clsKind)
		Get
			Return mKinder
		End Get
		Set(value As List(Of clsKind))
			mKinder = value
		End Set
	End Property

	Property Kindergeld As String
		Get
			Return mKindergeld
		End Get
		Set(value As String)
			mKindergeld = value
		End Set
	End Property

	''' <summary>
	''' A count independent of both AnzahlKinder and Kinder.Count; each holds only what its own
	''' setter last received.
	''' </summary>
	Property KindergeldAnzahlKinder As Integer
		Get
			Return mKindergeldAnzahlKinder
		End Get
		Set(value As Integer)
			mKindergeldAnzahlKinder = value
		End Set
	End Property

	Property Kirchensteuer As Boolean
		Get
			Return mKirchensteuer
		End Get
		Set(value As Boolean)
			mKirchensteuer = value
		End Set
	End Property

	Property Kleidung As String
		Get
			Return mKleidung
		End Get
		Set(value As String)
			mKleidung = value
		End Set
	End Property

	Property KnappschaftSee As Boolean
		Get
			Return mKnappschaftSee
		End Get
		Set(value As Boolean)
			mKnappschaftSee = value
		End Set
	End Property

	''' <summary>
	''' Live list returned by reference; replacing it through the setter drops the previous list
	''' from this object.
	''' </summary>
	Property Konten As List(Of clsKonto)
		Get
			Return mKonten
		End Get
		Set(value As List(Of clsKonto))
			mKonten = value
		End Set
	End Property

	Property KontostandVermögenswirksameLeistungen As String
		Get
			Return mKontostandVermögenswirksameLeistungen
		End Get
		Set(value As String)
			mKontostandVermögenswirksameLeistungen = value
		End Set
	End Property

	Property Krankengeld As String
		Get
			Return mKrankengeld
		End Get
		Set(value As String)
			mKrankengeld = value
		End Set
	End Property

	Property Kunstgegenstände As String
		Get
			Return mKunstgegenstände
		End Get
		Set(value As String)
			mKunstgegenstände = value
		End Set
	End Property

	Property LandForstwirtschaft As String
		Get
			Return mLandForstwirtschaft
		End Get
		Set(value As String)
			mLandForstwirtschaft = value
		End Set
	End Property

	Property Lebenspartner As String
		Get
			Return mLebenspartner
		End Get
		Set(value As String)
			mLebenspartner = value
		End Set
	End Property

	Property Lebensunterhalt As String
		Get
			Return mLebensunterhalt
		End Get
		Set(value As String)
			mLebensunterhalt = value
		End Set
	End Property

	''' <summary>
	''' Integer, so 0 on a new instance is indistinguishable from an explicit 0.
	''' </summary>
	Property LebensversicherungSterbekassen As Integer
		Get
			Return mLebensversicherungSterbekassen
		End Get
		Set(value As Integer)
			mLebensversicherungSterbekassen = value
		End Set
	End Property

	Property LeistungesVerpflichteteWohngeld As String
		Get
			Return mLeistungesVerpflichteteWohngeld
		End Get
		Set(value As String)
			mLeistungesVerpflichteteWohngeld = value
		End Set
	End Property

	Property LeistungsverpflichteterFotovoltaik As String
		Get
			Return mLeistungsverpflichteterFotovoltaik
		End Get
		Set(value As String)
			mLeistungsverpflichteterFotovoltaik = value
		End Set
	End Property

	Property LeistungsverpflichteterKindergeld As String
		Get
			Return mLeistungsverpflichteterKindergeld
		End Get
		Set(value As String)
			mLeistungsverpflichteterKindergeld = value
		End Set
	End Property

	Property LeistungsVerpflichteteSozialleistungen As String
		Get
			Return mLeistungsVerpflichteteSozialleistungen
		End Get
		Set(value As String)
			mLeistungsVerpflichteteSozialleistungen = value
		End Set
	End Property

	''' <summary>
	''' One of several tax-related Booleans (Einkommensteuer, Kirchensteuer, Umsatzsteuer,
	''' Vermögenssteuer) that are stored independently and can be True in any combination.
	''' </summary>
	Property Lohnsteuer As Boolean
		Get
			Return mLohnsteuer
		End Get
		Set(value As Boolean)
			mLohnsteuer = value
		End Set
	End Property

	Property LöschungLebenspartnerVertrag As Boolean
		Get
			Return mLöschungLebenspartnerVertrag
		End Get
		Set(value As Boolean)
			mLöschungLebenspartnerVertrag = value
		End Set
	End Property

	Property Mehrbedarfe As String
		Get
			Return mMehrbedarfe
		End Get
		Set(value As String)
			mMehrbedarfe = value
		End Set
	End Property

	Property Mitgliedschaften As String
		Get
			Return mMitgliedschaften
		End Get
		Set(value As String)
			mMitgliedschaften = value
		End Set
	End Property

	Property MonateTätigkeit As String
		Get
			Return mMonateTätigkeit
		End Get
		Set(value As String)
			mMonateTätigkeit = value
		End Set
	End Property

	''' <summary>
	''' Text with no numeric relation enforced to MonatlichNetto; a stored net value can exceed the
	''' gross one, because neither is parsed.
	''' </summary>
	Property MonatlichBrutto As String
		Get
			Return mMonatlichBrutto
		End Get
		Set(value As String)
			mMonatlichBrutto = value
		End Set
	End Property

	Property MonatlicheUnterhaltsansprüche As String
		Get
			Return mMonatlicheUnterhaltsansprüche
		End Get
		Set(value As String)
			mMonatlicheUnterhaltsansprüche = value
		End Set
	End Property

	''' <summary>
	''' Stored independently of MonatlichBrutto; any derivation between the two has to happen in
	''' calling code.
	''' </summary>
	Property MonatlichNetto As String
		Get
			Return mMonatlichNetto
		End Get
		Set(value As String)
			mMonatlichNetto = value
		End Set
	End Property

	Property Nachname As String
		Get
			Return mNachname
		End Get
		Set(value As String)
			mNachname = value
		End Set
	End Property

	Property Namensvorsatz As String
		Get
			Return mNamensvorsatz
		End Get
		Set(value As String)
			mNamensvorsatz = value
		End Set
	End Property

	Property Naturalunterhalt As Boolean
		Get
			Return mNaturalunterhalt
		End Get
		Set(value As Boolean)
			mNaturalunterhalt = value
		End Set
	End Property

	Property NebenkostenDritte As String
		Get
			Return mNebenkostenDritte
		End Get
		Set(value As String)
			mNebenkostenDritte = value
		End Set
	End Property

	Property Nebenverdienst As String
		Get
			Return mNebenverdienst
		End Get
		Set(value As String)
			mNebenverdienst = value
		End Set
	End Property

	Property Notar As String
		Get
			Return mNotar
		End Get
		Set(value As String)
			mNotar = value
		End Set
	End Property

	Property Nutzfahrzeuge As String
		Get
			Return mNutzfahrzeuge
		End Get
		Set(value As String)
			mNutzfahrzeuge = value
		End Set
	End Property


	Property OrtDRV As String
		Get
			Return mOrtDRV
		End Get
		Set(value As String)
			mOrtDRV = value
		End Set
	End Property

	''' <summary>
	''' Text paired with ValueOrtKfzBrief; the option and the text are set by separate calls.
	''' </summary>
	Property OrtKfzBrief As String
		Get
			Return mOrtKfzBrief
		End Get
		Set(value As String)
			mOrtKfzBrief = value
		End Set
	End Property

	Property Ortsteil As String
		Get
			Return mOrtsteil
		End Get
		Set(value As String)
			mOrtsteil = value
		End Set
	End Property

	Property PersonenPara138 As String
		Get
			Return mPersonenPara138
		End Get
		Set(value As String)
			mPersonenPara138 = value
		End Set
	End Property

	Property PLZOrt As String
		Get
			Return mPLZOrt
		End Get
		Set(value As String)
			mPLZOrt = value
		End Set
	End Property

	Property RechteGrundstücke As String
		Get
			Return mRechteGrundstücke
		End Get
		Set(value As String)
			mRechteGrundstücke = value
		End Set
	End Property

	Property Regelbedarf As String
		Get
			Return mRegelbedarf
		End Get
		Set(value As String)
			mRegelbedarf = value
		End Set
	End Property

	Property RestlaufzeitKautionskonto As String
		Get
			Return mRestlaufzeitKautionskonto
		End Get
		Set(value As String)
			mRestlaufzeitKautionskonto = value
		End Set
	End Property

	Property Restschuld As String
		Get
			Return mRestschuld
		End Get
		Set(value As String)
			mRestschuld = value
		End Set
	End Property

	''' <summary>
	''' Integer stored as given, with no link to AnsprücheMietkaution or ValueAnsprücheMietkaution.
	''' </summary>
	Property RückzahlungMietkaution As Integer
		Get
			Return mRückzahlungMietkaution
		End Get
		Set(value As Integer)
			mRückzahlungMietkaution = value
		End Set
	End Property

	Property Rufname As String
		Get
			Return mRufname
		End Get
		Set(value As String)
			mRufname = value
		End Set
	End Property

	Property SachenAbzahlung As String
		Get
			Return mSachenAbzahlung
		End Get
		Set(value As String)
			mSachenAbzahlung = value
		End Set
	End Property

	Property SachenVonWert As String
		Get
			Return mSachenVonWert
		End Get
		Set(value As String)
			mSachenVonWert = value
		End Set
	End Property

	Property SachleistungenPrivatnutzung As String
		Get
			Return mSachleistungenPrivatnutzung
		End Get
		Set(value As String)
			mSachleistungenPrivatnutzung = value
		End Set
	End Property

	Property Schiffe As String
		Get
			Return mSchiffe
		End Get
		Set(value As String)
			mSchiffe = value
		End Set
	End Property

	Property SonstigeAnsprüche As String
		Get
			Return mSonstigeAnsprüche
		End Get
		Set(value As String)
			mSonstigeAnsprüche = value
		End Set
	End Property

	Property SonstigeArtAnsprüche As String
		Get
			Return mSonstigeArtAnsprüche
		End Get
		Set(value As String)
			mSonstigeArtAnsprüche = value
		End Set
	End Property

	Property SonstigeForderungen As String
		Get
			Return mSonstigeForderungen
		End Get
		Set(value As String)
			mSonstigeForderungen = value
		End Set
	End Property

	''' <summary>
	''' Declared before SonstigeLeistungsverpflichtete1; the two slots are independent strings.
	''' </summary>
	Property SonstigeLeistungsverpflichtete2 As String
		Get
			Return mSonstigeLeistungsverpflichtete2
		End Get
		Set(value As String)
			mSonstigeLeistungsverpflichtete2 = value
		End Set
	End Property

	Property SonstigeLeistungsverpflichtete1 As String
		Get
			Return mSonstigeLeistungsverpflichtete1
		End Get
		Set(value As String)
			mSonstigeLeistungsverpflichtete1 = value
		End Set
	End Property

	Property SonstigeRenten As String
		Get
			Return mSonstigeRenten
		End Get
		Set(value As String)
			mSonstigeRenten = value
		End Set
	End Property

	Property SonstigeRentenversicherung As Boolean
		Get
			Return mSonstigeRentenversicherung
		End Get
		Set(value As Boolean)
			mSonstigeRentenversicherung = value
		End Set
	End Property

	''' <summary>
	''' Second slot, declared before Sozialamt1; nothing shifts values between the two slots.
	''' </summary>
	Property Sozialamt2 As String
		Get
			Return mSozialamt2
		End Get
		Set(value As String)
			mSozialamt2 = value
		End Set
	End Property

	Property Sozialamt1 As String
		Get
			Return mSozialamt1
		End Get
		Set(value As String)
			mSozialamt1 = value
		End Set
	End Property

	Property StammNrAusbildungsgeld As String
		Get
			Return mStammNrAusbildungsgeld
		End Get
		Set(value As String)
			mStammNrAusbildungsgeld = value
		End Set
	End Property

	Property StammNrAusbildungsvergütung As String
		Get
			Return mStammNrAusbildungsvergütung
		End Get
		Set(value As String)
			mStammNrAusbildungsvergütung = value
		End Set
	End Property

	Property StammNrBAföG As String
		Get
			Return mStammNrBAföG
		End Get
		Set(value As String)
			mStammNrBAföG = value
		End Set
	End Property

	Property StammNrElterngeld As String
		Get
			Return mStammNrElterngeld
		End Get
		Set(value As String)
			mStammNrElterngeld = value
		End Set
	End Property

	Property Steuerrückerstattung As String
		Get
			Return mSteuerrückerstattung
		End Get
		Set(value As String)
			mSteuerrückerstattung = value
		End Set
	End Property

	Property Strasse As String
		Get
			Return mStrasse
		End Get
		Set(value As String)
			mStrasse = value
		End Set
	End Property

	Property Tätigkeit As String
		Get
			Return mTätigkeit
		End Get
		Set(value As String)
			mTätigkeit = value
		End Set
	End Property

	Property Titel As String
		Get
			Return mTitel
		End Get
		Set(value As String)
			mTitel = value
		End Set
	End Property

	Property TitelZwangsvollstreckung As String
		Get
			Return mTitelZwangsvollstreckung
		End Get
		Set(value As String)
			mTitelZwangsvollstreckung = value
		End Set
	End Property

	Property UhrenSchmuck As String
		Get
			Return mUhrenSchmuck
		End Get
		Set(value As String)
			mUhrenSchmuck = value
		End Set
	End Property

	Property UmsatzErwerbsgeschäft As String
		Get
			Return mUmsatzErwerbsgeschäft
		End Get
		Set(value As String)
			mUmsatzErwerbsgeschäft = value
		End Set
	End Property

	Property Umsatzsteuer As Boolean
		Get
			Return mUmsatzsteuer
		End Get
		Set(value As Boolean)
			mUmsatzsteuer = value
		End Set
	End Property

	''' <summary>
	''' The spelling differs from ValueUnentgeltlicheGegenstände, so code that pairs option and text
	''' by name needs both names exactly as written.
	''' </summary>
	Property UnentgeltlichGegnstände As String
		Get
			Return mUnentgeltlichGegnstände
		End Get
		Set(value As String)
			mUnentgeltlichGegnstände = value
		End Set
	End Property

	Property Unfallrente As String
		Get
			Return mUnfallrente
		End Get
		Set(value As String)
			mUnfallrente = value
		End Set
	End Property

	Property Unterhalsgeld As String
		Get
			Return mUnterhalsgeld
		End Get
		Set(value As String)
			mUnterhalsgeld = value
		End Set
	End Property

	Property UnterkunftHeizung As String
		Get
			Return mUnterkunftHeizung
		End Get
		Set(value As String)
			mUnterkunftHeizung = value
		End Set
	End Property

	Property UnwiderruflichBegünstigter As Boolean
		Get
			Return mUnwiderruflichBegünstigter
		End Get
		Set(value As Boolean)
			mUnwiderruflichBegünstigter = value
		End Set
	End Property

	Property Urlaubsgeld As String
		Get
			Return mUrlaubsgeld
		End Get
		Set(value As String)
			mUrlaubsgeld = value
		End Set
	End Property

	''' <summary>
	''' Enum option for AbgetreteneAnsprüche; AbtretungLiegtVor is a separate Boolean, not derived
	''' from this value.
	''' </summary>
	Property ValueAbgetreteneAnsprüche As wsVvzYesNo.eVvzOption
		Get
			Return mValueAbgetreteneAnsprüche
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueAbgetreteneAnsprüche = value
		End Set
	End Property

	Property ValueDigitaleWährungen As wsVvzYesNo.eVvzOption
		Get
			Return mValueDigitaleWährungen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueDigitaleWährungen = value
		End Set
	End Property

	Property ValueEinkommenKinder As wsVvzYesNo.eVvzOption
		Get
			Return mValueEinkommenKinder
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueEinkommenKinder = value
		End Set
	End Property

	Property ValueErbengemeinschaften As wsVvzYesNo.eVvzOption
		Get
			Return mValueErbengemeinschaften
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueErbengemeinschaften = value
		End Set
	End Property

	Property ValueErfindungenPatente As wsVvzYesNo.eVvzOption
		Get
			Return mValueErfindungenPatente
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueErfindungenPatente = value
		End Set
	End Property

	''' <summary>
	''' Option paired with the Fahrzeuge list rather than a String. Setting it does not add or
	''' remove list entries, and the list can hold items while this option reads any value.
	''' </summary>
	Property ValueFahrzeuge As wsVvzYesNo.eVvzOption
		Get
			Return mValueFahrzeuge
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueFahrzeuge = value
		End Set
	End Property

	Property ValueForderungen As wsVvzYesNo.eVvzOption
		Get
			Return mValueForderungen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueForderungen = value
		End Set
	End Property

	Property ValueGepfändeteSachen As wsVvzYesNo.eVvzOption
		Get
			Return mValueGepfändeteSachen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueGepfändeteSachen = value
		End Set
	End Property

	''' <summary>
	''' VB identifiers ignore case, so source code compiles with either casing. Reflection-based
	''' lookups are case-sensitive by default, so the name built by dropping the prefix
	''' (GrundVermögen) does not match the detail property Grundvermögen in such lookups.
	''' </summary>
	Property ValueGrundVermögen As wsVvzYesNo.eVvzOption
		Get
			Return mValueGrundVermögen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueGrundVermögen = value
		End Set
	End Property

	Property ValueKleidung As wsVvzYesNo.eVvzOption
		Get
			Return mValueKleidung
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueKleidung = value
		End Set
	End Property

	Property ValueKunstgegenstände As wsVvzYesNo.eVvzOption
		Get
			Return mValueKunstgegenstände
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueKunstgegenstände = value
		End Set
	End Property

	Property ValueLandForstwirtschaft As wsVvzYesNo.eVvzOption
		Get
			Return mValueLandForstwirtschaft
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueLandForstwirtschaft = value
		End Set
	End Property

	Property ValueMitgliedschaften As wsVvzYesNo.eVvzOption
		Get
			Return mValueMitgliedschaften
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueMitgliedschaften = value
		End Set
	End Property

	''' <summary>
	''' Ends in Dritter, while the text property is NebenkostenDritte, so a name-built pairing
	''' misses the detail field.
	''' </summary>
	Property ValueNebenkostenDritter As wsVvzYesNo.eVvzOption
		Get
			Return mValueNebenkostenDritter
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueNebenkostenDritter = value
		End Set
	End Property

	Property ValueNebenverdienst As wsVvzYesNo.eVvzOption
		Get
			Return mValueNebenverdienst
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueNebenverdienst = value
		End Set
	End Property

	Property ValueNutzfahrzeuge As wsVvzYesNo.eVvzOption
		Get
			Return mValueNutzfahrzeuge
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueNutzfahrzeuge = value
		End Set
	End Property

	''' <summary>
	''' Enum option whose detail text is OrtKfzBrief; changing one leaves the other as it was.
	''' </summary>
	Property ValueOrtKfzBrief As wsVvzYesNo.eVvzOption
		Get
			Return mValueOrtKfzBrief
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueOrtKfzBrief = value
		End Set
	End Property

	Property ValueRechteGrundstücke As wsVvzYesNo.eVvzOption
		Get
			Return mValueRechteGrundstücke
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueRechteGrundstücke = value
		End Set
	End Property

	Property ValueSachenAbzahlung As wsVvzYesNo.eVvzOption
		Get
			Return mValueSachenAbzahlung
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueSachenAbzahlung = value
		End Set
	End Property

	Property ValueSachenVonWert As wsVvzYesNo.eVvzOption
		Get
			Return mValueSachenVonWert
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueSachenVonWert = value
		End Set
	End Property

	Property ValueSchiffe As wsVvzYesNo.eVvzOption
		Get
			Return mValueSchiffe
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueSchiffe = value
		End Set
	End Property


	Property ValueSonstigeForderungen As wsVvzYesNo.eVvzOption
		Get
			Return mValueSonstigeForderungen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueSonstigeForderungen = value
		End Set
	End Property

	Property ValueTitelZwangsvollstreckung As wsVvzYesNo.eVvzOption
		Get
			Return mValueTitelZwangsvollstreckung
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueTitelZwangsvollstreckung = value
		End Set
	End Property

	''' <summary>
	''' Option paired with UhrenSchmuck; ModeSchmuck is a separate Boolean that is not affected by
	''' it.
	''' </summary>
	Property ValueUhrenSchmuck As wsVvzYesNo.eVvzOption
		Get
			Return mValueUhrenSchmuck
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueUhrenSchmuck = value
		End Set
	End Property

	Property ValueUnentgeltlicheGegenstände As wsVvzYesNo.eVvzOption
		Get
			Return mValueUnentgeltlicheGegenstände
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueUnentgeltlicheGegenstände = value
		End Set
	End Property

	Property ValueVeräußerungen As wsVvzYesNo.eVvzOption
		Get
			Return mValueVeräußerungen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueVeräußerungen = value
		End Set
	End Property

	Property ValueVermögenswirksameLeistungen As wsVvzYesNo.eVvzOption
		Get
			Return mValueVermögenswirksameLeistungen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueVermögenswirksameLeistungen = value
		End Set
	End Property

	Property ValueVerpfändeteSachen As wsVvzYesNo.eVvzOption
		Get
			Return mValueVerpfändeteSachen
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueVerpfändeteSachen = value
		End Set
	End Property

	Property ValueWertpapiere As wsVvzYesNo.eVvzOption
		Get
			Return mValueWertpapiere
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueWertpapiere = value
		End Set
	End Property

	Property ValueWertvolleGebrauchsgegenstände As wsVvzYesNo.eVvzOption
		Get
			Return mValueWertvolleGebrauchsgegenstände
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueWertvolleGebrauchsgegenstände = value
		End Set
	End Property

	''' <summary>
	''' Last of the enum options, starting at the underlying value 0 like the others; it pairs with
	''' the Wohnungseinrichtung text.
	''' </summary>
	Property ValueWohnungseinrichtung As wsVvzYesNo.eVvzOption
		Get
			Return mValueWohnungseinrichtung
		End Get
		Set(value As wsVvzYesNo.eVvzOption)
			mValueWohnungseinrichtung = value
		End Set
	End Property

	''' <summary>
	''' Text paired with ValueVeräußerungen; an empty option does not clear what is stored here.
	''' </summary>
	Property Veräußerungen As String
		Get
			Return mVeräußerungen
		End Get
		Set(value As String)
			mVeräußerungen = value
		End Set
	End Property

	Property Vermögenssteuer As Boolean
		Get
			Return mVermögenssteuer
		End Get
		Set(value As Boolean)
			mVermögenssteuer = value
		End Set
	End Property

	Property VermögenswirksameLeistungen As String
		Get
			Return mVermögenswirksameLeistungen
		End Get
		Set(value As String)
			mVermögenswirksameLeistungen = value
		End Set
	End Property

	Property VerpfändeteSachen As String
		Get
			Return mVerpfändeteSachen
		End Get
		Set(value As String)
			mVerpfändeteSachen = value
		End Set
	End Property

	Property Versicherungsgeber As String
		Get
			Return mVersicherungsgeber
		End Get
		Set(value As String)
			mVersicherungsgeber = value
		End Set
	End Property

	Property VersicherungsNrErwerbsminderungsrente As String
		Get
			Return mVersicherungsNrErwerbsminderungsrente
		End Get
		Set(value As String)
			mVersicherungsNrErwerbsminderungsrente = value
		End Set
	End Property

	Property VersicherungsNrHinterbliebenenrente As String
		Get
			Return mVersicherungsNrHinterbliebenenrente
		End Get
		Set(value As String)
			mVersicherungsNrHinterbliebenenrente = value
		End Set
	End Property

	Property VersicherungsNrRente As String
		Get
			Return mVersicherungsNrRente
		End Get
		Set(value As String)
			mVersicherungsNrRente = value
		End Set
	End Property

	Property VersicherungsNrSonstigeRente As String
		Get
			Return mVersicherungsNrSonstigeRente
		End Get
		Set(value As String)
			mVersicherungsNrSonstigeRente = value
		End Set
	End Property

	Property VersicherungsNrUnfallrente As String
		Get
			Return mVersicherungsNrUnfallrente
		End Get
		Set(value As String)
			mVersicherungsNrUnfallrente = value
		End Set
	End Property

	''' <summary>
	''' A general number kept apart from the specific VersicherungsNr properties; none of them falls
	''' back to this value when empty.
	''' </summary>
	Property Versicherungsnummer As String
		Get
			Return mVersicherungsnummer
		End Get
		Set(value As String)
			mVersicherungsnummer = value
		End Set
	End Property

	Property Versorgungswerk As Boolean
		Get
			Return mVersorgungswerk
		End Get
		Set(value As Boolean)
			mVersorgungswerk = value
		End Set
	End Property

	Property Vornamen As String
		Get
			Return mVornamen
		End Get
		Set(value As String)
			mVornamen = value
		End Set
	End Property

	Property Weihnachtsvergütung As String
		Get
			Return mWeihnachtsvergütung
		End Get
		Set(value As String)
			mWeihnachtsvergütung = value
		End Set
	End Property

	Property WeitereArbeitgeber As String
		Get
			Return mWeitereArbeitgeber
		End Get
		Set(value As String)
			mWeitereArbeitgeber = value
		End Set
	End Property

	Property WeitereNamen As String
		Get
			Return mWeitereNamen
		End Get
		Set(value As String)
			mWeitereNamen = value
		End Set
	End Property

	Property WeiteresEinkommen As String
		Get
			Return mWeiteresEinkommen
		End Get
		Set(value As String)
			mWeiteresEinkommen = value
		End Set
	End Property

	Property WeitereSozialleistungen As String
		Get
			Return mWeitereSozialleistungen
		End Get
		Set(value As String)
			mWeitereSozialleistungen = value
		End Set
	End Property

	Property Wertpapiere As String
		Get
			Return mWertpapiere
		End Get
		Set(value As String)
			mWertpapiere = value
		End Set
	End Property

	Property WertvolleGebrauchsgegenstände As String
		Get
			Return mWertvolleGebrauchsgegenstände
		End Get
		Set(value As String)
			mWertvolleGebrauchsgegenstände = value
		End Set
	End Property

	''' <summary>
	''' Independent of WohneMöbliert; both flags can be True at once, because nothing makes them
	''' exclusive.
	''' </summary>
	Property WohneFamilie As Boolean
		Get
			Return mWohneFamilie
		End Get
		Set(value As Boolean)
			mWohneFamilie = value
		End Set
	End Property

	Property WohneMöbliert As Boolean
		Get
			Return mWohneMöbliert
		End Get
		Set(value As Boolean)
			mWohneMöbliert = value
		End Set
	End Property

	Property Wohngeld As String
		Get
			Return mWohngeld
		End Get
		Set(value As String)
			mWohngeld = value
		End Set
	End Property

	Property Wohnungseinrichtung As String
		Get
			Return mWohnungseinrichtung
		End Get
		Set(value As String)
			mWohnungseinrichtung = value
		End Set
	End Property

	''' <summary>
	''' Held as text, so any period format a caller enters is kept unchanged and any interpretation
	''' happens in the reader.
	''' </summary>
	Property ZahlungszeitraumAusbildungsvergütung As String
		Get
			Return mZahlungszeitraumAusbildungsvergütung
		End Get
		Set(value As String)
			mZahlungszeitraumAusbildungsvergütung = value
		End Set
	End Property

	Property ZahlungZustehenderGelder As Boolean
		Get
			Return mZahlungZustehenderGelder
		End Get
		Set(value As Boolean)
			mZahlungZustehenderGelder = value
		End Set
	End Property

	''' <summary>
	''' Text like the other period fields ZeitraumBAföG and ZeitraumElterngeld; none of them is
	''' parsed or checked here.
	''' </summary>
	Property ZeitraumAusbildungsgeld As String
		Get
			Return mZeitraumAusbildungsgeld
		End Get
		Set(value As String)
			mZeitraumAusbildungsgeld = value
		End Set
	End Property

	Property ZeitraumBAföG As String
		Get
			Return mZeitraumBAföG
		End Get
		Set(value As String)
			mZeitraumBAföG = value
		End Set
	End Property

	Property ZeitraumElterngeld As String
		Get
			Return mZeitraumElterngeld
		End Get
		Set(value As String)
			mZeitraumElterngeld = value
		End Set
	End Property

	''' <summary>
	''' Last pass-through in the region: stores text as given, Nothing included, and has no link to
	''' any other value.
	''' </summary>
	Property ZuwendungDritter As String
		Get
			Return mZuwendungDritter
		End Get
		Set(value As String)
			mZuwendungDritter = value
		End Set
	End Property
#End Region
End Class
