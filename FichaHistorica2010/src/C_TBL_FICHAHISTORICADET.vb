Imports System.Data.SqlClient
''' <summary>
''' Data access for the detail rows of a historical record: pieces of at most 50 characters that,
''' joined in the order they were stored, give back the record's text. The procedures are called
''' with typed parameters. Failures come back as a value: an error DataSet built by
''' CreaDataSetError, or plain message text for insert.
''' </summary>
Public Class C_TBL_FICHAHISTORICADET

    ''' <summary>
    ''' Removes every detail row of a record. Like the other delete methods it validates nothing.
    ''' </summary>
    Public Function F_SET_DELETE_TBL_FICHAHISTORICADET(pID_FICHAHISTORICA As String, pDataBase As String) As DataSet
        Try
            Return F_EjecutaProcedimiento("SP_SET_DELETE_TBL_FICHAHISTORICADET", pDataBase, "@PIN_ID_FICHAHISTORICA", pID_FICHAHISTORICA)
        Catch ex As Exception
            str_mensaje = ex.Message
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
        End Try
    End Function

    ''' <summary>
    ''' Lists detail rows in the order they were stored. Any argument may be "T" to skip its filter.
    ''' </summary>
    Public Function F_GET_TBL_FICHAHISTORICADET(pID_FICHAHISTORICADET As String, pID_FICHAHISTORICA As String, pDETALLE As String, pSTATUS As String, pDataBase As String) As DataSet
        Return F_Consulta("SP_GET_TBL_FICHAHISTORICADET", pID_FICHAHISTORICADET, pID_FICHAHISTORICA, pDETALLE, pSTATUS, pDataBase)
    End Function

    ''' <summary>
    ''' Same filters as F_GET_TBL_FICHAHISTORICADET, through the auxiliary procedure that the
    ''' record's raw text is read with.
    ''' </summary>
    Public Function F_GET_TBL_FICHAHISTORICADET_AUXILIAR(pID_FICHAHISTORICADET As String, pID_FICHAHISTORICA As String, pDETALLE As String, pSTATUS As String, pDataBase As String) As DataSet
        Return F_Consulta("SP_GET_TBL_FICHAHISTORICADET_AUXILIAR", pID_FICHAHISTORICADET, pID_FICHAHISTORICA, pDETALLE, pSTATUS, pDataBase)
    End Function

    ''' <summary>
    ''' Returns the new id read from the output parameter, or the validation messages, or an
    ''' exception message. Only the id is numeric.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_FICHAHISTORICADET(pID_FICHAHISTORICA As String, pDETALLE As String, pUSUARIOREGISTRO As String, pDataBase As String) As String
        Dim str_Validacion As String = Validar_Datos_Insert_TBL_FICHAHISTORICADET(pID_FICHAHISTORICA, pDETALLE, pUSUARIOREGISTRO)
        If str_Validacion = "" Then
            Try
                Using cn_Conexion As New SqlConnection(New MyClsConnection10.C_Conexiones().C_strConexionSQL(pDataBase))
                    Dim cmd_Comando As New SqlCommand("SP_SET_INSERT_TBL_FICHAHISTORICADET", cn_Conexion)
                    cmd_Comando.CommandType = CommandType.StoredProcedure
                    cmd_Comando.Parameters.Add("@PIN_ID_FICHAHISTORICA", SqlDbType.Decimal).Value = pID_FICHAHISTORICA
                    cmd_Comando.Parameters.Add("@PIN_DETALLE", SqlDbType.NVarChar, 50).Value = pDETALLE
                    cmd_Comando.Parameters.Add("@PIN_USUARIOREGISTRO", SqlDbType.NVarChar, 100).Value = pUSUARIOREGISTRO
                    cmd_Comando.Parameters.Add("@POU_ID_FICHAHISTORICADET", SqlDbType.Decimal).Direction = ParameterDirection.Output
                    cn_Conexion.Open()
                    cmd_Comando.ExecuteNonQuery()
                    Return Convert.ToString(cmd_Comando.Parameters("@POU_ID_FICHAHISTORICADET").Value)
                End Using
            Catch ex As Exception
                str_mensaje = ex.Message
                Return str_mensaje
            End Try
        Else
            Return str_Validacion
        End If
    End Function

    Private Function F_Consulta(str_Procedimiento As String, pID_FICHAHISTORICADET As String, pID_FICHAHISTORICA As String, pDETALLE As String, pSTATUS As String, pDataBase As String) As DataSet
        Dim str_Validacion As String = Validar_Datos_Get_TBL_FICHAHISTORICADET(pID_FICHAHISTORICADET, pID_FICHAHISTORICA, pDETALLE, pSTATUS)
        If str_Validacion = "" Then
            Try
                Return F_EjecutaProcedimiento(str_Procedimiento, pDataBase, "@PIN_ID_FICHAHISTORICADET", pID_FICHAHISTORICADET,
                                              "@PIN_ID_FICHAHISTORICA", pID_FICHAHISTORICA, "@PIN_DETALLE", pDETALLE, "@PIN_STATUS", pSTATUS)
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function

    ''' <summary>
    ''' Runs a procedure with NVarChar input parameters given as name, value pairs and returns the
    ''' rows it gives back.
    ''' </summary>
    Private Function F_EjecutaProcedimiento(str_Procedimiento As String, pDataBase As String, ParamArray arr_Parametros() As String) As DataSet
        Dim ds_Resultado As New DataSet
        Using cn_Conexion As New SqlConnection(New MyClsConnection10.C_Conexiones().C_strConexionSQL(pDataBase))
            Dim cmd_Comando As New SqlCommand(str_Procedimiento, cn_Conexion)
            cmd_Comando.CommandType = CommandType.StoredProcedure
            For i As Integer = 0 To arr_Parametros.Length - 1 Step 2
                cmd_Comando.Parameters.Add(arr_Parametros(i), SqlDbType.NVarChar, 100).Value = arr_Parametros(i + 1)
            Next
            Using da_Adaptador As New SqlDataAdapter(cmd_Comando)
                da_Adaptador.Fill(ds_Resultado)
            End Using
        End Using
        Return ds_Resultado
    End Function

    ''' <summary>
    ''' Each id must be a positive whole number or "T"; every failed rule adds a "&lt;br&gt;"-ended
    ''' message.
    ''' </summary>
    Private Function Validar_Id(pValor As String, str_Campo As String) As String
        Dim str_mensaje As String = ""
        If pValor <> "T" Then
            If pValor = "" Or pValor = " " Then str_mensaje &= "El campo: " & str_Campo & ", no acepta valor blanco o espacio. <br>"
            If Not IsNumeric(pValor) Then str_mensaje &= "El campo: " & str_Campo & ", solo se aceptan valores númericos. <br>"
            If pValor = "0" Then str_mensaje &= "El campo: " & str_Campo & ", no acepta valor CERO (0). <br>"
            If Val(pValor) < 0 Then str_mensaje &= "El campo: " & str_Campo & ", no se aceptan valores negativos. <br>"
            If pValor.IndexOf(".", 0) >= 0 Then str_mensaje &= "El campo: " & str_Campo & ", no se aceptan valores decimales. <br>"
        End If
        Return str_mensaje
    End Function

    Private Function Validar_Datos_Get_TBL_FICHAHISTORICADET(pID_FICHAHISTORICADET As String, pID_FICHAHISTORICA As String, pDETALLE As String, pSTATUS As String) As String
        Dim str_mensaje As String = Validar_Id(pID_FICHAHISTORICADET, "pID_FICHAHISTORICADET") & Validar_Id(pID_FICHAHISTORICA, "pID_FICHAHISTORICA") & Validar_Id(pSTATUS, "pSTATUS")
        If pDETALLE <> "T" And Len(pDETALLE) > 50 Then str_mensaje &= "El campo: pDETALLE, supera la longitud permitida. Longitud Permitida: 50.<br>"
        Return str_mensaje
    End Function

    ''' <summary>
    ''' A piece may be blank or numeric: it is whatever part of the text the split produced.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_FICHAHISTORICADET(pID_FICHAHISTORICA As String, pDETALLE As String, pUSUARIOREGISTRO As String) As String
        Dim str_mensaje As String = Validar_Id(pID_FICHAHISTORICA, "pID_FICHAHISTORICA")
        If Len(pDETALLE) > 50 Then str_mensaje &= "El campo: pDETALLE, supera la longitud permitida. Longitud Permitida: 50.<br>"
        If pUSUARIOREGISTRO = "" Or pUSUARIOREGISTRO = " " Then str_mensaje &= "El campo: pUSUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
        If Len(pUSUARIOREGISTRO) > 100 Then str_mensaje &= "El campo: pUSUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 100.<br>"
        Return str_mensaje
    End Function

End Class
