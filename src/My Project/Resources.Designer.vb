'------------------------------------------------------------------------------
' Recursos de la aplicación: los iconos de cada producto, leídos de Resources.resx.
' Los ficheros .ico de src/Resources son iconos en blanco que ocupan el lugar del arte original.
'------------------------------------------------------------------------------

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private V_ResourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If V_ResourceManager Is Nothing Then
                    V_ResourceManager = New Global.System.Resources.ResourceManager("Lanzador_Instalador.Resources", GetType(Resources).Assembly)
                End If
                Return V_ResourceManager
            End Get
        End Property

        Friend ReadOnly Property ContaSOL() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ContaSOL"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property FactuSOL() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("FactuSOL"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NominaSOL() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("NominaSOL"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property tictac_fichaje() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("tictac_fichaje"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property TpvSOL() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("TpvSOL"), Global.System.Drawing.Icon)
            End Get
        End Property

    End Module

End Namespace
