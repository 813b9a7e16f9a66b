' Ties a Label to the control it captions. While the control has focus, the label gets a single
' border and the system Info colours. When focus is lost, the colours saved by Init come back.
' Clicking the label moves focus to the control. Refresh sizes the label to fill the space to the
' left of or above the control.
Imports System.Windows.Forms

<System.Runtime.InteropServices.ComVisible(False)> _
Public Class CaptionControl
    Inherits Object

    Private WithEvents TheCaption As Label
    Private WithEvents TheText As TextBox
    Private WithEvents TheCombo As ComboBox
    Private WithEvents TheList As ListBox
    Private WithEvents TheControl As Control

    Private TheBackColor As Color
    Private TheForeColor As Color
    Private mPosition As Declarations.ePositions

    ''' <summary>
    ''' Returns True only when a label is given; it then saves the label's colours for DeactivateIt
    ''' and turns AutoSize off so that Refresh can set the size.
    ''' </summary>
    Friend Function Init(ByVal Ctrl As Control, ByVal Caption As Label, ByVal Position As Declarations.ePositions) As Boolean
        On Error Resume Next
        TheControl = Ctrl
        TheCaption = Caption
        mPosition = Position

        If TheCaption Is Nothing = False Then
            With TheCaption
                TheForeColor = .ForeColor
                TheBackColor = .BackColor
                .BorderStyle = BorderStyle.None
                .AutoSize = False
            End With
            Init = True

        End If
    End Function

    Friend Sub Refresh()
        With TheCaption
            ' Links: the label's bottom lines up with the control's bottom and its right edge
            ' meets the control's left edge, e.g. control Left 100 and label Left 10 give width
            ' 90. Otherwise the label's bottom meets the control's top and the right edges line
            ' up.
            If mPosition = Declarations.ePositions.Links Then
                .Height = TheControl.Height - (.Top - TheControl.Top)
                .Width = TheControl.Left - .Left
            Else
                .Height = TheControl.Top - .Top
                .Width = TheControl.Width - (.Left - TheControl.Left)
            End If

        End With
    End Sub

    Private Sub ActivateIt()
        With TheCaption
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = SystemColors.Info
            .ForeColor = SystemColors.InfoText
        End With
    End Sub

    Private Sub DeactivateIt()
        With TheCaption
            .BorderStyle = BorderStyle.None
            .ForeColor = TheForeColor
            .BackColor = TheBackColor
        End With
    End Sub

    Private Sub TheCaption_Click(sender As Object, e As EventArgs) Handles TheCaption.Click
        On Error Resume Next
        TheControl.Select()
    End Sub

    Private Sub GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TheControl.GotFocus, TheList.GotFocus, TheCombo.GotFocus, TheText.GotFocus
        On Error Resume Next
        ActivateIt()
    End Sub
    Private Sub LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TheControl.LostFocus, TheList.LostFocus, TheCombo.LostFocus, TheText.LostFocus
        On Error Resume Next
        DeactivateIt()
    End Sub
End Class
