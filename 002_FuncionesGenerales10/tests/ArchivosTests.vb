Imports System.IO

Public Class ArchivosTests

    <Fact>
    Public Sub EnviaTextoLog_AgregaLaLineaConHora()
        Dim archivo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Dim log As New FuncionesArchivosLog
        Assert.Equal("1", log.EnviaTextoLog("primera", "", archivo, True, False))
        Assert.Equal("1", log.EnviaTextoLog("segunda", "", archivo, False, False))
        Dim lineas() As String = File.ReadAllLines(archivo)
        Assert.Matches("^\d\d:\d\d:\d\d ==> primera$", lineas(0))
        Assert.Equal("segunda", lineas(1))
    End Sub

    <Fact>
    Public Sub EnviaTextoLog_DevuelveElErrorSiNoPuedeEscribir()
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "no", "existe.txt")
        Assert.NotEqual("1", New FuncionesArchivosLog().EnviaTextoLog("x", "", carpeta, False, False))
    End Sub

    <Fact>
    Public Sub VerificarCarpetas_CreaCadaCarpetaDeLaRuta()
        Dim raiz As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(raiz)
        Assert.Equal("1", New FuncionesDirectorios().VerificarCarpetas(raiz & "\uno\dos"))
        Assert.True(Directory.Exists(raiz & "\uno\dos"))
    End Sub

    <Fact>
    Public Sub ObtenerPIN_QuedaEnElRangoDeDigitos()
        Dim c As New Contrasenias
        For i As Integer = 1 To 50
            Dim pin As Integer = CInt(c.Obtener_PIN(4, 6))
            Assert.InRange(pin, 1000, 999999)
        Next
        Assert.Equal("ERROR", c.Obtener_PIN(6, 4))
    End Sub

End Class
