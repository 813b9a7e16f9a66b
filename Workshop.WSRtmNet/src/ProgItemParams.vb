' Extends the shared entry parameters with a menu caption and a configuration type. The three
' short constructors chain into the full one.
Imports Workshop.WSRtmNet.ProgItem

''' <summary>
''' Spezielle Parameter (in Unterklasse)
''' </summary>
''' <remarks></remarks>
'''
Public Class ProgItemParams : Inherits EntryParams

  ''' <summary>
  ''' VB prefers this overload over the full constructor with omitted optionals, so MenuCaption and
  ''' ToolTipText become String.Empty here. They are not Nothing.
  ''' </summary>
  Sub New(ProgID As Integer, Caption As String)

    Me.New(ProgID, Caption, String.Empty, String.Empty,
           ProgItem.ConfigTypes.NoConfig)

  End Sub

  Sub New(ProgID As Integer, Caption As String, MenuCaption As String)

    Me.New(ProgID, Caption, MenuCaption, String.Empty,
           ProgItem.ConfigTypes.NoConfig)

  End Sub

  Sub New(ProgID As Integer, Caption As String, MenuCaption As String, ToolTipText As String)

    Me.New(ProgID, Caption, MenuCaption, ToolTipText,
           ProgItem.ConfigTypes.NoConfig)


  End Sub

  ''' <summary>
  ''' Parameter order differs from EntryParams: ConfigType comes third after the captions, and Args
  ''' follows Owner. Rights defaults to Nothing here instead of the base's empty string, so omitted
  ''' values differ depending on the constructor used.
  ''' </summary>
  Sub New(ProgID As Integer, Caption As String, Optional MenuCaption As String = Nothing, Optional ToolTipText As String = Nothing,
          Optional ConfigType As ProgItem.ConfigTypes = ProgItem.ConfigTypes.NoConfig,
          Optional IconNr As wsIcons.eIcons = wsIcons.eIcons.NOICON,
          Optional Rights As String = Nothing,
          Optional SingleUse As Boolean = False,
          Optional Owner As Object = Nothing,
          Optional Args As String = "",
          Optional VB6Useable As Boolean = False,
          Optional KeyWords As String = Nothing)

    MyBase.New(ProgID, Caption, ToolTipText, IconNr, Args, Rights, SingleUse, Owner, VB6Useable, KeyWords)

    _MenuCaption = MenuCaption
    _ConfigType = ConfigType

  End Sub

  Public ReadOnly Property MenuCaption As String

  Public ReadOnly Property ConfigType As ProgItem.ConfigTypes

End Class
