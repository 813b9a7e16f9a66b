''' <summary>
''' Geburtsangaben mit Angabe der verfügbaren Nachweise. Built like typeTodMitNachweis: the data
''' and its evidence, each written only when set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.GeburtMitNachweis", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeGeburtMitNachweis

    ''' <summary>
    ''' Left as Nothing, the geburt element is not written, because ShouldSerializegeburt checks
    ''' this field.
    ''' </summary>
    Private mgeburt As typeGeburt

    Private mnachweisdaten As typeNachweisdaten

    ''' <summary>
    ''' With no XmlElement attribute, the element takes the property name, so renaming the property
    ''' changes the XML.
    ''' </summary>
    Public Property geburt As typeGeburt
        Get
            Return Me.mgeburt
        End Get
        Set
            Me.mgeburt = value
        End Set
    End Property

    Public Property nachweisdaten As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer finds this method by its ShouldSerialize plus property name pattern and skips
    ''' the element when it returns False. Object.Equals with Nothing is True only for a Nothing
    ''' reference. Overriding it in a subclass changes when geburt is written.
    ''' </summary>
    Public Overridable Function ShouldSerializegeburt() As Boolean
        Return Not Object.Equals(Me.mgeburt, Nothing)
    End Function

    ''' <summary>
    ''' Same pattern for nachweisdaten. Renaming either the property or this method breaks the
    ''' pairing, and the element is then written whenever it is set.
    ''' </summary>
    Public Overridable Function ShouldSerializenachweisdaten() As Boolean
        Return Not Object.Equals(Me.mnachweisdaten, Nothing)
    End Function
End Class

''' <summary>
''' Geburtsangaben of a free-search hit: the current entry and, as repeated historie elements,
''' the earlier ones. A Nothing or empty array writes no historie element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.GeburtMitHistorie", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeGeburtMitHistorie

    Private mgeburt As typeGeburt

    ''' <summary>
    ''' The array order is the element order. On reading, each historie element becomes one array
    ''' entry in document order.
    ''' </summary>
    Private mhistorie() As typeGeburt

    Public Property geburt As typeGeburt
        Get
            Return Me.mgeburt
        End Get
        Set
            Me.mgeburt = value
        End Set
    End Property

    ''' <summary>
    ''' With XmlElement on an array, each entry is written as its own historie element directly
    ''' inside the parent. Without it, the serializer would wrap the entries in one container
    ''' element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("historie")>  _
    Public Property historie As typeGeburt()
        Get
            Return Me.mhistorie
        End Get
        Set
            Me.mhistorie = value
        End Set
    End Property

    ''' <summary>
    ''' historie has no ShouldSerialize method. The serializer's own handling of Nothing and empty
    ''' arrays decides whether it appears.
    ''' </summary>
    Public Overridable Function ShouldSerializegeburt() As Boolean
        Return Not Object.Equals(Me.mgeburt, Nothing)
    End Function
End Class

''' <summary>
''' Ein Pass- oder Ausweisdokument der gesuchten Person. The dates are value types and always
''' written, like tagDerErstmaligenErteilung of typeSprengstoffrechtlicheErlaubnis.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Datenabruf.Abrufdaten.Ausweisdokument", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeDatenabrufAbrufdatenAusweisdokument

    ''' <summary>
    ''' No IsNullable is set, so a Nothing art is omitted rather than written as a nil element.
    ''' </summary>
    Private mart As CodePassundAusweisdokumente

    ''' <summary>
    ''' Nothing omits the element, but an empty String is still written as an empty element.
    ''' </summary>
    Private mseriennummer As String

    Private mausstellendeBehoerde As String

    ''' <summary>
    ''' Never assigned, this holds Date.MinValue, and that is written as 0001-01-01.
    ''' </summary>
    Private mgueltigkeitsdatum As Date

    Public Property art As CodePassundAusweisdokumente
        Get
            Return Me.mart
        End Get
        Set
            Me.mart = value
        End Set
    End Property

    Public Property seriennummer As String
        Get
            Return Me.mseriennummer
        End Get
        Set
            Me.mseriennummer = value
        End Set
    End Property

    Public Property ausstellendeBehoerde As String
        Get
            Return Me.mausstellendeBehoerde
        End Get
        Set
            Me.mausstellendeBehoerde = value
        End Set
    End Property

    ''' <summary>
    ''' DataType date writes only the calendar date. For example, 2030-05-17 14:30 is written as
    ''' 2030-05-17, and reading it back gives midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property gueltigkeitsdatum As Date
        Get
            Return Me.mgueltigkeitsdatum
        End Get
        Set
            Me.mgueltigkeitsdatum = value
        End Set
    End Property
End Class

''' <summary>
''' Waffenrechtliche Erlaubnis; same shape as typeSprengstoffrechtlicheErlaubnis.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.WaffenrechtlicheErlaubnis", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeWaffenrechtlicheErlaubnis

    ''' <summary>
    ''' Never assigned, this stays Date.MinValue and is still written as 0001-01-01, because a value
    ''' type has no Nothing state to skip.
    ''' </summary>
    Private mtagDerErstmaligenErteilung As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property tagDerErstmaligenErteilung As Date
        Get
            Return Me.mtagDerErstmaligenErteilung
        End Get
        Set
            Me.mtagDerErstmaligenErteilung = value
        End Set
    End Property
End Class

''' <summary>
''' Waffenrechtliche Erlaubnis with its evidence; same shape as
''' typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.WaffenrechtlicheErlaubnis", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typePersonensucheAbrufdatenWaffenrechtlicheErlaubnis

    ''' <summary>
    ''' This class has no ShouldSerialize methods, so only the serializer's default of omitting
    ''' Nothing references governs these two elements.
    ''' </summary>
    Private mwaffenrechtlicheerlaubnis As typeWaffenrechtlicheErlaubnis

    Private mnachweisdaten As typeNachweisdaten

    ''' <summary>
    ''' The element name is this all-lowercase property name. XML names are case-sensitive, so the
    ''' casing has to match incoming documents exactly.
    ''' </summary>
    Public Property waffenrechtlicheerlaubnis As typeWaffenrechtlicheErlaubnis
        Get
            Return Me.mwaffenrechtlicheerlaubnis
        End Get
        Set
            Me.mwaffenrechtlicheerlaubnis = value
        End Set
    End Property

    Public Property nachweisdaten As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = value
        End Set
    End Property
End Class

''' <summary>
''' Waffenbesitzverbot: the day the ban was issued, always written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Waffenbesitzverbot", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeWaffenbesitzverbot

    ''' <summary>
    ''' Never assigned, this holds Date.MinValue and is written as 0001-01-01. Callers must set it
    ''' before serializing.
    ''' </summary>
    Private mtagDesVerbots As Date

    ''' <summary>
    ''' Only the date part is written. A time of day assigned here is lost on a round trip.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property tagDesVerbots As Date
        Get
            Return Me.mtagDesVerbots
        End Get
        Set
            Me.mtagDesVerbots = value
        End Set
    End Property
End Class

''' <summary>
''' Waffenbesitzverbot with its evidence, built like typeTodMitNachweis.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.WaffenbesitzverbotMitNachweis", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeWaffenbesitzverbotMitNachweis

    ''' <summary>
    ''' Without a ShouldSerialize method, a Nothing value is still left out by the serializer's
    ''' default handling of references.
    ''' </summary>
    Private mwaffenbesitzverbot As typeWaffenbesitzverbot

    Private mnachweisdaten As typeNachweisdaten

    ''' <summary>
    ''' The element is named waffenbesitzverbot. Its content is the single tagDesVerbots date of
    ''' typeWaffenbesitzverbot.
    ''' </summary>
    Public Property waffenbesitzverbot As typeWaffenbesitzverbot
        Get
            Return Me.mwaffenbesitzverbot
        End Get
        Set
            Me.mwaffenbesitzverbot = value
        End Set
    End Property

    Public Property nachweisdaten As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = value
        End Set
    End Property
End Class
