' Builds outgoing messages as XML files and hands the reading of incoming ones to another class.
' Each CreateNachricht method first calls CheckParams, which requires a recipient, stores the user
' data in shared fields, derives the target path from Speicherort and the message number, and
' deletes any older file of that name. The method then builds a header with CreateKopf and one
' instance record from Betreff, fills the message-specific object and saves it with SaveToFile.
' Okay is set only if the file exists afterwards. The ReadNachricht methods pass their arguments
' unchanged to a new XJustiz351.XJustizNachrichten instance.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports System.Xml.Serialization
Imports System.Xml

Public Class XJustizNachrichten
  Implements IXJustizNachrichten

  Public Function CreateNachricht0005005(Parameter As XJustizParameter, Optional ByVal Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht0005005

    Dim Ret As XJustizResult = New XJustizResult
    ' Okay starts as False, so every path that skips the save reports failure.
    Ret.Okay = False

    ' If Parameter or its Empfaenger is missing, CheckParams returns False and Ret comes back with
    ' Okay False and no XMLDateiName.
    If CheckParams(Parameter, Ret, "N0005005") Then
      Dim Nachricht As nachrichtgdsuebermittlungSchriftgutobjekte0005005 = New nachrichtgdsuebermittlungSchriftgutobjekte0005005
      If (Not Nachricht Is Nothing) Then
        ' MachBasisNachricht fills the header and base data in place and returns the sender's own
        ' message ID, which is stored as KennungIntern.
        Ret.KennungIntern = MachBasisNachricht(Nachricht, Parameter)

        ' The attachments from the parameter become the message's document objects.
        Nachricht.schriftgutobjekte = XJustiz362.CreateSchriftgutObjekte(Parameter.Attachments)

        Nachricht.SaveToFile(Ret.XMLDateiName)
        Nachricht = Nothing
        ' Success is judged only by whether the file exists. Because CheckParams deleted any
        ' earlier file, a leftover file from a previous run cannot make this True.
        Ret.Okay = clsRtm.Exist(Ret.XMLDateiName)

      End If
    End If

    Return Ret

  End Function

  Public Function CreateNachricht0005006(Parameter As XJustizParameter, Optional ByVal Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht0005006

    Dim Kopf As TypeGDSNachrichtenkopf
    Dim Grund As TypeGDSGrunddaten
    Dim Instanzen As List(Of TypeGDSInstanzdaten) = New List(Of TypeGDSInstanzdaten)
    Dim Nachr As nachrichtgdsbasisnachricht0005006

    Dim Ret As XJustizResult = New XJustizResult
    Ret.Okay = False

    If CheckParams(Parameter, Ret, "N0005006") Then
      Nachr = New nachrichtgdsbasisnachricht0005006
      If (Not Nachr Is Nothing) Then
        ' Unlike MachBasisNachricht, this header uses the fixed XJUSTIZVERSION, passes Nothing in
        ' the second position and passes only the recipient name from CreateEmpfName.
        Kopf = CreateKopf(XJUSTIZVERSION, Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing, Nothing)
        ' The ID is read from the header just built, so it is known before the file is written.
        Ret.KennungIntern = Kopf.absender.eigeneNachrichtenID
        Instanzen.Add(CreateInstanzdaten(Parameter.Betreff))
        ' The base data hold exactly one instance record, wrapped in the Verfahrensdaten.
        Grund = New TypeGDSGrunddaten With {.verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {.instanzdaten = Instanzen.ToArray}}
        Nachr.nachrichtenkopf = Kopf
        Nachr.grunddaten = Grund
        ' Any exception from SaveToFile propagates out of this method instead of producing a
        ' result with Okay False.
        Nachr.SaveToFile(Ret.XMLDateiName)
        Kopf = Nothing
        Instanzen = Nothing
        Grund = Nothing
        Nachr = Nothing
        Ret.Okay = clsRtm.Exist(Ret.XMLDateiName)
      End If
    End If

    Return Ret

  End Function

  ''' <summary>
  ''' Joins Name1 and Name2 with a single space and leaves out the space when Name2 is empty or
  ''' Nothing. For example, Name1 "A" with Name2 "B" gives "A B", and an empty Name2 gives "A". A
  ''' missing recipient gives Nothing.
  ''' </summary>
  Private Function CreateEmpfName(Empfaenger As Adresse) As String

    Dim Ret As String = Nothing

    If (Not Empfaenger Is Nothing) Then
      With Empfaenger
        Ret = .Name1
        If Len(.Name2) > 0 Then
          Ret &= " " & .Name2
        End If
      End With
    End If

    Return Ret

  End Function

  ''' <summary>
  ''' Checks and prepares one Create call; Parameter and its Empfaenger must both be set. As a side
  ''' effect it copies AnwenderName, Dienstkurz and PersonalNummer into mAnwenderName, mDienstKurz
  ''' and mPersonalNummer. It also sets Result.XMLDateiName to Speicherort joined with XMLFile plus
  ''' ".xml", so "N0005006" becomes N0005006.xml in that folder.
  ''' </summary>
  Private Function CheckParams(Parameter As XJustizParameter, Result As XJustizResult, XMLFile As String) As Boolean

    If Not Parameter Is Nothing Then
      With Parameter
        If Not .Empfaenger Is Nothing Then
          mAnwenderName = .AnwenderName
          mDienstKurz = .Dienstkurz
          mPersonalNummer = .PersonalNummer
          Result.XMLDateiName = clsRtm.MakePath(Parameter.Speicherort, XMLFile & ".xml")
          ' Deleting the old file first is what lets callers treat Exist after saving as proof
          ' that their own SaveToFile wrote the file.
          If clsRtm.Exist(Result.XMLDateiName) Then clsRtm.WSKill(Result.XMLDateiName)
          Return True
        End If
      End With
    End If

    Return False

  End Function

  ''' <summary>
  ''' Fills the header and base data of any TypeGDSBasisnachricht in place. Returns the sender's own
  ''' message ID, or Nothing when Nachricht is Nothing. Parameter.Empfaenger is read without a
  ''' Nothing check, so callers must have passed CheckParams first.
  ''' </summary>
  Friend Function MachBasisNachricht(Nachricht As TypeGDSBasisnachricht, Parameter As XJustizParameter) As String

    Dim Name As String
    Dim Kopf As TypeGDSNachrichtenkopf
    Dim Grund As TypeGDSGrunddaten
    Dim Instanzen As List(Of TypeGDSInstanzdaten) = New List(Of TypeGDSInstanzdaten)
    Dim Ret As String = Nothing

    If (Not Nachricht Is Nothing) Then
      ' Builds the same joined name that CreateEmpfName produces.
      With Parameter.Empfaenger
        Name = .Name1
        If Len(.Name2) > 0 Then
          Name &= " " & .Name2
        End If
      End With
      ' As ModXJustiz.MachBasisNachricht: the version from the setting, and the recipient name as
      ' the sender Aktenzeichen and as the recipient.
      Kopf = CreateKopf(Nachrichten.Version(), Name, Name, Nothing, Nothing)
      Ret = Kopf.absender.eigeneNachrichtenID
      Instanzen.Add(CreateInstanzdaten(Parameter.Betreff))
      Grund = New TypeGDSGrunddaten With {.verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {.instanzdaten = Instanzen.ToArray}}
      Nachricht.nachrichtenkopf = Kopf
      Nachricht.grunddaten = Grund
    End If

    MachBasisNachricht = Ret

  End Function

  Public Function CreateNachricht0900003(Parameter As XJustizParameter, Optional ByVal Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht0900003

    Dim Kopf As TypeGDSNachrichtenkopf
    Dim Grund As TypeGDSGrunddaten
    Dim Instanzen As List(Of TypeGDSInstanzdaten) = New List(Of TypeGDSInstanzdaten)
    Dim Nachr As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003
    Dim Ret As XJustizResult = New XJustizResult
    Ret.Okay = False
    If CheckParams(Parameter, Ret, "N0900003") Then
      Nachr = New nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003
      If (Not Nachr Is Nothing) Then
        ' Built in the same steps as 0005006; only the message class and the file name
        ' N0900003.xml differ.
        Kopf = CreateKopf(XJUSTIZVERSION, Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing, Nothing)
        Ret.KennungIntern = Kopf.absender.eigeneNachrichtenID
        Instanzen.Add(CreateInstanzdaten(Parameter.Betreff))
        Grund = New TypeGDSGrunddaten With {.verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {.instanzdaten = Instanzen.ToArray}}
        Nachr.nachrichtenkopf = Kopf
        Nachr.grunddaten = Grund
        Nachr.SaveToFile(Ret.XMLDateiName)
        Kopf = Nothing
        Instanzen = Nothing
        Grund = Nothing
        Nachr = Nothing
        Ret.Okay = clsRtm.Exist(Ret.XMLDateiName)
      End If
    End If
    Return Ret
  End Function

  Public Function CreateNachricht0900006(Parameter As XJustizParameter, Optional ByVal Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht0900006

    Dim Kopf As TypeGDSNachrichtenkopf
    Dim Grund As TypeGDSGrunddaten
    Dim Instanzen As List(Of TypeGDSInstanzdaten) = New List(Of TypeGDSInstanzdaten)
    Dim Nachr As nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006
    Dim Ret As XJustizResult = New XJustizResult
    Ret.Okay = False
    If CheckParams(Parameter, Ret, "N0900006") Then
      Nachr = New nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006
      If (Not Nachr Is Nothing) Then
        ' Same steps again, written to N0900006.xml.
        Kopf = CreateKopf(XJUSTIZVERSION, Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing, Nothing)
        Ret.KennungIntern = Kopf.absender.eigeneNachrichtenID
        Instanzen.Add(CreateInstanzdaten(Parameter.Betreff))
        Grund = New TypeGDSGrunddaten With {.verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {.instanzdaten = Instanzen.ToArray}}
        Nachr.nachrichtenkopf = Kopf
        Nachr.grunddaten = Grund
        Nachr.SaveToFile(Ret.XMLDateiName)
        Kopf = Nothing
        Instanzen = Nothing
        Grund = Nothing
        Nachr = Nothing
        Ret.Okay = clsRtm.Exist(Ret.XMLDateiName)
      End If
    End If
    Return Ret
  End Function

  Public Function CreateNachricht1500004(Parameter As XJustizParameter, Optional ByVal Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht1500004

    Dim Kopf As TypeGDSNachrichtenkopf
    Dim Grund As TypeGDSGrunddaten
    Dim Instanzen As List(Of TypeGDSInstanzdaten) = New List(Of TypeGDSInstanzdaten)
    Dim Nachr As nachrichtzpoauskunftsersuchen1500004
    Dim Ret As XJustizResult = New XJustizResult
    Ret.Okay = False
    If CheckParams(Parameter, Ret, "N1500004") Then
      Nachr = New nachrichtzpoauskunftsersuchen1500004
      If (Not Nachr Is Nothing) Then
        ' Same header and single instance record as the other base messages, written to
        ' N1500004.xml.
        Kopf = CreateKopf(XJUSTIZVERSION, Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing, Nothing)
        Ret.KennungIntern = Kopf.absender.eigeneNachrichtenID
        Instanzen.Add(CreateInstanzdaten(Parameter.Betreff))
        Grund = New TypeGDSGrunddaten With {.verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {.instanzdaten = Instanzen.ToArray}}
        Nachr.nachrichtenkopf = Kopf
        Nachr.grunddaten = Grund
        Nachr.SaveToFile(Ret.XMLDateiName)
        Kopf = Nothing
        Instanzen = Nothing
        Grund = Nothing
        Nachr = Nothing
        Ret.Okay = clsRtm.Exist(Ret.XMLDateiName)
      End If
    End If
    Return Ret
  End Function

  ''' <summary>
  ''' Takes the XJustizParameterGVZ type, which CheckParams accepts here as well, and otherwise
  ''' follows the steps of 0005006.
  ''' </summary>
  Public Function CreateNachricht2500001(Parameter As XJustizParameterGVZ, Optional ByVal Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht2500001

    Dim Kopf As TypeGDSNachrichtenkopf
    Dim Grund As TypeGDSGrunddaten
    Dim Instanzen As List(Of TypeGDSInstanzdaten) = New List(Of TypeGDSInstanzdaten)
    Dim Nachr As nachrichtgvzdatenaustausch2500001

    Dim Ret As XJustizResult = New XJustizResult
    Ret.Okay = False

    If CheckParams(Parameter, Ret, "N2500001") Then
      Nachr = New nachrichtgvzdatenaustausch2500001
      If (Not Nachr Is Nothing) Then
        ' Header and single instance record are built exactly as in the other Create methods.
        Kopf = CreateKopf(XJUSTIZVERSION, Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing, Nothing)
        Ret.KennungIntern = Kopf.absender.eigeneNachrichtenID
        Instanzen.Add(CreateInstanzdaten(Parameter.Betreff))
        Grund = New TypeGDSGrunddaten With {.verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {.instanzdaten = Instanzen.ToArray}}
        Nachr.nachrichtenkopf = Kopf
        Nachr.grunddaten = Grund
        Nachr.SaveToFile(Ret.XMLDateiName)
        Kopf = Nothing
        Instanzen = Nothing
        Grund = Nothing
        Nachr = Nothing
        Ret.Okay = clsRtm.Exist(Ret.XMLDateiName)
      End If
    End If

    Return Ret

  End Function

  ''' <summary>
  ''' One confirmation entry per taken-over case: entry i of Bestaetigungen.UebernehmenderGV (new
  ''' number) pairs with entry i of AbgebenderGV (old number), each split by ZerlegeDRNr. An empty list
  ''' writes a message with no entries.
  ''' </summary>
  Public Function CreateNachricht2500002(Parameter As XJustizParameterGVZ, Optional ByVal Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht2500002

    Dim Kopf As TypeGDSNachrichtenkopf
    Dim UEB As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
    Dim UBs As List(Of nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung) = New List(Of nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung)
    Dim Instanzen As List(Of TypeGDSInstanzdaten) = New List(Of TypeGDSInstanzdaten)
    Dim Nachr As nachrichtgvzuebernahmebestaetigung2500002

    Dim Ret As XJustizResult = New XJustizResult
    Ret.Okay = False

    Dim AZ As GVZAZ

    If CheckParams(Parameter, Ret, "N2500002") Then
      Nachr = New nachrichtgvzuebernahmebestaetigung2500002
      If (Not Nachr Is Nothing) Then
        Kopf = CreateKopf(XJUSTIZVERSION, Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing, Nothing)
        Ret.KennungIntern = Kopf.absender.eigeneNachrichtenID
        Instanzen.Add(CreateInstanzdaten(Parameter.Betreff))
        ' Bestaetigungen must be set, and AbgebenderGV must have at least as many entries as
        ' UebernehmenderGV, because each index i is read from both lists. Any extra AbgebenderGV
        ' entries are ignored.
        For i As Integer = 0 To Parameter.Bestaetigungen.UebernehmenderGV.Count - 1
          UEB = New nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung With {
            .azabgebenderGV = New nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV,
            .azuebernehmenderGV = New nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV}

          With Parameter.Bestaetigungen.AbgebenderGV(i)
            ' The number is joined with the last two characters of DRJahr and then split again by
            ' ZerlegeDRNr. For example, DRNummer "123" with a DRJahr ending in "45" gives "12345",
            ' which splits into Nummer "123" and Jahrgang "45".
            AZ = ZerlegeDRNr(.DRNummer & Right(.DRJahr, 2))
          End With
          UEB.azabgebenderGV.drregister = AZ.Register
          UEB.azabgebenderGV.drjahrgang = AZ.Jahrgang
          UEB.azabgebenderGV.drnummer = AZ.Nummer

          With Parameter.Bestaetigungen.UebernehmenderGV(i)
            ' Same split for the taking-over side, so both references always get Register "2".
            AZ = ZerlegeDRNr(.DRNummer & Right(.DRJahr, 2))
          End With
          UEB.azuebernehmenderGV.drregister = AZ.Register
          UEB.azuebernehmenderGV.drjahrgang = AZ.Jahrgang
          UEB.azuebernehmenderGV.drnummer = AZ.Nummer

          UBs.Add(UEB)
        Next
        Nachr.nachrichtenkopf = Kopf
        ' This message sets no grunddaten; the confirmations go into fachdaten instead.
        Nachr.fachdaten = UBs.ToArray
        Nachr.SaveToFile(Ret.XMLDateiName)
        Kopf = Nothing
        Instanzen = Nothing
        Nachr = Nothing
        ' As elsewhere, Okay reflects only whether N2500002.xml exists after saving.
        Ret.Okay = clsRtm.Exist(Ret.XMLDateiName)
      End If
    End If

    Return Ret

  End Function

  ''' <summary>
  ''' Message 2600003 (enforcement order), built as 0900003: header, one instance record from
  ''' Betreff, then save and check the file N2600003.xml.
  ''' </summary>
  Public Function CreateNachricht2600003(Parameter As XJustizParameterGVZ, Optional ByVal Args As Dictionary(Of String, Object) = Nothing) As XJustizResult Implements IXJustizNachrichten.CreateNachricht2600003

    Dim Kopf As TypeGDSNachrichtenkopf
    Dim Instanzen As List(Of TypeGDSInstanzdaten) = New List(Of TypeGDSInstanzdaten)
    Dim Nachr As nachrichtzvstrvollstreckungsauftrag2600003
    Dim Ret As XJustizResult = New XJustizResult
    Ret.Okay = False
    If CheckParams(Parameter, Ret, "N2600003") Then
      Nachr = New nachrichtzvstrvollstreckungsauftrag2600003
      Kopf = CreateKopf(XJUSTIZVERSION, Nothing, CreateEmpfName(Parameter.Empfaenger), Nothing, Nothing)
      Ret.KennungIntern = Kopf.absender.eigeneNachrichtenID
      Instanzen.Add(CreateInstanzdaten(Parameter.Betreff))
      Nachr.nachrichtenkopf = Kopf
      ' The base data are assigned inline, holding the single instance record built from Betreff.
      Nachr.grunddaten = New TypeGDSGrunddaten With {.verfahrensdaten = New TypeGDSGrunddatenVerfahrensdaten With {.instanzdaten = Instanzen.ToArray}}
      Nachr.SaveToFile(Ret.XMLDateiName)
      ' Okay is True only if N2600003.xml exists, since CheckParams removed any earlier copy.
      Ret.Okay = clsRtm.Exist(Ret.XMLDateiName)
    End If
    Return Ret
  End Function

  ''' <summary>
  ''' Holds the three parts of a register number as ZerlegeDRNr splits it. All three are strings, so
  ''' leading zeros are kept.
  ''' </summary>
  Private Class GVZAZ
    Friend Register As String
    Friend Jahrgang As String
    Friend Nummer As String
  End Class

  ''' <summary>
  ''' Splits a combined number whose last two characters are the Jahrgang; everything before them
  ''' becomes the Nummer, and Register is always "2". With two or fewer characters Nummer stays
  ''' Nothing, so "7" gives Jahrgang "7" and no Nummer.
  ''' </summary>
  Private Function ZerlegeDRNr(DRNr As String) As GVZAZ

    Dim Ret As GVZAZ = New GVZAZ With {.Register = "2", .Jahrgang = Right(DRNr, 2)}
    If Len(DRNr) > 2 Then
      Ret.Nummer = Left(DRNr, Len(DRNr) - 2)
    End If
    Return Ret

  End Function

  ''' <summary>
  ''' This class does no reading itself. Each Read method creates a new
  ''' XJustiz351.XJustizNachrichten and returns its result unchanged, so the parsing rules are in
  ''' that class.
  ''' </summary>
  Public Function ReadNachricht1500001(Parameter As XJustizParameter,
                                       Optional Args As Dictionary(Of String, Object) = Nothing) _
    As XJustizResult _
    Implements IXJustizNachrichten.ReadNachricht1500001

    Return New XJustiz351.XJustizNachrichten().ReadNachricht1500001(Parameter, Args)
  End Function

  Public Function ReadNachricht1500002(Parameter As XJustizParameter,
                                       Optional Args As Dictionary(Of String, Object) = Nothing) _
    As XJustizResult _
    Implements IXJustizNachrichten.ReadNachricht1500002

    Return New XJustiz351.XJustizNachrichten().ReadNachricht1500002(Parameter, Args)
  End Function

  Public Function ReadNachricht1500003(Parameter As XJustizParameter,
                                       Optional Args As Dictionary(Of String, Object) = Nothing) _
    As XJustizResult _
    Implements IXJustizNachrichten.ReadNachricht1500003

    Return New XJustiz351.XJustizNachrichten().ReadNachricht1500003(Parameter, Args)
  End Function

  Public Function ReadNachricht1500005(Parameter As XJustizParameter,
                                       Optional Args As Dictionary(Of String, Object) = Nothing) _
    As XJustizResult _
    Implements IXJustizNachrichten.ReadNachricht1500005

    Return New XJustiz351.XJustizNachrichten().ReadNachricht1500005(Parameter, Args)
  End Function

  Public Function ReadNachricht1500006(Parameter As XJustizParameter,
                                       Optional Args As Dictionary(Of String, Object) = Nothing) _
    As XJustizResult _
    Implements IXJustizNachrichten.ReadNachricht1500006

    Return New XJustiz351.XJustizNachrichten().ReadNachricht1500006(Parameter, Args)
  End Function

  Public Function ReadNachricht1500007(Parameter As XJustizParameter,
                                       Optional Args As Dictionary(Of String, Object) = Nothing) _
    As XJustizResult _
    Implements IXJustizNachrichten.ReadNachricht1500007

    Return New XJustiz351.XJustizNachrichten().ReadNachricht1500007(Parameter, Args)
  End Function

  ''' <summary>
  ''' The GVZ reads return XJustizResultGVZ and are delegated in the same way.
  ''' </summary>
  Public Function ReadNachricht2500001(Parameter As XJustizParameterGVZ,
                                       Optional Args As Dictionary(Of String, Object) = Nothing) _
    As XJustizResultGVZ _
    Implements IXJustizNachrichten.ReadNachricht2500001

    Return New XJustiz351.XJustizNachrichten().ReadNachricht2500001(Parameter, Args)
  End Function

  Public Function ReadNachricht2500002(Parameter As XJustizParameterGVZ,
                                       Optional Args As Dictionary(Of String, Object) = Nothing) _
    As XJustizResultGVZ _
    Implements IXJustizNachrichten.ReadNachricht2500002

    Return New XJustiz351.XJustizNachrichten().ReadNachricht2500002(Parameter, Args)
  End Function

  Public Function ReadNachricht2600003(Parameter As XJustizParameterGVZ,
                                       Optional Args As Dictionary(Of String, Object) = Nothing) _
    As XJustizResultGVZ _
    Implements IXJustizNachrichten.ReadNachricht2600003

    Return New XJustiz351.XJustizNachrichten().ReadNachricht2600003(Parameter, Args)
  End Function
End Class
