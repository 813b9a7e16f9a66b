''' <summary>
''' Splash form that shows a status message over a background image; its height follows the image's
''' aspect ratio, and the load handler sizes, fills and paints it before returning.
''' </summary>
Public Class frmSplash


    ''' =========================================================================
    Public Property Message As String
        Get
            Return lblText.Text
        End Get
        Set(value As String)
            lblText.Text = value
            ' Repainting at once makes a new message visible even while the caller keeps the UI
            ' thread busy.
            lblText.Refresh()
        End Set
    End Property
    ''' =========================================================================
    Public Property Image As Image
        Get
            Return BackgroundImage
        End Get
        Set(value As Image)
            BackgroundImage = value
            SizeToBackground
        End Set
    End Property
    ''' =========================================================================
    Private Sub SizeToBackground()
        Dim text As Integer = ClientSize.Height
        Dim border As Integer = Size.Height - text 'total height of the border
        ' Client height keeps the image's ratio, e.g. client width 400 and an 800×400 image give
        ' 200, plus the border.
        Height = CInt(ClientSize.Width * BackgroundImage.Height / BackgroundImage.Width) + border
        ' dy is how much the client area grew (negative if it shrank); the text and OS labels
        ' shift by it.
        Dim dy As Integer = ClientSize.Height - text
        lblText.Left = 4 * clsCommon.ABSTAND
        lblOS.Left = lblText.Left
        lblCopyright.Left = lblText.Left
        lblOS.Top = lblOS.Top + dy
        lblText.Top = lblText.Top + dy
    End Sub
    ''' =========================================================================
    Private Sub frmSplash_Load(sender As Object, e As EventArgs) Handles Me.Load
        SuspendLayout()
        clsRtm.ChangeFormFontSize(Controls, True)
        SizeToBackground
        lblOS.Visible = clsCommon.IsWin64
        If Not String.IsNullOrEmpty(WSStart.App.LegalCopyright) Then
            lblCopyright.Text = "© " & WSStart.App.LegalCopyright
        Else
            lblCopyright.Visible = False
        End If
        lblURL.Text = "https://www.vendor-software.example"
        lblURL.Left = ClientSize.Width - lblURL.Width - lblText.Left
        ResumeLayout
        Refresh
        ' Handling pending messages lets the splash paint before startup work continues.
        clsRtm.DoEvents

    End Sub

End Class
