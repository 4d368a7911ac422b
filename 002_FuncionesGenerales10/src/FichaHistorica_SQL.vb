' Stores a long text as one header row plus detail rows of at most 50 characters each, through
' stored procedures, and rebuilds the text by joining those detail rows. The public
' F_IngresarFicha, F_ActualizarFicha and F_ObtenerFichaDetalle drive the private per-table
' wrappers. Each of those wrappers, except the delete, first runs a matching Validar_Datos_ check
' and returns an error value, without calling the database, when the check fails. Inserts use
' SqlCommand parameters and return the new ID or an error text as a string, so callers tell
' success from failure with IsNumeric. Reads and other writes build a text command and return a
' DataSet, or an error DataSet from CreaDataSetError. The text-command wrappers keep their last
' command in str_cadenaSQL, and every wrapper's Catch puts the exception message in str_mensaje.
Imports System.Data.SqlClient
Public Class FichaHistorica_SQL

    ''' <summary>
    ''' Overwritten by each text-command wrapper, so after several calls it shows only the most
    ''' recent command. The insert wrappers pass values as parameters and leave it unchanged.
    ''' </summary>
    Public str_cadenaSQL As String
    ''' <summary>
    ''' Set only in a Catch and never cleared on success, so it can hold the message of an earlier
    ''' call. The same text is also returned, or wrapped into an error DataSet.
    ''' </summary>
    Public str_mensaje As String

    ''' <summary>
    ''' Runs the text commands: TraeDataSetSQL for the reads and EjecutaQuerySQL for the deletes and
    ''' updates, each given the caller's connection string.
    ''' </summary>
    Public MCC_MyFunciones As New Operaciones_SQL
    ''' <summary>
    ''' Supplies CreaDataSetError, used with code "0" for every failure of a DataSet wrapper, and
    ''' VerificaExistenciaCampo, which guards the restore loop.
    ''' </summary>
    Public FG_Validaciones As New Validaciones
#Region "FICHA"
    ''' <summary>
    ''' Creates the header, then stores sTexto in 50-character pieces under it. Returns the new ID,
    ''' or the error text of the header or of the first piece that fails. A Nothing sTexto throws
    ''' at sTexto.Length.
    ''' </summary>
    Public Function F_IngresarFicha(ByVal sTexto As String, ByVal sUsuario As String, ByVal sCadena_Conexion As String) As String
        Dim contador_ini As Integer
        Dim contador_fin As Integer
        ' The header must exist first, since every piece is inserted under its ID. A user such as
        ' "123" fails validation here, and "Tipo de Dato Incorrecto" comes back before anything is
        ' written.
        Dim sID_FichaHistorica As String = F_SET_INSERT_TBL_FICHAHISTORICA(sUsuario, sCadena_Conexion)
        ' Success is told from failure only by IsNumeric: an ID like "15" goes on, while an
        ' exception message or validation text is handed back as the method's result.
        If Not IsNumeric(sID_FichaHistorica) Then Return sID_FichaHistorica
        contador_ini = 0
        contador_fin = 50
        Dim sID_Detalle As String
        ' Each pass writes the slice from contador_ini up to contador_fin. The loop stops once a
        ' full 50-character slice no longer fits, so the remainder step gets 1 to 49 characters; a
        ' 149-character text leaves 100-149.
        While contador_fin <= sTexto.Length
            sID_Detalle = F_SET_INSERT_TBL_FICHAHISTORICADET(sID_FichaHistorica, sTexto.Substring(contador_ini, contador_fin - contador_ini), sUsuario, sCadena_Conexion)
            ' Returns at the first failed piece: no later piece is tried, and the rows written
            ' before it are left as they are.
            If Not IsNumeric(sID_Detalle) Then Return sID_Detalle
            contador_ini = contador_fin
            contador_fin = contador_ini + 50
        End While
        ' Writes the remainder, 100-120 in the 120-character case. When the length is an exact
        ' multiple of 50, or sTexto is empty, there is no remainder to write.
        If contador_ini < sTexto.Length Then
            sID_Detalle = F_SET_INSERT_TBL_FICHAHISTORICADET(sID_FichaHistorica, sTexto.Substring(contador_ini, sTexto.Length - contador_ini), sUsuario, sCadena_Conexion)
            If Not IsNumeric(sID_Detalle) Then Return sID_Detalle
        End If
        Return sID_FichaHistorica
    End Function

    ''' <summary>
    ''' Replaces all detail rows of sID_Ficha with sTexto, using the same 50-character split as
    ''' F_IngresarFicha. The header row is not touched, and sID_Ficha is returned unchanged. When a
    ''' new piece fails, the old pieces are written back and that piece's error text is returned.
    ''' </summary>
    Public Function F_ActualizarFicha(ByVal sID_Ficha As String, ByVal sTexto As String, ByVal sUsuario As String, ByVal sCadena_Conexion As String) As String
        Dim contador_ini As Integer
        Dim contador_fin As Integer
        ' The old pieces must be read before the delete below, because they are the only copy
        ' F_RestaurarDetalle can write back if a new piece fails. The "T" arguments pass every
        ' check in Validar_Datos_Get_TBL_FICHAHISTORICADET.
        Dim dsAnterior As DataSet = F_GET_TBL_FICHAHISTORICADET("T", sID_Ficha, "T", "T", sCadena_Conexion)
        ' The DataSet returned by the delete is not checked, so the new pieces are written whether
        ' or not the delete reported an error.
        F_SET_DELETE_TBL_FICHAHISTORICADET(sID_Ficha, sCadena_Conexion)
        contador_ini = 0
        contador_fin = 50
        Dim sID_Detalle As String
        ' Same split as F_IngresarFicha: a 75-character text becomes pieces 0-50 and 50-75. An
        ' empty sTexto writes no pieces, so the ficha is left with no detail rows and sID_Ficha is
        ' still returned.
        While contador_fin <= sTexto.Length
            sID_Detalle = F_SET_INSERT_TBL_FICHAHISTORICADET(sID_Ficha, sTexto.Substring(contador_ini, contador_fin - contador_ini), sUsuario, sCadena_Conexion)
            ' Rollback is done by hand through F_RestaurarDetalle rather than a database
            ' transaction, and each insert runs on its own connection.
            If Not IsNumeric(sID_Detalle) Then Return F_RestaurarDetalle(sID_Ficha, dsAnterior, sID_Detalle, sCadena_Conexion)
            contador_ini = contador_fin
            contador_fin = contador_ini + 50
        End While
        If contador_ini < sTexto.Length Then
            sID_Detalle = F_SET_INSERT_TBL_FICHAHISTORICADET(sID_Ficha, sTexto.Substring(contador_ini, sTexto.Length - contador_ini), sUsuario, sCadena_Conexion)
            If Not IsNumeric(sID_Detalle) Then Return F_RestaurarDetalle(sID_Ficha, dsAnterior, sID_Detalle, sCadena_Conexion)
        End If
        Return sID_Ficha
    End Function

    ''' <summary>
    ''' After a failed update: deletes the pieces written so far, writes the old detail rows back
    ''' with their own users, and returns the failure text.
    ''' </summary>
    Private Function F_RestaurarDetalle(ByVal sID_Ficha As String, ByVal dsAnterior As DataSet, ByVal sFallo As String, ByVal sCadena_Conexion As String) As String
        ' Clears the new pieces inserted before the failure, so the restored rows are not mixed
        ' with them.
        F_SET_DELETE_TBL_FICHAHISTORICADET(sID_Ficha, sCadena_Conexion)
        ' The restore loop runs only when this check on table 0 and the DETALLE column passes.
        ' When it does not, no old row is written back.
        If FG_Validaciones.VerificaExistenciaCampo(dsAnterior, 0, "DETALLE") Then
            For Each fila As DataRow In dsAnterior.Tables(0).Rows
                ' Rows are written back one by one, in the order the earlier read returned them,
                ' each under its stored user. The results of these inserts are not checked.
                F_SET_INSERT_TBL_FICHAHISTORICADET(sID_Ficha, fila("DETALLE"), fila("USUARIOREGISTRO"), sCadena_Conexion)
            Next
        End If
        Return sFallo
    End Function

    ''' <summary>
    ''' Rebuilds the text by reading every detail row of sID_Ficha and joining the DETALLE values in
    ''' the order the read returns them. This reverses the split in F_IngresarFicha, and a ficha
    ''' with no rows gives "".
    ''' </summary>
    Public Function F_ObtenerFichaDetalle(ByVal sID_Ficha As String, ByVal sCadena_Conexion As String) As String
        Dim dsFicha As New DataSet
        dsFicha = F_GET_TBL_FICHAHISTORICADET("T", sID_Ficha, "T", "T", sCadena_Conexion)
        Dim contador As Integer = 0
        Dim sResultado As String = ""
        ' Each step appends one piece to sResultado, so a text stored in 3 pieces of 50, 50 and 20
        ' characters comes back as 120 characters.
        While contador < dsFicha.Tables(0).Rows.Count
            ' Each piece is joined as stored, so a space at a 50-character boundary stays.
            sResultado = sResultado & dsFicha.Tables(0).Rows(contador).Item("DETALLE")
            contador = contador + 1
        End While
        Return sResultado
    End Function
#End Region
#Region "SP FICHAHISTORICA"

    Private Function F_GET_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pSTATUS As String, ByVal sCadena_Conexion As String) As DataSet
        If Validar_Datos_Get_TBL_FICHAHISTORICA(pID_FICHAHISTORICA, pSTATUS) = True Then
            Try
                ' Single quotes in each value are doubled so they stay inside the SQL literal. An
                ' ID of "5" with status "1" gives SP_GET_TBL_FICHAHISTORICA '5', '1'.
                str_cadenaSQL = "SP_GET_TBL_FICHAHISTORICA '" & Replace(pID_FICHAHISTORICA, "'", "''") & "', '" & Replace(pSTATUS, "'", "''") & "'"
                Return MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, sCadena_Conexion)
            Catch ex As Exception
                str_mensaje = ex.Message
                ' A failure comes back as an error DataSet with code "0" rather than as an
                ' exception, so callers must inspect the returned DataSet.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function

    Private Function F_SET_INSERT_TBL_FICHAHISTORICA(ByVal pUSUARIOREGISTRO As String, ByVal sCadena_Conexion As String) As String
        ' Declared with New so myCnn2 is never Nothing in the Catch. If the constructor below
        ' throws on a bad connection string, Close runs on this unopened instance, which does
        ' nothing.
        Dim myCnn2 As New SqlConnection
        Dim myCmm2 As New SqlCommand
        Dim myPrm2 As New SqlParameter
        If Validar_Datos_Insert_TBL_FICHAHISTORICA(pUSUARIOREGISTRO) = True Then
            Try
                myCnn2 = New SqlConnection(sCadena_Conexion)
                myCmm2 = New SqlCommand("SP_SET_INSERT_TBL_FICHAHISTORICA ", myCnn2)
                myCmm2.CommandType = CommandType.StoredProcedure
                myPrm2 = New SqlParameter("@PIN_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                myPrm2.Direction = ParameterDirection.Input
                myPrm2.Value = pUSUARIOREGISTRO
                myCmm2.Parameters.Add(myPrm2)
                myPrm2 = New SqlParameter("@POU_ID_FICHAHISTORICA", SqlDbType.Decimal, 100)
                myPrm2.Direction = ParameterDirection.Output
                myCmm2.Parameters.Add(myPrm2)
                ' The connection is open only for ExecuteNonQuery. The output value stays readable
                ' on the command after Close.
                myCnn2.Open()
                myCmm2.ExecuteNonQuery()
                myCnn2.Close()
                ' A decimal ID such as 15 becomes "15". A DBNull output becomes "", which
                ' F_IngresarFicha treats as a failure because it is not numeric.
                Return Convert.ToString(myCmm2.Parameters("@POU_ID_FICHAHISTORICA").Value)
            Catch ex As Exception
                myCnn2.Close()
                str_mensaje = ex.Message
                Return str_mensaje
            End Try
        Else
            Return "Tipo de Dato Incorrecto"
        End If
    End Function

    ''' <summary>
    ''' Updates the header's user and status by text command. The ID and status must be numeric or
    ''' "T", and the user must be non-numeric.
    ''' </summary>
    Private Function F_SET_UPDATE_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String, ByVal sCadena_Conexion As String) As DataSet
        If Validar_Datos_Update_TBL_FICHAHISTORICA(pID_FICHAHISTORICA, pUSUARIOREGISTRO, pSTATUS) = True Then
            Try
                str_cadenaSQL = "SP_SET_UPDATE_TBL_FICHAHISTORICA '" & Replace(pID_FICHAHISTORICA, "'", "''") & "', '" & Replace(pUSUARIOREGISTRO, "'", "''") & "', '" & Replace(pSTATUS, "'", "''") & "'"
                Return MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, sCadena_Conexion)
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function

    ''' <summary>
    ''' Same shape as F_SET_UPDATE_TBL_FICHAHISTORICA but calls the _STS procedure. The trailing
    ''' space after the last literal does not change the call.
    ''' </summary>
    Private Function F_SET_UPDATE_STS_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String, ByVal sCadena_Conexion As String) As DataSet
        If Validar_Datos_Update_Sts_TBL_FICHAHISTORICA(pID_FICHAHISTORICA, pUSUARIOREGISTRO, pSTATUS) = True Then
            Try
                str_cadenaSQL = "SP_SET_UPDATE_TBL_FICHAHISTORICA_STS '" & Replace(pID_FICHAHISTORICA, "'", "''") & "', '" & Replace(pUSUARIOREGISTRO, "'", "''") & "', '" & Replace(pSTATUS, "'", "''") & "' "
                Return MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, sCadena_Conexion)
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function
#End Region

#Region "VALIDACIONES DE DATOS SP FICHAHISTORICA"

    ''' <summary>
    ''' Both values must be non-empty, and each must be numeric after Trim or exactly "T". The "T"
    ''' test is not trimmed, so " T" fails while " 7" passes. "  " passes the first check but fails
    ''' the second.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pSTATUS As String) As Boolean
        If (pID_FICHAHISTORICA <> "") And (pSTATUS <> "") Then
            If ((IsNumeric(Trim(pID_FICHAHISTORICA)) = True) Or (pID_FICHAHISTORICA = "T")) And ((IsNumeric(Trim(pSTATUS)) = True) Or (pSTATUS = "T")) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Accepts any non-empty user that is not numeric after Trim: "ADMIN" passes, while "123" and
    ''' "" fail. The "T" test adds nothing, since "T" is already non-numeric.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_FICHAHISTORICA(ByVal pUSUARIOREGISTRO As String) As Boolean
        If (pUSUARIOREGISTRO <> "") Then
            If (IsNumeric(Trim(pUSUARIOREGISTRO)) = False) Or (pUSUARIOREGISTRO = "T") Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The ID and status follow the Get rule and the user follows the Insert rule, and all three
    ''' must be non-empty. Because And does not short-circuit, every IsNumeric call runs even after
    ''' one has failed.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String) As Boolean
        If (pID_FICHAHISTORICA <> "") And (pUSUARIOREGISTRO <> "") And (pSTATUS <> "") Then
            If ((IsNumeric(Trim(pID_FICHAHISTORICA)) = True) Or (pID_FICHAHISTORICA = "T")) And ((IsNumeric(Trim(pUSUARIOREGISTRO)) = False) Or (pUSUARIOREGISTRO = "T")) And ((IsNumeric(Trim(pSTATUS)) = True) Or (pSTATUS = "T")) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Applies the same rules as Validar_Datos_Update_TBL_FICHAHISTORICA to the status-only update.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String) As Boolean
        If (pID_FICHAHISTORICA <> "") And (pUSUARIOREGISTRO <> "") And (pSTATUS <> "") Then
            If ((IsNumeric(Trim(pID_FICHAHISTORICA)) = True) Or (pID_FICHAHISTORICA = "T")) And ((IsNumeric(Trim(pUSUARIOREGISTRO)) = False) Or (pUSUARIOREGISTRO = "T")) And ((IsNumeric(Trim(pSTATUS)) = True) Or (pSTATUS = "T")) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

#End Region

#Region "SP FICHAHISTORICADET"
    ''' <summary>
    ''' Deletes the detail rows of one header by text command. There is no Validar_Datos_ check, so
    ''' doubling single quotes is the only treatment the ID gets.
    ''' </summary>
    Private Function F_SET_DELETE_TBL_FICHAHISTORICADET(ByVal pIDX_FICHAHISTORICAH As String, ByVal sCadena_Conexion As String) As DataSet
        Try
            str_cadenaSQL = "SP_SET_DELETE_TBL_FICHAHISTORICADET '" & Replace(pIDX_FICHAHISTORICAH, "'", "''") & "'"
            Return MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, sCadena_Conexion)
        Catch ex As Exception
            str_mensaje = ex.Message
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
        End Try
    End Function

    ''' <summary>
    ''' Reads detail rows. Each filter must pass Validar_Datos_Get_TBL_FICHAHISTORICADET, and "T"
    ''' passes for every one.
    ''' </summary>
    Private Function F_GET_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICADET As String, ByVal pID_FICHAHISTORICA As String, ByVal pDETALLE As String, ByVal pSTATUS As String, ByVal sCadena_Conexion As String) As DataSet
        If Validar_Datos_Get_TBL_FICHAHISTORICADET(pID_FICHAHISTORICADET, pID_FICHAHISTORICA, pDETALLE, pSTATUS) = True Then
            Try
                str_cadenaSQL = "SP_GET_TBL_FICHAHISTORICADET '" & Replace(pID_FICHAHISTORICADET, "'", "''") & "', '" & Replace(pID_FICHAHISTORICA, "'", "''") & "', '" & Replace(pDETALLE, "'", "''") & "', '" & Replace(pSTATUS, "'", "''") & "'"
                Return MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, sCadena_Conexion)
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function

    ''' <summary>
    ''' Inserts one piece under a header and returns the new detail ID as a string, or an error
    ''' text, using the same open, execute and close pattern as the header insert.
    ''' </summary>
    Private Function F_SET_INSERT_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICA As String, ByVal pDETALLE As String, ByVal pUSUARIOREGISTRO As String, ByVal sCadena_Conexion As String) As String
        Dim myCnn2 As New SqlConnection
        Dim myCmm2 As New SqlCommand
        Dim myPrm2 As New SqlParameter
        If Validar_Datos_Insert_TBL_FICHAHISTORICADET(pID_FICHAHISTORICA, pDETALLE, pUSUARIOREGISTRO) = True Then
            Try
                myCnn2 = New SqlConnection(sCadena_Conexion)
                myCmm2 = New SqlCommand("SP_SET_INSERT_TBL_FICHAHISTORICADET ", myCnn2)
                myCmm2.CommandType = CommandType.StoredProcedure
                myPrm2 = New SqlParameter("@PIN_ID_FICHAHISTORICA", SqlDbType.Decimal, 100)
                myPrm2.Direction = ParameterDirection.Input
                myPrm2.Value = pID_FICHAHISTORICA
                myCmm2.Parameters.Add(myPrm2)
                ' Pieces from the split have at most 50 characters, which is within the size of
                ' 100 set for @PIN_DETALLE.
                myPrm2 = New SqlParameter("@PIN_DETALLE", SqlDbType.NVarChar, 100)
                myPrm2.Direction = ParameterDirection.Input
                myPrm2.Value = pDETALLE
                myCmm2.Parameters.Add(myPrm2)
                myPrm2 = New SqlParameter("@PIN_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                myPrm2.Direction = ParameterDirection.Input
                myPrm2.Value = pUSUARIOREGISTRO
                myCmm2.Parameters.Add(myPrm2)
                myPrm2 = New SqlParameter("@POU_ID_FICHAHISTORICADET", SqlDbType.Decimal, 100)
                myPrm2.Direction = ParameterDirection.Output
                myCmm2.Parameters.Add(myPrm2)
                myCnn2.Open()
                myCmm2.ExecuteNonQuery()
                myCnn2.Close()
                Return Convert.ToString(myCmm2.Parameters("@POU_ID_FICHAHISTORICADET").Value)
            Catch ex As Exception
                ' Closing here keeps a failed call from leaving the connection open. The message
                ' is returned rather than thrown, and callers tell it apart from an ID with
                ' IsNumeric.
                myCnn2.Close()
                str_mensaje = ex.Message
                Return str_mensaje
            End Try
        Else
            Return "Tipo de Dato Incorrecto"
        End If
    End Function

    ''' <summary>
    ''' Updates one detail row. All five values are checked by
    ''' Validar_Datos_Update_TBL_FICHAHISTORICADET and quoted by doubling single quotes.
    ''' </summary>
    Private Function F_SET_UPDATE_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICADET As String, ByVal pID_FICHAHISTORICA As String, ByVal pDETALLE As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String, ByVal sCadena_Conexion As String) As DataSet
        If Validar_Datos_Update_TBL_FICHAHISTORICADET(pID_FICHAHISTORICADET, pID_FICHAHISTORICA, pDETALLE, pUSUARIOREGISTRO, pSTATUS) = True Then
            Try
                str_cadenaSQL = "SP_SET_UPDATE_TBL_FICHAHISTORICADET '" & Replace(pID_FICHAHISTORICADET, "'", "''") & "', '" & Replace(pID_FICHAHISTORICA, "'", "''") & "', '" & Replace(pDETALLE, "'", "''") & "', '" & Replace(pUSUARIOREGISTRO, "'", "''") & "', '" & Replace(pSTATUS, "'", "''") & "'"
                Return MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, sCadena_Conexion)
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function

    ''' <summary>
    ''' Status-only update of one detail row through the _STS procedure, with the same quoting and
    ''' error DataSet as the other updates.
    ''' </summary>
    Private Function F_SET_UPDATE_STS_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICADET As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String, ByVal sCadena_Conexion As String) As DataSet
        If Validar_Datos_Update_Sts_TBL_FICHAHISTORICADET(pID_FICHAHISTORICADET, pUSUARIOREGISTRO, pSTATUS) = True Then
            Try
                str_cadenaSQL = "SP_SET_UPDATE_TBL_FICHAHISTORICADET_STS '" & Replace(pID_FICHAHISTORICADET, "'", "''") & "', '" & Replace(pUSUARIOREGISTRO, "'", "''") & "', '" & Replace(pSTATUS, "'", "''") & "' "
                Return MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, sCadena_Conexion)
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function
#End Region

#Region "VALIDACIONES DE DATOS SP FICHAHISTORICADET"

    ''' <summary>
    ''' Unlike the ID and status filters, DETALLE must be non-numeric or "T": a search text of "123"
    ''' is rejected, while "abc" or "T" passes. All four values must be non-empty.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICADET As String, ByVal pID_FICHAHISTORICA As String, ByVal pDETALLE As String, ByVal pSTATUS As String) As Boolean
        If (pID_FICHAHISTORICADET <> "") And (pID_FICHAHISTORICA <> "") And (pDETALLE <> "") And (pSTATUS <> "") Then
            If ((IsNumeric(Trim(pID_FICHAHISTORICADET)) = True) Or (pID_FICHAHISTORICADET = "T")) And ((IsNumeric(Trim(pID_FICHAHISTORICA)) = True) Or (pID_FICHAHISTORICA = "T")) And ((IsNumeric(Trim(pDETALLE)) = False) Or (pDETALLE = "T")) And ((IsNumeric(Trim(pSTATUS)) = True) Or (pSTATUS = "T")) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Function Validar_Datos_Insert_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICA As String, ByVal pDETALLE As String, ByVal pUSUARIOREGISTRO As String) As Boolean
        ' Every piece from the 50-character split has at least one character, so the pieces
        ' written by F_IngresarFicha and F_ActualizarFicha always pass the non-empty check on
        ' pDETALLE.
        If (pID_FICHAHISTORICA <> "") And (pDETALLE <> "") And (pUSUARIOREGISTRO <> "") Then
            ' A piece is any non-empty text, digits included: it is part of the stored text.
            If ((IsNumeric(Trim(pID_FICHAHISTORICA)) = True) Or (pID_FICHAHISTORICA = "T")) And ((IsNumeric(Trim(pUSUARIOREGISTRO)) = False) Or (pUSUARIOREGISTRO = "T")) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Combines the detail rules: IDs and status must be numeric or "T", and the user must be
    ''' non-numeric or "T". All five values must be non-empty.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICADET As String, ByVal pID_FICHAHISTORICA As String, ByVal pDETALLE As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String) As Boolean
        If (pID_FICHAHISTORICADET <> "") And (pID_FICHAHISTORICA <> "") And (pDETALLE <> "") And (pUSUARIOREGISTRO <> "") And (pSTATUS <> "") Then
            If ((IsNumeric(Trim(pID_FICHAHISTORICADET)) = True) Or (pID_FICHAHISTORICADET = "T")) And ((IsNumeric(Trim(pID_FICHAHISTORICA)) = True) Or (pID_FICHAHISTORICA = "T")) And ((IsNumeric(Trim(pUSUARIOREGISTRO)) = False) Or (pUSUARIOREGISTRO = "T")) And ((IsNumeric(Trim(pSTATUS)) = True) Or (pSTATUS = "T")) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Status-only variant: the detail ID and status must be numeric or "T", the user must be
    ''' non-numeric, and none of the three may be empty.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICADET As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String) As Boolean
        If (pID_FICHAHISTORICADET <> "") And (pUSUARIOREGISTRO <> "") And (pSTATUS <> "") Then
            If ((IsNumeric(Trim(pID_FICHAHISTORICADET)) = True) Or (pID_FICHAHISTORICADET = "T")) And ((IsNumeric(Trim(pUSUARIOREGISTRO)) = False) Or (pUSUARIOREGISTRO = "T")) And ((IsNumeric(Trim(pSTATUS)) = True) Or (pSTATUS = "T")) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

#End Region

End Class
