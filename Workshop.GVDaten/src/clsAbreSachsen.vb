' Points the base sequence at the file AbreSa.kb in the application data directory and adds no
' members of its own.
Option Explicit On 
Option Strict On

Imports Workshop.WSRtmNet

Public Class clsAbreSachsen
    Inherits DatenSeq
    Private Const DATEIABRESA As String = "AbreSa.kb"

    Public Sub New()
        MyBase.New(clsRtm.MakePath(WSStart.App_DataDir, DATEIABRESA))
    End Sub
End Class
