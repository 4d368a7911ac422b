Public Class FuncionesDirectorios
    ''' <summary>
    ''' Walks the path from its first segment and creates each missing folder in turn. For "C:\A\B"
    ''' it checks "C:\A" and then "C:\A\B"; the first segment itself is never checked. Returns "1"
    ''' or the error message.
    ''' </summary>
    Public Function VerificarCarpetas(ByVal Ruta As String) As String

        'VerificaCarpetas que existan,
        'si no existen las crea
        Try
            'Verificamos si cada directorio de la ruta existe
            Dim carpeta_Recorrido As String = ""
            Dim i As Int32

            'Separamos la ruta con Split
            carpeta_Recorrido = Ruta
            Dim carpetas() As String
            carpetas = carpeta_Recorrido.Split("\")

            carpeta_Recorrido = carpetas(0)
            For i = 1 To carpetas.Length - 1

                carpeta_Recorrido = carpeta_Recorrido & "\" & carpetas(i)
                If Not System.IO.Directory.Exists(carpeta_Recorrido) Then
                    'Creamos si no existe el directorio
                    System.IO.Directory.CreateDirectory(carpeta_Recorrido)
                End If
            Next
            Return "1"

        Catch ex As Exception
            Return ex.Message
        End Try


    End Function
End Class
