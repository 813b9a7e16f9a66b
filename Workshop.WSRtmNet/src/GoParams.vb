' Bundles the values needed to open a form: the program item, an argument dictionary, the MDI
' mode, an owner, an icon and a rectangle. ProgID and MDIRectangle are fixed at construction,
' while the other values stay writable. Clone gives a copy whose argument set can be changed
' independently.
Imports System.Drawing

''' <summary>
''' Klasse zum Übergeben von Parametern zur Instanzierung einer Form!
''' </summary>
''' <remarks></remarks>
''' 
Public Class GoParams : Implements ICloneable

  Public Sub New(ProgID As ProgItem,
                 Optional Args As Dictionary(Of String, Object) = Nothing,
                 Optional MDIChild As Declarations.MDITypes = Declarations.MDITypes.MDIChild,
                 Optional Owner As Object = Nothing,
                 Optional Icon As wsIcons.eIcons = wsIcons.eIcons.NOICON,
                 Optional MDIRect As Rectangle = Nothing)

    _ProgID = ProgID
    Me.Args = Args
    Me.MDIChild = MDIChild
    Me.Owner = Owner
    Me.Icon = Icon
    ' When MDIRect is omitted, Nothing for the Rectangle structure yields an empty rectangle at
    ' 0,0 with size 0,0.
    _MDIRectangle = MDIRect

  End Sub

  Public ReadOnly Property MDIRectangle As Rectangle

  Public Property Icon As wsIcons.eIcons

  Public ReadOnly Property ProgID As ProgItem

  Public Property Args As Dictionary(Of String, Object)

  Public Property MDIChild As Declarations.MDITypes

  Public Property Owner As Object

  Public Function Clone() As Object Implements ICloneable.Clone

    ' Copies the dictionary's key/value pairs into a new dictionary, so adding or removing entries
    ' on the clone leaves the original's Args unchanged. The values themselves, the ProgItem and
    ' Owner are still shared references. A Nothing Args stays Nothing.
    Return New GoParams(ProgID, If(Args Is Nothing, Nothing, New Dictionary(Of String, Object)(Args)), MDIChild, Owner, Icon, MDIRectangle)

  End Function

End Class
