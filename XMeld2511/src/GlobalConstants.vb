''' <summary>
''' Supplies the XMeld namespace URI used by the serialization attributes and schema location.
''' </summary>
Module GlobalConstants
    Public Const XMelD_NS As String = "http://www.osci.de/xmeld2511a"
End Module
