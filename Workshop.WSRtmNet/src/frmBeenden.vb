''' <summary>
''' Asks the user whether to quit an application and reports the answer. Go keeps the application
''' name, shows the form modally and returns mBeenden, which the CommandClick handler sets from the
''' pressed button before closing the form. Load runs Adjust to set the icon, texts and control
''' layout, and Resize then fits the width around the logo or heading. The checkbox writes its
''' inverted state to WSOptions.ShowEndeDialog.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class frmBeenden

   Private Enum ae
      btnBeenden = 0
      btnZurueck = 1
   End Enum

   Private mBeenden As Boolean
   Private mProgID As String
   Private mAppName As String

   Public ReadOnly Property Beenden() As Boolean
      Get
         Beenden = mBeenden
      End Get
   End Property

   Private Sub frmBeenden_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Me.CommandClick
      ' An ID outside both cases leaves mBeenden as it was, yet the form still closes.
      Select Case e.ID
         Case ae.btnBeenden
            mBeenden = True
         Case ae.btnZurueck
            mBeenden = False
      End Select
      Me.Close()
   End Sub

   Private Sub ShowItAgainCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowItAgainCheckBox.CheckedChanged
      ' The program asks for this dialog at the end only while EndDialog is set.
      WSOptions.ShowEndeDialog = Not ShowItAgainCheckBox.Checked
   End Sub

   Public Overloads Function Go(ByVal ProgID As String, ByVal AppName As String) As Boolean
      mProgID = ProgID
      mAppName = AppName
      Me.ShowDialog()
      Return mBeenden
   End Function

   Private Sub frmBeenden_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Adjust()
   End Sub

   Private Sub Adjust()

      Me.Icon = wsIcons.GetIcon(wsIcons.eIcons.PROGRAMM_SCHLIESSEN, wsIcons.eIconSizes.DEFAULT)

      '-- Text anpassen
      If Len(mAppName) > 0 Then
         WsLabel1.Text = "Wollen Sie" & vbCrLf & mAppName & vbCrLf & "wirklich beenden?"
      End If

      ChangeButton(0, "Be&enden")
      ChangeButton(1, "&Zurück")
      ' Uses the image's top-left pixel as the background so the logo blends into its box.
      WSLogo.BackColor = CType(WSLogo.Image, System.Drawing.Bitmap).GetPixel(0, 0)

      GroupBox1.Left = clsCommon.ABSTAND
      GroupBox1.Width = panContent.Width - 2 * clsCommon.ABSTAND

      With Label1
         .Top = .Height
         .Font = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Bold)
      End With

      With WsLabel1
         .Top = Label1.Bottom + Label1.Height
         .Left = clsCommon.ABSTAND
         .Width = GroupBox1.Width - 2 * clsCommon.ABSTAND
         .Font = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Bold)
      End With

      ShowItAgainCheckBox.Location = New System.Drawing.Point( _
       clsCommon.ABSTAND, _
       panContent.Top + panContent.Height _
            - clsCommon.ABSTAND _
            - ShowItAgainCheckBox.Height)
   End Sub

   Private Sub WSLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WSLogo.Click

   End Sub

   Private Sub frmBeenden_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
      ' Under Mono (no window manager) the frame in ClientSize shifts between calls: only the outer call adjusts, and only the width.
      Static Busy As Boolean
      If Busy Then Exit Sub
      Busy = True
      Dim breit As Integer = WSLogo.Image.Width
      If Label1.Width > breit Then breit = Label1.Width
      ' Changes Width by the gap between the wanted client width (the wider of logo and Label1,
      ' plus both margins) and the current one; with a 300 logo, margin 10 and client 320 the
      ' width stays the same.
      Me.Width += breit + 2 * clsCommon.ABSTAND - Me.ClientSize.Width
      Label1.Left = (Label1.Parent.Width - Label1.Width) \ 2
      GroupBox1.Height = WsLabel1.Bottom + Label1.Height
      Busy = False
   End Sub

End Class
