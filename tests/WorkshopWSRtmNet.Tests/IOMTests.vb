''' <summary>IOM, the input mask over a clsWSDB record, under Xvfb.</summary>
Public Class IOMTests

    <Fact>
    Public Sub Changed_MitMaske_ErkenntDasGeaenderteFeld()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "IOMTest" & Guid.NewGuid.ToString("N"))
        Dim Felder() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        WSStart.MyApplication = New Programm     ' frmIOM.Create puts the program's variables into the captions
        Try
            ' CreateIO turns the definition lines (a header with the database name, one line per
            ' field, then two closing lines) into the Felder, AnzahlDS and Index that DB_Create
            ' takes.
            CreateIO(String.Join(vbCrLf, "Adressen,2", "0,1,1,30,1,""Name@@7NAME""", "0,2,1,20,1,""Ort@@7ORT""", "1,100,1", "1,2,0"), Felder, AnzahlDS, Index)
            Assert.True(clsRtm.DB_Create(Path.Combine(Ordner, "Adressen"), Felder, AnzahlDS, Index))
            Dim DB As clsWSDB = clsRtm.OpenWSDB(Path.Combine(Ordner, "Adressen"))
            Dim Rec As clsWSRecord = DB.Add()
            Rec.Fields(1) = "Schulz"
            Rec.Fields(2) = "Bonn"
            Rec.Update()
            ' Once Record is assigned, Changed(2) stays false until Text(2) is edited. Editing
            ' field 2 leaves Changed(1) false, so changes are tracked per field.
            Dim Maske As New IOM("frmIOMTest") With {.UseMask = True}
            Maske.Record = Rec
            Assert.False(Maske.Changed(2))
            Maske.Text(2) = "Köln"
            Assert.True(Maske.Changed(2))
            Assert.False(Maske.Changed(1))
            ' The mask is closed before the database it reads from is disposed.
            Maske.Schliessen()
            DB.Dispose()
        Finally
            ' Reset in Finally so that a failed assertion does not leave the program object set
            ' for later tests.
            WSStart.MyApplication = Nothing
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub OLEStartDrag_MemoFeld_BietetDenText()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "IOMTest" & Guid.NewGuid.ToString("N"))
        Dim Felder() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        WSStart.MyApplication = New Programm
        Try
            ' Same layout as the test above except field 2, whose definition makes it the memo
            ' field under test.
            CreateIO(String.Join(vbCrLf, "Adressen,2", "0,1,1,30,1,""Name@@7NAME""", "0,2,1,30,22,""Vermerk@@7VERMERK""", "1,100,1", "1,2,0"), Felder, AnzahlDS, Index)
            Assert.True(clsRtm.DB_Create(Path.Combine(Ordner, "Adressen"), Felder, AnzahlDS, Index))
            Dim DB As clsWSDB = clsRtm.OpenWSDB(Path.Combine(Ordner, "Adressen"))
            Dim Rec As clsWSRecord = DB.Add()
            Rec.Fields(1) = "Schulz"
            Rec.Fields(2) = "Schlüssel beim Nachbarn"
            Rec.Update()
            Dim Maske As New IOM("frmIOMTest") With {.UseMask = True}
            Maske.Record = Rec
            ' frmIOM raises OLEStartDrag with the drag source's data object, which the mask fills.
            Dim Argumente() As Object = {2, New DataObject, DragDropEffects.None}
            ' The handler is private, so it is called by reflection instead of through a real
            ' drag. Invoke writes ByRef results back into Argumente, which is why the effect is
            ' read from Argumente(2) afterwards.
            GetType(IOM).GetMethod("mIOM_OLEStartDrag", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Maske, Argumente)
            Assert.Equal(DragDropEffects.Copy, Argumente(2))
            Assert.Equal("Schlüssel beim Nachbarn", CType(Argumente(1), DataObject).GetData(DataFormats.UnicodeText))
            Maske.Schliessen()
            DB.Dispose()
        Finally
            WSStart.MyApplication = Nothing
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

    ''' <summary>
    ''' Minimal WSProgramm so that MyApplication can be set. GUI_Init returns False, and no menu
    ''' component is offered.
    ''' </summary>
    Private Class Programm
        Inherits WSProgramm
        Public Overrides Function GUI_Init(ByRef StartID As Integer, ByRef Args As Dictionary(Of String, Object)) As Boolean
            Return False
        End Function
        Public Overrides Function GetMenuComponent(ProgItem As ProgItem, Args As Dictionary(Of String, Object)) As iWSComponent
            Return Nothing
        End Function
    End Class

End Class
