Option Explicit On
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Both methods return a DataSet for success and for failure, so callers check its contents instead
''' of catching exceptions.
''' </summary>
Public Class Operaciones_SQL


#Region "Funciones Genericas SQL"

    '--------------------------------------Inicio TraeDataSetSQL-------------------------------------------
    '
    'Descripción: Función que devuelve un objeto DataSet con los datos del Query Enviado
    'Parámetros:  strSQL - String - Con el Query a ejecutar.
    '             strCadenaConexion - String - Con los datos de Conexion a la BD.
    'Retorna:     Objeto DataSet
    '
    '--------------------------------------------------------------------------------------
    Public Function TraeDataSetSQL(ByVal strSQL As String, ByVal strCadenaConexion As String) As DataSet

        'Declaracion de Variables
        Dim mSQLCmd As New SqlCommand
        Dim mDS As New DataSet
        Dim cnBD As SqlConnection
        Dim mDataAdapter As SqlDataAdapter
        Dim oValidaciones As New Validaciones

        'Abriendo Conexion
        cnBD = AbrirConexionSql(strCadenaConexion)

        ' The connection is created before the Try, so an exception from the SqlConnection
        ' constructor, such as a malformed connection string, reaches the caller instead of an
        ' error DataSet.
        Try

            'Ejecutando Query
            mSQLCmd = New SqlCommand(strSQL, cnBD)

            'Creando DataAdapterReader de Acceso a Datos
            mDataAdapter = New SqlDataAdapter(mSQLCmd)                      'Creando Instancia al SqlDataAdapter con el Objeto SQLCMD
            ' Fill opens the connection itself if the earlier Open failed, so a connection error
            ' is raised here and caught below.
            mDataAdapter.Fill(mDS)                                          'Llenando DataSet con la Información Traida de la BD

            cnBD.Close()
            mDS = oValidaciones.VerificaExistenciaCampoError(mDS)
            'Retornado  dataset
            Return mDS

        Catch ex As Exception
            ' On any failure the connection is closed and the caller gets an error DataSet with
            ' code "0" and the exception message.
            cnBD.Close()
            Return (oValidaciones.CreaDataSetError("0", ex.Message))
        End Try

    End Function
    '--------------------------------------Fin TraeDataSetSQL----------------------------------------------






    '--------------------------------------Inicio EjecutaQuery---------------------------------------------
    '
    'Descripción: Función que ejecuta el Query Enviado y devuelve un objeto DataSet con su resultado
    'Parámetros:  strSQL - String - Con el Query a ejecutar.
    '             strCadenaConexion - String - Con los datos de Conexion a la BD.
    'Retorna:     Objeto DataSet
    '
    '--------------------------------------------------------------------------------------
    Public Function EjecutaQuerySQL(ByVal strSQL As String, ByVal strCadenaConexion As String) As DataSet

        'Declaracion de Variables
        Dim cnBD As New SqlConnection
        Dim mSQLCmd As New SqlCommand
        Dim mResultado As Integer
        Dim mDS As New DataSet
        Dim oValidaciones As New Validaciones

        'Inicializando Valor de Respuesta
        mResultado = 0

        Try

            'Abriendo Conexion a la BD
            cnBD = AbrirConexionSql(strCadenaConexion)

            'Ejecutando Query
            mSQLCmd = New SqlCommand(strSQL, cnBD)

            'Obteniendo Resultado del Query
            mResultado = Convert.ToInt32(mSQLCmd.ExecuteScalar)

            'Cerrando Conexion a la BD
            cnBD.Close()

            ' Success is code "1" with the first column of the first row as text; a count of 5
            ' gives "5". A query with no result set gives "0", and a non-numeric value ends in the
            ' Catch.
            mDS = oValidaciones.CreaDataSetError("1", mResultado.ToString)

        Catch ex As Exception
            cnBD.Close()
            mDS = oValidaciones.CreaDataSetError("0", ex.Message)
        End Try

        'Retornando el Resultado
        Return mDS

    End Function
    '--------------------------------------Fin EjecutaQuery------------------------------------------------

#End Region

    '--------------------------------------Inicio AbrirConexionSql-----------------------------------------
    '
    'Descripción: Función que abre la conexion a la base de datos
    'Parámetros:  sCadenaConexion - String - Con los datos de Conexion a la BD (IP(Server), Nombre de BD, Usuario y Contraseña)
    'Retorna:     Objeto SqlConnection
    '
    '--------------------------------------------------------------------------------------
    Private Function AbrirConexionSql(ByVal sCadenaConexion As String) As SqlConnection

        'Definiendo el Objeto SqlConnection con los Datos de Conexion
        AbrirConexionSql = New SqlConnection(sCadenaConexion)

        ' Open errors are dropped here; a closed connection is returned and the caller's command
        ' raises the error inside its own Try.
        Try
            'Abriendo Conexion a la BD
            AbrirConexionSql.Open()
        Catch ex As Exception
        End Try

    End Function
    '--------------------------------------Fin AbrirConexionSql-------------------------------------------
End Class
