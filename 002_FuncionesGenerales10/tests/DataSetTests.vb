Imports System.Web.UI.WebControls

Public Class DataSetTests

    ' Table 0 "Marcas" (Id, Nombre); table 1 "Autos" (Clave, Modelo, Precio, Activo).
    Private Shared Function Datos() As DataSet
        ' A new DataSet on every call lets tests that delete or clear rows leave the other tests
        ' untouched.
        Dim ds As New DataSet
        Dim marcas As DataTable = ds.Tables.Add("Marcas")
        marcas.Columns.Add("Id", GetType(Integer))
        marcas.Columns.Add("Nombre", GetType(String))
        marcas.Rows.Add(1, "Nissan")
        marcas.Rows.Add(2, "Kia")
        Dim autos As DataTable = ds.Tables.Add("Autos")
        autos.Columns.Add("Clave", GetType(String))
        autos.Columns.Add("Modelo", GetType(String))
        autos.Columns.Add("Precio", GetType(Integer))
        autos.Columns.Add("Activo", GetType(Boolean))
        autos.Rows.Add("V1", "Versa", 300, True)
        autos.Rows.Add("R1", "Rio", 250, False)
        autos.Rows.Add("M1", "March", 200, True)
        ' The repeated Clave "V1" is what FiltradoNoRepetidos collapses, and "Versa Sense" is the
        ' second row matched by the "Ver" search.
        autos.Rows.Add("V1", "Versa Sense", 310, True)
        Return ds
    End Function

    <Fact>
    Public Sub BuscarInformacionDataSet_DevuelveLasFilasDeLaTablaBuscada()
        ' Table "1" is taken by position, so the search runs on Autos. "Ver" matches both Versa
        ' rows, and the returned table keeps their order.
        Dim resultado As DataSet = New FuncionesConObjetos().BuscarInformacionDataSet(Datos(), "1", "Ver", "Modelo")
        Dim tabla As DataTable = resultado.Tables(0)
        Assert.True(tabla.Columns.Contains("Modelo"))
        Assert.Equal(2, tabla.Rows.Count)
        ' The first match is the Versa row added first, which shows the returned rows keep the
        ' table's order.
        Assert.Equal("Versa", tabla.Rows(0)("Modelo"))
    End Sub

    <Fact>
    Public Sub BuscarInformacionDataSet_ReglasDeTipoYTablaInexistente()
        Dim f As New FuncionesConObjetos
        ' A non-numeric value for an Integer column returns a message String instead of a DataSet,
        ' so callers have to check what they got back.
        Assert.Equal("Debe Ingresar un valor númerico", f.BuscarInformacionDataSet(Datos(), "1", "abc", "Precio"))
        ' "250.75" against Precio matches only the row whose price is 250.
        Assert.Equal(1, f.BuscarInformacionDataSet(Datos(), "1", "250.75", "Precio").Tables(0).Rows.Count)
        Assert.Equal(4, f.BuscarInformacionDataSet(Datos(), "1", "x", "--Todos--").Tables(0).Rows.Count)
        ' Position 5 is beyond the two tables, so the answer is the "No hay Datos" string.
        Assert.Equal("No hay Datos", f.BuscarInformacionDataSet(Datos(), "5", "x", "Modelo"))
        ' The table by name, and a Boolean column compared with the value.
        Assert.Equal(2, f.BuscarInformacionDataSet(Datos(), "Autos", "Ver", "Modelo").Tables(0).Rows.Count)
        ' "True" against the Boolean Activo column matches the 3 active rows.
        Assert.Equal(3, f.BuscarInformacionDataSet(Datos(), "1", "True", "Activo").Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub BuscarInformacionDataSetCampos_UneLosCamposConOr()
        ' Both fields in "Clave, Modelo" are searched with "R", yet only the Rio row comes back.
        Dim resultado As DataSet = New FuncionesConObjetos().BuscarInformacionDataSet_Campos(Datos(), "1", "R", "Clave, Modelo", False)
        Assert.Equal(1, resultado.Tables(0).Rows.Count)
        Assert.Equal("Rio", resultado.Tables(0).Rows(0)("Modelo"))
        ' An out-of-range table position gives the same "No hay Datos" string as the single-field
        ' search.
        Assert.Equal("No hay Datos", New FuncionesConObjetos().BuscarInformacionDataSet_Campos(Datos(), "5", "R", "Modelo", False))
    End Sub

    <Fact>
    Public Sub VerificaExistencia_DiceSiHayFilasQueCoinciden()
        Dim f As New FuncionesConObjetos
        Assert.True(f.Verifica_ExistenciaInformacionDataSet(Datos(), "1", "March", "Modelo"))
        Assert.False(f.Verifica_ExistenciaInformacionDataSet(Datos(), "1", "Sentra", "Modelo"))
        Assert.False(f.Verifica_ExistenciaInformacionDataSet(Datos(), "5", "March", "Modelo"))
        ' The table can also be named, and the name gives the same answer as its position.
        Assert.True(f.Verifica_ExistenciaInformacionDataSet(Datos(), "Autos", "March", "Modelo"))
    End Sub

    <Fact, Trait("Controles", "WebForms")>
    Public Sub BuscarInformacion_LlenaElGridConLoEncontrado()
        Dim grid As New GridView
        ' On success the method returns an empty string and binds the grid with the single Rio
        ' row.
        Assert.Equal("", New FuncionesConObjetos().BuscarInformacion(Datos(), "1", grid, "Rio", "Modelo"))
        Assert.Equal(1, grid.Rows.Count)
        ' An empty DataSet answers with a message instead of an exception.
        Assert.Equal("No hay Datos", New FuncionesConObjetos().BuscarInformacion(New DataSet, "0", grid, "Rio", "Modelo"))
    End Sub

    <Fact>
    Public Sub LimpiarEImportarSeleccionados()
        Dim o As New OperacionDataSet
        ' LimpiarDataSet keeps table 0 in the result but with no rows.
        Assert.Equal(0, o.LimpiarDataSet(Datos(), 0).Tables(0).Rows.Count)
        Dim ds As DataSet = o.ImportarSeleccionadosDeDataSet(Datos(), "Autos", "True", "Activo")
        Assert.Equal(3, ds.Tables("Autos").Rows.Count)
        ' A missing column throws here, unlike the Buscar methods, which answer with a message.
        Assert.ThrowsAny(Of Exception)(Function() o.ImportarSeleccionadosDeDataSet(Datos(), "Autos", "True", "Vendido"))
    End Sub

    <Fact>
    Public Sub FiltradoNoRepetidos_DejaUnaFilaPorClave()
        Dim ds As DataSet = New OperacionDataSet().FiltradoNoRepetidosEnDataSet(Datos(), "1", "Clave")
        ' V1, R1, M1 and V1 again collapse to 3 rows, one for each Clave.
        Assert.Equal(3, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub OrdenarYEliminar()
        Dim o As New OperacionDataSet
        Dim vista As DataView = o.OrdenaColumnaEnDataSet(Datos(), "1", "Precio", False)
        ' False sorts in descending order, so 310 comes first.
        Assert.Equal(310, vista(0)("Precio"))
        Dim ds As DataSet = o.EliminarElementoEnDataSet(Datos(), "Marcas", "Nombre", "Kia")
        ' Removing the Kia row leaves Marcas with 1 of its 2 rows.
        Assert.Equal(1, ds.Tables("Marcas").Rows.Count)
    End Sub

    <Fact>
    Public Sub CrearYLlenarDataSetDesdeArregloYCadena()
        Dim o As New OperacionDataSet
        ' Columns are described as "Name|Type" and values as "Name|Value|Type". "I" produces an
        ' Integer, as the comparison with 7 shows.
        Dim ds As DataSet = o.LlenaInfo_DataSet_Arreglo(o.Crear_DataSet_Arreglo({"Id|I", "Nombre|S"}), {"Id|7|I", "Nombre|Ana|S"})
        Assert.Equal(7, ds.Tables(0).Rows(0)("Id"))
        Assert.Equal("Ana", ds.Tables(0).Rows(0)("Nombre"))
        ' The String variants carry the same entries separated by "¬".
        ds = o.LlenaInfo_DataSet_String(o.Crear_DataSet_String("Id|I¬Nombre|S"), "Id|8|I¬Nombre|Luis|S")
        Assert.Equal(8, ds.Tables(0).Rows(0)("Id"))
        Assert.Equal("Luis", ds.Tables(0).Rows(0)("Nombre"))
    End Sub

    <Fact, Trait("Controles", "WebForms")>
    Public Sub MarcarSeleccionadosEnDataGrid_ConTablaVaciaNoFalla()
        Dim ds As DataSet = Datos()
        ds.Tables(1).Rows.Clear()
        ' An empty table answers Nothing instead of throwing, even with a new, unbound GridView.
        Assert.Null(New OperacionDataSet().MarcarSeleccionadosEnDataGrid(ds, "1", "Clave", "Activo", New GridView, 0, 1, 1))
    End Sub

End Class
