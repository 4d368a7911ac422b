Public Class Cargar_Informacion


    'M**************************************************************
    Function Llenar_Minuto(ByVal sIngresarMensaje As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sTexto As String) As DataSet

        'DESCRIPCION : Carga información en un dataset, de los Minutos
        'SALIDA      : DATASET con los datos necesarios
        'ENTRADAS    : Lista de Minutos
        'DESARROLLO  : May 17/18/09
        'M**************************************************************

        Dim iIndice As Integer
        Dim sSQL As String
        Dim Ds_Retorno As New DataSet
        Dim ob_Ds As New OperacionDataSet
        Dim InfoMinuto As String
        iIndice = 0

        sSQL = "Indice|S¬Minutos|S"
        Ds_Retorno = ob_Ds.Crear_DataSet_String(sSQL)

        If sIngresarMensaje = True Then
            sSQL = "Indice|0|S¬Minutos|" & sTexto & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
        End If

        'Llena Datos, minutos 00 a 59
        While iIndice <= 59
            InfoMinuto = ""
            If bMostrarTitulo = False Then
                'Quitar Titulo
                InfoMinuto = FormateaConceroInicial(iIndice.ToString)
            Else
                'Dejar Titulo
                InfoMinuto = FormateaConceroInicial(iIndice.ToString) & " Minutos"
            End If


            ' The index is the plain minute; only the description carries the title.
            sSQL = "Indice|" & FormateaConceroInicial(iIndice.ToString) & "|S¬Minutos|" & InfoMinuto & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
            iIndice = iIndice + 1
        End While

        Return Ds_Retorno

    End Function


    'M****************************************************************************************************
    Private Function FormateaConceroInicial(ByVal sDato As String) As String
        'Descripcion:  Formatea un dato en el para el el 2º espacio con 0
        'Entradas :    ByVal sDato As String
        'Salidas  : Dato Formateado
        'Desarrollo:Jul/01/08
        'M****************************************************************************************************

        If sDato.Length = 1 Then Return "0" + sDato
        Return sDato

    End Function


    Function Llenar_Horas(ByVal bHoraMilitar As Boolean, ByVal bMostrar30Minutos As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DataSet
        Return Llenar_INFO_Horas(bHoraMilitar, bMostrar30Minutos, False, bMostrarTitulo, sIngresarMensaje, sTexto)
    End Function


    Function Llenar_Horas(ByVal bHoraMilitar As Boolean, ByVal bMostrar30Minutos As Boolean, ByVal bMostrar00Minutos As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DataSet
        If bMostrar00Minutos = True Then bMostrar30Minutos = True
        Return Llenar_INFO_Horas(bHoraMilitar, bMostrar30Minutos, bMostrar00Minutos, bMostrarTitulo, sIngresarMensaje, sTexto)
    End Function

    Private Function Llenar_INFO_Horas(ByVal bHoraMilitar As Boolean, ByVal bMostrar30Minutos As Boolean, ByVal bMostrar00Minutos As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DataSet

        'DESCRIPCION : Carga información en un dataset, de la Horas
        'SALIDA      : DATASET con los datos necesarios
        'ENTRADAS    : Lista de Horas
        'DESARROLLO  : May 17/18/09

        Dim iIndice As Integer
        Dim sSQL As String
        Dim Ds_Retorno As New DataSet
        Dim ob_Ds As New OperacionDataSet
        Dim InfoHora, InfoAM_PM, InfoMinutos, InfoIndice As String
        sSQL = "Indice|I¬Descripcion|S"
        Ds_Retorno = ob_Ds.Crear_DataSet_String(sSQL)
        ' Hours 00 to 23; midnight's index is 0, as is the prompt's.
        iIndice = 0
        If sIngresarMensaje = True Then
            sSQL = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
        End If
        'Llena Datos
        While iIndice <= 23

            If bMostrar30Minutos = True Then
                InfoMinutos = ":00"
            Else
                InfoMinutos = ""
            End If

            If bHoraMilitar = True Then
                If bMostrarTitulo = True Then
                    InfoAM_PM = " Horas"
                Else
                    'Quitar horas
                    InfoAM_PM = ""
                End If
                InfoHora = FormateaConceroInicial(iIndice.ToString)
            Else
                ' Midnight shows only with a title, as 12 AM; noon is 12 PM.
                If iIndice > 12 Or iIndice = 0 Then
                    If bMostrarTitulo = True Then
                        InfoAM_PM = If(iIndice = 0, " AM", " PM")

                        InfoHora = FormateaConceroInicial(CStr(If(iIndice = 0, 12, iIndice - 12)))
                    Else
                        'Se le hace como que no existe en la lista
                        InfoAM_PM = ""
                        InfoHora = "X"
                    End If

                Else
                    If bMostrarTitulo = True Then
                        InfoAM_PM = If(iIndice = 12, " PM", " AM")
                    Else
                        'Quitar horas
                        InfoAM_PM = ""
                    End If
                    InfoHora = FormateaConceroInicial(iIndice.ToString)
                End If
            End If

            'Valor en Minutos
            If bMostrar30Minutos = True Then
                '0 y 30 minutos
                InfoIndice = FormateaConceroInicial(iIndice.ToString) & "00"
            Else
                '0 Minutos
                InfoIndice = FormateaConceroInicial(iIndice.ToString)
            End If

            'Llena Hora de 0 Minutos
            If InfoHora <> "X" Then
                sSQL = "Indice|" & InfoIndice & "|I¬Descripcion|" & InfoHora & InfoMinutos & InfoAM_PM & "|S"
                Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
            End If


            'Si es el caso entonces lleno los 30 MINUTOS
            If bMostrar30Minutos = True Then
                InfoMinutos = ":30"
            Else
                InfoMinutos = ""
            End If

            If bMostrar30Minutos = True Then
                If bHoraMilitar = True Then
                    If bMostrarTitulo = True Then
                        InfoAM_PM = " Horas"
                    Else
                        'Quitar horas
                        InfoAM_PM = ""
                    End If
                    InfoHora = FormateaConceroInicial(iIndice.ToString)
                Else
                    If iIndice > 12 Or iIndice = 0 Then
                        If bMostrarTitulo = True Then
                            InfoAM_PM = If(iIndice = 0, " AM", " PM")

                            InfoHora = FormateaConceroInicial(CStr(If(iIndice = 0, 12, iIndice - 12)))
                        Else
                            'Se le hace como que no existe en la lista
                            InfoAM_PM = ""
                            InfoHora = "X"
                        End If
                    Else
                        If bMostrarTitulo = True Then
                            InfoAM_PM = If(iIndice = 12, " PM", " AM")
                        Else
                            'Quitar horas
                            InfoAM_PM = ""
                        End If
                        InfoHora = FormateaConceroInicial(iIndice.ToString)
                    End If
                End If

                'Valor en Minutos
                InfoIndice = FormateaConceroInicial(iIndice.ToString) & "30"


                'Llena Hora de 30 Minutos
                If InfoHora <> "X" Then
                    If bMostrar00Minutos = False Then
                        sSQL = "Indice|" & InfoIndice & "|I¬Descripcion|" & InfoHora & InfoMinutos & InfoAM_PM & "|S"
                        Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
                    End If

                End If

            End If

            iIndice = iIndice + 1
        End While

        Return Ds_Retorno

    End Function

    'M**************************************************************
    Function Llenar_Dia_Actual(ByVal ApartirDiaActual As Boolean, ByVal dMes As Integer, ByVal dAnio As Integer, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DataSet

        'DESCRIPCION : Carga información en un dataset, de los Dias del mes
        'SALIDA      : DATASET con los datos necesarios
        'ENTRADAS    : 
        'DESARROLLO  : mayo 17/09 

        Dim iIndice As Integer
        Dim sSQL As String
        Dim Ds_Retorno As New DataSet
        Dim ob_Ds As New OperacionDataSet
        Dim InfoDia As String

        'Diseño

        sSQL = "Indice|I¬Descripcion|S"
        Ds_Retorno = ob_Ds.Crear_DataSet_String(sSQL)

        Dim FechaUltimoDiaMes As Date = DateSerial(dAnio, dMes + 1, 0)
        Dim ValorUltimoDiaMes As Integer
        ValorUltimoDiaMes = Day(FechaUltimoDiaMes)

        If ApartirDiaActual = True Then
            'Se lleva a partir del día actual
            iIndice = Now.Day
        Else
            'Se lleva a partir de la fecha 
            iIndice = 1
        End If

        If sIngresarMensaje = True Then
            sSQL = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
        End If

        'Llena Datos
        While iIndice <= ValorUltimoDiaMes
            InfoDia = FormateaConceroInicial(iIndice.ToString)
            sSQL = "Indice|" & InfoDia & "|I¬Descripcion|" & InfoDia & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
            iIndice = iIndice + 1
        End While

        Return Ds_Retorno

    End Function


    'M**************************************************************
    Function Llenar_Dia(ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DataSet

        'DESCRIPCION : Carga información en un dataset, de los Dias
        'SALIDA      : DATASET con los datos necesarios
        'ENTRADAS    : 
        'DESARROLLO  : mayo 17/09 

        Dim iIndice As Integer
        Dim sSQL, InfoDia As String
        Dim Ds_Retorno As New DataSet
        Dim ob_Ds As New OperacionDataSet

        'Diseño

        sSQL = "Indice|I¬Descripcion|S"
        Ds_Retorno = ob_Ds.Crear_DataSet_String(sSQL)

        iIndice = 1

        If sIngresarMensaje = True Then
            sSQL = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
        End If


        'Llena Datos
        While iIndice <= 31
            InfoDia = FormateaConceroInicial(iIndice.ToString)
            sSQL = "Indice|" & InfoDia & "|I¬Descripcion|" & InfoDia & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
            iIndice = iIndice + 1
        End While

        Return Ds_Retorno

    End Function
    'M**************************************************************

    Function Llenar_Mes(ByVal iTipoFormatoMes As Integer, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DataSet

        'DESCRIPCION : Carga información en un dataset, de los Meses
        'SALIDA      : DATASET con los datos necesarios
        'ENTRADAS    : iTipoFormato 1=01   2=Ene      3=ENE    4=Enero    5=ENERO
        'DESARROLLO  : mayo 17/09 

        Dim iIndice As Integer
        Dim sSQL As String
        Dim Ds_Retorno As New DataSet
        Dim ob_Ds As New OperacionDataSet


        'Diseño
        sSQL = "Indice|I¬Descripcion|S"
        Ds_Retorno = ob_Ds.Crear_DataSet_String(sSQL)


        iIndice = 1

        If sIngresarMensaje = True Then
            sSQL = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
        End If


        'Llena Datos
        While iIndice <= 12
            'obtiene la descripcion del mes de acuerdo al tipo
            Dim InfoMes As String = ExtraeDescripcionMes(iIndice, iTipoFormatoMes)
            Dim InfoID As String = FormateaConceroInicial(iIndice.ToString)
            sSQL = "Indice|" & InfoID & "|I¬Descripcion|" & InfoMes & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
            iIndice = iIndice + 1
        End While

        Return Ds_Retorno

    End Function


    'M********************************************************************************************
    Private Function ExtraeDescripcionMes(ByVal iMes As Integer, ByVal iTipo As Integer) As String
        'Descripcion. Extrae la descripcion del mes
        'Entradas	: ByVal iMes As Integer
        'Salidas	: Descripcion
        'Desarrollo	: Jul/30/09
        'M******************************************************************************************** 
        Dim sAuxDescripcion, sDescripcionMes As String

        Select Case iMes
            Case 1 : sDescripcionMes = "Enero"
            Case 2 : sDescripcionMes = "Febrero"
            Case 3 : sDescripcionMes = "Marzo"
            Case 4 : sDescripcionMes = "Abril"
            Case 5 : sDescripcionMes = "Mayo"
            Case 6 : sDescripcionMes = "Junio"
            Case 7 : sDescripcionMes = "Julio"
            Case 8 : sDescripcionMes = "Agosto"
            Case 9 : sDescripcionMes = "Septiembre"
            Case 10 : sDescripcionMes = "Octubre"
            Case 11 : sDescripcionMes = "Noviembre"
            Case 12 : sDescripcionMes = "Diciembre"
        End Select

        'si es menor o igual a 9 la anexo el cero
        Select Case iTipo
            Case 1 'Tipo 1 OsSea el 01
                sAuxDescripcion = FormateaConceroInicial(iMes.ToString)
            Case 2 'Tipo 2 Ene
                sAuxDescripcion = Mid(sDescripcionMes, 1, 3)
            Case 3 'Tipo 3 ENE
                sAuxDescripcion = Mid(sDescripcionMes, 1, 3).ToUpper
            Case 4 'Tipo 4 Enero
                sAuxDescripcion = sDescripcionMes
            Case 5 'Tipo 5 ENERO
                sAuxDescripcion = sDescripcionMes.ToUpper
        End Select

        Return sAuxDescripcion

    End Function

    'M**************************************************************
    Function Llenar_Anio(ByVal iAnioInicial As Integer, ByVal iNumeroAniosPartiendoDelActual As Integer, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DataSet
        'iNumeroAniosPartiendoDelActual numero de anios a llenar partiendo del actual

        'DESCRIPCION : Carga información en un dataset, de los Años
        'SALIDA      : DATASET con los datos necesarios
        'ENTRADAS    : 
        'DESARROLLO  : mayo 17/09 

        Dim iAnioActual, iAnioFinal As Integer
        Dim sSQL As String
        Dim Ds_Retorno As New DataSet
        Dim ob_Ds As New OperacionDataSet

        'Diseño

        sSQL = "Indice|I¬Descripcion|S"
        Ds_Retorno = ob_Ds.Crear_DataSet_String(sSQL)


        iAnioActual = Val(Date.Now.ToString("yyyy"))
        iAnioFinal = iAnioActual + iNumeroAniosPartiendoDelActual

        If sIngresarMensaje = True Then
            sSQL = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
        End If

        If iAnioInicial > iAnioActual Then
            sSQL = "Indice|0|I¬Descripcion|Año Inicial supera la Fecha actual|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
            Return Ds_Retorno
        End If

        'Llena Datos A partir del año inicial 
        While iAnioInicial <= iAnioFinal
            sSQL = "Indice|" & iAnioInicial.ToString & "|I¬Descripcion|" & iAnioInicial.ToString & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
            iAnioInicial = iAnioInicial + 1
        End While

        Return Ds_Retorno


    End Function


    'M**************************************************************
    Function Llenar_Mes_Anio(ByVal dFechaInicial As Date, ByVal iTipoFormatoMes As Integer, ByVal sSimboloSeparacion As String, ByVal iNumeroMeses As String, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DataSet
        'iNumeroMeses numero de meses a llenar partiendo de cero incluido, ojo si pide un mes es de 0 a 1 es decir que trae 2 meses,si es 0 solo trae el mes actual
        'iTipoFormatoMes Tipo 1 = 01         Tipo 2 = Ene           Tipo 3 = ENE           Tipo 4 = Enero          Tipo 5 = ENERO

        'DESCRIPCION : Carga información con mes anio
        'SALIDA      : DATASET con los datos necesarios
        'ENTRADAS    :  
        'DESARROLLO  : mayo 17/09 


        Dim iIndice As Integer = 0
        Dim sSQL As String
        Dim Ds_Retorno As New DataSet
        Dim ob_Ds As New OperacionDataSet
        Dim InfoMes As String

        Dim InfoID As String


        'Diseño

        sSQL = "Indice|I¬Descripcion|S"
        Ds_Retorno = ob_Ds.Crear_DataSet_String(sSQL)


        'Llena Datos
        Dim FechaMesIteracion As Date = dFechaInicial
        'Coloca el Mensaje Si se hace el pase 

        If sIngresarMensaje = True Then
            sSQL = "Indice|0|I¬Descripcion|" & sTexto & "|S"
            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
        End If

        While iIndice <= iNumeroMeses
            FechaMesIteracion = DateAdd(DateInterval.Month, iIndice, dFechaInicial)

            InfoMes = ExtraeDescripcionMes(FechaMesIteracion.Month, iTipoFormatoMes)
            InfoID = FormateaConceroInicial(FechaMesIteracion.Month.ToString)
            ' From 12 on a month would repeat, so the index carries the year too: 202403.
            If iNumeroMeses >= 12 Then InfoID = FechaMesIteracion.Year.ToString & InfoID

            'ANIO ,MES
            sSQL = "Indice|" & InfoID & "|I¬Descripcion|" & InfoMes & sSimboloSeparacion & FechaMesIteracion.Year.ToString & "|S"

            Ds_Retorno = ob_Ds.LlenaInfo_DataSet_String(Ds_Retorno, sSQL)
            iIndice = iIndice + 1
        End While


        Return Ds_Retorno

    End Function

End Class 'Cargar_Informacion
