Imports System.Runtime.InteropServices

''' <summary>
''' Erweiterungen im FlowLayoutPanel: Center
''' </summary>
<ComVisible(False)>
Public Class wsFlowLayoutPanel : Inherits FlowLayoutPanel
    ''' <summary>
    ''' Only Center changes anything; any other value leaves Padding as it was set.
    ''' </summary>
    Public Property Alignment As HorizontalAlignment

    Public Property DockAll As DockStyle

    ''' <summary>
    ''' Computes equal left/right and top/bottom padding so that a grid of cells, each as large as
    ''' the biggest child, sits centred. Example: Width 500, widest child 120, 5 children gives
    ''' Columns 4, grid width 480 and LR 10.
    ''' </summary>
    Private Function GetCenterPadding() As Padding
        ' bestimmt die Padding-Breiten im FlowLayoutPanel für Alignment = Center ( children muss Centered sein )
        ' Berechnung der Padding
        Dim p As Padding
        Dim TB, LR As Integer
        Dim Columns As Integer
        Dim Rows As Integer
        Dim PanelWidthAllControls As Integer
        Dim PanelHeightAllControls As Integer
        ' Both helpers start at 1, so the divisions below never divide by zero, even when every
        ' child has zero size.
        Dim maxControlWidth As Integer = GetMaxControlWidth()
        Dim maxControlHeight As Integer = GetMaxControlHeight()
        ' OnResize bestimmt die Anzahl möglicher Spalten und Zeilen
        ' über max Control Breite und bestimmt daraus die Panelbreiten bzw Menge.
        Columns = Math.Floor(Me.Width / maxControlWidth)
        ' Clamped to the child count so a few children are not spread over empty columns. The
        ' minimum of 1 covers a panel narrower than its widest child.
        If Columns > Me.Controls.Count Then Columns = Me.Controls.Count
        If Columns < 1 Then Columns = 1
        PanelWidthAllControls = CType(Math.Floor(Columns * maxControlWidth), System.Int32)
        ' Überhang (UR) durch Division auf Padding verteilen
        LR = CType(Math.Floor((Me.Width - PanelWidthAllControls) / 2), System.Int32)

        Rows = CType(Math.Ceiling(Me.Controls.Count / Columns), System.Int32)
        PanelHeightAllControls = CType(Math.Floor(Rows * maxControlHeight), System.Int32)
        ' LR and TB become negative when the content is wider or taller than the panel.
        TB = CType(Math.Floor((Me.Height - PanelHeightAllControls) / 2), System.Int32)

        p = New Padding(CType(LR, System.Int32), CType(TB, System.Int32), CType(LR, System.Int32), CType(TB, System.Int32))
        GetCenterPadding = p
    End Function

    Private Function GetMaxControlHeight() As Integer
        Dim maxControlHeight As Integer = 1
        For Each c As Control In Me.Controls
            If c.Height > maxControlHeight Then maxControlHeight = c.Height
        Next
        GetMaxControlHeight = maxControlHeight
    End Function

    Private Function GetMaxControlWidth() As Integer
        Dim maxControlWidth As Integer = 1
        For Each c As Control In Me.Controls
            If c.Width > maxControlWidth Then maxControlWidth = c.Width
        Next
        GetMaxControlWidth = maxControlWidth
    End Function

    Private Sub SetAlignment()
        ' nur bei Center eingreifen und nur wenn gebraucht werden
        Select Case Alignment
            Case HorizontalAlignment.Center
                'Only with center do the padding of all sides equally:
                If Me.Controls.Count > 0 Then
                    Me.Padding = GetCenterPadding()

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only Top/Bottom and Left/Right docked children are stretched, to the panel width or height
    ''' minus their own margins. Fill and None are left unchanged.
    ''' </summary>
    Private Sub SetDocking()
        For Each c As Control In Me.Controls
            Select Case c.Dock
                Case DockStyle.Top, DockStyle.Bottom
                    c.Width = Me.Width - c.Margin.Left - c.Margin.Right
                Case DockStyle.Left, DockStyle.Right
                    c.Height = Me.Height - c.Margin.Top - c.Margin.Bottom

            End Select

        Next c
    End Sub

    ''' <summary>
    ''' Umstellung der Flowrichtung: 
    ''' beim ersten Control: bei Left und Right = TopDown - beide haben gleiches Verhalten
    ''' bei Bottom und Top = LeftToRight - interessanter wird es bei Verwendung von Anchor= Bottom and Left/Right
    ''' </summary>
    Private Sub SetFlowDirection()
        ' Only the first child's Dock decides. Fill or None keeps the current FlowDirection.
        If Controls.Count > 0 Then
            Select Case Controls.Item(0).Dock
                Case DockStyle.Top
                    FlowDirection = FlowDirection.LeftToRight
                Case DockStyle.Bottom
                    FlowDirection = FlowDirection.LeftToRight
                Case DockStyle.Left
                    FlowDirection = FlowDirection.TopDown
                Case DockStyle.Right
                    FlowDirection = FlowDirection.TopDown
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Order matters: SetDocking changes child sizes, and SetAlignment then measures those new
    ''' sizes for the padding.
    ''' </summary>
    Private Sub wsFlowLayoutPanel_Resize(sender As Object, e As EventArgs) Handles MyClass.Resize
        SetFlowDirection()
        SetDocking()
        SetAlignment()

    End Sub
End Class
