' Loads, on first use, the XJustiz and XMeld message libraries in the versions named by the
' application's XML version settings, and caches one interface instance of each. Each property
' asks clsXMLVersion for the version and builds an assembly name from it. It loads that assembly
' by name, or else from the plugin folder, and lets FindProgInterface instantiate the exported
' type that implements the interface. The classes at the end are plain property and field
' containers without logic.
Imports System.Reflection
Imports Workshop.GVDaten.Enums.eXMLTyp
Imports Workshop.WSRtmNet.Declarations

Public Module XHelper

    ''' <summary>
    ''' Error icon shared by every message box in this module.
    ''' </summary>
    Const RXERR As TDStandardIcon = TDStandardIcon.Error_Red

    ''' <summary>
    ''' Cached instances that stay Nothing when loading failed, so the next property access tries
    ''' again.
    ''' </summary>
    Private mXJustizAktuell As IXJustizNachrichten
    Private mXMeldAktuell As IXMeldNachrichten

    Public ReadOnly Property XJustizAktuell As IXJustizNachrichten
        Get
            ' The instance is resolved lazily: a failed load is retried on every access, so each
            ' access can show the error box again.
            If mXJustizAktuell Is Nothing Then
                Dim vVersion As String
                Dim vXMLVersion As New clsXMLVersion
                vXMLVersion.Init(eXMLTyp_ZenVG)
                vVersion = vXMLVersion.XJustizVersion
                vXMLVersion = Nothing
                mXJustizAktuell = GetXJustizFromDLL(vVersion)
            End If
            Return mXJustizAktuell
        End Get
    End Property

    Public ReadOnly Property XMeldAktuell As IXMeldNachrichten
        Get
            If mXMeldAktuell Is Nothing Then
                Dim vVersion As String
                Dim vXMLVersion As New clsXMLVersion
                vXMLVersion.Init(eXMLTyp_MRA)
                vVersion = vXMLVersion.XMeldVersion
                vXMLVersion = Nothing
                mXMeldAktuell = GetXMeldFromDLL(vVersion)
            End If
            Return mXMeldAktuell
        End Get
    End Property

    ''' <summary>
    ''' ermittelt die aktuelle "XJustiz-DLL" und leitet (wie auch immer) eine Instanz
    ''' des Interface-Objekts ab
    ''' </summary>
    Private Function GetXJustizFromDLL(ByVal Version As String) As IXJustizNachrichten
        Dim vName As String
        Dim vPath As String
        Dim vAss As [Assembly]
        Dim vResult As IXJustizNachrichten = Nothing

        ' Removing the dots from the version gives the assembly name, e.g. version 2.4.0 gives
        ' XJustiz240.
        vName = "XJustiz" + Replace(Version, ".", "")
        Try
            Debug.Print("Laden von " + vName)
            ' Load by name uses the application's normal assembly probing; any failure falls back
            ' to the file of that name in the plugin folder.
            vAss = [Assembly].Load(vName)
        Catch
            vAss = Nothing
        End Try
        If vAss Is Nothing Then
            vPath = Workshop.WSRtmNet.clsRtm.MakePath(Workshop.WSRtmNet.Plugins.PluginModule.GetPluginPath, vName + ".dll")
            Try
                vAss = [Assembly].LoadFrom(vPath)
            Catch ex As Exception
                Workshop.WSRtmNet.clsRtm.WSMsgBox("Beim Ermitteln der XJustiz-DLL der Anwendung ist folgender Fehler aufgetreten:" & vbCr & ex.Message, "XJustiz-Interface", WSMsgBoxButtons.OKOnly, RXERR, ex.StackTrace)
            End Try
        End If
        If Not vAss Is Nothing Then
            'Instanz des Interface-Objekts ermitteln
            vResult = CType(FindProgInterface(vAss, "IXJustizNachrichten"), IXJustizNachrichten)
        End If
        Return vResult

    End Function

    ''' <summary>
    ''' ermittelt die aktuelle "XMeld-DLL" und leitet (wie auch immer) eine Instanz
    ''' des Interface-Objekts ab
    ''' </summary>
    Private Function GetXMeldFromDLL(ByVal Version As String) As IXMeldNachrichten
        Dim vName As String
        Dim vPath As String
        Dim vAss As [Assembly]
        Dim vResult As IXMeldNachrichten = Nothing

        ' Unlike the XJustiz name, every non-digit character is stripped here, e.g. version 1.2.3
        ' gives XMeld123.
        vName = "XMeld" + Text.RegularExpressions.Regex.Replace(Version, "\D", "")
        Try
            Debug.Print("Laden von " + vName)
            vAss = [Assembly].Load(vName)
        Catch
            vAss = Nothing
        End Try
        If vAss Is Nothing Then
            vPath = Workshop.WSRtmNet.clsRtm.MakePath(Workshop.WSRtmNet.Plugins.PluginModule.GetPluginPath, vName + ".dll")
            Try
                vAss = [Assembly].LoadFrom(vPath)
            Catch ex As Exception
                Workshop.WSRtmNet.clsRtm.WSMsgBox("Beim Ermitteln der XMeld-DLL der Anwendung ist folgender Fehler aufgetreten:" & vbCr & ex.Message, "XMeld-Interface", WSMsgBoxButtons.OKOnly, RXERR, ex.StackTrace)
            End Try
        End If
        If Not vAss Is Nothing Then
            'Instanz des Interface-Objekts ermitteln
            vResult = CType(FindProgInterface(vAss, "IXMeldNachrichten"), IXMeldNachrichten)
        End If
        Return vResult

    End Function

    ''' <summary>
    ''' Instantiates every exported type that has an interface named ClassName (ignoring case)
    ''' through its parameterless constructor, and returns the last instance created. It returns
    ''' Nothing when DLL is Nothing or no type matches. A type that cannot be created ends the
    ''' search with Nothing and an error box.
    ''' </summary>
    Private Function FindProgInterface(ByVal DLL As [Assembly], ByVal ClassName As String) As Object
        Dim vFound As Type
        Dim vResult As Object = Nothing

        If Not DLL Is Nothing Then
            Try
                For Each vFound In DLL.ExportedTypes
                    If Not vFound.GetInterface(ClassName, True) Is Nothing Then
                        vResult = Activator.CreateInstance(vFound)
                    End If
                Next
            Catch ex As Exception
                vResult = Nothing
                Workshop.WSRtmNet.clsRtm.WSMsgBox("Beim Erzeugen des Interface-Objekts " & ClassName & " ist folgender Fehler aufgetreten:" & vbCr & ex.Message, ClassName, WSMsgBoxButtons.OKOnly, RXERR, ex.StackTrace)
            End Try
        End If
        Return vResult
    End Function

End Module

''' <summary>
''' Base parameter container with version, storage location, recipient and sender; XJustizParameter
''' adds user and subject details and a list of attachment entries.
''' </summary>
Public Class XParameter
    Public Property XJustizVersion As String
    Public Property Speicherort As String
    Public Property Empfaenger As WSRtmNet.Adresse
    Public Property Absender As WSRtmNet.Adresse
End Class

''' <summary>
''' Base result container; XJustizResult extends it with a public field, and the classes below
''' expose public fields instead of properties.
''' </summary>
Public Class XResult
    Public Property Okay As Boolean
    Public Property XMLDateiName As String
    Public Property Empfaenger As WSRtmNet.Adresse
    Public Property Absender As WSRtmNet.Adresse
End Class

Public Class XJustizParameter
    Inherits XParameter
    Public Property AnwenderName As String
    Public Property Dienstkurz As String
    Public Property PersonalNummer As String
    Public Property Betreff As String
    Public Property Attachments As List(Of String)
End Class

Public Class XJustizResult
    Inherits XResult
    Public KennungIntern As String
End Class

Public Class AktenInfo
    Public Aktenliste As List(Of String)
    Public AbsenderInfo As String
    Public Zusammenfassung As String
    Public AltDR As List(Of Gemeinsam.tUebernahmeDR)
    Public NeuDR As List(Of Gemeinsam.tUebernahmeDR)
End Class

Public Class Bestaetigung
    Public AbgebenderGV As List(Of Gemeinsam.tUebernahmeDR)
    Public UebernehmenderGV As List(Of Gemeinsam.tUebernahmeDR)
End Class
