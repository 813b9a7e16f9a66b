' Builds XJustiz 3.5.1 messages as XML files and reads the headers of incoming ones. Each Create
' method first calls CheckParams, which stores the user data, fixes the output path as Speicherort
' plus the message number, and removes an older file of that name. It then builds a header with
' CreateKopf and base data with CreateInstanzdaten, writes the file, and reports success by
' whether the file now exists. The 2500001 message also builds one record per file through
' CreateAkten, which gathers parties in the shared mBeteiligungen list and numbers them with
' mBeteiligteCount. The read methods load a file and pass its header to LiesKopf.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Gemeinsam
Imports Workshop.GVDaten.XJustiz.EnumsXJustiz


Public Class XJustizNachrichten
    Implements IXJustizNachrichten

    ''' <summary>
    ''' Written into every header that CreateKopf builds, so all messages made here carry this
    ''' version.
    ''' </summary>
    Private Const XJustizVersion As String = "3.5.1"

    ''' <summary>
    ''' Copied from the parameters by CheckParams and read by CreateKopf for the sender text, so
    ''' they hold the values of the most recent checked call; CheckParams must run before
    ''' CreateKopf.
    ''' </summary>
    Private mAnwenderName As String
    Private mDienstKurz As String
    Private mPersonalNummer As String
    ''' <summary>
    ''' Running role number for parties; only CreateBeteiligten raises it, so numbers keep rising
    ''' across all files of one 2500001 message instead of restarting per file.
    ''' </summary>
    Private mBeteiligteCount As Integer
    ''' <summary>
    ''' Filled by CreateBeteiligten and read when the 2500001 message is assembled. It is
    ''' cleared for each 2500001 message and replaced only when CreateAkten receives at least one file.
    ''' </summary>
    Private mBeteiligungen As List(Of TypeGDSBeteiligung)

    ''' <summary>
    ''' Builds the 0005005 message: the shared basis part comes from MachBasisNachricht, and one
    ''' document entry is added for each attachment path.
    ''' </summary>
    Public Function CreateNachricht0005005(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht0005005
        Dim mNachricht As nachrichtgdsuebermittlungSchriftgutobjekte0005005
        Dim Result As New XJustizResult

        Result.Okay = False
        With Result
            If CheckParams(Parameter, Result, "N0005005") Then
                mNachricht = New nachrichtgdsuebermittlungSchriftgutobjekte0005005
                If mNachricht IsNot Nothing Then
                    ' MachBasisNachricht fills header and base data into the message and returns
                    ' the header's own message ID, which becomes the caller's internal key.
                    .KennungIntern = MachBasisNachricht(mNachricht, Parameter)
                    ' With no attachments this still sets an empty Schriftgutobjekte container,
                    ' not Nothing.
                    mNachricht.schriftgutobjekte = CreateSchriftgutObjekte(Parameter.Attachments)

                    mNachricht.SaveToFile(.XMLDateiName)
                    mNachricht = Nothing
                    ' CheckParams deleted any older file of this name, so existence here shows
                    ' that SaveToFile wrote a new one.
                    .Okay = clsRtm.Exist(.XMLDateiName)
                End If
            End If
        End With
        Return Result
    End Function

    ''' <summary>
    ''' Builds the 0005006 basis message with header and base data only; the steps match
    ''' MachBasisNachricht, done inline.
    ''' </summary>
    Public Function CreateNachricht0005006(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht0005006
        Dim mNachricht As nachrichtgdsbasisnachricht0005006
        Dim mKopf As TypeGDSNachrichtenkopf
        Dim mGrunddaten As TypeGDSGrunddaten
        Dim mInsts As New List(Of TypeGDSInstanzdaten)
        Dim Result As New XJustizResult

        Result.Okay = False
        With Result
            If CheckParams(Parameter, Result, "N0005006") Then
                mNachricht = New nachrichtgdsbasisnachricht0005006
                If mNachricht IsNot Nothing Then
                    ' No sender or recipient file reference is passed, so CreateKopf uses the
                    ' recipient name as the recipient reference.
                    mKopf = CreateKopf(Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing)
                    .KennungIntern = mKopf.eigeneNachrichtenID
                    mInsts.Add(CreateInstanzdaten(Parameter))
                    mGrunddaten = New TypeGDSGrunddaten With {
                        .verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {
                            .instanzdaten = mInsts.ToArray
                        }
                    }

                    mNachricht.nachrichtenkopf = mKopf
                    mNachricht.grunddaten = mGrunddaten

                    mNachricht.SaveToFile(.XMLDateiName)
                    mKopf = Nothing
                    mInsts = Nothing
                    mGrunddaten = Nothing
                    mNachricht = Nothing

                    .Okay = clsRtm.Exist(.XMLDateiName)
                End If
            End If
        End With
        Return Result
    End Function

    ''' <summary>
    ''' Joins Name1 and Name2 with a space, e.g. "A" and "B" give "A B"; a missing Name2 leaves
    ''' Name1 alone, and a missing address gives Nothing.
    ''' </summary>
    Private Function CreateEmpfName(ByVal Empfaenger As Adresse) As String
        Dim EmpfName As String = Nothing

        If Empfaenger IsNot Nothing Then
            With Empfaenger
                EmpfName = .Name1
                ' Len of Nothing is 0 in VB, so a Name2 of Nothing is treated like an empty one.
                If Len(.Name2) > 0 Then
                    EmpfName &= " " & .Name2
                End If
            End With
        End If
        Return EmpfName
    End Function

    ''' <summary>
    ''' Returns True only when Parameter and its recipient are both present; on False, Result is
    ''' left without a file name and the caller builds nothing.
    ''' </summary>
    Private Function CheckParams(ByVal Parameter As XJustizParameter, ByVal Result As XJustizResult, ByVal XMLFile As String) As Boolean
        CheckParams = False
        If Parameter IsNot Nothing Then
            With Parameter
                If .Empfaenger IsNot Nothing Then
                    mAnwenderName = .AnwenderName
                    mDienstKurz = .Dienstkurz
                    mPersonalNummer = .PersonalNummer
                    ' The file name is the message code plus ".xml", e.g. "N0005006" becomes
                    ' N0005006.xml inside Speicherort, so a new message of the same kind replaces
                    ' the old file.
                    Result.XMLDateiName = clsRtm.MakePath(.Speicherort, XMLFile & ".xml")
                    ' Removing the old file first makes the later existence check a test of this
                    ' write rather than of a leftover file.
                    If clsRtm.Exist(Result.XMLDateiName) Then
                        clsRtm.WSKill(Result.XMLDateiName)
                    End If
                    CheckParams = True
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Turns a list of file paths into one Schriftgutobjekte container with one document per path,
    ''' in list order.
    ''' </summary>
    Friend Function CreateSchriftgutObjekte(ByVal Dateien As List(Of String)) As TypeGDSSchriftgutobjekte
        Dim mSGO As New TypeGDSSchriftgutobjekte
        Dim i As Integer
        Dim mDokus As List(Of TypeGDSDokument)

        ' For Nothing or an empty list the freshly made, empty container is returned.
        If Dateien IsNot Nothing AndAlso Dateien.Count > 0 Then
            mSGO = New TypeGDSSchriftgutobjekte
            mDokus = New List(Of TypeGDSDokument)
            ' The loop runs from 1 so that the position number in the container starts at 1 while
            ' the list is read from index 0; three files give numbers 1, 2 and 3.
            For i = 1 To Dateien.Count
                mDokus.Add(CreateDokument(i, Dateien(i - 1)))
            Next
            mSGO.dokument = mDokus.ToArray
            ' ToArray already copied the entries, so clearing the list does not empty the document
            ' array.
            mDokus.Clear()
        End If
        Return mSGO
    End Function

    ''' <summary>
    ''' Builds one document entry holding a single file, with a fresh GUID as its ID and LfdNr as
    ''' its position in the container.
    ''' </summary>
    Friend Function CreateDokument(ByVal LfdNr As Integer, ByVal DateiName As String) As TypeGDSDokument
        Dim mDatei As TypeGDSDokumentXjustizfachspezifischeDatenDatei
        Dim mDateien As New List(Of TypeGDSDokumentXjustizfachspezifischeDatenDatei)
        Dim mDokument As New TypeGDSDokument With {
            .identifikation = New TypeGDSXdomeaIdentifikationObjektType
        }

        With mDokument
            With .identifikation
                .id = clsRtm.GUIDToString
                .nummerImUebergeordnetenContainer = LfdNr
            End With
            .xjustizfachspezifischeDaten = New TypeGDSDokumentXjustizfachspezifischeDaten
            With .xjustizfachspezifischeDaten
                .dokumentklasse = New CodeGDSDokumentklasseTyp3
                With .dokumentklasse
                    ' The list version comes from CodeListe_Version for the document class list,
                    ' and the code is fixed to "001" for every document.
                    .listVersionID = CodeListe_Version(eCodeliste.DokumentKlasse)
                    .code = "001"
                End With
                .akteneinsicht = False
                ' The stored file name is derived from DateiName through clsRtm.FileName and
                ' clsRtm.DateiOhneUmlaute.
                mDatei = New TypeGDSDokumentXjustizfachspezifischeDatenDatei With {
                    .dateiname = clsRtm.DateiOhneUmlaute(clsRtm.FileName(DateiName, False), True),
                    .bestandteil = New CodeGDSBestandteiltyp
                }
                With mDatei.bestandteil
                    .listVersionID = CodeListe_Version(eCodeliste.Bestandteil)
                    .code = "001"
                End With
                mDateien.Add(mDatei)
                .datei = mDateien.ToArray
            End With
        End With
        Return mDokument
    End Function

    ''' <summary>
    ''' Builds the single instance block used by every basis message: fixed subject area code "034",
    ''' an authority from service short name and user name, a file reference, and the Betreff as the
    ''' only case subject.
    ''' </summary>
    Friend Function CreateInstanzdaten(ByVal Parameter As XJustizParameter) As TypeGDSInstanzdaten
        Dim mInstanz As New TypeGDSInstanzdaten
        Dim mGegenstaende As New List(Of TypeGDSVerfahrensgegenstand)

        With mInstanz
            .sachgebiet = New CodeGDSSachgebietTyp3
            With .sachgebiet
                .listVersionID = CodeListe_Version(eCodeliste.Sachgebiet)
                .code = "034"
            End With
            .auswahl_instanzbehoerde = CreateBehoerde($"{Parameter.Dienstkurz} {Parameter.AnwenderName}")
            ' When no personnel number is set, the literal "unbekannt" is used as the file
            ' reference.
            .aktenzeichen = CreateAktenzeichen(If(Len(Parameter.PersonalNummer) > 0, Parameter.PersonalNummer, "unbekannt"))
            mGegenstaende.Add(New TypeGDSVerfahrensgegenstand With {
                               .gegenstand = Parameter.Betreff
                              })
            .verfahrensgegenstand = mGegenstaende.ToArray
        End With
        Return mInstanz
    End Function

    ''' <summary>
    ''' Builds a message header; the sender text comes from the fields CheckParams filled, so
    ''' CheckParams must have run first in the same call.
    ''' </summary>
    Friend Function CreateKopf(ByVal AzAbsender As String, ByVal EmpfName As String, Optional ByVal AzEmpfaenger As String = Nothing) As TypeGDSNachrichtenkopf
        Dim mAzAbs(0) As String
        Dim mAzEmpf(0) As String
        Dim mKopf As New TypeGDSNachrichtenkopf

        mAzAbs(0) = AzAbsender
        ' When no recipient file reference is given, the recipient name stands in for it; with
        ' both empty, no recipient reference array is set.
        mAzEmpf(0) = If(Len(AzEmpfaenger) > 0, AzEmpfaenger, EmpfName)

        With mKopf
            .xjustizVersion = XJustizVersion

            .erstellungszeitpunkt = clsCommon.DateTimeIso8601
            ' The sender is the service short name and user name joined by a space, e.g. "X" and
            ' "Y" give "X Y".
            .auswahl_absender = New TypeGDSNachrichtenkopfAuswahl_absender With {.Item = $"{mDienstKurz} {mAnwenderName}"}
            ' A sender file reference is written only when one was passed; the 2500001 and 2500002
            ' messages pass the sender's OSCI value here.
            If Len(AzAbsender) > 0 Then
                .aktenzeichenabsender = mAzAbs
            End If
            .auswahl_empfaenger = New TypeGDSNachrichtenkopfAuswahl_empfaenger With {.Item = EmpfName}
            If Len(mAzEmpf(0)) > 0 Then
                .aktenzeichenempfaenger = mAzEmpf
            End If

            ' A new GUID per header; callers return it as KennungIntern so later replies can be
            ' matched to this message.
            .eigeneNachrichtenID = clsRtm.GUIDToString

            .herstellerinformation = CreateHerstellerInfo()

        End With

        Return mKopf
    End Function

    ''' <summary>
    ''' The maker is the application's company name and the version is the first value of
    ''' WSStart.ProgrammVersion.
    ''' </summary>
    Friend Function CreateHerstellerInfo() As TypeGDSHerstellerinformation
        Return New TypeGDSHerstellerinformation With {
            .herstellerDesProdukts = WSStart.App.CompanyName,
            .nameDesProdukts = "GV Büro System",
            .version = WSStart.ProgrammVersion(0)
        }
    End Function

    ''' <summary>
    ''' Fills header and base data into any basis message and returns the header ID; for Nothing it
    ''' changes nothing and returns Nothing.
    ''' </summary>
    Friend Function MachBasisNachricht(ByVal Nachricht As TypeGDSBasisnachricht, ByVal Parameter As XJustizParameter) As String
        Dim EmpfName As String
        Dim KennungIntern As String = Nothing
        Dim Kopf As TypeGDSNachrichtenkopf
        Dim mGrunddaten As TypeGDSGrunddaten
        Dim mInsts As New List(Of TypeGDSInstanzdaten)

        If Nachricht IsNot Nothing Then
            With Parameter.Empfaenger
                EmpfName = .Name1
                If Len(.Name2) > 0 Then
                    EmpfName &= " " & .Name2
                End If
            End With

            Kopf = CreateKopf(Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing)
            KennungIntern = Kopf.eigeneNachrichtenID
            mInsts.Add(CreateInstanzdaten(Parameter))

            mGrunddaten = New TypeGDSGrunddaten With {
                .verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {
                    .instanzdaten = mInsts.ToArray
                }
            }
            Nachricht.nachrichtenkopf = Kopf
            Nachricht.grunddaten = mGrunddaten
        End If
        Return KennungIntern
    End Function

    ''' <summary>
    ''' Builds the 0900003 message with header and base data only, in the same steps as
    ''' MachBasisNachricht.
    ''' </summary>
    Public Function CreateNachricht0900003(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht0900003
        Dim mNachricht As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003
        Dim mKopf As TypeGDSNachrichtenkopf
        Dim mGrunddaten As TypeGDSGrunddaten
        Dim mInsts As New List(Of TypeGDSInstanzdaten)
        Dim Result As New XJustizResult

        Result.Okay = False
        With Result
            If CheckParams(Parameter, Result, "N0900003") Then
                mNachricht = New nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003
                If mNachricht IsNot Nothing Then
                    mKopf = CreateKopf(Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing)
                    .KennungIntern = mKopf.eigeneNachrichtenID
                    mInsts.Add(CreateInstanzdaten(Parameter))
                    mGrunddaten = New TypeGDSGrunddaten With {
                        .verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {
                            .instanzdaten = mInsts.ToArray
                        }
                    }

                    mNachricht.nachrichtenkopf = mKopf
                    mNachricht.grunddaten = mGrunddaten

                    mNachricht.SaveToFile(.XMLDateiName)
                    mKopf = Nothing
                    mInsts = Nothing
                    mGrunddaten = Nothing
                    mNachricht = Nothing

                    .Okay = clsRtm.Exist(.XMLDateiName)
                End If
            End If
        End With
        Return Result
    End Function

    ''' <summary>
    ''' Builds the 0900006 message with header and base data only, in the same steps as
    ''' MachBasisNachricht.
    ''' </summary>
    Public Function CreateNachricht0900006(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht0900006
        Dim mNachricht As nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006
        Dim mKopf As TypeGDSNachrichtenkopf
        Dim mGrunddaten As TypeGDSGrunddaten
        Dim mInsts As New List(Of TypeGDSInstanzdaten)
        Dim Result As New XJustizResult

        Result.Okay = False
        With Result
            If CheckParams(Parameter, Result, "N0900006") Then
                mNachricht = New nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006
                If mNachricht IsNot Nothing Then
                    mKopf = CreateKopf(Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing)
                    .KennungIntern = mKopf.eigeneNachrichtenID
                    mInsts.Add(CreateInstanzdaten(Parameter))
                    mGrunddaten = New TypeGDSGrunddaten With {
                        .verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {
                            .instanzdaten = mInsts.ToArray
                        }
                    }

                    mNachricht.nachrichtenkopf = mKopf
                    mNachricht.grunddaten = mGrunddaten

                    mNachricht.SaveToFile(.XMLDateiName)
                    mKopf = Nothing
                    mInsts = Nothing
                    mGrunddaten = Nothing
                    mNachricht = Nothing

                    .Okay = clsRtm.Exist(.XMLDateiName)
                End If
            End If
        End With
        Return Result
    End Function

    ''' <summary>
    ''' Builds the 1500004 message with header and base data only, in the same steps as
    ''' MachBasisNachricht.
    ''' </summary>
    Public Function CreateNachricht1500004(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht1500004
        Dim mNachricht As nachrichtzpoauskunftsersuchen1500004
        Dim mKopf As TypeGDSNachrichtenkopf
        Dim mGrunddaten As TypeGDSGrunddaten
        Dim mInsts As New List(Of TypeGDSInstanzdaten)
        Dim Result As New XJustizResult

        Result.Okay = False
        With Result
            If CheckParams(Parameter, Result, "N1500004") Then
                mNachricht = New nachrichtzpoauskunftsersuchen1500004
                If mNachricht IsNot Nothing Then
                    mKopf = CreateKopf(Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing)
                    .KennungIntern = mKopf.eigeneNachrichtenID
                    mInsts.Add(CreateInstanzdaten(Parameter))
                    mGrunddaten = New TypeGDSGrunddaten With {
                        .verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {
                            .instanzdaten = mInsts.ToArray
                        }
                    }

                    mNachricht.nachrichtenkopf = mKopf
                    mNachricht.grunddaten = mGrunddaten

                    mNachricht.SaveToFile(.XMLDateiName)
                    mKopf = Nothing
                    mInsts = Nothing
                    mGrunddaten = Nothing
                    mNachricht = Nothing

                    .Okay = clsRtm.Exist(.XMLDateiName)
                End If
            End If
        End With
        Return Result
    End Function

    ''' <summary>
    ''' Builds the 2500001 message: per-file records go into fachdaten, the parties they refer to go
    ''' into the base data, and the instance block is added last.
    ''' </summary>
    Public Function CreateNachricht2500001(ByVal Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht2500001
        Dim mNachricht As nachrichtgvzdatenaustausch2500001
        Dim mKopf As TypeGDSNachrichtenkopf
        Dim mInsts As New List(Of TypeGDSInstanzdaten)
        Dim Result As New XJustizResultGVZ

        With Result
            If CheckParams(Parameter, Result, "N2500001") Then
                mNachricht = New nachrichtgvzdatenaustausch2500001
                If mNachricht IsNot Nothing Then
                    ' The sender's OSCI value is passed as sender file reference, so this header
                    ' carries one when it is not empty.
                    mKopf = CreateKopf(Parameter.Absender.OSCI, CreateEmpfName(Parameter.Empfaenger), Nothing)
                    .KennungIntern = mKopf.eigeneNachrichtenID

                    ' Cleared before CreateAkten so parties from an earlier 2500001 message on
                    ' this instance are not written again; CreateAkten replaces it only when there
                    ' are files.
                    mBeteiligungen = Nothing
                    CreateAkten(Parameter, mNachricht)

                    With mNachricht
                        .nachrichtenkopf = mKopf
                        .grunddaten = New TypeGDSGrunddaten
                        With .grunddaten
                            .verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten
                            ' mBeteiligungen is Nothing only if no file has been handed over
                            ' in this call.
                            If mBeteiligungen IsNot Nothing Then
                                .verfahrensdaten.beteiligung = mBeteiligungen.ToArray
                            End If
                        End With
                    End With
                    ' The instance block is set after the base data object exists, because the
                    ' earlier With block creates grunddaten anew.
                    mInsts.Add(CreateInstanzdaten(Parameter))
                    mNachricht.grunddaten.verfahrensdaten.instanzdaten = mInsts.ToArray

                    mNachricht.SaveToFile(.XMLDateiName)
                    mKopf = Nothing
                    mNachricht = Nothing

                    ' Okay comes from the existence check as in the other Create methods; Result
                    ' is built as the GVZ result type but returned through the common type.
                    .Okay = clsRtm.Exist(Result.XMLDateiName)
                End If
            End If
        End With
        Return Result
    End Function

    ''' <summary>
    ''' Builds one Sonderakte per file: register data, year, receipt date, party references, order
    ''' kinds, titles and claim; parties go into mBeteiligungen, records into the message's
    ''' fachdaten.
    ''' </summary>
    Private Sub CreateAkten(ByVal Parameter As XJustizParameterGVZ, ByRef Nachricht2500001 As nachrichtgvzdatenaustausch2500001)
        Dim i, iK As Integer
        Dim mSonderakte As TypeGVZSonderakte = Nothing
        Dim mSonderakten As List(Of TypeGVZSonderakte) = Nothing
        Dim mAntraege As TypeGVZSonderakteAuftragsart = Nothing
        Dim mAntrageListe As List(Of TypeGVZSonderakteAuftragsart) = Nothing
        Dim mBeteiligte As List(Of TypeGDSRefRollennummer) = Nothing
        Dim mBeteiligter As TypeGDSRefRollennummer = Nothing

        If Parameter IsNot Nothing Then
            ' With no files, a warning box is shown, fachdaten stays unset and mBeteiligungen
            ' stays Nothing, so the message carries no parties.
            If Parameter.Akten.Count > 0 Then
                mBeteiligungen = New List(Of TypeGDSBeteiligung)
                mSonderakten = New List(Of TypeGVZSonderakte)
                ' Nothing entries in the file list are skipped without a record.
                For Each DRAkte As DRAkte In Parameter.Akten
                    If DRAkte IsNot Nothing Then
                        With DRAkte
                            mBeteiligte = New List(Of TypeGDSRefRollennummer)
                            iK = 0
                            mSonderakte = New TypeGVZSonderakte With {
                                .drregister = DRAkte.Register,
                                .drnummer = DRAkte.Nummer
                            }

                            ' Two-digit years are widened: below 80 gets 2000 added, 80 to 99 gets
                            ' 1900, so 23 becomes 2023 and 95 becomes 1995; four-digit years pass
                            ' unchanged.
                            i = .Jahr
                            If i < 80 Then
                                i += 2000
                            ElseIf i < 100 Then
                                i += 1900
                            End If
                            mSonderakte.drjahrgang = i
                            ' The order receipt date is converted through its Julian day number
                            ' into a date value.
                            mSonderakte.eingangsdatum = clsCommon.JulianToDate(clsCommon.JulianDay(.AuftragsEingang))

                            ' The creditor goes in as type 1 without an index; only results above
                            ' 0 become references, since 0 means no party was passed.
                            i = CreateBeteiligten(DRAkte, .Glaeubiger, 1, 0)
                            If i > 0 Then
                                mBeteiligter = New TypeGDSRefRollennummer With {
                                        .refrollennummer = i
                                        }
                                mBeteiligte.Add(mBeteiligter)
                            End If
                            ' Creditor representative, cost debtor and payment recipient are added
                            ' only when the file flags say they exist.
                            If .HatGlVertreter Then
                                i = CreateBeteiligten(DRAkte, .GlaeubigerVertreter, 2, 0)
                                If i > 0 Then
                                    mBeteiligter = New TypeGDSRefRollennummer With {
                                        .refrollennummer = i
                                        }
                                    mBeteiligte.Add(mBeteiligter)
                                End If
                            End If
                            ' Debtors and third-party debtors are numbered from 1 in file order,
                            ' and that number is passed as index so each role gets its own nr.
                            For i = 1 To .AnzahlSchuldner
                                iK = CreateBeteiligten(DRAkte, .Schuldner(i), 3, i)
                                If iK > 0 Then
                                    mBeteiligter = New TypeGDSRefRollennummer With {
                                        .refrollennummer = iK
                                    }
                                    mBeteiligte.Add(mBeteiligter)
                                End If
                            Next
                            For i = 1 To .AnzahlDrittschuldner
                                iK = CreateBeteiligten(DRAkte, .DrittSchuldner(i), 5, i)
                                If iK > 0 Then
                                    mBeteiligter = New TypeGDSRefRollennummer With {
                                        .refrollennummer = iK
                                    }
                                    mBeteiligte.Add(mBeteiligter)
                                End If
                            Next
                            If .HatKostenschuldner Then
                                iK = CreateBeteiligten(DRAkte, .KostenSchuldner, 6, 0)
                                If iK > 0 Then
                                    mBeteiligter = New TypeGDSRefRollennummer With {
                                        .refrollennummer = iK
                                    }
                                    mBeteiligte.Add(mBeteiligter)
                                End If
                            End If
                            If .HatZahlungsempfaenger Then
                                iK = CreateBeteiligten(DRAkte, .Zahlungsempfaenger, 7, 0)
                                If iK > 0 Then
                                    mBeteiligter = New TypeGDSRefRollennummer With {
                                        .refrollennummer = iK
                                    }
                                    mBeteiligte.Add(mBeteiligter)
                                End If
                            End If
                            ' The record lists the role numbers of all parties just added, in the
                            ' order creditor, representative, debtors, third-party debtors, cost
                            ' debtor, payment recipient.
                            mSonderakte.refrollennummer = mBeteiligte.ToArray

                            iK = 0
                            mAntrageListe?.Clear()
                            ' Each character of ArtAuftrag is mapped to an order kind; characters
                            ' not listed map to 0 and are skipped, and a repeated letter gives a
                            ' repeated entry.
                            For i = 1 To Len(.ArtAuftrag)
                                iK = 0
                                Select Case Mid(.ArtAuftrag, i, 1)
                                    Case "Z"
                                        iK = 1
                                    Case "P"
                                        iK = 2
                                    Case "A"
                                        iK = 3
                                    Case "U"
                                        iK = 5
                                    Case "D"
                                        iK = 8
                                    Case "V"
                                        iK = 11
                                    Case "H"
                                        iK = 13
                                    Case "W"
                                        iK = 14
                                    Case "R"
                                        iK = 15
                                    Case "F"
                                        iK = 19
                                    Case "E"
                                        iK = 22
                                    Case "G"
                                        iK = 24
                                End Select
                                ' The code is the number padded to three digits: 11 gives
                                ' Right("1011", 3) = "011", 1 gives "001".
                                If iK > 0 Then
                                    If mAntrageListe Is Nothing Then
                                        mAntrageListe = New List(Of TypeGVZSonderakteAuftragsart)
                                    End If
                                    mAntraege = New TypeGVZSonderakteAuftragsart With {
                                    .auftragsartcode = New CodeGVZAuftragsart With {.code = Right(1000 + iK, 3)}
                                }
                                    mAntrageListe.Add(mAntraege)
                                    iK += 1
                                End If
                            Next i
                            If mAntrageListe IsNot Nothing Then
                                mSonderakte.auftrag = mAntrageListe.ToArray
                            End If

                            ' Titles and the claim are written into the same record before it is
                            ' added to the list.
                            CreateTitel(DRAkte, mSonderakte)
                            CreateForderung(DRAkte, mSonderakte)

                            mSonderakten.Add(mSonderakte)

                            iK += 1
                        End With
                    End If
                Next DRAkte
                ' All records of this call are set at once; with a Nothing message the records are
                ' built but not stored.
                If Not Nachricht2500001 Is Nothing Then
                    Nachricht2500001.fachdaten = mSonderakten.ToArray

                End If
            Else
                clsRtm.WSMsgBox("Es wurden keine DR-II-Akten zur Übergabe ausgewählt", "Datenübergabe", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns one address, or Nothing when the party has neither street nor postcode-and-town
    ''' text.
    ''' </summary>
    Private Function CreateAnschrift(ByVal Partei As Adresse, ByVal Juristisch As Boolean) As TypeGDSAnschrift()
        Dim mAnschriften As TypeGDSAnschrift() = Nothing
        Dim str, Hs As String
        Dim Anschriftstyp As Code_GDS_Anschriftstyp

        ' Or is evaluated fully in VB, but both sides are plain length checks, so a street alone
        ' or a town alone is enough.
        If Len(Partei.Strasse) > 0 Or Len(Partei.PLZOrt) > 0 Then
            If Juristisch Then
                Anschriftstyp = Code_GDS_Anschriftstyp._002
            Else

                Anschriftstyp = Code_GDS_Anschriftstyp._017
            End If
            ReDim mAnschriften(0)
            mAnschriften(0) = New TypeGDSAnschrift
            With mAnschriften(0)
                str = Partei.Strasse
                Hs = MachStrasseHsNr(str)
                ' The enum value plus 1000, cut to three characters, gives the code; a value of 17
                ' gives "017".
                .anschriftstyp = New CodeGDSAnschriftstyp With {.code = Right(CInt(Anschriftstyp) + 1000, 3)}
                .strasse = str
                .hausnummer = Hs
                str = Partei.PLZOrt
                .postleitzahl = MachPLZOrt(str, Nothing, 0)
                .ort = str
                ' A country code is written only when LandOK accepts its length; others are left
                ' out without notice.
                If Len(Partei.Land) > 0 Then
                    If LandOK(Partei.Land) Then
                        .staat = New CodeGDSStaatenTyp3 With {.listVersionID = CodeListe_Version(eCodeliste.Staaten), .code = Partei.Land}
                    End If
                End If
            End With
        End If
        Return mAnschriften
    End Function

    ''' <summary>
    ''' Returns the current counter. When Partei is Nothing, no party is added and 0 is
    ''' returned. Callers add
    ''' a reference only for values above 0.
    ''' </summary>
    Private Function CreateBeteiligten(ByVal Akte As DRAkte, ByVal Partei As Adresse, ByVal Typ As Integer, ByVal Index As Integer) As Integer
        Dim mBeteiligung As TypeGDSBeteiligung
        Dim mBeteiligter As TypeGDSNatuerlichePerson = Nothing
        Dim mJurischeP As TypeGDSOrganisation
        Dim mRolle As TypeGDSBeteiligungRolle()
        Dim Nachname As String = String.Empty
        Dim Geburtsname As String = String.Empty
        Dim Titel As String = String.Empty
        Dim Vorsatz As String = String.Empty
        Dim Name As String
        Dim Juristisch As Boolean
        Dim Geschlecht As eGeschlecht
        Dim Rolle As Integer

        ' For each passed party the counter rises by one and the new value becomes the party's
        ' role number, so the first party of a message is "1".
        If Partei IsNot Nothing Then
            mBeteiligteCount += 1
            mBeteiligung = New TypeGDSBeteiligung
            With mBeteiligung
                ' Typ selects the role code; a Typ outside 1 to 7 leaves Rolle at 0, which gives
                ' the code "000".
                Select Case Typ
                    Case 1 ' Gläubiger
                        Rolle = 89
                    Case 2 ' Gläubigervertreter
                        Rolle = 41
                    Case 3 ' Schuldner
                        Rolle = 143
                    Case 4 ' Schuldnervertreter
                        ' For the debtor representative the file decides between two role codes,
                        ' depending on SchVertreterAnwalt.
                        If Akte.SchVertreterAnwalt Then
                            Rolle = 88
                        Else
                            Rolle = 152
                        End If
                    Case 5 ' Drittschuldner
                        Rolle = 52
                    Case 6 ' Kostenschuldner
                        Rolle = 104
                    Case 7 ' Zahlungsempfänger
                        Rolle = 201
                End Select
                ReDim mRolle(0)
                mRolle(0) = New TypeGDSBeteiligungRolle
                With mRolle(0)
                    .rollennummer = mBeteiligteCount.ToString
                    If Len(Partei.Az) > 0 Then
                        .geschaeftszeichen = Partei.Az
                    End If
                    ' Only indexed roles such as debtors get nr; an index of 0 leaves it unset.
                    If Index > 0 Then
                        .nr = Index.ToString
                    End If
                    .rollenbezeichnung = New CodeGDSRollenbezeichnungTyp3
                    With .rollenbezeichnung
                        ' Role 143 gives Right("1143", 3) = "143"; the list version is fixed to
                        ' "3.5" here instead of being read from CodeListe_Version.
                        .code = Right(Rolle + 1000, 3)
                        .listVersionID = "3.5"
                    End With
                End With
                .rolle = mRolle
                ' The name is built as "Name1, Name2" and handed to FindeVornamen, which returns
                ' the name parts and decides whether the party is an organisation.
                Name = Partei.Name1
                If Len(Partei.Name2) > 0 Then
                    Name &= ", " & Partei.Name2
                End If
                FindeVornamen(Name, Name, Nachname, Geburtsname, Titel, Vorsatz, Geschlecht, Juristisch)
                ' For debtors the file's own Juristisch flag replaces the result from
                ' FindeVornamen.
                If Typ = 3 Then
                    Juristisch = Akte.Juristisch
                End If
                ' Organisations keep Name1 and Name2 as their full name, joined by ", ", and get
                ' an address built with the organisation address type.
                If Juristisch Then
                    mJurischeP = New TypeGDSOrganisation
                    With mJurischeP
                        .bezeichnung = New TypeGDSOrganisationBezeichnung With {
                            .bezeichnungaktuell = $"{Partei.Name1}{If(Len(Partei.Name2) > 0, ", " & Partei.Name2, Nothing)}"
                        }

                        .anschrift = CreateAnschrift(Partei, True)
                        If Len(Partei.IBAN) > 0 Then
                            .bankverbindung = CreateBank(Partei)
                        End If
                    End With
                    If .beteiligter Is Nothing Then
                        .beteiligter = New TypeGDSBeteiligter With {
                            .auswahl_beteiligter = New TypeGDSBeteiligterAuswahl_beteiligter With {
                                .Item = mJurischeP
                            }
                        }
                    End If
                Else
                    ' Natural persons get the name parts from FindeVornamen and an address built
                    ' with the person address type.
                    mBeteiligter = New TypeGDSNatuerlichePerson
                    With mBeteiligter
                        .vollerName = New TypeGDSNameNatuerlichePerson
                        With .vollerName
                            .vorname = Name
                            .nachname = Nachname
                            .geburtsname = Geburtsname
                            .namensvorsatz = Vorsatz
                            .titel = Titel
                        End With

                        .anschrift = CreateAnschrift(Partei, False)
                        ' A bank link is set only when an IBAN exists; CreateBank may still return
                        ' Nothing.
                        If Len(Partei.IBAN) > 0 Then
                            .bankverbindung = CreateBank(Partei)
                        End If
                    End With
                    If .beteiligter Is Nothing Then
                        .beteiligter = New TypeGDSBeteiligter With {
                            .auswahl_beteiligter = New TypeGDSBeteiligterAuswahl_beteiligter With {
                                .Item = mBeteiligter
                            }
                        }
                    End If
                End If
            End With
            ' Callers must have created mBeteiligungen first; CreateAkten does so before its loop.
            mBeteiligungen.Add(mBeteiligung)
        End If
        ' Callers treat 0 as "nothing added" and skip the reference.
        Return If(Partei IsNot Nothing, mBeteiligteCount, 0)
    End Function

    ''' <summary>
    ''' Collects every title of the file plus an arrest warrant and a 758 order when their dates are
    ''' set; it always returns True.
    ''' </summary>
    Private Function CreateTitel(ByVal Akte As DRAkte, ByVal Sonderakte As TypeGVZSonderakte) As Boolean
        Dim Titel As clsTitel
        Dim mTitel As List(Of TypeGVZSchuldtitel) = Nothing
        Dim mSchuldtitel As TypeGVZSchuldtitel = Nothing
        Dim iT, JD As Integer
        Dim eTitel As clsEinTitel

        mTitel = New List(Of TypeGVZSchuldtitel)
        Titel = Akte.Titel
        With Titel
            If .Count > 0 Then
                ' Titles are read 1-based from Akte.Titel.
                For iT = 1 To .Count
                    eTitel = .Titel(iT)
                    mSchuldtitel = New TypeGVZSchuldtitel With {
                        .aktenzeichen = New TypeGDSAktenzeichen With {
                            .auswahl_aktenzeichen = New TypeGDSAktenzeichenAuswahl_aktenzeichen
                        }
                    }
                    mSchuldtitel.aktenzeichen.auswahl_aktenzeichen.Item = eTitel.AZ
                    mSchuldtitel.auswahl_ausstellendeBehoerde = New TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde
                    mSchuldtitel.auswahl_ausstellendeBehoerde.Item = eTitel.VollGericht

                    ' Right(1029, 3) gives the code "029" for all regular titles; the warrant gets
                    ' "016" and the 758 order "009" the same way.
                    mSchuldtitel.titelart = New CodeGVZTitelart With {.code = Right(1029, 3)}
                    mSchuldtitel.titelbezeichnung = eTitel.Name
                    ' Dates whose Julian day is below this limit are left out, so such a title has
                    ' no date.
                    JD = clsCommon.JulianDay(eTitel.Datum)
                    If JD >= 2415021 Then '--- 1.1.1900
                        mSchuldtitel.titeldatum = clsCommon.JulianToDate(JD)
                    End If
                    JD = clsCommon.JulianDay(eTitel.Zustelldatum)
                    If JD >= 2415021 Then '--- 1.1.1900
                        mSchuldtitel.zustelldatum = clsCommon.JulianToDate(JD)
                    End If
                    mTitel.Add(mSchuldtitel)
                Next
            End If
        End With

        With Akte
            ' The warrant entry is made only when its date text is set; the inner check repeats
            ' this condition.
            If Len(.HBDatum) > 0 Then
                mSchuldtitel = New TypeGVZSchuldtitel With {
                    .aktenzeichen = New TypeGDSAktenzeichen,
                    .titelbezeichnung = "Haftbefehl"
                }
                mSchuldtitel.aktenzeichen.auswahl_aktenzeichen = New TypeGDSAktenzeichenAuswahl_aktenzeichen With {
                    .Item = Akte.HBAZ
                }
                mSchuldtitel.auswahl_ausstellendeBehoerde = New TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde With {
                    .Item = Akte.HBAG
                }
                If Len(.HBDatum) > 0 Then
                    mSchuldtitel.titelart = New CodeGVZTitelart With {.code = Right(1016, 3)}
                    JD = clsCommon.JulianDay(.HBDatum)
                    If JD >= 2415021 Then '--- 1.1.1900
                        mSchuldtitel.titeldatum = clsCommon.JulianToDate(JD)
                    End If
                    mTitel.Add(mSchuldtitel)
                End If
            End If

            ' The 758 order entry is made only when its date text is set.
            If Len(.Par758Datum) > 0 Then
                mSchuldtitel = New TypeGVZSchuldtitel With {
                    .aktenzeichen = New TypeGDSAktenzeichen,
                    .titelbezeichnung = "758er Beschluss"
                }
                mSchuldtitel.aktenzeichen.auswahl_aktenzeichen = New TypeGDSAktenzeichenAuswahl_aktenzeichen
                mSchuldtitel.aktenzeichen.auswahl_aktenzeichen.Item = Akte.Par758AZ
                mSchuldtitel.auswahl_ausstellendeBehoerde = New TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde
                mSchuldtitel.auswahl_ausstellendeBehoerde.Item = Akte.Par758AG

                mSchuldtitel.titelart = New CodeGVZTitelart With {.code = Right(1009, 3)}
                JD = clsCommon.JulianDay(.Par758Datum)
                If JD >= 2415021 Then '--- 1.1.1900
                    mSchuldtitel.titeldatum = clsCommon.JulianToDate(JD)
                End If
                mTitel.Add(mSchuldtitel)
            End If
        End With

        ' With no titles at all, schuldtitel stays unset instead of becoming an empty array.
        If mTitel.Count > 0 Then
            Sonderakte.schuldtitel = mTitel.ToArray
        End If
        Return True
    End Function

    ''' <summary>
    ''' Computes the total claim as of the program's current GV date and writes it as one booking;
    ''' it always returns True.
    ''' </summary>
    Private Function CreateForderung(ByVal Akte As DRAkte, ByVal Sonderakte As TypeGVZSonderakte) As Boolean
        Dim mBuchungen As TypeGVZForderungBuchung() = Nothing
        Dim mSaldo As clsSaldo
        Dim mBetrag As Double
        Dim JD As Integer

        With Akte
            ' The claim is calculated for the Julian day of Allgemein.GVDatum, so the amount
            ' depends on that date.
            JD = Workshop.WSRtmNet.clsCommon.JulianDay(Allgemein.GVDatum)
            mSaldo = .AusrechnenForderung(JD)
            mBetrag = mSaldo.GesamtForderung
            ' The amount is rounded to the currency digits before the check, so a total that
            ' rounds to 0 gives no claim.
            clsRtm.Runden(clsCommon.Curr_Digits, mBetrag, Nothing)

            If mBetrag > 0 Then
                Sonderakte.forderung = New TypeGVZForderung With {
                    .verrechnungsart = If(Akte.RechneNach497, 1, 0)
                }
                ReDim mBuchungen(0)
                mBuchungen(0) = New TypeGVZForderungBuchung
                With mBuchungen(0)
                    ' The booking date is the saldo's day number, the type code is "001" and the
                    ' currency is always "EUR".
                    .datum = clsCommon.JulianToDate(mSaldo.TagesZahl)
                    .buchungsart = New CodeGDSForderungsteil With {.code = Right(1001, 3)}
                    .betrag = New TypeGDSGeldbetrag
                    With .betrag
                        .zahl = mBetrag
                        .auswahl_waehrung = New TypeGDSGeldbetragAuswahl_waehrung With {.Item = "EUR"}
                    End With
                End With
                Sonderakte.forderung.buchung = mBuchungen
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Returns one bank link, or Nothing when there is no usable IBAN.
    ''' </summary>
    Private Function CreateBank(ByVal Partei As Adresse) As TypeGDSBankverbindung()
        Dim mBanken As TypeGDSBankverbindung() = Nothing
        Dim IBAN, BIC As String

        IBAN = Partei.IBAN
        If Len(IBAN) > 0 Then
            BIC = Partei.BIC
            ' When the IBAN's first two characters are numeric and a BIC is given, both go through
            ' clsRtm.Banken to build IBAN and BIC; without a BIC such an IBAN is dropped.
            If IsNumeric(Left(IBAN, 2)) Then
                If Len(BIC) > 0 Then
                    With clsRtm.Banken
                        IBAN = .IBAN(BIC, IBAN, True)
                        BIC = .BIC(BIC)
                    End With
                Else
                    IBAN = Nothing
                End If
            End If
            ' An IBAN that starts with letters is taken as given, together with the stored BIC and
            ' bank name.
            If Len(IBAN) > 0 Then
                ReDim mBanken(0)
                mBanken(0) = New TypeGDSBankverbindung
                With mBanken(0)
                    .iban = IBAN
                    .bic = BIC
                    .bank = Partei.Bank
                End With
            End If
        End If

        Return mBanken
    End Function

    ''' <summary>
    ''' Accepts country texts of 2 or 3 characters; Nothing or an empty text gives False.
    ''' </summary>
    Private Function LandOK(ByVal Land As String) As Boolean
        LandOK = False
        If Len(Land) > 1 AndAlso Len(Land) < 4 Then
            LandOK = True
        End If
    End Function

    ''' <summary>
    ''' Builds the 2500002 confirmation: one entry per transferred file, pairing the handing-over
    ''' and receiving file numbers.
    ''' </summary>
    Public Function CreateNachricht2500002(ByVal Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht2500002
        Dim mNachricht As nachrichtgvzuebernahmebestaetigung2500002
        Dim mKopf As TypeGDSNachrichtenkopf
        Dim mFachd As New List(Of nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung)
        Dim Result As New XJustizResult

        With Result
            If CheckParams(Parameter, Result, "N2500002") Then
                mNachricht = New nachrichtgvzuebernahmebestaetigung2500002
                If mNachricht IsNot Nothing Then
                    mKopf = CreateKopf(Parameter.Absender.OSCI, CreateEmpfName(Parameter.Empfaenger), Nothing)
                    .KennungIntern = mKopf.eigeneNachrichtenID

                    With Parameter.Bestaetigungen
                        Dim AbgaAkten As List(Of tUebernahmeDR) = .AbgebenderGV
                        Dim UebernAkten As List(Of tUebernahmeDR) = .UebernehmenderGV

                        ' Entries are paired by index over UebernehmenderGV, so AbgebenderGV must
                        ' have at least as many entries or the list indexer throws.
                        For i = 0 To UebernAkten.Count - 1
                            Dim Fachd As New nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung With {
                                .azabgebenderGV = New nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV
                            }
                            With Fachd
                                With .azabgebenderGV
                                    .drjahrgang = AbgaAkten(i).DRJahr
                                    .drnummer = AbgaAkten(i).DRNummer
                                    .drregister = AbgaAkten(i).DRRegister
                                End With
                                .azuebernehmenderGV = New nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV
                                With .azuebernehmenderGV
                                    .drjahrgang = UebernAkten(i).DRJahr
                                    .drnummer = UebernAkten(i).DRNummer
                                    .drregister = UebernAkten(i).DRRegister
                                End With
                            End With
                            mFachd.Add(Fachd)
                        Next i
                    End With

                    mNachricht.nachrichtenkopf = mKopf
                    mNachricht.fachdaten = mFachd.ToArray

                    mNachricht.SaveToFile(.XMLDateiName)
                    mKopf = Nothing
                    mFachd = Nothing
                    mNachricht = Nothing
                    .Okay = clsRtm.Exist(.XMLDateiName)
                End If
            End If
        End With
        Return Result
    End Function

    ''' <summary>
    ''' Reading the 2500002 message is handed to LiesN2500002 with the same arguments.
    ''' </summary>
    Public Function ReadNachricht2500002(ByVal Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResultGVZ Implements IXJustizNachrichten.ReadNachricht2500002
        Return LiesN2500002(Parameter, Args)
    End Function

    ''' <summary>
    ''' Reading the 2500001 message is handed to LiesN2500001 with the same arguments.
    ''' </summary>
    Public Function ReadNachricht2500001(ByVal Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResultGVZ Implements IXJustizNachrichten.ReadNachricht2500001
        Return LiesN2500001(Parameter, Args)
    End Function

    ''' <summary>
    ''' Message 2600003 (enforcement order): header and base data as the other basis messages,
    ''' written as N2600003.xml in Speicherort.
    ''' </summary>
    Public Function CreateNachricht2600003(ByVal Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht2600003
        Dim mNachricht As nachrichtzvstrvollstreckungsauftrag2600003
        Dim mBasis As New TypeGDSBasisnachricht
        Dim Result As New XJustizResult

        With Result
            If CheckParams(Parameter, Result, "N2600003") Then
                mNachricht = New nachrichtzvstrvollstreckungsauftrag2600003
                ' A plain basis message is filled first and its header and base data are copied
                ' into the order message.
                .KennungIntern = MachBasisNachricht(mBasis, Parameter)
                mNachricht.nachrichtenkopf = mBasis.nachrichtenkopf
                mNachricht.grunddaten = mBasis.grunddaten
                mNachricht.SaveToFile(.XMLDateiName)
                .Okay = clsRtm.Exist(.XMLDateiName)
            End If
        End With
        Return Result
    End Function

    ''' <summary>
    ''' The reads take the message file from Parameter.Speicherort (XJustiz362 hands its reads on to
    ''' these). Okay tells whether it loaded; KennungIntern is the ID of the own message that it
    ''' answers (fremdeNachrichtenID), else its own ID, and Absender names the sender of the header.
    ''' </summary>
    Private Function LiesKopf(ByVal Geladen As Boolean, ByVal Kopf As TypeGDSNachrichtenkopf, ByVal Parameter As XJustizParameter, ByVal Result As XJustizResult) As XJustizResult
        ' On reading, XMLDateiName gets the path that was read, not a path built from the message
        ' code.
        Result.XMLDateiName = Parameter.Speicherort
        Result.Okay = Geladen AndAlso Kopf IsNot Nothing
        If Result.Okay Then
            Result.KennungIntern = If(Len(Kopf.fremdeNachrichtenID) > 0, Kopf.fremdeNachrichtenID, Kopf.eigeneNachrichtenID)
            ' The header's auswahl_absender is preferred; absender is looked at only when that is
            ' missing or empty.
            If Kopf.auswahl_absender IsNot Nothing AndAlso Kopf.auswahl_absender.Item IsNot Nothing Then
                Result.Absender = New Adresse With {.Name1 = Kopf.auswahl_absender.Item.ToString}
            ElseIf Kopf.absender IsNot Nothing Then
                ' The 3.6.2 header (XJustiz362) holds the sender and its message ID in absender.
                If Len(Result.KennungIntern) = 0 Then Result.KennungIntern = Kopf.absender.eigeneNachrichtenID
                ' The null-conditional chain leaves Name1 as Nothing when any part of the sender
                ' information is missing.
                Result.Absender = New Adresse With {.Name1 = Kopf.absender.informationen?.auswahl_kommunikationspartner?.Item?.ToString}
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Each read loads the file into N and hands its header to LiesKopf; when loading fails N may
    ''' stay Nothing, which N? turns into a Nothing header and Okay = False.
    ''' </summary>
    Public Function ReadNachricht1500001(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.ReadNachricht1500001
        Dim N As nachrichtzpoauskunftanschrift1500001 = Nothing
        Return LiesKopf(nachrichtzpoauskunftanschrift1500001.LoadFromFile(Parameter.Speicherort, N), N?.nachrichtenkopf, Parameter, New XJustizResult)
    End Function

    Public Function ReadNachricht1500002(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.ReadNachricht1500002
        Dim N As nachrichtzpoauskunftarbeitgeber1500002 = Nothing
        Return LiesKopf(nachrichtzpoauskunftarbeitgeber1500002.LoadFromFile(Parameter.Speicherort, N), N?.nachrichtenkopf, Parameter, New XJustizResult)
    End Function

    Public Function ReadNachricht1500003(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.ReadNachricht1500003
        Dim N As nachrichtzpoauskunftfahrzeug1500003 = Nothing
        Return LiesKopf(nachrichtzpoauskunftfahrzeug1500003.LoadFromFile(Parameter.Speicherort, N), N?.nachrichtenkopf, Parameter, New XJustizResult)
    End Function

    Public Function ReadNachricht1500005(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.ReadNachricht1500005
        Dim N As nachrichtzpofehlermeldung1500005 = Nothing
        Return LiesKopf(nachrichtzpofehlermeldung1500005.LoadFromFile(Parameter.Speicherort, N), N?.nachrichtenkopf, Parameter, New XJustizResult)
    End Function

    Public Function ReadNachricht1500006(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.ReadNachricht1500006
        Dim N As nachrichtzpoprueffallmeldung1500006 = Nothing
        Return LiesKopf(nachrichtzpoprueffallmeldung1500006.LoadFromFile(Parameter.Speicherort, N), N?.nachrichtenkopf, Parameter, New XJustizResult)
    End Function

    Public Function ReadNachricht1500007(ByVal Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.ReadNachricht1500007
        Dim N As nachrichtzporechnung1500007 = Nothing
        Return LiesKopf(nachrichtzporechnung1500007.LoadFromFile(Parameter.Speicherort, N), N?.nachrichtenkopf, Parameter, New XJustizResult)
    End Function

    ''' <summary>
    ''' Same as the other reads, but returns the GVZ result type.
    ''' </summary>
    Public Function ReadNachricht2600003(ByVal Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResultGVZ Implements IXJustizNachrichten.ReadNachricht2600003
        Dim N As nachrichtzvstrvollstreckungsauftrag2600003 = Nothing
        Return LiesKopf(nachrichtzvstrvollstreckungsauftrag2600003.LoadFromFile(Parameter.Speicherort, N), N?.nachrichtenkopf, Parameter, New XJustizResultGVZ)
    End Function
End Class
