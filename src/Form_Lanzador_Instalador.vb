''' <summary>
''' Works out from the running executable's file name which application to install, then shows a
''' progress window while a background worker does the installation. Load derives an application
''' key, a VE flag, a fixed install folder and a download folder, and ends the process when no key
''' matches. It then creates the worker, fills the icon and captions and subscribes to the worker's
''' progress event. Shown starts the background process with the collected values, so the window is
''' already visible when work begins. Progress calls from another thread are passed to the UI thread
''' before the bar changes.
''' </summary>
Public Class Form_Lanzador_Instalador

#Region "Declaraciones"

    ''' <summary>
    ''' Created in Load only after an application key was found; Shown calls it without a check, so
    ''' that order must hold.
    ''' </summary>
    Private V_MiClase As Clase_Lanzador_Instalador

    Private V_Aplicacion As String
    ''' <summary>
    ''' Read as 0 or 1 in fnc_AplicacionInstalada to choose the older or the 360 product code; as an
    ''' Integer field it starts at 0.
    ''' </summary>
    Private V_Es360 As Integer
    ''' <summary>
    ''' 1 when the executable name contains a lowercase "_ve", otherwise 0; it is handed to the
    ''' background process.
    ''' </summary>
    Private V_EsVE As Integer
    Private V_Carpeta_Instalacion As String
    Private V_Carpeta_Actual As String

    ''' <summary>
    ''' Built in prc_ConfigurarControles and used by the cancel confirmation in botSAL_Click.
    ''' </summary>
    Private V_MensajeSalir As String
    Private V_MensajeSalirTitulo As String

#End Region

#Region "Eventos"

    ''' <summary>
    ''' The order matters: the key must be known before the worker, icon and captions depend on it.
    ''' </summary>
    Private Sub Form_Lanzador_Instalador_Load(sender As Object, e As EventArgs) Handles Me.Load

        prc_IdentificarInstalador()

        ' When no name matched, V_Aplicacion is still Nothing, which VB string comparison treats
        ' as equal to "", and End stops the process before any window appears.
        If V_Aplicacion = "" Then
            End
        End If

        V_MiClase = New Clase_Lanzador_Instalador()

        prc_ConfigurarControles()

        ' Subscribing here, before Shown starts the background process, means no early progress
        ' report goes unhandled.
        AddHandler V_MiClase.prgEstado, AddressOf prgEstado

    End Sub

    ''' <summary>
    ''' Shown fires after the first display, so the progress bar can be seen before the long work
    ''' starts.
    ''' </summary>
    Private Sub Form_Lanzador_Instalador_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        V_MiClase.prc_LanzarProcesoBackground(V_Aplicacion, V_EsVE, V_Carpeta_Instalacion, V_Carpeta_Actual)

    End Sub

#End Region

#Region "Metodos"

    Private Sub prc_ConfigurarControles()

        Dim V_Icono As Icon = Nothing

        ' A key with no Case leaves V_Icono as Nothing, and the form keeps its designer icon.
        Select Case V_Aplicacion

            Case "CONTASOL" : V_Icono = My.Resources.ContaSOL
            Case "ESTIMASOL" : V_Icono = My.Resources.ContaSOL
            Case "FACTUSOL" : V_Icono = My.Resources.FactuSOL
            Case "GESTORSOL" : V_Icono = My.Resources.FactuSOL
            Case "NOMINASOL" : V_Icono = My.Resources.NominaSOL
            Case "TICTAC_FICHAJE" : V_Icono = My.Resources.tictac_fichaje
            Case "TPVSOL" : V_Icono = My.Resources.TpvSOL

        End Select

        If Not V_Icono Is Nothing Then
            img_ICO.BackgroundImage = V_Icono.ToBitmap
            Me.Icon = V_Icono
        End If

        Me.Text = Me.Text.Replace("[APLICACION]", V_Aplicacion.Replace("_", " "))
        lblINFC1.Text = lblINFC1.Text.Replace("[APLICACION]", V_Aplicacion.Replace("_", " "))
        lblINFC2.Text = lblINFC2.Text.Replace("[APLICACION]", V_Aplicacion.Replace("_", " "))
        V_MensajeSalir = "¿Estás seguro de que deseas cancelar la instalación de " & V_Aplicacion.Replace("_", " ") & "?"
        V_MensajeSalirTitulo = V_Aplicacion & " - Asistente de instalación"

    End Sub

    Private Sub botSAL_Click(sender As Object, e As EventArgs) Handles botSAL.Click

        'Si el usuario esta seguro de que quiere salir
        If MsgBox(V_MensajeSalir, MsgBoxStyle.Question + MsgBoxStyle.YesNo, V_MensajeSalirTitulo) = MsgBoxResult.Yes Then
            'Cerramos la aplicacion
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Matches the signature of prgEstado so that the method can be passed to Invoke.
    ''' </summary>
    Public Delegate Sub prgEstadoDelegate(Iniciar As Boolean, Total As Integer)

    ''' <summary>
    ''' Has two modes. With Iniciar True, Total becomes Maximum and the bar resets to 0. Otherwise
    ''' Total is an absolute position: Value 30 with Total 45 gives Increment(15), which leaves
    ''' Value at 45.
    ''' </summary>
    Private Sub prgEstado(Iniciar As Boolean, Total As Integer)

        If prgEST.InvokeRequired = True Then

            Dim V_RealizarCambio As New prgEstadoDelegate(AddressOf prgEstado)

            ' Invoke blocks the worker thread until the UI thread has run this same method, where
            ' InvokeRequired is then False.
            Me.Invoke(V_RealizarCambio, New Object() {Iniciar, Total})

        Else

            If Iniciar Then
                prgEST.Maximum = Total
                prgEST.Value = 0
            Else
                ' Increment clamps to Minimum and Maximum, so an out-of-range Total cannot throw
                ' the way setting Value directly would.
                prgEST.Increment(Total - prgEST.Value)
                prgEST.Refresh()
            End If

        End If

    End Sub

    Private Sub prc_IdentificarInstalador()

        Dim V_DatosNombreEjecutable() As String
        Dim V_NombreEjecutable As String

        V_DatosNombreEjecutable = System.Windows.Forms.Application.ExecutablePath.Split("\"c)
        V_NombreEjecutable = V_DatosNombreEjecutable(V_DatosNombreEjecutable.Count - 1)

        'Carpeta donde descargará los componentes
        V_Carpeta_Actual = (Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Downloads\")

        ' Fallback order is the Downloads folder under the user profile, then My Documents, then
        ' the executable's own folder. Each candidate ends with a backslash.
        If Not System.IO.Directory.Exists(V_Carpeta_Actual) Then
            V_Carpeta_Actual = (Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\")
        End If

        If Not System.IO.Directory.Exists(V_Carpeta_Actual) Then
            V_Carpeta_Actual = ""
            For V_Numero = 0 To V_DatosNombreEjecutable.Count - 2
                V_Carpeta_Actual &= V_DatosNombreEjecutable(V_Numero) & "\"
            Next
        End If

        ' This test is case-sensitive, unlike the application checks below, which upper-case the
        ' name first.
        If V_NombreEjecutable.Contains("_ve") Then
            V_EsVE = 1
        Else
            V_EsVE = 0
        End If

        ' The first match wins in this order. A name matching none leaves both V_Aplicacion and
        ' V_Carpeta_Instalacion unset.
        If V_NombreEjecutable.ToUpper.Contains("CONTASOL") Then
            V_Aplicacion = "CONTASOL"
            V_Carpeta_Instalacion = "C:\Software WELTEVAN\ContaSOL"
        ElseIf V_NombreEjecutable.ToUpper.Contains("ESTIMASOL") Then
            V_Aplicacion = "ESTIMASOL"
            V_Carpeta_Instalacion = "C:\Software WELTEVAN\EstimaSOL"
        ElseIf V_NombreEjecutable.ToUpper.Contains("FACTUSOL") Then
            V_Aplicacion = "FACTUSOL"
            V_Carpeta_Instalacion = "C:\Software WELTEVAN\FactuSOL"
        ElseIf V_NombreEjecutable.ToUpper.Contains("GESTORSOL") Then
            V_Aplicacion = "GESTORSOL"
            V_Carpeta_Instalacion = "C:\Software WELTEVAN\GestorSOL"
        ElseIf V_NombreEjecutable.ToUpper.Contains("NOMINASOL") Then
            V_Aplicacion = "NOMINASOL"
            V_Carpeta_Instalacion = "C:\Software WELTEVAN\NominaSOL"
        ElseIf V_NombreEjecutable.ToUpper.Contains("TICTAC_FICHAJE") Then
            V_Aplicacion = "TICTAC_FICHAJE"
            V_Carpeta_Instalacion = "C:\Software WELTEVAN\TICTAC FICHAJE"
        ElseIf V_NombreEjecutable.ToUpper.Contains("TPVSOL") Then
            V_Aplicacion = "TPVSOL"
            V_Carpeta_Instalacion = "C:\Software WELTEVAN\TpvSOL"
        End If

    End Sub

    ''' <summary>
    ''' Lists installed Windows Installer product codes through late-bound COM. It returns True on
    ''' the first code that contains the old or the 360 code for the current key, as chosen by
    ''' V_Es360. It returns False after the list is exhausted.
    ''' </summary>
    Private Function fnc_AplicacionInstalada() As Boolean

        Dim V_Installer, V_Products

        V_Installer = CreateObject("WindowsInstaller.Installer")
        V_Products = V_Installer.Products

        ' Each product code is upper-cased before the Contains test against the upper-case
        ' constants. An exception on one code is caught and the loop moves to the next.
        For Each V_Code As String In V_Products

            Try

                Select Case V_Aplicacion

                    Case "CONTASOL"
                        If V_Es360 = 0 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_CONTASOL) = True Then
                            Return True
                        ElseIf V_Es360 = 1 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_CONTASOL_360) = True Then
                            Return True
                        End If
                    Case "ESTIMASOL"
                        If V_Es360 = 0 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_ESTIMASOL) = True Then
                            Return True
                        ElseIf V_Es360 = 1 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_ESTIMASOL_360) = True Then
                            Return True
                        End If
                    Case "FACTUSOL"
                        If V_Es360 = 0 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_FACTUSOL) = True Then
                            Return True
                        ElseIf V_Es360 = 1 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_FACTUSOL_360) = True Then
                            Return True
                        End If
                    Case "GESTORSOL"
                        If V_Es360 = 0 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_GESTORSOL) = True Then
                            Return True
                        ElseIf V_Es360 = 1 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_GESTORSOL_360) = True Then
                            Return True
                        End If
                    Case "NOMINASOL"
                        If V_Es360 = 0 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_NOMINASOL) = True Then
                            Return True
                        ElseIf V_Es360 = 1 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_NOMINASOL_360) = True Then
                            Return True
                        End If
                    Case "TICTAC_FICHAJE"
                        If V_Es360 = 0 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_TICTACFICHAJE) = True Then
                            Return True
                        ElseIf V_Es360 = 1 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_TICTACFICHAJE_360) = True Then
                            Return True
                        End If
                    Case "TPVSOL"
                        If V_Es360 = 0 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_TPVSOL) = True Then
                            Return True
                        ElseIf V_Es360 = 1 AndAlso V_Code.ToUpper.Contains(PRODUCT_CODE_TPVSOL_360) = True Then
                            Return True
                        End If

                End Select

            Catch ex As Exception
            End Try

        Next

        Return False

    End Function

#End Region

End Class
