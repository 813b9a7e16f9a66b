' Holds the supplement sheet 2 data for XML serialization: any number of section A entries plus
' one section B.
Imports System.Xml.Serialization

<Serializable()> Public Class clsEB2Data
    Public Sub New()
        Me.AbschnitteA = New List(Of clsEB2AbschnittA)
    End Sub
    <XmlElement(ElementName:="AbschnittA")> Public Property AbschnitteA As List(Of clsEB2AbschnittA)
    <XmlElement(ElementName:="AbschnittB")> Public Property AbschnittB As clsEB2AbschnittB
End Class
