''' <summary>
''' Holds one party's contact details as six string properties: telephone, email, fax, mobile, OSCI
''' and business telephone. The nested interface declares the same six properties.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Class Kommunikation
    Public Interface IKommunikation
        Property Telefon As String
        Property Email As String
        Property Fax As String
        Property Mobil As String
        Property OSCI As String
        Property Telefon_Geschaeftlich As String
    End Interface
    Property Telefon As String
    Property Email As String
    Property Fax As String
    Property Mobil As String
    Property OSCI As String
    Property Telefon_Geschaeftlich As String
End Class
