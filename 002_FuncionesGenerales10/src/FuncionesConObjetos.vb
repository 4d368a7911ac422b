Imports System.Web.UI.WebControls
''' <summary>
''' Filters a table of a DataSet by a typed search value, then binds the result to a grid, returns
''' it, or reports whether anything matched.
''' </summary>
Public Class FuncionesConObjetos
    ''' <summary>
    ''' Returns "" after binding, or a message text when the table has no data or the value doesn't
    ''' fit the column type.
    ''' </summary>
    Public Function BuscarInformacion(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal dg_General As GridView, ByVal str_ValorBuscar As String, ByVal str_CampoBuscar As String) As String
        Dim objValidaciones As New Validaciones


        'Convertimos la tabla que seleccionaron en un valor númerico 
        'para poder ubicar la tabla dentro del dataset y poder trabajarla
        Dim col_tipoDatos As Object
        Dim dv_Datos As DataView
        Dim str_TipoDato As String
        Dim var_Tabla As Object
        If IsNumeric(str_Tabla) Then
            var_Tabla = CInt(str_Tabla)
        Else
            var_Tabla = str_Tabla
        End If

        If objValidaciones.ExisteInfoEnDATASET(ds_General, var_Tabla) Then

            'Tomamos los datos de la tabla señalada, Cargamos un
            'DataView para poder trabajar con el
            dv_Datos = ds_General.Tables.Item(var_Tabla).DefaultView
            If str_CampoBuscar = "--Todos--" Then
                str_ValorBuscar = ""
            Else
                'Se toma el tipo de los datos del campo que se está buscando

                col_tipoDatos = ds_General.Tables.Item(var_Tabla).Columns(str_CampoBuscar)
                str_TipoDato = col_tipoDatos.DataType.Name

                '***Hacemos las validaciones necesarias para poder hacer la búsqueda
                '   validando el tipo de datos
                Select Case (str_TipoDato)
                    ' Any other column type, such as Boolean or Int64, is compared for equality
                    ' with the value as a quoted literal, which the filter converts to its type.
                    Case "Decimal", "Int32", "Int16"
                        'Si no es un valor númerico el que hay que buscar retorna
                        If (Not IsNumeric(str_ValorBuscar)) Then
                            Return ("Debe Ingresar un valor númerico")
                        Else
                            'OJO: Se puede tener asumir que no se aceptan DECIMALES EN LAS  
                            '   validaciones para la búsquedas. En flujo... estó es asi, entonces 
                            '   se transforma el valor a buscar (y en el imput)cuando el que se esá buscando es un decimal,      
                            '   se deja en INTEGER y se agrega un Separador de miles que se cargó en el evento load
                            '   Igual hay que controlar q no lo haga coon todos los decimales, solo con los del flujo   ***

                            Dim arrayPuntoDecimal() As String = str_ValorBuscar.Split(".")
                            ' Split always returns at least one element, so only the part before
                            ' the first dot is kept. For example, "$1,500.75" becomes "$1,500",
                            ' then "1500" after the replacements, giving "Campo = 1500".
                            If arrayPuntoDecimal.Length > 0 Then str_ValorBuscar = arrayPuntoDecimal(0)


                            str_ValorBuscar = str_ValorBuscar.Replace(",", "")
                            str_ValorBuscar = str_ValorBuscar.Replace(".", "")
                            str_ValorBuscar = str_ValorBuscar.Replace("$", "")
                            str_ValorBuscar = str_CampoBuscar & " = " & str_ValorBuscar
                        End If
                    Case "String"
                        ' Quotes are doubled so a value like O'Brien stays inside the literal; the
                        ' wildcards on both sides make this a "contains" match.
                        str_ValorBuscar = str_CampoBuscar & " like '*" & str_ValorBuscar.Replace("'", "''") & "*'"

                    Case "DateTime"
                        If (Not IsDate(str_ValorBuscar)) Then
                            Return "Debe Ingresar una Fecha Valida"
                        Else
                            ' The date is written as a quoted literal and compared for equality by
                            ' the filter engine.
                            str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar & "'"
                        End If
                    Case Else
                        str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar.Replace("'", "''") & "'"
                End Select
            End If

            'Ahora cargamos la vista con el filtro que se generó
            dv_Datos.RowFilter = str_ValorBuscar


            'cargamos el dataGrid
            dg_General.PageIndex = 0
            ' The grid goes back to page 0 and is bound to the table's DefaultView, so this
            ' RowFilter stays on that view after the call returns.
            dg_General.DataSource = dv_Datos
            dg_General.DataBind()
            Return ""
        Else
            Return "No hay Datos"
        End If

    End Function


    ''' <summary>
    ''' Returns Object: the same DataSet, changed, on success, or a message string otherwise, so
    ''' callers must check the type. Unlike BuscarInformacion, Double is treated as numeric and
    ''' Int16 is not.
    ''' </summary>
    Public Function BuscarInformacionDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal str_ValorBuscar As String, ByVal str_CampoBuscar As String)
        'Esta función hace lo mismo que la otra pero devuelve un DataSet y no carga ningun Control
        Dim objValidaciones As New Validaciones

        'Convertimos la tabla que seleccionaron en un valor númerico 
        'para poder ubicar la tabla dentro del dataset y poder trabajarla
        Dim col_tipoDatos As Object
        Dim dv_Datos As DataView
        Dim dt_DatosRetornados As DataTable
        Dim str_TipoDato As String
        Dim var_Tabla As Object
        If IsNumeric(str_Tabla) Then
            var_Tabla = CInt(str_Tabla)
        Else
            var_Tabla = str_Tabla
        End If

        If objValidaciones.ExisteInfoEnDATASET(ds_General, var_Tabla) Then
            'Tomamos los datos de la tabla señalada, Cargamos un
            'DataView para poder trabajar con el
            dv_Datos = ds_General.Tables.Item(var_Tabla).DefaultView
            dt_DatosRetornados = ds_General.Tables.Item(var_Tabla).Clone

            If str_CampoBuscar = "--Todos--" Then
                str_ValorBuscar = ""
            Else
                'Se toma el tipo de los datos del campo que se está buscando
                col_tipoDatos = ds_General.Tables.Item(var_Tabla).Columns(str_CampoBuscar)
                str_TipoDato = col_tipoDatos.DataType.Name

                '***Hacemos las validaciones necesarias para poder hacer la búsqueda
                '   validando el tipo de datos
                Select Case (str_TipoDato)
                    Case "Decimal", "Int32", "Double"
                        'Si no es un valor númerico el que hay que buscar retorna
                        If (Not IsNumeric(str_ValorBuscar)) Then
                            Return ("Debe Ingresar un valor númerico")
                        Else
                            'OJO: Se puede tener asumir que no se aceptan DECIMALES EN LAS  
                            '   validaciones para la búsquedas. En flujo... estó es asi, entonces 
                            '   se transforma el valor a buscar (y en el imput)cuando el que se esá buscando es un decimal,      
                            '   se deja en INTEGER y se agrega un Separador de miles que se cargó en el evento load
                            '   Igual hay que controlar q no lo haga coon todos los decimales, solo con los del flujo   ***

                            Dim arrayPuntoDecimal() As String = str_ValorBuscar.Split(".")
                            If arrayPuntoDecimal.Length > 0 Then str_ValorBuscar = arrayPuntoDecimal(0)

                            str_ValorBuscar = str_ValorBuscar.Replace(",", "")
                            str_ValorBuscar = str_ValorBuscar.Replace(".", "")
                            str_ValorBuscar = str_ValorBuscar.Replace("$", "")
                            str_ValorBuscar = str_CampoBuscar & " = " & str_ValorBuscar
                        End If
                    Case "String"
                        str_ValorBuscar = str_CampoBuscar & " like '*" & str_ValorBuscar.Replace("'", "''") & "*'"

                    Case "DateTime"
                        If (Not IsDate(str_ValorBuscar)) Then
                            Return "Debe Ingresar una Fecha Valida"
                        Else
                            str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar & "'"
                        End If
                    Case Else
                        str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar.Replace("'", "''") & "'"
                End Select
            End If

            'Ahora cargamos la vista con el filtro que se generó
            dv_Datos.RowFilter = str_ValorBuscar
            Dim dr As DataRowView

            ' ImportRow copies each row's values and row state into the clone, leaving the source
            ' rows untouched.
            For Each dr In dv_Datos
                dt_DatosRetornados.ImportRow(dr.Row)
            Next

            ' The caller's DataSet is changed in place: all of its tables are removed, and the
            ' only table left holds the matching rows.
            ds_General.Tables.Clear()
            ds_General.Tables.Add(dt_DatosRetornados)

            BuscarInformacionDataSet = ds_General
        Else
            Return "No hay Datos"
        End If

    End Function

    ''' <summary>
    ''' Builds one filter joining a clause per listed field with OR. A field whose type doesn't fit
    ''' the value is skipped instead of causing an error.
    ''' </summary>
    Public Function BuscarInformacionDataSet_Campos(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal str_ValorBuscar As String, ByVal str_Campos_A_Buscar As String, ByVal b_BusquedaCompletaCampo As Boolean)
        'Esta función hace lo mismo que la otra pero devuelve un DataSet y no carga ningun Control
        'str_Campos_A_Buscar se espera encontrar de la siguiente manera:
        '"campo1, campo2, campo3, campo4"
        'b_BusquedaCompletaCampo especifica si la busqueda se hace 
        'de la siguiente manera "CAMPO like '*VALOR*'" (True)    o de esta manera "CAMPO like 'VALOR*'" (False)


        Dim objValidaciones As New Validaciones

        'Convertimos la tabla que seleccionaron en un valor númerico 
        'para poder ubicar la tabla dentro del dataset y poder trabajarla
        Dim dv_Datos As DataView
        Dim dt_DatosRetornados As DataTable
        Dim str_TipoDato As String
        Dim var_Tabla As Object
        Dim arrayCampos As String()
        Dim countCampos As Integer
        Dim str_filtroInformacion, str_filtroSeparador, str_like As String
        ' True gives "contains" (like '*VALOR*'); False gives "starts with" (like 'VALOR*').
        If b_BusquedaCompletaCampo Then
            str_like = "'*"
        Else
            str_like = "'"
        End If

        If IsNumeric(str_Tabla) Then
            var_Tabla = CInt(str_Tabla)
        Else
            var_Tabla = str_Tabla
        End If

        If objValidaciones.ExisteInfoEnDATASET(ds_General, var_Tabla) Then
            'Tomamos los datos de la tabla señalada, Cargamos un
            'DataView para poder trabajar con el
            dv_Datos = ds_General.Tables.Item(var_Tabla).DefaultView
            dt_DatosRetornados = ds_General.Tables.Item(var_Tabla).Clone
            '**Los campos que se envían para buscar vienen separados por comas
            arrayCampos = str_Campos_A_Buscar.Split(",")
            ' If no field adds a clause, the filter stays "" and every row is returned.
            str_filtroInformacion = ""
            ' The separator starts as a space so the first clause gets no leading OR; it becomes "
            ' OR " only after a clause is added.
            str_filtroSeparador = " "
            countCampos = 0
            While countCampos < arrayCampos.Length
                'Se toma el tipo de los datos del campo que se está buscando
                str_TipoDato = ds_General.Tables.Item(var_Tabla).Columns(arrayCampos(countCampos).Trim).DataType.Name

                '***Hacemos las validaciones necesarias para poder hacer la búsqueda
                '   validando el tipo de datos
                Select Case (str_TipoDato)
                    ' This branch strips a copy of the value, so fields listed after a numeric
                    ' field still search the text as typed. For example, "1,500.75" is searched
                    ' as "1500" here only.
                    Case "Decimal", "Int32", "Double"
                        'Si no es un valor númerico no se busca en este campo
                        If IsNumeric(str_ValorBuscar) Then
                            Dim str_ValorNumerico As String = str_ValorBuscar
                            'OJO: Se puede tener asumir que no se aceptan DECIMALES EN LAS  
                            '   validaciones para la búsquedas. En flujo... estó es asi, entonces 
                            '   se transforma el valor a buscar (y en el imput)cuando el que se esá buscando es un decimal,      
                            '   se deja en INTEGER y se agrega un Separador de miles que se cargó en el evento load
                            '   Igual hay que controlar q no lo haga coon todos los decimales, solo con los del flujo   ***

                            Dim arrayPuntoDecimal() As String = str_ValorNumerico.Split(".")
                            If arrayPuntoDecimal.Length > 0 Then str_ValorNumerico = arrayPuntoDecimal(0)

                            str_ValorNumerico = str_ValorNumerico.Replace(",", "")
                            str_ValorNumerico = str_ValorNumerico.Replace(".", "")
                            str_ValorNumerico = str_ValorNumerico.Replace("$", "")


                            str_filtroInformacion = str_filtroInformacion & str_filtroSeparador & arrayCampos(countCampos) & " = " & str_ValorNumerico
                            str_filtroSeparador = " OR "
                        End If
                    Case "String"
                        ' String fields always add a clause, whatever the value is.
                        str_filtroInformacion = str_filtroInformacion & str_filtroSeparador & arrayCampos(countCampos) & " like " & str_like & str_ValorBuscar.Replace("'", "''") & "*'"
                        str_filtroSeparador = " OR "
                    Case "DateTime"
                        If IsDate(str_ValorBuscar) Then
                            str_filtroInformacion = str_filtroInformacion & str_filtroSeparador & arrayCampos(countCampos) & " = '" & str_ValorBuscar & "'"
                            str_filtroSeparador = " OR "
                        End If
                End Select

                countCampos += 1
            End While
            'Ahora cargamos la vista con el filtro que se generó
            dv_Datos.RowFilter = str_filtroInformacion
            Dim dr As DataRowView

            For Each dr In dv_Datos
                dt_DatosRetornados.ImportRow(dr.Row)
            Next

            ds_General.Tables.Clear()
            ds_General.Tables.Add(dt_DatosRetornados)

            BuscarInformacionDataSet_Campos = ds_General
        Else
            Return "No hay Datos"
        End If

    End Function
    ''' <summary>
    ''' Returns True only when at least one row matches. When it gets past validation it replaces
    ''' ds_General's tables with the matches, as BuscarInformacionDataSet does.
    ''' </summary>
    Public Function Verifica_ExistenciaInformacionDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal str_ValorBuscar As String, ByVal str_CampoBuscar As String) As Boolean
        'Esta función hace la misma búsqueda que las otras pero solo indica si se encontraron datos
        Dim objValidaciones As New Validaciones

        'Convertimos la tabla que seleccionaron en un valor númerico 
        'para poder ubicar la tabla dentro del dataset y poder trabajarla
        Dim col_tipoDatos As Object
        Dim dv_Datos As DataView
        Dim dt_DatosRetornados As DataTable
        Dim str_TipoDato As String
        Dim var_Tabla As Object
        If IsNumeric(str_Tabla) Then
            var_Tabla = CInt(str_Tabla)
        Else
            var_Tabla = str_Tabla
        End If

        If objValidaciones.ExisteInfoEnDATASET(ds_General, var_Tabla) Then
            'Tomamos los datos de la tabla señalada, Cargamos un
            'DataView para poder trabajar con el
            dv_Datos = ds_General.Tables.Item(var_Tabla).DefaultView
            dt_DatosRetornados = ds_General.Tables.Item(var_Tabla).Clone

            If str_CampoBuscar = "--Todos--" Then
                str_ValorBuscar = ""
            Else
                'Se toma el tipo de los datos del campo que se está buscando
                col_tipoDatos = ds_General.Tables.Item(var_Tabla).Columns(str_CampoBuscar)
                str_TipoDato = col_tipoDatos.DataType.Name

                '***Hacemos las validaciones necesarias para poder hacer la búsqueda
                '   validando el tipo de datos
                Select Case (str_TipoDato)
                    Case "Decimal", "Int32", "Double"
                        'Si no es un valor númerico el que hay que buscar retorna
                        If (Not IsNumeric(str_ValorBuscar)) Then
                            ' Returning here on bad input leaves ds_General unchanged.
                            Return False
                        Else
                            'OJO: Se puede tener asumir que no se aceptan DECIMALES EN LAS  
                            '   validaciones para la búsquedas. En flujo... estó es asi, entonces 
                            '   se transforma el valor a buscar (y en el imput)cuando el que se esá buscando es un decimal,      
                            '   se deja en INTEGER y se agrega un Separador de miles que se cargó en el evento load
                            '   Igual hay que controlar q no lo haga coon todos los decimales, solo con los del flujo   ***

                            Dim arrayPuntoDecimal() As String = str_ValorBuscar.Split(".")
                            If arrayPuntoDecimal.Length > 0 Then str_ValorBuscar = arrayPuntoDecimal(0)

                            str_ValorBuscar = str_ValorBuscar.Replace(",", "")
                            str_ValorBuscar = str_ValorBuscar.Replace(".", "")
                            str_ValorBuscar = str_ValorBuscar.Replace("$", "")
                            str_ValorBuscar = str_CampoBuscar & " = " & str_ValorBuscar
                        End If
                    Case "String"
                        str_ValorBuscar = str_CampoBuscar & " like '*" & str_ValorBuscar.Replace("'", "''") & "*'"

                    Case "DateTime"
                        If (Not IsDate(str_ValorBuscar)) Then
                            Return False
                        Else
                            str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar & "'"
                        End If
                    Case Else
                        str_ValorBuscar = str_CampoBuscar & " = '" & str_ValorBuscar.Replace("'", "''") & "'"
                End Select
            End If

            'Ahora cargamos la vista con el filtro que se generó
            dv_Datos.RowFilter = str_ValorBuscar
            Dim dr As DataRowView

            For Each dr In dv_Datos
                dt_DatosRetornados.ImportRow(dr.Row)
            Next

            ' After this, table 0 holds only the matching rows, which is what the following check
            ' counts.
            ds_General.Tables.Clear()
            ds_General.Tables.Add(dt_DatosRetornados)
            'Si hay registros, retornamos cierto para que se ejecute
            'la función que se haya usado esta función para validaciones 
            If objValidaciones.ExisteInfoEnDATASET(ds_General, 0) Then
                Return True
            Else
                Return False

            End If
        Else
            Return False
        End If

    End Function
End Class
