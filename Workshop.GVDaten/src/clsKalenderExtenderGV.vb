' Supplies the calendar with display data for one appointment record: title and text for month and
' day views, colors and icons chosen by Kennzeichen, a context menu with its command, and DRNr
' validation. Extension hands out a fresh instance per appointment; once Record is assigned, the
' properties read that record's fields and return defaults while none is set. Colors and icons
' come from the KalenderColors table, which is seeded with defaults when empty, and the matched
' row is cached per instance.
Imports Workshop.WSRtmNet

''' <summary>
''' Beschreibung der Eigenschaften, die den Termin im Kalender färben sollen.
''' </summary>
Public Class clsKalenderExtenderGV
    Implements iKalenderExtender, iKalenderExtension
    ''' <summary>
    ''' Two fillers ending KalenderFeld(1) select the day-view prefix from field 11, and eight
    ''' fillers make RecordChecker treat that field as unset.
    ''' </summary>
    Private Const KALENDERFILLER = "+"

    Private mRec As clsWSRecord

    ''' <summary>
    ''' Holds the uppercased Kennzeichen of the last matched color row and that row, which
    ''' FindKalenderColors reuses while the Kennzeichen stays the same.
    ''' </summary>
    Private mLastKZ As String
    Private mLastColors() As String

    ''' <summary>
    ''' Without a record the getter returns Nothing and the setter does nothing; Kennzeichen below
    ''' behaves the same way.
    ''' </summary>
    Public Property Wer As String
        Get
            If mRec IsNot Nothing Then Return mRec.Fields(fTerminWer)
            Return Nothing
        End Get
        Set(value As String)
            If mRec IsNot Nothing Then mRec.Fields(fTerminWer) = value
        End Set
    End Property
    Public Property Kennzeichen As String
        Get
            If mRec IsNot Nothing Then Return mRec.Fields(fTerminKZ)
            Return Nothing
        End Get
        Set(value As String)
            If mRec IsNot Nothing Then mRec.Fields(fTerminKZ) = value
        End Set
    End Property
    ''' <summary>
    ''' Returns an empty string, not Nothing, when no record is set or fTerminDRNr is not positive.
    ''' </summary>
    Public Property DRNr As String
        Get
            Dim rueck As String = String.Empty
            If fTerminDRNr > 0 Then
                If mRec IsNot Nothing Then rueck = mRec.Fields(fTerminDRNr)
            End If
            Return rueck
        End Get
        Set(value As String)
            If fTerminDRNr > 0 Then
                If mRec IsNot Nothing Then mRec.Fields(fTerminDRNr) = value
            End If
        End Set
    End Property
    Public ReadOnly Property Akte As DRAkte
        Get
            Dim dr As String = DRNr
            If Len(dr) > 0 Then
                Return Register.Akte(eSperren.DR2, dr, False, AktenFehler.keinFehler, False)
            End If
            Return Nothing
        End Get
    End Property
#Region "Implement"
    ''' <summary>
    ''' Termin is not used; each call gives a new instance, so the record and color cache are never
    ''' shared between appointments.
    ''' </summary>
    ReadOnly Property Extension(Termin As clsTermin) As iKalenderExtension Implements iKalenderExtender.Extension
        Get
            Return New clsKalenderExtenderGV
        End Get
    End Property


    WriteOnly Property Record As clsWSRecord Implements iKalenderExtension.Record
        Set(ByVal value As clsWSRecord)
            mRec = value
        End Set
    End Property
    ''' <summary>
    ''' Liefert den Titel bzw. Text für die Anzeigen.
    ''' </summary>
    ''' <returns>Bei Typ=eKalenderAnzeigen.MonatsAnsicht: der Titel, sonst der Text</returns>
    ReadOnly Property Text(Typ As eKalenderAnzeigen, StdText As String) As String Implements iKalenderExtension.Text
        Get
            Dim s As String = String.Empty
            If mRec IsNot Nothing Then
                ' Any Typ other than the two views yields an empty string.
                Select Case Typ
                    Case eKalenderAnzeigen.MonatsAnsicht
                        'ggf. Kommentar
                        s = mRec.Fields(KalenderFeld(12))
                        'ggf. Aktenzeichen
                        If Len(s) = 0 Then s = mRec.Fields(KalenderFeld(7))
                    ' Example: with field 5 "A", Wer "B", Kennzeichen "C" and field 7 "D", the
                    ' text before conversion is "~p20~f~fA: B, C, ~p17~fD~p20~f", then a line
                    ' break, then field 12.
                    Case eKalenderAnzeigen.TagesAnsicht
                        'Einleitung
                        If Len(mRec.Fields(KalenderFeld(5))) > 0 Then
                            s = mRec.Fields(KalenderFeld(5)) & ": "
                        ElseIf Right(mRec.Fields(KalenderFeld(1)), 2) = New String(KALENDERFILLER, 2) Then
                            s = mRec.Fields(KalenderFeld(11)) & ": "
                        Else
                            s = Nothing
                        End If
                        'Wer
                        If Len(Wer) > 0 Then s &= Wer & ", "
                        'KZ
                        If Len(Kennzeichen) > 0 Then s &= Kennzeichen & ", "
                        'Aktenzeichen
                        Dim az As String = mRec.Fields(KalenderFeld(7))
                        If Len(az) > 0 Then s &= "~p17~f" & az & "~p20~f" & vbNewLine
                        'setzen
                        s = ConvertTextToRTF("~p20~f~f" & s & mRec.Fields(KalenderFeld(12)))

                End Select
            End If
            Return s
        End Get
    End Property
    ''' <summary>
    ''' Liefert den Titel bzw. Text für die Anzeigen.
    ''' </summary>
    ''' <returns>Bei Typ=eKalenderAnzeigen.MonatsAnsicht: der Titel, sonst der Text</returns>
    ReadOnly Property Title(Typ As eKalenderAnzeigen) As String Implements iKalenderExtension.Title
        Get
            ' A month title appears only when field 12 has content. In that case Text shows field
            ' 12; otherwise Text falls back to field 7 with no title, so field 7 is shown once
            ' either way.
            Dim s As String = String.Empty
            If mRec IsNot Nothing Then
                Select Case Typ
                    Case eKalenderAnzeigen.MonatsAnsicht
                        'eintragen? 
                        If Len(mRec.Fields(KalenderFeld(12))) > 0 Then
                            'Aktenzeichen
                            s = mRec.Fields(KalenderFeld(7))
                        End If

                End Select
            End If
            Return s
        End Get
    End Property

    ReadOnly Property DisplayColor(Element As eColorElement) As Drawing.Color Implements iKalenderExtension.DisplayColor
        Get
            Dim rueck As Drawing.Color = Color.White
            Dim col As String
            ' Falls back to white when the Kennzeichen is empty or has no row. The cached row is
            ' read at Element plus one. A value that IsNumeric accepts goes through IntVal and
            ' ColorFromOLE; anything else is resolved by FindColor.
            If FindKalenderColors() Then
                col = mLastColors(CInt(Element) + 1)
                If IsNumeric(col) Then rueck = ColorFromOLE(IntVal(col)) Else rueck = FindColor(col)
            End If
            Return rueck
        End Get
    End Property
    ReadOnly Property Icons As eTerminIcons Implements iKalenderExtension.Icons
        Get
            ' Without a matching row the result is the enum's zero value.
            Dim rueck As eTerminIcons = Nothing
            If FindKalenderColors() Then
                rueck = CInt(mLastColors(5))
            End If
            Return rueck
        End Get
    End Property
    ReadOnly Property [ReadOnly] As Boolean Implements iKalenderExtension.[ReadOnly]
        Get
            Return False
        End Get
    End Property

    WriteOnly Property KalenderDatum As String Implements iKalenderExtender.KalenderDatum
        Set(ByVal value As String)

        End Set
    End Property
    ReadOnly Property ContextMenu As String() Implements iKalenderExtension.ContextMenu
        Get
            Dim rueck() As String = Nothing
            ' The single entry is offered only when there is a DRNr; Command handles ID 1 by
            ' passing that DRNr to CallProgID.
            If Len(DRNr) > 0 Then
                rueck = New String() {"&Akte aufrufen"}
            End If
            Return rueck
        End Get
    End Property
#End Region
    Public Function Validate(ByVal IO As Object) As Boolean Implements iKalenderExtension.Validate
        If fTerminDRNr > 0 Then
            ' IO must be an iOM, otherwise CType throws; the field is rewritten in place and the
            ' result is True in every case.
            Dim myIO = CType(IO, iOM)
            myIO.Text(fTerminDRNr) = MachDRNr6st(myIO.Text(fTerminDRNr), False)
        End If

        Return True
    End Function


    Private Function FindKalenderColors() As Boolean
        Dim akz As String
        Dim i As Integer
        'Kalenderfarben, gecached
        If Len(Kennzeichen) > 0 Then
            ' Uppercasing makes the lookup ignore case, and a repeat of the last found key returns
            ' at once without scanning.
            akz = UCase(Kennzeichen)
            If mLastKZ = akz Then Return True
            ' Cleared before the scan so a failed lookup does not leave the old key marked as
            ' cached; the function then returns its default False.
            mLastKZ = Nothing
            With KalenderColors
                ' Defaults are added only to an empty table, so existing rows are kept. Rows are
                ' scanned from 1, and column 1 holds the key.
                If .Count <= 0 Then CreateColors()
                If .Count > 0 Then
                    For i = 1 To .Count
                        If .Item(i, 1) = akz Then
                            mLastColors = .Record(i)
                            mLastKZ = akz
                            Return True
                        End If
                    Next
                End If
            End With
        End If
    End Function
    Private Sub CreateColors()
        ' Each row follows the layout in the comment below: key, three colors given as names or a
        ' hex value, flag, icon and description.
        With KalenderColors
            .VarAdd("TP", "DarkGreen", "PaleGreen", "DarkGreen", -1, 0, "Tilgungsplan")
            .VarAdd("ZT", "DarkGreen", "PaleGreen", "DarkGreen", -1, 0, "Zahlungstermin")
            .VarAdd("VA", "Blue", "&h80FFFF", "Blue", -1, eTerminIcons.tiBriefumschlag, "Vermögensauskunft")
            .VarAdd("VH", "Brown", "LightSalmon", "FireBrick", -1, eTerminIcons.tiBlaulicht, "Verhaftung")
            .VarAdd("G", "MediumBlue", "Gold", "DeepPink", -1, eTerminIcons.tiGeburtstag, "Geburtstag")
        End With
    End Sub

    'KZ;ColorKZ;BackColorKZ;BackColorZielerinnerung;Flag;Icons;Beschreibung

    Public Sub Create(ByRef IO() As WSIO, ByRef MaxRecords As Integer, ByRef Indizes As String) Implements iKalenderExtender.Create
        ' Loads the input layout named Kalender from the database into the ByRef parameters.
        ReadCTLFromDB("Kalender", IO, MaxRecords, Indizes)
    End Sub
    ''' <summary>
    ''' Default-Implementierung, die KalenderFeld-Definition NICHT benötigt.
    ''' </summary>
    Public Function RecordChecker(R As clsWSRecord, Extent As String) As Boolean Implements iKalenderExtender.RecordChecker
        Dim rueck As Boolean
        ' Without KalenderFeld bound, every record is rejected. Otherwise a record is kept when
        ' field 1 differs from eight fillers or field 7 or field 5 has content. For example,
        ' "++++++++" with fields 5 and 7 empty returns False.
        If IsBound(KalenderFeld) Then
            If R.Fields(KalenderFeld(1)) <> New String(KALENDERFILLER, 8) Then rueck = True
            If Len(R.Fields(KalenderFeld(7))) > 0 Then rueck = True
            If Len(R.Fields(KalenderFeld(5))) > 0 Then rueck = True
        End If
        Return rueck
    End Function
    ''' <summary>
    ''' Default-Implementierung, die KalenderFeld-Definition NICHT benötigt.
    ''' </summary>
    Public Function Edit(ByVal Termin As clsTermin) As Boolean Implements iKalenderExtender.Edit

        Return False
    End Function

    Public Function Command(ByVal ID As Integer) As Boolean Implements iKalenderExtension.Command
        Select Case ID
            Case 1
                Return CallProgID(91221, "/DRNr:" & DRNr)
        End Select
    End Function

    Public Function [Object](ByRef ObjType As String) As Object Implements iKalenderExtension.[Object]
        ' The name is matched case-insensitively. Unlike the Akte property, this calls
        ' Register.Akte even for an empty DRNr; other names return Nothing.
        Select Case UCase(ObjType)
            Case "AKTE"
                Return Register.Akte(eSperren.DR2, DRNr, False, AktenFehler.keinFehler, False)
        End Select
    End Function
End Class
