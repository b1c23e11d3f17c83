'------------------------------------------------------------------------------
' Configuración de la aplicación. URL_Descargas es la dirección desde la que se descargan los
' instaladores; se cambia en el .config que acompaña al ejecutable (<nombre>.exe.config).
'------------------------------------------------------------------------------

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared V_Instancia As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return V_Instancia
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8080/")>
        Public ReadOnly Property URL_Descargas() As String
            Get
                Return CType(Me("URL_Descargas"), String)
            End Get
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Lanzador_Instalador.My.MySettings
            Get
                Return Global.Lanzador_Instalador.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
