Imports System.Collections.Generic
Imports Workshop.WSRtmNet

''' <summary>
''' Zur Übernahme des/der Halter bei der KFZ-Ermittlung.
''' </summary>
''' <remarks></remarks>
Public Class XMeldResult
    Inherits XResult

    ''' <summary>
    ''' Nothing until it is filled, so a caller must test it before looping over the holders.
    ''' </summary>
    Public Property Adressen As List(Of Adresse)

    Public Property KennungIntern As String

    Public Property UsedGUID As String

End Class
