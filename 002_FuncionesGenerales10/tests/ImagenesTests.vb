Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Threading.Tasks

' Needs stubs/tinypng started by scripts/servicios.sh, and MONO_IOMAP=all for the "\" paths.
Public Class ImagenesTests

    ''' <summary>
    ''' Every test gets its own GUID folder because xUnit creates a new instance per test.
    ''' </summary>
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(carpeta)
    End Sub

    ' True-colour noise, which a 256-colour palette stores in far fewer bytes.
    Private Shared Function Png() As Byte()
        ' The fixed seed 7 makes the image identical on every run.
        Dim azar As New Random(7)
        Using bmp As New Bitmap(200, 150)
            For x As Integer = 0 To 199
                For y As Integer = 0 To 149
                    bmp.SetPixel(x, y, Color.FromArgb(azar.Next(256), azar.Next(256), azar.Next(256)))
                Next
            Next
            Using m As New MemoryStream
                bmp.Save(m, Imaging.ImageFormat.Png)
                Return m.ToArray()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub ReducirImagen_DejaUnaImagenMasPequenaYLegible()
        File.WriteAllBytes(Path.Combine(carpeta, "origen.png"), Png())
        ' The answer is split on "|": part 0 is the code, part 2 the output path, and parts 3 and
        ' 4 the sizes before and after.
        Dim partes() As String = New Funciones_Imagenes().Reducir_imagen(carpeta, "origen.png", carpeta & "\salida", "chica.png").Split("|"c)
        Assert.Equal("1", partes(0))
        ' The output path is the given folder joined to the file name with "/".
        Assert.Equal(carpeta & "\salida/chica.png", partes(2))
        Assert.True(CLng(partes(4)) < CLng(partes(3)))
        ' Reading through a MemoryStream over the copied bytes checks that the result decodes as
        ' an image and keeps its width of 200.
        Using img As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(partes(2))))
            Assert.Equal(200, img.Width)
        End Using
    End Sub

    <Fact>
    Public Sub ReducirImagen_SinElServicioDevuelveElError()
        File.WriteAllBytes(Path.Combine(carpeta, "origen.png"), Png())
        ' A second AppDomain reads a config whose service address has nothing listening.
        Dim config As String = Path.Combine(carpeta, "sin_servicio.config")
        ' Nothing listens on port 1, so the compression call fails quickly.
        File.WriteAllText(config, "<configuration><appSettings><add key=""UrlServicioTinypng"" value=""http://127.0.0.1:1/shrink"" /></appSettings></configuration>")
        ' ConfigurationManager reads the configuration of each AppDomain, so only the new domain
        ' sees the broken address and the current one keeps its working settings.
        Dim setup As New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config}
        Dim dominio As AppDomain = AppDomain.CreateDomain("sin_servicio", Nothing, setup)
        dominio.SetData("carpeta", carpeta)
        ' DoCallBack runs a Shared method with no captured variables, so the inputs and answers
        ' travel through SetData and GetData.
        dominio.DoCallBack(AddressOf ReducirEnEsteDominio)
        Assert.StartsWith("0|Error Compresión: ", CStr(dominio.GetData("resultado")))
        ' A download that can't be compressed reports it and keeps the original.
        Assert.StartsWith("0|Error Compresión: ", CStr(dominio.GetData("descarga")))
        Assert.Equal(File.ReadAllBytes(Path.Combine(carpeta, "origen.png")), File.ReadAllBytes(Path.Combine(carpeta, "bajada.png")))
    End Sub

    Private Shared Sub ReducirEnEsteDominio()
        Dim carpeta As String = CStr(AppDomain.CurrentDomain.GetData("carpeta"))
        Dim f As New Funciones_Imagenes
        AppDomain.CurrentDomain.SetData("resultado", f.Reducir_imagen(carpeta, "origen.png", carpeta, "chica.png"))
        AppDomain.CurrentDomain.SetData("descarga", f.Descargar_Archivo(New Uri(Path.Combine(carpeta, "origen.png")).AbsoluteUri, carpeta, "bajada.png", True))
    End Sub

    <Fact>
    Public Sub DescargarArchivo_GuardaElArchivoYLoComprimeSiSePide()
        Dim imagen() As Byte = Png()
        ' The random port between 20000 and 30000 makes a clash with another listener less likely.
        Dim puerto As Integer = New Random().Next(20000, 30000)
        Using servidor As New HttpListener
            servidor.Prefixes.Add("http://127.0.0.1:" & puerto & "/")
            servidor.Start()
            Dim servir As Task = Task.Run(Sub()
                                              ' Exactly two requests are served, one for each
                                              ' Descargar_Archivo call. Wait at the end confirms
                                              ' both were answered.
                                              For i As Integer = 1 To 2
                                                  Dim ctx As HttpListenerContext = servidor.GetContext()
                                                  ctx.Response.OutputStream.Write(imagen, 0, imagen.Length)
                                                  ctx.Response.Close()
                                              Next
                                          End Sub)
            Dim f As New Funciones_Imagenes
            ' With False the file is saved exactly as downloaded.
            Assert.Equal("1", f.Descargar_Archivo("http://127.0.0.1:" & puerto & "/foto.png", carpeta, "foto.png", False))
            Assert.Equal(imagen, File.ReadAllBytes(Path.Combine(carpeta, "foto.png")))
            Assert.Equal("1", f.Descargar_Archivo("http://127.0.0.1:" & puerto & "/foto.png", carpeta, "foto.png", True))
            ' With True the saved file is replaced by a smaller compressed version, and no "XX_"
            ' file is left in the folder.
            Assert.True(New FileInfo(Path.Combine(carpeta, "foto.png")).Length < imagen.Length)
            Assert.False(File.Exists(Path.Combine(carpeta, "XX_foto.png")))
            servir.Wait()
        End Using
    End Sub

End Class
