''' <summary>
''' STAND-IN, not the real product installer: it writes the arguments it was given, one a line, to
''' "&lt;its own path&gt;.log" and ends.
''' </summary>
Module Instalador

    Sub Main(Argumentos As String())

        System.IO.File.WriteAllLines(System.Reflection.Assembly.GetEntryAssembly().Location & ".log", Argumentos)

    End Sub

End Module
