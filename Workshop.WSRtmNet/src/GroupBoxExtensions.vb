Imports System.Runtime.InteropServices

''' <summary>
''' Servicefunktionen für Zugriff auf GroupBox
''' </summary>
''' <remarks></remarks>
''' 
<ComVisible(False)>
Public Module GroupBoxExtensions

#Region "Variablen und Konstanten für die Zuordnung eines TransparentPanel zu einer GroupBox"

' Hier wird jeder WSGroupBox, die angelegt wird, über dieses Objekt ein
' WStransPanel zugewiesen.
' Dieses muss rechtzeitig gelöscht werden!
Private TransPanelColl As Collection

''' <summary>
''' Enthält ein Index, der bei GrpboxBoxen automatisch ermittelt wird.
''' </summary>
''' <remarks></remarks>
Private AssIndex As Collection

#End Region

''' <summary>
''' Remembers TabStop and Text of every child except the overlay panel, keyed by control hash code, so
''' the values can be written back when the panel is removed.
''' </summary>
Private Class WSTransPanelObject
  Inherits WSDispose

  Public TransPanel As TransparentPanel

  Dim ControlCollection As Collection

#Region " IDisposable Support "


  Public Sub New(ByRef GpBox As GroupBox, Panel As TransparentPanel)

    If GpBox IsNot Nothing Then

      ' GroupBox histiert,
      ' Sichern aller vorhandenen Controls (TapStop, Text)
      ' Und leeren löschen
      ControlCollection = New Collection

      For Each Ctrl As Control In GpBox.Controls

        ' The panel must already be in GpBox.Controls when this constructor runs. WSEnabled adds
        ' it first so that it is skipped here.
        If Ctrl IsNot Panel Then

          Dim Temp As New Control

          With Temp
            .TabStop = Ctrl.TabStop
            .Text = Ctrl.Text
          End With
          ' Keyed by the control's hash code, so children without distinct Names are kept apart.
          ControlCollection.Add(Temp, Ctrl.GetHashCode.ToString)
          ' Covered controls must not be reachable by Tab. Removing "&" takes away their Alt
          ' access keys, a literal "&&" is stripped too, and both come back only through
          ' RestoreControls.
          Ctrl.TabStop = False
          Ctrl.Text = Replace(Ctrl.Text, "&", "")

        End If

      Next

      TransPanel = Panel

    End If

  End Sub

  '''<summary>
  ''' Stellt die Werte wieder her
  ''' </summary>
  ''' <param name="GpBox"></param>
  ''' <remarks></remarks>

  Public Sub RestoreControls(ByRef GpBox As GroupBox)

    For Each Ctrl As Control In GpBox.Controls
      ' Controls are matched by hash code, so controls added while the panel was shown keep their
      ' current values.
      If ControlCollection.Contains(Ctrl.GetHashCode.ToString) Then
        With CType(ControlCollection.Item(Ctrl.GetHashCode.ToString), Control)
          Ctrl.TabStop = .TabStop
          Ctrl.Text = .Text
        End With
      End If
    Next

  End Sub

  Private Sub WSTransPanelObject_DisposeWS() Handles Me.DisposeWS

    ' After this RestoreControls can no longer work, so it has to be called before Dispose.
    ControlCollection.Clear()
    ControlCollection = Nothing

  End Sub

#End Region

End Class

''' <summary>
''' Liefert den Wert der Eigenschaft "GetAssIndex"
''' </summary>
''' <param name="GpBox">die GroupBox</param>
''' <value>der Index, den es zu liefern gibt.</value>
''' <returns>der Index, falls später was vergeben wurde.</returns>
''' <remarks></remarks>
''' 
<System.Runtime.CompilerServices.Extension()>
Public Function GetAssIndex(GpBox As GroupBox) As Integer

  If AssIndex IsNot Nothing Then

    ' Both collections use the box's hash code as text for their keys, and the same object
    ' always yields the same key.
    Dim Key As String = GpBox.GetHashCode.ToString

    If AssIndex.Contains(Key) Then Return CType(AssIndex.Item(Key), Integer)

  End If

  ' Returns 0 both when nothing was set and when 0 was set.
  Return 0

End Function

<System.Runtime.CompilerServices.Extension()>
Public Sub SetAssIndex(GpBox As GroupBox, value As Integer)

  Dim Key As String

  ' Initialisieren 'AssIndex'
  If AssIndex Is Nothing Then AssIndex = New Collection

  Key = GpBox.GetHashCode.ToString
  ' Wenn Eintrag schon vorhanden, dann entfernen
  ' später einfügen
  If AssIndex.Contains(Key) Then AssIndex.Remove(Key)

  ' A Collection item cannot be replaced by key, hence the remove and add. Each call attaches
  ' another Disposed handler, and since GroupBoxDisposed checks every entry, running it several
  ' times does no harm.
  AssIndex.Add(value, Key)

  '  Evtl. nach dem Einfügen registrieren 
  ' um Trans-Panel rauszuwerfen
  AddHandler GpBox.Disposed, AddressOf GroupBoxDisposed

End Sub

''' <summary>
''' GroupBox disabeln mittels TransparentPanel
''' </summary>
''' <param name="GpBox">GroupBoxDie der angesteuerten GroupBox</param>
''' <param name="Value">False = Disabeln</param>
''' <remarks></remarks>
<System.Runtime.CompilerServices.Extension> _
Public Sub WSEnabled(GpBox As GroupBox, Value As Boolean)

  Dim MyPanel As TransparentPanel

  ' False covers the box with a panel, and True removes the panel and restores the children.
  If Value = False Then

    ' Initialisieren 'TransPanelColl'
    If TransPanelColl Is Nothing Then TransPanelColl = New Collection

    ' Wenn Eintrag schon vorhanden, dann vorhandenes Panel verwenden
    If TransPanelColl.Contains(GpBox.GetHashCode.ToString) Then

      ' Dann bereits erstelltes Panel
      MyPanel = CType(TransPanelColl.Item(GpBox.GetHashCode.ToString), WSTransPanelObject).TransPanel
      ' nach vorne Holen
      MyPanel.BringToFront()

    Else

      ' Hier erstellen und einfügen
      MyPanel = New TransparentPanel With {.Location = New Point(0, 0), .Size = GpBox.ClientSize, .Dock = DockStyle.Fill, .TabIndex = 0}
      ' The panel is added before WSTransPanelObject is built so that its constructor skips it.
      ' BringToFront puts it above all existing children.
      GpBox.Controls.Add(MyPanel)
      MyPanel.BringToFront()
      ' Evtl. nach dem Einfügen registrieren 
      ' um Trans-Panel rauszuwerfen
      AddHandler GpBox.Disposed, AddressOf GroupBoxDisposed

      ' Kombnation aus Panel und GpBoxHashCode zur Collection addieren
      ' ACHTUNG: Ungültige HashCodes für GroupBoxen sammeln sich an !!!!
      TransPanelColl.Add(New WSTransPanelObject(GpBox, MyPanel),
                                       GpBox.GetHashCode.ToString)

    End If

  Else

    ' Harmless for a box that was never disabled.
    PanelRausschmeissen(GpBox)

  End If

End Sub

''' <summary>
''' Rausschmeissen eines TransparentPanel
''' </summary>
''' <param name="GpBox"></param>
''' <remarks></remarks>
Private Sub PanelRausschmeissen(ByRef GpBox As GroupBox)

  ' An emptied collection is set to Nothing and recreated by the next WSEnabled(False).
  Dim TransTransObjekt As WSTransPanelObject

  ' Objekt initiert?
  If TransPanelColl IsNot Nothing Then

    ' Wenn Eintrag vorhanden
    If TransPanelColl.Contains(GpBox.GetHashCode.ToString) Then

      ' The order matters: the panel leaves the box first, then the saved values are written
      ' back, and only then is the object disposed, which discards them.
      TransTransObjekt = CType(TransPanelColl.Item(GpBox.GetHashCode.ToString), WSTransPanelObject)

      ' Panel rauswerfen
      GpBox.Controls.Remove(TransTransObjekt.TransPanel)
      TransTransObjekt.TransPanel.Dispose()

      ' die gelöschten Werte wieder herstellen
      TransTransObjekt.RestoreControls(GpBox)

      ' Panel disposen
      TransTransObjekt.Dispose()

      ' Aus Collection entfernen
      TransPanelColl.Remove(GpBox.GetHashCode.ToString)

    End If

    ' Nichts mehr in TransPanelColl
    If TransPanelColl.Count = 0 Then TransPanelColl = Nothing

  End If

End Sub

''' <summary>
''' Evtl. nach dem Einfügen registrieren 
''' um Trans-Panel rauszuwerfen
''' </summary>
''' <param name="sender"></param>
''' <param name="e"></param>
''' <remarks>
''' Muss rechtzeitig ausgehängt werden!
''' </remarks>
Private Sub GroupBoxDisposed(ByVal sender As Object, ByVal e As EventArgs)

  ' sender must be a GroupBox, otherwise DirectCast throws.
  Dim GpBox As GroupBox = DirectCast(sender, GroupBox)
  Dim KeyCode As String

  ' Wenn Eintrag vorhanden, Evtl, Transparent-Panel entfernen
  PanelRausschmeissen(GpBox)

  ' Bei Bedarf AssoziativeIndedx-Eintrag rauswerfen
  If AssIndex IsNot Nothing Then

    KeyCode = CType(sender, GroupBox).GetHashCode.ToString
    If AssIndex.Contains(KeyCode) Then AssIndex.Remove(KeyCode)

  End If

  ' Removes one subscription only. Any remaining ones still run and find nothing left to remove.
  RemoveHandler CType(sender, GroupBox).Disposed, AddressOf GroupBoxDisposed

End Sub

End Module

<ComVisible(False)>
Public Class TransparentPanel
  Inherits Panel

  Protected Overrides ReadOnly Property CreateParams() As CreateParams
    Get
      Dim cp = MyBase.CreateParams
      ' Adds an extended window style to the base styles instead of replacing them.
      cp.ExStyle = cp.ExStyle Or &H20
      Return cp
    End Get
  End Property

  ''' <summary>
  ''' Left empty so that no background is painted and the box's controls stay visible under the
  ''' panel.
  ''' </summary>
  Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
  End Sub

End Class
