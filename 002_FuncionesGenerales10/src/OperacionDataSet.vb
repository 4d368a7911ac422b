Imports System
Imports System.Web
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class OperacionDataSet
    Public Function LimpiarDataSet(ByVal Ds_General As DataSet, ByVal int_NoTabla As Integer) As DataSet
        ' **************************************************************************************
        ' NOMBRE DE LA FUNCIÓN:     LimpiarDataSet
        '
        ' DESCRIPCIÓN:              Función para dejar limpio un Dataset
        '
        ' PARÁMETROS:               Ds_General => Dataset que deseo limpiar
        '                           int_NoTabla => Posición en el DataSet de la tabla que se desea limpiar
        '                           
        ' RETORNO:                  Dataset.
        '
        ' FECHA DE CREACIÓN:        06/Mar/03 
        ' **************************************************************************************

        If Not Ds_General Is Nothing Then
            If Ds_General.Tables.Count > 0 Then
                If Not Ds_General.Tables(int_NoTabla) Is Nothing Then
                    ' Rows.Clear detaches the rows instead of marking them Deleted, so an adapter
                    ' update will not send deletions for them.
                    If Ds_General.Tables(int_NoTabla).Rows.Count > 0 Then Ds_General.Tables(int_NoTabla).Rows.Clear()
                End If
            End If
        End If

        ' The same DataSet instance is returned whether or not anything was cleared.
        LimpiarDataSet = Ds_General

    End Function

    Public Function ImportarSeleccionadosDeDataSet(ByVal Ds_General As DataSet, ByVal str_NoTabla As String, ByVal str_Seleccionado As String, ByVal Str_NomCampo As String) As DataSet
        ' **************************************************************************************
        ' NOMBRE DE LA FUNCIÓN:     ImportarSeleccionadosDeDataSet
        '
        ' DESCRIPCIÓN:              Metodo para importar a una tabla solo los valores de un
        '                           Dataset seleccionados. 
        '                           Dataset: ValoresSeleccionados
        '                           Valor Seleccionado es el valor de la propiedad
        '                           Checked = False
        '
        ' PARÁMETROS:               Ds_General => Dataset que va a analizar
        '                           str_NoTabla => Posición en el Dataset a analizar (string)
        '                           str_Seleccionado => Seleccionado
        '                           Str_NomCampo => Nombre del campo a recorrer
        '
        ' RETORNO:                  Dataset.
        '
        ' FECHA DE CREACIÓN:        03/Oct/03
        '****************************************************************************************

        Dim MyDt_TablaTemp As DataTable
        Dim MyDv_Ordenado As DataView
        Dim MyDrv_NuevaTablaValores As DataRowView

        MyDt_TablaTemp = New DataTable

        ' The key is held as Object so that Tables(...) picks the index or the name overload at
        ' run time.
        Dim myObject As Object
        Dim MyV As New Validaciones

        Try
            ' Any numeric string is taken as a table index, so a table named "2" is looked up as
            ' position 2, not by name.
            If IsNumeric(str_NoTabla) Then
                myObject = CInt(str_NoTabla)
            Else
                myObject = str_NoTabla
            End If

            If MyV.ExisteInfoEnDATASET(Ds_General, myObject) Then
                'Set the filter of the DataView.
                MyDv_Ordenado = Ds_General.Tables(myObject).DefaultView
                ' str_Seleccionado goes into the filter unquoted, so it must already be a valid
                ' filter literal for the column, such as True or 1. The source table's default
                ' view keeps this filter after the function returns.
                MyDv_Ordenado.RowFilter = Str_NomCampo & " = " & str_Seleccionado

                'Copia la estructura de la tabla origen
                'hacia la tabla destino.
                MyDt_TablaTemp = Ds_General.Tables(myObject).Clone

                'Recorring through the view.
                For Each MyDrv_NuevaTablaValores In MyDv_Ordenado
                    ' ImportRow copies values and row state into the temporary table, so the rows
                    ' stay available after the source table is cleared below.
                    MyDt_TablaTemp.ImportRow(MyDrv_NuevaTablaValores.Row)
                Next
                'Limpiar la tabla del dataset.
                Ds_General.Tables(myObject).Rows.Clear()

                'Refilter the DataView. 
                MyDv_Ordenado = MyDt_TablaTemp.DefaultView
                MyDv_Ordenado.RowFilter = Str_NomCampo & " = " & str_Seleccionado
                For Each MyDrv_NuevaTablaValores In MyDv_Ordenado
                    Ds_General.Tables(myObject).ImportRow(MyDrv_NuevaTablaValores.Row)
                Next

            End If

            ' If any step throws, such as a filter on an unknown column, the exception reaches
            ' the caller.
            ImportarSeleccionadosDeDataSet = Ds_General
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function MarcarSeleccionadosEnDataSet(ByVal Ds_General As DataSet, ByVal str_Tabla As String, ByVal str_IdNomCampo As String, ByVal str_NomCampoSelec As String, ByVal Dg_General As GridView, ByVal int_PosIdGrid As Integer, ByVal int_IndicePosGridObj As Integer, ByVal int_TipoObjeto As Integer) As DataSet
        ' **************************************************************************************
        ' NOMBRE DE LA FUNCIÓN:     MarcarSeleccionadosEnDataSet
        '
        ' DESCRIPCIÓN:              Función que pone en True o False los valores de la columna de un 
        '                           Dataset, dependiendo de lo que vea en el objeto Columna
        '                           en un BoundColumn dentro de un DataGrid
        '                           Si el objeto está marcado True, en el Dataset se pondrá dicho valor
        '                           Si no, se actualizará y se pondrá en False
        '
        ' PARÁMETROS:               Ds_General => Dataset que se va a actualizar
        '                           str_Tabla => Posición en el Dataset que se actualiza (string)
        '                           str_IdNomCampo => Nombre del campo Id de la tabla en el Dataset
        '                           int_PosIdGrid => Posición del id en el dataGrid
        '                           
        ' RETORNO:                  Dataset.
        '
        ' FECHA DE CREACIÓN:        1/Oct/03
        '****************************************************************************************
        Dim MyObj As Object
        Dim MyDgi_Fila As GridViewRow
        Dim MyDv_Filtrado As DataView

        If IsNumeric(str_Tabla) Then
            MyObj = CInt(str_Tabla)
        Else
            MyObj = str_Tabla
        End If

        'Get the table object from the dataset. 
        MyDv_Filtrado = Ds_General.Tables(MyObj).DefaultView

        'Recorring through the view.
        For Each MyDgi_Fila In Dg_General.Rows
            'Set the filter of the DataView.
            MyDv_Filtrado.RowFilter = str_IdNomCampo & "='" & MyDgi_Fila.Cells(int_PosIdGrid).Text & "'"
            ' Only grid rows whose id matches exactly one record are written. Ids with no match or
            ' with duplicates are skipped. The id is compared as the quoted text of the grid cell.
            If MyDv_Filtrado.Count = 1 Then
                ' 1 reads a CheckBox and 2 a RadioButton. Any other value leaves the record
                ' untouched.
                Select Case int_TipoObjeto
                    Case 1
                        ' The control is taken from index 1 of the cell's Controls, so the grid
                        ' template must place it there.
                        If CType(MyDgi_Fila.Cells(int_IndicePosGridObj).Controls(1), System.Web.UI.WebControls.CheckBox).Checked = True Then
                            MyDv_Filtrado.Item(0).Row.Item(str_NomCampoSelec) = True
                        Else
                            MyDv_Filtrado.Item(0).Row.Item(str_NomCampoSelec) = False
                        End If
                    Case 2
                        If CType(MyDgi_Fila.Cells(int_IndicePosGridObj).Controls(1), System.Web.UI.WebControls.RadioButton).Checked = True Then
                            MyDv_Filtrado.Item(0).Row.Item(str_NomCampoSelec) = True
                        Else
                            MyDv_Filtrado.Item(0).Row.Item(str_NomCampoSelec) = False
                        End If
                End Select
            End If
        Next

        'Quitar filtro
        MyDv_Filtrado.RowFilter = ""

        ' The filter was cleared above, so the returned DataSet's default view shows all rows
        ' again.
        Return Ds_General

    End Function

    Public Function MarcarSeleccionadosEnDataGrid(ByVal Ds_General As DataSet, ByVal str_Tabla As String, ByVal str_IdNomCampo As String, ByVal str_NomCampoSelec As String, ByVal Dg_General As GridView, ByVal int_PosIdGrid As Integer, ByVal int_IndicePosGridObj As Integer, ByVal int_TipoObjeto As Integer) As Object
        ' **************************************************************************************
        ' NOMBRE DE LA FUNCIÓN:     MarcarSeleccionadosEnDataGrid
        '
        ' DESCRIPCIÓN:              Función que pone en True o False los Objetos de tipo:
        '                           RadioButton o CheckBox
        '                           según en el Dataset
        '                           esten marcados
        '
        ' PARÁMETROS:               Ds_General => Dataset que se va a actualizar
        '                           str_Tabla => Posición en el Dataset que se actualiza (string)
        '                           str_IdNomCampo => Nombre del campo Id de la tabla en el Dataset
        '                           str_NomCampoSelec => Campo del Dataset a marcar/desmarcar
        '                           int_PosIdGrid => Posición del id en el dataGrid
        '                           int_IndicePosGridObj => posicion del objeto en el datagrid 
        '                                                   --> a checar o deschecar
        '                           int_TipoObjeto => 1) CheckBox
        '                                             2) RadioButton
        '                           
        ' RETORNO:                  Nothing.
        '
        ' FECHA DE CREACIÓN:        1/Oct/03
        '****************************************************************************************
        Dim MyV As New Validaciones 'Para hacer validaciones
        Dim myObj As Object
        Dim MyDgi_Fila As GridViewRow
        Dim MyDv_Filtrado As DataView

        If IsNumeric(str_Tabla) Then
            myObj = CInt(str_Tabla)
        Else
            myObj = str_Tabla
        End If

        If MyV.ExisteInfoEnDATASET(Ds_General, myObj) Then
            'Get the table object from the dataset. 
            MyDv_Filtrado = Ds_General.Tables(myObj).DefaultView

            'Recorring through the view.
            For Each MyDgi_Fila In Dg_General.Rows
                'Set the filter of the DataView.
                MyDv_Filtrado.RowFilter = str_IdNomCampo & "='" & MyDgi_Fila.Cells(int_PosIdGrid).Text & "'"
                If MyDv_Filtrado.Count = 1 Then
                    ' A null value in the selection column leaves the grid control as it was.
                    If MyDv_Filtrado.Item(0).Row.IsNull(str_NomCampoSelec) = False Then
                        Select Case int_TipoObjeto
                            Case 1
                                ' The field is compared with True through implicit conversion, so
                                ' the column must hold a value that converts to Boolean.
                                If MyDv_Filtrado.Item(0).Row.Item(str_NomCampoSelec) = True Then
                                    CType(MyDgi_Fila.Cells(int_IndicePosGridObj).Controls(1), System.Web.UI.WebControls.CheckBox).Checked = True
                                Else
                                    CType(MyDgi_Fila.Cells(int_IndicePosGridObj).Controls(1), System.Web.UI.WebControls.CheckBox).Checked = False
                                End If

                            Case 2
                                If MyDv_Filtrado.Item(0).Row.Item(str_NomCampoSelec) = True Then
                                    CType(MyDgi_Fila.Cells(int_IndicePosGridObj).Controls(1), System.Web.UI.WebControls.RadioButton).Checked = True
                                Else
                                    CType(MyDgi_Fila.Cells(int_IndicePosGridObj).Controls(1), System.Web.UI.WebControls.RadioButton).Checked = False
                                End If
                        End Select
                    End If
                End If
            Next

            'Quitar filtro
            MyDv_Filtrado.RowFilter = ""
        End If

        ' Always returns Nothing, because the function's own return value is never assigned; the
        ' result is the changed Checked state of the grid controls.
        Return MarcarSeleccionadosEnDataGrid

    End Function

    Public Function FiltradoNoRepetidosEnDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal str_IdNomCampo As String) As DataSet
        ' **************************************************************************************
        ' NOMBRE DE LA FUNCIÓN:     FiltradoNoRepetidosEnDataSet
        '
        ' DESCRIPCIÓN:              Metodo para subir al datagrid los datos que se muestran
        '                           filtrando los datos para que no se repitan y se 
        '                           conserven las columnas Activo y Año
        '
        ' PARÁMETROS:               Ds_General => Dataset que va a analizar
        '                           str_Tabla => Posición en el Dataset a analizar (string)
        '                           str_IdNomCampo => Campo a evaluar
        '
        ' RETORNO:                  Dataset.
        '
        ' FECHA DE CREACIÓN:        09/Nov/04 
        '****************************************************************************************

        Dim Myds As New DataSet
        Dim str_ValorActual, str_ValorAnterior As String
        Dim MyDvw_Datos As DataView
        Dim MyDt_SinRepetidos As DataTable
        Dim MyDrv_NuevaTablaValores As DataRowView

        Dim myObj As Object
        If IsNumeric(str_Tabla) Then
            myObj = CInt(str_Tabla)
        Else
            myObj = str_Tabla
        End If

        ' Clone copies only the schema, so the new table starts empty with the same columns.
        MyDt_SinRepetidos = ds_General.Tables(myObj).Clone
        MyDvw_Datos = ds_General.Tables(myObj).DefaultView

        If Not ds_General Is Nothing Then
            If ds_General.Tables(myObj).Rows.Count > 0 Then
                ' Sorting on the key puts equal values next to each other, so comparing each row
                ' with the previous one is enough to drop repeats. For example, keys B, A, B
                ' become A, B, B, and rows A and the first B are kept.
                MyDvw_Datos.Sort = str_IdNomCampo

                For Each MyDrv_NuevaTablaValores In MyDvw_Datos
                    'Leer el campo a evaluar
                    str_ValorActual = CType(MyDrv_NuevaTablaValores.Item(str_IdNomCampo), String)

                    'Si el valor actual es diferente al de los anteriores 
                    '          suscribir. (los repetidos sólo se mandan una vez)
                    If str_ValorAnterior <> str_ValorActual Then
                        str_ValorAnterior = str_ValorActual
                        MyDt_SinRepetidos.ImportRow(MyDrv_NuevaTablaValores.Row)
                    End If
                Next
            End If
        End If

        ' The result is a new DataSet holding only the filtered table. The source table keeps its
        ' rows, but its default view keeps the sort set above.
        Myds.Tables.Add(MyDt_SinRepetidos)
        Return Myds

    End Function

    Public Function OrdenarEnDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal dg_General As GridView) As DataView
        Dim myObj As Object
        If IsNumeric(str_Tabla) Then
            myObj = CInt(str_Tabla)
        Else
            myObj = str_Tabla
        End If
        Dim MyDv_Ordenado As DataView
        MyDv_Ordenado = ds_General.Tables(myObj).DefaultView

        ' The grid is bound to the table's default view itself, so the sort set below also applies
        ' to its data source.
        dg_General.DataSource = MyDv_Ordenado

        Dim strg_Ordenamiento As String
        'Que voy a ordenar?
        strg_Ordenamiento = dg_General.Attributes("SortExpr")
        ' With no "SortExpr" attribute on the grid, the default view is returned with whatever
        ' sort it already had.
        If strg_Ordenamiento IsNot Nothing AndAlso strg_Ordenamiento <> "" Then
            MyDv_Ordenado = ds_General.Tables(myObj).DefaultView
            MyDv_Ordenado.Sort = strg_Ordenamiento
            Return MyDv_Ordenado
        Else
            Return MyDv_Ordenado
        End If
    End Function

    Public Function OrdenaColumnaEnDataSet(ByVal MyDataSet As DataSet, ByVal str_Tabla As String, ByVal CampoAOrdenar As String, ByVal OrdenarAscendente As Boolean) As DataView
        Dim Orden As String

        ' Any False value gives a descending sort.
        If OrdenarAscendente Then Orden = "ASC" Else Orden = "DESC" 'Identifica el tipo de orden a realizarse

        Dim myObj As Object
        If IsNumeric(str_Tabla) Then
            myObj = CInt(str_Tabla)
        Else
            myObj = str_Tabla
        End If

        Dim MyDv_Ordenado As DataView
        Dim strg_Ordenamiento As String

        MyDv_Ordenado = MyDataSet.Tables(myObj).DefaultView
        strg_Ordenamiento = CampoAOrdenar
        ' For example, "Nombre" with OrdenarAscendente = True gives the sort "Nombre ASC". The
        ' result is the table's default view, so the sort stays on the table.
        MyDv_Ordenado.Sort = strg_Ordenamiento & " " & Orden 'Ordenamiento del Dataset

        If strg_Ordenamiento IsNot Nothing AndAlso strg_Ordenamiento <> "" Then
            MyDv_Ordenado = MyDataSet.Tables(myObj).DefaultView
            MyDv_Ordenado.Sort = strg_Ordenamiento & " " & Orden
            Return MyDv_Ordenado
        Else
            Return MyDv_Ordenado
        End If

    End Function

    Public Function EliminarElementoEnDataSet(ByVal ds_General As DataSet, ByVal str_Tabla As String, ByVal Campo_En_DataSet As String, ByVal Informacion_Busqueda As String) As DataSet

        Dim i As Integer
        Dim Tam_Ds As Integer
        Dim myObj As Object

        If IsNumeric(str_Tabla) Then
            myObj = CInt(str_Tabla)
        Else
            myObj = str_Tabla
        End If

        'Se obtiene el número de filas que tiene el DataSet
        Tam_Ds = ds_General.Tables(myObj).Rows.Count - 1


        ' The bound is fixed before the loop, and Exit For stops right after the removal, so later
        ' indexes never shift under the loop. Only the first matching row is removed; with no
        ' match the table is unchanged.
        For i = 0 To Tam_Ds

            If ds_General.Tables(myObj).Rows(i).Item(Campo_En_DataSet) = Informacion_Busqueda Then
                ds_General.Tables(myObj).Rows.Remove(ds_General.Tables(myObj).Rows(i))
                Exit For
            End If
        Next i

        Return ds_General

    End Function

    Public Function Crear_DataSet_Arreglo(ByVal sArregloCampos() As String) As DataSet

        Dim Dst_Datos As New DataSet
        Dim Dtb_Tabla As New DataTable

        Try
            Dim iCampos As Integer
            Dim aListadoCampos As String()

            For iCampos = 0 To sArregloCampos.Length - 1
                aListadoCampos = sArregloCampos(iCampos).Split("|")

                If aListadoCampos(1) = "I" Or aListadoCampos(1) = "i" Then
                    Dtb_Tabla.Columns.Add(aListadoCampos(0), GetType(Integer))
                ElseIf aListadoCampos(1) = "S" Or aListadoCampos(1) = "s" Then
                    Dtb_Tabla.Columns.Add(aListadoCampos(0), GetType(String))
                End If
            Next

            ' The table is added only after every column is built, so if an entry throws, the
            ' returned DataSet has no tables.
            Dst_Datos.Tables.Add(Dtb_Tabla)

            'Regresa DataSet
            Crear_DataSet_Arreglo = Dst_Datos

        Catch exc As Exception
            Crear_DataSet_Arreglo = Dst_Datos
        End Try

    End Function

    Public Function LlenaInfo_DataSet_Arreglo(ByVal Ds_Datos As DataSet, ByVal sArregloCampos() As String) As DataSet

        Dim NewRenglon As DataRow

        Try
            ' Values are always written to the first table of the DataSet.
            NewRenglon = Ds_Datos.Tables(0).NewRow()

            Dim i As Integer = 0

            While (i < sArregloCampos.Length)
                ' Each entry has the form "Name|Value|Type", for example "Edad|42|I". The name
                ' must match an existing column.
                Dim aListadoCampos() As String = sArregloCampos(i).Split("|")

                If aListadoCampos(2) = "I" Or aListadoCampos(2) = "i" Then
                    ' Val reads the leading number, so "42abc" gives 42 and "abc" gives 0.
                    NewRenglon(aListadoCampos(0)) = Val(aListadoCampos(1))
                ElseIf aListadoCampos(2) = "S" Or aListadoCampos(2) = "s" Then
                    NewRenglon(aListadoCampos(0)) = aListadoCampos(1)
                End If

                i += 1
            End While

            ' The row is added only after every field is set, so a failing entry adds no row and
            ' the DataSet is returned unchanged.
            Ds_Datos.Tables(0).Rows.Add(NewRenglon)

            LlenaInfo_DataSet_Arreglo = Ds_Datos

        Catch exc As Exception
            LlenaInfo_DataSet_Arreglo = Ds_Datos
            Exit Function
        End Try

    End Function

    Public Function Crear_DataSet_String(ByVal sListadoCampos As String) As DataSet

        Dim Dst_Datos As New DataSet
        Dim Dtb_Tabla As New DataTable

        Dim iCampos As Integer

        Dim aListadoCampos As String()

        ' Fields are separated by "¬", for example "Id|I¬Nombre|S". This split runs outside the
        ' Try, so a Nothing argument throws to the caller.
        Dim sCampos() As String = sListadoCampos.Split("¬")

        Try
            For iCampos = 0 To sCampos.Length - 1
                aListadoCampos = sCampos(iCampos).Split("|")

                If aListadoCampos(1) = "I" Or aListadoCampos(1) = "i" Then
                    Dtb_Tabla.Columns.Add(aListadoCampos(0), GetType(Integer))
                ElseIf aListadoCampos(1) = "S" Or aListadoCampos(1) = "s" Then
                    Dtb_Tabla.Columns.Add(aListadoCampos(0), GetType(String))
                End If
            Next

            ' The table is added only after every column is built, so if an entry throws, the
            ' returned DataSet has no tables.
            Dst_Datos.Tables.Add(Dtb_Tabla)

            'Regresa DataSet
            Crear_DataSet_String = Dst_Datos

        Catch exc As Exception
            Crear_DataSet_String = Dst_Datos
        End Try

    End Function

    Public Function LlenaInfo_DataSet_String(ByVal Ds_Datos As DataSet, ByVal sListadoCampos As String) As DataSet

        Dim NewRenglon As DataRow
        Dim i As Integer
        Dim aListadoCampos() As String

        ' Fields are separated by "¬", for example "Id|7|I¬Nombre|Ana|S". This split runs outside
        ' the Try, so a Nothing argument throws to the caller.
        Dim sCampos() As String = sListadoCampos.Split("¬")

        Try
            NewRenglon = Ds_Datos.Tables(0).NewRow()

            i = 0

            While (i < sCampos.Length)
                aListadoCampos = sCampos(i).Split("|")

                If aListadoCampos(2) = "I" Or aListadoCampos(2) = "i" Then
                    NewRenglon(aListadoCampos(0)) = Val(aListadoCampos(1))
                ElseIf aListadoCampos(2) = "S" Or aListadoCampos(2) = "s" Then
                    NewRenglon(aListadoCampos(0)) = aListadoCampos(1)
                End If

                i += 1
            End While

            ' The row is added only after every field is set, so a failing entry adds no row.
            Ds_Datos.Tables(0).Rows.Add(NewRenglon)

            LlenaInfo_DataSet_String = Ds_Datos

        Catch exc As Exception
            LlenaInfo_DataSet_String = Ds_Datos
            Exit Function
        End Try

    End Function

End Class
