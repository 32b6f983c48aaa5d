' Finds the opening and closing times that apply to a reservation date, and wraps the stored
' procedures that read, insert, update and change the status of schedule rows tied to a date
' range. F_Obtener_Horario_Actual reads every date range through C_TBL_Fechas_Programar and takes
' the first range that contains the date. It then searches that range's schedules by weekday, or
' searches the default schedules in C_TBL_Horario_Default when no range contains the date. Each
' public data method first runs its private validator and reaches the database only when the
' validator returns an empty string. The Get, Update and status methods write their command text
' to str_cadenaSQL, and the methods write exception text to str_mensaje; neither is a local
' variable, so both keep the last value across calls.
Imports System.Data.SqlClient
Imports MyClsConnection10.MyConnection
Imports FuncionesGenerales10
''' <summary>
''' Declares no fields of its own. Each call creates its own DataSets, connection and helper
''' objects, so the only state left between calls is in the non-local str_ variables.
''' </summary>
Public Class C_TBL_Horario_Programar

    ''' <summary>
    ''' Expects sFecha_Reservacion as yyyyMMdd digits. Returns "1|start|end" when a schedule covers
    ''' that weekday and "0|0|0" when none does. The date range is chosen before the weekday: once a
    ''' range contains the date, its answer is final, even "0|0|0". The default schedules are
    ''' consulted only when no range contains the date at all.
    ''' </summary>
    Public Function F_Obtener_Horario_Actual(ByVal sFecha_Reservacion As String) As String
        Dim oC_TBL_Fechas_Programar As New B_Programacion_Horarios.C_TBL_Fechas_Programar()
        ' Year, month and day are cut from the fixed positions 0-3, 4-5 and 6-7 and converted
        ' implicitly to Integer. A string shorter than eight characters, a part that is not
        ' digits, or an impossible date such as month 13 throws here, and this method does not
        ' catch the exception.
        Dim dtmFecha As DateTime = New DateTime(sFecha_Reservacion.Substring(0, 4), sFecha_Reservacion.Substring(4, 2), sFecha_Reservacion.Substring(6, 2))
        ' DayOfWeek numbers Sunday as 0 through Saturday as 6. Assigning it to a String keeps that
        ' number as text, so a Monday gives "1"; the lookup helpers shift it by one later.
        Dim sDayOfWeek As String = dtmFecha.DayOfWeek
        Dim oDtsFechas_Programar As New Data.DataSet
        ' Passes "T" for all four filters. The loop below reads FP_FechaInicio, FP_FechaFin and
        ' Idx_Fechas_Programar from the first table of the result.
        oDtsFechas_Programar = oC_TBL_Fechas_Programar.F_GET_TBL_Fechas_Programar("T", "T", "T", "T")

        ' Rows are tested in the order the DataSet returns them and the first match wins, so that
        ' order decides between overlapping ranges. An empty range table skips the loop and goes
        ' straight to the default schedules.
        For Each oDtrFechas_Programar As DataRow In oDtsFechas_Programar.Tables(0).Rows
            ' Val turns the reservation and both stored bounds into numbers. yyyyMMdd numbers sort
            ' in the same order as the dates they encode, so start <= date <= end is an inclusive
            ' date test, and a date equal to either bound matches.
            If Val(sFecha_Reservacion) >= Val(oDtrFechas_Programar("FP_FechaInicio")) Then
                If Val(sFecha_Reservacion) <= Val(oDtrFechas_Programar("FP_FechaFin")) Then
                    ' The range key is passed as text, and the weekday is still the zero-based
                    ' number from DayOfWeek.
                    Return BuscarHorario(oDtrFechas_Programar("Idx_Fechas_Programar").ToString(), sDayOfWeek)
                End If
            End If
        Next
        ' Reached only when no row's range contains the date.
        Return BuscarHorario_Default(sDayOfWeek)
    End Function
    ''' <summary>
    ''' Reads the schedule rows of one date range. Returns "1|HP_HorarioInicio|HP_HorarioFin" for
    ''' the first row whose HP_Dias lists the weekday, or "0|0|0" when no row does. HP_Dias is
    ''' treated as a list of day numbers, each followed by "|".
    ''' </summary>
    Private Function BuscarHorario(ByVal IDX_Fecha As String, ByVal sDia As String) As String
        Dim oDtsHorario_Programar As New Data.DataSet

        ' Only the range key is given and every other filter is "T". The Get validator therefore
        ' checks only that the key is not blank, "0", negative or decimal.
        oDtsHorario_Programar = F_GET_TBL_Horario_Programar("T", IDX_Fecha, "T", "T", "T", "T")
        ' Shifts the weekday to the 1-7 scale used in HP_Dias, with Sunday as 1. A Monday arrives
        ' as "1" and becomes "2".
        sDia = (Val(sDia) + 1).ToString
        Dim sDias As String
        Dim iPos As Integer
        For Each oDtrHorario_Programar As DataRow In oDtsHorario_Programar.Tables(0).Rows
            sDias = oDtrHorario_Programar("HP_Dias")
            ' The search looks for the number followed by "|", so every day in the list needs its
            ' separator, the last day included. With HP_Dias "2|4|6|", a Monday ("2|") is found at
            ' position 0 and a Sunday ("1|") is not found.
            iPos = sDias.IndexOf(sDia & "|")
            If iPos >= 0 Then
                ' Start and end times are returned as stored. The result has three "|"-separated
                ' parts, and the first part is the found flag.
                Return "1" + "|" + oDtrHorario_Programar("HP_HorarioInicio") + "|" + oDtrHorario_Programar("HP_HorarioFin")
            End If
        Next

        ' Uses the same three-part shape as a hit, with "0" in the flag position to mark that no
        ' schedule in this range covers the day.
        Return "0" + "|" + "0" + "|" + "0"
    End Function

    ''' <summary>
    ''' Runs the same weekday search as BuscarHorario, but over every default schedule row (all
    ''' filters "T") and using the HD_ columns. It answers for dates that fall outside every
    ''' programmed range.
    ''' </summary>
    Private Function BuscarHorario_Default(ByVal sDia As String) As String
        Dim oC_TBL_Horario_Default As New B_Programacion_Horarios.C_TBL_Horario_Default
        Dim oDtsHorario_Default As New Data.DataSet
        oDtsHorario_Default = oC_TBL_Horario_Default.F_GET_TBL_Horario_Default("T", "T", "T", "T", "T")
        ' Applies the same one-based shift: Saturday, 6 from DayOfWeek, becomes "7".
        sDia = (Val(sDia) + 1).ToString
        Dim sDias As String
        Dim iPos As Integer
        For Each oDtrHorario_Default As DataRow In oDtsHorario_Default.Tables(0).Rows
            sDias = oDtrHorario_Default("HD_Dias")
            ' The first default row whose HD_Dias contains the day number followed by "|" decides
            ' the result.
            iPos = sDias.IndexOf(sDia & "|")
            If iPos >= 0 Then
                Return "1" + "|" + oDtrHorario_Default("HD_HorarioInicio") + "|" + oDtrHorario_Default("HD_HorarioFin")
            End If
        Next

        ' No default row covers the weekday either, so the result is the not-found marker.
        Return "0" + "|" + "0" + "|" + "0"
    End Function

#Region "Metodos Get"
    ''' <summary>
    ''' Reads schedule rows through SP_GET_TBL_Horario_Programar. A "T" in any argument exempts that
    ''' argument from validation and is passed to the procedure unchanged. Returns the procedure's
    ''' DataSet, or an error DataSet from CreaDataSetError that carries the validation messages or
    ''' the exception text.
    ''' </summary>
    Public Function F_GET_TBL_Horario_Programar(ByVal pIdx_Horario_Programar As String, ByVal pIdx_Fechas_Programar As String, ByVal pHP_Dias As String, ByVal pHP_HorarioInicio As String, ByVal pHP_HorarioFin As String, ByVal pHP_Status As String) As DataSet
        '******************************************************************
        'Nombre:                F_GET_TBL_Horario_Programar
        'Fecha:                 25-05-2018
        'Descripción:           Se obtienen todos los datos o los especificados por parametros, de la tabla C_TBL_Horario_Programar
        'Modificación:          
        '******************************************************************
        Dim oDatosRespuesta As New Data.DataSet
        ' The validator returns "" when every argument passes. Otherwise it returns messages that
        ' each end in "<br>", and any non-empty result stops the query.
        Dim sMensaje As String = Validar_Datos_Get_TBL_Horario_Programar(pIdx_Horario_Programar, pIdx_Fechas_Programar, pHP_Dias, pHP_HorarioInicio, pHP_HorarioFin, pHP_Status)
        If sMensaje = "" Then
            Try
                ' Builds a call to the procedure with six positional string literals. Each single
                ' quote inside an argument is doubled so it stays within its literal: ab'c becomes
                ' 'ab''c'. The argument order must follow the procedure's parameter order.
                str_cadenaSQL = "SP_GET_TBL_Horario_Programar '" & Replace(pIdx_Horario_Programar, "'", "''") & "', '" & Replace(pIdx_Fechas_Programar, "'", "''") & "', '" & Replace(pHP_Dias, "'", "''") & "', '" & Replace(pHP_HorarioInicio, "'", "''") & "', '" & Replace(pHP_HorarioFin, "'", "''") & "', '" & Replace(pHP_Status, "'", "''") & "'"
                ' The command text and the database name in str_NombreDataBase go to
                ' TraeDataSetSQL, and its DataSet is returned as received.
                oDatosRespuesta = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return oDatosRespuesta
            Catch ex As Exception
                ' The exception text is kept in str_mensaje before it is wrapped, so it outlives
                ' the call.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", sMensaje)
        End If
    End Function
#End Region

#Region "Metodos Insert"
    ''' <summary>
    ''' Inserts one schedule row through SP_SET_INSERT_TBL_Horario_Programar, sending the values as
    ''' typed SqlParameters rather than as command text. On success it returns the new key from the
    ''' output parameter as text. On a validation failure or an exception it returns the message
    ''' text in the same String, so callers can tell the two outcomes apart only by content.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_Horario_Programar(ByVal pIdx_Fechas_Programar As String, ByVal pHP_Dias As String, ByVal pHP_HorarioInicio As String, ByVal pHP_HorarioFin As String, ByVal pHP_Usuario As String) As String
        '******************************************************************
        'Nombre:                F_SET_INSERT_TBL_Horario_Programar
        'Fecha:                 25-05-2018
        'Descripción:           Se inserta un registro a la tabla C_TBL_Horario_Programar
        'Modificación:          
        '******************************************************************
        Dim oDataSet As New Data.DataSet
        Dim sMensaje As String
        'Defino los objetos necesarios para ejecutar el procedimiento almacenado
        Dim oConexion As New SqlConnection
        Dim oComando As New SqlCommand
        Dim oParametro As New SqlParameter
        'Valido la informacion que viene para el SP
        sMensaje = Validar_Datos_Insert_TBL_Horario_Programar(pIdx_Fechas_Programar, pHP_Dias, pHP_HorarioInicio, pHP_HorarioFin, pHP_Usuario)
        ' Nothing touches the database unless the validator returned an empty string; otherwise
        ' its messages are returned as they are.
        If sMensaje = "" Then
            Try
                'Creo la cadena de conexion y lo agrego al objeto de conexion
                Dim strConnString As String = New MyClsConnection10.C_Conexiones().C_strConexionSQL(str_NombreDataBase)
                oConexion = New SqlConnection(strConnString)
                'Parametros de entrada del comando
                oComando = New SqlCommand("SP_SET_INSERT_TBL_Horario_Programar ", oConexion)
                oComando.CommandType = CommandType.StoredProcedure
                'Agrego los valores que recibe la funcion que se van a pasar al comando SQL
                oParametro = New SqlParameter("@PIN_Idx_Fechas_Programar", SqlDbType.Decimal, 100)
                oParametro.Direction = ParameterDirection.Input
                oParametro.Value = pIdx_Fechas_Programar
                oComando.Parameters.Add(oParametro)
                oParametro = New SqlParameter("@PIN_HP_Dias", SqlDbType.NVarChar, 100)
                oParametro.Direction = ParameterDirection.Input
                oParametro.Value = pHP_Dias
                oComando.Parameters.Add(oParametro)
                oParametro = New SqlParameter("@PIN_HP_HorarioInicio", SqlDbType.NVarChar, 100)
                oParametro.Direction = ParameterDirection.Input
                oParametro.Value = pHP_HorarioInicio
                oComando.Parameters.Add(oParametro)
                oParametro = New SqlParameter("@PIN_HP_HorarioFin", SqlDbType.NVarChar, 100)
                oParametro.Direction = ParameterDirection.Input
                oParametro.Value = pHP_HorarioFin
                oComando.Parameters.Add(oParametro)
                ' The validator limits the user to 25 characters and each time to 10, below the
                ' size of 100 declared on these parameters.
                oParametro = New SqlParameter("@PIN_HP_Usuario", SqlDbType.NVarChar, 100)
                oParametro.Direction = ParameterDirection.Input
                oParametro.Value = pHP_Usuario
                oComando.Parameters.Add(oParametro)
                'Parametros de salida del comando
                oParametro = New SqlParameter("@POU_Idx_Horario_Programar", SqlDbType.Decimal, 100)
                oParametro.Direction = ParameterDirection.Output
                oComando.Parameters.Add(oParametro)
                'Ejecuto el comando
                oConexion.Open()
                oComando.ExecuteNonQuery()
                oConexion.Close()
                ' Convert.ToString turns a DBNull output, which occurs when the procedure sets no
                ' key, into an empty string.
                Return Convert.ToString(oComando.Parameters("@POU_Idx_Horario_Programar").Value)
            Catch ex As Exception
                str_mensaje = ex.Message
                Return str_mensaje
            Finally
                ' Finally runs after either Return, so the connection is closed even when Open or
                ' ExecuteNonQuery throws. Calling SqlConnection.Close on an already closed
                ' connection raises no error.
                oConexion.Close()
            End Try
        Else
            Return sMensaje
        End If
    End Function
#End Region

#Region "Metodos Update"
    ''' <summary>
    ''' Updates one schedule row through SP_SET_UPDATE_TBL_Horario_Programar with all seven values.
    ''' The call is built as command text, as in the Get method, and run through EjecutaQuerySQL.
    ''' Returns that helper's DataSet, or an error DataSet with the validation messages or the
    ''' exception text.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_Horario_Programar(ByVal pIdx_Horario_Programar As String, ByVal pIdx_Fechas_Programar As String, ByVal pHP_Dias As String, ByVal pHP_HorarioInicio As String, ByVal pHP_HorarioFin As String, ByVal pHP_Usuario As String, ByVal pHP_Status As String) As DataSet
        '******************************************************************
        'Nombre:                F_SET_UPDATE_TBL_Horario_Programar
        'Fecha:                 25-05-2018
        'Descripción:           Se modifica un registro de la tabla C_TBL_Horario_Programar
        'Modificación:          
        '******************************************************************
        Dim oDatosRespuesta As New Data.DataSet
        Dim sMensaje As String = Validar_Datos_Update_TBL_Horario_Programar(pIdx_Horario_Programar, pIdx_Fechas_Programar, pHP_Dias, pHP_HorarioInicio, pHP_HorarioFin, pHP_Usuario, pHP_Status)
        If sMensaje = "" Then
            Try
                ' The argument order is key, range, days, start, end, user, status, and it must
                ' follow the procedure's parameter order. Quotes are doubled as in the Get method.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_Horario_Programar '" & Replace(pIdx_Horario_Programar, "'", "''") & "', '" & Replace(pIdx_Fechas_Programar, "'", "''") & "', '" & Replace(pHP_Dias, "'", "''") & "', '" & Replace(pHP_HorarioInicio, "'", "''") & "', '" & Replace(pHP_HorarioFin, "'", "''") & "', '" & Replace(pHP_Usuario, "'", "''") & "', '" & Replace(pHP_Status, "'", "''") & "'"
                ' Runs through EjecutaQuerySQL rather than TraeDataSetSQL, and its DataSet is
                ' passed back to the caller as received.
                oDatosRespuesta = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return oDatosRespuesta
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", sMensaje)
        End If
    End Function
    ''' <summary>
    ''' Sends only the key, user and status to SP_SET_UPDATE_TBL_Horario_Programar_STS, leaving the
    ''' other columns out of the call. Validation and error handling follow the same pattern as the
    ''' full update.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_Horario_Programar(ByVal pIdx_Horario_Programar As String, ByVal pHP_Usuario As String, ByVal pHP_Status As String) As DataSet
        '******************************************************************
        'Nombre:                F_SET_UPDATE_STS_TBL_Horario_Programar
        'Fecha:                 24-05-2018
        'Descripción:           Se elimina un registro de la tabla C_TBL_Horario_Programar
        'Modificación:          
        '******************************************************************
        Dim oDatosRespuesta As New Data.DataSet
        Dim sMensaje As String = Validar_Datos_Update_Sts_TBL_Horario_Programar(pIdx_Horario_Programar, pHP_Usuario, pHP_Status)
        If sMensaje = "" Then
            Try
                ' Three positional literals in the order key, user, status, with quotes doubled.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_Horario_Programar_STS '" & Replace(pIdx_Horario_Programar, "'", "''") & "', '" & Replace(pHP_Usuario, "'", "''") & "', '" & Replace(pHP_Status, "'", "''") & "' "
                oDatosRespuesta = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return oDatosRespuesta
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", sMensaje)
        End If
    End Function
#End Region

#Region "Validaciones"

#Region "Metodos Get"
    ''' <summary>
    ''' Runs each check on its own and appends one message per failed check, so a single bad value
    ''' can produce several messages. A "T" skips every check for that argument. An exception, such
    ''' as a Nothing argument reaching IndexOf or Length, replaces all gathered messages with its
    ''' text, which is still non-empty and so still stops the query.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_Horario_Programar(ByVal pIdx_Horario_Programar As String, ByVal pIdx_Fechas_Programar As String, ByVal pHP_Dias As String, ByVal pHP_HorarioInicio As String, ByVal pHP_HorarioFin As String, ByVal pHP_Status As String) As String
        '******************************************************************
        'Nombre:                Validar_Datos_Get_TBL_Horario_Programar
        'Fecha:                 25-05-2018
        'Descripción:           Función que valida lás entradas de los métodos Get
        'Modificación:          
        '******************************************************************
        Dim sMensaje As String = ""
        Try
            'Idx_Horario_Programar
            If pIdx_Horario_Programar <> "T" Then
                ' Only "" and a single space are matched here. Longer runs of spaces fail the
                ' IsNumeric check that follows.
                If pIdx_Horario_Programar = "" Or pIdx_Horario_Programar = " " Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                ' IsNumeric accepts signs and decimal points, so "-3" and "1.5" pass here and are
                ' reported by the negative and decimal checks instead. A single space fails both
                ' this check and the blank check, which gives two messages.
                If IsNumeric(pIdx_Horario_Programar) = False Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                If pIdx_Horario_Programar = "0" Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                ' Val reads the leading number and returns 0 for text it cannot read, so text that
                ' is not a number never counts as negative. "-1.5" fails both this check and the
                ' decimal check.
                If Val(pIdx_Horario_Programar) < 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                ' A '.' counts at any position, 0 included: '1.5' and '.5' are reported.
                If pIdx_Horario_Programar.IndexOf(".", 0) >= 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no se aceptan valores decimales. <br>"
                End If
            End If
            'Idx_Fechas_Programar
            If pIdx_Fechas_Programar <> "T" Then
                ' The range key gets the blank, zero, negative and decimal checks but no IsNumeric
                ' check. Text such as "abc" produces no message, because Val gives 0, which is not
                ' below zero, and the text holds no '.'.
                If pIdx_Fechas_Programar = "" Or pIdx_Fechas_Programar = " " Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar = "0" Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If Val(pIdx_Fechas_Programar) < 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar.IndexOf(".", 0) >= 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no se aceptan valores decimales. <br>"
                End If
            End If
            'HP_Dias
            If pHP_Dias <> "T" Then
                ' The days list is rejected only when it is the literal "0" or longer than 30
                ' characters. A full week written as "1|2|3|4|5|6|7|" has 14 characters.
                If pHP_Dias = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_Dias, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_Dias <> "T" Then
                If pHP_Dias.Length > 30 Then
                    sMensaje = sMensaje & "El campo: pHP_Dias, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            'HP_HorarioInicio
            If pHP_HorarioInicio <> "T" Then
                ' Times are checked only for the literal "0" and for lengths over 10; their format
                ' is not checked.
                If pHP_HorarioInicio = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioInicio, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_HorarioInicio <> "T" Then
                If pHP_HorarioInicio.Length > 10 Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioInicio, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            'HP_HorarioFin
            If pHP_HorarioFin <> "T" Then
                If pHP_HorarioFin = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioFin, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_HorarioFin <> "T" Then
                If pHP_HorarioFin.Length > 10 Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioFin, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            'HP_Status
            If pHP_Status <> "T" Then
                ' Status gets the same checks as the range key. A status filter of "0" or "-1" is
                ' refused.
                If pHP_Status = "" Or pHP_Status = " " Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pHP_Status <> "T" Then
                If pHP_Status = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_Status <> "T" Then
                If Val(pHP_Status) < 0 Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no se aceptan valores negativos. <br>"
                End If
            End If
            If pHP_Status <> "T" Then
                If pHP_Status.IndexOf(".", 0) >= 0 Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty return means every check passed.
            Return sMensaje
        Catch ex As Exception
            ' The exception text replaces the messages collected so far.
            sMensaje = ex.Message
            Return sMensaje
        End Try
    End Function
#End Region

#Region "Metodos Insert"
    ''' <summary>
    ''' Applies the Get validator's rules to the range key, days and times, and checks the user for
    ''' blank, "0" and length over 25. There is no key or status to check. A "T" argument skips its
    ''' field's checks here as well.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_Horario_Programar(ByVal pIdx_Fechas_Programar As String, ByVal pHP_Dias As String, ByVal pHP_HorarioInicio As String, ByVal pHP_HorarioFin As String, ByVal pHP_Usuario As String) As String
        '******************************************************************
        'Nombre:                Validar_Datos_Insert_TBL_Horario_Programar
        'Fecha:                 25-05-2018
        'Descripción:           Función que valida lás entradas del método insert
        'Modificación:          
        '******************************************************************
        Dim sMensaje As String = ""
        Try
            'Idx_Fechas_Programar
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar = "" Or pIdx_Fechas_Programar = " " Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar = "0" Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If Val(pIdx_Fechas_Programar) < 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar.IndexOf(".", 0) >= 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no se aceptan valores decimales. <br>"
                End If
            End If
            'HP_Dias
            If pHP_Dias <> "T" Then
                If pHP_Dias = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_Dias, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_Dias <> "T" Then
                ' Uses the same 30-character limit on the days list as the Get validator.
                If pHP_Dias.Length > 30 Then
                    sMensaje = sMensaje & "El campo: pHP_Dias, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            'HP_HorarioInicio
            If pHP_HorarioInicio <> "T" Then
                If pHP_HorarioInicio = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioInicio, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_HorarioInicio <> "T" Then
                If pHP_HorarioInicio.Length > 10 Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioInicio, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            'HP_HorarioFin
            If pHP_HorarioFin <> "T" Then
                If pHP_HorarioFin = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioFin, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_HorarioFin <> "T" Then
                If pHP_HorarioFin.Length > 10 Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioFin, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            'HP_Usuario
            If pHP_Usuario <> "T" Then
                ' The user text must not be "", " " or "0", and it may hold at most 25 characters.
                If pHP_Usuario = "" Or pHP_Usuario = " " Then
                    sMensaje = sMensaje & "El campo: pHP_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pHP_Usuario <> "T" Then
                If pHP_Usuario = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_Usuario <> "T" Then
                If pHP_Usuario.Length > 25 Then
                    sMensaje = sMensaje & "El campo: pHP_Usuario, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            ' An empty string lets F_SET_INSERT_TBL_Horario_Programar open the connection.
            Return sMensaje
        Catch ex As Exception
            sMensaje = ex.Message
            Return sMensaje
        End Try
    End Function
#End Region

#Region "Metodos Update"
    ''' <summary>
    ''' Applies the same checks as the Get validator, field by field and in the same order, to the
    ''' key, range, days, times and status. A "T" still skips a field.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_Horario_Programar(ByVal pIdx_Horario_Programar As String, ByVal pIdx_Fechas_Programar As String, ByVal pHP_Dias As String, ByVal pHP_HorarioInicio As String, ByVal pHP_HorarioFin As String, ByVal pHP_Usuario As String, ByVal pHP_Status As String) As String
        '******************************************************************
        'Nombre:                Validar_Datos_Update_TBL_Horario_Programar
        'Fecha:                 25-05-2018
        'Descripción:           Función que valida lás entradas del método Update
        'Modificación:          
        '******************************************************************
        Dim sMensaje As String = ""
        Try
            'Idx_Horario_Programar
            If pIdx_Horario_Programar <> "T" Then
                If pIdx_Horario_Programar = "" Or pIdx_Horario_Programar = " " Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                ' The row key is the only argument checked with IsNumeric. For example, "12a"
                ' fails only this check, since Val reads 12 and the text holds no '.'.
                If IsNumeric(pIdx_Horario_Programar) = False Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                If pIdx_Horario_Programar = "0" Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                If Val(pIdx_Horario_Programar) < 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                If pIdx_Horario_Programar.IndexOf(".", 0) >= 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no se aceptan valores decimales. <br>"
                End If
            End If
            'Idx_Fechas_Programar
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar = "" Or pIdx_Fechas_Programar = " " Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar = "0" Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                ' Val("abc") is 0, so letters in the range key are not reported as negative.
                If Val(pIdx_Fechas_Programar) < 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Fechas_Programar <> "T" Then
                If pIdx_Fechas_Programar.IndexOf(".", 0) >= 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Fechas_Programar, no se aceptan valores decimales. <br>"
                End If
            End If
            'HP_Dias
            If pHP_Dias <> "T" Then
                If pHP_Dias = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_Dias, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_Dias <> "T" Then
                If pHP_Dias.Length > 30 Then
                    sMensaje = sMensaje & "El campo: pHP_Dias, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            'HP_HorarioInicio
            If pHP_HorarioInicio <> "T" Then
                If pHP_HorarioInicio = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioInicio, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_HorarioInicio <> "T" Then
                If pHP_HorarioInicio.Length > 10 Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioInicio, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            'HP_HorarioFin
            If pHP_HorarioFin <> "T" Then
                If pHP_HorarioFin = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioFin, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_HorarioFin <> "T" Then
                If pHP_HorarioFin.Length > 10 Then
                    sMensaje = sMensaje & "El campo: pHP_HorarioFin, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            'HP_Status
            If pHP_Status <> "T" Then
                If pHP_Status = "" Or pHP_Status = " " Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pHP_Status <> "T" Then
                If pHP_Status = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_Status <> "T" Then
                ' A status of "-2" is reported here; "2.0" passes this check and is reported by
                ' the decimal check below.
                If Val(pHP_Status) < 0 Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no se aceptan valores negativos. <br>"
                End If
            End If
            If pHP_Status <> "T" Then
                If pHP_Status.IndexOf(".", 0) >= 0 Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty return lets F_SET_UPDATE_TBL_Horario_Programar build and run its command.
            Return sMensaje
        Catch ex As Exception
            sMensaje = ex.Message
            Return sMensaje
        End Try
    End Function
    ''' <summary>
    ''' Checks the key with the same five checks as the full update and the user with the blank, "0"
    ''' and 25-character checks. Checks the status with the blank, "0", negative and decimal checks.
    ''' Messages accumulate as in the other validators.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_Horario_Programar(ByVal pIdx_Horario_Programar As String, ByVal pHP_Usuario As String, ByVal pHP_Status As String) As String
        '******************************************************************
        'Nombre:                Validar_Datos_Update_Sts_TBL_Horario_Programar
        'Fecha:                 24-05-2018
        'Descripción:           Función que valida lás entradas del método Update Status
        'Modificación:          
        '******************************************************************
        Dim sMensaje As String = ""
        Try
            'Idx_Horario_Programar
            If pIdx_Horario_Programar <> "T" Then
                If pIdx_Horario_Programar = "" Or pIdx_Horario_Programar = " " Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                ' The zero check compares the exact text "0", so "07" passes every key check: it
                ' is numeric, Val gives 7, and it holds no '.'.
                If IsNumeric(pIdx_Horario_Programar) = False Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                If pIdx_Horario_Programar = "0" Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                If Val(pIdx_Horario_Programar) < 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIdx_Horario_Programar <> "T" Then
                If pIdx_Horario_Programar.IndexOf(".", 0) >= 0 Then
                    sMensaje = sMensaje & "El campo: pIdx_Horario_Programar, no se aceptan valores decimales. <br>"
                End If
            End If
            'HP_Usuario
            If pHP_Usuario <> "T" Then
                If pHP_Usuario = "" Or pHP_Usuario = " " Then
                    sMensaje = sMensaje & "El campo: pHP_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pHP_Usuario <> "T" Then
                If pHP_Usuario = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_Usuario <> "T" Then
                ' The same 25-character limit on the user as in the insert validator.
                If pHP_Usuario.Length > 25 Then
                    sMensaje = sMensaje & "El campo: pHP_Usuario, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            'HP_Status
            If pHP_Status <> "T" Then
                If pHP_Status = "" Or pHP_Status = " " Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pHP_Status <> "T" Then
                If pHP_Status = "0" Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no acepta valor CERO (0). <br>"
                End If
            End If
            If pHP_Status <> "T" Then
                ' Val of a status that is not a number is 0, so such a status is not reported as
                ' negative.
                If Val(pHP_Status) < 0 Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no se aceptan valores negativos. <br>"
                End If
            End If
            If pHP_Status <> "T" Then
                If pHP_Status.IndexOf(".", 0) >= 0 Then
                    sMensaje = sMensaje & "El campo: pHP_Status, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty return lets F_SET_UPDATE_STS_TBL_Horario_Programar send its three values.
            Return sMensaje
        Catch ex As Exception
            ' As in the other validators, the exception text replaces any messages gathered before
            ' the failure.
            sMensaje = ex.Message
            Return sMensaje
        End Try
    End Function
#End Region

#End Region

End Class
