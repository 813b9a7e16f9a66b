''' <summary>
''' Wraps one record of the bank directory held by clsBanken, mapping each property to the field
''' number named in clsBanken.FelderBanken, so reads and writes go straight to the record's Fields.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsBank
    Inherits clsWSRecord

    ''' <summary>
    ''' Takes the owning clsBanken as its database; clsBanken creates each instance this way and
    ''' hands it to InternRecord to be loaded.
    ''' </summary>
    Public Sub New(ByVal DB As clsBanken)
        MyBase.New(DB)
    End Sub

    Public Property Name As String
        Get
            Name = Fields(clsBanken.FelderBanken.fBANKEN_NAME)
        End Get
        Set(value As String)
            Fields(clsBanken.FelderBanken.fBANKEN_NAME) = value
        End Set
    End Property

    Public Property PLZ As String
        Get
            PLZ = Fields(clsBanken.FelderBanken.fBANKEN_PLZ)
        End Get
        Set(value As String)
            Fields(clsBanken.FelderBanken.fBANKEN_PLZ) = value
        End Set
    End Property

    Public Property Ort As String
        Get
            Ort = Fields(clsBanken.FelderBanken.fBANKEN_ORT)
        End Get
        Set(value As String)
            Fields(clsBanken.FelderBanken.fBANKEN_ORT) = value
        End Set
    End Property

    Public Property BIC As String
        Get
            BIC = Fields(clsBanken.FelderBanken.fBANKEN_BIC)
        End Get
        Set(value As String)
            Fields(clsBanken.FelderBanken.fBANKEN_BIC) = value
        End Set
    End Property

    Public Property BLZ As String
        Get
            BLZ = Fields(clsBanken.FelderBanken.fBANKEN_BLZ)
        End Get
        Set(value As String)
            Fields(clsBanken.FelderBanken.fBANKEN_BLZ) = value
        End Set
    End Property

    ''' <summary>
    ''' Maps to field 6, which the import in clsBanken.MachBanken does not fill.
    ''' </summary>
    Public Property PruefMethode As String
        Get
            PruefMethode = Fields(clsBanken.FelderBanken.fBANKEN_PZMETHODE)
        End Get
        Set(value As String)
            Fields(clsBanken.FelderBanken.fBANKEN_PZMETHODE) = value
        End Set
    End Property

End Class
