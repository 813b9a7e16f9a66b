' Holds the entries of one record as a serializable data object: identifying texts, status flags,
' one free-text field per listed category, an option value of type wsVvzYesNo.eVvzOption for most
' of those categories, print switches and a clsEB2Data value. Every property is a direct get/set
' over one private field, with no validation, conversion or side effects, so no call order is
' required and each value stays exactly as the caller wrote it. Nothing in the class ties a text
' field to its option field, or a flag to its detail text. Keeping them consistent is up to the
' code that fills and reads the object.
Imports System
Imports Workshop.WSRtmNet

''' <summary>
''' Marked Serializable so that runtime formatters such as BinaryFormatter can persist or copy an
''' instance. They store the private fields by name, not the properties, so renaming or retyping a
''' field breaks reading data written before the change, while renaming a property only affects
''' callers. No constructor is declared, so the implicit public parameterless one is used and every
''' field starts at its type's default.
''' </summary>
<Serializable()> Public Class clsDataVvzJuristisch
    Inherits WSClass

    ''' <summary>
    ''' String fields start as Nothing, not as an empty string, until a setter runs. Readers that
    ''' call instance members such as Trim or Length on a returned value must allow for Nothing.
    ''' </summary>
    Private mSchuldner As String
    Private mSitz As String
    Private mAGEintragung As String
    Private mHRPR As String
    Private mAnschrift As String
    ''' <summary>
    ''' Boolean fields start as False, so an untouched flag cannot be told apart from one that was
    ''' set to False on purpose.
    ''' </summary>
    Private mStammeinlageErbracht As Boolean
    ''' <summary>
    ''' Exposed through the property NachschlussPflicht, whose name differs from this field's. The
    ''' field name is what a field-based formatter records.
    ''' </summary>
    Private mNachschussPflicht As Boolean
    Private mZahlungspflichtigeGesellschafter As String
    Private mGesellschafter_Anteile As String
    Private mDerzeitigeGeschaeftsfuehrer As String
    Private mVertretungsBerechtigt As String
    Private mGeschaeftsbetriebEingestellt As Boolean
    Private mInsoAntragGestellt As Boolean
    ''' <summary>
    ''' Free text kept apart from mInsoAntragGestellt: a value may be present while that flag is
    ''' False, and the reverse.
    ''' </summary>
    Private mInsoAGAzStand As String
    Private mAmtsloeschungsverfahren As Boolean
    ''' <summary>
    ''' From here to mB_23, most text fields have a same-named option field further down, for
    ''' example mBueroEinrichtung with mYesNoBueroeinrichtung. The pairing exists only by name, and
    ''' no code here reads one field when the other is set.
    ''' </summary>
    Private mBueroEinrichtung As String
    Private mLadenEinrichtung As String
    Private mWerkstaetten As String
    Private mWarenVorraete As String
    Private mRohstoffVorraete As String
    ''' <summary>
    ''' mKraftfahrzeuge and mSonstigeFahrzeuge have no matching option field, so for these the text
    ''' alone carries the entry.
    ''' </summary>
    Private mKraftfahrzeuge As String
    Private mSonstigeFahrzeuge As String
    Private mSachenVonWert As String
    Private mSachenAbzahlung As String
    Private mSachenFreiwilligVerpfaendet As String
    Private mSachenBereitsGepfaendet As String
    ''' <summary>
    ''' mKassenbestand and mGiroKonten also lack an option field and are stored as text, so any
    ''' amounts in them are never parsed or summed here.
    ''' </summary>
    Private mKassenbestand As String
    Private mGiroKonten As String
    Private mWertpapiere As String
    Private mGrundVermoegen As String
    Private mBautenFremd As String
    Private mRechteDerGesellschaft As String
    Private mRechteAnGrundstuecken As String
    Private mBeteiligungen As String
    Private mSteuerErstattungen As String
    Private mAnspruecheGesellschafter As String
    Private mAuftraege As String
    Private mAussenstaende As String
    Private mWeitereForderungen As String
    Private mForderungenGepfaendet As String
    Private mVeraeusserungen As String
    ''' <summary>
    ''' Of these three, only mB_23 has a partner option field, mYesNoB_23. mBB_23 and mCC_23 are
    ''' plain text with nothing tied to them.
    ''' </summary>
    Private mBB_23 As String
    Private mCC_23 As String
    Private mB_23 As String
    Private mWeitereAnmerkungen As String
    Private mOrtAbnahme As String
    ''' <summary>
    ''' Kept as a String, not a Date, so whatever format the caller supplies is stored and
    ''' serialized as is, and no culture conversion happens here.
    ''' </summary>
    Private mDatumAbnahme As String
    ''' <summary>
    ''' Nothing until assigned. When an instance is serialized, a non-null value here is serialized
    ''' with it, so its type must be serializable too or the whole operation fails.
    ''' </summary>
    Private mEB2Data As clsEB2Data
    ''' <summary>
    ''' Option fields start at the enum's zero value, whichever member that is, because no
    ''' initializer is given. A freshly created object therefore reports that value for every
    ''' category until it is set.
    ''' </summary>
    Private mYesNoBueroeinrichtung As wsVvzYesNo.eVvzOption
    Private mYesNoLadeneinrichtung As wsVvzYesNo.eVvzOption
    Private mYesNoWerkstaetten As wsVvzYesNo.eVvzOption
    Private mYesNoWarenvorraete As wsVvzYesNo.eVvzOption
    Private mYesNoRohstoffVorraete As wsVvzYesNo.eVvzOption
    Private mYesNoSachenvonWert As wsVvzYesNo.eVvzOption
    Private mYesNoSachenAbzahlung As wsVvzYesNo.eVvzOption
    Private mYesNoSachenFreiwilligVerpfaendet As wsVvzYesNo.eVvzOption
    Private mYesNoSachenBereitsGepfaendet As wsVvzYesNo.eVvzOption
    Private mYesNoWertpapiere As wsVvzYesNo.eVvzOption
    Private mYesNoGrundVermoegen As wsVvzYesNo.eVvzOption
    Private mYesNoBautenFremd As wsVvzYesNo.eVvzOption
    Private mYesNoRechteDerGesellschaft As wsVvzYesNo.eVvzOption
    Private mYesNoRechteAnGrundstuecken As wsVvzYesNo.eVvzOption
    Private mYesNoBeteiligungen As wsVvzYesNo.eVvzOption
    Private mYesNoSteuerErstattungen As wsVvzYesNo.eVvzOption
    Private mYesNoAnspruecheGesellschafter As wsVvzYesNo.eVvzOption
    Private mYesNoAuftraege As wsVvzYesNo.eVvzOption
    Private mYesNoAussenstaende As wsVvzYesNo.eVvzOption
    Private mYesNoWeitereForderungen As wsVvzYesNo.eVvzOption
    Private mYesNoForderungenGepfaendet As wsVvzYesNo.eVvzOption
    Private mYesNoVeraeusserungen As wsVvzYesNo.eVvzOption
    Private mYesNoB_23 As wsVvzYesNo.eVvzOption
    ''' <summary>
    ''' Print switches, all False by default. They are only stored; this class never reads them
    ''' itself.
    ''' </summary>
    Private mBescheinigungDrucken As Boolean
    Private mHinweis802 As Boolean
    Private mHinweiseGlaeubiger As Boolean
    ''' <summary>
    ''' Backs the property BelehrungDrucken. The field's spelling differs from the property's, and
    ''' only the field name matters to a field-based formatter.
    ''' </summary>
    Private mBelehrundDrucken As Boolean

    ''' <summary>
    ''' Plain accessor for mBelehrundDrucken. Setting it does nothing beyond storing the flag, so
    ''' any printing decision is made by the caller that reads it.
    ''' </summary>
    Public Property BelehrungDrucken() As Boolean
        Get
            Return mBelehrundDrucken
        End Get
        Set(ByVal Value As Boolean)
            mBelehrundDrucken = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns and stores the text unchanged: no trimming, no length limit, and Nothing is
    ''' accepted. The same holds for every String property in this class.
    ''' </summary>
    Public Property Schuldner() As String
        Get
            Return mSchuldner
        End Get
        Set(ByVal Value As String)
            mSchuldner = Value
        End Set
    End Property
    Public Property Sitz() As String
        Get
            Return mSitz
        End Get
        Set(ByVal Value As String)
            mSitz = Value
        End Set
    End Property
    Public Property AGEintragung() As String
        Get
            Return mAGEintragung
        End Get
        Set(ByVal Value As String)
            mAGEintragung = Value
        End Set
    End Property
    Public Property HRPR() As String
        Get
            Return mHRPR
        End Get
        Set(ByVal Value As String)
            mHRPR = Value
        End Set
    End Property
    Public Property Anschrift() As String
        Get
            Return mAnschrift
        End Get
        Set(ByVal Value As String)
            mAnschrift = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent flag. Setting it neither clears nor requires ZahlungspflichtigeGesellschafter or
    ''' any other text property.
    ''' </summary>
    Public Property StammeinlageErbracht() As Boolean
        Get
            Return mStammeinlageErbracht
        End Get
        Set(ByVal Value As Boolean)
            mStammeinlageErbracht = Value
        End Set
    End Property
    ''' <summary>
    ''' The public name NachschlussPflicht reads and writes mNachschussPflicht. Callers must use
    ''' this exact property name, because the field's spelling is not visible to them.
    ''' </summary>
    Public Property NachschlussPflicht() As Boolean
        Get
            Return mNachschussPflicht
        End Get
        Set(ByVal Value As Boolean)
            mNachschussPflicht = Value
        End Set
    End Property
    Public Property ZahlungspflichtigeGesellschafter() As String
        Get
            Return mZahlungspflichtigeGesellschafter
        End Get
        Set(ByVal Value As String)
            mZahlungspflichtigeGesellschafter = Value
        End Set
    End Property
    Public Property Gesellschafter_Anteile() As String
        Get
            Return mGesellschafter_Anteile
        End Get
        Set(ByVal Value As String)
            mGesellschafter_Anteile = Value
        End Set
    End Property
    Public Property DerzeitigeGeschaeftsfuehrer() As String
        Get
            Return mDerzeitigeGeschaeftsfuehrer
        End Get
        Set(ByVal Value As String)
            mDerzeitigeGeschaeftsfuehrer = Value
        End Set
    End Property
    Public Property VertretungsBerechtigt() As String
        Get
            Return mVertretungsBerechtigt
        End Get
        Set(ByVal Value As String)
            mVertretungsBerechtigt = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag and the following ones up to Amtsloeschungsverfahren are independent Booleans, and
    ''' any combination of True and False is accepted.
    ''' </summary>
    Public Property GeschaeftsbetriebEingestellt() As Boolean
        Get
            Return mGeschaeftsbetriebEingestellt
        End Get
        Set(ByVal Value As Boolean)
            mGeschaeftsbetriebEingestellt = Value
        End Set
    End Property
    Public Property InsoAntragGestellt() As Boolean
        Get
            Return mInsoAntragGestellt
        End Get
        Set(ByVal Value As Boolean)
            mInsoAntragGestellt = Value
        End Set
    End Property
    ''' <summary>
    ''' Text only. Storing a value here does not set InsoAntragGestellt, and clearing that flag
    ''' leaves this text in place.
    ''' </summary>
    Public Property InsoAGAzStand() As String
        Get
            Return mInsoAGAzStand
        End Get
        Set(ByVal Value As String)
            mInsoAGAzStand = Value
        End Set
    End Property
    Public Property Amtsloeschungsverfahren() As Boolean
        Get
            Return mAmtsloeschungsverfahren
        End Get
        Set(ByVal Value As Boolean)
            mAmtsloeschungsverfahren = Value
        End Set
    End Property
    ''' <summary>
    ''' First of the text properties whose category also has an option property. BueroEinrichtung
    ''' and YesNoBueroeinrichtung are set separately, so a caller that changes one must decide
    ''' whether to update the other.
    ''' </summary>
    Public Property BueroEinrichtung() As String
        Get
            Return mBueroEinrichtung
        End Get
        Set(ByVal Value As String)
            mBueroEinrichtung = Value
        End Set
    End Property
    Public Property LadenEinrichtung() As String
        Get
            Return mLadenEinrichtung
        End Get
        Set(ByVal Value As String)
            mLadenEinrichtung = Value
        End Set
    End Property
    Public Property Werkstaetten() As String
        Get
            Return mWerkstaetten
        End Get
        Set(ByVal Value As String)
            mWerkstaetten = Value
        End Set
    End Property
    Public Property WarenVorraete() As String
        Get
            Return mWarenVorraete
        End Get
        Set(ByVal Value As String)
            mWarenVorraete = Value
        End Set
    End Property
    Public Property RohstoffVorraete() As String
        Get
            Return mRohstoffVorraete
        End Get
        Set(ByVal Value As String)
            mRohstoffVorraete = Value
        End Set
    End Property
    ''' <summary>
    ''' No YesNo counterpart exists for Kraftfahrzeuge or SonstigeFahrzeuge, so code that goes
    ''' through the categories by their option properties will not reach these two.
    ''' </summary>
    Public Property Kraftfahrzeuge() As String
        Get
            Return mKraftfahrzeuge
        End Get
        Set(ByVal Value As String)
            mKraftfahrzeuge = Value
        End Set
    End Property
    Public Property SonstigeFahrzeuge() As String
        Get
            Return mSonstigeFahrzeuge
        End Get
        Set(ByVal Value As String)
            mSonstigeFahrzeuge = Value
        End Set
    End Property

    ''' <summary>
    ''' SachenVonWert and the three Sachen properties after it each pair with an option property of
    ''' similar name, each set by its own call.
    ''' </summary>
    Public Property SachenVonWert() As String
        Get
            Return mSachenVonWert
        End Get
        Set(ByVal Value As String)
            mSachenVonWert = Value
        End Set
    End Property
    Public Property SachenAbzahlung() As String
        Get
            Return mSachenAbzahlung
        End Get
        Set(ByVal Value As String)
            mSachenAbzahlung = Value
        End Set
    End Property
    Public Property SachenFreiwilligVerpfaendet() As String
        Get
            Return mSachenFreiwilligVerpfaendet
        End Get
        Set(ByVal Value As String)
            mSachenFreiwilligVerpfaendet = Value
        End Set
    End Property
    Public Property SachenBereitsGepfaendet() As String
        Get
            Return mSachenBereitsGepfaendet
        End Get
        Set(ByVal Value As String)
            mSachenBereitsGepfaendet = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as free text, like GiroKonten below. A number written here stays a string, so sums or
    ''' comparisons need a conversion by the reader.
    ''' </summary>
    Public Property Kassenbestand() As String
        Get
            Return mKassenbestand
        End Get
        Set(ByVal Value As String)
            mKassenbestand = Value
        End Set
    End Property

    Public Property GiroKonten() As String
        Get
            Return mGiroKonten
        End Get
        Set(ByVal Value As String)
            mGiroKonten = Value
        End Set
    End Property

    Public Property Wertpapiere() As String
        Get
            Return mWertpapiere
        End Get
        Set(ByVal Value As String)
            mWertpapiere = Value
        End Set
    End Property

    Public Property GrundVermoegen() As String
        Get
            Return mGrundVermoegen
        End Get
        Set(ByVal Value As String)
            mGrundVermoegen = Value
        End Set
    End Property

    Public Property BautenFremd() As String
        Get
            Return mBautenFremd
        End Get
        Set(ByVal Value As String)
            mBautenFremd = Value
        End Set
    End Property
    Public Property RechteDerGesellschaft() As String
        Get
            Return mRechteDerGesellschaft
        End Get
        Set(ByVal Value As String)
            mRechteDerGesellschaft = Value
        End Set
    End Property
    Public Property RechteAnGrundstuecken() As String
        Get
            Return mRechteAnGrundstuecken
        End Get
        Set(ByVal Value As String)
            mRechteAnGrundstuecken = Value
        End Set
    End Property
    Public Property Beteiligungen() As String
        Get
            Return mBeteiligungen
        End Get
        Set(ByVal Value As String)
            mBeteiligungen = Value
        End Set
    End Property

    Public Property SteuerErstattungen() As String
        Get
            Return mSteuerErstattungen
        End Get
        Set(ByVal Value As String)
            mSteuerErstattungen = Value
        End Set
    End Property

    Public Property AnspruecheGesellschafter() As String
        Get
            Return mAnspruecheGesellschafter
        End Get
        Set(ByVal Value As String)
            mAnspruecheGesellschafter = Value
        End Set
    End Property
    Public Property Auftraege() As String
        Get
            Return mAuftraege
        End Get
        Set(ByVal Value As String)
            mAuftraege = Value
        End Set
    End Property
    Public Property Aussenstaende() As String
        Get
            Return mAussenstaende
        End Get
        Set(ByVal Value As String)
            mAussenstaende = Value
        End Set
    End Property
    Public Property WeitereForderungen() As String
        Get
            Return mWeitereForderungen
        End Get
        Set(ByVal Value As String)
            mWeitereForderungen = Value
        End Set
    End Property
    Public Property ForderungenGepfaendet() As String
        Get
            Return mForderungenGepfaendet
        End Get
        Set(ByVal Value As String)
            mForderungenGepfaendet = Value
        End Set
    End Property

    Public Property Veraeusserungen() As String
        Get
            Return mVeraeusserungen
        End Get
        Set(ByVal Value As String)
            mVeraeusserungen = Value
        End Set
    End Property

    Public Property BB_23() As String
        Get
            Return mBB_23
        End Get
        Set(ByVal Value As String)
            mBB_23 = Value
        End Set
    End Property
    Public Property CC_23() As String
        Get
            Return mCC_23
        End Get
        Set(ByVal Value As String)
            mCC_23 = Value
        End Set
    End Property
    ''' <summary>
    ''' Pairs by name with YesNoB_23 near the end of the class. The two are set through separate
    ''' calls and can disagree.
    ''' </summary>
    Public Property B_23() As String
        Get
            Return mB_23
        End Get
        Set(ByVal Value As String)
            mB_23 = Value
        End Set
    End Property

    ''' <summary>
    ''' Free text with no length check; whatever is assigned is serialized in full.
    ''' </summary>
    Public Property WeitereAnmerkungen() As String
        Get
            Return mWeitereAnmerkungen
        End Get
        Set(ByVal Value As String)
            mWeitereAnmerkungen = Value
        End Set
    End Property

    ''' <summary>
    ''' Set independently of DatumAbnahme, so either may be filled while the other remains Nothing.
    ''' </summary>
    Public Property OrtAbnahme() As String
        Get
            Return mOrtAbnahme
        End Get
        Set(ByVal Value As String)
            mOrtAbnahme = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the string exactly as stored. Callers that need a Date must parse it themselves and
    ''' handle text that does not parse.
    ''' </summary>
    Public Property DatumAbnahme() As String
        Get
            Return mDatumAbnahme
        End Get
        Set(ByVal Value As String)
            mDatumAbnahme = Value
        End Set
    End Property

    ''' <summary>
    ''' HinweiseGlaeubiger, Hinweis802 and BescheinigungDrucken are plain Boolean switches with no
    ''' dependency between them, and each stays False until a caller sets it.
    ''' </summary>
    Public Property HinweiseGlaeubiger() As Boolean
        Get
            Return mHinweiseGlaeubiger
        End Get
        Set(ByVal value As Boolean)
            mHinweiseGlaeubiger = value
        End Set
    End Property


    Public Property Hinweis802() As Boolean
        Get
            Return mHinweis802
        End Get
        Set(ByVal Value As Boolean)
            mHinweis802 = Value
        End Set
    End Property

    Public Property BescheinigungDrucken() As Boolean
        Get
            Return mBescheinigungDrucken
        End Get
        Set(ByVal Value As Boolean)
            mBescheinigungDrucken = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored value as it is, Nothing included, and the setter replaces it
    ''' without any check. Readers must test for Nothing before using its members.
    ''' </summary>
    Public Property EB2Data() As clsEB2Data
        Get
            Return mEB2Data
        End Get
        Set(ByVal value As clsEB2Data)
            mEB2Data = value
        End Set
    End Property


    ''' <summary>
    ''' The setter accepts any eVvzOption value, including a number with no named member, because a
    ''' VB enum variable can hold any value of its underlying type after a conversion. Nothing here
    ''' rejects such values.
    ''' </summary>
    Public Property YesNoB_23() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoB_23
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoB_23 = Value
        End Set
    End Property

    ''' <summary>
    ''' Pure accessor; reading it never looks at the text in Veraeusserungen.
    ''' </summary>
    Public Property YesNoVeraeusserungen() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoVeraeusserungen
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoVeraeusserungen = Value
        End Set
    End Property

    Public Property YesNoForderungenGepfaendet() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoForderungenGepfaendet
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoForderungenGepfaendet = Value
        End Set
    End Property

    Public Property YesNoWeitereForderungen() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoWeitereForderungen
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoWeitereForderungen = Value
        End Set
    End Property

    Public Property YesNoAussenstaende() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoAussenstaende
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoAussenstaende = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the option for Auftraege only; the text property Auftraege keeps its own value
    ''' regardless.
    ''' </summary>
    Public Property YesNoAuftraege() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoAuftraege
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoAuftraege = Value
        End Set
    End Property

    Public Property YesNoAnspruecheGesellschafter() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoAnspruecheGesellschafter
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoAnspruecheGesellschafter = Value
        End Set
    End Property

    Public Property YesNoSteuerErstattungen() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoSteuerErstattungen
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoSteuerErstattungen = Value
        End Set
    End Property

    Public Property YesNoBeteiligungen() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoBeteiligungen
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoBeteiligungen = Value
        End Set
    End Property

    Public Property YesNoRechteAnGrundstuecken() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoRechteAnGrundstuecken
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoRechteAnGrundstuecken = Value
        End Set
    End Property

    Public Property YesNoRechteDerGesellschaft() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoRechteDerGesellschaft
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoRechteDerGesellschaft = Value
        End Set
    End Property

    Public Property YesNoBautenFremd() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoBautenFremd
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoBautenFremd = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of the GrundVermoegen text; the two can be set in any order.
    ''' </summary>
    Public Property YesNoGrundVermoegen() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoGrundVermoegen
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoGrundVermoegen = Value
        End Set
    End Property

    Public Property YesNoWertpapiere() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoWertpapiere
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoWertpapiere = Value
        End Set
    End Property

    Public Property YesNoSachenBereitsGepfaendet() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoSachenBereitsGepfaendet
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoSachenBereitsGepfaendet = Value
        End Set
    End Property

    Public Property YesNoSachenFreiwilligVerpfaendet() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoSachenFreiwilligVerpfaendet
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoSachenFreiwilligVerpfaendet = Value
        End Set
    End Property

    Public Property YesNoSachenAbzahlung() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoSachenAbzahlung
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoSachenAbzahlung = Value
        End Set
    End Property

    ''' <summary>
    ''' Option counterpart of SachenVonWert. The casing of its name differs from the text
    ''' property's, so code that builds one name from the other must match it exactly.
    ''' </summary>
    Public Property YesNoSachenvonWert() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoSachenvonWert
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoSachenvonWert = Value
        End Set
    End Property

    Public Property YesNoRohstoffVorraete() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoRohstoffVorraete
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoRohstoffVorraete = Value
        End Set
    End Property

    Public Property YesNoWarenvorraete() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoWarenvorraete
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoWarenvorraete = Value
        End Set
    End Property

    Public Property YesNoWerkstaetten() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoWerkstaetten
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoWerkstaetten = Value
        End Set
    End Property

    Public Property YesNoLadeneinrichtung() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoLadeneinrichtung
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoLadeneinrichtung = Value
        End Set
    End Property
    ''' <summary>
    ''' Last of the 23 option properties. Together they cover every text category from
    ''' BueroEinrichtung to B_23 except Kraftfahrzeuge, SonstigeFahrzeuge, Kassenbestand,
    ''' GiroKonten, BB_23 and CC_23.
    ''' </summary>
    Public Property YesNoBueroeinrichtung() As wsVvzYesNo.eVvzOption
        Get
            Return mYesNoBueroeinrichtung
        End Get
        Set(ByVal Value As wsVvzYesNo.eVvzOption)
            mYesNoBueroeinrichtung = Value
        End Set
    End Property


End Class
