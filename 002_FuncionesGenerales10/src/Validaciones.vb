''' <summary>
''' Checks on DataSets and the DataSet that the SQL classes return in place of query rows when a
''' call fails (code "0") or when a statement answers a single value (code "1").
''' </summary>
Public Class Validaciones

    ''' <summary>
    ''' True when the table, given by its Integer position or its String name, exists and has rows.
    ''' </summary>
    Public Function ExisteInfoEnDATASET(ByVal ds As DataSet, ByVal oTabla As Object) As Boolean
        Dim dt As DataTable = ObtenerTabla(ds, oTabla)
        Return dt IsNot Nothing AndAlso dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' True when the table, given by position or name, has a column named sCampo.
    ''' </summary>
    Public Function VerificaExistenciaCampo(ByVal ds As DataSet, ByVal oTabla As Object, ByVal sCampo As String) As Boolean
        Dim dt As DataTable = ObtenerTabla(ds, oTabla)
        Return dt IsNot Nothing AndAlso dt.Columns.Contains(sCampo)
    End Function

    ''' <summary>
    ''' One table "ERROR" with one row: CODIGO ("0" failure, "1" success) and MENSAJE.
    ''' </summary>
    Public Function CreaDataSetError(ByVal sCodigo As String, ByVal sMensaje As String) As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("ERROR")
        dt.Columns.Add("CODIGO", GetType(String))
        dt.Columns.Add("MENSAJE", GetType(String))
        dt.Rows.Add(sCodigo, sMensaje)
        Return ds
    End Function

    ''' <summary>
    ''' A result whose first table carries an ERROR column (a procedure that reports its own
    ''' failure) comes back as the error DataSet with that text; any other result is returned as it is.
    ''' </summary>
    Public Function VerificaExistenciaCampoError(ByVal ds As DataSet) As DataSet
        If VerificaExistenciaCampo(ds, 0, "ERROR") AndAlso ExisteInfoEnDATASET(ds, 0) Then
            Return CreaDataSetError("0", Convert.ToString(ds.Tables(0).Rows(0).Item("ERROR")))
        End If
        Return ds
    End Function

    Private Function ObtenerTabla(ByVal ds As DataSet, ByVal oTabla As Object) As DataTable
        If ds Is Nothing Then Return Nothing
        If TypeOf oTabla Is String Then
            If ds.Tables.Contains(oTabla) Then Return ds.Tables(CStr(oTabla))
            Return Nothing
        End If
        Dim iTabla As Integer = CInt(oTabla)
        If iTabla >= 0 AndAlso iTabla < ds.Tables.Count Then Return ds.Tables(iTabla)
        Return Nothing
    End Function

End Class
