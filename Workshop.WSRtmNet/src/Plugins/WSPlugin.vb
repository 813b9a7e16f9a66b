' Pairs a loaded plugin object with the assembly it came from, and exposes the assembly's name,
' location and version beside it; both are set once in the constructor and never change.
Imports System.Reflection

Namespace Plugins
Public Class WSPlugin

    Private ReadOnly mPlugin As iWSApplicationPlugin
    Private ReadOnly mDLLAssembly As Assembly

    ''' <summary>
    ''' Neither argument is checked, so a Nothing assembly makes Name, Path and Version throw when
    ''' read.
    ''' </summary>
    Public Sub New(ByVal WSApplicationPlugin As iWSApplicationPlugin, ByVal DLLAssembly As Assembly)
        mPlugin = WSApplicationPlugin
        mDLLAssembly = DLLAssembly
    End Sub

    Public ReadOnly Property Plugin As iWSApplicationPlugin
        Get
            Return mPlugin
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            ' Built from the assembly's simple name, not its file name on disk.
            Return mDLLAssembly.GetName.Name & ".dll"
        End Get
    End Property
    Public ReadOnly Property Path As String
        Get
            Return mDLLAssembly.Location
        End Get
    End Property
    Public ReadOnly Property Version As Version
        Get
            ' This is the assembly's identity version, not its file version.
            Return mDLLAssembly.GetName.Version
        End Get
    End Property
End Class
End Namespace
