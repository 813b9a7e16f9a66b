' Supplies version data and minimum outer size for the display form, and passes the form to
' Subclass.HookForm when it loads.
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices.GCHandle

<System.Runtime.InteropServices.ComVisible(False)> _
 Public Class frmAnzeige

   Private Const FRMRELEASE As String = "1.06"
   Private Const FRMDATE As String = "24.05.2003"
   Private Const FRMERSTELLTVON As String = "Max Mustermann|Erika Beispiel"

   Private Enum AnzeigeTypen
      Text = 0
      Liste = 1
      CursorAmEnde = 8
   End Enum

   Private Enum btnValues
      btnPRINT = 0
      btnOK = 1
   End Enum

   Private Const DEFAULTWIDTH As Integer = 400
   Private Const DEFAULTHEIGHT As Integer = 280

   ''' <summary>
   ''' Concatenates the release, date and author constants, each followed by a pipe, so the result
   ''' ends with one.
   ''' </summary>
   Public Function Version() As String
      Return FRMRELEASE & "|" _
              & FRMDATE & "|" _
              & FRMERSTELLTVON & "|"
   End Function

   Public Function MinWidth() As Integer
      ' Adds the frame thickness (outer width minus client width) to 400; a 500-wide window with a
      ' 484 client width gives 416.
      Return DEFAULTWIDTH + Me.Width - Me.ClientSize.Width
   End Function

   Public Function MinHeight() As Integer
      Return DEFAULTHEIGHT + Me.Height - Me.ClientSize.Height
   End Function

   Private Sub frmAnzeige_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Subclass.HookForm(Me)
   End Sub

End Class
