' Shrinks image files by sending them to a remote compression service, and downloads files from a
' URL with optional shrinking, while a companion module formats the current date and time parts as
' strings. Descargar_Archivo saves the download into the target folder and, when asked, passes it
' to Reducir_imagen, which checks both folders and calls Proceso_Compresion for the upload and
' download round trip. Results are status strings, not exceptions: "1" or "1|..." means success,
' and a "0|..." prefix or a bare exception message describes a failure.
Imports System.Text
Imports System.IO
Imports System.Net.Mail
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Data.SqlClient
Imports System.Net
Imports System.Security

Public Class Funciones_Imagenes
    ''' <summary>
    ''' On success returns five pipe-separated fields, "1|source path|target path|source size|target
    ''' size", with sizes in bytes from FileLen, so a caller can compare them, e.g.
    ''' "1|C:/in/a.png|C:/out/a.png|204800|61440". Any folder check result other than "1" stops
    ''' early with "0|" plus the folder and that result.
    ''' </summary>
    Public Function Reducir_imagen(ByVal sDirectorioOrigen As String, ByVal sArchivoOrigen As String, ByVal sDirectorioDestino As String, ByVal sArchivoDestino As String) As String
        Dim sResultado, sResultadoReducido As String
        Dim sTamanioOriginal As Double
        Dim sTamanioDestino As Double
        Dim fd As New FuncionesDirectorios
        sResultado = ""

        sResultado = fd.VerificarCarpetas(sDirectorioOrigen)
        If sResultado <> "1" Then
            sResultado = "0" & "|" & "Error en Carpeta Origen: " & sDirectorioOrigen & " - " & sResultado
            Return sResultado
        End If

        sResultado = fd.VerificarCarpetas(sDirectorioDestino)
        If sResultado <> "1" Then
            sResultado = "0" & "|" & "Error en Carpeta Destino: " & sDirectorioDestino & " - " & sResultado
            Return sResultado
        End If

        ' The original size is read before compression because the source and target may be the
        ' same file.
        sTamanioOriginal = FileLen(sDirectorioOrigen & "/" & sArchivoOrigen)
        sResultadoReducido = Proceso_Compresion(sDirectorioOrigen & "/" & sArchivoOrigen, sDirectorioDestino & "/" & sArchivoDestino)
        If sResultadoReducido <> "1" Then
            sResultado = "0" & "|" & "Error Compresión: " & sResultadoReducido
            Return sResultado
        End If

        sTamanioDestino = FileLen(sDirectorioDestino & "/" & sArchivoDestino)

        sResultado = "1" & "|" & sDirectorioOrigen & "/" & sArchivoOrigen & "|" & sDirectorioDestino & "/" & sArchivoDestino & "|" & sTamanioOriginal.ToString & "|" & sTamanioDestino.ToString

        Return sResultado
    End Function
    ''' <summary>
    ''' Returns "1" when the compressed file has been written to output, otherwise the exception
    ''' message.
    ''' </summary>
    Private Function Proceso_Compresion(ByVal input As String, ByVal output As String) As String
        Dim sRespuesta As String

        Dim wcServicioTinypng As New System.Net.WebClient

        ' An existing output is removed first, so a leftover file cannot pass for a fresh result
        ' when the download fails.
        If File.Exists(output) Then
            File.Delete(output)
        End If

        Dim API_KEY As String = "YOUR_TINYPNG_API_KEY"
        ' The AppSettings key UrlServicioTinypng overrides the endpoint, and the built-in address
        ' is used only when the key is absent.
        Dim uploadUri As String = If(System.Configuration.ConfigurationManager.AppSettings("UrlServicioTinypng"), "https://api.tinypng.com/shrink")
        ' The service expects HTTP Basic authentication with the fixed user "api" and the key as
        ' password, Base64 encoded.
        Dim requestData As String = System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("api:" & API_KEY))
        wcServicioTinypng.Headers.Add(HttpRequestHeader.Authorization, "Basic " + requestData)

        Try
            ' to upload bytes (for example, from a memory stream), use UploadData and the same URI
            wcServicioTinypng.UploadData(uploadUri, File.ReadAllBytes(input))

            ' When the upload has taken place, use the HTTP response's Location header value
            ' to download the processed image output file.
            wcServicioTinypng.DownloadFile(wcServicioTinypng.ResponseHeaders("Location"), output)
            sRespuesta = "1"
        Catch ex As Exception
            sRespuesta = ex.Message
        End Try

        Return sRespuesta

    End Function
    ''' <summary>
    ''' Returns "1" on success, the "0|..." text from Reducir_imagen when compression fails, or a
    ''' bare exception message for any other failure.
    ''' </summary>
    Public Function Descargar_Archivo(ByVal sURL_Archivo As String, ByVal sRuta_Guardar As String, ByVal sNombreArchivo As String, ByVal bComprimir_Solo_Imagen As Boolean) As String
        Dim sResultado As String
        Dim fd As New FuncionesDirectorios

        Try
            fd.VerificarCarpetas(sRuta_Guardar)
            ' Se valida sobreescribir el archivo
            If File.Exists(sRuta_Guardar & "\" & sNombreArchivo) Then
                File.Delete(sRuta_Guardar & "\" & sNombreArchivo)
            End If

            My.Computer.Network.DownloadFile(sURL_Archivo, sRuta_Guardar & "\" & sNombreArchivo)

            If bComprimir_Solo_Imagen = True Then
                ' A failed compression keeps the downloaded original and returns its "0|..." text.
                sResultado = Reducir_imagen(sRuta_Guardar, sNombreArchivo, sRuta_Guardar, "XX_" & sNombreArchivo)
                If Not sResultado.StartsWith("1|") Then Return sResultado
                ' The original is swapped for the compressed copy by delete, copy and delete, so
                ' the final file keeps the requested name.
                File.Delete(sRuta_Guardar & "\" & sNombreArchivo)
                File.Copy(sRuta_Guardar & "\" & "XX_" & sNombreArchivo, sRuta_Guardar & "\" & sNombreArchivo)
                File.Delete(sRuta_Guardar & "\" & "XX_" & sNombreArchivo)
            End If

            sResultado = "1"
        Catch ex As Exception
            sResultado = ex.Message
        End Try

        Return sResultado

    End Function

End Class

''' <summary>
''' Each function reads Date.Now on its own, so parts taken from separate calls can come from
''' different instants, such as a minute boundary falling between sHora and sMinuto.
''' </summary>
Module M_MetodosFrecuentes
    Public Function sHora() As String
        Dim sRespuesta As String

        sRespuesta = Date.Now().Hour.ToString

        Return sFormateoXX(sRespuesta)
    End Function

    Public Function sMinuto() As String
        Dim sRespuesta As String

        sRespuesta = Date.Now().Minute.ToString

        Return sFormateoXX(sRespuesta)
    End Function

    Public Function sSegundo() As String
        Dim sRespuesta As String

        sRespuesta = Date.Now().Second.ToString

        Return sFormateoXX(sRespuesta)
    End Function

    ''' <summary>
    ''' The year is returned without padding, unlike the other parts.
    ''' </summary>
    Public Function sAnio() As String
        Dim sRespuesta As String

        sRespuesta = Date.Now().Year.ToString

        Return sRespuesta
    End Function

    Public Function sMes() As String
        Dim sRespuesta As String

        sRespuesta = Date.Now().Month.ToString

        Return sFormateoXX(sRespuesta)
    End Function

    ''' <summary>
    ''' Returns the Spanish month name; Month is always 1 to 12, so one case always matches.
    ''' </summary>
    Public Function sDesMes() As String
        Dim sRespuesta As String
        Dim sMes As String

        sMes = ""
        sRespuesta = Date.Now().Month.ToString
        Select Case sRespuesta
            Case "1"
                sMes = "Enero"
            Case "2"
                sMes = "Febrero"
            Case "3"
                sMes = "Marzo"
            Case "4"
                sMes = "Abril"
            Case "5"
                sMes = "Mayo"
            Case "6"
                sMes = "Junio"
            Case "7"
                sMes = "Julio"
            Case "8"
                sMes = "Agosto"
            Case "9"
                sMes = "Septiembre"
            Case "10"
                sMes = "Octubre"
            Case "11"
                sMes = "Noviembre"
            Case "12"
                sMes = "Diciembre"
        End Select

        Return sMes
    End Function

    Public Function sDia() As String
        Dim sRespuesta As String

        sRespuesta = Date.Now().Day.ToString

        Return sFormateoXX(sRespuesta)
    End Function
    ''' <summary>
    ''' Adds a zero only to one-character input: "7" becomes "07", "12" stays "12", and an empty
    ''' string stays empty.
    ''' </summary>
    Public Function sFormateoXX(ByVal Info As String) As String
        If Info.Length = 1 Then
            Return "0" & Info
        Else
            Return Info
        End If
    End Function

End Module
