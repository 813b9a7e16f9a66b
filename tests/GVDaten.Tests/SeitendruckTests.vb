Imports System.Drawing.Printing

''' <summary>Allgemein.DruckeSeiten: a layout of workshop.mdb printed onto the printer's pages, as the print jobs call it.</summary>
<Collection("GV")>
Public Class SeitendruckTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    ''' <summary>The texts that the layout put on the printer's pages, page by page.</summary>
    Private Shared Function Texte(Drucker As Druck) As String()
        Return Drucker.PrintJob.PrintPages.Select(Function(P) String.Join(" ", P.PrintCommands.Select(Function(C) C.Text))).ToArray
    End Function

    ''' <summary>
    ''' A layout of its own in workshop.mdb, as an update of the database brings one: each page holds
    ''' one text block "Heft Seite n".
    ''' </summary>
    Private Shared Sub NeuesProtokoll(ID As Integer, Seiten As Integer)
        WSAllgemeinCode.OpenWorkshopMDB("INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (" & ID & ", 'Heft', 'Heft', 0, 0)")
        For Seite As Integer = 1 To Seiten
            WSAllgemeinCode.OpenWorkshopMDB("INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (" & ID * 10 + Seite & ", 'Heft', '+000+000012001Heft Seite " & Seite & "')")
            WSAllgemeinCode.OpenWorkshopMDB("INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (" & ID * 10 + Seite & ", " & ID & ", " & ID * 10 + Seite & ", " & Seite & ", 20, 20)")
        Next
    End Sub

    ''' <summary>In DIN A3 (clsGV13's option) the pages of the layout go onto the halves of the sheet.</summary>
    <Fact>
    Public Sub DruckeSeiten_DINA3_DrucktBeideSeitenDesProtokolls()
        Dim Drucker As New Druck(Nothing, "Dauerauftrag", 1, False, New PrinterSettings().PrinterName, 0)
        ' Layout 321 (Dauerauftrag): its name on page 1 and on page 2.
        Allgemein.DruckeSeiten(321, False, Drucker, Nothing, DIN_A3:=True)
        Assert.Equal(2, String.Join(" ", Texte(Drucker)).Split({"Dauerauftrag"}, StringSplitOptions.None).Length - 1)
    End Sub

    ''' <summary>Four pages make one sheet in booklet order: pages 4 and 1 on its front, 2 and 3 on its back.</summary>
    <Fact>
    Public Sub DruckeSeiten_DINA3_VierSeitenKommenAlleAufDenBogen()
        NeuesProtokoll(9401, 4)
        Dim Drucker As New Druck(Nothing, "Heft", 1, False, New PrinterSettings().PrinterName, 0)
        Allgemein.DruckeSeiten(9401, False, Drucker, Nothing, DIN_A3:=True)
        Dim Alle As String = String.Join(" ", Texte(Drucker))
        For Seite As Integer = 1 To 4
            Assert.Contains("Heft Seite " & Seite, Alle)
        Next
    End Sub

    ''' <summary>Each side of the sheet is a page of its own, printed once by the caller (as clsGV13 prints the job).</summary>
    <Fact>
    Public Sub DruckeSeiten_DINA3_VorderUndRueckseiteAufEigenenSeiten()
        NeuesProtokoll(9402, 4)
        Dim Drucker As New Druck(Nothing, "Heft", 1, False, New PrinterSettings().PrinterName, 0)
        Allgemein.DruckeSeiten(9402, False, Drucker, Nothing, DIN_A3:=True)
        Drucker.Print(False)
        Assert.Equal({"Heft Seite 4 Heft Seite 1", "Heft Seite 2 Heft Seite 3"}, Texte(Drucker))
    End Sub

    ''' <summary>Conditions with &gt;= and &lt;= in a layout's text compare their two sides as the other operators do.</summary>
    <Fact>
    Public Sub FormDruck_BedingungMitGroesserGleichUndKleinerGleich()
        Dim Drucker As New Druck(Nothing, "Bedingung", 1, False, New PrinterSettings().PrinterName, 0)
        DruckForm.FormDruck(Drucker, String.Join(vbCrLf, "IF B >= ""A"" THEN", "+000+000012001Groesser", "ENDIF",
                                                 "IF A <= ""A"" THEN", "+000+000012001Gleich", "ENDIF",
                                                 "IF B <= ""A"" THEN", "+000+000012001Falsch", "ENDIF"), Nothing, 20, 20, Nothing, Nothing)
        Assert.Equal("Groesser Gleich", String.Join(" ", Texte(Drucker)).Trim)
    End Sub

End Class
