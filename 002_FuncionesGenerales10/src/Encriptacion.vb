Imports System.Security.Cryptography

Public Class Encriptacion

    Public pb_FGFormateo As New FuncionesGenerales10.Formateo

    Function Encripta_Basico(ByVal txt_Informacion As String, ByVal int_Accion As Integer) As String
        'Funcion	    : Encripta_Basico
        'Descripcion 	: Encripta una cadena.
        'Objeto         : comAutorizacion_pooledWS.clsAutorizaciones
        'Historico      : Dic/16/2008
        '===========================================================================================================

        Try


            Dim int_Contador As Integer
            Dim int_Longitud As Integer

            Dim txt_Encriptada As String

            txt_Encriptada = ""

            int_Longitud = Len(txt_Informacion)

            For int_Contador = 1 To int_Longitud


                If int_Accion = 1 Then

                    'Encriptar.

                    txt_Encriptada = txt_Encriptada & Chr(Asc(Mid$(txt_Informacion, int_Contador, 1)) - 4)

                Else

                    'Desencriptar.

                    txt_Encriptada = txt_Encriptada & Chr(Asc(Mid$(txt_Informacion, int_Contador, 1)) + 4)

                End If


            Next


            Encripta_Basico = txt_Encriptada

        Catch ex As Exception

            Encripta_Basico = ex.Message
        End Try

    End Function


    Public Function Encripta_Medio(ByVal txt_Informacion As String, _
                                   ByVal int_Accion As Integer, _
                                   ByVal ResultadoNumerico As Boolean) As String


        'Funcion	            :   Encripta_Medio
        'Descripcion 	        :   Encripta y desencripta una cadena.
        'Objeto                 :   Api EVTATOANCIACION
        'Historico              :   Dic/03/2013
        '===========================================================================================================
        Dim lAleatorio As Integer
        Dim sInformacionEncriptada As String

        If Len(txt_Informacion) = 0 Then
            Encripta_Medio = ""
            Exit Function
        End If

        If int_Accion = 1 Then
            'Encriptar.
            lAleatorio = NumeroAleatorio()
            sInformacionEncriptada = ArmaCadenaParaEncriptado(txt_Informacion)
            Encripta_Medio = Encripta(sInformacionEncriptada, lAleatorio, ResultadoNumerico)
            Exit Function

        Else
            'Desencriptar.
            Encripta_Medio = ArmaCadenaParaDesEncriptado(DesEncripta(txt_Informacion, ResultadoNumerico))
            Exit Function
        End If

    End Function


    Private Function ArmaCadenaParaEncriptado(ByVal txt_Información As String) As String
        'M***************************************************************************************************
        'Descripción    : Arma la cadena para Encriptar
        'Argumentos     : 
        'Retorna        :   
        'Desarrollo     : Ago/11/08
        'Modificado     : Dic/03/13
        'M***************************************************************************************************
        Dim sResultado As String
        Dim iContador As Integer

        sResultado = ""
        For iContador = 1 To Len(txt_Información)
            sResultado = sResultado & Format(Asc(Mid$(txt_Información, iContador, 1)), "000")
        Next iContador

        ArmaCadenaParaEncriptado = sResultado

    End Function


    Private Function ArmaCadenaParaDesEncriptado(ByVal txt_Información As String) As String
        'M***************************************************************************************************
        'Descripción    : Arma la cadena para Des-Encriptar
        'Argumentos     :   
        'Retorna        :   
        'Desarrollo     : Ago/11/08
        'Modificado     : Dic/03/13
        'M***************************************************************************************************
        Dim sResultado As String
        Dim iContador As Integer

        sResultado = ""
        For iContador = 1 To Len(txt_Información) Step 3
            sResultado = sResultado & Chr(Val(Mid$(txt_Información, iContador, 3)))
        Next iContador

        ArmaCadenaParaDesEncriptado = sResultado

    End Function


    Private Function NumeroAleatorio() As Long
        'M***************************************************************************************************
        'Descripción    : Retorna un entero aleatorio diferente de cero.
        'Argumentos     :   
        'Retorna        : 
        'Desarrollo     : Ago/11/08
        'Modificado     : Dic/03/13
        'M***************************************************************************************************
        'Se inicializa el generador de números aleatorios para asegurarse
        'que al arrancar la aplicación los números aleatorios no se repitan.
        Randomize()

        'Se crea la semilla para el primer dígito diferente de cero.
        'Siempre debe ser mayor que 3 sino el algoritmo de descodificación
        'presentará error.
        NumeroAleatorio = Int((99 * Rnd()) + 1) + 100

    End Function


    Function ExtraeValoresSerie(ByVal NumeroSerie As String) As String

        'M******************************************************************************
        'Descripción    : Extrae los digitos pares tal cual, los impares y hace la sumatoria del dígitos que seran tratados como pares
        'Desarrollado   : Oct 19/2011
        'Retorna        : Cadena informando los valores  en forma intercalada (pares, e impares agrupados)
        'Modificado     : Marzo 03/2016
        'M******************************************************************************
        Dim iI As Integer
        Dim lCant As Long
        Dim sCadenaA, sCadenaE As String

        sCadenaA = NumeroSerie

        sCadenaE = ""

        For iI = Len(sCadenaA) To 1 Step -2
            lCant = ExtraeDigito(Val(Mid(sCadenaA, iI, 1)))
            sCadenaE = Trim(Str(lCant)) & sCadenaE
        Next iI


        ExtraeValoresSerie = sCadenaE

    End Function


    Private Function Encripta(ByVal Información As String, _
                                      ByVal Aleatorio As Long, ByVal ResultadoNumerico As Boolean) As String
        'M******************************************************************************
        'Descripción    : Encripta una cadena de caracteres a partir de números enteros aleatorios.
        'Argumentos     :   Información = Cadena de texto a ser encriptada.
        '                   Aleatorio = Un número entero aleatorio que se usará como primer dígito para el algoritmo.
        'Retorna        : Cadena Encriptada
        'Desarrollo     : Ago/11/08
        'Modificado     : Dic/03/13
        'M******************************************************************************
        Dim sCadenaA, sCadenaE As String
        Dim lDigitoClave As Long
        Dim lGrupo As Long
        Dim iI As Integer

        'Si la longuitud de la cadena original es impar se agrega un dígito adicional
        'para que el algoritmo busque tres dígitos y de esta forma no se halle p.ej: 5.
        iI = Len(Información)
        If iI Mod 2 <> 0 Then
            iI = iI + 1
        End If

        sCadenaA = Información

        lDigitoClave = ExtraeDigito(Aleatorio)
        sCadenaE = ""

        For iI = Len(sCadenaA) To 1 Step -3
            lGrupo = Val(Mid(sCadenaA, iI - 2, 3)) + lDigitoClave
            ' As text each group becomes one character, so a code over 255 wraps around;
            ' DesEncripta adds the 256 back.
            If Not ResultadoNumerico Then lGrupo = lGrupo Mod 256
            sCadenaE = Format(lGrupo, "000") & sCadenaE
            lDigitoClave = ExtraeDigito(lGrupo)
        Next iI


        sCadenaE = sCadenaE & Format(Aleatorio, "00")

        If Not ResultadoNumerico Then
            sCadenaE = ArmaCadenaParaDesEncriptado(sCadenaE)
        End If

        Encripta = sCadenaE

    End Function


    Private Function DesEncripta(ByVal Informacion As String, ByVal ResultadoNumerico As Boolean) As String
        'M******************************************************************************
        'Descripción        : Desencripta una cadena de caracteres a partir de números enteros aleatorios
        'Argumentos         :   Información = La cadena a desencriptar.
        '                       
        'Retorna        : La cadena de texto original, es decir desencriptada.
        'Desarrollo     : Ago/11/08
        'Modificado     : Dic/03/13
        '                 Dic/16/2008
        'M******************************************************************************
        Dim sEncriptada As String
        Dim sCadenaA, sCadenaE As String
        Dim lAleatorio As Long
        Dim lDigitoClave As Long
        Dim lGrupo As Long
        Dim iI As Integer

        'Si recibió una cadena vacía entonces sale porque muy probablemente
        'los parámetros que recibió eran negativos o estaban vacíos o eran cero.
        If Len(Informacion) < 1 Then
            DesEncripta = "123"
            Exit Function
        End If

        If Not ResultadoNumerico Then
            Informacion = ArmaCadenaParaEncriptado(Informacion)
        End If

        sCadenaE = Informacion
        iI = Len(sCadenaE)
        lAleatorio = Val(Mid(sCadenaE, iI - 2, 3))
        sCadenaA = Informacion

        lDigitoClave = ExtraeDigito(lAleatorio)
        sEncriptada = ""

        For iI = Len(sCadenaA) - 3 To 1 Step -3

            If iI < 3 Then
                DesEncripta = "123"
                Exit For
            End If

            lGrupo = Val(Mid(sCadenaA, iI - 2, 3)) - lDigitoClave
            If lGrupo < 0 Then lGrupo = lGrupo + 256
            sEncriptada = Format(lGrupo, "000") & sEncriptada
            lDigitoClave = ExtraeDigito(Val(Mid(sCadenaA, iI - 2, 3)))
        Next iI

        DesEncripta = sEncriptada

    End Function

    Private Function ExtraeDigito(ByVal Cantidad As Long) As Integer
        'M******************************************************************************
        'Descripción        : Extrae un solo dígito sumando los números individuales
        'Argumentos         : 
        'Retorna            :   Devuelve el número de un solo dígito resultado de la suma de
        'los dígitos enviados.
        'Desarrollo         : Ago/11/08
        'Modificado     : Dic/03/13
        '                 Dic/16/2008
        'M******************************************************************************
        Dim iI As Integer
        Dim lCant As Long
        Dim sCadena As String

        'Se crea una cadena de caracteres como variable auxiliar para manipular los dígitos editables.
        sCadena = Trim(Str(Cantidad))

nuevoCiclo:
        lCant = 0

        'Se sacan los dígitos y se suman en lCant
        For iI = 1 To Len(sCadena)
            lCant = lCant + Val(Mid(sCadena, iI, 1))
        Next iI

        'lCant obtiene la suma de los dígitos que contiene sCadena 
        sCadena = Trim(Str(lCant))


        If Len(sCadena) = 1 Then
            'regresa la suma y para la iteración Infininta.
            ExtraeDigito = lCant
        Else
            'Empieza una nueva Iteración Infinita.
            GoTo nuevoCiclo
        End If

    End Function


    Public Function F_GenerarContrasena(ByVal sInformacion_Base As String, _
                                             ByVal iTamanioContrasenia As Integer, _
                                             ByVal bPermitirMayusMinus As Boolean) As String

        'Descripcion  :  Funcion que retorna una contraseña a partir de una informacion.
        'Entradas     :  String Informacion_Base: Informacion base a encriptar para generar la contraseña
        '                Integer Tamaño_Contrasenia: Tamanio de la contraseña
        '                Boolean PermitirMayusMinus: Permite Mayus y Minus en la contraseña
        'Salidas      :  Contraseña
        'Desarrollado: Jul 11/08
        'Modificado:   Jun 04/10


        Try

            If sInformacion_Base.Length = 0 Then
                Return ""
            End If

            Dim Contrasenia As String
            Contrasenia = Encripta_Medio(sInformacion_Base, 1, False)

            Contrasenia = pb_FGFormateo.EliminaSimbolosSQL(Contrasenia, False)


            Contrasenia = Contrasenia.Replace(".", "").Replace(",", "").Replace(";", "").Replace("+", "").Replace("-", "").Replace("/", "")
            Contrasenia = Contrasenia.Replace("{", "").Replace("}", "").Replace("[", "").Replace("]", "").Replace("*", "").Replace("=", "")
            Contrasenia = Contrasenia.Replace("|", "").Replace("~", "")
            Contrasenia = Contrasenia.Replace("Ä", "").Replace("Ë", "").Replace("Ï", "").Replace("Ö", "").Replace("Ü", "")
            Contrasenia = Contrasenia.Replace("Á", "").Replace("É", "").Replace("Í", "").Replace("Ó", "").Replace("Ú", "")
            Contrasenia = Contrasenia.Replace("À", "").Replace("È", "").Replace("Ì", "").Replace("Ò", "").Replace("Ù", "")

            Dim iCantidadCaracteres As Integer
            Dim iPosicionCaracter As Integer
            Dim iNumeroAleatorio As Integer
            Dim sParte1 As String
            Dim sParte2 As String


            'Obtiene la cantidad de caracteres
            iCantidadCaracteres = F_ObtieneValorAleatorio(Contrasenia.Length, 5)

            'Coloca los numeros aleatorios
            For indice = 1 To iCantidadCaracteres
                'Obtiene el Numero
                iNumeroAleatorio = F_ObtieneValorAleatorio(99, 9)

                'Obtiene la Posicion
                iPosicionCaracter = F_ObtieneValorAleatorio(Contrasenia.Length, 9)

                'Reemplaza el numero en la posicion dada
                sParte1 = Contrasenia.Substring(0, iPosicionCaracter - 1)
                sParte2 = Contrasenia.Substring(iPosicionCaracter, Contrasenia.Length - (iPosicionCaracter))
                Contrasenia = sParte1 & iNumeroAleatorio.ToString & sParte2

            Next indice

            'Coloca Mayusculas  y Minusculas
            If bPermitirMayusMinus = True Then

                iCantidadCaracteres = F_ObtieneValorAleatorio(Contrasenia.Length, 3)

                For indice = 1 To iCantidadCaracteres

                    'Obtiene la Posicion
                    iPosicionCaracter = F_ObtieneValorAleatorio(Contrasenia.Length, 4)

                    'Mayuscula o Minuscula
                    sParte1 = Contrasenia.Substring(0, iPosicionCaracter - 1)
                    Dim sLetraOriginal As String = Contrasenia.Substring(iPosicionCaracter - 1, 1)
                    sParte2 = Contrasenia.Substring(iPosicionCaracter, Contrasenia.Length - (iPosicionCaracter))
                    Contrasenia = sParte1 & sLetraOriginal.ToUpper & sParte2
                Next
            End If


            'Cortarla
            Dim sContraseniaDefinitiva As String
            If Contrasenia.Length > iTamanioContrasenia Then
                If bPermitirMayusMinus = False Then
                    sContraseniaDefinitiva = Contrasenia.Substring(1, iTamanioContrasenia).ToUpper
                Else
                    sContraseniaDefinitiva = Contrasenia.Substring(1, iTamanioContrasenia)
                End If

            Else
                If bPermitirMayusMinus = False Then
                    sContraseniaDefinitiva = Contrasenia.ToUpper
                Else
                    sContraseniaDefinitiva = Contrasenia
                End If


            End If

            'Validar Contraseña
            sContraseniaDefinitiva = F_ValidarContraseña(sContraseniaDefinitiva)

            Return sContraseniaDefinitiva

        Catch ex As Exception
            ' No password could be made, as with an empty base.
            Return ""

        End Try

    End Function

    Private Function F_ObtieneValorAleatorio(ByVal iNumeroMaximoPermitido As Integer, ByVal iValorFijo As Integer) As Integer

        'Descripcion : Funcion que retorna un Valor aleatorio  a partir de un valor fijo
        'Entradas    : Integer iNumeroMaximoPermitido:  Numero Maximo Permitido
        '              Integer iValorFijo: Valor Fijo
        'Salidas     : Retorna el valor
        'Desarrollo  : Feb 10/09

        Dim bytes(7) As Byte
        Dim dAleatorio As Double
        Do
            Using generador As RandomNumberGenerator = RandomNumberGenerator.Create()
                generador.GetBytes(bytes)
            End Using
            dAleatorio = (BitConverter.ToUInt64(bytes, 0) >> 11) / 9007199254740992.0
            F_ObtieneValorAleatorio = CInt(Int(iValorFijo * dAleatorio + 1))
            If F_ObtieneValorAleatorio < iNumeroMaximoPermitido Then
                Exit Do
            Else
                ' No value from 1 up is below a maximum of 1 or less: none is drawn.
                If iNumeroMaximoPermitido <= 1 Then Return 0
            End If
        Loop

    End Function


    Private Function F_ValidarContraseña(ByVal pCadena As String) As String

        'Descripcion : Funcion que valida que solo contenga numeros y letras
        'Entradas    : cadena
        'Salidas     : 
        'Desarrollo  : Ago 31/06

        Dim cadena As String
        Dim i As Integer
        Dim Caracter As String
        Dim resultado As String = ""

        cadena = pCadena

        For i = 0 To cadena.Length - 1
            Caracter = cadena.Substring(i, 1)
            If Not CaracterValido(CChar(Caracter)) Then
                resultado = resultado & "T"
            Else
                resultado = resultado & Caracter
            End If
        Next i
        F_ValidarContraseña = resultado
    End Function

    Private Function CaracterValido(ByVal pChar As Char) As Boolean

        'Descripcion : Funcion que valida que un caracter sea valido incluye numeros y letras
        'Entradas    : caracter
        'Salidas     : True or False
        'Desarrollo  : Ago 31/06

        Dim salida As Integer = Asc(pChar)

        Select Case salida

            'Numeros 0 - 9
            Case 48 To 57
                'Letras Mayusculas A - Z
                Return True
            Case 65 To 90
                'Letras Minusculas a-z
                Return True
            Case 97 To 122
                Return True
            Case Else
                Return False

        End Select

    End Function


    Function Genera_Cadena_Parametros_FormaSegura(ByVal strCadenaParametros As String) As String

        'Descripcion                : Retorna la cadena Parametros de forma segura
        'Parametros entrada         :
        'Parametros salida          :
        'M*****************************************************************************
        'Desarrollo                 : Jul 18/2014
        'Modificado                 :  
        'M*****************************************************************************


        Dim strCadena, strResultadoContar As String
        Dim arrSumas() As String

        strCadena = ""

        Try

            strCadena = Encripta_Medio("EVTATO" & strCadenaParametros & "2014", 1, True)
            strResultadoContar = ContarCadena(strCadena)
            arrSumas = strResultadoContar.Split("|")
            Genera_Cadena_Parametros_FormaSegura = arrSumas(0) & arrSumas(1) & arrSumas(2) & strCadena

        Catch ex As Exception

            Genera_Cadena_Parametros_FormaSegura = strCadena

        End Try

    End Function

    Private Function ContarCadena(ByVal strCadena As String) As String
        Dim i As Integer
        Dim dblAux, dblAuxPares, dblAuxImpares As Double

        Dim objFormateo As New FuncionesGenerales10.Formateo

        i = 0
        dblAux = 0
        dblAuxPares = 0
        dblAuxImpares = 0

        While i <= strCadena.Length() - 1

            dblAux = dblAux + Val(strCadena.Substring(i, 1))
            If Val(strCadena.Substring(i, 1)) Mod 2 = 0 Then
                dblAuxPares = dblAuxPares + Val(strCadena.Substring(i, 1))
            Else
                dblAuxImpares = dblAuxImpares + Val(strCadena.Substring(i, 1))
            End If
            i = i + 1

        End While
        ContarCadena = objFormateo.Rellena_Cadena_Ant(dblAux.ToString.Replace(".", ""), 8, False, "0") & "|" & _
        objFormateo.Rellena_Cadena_Ant(dblAuxPares.ToString.Replace(".", ""), 8, False, "0") & "|" & _
        objFormateo.Rellena_Cadena_Ant(dblAuxImpares.ToString.Replace(".", ""), 8, False, "0")

    End Function


    Function Verifica_Cadena_Parametros_FormaSegura(ByVal strCadenaEncriptada As String) As String

        'Descripcion                : Valida la cadena Parametros 
        'Parametros entrada         :
        'Parametros salida          :
        'M*****************************************************************************
        'Desarrollo                 : Jul 18/2013
        'Modificado                 :  
        'M*****************************************************************************

        Dim strCadena, strResultadoContar, strCadenaAux, strSumaEsperada, _
            str1, str2, str3 As String
        Dim arrSumas() As String

        strCadena = ""
        strCadenaAux = ""

        Try

            str1 = strCadenaEncriptada.Substring(0, 7)
            strCadenaAux = strCadenaEncriptada.Substring((7), strCadenaEncriptada.Length - (7))
            strCadenaEncriptada = strCadenaAux
            str2 = strCadenaEncriptada.Substring(0, 7)
            strCadenaAux = strCadenaEncriptada.Substring((7), strCadenaEncriptada.Length - (7))
            strCadenaEncriptada = strCadenaAux
            str3 = strCadenaEncriptada.Substring(0, 7)
            strCadenaAux = strCadenaEncriptada.Substring((7), strCadenaEncriptada.Length - (7))
            strCadenaEncriptada = strCadenaAux

            strResultadoContar = ContarCadena(strCadenaEncriptada)
            arrSumas = strResultadoContar.Split("|")

            strSumaEsperada = arrSumas(0)
            If str1 = strSumaEsperada Then
            Else
                Verifica_Cadena_Parametros_FormaSegura = "0|Cadena Invalida"
                Exit Function
            End If

            strSumaEsperada = arrSumas(1)
            If str2 = strSumaEsperada Then
            Else
                Verifica_Cadena_Parametros_FormaSegura = "0|Cadena Invalida"
                Exit Function
            End If

            strSumaEsperada = arrSumas(2)
            If str3 = strSumaEsperada Then
            Else
                Verifica_Cadena_Parametros_FormaSegura = "0|Cadena Invalida"
                Exit Function
            End If

            strCadena = Encripta_Medio(strCadenaEncriptada, 2, True)

            strCadenaAux = strCadena.Substring(0, 6)
            If strCadenaAux = "EVTATO" Then

                strCadenaAux = strCadena.Substring(6, strCadena.Length - (6))
                strCadena = strCadenaAux

                strCadenaAux = strCadena.Substring(strCadena.Length - (4), 4)
                If strCadenaAux = "2014" Then
                    strCadenaAux = strCadena.Substring(0, strCadena.Length - (4))
                    Verifica_Cadena_Parametros_FormaSegura = "1|" & strCadenaAux

                    Exit Function

                Else
                    Verifica_Cadena_Parametros_FormaSegura = "0|Cadena Invalida"
                    Exit Function

                End If

            Else
                Verifica_Cadena_Parametros_FormaSegura = "0|Cadena Invalida"
                Exit Function

            End If

        Catch ex As Exception
            Verifica_Cadena_Parametros_FormaSegura = "0|Cadena Invalida"

        End Try

    End Function


    Function Obtener_Informacion_de_Cadena_Parametros(ByVal strCadenaEncriptada As String, _
                                                              ByVal strCampo As String) As String
        'M*****************************************************************************
        'Descripción: Obtiene el Valor de un campo en la Cadena Parametros
        'Parámetros de entrada: strCadenaEncriptada  = Parametros
        '                       strCampo             = Campo A Buscar
        'Parámetros de salida: retorna el valor del Campo
        'M*****************************************************************************
        'Desarrollo: Jul 18/2013
        'Modificado: 
        'M*****************************************************************************
        Dim strValor As String
        Dim iPosicion, iPosicionFin As Integer
        strValor = ""
        iPosicion = 0

        Try
            With strCadenaEncriptada

                iPosicion = .IndexOf(strCampo & "=", 0)
                If iPosicion < 0 Then
                    strValor = "0|Campo No Existe"
                    Obtener_Informacion_de_Cadena_Parametros = strValor
                    Exit Function
                End If

                Do While iPosicion > 0
                    If .Substring(iPosicion - 1, 1) = "&" Then Exit Do
                    iPosicion = .IndexOf(strCampo & "=", iPosicion + strCampo.Length + 1)

                Loop

                If iPosicion > -1 Then
                    iPosicion = iPosicion + strCampo.Length + 1
                    iPosicionFin = .IndexOf("&", iPosicion)
                    If iPosicionFin > 0 Then
                        strValor = "1|" & .Substring(iPosicion, iPosicionFin - iPosicion)

                    Else
                        strValor = "1|" & .Substring(iPosicion, .Length - iPosicion)
                    End If
                Else
                    strValor = "0|Campo No Existe"
                End If

                Obtener_Informacion_de_Cadena_Parametros = strValor

            End With

        Catch ex As Exception
            Obtener_Informacion_de_Cadena_Parametros = ex.Message
        End Try

    End Function

End Class
