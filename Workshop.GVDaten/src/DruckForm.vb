' Turns the enforcement titles of a DRAkte into marked-up text, converts it with
' clsRtm.ConvertTextToRTF and places it through Druck.PrintRTF. MacheTitel first gathers fixed
' notes in Daalles, then adds titles one group at a time, test-placing each growing text and
' keeping it only when PrintRTF accepts it. Titles that do not fit are summed up in one closing
' line before the final block is printed.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet
Partial Public Module DruckForm

    ''' <summary>
    ''' Module-level flag; MacheTitel clears it before returning.
    ''' </summary>
    Dim mErstelleTitel As Boolean

    ''' <summary>
    ''' Reads none of its parameters: it shows a message box through clsRtm.WSMsgBox and returns
    ''' True.
    ''' </summary>
    Function Makeform(ByRef A As String, Optional Akte As DRAkte = Nothing, Optional ByRef VarCollection As Collection = Nothing, Optional Automatik As Boolean = False) As Boolean

        Dim Ok As Boolean = True

        Call clsRtm.WSMsgBox("Makeform muss noch gemacht werden!")
        Makeform = Ok

    End Function

    ''' <summary>
    ''' The result is a vertical position below the printed block, or with Testdruck the height from
    ''' the last trial placement; if Akte is Nothing or has no titles, only empty text reaches
    ''' PrintRTF.
    ''' </summary>
    Public Function MacheTitel(Drucker As Druck,
                               ByVal Startzeile As Double,
                               ByVal Startspalte As Double,
                               ByVal Akte As DRAkte,
                               ByVal Titelplatz As Double,
                               Optional Istfuerdos As Boolean = False,
                               Optional ByVal Schriftgross As Boolean = False,
                               Optional Fuerzustellung As Boolean = False,
                               Optional Ohnezustelldatum As Boolean = False,
                               Optional DruckeCaption As Boolean = False,
                               Optional Testdruck As Boolean = False) As Double

        Dim Breite As Double
        Dim S As String, Ss As String, S1 As String, S2 As String, S3 As String
        Dim I As Integer
        Dim Ende As String = String.Empty, wieviel As Integer
        Dim Ergaenze As Boolean
        Dim Voll As Boolean
        Dim Istarbeitskopie As Boolean
        Dim kleiner As Integer
        Dim ErstZual As Integer, s0 As String = String.Empty
        Dim Brief As String
        Dim Platz As Double
        Dim Hoehe As Double, Number As Integer
        Dim Daalles As String = String.Empty

        If (Akte IsNot Nothing) Then
            If (Not Drucker Is Nothing) Then
                wieviel = Akte.Titel.Count
                If (wieviel > 0) Then
                    ' A large font uses a fixed width of 180 and kleiner 12. Otherwise the block
                    ' runs to 203, or to 413 when Startspalte is past 209, capped at 90:
                    ' Startspalte 150 gives 53, and Startspalte 20 gives 183, capped to 90.
                    If Schriftgross Then
                        kleiner = 12
                        Breite = 180
                    Else
                        kleiner = 8
                        If (Startspalte > 209) Then
                            Breite = 413 - Startspalte
                        Else
                            Breite = 203 - Startspalte
                        End If
                        If Breite > 90 Then Breite = 90
                    End If
                    Platz = Titelplatz
                    Daalles = Nothing
                    Ss = Akte.WeitereAZ
                    ' Daalles holds the notes printed after the title list; concatenating onto
                    ' Nothing starts it as an empty string.
                    If (Len(Ss) > 0) Then Daalles = Ss & vbCrLf
                    ' The § 758a ZPO and HB/HL lines are added only when Istfuerdos is set, and
                    ' each date or AZ part appears only when it is non-empty.
                    If (Istfuerdos) Then
                        Ss = Akte.Par758AG
                        If (Len(Ss) > 0) Then
                            Daalles = Daalles & vbCrLf & "~fBeschluss gemäß § 758a ZPO~f des AG " & Ss
                            Ss = Akte.Par758Datum
                            If (Len(Ss) > 0) Then
                                S = "vom " & clsCommon.DateTo8(Ss)
                                Ss = Akte.Par758AZ
                                If (Len(Ss) > 0) Then S = S & " AZ: " & Ss
                                S = S & " liegt vor"
                                Daalles = Daalles & " " & S
                            End If
                            Daalles = Daalles & vbCrLf
                        End If
                        Ss = Akte.HBAG
                        If (Len(Ss) > 0) Then
                            S = "~fHB/HL~f des AG " & Ss
                            Ss = Akte.HBDatum
                            If (Len(Ss) > 0) Then S = S & " vom " & clsCommon.DateTo8(Ss)
                            Ss = Akte.HBAZ
                            If (Len(Ss) > 0) Then S = S & " AZ: " & Ss
                            Daalles = Daalles & S & vbCrLf
                        End If
                    End If
                    ' Ende accumulates the accepted title text; with DruckeCaption it begins with
                    ' a heading line.
                    If (DruckeCaption) Then Ende = "~fSchuldtitel~f" & vbCrLf
                    For I = 1 To Akte.Titel.Count
                        Dim A As clsEinTitel = Akte.Titel(I)
                        Istarbeitskopie = True
                        Ergaenze = False
                        S = Nothing
                        ' ' m.H.d.G.' is added only to a title named Vollstreckungsbescheid (any
                        ' case), for Fuerzustellung prints in register DR2 with
                        ' MitHinweisenDesGerichts on.
                        If Fuerzustellung Then
                            If (Akte.Register = Enums.eSperren.DR2) Then
                                If (Allgemein.Schalter.MitHinweisenDesGerichts) Then
                                    If (UCase(A.Name) = "VOLLSTRECKUNGSBESCHEID") Then
                                        S = " m.H.d.G."
                                    End If
                                End If
                            End If
                        End If
                        s0 = s0 & "~f" & A.Name & S & "~f "
                        ' On a match of court, date, AZ and Zustelldatum with the next title, this
                        ' title jumps to Weiter and its name stays in s0. Two equal titles
                        ' therefore give s0 = '~fName1~f ~fName2~f ' under one court line.
                        If (I + 1 <= Akte.Titel.Count) Then
                            S = UCase(A.Gericht & A.Datum & A.AZ) & A.Zustelldatum
                            Dim B As clsEinTitel = Akte.Titel(I + 1)
                            S1 = UCase(B.Gericht & B.Datum & B.AZ) & B.Zustelldatum
                            B = Nothing
                            If S = S1 Then Istarbeitskopie = False
                        End If
                        If Not Istarbeitskopie Then GoTo Weiter
                        ' If S is non-empty after MachGericht, it is placed before the court name.
                        MachGericht(Akte, Ss, S, 1)
                        Brief = Nothing
                        If (Len(S) > 0) Then
                            Brief = Brief & S & " " & A.Gericht
                        Else
                            Brief = Brief & A.Gericht
                        End If
                        Ss = A.Datum
                        ' Date, AZ and service note are only written when the title has a date.
                        If (Len(Ss) > 0) Then
                            If (Len(Brief) <> 0) Then Brief = Brief & " "
                            Brief = Brief & "vom " & clsCommon.DateTo8(Ss)
                            Ss = A.AZ
                            If (Len(Ss) > 0) Then Brief = Brief & "  AZ: " & Ss
                            If (Not Ohnezustelldatum) Then
                                Ss = A.Zustelldatum
                                ' A note appears when Zustelldatum is numerically above zero or
                                ' Zustellen is set. Without a date it reads 'heute ... zugestellt
                                ' -zuzustellen versucht-', and it names the Schuldner-Vertreter
                                ' when the representative has a name.
                                If (Val(Ss) > 0 OrElse A.Zustellen) Then
                                    S = " an Schuldner"
                                    S1 = " zugestellt"
                                    S2 = Nothing
                                    With Akte.SchVertreter
                                        If (Len(.Name1) + Len(.Name2)) > 0 Then S = S & "-Vertreter"
                                    End With
                                    If (Len(Ss) > 0) Then
                                        S3 = "am " & clsCommon.DateTo8(Ss)
                                    Else
                                        S3 = "heute "
                                        S2 = " -zuzustellen versucht-"
                                    End If
                                    Brief = Brief & " " & S3 & S & S1 & S2
                                End If
                            End If
                        End If
                        Brief = Brief & vbCrLf
                        Hoehe = Platz
                        ' Each later group is separated by two ~p codes, whose two-digit values
                        ' come from 360 and 120 divided by kleiner: kleiner 8 gives 145 and 115,
                        ' so '45' and '15'.
                        Dim NeuEnde As String = Ende & If(ErstZual > 0, "~p" & Right(360 \ kleiner + 100, 2) & vbCrLf & "~p" & Right(120 \ kleiner + 100, 2), String.Empty) & s0 & Brief
                        ' This is a trial placement with unscaled coordinates, and Number is fed
                        ' back into the next call.
                        Number = Drucker.PrintRTF(clsRtm.ConvertTextToRTF(NeuEnde & Daalles), Startspalte, Startzeile, Breite, Hoehe, Number)
                        ' The loop stops without taking this group when the result is
                        ' non-negative, or when less than 4.5 of space remains while more titles
                        ' follow. Otherwise Ende takes the trial text and ErstZual records the
                        ' last title now included.
                        If (Number >= 0) Then
                            Voll = True
                        ElseIf (I < wieviel) AndAlso Platz - Hoehe < 4.5 Then
                            Voll = True
                        Else
                            Ende = NeuEnde
                            ErstZual = I
                        End If
                        ' Cleared so the next group starts a fresh list of names.
                        s0 = Nothing
Weiter:
                        A = Nothing
                        If (Voll) Then Exit For
                    Next I
                    ' Titles after ErstZual are counted in one line, singular for exactly one:
                    ' with 5 titles and 3 placed it reads 'und 2 weitere Titel'.
                    If (ErstZual < Akte.Titel.Count) Then
                        If Akte.Titel.Count - ErstZual = 1 Then S = "r" Else S = Nothing
                        Ende = Ende & "~p" & Right(360 \ kleiner + 100, 2) & vbCrLf & "~p" & Right(120 \ kleiner + 100, 2) & "~fund " & CStr(Akte.Titel.Count - ErstZual) & " weitere" & S & " Titel~f" & vbCrLf
                    End If
                End If
            End If
        End If
        If (Testdruck) Then
            MacheTitel = Hoehe
        Else
            ' Unlike in the trial calls, the coordinates are scaled by FaktorMMTwips and Hoehe is
            ' reset to the full space. The return is Startzeile plus that height.
            Hoehe = Platz
            Number = Drucker.PrintRTF(Workshop.WSRtmNet.clsRtm.ConvertTextToRTF(Ende & Daalles), Startspalte * FaktorMMTwips, Startzeile * FaktorMMTwips, Breite, Hoehe, Number, True, True)
            MacheTitel = (Startzeile + Hoehe)
        End If
        mErstelleTitel = False

    End Function


End Module
