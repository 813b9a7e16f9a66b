' Declares the button IDs, the column layout and the registry key for a list of Melderegister
' requests. The constructor, the class's only method, builds REGKEY from PROG_ID.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.ExtensionMethods
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSEnum
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon

Public Class clsMRAManagement
    Inherits WSClass

#Region "Deklarationen"

    Private Enum myButtons
        btnSuchen = 4
        ''' <summary>
        ''' This ID matches the base form's OK button, so a click on it arrives under that same ID.
        ''' </summary>
        btnOK = WsFormUc.eButtons.btnOK
        btnVorschau = 2
        btnDrucken = 3

        ''' <summary>
        ''' The members after btnNeu take the following values in order, so btnLoeschen is 101 and
        ''' btnSeriendruckEZU is 111.
        ''' </summary>
        btnNeu = 100
        btnLoeschen
        btnAktualisieren
        btnDokumente
        btnComVibilia
        btnEingang
        btnHistory
        btnPostZU
        btnPostZUSpeicher
        btnAlleLoeschen
        btnStatistik
        btnSeriendruckEZU
    End Enum
    ''' <summary>
    ''' Values 0 to 8 follow the column order of FORMATSTRING, with cDatum 0 and cVerzEingang 8.
    ''' </summary>
    Private Enum myColumns
        cDatum
        cEingang
        cDRNR
        cSchuldner
        cTyp
        cStatus
        cKennung
        cVerzImp_Ausg_Ges
        cVerzEingang
    End Enum

    Private Const FRMCAPTION As String = "Liste Anfragen beim Melderegister"
    Private Const FORMATSTRING As String = "Datum|Eingang|DRNr.|Schuldner|Typ|Status|Kennung|VerzImport_Ausgang_Gesendet|VerzEingang"

    Private ReadOnly REGKEY As String

#End Region

#Region "Init / DeInit"
    Public Sub New()
        MyBase.New()
        ' Uses a fixed subkey instead of the caption, unlike the key built in clsLoeschliste.
        REGKEY = PROG_ID & "\Liste MRA"
    End Sub

#End Region

End Class
