''' <summary>
''' Wraps four database operations on scheduling date ranges behind a validation step, each taking
''' plain strings. Every public method first calls its matching private validator, which returns an
''' empty string when the input passes or an accumulated HTML message made of
''' `&lt;br&gt;`-terminated sentences. Only after an empty result does the method reach the
''' database. The lookup and both updates build a stored-procedure call as text and return a
''' DataSet, wrapping any failure through FG_Validaciones.CreaDataSetError; the insert uses a
''' parameterized command and returns the new id as a string. The literal value "T" in any argument
''' skips every check for that argument.
''' </summary>
Public Class C_TBL_Fechas_Programar

    ''' <summary>
    ''' Returns the rows from SP_GET_TBL_Fechas_Programar for the given id, date range and status,
    ''' or a one-message error DataSet when validation or the query fails.
    ''' </summary>
    Public Function F_GET_TBL_Fechas_Programar(ByVal pIdx_Fechas_Programar As String, ByVal pFP_FechaInicio As String,
                                               ByVal pFP_FechaFin As String, ByVal pFP_Status As String) As DataSet


        Dim vl_QueryResult As New DataSet
        Dim str_Validacion As String
        ' Runs every check before any database work, so a rejected call never opens a connection
        ' or builds SQL.
        str_Validacion = Validar_Datos_Get_TBL_Fechas_Programar(pIdx_Fechas_Programar, pFP_FechaInicio, pFP_FechaFin, pFP_Status)
        ' Only an exactly empty message counts as valid; a message holding just one `<br>`
        ' sentence still routes to the error branch.
        If str_Validacion = "" Then
            Try

                ' Each argument is wrapped in single quotes with its own quotes doubled, so
                ' `O'Neil` becomes `'O''Neil'` inside the text. "T" is passed through unchanged
                ' like any other value. str_cadenaSQL is not a local here, so the last command
                ' text stays in it after the call.
                str_cadenaSQL = "SP_GET_TBL_Fechas_Programar '" + Replace(pIdx_Fechas_Programar, "'", "''") + "', '" + Replace(pFP_FechaInicio, "'", "''") + "', " & _
                                                                "'" + Replace(pFP_FechaFin, "'", "''") + "', '" + Replace(pFP_Status, "'", "''") + "'"

                ' Executes the command text against the database named by str_NombreDataBase and
                ' hands its DataSet straight back to the caller.
                vl_QueryResult = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return vl_QueryResult

            Catch ex As Exception
                ' The exception text is also kept in str_mensaje, which lives outside this method,
                ' before being wrapped for the caller.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation messages reach the caller through the same error-DataSet shape as runtime
            ' exceptions, so both cases are read the same way.
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function


    ''' <summary>
    ''' Inserts one record through a parameterized stored procedure and returns the generated id as
    ''' text. A validation message or exception text is also returned as a plain string, so callers
    ''' tell the outcomes apart only by content.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_Fechas_Programar(ByVal pFP_FechaInicio As String, ByVal pFP_FechaFin As String, ByVal pFP_Usuario As String) As String
        Dim vl_QueryResult As New DataSet
        Dim str_Validacion As String

        Dim v_Cadena As String

        Dim vl_conn As New SqlClient.SqlConnection
        Dim vl_comm As New SqlClient.SqlCommand
        Dim vl_param As New SqlClient.SqlParameter

        ' Unlike the other public methods, status and id are not checked here because the insert
        ' takes neither.
        str_Validacion = Validar_Datos_Insert_TBL_Fechas_Programar(pFP_FechaInicio, pFP_FechaFin, pFP_Usuario)
        If (str_Validacion = "") Then
            Try
                'conexion
                v_Cadena = New MyClsConnection10.C_Conexiones().C_strConexionSQL(str_NombreDataBase)
                ' C_strConexionSQL maps the database name to a full connection string.
                vl_conn = New SqlClient.SqlConnection(v_Cadena)
                'Procedimiento almacenado

                vl_comm = New SqlClient.SqlCommand("SP_SET_INSERT_TBL_Fechas_Programar ", vl_conn)
                ' StoredProcedure type makes ADO.NET send the procedure name and bind the
                ' parameters by name, instead of treating the text as a batch. The trailing space
                ' in the name is part of the literal.
                vl_comm.CommandType = CommandType.StoredProcedure
                'Parametros 

                vl_param = New SqlClient.SqlParameter("@PIN_FP_FechaInicio", SqlDbType.NVarChar, 100)
                ' All three inputs are bound as NVarChar(100), so values travel as text; the
                ' validator has already limited the dates to 10 characters and the user to 25.
                vl_param.Direction = ParameterDirection.Input
                vl_param.Value = pFP_FechaInicio
                vl_comm.Parameters.Add(vl_param)

                vl_param = New SqlClient.SqlParameter("@PIN_FP_FechaFin", SqlDbType.NVarChar, 100)
                vl_param.Direction = ParameterDirection.Input
                vl_param.Value = pFP_FechaFin
                vl_comm.Parameters.Add(vl_param)

                vl_param = New SqlClient.SqlParameter("@PIN_FP_Usuario", SqlDbType.NVarChar, 100)
                vl_param.Direction = ParameterDirection.Input
                vl_param.Value = pFP_Usuario
                vl_comm.Parameters.Add(vl_param)

                'Parametro de salida
                vl_param = New SqlClient.SqlParameter("@POU_Idx_Fechas_Programar", SqlDbType.Decimal, 100)
                ' Output direction lets the procedure write the new key back into this parameter;
                ' it is read after execution.
                vl_param.Direction = ParameterDirection.Output
                vl_comm.Parameters.Add(vl_param)
                ' The connection is opened only now, after all parameters are attached, and stays
                ' open just for the single ExecuteNonQuery call.
                vl_conn.Open()
                vl_comm.ExecuteNonQuery()
                ' Closing here releases the connection before the result is read; output parameter
                ' values remain available on the command after close.
                vl_conn.Close()

                ' Convert.ToString turns the decimal key into text; if the procedure leaves the
                ' output unset, the DBNull value converts to an empty string.
                Return Convert.ToString(vl_comm.Parameters("@POU_Idx_Fechas_Programar").Value)

            Catch ex As Exception
                ' Connection, open or execution failures all land here and come back as the raw
                ' exception message instead of an id.
                str_mensaje = ex.Message
                Return str_mensaje
            Finally
                ' Runs on both the success and exception paths; calling Close on an already closed
                ' SqlConnection does nothing, so the repeat after the earlier close is harmless.
                vl_conn.Close()
            End Try

        Else
            ' The accumulated validation text is returned as is, with its `<br>` separators.
            Return str_Validacion
        End If
    End Function

    ''' <summary>
    ''' Rewrites a record's dates, user and status by id through SP_SET_UPDATE_TBL_Fechas_Programar
    ''' and returns whatever DataSet the execution helper produces, or an error DataSet.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_Fechas_Programar(ByVal pIdx_Fechas_Programar As String, ByVal pFP_FechaInicio As String, ByVal pFP_FechaFin As String,
                                                       ByVal pFP_Usuario As String, ByVal pFP_Status As String) As DataSet
        Dim vl_QueryResult As New DataSet

        Dim str_Validacion As String
        ' Checks id and status as positive whole numbers and the dates for "0" and length, but
        ' does not check the user argument at all.
        str_Validacion = Validar_Datos_Update_TBL_Fechas_Programar(pIdx_Fechas_Programar, pFP_FechaInicio, pFP_FechaFin,
                                                                  pFP_Usuario, pFP_Status)
        If str_Validacion = "" Then
            Try

                ' Builds the same quoted, quote-doubled argument list as the lookup, in the order
                ' id, start, end, user, status, which must match the procedure's parameter order
                ' because arguments are positional.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_Fechas_Programar '" + Replace(pIdx_Fechas_Programar, "'", "''") + "', " &
                                                                    "'" + Replace(pFP_FechaInicio, "'", "''") + "', '" + Replace(pFP_FechaFin, "'", "''") + "', " &
                                                                    "'" + Replace(pFP_Usuario, "'", "''") + "', '" + Replace(pFP_Status, "'", "''") + "'"

                ' Uses EjecutaQuerySQL rather than TraeDataSetSQL, so the returned DataSet is
                ' whatever that helper yields for a non-query call.
                vl_QueryResult = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return vl_QueryResult

            Catch ex As Exception
                ' The message is stored in str_mensaje, which lives outside this method, and then
                ' wrapped with the same "0" code used by every error path in this class.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function

    ''' <summary>
    ''' Changes only the status of a record, together with the user making the change, through
    ''' SP_SET_UPDATE_TBL_Fechas_Programar_STS.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_Fechas_Programar(ByVal pIdx_Fechas_Programar As String, ByVal pFP_Usuario As String, ByVal pFP_Status As String) As DataSet
        Dim vl_QueryResult As New DataSet

        Dim str_Validacion As String
        ' The user is checked here (blank, "0", over 25 characters) even though the full update
        ' above leaves it unchecked.
        str_Validacion = Validar_Datos_Update_Sts_TBL_Fechas_Programar(pIdx_Fechas_Programar, pFP_Usuario, pFP_Status)
        If str_Validacion = "" Then
            Try
                ' Positional argument order is id, user, status. A trailing space follows the last
                ' quote, which the SQL parser ignores.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_Fechas_Programar_STS '" + Replace(pIdx_Fechas_Programar, "'", "''") + "', " &
                                                                       "'" + Replace(pFP_Usuario, "'", "''") + "', '" + Replace(pFP_Status, "'", "''") + "' "
                ' Same execution helper and error shape as the full update, so callers can treat
                ' both update methods alike.
                vl_QueryResult = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return vl_QueryResult
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function


    ''' <summary>
    ''' Validator for the lookup; every check is independent and appends its own sentence, so one
    ''' bad value can produce several messages.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_Fechas_Programar(ByVal pIdx_Fechas_Programar As String, ByVal pFP_FechaInicio As String,
                                                            ByVal pFP_FechaFin As String, ByVal pFP_Status As String) As String
        Dim vl_Mensaje_Validacion As String
        ' Starting from an empty string is what makes an all-pass result equal "" for the caller's
        ' test.
        vl_Mensaje_Validacion = ""

        Try

            ' The "T" guard is repeated before every check, so an argument equal to "T" bypasses
            ' them all and goes to the procedure unchanged.
            If pIdx_Fechas_Programar <> "T" Then
                ' Catches only the empty string and a single space. Two spaces pass this test but
                ' then fail IsNumeric. An empty input gets both the blank and the non-numeric
                ' message.
                If pIdx_Fechas_Programar = "" Or pIdx_Fechas_Programar = " " Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                ' IsNumeric accepts signs and decimals, so "-3" and "1.5" pass here and are
                ' rejected by the later negative and decimal checks instead.
                If IsNumeric(pIdx_Fechas_Programar) = False Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                ' An exact text match, so "00" or "0.0" slip past this check. "0.0" is still
                ' caught by the decimal test, while "00" passes every check.
                If pIdx_Fechas_Programar = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                ' Val reads the leading number, so "-1.5" gives -1.5 and is flagged here as well
                ' as by the decimal check below. A non-numeric text gives 0 and is not flagged
                ' here.
                If Val(pIdx_Fechas_Programar) < 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no se aceptan valores negativos. <br>"
                End If
            End If
            ' IndexOf throws when the argument is Nothing. The Catch below then replaces every
            ' message gathered so far with the exception text.
            If pIdx_Fechas_Programar <> "T" Then
                ' Flags any dot: "12.5" has IndexOf 2 and ".5" IndexOf 0, and both are reported.
                If pIdx_Fechas_Programar.IndexOf(".", 0) >= 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Dates are only screened for the literal "0" and a length above 10; their format and
            ' whether start precedes end are not checked here.
            If pFP_FechaInicio <> "T" Then
                If pFP_FechaInicio = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaInicio, no acepta valor CERO (0). <br>"
                End If
            End If

            ' A 10-character value passes and an 11-character one is rejected; a Nothing argument
            ' makes Length throw and ends in the Catch.
            If pFP_FechaInicio <> "T" Then
                If pFP_FechaInicio.Length > 10 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaInicio, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            If pFP_FechaFin <> "T" Then
                If pFP_FechaFin = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaFin, no acepta valor CERO (0). <br>"
                End If
            End If

            If pFP_FechaFin <> "T" Then
                If pFP_FechaFin.Length > 10 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaFin, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            ' Status gets the same five checks as the id: not blank, numeric, not "0", not
            ' negative, no dot. For example, "2" passes all of them and "-0.5" fails both the
            ' negative and decimal checks.
            If pFP_Status <> "T" Then
                If pFP_Status = "" Or pFP_Status = " " Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If IsNumeric(pFP_Status) = False Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If pFP_Status = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no acepta valor CERO (0). <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If Val(pFP_Status) < 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no se aceptan valores negativos. <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If pFP_Status.IndexOf(".", 0) >= 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no se aceptan valores decimales. <br>"
                End If
            End If
            ' Returns "" when every check passed; otherwise the concatenation of all failed checks
            ' in the order they ran.
            Return vl_Mensaje_Validacion
        Catch ex As Exception
            ' Any exception discards the partial messages and returns only its own text. This text
            ' is non-empty, so callers still treat the input as invalid.
            vl_Mensaje_Validacion = ex.Message
            Return vl_Mensaje_Validacion
        End Try
    End Function


    ''' <summary>
    ''' Validator for the insert, covering only the two dates and the user, since the insert takes
    ''' no id or status.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_Fechas_Programar(ByVal pFP_FechaInicio As String, ByVal pFP_FechaFin As String, ByVal pFP_Usuario As String) As String
        Dim vl_Mensaje_Validacion As String
        vl_Mensaje_Validacion = ""
        Try

            If pFP_FechaInicio <> "T" Then
                If pFP_FechaInicio = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaInicio, no acepta valor CERO (0). <br>"
                End If
            End If

            If pFP_FechaInicio <> "T" Then
                If pFP_FechaInicio.Length > 10 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaInicio, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            If pFP_FechaFin <> "T" Then
                If pFP_FechaFin = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaFin, no acepta valor CERO (0). <br>"
                End If
            End If

            If pFP_FechaFin <> "T" Then
                If pFP_FechaFin.Length > 10 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaFin, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            ' The user must not be empty or a single space; a value of several spaces passes this
            ' check.
            If pFP_Usuario <> "T" Then
                If pFP_Usuario = "" Or pFP_Usuario = " " Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pFP_Usuario <> "T" Then
                If pFP_Usuario = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If
            ' Limit of 25 characters; the same value is later bound to a 100-character parameter,
            ' so this check is the one that actually restricts it.
            If pFP_Usuario <> "T" Then
                If pFP_Usuario.Length > 25 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Usuario, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            ' An empty result is what lets F_SET_INSERT_TBL_Fechas_Programar open the connection.
            Return vl_Mensaje_Validacion
        Catch ex As Exception
            vl_Mensaje_Validacion = ex.Message
            Return vl_Mensaje_Validacion
        End Try
    End Function


    ''' <summary>
    ''' Validator for the full update. It takes the user argument but never checks it, so any user
    ''' value, including blank, passes.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_Fechas_Programar(ByVal pIdx_Fechas_Programar As String, ByVal pFP_FechaInicio As String, ByVal pFP_FechaFin As String,
                                                               ByVal pFP_Usuario As String, ByVal pFP_Status As String) As String
        Dim vl_Mensaje_Validacion As String
        vl_Mensaje_Validacion = ""
        Try
            ' The id rules match the lookup's: "T" skips them, and otherwise the id must be a
            ' non-blank, numeric, non-zero, non-negative value without a dot.
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar = "" Or pIdx_Fechas_Programar = " " Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If IsNumeric(pIdx_Fechas_Programar) = False Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If Val(pIdx_Fechas_Programar) < 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar.IndexOf(".", 0) >= 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Date checks are the same as in the other validators: only "0" and lengths over 10
            ' are rejected.
            If pFP_FechaInicio <> "T" Then
                If pFP_FechaInicio = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaInicio, no acepta valor CERO (0). <br>"
                End If
            End If

            If pFP_FechaInicio <> "T" Then
                If pFP_FechaInicio.Length > 10 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaInicio, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            If pFP_FechaFin <> "T" Then
                If pFP_FechaFin = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaFin, no acepta valor CERO (0). <br>"
                End If
            End If

            If pFP_FechaFin <> "T" Then
                If pFP_FechaFin.Length > 10 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_FechaFin, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            ' Status follows the id's rules. "T" skips them here too, so an update can send "T" as
            ' the status to the procedure.
            If pFP_Status <> "T" Then
                If pFP_Status = "" Or pFP_Status = " " Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If IsNumeric(pFP_Status) = False Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If pFP_Status = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no acepta valor CERO (0). <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If Val(pFP_Status) < 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no se aceptan valores negativos. <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If pFP_Status.IndexOf(".", 0) >= 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no se aceptan valores decimales. <br>"
                End If
            End If
            Return vl_Mensaje_Validacion
        Catch ex As Exception
            vl_Mensaje_Validacion = ex.Message
            Return vl_Mensaje_Validacion
        End Try
    End Function


    ''' <summary>
    ''' Validator for the status-only update, combining the id rules, the user rules from the
    ''' insert, and the status rules.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_Fechas_Programar(ByVal pIdx_Fechas_Programar As String, ByVal pFP_Usuario As String, ByVal pFP_Status As String) As String
        Dim vl_Mensaje_Validacion As String
        vl_Mensaje_Validacion = ""
        Try
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar = "" Or pIdx_Fechas_Programar = " " Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If IsNumeric(pIdx_Fechas_Programar) = False Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If Val(pIdx_Fechas_Programar) < 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar.IndexOf(".", 0) >= 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pIdx_Fechas_Programar, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The user checks repeat those of the insert validator exactly: blank or single space,
            ' the literal "0", and more than 25 characters.
            If pFP_Usuario <> "T" Then
                If pFP_Usuario = "" Or pFP_Usuario = " " Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pFP_Usuario <> "T" Then
                If pFP_Usuario = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If
            If pFP_Usuario <> "T" Then
                If pFP_Usuario.Length > 25 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Usuario, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            ' The status rules are the same here as in the lookup and full update. A status of "1"
            ' passes, and "0" is rejected only by the exact-zero check.
            If pFP_Status <> "T" Then
                If pFP_Status = "" Or pFP_Status = " " Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If IsNumeric(pFP_Status) = False Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If pFP_Status = "0" Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no acepta valor CERO (0). <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If Val(pFP_Status) < 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no se aceptan valores negativos. <br>"
                End If
            End If
            If pFP_Status <> "T" Then
                If pFP_Status.IndexOf(".", 0) >= 0 Then
                    vl_Mensaje_Validacion = vl_Mensaje_Validacion & "El campo: pFP_Status, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The message is returned to F_SET_UPDATE_STS_TBL_Fechas_Programar, which compares it
            ' with "" before building the command.
            Return vl_Mensaje_Validacion
        Catch ex As Exception
            ' As in the other validators, an exception such as a Nothing argument reaching Length
            ' or IndexOf replaces the accumulated text with its own message.
            vl_Mensaje_Validacion = ex.Message
            Return vl_Mensaje_Validacion
        End Try
    End Function
End Class
