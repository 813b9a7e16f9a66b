' Stores per-year name files and a table of open items. clsNamenverzeichnIs opens a name file
' chosen by the last two digits of the year. Its records are looked up through the Hallo event,
' which lets an already created record or directory claim a requested index before a new one is
' built. clsOP keeps rows as string arrays and compares entries by the number after MachDRNr6st
' normalizes it. clsEinOffenerPosten holds one row's values: its index constructor reads array
' positions 0 to 12, and Daten writes the same positions back for Add.
Option Explicit On

Imports Workshop.WSRtmNet

Public Class clsNamenverzeichnIs
    Inherits clsWSDB
    Public Event Hallo(ByVal Sender As Object, ByVal e As HalloEventArgs)


    ''' <summary>
    ''' WithEvents lets mAlle_Hallo answer lookups that the parent collection raises.
    ''' </summary>
    Private WithEvents mAlle As clsNamenVerzeichnisse
    Private ReadOnly mJahrgang As Integer


    Sub New(Alle As clsNamenVerzeichnisse, Jahrgang As Integer)
        ' Adding 100 before taking the right two characters keeps a leading zero for small years:
        ' Jahrgang 2024 gives 2124 and the file "Namen24", while Jahrgang 5 gives 105 and
        ' "Namen05".
        MyBase.New(clsRtm.MakePath(WSStart.App_DataDir, "Namen" & Right(CStr(Jahrgang + 100), 2)))
        mAlle = Alle
        mJahrgang = Jahrgang
    End Sub


    Public ReadOnly Property Jahrgang As Integer
        Get
            Return mJahrgang
        End Get
    End Property


    ''' <summary>
    ''' Every live clsNamenEintrag of this directory handles Hallo and sets Element when its
    ''' Satznummer equals Index. An existing object is returned if one matches. Otherwise a new
    ''' record is created, and it subscribes to this directory, so later lookups of the same index
    ''' find it.
    ''' </summary>
    Default Public ReadOnly Property Record(Index As Integer) As clsNamenEintrag
        Get
            Dim HAEA As New HalloEventArgs With {.Index = Index}
            RaiseEvent Hallo(Me, HAEA)
            If HAEA.Element IsNot Nothing Then Return DirectCast(HAEA.Element, clsNamenEintrag)
            Return New clsNamenEintrag(Me, Index)
        End Get
    End Property

    ''' <summary>
    ''' Only the last two digits are compared, so e.Index 1924 and Jahrgang 2024 both give 24 and
    ''' this directory claims the request. If several directories match, the last handler to run
    ''' sets Element.
    ''' </summary>
    Private Sub mAlle_Hallo(Sender As Object, e As HalloEventArgs) Handles mAlle.Hallo
        If e.Index Mod 100 = mJahrgang Mod 100 Then e.Element = Me
    End Sub


    ''' <summary>
    ''' Runs from 1 to AnzahlDSaetze, so an empty file yields nothing. Each item goes through
    ''' Record, which reuses existing record objects.
    ''' </summary>
    Public ReadOnly Iterator Property Records As IEnumerator(Of clsNamenEintrag)
        Get
            For Index As Integer = 1 To AnzahlDSaetze
                Yield Record(Index)
            Next
        End Get
    End Property
End Class

Public Class clsNamenEintrag
    Inherits clsWSRecord

    Private WithEvents mNamenVerzeichnis As clsNamenverzeichnIs

    ''' <summary>
    ''' The record number is set only after the base constructor has bound the record to the
    ''' directory.
    ''' </summary>
    Sub New(NamenVerzeichnis As clsNamenverzeichnIs, Index As Integer)
        MyBase.New(NamenVerzeichnis)
        mNamenVerzeichnis = NamenVerzeichnis
        SetSatznummer = Index
    End Sub

    ''' <summary>
    ''' Answers the directory's Record lookup, so each index maps to this one object while it
    ''' exists.
    ''' </summary>
    Private Sub mNamenVerzeichnis_Hallo(Sender As Object, e As HalloEventArgs) Handles mNamenVerzeichnis.Hallo
        If e.Index = Me.Satznummer Then e.Element = Me
    End Sub
End Class

Public Class clsOP
    Inherits DatenTab
    Friend Sub New()
        MyBase.New(clsRtm.MakePath(WSStart.App_DataDir, "KBNN.KB2"), 18, "SSDDDDDDDDDSSSSSSS", False, False, False)
    End Sub

    ''' <summary>
    ''' Stores the 13-element array from Daten. Kosteneinzug and the three date fields are not in
    ''' that array, so they are not saved here.
    ''' </summary>
    Public Function Add(OP As clsEinOffenerPosten) As Integer
        Dim r As String() = OP.Daten
        Return MyBase.Add(r, True)
    End Function


    ''' <summary>
    ''' Returns Nothing outside 1 to Count. Each call builds a new object from the stored row, so
    ''' two calls with the same index give separate objects.
    ''' </summary>
    Default Public ReadOnly Property OP(Index As Integer) As clsEinOffenerPosten
        Get
            If Index > 0 AndAlso Index <= Count Then
                Return New clsEinOffenerPosten(Index, Record(Index))
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' An empty DRNr returns Nothing at once. Both the argument and column 1 of each row are
    ''' normalized the same way before comparing, so differently formatted numbers still match. The
    ''' first match in row order wins.
    ''' </summary>
    Public Function FindOP(ByVal DRNr As String) As clsEinOffenerPosten
        If Len(DRNr) > 0 Then
            DRNr = MachDRNr6st(DRNr, False)
            Dim i As Integer
            For i = 1 To Count
                If MachDRNr6st(Item(i, 1), False) = DRNr Then Return OP(i)
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, when DRNr is empty or no row matches, so callers must
    ''' check for Nothing. The list is created only at the first match.
    ''' </summary>
    Public Function GetOPs(ByVal DRNr As String) As List(Of clsEinOffenerPosten)
        Dim res As List(Of clsEinOffenerPosten) = Nothing
        If Len(DRNr) > 0 Then
            DRNr = MachDRNr6st(DRNr, False)
            Dim i As Integer
            For i = 1 To Count
                If MachDRNr6st(Item(i, 1), False) = DRNr Then
                    If res Is Nothing Then res = New List(Of clsEinOffenerPosten)
                    res.Add(OP(i))
                End If
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' Adds Value(i, 3) over every row whose normalized number matches. For example, two matching
    ''' rows holding 10.50 and 4.50 give 15. The result is 0 when DRNr is empty or nothing matches.
    ''' </summary>
    Public Function Summe(ByVal DRNr As String) As Double
        Dim res As Double
        If Len(DRNr) > 0 Then
            DRNr = MachDRNr6st(DRNr, False)
            Dim i As Integer
            For i = 1 To Count
                If MachDRNr6st(Item(i, 1), False) = DRNr Then res += Value(i, 3)
            Next
        End If
        Return res
    End Function

End Class

Public Class clsEinOffenerPosten
    Inherits WSDispose
    ''' <summary>
    ''' Stays 0 for objects built with the value constructor until Index is set.
    ''' </summary>
    Private mIndex As Integer
    Private mDRNr, mDatum As String
    Private mSumme, mGebuehren, mDokuPauschale, mWegegeld, mReisekosten, mAuslagenPauschale, mSonstigeAuslagen As Double
    Private mAuslagenSp10B, mWegegeldPKH_SP12, mSonstigeAuslagenPKH_SP13 As Double
    Private mVermerke As String
    ''' <summary>
    ''' Kosteneinzug and the three date fields live only in memory. Neither constructor nor Daten
    ''' touches them.
    ''' </summary>
    Private mKosteneinzug As Integer
    Private mDatumFuerMahnung As String
    Private mDatumWiedervorlageGV9 As String
    Private mDatumDruckGV9 As String

    ''' <summary>
    ''' Leaves Index, Vermerke, AuslagenSp10B and both PKH amounts at their defaults. Datum is
    ''' passed ByRef but is only read.
    ''' </summary>
    Friend Sub New(ByVal DRNr As String, ByRef Datum As String, ByVal Summe As Double, ByVal Gebuehren As Double, ByVal DokuP As Double, ByVal Wegegeld As Double, ByVal Reisekosten As Double, ByVal Auslagenpauschale As Double, ByVal SonstigeAuslagen As Double)
        mDRNr = DRNr
        mDatum = Datum
        mSumme = Summe
        mGebuehren = Gebuehren
        mDokuPauschale = DokuP
        mWegegeld = Wegegeld
        mReisekosten = Reisekosten
        mAuslagenPauschale = Auslagenpauschale
        mSonstigeAuslagen = SonstigeAuslagen
    End Sub

    ''' <summary>
    ''' Daten needs at least 13 elements, or indexing fails. Positions 9 and 10 are the PKH amounts,
    ''' 11 is Vermerke and 12 is AuslagenSp10B, the same order the Daten property writes.
    ''' </summary>
    Friend Sub New(ByVal Index As Integer, ByRef Daten As String())
        mIndex = Index
        mDRNr = Daten(0)
        mDatum = Daten(1)
        mSumme = clsRtm.WSVal(Daten(2))
        mGebuehren = clsRtm.WSVal(Daten(3))
        mDokuPauschale = clsRtm.WSVal(Daten(4))
        mWegegeld = clsRtm.WSVal(Daten(5))
        mReisekosten = clsRtm.WSVal(Daten(6))
        mAuslagenPauschale = clsRtm.WSVal(Daten(7))
        mSonstigeAuslagen = clsRtm.WSVal(Daten(8))
        mWegegeldPKH_SP12 = clsRtm.WSVal(Daten(9))
        mSonstigeAuslagenPKH_SP13 = clsRtm.WSVal(Daten(10))
        mVermerke = Daten(11)
        mAuslagenSp10B = clsRtm.WSVal(Daten(12))
    End Sub

    ''' <summary>
    ''' Res(12) gives indices 0 to 12, matching the reading constructor position for position, so a
    ''' row written by Add reads back into the same fields.
    ''' </summary>
    Friend ReadOnly Property Daten As String()
        Get
            Dim Res(12) As String
            Res(0) = mDRNr
            Res(1) = mDatum
            Res(2) = clsRtm.WSStr(mSumme, 2, False, False)
            Res(3) = clsRtm.WSStr(mGebuehren, 2, False, False)
            Res(4) = clsRtm.WSStr(mDokuPauschale, 2, False, False)
            Res(5) = clsRtm.WSStr(mWegegeld, 2, False, False)
            Res(6) = clsRtm.WSStr(mReisekosten, 2, False, False)
            Res(7) = clsRtm.WSStr(mAuslagenPauschale, 2, False, False)
            Res(8) = clsRtm.WSStr(mSonstigeAuslagen, 2, False, False)
            Res(9) = clsRtm.WSStr(mWegegeldPKH_SP12, 2, False, False)
            Res(10) = clsRtm.WSStr(mSonstigeAuslagenPKH_SP13, 2, False, False)
            Res(11) = mVermerke
            Res(12) = clsRtm.WSStr(mAuslagenSp10B, 2, False, False)
            Return Res
        End Get
    End Property

    Public Property Index As Integer
        Get
            Return mIndex
        End Get
        Set(value As Integer)
            mIndex = value
        End Set
    End Property
    Public Property Kosteneinzug As Integer
        Get
            Return mKosteneinzug
        End Get
        Set(value As Integer)
            mKosteneinzug = value
        End Set
    End Property

    Public Property DatumFuerMahnung As String
        Get
            Return mDatumFuerMahnung
        End Get
        Set(value As String)
            mDatumFuerMahnung = value
        End Set
    End Property

    Public Property DatumWiedervorlageGV9 As String
        Get
            Return mDatumWiedervorlageGV9
        End Get
        Set(value As String)
            mDatumWiedervorlageGV9 = value
        End Set
    End Property

    Public Property DatumDruckGV9 As String
        Get
            Return mDatumDruckGV9
        End Get
        Set(value As String)
            mDatumDruckGV9 = value
        End Set
    End Property


    Public Property DRNr As String
        Get
            Return mDRNr
        End Get
        Set(value As String)
            mDRNr = value
        End Set
    End Property

    Public Property Datum As String
        Get
            Return mDatum
        End Get
        Set(value As String)
            mDatum = value
        End Set
    End Property

    Public Property Summe As Double
        Get
            Return mSumme
        End Get
        Set(value As Double)
            mSumme = value
        End Set
    End Property

    Public Property Gebuehren As Double
        Get
            Return mGebuehren
        End Get
        Set(value As Double)
            mGebuehren = value
        End Set
    End Property

    Public Property DokuPauschale As Double
        Get
            Return mDokuPauschale
        End Get
        Set(value As Double)
            mDokuPauschale = value
        End Set
    End Property

    ''' <summary>
    ''' Reads mWegegeld, stored at array position 5.
    ''' </summary>
    Public Property WegegeldKV711 As Double
        Get
            Return mWegegeld
        End Get
        Set(value As Double)
            mWegegeld = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes mReisekosten, the field that the Reisekosten constructor argument and array position
    ''' 6 fill.
    ''' </summary>
    Public Property WegegeldKV712 As Double
        Get
            Return mReisekosten
        End Get
        Set(value As Double)
            mReisekosten = value
        End Set
    End Property

    Public Property AuslagenPauschale As Double
        Get
            Return mAuslagenPauschale
        End Get
        Set(value As Double)
            mAuslagenPauschale = value
        End Set
    End Property

    Public Property SonstigeAuslagen As Double
        Get
            Return mSonstigeAuslagen
        End Get
        Set(value As Double)
            mSonstigeAuslagen = value
        End Set
    End Property

    Public Property AuslagenSp10B As Double
        Get
            Return mAuslagenSp10B
        End Get
        Set(value As Double)
            mAuslagenSp10B = value
        End Set
    End Property

    Public Property WegegeldPKH_SP12 As Double
        Get
            Return mWegegeldPKH_SP12
        End Get
        Set(value As Double)
            mWegegeldPKH_SP12 = value
        End Set
    End Property

    Public Property SonstigeAuslagenPKH_SP13 As Double
        Get
            Return mSonstigeAuslagenPKH_SP13
        End Get
        Set(value As Double)
            mSonstigeAuslagenPKH_SP13 = value
        End Set
    End Property

    Public Property Vermerke As String
        Get
            Return mVermerke
        End Get
        Set(value As String)
            mVermerke = value
        End Set
    End Property

End Class
