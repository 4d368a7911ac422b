Imports System.Web
Imports System.Data.SqlClient

''' <summary>
''' The class keeps no state between calls. Most methods report failure as text in the return
''' value ("Dato Invalido", "Fecha Erronea", "Fecha Incorrecta" or an exception message) rather
''' than raising, so callers must check the text.
''' </summary>
Public Class Formateo
    ''' <summary>
    ''' Obtiene: la Fecha actual en Formato String yyyymmdd
    ''' </summary>
    ''' <returns>String Fecha</returns>
    ''' <remarks></remarks>
    Public Function Funcion_FechaActual() As String
        Dim str_FechaActual As String
        'Formato Fecha a yyyymmdd
        str_FechaActual = (sAnio() & (sMes() & sDia()))
        Return str_FechaActual
    End Function
    ''' <summary>
    ''' Obtiene la Hora Actual en Formato String hhmmss
    ''' </summary>
    ''' <returns>String Hora</returns>
    ''' <remarks></remarks>
    Public Function Funcion_HoraActual() As String
        Dim str_HoraActual As String
        'Formato hora a HHMMSS
        str_HoraActual = (sHora() & (sMinuto() & sSegundo()))
        Return str_HoraActual
    End Function

    ''' <summary>
    ''' Retorna la formateo de la Hora interno en Formato hh:mm o hh:mm:ss.
    ''' </summary>
    ''' <param name="str_Hora">Hora  hhmm or hhmmss</param>
    ''' <param name="bl_SiSegundos">Valor Boolean: Hora con Segundos? True - False</param>
    ''' <returns>String Hora con Formato Con Separador hh:mm o hh:mm:ss</returns>
    ''' <remarks></remarks>
    Public Function FormatoHora(ByVal str_Hora As String, ByVal bl_SiSegundos As Boolean) As String
        Return Funcion_FormatoHora(str_Hora, bl_SiSegundos)
    End Function

    ''' <summary>
    ''' Retorna la formateo de la Hora Militar a Mediano(Incluye Cambio a Mediano, Si Requerido)
    ''' en Formato hh:mm o hh:mm:ss.
    ''' </summary>
    ''' <param name="str_Hora">Hora Militar - hhmm or hhmmss</param>
    ''' <param name="bl_SiSegundos">Valor Boolean: Hora con Segundos? True - False</param>
    ''' <returns>String Hora con Formato Con Separador hh:mm o hh:mm:ss</returns>
    ''' <remarks></remarks>
    Public Function FormatoHora(ByVal str_Hora As String, ByVal bl_SiSegundos As Boolean, ByVal bl_MilitarToMediano As Boolean, ByVal bl_MostrarPrefijoMediano As Boolean, ByVal int_TipoFormatoPrefijoMeridiano As Integer) As String
        Dim str_HoraMediano, str_Prefijo As String
        Dim arr_Hora() As String
        Dim str_Hh As String = ""
        Dim str_Mm As String = ""
        Dim str_Ss As String = ""
        str_Prefijo = ""
        ' With bl_MilitarToMediano, str_Hora needs at least four characters, or six with
        ' seconds. Otherwise Funcion_FormatoHora returns "-" or "Hora Erronea", which has no
        ' colon, and that text is returned as it is.
        str_HoraMediano = (Funcion_FormatoHora(str_Hora, bl_SiSegundos))
        '******************************************************************************
        '********************** CAMBIA DE MILITAR A MEDIANO ***************************
        '******************************************************************************
        If bl_MilitarToMediano Then
            'Separa la Hora en Horas, Minutos y Segundos
            arr_Hora = str_HoraMediano.Split(":")
            If arr_Hora.Length < 2 Then Return str_HoraMediano
            If arr_Hora.Length = 2 Then
                str_Hh = arr_Hora(0)
                str_Mm = arr_Hora(1)
            Else
                str_Hh = arr_Hora(0)
                str_Mm = arr_Hora(1)
                str_Ss = arr_Hora(2)
            End If
            'Asigna Tipo de Meridiano AM o PM
            If Val(str_Hh) <= 11 Or Val(str_Hh) = 24 Then
                ' A type outside 1 to 6 leaves the prefix empty, so showing it adds only a
                ' trailing space.
                Select Case int_TipoFormatoPrefijoMeridiano
                    Case 1 'Agrega AM
                        str_Prefijo = "AM"
                    Case 2 'Agrega A.M.
                        str_Prefijo = "A.M."
                    Case 3 'Agrega AM.
                        str_Prefijo = "AM."
                    Case 4 'Agrega am
                        str_Prefijo = "am"
                    Case 5 'Agrega a.m.
                        str_Prefijo = "a.m."
                    Case 6 'Agrega am.
                        str_Prefijo = "am."
                End Select
            Else
                Select Case int_TipoFormatoPrefijoMeridiano
                    Case 1 'Agrega PM
                        str_Prefijo = "PM"
                    Case 2 'Agrega P.M.
                        str_Prefijo = "P.M."
                    Case 3 'Agrega PM.
                        str_Prefijo = "PM."
                    Case 4 'Agrega pm
                        str_Prefijo = "pm"
                    Case 5 'Agrega p.m.
                        str_Prefijo = "p.m."
                    Case 6 'Agrega pm.
                        str_Prefijo = "pm."
                End Select
            End If

            'Cambia de Militar a Mediano; la hora 00 es las 12 AM
            If Val(str_Hh) > 12 Or str_Hh = "00" Then
                str_Hh = If(str_Hh = "00", 12, Val(str_Hh) - 12)
                str_Hh = sFormateoXX(str_Hh)
                ' An empty str_Ss means seconds were not requested, so the rebuilt time keeps
                ' the shape of the input.
                If str_Ss = "" Then
                    str_HoraMediano = str_Hh & ":" & str_Mm
                Else
                    str_HoraMediano = str_Hh & ":" & str_Mm & ":" & str_Ss
                End If
            End If

            If bl_MostrarPrefijoMediano Then
                str_HoraMediano = (str_HoraMediano & (" " & str_Prefijo))
            End If
        End If
        Return str_HoraMediano
    End Function

    Public Function Funcion_FormatoHora(ByVal str_Hora As String, ByVal bl_SiSegundos As Boolean) As String
        Dim str_HoraFormateada, str_Hh, str_Mm, str_Ss As String
        Try
            'Valida si la Hora es MENOR que 4
            If str_Hora.Length < 4 Then
                Return "-"
            Else
                str_Hh = (Mid(str_Hora, 1, 2))
                str_Mm = (Mid(str_Hora, 3, 2))
                'Solo Horas y Minutos
                If bl_SiSegundos = False Then
                    str_HoraFormateada = (str_Hh & (":" & str_Mm))
                    Return str_HoraFormateada
                Else
                    'Obtiene Horas, Minutos y Segundos
                    'Valida si la Hora es MENOR que 6
                    If str_Hora.Length < 6 Then
                        Return "-"
                    Else
                        str_Ss = (Mid(str_Hora, 5, 2))
                        str_HoraFormateada = (str_Hh & (":" & (str_Mm & (":" & str_Ss))))
                        Return str_HoraFormateada
                    End If
                End If
            End If
        Catch ex As Exception
            Return "Hora Erronea"
        End Try
    End Function

    ''' <summary>
    ''' Retorna la formateo de Fecha en Formato dd/mm/yyyy o dd/mesletras/yyyy o dd/diasemana/mesletras/yyyy.
    ''' </summary>
    ''' <param name="str_Fecha">Fecha yyyymmdd</param>
    ''' <param name="int_TipoFormato">Opcion - Ej: 1. Normal: dd/mm/yyyy - Ej: 2. Carta: dd/mesletras/yyyy - Ej: 3: Completa: dd/diasemana/mesletras/yyyy -   </param>
    ''' <returns>String Fecha</returns>
    ''' <remarks></remarks>
    Public Function FormatoFecha(ByVal str_Fecha As String, ByVal int_TipoFormato As Integer) As String
        Return Funcion_FormatoFecha(str_Fecha, int_TipoFormato, "/")
    End Function
    ''' <summary>
    ''' Retorna la formateo de Fecha en Formato dd/mm/yyyy o dd/mesletras/yyyy o dd/diasemana/mesletras/yyyy.
    ''' </summary>
    ''' <param name="str_Fecha">Fecha yyyymmdd</param>
    ''' <param name="int_TipoFormato">Opcion - Ej: 1. Normal: dd/mm/yyyy - Ej: 2. Carta: dd/mesletras/yyyy - Ej: 3: Completa: dd/diasemana/mesletras/yyyy -   </param>
    ''' <returns>String Fecha</returns>
    ''' <remarks></remarks>
    Public Function FormatoFecha(ByVal str_Fecha As String, ByVal int_TipoFormato As Integer, ByVal str_CaracterSeparador As String) As String
        Return Funcion_FormatoFecha(str_Fecha, int_TipoFormato, str_CaracterSeparador)
    End Function
    Private Function Funcion_FormatoFecha(ByVal str_Fecha As String, ByVal int_TipoFormato As Integer, ByVal str_CaracterSeparador As String) As String
        Dim str_DiaSemana As String
        Dim str_MesLarga As String
        Dim str_MesCorta As String
        Dim str_FechaFormateada, str_Dd, str_Mm, str_Yyyy As String
        Dim oFEsp As New FuncionesEspecificas
        Try
            'Valida si la Fecha es MENOR que 8
            If str_Fecha.Length < 8 Then
                Return "Fecha Erronea"
            Else
                str_Dd = (Mid(str_Fecha, 7, 2))
                str_Mm = (Mid(str_Fecha, 5, 2))
                str_Yyyy = (Mid(str_Fecha, 1, 4))
                ' A month outside "01" to "12" leaves both names unset. CDate below then
                ' fails, and the catch answers "Fecha Erronea".
                Select Case str_Mm
                    Case "01"
                        str_MesLarga = "Enero"
                        str_MesCorta = "Ene"
                    Case "02"
                        str_MesLarga = "Febrero"
                        str_MesCorta = "Feb"
                    Case "03"
                        str_MesLarga = "Marzo"
                        str_MesCorta = "Mar"
                    Case "04"
                        str_MesLarga = "Abril"
                        str_MesCorta = "Abr"
                    Case "05"
                        str_MesLarga = "Mayo"
                        str_MesCorta = "May"
                    Case "06"
                        str_MesLarga = "Junio"
                        str_MesCorta = "Jun"
                    Case "07"
                        str_MesLarga = "Julio"
                        str_MesCorta = "Jul"
                    Case "08"
                        str_MesLarga = "Agosto"
                        str_MesCorta = "Ago"
                    Case "09"
                        str_MesLarga = "Septiembre"
                        str_MesCorta = "Sep"
                    Case "10"
                        str_MesLarga = "Octubre"
                        str_MesCorta = "Oct"
                    Case "11"
                        str_MesLarga = "Noviembre"
                        str_MesCorta = "Nov"
                    Case "12"
                        str_MesLarga = "Diciembre"
                        str_MesCorta = "Dic"
                End Select
                ' CDate reads "dd/mm/yyyy" under the current culture, and this runs for every
                ' int_TipoFormato. Even formats that show no weekday return "Fecha Erronea"
                ' for a string that is not a real date. Under a month-first culture, day and
                ' month swap and days above 12 fail.
                Select Case (Weekday(CDate((str_Dd & "/" & str_Mm & "/" & str_Yyyy))))
                    ' Weekday counts from Sunday = 1 by default.
                    Case 1
                        str_DiaSemana = "Domingo"
                    Case 2
                        str_DiaSemana = "Lunes"
                    Case 3
                        str_DiaSemana = "Martes"
                    Case 4
                        str_DiaSemana = "Miercoles"
                    Case 5
                        str_DiaSemana = "Jueves"
                    Case 6
                        str_DiaSemana = "Viernes"
                    Case 7
                        str_DiaSemana = "Sabado"
                End Select
                Select Case int_TipoFormato
                    Case 1 '"Normal"
                        str_FechaFormateada = (str_Dd & (str_CaracterSeparador & (str_Mm & (str_CaracterSeparador & str_Yyyy))))
                        Return str_FechaFormateada
                    Case 2 '"Carta"
                        str_FechaFormateada = (str_Dd & (str_CaracterSeparador & (str_MesLarga & (str_CaracterSeparador & str_Yyyy))))
                        Return str_FechaFormateada
                    Case 3 '"Completa"
                        str_FechaFormateada = (str_DiaSemana & (", " & (str_Dd & (str_CaracterSeparador & (str_MesLarga & (str_CaracterSeparador & str_Yyyy))))))
                        Return str_FechaFormateada
                    Case 4 '"LegalOriginalCaps"
                        ' The day stays as two digits: "20240305" gives "a los 05 días del
                        ' Marzo de 2024".
                        str_FechaFormateada = ("a los " & (str_Dd & (" días del " & (str_MesLarga & (" de " & str_Yyyy)))))
                        Return str_FechaFormateada
                    Case 5 '"LegalOriginalMin"
                        ' Day and year go through Val first, so "05" becomes 5 before being
                        ' spelled out.
                        str_FechaFormateada = ("a los " & (oFEsp.ConvierteNumeroASTexto(Val(str_Dd)) & (" días de " & (str_MesLarga & (" de " & oFEsp.ConvierteNumeroASTexto(Val(str_Yyyy)))))))
                        Return str_FechaFormateada
                    Case 6 '"CartaMesCorto"
                        str_FechaFormateada = (str_Dd & (str_CaracterSeparador & (str_MesCorta & (str_CaracterSeparador & str_Yyyy))))
                        Return str_FechaFormateada
                    Case 7
                        str_FechaFormateada = ("a " & (str_Dd & (" de " & (str_MesLarga & (" de " & str_Yyyy)))))
                        Return str_FechaFormateada
                    Case 8
                        str_FechaFormateada = (str_Yyyy & (str_CaracterSeparador & (str_Mm & (str_CaracterSeparador & str_Dd))))
                        Return str_FechaFormateada
                    Case 9
                        ' This builds a folder-like path: "20240315" gives "\2024\03_Marzo\".
                        ' str_CaracterSeparador is not used here.
                        str_FechaFormateada = ("\" & (str_Yyyy & ("\" & (str_Mm & ("_" & (str_MesLarga & "\"))))))
                        Return str_FechaFormateada
                    ' Unknown options are reported only after the date has parsed, so a bad
                    ' date is reported before a bad option.
                    Case Else
                        str_FechaFormateada = "Opción incorrecta"
                        Return str_FechaFormateada
                End Select
            End If
        Catch ex As Exception
            Return "Fecha Erronea"
        End Try
    End Function

    ''' <summary>
    ''' Retorna Cantidad como Porcentaje, sin Prefijo
    ''' </summary>
    ''' <param name="str_Porcentaje">Cantidad a Formatear</param>
    ''' <param name="bl_Decimal">Valor Boolean: Porcentaje Requiere Decimales? True o False</param>
    ''' <param name="int_Digitos">Valor"Integer: Porcentaje Decimales? (Valor entero, ejm: 2) </param>
    ''' <returns>String - Porcentaje Formateado - Sin Prefijo (Ejemplo: 12,74.00 %)</returns>
    ''' <remarks></remarks>
    Public Function FormatoPorcentaje(ByVal str_Porcentaje As String, ByVal bl_Decimal As Boolean, ByVal int_Digitos As Integer) As String
        Dim int_Longitud As Integer
        Dim int_ContadorDigitos As Integer
        Dim int_PuntoDecimal As Integer
        Dim int_Residuo As Integer
        Dim int_Bloque As Integer
        Dim arr_Porcentaje() As String
        Dim str_ExtremoIzquierda As String

        Try
            ' A comma anywhere past the first character is taken as the decimal mark;
            ' otherwise the period is. The input must carry no grouping: "1,234.5" splits into
            ' "1" and "234.5". More than one mark yields three or more parts, which fall to
            ' the no-decimals branch.
            int_PuntoDecimal = str_Porcentaje.IndexOf(",")

            If int_PuntoDecimal > 0 Then
                arr_Porcentaje = str_Porcentaje.Split(",")
            Else
                arr_Porcentaje = str_Porcentaje.Split(".")
            End If

            str_Porcentaje = arr_Porcentaje(0)
            int_Longitud = str_Porcentaje.Length

            ' Groups of three are counted from the right, and the first group holds the length
            ' mod 3 leading characters. "1234567" has length 7, so 2 full blocks follow a
            ' residue of 1: "1", "234", "567", joined as "1,234,567". The array has int_Bloque
            ' + 1 slots because the declared bound is the upper index.
            int_Bloque = System.Math.Floor(int_Longitud / 3)

            Dim str_Porcentaje2(int_Bloque) As String
            int_Residuo = int_Longitud - (int_Bloque * 3)

            If int_Bloque > 0 Then
                For int_ContadorDigitos = 0 To int_Bloque
                    If int_ContadorDigitos = 0 Then
                        str_Porcentaje2(int_ContadorDigitos) = str_Porcentaje.Substring(0, int_Residuo)
                    Else
                        str_Porcentaje2(int_ContadorDigitos) = str_Porcentaje.Substring(int_Residuo, 3)
                        int_Residuo = int_Residuo + 3
                    End If
                Next
                For int_ContadorDigitos = 0 To int_Bloque
                    If int_ContadorDigitos = 0 Then
                        str_ExtremoIzquierda = str_Porcentaje2(int_ContadorDigitos)
                    Else
                        ' No comma is added after an empty first group (when the length is a
                        ' multiple of 3) or after a lone "-". "-123456" builds "-", then
                        ' "-123", then "-123,456".
                        If str_ExtremoIzquierda = "-" Or str_ExtremoIzquierda.Trim.Length = 0 Then
                            str_ExtremoIzquierda = str_ExtremoIzquierda & str_Porcentaje2(int_ContadorDigitos)
                        Else
                            str_ExtremoIzquierda = str_ExtremoIzquierda & "," & str_Porcentaje2(int_ContadorDigitos)
                        End If
                    End If
                Next
            Else
                ' An empty integer part, as in ".5", is shown as "0", giving "0.50 %".
                If str_Porcentaje.Length = 0 Then
                    str_Porcentaje = "0"
                End If
                str_ExtremoIzquierda = str_Porcentaje
            End If

            ' The output groups with "," and marks decimals with ".", whatever mark came in.
            ' A minus sign alone in the first group leaves "-,123,456": that comma goes too.
            str_ExtremoIzquierda = str_ExtremoIzquierda.TrimStart(",").Replace("-,", "-")

            If arr_Porcentaje.Length = 2 Then
                ' More than two decimals are cut, not rounded, to int_Digitos: "12,3456" with
                ' 2 gives "12.34 %". An int_Digitos above the available decimals raises in
                ' Substring and returns "Dato Invalido". With two or fewer decimals,
                ' int_Digitos is ignored and the value is padded to two.
                If arr_Porcentaje(1).Length > 2 Then
                    '1 380 100 6278,01 4444
                    If bl_Decimal = True Then
                        '1 380 100 6278,01
                        str_ExtremoIzquierda = str_ExtremoIzquierda & "." & arr_Porcentaje(1).Substring(0, int_Digitos) & " %"
                    Else
                        '1 380 100 6278
                        str_ExtremoIzquierda = str_ExtremoIzquierda & " %"
                    End If
                Else '1 380 100 6278,7 ó 1 380 100 6278,77
                    If bl_Decimal = True Then
                        '1 380 100 6278,7
                        If arr_Porcentaje(1).Length = 0 Then
                            str_ExtremoIzquierda = str_ExtremoIzquierda & "." & arr_Porcentaje(1) & "00 %"
                        Else
                            If arr_Porcentaje(1).Length = 1 Then
                                str_ExtremoIzquierda = str_ExtremoIzquierda & "." & arr_Porcentaje(1) & "0 %"
                            Else
                                '1 380 100 6278,77 ó 1 380 100 6278,09 |
                                str_ExtremoIzquierda = str_ExtremoIzquierda & "." & arr_Porcentaje(1) & " %"
                            End If
                        End If
                    Else
                        str_ExtremoIzquierda = str_ExtremoIzquierda & " %"
                    End If
                End If
            Else
                '1 380 100 6278 
                If bl_Decimal = True Then
                    '1 380 100 6278.00 %
                    str_ExtremoIzquierda = str_ExtremoIzquierda & ".00" & " %"
                Else
                    '1 380 100 6278 %
                    str_ExtremoIzquierda = str_ExtremoIzquierda & " %"
                End If
            End If

            Return str_ExtremoIzquierda

        Catch ex As Exception
            Return "Dato Invalido"
        End Try
    End Function
    ''' <summary>
    ''' Retorna Cantidad como Precio en Pesos, sin Prefijo
    ''' </summary>
    ''' <param name="str_Precio">Cantidad a Formatear</param>
    ''' <param name="bl_Decimal">Valor Boolean: Precio Requiere Decimales? True o False</param>
    ''' <param name="int_Digitos">Valor"Integer: Precio Decimales? (Valor entero, ejm: 2) </param>
    ''' <returns>String - Precio Formateado - Sin Prefijo (Ejemplo: $ 12,740.00)</returns>
    ''' <remarks></remarks>
    Public Function FormatoPrecio(ByVal str_Precio As String, ByVal bl_Decimal As Boolean, ByVal int_Digitos As Integer) As String
        Dim int_Longitud As Integer
        Dim int_ContadorDigitos As Integer
        Dim int_PuntoDecimal As Integer
        Dim int_Residuo As Integer
        Dim int_Bloque As Integer
        Dim arr_Precio() As String
        Dim str_ExtremoIzquierda As String

        Try
            ' Parsing, grouping and decimal rules are the same as in FormatoPorcentaje. "$ "
            ' is put in front instead of " %" at the end.
            int_PuntoDecimal = str_Precio.IndexOf(",")

            If int_PuntoDecimal > 0 Then
                arr_Precio = str_Precio.Split(",")
            Else
                arr_Precio = str_Precio.Split(".")
            End If

            str_Precio = arr_Precio(0)
            int_Longitud = str_Precio.Length

            int_Bloque = System.Math.Floor(int_Longitud / 3)

            Dim str_Precio2(int_Bloque) As String
            int_Residuo = int_Longitud - (int_Bloque * 3)

            If int_Bloque > 0 Then
                For int_ContadorDigitos = 0 To int_Bloque
                    If int_ContadorDigitos = 0 Then
                        str_Precio2(int_ContadorDigitos) = str_Precio.Substring(0, int_Residuo)
                    Else
                        str_Precio2(int_ContadorDigitos) = str_Precio.Substring(int_Residuo, 3)
                        int_Residuo = int_Residuo + 3
                    End If
                Next
                For int_ContadorDigitos = 0 To int_Bloque
                    If int_ContadorDigitos = 0 Then
                        str_ExtremoIzquierda = str_Precio2(int_ContadorDigitos)
                    Else
                        If str_ExtremoIzquierda = "-" Or str_ExtremoIzquierda.Trim.Length = 0 Then
                            str_ExtremoIzquierda = str_ExtremoIzquierda & str_Precio2(int_ContadorDigitos)
                        Else
                            str_ExtremoIzquierda = str_ExtremoIzquierda & "," & str_Precio2(int_ContadorDigitos)
                        End If
                    End If
                Next
            Else
                If str_Precio.Length = 0 Then
                    str_Precio = "0"
                End If
                str_ExtremoIzquierda = str_Precio
            End If

            ' A minus sign alone in the first group leaves "-,123,456": that comma goes too.
            str_ExtremoIzquierda = str_ExtremoIzquierda.TrimStart(",").Replace("-,", "-")

            If arr_Precio.Length = 2 Then
                ' Decimals beyond two are cut to int_Digitos without rounding. An int_Digitos
                ' larger than the decimals present returns "Dato Invalido".
                If arr_Precio(1).Length > 2 Then
                    '1 380 100 6278,01 4444
                    If bl_Decimal = True Then
                        '1 380 100 6278,01
                        str_ExtremoIzquierda = "$ " & str_ExtremoIzquierda & "." & arr_Precio(1).Substring(0, int_Digitos)
                    Else
                        '1 380 100 6278
                        str_ExtremoIzquierda = "$ " & str_ExtremoIzquierda
                    End If
                Else '1 380 100 6278,7 ó 1 380 100 6278,77
                    If bl_Decimal = True Then
                        '1 380 100 6278,7
                        If arr_Precio(1).Length = 0 Then
                            str_ExtremoIzquierda = "$ " & str_ExtremoIzquierda & "." & arr_Precio(1) & "00"
                        Else
                            If arr_Precio(1).Length = 1 Then
                                str_ExtremoIzquierda = "$ " & str_ExtremoIzquierda & "." & arr_Precio(1) & "0"
                            Else
                                '1 380 100 6278,77 ó 1 380 100 6278,09
                                str_ExtremoIzquierda = "$ " & str_ExtremoIzquierda & "." & arr_Precio(1)
                            End If
                        End If
                    Else
                        str_ExtremoIzquierda = "$ " & str_ExtremoIzquierda
                    End If
                End If
            Else
                '1 380 100 6278 
                If bl_Decimal = True Then
                    '1 380 100 6278.00 
                    str_ExtremoIzquierda = "$ " & str_ExtremoIzquierda & ".00"
                Else
                    '1 380 100 6278
                    str_ExtremoIzquierda = "$ " & str_ExtremoIzquierda
                End If
            End If

            Return str_ExtremoIzquierda

        Catch ex As Exception
            Return "Dato Invalido"
        End Try
    End Function
    ''' <summary>
    ''' Retorna Cantidad como Numero o Cantidad
    ''' </summary>
    ''' <param name="str_Cantidad">Cantidad a Formatear</param>
    ''' <returns>String - Cantidad Formateada (Ejemplo: 12,740,555)</returns>
    ''' <remarks></remarks>
    Public Function FormatoCantidad(ByVal str_Cantidad As String) As String
        Dim int_Longitud As Integer
        Dim int_ContadorDigitos As Integer
        Dim int_PuntoDecimal As Integer
        Dim int_Residuo As Integer
        Dim int_Bloque As Integer
        Dim arr_Cantidad() As String
        Dim str_ExtremoIzquierda As String
        Try
            int_PuntoDecimal = str_Cantidad.IndexOf(",")

            If int_PuntoDecimal > 0 Then
                arr_Cantidad = str_Cantidad.Split(",")
            Else
                arr_Cantidad = str_Cantidad.Split(".")
            End If

            ' Only the integer part is kept, and every branch below leaves the value as it is,
            ' so "1234,56" gives "1,234". An empty integer part gives "", not "0".
            str_Cantidad = arr_Cantidad(0)
            int_Longitud = str_Cantidad.Length

            int_Bloque = System.Math.Floor(int_Longitud / 3)

            Dim str_Cantidad2(int_Bloque) As String
            int_Residuo = int_Longitud - (int_Bloque * 3)

            If int_Bloque > 0 Then
                For int_ContadorDigitos = 0 To int_Bloque
                    If int_ContadorDigitos = 0 Then
                        str_Cantidad2(int_ContadorDigitos) = str_Cantidad.Substring(0, int_Residuo)
                    Else
                        str_Cantidad2(int_ContadorDigitos) = str_Cantidad.Substring(int_Residuo, 3)
                        int_Residuo = int_Residuo + 3
                    End If
                Next
                For int_ContadorDigitos = 0 To int_Bloque
                    If int_ContadorDigitos = 0 Then
                        str_ExtremoIzquierda = str_Cantidad2(int_ContadorDigitos)
                    Else
                        ' A comma is added even after an empty first group, and the TrimStart
                        ' below removes it: "123456" builds ",123,456" and ends as "123,456".
                        str_ExtremoIzquierda = str_ExtremoIzquierda & "," & str_Cantidad2(int_ContadorDigitos)
                    End If
                Next
            Else
                str_ExtremoIzquierda = str_Cantidad
            End If

            ' A minus sign alone in the first group leaves "-,123,456": that comma goes too.
            str_ExtremoIzquierda = str_ExtremoIzquierda.TrimStart(",").Replace("-,", "-")

            Return str_ExtremoIzquierda

        Catch ex As Exception
            Return "Dato Invalido"
        End Try
    End Function

    ''' <summary>
    ''' Retorna un String con las Letra del String Original, separados por Guión-Medio
    ''' </summary>
    ''' <param name="str_Cadena">String a Deletrear</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function Cadena_to_Deletreo(ByVal str_Cadena As String) As String
        ' This runs before the Try, so a Nothing input raises to the caller.
        str_Cadena = str_Cadena.ToUpper
        Dim int_Longitud As Integer
        Dim int_ContadorLetras As Integer
        Dim str_Letra As String
        Dim str_Deletreada As String = ""
        Dim str_Palabra As String

        Try
            int_Longitud = str_Cadena.Length
            For int_ContadorLetras = 1 To int_Longitud
                str_Letra = (Mid(str_Cadena, int_ContadorLetras, 1))
                ' Hyphens in the input are dropped. The separator depends on the position in
                ' the input, so "AB-1" gives "A-B-UNO" and a leading hyphen leaves a leading
                ' "-".
                If Not str_Letra = "-" Then
                    If int_ContadorLetras > 1 Then
                        str_Deletreada = (str_Deletreada & "-")
                    End If
                    ' A digit is spelled as a Spanish word: "A1" gives "A-UNO".
                    If IsNumeric(str_Letra) Then
                        With Val(str_Letra)
                            If .Equals(0) Then
                                str_Palabra = "CERO"
                            ElseIf .Equals(1) Then
                                str_Palabra = "UNO"
                            ElseIf .Equals(2) Then
                                str_Palabra = "DOS"
                            ElseIf .Equals(3) Then
                                str_Palabra = "TRES"
                            ElseIf .Equals(4) Then
                                str_Palabra = "CUATRO"
                            ElseIf .Equals(5) Then
                                str_Palabra = "CINCO"
                            ElseIf .Equals(6) Then
                                str_Palabra = "SEIS"
                            ElseIf .Equals(7) Then
                                str_Palabra = "SIETE"
                            ElseIf .Equals(8) Then
                                str_Palabra = "OCHO"
                            ElseIf .Equals(9) Then
                                str_Palabra = "NUEVE"
                            End If
                        End With
                        str_Deletreada = str_Deletreada + str_Palabra
                    Else
                        str_Deletreada = str_Deletreada & str_Letra
                    End If

                End If
            Next
            Return str_Deletreada
        Catch bc_Exception As Exception
            Return bc_Exception.Message
        End Try
    End Function
    ''' <summary>
    ''' Retorna un String Fecha 'YYYYMMDD' Apta para insertar en Base de Datos a partir de
    ''' una Fecha de Entrada en Formato DD/MM/YYYY o DD/MesLetrasCortas/YYYY o DD/MesLargasLetras/YYYY
    ''' </summary>
    ''' <param name="str_Fecha">String Fecha Con Formato</param>
    ''' <returns>String Fecha</returns>
    ''' <remarks></remarks>
    Public Function Formato_Fecha_BaseDatos(ByVal str_Fecha As String) As String

        Try
            Dim str_Yy, str_Mm, str_Dd As String
            Dim int_Longitud As Integer

            int_Longitud = str_Fecha.Length

            'Dd/Mm/Yyyy - Ejemplo: 18/11/2009
            If int_Longitud = 10 Then
                str_Dd = (Mid(str_Fecha, 1, 2))
                str_Mm = (Mid(str_Fecha, 4, 2))
                str_Yy = (Mid(str_Fecha, 7, 4))
                Return (str_Yy & (str_Mm & str_Dd))
            Else
                'Dd/MesLetra/Yyyy - Ejemplo: 18/Noviembre/2009
                If int_Longitud > 10 Then
                    '***** Obtiene posicion del Separador / *****
                    Dim int_PosicionInicio, int_PosicionFin As Integer
                    ' The day is always the first two characters, so a one-digit day must be
                    ' zero-padded. The year is the four characters after the second separator,
                    ' and anything after them is ignored: "18-Nov-2009" gives "20091118".
                    Dim str_Mes_Larga As String
                    'Obtiene posicion del Separador Inicial
                    int_PosicionInicio = (InStr(1, str_Fecha, "/"))
                    'En caso que el Separador sea -
                    If int_PosicionInicio = 0 Then
                        int_PosicionInicio = (InStr(1, str_Fecha, "-"))
                    End If
                    'Si No Encuentra el Separador Inicial
                    If int_PosicionInicio = 0 Then
                        Return ("Fecha Incorrecta")
                    End If
                    'Asigna Valor Relativo de la Cadena y el Separador Final (Int_PosInicio + 1)
                    'controlando que, a su vez, no lo encuentre antes del Valor Relativo
                    int_PosicionFin = (InStr((int_PosicionInicio + 1), str_Fecha, "/"))
                    'En caso que el Separador sea -
                    If int_PosicionFin = 0 Then
                        int_PosicionFin = (InStr((int_PosicionInicio + 1), str_Fecha, "-"))
                    End If
                    'Si No Encuentra los Separadores
                    If int_PosicionFin = 0 Then
                        Return ("Fecha Incorrecta")
                    End If
                    '************ Recupera valores de Fecha **********
                    str_Dd = (Mid(str_Fecha, 1, 2))
                    str_Mes_Larga = (Mid(str_Fecha, (int_PosicionInicio + 1), (int_PosicionFin - (int_PosicionInicio + 1))))
                    'Obtiene el Año que va del Valor Relativo a 4 Posiciones
                    str_Yy = (Mid(str_Fecha, (int_PosicionFin + 1), 4))
                    'Obtiene Letras del Mes y Asigna Valor Numerico al Mes
                    Select Case str_Mes_Larga.ToUpper
                        Case "ENERO", "ENE"
                            str_Mm = "01"
                        Case "FEBRERO", "FEB"
                            str_Mm = "02"
                        Case "MARZO", "MAR"
                            str_Mm = "03"
                        Case "ABRIL", "ABR"
                            str_Mm = "04"
                        Case "MAYO", "MAY"
                            str_Mm = "05"
                        Case "JUNIO", "JUN"
                            str_Mm = "06"
                        Case "JULIO", "JUL"
                            str_Mm = "07"
                        Case "AGOSTO", "AGO"
                            str_Mm = "08"
                        Case "SEPTIEMBRE", "SEP"
                            str_Mm = "09"
                        Case "OCTUBRE", "OCT"
                            str_Mm = "10"
                        Case "NOVIEMBRE", "NOV"
                            str_Mm = "11"
                        Case "DICIEMBRE", "DIC"
                            str_Mm = "12"
                        Case Else
                            Return ("Fecha Incorrecta")
                    End Select
                    'Retorna Formato Base de Datos
                    Return (str_Yy & (str_Mm & str_Dd))
                Else
                    ' Under 10 characters, empty included, the answer is always "Fecha
                    ' Incorrecta".
                    Return ("Fecha Incorrecta")
                End If
            End If

        Catch ex As Exception
            Return ("Fecha Incorrecta")
        End Try
    End Function
    ''' <summary>
    ''' Retorna una Cadena donde la Primer Letra de cada Palabra es Mayúscula
    ''' </summary>
    ''' <param name="str_Cadena">String de Entrada a Formatear</param>
    ''' <returns>string Formateada</returns>
    ''' <remarks></remarks>
    Public Function Cadena_a_FormatoTitulo(ByVal str_Cadena As String) As String
        ' On any failure, a Nothing input for one, the exception message is returned as if it
        ' were the result.
        Try
            Dim str_Caracter, str_Titulo As String
            Dim int_Ubicacion As Integer

            ' The whole text is lowercased first, so "JUAN PEREZ" gives "Juan Perez". Only a
            ' space starts a new word, so "ana-maria" gives "Ana-maria".
            str_Titulo = str_Cadena.ToUpper
            str_Titulo = str_Titulo.ToLower()
            str_Caracter = (Mid(str_Titulo, 1, 1))

            If str_Cadena.Length = 0 Then
                Return str_Cadena
            Else
                str_Titulo = (str_Caracter.ToUpper() & (Mid(str_Titulo, 2, (Len(str_Titulo) - 1))))
                int_Ubicacion = 1
                ' The loop leaves through the Return once InStr finds no further space.
                Do
                    int_Ubicacion = InStr(int_Ubicacion, str_Titulo, " ")
                    If int_Ubicacion > 0 Then
                        str_Caracter = Mid(str_Titulo, int_Ubicacion + 1, 1)
                        ' Mid clamps a length past the end, so the long count here just takes
                        ' the rest of the string.
                        str_Titulo = Mid(str_Titulo, 1, int_Ubicacion) & str_Caracter.ToUpper() & Mid(str_Titulo, int_Ubicacion + 2, Len(str_Titulo) - int_Ubicacion + 2)
                    Else
                        Return (str_Titulo)
                    End If
                    int_Ubicacion = int_Ubicacion + 1
                Loop Until int_Ubicacion <= 0
            End If

            Return (str_Titulo)
        Catch bc_Exception As Exception
            Return bc_Exception.Message
        End Try
    End Function

    ''' <summary>
    ''' Rellena la cadena con el String Tipo Espacio, hasta la longitud especificada
    ''' </summary>
    ''' <param name="str_Cadena">String ha Rellenar</param>
    ''' <param name="int_Longitud_Requerida">Longitud Requerida de la Cadena a Rellenar</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function Rellena_Cadena(ByVal str_Cadena As String, ByVal int_Longitud_Requerida As Integer, ByVal bl_IsHTML As Boolean, ByVal str_Caracter As String) As String
        Return Rellenado_de_Cadena(str_Cadena, int_Longitud_Requerida, bl_IsHTML, str_Caracter, False)
    End Function
    ''' <summary>
    ''' Rellena la cadena con el String Tipo Espacio, hasta la longitud especificada
    ''' </summary>
    ''' <param name="str_Cadena">String ha Rellenar</param>
    ''' <param name="int_Longitud_Requerida">Longitud Requerida de la Cadena a Rellenar</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function Rellena_Cadena(ByVal str_Cadena As String, ByVal int_Longitud_Requerida As Integer, ByVal bl_IsHTML As Boolean, ByVal str_Caracter As String, ByVal RellenadoIzq As Boolean) As String
        Return Rellenado_de_Cadena(str_Cadena, int_Longitud_Requerida, bl_IsHTML, str_Caracter, RellenadoIzq)
    End Function
    Private Function Rellenado_de_Cadena(ByVal str_Cadena As String, ByVal int_Longitud_Requerida As Integer, ByVal bl_IsHTML As Boolean, ByVal str_Caracter As String, ByVal RellenadoIzq As Boolean)
        Try
            Dim int_Longitud_Espacios As Integer
            Dim str_Espacios As String = ""
            ' Strings already at or over the required length come back unchanged, not
            ' truncated. A Nothing input raises inside the Try, and the exception message is
            ' returned.
            If str_Cadena.Length < int_Longitud_Requerida Then
                int_Longitud_Espacios = int_Longitud_Requerida - str_Cadena.Length
                For int_Contador As Integer = 1 To int_Longitud_Espacios
                    ' Only a single space is turned into "&nbsp;". Any other str_Caracter is
                    ' repeated whole, once per missing character, so a multi-character filler
                    ' overshoots: ("ab", 5, "xy") gives "abxyxyxy". With HTML padding the
                    ' string is longer than int_Longitud_Requerida, since each "&nbsp;" is six
                    ' characters.
                    If str_Caracter = " " Then
                        If bl_IsHTML = True Then
                            str_Espacios = str_Espacios & "&nbsp;"
                        Else
                            str_Espacios = str_Espacios & " "
                        End If
                    Else
                        str_Espacios = str_Espacios & str_Caracter
                    End If
                Next int_Contador

                If RellenadoIzq = False Then
                    Return (str_Cadena & str_Espacios)
                Else
                    Return (str_Espacios & str_Cadena)
                End If
            Else
                Return str_Cadena
            End If
        Catch bc_Exception As Exception
            Return bc_Exception.Message
        End Try
    End Function

    ''' <summary>
    ''' Rellena la cadena con el String Tipo Ceros, hasta la longitud especificada
    ''' </summary>
    ''' <param name="str_Cadena">String ha Rellenar</param>
    ''' <param name="int_Longitud_Requerida">Longitud Requerida de la Cadena a Rellenar</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function Rellena_Cadena_Ant(ByVal str_Cadena As String, ByVal int_Longitud_Requerida As Integer, ByVal bl_IsHTML As Boolean, ByVal str_Caracter As String) As String
        Return Rellenado_de_Cadena_Ant(str_Cadena, int_Longitud_Requerida, bl_IsHTML, str_Caracter, False)
    End Function
    ''' <summary>
    ''' Rellena la cadena con el String Tipo Ceros, hasta la longitud especificada
    ''' </summary>
    ''' <param name="str_Cadena">String ha Rellenar</param>
    ''' <param name="int_Longitud_Requerida">Longitud Requerida de la Cadena a Rellenar</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function Rellena_Cadena_Ant(ByVal str_Cadena As String, ByVal int_Longitud_Requerida As Integer, ByVal bl_IsHTML As Boolean, ByVal str_Caracter As String, ByVal RellenadoIzq As Boolean) As String
        Return Rellenado_de_Cadena_Ant(str_Cadena, int_Longitud_Requerida, bl_IsHTML, str_Caracter, RellenadoIzq)
    End Function
    Private Function Rellenado_de_Cadena_Ant(ByVal str_Cadena As String, ByVal int_Longitud_Requerida As Integer, ByVal bl_IsHTML As Boolean, ByVal str_Caracter As String, ByVal RellenadoIzq As Boolean)
        Try
            Dim int_Longitud_Espacios As Integer
            Dim str_Espacios As String = ""
            If str_Cadena.Length < int_Longitud_Requerida Then
                int_Longitud_Espacios = (int_Longitud_Requerida - str_Cadena.Length)
                Dim int_Contador As Integer = 1
                ' The counter starts at 1 and stops before int_Longitud_Espacios, so one pad
                ' fewer than the gap is added: ("7", 3, "0", left) gives "07", length 2.
                While int_Contador < int_Longitud_Espacios
                    If str_Caracter = " " Then
                        If bl_IsHTML = True Then
                            str_Espacios = (str_Espacios & "&nbsp;")
                        Else
                            str_Espacios = (str_Espacios & " ")
                        End If
                    Else
                        str_Espacios = (str_Espacios & str_Caracter)
                    End If
                    int_Contador = int_Contador + 1
                End While

                If RellenadoIzq = False Then
                    Return (str_Cadena & str_Espacios)
                Else
                    Return (str_Espacios & str_Cadena)
                End If
            Else
                Return str_Cadena
            End If
        Catch bc_Exception As Exception
            Return bc_Exception.Message
        End Try
    End Function

    ''' <summary>
    ''' Formatea y Retorna cadena con caracteres Apropiados para visualizar Ficha Historica,
    ''' Entre los que se encuentra: barra cuadruple y barra separador
    ''' </summary>
    ''' <param name="str_Cadena">Cadena a Formatear</param>
    ''' <param name="bl_IsHTML">Valor Boolean: Requiere Agregar Signos de HTML? True - False</param>
    ''' <returns>String Formateado</returns>
    ''' <remarks></remarks>
    Public Function Formatea_FichaHistorica(ByVal str_Cadena As String, ByVal bl_IsHTML As Boolean) As String
        Try
            Dim int_Posicion As Integer = 0
            Dim str_Caracter1, str_Caracter2, str_Caracter3 As Char
            Dim str_SinCaracterSeparador As String
            Dim int_IndicadorFin As Integer

            'Posición de lectura en la cadena
            int_Posicion = 0
            ' For Each only limits the number of passes. The position actually read is
            ' int_Posicion, which jumps ahead by 3 after "@@|". Three characters are read per
            ' pass, so the loop ends through the ArgumentOutOfRangeException once fewer than
            ' three remain from int_Posicion.
            For Each chr As Char In str_Cadena
                Try
                    'Obtiene el Valor de los primeros 3 caracteres
                    str_Caracter1 = (str_Cadena.Substring(int_Posicion, 1))
                    str_Caracter2 = (str_Cadena.Substring(int_Posicion + 1, 1))
                    str_Caracter3 = (str_Cadena.Substring(int_Posicion + 2, 1))

                Catch ex As ArgumentOutOfRangeException

                    If int_IndicadorFin = 1 Or int_IndicadorFin = 2 Then
                        Exit For
                    Else
                        int_IndicadorFin = 0
                        Exit For
                    End If

                End Try
                '******* CADENA DE CARACTERES IGUAL A @@| **************
                '******* ASIGNA UN @@@ *********************************
                If str_Caracter1 = "@" Then
                    If str_Caracter2 = "@" Then
                        If str_Caracter3 = "|" Then
                            'Concatena un Solo @
                            str_SinCaracterSeparador &= "@"
                            'Incrementa la Posición para No Validar el Ultimo @|
                            int_Posicion = int_Posicion + 2
                            ' Once set, int_IndicadorFin stays 1 for the rest of the call.
                            int_IndicadorFin = 1
                        Else
                            str_SinCaracterSeparador &= " "
                        End If
                        str_SinCaracterSeparador &= " "
                    Else
                        str_SinCaracterSeparador &= " "
                    End If
                Else
                    'SALTOS DE LINEA PASAN A SER <BR> SI SE REQUIERE
                    If str_Caracter1 = ControlChars.Lf Or str_Caracter1 = ControlChars.Cr Then
                        If bl_IsHTML Then str_SinCaracterSeparador &= "<br>"
                    Else
                        str_SinCaracterSeparador &= str_Caracter1
                    End If
                End If
                int_Posicion = int_Posicion + 1
            Next

            ' When no "@@|" was seen, exactly two characters are left after the last
            ' three-character window, and they are appended here with "@" turned into a space.
            ' After a "@@|" (int_IndicadorFin = 1) none to two are left, appended the same way.
            ' An input under two characters makes these Substring calls raise, and the exception
            ' message is returned as the result.
            If int_IndicadorFin = 0 Then
                str_Caracter1 = (str_Cadena.Substring(int_Posicion, 1))
                str_Caracter2 = (str_Cadena.Substring(int_Posicion + 1, 1))

                If str_Caracter1 = "@" Then
                    str_SinCaracterSeparador &= " "
                Else
                    str_SinCaracterSeparador &= str_Caracter1
                End If

                If str_Caracter2 = "@" Then
                    str_SinCaracterSeparador &= " "
                Else
                    str_SinCaracterSeparador &= str_Caracter2
                End If
            ElseIf int_IndicadorFin = 1 Then
                For Each chrResto As Char In str_Cadena.Substring(int_Posicion)
                    If chrResto = "@" Then str_SinCaracterSeparador &= " " Else str_SinCaracterSeparador &= chrResto
                Next
            End If

            Return str_SinCaracterSeparador

        Catch bc_Exception As Exception
            Return bc_Exception.Message
        End Try
    End Function

    ''' <summary>
    ''' Retorna cadena sin Acentos: aá eé ií oó uú,
    ''' pero, NO, Signo Roto NI Dieresis
    ''' </summary>
    ''' <param name="Texto">Cadena a Formatear.</param>
    ''' <returns>string Formateado.</returns>
    ''' <remarks></remarks>
    Public Function Quita_Acentos(ByVal Texto As String) As String

        Try
            'Declara Vbles.
            Dim sCaracteresAcentuados As String
            Dim sCaracteresNoAcentuados As String

            'Letras minúsculas acéntuadas.
            sCaracteresAcentuados = Chr(224) _
                                & Chr(225) _
                                & Chr(226) _
                                & Chr(228)
            'Letras mayúsculas acéntuadas.
            sCaracteresAcentuados = sCaracteresAcentuados _
                                    & Chr(192) _
                                    & Chr(193) _
                                    & Chr(194) _
                                    & Chr(196)

            'Letras minúsculas acéntuadas.
            sCaracteresAcentuados = sCaracteresAcentuados _
                                    & Chr(232) _
                                    & Chr(233) _
                                    & Chr(234) _
                                    & Chr(235)
            'Letras mayúsculas acéntuadas.
            sCaracteresAcentuados = sCaracteresAcentuados _
                                    & Chr(200) _
                                    & Chr(201) _
                                    & Chr(202) _
                                    & Chr(203)

            'Letras minúsculas acéntuadas.
            sCaracteresAcentuados = sCaracteresAcentuados _
                                    & Chr(236) _
                                    & Chr(237) _
                                    & Chr(238) _
                                    & Chr(239)
            'Letras mayúsculas acéntuadas.
            sCaracteresAcentuados = sCaracteresAcentuados _
                                    & Chr(204) _
                                    & Chr(205) _
                                    & Chr(206) _
                                    & Chr(207)

            'Letras minúsculas acéntuadas.
            sCaracteresAcentuados = sCaracteresAcentuados _
                                    & Chr(242) _
                                    & Chr(243) _
                                    & Chr(244) _
                                    & Chr(246)
            'Letras mayúsculas acéntuadas.
            sCaracteresAcentuados = sCaracteresAcentuados _
                                    & Chr(210) _
                                    & Chr(211) _
                                    & Chr(212) _
                                    & Chr(214)

            'Letras minúsculas acéntuadas.
            sCaracteresAcentuados = sCaracteresAcentuados _
                                    & Chr(249) _
                                    & Chr(250) _
                                    & Chr(251) _
                                    & Chr(252)
            'Letras mayúsculas acéntuadas.
            sCaracteresAcentuados = sCaracteresAcentuados _
                                    & Chr(217) _
                                    & Chr(218) _
                                    & Chr(219) _
                                    & Chr(220)

            'Letras minúsculas y mayúsculas sin acentos.
            sCaracteresNoAcentuados = "aaaaAAAA"
            'Letras minúsculas y mayúsculas sin acentos.
            sCaracteresNoAcentuados = sCaracteresNoAcentuados & "eeeeEEEE"
            'Letras minúsculas y mayúsculas sin acentos.
            sCaracteresNoAcentuados = sCaracteresNoAcentuados & "iiiiIIII"
            'Letras minúsculas y mayúsculas sin acentos.
            sCaracteresNoAcentuados = sCaracteresNoAcentuados & "ooooOOOO"
            'Letras minúsculas y mayúsculas sin acentos.
            sCaracteresNoAcentuados = sCaracteresNoAcentuados & "uuuuUUUU"

            'Sustituye las vocales acentuadas por las no acentuadas.
            Dim i_Texto As Integer
            Dim sLetra_Original, sLetra_Cambio As String
            ' The loop length comes from the unaccented list. A shorter accented list would
            ' raise in Substring, and the message would come back as the text.
            For i_Texto = 0 To sCaracteresNoAcentuados.Length - 1
                sLetra_Original = sCaracteresAcentuados.Substring(i_Texto, 1)
                sLetra_Cambio = sCaracteresNoAcentuados.Substring(i_Texto, 1)
                Texto = Texto.Replace(sLetra_Original, sLetra_Cambio)
            Next

            Return Texto
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Retorna cadena con Caracteres Acentuados Convertidos a Lenguaje HTML y Retorna String para ser usado en Codigo HTML
    ''' </summary>
    ''' <param name="Texto">Cadena a Formatear</param>
    ''' <returns>String Formateado</returns>
    ''' <remarks></remarks>
    Public Function Cambia_Acentos_HTML(ByVal Texto As String) As String
        Try
            Dim sChar As String = ""
            Dim sHTML As String = ""

            ' Twelve characters are replaced, and case 13 ends the loop. "&" and "<" already
            ' in the text are left as they are. No entity contains a listed character, so the
            ' order of replacement has no effect.
            For i As Integer = 1 To 13
                Select Case i
                    Case 1 ' á
                        sChar = Chr(225)
                        sHTML = "&aacute;"
                    Case 2 ' Á
                        sChar = Chr(193)
                        sHTML = "&Aacute;"
                    Case 3 ' é
                        sChar = Chr(233)
                        sHTML = "&eacute;"
                    Case 4 ' É
                        sChar = Chr(201)
                        sHTML = "&Eacute;"
                    Case 5 ' í
                        sChar = Chr(237)
                        sHTML = "&iacute;"
                    Case 6 ' Í
                        sChar = Chr(205)
                        sHTML = "&Iacute;"
                    Case 7 ' ó
                        sChar = Chr(243)
                        sHTML = "&oacute;"
                    Case 8 ' Ó
                        sChar = Chr(211)
                        sHTML = "&Oacute;"
                    Case 9 ' ú
                        sChar = Chr(250)
                        sHTML = "&uacute;"
                    Case 10 'Ú
                        sChar = Chr(218)
                        sHTML = "&Uacute;"
                    Case 11 'ñ
                        sChar = Chr(241)
                        sHTML = "&ntilde;"
                    Case 12 'Ñ
                        sChar = Chr(209)
                        sHTML = "&Ntilde;"
                    Case 13
                        Exit For
                End Select
                If Texto.IndexOf(sChar) >= 0 Then
                    Texto = Texto.Replace(sChar, sHTML)
                End If
            Next 'i

            Return Texto
        Catch bc_Exception As Exception
            Return bc_Exception.Message
        End Try
    End Function

    ''' <summary>
    ''' Retorna cadena Redondeada en entero a Partir del Numero de Decimales
    ''' </summary>
    ''' <param name="str_Numero">Cadena que se va a Redondeada</param>
    ''' <param name="int_Decimales">Numero Entero de Decimales</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Redondea_Cantidad(ByVal str_Numero As String, ByVal int_Decimales As Integer) As String
        Dim str_Entero, str_Dec As String
        Dim int_Contador, int_TamañoDecimal As Integer
        ' This runs before the Try, so non-numeric text raises to the caller. Fix cuts toward
        ' zero, so "-2.5" gives the integer part "-2" that the text holds.
        str_Entero = CStr(Fix(str_Numero))
        Try
            ' The decimals are whatever follows the integer text plus one separator character.
            ' str_Numero must therefore be plain integer digits, one separator, then decimals:
            ' "12.3456" gives "3456".
            If (Len(str_Numero) - Len(str_Entero)) <> 0 Then
                str_Dec = Right(str_Numero, (Len(str_Numero) - Len(str_Entero) - 1))
            Else
                int_Contador = 1
                str_Dec = ""
                Do Until int_Contador > int_Decimales
                    str_Dec = str_Dec & "0"
                    int_Contador = int_Contador + 1
                Loop
            End If

            ' This keeps int_Decimales digits plus one guide digit and rounds half up on it.
            ' "12.3456" with 2 keeps "345"; the guide is "5", so "34" + 1 = "35", giving
            ' "12.35".
            If Len(str_Dec) >= int_Decimales + 1 Then
                str_Dec = Left(str_Dec, int_Decimales + 1)

                If Mid(str_Dec, int_Decimales + 1, 1) >= "5" Then
                    str_Dec = Left(str_Dec, int_Decimales)
                    int_TamañoDecimal = str_Dec.Length
                    ' Val reads the empty text left with zero decimals as 0.
                    Dim dbl_Redondeo As Double = Val(str_Dec)
                    dbl_Redondeo = dbl_Redondeo + 1

                    ' A carry out of the decimals shows as one extra digit. "12.996" with 2
                    ' gives 99 + 1 = 100, three digits, so the integer part goes to 13 and the
                    ' decimals become "00", giving "13.00".
                    If Len(CStr(dbl_Redondeo)) = int_Decimales + 1 Then
                        str_Entero = CDbl(str_Entero) + If(Left(str_Numero, 1) = "-", -1, 1)
                    End If
                    str_Dec = Right(CStr(dbl_Redondeo), int_Decimales)

                    int_Contador = str_Dec.Length

                    ' This restores leading zeros lost in the Double: "12.006" with 2 gives 0
                    ' + 1 = 1, padded back to "01".
                    While int_Contador < int_TamañoDecimal
                        str_Dec = "0" & str_Dec
                        int_Contador = int_Contador + 1
                    End While
                Else
                    str_Dec = Left(str_Dec, int_Decimales)
                End If
            Else
                str_Dec = Left(str_Dec, int_Decimales)
            End If
            'Rellena
            int_Contador = str_Dec.Length
            While int_Contador < int_Decimales
                str_Dec = str_Dec & "0"
                int_Contador = int_Contador + 1
            End While

            ' The output always uses "." whatever separator the input had.
            Return str_Entero & "." & str_Dec
        Catch bc_Exception As Exception
            Return bc_Exception.Message
        End Try
    End Function

    ''' <summary>
    ''' Retorna cadena truncada a Partir de la Cadena de entrada y el Numero de Decimales
    ''' </summary>
    ''' <param name="sNumeroDecimal">Cadena de Entrada a Truncar</param>
    ''' <param name="Decimales_a_Truncar">Valor Entero de Decimales</param>
    ''' <returns>String Truncada</returns>
    ''' <remarks></remarks>
    Public Function Truncar_Numero_Decimal(ByVal sNumeroDecimal As String, ByVal Decimales_a_Truncar As Integer) As String
        Dim sCadena() As String
        Dim sEntero As String = ""
        Dim sDecimales As String = ""
        Dim sResultado As String
        Try
            ' Only "." splits. Comma-decimal input is taken as all integer: "12,5" with 2
            ' gives "12,5.00". Digits past the limit are cut, not rounded ("5.129" gives
            ' "5.12"), and short decimals are zero-padded ("5.1" with 3 gives "5.100"). With 0
            ' decimals the result ends in ".".
            sCadena = sNumeroDecimal.Split(".")
            If sCadena.Length = 1 Then
                sEntero = sCadena(0)
                sDecimales = Rellenado_de_Cadena(sDecimales, Decimales_a_Truncar, False, "0", False)
            Else
                sEntero = sCadena(0)
                If sCadena(1).Length < Decimales_a_Truncar Then
                    sDecimales = Rellenado_de_Cadena(sCadena(1), Decimales_a_Truncar, False, "0", False)
                Else
                    sDecimales = sCadena(1).Substring(0, Decimales_a_Truncar)
                End If
            End If
            sResultado = sEntero & "." & sDecimales
            Return sResultado
        Catch ex As Exception
            ' A failure comes back as "0|" plus the message.
            sResultado = "0|" & ex.Message
            Return sResultado
        End Try
    End Function

    ''' <summary>
    ''' Elimina Simbolos de una Cadena apsicable para sentencias SQL Visual Basic
    ''' </summary>
    ''' <param name="Texto">Cadena a Formatear.</param>
    ''' <param name="Correo">True o False si el texto es un Correo Electrónico.</param>
    ''' <returns>string Formateado.</returns>
    ''' <remarks></remarks>
    Public Function EliminaSimbolosSQL(ByVal Texto As String, ByVal Correo As Boolean) As String
        On Error Resume Next
        ' Empty or whitespace-only text is returned as given, without trimming.
        If Texto.Trim.Length = 0 Then
            Return Texto
        End If
        Dim Saux As String = Texto
        ' Each "[" first becomes "[[" plus a NUL marker, and only near the end turns into
        ' "[[]". Writing "[[]" here directly would let the next line turn its "]" into "[]]".
        ' The marker keeps the escaped "[" out of reach until the "]" pass is done, so "["
        ' ends as "[[]" and "]" as "[]]".
        Saux = Replace(Saux, "[", "[[" & vbNullChar)
        Saux = Replace(Saux, "]", "[]]")
        Saux = Replace(Saux, "<", "")
        Saux = Replace(Saux, ">", "")
        ' Removal is case-sensitive and matches anywhere, also inside longer words. Only
        ' all-lowercase and all-uppercase spellings are removed, and "updated" becomes "d".
        Saux = Replace(Saux, "script", "")
        Saux = Replace(Saux, "select", "")
        Saux = Replace(Saux, "table", "")
        Saux = Replace(Saux, "create", "")
        Saux = Replace(Saux, "insert", "")
        Saux = Replace(Saux, "update", "")
        Saux = Replace(Saux, "delete", "")
        Saux = Replace(Saux, "drop", "")
        Saux = Replace(Saux, "exec", "")
        Saux = Replace(Saux, "declare", "")
        Saux = Replace(Saux, "alter", "")
        Saux = Replace(Saux, "union", "")
        Saux = Replace(Saux, "null", "")
        Saux = Replace(Saux, "schema", "")
        Saux = Replace(Saux, "execute", "")
        'Mayusculas
        Saux = Replace(Saux, "SCRIPT", "")
        Saux = Replace(Saux, "SELECT", "")
        Saux = Replace(Saux, "TABLE", "")
        Saux = Replace(Saux, "CREATE", "")
        Saux = Replace(Saux, "INSERT", "")
        Saux = Replace(Saux, "UPDATE", "")
        Saux = Replace(Saux, "DELETE", "")
        Saux = Replace(Saux, "DROP", "")
        Saux = Replace(Saux, "EXEC", "")
        Saux = Replace(Saux, "DECLARE", "")
        Saux = Replace(Saux, "ALTER", "")
        Saux = Replace(Saux, "UNION", "")
        Saux = Replace(Saux, "NULL", "")
        Saux = Replace(Saux, "SCHEMA", "")
        Saux = Replace(Saux, "EXECUTE", "")

        Saux = Replace(Saux, ";", "")
        Saux = Replace(Saux, ControlChars.Quote, "")
        ' This resolves the marker from the first replacement, so it must stay after the "]"
        ' replacement.
        Saux = Replace(Saux, "[[" & vbNullChar, "[[]")
        Saux = Replace(Saux, "'", "")
        Saux = Replace(Saux, "%", "")
        Saux = Replace(Saux, "=", "")
        Saux = Replace(Saux, "&", "")
        Saux = Replace(Saux, "$", "")
        Saux = Replace(Saux, "(", "")
        Saux = Replace(Saux, ")", "")
        Saux = Replace(Saux, "\", "")
        Saux = Replace(Saux, ",", "")
        Saux = Replace(Saux, "+", "")
        ' With Correo True, "@" and "-" are kept. "." is never removed, while "+" and "," are
        ' removed in both modes.
        If Correo = False Then
            Saux = Replace(Saux, "@", "")
            Saux = Replace(Saux, "-", "")
        End If

        Return Saux
    End Function

    ''' <summary>
    ''' Retorna Resumen con la Primera Parte de la Cadena de Entrada comenzando un Espacio en Blanco, 
    ''' Consideando Longitud máxima Requerida de la Cadena
    ''' </summary>
    ''' <param name="sCadena">String Cadena de Entrada</param>
    ''' <param name="iLongitudMaxima">Longitud Máxima Requerida</param>
    ''' <returns>Cadena de Resumen</returns>
    ''' <remarks></remarks>
    Public Function ObtieneResumen(ByVal sCadena As String, ByVal iLongitudMaxima As Integer) As String
        Dim iPosicion As Integer
        Try
            If sCadena.Length > iLongitudMaxima Then
                ' The search runs back from index iLongitudMaxima inclusive, so the kept text
                ' is at most iLongitudMaxima characters plus "...": "hola mundo feliz" with 8
                ' gives "hola...". With no space in that range the text is cut at
                ' iLongitudMaxima.
                iPosicion = sCadena.LastIndexOf(" ", iLongitudMaxima)
                If iPosicion < 0 Then iPosicion = iLongitudMaxima
                Return (sCadena.Substring(0, iPosicion) & "...")
            Else
                Return sCadena
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Retorna un Arreglo de Cadenas. Toma una Cadena de Texto y Retorna un 
    ''' Arreglo de Cadenas, dividiendo el Texto en Cadenas de Igual Longitud
    ''' </summary>
    ''' <param name="sTexto">Cadena de Texto a Separar</param>
    ''' <param name="iTamanioSubCadena">Longitud de las Sub Cadenas</param>
    ''' <param name="bColocarIndice">Valor Boolean - Coloca Número Secuencial al Inicio de Cada Cadena</param>
    ''' <param name="bObtenerPalabrasCompletas">Al Separar las Cadenas, Obtiene solamente, Palabras Completas</param>
    ''' <returns>String() Arreglo de Cadenas</returns>
    ''' <remarks></remarks>
    Public Function ObtenerSubCadena(ByVal sTexto As String, ByVal iTamanioSubCadena As Integer, ByVal bColocarIndice As Boolean, ByVal bObtenerPalabrasCompletas As Boolean) As String()
        ' F_TotalElementos returns the last index, so the array holds exactly one slot per
        ' piece. Both methods must walk the text the same way; changing one without the other
        ' leaves slots empty or writes past the end.
        Dim sResultado(F_TotalElementos(sTexto, iTamanioSubCadena, bObtenerPalabrasCompletas)) As String
        Dim iIndice As Integer
        Dim sSubTexto As String
        Dim iPosiInicio As Integer
        Dim iFinSubCadena As Integer = 0

        iIndice = 1
        sSubTexto = ""

        If sTexto.Length <= iTamanioSubCadena Then
            If bColocarIndice Then
                sResultado((iIndice - 1)) = iIndice.ToString & "|" & sTexto
            Else
                sResultado((iIndice - 1)) = sTexto
            End If
        Else
            iPosiInicio = 0
            Do
                iFinSubCadena = iTamanioSubCadena

                If bObtenerPalabrasCompletas Then
                    While True
                        If (iPosiInicio + iFinSubCadena) < sTexto.Length Then
                            ' The width shrinks one character at a time until the character
                            ' just past the piece is a space. Pieces therefore end before a
                            ' space, and the next piece starts with it.
                            If sTexto.Substring((iPosiInicio + iFinSubCadena), 1) = " " Then
                                Exit While
                            ElseIf iFinSubCadena = 1 Then
                                ' No space to end the piece at: the word is cut at full width.
                                iFinSubCadena = iTamanioSubCadena
                                Exit While
                            Else
                                iFinSubCadena = (iFinSubCadena - 1)
                            End If
                        Else
                            Exit While
                        End If
                    End While
                End If

                If (iPosiInicio + iFinSubCadena) < sTexto.Length Then
                    sSubTexto = sTexto.Substring(iPosiInicio, iFinSubCadena)
                Else
                    sSubTexto = sTexto.Substring(iPosiInicio, (sTexto.Length - iPosiInicio))
                End If
                If bColocarIndice Then
                    ' The index prefix is 1-based: "1|texto".
                    sResultado((iIndice - 1)) = iIndice.ToString & "|" & sSubTexto
                Else
                    sResultado((iIndice - 1)) = sSubTexto
                End If
                iIndice = (iIndice + 1)
                iPosiInicio = (iPosiInicio + iFinSubCadena)

                If iPosiInicio >= sTexto.Length Then
                    Exit Do
                End If
            Loop
        End If

        Return sResultado
    End Function
    ''' <summary>
    ''' Retorna un Valor Numerico, Total de Elementos (Partes) en Cadena con Especificaciones
    ''' </summary>
    ''' <param name="sTexto">Texto a Formatear</param>
    ''' <param name="iTamanioSubCadena">Longitud de cada Elemento de la Cadena</param>
    ''' <param name="bObtenerPalabrasCompletas">Valor Boolean - True o False</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Private Function F_TotalElementos(ByVal sTexto As String, ByVal iTamanioSubCadena As Integer, ByVal bObtenerPalabrasCompletas As Boolean) As Integer
        Dim iTotalElementos As Integer
        Dim iPosiInicio As Integer
        Dim iFinSubCadena As Integer = 0

        iTotalElementos = 0

        If sTexto.Length <= iTamanioSubCadena Then
            ' Text that fits in one piece returns 0, which gives a one-slot array.
            iTotalElementos = 0
        Else
            iPosiInicio = 0
            Do
                iFinSubCadena = iTamanioSubCadena

                If bObtenerPalabrasCompletas Then
                    While True
                        If (iPosiInicio + iFinSubCadena) < sTexto.Length Then
                            If sTexto.Substring((iPosiInicio + iFinSubCadena), 1) = " " Then
                                Exit While
                            ElseIf iFinSubCadena = 1 Then
                                ' No space to end the piece at: the word is cut at full width.
                                iFinSubCadena = iTamanioSubCadena
                                Exit While
                            Else
                                iFinSubCadena = (iFinSubCadena - 1)
                            End If
                        Else
                            Exit While
                        End If
                    End While
                End If

                iTotalElementos += 1
                iPosiInicio = (iPosiInicio + iFinSubCadena)

                If iPosiInicio >= sTexto.Length Then
                    ' The count is one less than the pieces walked, giving an upper bound: 25
                    ' characters in widths of 10 walk 3 pieces and return 2.
                    iTotalElementos = iTotalElementos - 1
                    Exit Do
                End If
            Loop
        End If

        Return iTotalElementos
    End Function

    ''' <summary>
    ''' Procesa y Retorna Codigo de Existencia, Número de Ocurrencias y Posiciones
    ''' en donde se encontró SubCadena en Cadena Completa.
    ''' </summary>
    ''' <param name="sCadenaCompleta">Cadena Entera a Buscar</param>
    ''' <param name="sSubCadena">Cadena a Encontrar</param>
    ''' <param name="bCompleta">Valor True o False para Coincidir Cadenas Completas</param>
    ''' <param name="bMayMin">Si True, No Hace Coincidir Mayúsculas</param>
    ''' <returns>Cadena de Resultado</returns>
    ''' <remarks></remarks>
    Public Function BuscarSubCadena(ByVal sCadenaCompleta As String, ByVal sSubCadena As String, ByVal bCompleta As Boolean, _
                                   ByVal bMayMin As Boolean) As String
        Dim sResultado As String = ""
        Dim iNoOcurrencias As Integer = 0
        Dim sPosiciones As String = ""
        Dim iPosicion As Integer
        Dim bEncontrada As Boolean = False
        iPosicion = 0

        ' With bMayMin False, both strings are compared in uppercase, so case is ignored. With
        ' True they are compared as given.
        If Not bMayMin Then
            sCadenaCompleta = sCadenaCompleta.ToUpper
            sSubCadena = sSubCadena.ToUpper
        End If

        While True
            iPosicion = sCadenaCompleta.IndexOf(sSubCadena, iPosicion)
            ' An empty sSubCadena is never counted as found.
            If iPosicion < 0 Or sSubCadena = "" Then
                Exit While
            Else
                bEncontrada = True

                If bCompleta Then
                    ' Whole-word mode accepts only a space or either end of the string as a
                    ' boundary, so "casa," does not match "casa".
                    If iPosicion > 0 Then
                        If sCadenaCompleta.Substring((iPosicion - 1), 1) <> " " Then
                            bEncontrada = False
                        End If
                    End If
                    If bEncontrada Then
                        If (iPosicion + sSubCadena.Length) < sCadenaCompleta.Length Then
                            If sCadenaCompleta.Substring((iPosicion + sSubCadena.Length), 1) <> " " Then
                                bEncontrada = False
                            End If
                        End If
                    End If
                End If
            End If

            If bEncontrada Then
                iNoOcurrencias += 1
                If sPosiciones = "" Then
                    sPosiciones = iPosicion.ToString
                Else
                    sPosiciones = sPosiciones & ", " & iPosicion.ToString
                End If
            End If
            ' Skipping the match length makes matches non-overlapping: "aa" in "aaa" counts
            ' once.
            iPosicion = (iPosicion + sSubCadena.Length)
        End While

        If iNoOcurrencias = 0 Then
            sResultado = "0|0|"
        Else
            ' The result reads found|count|positions with zero-based positions: "la" in "la
            ' casa la" gives "1|2|0, 8".
            sResultado = "1|" & iNoOcurrencias & "|" & sPosiciones
        End If

        Return sResultado
    End Function
    ''' <summary>
    ''' Retorna un String con el Numero de Anios de Edad como Real, a partir de una 
    ''' Fecha de Nacimiento enn Formato Base de Datos (Ej: 19801130) y Terminando con Un String 
    ''' </summary>
    ''' <param name="sFechaNacimiento">Cadena con Fecha de Nacimiento en Formato Base de Datos.</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function F_Obtener_Edad_Real_En_Anios(ByVal sFechaNacimiento As String) As String
        Dim dFechaEntrada, dFechaActual As DateTime
        Dim iAnioNacimiento, iMesNacimiento, iDiaNacimiento As Integer
        Dim iAnioActual, iMesActual, iDiaActual As Integer
        Dim iEdad As Integer
        Dim bActualizar As Boolean
        ' The age is measured against the local clock.
        dFechaActual = DateTime.Now
        Try
            If sFechaNacimiento.Length <> 8 Then
                Return "Fecha no tiene el formato yyyymmdd"
            Else
                ' The text becomes a DateTime through the current culture, read as dd/mm/yyyy.
                ' A value that does not convert raises, and the catch returns "Fecha Erronea".
                dFechaEntrada = sFechaNacimiento.Substring(6, 2) & "/" & sFechaNacimiento.Substring(4, 2) & "/" & sFechaNacimiento.Substring(0, 4)
            End If

            If Not IsDate(dFechaEntrada) Then
                Return "Fecha Erronea"
            End If

            iAnioNacimiento = dFechaEntrada.Year
            iMesNacimiento = dFechaEntrada.Month
            iDiaNacimiento = dFechaEntrada.Day

            iAnioActual = dFechaActual.Year
            iMesActual = dFechaActual.Month
            iDiaActual = dFechaActual.Day

            ' The year counts from the birthday itself. Born 19801130, on 2024-11-30 the age
            ' is 44, and the day before it is 43. A 29 February birth counts from 1 March in
            ' common years. A future birth date gives a negative age.
            If iMesActual > iMesNacimiento Then
                bActualizar = True
            ElseIf iMesActual = iMesNacimiento Then
                If iDiaNacimiento <= iDiaActual Then
                    bActualizar = True
                End If
            End If

            If bActualizar = True Then
                iEdad = iAnioActual - iAnioNacimiento
            Else
                iEdad = iAnioActual - iAnioNacimiento - 1
            End If

            ' The age is returned as its digits in a String.
            Return iEdad

        Catch ex As Exception
            Return "Fecha Erronea"
        End Try
    End Function
End Class
