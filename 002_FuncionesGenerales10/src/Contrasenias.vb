Imports System.Security.Cryptography

Public Class Contrasenias

    'Funcion	    : Obtener_PIN
    'Descripcion 	: Genera KEY aleatorio de una longitud indicada
    'Objeto         : CreaPIN
    'Fecha          : Jul/12/2006
    'Retorna        : Dato de Longitud entre las permitidas
    '===========================================================================================================


    Function Obtener_PIN(ByVal iMinDigitos As Integer, ByVal iMaxDigitos As Integer) As String

        Dim myFormat As FuncionesGenerales10.Formateo = New FuncionesGenerales10.Formateo
        Dim min As Double
        Dim max As Double
        Dim valMin As String
        Dim valMax As String = ""

        If iMaxDigitos < iMinDigitos Then Return "ERROR"

        valMin = "1"
        'Rellenamos dicho valor a la longitud mínima
        valMin = myFormat.Rellena_Cadena(valMin, iMinDigitos, False, "0", False)
        'Obtenemos el valor mínimo (ej: 100)
        min = Val(valMin)
        'Ahora hacemos lo mismo con el valor máximo (ej: 999)
        valMax = myFormat.Rellena_Cadena(valMax, iMaxDigitos, False, "9", False)
        'Obtenemos el valor máximo
        max = Val(valMax)
        'Obtenemos un valor numérico aleatorio entre "min" y "max"
        Dim bytes(7) As Byte
        Using generador As RandomNumberGenerator = RandomNumberGenerator.Create()
            generador.GetBytes(bytes)
        End Using
        Dim dAleatorio As Double = (BitConverter.ToUInt64(bytes, 0) >> 11) / 9007199254740992.0
        ' Long holds ten digits and more; the + 1 lets max itself come out.
        Return CLng(Math.Floor(min + dAleatorio * (max - min + 1))).ToString

    End Function

End Class
