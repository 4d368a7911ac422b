Imports System.IO

''' <summary>
''' Produces URL-friendly scrambled strings and recovers them. EncriptarURL is the public entry
''' point. The private helpers turn text into three-digit character codes, shift each code by a
''' chained digit sum that starts from a random key, and map the results back to characters.
''' </summary>
Public Class EncriptacionURLWEB

    ''' <summary>
    ''' int_Accion 1 encodes and any other value decodes. Empty input returns an empty string before
    ''' either path runs.
    ''' </summary>
    Public Function EncriptarURL(ByVal txt_Informacion As String, ByVal int_Accion As Integer) As String

        If txt_Informacion.Length = 0 Then
            Return ""

        End If

        'int_Accion 1 Encriptacion
        'int_Accion 2 DesEncriptacion
        If int_Accion = 1 Then
            ' The key is always 101 to 199, so it fits the three-digit tail that DesEncripta reads
            ' back.
            Dim int_Aleatorio As Integer = NumeroAleatorio()
            Return Encripta(ArmaCadenaParaEncriptado(txt_Informacion), int_Aleatorio)
        Else
            Return ArmaCadenaParaDesEncriptado(DesEncripta(txt_Informacion))
        End If

    End Function
    ''' <summary>
    ''' Each character becomes a zero-padded three-digit code, so "AB" gives "065066". Encripta and
    ''' DesEncripta step through text in these three-digit groups.
    ''' </summary>
    Private Function ArmaCadenaParaEncriptado(ByVal txt_Informacion As String) As String

        Dim txt_retorno As String = ""
        Dim int_A As Integer
        For int_A = 1 To Len(txt_Informacion)
            txt_retorno &= Format(Asc(Mid(txt_Informacion, int_A, 1)), "000")
        Next

        Return txt_retorno

    End Function
    ''' <summary>
    ''' Reverses ArmaCadenaParaEncriptado by reading three digits at a time and turning each group
    ''' back into one character, so "065066" gives "AB".
    ''' </summary>
    Private Function ArmaCadenaParaDesEncriptado(ByVal txt_Informacion As String) As String

        Dim txt_retorno As String = ""
        Dim int_A As Integer
        For int_A = 1 To Len(txt_Informacion) Step 3
            txt_retorno &= Chr(Val(Mid(txt_Informacion, int_A, 3)))
        Next

        Return txt_retorno

    End Function
    Private Function NumeroAleatorio() As Long

        Randomize()

        ' Rnd is in [0,1), so Int(99*Rnd()+1) is 1 to 99 and the result is 101 to 199.
        NumeroAleatorio = Int((99 * Rnd()) + 1) + 100

    End Function
    Private Function ExtraeValoresSerie(ByVal NumeroSerie As String) As String

        Dim AuxNumeroSerie, Serie As String
        Dim Retorno As Long


        AuxNumeroSerie = NumeroSerie

        Serie = ""

        For i As Integer = Len(AuxNumeroSerie) To 1 Step -2
            Retorno = ExtraeDigito(Val(Mid(AuxNumeroSerie, i, 1)))
            Serie = Trim(Str(Retorno)) & Serie
        Next

        ExtraeValoresSerie = Serie

    End Function
    ''' <summary>
    ''' Works right to left over three-digit groups. The first group is shifted by the digit sum of
    ''' the key, and each later group by the digit sum of the previously encoded group. For example,
    ''' "065066" with key 150 gives 66+6=72, then 65+ExtraeDigito(72)=65+9=74, so the digits are
    ''' "074072150" before they become characters.
    ''' </summary>
    Private Function Encripta(ByVal Informacion As String, _
                             ByVal Aleatorio As Long) As String

        Dim AuxInformacion As String
        Dim longInformacion As Integer
        Dim ContDig As Integer
        Dim Extraer, EncriptaDato As Long


        longInformacion = Len(Informacion)

        If longInformacion Mod 2 <> 0 Then longInformacion = longInformacion + 1

        AuxInformacion = Informacion

        ContDig = ExtraeDigito(Aleatorio)
        EncriptaDato = ContDig
        Encripta = ""

        ' The input comes from ArmaCadenaParaEncriptado, so its length is a multiple of three and
        ' i-2 never drops below 1.
        For i As Integer = Len(AuxInformacion) To 1 Step -3
            ' Each group becomes one character, so a code over 255 wraps around; DesEncripta
            ' adds the 256 back.
            Extraer = (Val(Mid(AuxInformacion, i - 2, 3)) + EncriptaDato) Mod 256
            Encripta = Format(Extraer, "000") & Encripta
            EncriptaDato = ExtraeDigito(Extraer)
        Next i

        ' The key goes last so that DesEncripta can recover the starting shift.
        Encripta = Encripta & Format(Aleatorio, "000")

        Encripta = ArmaCadenaParaDesEncriptado(Encripta)


        ' Characters that would clash inside a URL are swapped for tokens, and DesEncripta
        ' reverses the same list.
        Encripta = Encripta.Replace("&", "S10S")
        Encripta = Encripta.Replace("#", "S11S")
        Encripta = Encripta.Replace("<", "S12S")
        Encripta = Encripta.Replace(">", "S13S")
        Encripta = Encripta.Replace("/", "S14S")
        Encripta = Encripta.Replace("+", "S15S")
        Encripta = Encripta.Replace("%", "S16S")
        Encripta = Encripta.Replace("""", "S17S")



        Return Encripta

    End Function
    Private Function DesEncripta(ByVal Informacion As String) As String

        Dim AuxInformacion, Resultado As String
        Dim ContDig As Integer
        Dim Aleatorio, ValorExt, Valor As Long


        If Len(Informacion) < 1 Then
            DesEncripta = "123"
            Exit Function
        End If

        ' Tokens must be restored before the text is turned back into three-digit codes, or each
        ' token's letters would be read as separate groups.
        Informacion = Informacion.Replace("S10S", "&")
        Informacion = Informacion.Replace("S11S", "#")
        Informacion = Informacion.Replace("S12S", "<")
        Informacion = Informacion.Replace("S13S", ">")
        Informacion = Informacion.Replace("S14S", "/")
        Informacion = Informacion.Replace("S15S", "+")
        Informacion = Informacion.Replace("S16S", "%")
        Informacion = Informacion.Replace("S17S", """")

        Informacion = ArmaCadenaParaEncriptado(Informacion)

        ' The last three digits are the key that Encripta appended.
        Aleatorio = Val(Mid(Informacion, Len(Informacion) - 2, 3))
        AuxInformacion = Informacion

        ContDig = ExtraeDigito(Aleatorio)

        ValorExt = ContDig

        Resultado = ""


        ' Starts just before the key group and walks left, mirroring Encripta.
        For i As Integer = Len(AuxInformacion) - 3 To 1 Step -3
            If i < 3 Then
                DesEncripta = "123"
                Exit For
            End If
            Valor = Val(Mid(AuxInformacion, i - 2, 3)) - ValorExt
            If Valor < 0 Then Valor = Valor + 256


            Resultado = Format(Valor, "000") & Resultado
            ' The next shift comes from the encoded group, not the decoded one, which matches how
            ' Encripta chained its shifts.
            ValorExt = ExtraeDigito(Val(Mid(AuxInformacion, i - 2, 3)))
        Next i

        DesEncripta = Resultado

    End Function
    ''' <summary>
    ''' Sums the decimal digits again and again until one digit is left, so 199 gives 19, then 10,
    ''' then 1. The result is 0 to 9.
    ''' </summary>
    Private Function ExtraeDigito(ByVal Cantidad As Long) As Integer

        Dim ValorCadena As String
        Dim Pos As Integer
        Dim Suma As Long

        ValorCadena = Trim(Str(Cantidad))

SeparaDigito:

        Pos = 1
        Suma = 0

        While Pos <= Len(ValorCadena)
            Suma = Suma + Val(Mid(ValorCadena, Pos, 1))
            Pos = Pos + 1
        End While

        ValorCadena = Trim(Str(Suma))

        If Len(ValorCadena) <> 1 Then
            GoTo SeparaDigito
        End If

        ExtraeDigito = Suma

    End Function
    Private Function VerificarKey() As String

        VerificarKey = ExtraerInformacionConfigINI("C:\Inetpub\wwwroot\Encriptar.ini", "[ENCRIPTAR]")

    End Function
    ''' <summary>
    ''' Returns the line right after the first line that exactly equals Parametro. It returns an
    ''' empty string when no line matches and a fixed message when the file does not exist.
    ''' </summary>
    Private Function ExtraerInformacionConfigINI(ByVal PathFile As String, ByVal Parametro As String) As String

        If Not File.Exists(PathFile) Then
            Return "Archivo Llave No Encontrado"

        End If

        Dim txt_Linea As String
        Dim objAcceso As New StreamReader(PathFile)

        txt_Linea = objAcceso.ReadLine()

        Do While Not txt_Linea Is Nothing

            If txt_Linea = Parametro Then
                txt_Linea = objAcceso.ReadLine()
                ' If the match is the file's last line, ReadLine returns Nothing, and that is what
                ' gets returned.
                ExtraerInformacionConfigINI = txt_Linea
                objAcceso.Close()
                Exit Function
            End If

            txt_Linea = objAcceso.ReadLine()

        Loop


        objAcceso.Close()

        ExtraerInformacionConfigINI = ""

    End Function

End Class
