Imports System.Windows.Forms
Imports System.Runtime.InteropServices

''' <summary>
''' Kapselt die üblichen Parameter, von denen sichergestellt ist, dass es zu einem korrekten ProgItem passt.
''' der Parameterinstanz wird dann in der Methode ProgItem.CreateProgItemEntry verwendet.
''' die Unterklassen werden entsprechend gespeicher
''' </summary>
''' <remarks></remarks>
<ComVisible(False)>
Public MustInherit Class EntryParams

''' <summary>
''' Values are fixed at construction and all properties are read-only. The optional texts default
''' to "", and only KeyWords defaults to Nothing.
''' </summary>
Sub New(ProgID As Integer, Caption As String, Optional ToolTipText As String = "",
        Optional IconNr As wsIcons.eIcons = wsIcons.eIcons.NOICON,
        Optional Args As String = "",
        Optional Rights As String = "",
        Optional SingleUse As Boolean = False,
        Optional Owner As Object = Nothing,
        Optional VB6Useable As Boolean = False,
        Optional KeyWords As String = Nothing)

  ' Read-only auto-properties can only be set through their backing fields inside the
  ' constructor.
  _ProgID = ProgID
  _Caption = Caption
  _ToolTipText = ToolTipText
  _IconNr = IconNr
  _Args = Args
  _Rights = Rights
  _SingleUse = SingleUse
  ' Owner is stored as the reference that was passed in.
  _Owner = Owner
  _VB6Useable = VB6Useable
  _KeyWords = KeyWords

End Sub

Public ReadOnly Property ProgID As Integer

Public ReadOnly Property Caption As String

Public ReadOnly Property ToolTipText As String

Public ReadOnly Property IconNr As wsIcons.eIcons

Public ReadOnly Property Args As String

Public ReadOnly Property Rights As String

Public ReadOnly Property SingleUse As Boolean

Public ReadOnly Property Owner As Object

Public ReadOnly Property VB6Useable As Boolean

Public ReadOnly Property KeyWords As String

End Class
