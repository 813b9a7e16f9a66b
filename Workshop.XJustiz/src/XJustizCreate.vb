' Builds the XJustiz351 parts that outgoing messages share: the producer information, a one-entry
' instance-data array, a document-objects container and a message header. Each builder fills only
' the parts whose input strings are non-empty. Len returns 0 for both Nothing and an empty string,
' so callers can pass Nothing for anything they lack. CreateKopf reuses HerstellerInfo for its
' header. The functions keep no state between calls, so they can be called in any order.
Option Explicit On

Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Module XJustizCreate

  ''' <summary>
  ''' The product name is fixed, while the manufacturer and version come from the running
  ''' application, so every header built here reports the same producer.
  ''' </summary>
  Public Function HerstellerInfo() As XJustiz351.TypeGDSHerstellerinformation
    HerstellerInfo = New XJustiz351.TypeGDSHerstellerinformation
    HerstellerInfo.herstellerDesProdukts = WSStart.App.CompanyName
    HerstellerInfo.nameDesProdukts = "GV Büro System"
    HerstellerInfo.version = WSStart.ProgrammVersion(Nothing)
  End Function

  ''' <summary>
  ''' All parameters are optional, and each one left Nothing or empty leaves its element unset. The
  ''' result is always a one-element array holding a single instance entry.
  ''' </summary>
  Public Function CreateInstanzdaten(Optional ByVal Abteilung As String = Nothing,
                                   Optional ByVal Az As String = Nothing,
                                   Optional ByVal AuswInstBehoerde As String = Nothing,
                                   Optional ByVal InstanzNr As String = Nothing,
                                   Optional ByVal KurzRubrum As String = Nothing,
                                   Optional ByVal Sachgebiet As String = Nothing,
                                   Optional ByVal SachgebietZusatz As String = Nothing,
                                   Optional ByVal Telekommunikation As String = Nothing,
                                   Optional ByVal VerfahrensGegenstand As String = Nothing,
                                   Optional ByVal VerfahrenInstanzNr As String = Nothing) As XJustiz351.TypeGDSInstanzdaten()

    Dim Daten(0) As XJustiz351.TypeGDSInstanzdaten
    Dim komm(0) As XJustiz351.TypeGDSKommunikation
    Dim Gegenstaende(0) As XJustiz351.TypeGDSVerfahrensgegenstand
    Daten(0) = New XJustiz351.TypeGDSInstanzdaten
    With Daten(0)
      If Len(Abteilung) > 0 Then
        .abteilung = Abteilung
      End If
      If Len(Az) > 0 Then
        .aktenzeichen = New XJustiz351.TypeGDSAktenzeichen
        .aktenzeichen.auswahl_aktenzeichen = New XJustiz351.TypeGDSAktenzeichenAuswahl_aktenzeichen
        .aktenzeichen.auswahl_aktenzeichen.Item = Az
      End If
      If Len(AuswInstBehoerde) > 0 Then
        .auswahl_instanzbehoerde = New XJustiz351.TypeGDSBehoerde
        .auswahl_instanzbehoerde.Item = AuswInstBehoerde
      End If
      If Len(InstanzNr) > 0 Then
        .instanznummer = InstanzNr
      End If
      If Len(KurzRubrum) > 0 Then
        .kurzrubrum = KurzRubrum
      End If
      If Len(Sachgebiet) > 0 Then
        .sachgebiet = New XJustiz351.CodeGDSSachgebietTyp3
        With .sachgebiet
          .code = Sachgebiet
          ' The code list version is looked up here rather than fixed, unlike the
          ' telecommunication code below, whose list version is the literal 2.2.
          .listVersionID = CodeListe_Version(Enums.eCodeliste.Sachgebiet)
        End With
      End If
      If Len(SachgebietZusatz) > 0 Then
        .sachgebietszusatz = SachgebietZusatz
      End If
      If Len(Telekommunikation) > 0 Then
        komm(0) = New XJustiz351.TypeGDSKommunikation
        With komm(0)
          .telekommunikationsart = New XJustiz351.CodeGDSTelekommunikationsart
          With .telekommunikationsart
            .listVersionID = "2.2"
            .code = Telekommunikation
          End With
        End With
        ' The one-element komm array is attached only when a telecommunication code was given, so
        ' otherwise the element stays Nothing instead of holding an empty entry.
        .telekommunikation = komm
      End If
      If Len(VerfahrensGegenstand) > 0 Then
        Gegenstaende(0) = New XJustiz351.TypeGDSVerfahrensgegenstand
        Gegenstaende(0).gegenstand = VerfahrensGegenstand
        .verfahrensgegenstand = Gegenstaende
        ' The procedure instance number is nested inside this branch, so it is dropped whenever
        ' VerfahrensGegenstand is empty, even if VerfahrenInstanzNr was passed.
        If Len(VerfahrenInstanzNr) > 0 Then
          .verfahrensinstanznummer = VerfahrenInstanzNr
        End If
      End If
    End With
    Return Daten
  End Function

  Public Function CreateSchriftgutObj(ByVal Dateien As List(Of String)) As XJustiz351.TypeGDSSchriftgutobjekte
    Dim Obj As New XJustiz351.TypeGDSSchriftgutobjekte
    ' With Dateien = Nothing nothing is built, and a fresh, empty container is returned.
    If Dateien IsNot Nothing Then
      Dim Count As Integer = Dateien.Count - 1
      Dim ElektrDoc(Count) As XJustiz351.TypeGDSDokument
      For Cnt As Integer = 0 To Count
        ElektrDoc(Cnt) = New XJustiz351.TypeGDSDokument
        With ElektrDoc(Cnt)
        End With
      Next
    End If
    Return Obj
  End Function

  ''' <summary>
  ''' The ByRef parameters are only read, never reassigned. The sender's reference goes into
  ''' aktenzeichenabsender only when SafeID is non-empty.
  ''' </summary>
  Public Function CreateKopf(ByRef SafeID As String, ByRef EmpfName As String, ByRef EmpfSafeID As String, Optional ByRef AzEmpfaenger As String = Nothing) As XJustiz351.TypeGDSNachrichtenkopf
    ' Nachrichtenkopf
    Dim absender(0) As String
    Dim empfänger(0) As String

    absender(0) = SafeID
    ' Example: AzEmpfaenger = Nothing and EmpfName = "Amtsgericht" gives "Amtsgericht", while any
    ' non-empty AzEmpfaenger wins. The recipient reference is then set only if the chosen value is
    ' non-empty.
    empfänger(0) = If(Len(AzEmpfaenger) > 0, AzEmpfaenger, EmpfName)
    CreateKopf = New XJustiz351.TypeGDSNachrichtenkopf
    With CreateKopf
      .erstellungszeitpunkt = clsCommon.DateTimeIso8601
      .auswahl_absender = New XJustiz351.TypeGDSNachrichtenkopfAuswahl_absender
      .auswahl_absender.Item = Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.Name
      If Len(SafeID) > 0 Then .aktenzeichenabsender = absender

        ' Unlike the sender reference above, the recipient selection is always set, even when
        ' EmpfName is empty.
        .auswahl_empfaenger = New XJustiz351.TypeGDSNachrichtenkopfAuswahl_empfaenger
        .auswahl_empfaenger.Item = EmpfName
      If Len(empfänger(0)) > 0 Then .aktenzeichenempfaenger = empfänger

      ' A fresh GUID string per call gives each header its own message ID.
      .eigeneNachrichtenID = clsRtm.GUIDToString
      .herstellerinformation = HerstellerInfo()
    End With
  End Function

End Module
