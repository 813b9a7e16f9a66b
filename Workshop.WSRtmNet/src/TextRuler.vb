' TextRuler draws a white strip between the page margins with a tick for every millimetre, then
' the indent markers on top of it. Pixel and millimetre conversions depend on the screen DPI,
' which is read once and then cached. OnMouseDown picks the marker under the pointer and stores it
' in mDrag. OnMouseMove turns the pointer position into millimetres, updates that marker and
' raises its event. OnMouseUp clears mDrag, so moves without a pressed marker change nothing.
Imports System.ComponentModel

''' <summary>
''' Horizontal ruler above the RTF editor, in millimetres. The upper triangle is the first-line (left)
''' indent, the lower triangle the indent of the following lines (hanging indent, as an absolute
''' position), the box below it moves both, and the triangle on the right is the right indent, measured
''' from the right edge. Dragging a marker raises the matching event with the new value.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class TextRuler
  Inherits Control

  ''' <summary>
  ''' The changing events fire repeatedly during a drag, each time the value in whole millimetres
  ''' differs from the stored one.
  ''' </summary>
  Public Event LeftIndentChanging(ByVal NewValue As Integer)
  Public Event LeftHangingIndentChanging(ByVal NewValue As Integer)
  Public Event RightIndentChanging(ByVal NewValue As Integer)
  Public Event BothLeftIndentsChanged(ByVal LeftIndent As Integer, ByVal HangIndent As Integer)

  Private Enum eMarker
    None
    LeftIndent
    Hanging
    Both
    RightIndent
  End Enum

  ''' <summary>
  ''' Half-width in pixels of each marker, and also the horizontal hit tolerance used in
  ''' OnMouseDown.
  ''' </summary>
  Private Const MARKER As Integer = 4
  Private mLeftIndent, mLeftHangingIndent, mRightIndent, mLeftMargin, mRightMargin As Integer
  Private mNoMargins As Boolean
  ''' <summary>
  ''' Set only by OnMouseDown and cleared by OnMouseUp or by any press that is not the left button.
  ''' </summary>
  Private mDrag As eMarker

  Public Sub New()
    SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
  End Sub

  Public Property LeftIndent As Integer
    Get
      Return mLeftIndent
    End Get
    Set(value As Integer)
      ' Negative values clamp to 0, and there is no upper bound against the ruler width.
      mLeftIndent = Math.Max(0, value) : Invalidate()
    End Set
  End Property

  Public Property LeftHangingIndent As Integer
    Get
      Return mLeftHangingIndent
    End Get
    Set(value As Integer)
      mLeftHangingIndent = Math.Max(0, value) : Invalidate()
    End Set
  End Property

  Public Property RightIndent As Integer
    Get
      Return mRightIndent
    End Get
    Set(value As Integer)
      mRightIndent = Math.Max(0, value) : Invalidate()
    End Set
  End Property

  ''' <summary>Page margins in millimetres, shown shaded unless NoMargins.</summary>
  Public Property LeftMargin As Integer
    Get
      Return mLeftMargin
    End Get
    Set(value As Integer)
      ' Unlike the indents, margins are not clamped.
      mLeftMargin = value : Invalidate()
    End Set
  End Property

  Public Property RightMargin As Integer
    Get
      Return mRightMargin
    End Get
    Set(value As Integer)
      mRightMargin = value : Invalidate()
    End Set
  End Property

  <DefaultValue(False)>
  Public Property NoMargins As Boolean
    Get
      Return mNoMargins
    End Get
    Set(value As Boolean)
      mNoMargins = value : Invalidate()
    End Set
  End Property

  Public Function ToPixel(ByVal Millimeter As Integer) As Integer
    ' CInt rounds to the nearest integer, so at 96 DPI, 10 mm gives 37.8, which becomes 38 pixels,
    ' and ToMillimeter(38) gives 10.05, which becomes 10.
    Return CInt(Millimeter * Dpi / 25.4)
  End Function

  Public Function ToMillimeter(ByVal Pixel As Integer) As Integer
    Return CInt(Pixel * 25.4 / Dpi)
  End Function

  Private mDpi As Single
  Private ReadOnly Property Dpi As Single
    Get
      ' A value of 0 means the DPI has not been read yet, so CreateGraphics runs only on first
      ' use.
      If mDpi = 0 Then
        Using g As Graphics = CreateGraphics()
          mDpi = g.DpiX
        End Using
      End If
      Return mDpi
    End Get
  End Property

  ''' <summary>Left and right end of the text area in pixels.</summary>
  Private ReadOnly Property Origin As Integer
    Get
      Return If(mNoMargins, 0, ToPixel(mLeftMargin))
    End Get
  End Property

  Private ReadOnly Property RightEnd As Integer
    Get
      ' The Width - 1 keeps the last pixel column inside the control.
      Return Width - 1 - If(mNoMargins, 0, ToPixel(mRightMargin))
    End Get
  End Property

  Protected Overrides Sub OnPaint(e As PaintEventArgs)
    Dim g As Graphics = e.Graphics, h As Integer = Height - 1, x As Integer
    MyBase.OnPaint(e)
    g.FillRectangle(Brushes.White, Origin, 2, RightEnd - Origin, h - 4)
    g.DrawRectangle(Pens.Gray, Origin, 2, RightEnd - Origin, h - 4)
    ' A tick every millimetre: long ones with the number each centimetre, medium at half.
    For mm As Integer = 1 To ToMillimeter(RightEnd - Origin)
      x = Origin + ToPixel(mm)
      If mm Mod 10 = 0 Then
        TextRenderer.DrawText(g, CStr(mm \ 10), Font, New Point(x - 4, CInt(h / 2 - Font.Height / 2)), ForeColor)
      Else
        g.DrawLine(Pens.DimGray, x, CInt(h / 2 - If(mm Mod 5 = 0, 3, 1)), x, CInt(h / 2 + If(mm Mod 5 = 0, 3, 1)))
      End If
    Next
    x = Origin + ToPixel(mLeftIndent)
    g.FillPolygon(Brushes.DimGray, {New Point(x - MARKER, 0), New Point(x + MARKER, 0), New Point(x, MARKER + 1)})
    x = Origin + ToPixel(mLeftHangingIndent)
    ' This triangle sits on top of the box drawn next at the same x, and together they form the
    ' hanging marker.
    g.FillPolygon(Brushes.DimGray, {New Point(x - MARKER, h - MARKER - 3), New Point(x + MARKER, h - MARKER - 3), New Point(x, h - 2 * MARKER - 4)})
    g.FillRectangle(Brushes.DimGray, x - MARKER, h - MARKER - 2, 2 * MARKER, MARKER + 2)
    x = RightEnd - ToPixel(mRightIndent)
    g.FillPolygon(Brushes.DimGray, {New Point(x - MARKER, h - 2), New Point(x + MARKER, h - 2), New Point(x, h - MARKER - 3)})
  End Sub

  Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
    MyBase.OnMouseDown(e)
    mDrag = eMarker.None
    If e.Button <> MouseButtons.Left Then Return
    ' The order of the tests decides overlaps. The right indent wins in the lower half, and the
    ' left indent needs the upper half. The hanging marker matches at any height, and the bottom
    ' MARKER + 3 pixels select the box instead.
    If Math.Abs(e.X - (RightEnd - ToPixel(mRightIndent))) <= MARKER AndAlso e.Y > Height \ 2 Then
      mDrag = eMarker.RightIndent
    ElseIf Math.Abs(e.X - (Origin + ToPixel(mLeftIndent))) <= MARKER AndAlso e.Y <= Height \ 2 Then
      mDrag = eMarker.LeftIndent
    ElseIf Math.Abs(e.X - (Origin + ToPixel(mLeftHangingIndent))) <= MARKER Then
      mDrag = If(e.Y >= Height - MARKER - 3, eMarker.Both, eMarker.Hanging)
    End If
  End Sub

  Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
    ' The position is measured from Origin and clamped at 0.
    Dim mm As Integer = Math.Max(0, ToMillimeter(e.X - Origin)), Diff As Integer
    MyBase.OnMouseMove(e)
    Select Case mDrag
      Case eMarker.LeftIndent
        If mm <> mLeftIndent Then LeftIndent = mm : RaiseEvent LeftIndentChanging(mm)
      Case eMarker.Hanging
        If mm <> mLeftHangingIndent Then LeftHangingIndent = mm : RaiseEvent LeftHangingIndentChanging(mm)
      Case eMarker.Both
        ' Both indents shift by the pointer's offset from the hanging indent, limited so neither
        ' drops below 0. For example, with left 5, hanging 10 and pointer at 2 mm, Diff = max(-8,
        ' -5) = -5, giving left 0 and hanging 5. The fields are set directly so only one
        ' Invalidate runs.
        Diff = Math.Max(mm - mLeftHangingIndent, -Math.Min(mLeftIndent, mLeftHangingIndent))
        If Diff <> 0 Then
          mLeftIndent += Diff : mLeftHangingIndent += Diff : Invalidate()
          RaiseEvent BothLeftIndentsChanged(mLeftIndent, mLeftHangingIndent)
        End If
      Case eMarker.RightIndent
        ' The right indent is measured leftward from RightEnd.
        mm = Math.Max(0, ToMillimeter(RightEnd - e.X))
        If mm <> mRightIndent Then RightIndent = mm : RaiseEvent RightIndentChanging(mm)
    End Select
  End Sub

  Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
    MyBase.OnMouseUp(e)
    mDrag = eMarker.None
  End Sub

End Class
