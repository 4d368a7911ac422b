Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Web

''' <summary>
''' Fills DropDownList controls with time and date choices, grid search columns or data set rows. An
''' optional prompt uses value "0".
''' </summary>
Public Class CargarDDL

    Sub New()
        MyBase.New()
    End Sub

    Public Sub LlenarDDLParaBuscar(ByVal ddl_General As DropDownList, ByVal Dg_General As GridView)
        Dim iPosicion As Integer = 0

        Dim str_Dato_Inicial As String = "--Todos--"

        ddl_General.Items.Clear()
        ddl_General.Items.Add(New ListItem(str_Dato_Inicial, str_Dato_Inicial))

        ' Only columns that are visible, have a header and have a sort expression become choices.
        ' The item's value is the sort expression.
        For iPosicion = 0 To Dg_General.Columns.Count - 1
            If Dg_General.Columns(iPosicion).Visible = True Then
                If Dg_General.Columns(iPosicion).HeaderText <> "" Then
                    If Dg_General.Columns(iPosicion).SortExpression <> "" Then
                        ddl_General.Items.Add(New ListItem(Dg_General.Columns(iPosicion).HeaderText, Dg_General.Columns(iPosicion).SortExpression))
                    End If
                End If
            End If
        Next
    End Sub
    Public Function LlenarDDL_Minuto(ByVal ElementoLLenar As DropDownList, ByVal sIngresarMensaje As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sTexto As String) As DropDownList
        Dim iMinuto As Integer = 0
        ElementoLLenar.Items.Clear()
        If sIngresarMensaje Then
            ' Value "0" marks the prompt, and Verifica_ExistenciaInformacionDataSet looks for that
            ' value.
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If

        ' Minutes run 00 to 59. Text and value are the same, including the " Minutos" suffix when a
        ' title is shown.
        While Not iMinuto > 59
            Dim sTextoDescripcion As String

            If Not bMostrarTitulo Then
                sTextoDescripcion = FormateaConceroInicial(iMinuto.ToString())
            Else
                sTextoDescripcion = FormateaConceroInicial(iMinuto.ToString()) + " Minutos"
            End If

            ElementoLLenar.Items.Add(New ListItem(sTextoDescripcion, sTextoDescripcion))

            iMinuto = iMinuto + 1
        End While

        Return ElementoLLenar
    End Function
    Public Function LlenarDDL_Horas(ByVal ElementoLLenar As DropDownList, ByVal bHoraMilitar As Boolean, ByVal bMostrar30Minutos As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        ' This overload never suppresses the half-hour entries.
        Return Llenar_Horas(ElementoLLenar, bHoraMilitar, bMostrar30Minutos, False, bMostrarTitulo, sIngresarMensaje, sTexto)
    End Function
    Public Function LlenarDDL_Horas(ByVal ElementoLLenar As DropDownList, ByVal bHoraMilitar As Boolean, ByVal bMostrar30Minutos As Boolean, ByVal bMostrar00Minutos As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        ' Showing only on-the-hour entries still needs the ":00" suffix and "HH00" value, so
        ' 30-minute mode is forced on here.
        If bMostrar00Minutos = True Then
            bMostrar30Minutos = True
        End If
        Return Llenar_Horas(ElementoLLenar, bHoraMilitar, bMostrar30Minutos, bMostrar00Minutos, bMostrarTitulo, sIngresarMensaje, sTexto)
    End Function

    ''' <summary>
    ''' llena las horas militares 
    ''' </summary>
    ''' <param name="ElementoLLenar">elemento ddl a llenar</param>
    ''' <param name="bMostrar30Minutos">visualiza 30 minutos</param>
    ''' <param name="bMostrar00Minutos">no visualiza la primera hora de los 30 minutos</param>
    ''' <param name="bMostrarTitulo">visualiza AM,PM,Horas</param>
    Public Function Llenar_Horas(ByVal ElementoLLenar As DropDownList, ByVal bHoraMilitar As Boolean, ByVal bMostrar30Minutos As Boolean, ByVal bMostrar00Minutos As Boolean, ByVal bMostrarTitulo As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList

        Dim iHora As Integer = 0
        ElementoLLenar.Items.Clear()

        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If

        ' Hours run 0 to 23, so there is never a 24 entry.
        While Not iHora > 23
            Dim sSimboloposterior As String
            Dim sSimboloAnterior As String
            Dim sValor As String

            If bMostrar30Minutos Then
                sSimboloposterior = ":00"
            Else
                sSimboloposterior = ""
            End If

            If bHoraMilitar Then
                If bMostrarTitulo Then
                    sSimboloAnterior = " Horas"
                Else
                    sSimboloAnterior = ""
                End If
                sValor = FormateaConceroInicial(iHora.ToString())
            Else
                ' In 12-hour mode midnight and hours 13 to 23 appear only with a title: midnight as
                ' "12 AM", the others as hour minus 12 plus " PM", so 15 gives "03 PM". Without a
                ' title they become "X" and are skipped, leaving 01 to 12. Noon is "12 PM".
                If iHora > 12 Or iHora = 0 Then
                    If bMostrarTitulo Then
                        sSimboloAnterior = If(iHora = 0, " AM", " PM")
                        sValor = FormateaConceroInicial(If(iHora = 0, 12, iHora - 12))
                    Else
                        sSimboloAnterior = ""
                        sValor = "X"
                    End If

                Else

                    If bMostrarTitulo Then
                        sSimboloAnterior = If(iHora = 12, " PM", " AM")
                    Else
                        sSimboloAnterior = ""
                    End If

                    sValor = FormateaConceroInicial(iHora.ToString())

                End If
            End If

            Dim sTextoDec As String

            If bMostrar30Minutos Then
                ' The value is HHmm when half hours are shown: hour 9 gives "0900" here and "0930"
                ' for the half hour. Otherwise it is just "09".
                sTextoDec = FormateaConceroInicial(iHora.ToString()) + "00"
            Else
                sTextoDec = FormateaConceroInicial(iHora.ToString())
            End If

            If sValor <> "X" Then
                ElementoLLenar.Items.Add(New ListItem(sValor + sSimboloposterior + sSimboloAnterior, sTextoDec))
            End If

            ' The suffix is reset here because the first entry of this hour has already been added
            ' with ":00".
            If bMostrar30Minutos Then sSimboloposterior = ":30" Else sSimboloposterior = ""

            If bMostrar30Minutos Then
                If bHoraMilitar Then
                    If bMostrarTitulo Then
                        sSimboloAnterior = " Horas"
                    Else
                        sSimboloAnterior = ""
                    End If
                    sValor = FormateaConceroInicial(iHora.ToString())
                Else
                    If iHora > 12 Or iHora = 0 Then
                        If bMostrarTitulo Then
                            sSimboloAnterior = If(iHora = 0, " AM", " PM")
                            sValor = FormateaConceroInicial(If(iHora = 0, 12, iHora - 12))
                        Else
                            sSimboloAnterior = ""
                            sValor = "X"
                        End If
                    Else
                        If bMostrarTitulo Then
                            sSimboloAnterior = If(iHora = 12, " PM", " AM")
                        Else
                            sSimboloAnterior = ""
                        End If

                        sValor = FormateaConceroInicial(iHora.ToString())
                    End If

                End If

                sTextoDec = FormateaConceroInicial(iHora.ToString()) + "30"

                If sValor <> "X" Then
                    ' When bMostrar00Minutos is set, the half-hour entry is skipped, leaving only
                    ' on-the-hour entries with the ":00" suffix and "HH00" value.
                    If bMostrar00Minutos = False Then
                        ElementoLLenar.Items.Add(New ListItem(sValor + sSimboloposterior + sSimboloAnterior, sTextoDec))
                    End If
                End If

            End If

            iHora = iHora + 1
        End While

        Return ElementoLLenar
    End Function

    ''' <summary>
    ''' llena los dias ha partir de un dia al final del mes
    ''' </summary>
    Public Function LlenarDDL_Dia_Actual(ByVal ElementoLLenar As DropDownList, ByVal ApartirDiaActual As Boolean, ByVal dMes As Integer, ByVal dAnio As Integer, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        Dim dUltimoDiaDelMes As Date
        Dim iDia As Integer
        Dim iFinDia As Integer
        Dim str_Dato As String

        ' Day 0 of the following month is the last day of month dMes, so iFinDia is that month's
        ' length. For example, dMes = 2 in a leap year gives 29, and dMes = 12 rolls into January
        ' of the next year and gives 31.
        dUltimoDiaDelMes = DateSerial(dAnio, dMes + 1, 0)
        iFinDia = Day(dUltimoDiaDelMes)

        If ApartirDiaActual Then
            ' Today's day number is used whatever dMes and dAnio are. If it is larger than the
            ' requested month's last day, no day items are added.
            iDia = Now.Day
        Else
            iDia = 1
        End If

        ElementoLLenar.Items.Clear()

        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If

        While Not iDia > iFinDia
            str_Dato = FormateaConceroInicial(iDia.ToString())
            ElementoLLenar.Items.Add(New ListItem(str_Dato, str_Dato))
            iDia = iDia + 1
        End While

        Return ElementoLLenar

    End Function
    ''' <summary>
    ''' Llena el ddl con dias desde 01 hasta 31
    ''' </summary>
    Public Function LlenarDDL_Dia(ByVal ElementoLLenar As DropDownList, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        Dim iDia As Integer = 1
        ElementoLLenar.Items.Clear()

        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If

        While Not iDia > 31
            Dim sValor As String

            sValor = FormateaConceroInicial(iDia.ToString())
            ElementoLLenar.Items.Add(New ListItem(sValor, sValor))
            iDia = iDia + 1

        End While
        Return ElementoLLenar
    End Function
    ''' <summary>
    ''' Llena ddl con los meses del anio en curso, se puede elegir el formato con la variable iTipo formato
    ''' </summary>
    ''' <param name="iTipoFormatoMes">1-muestra el numero de mes y el valor sale con numero de mes, 2- muestra el mes abreviado. 3. Muestra
    ''' el mes abreviado en mayusculas, 4 muestra el mes completo, 5 muestra el mes en mayusculas.</param>
    Public Function LlenarDDL_Mes(ByVal ElementoLLenar As DropDownList, ByVal iTipoFormatoMes As Integer, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        Dim iMes As Integer = 1
        ElementoLLenar.Items.Clear()

        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If

        While Not iMes > 12
            Dim str_Texto As String
            Dim str_Valor As String
            str_Texto = ExtraeDescripcionMes(iMes, iTipoFormatoMes)

            str_Valor = FormateaConceroInicial(iMes.ToString())
            ElementoLLenar.Items.Add(New ListItem(str_Texto, str_Valor))
            iMes = iMes + 1

        End While
        Return ElementoLLenar

    End Function

    ''' <summary>
    ''' a partir del numero de mes entregado extrae el descro del mismo, lo devuelve segun el tipo.
    ''' </summary>
    ''' <param name="iMes">Elnumero de mes</param>
    ''' <param name="iTipo">tipo de descripcion que tendra el mes</param>
    ''' <returns>devuelve el mes en los formatos.</returns>
    Private Function ExtraeDescripcionMes(ByVal iMes As Integer, ByVal iTipo As Integer) As String
        Dim str_Mes As String
        Dim str_Dato As String

        Select Case iMes
            Case 1
                str_Dato = "Enero"
            Case 2
                str_Dato = "Febrero"
            Case 3
                str_Dato = "Marzo"
            Case 4
                str_Dato = "Abril"
            Case 5
                str_Dato = "Mayo"
            Case 6
                str_Dato = "Junio"
            Case 7
                str_Dato = "Julio"
            Case 8
                str_Dato = "Agosto"
            Case 9
                str_Dato = "Septiembre"
            Case 10
                str_Dato = "Octubre"
            Case 11
                str_Dato = "Noviembre"
            Case 12
                str_Dato = "Diciembre"

        End Select

        ' An iTipo outside 1 to 5 leaves str_Mes unassigned, so Nothing is returned.
        Select Case iTipo
            Case 1
                str_Mes = FormateaConceroInicial(iMes.ToString())
            Case 2
                ' Abbreviations are the first three letters of the Spanish name, for example
                ' "Septiembre" gives "Sep".
                str_Mes = Mid(str_Dato, 1, 3)
            Case 3
                str_Mes = Mid(str_Dato, 1, 3).ToUpper()
            Case 4
                str_Mes = str_Dato
            Case 5
                str_Mes = str_Dato.ToUpper
        End Select

        Return str_Mes
    End Function

    ''' <summary>
    ''' Llena anhos en Ddl
    ''' </summary>
    ''' <param name="iAnioInicial">Año desde el que parte la lista</param>
    ''' <param name="iNumeroAniosPartiendoDelActual">Numero de consecutivos a llenar, no puede ser menor que el anio actual</param>
    Public Function LlenarDDL_Anio(ByVal ElementoLLenar As DropDownList, ByVal iAnioInicial As Integer, ByVal iNumeroAniosPartiendoDelActual As Integer, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        Dim iAnioActual As Integer
        Dim iAnioFinal As Integer

        iAnioActual = Val(DateTime.Now.ToString("yyyy"))
        iAnioFinal = iAnioActual + iNumeroAniosPartiendoDelActual

        ElementoLLenar.Items.Clear()

        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If

        ' When the starting year is after the current year, one message item with value "0" is
        ' added and no years are listed.
        If iAnioInicial > iAnioActual Then
            ElementoLLenar.Items.Add(New ListItem("Año Inicial supera la Fecha actual", "0"))
            Return ElementoLLenar
        End If

        ' The range is inclusive at both ends. With current year Y, iAnioInicial = Y - 2 and a
        ' count of 3, the list runs from Y - 2 to Y + 3, six items.
        While Not iAnioInicial > iAnioFinal
            ElementoLLenar.Items.Add(New ListItem(iAnioInicial.ToString(), iAnioInicial.ToString()))
            iAnioInicial = iAnioInicial + 1
        End While


        Return ElementoLLenar
    End Function

    ''' <summary>
    ''' Formatea los meses o dias desde el 00 hasta el 09 con un 0 concadenado
    ''' </summary>
    ''' <param name="sDato">Dia o mes leido</param>
    ''' <returns>Devuelve el dia o el mes con el formato 00</returns>
    Private Function FormateaConceroInicial(ByVal sDato As String) As String
        ' Only single-character input is padded, so "0" becomes "00", "7" becomes "07", and "12"
        ' is returned unchanged.
        If sDato.Length = 1 Then
            Return "0" + sDato
        Else
            Return sDato
        End If
    End Function


    ''' <summary>
    ''' Llena el mes y el año a partir de esa fecha, solo nos muestra la secuencia de meses consecutivo hacia hacia un rango de fecha
    ''' </summary>
    ''' <param name="dFechaInicial">Parte desde una fecha</param>
    ''' <param name="iTipoFormatoMes">1-muestra el numero de mes y el valor sale con numero de mes, 2- muestra el mes abreviado. 3. Muestra
    ''' el mes abreviado en mayusculas, 4 muestra el mes completo, 5 muestra el mes en mayusculas.</param>
    ''' <param name="iNumeroMeses">Es la extension de la lista si no se anexa el mes, es decir que llenaria todos los elementos de un año</param>
    Public Function LlenarDDL_Mes_Anio(ByVal ElementoLLenar As DropDownList, ByVal dFechaInicial As Date, ByVal iTipoFormatoMes As Integer, ByVal sSimboloSeparacion As String, ByVal iNumeroMeses As String, ByVal bIngresarMensaje As Boolean, ByVal sTexto As String) As DropDownList
        Dim bIndiceCompletoYYYYMM As Boolean = False
        ' This overload always counts forward and uses the month alone as value.
        Return Proceso_LlenarDDL_Mes_Anio(ElementoLLenar, dFechaInicial, iTipoFormatoMes, sSimboloSeparacion, iNumeroMeses, bIngresarMensaje, sTexto, False, bIndiceCompletoYYYYMM)
    End Function
    ''' <param name="bMostrarSecuenciaRegresiva">Si elige True nos mostrara el mes consecutivo no desde la fecha a las demas sino hacia atras</param>
    Public Function LlenarDDL_Mes_Anio(ByVal ElementoLLenar As DropDownList, ByVal dFechaInicial As Date, ByVal iTipoFormatoMes As Integer, ByVal sSimboloSeparacion As String, ByVal iNumeroMeses As String, ByVal bIngresarMensaje As Boolean, ByVal sTexto As String, ByVal bMostrarSecuenciaRegresiva As Boolean, ByVal bIndiceCompletoYYYYMM As Boolean) As DropDownList
        Return Proceso_LlenarDDL_Mes_Anio(ElementoLLenar, dFechaInicial, iTipoFormatoMes, sSimboloSeparacion, iNumeroMeses, bIngresarMensaje, sTexto, bMostrarSecuenciaRegresiva, bIndiceCompletoYYYYMM)
    End Function
    Public Function Proceso_LlenarDDL_Mes_Anio(ByVal ElementoLLenar As DropDownList, ByVal dFechaInicial As Date, ByVal iTipoFormatoMes As Integer, ByVal sSimboloSeparacion As String, ByVal iNumeroMeses As String, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String, ByVal bMostrarSecuenciaRegresiva As Boolean, ByRef bIndiceCompletoYYYYMM As Boolean) As DropDownList

        Dim str_Mes As String
        Dim iTotal As Integer = 0
        ElementoLLenar.Items.Clear()

        If sIngresarMensaje Then
            ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
        End If

        ' The comparison is inclusive, so iNumeroMeses + 1 items are added. For example, "11"
        ' gives twelve entries starting at dFechaInicial's month. iNumeroMeses is a String and is
        ' converted to a number for this comparison. From "12" on a month would repeat, so the
        ' value then carries the year too, and the ByRef bIndiceCompletoYYYYMM says so.
        If iNumeroMeses >= 12 Then bIndiceCompletoYYYYMM = True
        While iTotal <= (iNumeroMeses)

            Dim str_Dato As String
            Dim dFecha As Date
            If Not bMostrarSecuenciaRegresiva Then
                ' Only Month and Year of dFecha are read, so the month-end day adjustment done by
                ' DateAdd has no effect on the output.
                dFecha = DateAdd(DateInterval.Month, iTotal, dFechaInicial)
            Else
                dFecha = DateAdd(DateInterval.Month, iTotal * -1, dFechaInicial)
            End If

            str_Dato = ExtraeDescripcionMes(dFecha.Month, iTipoFormatoMes)
            If Not bIndiceCompletoYYYYMM Then
                str_Mes = FormateaConceroInicial(dFecha.Month.ToString())
            Else
                ' With the full index the value is year plus padded month, so year 2024, month 3
                ' gives "202403". Without it the value is only "03".
                str_Mes = dFecha.Year.ToString() + FormateaConceroInicial(dFecha.Month.ToString())
            End If
            ElementoLLenar.Items.Add(New ListItem(str_Dato + sSimboloSeparacion + dFecha.Year.ToString(), str_Mes))

            iTotal = iTotal + 1
        End While
        Return ElementoLLenar

    End Function

    ''' <summary>
    ''' Crea DDL a partir de nombre tabla o un numero que identifica su posicion en el dataset.
    ''' </summary>
    ''' <param name="ElementoLLenar">Elemento Drop Down List</param>
    ''' <param name="Ds_Informacion">Conjunto de tablas</param>
    ''' <param name="str_Tabla">Valor a partir de una tabla o posicion </param>
    ''' <param name="sCampoClave">Campo clave del DDL</param>
    ''' <param name="sCampoDescripcion">Campo descripcion del DDL</param>
    ''' <param name="PidoOrdenacion">Elija si necesita ordenar</param>
    ''' <param name="OrdenarAscendente">Elige si ordena ascedente</param>
    ''' <returns>Devuelve el elemento Droplist con la informacion de las tablas.</returns>
    Public Function Llenar_Info_De_DataSet(ByVal ElementoLLenar As DropDownList, ByVal Ds_Informacion As DataSet, ByVal str_Tabla As String, ByVal sCampoClave As String, ByVal sCampoDescripcion As String, ByVal PidoOrdenacion As Boolean, ByVal OrdenarAscendente As Boolean, ByVal sIngresarMensaje As Boolean, ByVal sTexto As String, ByVal sSeleccionarEspecifico As String) As DropDownList
        Dim ds_Tablas As New DataSet
        Dim MyVal As New Validaciones
        Dim MyOperacionDS As New OperacionDataSet
        Dim val_Clave As Object

        ' A numeric string selects the table by position, anything else selects it by name.
        If IsNumeric(str_Tabla) Then
            val_Clave = CInt(str_Tabla)
        Else
            val_Clave = str_Tabla
        End If

        Try
            ds_Tablas = Ds_Informacion
            ' The list starts empty on every call. If the table check fails, only the prompt may
            ' be added.
            ElementoLLenar.Items.Clear()
            If MyVal.ExisteInfoEnDATASET(ds_Tablas, val_Clave) Then

                If Not MyVal.VerificaExistenciaCampo(ds_Tablas, val_Clave, sCampoClave) Then
                    ElementoLLenar.Items.Add(New ListItem("No Existe campo:" + sCampoClave, "0"))
                    Return ElementoLLenar
                End If

                If Not MyVal.VerificaExistenciaCampo(ds_Tablas, val_Clave, sCampoDescripcion) Then
                    ElementoLLenar.Items.Add(New ListItem("No Existe campo:" + sCampoDescripcion, "0"))
                    Return ElementoLLenar
                End If

                With ElementoLLenar

                    If PidoOrdenacion = False Then
                        .DataSource = ds_Tablas.Tables.Item(val_Clave)
                    Else
                        .DataSource = MyOperacionDS.OrdenaColumnaEnDataSet(ds_Tablas, val_Clave, sCampoDescripcion, OrdenarAscendente)

                    End If
                    .DataTextField = ds_Tablas.Tables.Item(val_Clave).Columns(sCampoDescripcion).ToString()
                    .DataValueField = ds_Tablas.Tables.Item(val_Clave).Columns(sCampoClave).ToString()
                    .DataBind()

                End With
            End If

            ' The prompt is added after DataBind, so it ends up as the last item rather than the
            ' first.
            If sIngresarMensaje Then
                ElementoLLenar.Items.Add(New ListItem(sTexto, "0"))
            End If

            ' Whenever any item has value "0", that item is selected. This can be the prompt, an
            ' error item or a data row whose key is 0.
            If sSeleccionarEspecifico = "" Then
                If Verifica_ExistenciaInformacionDataSet(ElementoLLenar) Then
                    ElementoLLenar.SelectedValue() = "0"
                End If
            Else
                ElementoLLenar.SelectedValue() = sSeleccionarEspecifico
            End If
            Return ElementoLLenar

        Catch exError As Exception
            ' Any exception in the block, including one raised while selecting a value, ends up as
            ' an item with value "0".
            ElementoLLenar.Items.Add(New ListItem(exError.Message, "0"))
            Return ElementoLLenar
        End Try

    End Function


    ''' <summary>
    ''' Dado un elemento DropDownlist Verifica si existe informacion en ella, el valor que no se visualiza en la funcion es 0
    ''' </summary>
    ''' <param name="MyLista">Elemento DropDownList del cual se quiere verificar existencia de informacion</param>
    ''' <returns>True si existe info, False al no encontrar informacion</returns>
    Public Function Verifica_ExistenciaInformacionDataSet(ByVal MyLista As DropDownList) As Boolean
        Dim Elemento As ListItem

        ' Returns True on the first item whose value is "0". The items of the list are inspected,
        ' not a data set.
        For Each Elemento In MyLista.Items
            If Elemento.Value = "0" Then
                Return True
            End If
        Next

        Return False
    End Function

End Class
