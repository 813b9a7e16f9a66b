' Modal dialog that asks for one non-negative number. Go stores the texts and input limits in
' fields and shows the form through the base Go. The Load handler copies those fields into the
' controls. Command ID 0, also reached with F10, checks the value, stores it and hides the form;
' any other command stores 0 and hides it. Go then returns the stored value, so a confirmed 0 and
' a cancel look the same.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations

Public Class frmEingabeWert

    Private mCaption As String

    Private mLabelHaupt As String
    Private mLabelRest As String
    Private mEingabe As String

    Private mDecimals As Integer
    Private mMaxLength As Integer

    Private mWert As Double

    ''' <summary>
    ''' Decimals and MaxLength are applied to the input control; an empty Hinweis hides the second
    ''' label.
    ''' </summary>
    Public Overloads Function Go(ByVal Caption As String, ByVal Haupttext As String, ByVal Hinweis As String, ByVal EingabeCaption As String, ByVal MaxLength As Integer, ByVal Decimals As Integer) As Double

        mCaption = Caption

        mLabelHaupt = Haupttext
        mLabelRest = Hinweis
        mEingabe = EingabeCaption

        mDecimals = Decimals
        mMaxLength = MaxLength

        ' The fields above must be set before this call, because the Load handler reads them.
        MyBase.Go(New GoParams(Nothing, Nothing, MDITypes.Modal, Nothing, wsIcons.eIcons.None, Nothing))

        ' Holds the value confirmed with ID 0. It is 0 on cancel or if no
        ' button was used.
        Return mWert

    End Function

    Private Sub frmEingabeWert_DisposeWS(ByVal sender As System.Object, ByRef Cancel As Boolean) Handles Me.DisposeWS

        ' The null-conditional call skips the dispose when the form has no components container.
        components?.Dispose()

    End Sub

    Private Sub frmEingabeWert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const FID As String = "{4F1D39AC-4BBD-4C38-A7D6-3D4515EF0989}"
        FRMRELEASE = "1.00"
        FRMDATE = "26.03.2018"
        FRMERSTELLTVON = "Erika Mustermann"

        Me.Text = mCaption

        Me.lblHaupt.Text = mLabelHaupt

        With Me.wsBetrag
            .Caption = mEingabe
            .Decimals = mDecimals
            .MaxLength = mMaxLength
        End With

        With Me.lblRest
            ' Len gives 0 for Nothing as well as for an empty string, so both hide the label.
            If Len(mLabelRest) > 0 Then
                .Text = mLabelRest
                .Visible = True
            Else
                .Text = vbNullString
                .Visible = False
            End If
        End With

    End Sub

    Private Sub frmEingabeWert_CommandClick(ByVal sender As System.Object, ByVal e As Workshop.WSRtmNet.WSCommandClickEventArgs) Handles Me.CommandClick

        ' The typed value is stored only once ID 0 has accepted it.
        Select Case e.ID
            Case 0
                ' A negative value keeps the form open and puts the focus back on the input; 0 is
                ' accepted.
                If WSVal(Me.wsBetrag.Text) < 0 Then
                    WSMsgBox("Der eingegebene Wert muss im PLUS sein.", "Fehleingabe", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange, Nothing)
                    WSSetFocus(Me.wsBetrag)
                    Exit Sub
                End If
                mWert = WSVal(Me.wsBetrag.Text)
                Me.Hide()
            ' Any other ID clears the value, so a value stored by an earlier confirmation is not
            ' returned.
            Case Else
                mWert = 0
                Me.Hide()
        End Select

    End Sub

    Private Sub frmEingabeWert_KeyDownWS(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDownWS
        Select Case e.KeyCode
            Case Keys.F10
                ' The key is marked handled and then runs the same path as command ID 0, including
                ' the sign check.
                e.Handled = True
                Me.frmEingabeWert_CommandClick(Nothing, New WSCommandClickEventArgs(0))
        End Select
    End Sub

    Private Sub frmEingabeWert_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Puts the focus on the input each time the form becomes active.
        Me.wsBetrag.Focus()
    End Sub

End Class
