' Wraps one XJustiz XML file of an OSCI message. The constructor loads the file into an
' XmlDocument if it exists. Typ reads the numeric suffix of the root element name and maps it to a
' message kind. The four typed properties reload the whole file through the matching generated
' class only when Typ matches. Kopf and Grunddaten dispatch on Typ to take the header or base data
' from whichever typed message applies. Only the XmlDocument is kept, so each typed access parses
' the file again.
Imports System.Xml
Imports System.Reflection
Imports Workshop.GVDaten.XJustiz
Imports Workshop.WSRtmNet

Public Class WSXJustizNachricht

    Private ReadOnly mNachricht As wsOSCINachricht

    ''' <summary>
    ''' True when the file existed at construction, even if loading it failed; Typ uses this to tell
    ''' NoMessage from NotDefined.
    ''' </summary>
    Private ReadOnly mExist As Boolean

    Private ReadOnly mDatei As String

    ''' <summary>
    ''' Nothing when the file was missing or could not be parsed as XML, and every property treats
    ''' that as no content.
    ''' </summary>
    Private ReadOnly mXML As XmlDocument

    Friend Sub New(ByRef Datei As String, Nachricht As wsOSCINachricht)
        mNachricht = Nachricht
        mDatei = Datei

        If clsRtm.Exist(mDatei) = True Then
            mExist = True
            Try
                mXML = New XmlDocument
                ' Any load error is swallowed, which leaves mXML Nothing while mExist stays True.
                mXML.Load(mDatei)
            Catch ex As Exception
                mXML = Nothing
            End Try
        End If
    End Sub

    Public ReadOnly Property XJustizVersion As Version
        Get
            Dim sTemp As String
            Dim oNode As XmlNode
            Dim oSubNode As XmlNode
            Dim oSubSubNode As XmlNode
            If Not IsNothing(mXML) Then
                Try
                    ' Searches only direct children of the document, then direct children of a
                    ' node whose name contains nachricht. It looks for one whose name contains
                    ' grunddaten and carries an xjustizVersion attribute, and the first hit wins.
                    For Each oNode In mXML.ChildNodes
                        If InStr(oNode.Name, "nachricht") > 0 Then
                            For Each oSubNode In oNode.ChildNodes
                                If InStr(oSubNode.Name, "grunddaten") > 0 Then
                                    oSubSubNode = oSubNode.Attributes.GetNamedItem("xjustizVersion")
                                    If Not IsNothing(oSubSubNode) Then
                                        sTemp = oSubSubNode.Value
                                        ' The Try has no Catch, so a value that Version cannot
                                        ' parse throws to the caller.
                                        Return New Version(sTemp)
                                    End If
                                End If
                            Next
                        End If
                    Next
                Finally

                End Try
            End If

            ' Falls back to version 0.0 when there is no XML or no matching attribute.
            Return New Version()
        End Get
    End Property

    Public ReadOnly Property Typ As wsOSCI.XJustiznachrichten
        Get
            Dim sTemp As String
            Dim lTemp As Integer

            If Not IsNothing(mXML) Then
                Try

                    sTemp = mXML.DocumentElement.Name
                    ' Takes the text after the last dot. For a root named a.b.123, InStrRev gives
                    ' 4 (1-based), Substring(4) yields 123 and Val gives 123, which is kept only
                    ' if the enum defines it.
                    lTemp = InStrRev(sTemp, ".")

                    ' With no dot in the root name no value is assigned, so the property returns
                    ' the enum's zero value.
                    If lTemp > 0 Then
                        sTemp = sTemp.Substring(lTemp)
                        Typ = CInt(Val(sTemp))
                        If [Enum].IsDefined(GetType(wsOSCI.XJustiznachrichten), Typ) = False Then
                            Typ = wsOSCI.XJustiznachrichten.NotDefined
                        End If
                    End If

                Catch

                    ' Also reached when CInt overflows on a very large numeric suffix.
                    Typ = wsOSCI.XJustiznachrichten.NotDefined
                End Try
            Else
                If mExist = False Then
                    Typ = wsOSCI.XJustiznachrichten.NoMessage
                Else
                    Typ = wsOSCI.XJustiznachrichten.NotDefined
                End If
            End If

        End Get
    End Property

    Public ReadOnly Property Datenaustausch As nachrichtgvzdatenaustausch2500001

        Get
            ' Each read recomputes Typ and reloads the file through LoadFromFile, so callers
            ' should keep the result rather than read the property repeatedly.
            If Typ = wsOSCI.XJustiznachrichten.GVZDatenaustausch Then
                Datenaustausch = nachrichtgvzdatenaustausch2500001.LoadFromFile(mDatei)
            Else
                Datenaustausch = Nothing

            End If
        End Get
    End Property

    Public ReadOnly Property UebernahmeBestaetigung As nachrichtgvzuebernahmebestaetigung2500002
        Get
            If Typ = wsOSCI.XJustiznachrichten.GVZUebernahmeBestaetigung Then
                UebernahmeBestaetigung = nachrichtgvzuebernahmebestaetigung2500002.LoadFromFile(mDatei)
            Else
                UebernahmeBestaetigung = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property BasisNachricht As nachrichtgdsbasisnachricht0005006
        Get
            If Typ = wsOSCI.XJustiznachrichten.GDSBasisNachricht Then
                BasisNachricht = nachrichtgdsbasisnachricht0005006.LoadFromFile(mDatei)
            Else
                BasisNachricht = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property UebermittlungSchriftgutObjekte As nachrichtgdsuebermittlungSchriftgutobjekte0005005
        Get
            If Typ = wsOSCI.XJustiznachrichten.GDSUebermittlungSchriftgutobjekte Then
                UebermittlungSchriftgutObjekte = nachrichtgdsuebermittlungSchriftgutobjekte0005005.LoadFromFile(mDatei)
            Else
                UebermittlungSchriftgutObjekte = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Kopf As TypeGDSNachrichtenkopf
        Get

            If Not IsNothing(mXML) Then
                Select Case Typ
                    Case wsOSCI.XJustiznachrichten.GDSBasisNachricht
                        Return BasisNachricht?.nachrichtenkopf

                    Case wsOSCI.XJustiznachrichten.GDSUebermittlungSchriftgutobjekte
                        ' The Schriftgut message is read as TypeGDSBasisnachricht to reach its
                        ' header. Each branch reloads the file, and Typ is evaluated again inside
                        ' the typed property.
                        Return CType(UebermittlungSchriftgutObjekte, TypeGDSBasisnachricht)?.nachrichtenkopf

                    Case wsOSCI.XJustiznachrichten.GVZDatenaustausch
                        Return Datenaustausch?.nachrichtenkopf

                    Case wsOSCI.XJustiznachrichten.GVZUebernahmeBestaetigung
                        Return UebernahmeBestaetigung?.nachrichtenkopf

                    Case Else
                        Return Nothing
                End Select
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Grunddaten As TypeGDSGrunddaten
        Get

            If Not IsNothing(mXML) Then
                Select Case Typ
                    Case wsOSCI.XJustiznachrichten.GDSBasisNachricht
                        Return BasisNachricht?.grunddaten

                    Case wsOSCI.XJustiznachrichten.GDSUebermittlungSchriftgutobjekte
                        Return CType(UebermittlungSchriftgutObjekte, TypeGDSBasisnachricht)?.grunddaten

                    Case wsOSCI.XJustiznachrichten.GVZDatenaustausch
                        Return Datenaustausch?.grunddaten

                    ' UebernahmeBestaetigung has no case here, so its Grunddaten come back as
                    ' Nothing.
                    Case Else
                        Return Nothing
                End Select
            Else
                Return Nothing
            End If

        End Get
    End Property

End Class
