''' <summary>
''' The errors that reach Application.ThreadException in a test: one raised in Mono's own window code (no frame of the
''' program or the tests in its stack, e.g. GDI+ InvalidParameter in a button's double-buffered painting) is only
''' written to the log; one with such a frame fails the test.
''' </summary>
Public Module Fenstersystem
    Public Function VomProjekt(Fehler As Exception) As Boolean
        If Fehler.InnerException IsNot Nothing AndAlso VomProjekt(Fehler.InnerException) Then Return True
        Dim Frames As Diagnostics.StackFrame() = New Diagnostics.StackTrace(Fehler).GetFrames()
        If Frames Is Nothing OrElse Frames.Length = 0 Then Return True
        ' The program's libraries lie beside the tests' own; Mono's lie in its GAC.
        Dim Ordner As String = Path.GetDirectoryName(GetType(Fenstersystem).Assembly.Location)
        For Each F As Diagnostics.StackFrame In Frames
            Dim Typ As Type = F.GetMethod()?.DeclaringType
            If Typ IsNot Nothing AndAlso Not Typ.Assembly.IsDynamic AndAlso Path.GetDirectoryName(Typ.Assembly.Location) = Ordner Then Return True
        Next
        Return False
    End Function
End Module
