' Radio button that carries an extra integer, IndexWert, stored alongside the standard button
' state.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class wsRadiobutton : Inherits System.Windows.Forms.RadioButton

    Private mIndex As Integer

    Public Property IndexWert() As Integer
        Get
            Return mIndex
        End Get
        Set(ByVal val As Integer)
            mIndex = val
        End Set
    End Property
End Class
