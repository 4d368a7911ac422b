Imports System.Web.UI.WebControls

' Tests of WebForms controls carry the trait Controles=WebForms: under Mono, once a control binds
' data outside the default AppDomain, System.Web answers ConfigurationManager from its own web
' configuration, so scripts/test.sh runs them in a process of their own.
Public Class CargarTests

    <Fact>
    Public Sub CargarInformacion_ListaDeMesesConMensaje()
        Dim ds As DataSet = New Cargar_Informacion().Llenar_Mes(1, True, "Seleccione")
        Assert.Equal(13, ds.Tables(0).Rows.Count)
        Assert.Equal("Seleccione", ds.Tables(0).Rows(0)(1))
        Assert.Equal("12", ds.Tables(0).Rows(12)(1))
    End Sub

    <Fact>
    Public Sub CargarInformacion_ListaDeHoras()
        Dim ds As DataSet = New Cargar_Informacion().Llenar_Horas(True, True, False, True, "Hora")
        Assert.Equal("Hora", ds.Tables(0).Rows(0)(1))
        Assert.Equal("01:00", ds.Tables(0).Rows(1)(1))
    End Sub

    <Fact, Trait("Controles", "WebForms")>
    Public Sub CargarDDL_LlenaMesesYSeleccionaElMensaje()
        Dim ddl As New DropDownList
        Call New CargarDDL().LlenarDDL_Mes(ddl, 1, True, "Mes")
        Assert.Equal(13, ddl.Items.Count)
        Assert.Equal("0", ddl.SelectedValue)
    End Sub

    <Fact, Trait("Controles", "WebForms")>
    Public Sub CargarDDL_LlenaDesdeUnaTablaPorNombreOPosicion()
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add("Marcas")
        t.Columns.Add("Id", GetType(Integer))
        t.Columns.Add("Nombre", GetType(String))
        t.Rows.Add(2, "Kia")
        t.Rows.Add(1, "Nissan")
        Dim porNombre As New DropDownList
        Call New CargarDDL().Llenar_Info_De_DataSet(porNombre, ds, "Marcas", "Id", "Nombre", True, True, True, "Elija", "")
        Assert.Equal({"Kia", "Nissan", "Elija"}, porNombre.Items.Cast(Of ListItem).Select(Function(i) i.Text).ToArray())
        Assert.Equal("0", porNombre.SelectedValue)
        Dim porPosicion As New DropDownList
        Call New CargarDDL().Llenar_Info_De_DataSet(porPosicion, ds, "0", "Id", "Nombre", False, True, False, "", "1")
        Assert.Equal("Nissan", porPosicion.SelectedItem.Text)
    End Sub

    <Fact, Trait("Controles", "WebForms")>
    Public Sub CargarDDL_AvisaCampoInexistenteYNoLlenaSinDatos()
        Dim ds As New DataSet
        ds.Tables.Add("Vacia").Columns.Add("Id")
        Dim ddl As New DropDownList
        Call New CargarDDL().Llenar_Info_De_DataSet(ddl, ds, "Vacia", "Id", "Nombre", False, True, False, "", "")
        Assert.Equal(0, ddl.Items.Count)
        ds.Tables(0).Rows.Add("1")
        Call New CargarDDL().Llenar_Info_De_DataSet(ddl, ds, "Vacia", "Id", "Nombre", False, True, False, "", "")
        Assert.Equal("No Existe campo:Nombre", ddl.Items(0).Text)
    End Sub

End Class
