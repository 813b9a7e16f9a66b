' Keeps a local database of procedure templates (Vorgänge) in step with a master copy and applies
' a template to a case file. The clsVorgaenge constructor opens the local database and then runs
' CheckVorlagen: at most once a day it fetches an update of the master, then copies or merges the
' master into the local copy. The default property looks up a template by its enum ID and wraps
' the record in a clsVorgang. clsVorgang can also be built from plain values, and MachVorgang
' turns its stack number and period code into changes on a DRAkte. clsUser is a separate plain
' data holder.
Option Explicit On

Imports Workshop
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.DBs
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsDatum
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSStart

''' <summary>
''' Holds user, password and licence strings as plain properties with no logic of their own.
''' </summary>
Public Class clsUser
    Inherits WSRtmNet.WSClass
    Public Property CryptedPassword As String
    Public Property CryptedUser As String
    Public Property Licence As String
    Public Property Password As String
    Public Property Rights As String
    Public Property UserName As String


End Class


Public Class clsVorgaenge
    Inherits WSRtmNet.clsWSDB

    Private Const VORGANGDB As String = "Vorgang"


    ''' <summary>
    ''' The base class opens the local database first, so CheckVorlagen can test its error state and
    ''' merge into it.
    ''' </summary>
    Sub New()
        MyBase.New(MakePath(App_DataDir, VORGANGDB))
        CheckVorlagen()
    End Sub

    Default Public ReadOnly Property Vorgang(ID As eVorgaenge) As clsVorgang
        Get
            Dim Rec As WSRtmNet.clsWSRecord

            On Error Resume Next
            ' Index 1 is keyed on the ID field as text, so the enum value is converted to its
            ' number first. If the lookup raises an error, it is skipped and Rec stays Nothing, so
            ' the property returns Nothing.
            Rec = Records.Index(1).FindRecord(CStr(CInt(ID)), Nothing, Nothing, False)
            If (Rec IsNot Nothing) Then
                Vorgang = New clsVorgang(Rec)
            Else
                Vorgang = Nothing
            End If
        End Get
    End Property

    Public Function MachVorgang(ID As eVorgaenge, Akte As DRAkte, Optional TerminText As String = Nothing) As Boolean
        Dim Vorg As clsVorgaenge.clsVorgang

        Vorg = Vorgang(ID)

        ' An unknown ID gives a Nothing template, and the null-conditional call then makes the
        ' result False.
        MachVorgang = If(Vorg?.MachVorgang(Akte, TerminText), False)
    End Function

    ''' <summary>
    ''' Builds a template that has no record and is never stored. With MitNachfrage, a modal dialog
    ''' shows the computed date, and the template is applied only on OK, using the dialog's note
    ''' text. The template object is returned either way.
    ''' </summary>
    Public Function CreateVorgang(Akte As DRAkte, Stapel As Int32, AlsTermin As Boolean, MitNachfrage As Boolean, Zeitraum As Integer, Optional TerminText As String = Nothing) As clsVorgang

        CreateVorgang = New clsVorgang(Stapel, Zeitraum, AlsTermin)
        With CreateVorgang
            If MitNachfrage Then
                With New ShowStapelDaten(Akte, Stapel, .Datum, AlsTermin, Zeitraum)
                    If .Go(New WSRtmNet.GoParams(Nothing, Nothing, MDITypes.Modal)) = DialogResult.OK Then
                        CreateVorgang.MachVorgang(Akte, .VermerkFrist)
                    End If
                End With
            Else
                .MachVorgang(Akte, TerminText)
            End If
        End With
    End Function

    Private Sub CheckVorlagen()
        Dim Man As WSRtmNet.clsWSDB
        Dim Index As WSRtmNet.clsWSIndex
        Dim Rec As WSRtmNet.clsWSRecord
        Dim Rec1 As WSRtmNet.clsWSRecord
        Dim i As Int32
        Dim j As Int32

        ' The update runs only when the daily check is due. The check is marked done only after a
        ' successful download, so a failed download is retried on the next start.
        If CheckRhythm(VORGANGDB, eCheckRhythm.crTaeglich, MakePath(RuntimeDataDir, PROG_ID, "Vorgang.DBD", "Control.wsd")) Then
            If Internet.Update(PROG_ID, "Vorgang.DBD", MakePath(RuntimeDataDir, PROG_ID), False) Then
                CheckRhythmDone(VORGANGDB)
            End If
        End If
        Man = OpenWSDB(MakePath(RuntimeDataDir, PROG_ID, VORGANGDB), True, False)
        If (Man IsNot Nothing) Then
            ' If opening the local database reported error 52, the whole master folder is copied
            ' over and reopened instead of being merged.
            If MyBase.Error = 52 Then
                CreatePath(MakePath(App_DataDir, "Vorgang.DBD", "*.*"))
                WS_CopyFile(MakePath(RuntimeDataDir, PROG_ID, "Vorgang.DBD", "*.*"), MakePath(App_DataDir, "Vorgang.DBD"), True, Nothing, True, True, Nothing, 0, 0)
                Man.Dispose()
                Man = Nothing
                Oeffne(MakePath(App_DataDir, VORGANGDB), IsReadOnly, IsShared = False)
            Else

                ' Closes the local files before overwriting Control.wsd with the master's copy,
                ' then reopens them so the merge below uses that copied file.
                CloseAll(False)
                WS_CopyFile(MakePath(RuntimeDataDir, PROG_ID, "Vorgang.DBD", "Control.wsd"), MakePath(App_DataDir, "Vorgang.DBD"), False, Nothing, True, True, Nothing, 0, 0)
                Oeffne(MakePath(App_DataDir, VORGANGDB), IsReadOnly, IsShared = False)

                Index = Records.Index(1)
                With Man.Records
                    ' Matches each master record to a local one by field 1 (ID). Missing templates
                    ' are added with every field copied. Existing templates get only field 2
                    ' (Text) from the master, so their other local values stay as they are.
                    For i = 1 To .Count
                        Rec1 = .Record(i, False, False)
                        Rec = Index.FindRecord(Rec1.Fields(1), Nothing, Nothing, False)
                        If (Rec Is Nothing) Then
                            Rec = Add()
                            For j = 1 To Rec1.Control.Felder
                                Rec.Fields(j) = Rec1.Fields(j)
                            Next j
                        Else
                            Rec.Fields(2) = Rec1.Fields(2)
                        End If
                    Next i
                End With
                If (Rec IsNot Nothing) Then
                    Rec.Dispose()
                End If
                Rec = Nothing

                If (Index Is Nothing) Then
                Else
                    Index.Dispose()
                End If
                Index = Nothing

                If (Man Is Nothing) Then
                Else
                    Man.Dispose()
                End If
                Man = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wraps either a stored template record or values given to the constructor. When a record is
    ''' present, each getter reloads its cached field from the record, so setter values are
    ''' overwritten on the next read.
    ''' </summary>
    Public Class clsVorgang
        Implements IDisposable

        Private mAlsFrist As Boolean

        Private mStapel As Int32

        Private mDatum As String

        Private mZeitraum As Int32

        Private mRecord As WSRtmNet.clsWSRecord
        Friend ReadOnly Property Record As WSRtmNet.clsWSRecord
            Get
                Record = mRecord
            End Get
        End Property

        Public ReadOnly Property ID As eVorgaenge
            Get
                If (mRecord IsNot Nothing) Then
                    ID = CInt(mRecord.Fields(eVorgangFelder.ID))
                End If
            End Get
        End Property


        Sub New(Rec As WSRtmNet.clsWSRecord)
            mRecord = Rec
        End Sub

        Sub New(Stapel As Int32, Zeitraum As Integer, AlsTermin As Boolean)
            mStapel = Stapel
            ' The record and the constructor both say "as appointment". The class stores the
            ' opposite, as "as deadline", so AlsTermin = True gives mAlsFrist = False.
            mAlsFrist = AlsTermin = False
            mZeitraum = Zeitraum
        End Sub

        Public Property Stapel As Integer
            Get
                If (mRecord IsNot Nothing) Then
                    mStapel = IntVal(mRecord.Fields(eVorgangFelder.Stapel))
                End If
                Stapel = mStapel
            End Get
            Set(value As Integer)
                mStapel = value
            End Set
        End Property


        Public Property AlsFrist As Boolean
            Get
                If (mRecord IsNot Nothing) Then
                    ' A stored AlsTermin value of 0 means the template sets a deadline; any other
                    ' number means it creates an appointment.
                    mAlsFrist = IntVal(mRecord.Fields(eVorgangFelder.AlsTermin)) = 0
                End If
                AlsFrist = mAlsFrist
            End Get
            Set(value As Boolean)
                mAlsFrist = value
            End Set
        End Property


        Public ReadOnly Property Text As String
            Get
                If (mRecord IsNot Nothing) Then
                    Text = mRecord.Fields(eVorgangFelder.Text)
                End If
            End Get
        End Property


        Public Property Datum As String
            Get
                ' The period code is read from the record only while mZeitraum is still 0. The
                ' date is recomputed from GVDatum on every read when the code is positive, which
                ' replaces any value set earlier.
                If (mRecord IsNot Nothing) OrElse (mZeitraum > 0) Then
                    If (mZeitraum = 0) Then
                        If (mRecord IsNot Nothing) Then
                            mZeitraum = IntVal(mRecord.Fields(eVorgangFelder.Zeitraum))
                        End If
                    End If
                    If (mZeitraum > 0) Then
                        ' Codes 1–3 give a month end: the current month, the next month, or three
                        ' months ahead. Codes 4–7 add 1–4 months, and 8–11 add 1–4 weeks, so 9
                        ' gives GVDatum plus 14 days. Code 99 clears the date. Any other code
                        ' keeps the previous date.
                        Select Case mZeitraum
                            Case 1
                                mDatum = LastOfMonth(GVDatum)
                            Case 2
                                mDatum = LastOfMonth(AddMonth(GVDatum, 1))
                            Case 3
                                mDatum = LastOfMonth(AddMonth(GVDatum, 3))

                            Case 4 To 7
                                mDatum = AddMonth(GVDatum, Zeitraum - 3)

                            Case 8 To 11
                                mDatum = AddDayC(GVDatum, (Zeitraum - 7) * 7)

                            Case 99
                                mDatum = Nothing
                        End Select
                    End If
                End If
                Datum = mDatum
            End Get
            Set(value As String)
                mDatum = value
            End Set
        End Property


        Public Property Zeitraum As Integer
            Get
                Zeitraum = mZeitraum
            End Get
            Set(value As Integer)
                mZeitraum = value
            End Set
        End Property

        ''' <summary>
        ''' Returns True whenever a record or a file is present, even if nothing was changed. With a
        ''' record but no file, it does nothing and still returns True.
        ''' </summary>
        Public Function MachVorgang(Akte As DRAkte, Optional TerminText As String = Nothing) As Boolean
            Dim Stapel As Int32
            Dim SD As String
            Dim StapelA As Int32

            If (mRecord IsNot Nothing) OrElse (Akte IsNot Nothing) Then
                If (Akte IsNot Nothing) Then
                    StapelA = Akte.Stapel
                    ' The template stores the target stack plus one. A template stack of 4 moves
                    ' the file to stack 3; a value of 1 or 0 leaves the file's stack as it is.
                    Stapel = Me.Stapel - 1
                    If (Stapel > 0) Then
                        Akte.Stapel = Stapel
                    End If
                    SD = Datum
                    ' If there is no date (for example code 99), only the stack change is applied.
                    If (Len(SD) > 0) Then
                        If (Len(TerminText) = 0) Then
                            TerminText = Text
                        End If
                        If (AlsFrist) Then
                            If (DifDateC(Akte.Frist, SD) <= 0) Then
                                ' The deadline text and the date are always written together, so
                                ' the text keeps describing the current deadline.
                                Akte.Property("Frist") = TerminText
                                Akte.Frist = SD
                            Else
                                If (DifDateC(Akte.Frist, GVDatum) > 0) Then
                                    Akte.Property("Frist") = TerminText
                                    Akte.Frist = SD
                                End If
                            End If
                        Else
                            ' Creates an appointment on the computed date instead, with the
                            ' formatted file number put before the text.
                            ErstelleTermin(Akte, SD, Nothing, Nothing, Nothing, Nothing, Akte.SchoenDRNr(False) & " " & TerminText, Nothing, Nothing, Nothing, Nothing)
                        End If
                    End If
                End If
                MachVorgang = True
            End If
        End Function


#Region "IDisposable Support"
        Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Only drops the reference to the wrapped record; it does not dispose the record.
            ' Later calls do nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    mRecord = Nothing
                End If
            End If
            Me.disposedValue = True
        End Sub


        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
            Dispose(True)
        End Sub
#End Region

    End Class

#Region "Vorgänge"
    ''' <summary>
    ''' Field positions in a template record, starting at 1. CheckVorlagen uses positions 1 (ID) and
    ''' 2 (Text) directly by number.
    ''' </summary>
    Private Enum eVorgangFelder
        ID = 1
        Text
        Stapel
        AlsTermin
        Zeitraum
        MitUhrzeit
    End Enum
#End Region

End Class
