Public Class clsWSPrinterEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Left at its type's default when the parameterless constructor is used.
        ''' </summary>
        Public Property Orientation As Orientation
        ''' <summary>
        ''' Costruttore di default
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Inizializza la classe
        ''' </summary>
        Public Sub New(ByVal Orientation As Orientation)

            ' Me. is required because the parameter shares the property's name and would otherwise
            ' be assigned to itself.
            Me.Orientation = Orientation

        End Sub
    End Class
