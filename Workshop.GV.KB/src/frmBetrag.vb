' A cash-count dialog: the user types a quantity for each banknote and coin value, and the total
' is recalculated on every keystroke through Rechnen, which reads Summe. Go fills the counts from
' Args before showing the form. OK returns the total together with the counts, using the same CStr
' keys, so a caller can pass them back in on the next call.
Imports Workshop.WSRtmNet

''' <summary>
''' Kassenzählung für den Kassensturz: je Schein und Münze die Anzahl, daraus die Summe. OK meldet
''' die Summe mit Ready, die Eingaben gehen als Args mit ("500" = Anzahl der 500-€-Scheine usw.),
''' so dass der nächste Aufruf mit ihnen beginnt; Abbruch meldet Cancel.
''' </summary>
Public Class frmBetrag
    Inherits WSForm

    Public Event Ready(Summe As Double, Args As Dictionary(Of String, Object))
    Public Event Cancel()

    Private ReadOnly Werte As Double() = {500, 200, 100, 50, 20, 10, 5, 2, 1, 0.5, 0.2, 0.1, 0.05, 0.02, 0.01}
    ''' <summary>
    ''' Werte must be declared first, because field initializers run in declaration order and this
    ''' bound reads Werte.Length.
    ''' </summary>
    Private ReadOnly Anzahl(Werte.Length - 1) As Editfield
    Private ReadOnly lblSumme As New Label With {.AutoSize = True}

    Public Sub New()
        Dim Zeile As Integer = clsCommon.ABSTAND
        Text = "Kassenbestand zählen"
        For i As Integer = 0 To Werte.Length - 1
            panContent.Controls.Add(New Label With {.Text = Format(Werte(i), "0.00") & " " & clsCommon.CurrName, .Location = New Point(clsCommon.ABSTAND, Zeile + 3), .AutoSize = True})
            Anzahl(i) = New Editfield With {.Typ = Declarations.eEditfieldTypen.typZIFFERN, .MaxLength = 5, .Location = New Point(120, Zeile), .Width = 60, .TitleWidth = 0}
            AddHandler Anzahl(i).TextChanged, AddressOf Rechnen
            panContent.Controls.Add(Anzahl(i))
            ' Each denomination row sits 26 pixels below the previous one.
            Zeile += 26
        Next
        lblSumme.Location = New Point(clsCommon.ABSTAND, Zeile + 6)
        panContent.Controls.Add(lblSumme)
        ChangeButton(1, "#1", "Abbruch")
    End Sub

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        ' Die Eingaben des letzten Aufrufs kommen als Args zurück.
        If GoParams.Args IsNot Nothing Then
            For i As Integer = 0 To Werte.Length - 1
                If GoParams.Args.ContainsKey(CStr(Werte(i))) Then Anzahl(i).Text = CStr(GoParams.Args(CStr(Werte(i))))
            Next
        End If
        ' Called directly so the total label is filled even when Args supplied no counts.
        Rechnen(Nothing, Nothing)
        Return MyBase.Go(GoParams)
    End Function

    Public ReadOnly Property Summe As Double
        Get
            For i As Integer = 0 To Werte.Length - 1
                ' For example, 3 twenties and 4 five-cent coins give 60 + 0.20 = 60.20. Rounding
                ' to 2 digits then strips floating-point residue.
                Summe += clsRtm.IntVal(Anzahl(i).Text) * Werte(i)
            Next
            Return Math.Round(Summe, 2)
        End Get
    End Property

    Private Sub Rechnen(sender As Object, e As EventArgs)
        lblSumme.Text = "Summe: " & clsRtm.WSStr(Summe, clsCommon.Curr_Digits, True, False) & " " & clsCommon.CurrName
    End Sub

    Private Sub frmBetrag_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        Select Case e.ID
            Case 0
                Dim Args As New Dictionary(Of String, Object)
                For i As Integer = 0 To Werte.Length - 1
                    ' The raw field text is stored, so Go can restore it verbatim.
                    Args(CStr(Werte(i))) = Anzahl(i).Text
                Next
                RaiseEvent Ready(Summe, Args)
            Case 1
                RaiseEvent Cancel()
        End Select
        ' Runs after any command ID, not only 0 and 1.
        Me.Hide()
    End Sub
End Class
