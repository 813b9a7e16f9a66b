' Exposes address validation to COM hosts by handing each address to a new PLZClient and
' re-raising that client's two events, with ByRef values set by host handlers flowing back to it.
Option Strict Off
Option Explicit On

<ComClass(AdrValid.ClassId, AdrValid.InterfaceId, AdrValid.EventsId)>
Public Class AdrValid
    ''' <summary>
    ''' Fixed GUIDs give the COM class, interface and event interface stable identities for
    ''' registered clients.
    ''' </summary>
    Public Const ClassId As String = "3eba6c62-2ef8-4eaa-bb4a-c1860fd23c13"
    Public Const InterfaceId As String = "3e22062f-66b8-4391-97cf-b9dfeb2a0226"
    Public Const EventsId As String = "02ac0dbe-6516-4b7f-94f2-5ce7b4a628a1"

    Public Event UpdateAdrValidCertificate(ByRef CertificatePath As String)
    Public Event MehrereAdressen(ByVal Adressen As String, ByRef Auswahl As Integer)
    Private WithEvents PLZClient As Global.WSAdrValid.WSAdrValid.PLZClient

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function AdrValid(ByVal Adresse As Global.WSAdrValid.VALVINEX_PLZService.WSPostanschrift) As Global.WSAdrValid.VALVINEX_PLZService.WSPostanschrift
        PLZClient = New Global.WSAdrValid.WSAdrValid.PLZClient()
        Return PLZClient.ValidateAdress(Adresse)
    End Function

    ''' <summary>
    ''' PLZClient is set only by AdrValid, so call AdrValid first; before that this read fails on
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property CertificateFileName() As String
        Get
            Return PLZClient.CertificateFileName
        End Get
    End Property

    Private Sub PLZClient_UpdateAdrValidCertificate(ByRef CertificatePath As String) Handles PLZClient.UpdateAdrValidCertificate
        RaiseEvent UpdateAdrValidCertificate(CertificatePath)
    End Sub

    Private Sub PLZClient_MehrereAdressen(ByVal Adressen As String, ByRef Auswahl As Integer) Handles PLZClient.MehrereAdressen
        RaiseEvent MehrereAdressen(Adressen, Auswahl)
    End Sub


End Class
