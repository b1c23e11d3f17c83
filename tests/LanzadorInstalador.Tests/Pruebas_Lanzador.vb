''' <summary>
''' Pruebas de extremo a extremo: el ejecutable compilado se copia con el nombre de un producto en
''' una carpeta temporal y se ejecuta con mono en la pantalla X de la prueba, descargando de un
''' servidor local (HttpListener) que sirve el instalador sustituto (stubs/Instalador).
''' </summary>
Public Class Pruebas_Lanzador
    Implements IDisposable

#Region "Declaraciones"

    ''' <summary>
    ''' Each test instance gets its own random temporary folder, so runs never share files; Dispose
    ''' deletes it recursively.
    ''' </summary>
    Private ReadOnly V_Carpeta As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The launcher receives this folder as HOME, so the Downloads or Documents folder it resolves
    ''' lies inside the temporary folder where the tests can inspect it.
    ''' </summary>
    Private ReadOnly V_Home As String = Path.Combine(V_Carpeta, "home")
    ''' <summary>
    ''' These are the bytes of the Instalador.exe built next to the tests. The server sends them on
    ''' a 200 response, and the download tests compare the saved file with them byte for byte.
    ''' </summary>
    Private ReadOnly V_Instalador As Byte() = File.ReadAllBytes(Path.Combine(AppContext.BaseDirectory, "Instalador.exe"))
    Private ReadOnly V_Servidor As New HttpListener()
    ''' <summary>
    ''' It is concurrent because the listener thread adds request paths while the test thread reads
    ''' them.
    ''' </summary>
    Private ReadOnly V_Pedidos As New Concurrent.ConcurrentQueue(Of String)
    Private ReadOnly V_Url As String

    ' Respuesta del servidor: 200 con el instalador, otro código sin cuerpo, o 0 para no contestar.
    Private V_Estado As Integer = 200
    ''' <summary>
    ''' Dispose uses this to kill a launcher that is still running, such as one left waiting on a
    ''' server that never answers.
    ''' </summary>
    Private V_Lanzador As Process

#End Region

#Region "Preparación"

    Public Sub New()

        Directory.CreateDirectory(V_Home)

        Dim V_Puerto As New Sockets.TcpListener(IPAddress.Loopback, 0)
        V_Puerto.Start()
        V_Url = "http://localhost:" & CType(V_Puerto.LocalEndpoint, IPEndPoint).Port & "/"
        V_Puerto.Stop()

        V_Servidor.Prefixes.Add(V_Url)
        V_Servidor.Start()
        ' The thread runs in the background so that a GetContext still blocked does not keep the
        ' test process alive.
        Dim V_Hilo As New Threading.Thread(AddressOf prc_Atender) With {.IsBackground = True}
        V_Hilo.Start()

    End Sub

    Private Sub prc_Atender()

        Try
            Do
                ' GetContext blocks until a request arrives. After Dispose closes the listener it
                ' throws, and the Catch ends the loop.
                Dim V_Contexto As HttpListenerContext = V_Servidor.GetContext()
                V_Pedidos.Enqueue(V_Contexto.Request.Url.AbsolutePath)
                ' When V_Estado is 0 the response is never closed, so the launcher's download
                ' stays pending and its window remains open for the test to act on.
                If V_Estado <> 0 Then
                    V_Contexto.Response.StatusCode = V_Estado
                    If V_Estado = 200 Then
                        ' The length is set before the body so that the launcher's ContentLength,
                        ' which it reports in its first prgEstado event, matches the file.
                        V_Contexto.Response.ContentLength64 = V_Instalador.Length
                        V_Contexto.Response.OutputStream.Write(V_Instalador, 0, V_Instalador.Length)
                    End If
                    V_Contexto.Response.Close()
                End If
            Loop
        Catch ex As Exception
            ' El servidor se ha parado al terminar la prueba.
        End Try

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose

        If V_Lanzador IsNot Nothing AndAlso Not V_Lanzador.HasExited Then V_Lanzador.Kill()
        V_Servidor.Close()
        Directory.Delete(V_Carpeta, True)

    End Sub

#End Region

#Region "Ayudas"

    ''' <summary>Copia el lanzador como Nombre en Carpeta, con su .config apuntando al servidor, y lo ejecuta.</summary>
    Private Sub prc_Lanzar(Nombre As String, Optional Carpeta As String = Nothing)

        ' Carpeta defaults to the temporary root. The download tests pass a folder under HOME
        ' instead, which is also where the launcher saves the installer.
        Dim V_Exe As String = Path.Combine(If(Carpeta, V_Carpeta), Nombre)

        File.Copy(Path.Combine(AppContext.BaseDirectory, "LanzadorInstalador.exe"), V_Exe)
        For Each V_Dll In Directory.GetFiles(AppContext.BaseDirectory, "System.*.dll")
            File.Copy(V_Dll, Path.Combine(Path.GetDirectoryName(V_Exe), Path.GetFileName(V_Dll)))
        Next
        File.WriteAllText(V_Exe & ".config", File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "LanzadorInstalador.exe.config")).Replace("http://localhost:8080/", V_Url))

        ' The path is quoted so that mono receives it as a single argument even if it contains
        ' spaces.
        Dim V_Inicio As New ProcessStartInfo("mono", """" & V_Exe & """") With {.UseShellExecute = False}
        V_Inicio.EnvironmentVariables("HOME") = V_Home
        V_Inicio.EnvironmentVariables("MONO_IOMAP") = "all"
        V_Lanzador = Process.Start(V_Inicio)

    End Sub

    ''' <summary>
    ''' Polls every 200 ms and returns False after about 30 seconds instead of throwing, so each
    ''' caller decides whether a timeout fails the test.
    ''' </summary>
    Private Shared Function fnc_Esperar(Condicion As Func(Of Boolean)) As Boolean

        Dim V_Reloj = Stopwatch.StartNew()
        Do Until Condicion()
            If V_Reloj.Elapsed.TotalSeconds > 30 Then Return False
            Threading.Thread.Sleep(200)
        Loop
        Return True

    End Function

    Private Shared Function fnc_Xdotool(Argumentos As String) As String

        Dim V_Inicio As New ProcessStartInfo("xdotool", Argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using V_Proceso = Process.Start(V_Inicio)
            Dim V_Salida = V_Proceso.StandardOutput.ReadToEnd()
            V_Proceso.WaitForExit()
            ' Only standard output is read. It is trimmed, so a window id or window name compares
            ' without its trailing newline.
            Return V_Salida.Trim()
        End Using

    End Function

    ''' <summary>Espera la ventana cuyo título es Titulo y devuelve su id ("" si no aparece).</summary>
    Private Shared Function fnc_Ventana(Titulo As String) As String

        ' xdotool no encuentra los títulos con acentos: busca por el trozo más largo sin "ó".
        Dim V_Trozo = Titulo.Split("ó"c).OrderByDescending(Function(V_Parte) V_Parte.Length).First()
        Dim V_Id As String = ""
        fnc_Esperar(Function()
                        ' A search matches part of a title, so each candidate id is checked with
                        ' getwindowname against the full title. For "Instalación de X" the
                        ' searched piece is "n de X".
                        V_Id = fnc_Xdotool("search --name """ & V_Trozo & """").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).
                            FirstOrDefault(Function(V_Ventana) fnc_Xdotool("getwindowname " & V_Ventana) = Titulo)
                        Return V_Id IsNot Nothing
                    End Function)
        ' V_Id is Nothing when no window matched within the wait, and this turns it into "".
        Return If(V_Id, "")

    End Function

#End Region

#Region "Pruebas"

    <Fact>
    Public Sub Producto_MuestraSuVentanaYPideSuInstalador()

        V_Estado = 0
        prc_Lanzar("TICTAC_FICHAJE.exe")

        Assert.NotEqual("", fnc_Ventana("Instalación de TICTAC FICHAJE"))
        ' The request comes in asynchronously, so its path is polled for rather than checked once.
        Assert.True(fnc_Esperar(Function() V_Pedidos.Contains("/TICTAC_FICHAJE.exe")))

    End Sub

    <Fact>
    Public Sub NombreDesconocido_TerminaEnseguidaSinDescargar()

        Directory.CreateDirectory(Path.Combine(V_Home, "Downloads"))
        ' When launched under the installer's own file name, the launcher is expected to exit
        ' within 15 s with no request sent and nothing written to Downloads.
        prc_Lanzar("Instalador.exe")

        Assert.True(V_Lanzador.WaitForExit(15000))
        Assert.Empty(V_Pedidos)
        Assert.Empty(Directory.GetFiles(Path.Combine(V_Home, "Downloads")))

    End Sub

    <Fact>
    Public Sub Cancelar_EscapeYSi_CierraSinInstalar()

        V_Estado = 0
        Directory.CreateDirectory(Path.Combine(V_Home, "Downloads"))
        prc_Lanzar("CONTASOL.exe")
        Dim V_Ventana = fnc_Ventana("Instalación de CONTASOL")
        Assert.True(fnc_Esperar(Function() V_Pedidos.Contains("/CONTASOL.exe")))

        ' Escape on the main window should bring up a confirmation titled "<product> - Asistente
        ' de instalación". Return answers it, and the launcher must then exit without saving
        ' anything.
        fnc_Xdotool("key --window " & V_Ventana & " Escape")
        Dim V_Pregunta = fnc_Ventana("CONTASOL - Asistente de instalación")
        Assert.NotEqual("", V_Pregunta)
        fnc_Xdotool("key --window " & V_Pregunta & " Return")

        Assert.True(V_Lanzador.WaitForExit(15000))
        Assert.Empty(Directory.GetFiles(Path.Combine(V_Home, "Downloads")))

    End Sub

    ''' <summary>
    ''' Each row gives the launcher file name, the folder under HOME it runs from ("" means HOME
    ''' itself), the product name used for the saved file, and the expected installer arguments
    ''' joined by "|".
    ''' </summary>
    <Theory>
    <InlineData("FACTUSOL_ve.exe", "Downloads", "FACTUSOL", "/DIR=C:\Software WELTEVAN\FactuSOL|/VE")>
    <InlineData("TICTAC_FICHAJE.exe", "", "TICTAC_FICHAJE", "/DIR=C:\Software WELTEVAN\TICTAC FICHAJE")>
    Public Sub Descarga_GuardaYEjecutaElInstalador(Nombre As String, Descargas As String, Aplicacion As String, Argumentos As String)

        ' Sin Downloads se descarga en Documentos, que en Mono es el propio HOME. El lanzador está en
        ' esa misma carpeta, como cuando el usuario lo ha descargado allí.
        Dim V_Destino = Path.Combine(V_Home, Descargas)
        Directory.CreateDirectory(V_Destino)
        prc_Lanzar(Nombre, V_Destino)

        Assert.True(V_Lanzador.WaitForExit(30000))
        Assert.Equal(V_Instalador, File.ReadAllBytes(Path.Combine(V_Destino, Aplicacion & "_Instalador.exe")))
        Dim V_Log = Path.Combine(V_Destino, Aplicacion & "_Instalador.exe.log")
        ' The installer is a separate process that may still be writing its log after the launcher
        ' exits, so the log is polled before it is asserted.
        fnc_Esperar(Function() File.Exists(V_Log) AndAlso File.ReadAllLines(V_Log).SequenceEqual(Argumentos.Split("|"c)))
        Assert.Equal(Argumentos.Split("|"c), File.ReadAllLines(V_Log))

    End Sub

    <Fact>
    Public Sub Descarga_NoEncontrada_AvisaYTerminaSinInstalar()

        ' The server answers 404 with no body. An error box titled after the product must appear
        ' while the launcher is still running, and the launcher must exit only after Return is
        ' pressed.
        V_Estado = 404
        Directory.CreateDirectory(Path.Combine(V_Home, "Downloads"))
        prc_Lanzar("NOMINASOL.exe")

        Dim V_Aviso = fnc_Ventana("NOMINASOL - Asistente de instalación")
        Assert.NotEqual("", V_Aviso)
        Assert.False(V_Lanzador.HasExited)
        fnc_Xdotool("key --window " & V_Aviso & " Return")

        Assert.True(V_Lanzador.WaitForExit(15000))
        Assert.Empty(Directory.GetFiles(Path.Combine(V_Home, "Downloads")))

    End Sub

#End Region

End Class
