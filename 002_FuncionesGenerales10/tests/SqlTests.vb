Imports System.Configuration

' Needs MariaDB and stubs/sqlserver started by scripts/servicios.sh.
Public Class SqlTests

    ''' <summary>
    ''' The connection string is read from the test configuration under the name "Conexion".
    ''' </summary>
    Private ReadOnly conexion As String = ConfigurationManager.ConnectionStrings("Conexion").ConnectionString

    <Fact>
    Public Sub FichaHistorica_GuardaLeeYReemplazaElTexto()
        Dim ficha As New FichaHistorica_SQL
        ' Detail rows hold 50 characters each, as the TraeDataSetSQL test shows, so this text is
        ' stored across three rows and must come back joined.
        Dim texto As String = New String("a"c, 50) & New String("b"c, 50) & "y el resto del texto"
        Dim id As String = ficha.F_IngresarFicha(texto, "usuario", conexion)
        Assert.Matches("^\d+$", id)
        Assert.Equal(texto, ficha.F_ObtenerFichaDetalle(id, conexion))
        ' A successful update answers the same id it was given.
        Assert.Equal(id, ficha.F_ActualizarFicha(id, "texto nuevo", "usuario", conexion))
        Assert.Equal("texto nuevo", ficha.F_ObtenerFichaDetalle(id, conexion))
    End Sub

    <Fact>
    Public Sub FichaHistorica_GuardaEspaciosEnLosCortesYPiezasNumericas()
        Dim ficha As New FichaHistorica_SQL
        ' Each 50-character piece ends in a space or is all digits. The text must come back with
        ' its spaces, and the digit piece must come back as text, not as a number.
        Dim texto As String = New String("a"c, 49) & " " & New String("b"c, 49) & " " & New String("7"c, 50) & " fin"
        Dim id As String = ficha.F_IngresarFicha(texto, "usuario", conexion)
        Assert.Equal(texto, ficha.F_ObtenerFichaDetalle(id, conexion))
    End Sub

    <Fact>
    Public Sub FichaHistorica_UnaActualizacionFallidaConservaElTextoAnterior()
        Dim ficha As New FichaHistorica_SQL
        Dim id As String = ficha.F_IngresarFicha("texto anterior", "usuario", conexion)
        ' A numeric user name is rejected, and the previous text survives the failed update.
        Assert.Equal("Tipo de Dato Incorrecto", ficha.F_ActualizarFicha(id, "texto nuevo", "123", conexion))
        Assert.Equal("texto anterior", ficha.F_ObtenerFichaDetalle(id, conexion))
    End Sub

    <Fact>
    Public Sub FichaHistorica_RechazaUsuarioNumericoEIdInvalido()
        Dim ficha As New FichaHistorica_SQL
        Assert.Equal("Tipo de Dato Incorrecto", ficha.F_IngresarFicha("texto", "123", conexion))
        ' The validation failure comes back as the error DataSet, which has no DETALLE column.
        Dim ex As Exception = Record.Exception(Function() ficha.F_ObtenerFichaDetalle("abc", conexion))
        Assert.IsType(Of ArgumentException)(ex)
    End Sub

    <Fact>
    Public Sub TraeDataSetSQL_DevuelveLasFilasEnOrden()
        Dim ficha As New FichaHistorica_SQL
        Dim id As String = ficha.F_IngresarFicha(New String("x"c, 50) & "fin", "lector", conexion)
        Dim ds As DataSet = New Operaciones_SQL().TraeDataSetSQL("SELECT DETALLE FROM TBL_FICHAHISTORICADET WHERE ID_FICHAHISTORICA = " & id & " ORDER BY ID_FICHAHISTORICADET", conexion)
        ' Fifty "x" and then "fin" fill exactly two detail rows, which the query reads back in id
        ' order.
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal("fin", ds.Tables(0).Rows(1)("DETALLE"))
    End Sub

    <Fact>
    Public Sub EjecutaQuerySQL_DevuelveElEscalarConCodigoUno()
        Dim ds As DataSet = New Operaciones_SQL().EjecutaQuerySQL("SELECT 2 + 3", conexion)
        ' EjecutaQuerySQL puts the code "1" in column 0 and the scalar, as the string "5", in
        ' column 1.
        Assert.Equal("1", ds.Tables(0).Rows(0)(0))
        Assert.Equal("5", ds.Tables(0).Rows(0)(1))
    End Sub

    <Fact>
    Public Sub SentenciaErronea_DevuelveElDataSetDeErrorConElMensaje()
        Dim o As New Operaciones_SQL
        Dim ds As DataSet = o.TraeDataSetSQL("SELECT * FROM TABLA_QUE_NO_EXISTE", conexion)
        Assert.Equal("0", ds.Tables(0).Rows(0)(0))
        ' The failure message names the missing table.
        Assert.Contains("TABLA_QUE_NO_EXISTE", ds.Tables(0).Rows(0)(1))
        ds = o.EjecutaQuerySQL("SELECT * FROM TABLA_QUE_NO_EXISTE", conexion)
        Assert.Equal("0", ds.Tables(0).Rows(0)(0))
        ' EjecutaQuerySQL returns the database's own error text, here the "doesn't exist" message.
        Assert.Contains("doesn't exist", ds.Tables(0).Rows(0)(1))
    End Sub

End Class
