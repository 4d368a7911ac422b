' Runs SQL text against an OLE DB source named by a connection string: one method executes a
' statement that returns no rows, the other returns query rows in a DataSet, each with its own
' connection.
Option Explicit On
Imports System.Data.OleDb
''' <summary>
''' Neither method catches errors; connection and query exceptions reach the caller, with the
''' connection closed.
''' </summary>
Public Class Operaciones_AS400


    '---------------------------------------------------------------------------------------------------
    Public Sub QueryActualizacion(ByVal Query As String, ByVal pSConexion As String)
        Dim ds As New DataSet
        Dim cn As New OleDbConnection(pSConexion)
        Dim strSql As String = Query
        ' If Open fails, the exception leaves here before the Try, when no connection is open to
        ' close.
        cn.Open()
        Dim cmd As New OleDbCommand(strSql, cn)
        Try
            cmd.ExecuteNonQuery()
        Finally
            cn.Close()
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------
    Public Function QuerySeleccion(ByVal dm_str_SqlQuery As String, ByVal pSConexion As String) As DataSet
        'Crear Adaptador de Datos
        Dim oDaDatos As New OleDbDataAdapter
        Dim oCn As OleDbConnection
        Dim oDs As New DataSet("MiDataSet")
        oCn = New OleDbConnection(pSConexion)
        oDaDatos = New OleDbDataAdapter(dm_str_SqlQuery, oCn)
        ' Fill opens the closed connection and closes it again, filling a table named "DataSet".
        oDaDatos.Fill(oDs, "DataSet")
        Return oDs
    End Function


End Class
