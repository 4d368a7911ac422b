Imports System.IO

Public Class ArchivosTests

    <Fact>
    Public Sub EnviaTextoLog_AgregaLaLineaConHora()
        ' A GUID file name in the temp folder keeps runs from writing into the same log.
        Dim archivo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Dim log As New FuncionesArchivosLog
        ' Both calls return "1" on success. The first call passes True in the fourth position and
        ' gets the time prefix the regex checks; the second passes False, and its line comes back
        ' bare, appended after the first.
        Assert.Equal("1", log.EnviaTextoLog("primera", "", archivo, True, False))
        Assert.Equal("1", log.EnviaTextoLog("segunda", "", archivo, False, False))
        Dim lineas() As String = File.ReadAllLines(archivo)
        Assert.Matches("^\d\d:\d\d:\d\d ==> primera$", lineas(0))
        Assert.Equal("segunda", lineas(1))
    End Sub

    <Fact>
    Public Sub EnviaTextoLog_DevuelveElErrorSiNoPuedeEscribir()
        ' The GUID folder is never created, so the write fails. Only "not '1'" is asserted, and
        ' the exact error text is left open.
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "no", "existe.txt")
        Assert.NotEqual("1", New FuncionesArchivosLog().EnviaTextoLog("x", "", carpeta, False, False))
    End Sub

    <Fact>
    Public Sub VerificarCarpetas_CreaCadaCarpetaDeLaRuta()
        Dim raiz As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(raiz)
        ' Only raiz exists beforehand, so VerificarCarpetas has to create both "uno" and "dos" to
        ' pass the check that follows.
        Assert.Equal("1", New FuncionesDirectorios().VerificarCarpetas(raiz & "\uno\dos"))
        Assert.True(Directory.Exists(raiz & "\uno\dos"))
    End Sub

    <Fact>
    Public Sub ObtenerPIN_QuedaEnElRangoDeDigitos()
        Dim c As New Contrasenias
        For i As Integer = 1 To 50
            ' Across fifty draws with 4 to 6 digits, each PIN must lie between 1000 and 999999. A
            ' minimum above the maximum answers "ERROR", and ten digits never start with 0.
            Dim pin As Integer = CInt(c.Obtener_PIN(4, 6))
            Assert.InRange(pin, 1000, 999999)
        Next
        Assert.Equal("ERROR", c.Obtener_PIN(6, 4))
        Assert.Matches("^[1-9]\d{9}$", c.Obtener_PIN(10, 10))
    End Sub

End Class

''' <summary>
''' The working directory is shared by the whole process, so this collection is kept off the
''' parallel test threads.
''' </summary>
<CollectionDefinition("DirectorioDeTrabajo", DisableParallelization:=True)>
Public Class DirectorioDeTrabajo
End Class

' Changes the process's working directory, so it runs alone.
<Collection("DirectorioDeTrabajo")>
Public Class LogFechadoTests

    <Fact>
    Public Sub EnviaTextoLog_EscribeEnLaRutaFechadaBajoCLOGS()
        Dim anterior As String = Directory.GetCurrentDirectory()
        Dim trabajo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(trabajo)
        Directory.SetCurrentDirectory(trabajo)
        Try
            Dim log As New FuncionesArchivosLog
            ' The three-argument overload writes under a relative "C:" folder. Because the working
            ' directory was just changed, the file lands inside trabajo.
            Assert.Equal("1", log.EnviaTextoLog("Alta de cliente Ana", "altas", "clientes"))
            Assert.Equal("1", log.EnviaTextoLog("Alta de cliente Luis", "altas", "clientes"))
            Dim hoy As Date = Date.Now
            Dim meses() As String = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}
            Dim archivo As String = Path.Combine(trabajo, "C:", "LOGS", "altas", hoy.Year.ToString(),
                                                 hoy.ToString("MM") & "-" & meses(hoy.Month - 1), "clientes_" & hoy.ToString("dd") & ".txt")
            ' Neither line has a time prefix, and the second call appended rather than overwrote.
            Assert.Equal({"Alta de cliente Ana", "Alta de cliente Luis"}, File.ReadAllLines(archivo))
        Finally
            ' The directory is restored in Finally so that a failed assertion does not leave later
            ' tests running inside the temp folder.
            Directory.SetCurrentDirectory(anterior)
        End Try
    End Sub

End Class
