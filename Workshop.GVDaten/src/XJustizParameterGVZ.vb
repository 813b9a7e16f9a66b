' Extends XJustizParameter with confirmations, a list of DRAkte records and a message folder name
' as inputs.
Imports System.Collections.Generic

Public Class XJustizParameterGVZ
    Inherits XJustizParameter

#Region "Properties"

    Public Property Bestaetigungen As Bestaetigung

    Public Property Akten As List(Of DRAkte)

    Public Property NachrichtenOrdner As String

#End Region ' Properties

End Class ' XJustizParameterGVZ
