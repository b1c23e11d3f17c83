''' <summary>
''' Trabajo del lanzador: descarga en segundo plano el instalador del producto desde
''' My.Settings.URL_Descargas, informa del progreso con prgEstado, ejecuta el instalador y termina.
''' </summary>
Public Class Clase_Lanzador_Instalador

#Region "Declaraciones"

    Public Event prgEstado(Iniciar As Boolean, Total As Integer)

    Private V_Aplicacion As String
    Private V_EsVE As Integer
    Private V_Carpeta_Instalacion As String
    Private V_Carpeta_Actual As String

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Vuelve enseguida: el trabajo corre en un hilo de fondo, así la ventana sigue respondiendo y
    ''' al cerrarla termina el proceso.
    ''' </summary>
    Public Sub prc_LanzarProcesoBackground(Aplicacion As String, EsVE As Integer, Carpeta_Instalacion As String, Carpeta_Actual As String)

        V_Aplicacion = Aplicacion
        V_EsVE = EsVE
        V_Carpeta_Instalacion = Carpeta_Instalacion
        V_Carpeta_Actual = Carpeta_Actual

        Dim V_Hilo As New System.Threading.Thread(AddressOf prc_ProcesoBackground)
        V_Hilo.IsBackground = True
        V_Hilo.Start()

    End Sub

    Private Sub prc_ProcesoBackground()

        'Con otro nombre que el del lanzador, que suele estar en esa misma carpeta con el nombre del producto
        Dim V_Instalador As String = V_Carpeta_Actual & V_Aplicacion & "_Instalador.exe"
        Dim V_Argumentos As String

        Try
            prc_DescargarInstalador(My.Settings.URL_Descargas & V_Aplicacion & ".exe", V_Instalador)
        Catch ex As System.Net.WebException
            'Mono aborta este hilo dentro de la descarga cuando se cierra la ventana: no hay error que avisar
            If TypeOf ex.InnerException Is System.Threading.ThreadAbortException Then Return
            'Si no se ha podido descargar (sin servidor, no encontrado) avisamos y salimos sin instalar nada
            MsgBox(ex.Message, MsgBoxStyle.Critical, V_Aplicacion & " - Asistente de instalación")
            End
        End Try

        'Ejecutamos el instalador en la carpeta de instalación, con /VE en las versiones _ve
        V_Argumentos = "/DIR=""" & V_Carpeta_Instalacion & """"
        If V_EsVE = 1 Then
            V_Argumentos &= " /VE"
        End If

        Process.Start(V_Instalador, V_Argumentos)

        End

    End Sub

    ''' <summary>
    ''' Guarda en Fichero lo que devuelve Url. prgEstado recibe primero la longitud y después los
    ''' bytes recibidos hasta el momento.
    ''' </summary>
    Private Sub prc_DescargarInstalador(Url As String, Fichero As String)

        Dim V_Buffer(65535) As Byte
        Dim V_Leidos As Integer
        Dim V_Recibidos As Integer = 0

        Using V_Respuesta As System.Net.WebResponse = System.Net.WebRequest.Create(Url).GetResponse(),
              V_Origen As System.IO.Stream = V_Respuesta.GetResponseStream(),
              V_Destino As New System.IO.FileStream(Fichero, System.IO.FileMode.Create)

            RaiseEvent prgEstado(True, CInt(V_Respuesta.ContentLength))

            V_Leidos = V_Origen.Read(V_Buffer, 0, V_Buffer.Length)
            Do While V_Leidos > 0
                V_Destino.Write(V_Buffer, 0, V_Leidos)
                V_Recibidos += V_Leidos
                RaiseEvent prgEstado(False, V_Recibidos)
                V_Leidos = V_Origen.Read(V_Buffer, 0, V_Buffer.Length)
            Loop

        End Using

    End Sub

#End Region

End Class
