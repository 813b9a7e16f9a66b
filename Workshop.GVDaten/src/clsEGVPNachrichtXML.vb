' Maps the nachricht.xml written by clsEGVPNachricht.Speichern onto objects for XmlSerializer: the
' root Nachricht with one text element per property and a repeated Anlage element per attachment.
' The nested clsEGVPNachrichtXMLAnhang carries the three attributes of each Anlage.
Imports Workshop.WSRtmNet

<Serializable, Xml.Serialization.XmlRoot("Nachricht")>
Public Class clsEGVPNachrichtXML
    Inherits WSClass

    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor to create the object before
    ''' filling it.
    ''' </summary>
    Public Sub New()

    End Sub

    Private mNachrichtentyp As String

    Public Property Nachrichtentyp As String
        Get
            Return mNachrichtentyp
        End Get
        Set(value As String)
            mNachrichtentyp = value
        End Set
    End Property

    ''' <summary>
    ''' In files written by Speichern this holds the one-letter code o, f or q.
    ''' </summary>
    Private mSignaturniveau As String
    Public Property Signaturniveau As String
        Get
            Return mSignaturniveau
        End Get
        Set(value As String)
            mSignaturniveau = value
        End Set
    End Property
    Private mEmpfaengerkennung As String
    Public Property Empfaengerkennung As String
        Get
            Return mEmpfaengerkennung
        End Get
        Set(value As String)
            mEmpfaengerkennung = value
        End Set
    End Property

    Private mBetreff As String
    Public Property Betreff As String
        Get
            Return mBetreff
        End Get
        Set(value As String)
            mBetreff = value
        End Set
    End Property

    Private mAktenzeichenEmpfaenger As String
    Public Property Aktenzeichen_Empfaenger As String
        Get
            Return mAktenzeichenEmpfaenger
        End Get
        Set(value As String)
            mAktenzeichenEmpfaenger = value
        End Set
    End Property

    Private mAktenzeichenAbsender As String
    Public Property Aktenzeichen_Absender As String
        Get
            Return mAktenzeichenAbsender
        End Get
        Set(value As String)
            mAktenzeichenAbsender = value
        End Set
    End Property

    Private mFreitext As String
    Public Property Freitext As String
        Get
            Return mFreitext
        End Get
        Set(value As String)
            mFreitext = value
        End Set
    End Property

    ''' <summary>
    ''' Created empty with the object, so XmlSerializer can fill the read-only Anlagen list; a
    ''' message without attachments has an empty list.
    ''' </summary>
    Private mAnlagen As List(Of clsEGVPNachrichtXMLAnhang) = New List(Of clsEGVPNachrichtXMLAnhang)

    ''' <summary>
    ''' Adds to the same list XmlSerializer fills, so read and built attachments share one
    ''' collection.
    ''' </summary>
    Public Sub AnlageAdd(Anlage As clsEGVPNachrichtXMLAnhang)
        mAnlagen.Add(Anlage)
    End Sub

    ''' <summary>
    ''' XmlElement makes each item a direct Anlage child of Nachricht with no wrapper element,
    ''' matching how Speichern writes them.
    ''' </summary>
    <Xml.Serialization.XmlElement("Anlage")>
    Public ReadOnly Property Anlagen As List(Of clsEGVPNachrichtXMLAnhang)
        Get
            Return mAnlagen
        End Get
    End Property

    Public Class clsEGVPNachrichtXMLAnhang

        Private mArtAnlage As eArtAnlage
        ''' <summary>
        ''' The enum is serialized by member name, so Art="Anhang" from Speichern maps to Anhang;
        ''' any other text makes XmlSerializer fail on reading.
        ''' </summary>
        <Xml.Serialization.XmlAttribute>
        Public Property Art As eArtAnlage
            Get
                Return mArtAnlage
            End Get
            Set(value As eArtAnlage)
                mArtAnlage = value
            End Set
        End Property

        Private mHinzugefuegtAm As String
        ''' <summary>
        ''' Kept as a string, so the ISO 8601 text written by Speichern is read back unchanged
        ''' rather than parsed.
        ''' </summary>
        <Xml.Serialization.XmlAttributeAttribute()>
        Public Property Hinzugefuegt_am As String
            Get
                Return mHinzugefuegtAm
            End Get
            Set(value As String)
                mHinzugefuegtAm = value
            End Set
        End Property

        Private mName As String
        <Xml.Serialization.XmlAttribute()>
        Public Property Name As String
            Get
                Return mName
            End Get
            Set(value As String)
                mName = value
            End Set
        End Property

        Public Enum eArtAnlage
            Anhang = 1
        End Enum
    End Class
End Class
