' Reads a text file either one comma-separated field at a time or one line at a time, and buffers
' the fields of the current line between calls. A line is taken from the StreamReader only when
' the buffer is empty. GetNextString splits it into mCurrentRow, Input then hands out one field
' per call, and ReadLine returns what remains of the buffered line joined by commas, or else a
' fresh unsplit line. EndOfStream signals the end only when the file is exhausted and no buffered
' field is left, so a loop on it also drains the fields of the last line. Close or disposal
' releases the stream.
Option Compare Binary
Option Explicit On
Imports VB = Microsoft.VisualBasic

<System.Runtime.InteropServices.ComVisible(False)>
Public Class WSStreamReader : Inherits WSDispose

   ''' <summary>
   ''' Fields are split at this comma. A field that starts with a double quote may contain commas,
   ''' and two quotes inside it stand for one.
   ''' </summary>
   Private Const DELIMITER = ","

   Private ReadOnly mFileName As String
   Private mStream As IO.StreamReader
   ''' <summary>
   ''' Holds the fields of the current line not yet returned. A returned entry is set to Nothing,
   ''' and the whole array becomes Nothing once its last entry is returned, which lets the next line
   ''' be read.
   ''' </summary>
   Private mCurrentRow() As String


   '-------------------------------------

   Public ReadOnly Property IsOpen As Boolean

   Public Sub New(ByVal Filename As String)
      MyBase.New()
      mFileName = Filename
      Try
         ' The True argument lets a byte order mark override the system default encoding. If
         ' opening fails, the exception is swallowed, mStream stays Nothing and IsOpen is False,
         ' so Input and Name then return empty strings.
         mStream = New IO.StreamReader(Filename, System.Text.Encoding.Default, True)
         IsOpen = True
      Catch ex As Exception
         IsOpen = False
      End Try
   End Sub
   Public ReadOnly Property Name() As String
      Get
         ' After Close, mStream is Nothing, so the name is no longer reported.
         If Not mStream Is Nothing Then Return mFileName
         Return String.Empty
      End Get
   End Property
   Public Function Input() As String
      Dim S As String

      S = String.Empty
      If Not mStream Is Nothing Then
         S = GetNextString()
      End If
      Return S
   End Function


   Public Function ReadLine() As String
      ' Unlike Input, this does not check mStream first. If fields of the current line are still
      ' buffered, it returns them joined: after Input returned a from a,b,c, it returns b,c.
      ' Otherwise it returns a whole new line without splitting.
      Return GetNextString(True)
   End Function
   Public ReadOnly Property EndOfStream() As Boolean
      Get
         If Not mStream Is Nothing Then
            ' Buffered fields count as unread data even when the file itself is at its end.
            If mStream.EndOfStream AndAlso mCurrentRow Is Nothing Then
               Return True
            Else
               Return False
            End If
         Else
            Return False
         End If
      End Get
   End Property
   Sub Close()
      If Not mStream Is Nothing Then
         mStream.Close()
         mStream = Nothing
      End If
   End Sub

   Private Function GetNextString(Optional ByVal KompletteZeile As Boolean = False) As String
      Dim i As Integer
      Dim Field, R As String
      Dim n2, n1, k As Integer
      Dim inString As Boolean
      Dim result As String

      result = String.Empty
      ' A new line is read only when clsRtm.IsBound reports no buffered row.
      If Not clsRtm.IsBound(mCurrentRow) Then
         If Not mStream Is Nothing Then
            R = mStream.ReadLine
            If Not KompletteZeile Then
               ' For a line without a comma, the whole line is one field, and quotes at both ends
               ' are stripped. A single quote character is kept, because the length must exceed 1.
               n1 = InStr(R, DELIMITER)
               If n1 <= 0 Then
                  Field = R
                  If Left(Field, 1) = Chr(34) Then
                     If Len(Field) > 1 AndAlso Right(Field, 1) = Chr(34) Then
                        Field = VB.Mid(Field, 2, Len(Field) - 2)
                     End If
                  End If
                  ReDim mCurrentRow(0)
                  mCurrentRow(UBound(mCurrentRow)) = Field
               Else
                  Do
                     n2 = InStr(R, Chr(34))
                     ' A field is treated as quoted only when the quote is its first character.
                     ' Otherwise the text up to the next comma is taken as it is, and the
                     ' remainder is trimmed.
                     If n2 <> 1 Then
                        If n1 > 0 Then
                           Field = Left(R, n1 - 1)
                           R = Trim(VB.Mid(R, n1 + 1))
                           n1 = InStr(R, DELIMITER)
                        Else
                           Field = R
                           R = String.Empty
                        End If
                     Else
                        inString = True
                        k = n2
                        Do
                           k = InStr(k + 1, R, Chr(34))
                           ' Two adjacent quotes are an escaped quote, so the scan skips both and
                           ' looks for the next one.
                           If k > 0 AndAlso VB.Mid(R, k + 1, 1) = Chr(34) Then
                              k = k + 1
                              Continue Do
                           End If
                           ' A closing quote after the first comma means that comma lies inside
                           ' the quotes, so n1 moves to the first comma after the closing quote.
                           ' Trace for "x,y",b: n1 is 3 and k is 5, n1 becomes 6 and the field is
                           ' the three characters x,y, and b becomes the next field.
                           If k > n1 Then
                              If inString Then
                                 n1 = InStr(k + 1, R, DELIMITER)
                                 If n1 > 0 Then
                                    Field = Replace(VB.Mid(R, 2, k - n2 - 1), Chr(34) & Chr(34), Chr(34))
                                 Else
                                    Field = Replace(VB.Mid(R, 2, Len(R) - 2), Chr(34) & Chr(34), Chr(34))
                                    R = String.Empty
                                 End If
                              Else
                                 Field = VB.Mid(R, 2, n1 - 2)
                              End If
                              Exit Do
                           ElseIf k = 0 Then
                              Field = Replace(VB.Mid(R, 2), Chr(34) & Chr(34), Chr(34))
                              R = String.Empty
                              Exit Do
                           ElseIf k < n1 Then
                              Field = Replace(VB.Mid(R, 2, k - n2 - 1), Chr(34) & Chr(34), Chr(34))
                              Exit Do
                           Else
                              inString = Not inString
                           End If
                        Loop
                        ' Drops the consumed field and its comma. A trailing comma leaves R empty,
                        ' so the loop ends without adding an empty last field.
                        R = Trim(VB.Mid(R, n1 + 1))
                        n1 = InStr(R, DELIMITER)
                     End If
                     If Not clsRtm.IsBound(mCurrentRow) Then
                        ReDim mCurrentRow(0)
                     Else
                        ReDim Preserve mCurrentRow(UBound(mCurrentRow) + 1)
                     End If
                     mCurrentRow(UBound(mCurrentRow)) = Field
                  Loop While Len(R) > 0
               End If
            Else
               ' In ReadLine mode the whole line is kept as one unsplit entry.
               ReDim mCurrentRow(0)
               mCurrentRow(0) = R
            End If
         End If
      End If

      If clsRtm.IsBound(mCurrentRow) Then
         ' Entries already returned are Nothing and are skipped. In field mode only the first
         ' remaining entry is taken, while in line mode all remaining entries are appended, each
         ' followed by a comma.
         For i = mCurrentRow.GetLowerBound(0) To mCurrentRow.GetUpperBound(0)
            If mCurrentRow(i) IsNot Nothing Then
               result &= mCurrentRow(i)
               mCurrentRow(i) = Nothing
               If i = mCurrentRow.GetUpperBound(0) Then mCurrentRow = Nothing
               If Not KompletteZeile Then Exit For
               result &= DELIMITER
            End If
         Next i
         result = Trim(result)
         ' Removes the comma appended after the last field in line mode.
         If result.EndsWith(DELIMITER) Then
            result = result.Substring(0, result.Length - DELIMITER.Length)
         End If
      End If
      Return result
   End Function

   ''' <summary>
   ''' Handles the DisposeWS event of the WSDispose base and disposes the stream if Close has not
   ''' already released it.
   ''' </summary>
   Private Sub WSStreamReader_DisposeWS() Handles Me.DisposeWS
      If mStream IsNot Nothing Then mStream.Dispose()
   End Sub
End Class
