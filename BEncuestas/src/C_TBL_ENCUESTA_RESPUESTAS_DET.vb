' Inserts, queries and updates survey answer detail rows, and every public method runs a matching
' private validator before touching the database. Each validator appends one "<br>"-terminated
' message per failed rule, and any argument equal to "T" skips every rule for that argument, so an
' empty result is the only way through. The insert builds a stored-procedure command with typed
' SqlParameters and returns the output id or a message as a String. The query and the two updates
' concatenate quoted command text and pass it, with the database name, to MCC_MyFunciones; they
' return its DataSet or an error DataSet built by FG_Validaciones.CreaDataSetError with "0". Every
' public method takes the database name as its last argument, and no field holds a connection
' between calls.
Imports System.Data.SqlClient

''' <summary>
''' Instances hold no connection; the two string fields are scratch values that each public call
''' overwrites.
''' </summary>
Public Class C_TBL_ENCUESTA_RESPUESTAS_DET
    ''' <summary>
    ''' Holds the last caught exception message. It is set in each Catch just before being returned
    ''' or wrapped, and it is not cleared on success.
    ''' </summary>
    Dim str_mensaje As String
    ''' <summary>
    ''' Holds the command text built by the get method and both update methods; the insert does not
    ''' use it.
    ''' </summary>
    Dim str_cadenaSQL As String

    ''' <summary>
    ''' Used only to wrap validation or exception messages into the DataSet that the get and update
    ''' methods return on failure.
    ''' </summary>
    Dim FG_Validaciones As New FuncionesGenerales10.Validaciones
    ''' <summary>
    ''' Runs the concatenated command text against the named database: TraeDataSetSQL for the query
    ''' and EjecutaQuerySQL for both updates.
    ''' </summary>
    Dim MCC_MyFunciones As New MyClsConnection10.C_Funciones_SQL

    ''' <summary>
    ''' Returns one String that can carry three things: the new detail id read from the output
    ''' parameter, the concatenated validation messages, or an exception message. Callers tell them
    ''' apart by content; for example, validation text ends in "&lt;br&gt;".
    ''' </summary>
    Public Function F_SET_INSERT_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS As String, _
                                          pID_ENCUESTA_PREGUNTAS As String, _
                                          pTERD_RESPUESTA As String, _
                                          pTERD_USUARIOREGISTRO As String, _
                                          str_NombreDataBase As String) As String
        Dim ds_Resultado As New DataSet
        Dim str_Validacion As String
        ' Created per call; its C_strConexionSQL turns the database name into the connection
        ' string used for this insert.
        Dim MCC_Conexiones As New MyClsConnection10.C_Conexiones

        Dim str_ConexionSQL As String
        ' Created here as well as inside the Try, so the Finally can call Close even when the
        ' connection-string lookup throws before the real connection exists.
        Dim conexionSQL As New SqlConnection
        Dim comandoSQL As New SqlCommand
        ' Reused for every parameter. Each New replaces the variable's object only after the
        ' previous one has been added to comandoSQL.Parameters, which keeps its own reference.
        Dim parametroSQL As New SqlParameter

        'validar datos
        str_Validacion = Validar_Datos_Insert_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS, _
                                          pID_ENCUESTA_PREGUNTAS, _
                                          pTERD_RESPUESTA, _
                                          pTERD_USUARIOREGISTRO)

        ' Any message, even a single one, skips the database entirely and is returned unchanged by
        ' the Else branch.
        If str_Validacion = "" Then

            'Abre conexion a la DB
            Try
                ' The connection string is resolved fresh on each call from the database name, so
                ' different databases can be targeted per call.
                str_ConexionSQL = MCC_Conexiones.C_strConexionSQL(str_NombreDataBase)
                conexionSQL = New SqlConnection(str_ConexionSQL)
                ' Only the procedure name is given here. With CommandType.StoredProcedure the
                ' values travel as parameters, not as text, so this path has no quote doubling,
                ' unlike the other three methods.
                comandoSQL = New SqlCommand("SP_SET_INSERT_TBL_ENCUESTA_RESPUESTAS_DET ", conexionSQL)
                comandoSQL.CommandType = CommandType.StoredProcedure

                'Parametro de entrada
                parametroSQL = New SqlParameter("@PIN_ID_ENCUESTA_RESPUESTAS", SqlDbType.Decimal, 100)
                parametroSQL.Direction = ParameterDirection.Input
                ' A string is assigned to a Decimal parameter and converted when the command
                ' executes, so "42" becomes 42. A value of "T", which skipped validation, is sent
                ' as-is, and any conversion failure surfaces in the Catch.
                parametroSQL.Value = pID_ENCUESTA_RESPUESTAS
                comandoSQL.Parameters.Add(parametroSQL)

                parametroSQL = New SqlParameter("@PIN_ID_ENCUESTA_PREGUNTAS", SqlDbType.Decimal, 100)
                parametroSQL.Direction = ParameterDirection.Input
                parametroSQL.Value = pID_ENCUESTA_PREGUNTAS
                comandoSQL.Parameters.Add(parametroSQL)

                parametroSQL = New SqlParameter("@PIN_TERD_RESPUESTA", SqlDbType.NVarChar, 100)
                parametroSQL.Direction = ParameterDirection.Input
                ' Validation caps the answer text at 50 characters, within the declared size of
                ' 100.
                parametroSQL.Value = pTERD_RESPUESTA
                comandoSQL.Parameters.Add(parametroSQL)

                parametroSQL = New SqlParameter("@PIN_TERD_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                parametroSQL.Direction = ParameterDirection.Input
                ' Validated to at most 30 characters and not numeric, so "admin" reaches this
                ' point and "123" does not.
                parametroSQL.Value = pTERD_USUARIOREGISTRO
                comandoSQL.Parameters.Add(parametroSQL)

                'Parametro de Salida
                parametroSQL = New SqlParameter("@POU_ID_ENCUESTA_RESPUESTAS_DET", SqlDbType.Decimal, 100)
                ' No Value is set because the procedure fills this output.
                parametroSQL.Direction = ParameterDirection.Output
                comandoSQL.Parameters.Add(parametroSQL)

                'Ejecuta el comando SQL
                conexionSQL.Open()
                ' Output parameter values are populated only once execution completes, which is
                ' why the Return below reads the parameter after this call.
                comandoSQL.ExecuteNonQuery()
                ' The Finally repeats this Close, and Close on an already closed SqlConnection
                ' raises no error. If the procedure leaves the output unset, Convert.ToString
                ' turns its DBNull into an empty string.
                conexionSQL.Close()

                'toma los parametros de salida
                Return Convert.ToString(comandoSQL.Parameters("@POU_ID_ENCUESTA_RESPUESTAS_DET").Value)

            Catch ex As Exception
                ' Stored in str_mensaje and returned through the same String channel that carries
                ' a successful id.
                str_mensaje = ex.Message
                Return str_mensaje
            Finally
                ' Runs after either Return, including the one in the Catch, so the connection is
                ' closed on both paths.
                conexionSQL.Close()
            End Try
        Else
            ' Returns the messages of every failed rule joined together. For example, an empty
            ' pID_ENCUESTA_RESPUESTAS alone yields both the blank message and the numeric message.
            Return str_Validacion
        End If

    End Function

#Region "Validaciones"

    ''' <summary>
    ''' Checks the four insert arguments in a fixed order. It appends a message for each failed rule
    ''' instead of stopping at the first, so the caller sees every problem at once.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS As String, _
                                          pID_ENCUESTA_PREGUNTAS As String, _
                                          pTERD_RESPUESTA As String, _
                                          pTERD_USUARIOREGISTRO As String) As String
        ' Starts empty; if it is still empty at the end, every rule passed, which is what the
        ' insert method tests.
        Dim str_Validacion As String = ""

        ' A Nothing argument compares equal to "" in these VB comparisons, but a later .IndexOf or
        ' .Length call on it throws. The Catch then returns only that exception text.
        Try

            'Validar ID_ENCUESTA_RESPUESTAS
            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                ' Only "" and a single space count as blank. Both are also not numeric, so each
                ' triggers the next rule too.
                If pID_ENCUESTA_RESPUESTAS = "" Or pID_ENCUESTA_RESPUESTAS = " " Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                ' IsNumeric accepts signed values such as "-4", so the negative rule below is
                ' still needed.
                If Not IsNumeric(pID_ENCUESTA_RESPUESTAS) Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                ' This is a string comparison, so "0" is caught but "00" is not; "00" passes all
                ' five rules because Val gives 0, which is not negative.
                If pID_ENCUESTA_RESPUESTAS = "0" Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                ' Val reads the leading number, so "-3" gives -3 and adds this message, while "-0"
                ' gives 0 and passes.
                If Val(pID_ENCUESTA_RESPUESTAS) < 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                ' Flags any dot, for example "12.5" or ".5".
                If pID_ENCUESTA_RESPUESTAS.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores decimales. <br>"
                End If
            End If

            'Validar ID_ENCUESTA_PREGUNTAS
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                ' The questions id gets the same five rules as the answers id. "7" passes all of
                ' them, while "7.0" is flagged by the dot rule.
                If pID_ENCUESTA_PREGUNTAS = "" Or pID_ENCUESTA_PREGUNTAS = " " Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_PREGUNTAS) Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS = "0" Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If Val(pID_ENCUESTA_PREGUNTAS) < 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores decimales. <br>"
                End If
            End If

            'validar TERD_RESPUESTA
            If pTERD_RESPUESTA <> "T" Then
                ' The insert validator has no numeric rule for the answer text, so "5" is
                ' accepted; only blank and the literal "0" are refused before the length check.
                If pTERD_RESPUESTA = "" Or pTERD_RESPUESTA = " " Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTERD_RESPUESTA <> "T" Then
                If pTERD_RESPUESTA = "0" Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTERD_RESPUESTA <> "T" Then
                ' Length counts characters: 50 passes and 51 adds this message.
                If pTERD_RESPUESTA.Length > 50 Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'validar TERD_USUARIOREGISTRO
            If pTERD_USUARIOREGISTRO <> "T" Then
                If pTERD_USUARIOREGISTRO = "" Or pTERD_USUARIOREGISTRO = " " Then
                    str_Validacion += "El campo: pTERD_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTERD_USUARIOREGISTRO <> "T" Then
                ' This numeric rule is inverted: the user name must not parse as a number, so
                ' "123" is refused while "user1" passes.
                If IsNumeric(pTERD_USUARIOREGISTRO) Then
                    str_Validacion += "El campo: pTERD_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTERD_USUARIOREGISTRO <> "T" Then
                ' "0" has already failed the IsNumeric rule above, so it produces both messages.
                If pTERD_USUARIOREGISTRO = "0" Then
                    str_Validacion += "El campo: pTERD_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTERD_USUARIOREGISTRO <> "T" Then
                ' The limit is 30 here against 50 for the answer; 31 characters add this message.
                If pTERD_USUARIOREGISTRO.Length > 30 Then
                    str_Validacion += "El campo: pTERD_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            ' Reached only when no check threw; an empty string here lets the insert proceed to
            ' the database.
            Return str_Validacion

        Catch ex As Exception
            ' A thrown check replaces the messages gathered so far instead of adding to them.
            str_Validacion = ex.Message
            Return str_Validacion
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Validates all five filter values, then calls the query procedure with each value quoted as
    ''' text. The result is always a DataSet: either the query result or the error DataSet.
    ''' </summary>
    Public Function F_GET_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS_DET As String, _
                                             pID_ENCUESTA_RESPUESTAS As String, _
                                             pID_ENCUESTA_PREGUNTAS As String, _
                                             pTERD_RESPUESTA As String, _
                                             pTERD_STATUS As String, _
                                             str_NombreDataBase As String) As DataSet

        Dim ds_resultadoSQL As New DataSet
        Dim str_Validacion As String

        str_Validacion = Validar_Datos_Get_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS_DET, _
                                             pID_ENCUESTA_RESPUESTAS, _
                                             pID_ENCUESTA_PREGUNTAS, _
                                             pTERD_RESPUESTA, _
                                             pTERD_STATUS)

        ' Any validation message skips the query and is wrapped by CreaDataSetError with "0" in
        ' the Else branch.
        If str_Validacion = "" Then
            Try
                ' Each argument has every single quote doubled and is then wrapped in single
                ' quotes, so it's becomes 'it''s'. With "5", "12", "3", "Sí", "1" the text is
                ' SP_GET_TBL_ENCUESTA_RESPUESTAS_DET '5', '12', '3', 'Sí', '1', so ids travel as
                ' quoted text and "T" is passed as 'T'.
                str_cadenaSQL = "SP_GET_TBL_ENCUESTA_RESPUESTAS_DET '" & Replace(pID_ENCUESTA_RESPUESTAS_DET, "'", "''") & "', '" & _
                                                Replace(pID_ENCUESTA_RESPUESTAS, "'", "''") & "', '" & _
                                                Replace(pID_ENCUESTA_PREGUNTAS, "'", "''") & "', '" & _
                                                Replace(pTERD_RESPUESTA, "'", "''") & "', '" & _
                                                Replace(pTERD_STATUS, "'", "''") & "'"
                ' Receives the database name, not a connection, and its DataSet is returned
                ' unchanged.
                ds_resultadoSQL = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)

                Return ds_resultadoSQL
            Catch ex As Exception
                str_mensaje = ex.Message
                ' Exceptions raised while building or running the query come back as an error
                ' DataSet instead of being thrown to the caller.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' The accumulated "<br>"-separated messages become the error DataSet's text.
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function

    ''' <summary>
    ''' Follows the same flow as the get method, but the text names the update procedure, adds
    ''' pTERD_USUARIOREGISTRO, and runs through EjecutaQuerySQL.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS_DET As String, _
                                             pID_ENCUESTA_RESPUESTAS As String, _
                                             pID_ENCUESTA_PREGUNTAS As String, _
                                             pTERD_RESPUESTA As String, _
                                             pTERD_USUARIOREGISTRO As String, _
                                             pTERD_STATUS As String, _
                                             str_NombreDataBase As String) As DataSet

        Dim ds_resultadoSQL As New DataSet
        Dim str_Validacion As String

        ' This validator receives six values but applies rules only to the ids, the answer and the
        ' status.
        str_Validacion = Validar_Datos_Update_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS_DET, _
                                             pID_ENCUESTA_RESPUESTAS, _
                                             pID_ENCUESTA_PREGUNTAS, _
                                             pTERD_RESPUESTA, _
                                             pTERD_USUARIOREGISTRO, _
                                             pTERD_STATUS)

        If str_Validacion = "" Then
            Try
                ' The order of values in the text must match the procedure's parameter order:
                ' detail id, answers id, questions id, answer, user, status.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS_DET '" & Replace(pID_ENCUESTA_RESPUESTAS_DET, "'", "''") & "', '" & _
                                                Replace(pID_ENCUESTA_RESPUESTAS, "'", "''") & "', '" & _
                                                Replace(pID_ENCUESTA_PREGUNTAS, "'", "''") & "', '" & _
                                                Replace(pTERD_RESPUESTA, "'", "''") & "', '" & _
                                                Replace(pTERD_USUARIOREGISTRO, "'", "''") & "', '" & _
                                                Replace(pTERD_STATUS, "'", "''") & "'"
                ' EjecutaQuerySQL also yields a DataSet, which is passed straight back on success.
                ds_resultadoSQL = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return ds_resultadoSQL
            Catch ex As Exception
                str_mensaje = ex.Message
                ' The exception text is kept in str_mensaje and then wrapped, so the method still
                ' returns a DataSet.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function

    ''' <summary>
    ''' Changes only the status, together with the registering user, for one detail row, and
    ''' validates just those three values.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS_DET As String, _
                                             pTERD_USUARIOREGISTRO As String, _
                                             pTERD_STATUS As String, _
                                             str_NombreDataBase As String) As DataSet

        Dim ds_resultadoSQL As New DataSet
        Dim str_Validacion As String

        str_Validacion = Validar_Datos_Update_Sts_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS_DET, _
                                             pTERD_USUARIOREGISTRO, _
                                             pTERD_STATUS)

        If str_Validacion = "" Then
            Try
                ' Three quoted values in the order detail id, user, status; for example "9",
                ' "user1", "2" give SP_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS_DET_STS '9', 'user1',
                ' '2'.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS_DET_STS '" & Replace(pID_ENCUESTA_RESPUESTAS_DET, "'", "''") & "', '" & _
                                                Replace(pTERD_USUARIOREGISTRO, "'", "''") & "', '" & _
                                                Replace(pTERD_STATUS, "'", "''") & "' "
                ' Uses the same EjecutaQuerySQL call as the full update, with a different
                ' procedure name.
                ds_resultadoSQL = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return ds_resultadoSQL
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation text is wrapped as an error DataSet, just as in the other
            ' DataSet-returning methods.
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function

#Region "Validaciones"

    ''' <summary>
    ''' Applies the id rules to the detail, answers and questions ids and to the status, and the
    ''' text rules to the answer; "T" lets any filter bypass its rules.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS_DET As String, _
                                             pID_ENCUESTA_RESPUESTAS As String, _
                                             pID_ENCUESTA_PREGUNTAS As String, _
                                             pTERD_RESPUESTA As String, _
                                             pTERD_STATUS As String) As String
        ' Stays empty only when every non-"T" filter passes.
        Dim str_Validacion As String = ""

        Try
            'Validar ID_ENCUESTA_RESPUESTAS_DET
            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                ' For the detail id, "" and " " add this message and, because neither is numeric,
                ' the next one as well.
                If pID_ENCUESTA_RESPUESTAS_DET = "" Or pID_ENCUESTA_RESPUESTAS_DET = " " Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_RESPUESTAS_DET) Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If pID_ENCUESTA_RESPUESTAS_DET = "0" Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                ' "-12" is numeric and not "0", so this is the rule that rejects it.
                If Val(pID_ENCUESTA_RESPUESTAS_DET) < 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If pID_ENCUESTA_RESPUESTAS_DET.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no se aceptan valores decimales. <br>"
                End If
            End If

            'Validar ID_ENCUESTA_RESPUESTAS
            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                ' The answers id and questions id blocks below repeat the detail id rules
                ' unchanged.
                If pID_ENCUESTA_RESPUESTAS = "" Or pID_ENCUESTA_RESPUESTAS = " " Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_RESPUESTAS) Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS = "0" Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Val(pID_ENCUESTA_RESPUESTAS) < 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores decimales. <br>"
                End If
            End If

            'Validar ID_ENCUESTA_PREGUNTAS
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS = "" Or pID_ENCUESTA_PREGUNTAS = " " Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_PREGUNTAS) Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS = "0" Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If Val(pID_ENCUESTA_PREGUNTAS) < 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores decimales. <br>"
                End If
            End If

            'validar TERD_RESPUESTA
            If pTERD_RESPUESTA <> "T" Then
                If pTERD_RESPUESTA = "" Or pTERD_RESPUESTA = " " Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTERD_RESPUESTA <> "T" Then
                ' Unlike the insert and update validators, this one also refuses a numeric answer,
                ' so "5" fails here but passes insert validation.
                If IsNumeric(pTERD_RESPUESTA) Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTERD_RESPUESTA <> "T" Then
                ' Because "0" is numeric, it has already failed the rule above; this adds a second
                ' message.
                If pTERD_RESPUESTA = "0" Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTERD_RESPUESTA <> "T" Then
                ' Same 50-character limit as insert and update.
                If pTERD_RESPUESTA.Length > 50 Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            'validar TERD_STATUS
            If pTERD_STATUS <> "T" Then
                ' The status uses the id rules: "1" passes, "0" fails the zero rule, "-1" the
                ' negative rule and "1.5" the dot rule.
                If pTERD_STATUS = "" Or pTERD_STATUS = " " Then
                    str_Validacion += "El campo: pTERD_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If Not IsNumeric(pTERD_STATUS) Then
                    str_Validacion += "El campo: pTERD_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If pTERD_STATUS = "0" Then
                    str_Validacion += "El campo: pTERD_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If Val(pTERD_STATUS) < 0 Then
                    str_Validacion += "El campo: pTERD_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If pTERD_STATUS.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pTERD_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty result lets the get method build and run its query.
            Return str_Validacion

        Catch ex As Exception
            ' As in the other validators, an exception discards any messages already collected.
            str_Validacion = ex.Message
            Return str_Validacion
        End Try

    End Function

    ''' <summary>
    ''' Validates the detail id plus the same fields as insert, with the status under the id rules;
    ''' the answer again has no numeric rule.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS_DET As String, _
                                             pID_ENCUESTA_RESPUESTAS As String, _
                                             pID_ENCUESTA_PREGUNTAS As String, _
                                             pTERD_RESPUESTA As String, _
                                             pTERD_USUARIOREGISTRO As String, _
                                             pTERD_STATUS As String) As String
        ' An empty result is what lets the full update build its command.
        Dim str_Validacion As String = ""

        Try
            'Validar ID_ENCUESTA_RESPUESTAS_DET
            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If pID_ENCUESTA_RESPUESTAS_DET = "" Or pID_ENCUESTA_RESPUESTAS_DET = " " Then
                    ' The detail id follows the same five rules as the other ids: not blank,
                    ' numeric, not "0", not negative and no dot.
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no acepta valor blanco o espacio. <br>"
                End If
            End If

            ' The id rules run independently, so "-2.5" collects both the negative message and the
            ' decimal message.
            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_RESPUESTAS_DET) Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If pID_ENCUESTA_RESPUESTAS_DET = "0" Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If Val(pID_ENCUESTA_RESPUESTAS_DET) < 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If pID_ENCUESTA_RESPUESTAS_DET.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no se aceptan valores decimales. <br>"
                End If
            End If

            'Validar ID_ENCUESTA_RESPUESTAS
            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                ' The answers id and questions id use the same rule set as in the insert
                ' validator.
                If pID_ENCUESTA_RESPUESTAS = "" Or pID_ENCUESTA_RESPUESTAS = " " Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_RESPUESTAS) Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS = "0" Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Val(pID_ENCUESTA_RESPUESTAS) < 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores decimales. <br>"
                End If
            End If

            'Validar ID_ENCUESTA_PREGUNTAS
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS = "" Or pID_ENCUESTA_PREGUNTAS = " " Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_PREGUNTAS) Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS = "0" Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If Val(pID_ENCUESTA_PREGUNTAS) < 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores decimales. <br>"
                End If
            End If

            'validar TERD_RESPUESTA
            If pTERD_RESPUESTA <> "T" Then
                ' As in insert, "5" passes as an answer here, while "", " " and "0" each add a
                ' message.
                If pTERD_RESPUESTA = "" Or pTERD_RESPUESTA = " " Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTERD_RESPUESTA <> "T" Then
                If pTERD_RESPUESTA = "0" Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTERD_RESPUESTA <> "T" Then
                ' 51 characters or more add this message.
                If pTERD_RESPUESTA.Length > 50 Then
                    str_Validacion += "El campo: pTERD_RESPUESTA, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            'validar TERD_STATUS
            If pTERD_STATUS <> "T" Then
                ' An empty status yields the blank message and the numeric message; Val("") is 0,
                ' so no negative message is added.
                If pTERD_STATUS = "" Or pTERD_STATUS = " " Then
                    str_Validacion += "El campo: pTERD_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If Not IsNumeric(pTERD_STATUS) Then
                    str_Validacion += "El campo: pTERD_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If pTERD_STATUS = "0" Then
                    str_Validacion += "El campo: pTERD_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If Val(pTERD_STATUS) < 0 Then
                    str_Validacion += "El campo: pTERD_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If pTERD_STATUS.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pTERD_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty result lets the full update proceed.
            Return str_Validacion

        Catch ex As Exception
            ' The exception text alone comes back, and the caller wraps it as an error DataSet.
            str_Validacion = ex.Message
            Return str_Validacion
        End Try

    End Function

    ''' <summary>
    ''' Checks only the three values that the status update sends: the detail id under the id rules,
    ''' the user under the text rules with a 30-character cap, and the status under the id rules.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_ENCUESTA_RESPUESTAS_DET(pID_ENCUESTA_RESPUESTAS_DET As String, _
                                             pTERD_USUARIOREGISTRO As String, _
                                             pTERD_STATUS As String) As String
        ' Stays empty only if all three values pass or are "T".
        Dim str_Validacion As String = ""

        Try
            'Validar ID_ENCUESTA_RESPUESTAS_DET
            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                ' Detail id rules are identical to those in the get and full-update validators.
                If pID_ENCUESTA_RESPUESTAS_DET = "" Or pID_ENCUESTA_RESPUESTAS_DET = " " Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_RESPUESTAS_DET) Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If pID_ENCUESTA_RESPUESTAS_DET = "0" Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If Val(pID_ENCUESTA_RESPUESTAS_DET) < 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS_DET <> "T" Then
                If pID_ENCUESTA_RESPUESTAS_DET.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pID_ENCUESTA_RESPUESTAS_DET, no se aceptan valores decimales. <br>"
                End If
            End If

            'validar TERD_USUARIOREGISTRO
            If pTERD_USUARIOREGISTRO <> "T" Then
                ' The user rules are the same as in insert: blank, numeric, "0" and more than 30
                ' characters each add a message.
                If pTERD_USUARIOREGISTRO = "" Or pTERD_USUARIOREGISTRO = " " Then
                    str_Validacion += "El campo: pTERD_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTERD_USUARIOREGISTRO <> "T" Then
                ' "123" is refused here, while a name containing letters passes.
                If IsNumeric(pTERD_USUARIOREGISTRO) Then
                    str_Validacion += "El campo: pTERD_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTERD_USUARIOREGISTRO <> "T" Then
                If pTERD_USUARIOREGISTRO = "0" Then
                    str_Validacion += "El campo: pTERD_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTERD_USUARIOREGISTRO <> "T" Then
                ' 30 characters pass and 31 add this message.
                If pTERD_USUARIOREGISTRO.Length > 30 Then
                    str_Validacion += "El campo: pTERD_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            'validar TERD_STATUS
            If pTERD_STATUS <> "T" Then
                ' The status gets the same five id rules as in the get and full-update validators.
                If pTERD_STATUS = "" Or pTERD_STATUS = " " Then
                    str_Validacion += "El campo: pTERD_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If Not IsNumeric(pTERD_STATUS) Then
                    str_Validacion += "El campo: pTERD_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If pTERD_STATUS = "0" Then
                    str_Validacion += "El campo: pTERD_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                ' "-5" is numeric, so this is the rule that rejects it.
                If Val(pTERD_STATUS) < 0 Then
                    str_Validacion += "El campo: pTERD_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pTERD_STATUS <> "T" Then
                If pTERD_STATUS.IndexOf(".", 0) >= 0 Then
                    str_Validacion += "El campo: pTERD_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty result lets the status update send its three quoted values.
            Return str_Validacion

        Catch ex As Exception
            ' Messages collected before the exception are replaced by its text.
            str_Validacion = ex.Message
            Return str_Validacion
        End Try

    End Function

#End Region

End Class
