' Exposes one shared, synchronized settings instance through Default.
Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The project's settings class behind My.Settings. The project defines no setting.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the instance so that its members can be used from several threads.
        ''' The instance is created once, when the class is first used.
        ''' </summary>
        Private Shared ReadOnly defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace
