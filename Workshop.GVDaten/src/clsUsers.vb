Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

Public Class clsUsers
  Inherits WSClass

  Private Const USERSFILE As String = "users.dat"

  Private mPath As String
  Private Const RecLen = 128
  Private mUsers(10) As clsUser
  Private Const MAXUSER = 10
  Private mUserCount As Integer


  ''' <summary>
  ''' die Funktion speichert die Benutzer und aktualisiert die Lizenznummern
  ''' </summary>
  ''' <param name="LicenceKey">die eigene VerschlüsselungäLizenz, mit der gespeichert wird</param>
  ''' <returns>true, wenn Datei gesichert werden konnte</returns>
  ''' <remarks> die Datei wird nur angelegt, wenn mUserCount > 0</remarks>
  Public Function Save(LicenceKey As String) As Boolean
    Dim lPW As String
    Dim lRec As String
    Dim lLicenceKeyCopy As String
    Dim lWr As IO.FileStream
    Dim i As Integer

    '*** wenn kein Pfad angegeben ist, dann kann keine Datei angelegt werden
    If (Len(mPath) > 0) Then

      '*** Datei löschen, wenn bereits vorhanden
      If (Exist(mPath)) Then Recycle(mPath)

      '*** nur wenn es Benutzer gibt, Datei anlegen und rausschreiben
      If (mUserCount > 0) Then

        '*** Datei öffnen
        lWr = OpenBinary(mPath)

        '*** wenn OK, dann die einzelnen Datensätze schreiben
        If (lWr IsNot Nothing) Then
          lLicenceKeyCopy = LicenceKey

          '*** Benutzer ausgeben

          For i = 1 To mUserCount
            With mUsers(i)
              '*** Passwort verschlüsseln
              If (Len(.Password) > 0) Then
                lPW = .Password & Chr(0)

                '*** Rest mit Zufallszahlen auffüllen
                For j = Len(lPW) + 1 To 64
                  lPW &= Chr(Zufall(0, 255))
                Next j

                '*** jetzt LicenceKey dranhängen
                lPW &= LicenceKey

                '*** Key-Verfahren
                For j = 1 To Len(.Password)
                  lPW = Schluessel(lPW, Asc(Mid(.Password, j, 1)))
                Next j

                '*** und in der Klasse speichern
                .CryptedPassword = lPW
              End If


              '*** Benutzer kodieren
              lRec = Space(72 - 16)
              lRec = LSet(.UserName, 56)
              Mid(lRec, 17, 40) = .Rights

              '*** Key-Verfahren
              For j = 1 To Len(lLicenceKeyCopy)
                lRec = Schluessel(lRec, Asc(Mid(lLicenceKeyCopy, j, 1)))
              Next j


              lPW = .CryptedPassword & lRec
            End With

            '*** und Datensatz ausgeben
            WS_Put(lWr, (i - 1) * 128 + 1, lPW)

            '*** Lizenznummer rotieren
            lLicenceKeyCopy = Mid(lLicenceKeyCopy, 2) & Left(lLicenceKeyCopy, 1)
          Next i
          Save = True
        End If
        '*** Datei schließen
        WS_Close(lWr)
      End If
    End If
  End Function


  ''' <summary>
  ''' liest die Datei mit den Benutzern ein. 
  ''' </summary>
  ''' <param name="Path">das Datenverzeichnis</param>
  ''' <param name="LicenceKey">die Lizenznummer des Programms - mit ihr werden die Benutzerdaten entschlüsselt</param>
  Public Function Init(ByRef Path As String, LicenceKey As String) As Boolean
    Dim lPW As String
    Dim lRec As String
    Dim lLicenceKeyCopy As String
    Dim lRdr As IO.FileStream
    Dim i As Integer

    '*** Dateiname zunächst
    If (Len(Path) > 0) Then
      Me.mPath = MakePath(Path, USERSFILE)

      '*** nur wenn Datei da ist
      If (Exist(mPath)) Then

        '*** lesen und versuchen zu dekodieren
        lRdr = OpenBinary(mPath)
        If (lRdr IsNot Nothing) Then
          '*** Anzahl Datensätze
          mUserCount = lRdr.Length \ 128

          '*** wenn es Datensätze gibt
          If (mUserCount > 0) Then
            lLicenceKeyCopy = LicenceKey

            '*** decodierung vorbereiten
            lRec = New String("0"c, 128)

            '*** in lRec steht immer der gelesene Datensatz

            '*** alle Datensätze decodieren
            For i = 1 To mUserCount

              '*** Datensatz lesen
              WS_Get(lRdr, (i - 1) * 128 + 1, lRec)
              mUsers(i) = New clsUser

              With mUsers(i)
                '*** Passwort dekodieren
                .CryptedPassword = Left(lRec, 64 + 8)

                lPW = Mid(lRec, 65 + 8)

                '*** wenn es eine eigene Lizenz gibt
                If (Len(LicenceKey) > 0) Then
                  '*** jetzt codieren
                  For j = 1 To Len(lLicenceKeyCopy)
                    lPW = Schluessel(lPW, Asc(Mid(lLicenceKeyCopy, j, 1)))
                  Next j

                  .UserName = RTrim(Mid(lPW, 1, 16))
                  .Rights = RTrim(Mid(lPW, 17, 40))
                Else
                  .CryptedUser = lPW
                End If
              End With
              '*** Lizenznummer rotieren
              lLicenceKeyCopy = Mid(lLicenceKeyCopy, 2) & Left(lLicenceKeyCopy, 1)
            Next i
          End If

          '*** Datei schließen
          WS_Close(lRdr)
          lRdr?.Dispose()
        End If


      End If

      Init = True
    End If
  End Function


  Public ReadOnly Property Count As Integer
    Get
      Return mUserCount
    End Get
  End Property


  Default Public ReadOnly Property User(Index As Integer) As clsUser
    Get
      If (Index > 0) Then
        If (Index <= mUserCount) Then
          User = mUsers(Index)
        End If
      End If
    End Get
  End Property


  Public Function Add(ByRef USERNAME As String, ByRef Password As String, ByRef Rights As String) As Integer
    If (mUserCount < MAXUSER) Then
      mUserCount += 1
      Add = mUserCount
      mUsers(Add) = New clsUser
      With mUsers(Add)
        .UserName = USERNAME
        .Rights = Rights
        .Password = Password
      End With
    End If
  End Function


  Public Function Remove(Index As Integer) As Boolean
    Dim i As Integer

    If (Index > 0) Then
      If (Index <= mUserCount) Then
        For i = Index To mUserCount - 1
          mUsers(i) = mUsers(i + 1)
        Next i
        mUsers(mUserCount) = Nothing
        mUserCount -= 1
        Remove = True
      End If
    End If
  End Function


  Public Function Check(ByRef Password As String) As clsUser
    Dim i As Integer
    Dim j As Integer
    Dim lPW As String
    Dim lNumberKey As String
    Dim lRet As clsUser = Nothing

    For i = 1 To mUserCount
      lPW = mUsers(i).CryptedPassword
      If (Len(lPW) > 0) Then

        '*** Passwort verschlüsseln
        For j = 1 To Len(Password)
          lPW = Schluessel(lPW, Asc(Mid(Password, j, 1)))
        Next j

        lPW = LPSTRToVB(Left(lPW, 64))
      Else
        lPW = mUsers(i).Password
      End If

      '*** und vergleichen
      If (Len(lPW) > 0) Then
        If (Password = lPW) Then
          lRet = mUsers(i)

          '*** wenn gefunden, dann das Passwort weg-machen
          With lRet
            .Password = Password
            .CryptedPassword = Nothing

            '*** und jetzt noch den Benutzer entschlüsseln
            .Licence = Mid(lPW, 65)

            '*** Lizenznummer winden
            j = ((i - 1) Mod 8) + 1
            lNumberKey = Mid(.Licence, j) & Left(.Licence, j - 1)

            If (Len(.CryptedUser) > 0) Then
              lPW = .CryptedUser
              For j = 1 To Len(lNumberKey)
                lPW = Schluessel(lPW, Asc(Mid(lNumberKey, j, 1)))
              Next j

              .UserName = RTrim(Mid(lPW, 1, 16))
              .Rights = Mid(lPW, 17, 40)
              .CryptedUser = Nothing
            End If
          End With

        End If
      End If
    Next i
    Return lRet
  End Function

End Class
