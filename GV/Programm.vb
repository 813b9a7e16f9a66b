Imports Workshop.GVDaten

''' <summary>Start des GV-Programms: Anwendung mit der PROG_ID "GV".</summary>
Module Programm
    Sub Main()
        Call New Anwendung().Main()
    End Sub
End Module
