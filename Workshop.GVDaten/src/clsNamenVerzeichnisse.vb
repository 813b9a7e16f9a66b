''' <summary>
''' A Hallo handler sets Element to supply a register; Index carries the requested year.
''' </summary>
Public Class HalloEventArgs
    Inherits EventArgs
    '' Class/Collection client implements to populate
    '' Collection with objects

    Public ID As String
    Public Index As Integer
    Public Element As Object
End Class


''' <summary>
'''   Container-Klasse, welche Verzeichnisse der Namen zur Verfügung
'''   stellt.
''' <para>Die Verzeichnisse selbst werden erst dann angelegt, wenn sie 
'''   benötigt werden. </para>
''' </summary>
Public Class clsNamenVerzeichnisse

    Public Event Hallo(ByVal Sender As Object, ByVal e As HalloEventArgs)

    ''' <summary>
    ''' Falls vorhanden kümmert sich externes Modul um die Name-Daten, ansonsten
    ''' eigenes
    ''' <para>
    ''' Falls sie noch nicht vorhanden sind, werden diese erstellt.
    ''' </para>
    ''' </summary>
    Default Public ReadOnly Property Verzeichnis(ByVal Jahrgang As Integer) As clsNamenverzeichnIs
        Get
            Dim e As New HalloEventArgs
            With e

                .Index = Jahrgang

                ' Handlers may supply the register through e.Element, which must be a
                ' clsNamenverzeichnIs or DirectCast throws.
                RaiseEvent Hallo(Me, e)

                If e.Element IsNot Nothing Then
                    Return DirectCast(e.Element, clsNamenverzeichnIs)
                End If
                ' Otherwise a new register is built on every access; nothing is cached.
                Return New clsNamenverzeichnIs(Me, Jahrgang)
            End With
        End Get
    End Property

End Class
