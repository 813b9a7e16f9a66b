Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet.MS.API.NativeMethods

<ComVisible(False)>
    Public Class ScreenCapturer
      ''' <summary>
      ''' The caller owns the returned bitmap and must dispose it. The pixels come from the screen,
      ''' so anything covering the window is captured too.
      ''' </summary>
      Public Function Capture(ByVal WindowhWnd As IntPtr) As Bitmap
            Dim parentForm As Win32.RECT
            Dim window As Rectangle

            If WindowhWnd = IntPtr.Zero Then
                ' Capturing whole screen.
                window = Screen.GetBounds(Point.Empty)
                ' Setting cursor position relative to screen.
                Me.CursorPosition = Cursor.Position
            Else
                ' Getting window coordinates.
                parentForm = New Win32.RECT
                GetWindowRect(WindowhWnd, parentForm)

                ' A zero or negative width or height makes the Bitmap constructor throw.
                window = New Rectangle(parentForm.Left, parentForm.Top, parentForm.Right - parentForm.Left, parentForm.Bottom - parentForm.Top)

                ' Setting cursor position relative to window.
                Me.CursorPosition = New Point(Cursor.Position.X - parentForm.Left, Cursor.Position.Y - parentForm.Top)
            End If
            Dim bitmap As Bitmap = New Bitmap(window.Width, window.Height)
            Using g As Graphics = Graphics.FromImage(bitmap)
                g.CopyFromScreen(New Point(window.Left, window.Top), Point.Empty, window.Size)
            End Using
            Return bitmap
        End Function

        Public Function Capture(Optional ByVal activeWindowOnly As Boolean = True) As Bitmap

            Dim windowTohWnd As IntPtr
            If activeWindowOnly Then
                ' We get active window handle.
                windowTohWnd = GetForegroundWindow()
            Else
                ' We pass Nothing as window handle because we want cature whole screen.
                windowTohWnd = IntPtr.Zero
            End If
            ' Calling main capture function.
            Return Capture(windowTohWnd)
        End Function

        ''' <summary>
        ''' Set by each Capture call, relative to the captured area's top-left corner, and reflects
        ''' only the most recent call.
        ''' </summary>
        Public Property CursorPosition As Point
    End Class
