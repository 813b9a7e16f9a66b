' Shows a one-step assistant dialog of balances, one field per eSaldenformFelder value. On the
' first Go it runs the calculation of the assigned Akte and passes itself, so the calculation can
' write its results through the FeldInhalt indexer. Akte and Berechnung, plus Drucker when
' printing, must be set before Go.
Option Explicit On
Imports Workshop.WSRtmNet

Public Class clsSaldenform
    Inherits WSClass

    ''' <summary>
    ''' Splitting on "|" gives 11 captions, one for each field index 0 to Max = 10; the empty one
    ''' belongs to the separator.
    ''' </summary>
    Private Const FelderCaptions As String = "berechnet bis||Kosten zinsfrei|Kosten verzinslich|Zinsen für Kosten|Hauptsache|Zinsen Hauptsache|Gesamtforderung|Überzahlung / Fehlbuchung|Tageszins|monatl. Säumniszuschlag"
    Public Enum eSaldenformFelder
        Min = 0
        BerechnetBis = 0
        Trennstrich
        KostenZinsfrei
        KostenVerzinslich
        ZinsenFuerKosten
        Hauptsache
        ZinsenHauptsache
        Gesamtforderung
        UeberzahlungFehlbuchung
        Tageszins
        MonatlSaeumniszuschlag
        Max = MonatlSaeumniszuschlag
    End Enum

    Private WithEvents Saldenform As frmWSAssistent
    Private mBerechnung As FordEnums.eRechnen
    Private mDrucker As Druck

    Private SchonGerechnet As Boolean
    Private BerechnungGestartet As Boolean

    Private mAkte As clsFordAkte
    Private mDialogData As AssDataExt()

    Property Akte As clsFordAkte
        Set(value As clsFordAkte)
            mAkte = value
        End Set
        Get
            Return mAkte
        End Get
    End Property


    Property Berechnung() As FordEnums.eRechnen
        Set(ByVal value As FordEnums.eRechnen)
            mBerechnung = value
        End Set
        Get
            Return mBerechnung
        End Get
    End Property

    WriteOnly Property Drucker As Druck
        Set(value As Druck)
            mDrucker = value
        End Set
    End Property

    ''' <summary>
    ''' Field indices from Trennstrich upward are shifted by one into the form's Text slots, e.g.
    ''' Hauptsache (5) maps to Text(6). Saldenform is created only in Go, so this indexer needs Go
    ''' to have run first.
    ''' </summary>
    Default Property FeldInhalt(Index As Integer) As String
        Set(ByVal value As String)
            If Index >= eSaldenformFelder.Trennstrich Then
                Index = Index + 1
            End If
            Saldenform.Text(Index) = value
        End Set
        Get
            If Index >= eSaldenformFelder.Trennstrich Then
                Index = Index + 1
            End If
            Return Saldenform.Text(Index)
        End Get
    End Property

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim i As Integer
        Dim TempArray As String() = Split(FelderCaptions, "|")

        Call MyBase.Go(GoParams)
        ' The dialog is built and the calculation run only once per instance; later calls only
        ' return OK.
        If Not SchonGerechnet Then
            SchonGerechnet = True
            ReDim mDialogData(eSaldenformFelder.Max)
            For i = 0 To eSaldenformFelder.Max
                mDialogData(i) = New AssDataExt
                mDialogData(i).Caption = TempArray(i)
                ' Field 1 is the separator and gets a line. Every other field is a
                ' numeric edit with 2 decimals.
                If i = 1 Then
                    With mDialogData(i)
                        .TypeOfControl = assControlType.eLine
                    End With
                Else
                    With mDialogData(i)
                        .TypeOfControl = assControlType.eEditField
                        .Decimals = 2
                        If i = 0 Then
                            .FirstControl = True
                        End If
                    End With
                End If
            Next
            Saldenform = New frmWSAssistent
            With Saldenform
                .FormCaption = "Salden in %1"
                .AnzahlSchritte = 1
                .ZeigSchritte = False
                .ZeigTitel = False
                .AutoTitleWidth = True
                .AddAssData = mDialogData
                Call .Go(New GoParams(Nothing, , , Me))
            End With
            ' BerechnungGestartet is True only while the selected calculation runs; Berechnung
            ' values other than the two cases below run nothing.
            BerechnungGestartet = True
            Select Case mBerechnung
                Case FordEnums.eRechnen.NurRechnen
                    Akte.clsFord.Ford_NurRechnen(True, Me)

                Case FordEnums.eRechnen.RechnenUndDrucken
                    Akte.clsFord.Ford_Rechnen(mDrucker, FordEnums.eRechnen.RechnenUndDrucken, Me)
                    ' When the calculation reports Abbrechen, the printer reference is released.
                    If Akte.clsFord.Abbrechen Then
                        mDrucker = Nothing
                    End If

            End Select
            BerechnungGestartet = False

        End If
        ' OK is returned in every case, including a cancelled calculation.
        Return System.Windows.Forms.DialogResult.OK
    End Function

End Class
