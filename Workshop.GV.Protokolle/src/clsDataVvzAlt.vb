' Reads an asset register stored as plain text into numbered string sections, then converts its
' main section into a clsDataVvzPrivat object and writes it as XML. The file constructor reads
' repeating blocks into 1-based arrays. Each block is a section name, a count line and that many
' value lines. The (DRNr, SchuldnerNr) constructor only builds that file name and passes it on.
' ConvertVVZ walks the main-data entries and looks up each entry's target property through
' GetDefinition. It applies the rule encoded in the definition's ZusatzAlt and sets the value by
' reflection in WriteProp. ConvertVVZ reads the arrays the constructor filled, so it depends on a
' successful load, reported by Okay.
Option Strict On
Option Explicit On

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSStart
Imports System.Xml
Imports System.Xml.XPath
Imports Workshop.GVDaten.Allgemein
Imports Workshop.AutoAssi
Imports System.Threading

Public Class clsDataVvzAlt

#Region "Properties"
    Public ReadOnly Property Okay As Boolean
    Public ReadOnly Property DatenCount As Integer
    Public ReadOnly Property EB1Count As Integer
    Public ReadOnly Property EB2Count As Integer
    Public ReadOnly Property EB3Count As Integer
    Public ReadOnly Property UnfertigCount As Integer
#End Region

    ''' <summary>
    ''' Builds the file name from the six-digit form returned by MachDRNr6st. A two-digit debtor
    ''' suffix is added only for debtors above 1: debtor 2 adds "02", debtor 1 adds nothing. The
    ''' name is then parsed through the file-name constructor.
    ''' </summary>
    Public Sub New(DRNr As String, SchuldnerNr As Integer)
        Me.New(MachDRNr6st(DRNr, False) & If(SchuldnerNr > 1, SchuldnerNr.ToString("00"), String.Empty) & ".VVZ")
    End Sub

    Public Sub New(FileName As String)
        Dim ImpFile As WSStreamReader = Nothing
        Dim Dummy() As String
        Dim Dummy1 As String

        mFileName = FileName
        ' The first six characters of the base name are taken as the DRNr, and anything after them
        ' is parsed as the debtor number.
        mDRNr = BaseName(mFileName).Substring(0, 6)
        mSchuldnerNr = IntVal(BaseName(mFileName).Substring(6))

        ' A missing file leaves Okay at its default False and all section arrays Nothing.
        If Exist(mFileName) Then
            Try
                ImpFile = New WSStreamReader(mFileName)

                ' A section-name line with no line after it ends the loop.
                While ImpFile.EndOfStream = False
                    Dummy1 = ImpFile.ReadLine
                    If ImpFile.EndOfStream = False Then
                        Dim ErrRes As Integer = IntVal(ImpFile.ReadLine)
                        ' A count that IntVal yields as zero or less skips only that header, so
                        ' the next line is read as a section name.
                        If ErrRes > 0 Then
                            ' ReDim to the count gives indices 0..count. Values are stored from
                            ' index 1, so element 0 stays unused and matches the 1-based indexers
                            ' below.
                            ReDim Dummy(ErrRes)
                            For I As Integer = 1 To ErrRes
                                ' If the file ends early, the remaining elements stay Nothing
                                ' while the stored count still reports the full header value.
                                If ImpFile.EndOfStream Then
                                    Exit For
                                Else
                                    Dummy(I) = ImpFile.ReadLine
                                End If
                            Next
                            ' Section names are compared case-insensitively. Blocks with any other
                            ' name are read past and discarded, and a repeated section replaces
                            ' the earlier one.
                            Select Case Dummy1.ToUpper
                                Case "HAUPTDATEN"
                                    _DatenCount = ErrRes
                                    mDatenHaupt = Dummy
                                Case "EB1"
                                    _EB1Count = ErrRes
                                    mEB1 = Dummy
                                Case "EB2"
                                    _EB2Count = ErrRes
                                    mEB2 = Dummy
                                Case "EB3"
                                    _EB3Count = ErrRes
                                    mEB3 = Dummy
                                Case "UNFERTIG"
                                    _UnfertigCount = ErrRes
                                    ReDim mUnfertig(UnfertigCount)
                                    For I As Integer = 1 To UnfertigCount
                                        ' Each unfinished flag becomes True when Val of its entry
                                        ' is non-zero.
                                        mUnfertig(I) = Val(Dummy(I)) <> 0
                                    Next
                            End Select
                        End If
                    End If
                End While
                ' Okay becomes True only when the whole file was read without an exception. A
                ' parse error sets it to False but leaves any sections read so far in place.
                _Okay = True
            Catch ex As Exception
                _Okay = False
            Finally
                If ImpFile IsNot Nothing Then
                    ImpFile.Close()
                    ImpFile = Nothing
                End If
            End Try
        End If
    End Sub

#Region "Nur im Thread gesetzt"
    Public ReadOnly Property DRNr As String
        Get
            Return mDRNr
        End Get
    End Property
    Public ReadOnly Property SchuldnerNr As Integer
        Get
            Return mSchuldnerNr
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns the path of the written XML file, or Nothing if serialization failed.
    ''' </summary>
    Public Function ConvertVVZ() As String
        Dim Res As String
        Dim bTemp As Boolean
        Dim ssTemp As String
        Dim Parts() As String
        Dim lngTemp As Integer
        Dim lngIndex As Integer
        Dim lngTest As Integer

        mVVZ = New clsDataVvzPrivat

        ' The debtor name is entry 1, followed by ", " and entry 2 only when entry 2 is non-empty.
        mVVZ.Schuldner = mDatenHaupt(1) &
            If(Len(mDatenHaupt(2)) > 0, ", " & mDatenHaupt(2), Nothing)

        ' Alle übrigen Daten übertragen
        For I As Integer = 1 To DatenCount
            If String.IsNullOrEmpty(mDatenHaupt(I)) = False Then
                ' Entries without a definition whose IndexAlt equals their position are skipped.
                Dim AssStep = GetDefinition(0, I)
                If AssStep IsNot Nothing Then
                    With AssStep
                        If String.IsNullOrEmpty(.ZusatzAlt) Then
                            WriteProp(.XMLPropertyName, mDatenHaupt(I), mVVZ)
                        Else
                            ' ZusatzAlt is a pipe-separated rule, and its first part decides which
                            ' of the four mappings below applies.
                            Parts = Split(.ZusatzAlt, "|")
                            ' Single part: the Boolean is True when this entry is numerically
                            ' non-zero. Otherwise it comes from the entry the part points to, and
                            ' an empty or out-of-range entry there gives False.
                            If Parts.Length = 1 Then
                                If WSVal(mDatenHaupt(I)) <> 0 Then
                                    bTemp = True
                                Else
                                    ssTemp = HauptDaten(IntVal(Parts(0)))
                                    bTemp = Len(ssTemp) > 0 AndAlso CBool(ssTemp)
                                End If

                                WriteProp(.XMLPropertyName, bTemp, mVVZ)
                            ElseIf Parts(0).Substring(0, 1) = "+" Then
                                ssTemp = String.Empty
                                For T As Integer = 0 To Parts.GetUpperBound(0)
                                    lngIndex = IntVal(Parts(T))
                                    If String.IsNullOrEmpty(mDatenHaupt(lngIndex)) = False Then
                                        ssTemp &= ", " & mDatenHaupt(lngIndex)
                                    End If
                                Next
                                WriteProp(.XMLPropertyName, ssTemp.Substring(2), mVVZ)
                            ElseIf Parts(0).Substring(0, 1).ToUpper = "V" Then
                                lngTest = 0
                                For T As Integer = 0 To Parts.GetUpperBound(0)
                                    If Parts(T).Substring(0, 1).ToUpper = "V" Then
                                        lngIndex = IntVal(Parts(T).Substring(1))
                                        If lngIndex > 0 AndAlso IntVal(mDatenHaupt(lngIndex)) <> 0 Then
                                            lngTest = T
                                            Exit For
                                        End If
                                    End If
                                Next
                                WriteProp("Value" & .XMLPropertyName, lngTest, mVVZ)
                                If Parts.GetUpperBound(0) > lngTest Then
                                    WriteProp(.XMLPropertyName, mDatenHaupt(I), mVVZ)
                                End If
                            Else
                                ' Otherwise each part is an entry number, and the position of the
                                ' first part whose entry is non-zero is stored. For "0|7|8" with
                                ' entry 7 set, 1 is stored. 0 is stored both when the first part
                                ' matches and when none does.
                                lngTemp = 0
                                For T As Integer = 0 To Parts.GetUpperBound(0)
                                    lngIndex = IntVal(Parts(T))
                                    If lngIndex > 0 Then
                                        If IntVal(mDatenHaupt(lngIndex)) <> 0 Then
                                            lngTemp = T
                                            Exit For
                                        End If
                                    End If
                                Next
                                WriteProp(.XMLPropertyName, lngTemp, mVVZ)
                            End If
                        End If
                    End With
                End If
            End If
        Next


#Region "Aktuelliste"
        ' The name is vvz plus Ordinal, with "-" and the debtor number appended only for debtors
        ' above 1.
        Res = CStr(Ordinal)
        If mSchuldnerNr > 1 Then
            Res &= "-" & mSchuldnerNr
        End If
        Res = MakePath(App_DataDir, "vvz" & Res & ".xml")
        ' An existing XML file with the same name is deleted before the new one is written.
        If Exist(Res) Then
            SecureKill(Res)
        End If

        ' On failure the source VVZ file is kept, because the return happens before it is deleted.
        If WSXMLSerialize(Res, mVVZ, GetType(clsDataVvzPrivat), New XmlWriterSettings With {.Indent = True}) = False Then
            Call WSMsgBox("Beim Speichern des Vermögensverzeichnisses ist etwas schief gegangen.")
            Return Nothing
        End If

        ' The source file is removed only after the XML was written successfully.
        SecureKill(mFileName)

#End Region

        Return Res

    End Function

#Region "Helper"
    Private ReadOnly Property Ordinal As Integer
        Get
            ' Combines the DRNr digits: 20000000, plus the last two digits times 100000, plus the
            ' DRNr without its last two digits. For example, "012325" gives 20000000 + 2500000 +
            ' 123 = 22500123.
            Return 20000000 + IntVal(Right(mDRNr, 2)) * 100000 + IntVal(mDRNr) \ 100
        End Get
    End Property

    ''' <summary>
    ''' Loads the "VVZNeu" definition once per instance and returns the first data entry whose
    ''' IndexAlt matches Nummer, found by linear search. Any Teil other than 0 returns Nothing.
    ''' </summary>
    Private Function GetDefinition(Teil As Integer, Nummer As Integer) As WSRtmNet.AssDataExt
        Select Case Teil
            Case 0 'Stammdaten
                If mDefinition Is Nothing Then
                    mDefinition = New clsAssiDefinition("VVZNeu")
                End If
                For Each AssStep In mDefinition.AssiSteps
                    For Each Assdat In AssStep.AssiData
                        If Assdat.IndexAlt = Nummer Then
                            Return Assdat
                        End If
                    Next
                Next
        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' Converts PropValue according to the target property type's name. Returns True whenever the
    ''' property exists, even if an empty string was skipped. A Nothing argument or an unknown
    ''' property name gives False.
    ''' </summary>
    Private Function WriteProp(PropName As String,
                               PropValue As Object,
                               DataObj As Object) As Boolean

        Dim Res As Boolean

        If PropName IsNot Nothing AndAlso DataObj IsNot Nothing AndAlso PropValue IsNot Nothing Then
            Dim PropInfo = DataObj.GetType.GetProperty(PropName)
            If PropInfo IsNot Nothing Then
                Res = True
                Select Case PropInfo.PropertyType.Name
                    Case "String"
                        ' Empty strings are not written, so the property keeps its prior value.
                        If Len(CStr(PropValue)) > 0 Then
                            PropInfo.SetValue(DataObj, CStr(PropValue))
                        End If
                    Case "Integer", "Int32", "Int64"
                        PropInfo.SetValue(DataObj, CObj(IntVal(PropValue)))
                    Case "Boolean"
                        PropInfo.SetValue(DataObj, CObj(CBool(PropValue)))
                    Case "eVvzOption"
                        ' Integer positions produced by the rules in ConvertVVZ become eVvzOption
                        ' values through CType.
                        PropInfo.SetValue(DataObj, CObj(CType(PropValue, wsVvzYesNo.eVvzOption)))
                    Case Else
                        ' Achtung! Hier kann man nur mit den Collections umgehen!
                        If TypeOf PropValue Is IList Then
                            CallByName(DataObj, PropName, CallType.Set, PropValue)
                        End If
                End Select

            End If
        End If

        Return Res

    End Function
#End Region

    ''' <summary>
    ''' Indices are 1-based, and anything outside 1..DatenCount returns an empty string instead of
    ''' throwing.
    ''' </summary>
    Default Public ReadOnly Property HauptDaten(Index As Integer) As String
        Get
            If Index > 0 AndAlso Index <= DatenCount Then
                Return mDatenHaupt(Index)
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Same 1-based, range-checked access as HauptDaten, applied to the EB1 section; EB2 and EB3
    ''' below work alike.
    ''' </summary>
    Public ReadOnly Property EB1(Index As Integer) As String
        Get
            If Index > 0 AndAlso Index <= EB1Count Then
                Return mEB1(Index)
            End If
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property EB2(Index As Integer) As String
        Get
            If Index > 0 AndAlso Index <= EB2Count Then
                Return mEB2(Index)
            End If
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property EB3(Index As Integer) As String
        Get
            If Index > 0 AndAlso Index <= EB3Count Then
                Return mEB3(Index)
            End If
            Return String.Empty
        End Get
    End Property

#Region "Helper"
    ''' <summary>
    ''' Section arrays read from the file, each sized count+1 with element 0 unused.
    ''' </summary>
    <ThreadStatic> Private mDatenHaupt() As String
    <ThreadStatic> Private mEB1() As String
    <ThreadStatic> Private mEB2() As String
    <ThreadStatic> Private mEB3() As String
    <ThreadStatic> Private mUnfertig() As Boolean
    ''' <summary>
    ''' Cached by the first GetDefinition call and reused for every later lookup.
    ''' </summary>
    Private mDefinition As clsAssiDefinition
    ''' <summary>
    ''' Result object filled by ConvertVVZ and handed to the serializer.
    ''' </summary>
    Private mVVZ As clsDataVvzPrivat
#End Region

    <ThreadStatic> Private mFileName As String
    <ThreadStatic> Private ReadOnly mDRNr As String
    <ThreadStatic> Private ReadOnly mSchuldnerNr As Integer

End Class
