' Label whose AutoSize grows the width for single-line text but, with WordWrap on, keeps the width
' and grows the height instead. The base AutoSize is switched on only when AutoSize is True and
' WordWrap is False; otherwise ResizeLabel, rerun on text, font and size changes, measures the
' wrapped text at the current width.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class wsLabel : Inherits Label
    Private mAutosize As Boolean
    Private mWordWrap As Boolean

    Public Sub New()
        mAutosize = MyBase.AutoSize
    End Sub

    <System.ComponentModel.Browsable(True)> _
<System.ComponentModel.Description("Autosize passt die Größe an den Text an, bei WordWarp=True die Höhe, sonst die Breite")> _
    Public Shadows Property AutoSize() As Boolean
        Get
            Return mAutosize
        End Get
        Set(ByVal value As Boolean)
            mAutosize = value
            ' Example: AutoSize True and WordWrap True give base AutoSize False, so the width
            ' stays fixed and ResizeLabel sets the height.
            MyBase.AutoSize = (Not mWordWrap) And mAutosize
            ResizeLabel()
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("WordWrap passt bei Autosize=True automatisch die Höhe an, sonst die Breite")> _
    Public Property WordWrap() As Boolean
        Get
            Return mWordWrap
        End Get
        Set(ByVal value As Boolean)
            mWordWrap = value
            MyBase.AutoSize = (Not mWordWrap) And mAutosize
        End Set
    End Property


    Private Sub ResizeLabel()

        If mWordWrap Then
            If mAutosize Then
                ' Measures with unlimited height at the current width, so the result is the height
                ' needed to show every wrapped line; any error leaves the height unchanged.
                Try
                    Me.Height = TextRenderer.MeasureText(Me.Text, Me.Font, New Size(Me.Width, Integer.MaxValue), TextFormatFlags.WordBreak).Height
                Catch
                End Try
            End If

        End If
    End Sub


    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        ResizeLabel()
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        MyBase.OnFontChanged(e)
        ResizeLabel()
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        ResizeLabel()
    End Sub

End Class
