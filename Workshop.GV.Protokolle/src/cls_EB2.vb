' Holds the text data of two form sections as plain string properties: land register and plot
' details in section A, and yes/no flags each paired with a free text in section B. Flags are
' strings with preset defaults rather than booleans, so callers compare against text values such
' as "1" and "0". Only three getters in section A change anything; every other property passes its
' field straight through.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization

''' <summary>
''' XmlRoot sets the root element name when the object is written with XmlSerializer, which writes
''' the public read/write properties and not the private fields.
''' </summary>
<Serializable()>
<XmlRoot("Abschnitt A")> Public Class clsEB2AbschnittA
    Dim mGrundstueck As String
    Dim mFlur As String
    Dim mGemarkung As String
    Dim mNutzungsArt As String
    Dim mLage As String
    Dim mGroesse As String
    Dim mGrundbuchAG As String
    Dim mGrundbuchBezirk As String
    Dim mBlattnummer As String
    ''' <summary>
    ''' Sole ownership, forced auction and the encumbrance flag start as "1", so a new object
    ''' already has these options selected.
    ''' </summary>
    Dim mAlleinEigentum As String = "1"
    Dim mMitEigentum As String
    Dim mGemeinschaftsVerhaeltnis As String
    Dim mAGZwangsversteigerung As String
    Dim mZwangsVersteigerung As String = "1"
    Dim mAz As String
    Dim mYesNoBelastung As String = "1"
    Dim mBelastung As String

    ''' <summary>
    ''' Flag string that goes with the Belastung text; it starts as "1".
    ''' </summary>
    Public Property YesNoBelastung() As String
        Get
            Return mYesNoBelastung
        End Get
        Set(ByVal Value As String)
            mYesNoBelastung = Value
        End Set
    End Property
    Public Property AGZwangsversteigerung() As String
        Get
            Return mAGZwangsversteigerung
        End Get
        Set(ByVal Value As String)
            mAGZwangsversteigerung = Value
        End Set
    End Property
    Public Property Belastung() As String
        Get
            Return mBelastung
        End Get
        Set(ByVal Value As String)
            mBelastung = Value
        End Set
    End Property
    Public Property Az() As String
        Get
            Return mAz
        End Get
        Set(ByVal Value As String)
            mAz = Value
        End Set
    End Property
    Public Property ZwangsVersteigerung() As String
        Get
            Return mZwangsVersteigerung
        End Get
        Set(ByVal Value As String)
            mZwangsVersteigerung = Value
        End Set
    End Property
    Public Property GemeinschaftsVerhaeltnis() As String
        Get
            Return mGemeinschaftsVerhaeltnis
        End Get
        Set(ByVal Value As String)
            mGemeinschaftsVerhaeltnis = Value
        End Set
    End Property
    Public Property MitEigentum() As String
        Get
            Return mMitEigentum
        End Get
        Set(ByVal Value As String)
            mMitEigentum = Value
        End Set
    End Property
    Public Property AlleinEigentum() As String
        Get
            Return mAlleinEigentum
        End Get
        Set(ByVal Value As String)
            mAlleinEigentum = Value
        End Set
    End Property
    ''' <summary>
    ''' BlattNummer is written as an attribute of the root element instead of a child element.
    ''' </summary>
    <XmlAttribute()> Public Property BlattNummer() As String
        Get
            Return mBlattnummer
        End Get
        Set(ByVal Value As String)
            mBlattnummer = Value
        End Set
    End Property
    Public Property GrundbuchBezirk() As String
        Get
            Return mGrundbuchBezirk
        End Get
        Set(ByVal Value As String)
            mGrundbuchBezirk = Value
        End Set
    End Property
    Public Property GrundbuchAG() As String
        Get
            Return mGrundbuchAG
        End Get
        Set(ByVal Value As String)
            mGrundbuchAG = Value
        End Set
    End Property
    Public Property Groesse() As String
        Get
            Return mGroesse
        End Get
        Set(ByVal Value As String)
            mGroesse = Value
        End Set
    End Property
    Public Property Lage() As String
        Get
            Return mLage
        End Get
        Set(ByVal Value As String)
            mLage = Value
        End Set
    End Property
    Public Property NutzungsArt() As String
        Get
            Return mNutzungsArt
        End Get
        Set(ByVal Value As String)
            mNutzungsArt = Value
        End Set
    End Property
    ''' <summary>
    ''' Gemarkung, Flur and GrundStueck turn Nothing into an empty string when read and store it, so
    ''' they never return Nothing and XmlSerializer always writes them; the other properties may be
    ''' Nothing and are then left out.
    ''' </summary>
    Public Property Gemarkung() As String
        Get
            If Len(mGemarkung) = 0 Then
                mGemarkung = ""
            End If
            Return mGemarkung
        End Get
        Set(ByVal Value As String)
            mGemarkung = Value
        End Set
    End Property
    Public Property Flur() As String
        Get
            If Len(mFlur) = 0 Then mFlur = ""
            Return mFlur
        End Get
        Set(ByVal Value As String)
            mFlur = Value
        End Set
    End Property
    Public Property GrundStueck() As String
        Get
            If Len(mGrundstueck) = 0 Then
                mGrundstueck = ""
            End If
            Return mGrundstueck
        End Get
        Set(ByVal Value As String)
            mGrundstueck = Value
        End Set
    End Property

End Class

''' <summary>
''' Properties declared without an access modifier are Public, so all ten are public read/write:
''' five YesNo flags and five matching texts.
''' </summary>
Public Class clsEB2AbschnittB

    Public Property YesNoEinrichtungNebenbetriebe() As String
        Get
            Return mYesNoEinrichtungNebenbetriebe
        End Get
        Set(ByVal Value As String)
            mYesNoEinrichtungNebenbetriebe = Value
        End Set
    End Property
    Public Property YesNoGeschlagenesHolz() As String
        Get
            Return mYesNoGeschlagenesHolz
        End Get
        Set(ByVal Value As String)
            mYesNoGeschlagenesHolz = Value
        End Set
    End Property
    Public Property YesNoVorraete() As String
        Get
            Return mYesNoVorraete
        End Get
        Set(ByVal Value As String)
            mYesNoVorraete = Value
        End Set
    End Property
    Public Property YesNoViehbestaende() As String
        Get
            Return mYesNoViehbestaende
        End Get
        Set(ByVal Value As String)
            mYesNoViehbestaende = Value
        End Set
    End Property
    Public Property YesNoLandwirtschaft() As String
        Get
            Return mYesNoLandwirtschaft
        End Get
        Set(ByVal Value As String)
            mYesNoLandwirtschaft = Value
        End Set
    End Property
    ''' <summary>
    ''' The text properties do no normalising and return Nothing until they are set.
    ''' </summary>
    Property EinrichtungNebenbetriebe() As String
        Get
            Return mEinrichtungNebenbetriebe
        End Get
        Set(ByVal Value As String)
            mEinrichtungNebenbetriebe = Value
        End Set
    End Property
    Property GeschlagenesHolz() As String
        Get
            Return mGeschlagenesHolz
        End Get
        Set(ByVal Value As String)
            mGeschlagenesHolz = Value
        End Set
    End Property
    Property Vorraete() As String
        Get
            Return mVorraete
        End Get
        Set(ByVal Value As String)
            mVorraete = Value
        End Set
    End Property
    Property Viehbestaende() As String
        Get
            Return mViehbestaende
        End Get
        Set(ByVal Value As String)
            mViehbestaende = Value
        End Set
    End Property
    Property Landwirtschaft() As String
        Get
            Return mLandwirtschaft
        End Get
        Set(ByVal Value As String)
            mLandwirtschaft = Value
        End Set
    End Property

    ''' <summary>
    ''' The fields follow the properties, and that order has no effect. Every flag starts as "0",
    ''' unlike the "1" defaults in section A.
    ''' </summary>
    Dim mLandwirtschaft As String
    Dim mYesNoLandwirtschaft As String = "0"
    Dim mViehbestaende As String
    Dim mYesNoViehbestaende As String = "0"
    Dim mVorraete As String
    Dim mYesNoVorraete As String = "0"
    Dim mGeschlagenesHolz As String
    Dim mYesNoGeschlagenesHolz As String = "0"
    Dim mEinrichtungNebenbetriebe As String
    Dim mYesNoEinrichtungNebenbetriebe As String = "0"
End Class
