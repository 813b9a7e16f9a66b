' Keeps the extension records of a DRAkte in objects. clsAlleErweiterungen hands out one extension
' object per extension type. Each BasisErweiterung counts, reads, writes and deletes its records
' through the Akte's Erw_ methods with 1-based indices, and each BasisErwSatz holds its fields in
' a string array and saves itself through its extension when a field changes. Live objects find
' each other through events with a ByRef slot, so a lookup returns the object already built while
' it lives; disposal runs the same way downward. clsTextRHW keeps a text in 50-character records,
' clsZeigRubrum shows the Rubrum of the focused ListView row, and clsADDaten keeps two settings in
' files under Allgemein.ADDir.
Imports Workshop.WSRtmNet
Public Class clsADDaten

    ''' <summary>
    ''' The value is whether the file made from Allgemein.ADDir, "GKSD" and "ADLW.SYS" exists; the
    ''' getter does not read what the file contains.
    ''' </summary>
    Public Property IstADLaptop() As Boolean
        Get
            Return Workshop.WSRtmNet.clsRtm.Exist(Workshop.WSRtmNet.clsRtm.MakePath(Allgemein.ADDir, "GKSD", "ADLW.SYS"))
        End Get
        Set(value As Boolean)
            If value Then
                Dim Datei As System.IO.StreamWriter
                Datei = Workshop.WSRtmNet.clsRtm.OpenWrite(Workshop.WSRtmNet.clsRtm.MakePath(Allgemein.ADDir, "GKSD", "ADLW.SYS"))
                ' If OpenWrite returns Nothing, nothing is written and the getter still reads
                ' False unless the file was already there.
                If Datei IsNot Nothing Then
                    Workshop.WSRtmNet.clsRtm.WS_Print(Datei, "1")
                    Workshop.WSRtmNet.clsRtm.WS_Close(Datei)
                End If
            Else
                ' Errors from deleting, such as a file that is not there, are skipped and do not
                ' reach the caller.
                On Error Resume Next
                Workshop.WSRtmNet.clsRtm.WSKill(Workshop.WSRtmNet.clsRtm.MakePath(Allgemein.ADDir, "GKSD", "ADLW.SYS"))
                On Error GoTo 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept as entry 1 of a DatenSeq over ADK.SYS: "ADInst" reads as True and "ADOut" as False.
    ''' </summary>
    Public Property ADUnterwegs() As Boolean
        Get
            Dim Seq As Workshop.WSRtmNet.DatenSeq = New Workshop.WSRtmNet.DatenSeq(Workshop.WSRtmNet.clsRtm.MakePath(Allgemein.ADDir, "GKSD", "ADK.SYS"), 1)
            Dim inhalt As String
            Dim bADUnterwegs As Boolean

            If Not Seq Is Nothing Then
                inhalt = Seq(1)
                ' The comparison upper-cases the entry, so any casing of ADInst reads True; any
                ' other non-empty text reads False and is left as it is.
                If Len(inhalt) > 0 Then
                    bADUnterwegs = (UCase(inhalt) = "ADINST")
                Else
                    ' An empty entry is set to "ADOut", which matches the False this call returns.
                    Seq(1) = "ADOut"
                End If
                Seq.Dispose()
            End If
            Return bADUnterwegs
        End Get
        Set(value As Boolean)
            Dim Seq As Workshop.WSRtmNet.DatenSeq = New Workshop.WSRtmNet.DatenSeq(Workshop.WSRtmNet.clsRtm.MakePath(Allgemein.ADDir, "GKSD", "ADK.SYS"), 1)

            If Not Seq Is Nothing Then
                If value Then
                    Seq(1) = "ADInst"
                Else
                    Seq(1) = "ADOut"
                End If
                Seq.Dispose()
            End If
        End Set
    End Property
    Public Sub ClearAll()
        ' Deletes *.tmp and *.zsp in Aussendienst.LWUVTmp; with Resume Next a failure on the first
        ' pattern still lets the second one run, and no error reaches the caller.
        On Error Resume Next
        Workshop.WSRtmNet.clsRtm.SecureKill(Workshop.WSRtmNet.clsRtm.MakePath(Aussendienst.LWUVTmp, "*.tmp"))
        Workshop.WSRtmNet.clsRtm.SecureKill(Workshop.WSRtmNet.clsRtm.MakePath(Aussendienst.LWUVTmp, "*.zsp"))
        On Error GoTo 0

    End Sub

End Class
''' <summary>
''' Listens to ItemSelectionChanged of the given ListView and writes the Rubrum of the focused row's
''' Akte into the property named PropertyName on DisplayControl via CallByName. Aktenspalte and
''' Registerspalte pick the columns: 0 means the item's own text, a higher value a subitem.
''' </summary>
Public Class clsZeigRubrum
    Inherits WSClass

    Private WithEvents ListView As System.Windows.Forms.ListView
    Private mDisplayControl As Object
    Private ReadOnly mPropertyName As String
    ''' <summary>
    ''' A negative mAktenspalte switches the handler off; a negative mRegisterspalte means no
    ''' register column is read.
    ''' </summary>
    Private mAktenspalte As Integer
    Private mRegisterspalte As Integer

    Public Property Registerspalte() As Integer
        Get
            Return mRegisterspalte
        End Get
        Set(value As Integer)
            mRegisterspalte = value
        End Set
    End Property

    Public Property Aktenspalte() As Integer
        Get
            Return mAktenspalte
        End Get
        Set(value As Integer)
            mAktenspalte = value
        End Set
    End Property

    Public ReadOnly Property PropertyName() As String
        Get
            Return mPropertyName
        End Get
    End Property

    Public ReadOnly Property DisplayControl() As Object
        Get
            Return mDisplayControl
        End Get
    End Property

    ''' <summary>
    ''' Both columns start at -1, so nothing is shown until Aktenspalte is set to 0 or more.
    ''' </summary>
    Public Sub New(ByVal UseDisplayControl As Object, ByVal UsePropertyName As String, ByVal LstView As System.Windows.Forms.ListView)
        Me.New(UseDisplayControl, UsePropertyName, LstView, -1, -1)
    End Sub
    Public Sub New(ByVal UseDisplayControl As Object, ByVal UsePropertyName As String, ByVal LstView As System.Windows.Forms.ListView, ByVal UseAktenspalte As Integer, ByVal UseRegisterSpalte As Integer)
        mDisplayControl = UseDisplayControl
        mPropertyName = UsePropertyName
        mAktenspalte = UseAktenspalte
        mRegisterspalte = UseRegisterSpalte
        ListView = LstView
    End Sub

    Private Sub ShowRubrum(ByVal UseReg As Enums.eSperren, ByVal DRNr As String)
        Dim Rubrum As String
        Dim Akte As DRAkte
        Dim Register As Enums.eSperren

        ' Any register other than DR1 and DR2, including the default passed when no register
        ' column is set, is looked up as DR2.
        If UseReg <> Enums.eSperren.DR1 AndAlso UseReg <> Enums.eSperren.DR2 Then
            Register = Enums.eSperren.DR2
        Else
            Register = UseReg
        End If
        Akte = Allgemein.Register.Akte(Register, DRNr, False, Enums.AktenFehler.keinFehler, False)
        If Akte Is Nothing Then
            ' When no Akte is found, this text still overwrites the control, so the previous
            ' Rubrum does not stay visible.
            Rubrum = "Keine Parteienbezeichnung gefunden."
        Else
            ' NoRecordSearch is set only around the Rubrum call and put back to False afterwards,
            ' whatever its value was before.
            Akte.NoRecordSearch = True
            Rubrum = Akte.Rubrum(False)
            Akte.NoRecordSearch = False
        End If
        ' Errors from CallByName, such as a control without a writable property of that name, are
        ' skipped. Example: a Label with PropertyName "Text" gets the Rubrum as its text.
        On Error Resume Next
        CallByName(Me.mDisplayControl, mPropertyName, CallType.Let, Rubrum)
        On Error GoTo 0
    End Sub

    Private Sub clsZeigRubrum_DisposeWS() Handles MyBase.DisposeWS
        ' Setting the WithEvents field to Nothing also detaches ListView_ItemSelectionChanged from
        ' the list.
        Me.mDisplayControl = Nothing
        Me.ListView = Nothing
    End Sub

    ''' <summary>
    ''' Runs on selection and deselection alike and reads FocusedItem rather than e.Item, so the
    ''' focused row's Rubrum is shown.
    ''' </summary>
    Private Sub ListView_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView.ItemSelectionChanged
        Dim strItem As String
        Dim Register As Enums.eSperren
        Dim Item As System.Windows.Forms.ListViewItem = Nothing

        If ListView.FocusedItem IsNot Nothing Then Item = ListView.FocusedItem
        If Item IsNot Nothing Then
            ' And does not short-circuit, so all three tests run; the handler acts only with an
            ' Akte column, a control and a non-empty property name.
            If mAktenspalte >= 0 And mDisplayControl IsNot Nothing And Len(mPropertyName) > 0 Then
                ' Without a register column Register keeps its default of 0, which goes on to
                ' ShowRubrum.
                If mRegisterspalte >= 0 Then
                    If mRegisterspalte = 0 Then
                        Register = WSRtmNet.clsRtm.IntVal(Item.Text)
                    Else
                        Register = WSRtmNet.clsRtm.IntVal(Item.SubItems(mRegisterspalte).Text)
                    End If
                End If
                ' Aktenspalte and Registerspalte must be below the row's subitem count, since
                ' SubItems throws for an index past its end.
                If Aktenspalte = 0 Then
                    strItem = Item.Text
                Else
                    strItem = Item.SubItems(Aktenspalte).Text
                End If
                ShowRubrum(Register, strItem)
            End If
        End If
    End Sub
End Class
''' <summary>
''' Entry point for the extensions of one Akte: Item finds or creates them, and disposal reaches
''' them through DisposeAll.
''' </summary>
Public Class clsAlleErweiterungen
    Inherits WSDispose

    ''' <summary>
    ''' An extension already created with this object as parent fills the ByRef slot when the type
    ''' matches its own.
    ''' </summary>
    Public Event HalloErweiterung(ByVal ErwTyp As Enums.AkteErweiterung, ByRef Erweiterung As Workshop.GVDaten.BasisErweiterung)

    Public Event DisposeAll(ByVal Akte As DRAkte)

    Public ReadOnly Property Akte As DRAkte

    Friend Sub New(ByVal Akte As DRAkte)
        _Akte = Akte
    End Sub


    ''' <summary>
    ''' Extensions drop their Akte and buffer on DisposeAll, so afterwards their Count and Felder
    ''' read 0 and saves are skipped.
    ''' </summary>
    Private Sub clsAlleErweiterungen_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        RaiseEvent DisposeAll(Akte)
    End Sub

    ''' <summary>
    ''' Values not defined in the enum give Nothing. An existing extension that answers
    ''' HalloErweiterung is returned; only if none answers is a new one built. erwGESETZLVGL,
    ''' erwGESETZLVSCH and erwZAHLUNGSWEG have no branch, so they give Nothing unless an existing
    ''' object answers.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Erweiterung As Enums.AkteErweiterung) As BasisErweiterung
        Get
            Dim NeuErweiterung As BasisErweiterung = Nothing

            If [Enum].IsDefined(GetType(Enums.AkteErweiterung), Erweiterung) Then
                RaiseEvent HalloErweiterung(Erweiterung, NeuErweiterung)
                If NeuErweiterung Is Nothing Then
                    Select Case Erweiterung
                        Case Enums.AkteErweiterung.erwSCHULDNER
                            ' This is the only branch that gets the Akte instead of this
                            ' collection.
                            NeuErweiterung = New clsErwSchuldner(Akte)

                        Case Enums.AkteErweiterung.erwGESETZLVGL

                        Case Enums.AkteErweiterung.erwGESETZLVSCH

                        Case Enums.AkteErweiterung.erwDRITTSCHULDNER
                            ' The generic DRErweiterung is built with this type, and through its
                            ' parent link it answers later lookups of the same type.
                            NeuErweiterung = New DRErweiterung(Me, Enums.AkteErweiterung.erwDRITTSCHULDNER)

                        Case Enums.AkteErweiterung.erwZAHLUNGSWEG

                        Case Enums.AkteErweiterung.erwAPCHECK
                            NeuErweiterung = New clsKosten(Me)

                        Case Enums.AkteErweiterung.erwFORDERUNG
                            NeuErweiterung = New clsZahlungen(Me)

                        Case Enums.AkteErweiterung.erwGEWALT
                            NeuErweiterung = New clsVorkommnisse(Me)

                        Case Enums.AkteErweiterung.erwGVKOST
                            NeuErweiterung = New clsADAkte(Me)

                        Case Enums.AkteErweiterung.erwHISTORY
                            NeuErweiterung = New clsHistory(Me)

                        Case Enums.AkteErweiterung.erwKVO
                            NeuErweiterung = New clsKVOs(Me)

                        Case Enums.AkteErweiterung.erwNICHTANGETROFFEN
                            NeuErweiterung = New clsNichtAngetroffene(Me)

                        Case Enums.AkteErweiterung.erwORIGINALNAME
                            NeuErweiterung = New clsOriginalNamen(Me)

                        Case Enums.AkteErweiterung.erwPROPERTIES
                            NeuErweiterung = New clsProperties(Me)

                        Case Enums.AkteErweiterung.erwRATENZAHLUNG
                            NeuErweiterung = New clsRatenzahlung(Me)

                        Case Enums.AkteErweiterung.erwSTATISTIK
                            NeuErweiterung = New clsStatistikAlt(Me)

                        Case Enums.AkteErweiterung.erwSTATISTIKNEU
                            NeuErweiterung = New clsStatistikNeu(Me)

                        Case Enums.AkteErweiterung.erwTEXTRHW
                            NeuErweiterung = New clsTextRHW(Me)

                        Case Enums.AkteErweiterung.erwTILGUNGSPLAN
                            NeuErweiterung = New clsRaten(Me)

                        Case Enums.AkteErweiterung.erwTITEL
                            NeuErweiterung = New clsTitel(Me)

                        Case Enums.AkteErweiterung.erwZINSLAUF
                            NeuErweiterung = New clsZinslaeufe(Me)

                        Case Enums.AkteErweiterung.erwZUSTATISTIK
                            NeuErweiterung = New clsZUStatistik(Me)

                        Case Enums.AkteErweiterung.erwKR
                            NeuErweiterung = New clsKostenrechnung(Me)

                    End Select
                End If
            End If
            Return NeuErweiterung
        End Get
    End Property

End Class
''' <summary>
''' One record: an array of field strings plus its position in the extension's storage. The array
''' passed in is kept, not copied, so the record shares it with whoever passed it.
''' </summary>
Public MustInherit Class BasisErwSatz
    Inherits WSDispose
    Implements IComparable(Of BasisErwSatz)

    ''' <summary>
    ''' WithEvents lets the record answer the extension's Hallo and DisposeAll.
    ''' </summary>
    Private WithEvents mAkteErweiterung As BasisErweiterung
    Protected mInhalt As String()

    ''' <summary>
    ''' Position in storage, 1 to Count once stored; Add and Swap rewrite it.
    ''' </summary>
    Public Index As Integer

    Public MustOverride Function CompareTo(ByVal other As BasisErwSatz) As Integer Implements IComparable(Of BasisErwSatz).CompareTo

    ''' <summary>
    ''' Inhalt normally has Felder+1 elements, 0 to Felder, as sized by FindItem and
    ''' DRErweiterung.Add.
    ''' </summary>
    Protected Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt As String())
        mAkteErweiterung = Erweiterung
        Me.Index = Index
        mInhalt = Inhalt
    End Sub

    Protected Sub IsChanged()
        ' Saves the whole array at this record's Index, unless the extension has NichtSpeichern
        ' set or has been disposed.
        mAkteErweiterung.Changed(Me)
    End Sub

    Default Friend Property Field(ByVal Index As Integer) As String
        Get
            Return mInhalt(Index)
        End Get
        Set(ByVal value As String)
            ' Only a different value is stored and saved, so assigning the same text does not call
            ' Erw_Speichern.
            If value <> mInhalt(Index) Then
                mInhalt(Index) = value
                IsChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the record's own array, not a copy, so writing into it skips Field and is not saved.
    ''' </summary>
    Public ReadOnly Property Inhalt() As String()
        Get
            Return mInhalt
        End Get
    End Property

    ''' <summary>
    ''' The field access under the name the records' setters use; same as Field.
    ''' </summary>
    Protected Property Item(ByVal Index As Integer) As String
        Get
            Return Field(Index)
        End Get
        Set(ByVal value As String)
            Field(Index) = value
        End Set
    End Property

#Region "Felder der abgeleiteten Sätze"
    ' Read through the base type (Item of an extension); the record types that hold a field
    ' override it. A record type without it throws NotSupportedException.
    Private Function FeldFehlt(ByVal Name As String) As NotSupportedException
        Return New NotSupportedException(Me.GetType.Name & " hat kein Feld " & Name & ".")
    End Function
    Public Overridable Property Datum As String
        Get
            Throw FeldFehlt("Datum")
        End Get
        Set(value As String)
            Throw FeldFehlt("Datum")
        End Set
    End Property
    Public Overridable Property Betrag As Double
        Get
            Throw FeldFehlt("Betrag")
        End Get
        Set(value As Double)
            Throw FeldFehlt("Betrag")
        End Set
    End Property
    Public Overridable Property Typ As Enums.eZinstypen
        Get
            Throw FeldFehlt("Typ")
        End Get
        Set(value As Enums.eZinstypen)
            Throw FeldFehlt("Typ")
        End Set
    End Property
    Public Overridable ReadOnly Property TypText As String
        Get
            Throw FeldFehlt("TypText")
        End Get
    End Property
    Public Overridable Property VonDatum As String
        Get
            Throw FeldFehlt("VonDatum")
        End Get
        Set(value As String)
            Throw FeldFehlt("VonDatum")
        End Set
    End Property
    Public Overridable Property BisDatum As String
        Get
            Throw FeldFehlt("BisDatum")
        End Get
        Set(value As String)
            Throw FeldFehlt("BisDatum")
        End Set
    End Property
    Public Overridable Property ZinsSatz As Double
        Get
            Throw FeldFehlt("ZinsSatz")
        End Get
        Set(value As Double)
            Throw FeldFehlt("ZinsSatz")
        End Set
    End Property
    Public Overridable Property Name As String
        Get
            Throw FeldFehlt("Name")
        End Get
        Set(value As String)
            Throw FeldFehlt("Name")
        End Set
    End Property
    Public Overridable Property KZ As Enums.eStatistikNeu
        Get
            Throw FeldFehlt("KZ")
        End Get
        Set(value As Enums.eStatistikNeu)
            Throw FeldFehlt("KZ")
        End Set
    End Property
    Public Overridable ReadOnly Property TitelCode As Integer
        Get
            Throw FeldFehlt("TitelCode")
        End Get
    End Property
    Public Overridable Property Zustelldatum As String
        Get
            Throw FeldFehlt("Zustelldatum")
        End Get
        Set(value As String)
            Throw FeldFehlt("Zustelldatum")
        End Set
    End Property
#End Region

    Public ReadOnly Property Felder() As Integer
        Get
            ' Reads the width from the extension; 0 once DisposeAll has detached the record.
            If mAkteErweiterung Is Nothing Then
                Return 0
            Else
                Return mAkteErweiterung.Felder
            End If
        End Get
    End Property
    ''' <summary>
    ''' Answers FindItem and Swap. If two live records share an index, each handler overwrites the
    ''' slot, so the one handled last is returned.
    ''' </summary>
    Private Sub mAkteErweiterung_Hallo(ByVal Index As Integer, ByRef EinSatz As BasisErwSatz) Handles mAkteErweiterung.Hallo
        If Index = Me.Index Then
            EinSatz = Me
        End If
    End Sub

    ''' <summary>
    ''' After this the record has no array, so field access fails and Felder reads 0.
    ''' </summary>
    Private Sub mAkteErweiterung_DisposeAll() Handles mAkteErweiterung.DisposeAll
        mAkteErweiterung = Nothing
        mInhalt = Nothing
    End Sub
    Friend ReadOnly Property Parent As BasisErweiterung
        Get
            Return mAkteErweiterung
        End Get
    End Property
End Class
''' <summary>
''' One extension type of an Akte, stored through mAkte.Erw_Holen, Erw_Speichern, Erw_Loeschen,
''' Erw_Anzahl and Erw_Spalten with indices 1 to Count. Derived classes supply Item, which uses
''' FindItem to reuse a live record or to build one from the content it loads.
''' </summary>
Public MustInherit Class BasisErweiterung
    Inherits WSDispose
    Implements IComparer(Of BasisErwSatz), IEnumerable(Of BasisErwSatz), iSortHelper


    Public Event Hallo(ByVal Index As Integer, ByRef EinSatz As BasisErwSatz)

    Public Event DisposeAll()

    ''' <summary>
    ''' Filled by FindItem for the derived Item to build a record from. FindItem allocates a new
    ''' array on each load, so records built from earlier loads keep their own arrays.
    ''' </summary>
    Protected Inhalt As String()

    Protected EnumIndex As Integer
    ''' <summary>
    ''' When True, Changed returns early and field edits are not saved; Add still stores.
    ''' </summary>
    Protected NichtSpeichern As Boolean
    Private mAkte As DRAkte
    Private WithEvents mParent As clsAlleErweiterungen

    ''' <summary>
    ''' Starts before the first record; MoveNext advances and then checks against Count, so Current
    ''' visits 1 to Count. Count is read on each step, so adding or removing records during
    ''' enumeration changes the range.
    ''' </summary>
    Private Class BasisEnumerator
        Implements IEnumerator(Of BasisErwSatz)
        Private ReadOnly mBasis As BasisErweiterung
        Private EnumIndex As Integer
        Public Sub New(ByVal Basis As BasisErweiterung)
            mBasis = Basis
            EnumIndex = 0
        End Sub
        Public ReadOnly Property Current As BasisErwSatz Implements IEnumerator(Of BasisErwSatz).Current
            Get
                Return mBasis(EnumIndex)
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            EnumIndex += 1
            Return EnumIndex <= mBasis.Count
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            EnumIndex = 0
        End Sub

        Private ReadOnly Property IEnumerator_Current As Object Implements IEnumerator.Current
            Get
                Return Me.Current
            End Get
        End Property
        Private disposedValue As Boolean

        ''' <summary>
        ''' There is nothing to release; the flag is only set.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then

                End If

            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
        End Sub
    End Class

    Public Function GetEnumerator() As IEnumerator(Of Workshop.GVDaten.BasisErwSatz) Implements IEnumerable(Of Workshop.GVDaten.BasisErwSatz).GetEnumerator
        Return New BasisEnumerator(Me)
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New BasisEnumerator(Me)
    End Function

    Public Function Compare(ByVal x As BasisErwSatz, ByVal y As BasisErwSatz) As Integer Implements IComparer(Of BasisErwSatz).Compare
        ' The order comes from the record type; DRErwSatz returns 0 for every pair.
        Return x.CompareTo(y)
    End Function

    Friend Sub New(ByVal Parent As clsAlleErweiterungen, ByVal Erweiterung As Enums.AkteErweiterung)
        ' The Akte is read from the parent once here; the WithEvents parent lets this object
        ' answer HalloErweiterung and DisposeAll.
        mParent = Parent
        mAkte = mParent.Akte
        Me.Erweiterung = Erweiterung
    End Sub

    ''' <summary>
    ''' Fills the slot of clsAlleErweiterungen.Item when the requested type is this one, so one
    ''' object serves all lookups of that type while alive.
    ''' </summary>
    Private Sub mParent_HalloErweiterung(ByVal ErwTyp As Enums.AkteErweiterung, ByRef Erweiterung As BasisErweiterung) Handles mParent.HalloErweiterung
        If ErwTyp = Me.Erweiterung Then
            Erweiterung = Me
        End If
    End Sub

    ''' <summary>
    ''' Records are detached first, then the buffer and Akte are dropped; afterwards Count and
    ''' Felder read 0 and Add, Clear, Remove and Changed do nothing.
    ''' </summary>
    Private Sub mParent_DisposeAll(ByVal Akte As DRAkte) Handles mParent.DisposeAll
        RaiseEvent DisposeAll()
        Inhalt = Nothing
        mAkte = Nothing
    End Sub

    Public MustOverride Default ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz

    Public MustOverride ReadOnly Property Current As BasisErwSatz

    Public Function Add(ByVal Satz As BasisErwSatz) As BasisErwSatz
        If Satz IsNot Nothing Then
            If mAkte IsNot Nothing Then
                ' Erw_Speichern is called with index -1 and its return value becomes the record's
                ' Index; without an Akte the record comes back unstored with its old Index.
                Satz.Index = mAkte.Erw_Speichern(Erweiterung, -1, Satz.Inhalt, 0, 0)
            End If
        End If
        Return Satz
    End Function

    Public Sub Clear()
        If mAkte IsNot Nothing Then
            ' Passes -1 to Erw_Loeschen, where Remove passes a single index.
            mAkte.Erw_Loeschen(Erweiterung, -1)
        End If
    End Sub

    Public Sub Remove(ByVal Index As Integer)
        If mAkte IsNot Nothing Then
            ' Indices outside 1 to Count are ignored; And does not short-circuit, so Count is read
            ' even for Index 0.
            If Index > 0 And Index <= Count Then
                mAkte.Erw_Loeschen(Erweiterung, Index)
            End If
        End If
    End Sub

    Public Erweiterung As Enums.AkteErweiterung

    ReadOnly Property Akte() As DRAkte
        Get
            Return mAkte
        End Get
    End Property
    ReadOnly Property Typ() As Enums.AkteErweiterung
        Get
            Return Erweiterung
        End Get
    End Property
    Friend Sub Changed(ByVal Satz As BasisErwSatz)
        If mAkte IsNot Nothing Then
            If Not NichtSpeichern Then
                ' Writes the record's whole array at its Index; BasisErwSatz.IsChanged calls this
                ' after each changed field.
                mAkte.Erw_Speichern(Erweiterung, Satz.Index, Satz.Inhalt, 0, 0)
            End If
        End If
    End Sub
    Public Overridable ReadOnly Property Count() As Integer
        Get
            If mAkte Is Nothing Then
                Return 0
            Else
                Return mAkte.Erw_Anzahl(Erweiterung)
            End If
        End Get
    End Property
    Public ReadOnly Property Felder() As Integer
        Get
            If mAkte Is Nothing Then
                Return 0
            Else
                Return mAkte.Erw_Spalten(Erweiterung)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the live record for Index if one answers Hallo. Otherwise it returns Nothing after
    ''' loading the stored content into a new Inhalt, which the caller must use to build the record;
    ''' Erw_Spalten 3 gives Inhalt(0 To 3). Out of range or after disposal it returns Nothing and
    ''' leaves Inhalt as it was.
    ''' </summary>
    Protected Friend Function FindItem(ByVal Index As Integer) As BasisErwSatz
        Dim EinSatz As BasisErwSatz = Nothing

        If mAkte IsNot Nothing Then
            If Index > 0 AndAlso Index <= Count Then
                RaiseEvent Hallo(Index, EinSatz)
                If EinSatz Is Nothing Then
                    ReDim Inhalt(mAkte.Erw_Spalten(Erweiterung))
                    mAkte.Erw_Holen(Erweiterung, Index, Inhalt, 0, 0)
                End If
            End If
        End If
        Return EinSatz
    End Function

    Public Sub Sort()
        Using clsSort As New clsQuicksort
            ' Records are numbered 1 to Count. Compare and Swap below reorder the stored
            ' records, and live record objects move with their content to the new index.
            clsSort.Quicksort(1, Me.Count, Me, Nothing)
        End Using
    End Sub

    Public Function Compare(Vergleich As Integer, Pivot As Integer, PivotNeu As Declarations.eCompareMethod, ByRef Zusatz As Object) As Declarations.eCompareResults Implements iSortHelper.Compare
        ' Compares the records at both indices through Item and CompareTo. PivotNeu and Zusatz are
        ' not used, and the Integer result is returned as eCompareResults.
        Return Compare(Me.Item(Vergleich), Me.Item(Pivot))
    End Function
    Public Sub Swap(v1 As Integer, v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        Dim sString As String()
        Dim sErster As String()
        Dim Satz1 As BasisErwSatz = Nothing
        Dim Satz2 As BasisErwSatz = Nothing

        ' The temporary arrays are sized from the record width and do not touch Inhalt, so
        ' records built from Inhalt keep their content.
        If mAkte IsNot Nothing Then
            ReDim sErster(mAkte.Erw_Spalten(Erweiterung))
            ReDim sString(mAkte.Erw_Spalten(Erweiterung))
            'Reihenfolge beachten
            mAkte.Erw_Holen(Erweiterung, v1, sErster, 0, 0)
            mAkte.Erw_Holen(Erweiterung, v2, sString, 0, 0)

            ' Both reads come before either write; writing v2 first would lose its content before
            ' it reached v1.
            mAkte.Erw_Speichern(Erweiterung, v2, sErster, 0, 0)
            mAkte.Erw_Speichern(Erweiterung, v1, sString, 0, 0)

            ' Both lookups run before any Index changes; renumbering Satz1 to v2 first would make
            ' the second Hallo find it again instead of the record at v2.
            RaiseEvent Hallo(v1, Satz1)
            RaiseEvent Hallo(v2, Satz2)
            If Satz1 IsNot Nothing Then Satz1.Index = v2
            If Satz2 IsNot Nothing Then Satz2.Index = v1
        End If
    End Sub

    ''' <summary>
    ''' The setter ignores the value.
    ''' </summary>
    Public WriteOnly Property Suchbegriff() As Object Implements iSortHelper.Suchbegriff
        Set(value As Object)

        End Set
    End Property
End Class

''' <summary>
''' Generic extension whose records are plain DRErwSatz over the raw fields.
''' </summary>
Public Class DRErweiterung
    Inherits BasisErweiterung
    Friend Sub New(Parent As clsAlleErweiterungen, Typ As Enums.AkteErweiterung)
        MyBase.New(Parent, Typ)
    End Sub
    Public Overrides Default ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
        Get
            Dim NeuerSatz As BasisErwSatz = Nothing

            ' Gives Nothing outside 1 to Count; otherwise the live record for Index, or a new
            ' DRErwSatz over the Inhalt that FindItem has just loaded.
            If Index > 0 AndAlso Index <= Count Then

                NeuerSatz = FindItem(Index)
                If NeuerSatz Is Nothing Then
                    NeuerSatz = New DRErwSatz(Me, Index, Inhalt)
                End If
            End If
            Return NeuerSatz
        End Get
    End Property

    Public ReadOnly Property Record(ByVal Index As Integer) As DRErwSatz
        Get
            ' The record from Item is narrowed to DRErwSatz on return.
            Return Item(Index)
        End Get
    End Property

    Public Overrides ReadOnly Property Current As BasisErwSatz
        Get
            Return Me.Item(EnumIndex)
        End Get
    End Property

    Public Overloads Function Add() As DRErwSatz
        ' The array holds Felder+1 empty fields, and the 0 Index is replaced by the index Add gets
        ' from storage.
        Dim NeuInhalt(Felder) As String
        Return Add(New DRErwSatz(Me, 0, NeuInhalt))
    End Function
End Class
''' <summary>
''' CompareTo returns 0 for every pair, so a sort finds no order between these records.
''' </summary>
Public Class DRErwSatz
    Inherits BasisErwSatz

    Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt As String())
        MyBase.New(Erweiterung, Index, Inhalt)
    End Sub

    Public Overrides Function CompareTo(ByVal other As Workshop.GVDaten.BasisErwSatz) As Integer
        Return 0
    End Function
End Class

''' <summary>
''' Keeps one text as records of up to 50 characters in field 0, with line breaks stored as "|".
''' </summary>
Public Class clsTextRHW
    Inherits DRErweiterung

    Friend Sub New(ByVal Parent As clsAlleErweiterungen)
        MyBase.New(Parent, Enums.AkteErweiterung.erwTEXTRHW)
    End Sub
    Public Property Text() As String
        Get
            ' Joins field 0 of records 1 to Count and turns each "|" back into CRLF; with no
            ' records the result is empty. A "|" typed in the text also comes back as a line
            ' break.
            Dim strText As String = String.Empty
            Dim Zeile As Integer
            For Zeile = 1 To Count
                strText &= ConvCR(Me.Item(Zeile).Field(0), False)
            Next
            Return strText
        End Get

        Set(value As String)
            ' Each line gets its own array, because the added records keep the array they are
            ' given. Field 1 stays empty.
            Dim NeueZeile(1) As String
            ' The old records go before the new text is written, so an empty value leaves no
            ' records.
            Me.Clear()
            If Len(value) > 0 Then
                ' Example: "ab" & vbCrLf & "cd" becomes "ab|cd"; a lone vbLf is dropped and a lone
                ' vbCr becomes "|".
                value = ConvCR(value)


                ' Each pass takes 50 characters. 120 characters give records of 50, 50 and 20; Mid
                ' past the end yields "", which ends the loop.
                Do
                    ReDim NeueZeile(1)
                    NeueZeile(0) = Left(value, 50)
                    value = Mid(value, 51)
                    ' The -1 Index is replaced by the value Add gets from storage.
                    Me.Add(New DRErwSatz(Me, -1, NeueZeile))
                Loop While Len(value) <> 0
            End If
        End Set

    End Property

    ''' <summary>
    ''' True converts for storage (CR to "|", LF removed) and False converts back ("|" to CRLF), so
    ''' a CRLF pair comes back unchanged but a lone LF is lost.
    ''' </summary>
    Private Function ConvCR(ByRef Text As String, Optional ByVal MachTrenner As Boolean = True) As String
        If MachTrenner Then
            Return Replace(Replace(Text, vbCr, "|"), vbLf, Nothing)
        Else
            Return Replace(Text, "|", vbCrLf)
        End If
    End Function
End Class
