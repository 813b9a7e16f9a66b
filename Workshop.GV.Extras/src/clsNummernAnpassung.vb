' Entry point of the number-reset component. The constructor closes the application's open parts
' and sets NoStart, and DisposeWS clears it again. Go focuses an already open wizard with the same
' caption, or else reads the current counters into mNew and opens a new wizard. Ending that wizard
' disposes the component.
Imports System.Windows.Forms

Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.clsRtm

Partial Public Class clsNummernAnpassung
    Inherits WSRtmNet.WSClass

    Private Const FRMCAPTION = "Nummernanpassung"

    ''' <summary>
    ''' The page values 1 to 3 are the Page numbers that the wizard handlers switch on.
    ''' </summary>
    Private Enum eCtrls
        nSeiten = 3

        pgHinweis = 1
        pgEingabe = 2
        pgAbschluss = 3

        fHinweis_Text = 1

        cHinweis = 2
        cEingabe = 4

        fEingabe_DRII = 1
        fEingabe_DRI = 2
        fEingabe_KB2 = 3
        fEingabe_KB1 = 4
        fLastschrift = 5
        fUeberweisung = 6

    End Enum

    Private WithEvents Assi As WSRtmNet.frmWSAssistent

    ''' <summary>
    ''' Indices 1 to 6 hold, in checkbox order: DR-II next file, DR-I next file, KB-II number, KB-I
    ''' next entry, and the two list numbers.
    ''' </summary>
    Private mNew(6) As Integer

    Private mJahr As String

    Private mGeaendert As Boolean
    Private mDelDRII As Boolean
    Private mDelDRI As Boolean
    Private mDelKBII As Boolean
    Private mDelKBI As Boolean
    Private mDelLastschrift As Boolean
    Private mDelUeberweisung As Boolean

    Public Sub New()
        MyApplication.CloseAll()
        MyApplication.NoStart = True

        FRMRELEASE = "2.0"
        FRMDATE = "19.12.2024"
        FRMERSTELLTVON = "Hans Beispiel"
    End Sub

    Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
        Dim TempForm As System.Windows.Forms.Form = Nothing

        MyBase.Go(GoParams)

        ' If a wizard with this caption is already open, it is brought to the front instead of
        ' opening a second one. The result is OK either way.
        If GibForm(TempForm, "frmWSAssistent", FRMCAPTION) Then
            WSSetFocus(TempForm)
            TempForm = Nothing
        Else
            InitAssi()
        End If

        Return DialogResult.OK
    End Function

    Private Sub InitAssi()
        ' Must run before the wizard's Go, because loading page 2 reads mNew.
        InitAssiVars()

        Assi = New frmWSAssistent
        With Assi
            .Owner = Me
            .RegistryName = "AssNummernAnpassung"
            .MinimumSize = New Drawing.Size(1200, 600)
            .Go(GoParams)

        End With
    End Sub

    Private Sub InitAssiVars()
        ' Keeps the last two digits of the year, e.g. 2024 gives "24". It is used both as the year
        ' for LetzteAkte and in the file-name patterns.
        mJahr = Right(CStr(Gemeinsam.GVJahr), 2)

        mNew(2) = Allgemein.Register.LetzteAkte(eSperren.DR1, CInt(mJahr)) + 1
        mNew(1) = Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(mJahr)) + 1
        ' The next KB-I entry number is the count plus one, e.g. 10 entries give 11.
        mNew(4) = Allgemein.KB1.Count + 1
        mNew(3) = Allgemein.KB2.Nummer
        mNew(5) = Allgemein.KB2.ListNrLastschriften
        mNew(6) = Allgemein.KB2.ListNrUeberweisungen


        mGeaendert = False
    End Sub

    Private Sub MachNeu(Reg As String)
        SchreibeLogBuch("Nummernanpassung " & Reg & " zurückgesetzt")
        ' Deletes all of the year's register files for Reg, e.g. "DRI24*.GVReg". The DRI and DRII
        ' patterns do not match each other's files.
        SecureKill(MakePath(App_DataDir, Reg & mJahr & "*.GVReg"))
    End Sub

    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .FormCaption = FRMCAPTION
            ' The three steps match the three pages built in AssLoadPage.
            .AnzahlSchritte = 3

            .Schritt(1) = "Warnung"
            .Schritt(2) = "Auswahl"
            .Schritt(3) = "Fertigstellen"

            .Symbol = GoParams.Icon
            .AutoTitleWidth = True

        End With
    End Sub

    Private Sub clsNummernAnpassung_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS

        Assi?.Dispose()
        Assi = Nothing

        ' Undoes the NoStart set in the constructor once the component is disposed.
        MyApplication.NoStart = False

    End Sub

    ''' <summary>
    ''' The end of the wizard ends this component, and with it NoStart (DisposeWS above).
    ''' </summary>
    Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        Me.Dispose()
    End Sub

End Class
