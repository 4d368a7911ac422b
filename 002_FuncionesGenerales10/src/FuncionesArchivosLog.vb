''' <summary>
''' Writes text lines to log files. Every public call returns "1" on success or the exception's
''' message text, so callers must compare the result with "1".
''' </summary>
Public Class FuncionesArchivosLog
    ''' <summary>
    ''' Writes without a time prefix and always builds the dated path under C:\LOGS, creating
    ''' folders as needed.
    ''' </summary>
    Public Function EnviaTextoLog(ByVal sTexto As String, ByVal sProceso As String, ByVal sNombreArchivo As String) As String
        'si estos traen algo como parámetro es porque se quiere mandar  a imprimir a un archivo de Log
        EnviaTextoLog = f_EnviaDato(sTexto, sProceso, sNombreArchivo, False, True)
    End Function
    Public Function EnviaTextoLog(ByVal sTexto As String, ByVal sProceso As String, ByVal sNombreArchivo As String, ByVal bMostrarHora As Boolean) As String
        'si estos traen algo como parámetro es porque se quiere mandar  a imprimir a un archivo de Log
        EnviaTextoLog = f_EnviaDato(sTexto, sProceso, sNombreArchivo, bMostrarHora, True)
    End Function

    ''' <summary>
    ''' With ForzarLOG False, sNombreArchivo is taken as the complete file path, sProceso is ignored
    ''' and no folder is created.
    ''' </summary>
    Public Function EnviaTextoLog(ByVal sTexto As String, ByVal sProceso As String, ByVal sNombreArchivo As String, ByVal bMostrarHora As Boolean, ByVal ForzarLOG As Boolean) As String
        'si estos traen algo como parámetro es porque se quiere mandar  a imprimir a un archivo de Log
        EnviaTextoLog = f_EnviaDato(sTexto, sProceso, sNombreArchivo, bMostrarHora, ForzarLOG)
    End Function

    ''' <summary>
    ''' Never throws: any failure opening or writing the file comes back as the message text.
    ''' </summary>
    Private Function f_EnviaDato(ByVal sTexto As String, ByVal sProceso As String, ByVal sNombreArchivo As String, ByVal bMostrarHora As Boolean, ByVal bForzarLOG As Boolean)
        Dim sHora As String = ""
        Try
            'verificamos si lo va a mostrar como hora
            If bMostrarHora Then
                ' The prefix is hour, minute and second joined by colons, then " ==> ".
                sHora = M_MetodosFrecuentes.sHora() & ":" & M_MetodosFrecuentes.sMinuto() & ":" & M_MetodosFrecuentes.sSegundo() & " ==> "
            End If

            Dim nombreArchivo As String
            If bForzarLOG Then
                'si se va a forzar también se hacen los  directorios de los archivos log
                nombreArchivo = Me.CreaNombresArchivos(sProceso, sNombreArchivo)
            Else
                'sino, solo llamo al archivo que me mandaron llamar
                nombreArchivo = sNombreArchivo
            End If


            'abrimos el archivo de texto
            Dim streamw As System.IO.Stream = New System.IO.FileStream(nombreArchivo, IO.FileMode.Append, IO.FileAccess.Write)
            'ahora se usa un stream para abrir el archivo de texto y se asocia con StreamWRiter
            Dim sw As New System.IO.StreamWriter(streamw, System.Text.Encoding.Default)

            'agregamos información al archivo de texto, enviado como parámetros
            'si se deja el texto en blanco, solo se agrega una línea vacía al archivo de texto
            If sTexto <> "" Then
                ' Only non-empty text gets the time prefix; an empty sTexto writes a bare blank
                ' line even when bMostrarHora is True.
                If bMostrarHora Then
                    sw.WriteLine(sHora & sTexto)
                Else
                    sw.WriteLine(sTexto)
                End If
            Else
                sw.WriteLine(sTexto)
            End If
            ' Closing the writer flushes it and closes the underlying FileStream, which releases
            ' the file for the next append.
            sw.Close()
            Return "1"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Folders are checked one level at a time from the root down because MkDir creates a single
    ''' level and its parent must already exist.
    ''' </summary>
    Private Function CreaNombresArchivos(ByVal sProceso As String, ByVal sNombreArchivo As String) As String
        '---Devuelve un string con el nombre del archivo de texto que debe usarse
        '---Este nombre se crea concatenando Ruta+Proceso+Año+Mes+nombreArchivoBase+Día
        Dim sNombreArchivoCreado As String
        Dim sRuta As String = "C:\LOGS"
        Dim Proceso As String
        Dim NombreArchivoBase As String
        NombreArchivoBase = sNombreArchivo

        ' Dir with the Directory attribute returns an empty string when the folder is missing.
        If Len(Dir(sRuta, FileAttribute.Directory)) = 0 Then
            'Creamos si no existe el directorio "C:\LOGS"
            MkDir(sRuta)
        End If

        'Seteamos el proceso que lo recibimos como parámetro
        sRuta = "C:\LOGS\"
        Proceso = sProceso
        'creamos el nombre de la carpeta del Proceso
        If Len(Dir(sRuta & Proceso, FileAttribute.Directory)) = 0 Then
            'Creamos si no existe el directorio "C:\LOGS\proceso"
            MkDir(sRuta & Proceso)
        End If

        'Creamos carpeta del año
        Proceso = Proceso & "\" & System.DateTime.Now.Year.ToString
        ' The year and month folders change with the current date, so the first write of a new
        ' month or year creates them.
        If Len(Dir(sRuta & Proceso, FileAttribute.Directory)) = 0 Then
            'Creamos si no existe el directorio "C:\LOGS\proceso\2003"
            MkDir(sRuta & Proceso)
        End If

        'Creamos carpeta del mes
        Proceso = Proceso & "\" & M_MetodosFrecuentes.sMes() & "-" & M_MetodosFrecuentes.sDesMes()
        If Len(Dir(sRuta & Proceso, FileAttribute.Directory)) = 0 Then
            'Creamos si no existe el directorio "C:\LOGS\proceso\2003\12-Diciembre"
            MkDir(sRuta & Proceso)
        End If

        'con todos los datos posibles se crea el nombre del archivo, precisamente
        '"C:\LOGS\proceso\2003\12-Diciembre\ARCHIVO_dia.txt"
        sNombreArchivoCreado = sRuta & Proceso & "\" & NombreArchivoBase & "_" & M_MetodosFrecuentes.sDia() & ".txt"
        Return sNombreArchivoCreado
    End Function
End Class
