Imports System.Data.SqlClient
Imports FG10_Validaciones
Imports MyClsConnection10.ClsConnection10
Imports MyFuncGrales10
Imports B_Preparacion_Roles

''' <summary>
''' Validates input and then calls four stored procedures on the default-schedule table: a filtered
''' read, an insert, a full update and a status-only update. Each public method first runs its
''' matching private validator. The validator returns an empty string when every field passes, or a
''' concatenation of messages ending in &lt;br&gt; when one or more fail, and only an empty result
''' lets the method reach the database. The read and both updates build a positional call string
''' with doubled single quotes and pass it to MCC_MyFunciones, returning any problem as a DataSet
''' from FG_Validaciones.CreaDataSetError. The insert uses a typed SqlCommand with an output
''' parameter and returns everything as a String, while the fields str_cadenaSQL, str_mensaje and
''' str_NombreDataBase are not declared in this class and are shared by all methods.
''' </summary>
Public Class C_TBL_Horario_Default
    ';--------------------------------------------------------------------
    Public Function F_GET_TBL_Horario_Default(pIdx_Horario_Default As String, pHD_Dias As String, pHD_HorarioInicio As String, pHD_HorarioFin As String, pHD_Status As String) As DataSet
        Dim _dtsResult As New DataSet
        ' Validation runs before any SQL is built; a non-empty result skips the database entirely
        ' and comes back through the Else branch as an error DataSet.
        Dim str_Validacion As String = Validar_Datos_Get_TBL_Horario_Default(pIdx_Horario_Default, pHD_Dias, pHD_HorarioInicio, pHD_HorarioFin, pHD_Status)

        If str_Validacion = "" Then
            Try
                ' Arguments go positionally as quoted literals in the order id, days, start, end,
                ' status, which must match the procedure's parameter order. Replace doubles each
                ' embedded apostrophe, so o'clock becomes o''clock inside its literal. The text is
                ' stored in the shared str_cadenaSQL, which the update methods also overwrite.
                str_cadenaSQL = "SP_GET_TBL_Horario_Default '" & Replace(pIdx_Horario_Default, "'", "''") & "', '" & Replace(pHD_Dias, "'", "''") & "', '" & Replace(pHD_HorarioInicio, "'", "''") & "', '" & Replace(pHD_HorarioFin, "'", "''") & "', '" & Replace(pHD_Status, "'", "''") & "'"
                ' The DataSet from TraeDataSetSQL is returned as is; this method does not inspect
                ' its tables or rows.
                _dtsResult = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)

                Return _dtsResult
            Catch ex As Exception
                ' Any exception, whether from building the string or from the call, is stored in
                ' the shared str_mensaje and wrapped in an error DataSet with code "0", so callers
                ' of this method never receive the exception itself.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation failures take the same shape as runtime errors: code "0" plus the
            ' accumulated text, which can hold several <br>-separated messages at once.
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function
    ';--------------------------------------------------------------------
    Public Function F_SET_INSERT_TBL_Horario_Default(pHD_Dias As String, pHD_HorarioInicio As String, pHD_HorarioFin As String, pHD_Usuario As String) As String
        Dim _dtsResult As New DataSet
        ' The insert takes no id; the new key comes back from the procedure through an output
        ' parameter instead.
        Dim str_Validacion As String = Validar_Datos_Insert_TBL_Horario_Default(pHD_Dias, pHD_HorarioInicio, pHD_HorarioFin, pHD_Usuario)
        Dim str_Conexion As String
        ' The connection starts as an empty object, so the Finally block can still call Close if
        ' building the real connection string or connection throws.
        Dim sqlConexion As New SqlConnection
        Dim sqlComando As New SqlCommand
        Dim sqlDato As New SqlParameter
        If str_Validacion = "" Then
            Try
                ' The connection string is looked up by C_Conexiones for the database named in the
                ' shared str_NombreDataBase.
                str_Conexion = New MyClsConnection10.C_Conexiones().C_strConexionSQL(str_NombreDataBase)
                sqlConexion = New SqlConnection(str_Conexion)
                '>->
                sqlComando = New SqlCommand("SP_SET_INSERT_TBL_Horario_Default ", sqlConexion)
                ' StoredProcedure makes the command text a procedure name, so values travel as
                ' typed parameters instead of being concatenated into the text as in the other
                ' three public methods.
                sqlComando.CommandType = CommandType.StoredProcedure
                '>ENTRADAS->
                sqlDato = New SqlParameter("@PIN_HD_Dias", SqlDbType.NVarChar, 100)
                sqlDato.Direction = ParameterDirection.Input
                sqlDato.Value = pHD_Dias
                sqlComando.Parameters.Add(sqlDato)
                sqlDato = New SqlParameter("@PIN_HD_HorarioInicio", SqlDbType.NVarChar, 100)
                sqlDato.Direction = ParameterDirection.Input
                sqlDato.Value = pHD_HorarioInicio
                sqlComando.Parameters.Add(sqlDato)
                sqlDato = New SqlParameter("@PIN_HD_HorarioFin", SqlDbType.NVarChar, 100)
                sqlDato.Direction = ParameterDirection.Input
                sqlDato.Value = pHD_HorarioFin
                sqlComando.Parameters.Add(sqlDato)
                sqlDato = New SqlParameter("@PIN_HD_Usuario", SqlDbType.NVarChar, 100)
                sqlDato.Direction = ParameterDirection.Input
                sqlDato.Value = pHD_Usuario
                sqlComando.Parameters.Add(sqlDato)
                '>SALIDAS ->
                sqlDato = New SqlParameter("@POU_Idx_Horario_Default", SqlDbType.Decimal, 100)
                sqlDato.Direction = ParameterDirection.Output
                sqlComando.Parameters.Add(sqlDato)
                '<-<
                sqlConexion.Open()
                ' ExecuteNonQuery ignores any rows the procedure selects; only the output
                ' parameter is used.
                sqlComando.ExecuteNonQuery()
                ' After Close, Convert.ToString turns the decimal key into text, for example 42
                ' becomes "42", or returns an empty string if the parameter came back as DBNull.
                ' Callers must tell a numeric key apart from an error message, because both arrive
                ' as a String.
                sqlConexion.Close()
                '>-----------
                Return Convert.ToString(sqlComando.Parameters("@POU_Idx_Horario_Default").Value)
                '>-----------
            Catch ex As Exception
                ' On failure the exception text is returned in place of the key; it is also stored
                ' in the shared str_mensaje.
                str_mensaje = ex.Message
                Return str_mensaje
            Finally
                ' Finally closes the connection when Open or ExecuteNonQuery throws; on the normal
                ' path it is a second Close, which SqlConnection accepts without error.
                sqlConexion.Close()
            End Try
        Else
            ' Validation messages are returned as plain text in the same String result that
            ' normally carries the new key.
            Return str_Validacion
        End If
    End Function
    ';--------------------------------------------------------------------
    Public Function F_SET_UPDATE_TBL_Horario_Default(pIdx_Horario_Default As String, pHD_Dias As String, pHD_HorarioInicio As String, pHD_HorarioFin As String, pHD_Usuario As String, pHD_Status As String) As DataSet
        Dim _dtsResult As New DataSet
        ' The full update validates every column, including the id that selects the row and the
        ' user recorded for the change.
        Dim str_Validacion As String = Validar_Datos_Update_TBL_Horario_Default(pIdx_Horario_Default, pHD_Dias, pHD_HorarioInicio, pHD_HorarioFin, pHD_Usuario, pHD_Status)

        If str_Validacion = "" Then
            Try
                ' Six positional literals are sent in the order id, days, start, end, user,
                ' status, each with its apostrophes doubled.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_Horario_Default '" & Replace(pIdx_Horario_Default, "'", "''") & "', '" & Replace(pHD_Dias, "'", "''") & "', '" & Replace(pHD_HorarioInicio, "'", "''") & "', '" & Replace(pHD_HorarioFin, "'", "''") & "', '" & Replace(pHD_Usuario, "'", "''") & "', '" & Replace(pHD_Status, "'", "''") & "'"
                ' EjecutaQuerySQL is used here instead of TraeDataSetSQL; whatever DataSet it
                ' returns is passed through unchanged.
                _dtsResult = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return _dtsResult
            Catch ex As Exception
                ' Exceptions take the same path as in the read: the message goes into str_mensaje
                ' and comes back in a code "0" error DataSet.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function
    ';--------------------------------------------------------------------
    Public Function F_SET_UPDATE_STS_TBL_Horario_Default(pIdx_Horario_Default As String, pHD_Usuario As String, pHD_Status As String) As DataSet
        Dim _dtsResult As New DataSet
        ' Only the three fields that the status procedure takes are validated, so days and times
        ' are neither required nor checked.
        Dim str_Validacion As String = Validar_Datos_Update_Sts_TBL_Horario_Default(pIdx_Horario_Default, pHD_Usuario, pHD_Status)

        If str_Validacion = "" Then
            Try
                ' Three literals, id, user and status, go to the separate procedure whose name
                ' ends in _STS; the space after the last quote does not change the call.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_Horario_Default_STS '" & Replace(pIdx_Horario_Default, "'", "''") & "', '" & Replace(pHD_Usuario, "'", "''") & "', '" & Replace(pHD_Status, "'", "''") & "' "
                _dtsResult = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return _dtsResult
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function
    ';--------------------------------------------------------------------
    Private Function Validar_Datos_Get_TBL_Horario_Default(pIdx_Horario_Default As String, pHD_Dias As String, pHD_HorarioInicio As String, pHD_HorarioFin As String, pHD_Status As String) As String
        ' Messages are appended, never replaced, so one call can report several failing fields; an
        ' empty string means every check passed.
        Dim str_Mensaje As String = ""
        Try
            '>-----------------------------------------------------------
            '> VALIDAR: pIdx_Horario_Default
            If pIdx_Horario_Default <> "T" Then
                ' Every check on a field is guarded by a comparison with the exact text "T", so
                ' passing "T" skips all checks for that field and the value is accepted.
                If pIdx_Horario_Default = "" Or pIdx_Horario_Default = " " Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                ' IsNumeric accepts signs and decimal points, so "-3" and "1.5" pass here and are
                ' reported by the negative and decimal checks below.
                If Not IsNumeric(pIdx_Horario_Default) Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                ' The comparison is on text, so only the exact string "0" triggers this message;
                ' "00" does not.
                If pIdx_Horario_Default = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                ' Val reads the leading number and returns 0 for text such as "abc". So "abc" gets
                ' only the non-numeric message, while "-3" gets only the negative one.
                If Val(pIdx_Horario_Default) < 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                ' A dot anywhere in the value marks it as decimal, for example "1.5" gets this
                ' message and no other.
                If pIdx_Horario_Default.IndexOf(".", 0) >= 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no se aceptan valores decimales. <br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_Dias
            If pHD_Dias <> "T" Then
                ' Days has no blank or numeric check, so an empty string passes; only the text "0"
                ' and lengths over 30 are rejected.
                If pHD_Dias = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Dias, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_Dias <> "T" Then
                If pHD_Dias.Length > 30 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Dias, supera la longitud permitida. Longitud Permitida: 30." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_HorarioInicio
            If pHD_HorarioInicio <> "T" Then
                If pHD_HorarioInicio = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioInicio, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_HorarioInicio <> "T" Then
                ' Start and end times are only limited in length; their format and their order
                ' relative to each other are not checked here.
                If pHD_HorarioInicio.Length > 10 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioInicio, supera la longitud permitida. Longitud Permitida: 10." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_HorarioFin
            If pHD_HorarioFin <> "T" Then
                If pHD_HorarioFin = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioFin, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_HorarioFin <> "T" Then
                If pHD_HorarioFin.Length > 10 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioFin, supera la longitud permitida. Longitud Permitida: 10." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_Status
            If pHD_Status <> "T" Then
                ' A single space counts as blank, but two spaces do not and pass this check.
                If pHD_Status = "" Or pHD_Status = " " Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pHD_Status <> "T" Then
                If pHD_Status = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_Status <> "T" Then
                ' Status has no IsNumeric check, so a letter such as "A" passes every status
                ' check: Val gives 0, which is not negative and is not the text "0".
                If Val(pHD_Status) < 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no se aceptan valores negativos. <br>"
                End If
            End If
            If pHD_Status <> "T" Then
                If pHD_Status.IndexOf(".", 0) >= 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no se aceptan valores decimales. <br>"
                End If
            End If
            '>-----------------------------------------------------------

            Return str_Mensaje
        Catch ex As Exception
            ' An exception, such as calling Length or IndexOf on a Nothing argument, discards the
            ' messages gathered so far and returns only its own text, which is non-empty and so
            ' still blocks the database call.
            str_Mensaje = ex.Message
            Return str_Mensaje
        End Try
    End Function
    ';--------------------------------------------------------------------
    Private Function Validar_Datos_Insert_TBL_Horario_Default(pHD_Dias As String, pHD_HorarioInicio As String, pHD_HorarioFin As String, pHD_Usuario As String) As String
        ' Days and times follow the same rules as in the read validator; user is added, while id
        ' and status are not checked because the insert takes neither.
        Dim str_Mensaje As String = ""
        Try
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_Dias
            If pHD_Dias <> "T" Then
                If pHD_Dias = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Dias, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_Dias <> "T" Then
                If pHD_Dias.Length > 30 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Dias, supera la longitud permitida. Longitud Permitida: 30." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_HorarioInicio
            If pHD_HorarioInicio <> "T" Then
                If pHD_HorarioInicio = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioInicio, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_HorarioInicio <> "T" Then
                If pHD_HorarioInicio.Length > 10 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioInicio, supera la longitud permitida. Longitud Permitida: 10." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_HorarioFin
            If pHD_HorarioFin <> "T" Then
                If pHD_HorarioFin = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioFin, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_HorarioFin <> "T" Then
                If pHD_HorarioFin.Length > 10 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioFin, supera la longitud permitida. Longitud Permitida: 10." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_Usuario
            If pHD_Usuario <> "T" Then
                If pHD_Usuario = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_Usuario <> "T" Then
                ' User is only checked against the text "0" and a length over 25, so an empty user
                ' passes.
                If pHD_Usuario.Length > 25 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Usuario, supera la longitud permitida. Longitud Permitida: 25." & "<br>"
                End If
            End If

            Return str_Mensaje
        Catch ex As Exception
            ' As in the other validators, an exception replaces any accumulated messages with its
            ' own text.
            str_Mensaje = ex.Message
            Return str_Mensaje
        End Try
    End Function
    ';--------------------------------------------------------------------
    Private Function Validar_Datos_Update_TBL_Horario_Default(pIdx_Horario_Default As String, pHD_Dias As String, pHD_HorarioInicio As String, pHD_HorarioFin As String, pHD_Usuario As String, pHD_Status As String) As String
        ' The id, days, times and status rules match the read validator and the user rules match
        ' the insert. The "T" bypass applies to every field here too, so an id of "T" passes
        ' validation and is sent to the procedure as 'T'.
        Dim str_Mensaje As String = ""
        Try
            '>-----------------------------------------------------------
            '> VALIDAR: pIdx_Horario_Default
            If pIdx_Horario_Default <> "T" Then
                If pIdx_Horario_Default = "" Or pIdx_Horario_Default = " " Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                If Not IsNumeric(pIdx_Horario_Default) Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                If pIdx_Horario_Default = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                If Val(pIdx_Horario_Default) < 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                If pIdx_Horario_Default.IndexOf(".", 0) >= 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no se aceptan valores decimales. <br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_Dias
            If pHD_Dias <> "T" Then
                If pHD_Dias = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Dias, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_Dias <> "T" Then
                If pHD_Dias.Length > 30 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Dias, supera la longitud permitida. Longitud Permitida: 30." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_HorarioInicio
            If pHD_HorarioInicio <> "T" Then
                If pHD_HorarioInicio = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioInicio, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_HorarioInicio <> "T" Then
                If pHD_HorarioInicio.Length > 10 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioInicio, supera la longitud permitida. Longitud Permitida: 10." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_HorarioFin
            If pHD_HorarioFin <> "T" Then
                If pHD_HorarioFin = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioFin, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_HorarioFin <> "T" Then
                If pHD_HorarioFin.Length > 10 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_HorarioFin, supera la longitud permitida. Longitud Permitida: 10." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_Status
            If pHD_Status <> "T" Then
                If pHD_Status = "" Or pHD_Status = " " Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pHD_Status <> "T" Then
                If pHD_Status = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_Status <> "T" Then
                If Val(pHD_Status) < 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no se aceptan valores negativos. <br>"
                End If
            End If
            If pHD_Status <> "T" Then
                If pHD_Status.IndexOf(".", 0) >= 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no se aceptan valores decimales. <br>"
                End If
            End If
            '>-----------------------------------------------------------

            Return str_Mensaje
        Catch ex As Exception
            ' An exception replaces the accumulated messages, and the non-empty result still stops
            ' the update.
            str_Mensaje = ex.Message
            Return str_Mensaje
        End Try
    End Function
    ';--------------------------------------------------------------------
    Private Function Validar_Datos_Update_Sts_TBL_Horario_Default(pIdx_Horario_Default As String, pHD_Usuario As String, pHD_Status As String) As String
        ' Checks only id, user and status, using the same rules as the full update validator.
        Dim str_Mensaje As String = ""
        Try
            '>-----------------------------------------------------------
            '> VALIDAR: pIdx_Horario_Default
            If pIdx_Horario_Default <> "T" Then
                If pIdx_Horario_Default = "" Or pIdx_Horario_Default = " " Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                If Not IsNumeric(pIdx_Horario_Default) Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                If pIdx_Horario_Default = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                If Val(pIdx_Horario_Default) < 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Horario_Default <> "T" Then
                If pIdx_Horario_Default.IndexOf(".", 0) >= 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pIdx_Horario_Default, no se aceptan valores decimales. <br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_Usuario
            If pHD_Usuario <> "T" Then
                If pHD_Usuario = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_Usuario <> "T" Then
                ' The 25-character user limit matches the insert and full update validators.
                If pHD_Usuario.Length > 25 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Usuario, supera la longitud permitida. Longitud Permitida: 25." & "<br>"
                End If
            End If
            '>-----------------------------------------------------------
            '> VALIDAR: pHD_Status
            If pHD_Status <> "T" Then
                ' Status must be non-blank here, while user may be empty; both still accept "T".
                If pHD_Status = "" Or pHD_Status = " " Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pHD_Status <> "T" Then
                If pHD_Status = "0" Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHD_Status <> "T" Then
                If Val(pHD_Status) < 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no se aceptan valores negativos. <br>"
                End If
            End If
            If pHD_Status <> "T" Then
                If pHD_Status.IndexOf(".", 0) >= 0 Then
                    str_Mensaje = str_Mensaje + "El campo: pHD_Status, no se aceptan valores decimales. <br>"
                End If
            End If
            '>-----------------------------------------------------------

            Return str_Mensaje
        Catch ex As Exception
            ' An exception's text replaces all earlier messages and is returned as a non-empty
            ' failure.
            str_Mensaje = ex.Message
            Return str_Mensaje
        End Try
    End Function
    ';--------------------------------------------------------------------
End Class
