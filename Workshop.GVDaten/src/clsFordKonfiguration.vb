' Gives typed access to the fields of a single configuration record kept through
' clsEinzelneDatenbank in App_DataDir. Yes/no settings are stored as "J" or "N" and the
' calculation mode as "B" or empty. Settings per paper type live in three blocks of four fields,
' selected by PapierTyp.
Option Explicit On
Imports Workshop.WSRtmNet

Public Class clsFordKonfiguration
    Inherits clsEinzelneDatenbank

    ''' <summary>
    ''' Field numbers in the configuration record. Values 12 to 15 are the fields for paper type 1:
    ''' each further paper type adds 4 to them.
    ''' </summary>
    Private Enum eConfig
        Anwender = 1
        BerechnungsModus
        Waehrung    '3
        BGB497
        MioZahlen
        Linien
        ZinsBuchungen
        Zusammenstellung
        Doppeldruck
        ''' <summary>
        ''' Field 10 has no property in this class.
        ''' </summary>
        Drucker     ' 10
        Papier
        SchriftGroesse
        RandLinks
        RandOben        ' 14
        Zeilen      ' 15
        ''' <summary>
        ''' AnzahlFelder is the last field of the block for paper type 3, so the record spans fields
        ''' 1 to 23.
        ''' </summary>
        AnzahlFelder = 23
    End Enum

    ''' <summary>
    ''' The parameterless constructor passes True and so opens without a database update.
    ''' </summary>
    Public Sub New()
        Me.New(True)
    End Sub

    ''' <summary>
    ''' Opens the record file FORDCNF in App_DataDir, the same name as the FORDCONFIG constant, with
    ''' the table name Konfiguration.
    ''' </summary>
    Public Sub New(OhneDBUpdate As Boolean)
        Call MyBase.New(WSRtmNet.clsRtm.MakePath(WSStart.App_DataDir, "FORDCNF"), "Konfiguration", False, OhneDBUpdate)
    End Sub

    Public Property Anwender As String
        Get
            Return Me.Item(eConfig.Anwender)
        End Get
        Set(value As String)
            Me.Item(eConfig.Anwender) = value
        End Set
    End Property
    Public Property Waehrung As String
        Get
            Return Me.Item(eConfig.Waehrung)
        End Get
        Set(value As String)
            Me.Item(eConfig.Waehrung) = value
        End Set
    End Property
    ''' <summary>
    ''' As with the other flag properties, only a stored "J" reads as True, so an empty or missing
    ''' field is False.
    ''' </summary>
    Public Property MioZahlen As Boolean
        Get
            Return Me.Item(eConfig.MioZahlen) = "J"
        End Get
        Set(value As Boolean)
            Me.Item(eConfig.MioZahlen) = If(value, "J", "N")
        End Set
    End Property
    Public Property BGB497 As Boolean
        Get
            Return Me.Item(eConfig.BGB497) = "J"
        End Get
        Set(value As Boolean)
            Me.Item(eConfig.BGB497) = If(value, "J", "N")
        End Set
    End Property
    Public Property Linien As Boolean
        Get
            Return Me.Item(eConfig.Linien) = "J"
        End Get
        Set(value As Boolean)
            Me.Item(eConfig.Linien) = If(value, "J", "N")
        End Set
    End Property
    Public Property ZinsBuchungen As Boolean
        Get
            Return Me.Item(eConfig.ZinsBuchungen) = "J"
        End Get
        Set(value As Boolean)
            Me.Item(eConfig.ZinsBuchungen) = If(value, "J", "N")
        End Set
    End Property

    ''' <summary>
    ''' Mode 1 is stored as "B"; any other value clears the field. Any stored value except "B" reads
    ''' back as 2, so the mode is always 1 or 2.
    ''' </summary>
    Public Property BerechnungsModus As Integer
        Get
            If Me.Item(eConfig.BerechnungsModus) = "B" Then
                Return 1
            Else
                Return 2
            End If
        End Get
        Set(value As Integer)
            If value = 1 Then
                Me.Item(eConfig.BerechnungsModus) = "B"
            Else
                Me.Item(eConfig.BerechnungsModus) = Nothing
            End If
        End Set
    End Property
    Public Property Zusammenstellung As Boolean
        Get
            Return Me.Item(eConfig.Zusammenstellung) = "J"
        End Get
        Set(value As Boolean)
            Me.Item(eConfig.Zusammenstellung) = If(value, "J", "N")
        End Set
    End Property
    Public Property Doppeldruck As Boolean
        Get
            Return Me.Item(eConfig.Doppeldruck) = "J"
        End Get
        Set(value As Boolean)
            Me.Item(eConfig.Doppeldruck) = If(value, "J", "N")
        End Set
    End Property
    ''' <summary>
    ''' Only paper types 1 to 3 are stored, and other values are dropped without notice; the getter
    ''' returns whatever IntVal makes of the stored text.
    ''' </summary>
    Public Property Papier As Integer
        Get
            Return clsRtm.IntVal(Me.Item(eConfig.Papier))
        End Get
        Set(value As Integer)
            If value >= 1 AndAlso value <= 3 Then
                Me.Item(eConfig.Papier) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' As the default property, config(2) yields the font size for paper type 2. Out-of-range paper
    ''' types read as 0 and writes to them are dropped, the same rule as in RandLinks, RandOben and
    ''' Zeilen.
    ''' </summary>
    Default Public Property SchriftGroesse(PapierTyp As Integer) As Integer
        Get
            If PapierTyp >= 1 AndAlso PapierTyp <= 3 Then
                ' Per-paper slot is the base field plus 4 times one less than the paper type. Example:
                ' paper 2 font size is 12 + 4 = field 16, and paper 3 line count is 15 + 8 = field 23.
                Return Me.Item(eConfig.SchriftGroesse + (PapierTyp - 1) * 4)
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            If PapierTyp >= 1 AndAlso PapierTyp <= 3 Then
                Me.Item(eConfig.SchriftGroesse + (PapierTyp - 1) * 4) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Left margin, kept in field 13 plus 4 for each further paper type; paper 3 uses field 21.
    ''' </summary>
    Public Property RandLinks(PapierTyp As Integer) As Integer
        Get
            If PapierTyp >= 1 AndAlso PapierTyp <= 3 Then
                Return Me.Item(eConfig.RandLinks + (PapierTyp - 1) * 4)
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            If PapierTyp >= 1 AndAlso PapierTyp <= 3 Then
                Me.Item(eConfig.RandLinks + (PapierTyp - 1) * 4) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Top margin, kept in field 14 plus 4 for each further paper type; paper 2 uses field 18.
    ''' </summary>
    Public Property RandOben(PapierTyp As Integer) As Integer
        Get
            If PapierTyp >= 1 AndAlso PapierTyp <= 3 Then
                Return Me.Item(eConfig.RandOben + (PapierTyp - 1) * 4)
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            If PapierTyp >= 1 AndAlso PapierTyp <= 3 Then
                Me.Item(eConfig.RandOben + (PapierTyp - 1) * 4) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Line count, kept in field 15 plus 4 for each further paper type; paper 2 uses field 19.
    ''' </summary>
    Public Property Zeilen(PapierTyp As Integer) As Integer
        Get
            If PapierTyp >= 1 AndAlso PapierTyp <= 3 Then
                Return Me.Item(eConfig.Zeilen + (PapierTyp - 1) * 4)
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            If PapierTyp >= 1 AndAlso PapierTyp <= 3 Then
                Me.Item(eConfig.Zeilen + (PapierTyp - 1) * 4) = value
            End If
        End Set
    End Property

End Class
