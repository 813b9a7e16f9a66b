' Extends XJustizResult with the confirmations, a list of DRAkte records and an AktenInfo value.
Imports System.Collections.Generic

Public Class XJustizResultGVZ
    Inherits XJustizResult

#Region "Properties"

    Public Property Bestaetigungen As Bestaetigung

    Public Property Akten As List(Of DRAkte)

    Public Property AktenInfo As AktenInfo

#End Region ' Properties

End Class ' XJustizResultGVZ
