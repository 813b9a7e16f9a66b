''' <summary>
''' Makes the button render as a default command link by OR-ing BS_DEFCOMMANDLINK into the style
''' returned from CreateParams.
''' </summary>
Public Class CommandLink
   Inherits Button

   ' Useful Win32 constants
   Private Const BS_DEFCOMMANDLINK As Integer = &HF

   Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
      Get
         Dim lRet As CreateParams = MyBase.CreateParams

         lRet.Style = lRet.Style Or BS_DEFCOMMANDLINK

         Return lRet
      End Get
   End Property
End Class
