' Shared constants and state: demo limits, configuration and database names, the tSpalten column
' layout used by the page-header printing, and the running page number FordSeite.
Option Explicit On
Imports Workshop.WSRtmNet

Public Module FordDeklarationen

    Public IstPrgFord As Boolean = True

    Public Const DEMOTEXT As String = "6869777986698283737978"
    Public Const DEMOMAXAKTEN As Integer = 5
    Public Const DEMOMAXBUCHUNGEN As Integer = 10

    ''' <summary>
    ''' Millimetres per printed line; SeitenUebertrag moves Zeile down by this same distance and by
    ''' twice it, written there as literals.
    ''' </summary>
    Public Const MMPROZEILE As Double = 4.233333333333333

    Public Const Lizenz As String = "Bitte kaufen Sie eine Lizenz!"

    Public Const FORDCONFIG As String = "FORDCNF"
    Public Const FORDCONFIGDIR As String = "FORDCNF.DBD"
    Public Const FORDDBNAME As String = "FORD367"
    Public Const FORDDBDDIR As String = "FORD367.DBD"

    Public Const KEINZINS As Double = -0.125

    Public Structure tSpalten
        Public Spalte As Double
        Public Ueberschrift As String
    End Structure

    Public FordSeite As Integer
End Module
