' Example of the library: formats a date (yyyymmdd), a price and a parameter string given on
' the command line, and round-trips the parameter string through the secure form.
'   mono bin/Debug/net48/Ejemplo.exe 20240305 1234567.891 "campo1=abc&campo2=xyz"
Module Ejemplo

    Function Main(ByVal args() As String) As Integer
        If args.Length < 3 Then
            Console.WriteLine("Uso: Ejemplo.exe <fecha yyyymmdd> <precio> <parametros>")
            Return 1
        End If
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-MX")
        Dim formateo As New Formateo
        Dim encriptacion As New Encriptacion
        Console.WriteLine("Fecha:      " & formateo.FormatoFecha(args(0), 3))
        Console.WriteLine("Legal:      " & formateo.FormatoFecha(args(0), 5))
        Console.WriteLine("Precio:     " & formateo.FormatoPrecio(args(1), True, 2))
        Dim segura As String = encriptacion.Genera_Cadena_Parametros_FormaSegura(args(2))
        Console.WriteLine("Segura:     " & segura)
        Console.WriteLine("Verificada: " & encriptacion.Verifica_Cadena_Parametros_FormaSegura(segura))
        Console.WriteLine("PIN:        " & New Contrasenias().Obtener_PIN(4, 4))
        Return 0
    End Function

End Module
