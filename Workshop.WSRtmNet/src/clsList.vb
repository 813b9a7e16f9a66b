''' <summary>
''' Keeps a shared list of running program components and closes related ones together.
''' AddProgElement tracks only WSDispose and WsUserControl components, subscribing ElementClosed to
''' their DisposeWS event. When one closes, every other tracked component with the same GoParams
''' ProgID.ID is disposed. Once the list is empty in a VB6 app, the connector's DatenCloseAll runs.
''' VB6Connector registers itself globally, initializes the plugins, and in StartProgItem turns a
''' ProgItem ID into a component from its owning plugin, tracks it and starts it with Go.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Module ListOfProgElements
  ''' <summary>
  ''' True while a cascade runs. ElementClosed calls raised by disposing siblings then only
  ''' unsubscribe and remove, and start no cascade of their own.
  ''' </summary>
  Private mInElementClosed As Boolean
  ''' <summary>
  ''' Created on the first add. Holds only components whose DisposeWS is handled by ElementClosed.
  ''' </summary>
  Private mElements As List(Of Object) = Nothing

  ''' <summary>
  ''' Components of any other type are not tracked, so their closing never disposes siblings or
  ''' triggers DatenCloseAll.
  ''' </summary>
  Public Sub AddProgElement(Element As iWSComponent)
    Dim OK As Boolean = True
    If TypeOf Element Is WSDispose Then
      AddHandler CType(Element, WSDispose).DisposeWS, AddressOf ElementClosed
    ElseIf TypeOf Element Is WsUserControl Then
      AddHandler CType(Element, WsUserControl).DisposeWS, AddressOf ElementClosed
    Else
      OK = False
    End If
    If OK Then
      If mElements Is Nothing Then mElements = New List(Of Object)
      mElements.Add(Element)
    End If
  End Sub

  ''' <summary>
  ''' Cancel is neither read nor changed here.
  ''' </summary>
  Private Sub ElementClosed(ByVal sender As Object, ByRef Cancel As Boolean)
    Dim OK As Boolean = True
    If TypeOf sender Is WSDispose Then
      RemoveHandler CType(sender, WSDispose).DisposeWS, AddressOf ElementClosed
    ElseIf TypeOf sender Is WsUserControl Then
      RemoveHandler CType(sender, WsUserControl).DisposeWS, AddressOf ElementClosed
    Else
      OK = False
    End If
    If OK Then
      ' Removed before the cascade, so the closing component is never matched against itself.
      mElements.Remove(sender)
      If Not mInElementClosed Then
        mInElementClosed = True
        ' GoParams is read by reflection. If it is Nothing, no siblings are closed, but the
        ' empty-list check below still runs.
        Dim GoParams1 As GoParams = clsRtm.ReflectionValue(sender, "GoParams")
        If GoParams1 IsNot Nothing Then
          ' Runs backwards because disposing a sibling raises its DisposeWS, and the nested call
          ' removes it from mElements. Removing index 2 of 3 leaves indices 1 and 0 valid.
          For i As Integer = mElements.Count - 1 To 0 Step -1
            If mElements(i) IsNot Nothing Then
              Dim GoParams2 As GoParams = clsRtm.ReflectionValue(mElements(i), "GoParams")
              If GoParams2 IsNot Nothing Then
                ' Components started from the same ProgItem share the ID. With two windows from
                ' ProgID 17, closing one disposes the other.
                If GoParams2.ProgID.ID = GoParams1.ProgID.ID Then
                  Try
                    CType(mElements(i), WSDispose).Dispose()
                  Catch ex As Exception
                    'keine Reaktion
                    Dim tmp As Object = clsRtm.ReflectionValue(mElements(i), "Dispose")
                    tmp = Nothing
                  End Try
                End If
              End If
            End If
          Next i
        End If
        ' Checked after the cascade, so closing the last tracked component calls DatenCloseAll
        ' only in a VB6 app.
        If mElements.Count = 0 Then
          If clsRtm.VB6App Then WSStart.VB6ConnectorClass.DatenCloseAll()
        End If
        ' Cleared so the next top-level close can cascade again.
        mInElementClosed = False
      End If
    End If
  End Sub

End Module

''' <summary>
''' Describes one startable program entry. StartProgItem hands it to the owning plugin and copies
''' MDIChild, Owner and Icon into GoParams.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Class ProgItem
  Public ID As Integer
  Public Caption As String
  Public ToolTipText As String
  Public MenuCaption As String
  ''' <summary>
  ''' Standardkonfigurierung
  ''' </summary>
  Public ConfigType As ConfigTypes
  ''' <summary>
  ''' konfigurier nach dem Registrieren
  ''' </summary>
  <System.Runtime.InteropServices.ComVisible(False)> Public Enum ConfigTypes
    NoConfig
    StandardConfig
    AppConfig
  End Enum
  Public Icon As wsIcons.eIcons
  Public Status As WSStart.GUIStates
  ''' <summary>
  ''' nur einmal im Startpanel
  ''' </summary>
  Public SingleUse As Boolean
  ''' <summary>
  ''' kann gleichzeitig auch als owner bei GoParams verwendet werden
  ''' </summary>
  Public Owner As Object
  ''' <summary>
  ''' wird bei Go in onGoParams übergeben
  ''' </summary>
  Public Args As String
  ''' <summary>
  ''' nur von Einzelplug-ins verwendet
  ''' </summary>
  Public KeyWords As String
  Public MDIChild As Declarations.MDITypes

  Public Sub New(ProgID As Integer)
    ID = ProgID
  End Sub

  Public Sub New(ProgID As Integer, ThisCaption As String, ThisStatus As WSStart.GUIStates)
    ID = ProgID
    Caption = ThisCaption
    Status = ThisStatus
  End Sub
End Class

''' <summary>
''' Runtime bridge to the VB6 host. Derived classes supply form handling and data calls, while
''' program start and plugin loading are implemented here.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public MustInherit Class VB6Connector
  Public ActivePluginNr As Integer
  ''' <summary>
  ''' nur in root-application gesetzt
  ''' </summary>
  Public Owner As VB6Connector
  ''' <summary>
  ''' Looked up by ID in StartProgItem and HasProgID.
  ''' </summary>
  Public ProgItems As Dictionary(Of Integer, ProgItem)
  Public Plugins As Workshop.WSRtmNet.Plugins.WSPlugin()

  Public MustOverride Sub StartVB6ProgID_Intern(ByVal ID As Integer, ByVal Args As Object)
  Public MustOverride Sub OpenForm(ByRef FormUC As WSFormUC, Optional ByVal Modal As Boolean = False)
  ''' <summary>
  ''' falls modal ein {
  ''' objMDI, Modal}
  ''' sonst MDiChild-Type 
  ''' </summary>
  Default Public MustOverride ReadOnly Property GibFormUC(ByVal ThisForm As String, Optional ByVal Caption As String = "") As WSFormUC
  Public MustOverride Sub DatenCloseAll()
  Public MustOverride Sub DatenConvert2VB6(ByVal ObjType As String, ByVal NetObject As Object, ByRef VB6ObjectString As String)
  Public MustOverride Sub AkteChangeEvent(ByVal Register As Integer, ByVal DRNr As String, ByVal ChangeEvent As Integer, ByVal Zusatz As Integer)
  <System.Runtime.InteropServices.ComVisible(False)> Public Class VB6Dictionary
    Public Value As Object
    Public Key As String
  End Class
  ''' <summary>
  ''' gibt nichts zurück
  ''' </summary>
  Public Event OpenVB6Form(ByRef FormUC As WSFormUC, ByVal Modal As Boolean)
  Public Event GibVB6FormContainerUC(ByVal ThisForm As String, ByVal Caption As String, ByRef FormUC As WSFormUC)

  ''' <summary>
  ''' Registers itself as WSStart.VB6ConnectorClass before InitPlugins and RtmProgInit run, so code
  ''' reached during them and ElementClosed's DatenCloseAll call can find this instance.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    WSStart.VB6ConnectorClass = Me
    ProgItems = New Dictionary(Of Integer, ProgItem)
    InitPlugins()
    clsRtm.RtmProgInit()
  End Sub

  ''' <summary>
  ''' ActivePluginNr holds the index of the plugin whose CheckRequirements and GUI_Init are running.
  ''' It is -1 afterwards, also when there are no plugins.
  ''' </summary>
  Private Sub InitPlugins()
    Plugins = Workshop.WSRtmNet.Plugins.PluginModule.GetGlobalPlugins()
    If Not Plugins Is Nothing Then
      If Plugins.Count > 0 Then
        Dim i As Integer
        For i = 0 To Plugins.Count - 1
          Dim Plugin1 As Workshop.WSRtmNet.Plugins.iWSApplicationPlugin = Plugins(i).Plugin
          ActivePluginNr = i
          Plugin1.CheckRequirements()
          Plugin1.GUI_Init(Nothing, 0)
          Plugin1 = Nothing
        Next
      End If
    End If
    ActivePluginNr = -1
  End Sub

  Public Overridable ReadOnly Property AnzahlPlugins As Integer
    Get
      If Plugins Is Nothing Then Return 0 Else Return Plugins.Count
    End Get
  End Property
  Public ReadOnly Property AnzahlProgIDs As Integer
    Get
      If ProgItems Is Nothing Then Return 0 Else Return ProgItems.Count
    End Get
  End Property
  ''' <summary>
  ''' IDs joined with "|" in dictionary order, for example "3|7" for items 3 and 7. Returns an empty
  ''' string when there are none.
  ''' </summary>
  Public ReadOnly Property ProgIDs As String
    Get
      Dim i As Integer
      Dim Values As String = String.Empty
      If ProgItems IsNot Nothing Then
        For i = 0 To ProgItems.Count - 1
          If Len(Values) > 0 Then Values &= "|"
          Values &= CStr(ProgItems.Values.ElementAt(i).ID)
        Next
      End If
      Return Values
    End Get
  End Property
  ''' <summary>
  ''' gibt es die ID?
  ''' </summary>
  Public Overridable ReadOnly Property HasProgID(ByVal ID As Integer) As Boolean
    Get
      Try
        ' A missing dictionary is reported to the user and treated as not found.
        If ProgItems IsNot Nothing Then Return ProgItems.ContainsKey(ID) Else clsRtm.WSMsgBox("Es wurden keine Progitems geladen. Bitte wenden Sie sich mit diesem Problem an die Hotline.") : Return False
      Catch ex As Exception
        clsRtm.WSMsgBox(ex.Message)
        Return False
      End Try
    End Get
  End Property
  Public Overridable ReadOnly Property PluginPath As String
    Get
      Return Workshop.WSRtmNet.Plugins.PluginModule.GetPluginPath
    End Get
  End Property
  ''' <summary>
  ''' -1 for every geometry value means no position is passed on.
  ''' </summary>
  Public Overridable Function StartProgItem(ByVal ID As Integer, Optional ByVal Args As Object = Nothing) As Boolean
    Return StartProgItem(ID, -1, -1, -1, -1, Args)
  End Function
  ''' <summary>
  ''' Returns True only when a component is obtained and Go returns None or OK. Exceptions are
  ''' logged by ErrPtnr and give False.
  ''' </summary>
  Public Overridable Function StartProgItem(ByVal ID As Integer, MdiX As Integer, MdiY As Integer, MdiWidth As Integer, MdiHeight As Integer, Optional ByVal Args As Object = Nothing) As Boolean
    Dim R_ProgItem As ProgItem, Comp As iWSComponent = Nothing, _
    R_SiteValue As Boolean, GoParams_Dict As Dictionary(Of String, Object) = Nothing, SingleID As String = Nothing
    R_SiteValue = False
    Try
      If ProgItems.ContainsKey(ID) Then
        R_ProgItem = ProgItems(ID)
        If Args IsNot Nothing Then
          GoParams_Dict = clsRtm.ConvertToDict(Args, False)
          ' An empty dictionary becomes Nothing, so the plugin and GoParams see Nothing instead of
          ' an empty dictionary.
          If GoParams_Dict.Count = 0 Then GoParams_Dict = Nothing
        End If
        If R_ProgItem IsNot Nothing Then
          If R_ProgItem.Owner IsNot Nothing Then
            ' Only a WSPlugin owner can supply a component. Any other owner leaves Comp Nothing
            ' and the result False.
            If TypeOf R_ProgItem.Owner Is Workshop.WSRtmNet.Plugins.WSPlugin Then
              With CType(R_ProgItem.Owner, Workshop.WSRtmNet.Plugins.WSPlugin).Plugin
                If .CheckRequirements Then Comp = .GetMenuComponent(R_ProgItem, GoParams_Dict)
              End With
            End If
          End If
          If Comp IsNot Nothing Then
            Dim PosSize As Rectangle
            ' Only MdiX is tested. (10, 20, -1, -1) still sets all four values, while MdiX = -1
            ' leaves PosSize empty.
            If MdiX <> -1 Then
              PosSize.X = MdiX
              PosSize.Y = MdiY
              PosSize.Width = MdiWidth
              PosSize.Height = MdiHeight
            Else
              PosSize = Nothing
            End If
            ' Tracked before Go, so a component that closes during Go already takes part in the
            ' cascade.
            AddProgElement(Comp)
            Select Case Comp.Go(New GoParams(R_ProgItem, GoParams_Dict, R_ProgItem.MDIChild, R_ProgItem.Owner, R_ProgItem.Icon, PosSize))
              Case DialogResult.None, DialogResult.OK
                R_SiteValue = True
            End Select
          Else
            R_SiteValue = False
          End If
        Else
          R_SiteValue = False
        End If
      Else
        R_SiteValue = False
      End If
    Catch ex As Exception
      ErrPtnr.ErstelleFehlerprotokoll(ex, Nothing, Nothing)
    End Try
    Return R_SiteValue
  End Function
End Class
