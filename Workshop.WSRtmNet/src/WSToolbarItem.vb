Imports System.Runtime.InteropServices
Imports WinForms = System.Windows.Forms

<ComClass(WSToolbarItem.ClassId, WSToolbarItem.InterfaceId, WSToolbarItem.EventsId)>
Public Class WSToolbarItem

#Region "COM GUIDs"
  ' These  GUIDs provide the COM identity for this class 
  ' and its COM interfaces. If you change them, existing 
  ' clients will no longer be able to access the class.
  Public Const ClassId As String = "905d6104-25e5-485e-a461-2989e5706448"
  Public Const InterfaceId As String = "8e2f8f4b-dac2-43c0-a7e7-60f5dfa9fb75"
  Public Const EventsId As String = "b57866bf-95b0-4063-a2e9-8325efc322db"
#End Region

  ' A creatable COM class must have a Public Sub New() 
  ' with no parameters, otherwise, the class will not be 
  ' registered in the COM registry and cannot be created 
  ' via CreateObject.

  Public Property Style As wsToolbar.eItemStyle
  ''' <summary>
  ''' Hidden from COM because its type is a Windows Forms enum; COM clients use DisplayStyleVB6
  ''' instead.
  ''' </summary>
  <ComVisible(False)>
  Public Property DisplayStyle As WinForms.ToolStripItemDisplayStyle = WinForms.ToolStripItemDisplayStyle.ImageAndText
  ''' <summary>
  ''' Any .NET caller gets a compile error, but COM clients still reach it through the class
  ''' interface.
  ''' </summary>
  <Obsolete("Nur für VB6! In NET bitte 'DisplayStyle' benutzen.", True)>
  Public Property DisplayStyleVB6 As wsToolbar.eItemDisplayStyle
    Get
      ' Converts by numeric value, so eItemDisplayStyle members must match
      ' ToolStripItemDisplayStyle numbers.
      Return DisplayStyle
    End Get
    Set(value As wsToolbar.eItemDisplayStyle)
      DisplayStyle = value
    End Set
  End Property
  Public Property ID As Integer
  Public Property Icon As wsIcons.eIcons
  Public Property Tooltiptext As String
  Public Property Args As String
  Public Property Enabled As Boolean = True
  Public Property Pressed As Boolean
  Public Property Visible As Boolean = True
  Public Property Text As String
  Public Property ButtonTextSize As Single
  Public Property ButtonTextBold As Boolean
End Class
