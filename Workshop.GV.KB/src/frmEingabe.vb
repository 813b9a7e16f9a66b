' Modal dialog for entering an amount, with an optional DR number and note. The caller sets
' DREingabe, DRNr, Restbetrag, OhneRestBetrag, Vermerk and the caption properties before showing
' it. Load copies these values into the controls. The OK command checks the input and writes it
' back into the fields that OK, Betrag, DRNr, Vermerk and KB1Nr return. The "Geld aus KB-I"
' command reads KB-I rows for DRNr, lets the user pick one when there are several, and then limits
' the amount to that row's value. The form hides instead of closing, so the caller can still read
' its properties.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten

Public Class frmEingabe
    Inherits WSForm

    Private mDREingabe As Boolean
    Private mDRNr As String
    Private mBetrag As Double
    Private mRestBetrag As Double
    Private mOhneRestBetrag As Boolean
    Private mOK As Boolean
    Private mLabelZuDRNr As String
    Private mLabelRest As String
    Private mVermerk As String
    Private mKB1Entnahme As Boolean
    Private mKB1Index As Integer
    Private mKB1Nr As Integer
    Private mBetragAusKBI As Double
    ''' <summary>
    ''' Filled by LeseKB1Dat and indexed as (column, row): column 0 holds the KB number and column 2
    ''' the remaining amount.
    ''' </summary>
    Private RestKB1(,) As String

    Private Enum myButtons
        bntOK
        btnAbbruch
        ''' <summary>
        ''' These IDs match the literal cases 0, 1 and 3 in frmEingabe_CommandClick, so renumbering
        ''' them breaks the dispatch.
        ''' </summary>
        btnKBI = 3
        btnTabelleDrucken = 8
        btnTabelleSuchen
    End Enum

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ChangeButton(myButtons.btnAbbruch, "#1", "Abbruch")
        AddCommand(CInt(myButtons.btnKBI), "Geld aus KB-&1", "Geld aus dem KB-I entnehmen")
    End Sub

    Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As System.Windows.Forms.DialogResult
        MyBase.Go(GoParams)
        ' Returns OK whether the user confirmed or cancelled, so callers must check the OK
        ' property instead.
        Return DialogResult.OK
    End Function

    Private Sub Adjust()
        ' Stacks the controls vertically. Each row starts Zeile + ABSTAND below the last one,
        ' where Zeile = label height + ABSTAND. For a label of height h, that is a step of h +
        ' 2*ABSTAND.
        Dim wsPosition As Point = New Point(clsCommon.ABSTAND, clsCommon.ABSTAND)
        Dim Zeile As Integer
        lblZuDRNr.Location = wsPosition
        Zeile = lblZuDRNr.Height + clsCommon.ABSTAND
        lblZuDRNr.Width = (panContent.ClientRectangle.Width - 2 * clsCommon.ABSTAND)
        wsPosition.Y = wsPosition.Y + Zeile + clsCommon.ABSTAND
        lblRest.Location = wsPosition
        lblRest.Width = lblZuDRNr.Width
        wsPosition.Y = wsPosition.Y + Zeile + clsCommon.ABSTAND
        wsDRNr.Location = wsPosition
        wsPosition.Y = wsPosition.Y + Zeile + clsCommon.ABSTAND
        wsBetrag.Location = wsPosition
        wsPosition.Y = wsPosition.Y + Zeile + clsCommon.ABSTAND
        wsVermerk.Location = wsPosition
        wsVermerk.Width = (panContent.ClientRectangle.Width - 2 * clsCommon.ABSTAND)
        wsVermerk.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
    End Sub

    Private Sub frmEingabe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FRMRELEASE = "1.00"
        FRMDATE = "27.11.2018"
        FRMERSTELLTVON = "Max Mustermann"

        Me.MinimumSize = New Size(450, 200)
        ' Resets any KB-I choice made during an earlier showing of this form instance.
        mKB1Index = -1
        mKB1Entnahme = False
        lblZuDRNr.Text = mLabelZuDRNr
        lblRest.Text = mLabelRest
        If Not mDREingabe Then
            wsDRNr.Visible = False
            lblRest.Visible = True
            ' Unless OhneRestBetrag is set, this overwrites the caller's CaptionLblRest text with
            ' the formatted remaining amount.
            If Not mOhneRestBetrag Then lblRest.Text = "Restbetrag: " & WSStr(mRestBetrag, 2)
        Else
            wsDRNr.Visible = True
            WSSetFocus(wsDRNr)
            wsDRNr.Text = mDRNr
            lblRest.Visible = False
        End If

        ' The amount is pre-filled only when there is a positive remaining amount. Otherwise the
        ' field keeps its current text.
        If mRestBetrag > 0.0R Then
            wsBetrag.Text = WSStr(mRestBetrag, clsCommon.Curr_Digits)
        End If
        ' The note field is shown only when a note was passed in. Otherwise its visibility is left
        ' as the designer set it.
        If Len(mVermerk) > 0 Then
            wsVermerk.Visible = True
            wsVermerk.Text = mVermerk
        End If

        WSSetFocus(wsBetrag)
    End Sub

    Public ReadOnly Property KB1Nr As Integer
        Get
            If mKB1Entnahme Then
                Return mKB1Nr
            End If
            ' -1 means that no KB-I withdrawal was chosen.
            Return -1
        End Get
    End Property

    Public ReadOnly Property KB1Entnahme As Boolean
        Get
            Return mKB1Entnahme
        End Get
    End Property

    Public WriteOnly Property CaptionLblRest As String
        Set(value As String)
            mLabelRest = value
        End Set
    End Property

    Public WriteOnly Property CaptionLblZuDRNR As String
        Set(value As String)
            mLabelZuDRNr = value
        End Set
    End Property

    Public ReadOnly Property OK As Boolean
        Get
            Return mOK
        End Get
    End Property

    Public Property OhneRestBetrag As Boolean
        Get
            Return mOhneRestBetrag
        End Get
        Set(value As Boolean)
            mOhneRestBetrag = value
        End Set
    End Property

    Public Property Restbetrag() As Double
        Get
            Return mRestBetrag
        End Get
        Set(ByVal Value As Double)
            mRestBetrag = Value
        End Set
    End Property

    Public Property Vermerk() As String
        Get
            Return mVermerk
        End Get
        Set(ByVal Value As String)
            mVermerk = Value
        End Set
    End Property

    Public Property Betrag() As Double
        Get
            Return mBetrag
        End Get
        Set(ByVal Value As Double)
            mBetrag = Value
        End Set
    End Property

    Public Property DRNr() As String
        Get
            Return mDRNr
        End Get
        Set(ByVal Value As String)
            mDRNr = Value
        End Set
    End Property

    Public Property DREingabe() As Boolean
        Get
            Return mDREingabe
        End Get
        Set(ByVal Value As Boolean)
            mDREingabe = Value
        End Set
    End Property

    Private Sub HoleGeldAusKBI()
        mKB1Entnahme = False
        mKB1Index = -1
        ' Looks up the DRNr value set by the caller, not the current text of wsDRNr.
        If Len(DRNr) > 0 Then
            ' The result is the number of rows found. With one row, that row is used directly.
            ' With several, the user picks one. With zero or fewer, mKB1Index stays -1 and nothing
            ' is taken.
            Select Case GVDaten.Allgemein.LeseKB1Dat(DRNr, RestKB1, Nothing)
                Case 1
                    mKB1Index = 0

                Case Is > 1 'alle Datensätze für ausgewählte DRNr anzeigen und Auswahl abwarten
                    ShowTabelle()
            End Select

            mKB1Entnahme = (mKB1Index > -1)
            If mKB1Entnahme Then
                mKB1Nr = IntVal(RestKB1(0, mKB1Index))
                wsBetrag.Text = WSStr(WSVal(RestKB1(2, mKB1Index)), clsCommon.Curr_Digits)
                ' Reads back the formatted text so that the later limit check compares against
                ' exactly the rounded amount shown.
                mBetragAusKBI = WSVal(wsBetrag.Text)
            End If
        End If
    End Sub

    Private Sub ShowTabelle()
        Dim TitelMaskeIndex As String
        Dim frlKB1 As frmList
        Dim zeich As clsZeigRubrum

        If IsBound(RestKB1) Then
            TitelMaskeIndex = "Entnahme aus dem KB-I"
            frlKB1 = New frmList(Me, ">KB-Nr.|DR-Nummer|>Restbetrag|Vermerk", "Entnahme aus dem KB-I", True, False, True)
            zeich = New clsZeigRubrum(frlKB1, "Statustext", frlKB1.ListView, 1, -1)
            With frlKB1
                .AddCommand(8, "#100", "Drucken einer Liste", False, False)
                .AddCommand(9, "#104 (F3)", "Suchen in der Liste")
                .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Me, wsIcons.eIcons.ANSICHT_LISTE, Nothing))
                If .OKClicked Then
                    ' The list's selected index is shifted down by one to give the column index
                    ' into RestKB1.
                    mKB1Index = .SelectedItem.Index - 1
                    mKB1Entnahme = True
                Else
                    ' On cancel, the loaded rows are discarded and the KB-I choice is cleared.
                    RestKB1 = Nothing
                    mKB1Index = -1
                    mKB1Entnahme = False
                End If
            End With
            ' Both helper objects are disposed after the modal list closes, so a new list is built
            ' each time.
            zeich.Dispose()
            zeich = Nothing
            frlKB1.Dispose()
            frlKB1 = Nothing
        End If
    End Sub

    Private Sub frmEingabe_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        Select Case e.ID
            Case 0
                ' The remaining-amount checks run only when OhneRestBetrag is off. For example,
                ' with Restbetrag 50 and input 60, the user sees a message, the field is reset to
                ' 50.00 and the form stays open.
                If Not mOhneRestBetrag Then
                    If WSVal(wsBetrag.Text) > mRestBetrag Then
                        WSMsgBox("Der eingebene Betrag ist zu groß." & vbCr & "Der Höchstbetrag ist " & Microsoft.VisualBasic.Format(mRestBetrag, "##0.00") & ".", "Fehleingabe")
                        wsBetrag.Text = Microsoft.VisualBasic.Format(mRestBetrag, "##0.00")
                        WSSetFocus(wsBetrag)
                        Exit Sub
                    End If
                    ' A negative amount is rejected and the field is reset to the remaining
                    ' amount.
                    If WSVal(wsBetrag.Text) < 0.0R Then
                        WSMsgBox("Der eingebene Betrag muß im PLUS sein.", "Fehler")
                        wsBetrag.Text = WSStr(mRestBetrag, 2)
                        WSSetFocus(wsBetrag)
                        Exit Sub
                    End If
                End If
                If mKB1Entnahme Then
                    ' After a KB-I withdrawal, the amount may not exceed the value taken from the
                    ' chosen row.
                    If WSVal(wsBetrag.Text) > mBetragAusKBI Then
                        WSMsgBox("Der eingegebene Betrag ist zu groß." & vbCr &
                                        "Sie haben " & WSStr(mBetragAusKBI, clsCommon.Curr_Digits) & " aus dem KB-I entnommen.", "Fehleingabe")
                        wsBetrag.Text = WSStr(mBetragAusKBI, clsCommon.Curr_Digits)
                        WSSetFocus(wsBetrag)
                        Exit Sub
                    End If
                End If
                mBetrag = WSVal(wsBetrag.Text)
                ' The remaining amount is replaced by the confirmed amount only when it was
                ' positive, so callers read the entered value from Restbetrag as well.
                If mRestBetrag > 0.0R Then mRestBetrag = WSVal(wsBetrag.Text)
                If mDREingabe Then mDRNr = wsDRNr.Text
                mVermerk = wsVermerk.Text
                mOK = True
            Case 1
                mOK = False
            Case 3
                HoleGeldAusKBI()
                WSSetFocus(wsBetrag)
        End Select
        ' Each validation failure leaves through Exit Sub before this line, keeping the dialog
        ' open. The KB-I command (ID 3) also keeps it open so the user can confirm afterwards.
        If e.ID <> 3 Then Me.Hide()
    End Sub

    Private Sub frmEingabe_KeyDownWS(sender As Object, e As KeyEventArgs) Handles Me.KeyDownWS
        Select Case e.KeyCode
            Case Keys.F10
                e.Handled = True
                ' F10 runs the same validation and confirm path as the OK button.
                frmEingabe_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.bntOK))
        End Select
    End Sub

    Private Sub frmEingabe_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Layout runs on Shown, when panContent has its final size, because the widths are derived
        ' from its client area.
        Adjust()
    End Sub
End Class
