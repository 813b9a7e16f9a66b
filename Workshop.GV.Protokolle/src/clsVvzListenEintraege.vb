''' <summary>
''' Entries of the object lists in clsDataVvzPrivat (vehicles, social benefits, EB I and EB III supplements).
''' The wizard "VVzNeu" binds their values by the property names held in AssiData.XMLProperty; the
''' entries keep them by those names, so they serialise with the record.
''' </summary>
<Serializable()>
Public MustInherit Class clsVvzListenEintrag
    Private mWerte As New List(Of clsVvzWert)
    Public Property Werte As List(Of clsVvzWert)
        Get
            Return mWerte
        End Get
        Set(value As List(Of clsVvzWert))
            mWerte = value
        End Set
    End Property
    Default Public Property Wert(Name As String) As String
        Get
            Dim w As clsVvzWert = mWerte.Find(Function(x) String.Equals(x.Name, Name, StringComparison.OrdinalIgnoreCase))
            Return If(w Is Nothing, Nothing, w.Wert)
        End Get
        Set(value As String)
            Dim w As clsVvzWert = mWerte.Find(Function(x) String.Equals(x.Name, Name, StringComparison.OrdinalIgnoreCase))
            If w Is Nothing Then mWerte.Add(New clsVvzWert With {.Name = Name, .Wert = value}) Else w.Wert = value
        End Set
    End Property
End Class

<Serializable()>
Public Class clsVvzWert
    Public Property Name As String
    Public Property Wert As String
End Class

<Serializable()> Public Class clsFahrzeug : Inherits clsVvzListenEintrag : End Class
<Serializable()> Public Class clsSozialLeistung : Inherits clsVvzListenEintrag : End Class
<Serializable()> Public Class clsDataEB1 : Inherits clsVvzListenEintrag : End Class
<Serializable()> Public Class clsDataEB3 : Inherits clsVvzListenEintrag : End Class
