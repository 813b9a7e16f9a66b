''' <summary>
''' Shows one clsWSRecord in an IOM editor form and reports back through events. Go builds the form
''' name from the record's parent caption, or its database file name, plus an optional mask name,
''' then opens the editor. The editor's OK button updates the record, raises Saved when the record
''' holds an Adresse with a first line, and raises ReadyToEdit. Chained records requested by the
''' editor open in a nested modal instance, and disposal releases both IOM fields.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsShowAnyRecord
  Inherits WSClass

  Private mGoParams As GoParams
  Private ReadOnly mDisposedValue As Boolean ' For detecting Redundant calls to IDisposable

#Region "Zeigt einen Record als Text an ReadyToEdit"
  Private WithEvents mEdit As IOM

  Private Sub clsShowAnyRecord_DisposeWS() Handles Me.DisposeWS
    If mEdit IsNot Nothing Then
      mEdit.Dispose()
      mEdit = Nothing
    End If
    If mKette IsNot Nothing Then
      mKette.Dispose()
      mKette = Nothing
    End If
  End Sub

  Public Event Saved(EmbeddedAdress As Adresse)

  Public Event ReadyToEdit(Record As clsWSRecord)
  
  Private Sub mEdit_KetteShowRecord(Record As clsWSRecord) Handles mEdit.KetteShowRecord
    Dim Dlg As New clsShowAnyRecord()
    ' Opens the chained record in a new modal instance with the ProgID stored by Go, no mask, no
    ' icon and an empty rectangle.
    Dlg.Go(New GoParams(mGoParams.ProgID, Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, New System.Drawing.Rectangle()), Record, Nothing)
    Dlg = Nothing
  End Sub

  Public Overloads Function Go(GoParams As GoParams, Record As clsWSRecord, Optional Maske As clsControl = Nothing) As DialogResult
    MyBase.Go(GoParams)
    mGoParams = GoParams

    If Record IsNot Nothing Then
      Dim BibName As String
      If Record.Parent IsNot Nothing Then
        BibName = Record.Parent.Caption
      Else
        BibName = clsRtm.FileName(Record.Control.DBName, False)
      End If
      ' For example, parent caption "Kunden" with mask "Detail" gives BibName "KundenDetail" and
      ' FormName "iomKundenDetail"; Trim only strips spaces at the ends.
      If Maske IsNot Nothing Then BibName = BibName & Maske.Name
      BibName = Trim(BibName)
      Dim FormName As String = "iom" & BibName

      mEdit = New IOM(FormName)
      With mEdit
        If Maske IsNot Nothing Then .Maske = Maske
        .Record = Record
        GoParams.Owner = Me
        .Go(GoParams, BibName, FormName, False, True)
        .SetFocusField(1)
      End With
    End If
    ' OK is returned whether or not a record was shown.
    Return DialogResult.OK
  End Function

  Public Sub SetFocusToIO(Index As Integer)
    If mEdit IsNot Nothing Then mEdit.SetFocusField(Index)

  End Sub

  Private Enum eButtons
    btnOK = 0
    btnSchliessen = 1
  End Enum
  Private Sub mEdit_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles mEdit.CommandClick
    Select Case e.ID
      Case eButtons.btnOK
        If mEdit IsNot Nothing AndAlso mEdit.Record IsNot Nothing Then
          mEdit.UpdateRecord(Nothing)

          Dim Record As clsWSRecord = mEdit.Record
          ' Innerhalb des Records die Adresse holen und dann das Ereignis auslösen
          If Record.Control.ObjectCount("Adresse") >= 0 Then
            Dim EmbeddedAdress As New Adresse()
            ' Saved is raised only if the object is read and its Adr1Zeile is non-empty; a failed
            ' read or an empty first line discards the address.
            If Not Record.GetObject("Adresse", CObj(EmbeddedAdress), 0) Then
              EmbeddedAdress = Nothing
            ElseIf EmbeddedAdress IsNot Nothing AndAlso Len(EmbeddedAdress.Adr1Zeile) = 0 Then
              EmbeddedAdress = Nothing
            End If
            If EmbeddedAdress IsNot Nothing Then RaiseEvent Saved(EmbeddedAdress)
          End If
        End If
        ' This is raised for OK even when there was no record to update.
        RaiseEvent ReadyToEdit(mEdit.Record)

      Case Else
        If mEdit.Record IsNot Nothing Then
          mEdit.Record.Changed = False  ' Um einen evtl. Dialog zu verhindern
        End If

    End Select
  End Sub

  Private Sub mEdit_MemoKetteClick(Index As Integer, Typ As frmIOM.ButtonTyp) Handles mEdit.MemoKetteClick
    clsRtm.WSMsgBox("MemoKetteClick muss noch gemacht werden.")
  End Sub

  Private Sub mEdit_AfterButtonClick(sender As Object, e As WSCommandClickEventArgs) Handles mEdit.AfterButtonClick
    Select Case e.ID
      Case eButtons.btnOK
        mEdit.Dispose()
    End Select
  End Sub
#End Region

#Region "Kette"
  Private WithEvents mKette As IOM

  Private Sub mKette_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles mKette.CommandClick
    Select Case e.ID
      Case eButtons.btnOK
        ' Marks the record as changed before Update, whatever was edited.
        mKette.Record.Changed = True
        mKette.Record.Update()
      Case Else
        If mKette.Record IsNot Nothing Then
          mKette.Record.Changed = False  ' Um einen evtl. Dialog zu verhindern
        End If
    End Select

    ' The reference is cleared after every button, not only OK.
    mKette = Nothing
  End Sub
#End Region

End Class
