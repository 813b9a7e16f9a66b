' Helpers that turn print attribute flags and paper settings into System.Drawing values for
' drawing text on a page. Flag values of the two attribute enums are mapped onto each other, and
' onto FontStyle, StringAlignment and Duplex, by bitwise tests through the private
' IsDruckkonstanteSet overloads. The remaining helpers shift rectangles and points by a margin
' offset and give paper sizes in millimetres, matching the millimetre font ascent from
' GetCellAscent.
Imports System.Drawing
Imports System.Drawing.Printing
Imports Workshop.WSRtmNet.Druck

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsPrintFunctions

  Public Shared Function ConvertToDuplex(ByVal value As Object) As Printing.Duplex
    If value Is Nothing Then Throw New ArgumentNullException("value")
    Dim dp As Printing.Duplex
    Dim t As Type = value.GetType
    ' The type test is exact, so a boxed Integer holding the same number as an enum member is not
    ' matched and falls through to Duplex.Default.
    If t Is GetType(eDruckAttribute) Then
      Select Case CType(value, eDruckAttribute)
        Case eDruckAttribute.Duplex
          dp = Printing.Duplex.Vertical
        Case eDruckAttribute.DuplexHorizontal
          dp = Printing.Duplex.Horizontal
        Case Else
          dp = Printing.Duplex.Default
      End Select
    ElseIf t Is GetType(eWSDruckKonstantenVB6) Then
      Select Case CType(value, eWSDruckKonstantenVB6)
        Case eWSDruckKonstantenVB6.wsDuplex
          dp = Printing.Duplex.Vertical
        Case eWSDruckKonstantenVB6.wsDuplexHorizontal
          dp = Printing.Duplex.Horizontal
        Case Else
          dp = Printing.Duplex.Default
      End Select
    Else
      dp = Printing.Duplex.Default
    End If
    Return dp
  End Function

  ''' <summary>
  ''' Flags are compared by magnitude, not by bit test: anything at or above 256 is centred even if
  ''' lower bits are set, 128 to 255 is right aligned, and lower values are left aligned. For
  ''' example 300 gives Center, 200 gives Far and 5 gives Near.
  ''' </summary>
  Public Shared Function ExtractAlignment(ByVal attribute As eDruckKonstanten) As StringAlignment
    Select Case attribute
      Case eDruckKonstanten.LinksBuendig
        Return StringAlignment.Near
      Case Is >= 256
        Return StringAlignment.Center
      Case Is >= 128
        Return StringAlignment.Far
      Case Else
        Return StringAlignment.Near
    End Select
  End Function

  Public Shared Function ExtractFontStyle(ByVal attribute As eDruckKonstanten) As System.Drawing.FontStyle
    ' Starts with no style bits, so an attribute with none of the four flags yields
    ' FontStyle.Regular.
    Dim ret As System.Drawing.FontStyle = Nothing
    If IsDruckkonstanteSet(attribute, eDruckKonstanten.Fett) Then ret = ret Or System.Drawing.FontStyle.Bold
    If IsDruckkonstanteSet(attribute, eDruckKonstanten.Unterstrichen) Then ret = ret Or System.Drawing.FontStyle.Underline
    If IsDruckkonstanteSet(attribute, eDruckKonstanten.Kursiv) Then ret = ret Or System.Drawing.FontStyle.Italic
    If IsDruckkonstanteSet(attribute, eDruckKonstanten.Durchgestrichen) Then ret = ret Or System.Drawing.FontStyle.Strikeout
    Return ret
  End Function

  ''' <summary>
  ''' Each call ORs in one mapped flag when its source flag is present, so several style flags, and
  ''' even several alignment flags, can be combined in the result.
  ''' </summary>
  Public Shared Function WSDruckKonstantenConverter(ByVal konstante As eWSDruckKonstantenVB6) As eDruckKonstanten
    Dim newdruckkonstante As eDruckKonstanten = eDruckKonstanten.LinksBuendig
    newdruckkonstante = ConvertDruckKonstante(newdruckkonstante, konstante, eWSDruckKonstantenVB6.wsFett, eDruckKonstanten.Fett)
    newdruckkonstante = ConvertDruckKonstante(newdruckkonstante, konstante, eWSDruckKonstantenVB6.wsUnterstrichen, eDruckKonstanten.Unterstrichen)
    newdruckkonstante = ConvertDruckKonstante(newdruckkonstante, konstante, eWSDruckKonstantenVB6.wsDurchgestrichen, eDruckKonstanten.Durchgestrichen)
    newdruckkonstante = ConvertDruckKonstante(newdruckkonstante, konstante, eWSDruckKonstantenVB6.wsKursiv, eDruckKonstanten.Kursiv)
    newdruckkonstante = ConvertDruckKonstante(newdruckkonstante, konstante, eWSDruckKonstantenVB6.wsNormal, eDruckKonstanten.LinksBuendig)
    newdruckkonstante = ConvertDruckKonstante(newdruckkonstante, konstante, eWSDruckKonstantenVB6.wsRechtsbuendig, eDruckKonstanten.Rechtsbuendig)
    newdruckkonstante = ConvertDruckKonstante(newdruckkonstante, konstante, eWSDruckKonstantenVB6.wsZentriert, eDruckKonstanten.Zentriert)
    Return newdruckkonstante
  End Function

  ''' <summary>
  ''' Treats Size as points and converts to millimetres at 0.352778 mm per point, then scales by
  ''' ascent over em height. For example, a 10 pt font with an ascent of 0.9 em gives 3.52778 × 0.9
  ''' ≈ 3.175 mm.
  ''' </summary>
  Friend Shared Function GetCellAscent(ByVal f As Font) As Single
    Dim emHeight As Integer = f.FontFamily.GetEmHeight(f.Style)
    Dim cellAcsent As Integer = f.FontFamily.GetCellAscent(f.Style)
    Dim fntSizeMM As Single = CSng(f.Size * 0.352778)
    Return fntSizeMM * CSng(cellAcsent / emHeight)
  End Function

  ''' <summary>
  ''' Bottom-right corner of the rectangle, moved back by the offset.
  ''' </summary>
  Friend Shared Function GetEndPosition(ByVal rect As RectangleF, ByVal offset As PointF) As PointF
    Return New PointF(rect.X + rect.Width - offset.X, rect.Y + rect.Height - offset.Y)
  End Function

  Friend Shared Function GetOffsetRectangle(ByVal rect As System.Drawing.RectangleF, ByVal offset As System.Drawing.PointF) As System.Drawing.RectangleF
    Return New RectangleF(rect.X - offset.X, rect.Y - offset.Y, rect.Width, rect.Height)
  End Function

  Friend Shared Function GetPaperDimensions(ByVal pd As PrintDocument) As SizeF
    Return GetPaperDimensions(pd.DefaultPageSettings.PaperSize.Kind)
  End Function

  ''' <summary>
  ''' Portrait width and height in millimetres; any other paper kind returns an empty SizeF (0 by
  ''' 0), which callers must handle.
  ''' </summary>
  Friend Shared Function GetPaperDimensions(ByVal kind As PaperKind) As SizeF
    Dim s As SizeF
    Select Case kind
      Case Printing.PaperKind.A4
        s = New SizeF(CType(210, Single), CType(297, Single))
      Case Printing.PaperKind.A5
        s = New SizeF(CType(148, Single), CType(210, Single))
      Case Printing.PaperKind.A3
        s = New SizeF(CType(297, Single), CType(420, Single))
      Case Printing.PaperKind.DLEnvelope
        s = New SizeF(CType(110, Single), CType(220, Single))
      Case Else
        s = Nothing
    End Select
    Return s
  End Function

  ''' <summary>
  ''' Top-left corner shifted by the offset, as in GetOffsetRectangle.
  ''' </summary>
  Friend Shared Function GetStartPosition(ByVal rect As System.Drawing.RectangleF, ByVal offset As System.Drawing.PointF) As System.Drawing.PointF
    Return New PointF(rect.X - offset.X, rect.Y - offset.Y)
  End Function

  Private Shared Function ConvertDruckKonstante(ByVal newdruckkonstante As eDruckKonstanten, ByVal konstante As eWSDruckKonstantenVB6, ByVal druckkonstantevb6 As eWSDruckKonstantenVB6, ByVal druckkonstante As eDruckKonstanten) As eDruckKonstanten
    If IsDruckkonstanteSet(konstante, druckkonstantevb6) Then
      Return newdruckkonstante Or druckkonstante
    Else
      Return newdruckkonstante
    End If
  End Function

  ''' <summary>
  ''' True only when every bit of the second value is present in the first; a second value of zero
  ''' always counts as set.
  ''' </summary>
  Private Shared Function IsDruckkonstanteSet(ByVal konstante1 As eDruckKonstanten, ByVal konstante2 As eDruckKonstanten) As Boolean
    Return ((konstante1 And konstante2) = konstante2)
  End Function

  Private Shared Function IsDruckkonstanteSet(ByVal konstante1 As eWSDruckKonstantenVB6, ByVal konstante2 As eWSDruckKonstantenVB6) As Boolean
    Return ((konstante1 And konstante2) = konstante2)
  End Function

End Class
