' Extends the shared entry parameters with a ToolStripMenuItem, a keyboard shortcut and the ProgID
' after which the entry is positioned. All common values pass straight to the base constructor.
Imports System.Windows.Forms

''' <summary>
''' Spezielle Eigenschaften für das MenuItem
''' </summary>
''' <remarks></remarks>
''' 
Public Class MenuEntryParams : Inherits EntryParams

  Sub New(MenuItem As ToolStripMenuItem, ProgID As Integer, Caption As String, Optional ToolTipText As String = "",
         Optional IconNr As wsIcons.eIcons = wsIcons.eIcons.NOICON, Optional Args As String = "",
         Optional PositionHinterProgID As Integer = -1, Optional Rights As String = "",
         Optional KeyCode As Keys = Keys.None, Optional SingleUse As Boolean = False,
         Optional Owner As Object = Nothing, Optional VB6Useable As Boolean = False, Optional KeyWords As String = Nothing)

    MyBase.New(ProgID, Caption, ToolTipText, IconNr, Args, Rights, SingleUse, Owner, VB6Useable, KeyWords)

    _MenuItem = MenuItem
    _KeyCode = KeyCode
    _HinterProgID = PositionHinterProgID

  End Sub

  Public ReadOnly Property MenuItem As ToolStripMenuItem

  Public ReadOnly Property KeyCode As Keys

  ''' <summary>
  ''' The constructor always overwrites this initializer with PositionHinterProgID, whose own
  ''' default is also -1.
  ''' </summary>
  Public ReadOnly Property HinterProgID As Integer = -1

End Class
