' Shows one KB2 booking in a read-only info dialog and exposes it, and the case file it refers to,
' through the default Object property. Go takes the booking from the "Buchung" entry of its
' arguments and calls ShowData only when one is present. ShowData builds the dialog once, copies
' every record field into it and runs it. DisposeWS drops the booking reference.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

Public Class clsShowKBIIBuchung
   Inherits WSClass

   Private mBuchung As KB2Buchung
   Private WithEvents frmKassenbuch As WSRtmNet.IOM

   Public Sub New()
      MyBase.New()

   End Sub

   Private Sub clsShowKBIIBuchung_DisposeWS() Handles Me.DisposeWS
      mBuchung = Nothing
   End Sub

   ''' <summary>
   ''' Lookup by name, case-insensitive through UCase. "AKTE" resolves the case file from the
   ''' booking's DRNr: a leading "I" and then an optional "-" are removed and DR1 is searched, so
   ''' "I-123" becomes "123". Any number not starting with "S" is searched in DR2 as it stands. "S"
   ''' numbers, a missing booking and unknown names all give Nothing.
   ''' </summary>
   Default Public Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object
      Get
         Dim ret As Object = Nothing
         Dim DRNr As String

         Select Case UCase(ObjType)
            Case "AKTE"
               If mBuchung IsNot Nothing Then
                  DRNr = mBuchung.DRNr
                  If Left(DRNr, 1) = "I" Then
                     DRNr = Mid(DRNr, 2)
                     If Left(DRNr, 1) = "-" Then DRNr = Mid(DRNr, 2)
                     ret = Allgemein.Register.Akte(eSperren.DR1,
                                                    DRNr,
                                                    False,
                                                    AktenFehler.keinFehler,
                                                    False
                                                    )
                  ElseIf Left(DRNr, 1) <> "S" Then
                     ret = Allgemein.Register.Akte(eSperren.DR2,
                                                   DRNr,
                                                   False,
                                                   AktenFehler.keinFehler,
                                                   False
                                                   )
                  End If
               End If

            ' Returns the booking itself, which is Nothing if Go has not yet received one.
            Case "BUCHUNG"
               ret = mBuchung

         End Select

         Return ret

      End Get
   End Property

   Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
      MyBase.Go(GoParams)
      If GoParams.Args IsNot Nothing Then
         If GoParams.Args.ContainsKey("Buchung") Then
            ' If the argument cannot be assigned to a KB2Buchung, the error is skipped and
            ' mBuchung keeps its earlier value. Before any booking arrives, that value is Nothing,
            ' so no dialog is shown.
            On Error Resume Next
            mBuchung = GoParams.Args("Buchung")
            On Error GoTo 0

            If mBuchung IsNot Nothing Then
               ShowData()
            End If
         End If
      End If
      Return DialogResult.OK
   End Function

   Private Sub ShowData()

      ' The dialog is built only once. Later calls while the form still exists show nothing new.
      If frmKassenbuch Is Nothing Then

         frmKassenbuch = New WSRtmNet.IOM("frmKB2InfoDB")

         With frmKassenbuch
            .Owner = Me
            If Not Allgemein.InitDialogFromControl(frmKassenbuch,
                                                   "KB2 Infodatenbank",
                                                   Nothing,
                                                   mBuchung.Record.Control,
                                                   True,
                                                   Nothing,
                                                   False
                                                   ) Then
               ' On a failed init the form is released and the field reset, so the next ShowData
               ' can try again.
               frmKassenbuch.Dispose()
               frmKassenbuch = Nothing
            Else
               Dim i As Integer
               ' Field indices are 1-based and run up to the control's Felder count. Text(i)
               ' receives Fields(i) one to one.
               For i = 1 To mBuchung.Record.Control.Felder
                  .Text(i) = mBuchung.Record.Fields(i)
               Next
               ' GoParams here is the class member, because ShowData has no parameter of that
               ' name.
               .Go(GoParams, "Buchung zeigen", "frmKB2InfoDB", False, True)
            End If
         End With

      End If

   End Sub

End Class
