''' <summary>
''' Base for components: Go stores the start parameters and owner, Version reports release info, and
''' the overridable members return empty defaults until a subclass overrides them.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class WSClass
    Inherits WSDispose
    Implements iWSComponent
    ''' <summary>
    ''' wird ausgelöst, wenn ein Befehl ausgeführt wird
    ''' </summary>
    ''' <remarks>nur WS-Controls</remarks>
    Public Event CommandClick As EventHandler(Of WSCommandClickEventArgs)

    ''' <summary>
    ''' wird nach einem  Butonclick  ausgelöst
    ''' </summary>
    ''' <remarks>nur WS-Controls</remarks>
    Public Event AfterButtonClick As EventHandler(Of WSCommandClickEventArgs)

    '/* Version Spacken!
    Public FRMRELEASE As String         '<---- letztes Release des Moduls!
    Public FRMDATE As String            '<---- letztes Releasedatum des Moduls!
    Public FRMERSTELLTVON As String     '<--- Modulautorenkürzel

    Private ReadOnly MyID As ProgItem

    ''' <summary>
    ''' Wird nach dem Aufruf von [Go][GoParams] aufgerufen
    ''' </summary>
    ''' <param name="GoParams">Parameter, die an die oGO-Funktion übergeben wurde.</param>
    Public Overridable Function Go(ByVal GoParams As GoParams) As DialogResult Implements iWSComponent.Go
        ' The parameters are stored even when Nothing, but Owner is only replaced when parameters
        ' are given, so an earlier Owner survives Go(Nothing).
        mGoParams = GoParams
        If GoParams IsNot Nothing Then
            Owner = GoParams.Owner
        End If
        Return DialogResult.OK
    End Function

    Private mGoParams As GoParams
    ''' <summary>
    ''' Ruft die parameter ab, die der Methode Go übergeben wurden
    ''' </summary>
    Public ReadOnly Property GoParams() As GoParams
        Get
            Return mGoParams
        End Get
    End Property

    Private mOwner As Object
    Public Property Owner() As Object
        Get
            Return mOwner
        End Get
        Set(ByVal Value As Object)
            mOwner = Value
        End Set
    End Property

    Public Function Version() As String       'optional
        Dim s As New System.Text.StringBuilder
        Dim Release As String = String.Empty
        Dim FormDate As String = String.Empty
        Dim Autor As String = String.Empty

        Release = FRMRELEASE
        FormDate = FRMDATE
        Autor = FRMERSTELLTVON

        ' Release, date and author come from the owner as a set, but only when the owner is a
        ' WSClass with a non-empty FRMRELEASE. An empty owner date then still replaces our own.
        If mOwner IsNot Nothing Then
            If TypeOf mOwner Is WSClass Then
                Dim o As WSClass = DirectCast(mOwner, WSClass)
                If Len(o.FRMRELEASE) > 0 Then
                    Release = o.FRMRELEASE
                    FormDate = o.FRMDATE
                    Autor = o.FRMERSTELLTVON
                End If
                o = Nothing
            End If
        End If
        ' Format "Release|Date|Author". For example, "2.1|01.01|ab". A "|" inside a field is not
        ' escaped.
        Return Release & "|" & FormDate & "|" & Autor

    End Function

    Public ReadOnly Property ID() As ProgItem Implements iWSComponent.ID
        Get
            Return MyID
        End Get
    End Property

    Public Function Activate() As Boolean Implements iWSComponent.Activate  'optional  verarbeitet eine Activate-Message an dieses Fenster
        '  WICHTIG: wenn das Form von mehreren Anwendungen aus aufgerufen wird, darf DEFAULCALL dafür nicht regisetriert werden !
        Return True
    End Function

    Public Overridable Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)        'optional
    End Sub

    ''' <summary>
    ''' Default is Nothing. Subclasses override to hand out objects by type name.
    ''' </summary>
    Public Overridable ReadOnly Property [Object](ByVal ObjType As String) As Object      'optional
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property Wert(ByVal ValType As String) As Double Implements iWSComponent.Wert      'optional
        Get
            Return 0
        End Get
    End Property

    Public Overridable ReadOnly Property RegistryName() As String
        Get
            Return Nothing
        End Get
    End Property

    Protected Overridable Sub OnCommandClick(ByVal e As WSCommandClickEventArgs)
        RaiseEvent CommandClick(Me, e)
    End Sub

    Protected Overridable Sub OnAfterButtonClick(ByVal e As WSCommandClickEventArgs)
        RaiseEvent AfterButtonClick(Me, e)
    End Sub

    Public Overridable Sub MenuVerteiler(ByRef e As MenuVerteilerEventArgs)
        ' The default leaves the event unhandled so the caller goes on with its own handling.
        ' Overrides set Handled to True.
        e.Handled = False
    End Sub

    ''' <summary>
    ''' Drops the references to owner and parameters so a disposed component no longer holds them.
    ''' </summary>
    Private Sub WSClass_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        mOwner = Nothing
        mGoParams = Nothing
    End Sub
End Class
