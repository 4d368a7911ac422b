Imports System.Globalization
Imports System.Threading

Public Class FormateoTests

    Private ReadOnly f As New Formateo

    ''' <summary>
    ''' xUnit builds a new instance for every test, so the culture is set again before each one
    ''' runs.
    ''' </summary>
    Public Sub New()
        ' CDate in FormatoFecha reads "dd/mm/yyyy" under the current culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-MX")
    End Sub

    <Fact>
    Public Sub FormatoFecha_DaLosFormatosNormalCompletoYLegal()
        Assert.Equal("05/03/2024", f.FormatoFecha("20240305", 1))
        Assert.Equal("Martes, 05/Marzo/2024", f.FormatoFecha("20240305", 3))
        ' Option 5 spells the day and the year in words: 5 gives "cinco" and 2024 gives "dos mil
        ' veinticuatro".
        Assert.Equal("a los cinco días de Marzo de dos mil veinticuatro", f.FormatoFecha("20240305", 5))
    End Sub

    <Fact>
    Public Sub FormatoFecha_TipoCincoDiceDiasYAniosCompuestos()
        Assert.Equal("a los veintinueve días de Diciembre de mil novecientos noventa y nueve", f.FormatoFecha("19991229", 5))
        ' 16 comes out as the single word "dieciséis", and 2001 adds no "cero" or "y": "dos mil
        ' uno".
        Assert.Equal("a los dieciséis días de Enero de dos mil uno", f.FormatoFecha("20010116", 5))
    End Sub

    <Fact>
    Public Sub FormatoFecha_RechazaFechaCortaMesInvalidoYOpcionDesconocida()
        Assert.Equal("Fecha Erronea", f.FormatoFecha("2024", 1))
        ' Month 13 is rejected with the same text as a date that is too short.
        Assert.Equal("Fecha Erronea", f.FormatoFecha("20241305", 1))
        Assert.Equal("Opción incorrecta", f.FormatoFecha("20240305", 99))
    End Sub

    <Fact>
    Public Sub FormatoHora_PasaDeMilitarAMeridiano()
        Assert.Equal("15:30", f.FormatoHora("1530", False))
        Assert.Equal("03:30:45 PM", f.FormatoHora("153045", True, True, True, 1))
        ' A three-digit time such as "930" gives "-" instead of being padded.
        Assert.Equal("-", f.FormatoHora("930", False, True, True, 1))
    End Sub

    <Fact>
    Public Sub FormatoPrecioCantidadYPorcentaje()
        ' Under es-MX the thousands are separated by commas and the decimals by a point, and
        ' 1234567.891 rounds to .89 after the "$ " prefix.
        Assert.Equal("$ 1,234,567.89", f.FormatoPrecio("1234567.891", True, 2))
        Assert.Equal("1,234,567", f.FormatoCantidad("1234567"))
        Assert.Equal("-123,456", f.FormatoCantidad("-123456"))
        Assert.Equal("12.50 %", f.FormatoPorcentaje("12.5", True, 2))
    End Sub

    <Fact>
    Public Sub FormatosDeTexto()
        Assert.Equal("Hola Mundo Feliz", f.Cadena_a_FormatoTitulo("hola mundo feliz"))
        Assert.Equal("arbol cancion", f.Quita_Acentos("árbol canción"))
        Assert.Equal("A-B-C", f.Cadena_to_Deletreo("abc"))
        Assert.Equal("uno dos...", f.ObtieneResumen("uno dos tres cuatro", 10))
    End Sub

    <Fact>
    Public Sub FormatosNumericosYDeBaseDeDatos()
        Assert.Equal("20240305", f.Formato_Fecha_BaseDatos("05/03/2024"))
        Assert.Equal("12.57", f.Redondea_Cantidad("12.567", 2))
        Assert.Equal("-2.5", f.Redondea_Cantidad("-2.5", 1))
        ' Rounding -2.96 to one decimal gives "-3.0" and keeps the trailing zero.
        Assert.Equal("-3.0", f.Redondea_Cantidad("-2.96", 1))
        ' With zero decimals the point remains, and 12.5 rounds up to 13.
        Assert.Equal("13.", f.Redondea_Cantidad("12.5", 0))
        ' Truncation drops the 0.007 where rounding would give 12.57.
        Assert.Equal("12.56", f.Truncar_Numero_Decimal("12.567", 2))
    End Sub

    <Fact>
    Public Sub FormateaFichaHistorica_RecorreLaCadenaSinFallar()
        Assert.Equal("abc@ def", f.Formatea_FichaHistorica("abc@@|def", False))
    End Sub

    <Fact>
    Public Sub SubCadenas_PalabraLargaYBusquedaVaciaTerminan()
        ' The pieces are at most 4 characters long. A word longer than that is cut, and " cde"
        ' keeps its leading space.
        Assert.Equal({"ab", " cde", "fghi", "jk"}, f.ObtenerSubCadena("ab cdefghijk", 4, False, True))
        ' An empty search term returns "0|0|" at once.
        Assert.Equal("0|0|", f.BuscarSubCadena("la casa", "", False, False))
        ' The answer is found|count|positions: "la" appears twice, at 0 and 8.
        Assert.Equal("1|2|0, 8", f.BuscarSubCadena("la casa la", "la", True, False))
    End Sub

End Class
