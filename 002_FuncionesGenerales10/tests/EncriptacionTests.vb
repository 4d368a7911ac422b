''' <summary>
''' The Encriptacion ciphers are checked as round trips: mode 1 encodes and mode 2 decodes through
''' the same method, including accented text whose codes pass 255. The output of
''' Genera_Cadena_Parametros_FormaSegura goes into Verifica_Cadena_Parametros_FormaSegura, which
''' answers "1|" plus the original, or "0|Cadena Invalida" when the last character changes or the
''' input is too short. Field lookups in "a=b&amp;c=d" strings use the same code|text answer.
''' Generated passwords must be at most 8 uppercase letters and digits, even from a one-letter or
''' accented base.
''' </summary>
Public Class EncriptacionTests

    Private ReadOnly e As New Encriptacion

    <Fact>
    Public Sub EncriptaBasico_IdaYVuelta()
        Dim cifrado As String = e.Encripta_Basico("Hola", 1)
        Assert.Equal("Dkh]", cifrado)
        Assert.Equal("Hola", e.Encripta_Basico(cifrado, 2))
    End Sub

    <Fact>
    Public Sub EncriptaMedio_IdaYVueltaNumericaYDeTexto()
        ' Four or more "ú" in a row always push a code past 255.
        For Each texto As String In {"Hola Mundo", "menú úúúú"}
            For Each numerico As Boolean In {True, False}
                Dim cifrado As String = e.Encripta_Medio(texto, 1, numerico)
                Assert.NotEqual(texto, cifrado)
                Assert.Equal(texto, e.Encripta_Medio(cifrado, 2, numerico))
            Next
        Next
        Assert.Equal("", e.Encripta_Medio("", 1, True))
    End Sub

    <Fact>
    Public Sub CadenaParametros_SeVerificaLaQueSeGenero()
        Dim segura As String = e.Genera_Cadena_Parametros_FormaSegura("campo1=abc&campo2=xyz")
        Assert.Equal("1|campo1=abc&campo2=xyz", e.Verifica_Cadena_Parametros_FormaSegura(segura))
    End Sub

    <Fact>
    Public Sub CadenaParametros_RechazaUnaCadenaAlterada()
        Dim segura As String = e.Genera_Cadena_Parametros_FormaSegura("campo1=abc&campo2=xyz")
        Dim ultimo As Char = segura(segura.Length - 1)
        Dim alterada As String = segura.Substring(0, segura.Length - 1) & If(ultimo = "9"c, "8", "9")
        Assert.Equal("0|Cadena Invalida", e.Verifica_Cadena_Parametros_FormaSegura(alterada))
        Assert.Equal("0|Cadena Invalida", e.Verifica_Cadena_Parametros_FormaSegura("corta"))
    End Sub

    <Fact>
    Public Sub ObtenerInformacion_DaElValorDeUnCampoOAvisaQueNoExiste()
        Assert.Equal("1|xyz", e.Obtener_Informacion_de_Cadena_Parametros("campo1=abc&campo2=xyz", "campo2"))
        Assert.Equal("1|abc", e.Obtener_Informacion_de_Cadena_Parametros("campo1=abc&campo2=xyz", "campo1"))
        Assert.Equal("0|Campo No Existe", e.Obtener_Informacion_de_Cadena_Parametros("campo1=abc", "campo3"))
    End Sub

    <Fact>
    Public Sub EncriptarURL_IdaYVuelta()
        Dim u As New EncriptacionURLWEB
        Dim cifrado As String = u.EncriptarURL("id=5&x=y", 1)
        Assert.NotEqual("id=5&x=y", cifrado)
        Assert.Equal("id=5&x=y", u.EncriptarURL(cifrado, 2))
        Assert.Equal("menú=úúúú", u.EncriptarURL(u.EncriptarURL("menú=úúúú", 1), 2))
    End Sub

    <Fact>
    Public Sub GenerarContrasena_SoloLetrasYNumerosAunConBaseCortaOAcentuada()
        For Each baseTexto As String In {"a", "úúúú", "Juan Perez 1980"}
            Dim clave As String = e.F_GenerarContrasena(baseTexto, 8, False)
            Assert.Matches("^[A-Z0-9]{1,8}$", clave)
        Next
    End Sub

End Class
