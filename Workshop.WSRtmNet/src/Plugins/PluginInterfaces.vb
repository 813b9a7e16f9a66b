Imports System.Runtime.InteropServices

Namespace Plugins
    ''' <summary>
    ''' What every plugin offers: menu set-up, the component for a menu entry, and its own check.
    ''' PluginModule finds the interfaces below by name (Type.GetInterface).
    ''' </summary>
    <ComVisible(False)>
    Public Interface iWSPlugin
        ''' <summary>
        ''' Adds the plugin's menu entries and tool buttons (WSStart.AddMenuEntry/SetMenuItem).
        ''' </summary>
        Sub GUI_Init(ByRef Args As Dictionary(Of String, Object), Optional ByVal GUIInitType As Integer = 0)
        ''' <summary>
        ''' Maps a menu entry of this plugin to the component whose Go runs it; Nothing if not its own.
        ''' </summary>
        Function GetMenuComponent(ByVal ProgItem As ProgItem, ByVal Args As Dictionary(Of String, Object)) As iWSComponent
        ''' <summary>
        ''' False keeps the plugin's menu and components out.
        ''' </summary>
        Function CheckRequirements() As Boolean
    End Interface

    ''' <summary>
    ''' A plugin that frmMain loads from the Plugins folder of a .NET program.
    ''' </summary>
    <ComVisible(False)>
    Public Interface iWSApplicationPlugin
        Inherits iWSPlugin
    End Interface

    ''' <summary>
    ''' A plugin that may also be loaded when a VB6 program is the host (IsDllAPlugin).
    ''' </summary>
    <ComVisible(False)>
    Public Interface iWSVB6UseablePlugin
        Inherits iWSPlugin
    End Interface

    ''' <summary>
    ''' The start object of a program: StartProgPlugin creates it and calls Main.
    ''' </summary>
    <ComVisible(False)>
    Public Interface iWSProgPlugin
        Sub Main()
    End Interface

    ''' <summary>
    ''' A plugin command with one of three kinds of result (PluginModule.ExecutePluginCommnand).
    ''' </summary>
    <ComVisible(False)>
    Public Interface IApplicationPluginInterface
        Enum eUseCommand
            CommandWithNoResult
            CommandWithStringResult
            CommandWithIntegerResult
        End Enum
        ReadOnly Property CommandToUse As eUseCommand
        Sub ExecutePluginCommand1()
        Function ExecutePluginCommand2() As String
        Function ExecutePluginCommand3() As Integer
    End Interface
End Namespace
