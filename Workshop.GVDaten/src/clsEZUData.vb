' Holds one entry as public string fields plus a status enum, in a shape the XmlSerializer in
' clsListOfEZU can write and read back. The full constructor derives the Status display text from
' StatusID, and Clone reuses that constructor. Equality, hashing and ToString cover the same field
' set, which leaves out Status. CompareTo orders entries newest first by Datum and then by
' Uhrzeit.
Imports Workshop.WSRtmNet

<Serializable> _
Public Class clsEZUData
    Implements IEquatable(Of clsEZUData), IComparable(Of clsEZUData), ICloneable
    Public Datum As String
    Public Uhrzeit As String
    Public DRNr As String
    Public Drittschuldner As String
    Public Schuldner As String
    Public PDFDatei As String
    Public NachrichtenOrdner As String
    Public InterneKennung As String
    Public Status As String
    Public SafeID As String
    Public Bestaetigung As String
    Public StatusID As eZUStatus
    Public Schriftstueck As String

    Sub New()

    End Sub
    ''' <summary>
    ''' Status is not a parameter: it is set only here from StatusID, and any StatusID other than
    ''' the three listed leaves it Nothing.
    ''' </summary>
    Sub New(Datum As String, Uhrzeit As String, DRNr As String, Drittschuldner As String, Schuldner As String, SafeID As String, PDFDatei As String, Nachrichtenordner As String, InterneKennung As String, Bestaetigung As String, StatusID As eZUStatus, Schriftstueck As String)
        Me.Datum = Datum
        Me.Uhrzeit = Uhrzeit
        Me.DRNr = DRNr
        Me.Drittschuldner = Drittschuldner
        Me.Schuldner = Schuldner
        Me.SafeID = SafeID
        Me.PDFDatei = PDFDatei
        Me.NachrichtenOrdner = Nachrichtenordner
        Me.InterneKennung = InterneKennung
        Me.Bestaetigung = Bestaetigung
        Me.Schriftstueck = Schriftstueck
        Me.StatusID = StatusID
        Select Case StatusID
            Case eZUStatus.stBereitgestellt
                Status = "für EGVP bereitgestellt"
            Case eZUStatus.stAbgeholt
                Status = "abgeholt, nicht verschickt"
            Case eZUStatus.stVersendet
                Status = "von EGVP versendet"
        End Select
    End Sub
    ''' <summary>
    ''' Both Equals overloads return False for Nothing (or, below, a non-clsEZUData object) before
    ''' calling operator =, which needs two real instances.
    ''' </summary>
    Public Function Equals1(other As clsEZUData) As Boolean Implements IEquatable(Of clsEZUData).Equals
        If other Is Nothing Then Return False
        Return other = Me
    End Function
    Public Overrides Function Equals(obj As Object) As Boolean

        Dim other As clsEZUData = TryCast(obj, clsEZUData)
        If other Is Nothing Then Return False
        Return other = Me
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Uses the same fields as operator =, with Nothing hashed like "".
        Dim h As Integer = CInt(StatusID)
        ' Each field shifts the running value left by 5 and XORs in its shifted-down top bits, so
        ' the order of this list changes the result. Entries equal under operator = get the same
        ' hash because the same fields are used.
        For Each s As String In {Datum, Uhrzeit, DRNr, Drittschuldner, Schuldner, SafeID, PDFDatei, NachrichtenOrdner, InterneKennung, Bestaetigung, Schriftstueck}
            h = (h << 5) Xor (h >> 27) Xor HashText(s)
        Next
        Return h
    End Function

    Private Shared Function HashText(s As String) As Integer
        Return If(s, "").GetHashCode()
    End Function

    ''' <summary>
    ''' Compares other against Me rather than Me against other, so List.Sort puts later entries
    ''' first. If JulianDay gives other the larger value, the result is positive and Me sorts after
    ''' other. Equal days fall back to comparing Uhrzeit as text, also reversed. other must not be
    ''' Nothing.
    ''' </summary>
    Public Function CompareTo(other As clsEZUData) As Integer Implements IComparable(Of clsEZUData).CompareTo
        Dim rueck As Integer = JulianDay(other.Datum).CompareTo(JulianDay(Me.Datum))
        If rueck = 0 Then rueck = other.Uhrzeit.CompareTo(Me.Uhrzeit)
        Return rueck
    End Function

    ''' <summary>
    ''' Going through the constructor recomputes Status from StatusID instead of copying it.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return New clsEZUData(Me.Datum, Me.Uhrzeit, Me.DRNr, Me.Drittschuldner, Me.Schuldner, Me.SafeID, Me.PDFDatei, Me.NachrichtenOrdner, Me.InterneKennung, Me.Bestaetigung, Me.StatusID, Me.Schriftstueck)
    End Function

    ''' <summary>
    ''' Status is not compared. VB string = treats Nothing and an empty string as equal, and the
    ''' hash mirrors that.
    ''' </summary>
    Public Shared Operator =(EZU1 As clsEZUData, EZU2 As clsEZUData) As Boolean
        Return (EZU1.Datum = EZU2.Datum AndAlso
            EZU1.Uhrzeit = EZU2.Uhrzeit AndAlso
            EZU1.DRNr = EZU2.DRNr AndAlso
            EZU1.Drittschuldner = EZU2.Drittschuldner AndAlso
            EZU1.Schuldner = EZU2.Schuldner AndAlso
            EZU1.SafeID = EZU2.SafeID AndAlso
            EZU1.PDFDatei = EZU2.PDFDatei AndAlso
            EZU1.NachrichtenOrdner = EZU2.NachrichtenOrdner AndAlso
            EZU1.InterneKennung = EZU2.InterneKennung AndAlso
            EZU1.Bestaetigung = EZU2.Bestaetigung AndAlso
            EZU1.Schriftstueck = EZU2.Schriftstueck AndAlso
            EZU1.StatusID = EZU2.StatusID)
    End Operator

    Public Shared Operator <>(EZU1 As clsEZUData, EZU2 As clsEZUData) As Boolean
        Return Not (EZU1 = EZU2)
    End Operator
    ''' <summary>
    ''' Fields are pipe-joined in declaration order, with StatusID written as its number; Status is
    ''' omitted.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Datum & "|" & Uhrzeit & "|" & DRNr & "|" & Drittschuldner & "|" & Schuldner & "|" & SafeID & "|" & PDFDatei & "|" & NachrichtenOrdner & _
        "|" & InterneKennung & "|" & Bestaetigung & "|" & Schriftstueck & "|" & CInt(StatusID)
    End Function
End Class
