Imports System.Net

#Region "clsWsInternet"

Public Class clsWsInternet : Inherits Workshop.WSRtmNet.WSClass

    Public Shared Function GetServerResponse(URL As String) As String
        Dim objRequest As WebRequest = System.Net.WebRequest.Create(URL)
        Using objResponse As HttpWebResponse = objRequest.GetResponse
            Using objStream As IO.Stream = objResponse.GetResponseStream()
                Using objSReader As New IO.StreamReader(objStream)
                    Return objSReader.ReadToEnd()
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns True as soon as the probe URL ([URL] InternetCheck in wssettings.ini) can be
    ''' opened; its content is never read. Any exception, such as a DNS failure or a timeout,
    ''' yields False.
    ''' </summary>
    Public Shared Function CheckForInternetConnection() As Boolean
        Try

            Using client = New WebClient()

                Using Stream = client.OpenRead(Workshop.WSRtmNet.WSStart.WSSetting("URL", "InternetCheck", "http://clients3.google.com/generate_204"))

                    Return True
                End Using
            End Using

        Catch
            CheckForInternetConnection = False
        End Try
    End Function

    Private Sub clsWsInternet_DisposeWS() Handles Me.DisposeWS
    End Sub
End Class

#End Region
