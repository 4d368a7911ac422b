Imports System.Web.UI.WebControls

' Tests of WebForms controls carry the trait Controles=WebForms: under Mono, once a control binds
' data outside the default AppDomain, System.Web answers ConfigurationManager from its own web
' configuration, so scripts/test.sh runs them in a process of their own.
Public Class CargarTests

    <Fact>
    Public Sub CargarInformacion_ListaDeMesesConMensaje()
        ' A leading message row plus twelve months gives 13 rows, with the text in column 1. With
        ' option 1 the last row's text is "12".
        Dim ds As DataSet = New Cargar_Informacion().Llenar_Mes(1, True, "Seleccione")
        Assert.Equal(13, ds.Tables(0).Rows.Count)
        Assert.Equal("Seleccione", ds.Tables(0).Rows(0)(1))
        Assert.Equal("12", ds.Tables(0).Rows(12)(1))
    End Sub

    <Fact>
    Public Sub CargarInformacion_ListaDeHoras()
        ' With these flags the list holds the message row and then 48 entries from "00:00", which
        ' fits half-hour steps over 24 hours.
        Dim ds As DataSet = New Cargar_Informacion().Llenar_Horas(True, True, False, True, "Hora")
        Assert.Equal("Hora", ds.Tables(0).Rows(0)(1))
        Assert.Equal("00:00", ds.Tables(0).Rows(1)(1))
        Assert.Equal(49, ds.Tables(0).Rows.Count)
        ' Twelve-hour titles: midnight is 12 AM and noon 12 PM.
        Dim doce As DataTable = New Cargar_Informacion().Llenar_Horas(False, False, True, False, "").Tables(0)
        ' With no message and these flags there are 24 hourly rows, so the row index equals the
        ' hour.
        Assert.Equal(24, doce.Rows.Count)
        Assert.Equal("12 AM", doce.Rows(0)(1))
        Assert.Equal("11 AM", doce.Rows(11)(1))
        Assert.Equal("12 PM", doce.Rows(12)(1))
        Assert.Equal("01 PM", doce.Rows(13)(1))
    End Sub

    <Fact>
    Public Sub CargarInformacion_MinutosDeCeroACincuentaYNueve()
        ' Without a message there are exactly 60 rows. Indice is zero-padded from "00" to "59",
        ' and the text adds " Minutos".
        Dim t As DataTable = New Cargar_Informacion().Llenar_Minuto(False, True, "").Tables(0)
        Assert.Equal(60, t.Rows.Count)
        Assert.Equal("00", t.Rows(0)("Indice"))
        Assert.Equal("00 Minutos", t.Rows(0)("Minutos"))
        Assert.Equal("59", t.Rows(59)("Indice"))
    End Sub

    <Fact>
    Public Sub CargarInformacion_MesAnioConMasDeDoceMesesLlevaElAnio()
        ' Starting at January 2024 with "12", the list runs through January 2025, 13 rows in all.
        ' Indice is an Integer yyyymm, so keys keep growing across the year change, and the
        ' description joins the month abbreviation and year with "/".
        Dim t As DataTable = New Cargar_Informacion().Llenar_Mes_Anio(#1/1/2024#, 2, "/", "12", False, "").Tables(0)
        Assert.Equal(13, t.Rows.Count)
        Assert.Equal(202401, t.Rows(0)("Indice"))
        Assert.Equal(202501, t.Rows(12)("Indice"))
        Assert.Equal("Ene/2025", t.Rows(12)("Descripcion"))
    End Sub

    <Fact, Trait("Controles", "WebForms")>
    Public Sub CargarDDL_MinutosHorasYMesesConValoresUnicos()
        Dim c As New CargarDDL
        Dim ddl As New DropDownList
        c.LlenarDDL_Minuto(ddl, False, False, "")
        Assert.Equal(60, ddl.Items.Count)
        ' Both ends of the range are checked to show that the values are zero-padded strings from
        ' "00" to "59".
        Assert.Equal("00", ddl.Items(0).Value)
        Assert.Equal("59", ddl.Items(59).Value)
        c.Llenar_Horas(ddl, True, False, False, False, False, "")
        Assert.Equal("00", ddl.Items(0).Text)
        c.Llenar_Horas(ddl, False, False, False, True, False, "")
        ' "12 AM" now sits at index 0, so the call replaced the earlier items instead of appending
        ' to them.
        Assert.Equal("12 AM", ddl.Items(0).Text)
        Assert.Equal("12 PM", ddl.Items(12).Text)
        c.LlenarDDL_Mes_Anio(ddl, #1/1/2024#, 2, "/", "12", False, "")
        ' Thirteen distinct values show that the yyyymm keys don't repeat and that no hour or
        ' minute items from earlier calls remain.
        Assert.Equal(13, ddl.Items.Cast(Of ListItem).Select(Function(i) i.Value).Distinct().Count())
        Assert.Equal("202501", ddl.Items(12).Value)
    End Sub

    <Fact, Trait("Controles", "WebForms")>
    Public Sub CargarDDL_LlenaMesesYSeleccionaElMensaje()
        Dim ddl As New DropDownList
        Call New CargarDDL().LlenarDDL_Mes(ddl, 1, True, "Mes")
        Assert.Equal(13, ddl.Items.Count)
        ' The message item carries the value "0" and is the one selected.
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
        ' Items keep table order (Kia, with Id 2, comes first), and with these flags the message
        ' item comes last.
        Assert.Equal({"Kia", "Nissan", "Elija"}, porNombre.Items.Cast(Of ListItem).Select(Function(i) i.Text).ToArray())
        ' The message item is the one selected, with value "0".
        Assert.Equal("0", porNombre.SelectedValue)
        Dim porPosicion As New DropDownList
        ' The string "0" is not a table name here, so it is taken as a position. The last argument
        ' "1" selects the item whose value is 1, Nissan.
        Call New CargarDDL().Llenar_Info_De_DataSet(porPosicion, ds, "0", "Id", "Nombre", False, True, False, "", "1")
        Assert.Equal("Nissan", porPosicion.SelectedItem.Text)
    End Sub

    <Fact, Trait("Controles", "WebForms")>
    Public Sub CargarDDL_AvisaCampoInexistenteYNoLlenaSinDatos()
        Dim ds As New DataSet
        ds.Tables.Add("Vacia").Columns.Add("Id")
        Dim ddl As New DropDownList
        Call New CargarDDL().Llenar_Info_De_DataSet(ddl, ds, "Vacia", "Id", "Nombre", False, True, False, "", "")
        ' A table with no rows leaves the list empty, with no warning item either.
        Assert.Equal(0, ddl.Items.Count)
        ds.Tables(0).Rows.Add("1")
        Call New CargarDDL().Llenar_Info_De_DataSet(ddl, ds, "Vacia", "Id", "Nombre", False, True, False, "", "")
        ' Once there is a row but no "Nombre" column, the list gets a single warning item naming
        ' the missing field.
        Assert.Equal("No Existe campo:Nombre", ddl.Items(0).Text)
        ' A second call starts from an empty list: the items don't pile up.
        Call New CargarDDL().Llenar_Info_De_DataSet(ddl, ds, "Vacia", "Id", "Nombre", False, True, False, "", "")
        Assert.Equal(1, ddl.Items.Count)
    End Sub

End Class
