' Runs a three-step wizard that finds data files, folders and message-history records that are
' older than a year limit, and then deletes them. Go checks the backup state and opens the wizard,
' and InitAssi fixes the reference year in mRefJahr. Leaving the first page runs SearchData, which
' sends every candidate through ToDelete and fills the shared per-category name arrays, counters
' and byte sizes. AssLoadPage shows those results, and AssReady acts on them by calling
' DeleteFiles and then DeleteRecords. SearchData must therefore have run before the second page
' loads and before AssReady, or the counters are stale or zero.
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet

''' <summary>
''' The wizard's events drive the class. All search results live in instance fields, so one instance
''' serves exactly one run, from Go until the wizard is closed.
''' </summary>
Public Class clsCleanUp : Inherits WSClass
    Const ASSNAME = "CleanUp"
    ''' <summary>
    ''' FRMCAPTION is also the key that Go passes to GibForm to find a wizard that is already open,
    ''' and it is the title of the error and completion messages.
    ''' </summary>
    Const FRMCAPTION = "Aufräumen alter Datenbestände"
    Const FRMRELEASE = "1.00"
    Const FRMDATE = "17.04.2018"
    Const FRMERSTELLTVON = "Max Mustermann"

    ''' <summary>
    ''' Selects the parsing branch in ToDelete. tpListen is shared by the L, BO and SC list
    ''' patterns, and tpVvzAlt and tpVvzXML both feed the same mVvz array.
    ''' </summary>
    Private Enum eAnalyseType
        tpDR = 0
        tpKB = 1
        tpNamen = 2
        tpLagerbuch = 3
        tpDoku = 4
        tpVvzAlt = 5
        tpListen = 6
        tpKVO = 7
        tpNAV = 8
        tpVvzXML = 9
    End Enum

    ''' <summary>
    ''' The three groups reuse the same numbers. The apg values are page numbers, compared with Page
    ''' and used as Schritt indexes. The ct values index Data on the page currently being built, so
    ''' ctHinweis1 and ctDR both address element 1, but on different pages.
    ''' </summary>
    Private Enum eAssiData
        apgHinweis = 1
        apgLoeschen = 2
        apgFertigstellen = 3

        ctHinweis1 = 1
        ctJahr = 2
        ctHinweis2 = 3

        ctDR = 1
        ctKB = 2
        ctNamen = 3
        ctLager = 4
        ctVVZ = 5
        ctListen = 6
        ctKVO = 7
        ctNAV = 8
        ctDoku = 9
    End Enum

    ''' <summary>
    ''' These are age limits in years, compared with a strict greater-than. With ZEITRAUM 5, a file
    ''' whose year is mRefJahr - 6 gets Alter 6 and is deleted, while mRefJahr - 5 gives 5 and is
    ''' kept. ZEITRAUMREG applies to registers and name directories: mRefJahr - 9 is deleted and
    ''' mRefJahr - 8 is kept.
    ''' </summary>
    Const ZEITRAUM = 5
    Const ZEITRAUMREG = 8

    ''' <summary>
    ''' This is set only in InitAssi. Every age computation in ToDelete, the year shown on page 1
    ''' and both record ranges in DeleteRecords depend on it.
    ''' </summary>
    Dim mRefJahr As Integer     ' Jahr das wir ermitteln nach dem wir das alter von Dateien errechnen
    ''' <summary>
    ''' These arrays hold upper-cased names, not full paths. DeleteFiles later joins each name to
    ''' App_DataDir or to ADDir\GKAD. After a search, each array is trimmed to its count, or set to
    ''' Nothing when files were listed but none qualified.
    ''' </summary>
    Dim mDR() As String         ' Zu löschende Dienstregister
    Dim mKB() As String         ' Zu löschende Kassenbücher
    Dim mNamen() As String      ' Zu löschene Namenverzeichnisse
    Dim mLagerbuch() As String  ' Zu löschene Lagerbücher
    Dim mDoku() As String       ' Zu löschene Dokumente der Doku-Verwaltung
    Dim mVvz() As String        ' Zu löschende Vermögensverzeichnisse
    Dim mListen() As String     ' Zu löschende Listen
    Dim mKVO() As String        ' Zu löschende Kostenverzeichnisse
    Dim mNAV() As String        ' Zu löschende n.- . a. -Vermerke

    '## Zählervariablen
    Dim mCountDR As Integer
    ''' <summary>
    ''' Each counter gives the number of valid entries in its array. DeleteFiles and the page texts
    ''' loop by these counters, not by the array bounds.
    ''' </summary>
    Dim mCountKB As Integer
    Dim mCountNamen As Integer
    Dim mCountLagerbuch As Integer
    Dim mCountKVO As Integer
    Dim mCountNAV As Integer
    Dim mCountDoku As Integer
    Dim mCountVvz As Integer
    Dim mCountListen As Integer

    '## Datengröße des zu Löschenden Bereichs
    Dim mSizeDR As Decimal
    ''' <summary>
    ''' These are byte totals, summed inside ToDelete only for entries that qualify. They are reset
    ''' at the start of SearchData, and page 3 shows them divided by 1024.
    ''' </summary>
    Dim mSizeKB As Decimal
    Dim mSizeNamen As Decimal
    Dim mSizeLagerbuch As Decimal
    Dim mSizeDoku As Decimal
    Dim mSizeVvz As Decimal
    Dim mSizeListen As Decimal
    Dim mSizeKVO As Decimal
    Dim mSizeNAV As Decimal

    ''' <summary>
    ''' True when any counter is above zero after SearchData. It chooses between the two versions of
    ''' page 2 and gates all deletion in AssReady.
    ''' </summary>
    Dim mToDelete As Boolean
    ''' <summary>
    ''' A COM Scripting FileSystemObject, used for folder sizes and for every delete. Both uses skip
    ''' their work when it is Nothing, and DisposeWS releases it.
    ''' </summary>
    Dim mFso As New Scripting.FileSystemObject


    ''' <summary>
    ''' Exists only while AssReady runs. DeleteRecords writes progress text to it only when it is
    ''' present.
    ''' </summary>
    Dim WithEvents mInfo As clsProgress
    ''' <summary>
    ''' The wizard form. Its AssInitialize, AssValidate, AssLoadPage, AssReady and DisposeWS events
    ''' are handled below.
    ''' </summary>
    Dim WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' Closes all other open windows and sets NoStart. The refusal branch of Go and DisposeWS set
    ''' NoStart back to False.
    ''' </summary>
    Public Sub New()
        Call WSStart.MyApplication.CloseAll()
        WSStart.MyApplication.NoStart = True
    End Sub

    ''' <summary>
    ''' Always returns OK. If a wizard with FRMCAPTION is already open, it only gets the focus.
    ''' Otherwise the wizard opens when a backup exists or the user confirms with Yes. On No,
    ''' NoStart is reset, a message explains why, and program ID 99010 is called, which the inline
    ''' comment labels as running the backup.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult

        Dim Str As String
        Dim X As Form = Nothing

        MyBase.Go(GoParams)

        ' GibForm returns True and sets X when a frmWSAssistent with this caption is already open,
        ' so a second instance is never started.
        If WSAllgemeinCode.GibForm(X, "frmWSAssistent", FRMCAPTION) = True Then
            Call clsRtm.WSSetFocus(X)
            X = Nothing
            Return DialogResult.OK
        End If

        ' The Yes/No answer overwrites Sich, so a confirmed Yes is treated the same as a valid
        ' backup.
        Dim Sich As Boolean = Allgemein.SicherungOK
        If Sich = False Then
            Sich = clsRtm.WSMsgBox("Achtung: Es ist keine aktuelle Datensicherung vorhanden." & vbCr & vbCr &
                                   "Möchten Sie trotzdem aufräumen?", "Aufräumen alter Daten", WSMsgBoxButtons.YesNo, TDStandardIcon.Error_Red, Nothing) = TaskDialogResult.Yes
        End If

        If Sich = True Then
            Call InitAssi()
        Else
            WSStart.MyApplication.NoStart = False
            Str = "Sie müssen eine Datensicherung anfertigen bevor es weitergehen kann."
            Call clsRtm.WSMsgBox(Str, "Aufräumen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
            Call WSStart.CallProgID(99010)  ' Sichern ausfhren

        End If

        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Reads the date string from clsCommon.DA8, splits it with CToD and keeps only the third
    ''' output part as mRefJahr. The wizard is then created with this object as owner, a registry
    ''' name and a minimum size, and Go shows it.
    ''' </summary>
    Private Sub InitAssi()
        Dim Z As String = clsCommon.DA8
        Dim M As Integer
        Dim T As Integer

        Call clsCommon.CToD(Z, T, M, mRefJahr)
        Assi = New frmWSAssistent()

        With Assi
            .Owner = Me
            .RegistryName = "assCleanUp"
            .MinimumSize = New Size(1200, 900)
            Call .Go(GoParams)
        End With

    End Sub

    ''' <summary>
    ''' For each category, lists candidates by pattern, tests each one with ToDelete and packs the
    ''' qualifying names to the front of an array sized to the match count, then shrinks the array
    ''' to the counter. For example, with 4 matches of which 1 qualifies, the array ends as a single
    ''' element. The hourglass cursor is on for the whole scan.
    ''' </summary>
    Private Sub SearchData()
        Call WSStart.ChangeMouse(True)
        Dim I As Integer
        Dim Anz As Integer
        Dim Pfad As String
        ' temp is the listing buffer that GetAllFiles fills. ReDim temp(0) before later searches
        ' starts each listing from a one-element buffer.
        Dim temp() As String = New String(0) {}
        Dim File As String

        mSizeDoku = 0
        mSizeDR = 0
        mSizeKB = 0
        mSizeNamen = 0
        mSizeLagerbuch = 0
        mSizeVvz = 0
        mSizeListen = 0
        mSizeKVO = 0
        mSizeNAV = 0
        mToDelete = False


        '## Suchen von Dienstregistern
        Pfad = WSStart.App_DataDir
        ' Each entry is joined to Pfad before ToDelete, so the stored names are relative to
        ' App_DataDir, which is how DeleteFiles rebuilds the path.
        Anz = clsRtm.GetAllFiles(Pfad, "DRI*.GVReg", temp, False, -1, False, False)
        mCountDR = 0
        If Anz > 0 Then
            ' The array is sized for every match up front, then compacted to mCountDR below.
            ReDim mDR(Anz - 1)
            For I = 0 To Anz - 1
                File = clsRtm.MakePath({Pfad, temp(I)})
                If ToDelete(File, eAnalyseType.tpDR) = True Then
                    mDR(mCountDR) = UCase(temp(I))
                    mCountDR += 1

                End If
            Next I
            If mCountDR > 0 Then
                ReDim Preserve mDR(mCountDR - 1)
            Else
                mDR = Nothing
            End If
        End If

        '## Suchen von alten Dienstregistern für Jahre vor 2000
        Anz = clsRtm.GetAllFiles(Pfad, "DRI*.reg", temp, False, -1, False, False)
        If Anz > 0 Then
            ReDim Preserve mDR(Anz - 1 + mCountDR)
            For I = 0 To Anz - 1
                mDR(mCountDR) = UCase(temp(I))
                mCountDR += 1
            Next I
            If mCountDR > 0 Then
                ReDim Preserve mDR(mCountDR - 1)
            Else
                mDR = Nothing
            End If
        End If

        '## Kassenbücher suchen...
        ReDim temp(0)
        ' Unlike the DR search, the entries are passed to ToDelete as they are, and ToDelete
        ' measures them with GetFolder. DeleteFolder later removes them, so these matches are
        ' folders. Only the bare name from FileName(..., False) is stored.
        Anz = clsRtm.GetAllFiles(Pfad, "KB2??.DBD", temp, False, -1, False, True)
        mCountKB = 0
        If Anz > 0 Then
            ReDim mKB(Anz - 1)

            For I = 0 To Anz - 1
                File = temp(I)
                If ToDelete(File, eAnalyseType.tpKB) = True Then
                    mKB(mCountKB) = UCase(clsRtm.FileName(temp(I), False))
                    mCountKB += 1
                End If
            Next I
            If mCountKB > 0 Then
                ReDim Preserve mKB(mCountKB - 1)
            Else
                mKB = Nothing
            End If

        End If

        '## Namenverzeichnisse suchen...
        ReDim temp(0)
        ' The same flow as the cash books, but with the Namen branch of ToDelete, which uses the
        ' longer ZEITRAUMREG limit.
        Anz = clsRtm.GetAllFiles(Pfad, "Namen??.DBD", temp, False, -1, False, True)
        mCountNamen = 0

        If Anz > 0 Then
            ReDim mNamen(Anz - 1)

            For I = 0 To Anz - 1
                File = temp(I)
                If ToDelete(File, eAnalyseType.tpNamen) = True Then
                    mNamen(mCountNamen) = UCase(clsRtm.FileName(temp(I), False))
                    mCountNamen += 1
                End If
            Next I

            If mCountNamen > 0 Then
                ReDim Preserve mNamen(mCountNamen - 1)
            Else
                mNamen = Nothing
            End If
        End If

        '## Lagerbücher suchen...
        ReDim temp(0)
        ' The same flow as the cash books, applied to LABU folders.
        Anz = clsRtm.GetAllFiles(Pfad, "LABU??.DBD", temp, False, -1, False, True)
        mCountLagerbuch = 0
        If Anz > 0 Then
            ReDim mLagerbuch(Anz - 1)

            For I = 0 To Anz - 1
                File = temp(I)
                If ToDelete(File, eAnalyseType.tpLagerbuch) = True Then
                    mLagerbuch(mCountLagerbuch) = UCase(clsRtm.FileName(temp(I), False))
                    mCountLagerbuch += 1
                End If
            Next I

            If mCountLagerbuch > 0 Then
                ReDim Preserve mLagerbuch(mCountLagerbuch - 1)
            Else
                mLagerbuch = Nothing
            End If
        End If

        '## Vermögensverzeichnisse suchen...
        ReDim temp(0)
        ' mCountVvz is reset only here. The XML search below continues from this count into the
        ' same array.
        Anz = clsRtm.GetAllFiles(Pfad, "*.vv?", temp, False, -1, False, False)
        mCountVvz = 0
        If Anz > 0 Then
            ReDim mVvz(Anz - 1)

            For I = 0 To Anz - 1
                File = clsRtm.MakePath({Pfad, temp(I)})
                If ToDelete(File, eAnalyseType.tpVvzAlt) = True Then
                    mVvz(mCountVvz) = UCase(temp(I))
                    mCountVvz += 1
                End If
            Next I

            If mCountVvz > 0 Then
                ReDim Preserve mVvz(mCountVvz - 1)
            Else
                mVvz = Nothing
            End If
        End If

        '## XML-VVZ's suchen...
        ReDim temp(0)
        ' Grows mVvz by Anz past its current upper bound when it exists, else creates it. For
        ' example, 3 old entries kept (0..2) plus 4 XML matches gives bounds 0..6, and the next
        ' write goes to index 3.
        Anz = clsRtm.GetAllFiles(Pfad, "vv*.xml", temp, False, -1, False, False)
        If Anz > 0 Then
            If clsRtm.IsBound(mVvz) = True Then
                ReDim Preserve mVvz(UBound(mVvz) + Anz)
            Else
                ReDim mVvz(Anz - 1)
            End If

            For I = 0 To Anz - 1
                File = clsRtm.MakePath({Pfad, temp(I)})
                If ToDelete(File, eAnalyseType.tpVvzXML) = True Then
                    mVvz(mCountVvz) = UCase(temp(I))
                    mCountVvz += 1
                End If
            Next I

            If mCountVvz > 0 Then
                ReDim Preserve mVvz(mCountVvz - 1)
            Else
                mVvz = Nothing
            End If
        End If

        '## Lastschriften-,Boten- und Scheckeinreicherlisten suchen...
        ReDim temp(0)
        ' mCountListen is reset only here. The BO and SC searches below append to mListen from
        ' this count.
        Anz = clsRtm.GetAllFiles(Pfad, "L???????.", temp, False, -1, False, False)
        mCountListen = 0


        If Anz > 0 Then
            ReDim mListen(Anz - 1)

            For I = 0 To Anz - 1
                File = clsRtm.MakePath({Pfad, temp(I)})
                If ToDelete(File, eAnalyseType.tpListen) = True Then
                    mListen(mCountListen) = UCase(temp(I))
                    mCountListen += 1
                End If
            Next I

            If mCountListen > 0 Then
                ReDim Preserve mListen(mCountListen - 1)
            Else
                mListen = Nothing
            End If
        End If

        '## Botenlisten suchen...
        ReDim temp(0)
        ' Courier lists are appended the same way as the XML VVZ entries. Unlike the other
        ' categories, these names are stored without UCase.
        Anz = clsRtm.GetAllFiles(Pfad, "BO??????.", temp, False, -1, False, False)
        If Anz > 0 Then
            If mCountListen >= 0 Then
                If clsRtm.IsBound(mListen) = True Then
                    ReDim Preserve mListen(UBound(mListen) + Anz)
                Else
                    ReDim mListen(Anz - 1)
                End If
            Else
                ReDim mListen(Anz - 1)
            End If

            For I = 0 To Anz - 1
                File = clsRtm.MakePath({Pfad, temp(I)})
                If ToDelete(File, eAnalyseType.tpListen) = True Then
                    mListen(mCountListen) = temp(I)
                    mCountListen += 1
                End If
            Next I

            If mCountListen > 0 Then
                ReDim Preserve mListen(mCountListen - 1)
            Else
                mListen = Nothing
            End If
        End If

        '## Scheckeinreicherlisten suchen...
        ReDim temp(0)
        ' Cheque-submitter lists are appended the same way as the courier lists, and are also
        ' stored without UCase.
        Anz = clsRtm.GetAllFiles(Pfad, "SC??????.", temp, False, -1, False, False)
        If Anz > 0 Then
            If mCountListen >= 0 Then
                If clsRtm.IsBound(mListen) = True Then
                    ReDim Preserve mListen(UBound(mListen) + Anz)
                Else
                    ReDim mListen(Anz - 1)
                End If
            Else
                ReDim mListen(Anz - 1)
            End If

            For I = 0 To Anz - 1
                File = clsRtm.MakePath({Pfad, temp(I)})
                If ToDelete(File, eAnalyseType.tpListen) = True Then
                    mListen(mCountListen) = temp(I)
                    mCountListen += 1
                End If
            Next I

            If mCountListen > 0 Then
                ReDim Preserve mListen(mCountListen - 1)
            Else
                mListen = Nothing
            End If
        End If

        '## Vorbehaltene Kosten suchen...
        mCountKVO = 0
        ' These files are searched in ADDir\GKAD instead of App_DataDir. ToDelete rebuilds the
        ' full path under GKAD from the bare file name.
        Anz = clsRtm.GetAllFiles(clsRtm.MakePath({Allgemein.ADDir, "GKAD"}), "*.kvo", temp, False, -1, False, True)
        If Anz > 0 Then
            ReDim mKVO(Anz - 1)

            For I = 0 To Anz - 1
                File = temp(I)
                If ToDelete(File, eAnalyseType.tpKVO) = True Then
                    mKVO(mCountKVO) = UCase(temp(I))
                    mCountKVO += 1
                End If
            Next I

            If mCountKVO > 0 Then
                ReDim Preserve mKVO(mCountKVO - 1)
            Else
                mKVO = Nothing
            End If
        End If

        '## N.a.-Vermerke...
        mCountNAV = 0
        ' Same directory and same flow as the reserved-cost files, using the tpNAV size counter.
        Anz = clsRtm.GetAllFiles(clsRtm.MakePath({Allgemein.ADDir, "GKAD"}), "*.nav", temp, False, -1, False, True)
        If Anz > 0 Then
            ReDim mNAV(Anz - 1)

            For I = 0 To Anz - 1
                File = temp(I)
                If ToDelete(File, eAnalyseType.tpNAV) = True Then
                    mNAV(mCountNAV) = UCase(temp(I))
                    mCountNAV += 1
                End If
            Next I

            If mCountNAV > 0 Then
                ReDim Preserve mNAV(mCountNAV - 1)
            Else
                mNAV = Nothing
            End If
        End If

        '## Ordner der Dokumentverwaltung ermitteln
        ReDim temp(0)
        ' Lists the entries under App_DataDir\Dok. ToDelete considers only purely numeric names,
        ' and sizes them with GetFolder.
        Anz = clsRtm.GetAllFiles(clsRtm.MakePath({Pfad, "Dok"}), "*.", temp, False, -1, False, True)
        mCountDoku = 0
        If Anz > 0 Then
            ReDim mDoku(Anz - 1)


            For I = 0 To Anz - 1
                File = temp(I)
                If ToDelete(File, eAnalyseType.tpDoku) = True Then
                    mDoku(mCountDoku) = UCase(temp(I))
                    mCountDoku += 1
                End If
            Next I

            If mCountDoku > 0 Then
                ReDim Preserve mDoku(mCountDoku - 1)
            Else
                mDoku = Nothing
            End If
        End If

        ' True as soon as any category has a qualifying entry. This decides which version of page
        ' 2 is shown and whether AssReady deletes anything at all.
        mToDelete = (mCountDR + mCountDoku + mCountKB + mCountNamen + mCountLagerbuch + mCountVvz + mCountListen + mCountKVO + mCountNAV) > 0
        Call WSStart.ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' Works out a two-digit year from the name for the given type. It computes Alter = mRefJahr -
    ''' (2000 + value) and returns True when Alter exceeds the type's limit or is negative, which
    ''' means a year after the reference year also qualifies. Zero-length files take the size-check
    ''' branches instead. Types with no explicit assignment stay False. Size totals are added here
    ''' only for entries that qualify.
    ''' </summary>
    Private Function ToDelete(File As String, Typ As eAnalyseType) As Boolean
        Dim Filename As String = UCase(clsRtm.FileName(File, False))
        Dim Alter As Integer
        Dim Vollpfad As String

        Select Case Typ
            Case eAnalyseType.tpDR
                ToDelete = (FileLen(File) > 0)  ' Dienstregister mit dem Datum (02.02.2000) müssen gelöscht werden
                Filename = Replace(Replace(Replace(Filename, "DR", Nothing), "I", Nothing), ".GVReg", Nothing)
                If ToDelete = True Then
                    ' A non-empty register is judged by age against ZEITRAUMREG. An empty one is
                    ' kept only when its number maps exactly to mRefJahr, and every other empty
                    ' register is deleted.
                    Alter = mRefJahr - (2000 + clsRtm.IntVal(Filename))
                    ToDelete = (Alter > ZEITRAUMREG) Or (Alter < 0)
                Else
                    If mRefJahr = 2000 + Val(Filename) Then
                        ToDelete = False
                    Else
                        ToDelete = True
                    End If
                End If
                If ToDelete = True Then mSizeDR += FileLen(File)

            Case eAnalyseType.tpKB, eAnalyseType.tpNamen, eAnalyseType.tpLagerbuch
                If Typ = eAnalyseType.tpKB Then
                    ' Strips the prefix and the .DBD suffix to leave the two-digit part. For
                    ' example, KB2NN.DBD becomes NN and gives year 2000 + NN. NAMENNN and LABUNN
                    ' are reduced the same way.
                    Filename = Replace(Replace(Filename, "KB2", Nothing), ".DBD", Nothing)
                ElseIf Typ = eAnalyseType.tpNamen Then
                    Filename = Replace(Replace(Filename, "NAMEN", Nothing), ".DBD", Nothing)
                Else
                    Filename = Replace(Replace(Filename, "LABU", Nothing), ".DBD", Nothing)
                End If

                Alter = mRefJahr - (2000 + clsRtm.IntVal(Filename))

                ' Namen uses ZEITRAUMREG and the other two use ZEITRAUM. For example, with a limit
                ' of 5 and a value that gives mRefJahr - 7, Alter is 7 and the folder is deleted.
                ToDelete = (Alter > If(Typ = eAnalyseType.tpNamen, ZEITRAUMREG, ZEITRAUM)) Or (Alter < 0)
                If ToDelete = True Then
                    If Not mFso Is Nothing Then
                        If Typ = eAnalyseType.tpKB Then
                            mSizeKB += CDec(mFso.GetFolder(File).Size)
                        ElseIf Typ = eAnalyseType.tpNamen Then
                            mSizeNamen += CDec(mFso.GetFolder(File).Size)
                        Else
                            mSizeLagerbuch += CDec(mFso.GetFolder(File).Size)
                        End If
                    End If
                End If

            Case eAnalyseType.tpDoku
                ' Only folders whose whole name is numeric are aged. Any other folder falls
                ' through with the default False and is never deleted.
                If IsNumeric(Filename) Then
                    Alter = mRefJahr - (2000 + clsRtm.IntVal(Filename))
                    ToDelete = (Alter > ZEITRAUM) Or (Alter < 0)
                    If ToDelete = True Then
                        If Not mFso Is Nothing Then mSizeDoku += CDec(mFso.GetFolder(File).Size)
                    End If
                End If

            Case eAnalyseType.tpVvzXML
                ToDelete = (FileLen(File) > 0)
                If ToDelete = True Then
                    ' Removes a VVJ2 or VVZ2 prefix and keeps the first two characters. For
                    ' example, VVZ2NNxyz becomes NNxyz and then NN. A zero-length file is deleted
                    ' regardless of age. This branch adds nothing to mSizeVvz.
                    Filename = Replace(Replace(clsRtm.FileName(Filename, False), "VVJ2", Nothing), "VVZ2", Nothing)
                    Filename = Left(Filename, 2)
                    Alter = mRefJahr - (2000 + clsRtm.IntVal(Filename))
                    ToDelete = (Alter > ZEITRAUM) Or (Alter < 0)

                Else
                    ToDelete = True
                End If


            Case eAnalyseType.tpVvzAlt
                ToDelete = (FileLen(File) > 0)
                Filename = Replace(Replace(clsRtm.FileName(Filename, False), ".VVZ", Nothing), ".VVG", Nothing)
                If ToDelete = True Then
                    ' Alter first holds the dash position. For the sample 12.08-17.09, after the
                    ' extension is removed, the dash is at position 6, so Mid takes positions 4
                    ' and 5, giving 08, the part just before the dash. If the dash is at position
                    ' 3 or lower, the name is used unchanged. Without a dash, an 8-character name
                    ' gives characters 5 and 6, and any other length gives the last two
                    ' characters.
                    Alter = InStr(1, Filename, "-")  '12.08-17.09.VVG
                    If Alter > 0 Then
                        If Alter > 3 Then
                            Filename = Mid(Filename, Alter - 2, 2)
                        End If
                    Else
                        If Len(Filename) = 8 Then
                            Filename = Mid(Filename, 5, 2)
                        Else
                            Filename = Right(Filename, 2)
                        End If
                    End If

                    Alter = mRefJahr - (2000 + clsRtm.IntVal(Filename))
                    ToDelete = (Alter > ZEITRAUM) Or (Alter < 0)
                Else
                    ToDelete = True
                End If
                ' Empty files and aged files both add their length to mSizeVvz.
                If ToDelete = True Then mSizeVvz += FileLen(File)

            Case eAnalyseType.tpListen
                ToDelete = (FileLen(File) > 0)
                If ToDelete = True Then
                    ' The year comes from the last two characters of the name. Empty list files
                    ' are always deleted.
                    Alter = mRefJahr - (2000 + clsRtm.IntVal(Right(Filename, 2)))
                    ToDelete = (Alter > ZEITRAUM) Or (Alter < 0)
                Else
                    ToDelete = True
                End If
                If ToDelete = True Then mSizeListen += FileLen(File)

            Case eAnalyseType.tpKVO, eAnalyseType.tpNAV
                Vollpfad = clsRtm.MakePath({Allgemein.ADDir, "GKAD", Filename})
                ToDelete = (FileLen(Vollpfad) > 0)
                If ToDelete = True Then
                    ' The year comes from characters 6 and 7 of the bare name. Both the length
                    ' check and the size total use the path rebuilt under GKAD.
                    Alter = mRefJahr - (2000 + clsRtm.IntVal(Mid(Filename, 6, 2)))
                    ToDelete = (Alter > ZEITRAUM) Or (Alter < 0)
                Else
                    ToDelete = True
                End If

                If ToDelete = True Then
                    If Typ = eAnalyseType.tpKVO Then
                        mSizeKVO += FileLen(Vollpfad)
                    Else
                        mSizeNAV += FileLen(Vollpfad)
                    End If
                End If

        End Select
    End Function

    ''' <summary>
    ''' Deletes in a fixed category order with force set to True. DR, VVZ, KVO, NAV and list entries
    ''' are deleted as files, and KB, Namen, Doku and Lagerbuch entries as folders. One error
    ''' handler covers the whole routine, so the first failure stops every delete still to come and
    ''' only the error message is shown. When mFso is Nothing nothing is deleted, and no message
    ''' appears.
    ''' </summary>
    Private Sub DeleteFiles()
        Dim I As Integer
        Dim Text As String

        Call WSStart.ChangeMouse(True)

        On Error GoTo L0
        If Not mFso Is Nothing Then
            '## Löschen Dienstregister
            If mCountDR > 0 Then
                For I = 0 To mCountDR - 1
                    mFso.DeleteFile(clsRtm.MakePath({WSStart.App_DataDir, mDR(I)}), True)
                Next I
            End If

            '## Löschen Kassenbücher
            If mCountKB > 0 Then
                For I = 0 To mCountKB - 1
                    mFso.DeleteFolder(clsRtm.MakePath({WSStart.App_DataDir, mKB(I)}), True)
                Next I
            End If

            '## Löschen Namenverzeichnisse
            If mCountNamen > 0 Then
                For I = 0 To mCountNamen - 1
                    mFso.DeleteFolder(clsRtm.MakePath({WSStart.App_DataDir, mNamen(I)}), True)
                Next I
            End If


            '## Löschen Dokumentverwaltung
            If mCountDoku > 0 Then
                For I = 0 To mCountDoku - 1
                    mFso.DeleteFolder(clsRtm.MakePath({WSStart.App_DataDir, mDoku(I)}), True)
                Next I
            End If

            '## Löschen Lagerbücher
            If mCountLagerbuch > 0 Then
                For I = 0 To mCountLagerbuch - 1
                    mFso.DeleteFolder(clsRtm.MakePath({WSStart.App_DataDir, mLagerbuch(I)}), True)
                Next I
            End If

            '## Löschen Vermögensverzeichnisse
            If mCountVvz > 0 Then
                For I = 0 To mCountVvz - 1
                    mFso.DeleteFile(clsRtm.MakePath({WSStart.App_DataDir, mVvz(I)}), True)
                Next I
            End If

            '## Löschen vorbehaltene Kosten
            If mCountKVO > 0 Then
                For I = 0 To mCountKVO - 1
                    mFso.DeleteFile(clsRtm.MakePath({Allgemein.ADDir, "GKAD", mKVO(I)}), True)
                Next I
            End If

            '## Löschen n.a.-Vermerke
            If mCountNAV > 0 Then
                For I = 0 To mCountNAV - 1
                    mFso.DeleteFile(clsRtm.MakePath({Allgemein.ADDir, "GKAD", mNAV(I)}), True)
                Next I
            End If

            '## Löschen Lastschriften-, Boten- und Scheckeinreicherlisten
            If mCountListen > 0 Then
                For I = 0 To mCountListen - 1
                    ' The added .* makes the delete take every file that shares the stored base
                    ' name, whatever its extension.
                    mFso.DeleteFile(clsRtm.MakePath({WSStart.App_DataDir, mListen(I) & ".*"}), True)
                Next I
            End If
        End If
        Call WSStart.ChangeMouse(False)

        Exit Sub
' Restores the cursor before showing the error number and asking the user to close all running
' instances, including those on other computers, and then restart.
L0:

        Call WSStart.ChangeMouse(False)
        Text = "Beim Aufräumen des Datenbestandes ist es zu folgendem Fehler gekommen:" & vbCr & vbCr &
        Err.Number.ToString & "." & vbCr &
        vbCr &
        "Bitte beenden Sie alle laufenden Instanzen von " & WSStart.App.Title & " auch auf evtl. vorhandenen Netzwerkcomputern" & vbCr &
        "und starten Sie diese Instanz von " & WSStart.App.Title & " neu."
        clsRtm.WSMsgBox(Text, FRMCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
    End Sub

    Private Sub DeleteRecords()
        Dim DB As clsWSDB = DBs.DBs.NachrichtenHistory
        Dim RS As clsWSRecordSet
        Dim M As Integer
        Dim R As clsWSRecord
        Dim C As Integer

        ' Without the history database nothing is trimmed and nothing is logged. Otherwise the
        ' first range, built just below, runs from the open start up to the two-digit suffix of
        ' mRefJahr - 5 followed by clsCommon.LastChar. For a reference year ending in 18, that
        ' upper bound is 13 plus LastChar.
        If DB Is Nothing Then Exit Sub

        '## Erstellen Nachrichten
        RS = DB.Records.GetRange(22, Nothing, Right(mRefJahr - 5, 2) & clsCommon.LastChar, Nothing)

        If RS Is Nothing = False Then
            C = RS.Count

            If C > 0 Then
                For M = 1 To C
                    R = RS.Record(M, False, False)
                    If mInfo Is Nothing = False Then
                        mInfo.InfoText = "Löschen von Datensatz " & R.Satznummer & "..."
                        ' When a progress dialog exists, yields to the UI on records 1, 51, 101
                        ' and so on, so the dialog repaints without pumping messages on every
                        ' record.
                        If M Mod 50 = 1 Then clsRtm.DoEvents()
                    End If

                    ' This only marks the record. The marked records are removed by the DB.Rebuild
                    ' call further down.
                    R.Deleted = True
                    R = Nothing
                Next M
            End If
            RS.Dispose()
            RS = Nothing
        End If

        '## Nachrichten
        RS = DB.Records.GetRange(22, Right(mRefJahr + 2, 2), "99" & clsCommon.LastChar, Nothing)
        ' The second range runs from the two-digit suffix of mRefJahr + 2 up to 99 plus LastChar.
        ' For a reference year ending in 18, it covers keys 20 through 99.
        If RS Is Nothing = False Then
            If RS.Count > 0 Then
                ' C already holds the first range's count, or 0 if that range returned Nothing, so
                ' the log line reports the total of both ranges.
                C += RS.Count
                For M = 1 To RS.Count
                    R = RS.Record(M, False, False)
                    If mInfo Is Nothing = False Then
                        mInfo.InfoText = "Löschen von Datensatz " & R.Satznummer & "..."
                        If M Mod 50 = 1 Then clsRtm.DoEvents()
                    End If
                    R.Deleted = True
                    R = Nothing
                Next M
            End If
            RS.Dispose()
            RS = Nothing
        End If

        If Not mInfo Is Nothing Then mInfo.InfoText = "Datenbank wird reorganisiert..."
        ' Rebuild applies the deletions. When it fails, the user is told to close every other
        ' workstation and reorganise NACHHIST.DBD by hand. The log entry is still written
        ' afterwards.
        If DB.Rebuild = False Then
            clsRtm.WSMsgBox("Beenden Sie auf allen anderen Arbeitsplätzen das GV-Programm und rufen danach ""Extras/Reorganisation"" auf und reorganisieren die Datenbank ""NACHHIST.DBD"".",
                            "Aufräumen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
        End If

        Call WSStart.SchreibeLogBuch("Aus Nachrichtenhistory " & C & " Datensätze gelöscht.", Nothing, 0)
        DB.Dispose()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Releases the wizard, the progress dialog and the FileSystemObject, and clears NoStart so
    ''' that normal starting is allowed again.
    ''' </summary>
    Private Sub clsCleanUp_DisposeWS() Handles MyBase.DisposeWS
        Assi?.Dispose()
        Assi = Nothing
        mInfo?.Dispose()
        mInfo = Nothing
        mFso = Nothing
        WSStart.MyApplication.NoStart = False
    End Sub

    ''' <summary>
    ''' Declares three steps whose indices match apgHinweis, apgLoeschen and apgFertigstellen. Page
    ''' 2 may later reduce this count to 2.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .MainTitle = "Aufräumen"
            .AnzahlSchritte = 3
            .FormCaption = FRMCAPTION
            .Schritt(eAssiData.apgHinweis) = "Hinweis"
            .Schritt(eAssiData.apgLoeschen) = "Datensuche"
            .Schritt(eAssiData.apgFertigstellen) = "Ergebnis"
            .Symbol = GoParams.Icon
            .Icon = wsIcons.GetIcon(GoParams.Icon, wsIcons.eIconSizes.X16)
        End With
    End Sub

    ''' <summary>
    ''' Leaving page 1 runs SearchData, so page 2 is built from fresh results. No other page is
    ''' validated, and Cancel is never set.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eAssiData.apgHinweis
                    Call SearchData()
            End Select
        End With
    End Sub

    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim Z As Integer
        Dim Txt As String

        With Assi
            ' The red title bar is set for every page, not only for the ones that delete.
            .MainTitleBackcolor = Color.Red
            .MainTitleForecolor = Color.White

            Select Case Page
                Case eAssiData.apgHinweis
                    Titel = "Hinweis zum Aufräumen"
                    .Elemente = 3
                    ' The text carries the ~f markers that ConvertTextToRTF turns into formatting.
                    ' The cutoff year it shows is mRefJahr - 5.
                    Txt = "~fWichtiger Hinweis:~f" & vbCrLf &
                          "Sie sind verpflichtet, Datenbestände, die älter als " & ZEITRAUM & " Jahre (bei Dienstregistern nach Abschluss, also " & ZEITRAUMREG & " Jahre) sind, von Ihrem Computer zu entfernen." & vbCrLf
                    Txt &= "Es handelt sich hierbei um Dienstregister, Namenverzeichnisse, Lagerbücher, Dokumente der Dokumentenverwaltung, Vermögensverzeichnisse und Kassenbuch-Daten. "
                    Txt &= "Dieser Assistent wird die zu löschenden Daten im Folgenden ermitteln und anzeigen. "
                    Txt &= "Es wird nach Datenbeständen aus der Zeit vor ~f" & mRefJahr - 5 & "~f gesucht." & vbCrLf & vbCrLf
                    Txt &= "Bitte stellen Sie sicher, dass das unten angezeigte Jahr das Richtige ist. Es repräsentiert das Datum des Computers und kann hier nicht verändert werden!"
                    With .Data(eAssiData.ctHinweis1)
                        .TypeOfControl = assControlType.eRTF
                        .IconID = wsIcons.eIcons.INFORMATION
                        .UseHeight = 10
                        .Result = clsRtm.ConvertTextToRTF(Txt)
                    End With

                    With .Data(eAssiData.ctJahr)
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "lfd. &Jahr"
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = 4
                        .ShowUpDown = False
                        ' The year field only displays mRefJahr. It is locked because every age
                        ' calculation has already been fixed by InitAssi.
                        .Locked = True
                        .Result = mRefJahr
                    End With

                    With .Data(eAssiData.ctHinweis2)
                        .TypeOfControl = assControlType.eRTF
                        .Hilfe = vbCrLf
                        .Result = clsRtm.ConvertTextToRTF("Klicken Sie auf den Button ~f""" & clsRtm.OptText(clsRtm.StandardText(StringIDs.[Next])) & """~f, wird die Suche nach zu löschenden Daten gestartet.")
                    End With

                Case eAssiData.apgLoeschen '# Liste der zu löschenden Daten
                    Titel = "Zu löschende Daten"
                    ' With results, nine list boxes are laid out in pairs: the left one is 5 wide,
                    ' and the right one shares the line (SameLine) and starts at UseLeft 50. Doku
                    ' comes last with -1 sizes. Without results, the page shows one label, and the
                    ' step count drops to 2 so the summary page is skipped.
                    If mToDelete = True Then
                        Hilfe = "Hinweis: Bei Dienstregistern werden auch Dateien die eine Größe von 0 Byte haben angezeigt und gelöscht."
                        Z = 3   '## Höhe des Controls
                        .Elemente = 9
                        With .Data(eAssiData.ctDR)
                            .TooltipText = "Dienstregister-Dateien"
                            ' InsertMsg fills the %1 and %2 placeholders, giving for example
                            ' "Dienstregister: (3)" or "Dienstregister: KEINE".
                            Txt = "%1: %2"
                            clsRtm.InsertMsg(Txt, 1, "Dienstregister")
                            If mCountDR > 0 Then
                                clsRtm.InsertMsg(Txt, 2, "(" & mCountDR & ")")
                            Else
                                clsRtm.InsertMsg(Txt, 2, "KEINE")
                            End If
                            .Hilfe = Txt
                            .TypeOfControl = assControlType.eListBox
                            ' The list gets the whole array. Because SearchData trimmed it to
                            ' mCountDR, the list shows exactly the entries DeleteFiles will
                            ' remove.
                            .Data = mDR
                            .UseWidth = 5
                            .UseHeight = Z


                        End With
                        With .Data(eAssiData.ctKB)
                            .TooltipText = "Kassenbuch-Dateien"
                            Txt = "%1: %2"
                            clsRtm.InsertMsg(Txt, 1, "Kassenbuch")
                            If mCountKB > 0 Then
                                clsRtm.InsertMsg(Txt, 2, "(" & mCountKB & ")")
                            Else
                                clsRtm.InsertMsg(Txt, 2, "KEINE")
                            End If
                            .SameLine = True
                            .Hilfe = Txt
                            .TypeOfControl = assControlType.eListBox
                            .Data = mKB
                            .UseLeft = 50
                            .UseHeight = Z
                        End With

                        With .Data(eAssiData.ctNamen)
                            .TooltipText = "Namenverzeichnisse"
                            Txt = "%1: %2"
                            clsRtm.InsertMsg(Txt, 1, "Namenverzeichnisse")
                            If mCountNamen > 0 Then
                                clsRtm.InsertMsg(Txt, 2, "(" & mCountNamen & ")")
                            Else
                                clsRtm.InsertMsg(Txt, 2, "KEINE")
                            End If

                            .Hilfe = Txt
                            .TypeOfControl = assControlType.eListBox
                            .Data = mNamen
                            .UseWidth = 5
                            .UseHeight = Z
                        End With

                        With .Data(eAssiData.ctLager)
                            .TooltipText = "Lagerbücher"
                            Txt = "%1: %2"
                            clsRtm.InsertMsg(Txt, 1, "Lagerbücher")
                            If mCountLagerbuch > 0 Then
                                clsRtm.InsertMsg(Txt, 2, "(" & mCountLagerbuch & ")")
                            Else
                                clsRtm.InsertMsg(Txt, 2, "KEINE")
                            End If

                            .SameLine = True
                            .Hilfe = Txt
                            .TypeOfControl = assControlType.eListBox
                            .Data = mLagerbuch
                            .UseLeft = 50
                            .UseHeight = Z
                        End With

                        With .Data(eAssiData.ctVVZ)
                            .TooltipText = "Vermögensverzeichnisse"
                            Txt = "%1: %2"
                            clsRtm.InsertMsg(Txt, 1, "VVZ")
                            If mCountVvz > 0 Then
                                clsRtm.InsertMsg(Txt, 2, "(" & mCountVvz & ")")
                            Else
                                clsRtm.InsertMsg(Txt, 2, "KEINE")
                            End If

                            .Hilfe = Txt
                            .TypeOfControl = assControlType.eListBox
                            .Data = mVvz
                            .UseWidth = 5
                            .UseHeight = Z
                        End With

                        With .Data(eAssiData.ctListen)
                            .TooltipText = "Lastschriften- Boten- und Scheckeinreicherlisten"
                            Txt = "%1: %2"
                            clsRtm.InsertMsg(Txt, 1, "Listen")
                            If mCountListen > 0 Then
                                clsRtm.InsertMsg(Txt, 2, "(" & mCountListen & ")")
                            Else
                                clsRtm.InsertMsg(Txt, 2, "KEINE")
                            End If

                            .Hilfe = Txt
                            .SameLine = True
                            .TypeOfControl = assControlType.eListBox
                            .Data = mListen
                            .UseLeft = 50
                            .UseHeight = Z
                        End With

                        With .Data(eAssiData.ctKVO)
                            .TooltipText = "Vorbehaltene Kosten"
                            Txt = "%1: %2"
                            clsRtm.InsertMsg(Txt, 1, "vorb. Kosten")
                            If mCountKVO > 0 Then
                                clsRtm.InsertMsg(Txt, 2, "(" & mCountKVO & ")")
                            Else
                                clsRtm.InsertMsg(Txt, 2, "KEINE")
                            End If

                            .Hilfe = Txt
                            .TypeOfControl = assControlType.eListBox
                            .Data = mKVO
                            .UseWidth = 5
                            .UseHeight = Z
                        End With

                        With .Data(eAssiData.ctNAV)
                            .TooltipText = "Nicht-angetroffen-Vermerke"
                            Txt = "%1: %2"
                            clsRtm.InsertMsg(Txt, 1, "n. a. Verm.")
                            If mCountNAV > 0 Then
                                clsRtm.InsertMsg(Txt, 2, "(" & mCountNAV & ")")
                            Else
                                clsRtm.InsertMsg(Txt, 2, "KEINE")
                            End If

                            .Hilfe = Txt
                            .SameLine = True
                            .TypeOfControl = assControlType.eListBox
                            .Data = mNAV
                            .UseLeft = 50
                            .UseHeight = Z
                        End With

                        With .Data(eAssiData.ctDoku)
                            .TooltipText = "Dokumente aus dem Dokumentenmanagement"
                            Txt = "%1: %2"
                            clsRtm.InsertMsg(Txt, 1, "Daten aus der Doku-Verwaltung")
                            If mCountDoku > 0 Then
                                clsRtm.InsertMsg(Txt, 2, "(" & mCountDoku & ")")
                            Else
                                clsRtm.InsertMsg(Txt, 2, "KEINE")
                            End If

                            .Hilfe = Txt
                            .TypeOfControl = assControlType.eListBox
                            .Data = mDoku
                            ' The -1 values let the Doku list take the space that remains below
                            ' the pairs.
                            .UseWidth = -1
                            .UseHeight = -1
                        End With

                    Else
                        .AnzahlSchritte = 2
                        .Elemente = 1
                        With .Data(eAssiData.ctHinweis1)
                            .TypeOfControl = assControlType.eLabel
                            .Caption = "Glückwunsch, Ihr Datenbereich enthält keine zu löschenden Daten!"
                        End With
                    End If


                ' Summarises only the categories whose count is above zero, with sizes in kByte.
                ' For example, 2,560,000 bytes / 1024 = 2500, shown with the digit grouping of the
                ' current culture.
                Case eAssiData.apgFertigstellen
                    Titel = "Ergebnis"
                    .Elemente = 1
                    Txt = "Wenn Sie jetzt auf den Button """ & clsRtm.OptText(clsRtm.StandardText(StringIDs.Apply)) & """ klicken, werden die im vorherigen Schritt ermittelten Daten von Ihrem Computer gelöscht." & vbCrLf & vbCrLf

                    If mCountDR > 0 Then Txt &= mCountDR & " Dienstregister mit insgesamt " & Format(mSizeDR / 1024, "##,##0") & " kByte" & vbCrLf
                    If mCountKB > 0 Then Txt &= mCountKB & " Kassenbücher mit insgesamt " & Format(mSizeKB / 1024, "##,##0") & " kByte" & vbCrLf
                    If mCountNamen > 0 Then Txt &= mCountNamen & " Namenverzeichnisse mit insgesamt " & Format(mSizeNamen / 1024, "##,##0") & " kByte" & vbCrLf
                    If mCountLagerbuch > 0 Then Txt &= mCountLagerbuch & " Lagerbücher mit insgesamt " & Format(mSizeLagerbuch / 1024, "##,##0") & " kByte" & vbCrLf
                    If mCountVvz > 0 Then Txt &= mCountVvz & " Vermögensverzeichnisse mit insgesamt " & Format(mSizeVvz / 1024, "##,##0") & " kByte" & vbCrLf
                    If mCountListen > 0 Then Txt &= mCountListen & " Listen mit insgesamt " & Format(mSizeListen / 1024, "##,##0") & " kByte" & vbCrLf
                    If mCountKVO > 0 Then Txt &= mCountKVO & " vorb. Kosten mit insgesamt " & Format(mSizeKVO / 1024, "##,##0") & " kByte" & vbCrLf
                    If mCountNAV > 0 Then Txt &= mCountNAV & " n.-angetr.-Vermerke mit insgesamt " & Format(mSizeNAV / 1024, "##,##0") & " kByte" & vbCrLf
                    If mCountDoku > 0 Then Txt &= mCountDoku & " Ordner mit insgesamt " & Format(mSizeDoku / 1024, "##,##0") & " kByte" & vbCrLf

                    Txt &= vbCrLf & "Bitte beachten Sie, dass der Löschvorgang ein wenig Zeit in Anspruch nehmen kann!"
                    With .Data(eAssiData.ctHinweis1)
                        .TypeOfControl = assControlType.eLabel
                        .IconID = wsIcons.eIcons.QUESTION
                        .Caption = Txt
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Does nothing unless SearchData found something, so the message history is trimmed only when
    ''' at least one file qualified. Files are deleted first, then records, with the progress text
    ''' updated between the phases.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        If mToDelete = True Then
            mInfo = New clsProgress
            With mInfo
                .InfoText = "Löschen..."
                .Go(GoParams, clsProgress.ProgressDialogTyp.Info, "Info", "Aufräumen alter Daten", 0, True, Nothing)

                .InfoText = "Löschen alter Dateien"
                DeleteFiles()

                .InfoText = "Löschen alter Nachrichten..."
                DeleteRecords()
            End With

            mInfo.Dispose()
            mInfo = Nothing
            ' Clearing the flag keeps a second AssReady from repeating the deletion before another
            ' search.
            mToDelete = False
            clsRtm.WSMsgBox("Fertig." & vbCr & vbCr & WSStart.App.Title & " hat die nicht mehr benötigten Dateien von Ihrem Computer entfernt.",
                            FRMCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.OK_Icon_Green, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Closing the wizard also disposes this object, which ends the run.
    ''' </summary>
    Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        Me.Dispose()
    End Sub

End Class
