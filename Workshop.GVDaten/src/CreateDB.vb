' Counts CreateMDB calls per user in the registry and shows a reminder message box on every
' eleventh call.
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.Declarations

Public Module CreateDB
   Public Sub CreateMDB()
      Dim sMDBMessage As Integer

      sMDBMessage = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "MDBMessage"))
      ' The stored counter climbs from 0 to 10; the call that finds 10 shows the box and resets it
      ' to 0.
      If sMDBMessage = 10 Then
         WSMsgBox("CreateMDB (User-Datenbank) muss noch gemacht werden", "GVDaten-CreateDB", WSMsgBoxButtons.OKOnly)
         sMDBMessage = 0
      Else
         sMDBMessage = sMDBMessage + 1
      End If
      RegSchreiben(HKeys.HKEY_CURRENT_USER, PROG_ID, "MDBMessage", sMDBMessage)
   End Sub
End Module
