' Wraps one calendar appointment record and reads and writes its columns through a table of field
' positions taken from the owning calendar; a column is touched only when its position is above
' zero. The series type is worked out from the pattern of '+' and '*' markers in the appointment
' string. End time and duration are stored in whichever of the two columns exists, and the other
' is derived from the start time. Display text, colors, icons, titles and an extra read-only check
' go to an optional extension, which is kept on the same record whenever Record or Extension is
' set. Calendar events locate an instance by ID or record number, and DBChange drops record,
' extension and calendar, so later reads return empty or default values.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ComVisible(False)> Public Class clsTermin
    Private Const TERMINLENGTH As Integer = 8
    ''' <summary>
    ''' Declared WithEvents so the calendar's DBChange, HalloTermin and HalloTerminRec events reach
    ''' the handlers at the end of the class.
    ''' </summary>
    Private WithEvents mKalender As Workshop.WSRtmNet.clsTerminKalender
    Private mRecord As Workshop.WSRtmNet.clsWSRecord
    Private mExtension As Workshop.WSRtmNet.iKalenderExtension
    ''' <summary>
    ''' Indexed by eFeldNummern; each entry is a record field position, and a value of 0 or less
    ''' means the record has no such column, so the matching property reads empty and ignores
    ''' writes.
    ''' </summary>
    Private mFeldNummern() As Integer
    ''' <summary>
    ''' Position of the ID column, cached from the field table; when it is 0, ID falls back to the
    ''' record number.
    ''' </summary>
    Private fID As Integer
    ''' <summary>
    ''' Field count of the current record, the upper bound Field checks against; it keeps its old
    ''' value when Record is set to Nothing.
    ''' </summary>
    Private mAnzahlFelder As Integer

    ''' <summary>
    ''' Cache for ID, filled on the first read that finds a value and not cleared when Record is
    ''' replaced.
    ''' </summary>
    Private MyID As String

    ''' <summary>
    ''' StringTag and LongTag only hold whatever a caller stores; nothing in this class reads them.
    ''' </summary>
    Private mStringTag As String
    Private mLongTag As Integer

    ''' <summary>
    ''' Values are produced by SerienTyp; ttEinzel is the enum's zero value, so it is also the
    ''' result for any pattern SerienTyp does not recognise.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> Public Enum eTerminTypen
        ttEinzel
        ttTaeglich
        ttMonatlich
        ttJaehrlich
        ttWoechentlich
        ttMonatlichWoche
        ttTagesAbstand
        ttMonatsAbstand
        ttGanzesJahr
        ttGanzerMonat
        ttJaehrlichGanzerMonat
        ttGanzeWoche
        ttJaehrlichGanzeWoche
    End Enum
    ''' <summary>
    ''' Raised only through the Friend SignalChange, so only code in the same assembly can trigger
    ''' it.
    ''' </summary>
    Public Event Change()

    Friend Property FeldNummern() As Integer()
        Get
            Return mFeldNummern
        End Get
        Set(ByVal value As Integer())
            ' The array must have at least five elements, or reading element 4 throws and fID is
            ' left unchanged.
            mFeldNummern = value
            ' fID is refreshed here and in the TerminKalender setter, which assigns the field
            ' array directly.
            fID = mFeldNummern(4)
        End Set
    End Property

    ''' <summary>
    ''' Only a single appointment yields 1; every other series type, and a missing record, leaves
    ''' the default 0.
    ''' </summary>
    Public ReadOnly Property Index() As Integer
        Get
            If Not mRecord Is Nothing Then
                Select Case SerienTyp
                    Case eTerminTypen.ttEinzel
                        Index = 1
                    Case eTerminTypen.ttTaeglich
                End Select
            End If
        End Get
    End Property
    ''' <summary>
    ''' Longer '+' runs are tested before shorter ones because "++++++xx" also starts with four and
    ''' five '+'. For example "++++xxxx" with a last character other than '+' is ttJaehrlich,
    ''' "++++xxx+" is ttJaehrlichGanzerMonat, and "xxxx++++" is ttGanzesJahr. A '*' prefix with a
    ''' second character other than T or M, and a pattern that matches no branch, both fall back to
    ''' ttEinzel. The appointment column is read without checking that its position is above zero.
    ''' </summary>
    Public ReadOnly Property SerienTyp() As eTerminTypen
        Get
            If Not mRecord Is Nothing Then
                Dim s As String
                s = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminTermin))
                If Left(s, 1) = "*" Then
                    Select Case Mid(s, 2, 1)
                        Case "T"
                            SerienTyp = eTerminTypen.ttTagesAbstand
                        Case "M"
                            SerienTyp = eTerminTypen.ttMonatsAbstand
                    End Select
                Else
                    If InStr(s, "+") = 0 Then
                        SerienTyp = eTerminTypen.ttEinzel
                    Else
                        If s = New String("+", 8) Then
                            SerienTyp = eTerminTypen.ttTaeglich
                        ElseIf Left(s, 6) = New String("+", 6) Then
                            SerienTyp = eTerminTypen.ttMonatlich
                        ElseIf Left(s, 5) = New String("+", 5) Then
                            If Mid(s, 6, 1) = "W" Then
                                SerienTyp = eTerminTypen.ttJaehrlichGanzeWoche
                            Else
                                If Right(s, 1) = "+" Then
                                    SerienTyp = eTerminTypen.ttWoechentlich
                                Else
                                    SerienTyp = eTerminTypen.ttMonatlichWoche
                                End If
                            End If
                        ElseIf Left(s, 4) = New String("+", 4) Then
                            If Right(s, 1) = "+" Then
                                SerienTyp = eTerminTypen.ttJaehrlichGanzerMonat
                            Else
                                SerienTyp = eTerminTypen.ttJaehrlich
                            End If
                        ElseIf Right(s, 4) = New String("+", 4) Then
                            SerienTyp = eTerminTypen.ttGanzesJahr
                        ElseIf Right(s, 2) = New String("+", 2) Then
                            SerienTyp = eTerminTypen.ttGanzerMonat
                        ElseIf Mid(s, 5, 1) = "+" Then
                            SerienTyp = eTerminTypen.ttGanzeWoche
                        End If
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' True, meaning an all-day entry, whenever there is no record or no start time.
    ''' </summary>
    Public ReadOnly Property TagesTermin() As Boolean
        Get
            TagesTermin = True
            If Not mRecord Is Nothing Then
                If Len(UhrzeitVon) > 0 Then
                    TagesTermin = False
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' A read-only calendar wins; after DBChange there is no calendar to ask. The extension is
    ''' only consulted when the calendar itself allows writing.
    ''' </summary>
    Public ReadOnly Property [ReadOnly]() As Boolean
        Get
            If Not mKalender Is Nothing Then [ReadOnly] = mKalender.IsReadOnly
            ' The return value starts as False, so with neither a calendar nor an extension the
            ' appointment is writable.
            If [ReadOnly] = False Then
                If Not mExtension Is Nothing Then
                    [ReadOnly] = mExtension.ReadOnly
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property Icons() As eTerminIcons
        Get
            ' Without an extension no icons are shown.
            If Not mExtension Is Nothing Then
                Icons = mExtension.Icons
            Else
                Icons = eTerminIcons.tiNone
            End If
        End Get
    End Property
    ''' <summary>
    ''' Each color property returns black with alpha 0, a fully transparent color, when there is no
    ''' extension.
    ''' </summary>
    Public ReadOnly Property TaskColor() As System.Drawing.Color
        Get
            If Not mExtension Is Nothing Then
                TaskColor = mExtension.DisplayColor(eColorElement.ceTaskColor)
            Else
                TaskColor = System.Drawing.Color.FromArgb(0, System.Drawing.Color.Black)
            End If
        End Get
    End Property
    Public ReadOnly Property BorderColor() As System.Drawing.Color
        Get
            If Not mExtension Is Nothing Then
                BorderColor = mExtension.DisplayColor(eColorElement.ceBorderColor)
            Else
                BorderColor = System.Drawing.Color.FromArgb(0, System.Drawing.Color.Black)
            End If
        End Get
    End Property
    Public ReadOnly Property Backcolor() As System.Drawing.Color
        Get
            If Not mExtension Is Nothing Then
                Backcolor = mExtension.DisplayColor(eColorElement.ceBackColor)
            Else
                Backcolor = System.Drawing.Color.FromArgb(0, System.Drawing.Color.Black)
            End If
        End Get
    End Property
    Public ReadOnly Property ForeColor() As System.Drawing.Color
        Get
            If Not mExtension Is Nothing Then
                ForeColor = mExtension.DisplayColor(eColorElement.ceForeColor)
            Else
                ForeColor = System.Drawing.Color.FromArgb(0, System.Drawing.Color.Black)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Builds the plain text for the view, then offers it to the extension, whose non-empty result
    ''' replaces it. The day views show only the subject. The week and month views show "start-end
    ''' subject", with "-end" added only when the duration is above zero, for example "09:00-10:30
    ''' Meeting". The year view builds nothing itself, so its text comes from the extension or is
    ''' empty.
    ''' </summary>
    Default Public ReadOnly Property Text(ByVal Typ As eKalenderAnzeigen) As String
        Get
            Dim s As String
            Dim t As String
            s = ""
            t = ""
            If Not mRecord Is Nothing Then
                With mRecord
                    Select Case Typ
                        Case eKalenderAnzeigen.TagesAnsicht, eKalenderAnzeigen.TagesDruck
                            If mFeldNummern(eFeldNummern.fTerminBetreff) > 0 Then
                                s = .Fields(mFeldNummern(eFeldNummern.fTerminBetreff))
                            End If
                        Case eKalenderAnzeigen.WochenAnsicht, eKalenderAnzeigen.MonatsAnsicht, eKalenderAnzeigen.WochenDruck, eKalenderAnzeigen.MonatsDruck
                            If mFeldNummern(eFeldNummern.fTerminUhrzeitVon) > 0 Then
                                s = .Fields(mFeldNummern(eFeldNummern.fTerminUhrzeitVon))
                                If MinuteDuration > 0 Then
                                    s = s & "-" & UhrzeitBis
                                End If
                            End If
                            If mFeldNummern(eFeldNummern.fTerminBetreff) > 0 Then
                                If Len(s) > 0 Then
                                    s = s & " "
                                End If
                                s = s & .Fields(mFeldNummern(eFeldNummern.fTerminBetreff))
                            End If
                        Case eKalenderAnzeigen.JahresAnsicht
                    End Select
                End With
                If Not mExtension Is Nothing Then
                    ' The extension's default member receives the view and the text built so far;
                    ' an empty reply keeps that text.
                    t = mExtension(Typ, s)
                End If
                If Len(t) = 0 Then
                    t = s
                End If
            End If
            Text = t
        End Get
    End Property
    Public ReadOnly Property Title(ByVal Typ As eKalenderAnzeigen) As String
        Get
            ' Nothing is returned unless both a record and an extension exist.
            Title = Nothing
            If Not mRecord Is Nothing Then
                If Not mExtension Is Nothing Then
                    Title = mExtension.Title(Typ)
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' MinuteDuration, MinuteEnd and MinuteStart return 0 for an empty value or one with no
    ''' separator that ConvertToMinutes recognises.
    ''' </summary>
    Public ReadOnly Property MinuteDuration() As Integer
        Get
            Dim s As String
            s = Dauer
            If Len(s) > 0 Then
                MinuteDuration = ConvertToMinutes(s)
            End If
        End Get
    End Property
    Public ReadOnly Property MinuteEnd() As Integer
        Get
            Dim s As String
            s = UhrzeitBis
            If Len(s) > 0 Then
                MinuteEnd = ConvertToMinutes(s)
            End If
        End Get
    End Property
    Public ReadOnly Property MinuteStart() As Integer
        Get
            Dim s As String
            s = UhrzeitVon
            If Len(s) > 0 Then
                MinuteStart = ConvertToMinutes(s)
            End If
        End Get
    End Property
    Public Property Ort() As String
        Get
            Ort = ""
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminOrt) > 0 Then
                    Ort = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminOrt))
                End If
            End If
        End Get

        Set(ByVal value As String)
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminOrt) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminOrt)) = value
                End If
            End If
        End Set
    End Property
    Public Property Prioritaet() As Integer
        Get
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminPrioritaet) > 0 Then
                    Prioritaet = clsRtm.IntVal(mRecord.Fields(mFeldNummern(eFeldNummern.fTerminPrioritaet)))
                End If
            End If
        End Get

        Set(ByVal value As Integer)
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminPrioritaet) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminPrioritaet)) = CStr(value)
                End If
            End If
        End Set
    End Property
    Public Property Memo() As String
        Get
            Memo = ""
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminMemo) > 0 Then
                    Memo = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminMemo))
                End If
            End If
        End Get
        Set(ByVal value As String)
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminMemo) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminMemo)) = value
                End If
            End If
        End Set
    End Property
    Public Property Betreff() As String
        Get
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminBetreff) > 0 Then
                    Betreff = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminBetreff))
                End If
            End If
        End Get
        Set(ByVal value As String)
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminBetreff) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminBetreff)) = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' With an end column the stored value is returned. Without one, the end is start plus duration
    ''' when a duration column exists, for example start "09:00" and duration "1.30" give 90 minutes
    ''' and 10:30, formatted by ToShortTimeString in the current culture. Within this getter,
    ''' UhrzeitBis names the return value and holds the raw duration until it is replaced.
    ''' </summary>
    Public Property UhrzeitBis() As String
        Get
            UhrzeitBis = ""
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminUhrzeitBis) > 0 Then
                    UhrzeitBis = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminUhrzeitBis))

                ElseIf mFeldNummern(eFeldNummern.fTerminDauer) > 0 Then
                    UhrzeitBis = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminDauer))
                    If Len(UhrzeitBis) > 0 Then
                        If Len(UhrzeitVon) > 0 Then
                            ' Errors are ignored. If the start time cannot be parsed, dt keeps the
                            ' default date of midnight, so the result is the duration shown as a
                            ' time of day.
                            On Error Resume Next

                            Dim dt As Date
                            dt = CDate(UhrzeitVon)
                            dt = dt.AddSeconds(ConvertToMinutes(UhrzeitBis) * 60)
                            UhrzeitBis = dt.ToShortTimeString
                            On Error GoTo 0
                        End If
                    End If
                End If
            End If
        End Get
        Set(ByVal value As String)
            ' Writes the end column if there is one. Otherwise it stores end minus the current
            ' start in the duration column, which makes the start a precondition, so set
            ' UhrzeitVon first. An empty value clears the duration. A value that does not parse
            ' skips the assignment and leaves the column unchanged. With neither column mapped
            ' nothing is stored.
            If Not mRecord Is Nothing Then
                Dim s As String
                If mFeldNummern(eFeldNummern.fTerminUhrzeitBis) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminUhrzeitBis)) = value
                ElseIf mFeldNummern(eFeldNummern.fTerminDauer) > 0 Then
                    If Len(value) = 0 Then
                        mRecord.Fields(mFeldNummern(eFeldNummern.fTerminDauer)) = Nothing
                    Else
                        s = UhrzeitVon
                        If Len(s) > 0 Then
                            On Error Resume Next
                            mRecord.Fields(mFeldNummern(eFeldNummern.fTerminDauer)) = Format(CDate(value) - CDate(s), "Short Time")
                            On Error GoTo 0
                        End If
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Without a duration column, the duration is end minus start as a TimeSpan string, so 09:00 to
    ''' 10:30 gives "01:30:00". A missing start or end, or a time that fails to parse, leaves the
    ''' result Nothing.
    ''' </summary>
    Public Property Dauer() As String
        Get
            Dim s As String
            Dim v As String
            Dauer = Nothing
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminDauer) > 0 Then
                    Dauer = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminDauer))
                Else
                    v = UhrzeitVon
                    If Len(v) > 0 Then
                        s = UhrzeitBis
                        If Len(s) > 0 Then
                            On Error Resume Next
                            Dauer = (CDate(s) - CDate(v)).ToString
                            On Error GoTo 0
                        Else
                            Dauer = vbNullString
                        End If
                    End If
                End If
            End If
        End Get
        Set(ByVal value As String)
            ' Mirrors the UhrzeitBis setter. Without a duration column the value is converted to
            ' minutes and stored as start plus that many minutes in the end column, so setting
            ' Dauer changes UhrzeitBis. An empty value clears the end time, and a missing start
            ' stores nothing.
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminDauer) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminDauer)) = value
                ElseIf mFeldNummern(eFeldNummern.fTerminUhrzeitBis) > 0 Then
                    If Len(value) > 0 Then
                        Dim s As String
                        s = UhrzeitVon
                        If Len(s) > 0 Then
                            On Error Resume Next
                            mRecord.Fields(mFeldNummern(eFeldNummern.fTerminUhrzeitBis)) = Format(CDate(s).AddMinutes(ConvertToMinutes(value)), "Short Time")
                            On Error GoTo 0
                        End If
                    Else
                        mRecord.Fields(mFeldNummern(eFeldNummern.fTerminUhrzeitBis)) = Nothing

                    End If
                End If
            End If
        End Set
    End Property
    Public Property UhrzeitVon() As String
        Get
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminUhrzeitVon) > 0 Then
                    UhrzeitVon = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminUhrzeitVon))
                End If
            End If
        End Get
        Set(ByVal value As String)
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminUhrzeitVon) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminUhrzeitVon)) = value
                End If
            End If
        End Set
    End Property
    Public Property DatumBis() As String
        Get
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminEndeDatum) > 0 Then
                    DatumBis = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminEndeDatum))
                End If
            End If
        End Get
        Set(ByVal value As String)
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminEndeDatum) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminEndeDatum)) = value
                End If
            End If
        End Set
    End Property
    Public Property DatumVon() As String
        Get
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminStartDatum) > 0 Then
                    DatumVon = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminStartDatum))
                End If
            End If
        End Get
        Set(ByVal value As String)
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminStartDatum) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminStartDatum)) = value
                End If
            End If
        End Set
    End Property
    Public Property Datum() As String
        Get
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminDatum) > 0 Then
                    Datum = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminDatum))
                End If
            End If
        End Get
        Set(ByVal value As String)
            If Not mRecord Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminDatum) > 0 Then
                    mRecord.Fields(mFeldNummern(eFeldNummern.fTerminDatum)) = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds the pattern string that SerienTyp and What interpret; its position is used without the
    ''' above-zero check the other fields have.
    ''' </summary>
    Public Property Termin() As String
        Get
            If Not mRecord Is Nothing Then
                Termin = mRecord.Fields(mFeldNummern(eFeldNummern.fTerminTermin))
            End If
        End Get
        Set(ByVal value As String)
            If Not mRecord Is Nothing Then
                mRecord.Fields(mFeldNummern(eFeldNummern.fTerminTermin)) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other setters, which change the field until Update is called, setting Deleted
    ''' writes the record immediately.
    ''' </summary>
    Public Property Deleted() As Boolean
        Get
            If Not mRecord Is Nothing Then
                Deleted = mRecord.Deleted
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Not mRecord Is Nothing Then
                mRecord.Deleted = Value
                mRecord.Update()
            End If
        End Set
    End Property
    Public Property [Locked]() As Boolean
        Get
            If Not mRecord Is Nothing Then
                [Locked] = mRecord.Locked
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Not mRecord Is Nothing Then
                mRecord.Locked = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Index is a raw record position from 1 to the field count; out-of-range reads return "" and
    ''' out-of-range writes are ignored.
    ''' </summary>
    Public Property Field(ByVal Index As Integer) As String
        Get
            Field = ""
            If Not mRecord Is Nothing Then
                If Index >= 1 AndAlso Index <= mAnzahlFelder Then
                    Field = mRecord.Fields(Index)
                End If
            End If
        End Get
        Set(ByVal value As String)
            If Not mRecord Is Nothing Then
                If Index >= 1 AndAlso Index <= mAnzahlFelder Then
                    mRecord.Fields(Index) = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Taken from the ID column when one is mapped, otherwise from a positive record number. An
    ''' empty result is not cached, so the lookup is retried on the next read.
    ''' </summary>
    Public ReadOnly Property ID() As String
        Get
            If Len(MyID) = 0 Then
                If Not mRecord Is Nothing Then
                    If fID > 0 Then
                        MyID = mRecord.Fields(fID)
                    ElseIf mRecord.Satznummer > 0 Then
                        MyID = CStr(mRecord.Satznummer)
                    End If
                End If
            End If
            ID = MyID
        End Get
    End Property
    Public Property Record() As Workshop.WSRtmNet.clsWSRecord
        Get
            Record = mRecord
        End Get
        Set(ByVal Value As Workshop.WSRtmNet.clsWSRecord)
            ' The field count and the extension's record are refreshed together, so the extension
            ' always sees the same record as this object, including Nothing.
            mRecord = Value
            If Not mRecord Is Nothing Then
                mAnzahlFelder = mRecord.Control.Felder
            End If
            If Not mExtension Is Nothing Then
                mExtension.Record = mRecord
            End If
        End Set
    End Property
    Public Property Extension() As Workshop.WSRtmNet.iKalenderExtension
        Get
            Extension = mExtension
        End Get
        Set(ByVal Value As Workshop.WSRtmNet.iKalenderExtension)
            ' A newly attached extension is given the current record straight away, so Record and
            ' Extension may be set in either order.
            mExtension = Value
            If Not mExtension Is Nothing Then
                mExtension.Record = mRecord
            End If
        End Set
    End Property
    Public Property TerminKalender() As Workshop.WSRtmNet.clsTerminKalender
        Get
            TerminKalender = mKalender
        End Get
        Set(ByVal Value As Workshop.WSRtmNet.clsTerminKalender)
            ' Setting Nothing leaves the previous field table and fID in place.
            mKalender = Value
            If Not mKalender Is Nothing Then
                ' The field positions are taken from the calendar, and fID with them (see
                ' FeldNummern).
                mFeldNummern = mKalender.FeldNummern
                fID = mKalender.FeldNummer(eFeldNummern.fTerminID)
            End If
        End Set
    End Property
    Public Property StringTag() As String
        Get
            StringTag = mStringTag
        End Get
        Set(ByVal value As String)
            mStringTag = value
        End Set
    End Property
    Public Property LongTag() As Integer
        Get
            LongTag = mLongTag
        End Get
        Set(ByVal value As Integer)
            mLongTag = value
        End Set
    End Property
    ''' <summary>
    ''' Reset and Update pass straight to the record and do nothing once DBChange has cleared it.
    ''' </summary>
    Public Sub Reset()
        If Not mRecord Is Nothing Then mRecord.Reset()
    End Sub
    Public Sub Update()
        If Not mRecord Is Nothing Then mRecord.Update()
    End Sub
    Friend Sub SignalChange()
        RaiseEvent Change()
    End Sub
    ''' <summary>
    ''' Time and comma separators are both turned into "." and the text is split at the first one
    ''' into hours and minutes. For example "1,30" becomes "1.30", and 1*60+30 gives 90. Text with
    ''' no separator returns 0.
    ''' </summary>
    Private Function ConvertToMinutes(ByVal Zeit As String) As Integer
        Dim i As Integer
        If Len(Zeit) > 0 Then
            Zeit = Replace(Replace(Zeit, clsCommon.Sep_Time, "."), ",", ".")
            i = InStr(Zeit, ".")
            If i > 0 Then
                ConvertToMinutes = clsRtm.IntVal(Left(Zeit, i - 1)) * 60 + clsRtm.IntVal(Mid(Zeit, i + 1))
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a German sentence for the appointment: the calendar's description of the pattern,
    ''' then " um start Uhr" and " bis end Uhr". The date range is added only when the pattern
    ''' starts with '*' or '+' or ends with '+', so plain single dates and patterns marked only in
    ''' the middle get no range. The end may be derived from start and duration.
    ''' </summary>
    Public Function What() As String
        Dim t As String
        Dim s As String

        What = ""
        If Not mKalender Is Nothing Then
            s = Termin
            If Len(s) > 0 Then
                ' Errors from the calendar's description or from date conversion skip only the
                ' failing statement, so the sentence may lack parts without raising.
                On Error Resume Next
                What = mKalender.What(s)
                t = UhrzeitVon
                If Len(t) > 0 Then
                    What = What & " um " & t & " Uhr"
                End If
                t = UhrzeitBis
                If Len(t) > 0 Then
                    What = What & " bis " & t & " Uhr"
                End If
                If Not (Left(s, 1) <> "*" AndAlso Left(s, 1) <> "+") OrElse Right(s, 1) = "+" Then
                    t = DatumVon
                    If Len(t) > 0 Then
                        What = What & " beginnend am " & clsCommon.DateTo8(t)
                    End If
                    t = DatumBis
                    If Len(t) > 0 Then
                        What = What & " bis zum " & clsCommon.DateTo8(t)
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' After the calendar's data source changes, every reference is dropped, so properties return
    ''' defaults and this object no longer receives calendar events. The cached ID is kept.
    ''' </summary>
    Private Sub mKalender_DBChange() Handles mKalender.DBChange
        mRecord = Nothing
        mExtension = Nothing
        mKalender = Nothing
    End Sub
    ''' <summary>
    ''' The calendar raises this to every appointment it holds. The first one whose ID matches fills
    ''' the ByRef argument, and the others see it already set and skip the comparison. Reading Me.ID
    ''' may fill the ID cache.
    ''' </summary>
    Private Sub mKalender_HalloTermin(ByVal ID As String, ByRef Termin As Workshop.WSRtmNet.clsTermin) Handles mKalender.HalloTermin
        If Termin Is Nothing Then
            If ID = Me.ID Then
                Termin = Me
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works like HalloTermin but matches on the record number, and an appointment without a record
    ''' never answers.
    ''' </summary>
    Private Sub mKalender_HalloTerminRec(ByVal SatzNummer As Integer, ByRef Termin As Workshop.WSRtmNet.clsTermin) Handles mKalender.HalloTerminRec
        If Termin Is Nothing Then
            If Not mRecord Is Nothing Then
                If (SatzNummer = mRecord.Satznummer) Then
                    Termin = Me
                End If
            End If
        End If
    End Sub
End Class
