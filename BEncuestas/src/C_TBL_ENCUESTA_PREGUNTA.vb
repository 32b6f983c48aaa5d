Imports System.Data
Imports System.Data.SqlClient
Imports FuncionesGenerales10
Imports MyClsConnection10.C_Funciones_SQL
Imports MyClsConnection10

''' <summary>
''' Checks question fields given as strings and passes them to the SP_*_TBL_ENCUESTA_PREGUNTA stored
''' procedures. Each public method runs its validator first and contacts the database only when the
''' validator returns an empty string. Failures never escape as exceptions. The list and update
''' methods wrap the message in a DataSet from CreaDataSetError with code "0". The insert returns
''' the message in place of the new number.
''' </summary>
Public Class C_TBL_ENCUESTA_PREGUNTA
    ''' <summary>
    ''' Every public call overwrites this field and str_mensaje, so neither holds anything a caller
    ''' can rely on between calls.
    ''' </summary>
    Dim str_cadenaSQL As String

    ''' <summary>
    ''' Supplies CreaDataSetError, which builds every error DataSet this class returns.
    ''' </summary>
    Dim FG_Validaciones As New Validaciones

    ''' <summary>
    ''' Runs the list, update and status calls built by string concatenation. The insert opens its
    ''' own SqlConnection instead.
    ''' </summary>
    Dim MCC_MyFunciones As New MyClsConnection10.C_Funciones_SQL
    ''' <summary>
    ''' Written only in the catch blocks of the four public methods, just before the text is
    ''' returned or wrapped. Each validator declares a local of the same name that hides this field,
    ''' so validation messages never land here. After a call, the field holds the last exception
    ''' text this instance caught, because a successful call does not reset it.
    ''' </summary>
    Dim str_mensaje As String

    ''' <summary>
    ''' Doubles every single quote so the value stays inside the '...' literal it is wrapped in when
    ''' the call text is concatenated. Example: it's becomes it''s, which the server reads back as
    ''' it's.
    ''' </summary>
    Private Function F_Texto_SQL(pValor As String) As String
        ' Each quote is doubled on its own, so two quotes in a row become four, and the server
        ' halves them again when it reads the literal. The validators measure the raw text before
        ' this doubling. Example: a 99-character title with one quote passes the 100 limit and
        ' takes 100 characters inside the call text. The insert binds parameters and never calls
        ' this helper.
        Return Replace(pValor, "'", "''")
    End Function

    ''' <summary>
    ''' Lists questions through SP_GET_TBL_ENCUESTA_PREGUNTA. Every argument, numeric ones included,
    ''' is sent as a quoted string. The procedure receives them by position, so the order here must
    ''' match its parameter order. A field set to exactly "T" skips validation and is sent as 'T'.
    ''' </summary>
    Public Function F_GET_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA_PREGUNTAS As String, pID_ENCUESTA As String, pTRP_COL As String, pTRP_OFFSET As String, pTRP_NUMERO_PREGUNTA As String, pTRP_POSICION As String, pTRP_TITULO_PREGUNTA As String, pTRP_CAJA_TEXTO As String, pTRP_CAJA_TIPO_DATO As String, pTRP_NIVEL_SATISFACION As String, pTRP_LISTADO_OPCIONES As String, pTRP_ORIGEN As String, pTRP_STATUS As String, str_NombreDataBase As String) As DataSet
        ' Only a starting value. Every path out of the method returns either the DataSet from
        ' TraeDataSetSQL or one from CreaDataSetError, never this instance.
        Dim ds_ResultadoADO_NET As New DataSet

        ' All checks run before any database work. A non-empty result means at least one field
        ' failed, and the method returns an error DataSet without connecting.
        Dim str_ValidacionEntradas As String = Validar_Datos_Get_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA_PREGUNTAS, pID_ENCUESTA, pTRP_COL, pTRP_OFFSET, pTRP_NUMERO_PREGUNTA, pTRP_POSICION, pTRP_TITULO_PREGUNTA, pTRP_CAJA_TEXTO, pTRP_CAJA_TIPO_DATO, pTRP_NIVEL_SATISFACION, pTRP_LISTADO_OPCIONES, pTRP_ORIGEN, pTRP_STATUS)
        ' Every field must pass its rules or be exactly "T". A caller filtering on one field alone
        ' must send "T" for all the others. An empty string would fail the blank rule, and for a
        ' numeric field the numeric rule too, and the whole call would stop here.
        If str_ValidacionEntradas = "" Then
            Try
                ' Thirteen positional values, in the order of the method's arguments, ending with
                ' pTRP_STATUS. If the procedure gains or reorders a parameter, this string must
                ' change in step.
                str_cadenaSQL = "SP_GET_TBL_ENCUESTA_PREGUNTA '" & F_Texto_SQL(pID_ENCUESTA_PREGUNTAS) & "', '" & F_Texto_SQL(pID_ENCUESTA) & "', '" & F_Texto_SQL(pTRP_COL) & "', '" & F_Texto_SQL(pTRP_OFFSET) & "', '" & F_Texto_SQL(pTRP_NUMERO_PREGUNTA) & "', '" & F_Texto_SQL(pTRP_POSICION) & "', '" & F_Texto_SQL(pTRP_TITULO_PREGUNTA) & "', '" & F_Texto_SQL(pTRP_CAJA_TEXTO) & "', '" & F_Texto_SQL(pTRP_CAJA_TIPO_DATO) & "', '" & F_Texto_SQL(pTRP_NIVEL_SATISFACION) & "', '" & F_Texto_SQL(pTRP_LISTADO_OPCIONES) & "', '" & F_Texto_SQL(pTRP_ORIGEN) & "', '" & F_Texto_SQL(pTRP_STATUS) & "'"
                ' TraeDataSetSQL resolves str_NombreDataBase to a connection itself. Any exception
                ' it throws becomes an error DataSet in the catch.
                ds_ResultadoADO_NET = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                ' The DataSet is handed back without its tables being looked at. A query that
                ' matches no rows reaches the caller as whatever TraeDataSetSQL builds for it, not
                ' as an error set.
                Return ds_ResultadoADO_NET
            Catch ex As Exception
                ' The exception text goes to the class field first, where it stays after the
                ' method returns, and is then wrapped. Errors raised while resolving the database
                ' name or running the call inside TraeDataSetSQL end up here.
                str_mensaje = ex.Message
                ' Success and failure share the DataSet return type. Callers must look for the "0"
                ' error set built by CreaDataSetError rather than wait for an exception.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation text, with its HTML break markers, is wrapped under the same "0" code as
            ' an exception message. The code alone does not tell a caller which of the two
            ' happened; only the message text differs.
            Return FG_Validaciones.CreaDataSetError("0", str_ValidacionEntradas)
        End If
    End Function

    ''' <summary>
    ''' Inserts one question and returns the new pID_ENCUESTA_PREGUNTAS as a string. The same String
    ''' also carries validation messages or exception text, so callers tell success apart by whether
    ''' the result is numeric. Unlike the other methods, this one binds typed SqlParameter objects
    ''' instead of concatenating a call.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA As String, pTRP_COL As String, pTRP_OFFSET As String, pTRP_NUMERO_PREGUNTA As String, pTRP_POSICION As String, pTRP_TITULO_PREGUNTA As String, pTRP_CAJA_TEXTO As String, pTRP_CAJA_TIPO_DATO As String, pTRP_NIVEL_SATISFACION As String, pTRP_LISTADO_OPCIONES As String, pTRP_ORIGEN As String, pTRP_USUARIOREGISTRO As String, str_NombreDataBase As String) As String
        Dim ds_SalidaADO_NET As New DataSet
        Dim str_ValidacionEntradas As String
        ' Used only to turn str_NombreDataBase into a connection string at the first step of the
        ' Try. The list, update and status methods leave that to C_Funciones_SQL instead.
        Dim clsCONSQL As New MyClsConnection10.C_Conexiones
        Dim str_ConexionSQL As String
        ' Created up front so the Finally block always has a connection object to close. If
        ' C_strConexionSQL throws, cn_Conect is still this unopened instance. Calling Close on a
        ' SqlConnection that was never opened does nothing, so the original exception text is what
        ' the method returns.
        Dim cn_Conect As New SqlConnection
        Dim cmd_Comando As New SqlCommand
        ' One variable is reused for every parameter. Each New creates a separate object, and the
        ' collection keeps a reference to each one added. Reassigning the variable afterwards does
        ' not change a parameter already added.
        Dim prm_Parametro As New SqlParameter

        ' A validation failure returns the joined messages without opening a connection.
        str_ValidacionEntradas = Validar_Datos_Insert_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA, pTRP_COL, pTRP_OFFSET, pTRP_NUMERO_PREGUNTA, pTRP_POSICION, pTRP_TITULO_PREGUNTA, pTRP_CAJA_TEXTO, pTRP_CAJA_TIPO_DATO, pTRP_NIVEL_SATISFACION, pTRP_LISTADO_OPCIONES, pTRP_ORIGEN, pTRP_USUARIOREGISTRO)

        ' Only an empty validator result leads to a connection. A non-empty result skips the Try
        ' entirely, whether it holds joined rule messages or exception text from the validator's
        ' own catch. The Finally below therefore never runs on that path.
        If str_ValidacionEntradas = "" Then
            Try
                ' C_strConexionSQL maps the database name to a connection string. An exception
                ' raised here lands in the catch and is returned as text.
                str_ConexionSQL = clsCONSQL.C_strConexionSQL(str_NombreDataBase)
                ' The connection is built here but not opened until every parameter is in place. A
                ' failure while adding parameters never leaves an open connection behind.
                cn_Conect = New SqlConnection(str_ConexionSQL)

                ' The command is bound to cn_Conect when it is created, so opening that connection
                ' later is all ExecuteNonQuery needs.
                cmd_Comando = New SqlCommand("SP_SET_INSERT_TBL_ENCUESTA_PREGUNTA ", cn_Conect)
                ' With StoredProcedure the parameters are matched to the procedure by name. Each
                ' @PIN_ and @POU_ name below must equal the procedure's own parameter name; the
                ' order they are added in does not affect matching.
                cmd_Comando.CommandType = CommandType.StoredProcedure

                ' Numeric fields go in as strings on Decimal parameters, and SqlClient converts
                ' them when the command runs. The validator has already required IsNumeric, not
                ' "0", not negative and no '.', so "12" arrives as 12. A field left as "T" is sent
                ' as the text "T", its conversion fails at execution, and the exception text is
                ' returned.
                prm_Parametro = New SqlParameter("@PIN_ID_ENCUESTA", SqlDbType.Decimal, 100)
                ' Input is already the default direction of a new SqlParameter, so this line
                ' restates the default for each input parameter.
                prm_Parametro.Direction = ParameterDirection.Input
                ' pID_ENCUESTA arrives as the caller's text. After validation it is either exactly
                ' "T" or text that passed all five numeric rules. That includes "00" and "-0":
                ' neither is the exact text "0", and Val gives 0 for both, which is not below
                ' zero. Such text is handed to the Decimal conversion as it is.
                prm_Parametro.Value = pID_ENCUESTA
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' pTRP_COL is limited to 2 characters by the validator, so it fits well within the
                ' size-100 parameter.
                prm_Parametro = New SqlParameter("@PIN_TRP_COL", SqlDbType.NVarChar, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                ' A pTRP_COL of exactly "T" skips its checks and is passed as the text T, which
                ' fits the two-character limit anyway.
                prm_Parametro.Value = pTRP_COL
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' pTRP_OFFSET is limited to 20 characters by the validator.
                prm_Parametro = New SqlParameter("@PIN_TRP_OFFSET", SqlDbType.NVarChar, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                ' Unlike the numeric fields, a text field set to "T" converts without error, so it
                ' reaches the procedure as the literal text T.
                prm_Parametro.Value = pTRP_OFFSET
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' pTRP_NUMERO_PREGUNTA is a positive whole number after validation, for example
                ' "3" becomes 3.
                prm_Parametro = New SqlParameter("@PIN_TRP_NUMERO_PREGUNTA", SqlDbType.Decimal, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                ' A value with a leading space, such as " 7", passes IsNumeric, and Val reads it
                ' as 7. It has no '.' and is not "0", so the string given to the parameter can
                ' carry that space.
                prm_Parametro.Value = pTRP_NUMERO_PREGUNTA
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' pTRP_POSICION is validated like pTRP_NUMERO_PREGUNTA. Nothing in this class
                ' compares the two, or checks either against other rows, so any repeat is left for
                ' the procedure to handle.
                prm_Parametro = New SqlParameter("@PIN_TRP_POSICION", SqlDbType.Decimal, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                prm_Parametro.Value = pTRP_POSICION
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' Size 100 equals the 100-character limit the validator sets for the title, so a
                ' title that passes is never cut short by the parameter.
                prm_Parametro = New SqlParameter("@PIN_TRP_TITULO_PREGUNTA", SqlDbType.NVarChar, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                ' A title of exactly "T" bypasses every title rule and is passed as the one-letter
                ' text T. Any other title must contain something non-numeric: "2024" is refused,
                ' but "Q 2024" is not, because IsNumeric is False for it.
                prm_Parametro.Value = pTRP_TITULO_PREGUNTA
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' pTRP_CAJA_TEXTO is validated as a positive whole number, so it goes as Decimal
                ' rather than text.
                prm_Parametro = New SqlParameter("@PIN_TRP_CAJA_TEXTO", SqlDbType.Decimal, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                ' This value must be numeric. "ABC" fails the validator with the numeric message,
                ' so only text that passed the numeric rules, or "T", reaches this line.
                prm_Parametro.Value = pTRP_CAJA_TEXTO
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' pTRP_CAJA_TIPO_DATO is text of at most 30 characters after validation.
                prm_Parametro = New SqlParameter("@PIN_TRP_CAJA_TIPO_DATO", SqlDbType.NVarChar, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                ' pTRP_CAJA_TIPO_DATO must not be numeric, so "1" is refused while "N1" passes.
                prm_Parametro.Value = pTRP_CAJA_TIPO_DATO
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' The validator accepts any whole number of 1 or more for pTRP_NIVEL_SATISFACION
                ' and checks no upper bound. "5" and "500" both reach this parameter.
                prm_Parametro = New SqlParameter("@PIN_TRP_NIVEL_SATISFACION", SqlDbType.Decimal, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                prm_Parametro.Value = pTRP_NIVEL_SATISFACION
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' Same numeric rules as the fields above. "3" goes in and converts to 3. "3.0"
                ' never gets here, because the '.' rule refuses it even though its value is whole.
                prm_Parametro = New SqlParameter("@PIN_TRP_LISTADO_OPCIONES", SqlDbType.Decimal, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                prm_Parametro.Value = pTRP_LISTADO_OPCIONES
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' pTRP_ORIGEN follows the numeric rules. Example: "12" passes all five rules and
                ' is set as the text "12". IsNumeric also accepts exponent notation, so "1e2"
                ' passes: Val reads it as 100, and it contains no '.'.
                prm_Parametro = New SqlParameter("@PIN_TRP_ORIGEN", SqlDbType.Decimal, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                prm_Parametro.Value = pTRP_ORIGEN
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' pTRP_USUARIOREGISTRO is non-numeric text of at most 30 characters after
                ' validation.
                prm_Parametro = New SqlParameter("@PIN_TRP_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                prm_Parametro.Direction = ParameterDirection.Input
                ' A user code of exactly "T" skips the text rules and is passed as T. Any other
                ' value must be non-blank, contain a non-numeric character and fit in 30
                ' characters.
                prm_Parametro.Value = pTRP_USUARIOREGISTRO
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' Output parameter that receives the number the procedure assigns to the new row.
                ' No Value is set on it; it is read back after execution.
                prm_Parametro = New SqlParameter("@POU_ID_ENCUESTA_PREGUNTAS", SqlDbType.Decimal, 100)
                prm_Parametro.Direction = ParameterDirection.Output
                ' This name and the one read after execution must match exactly. If only one is
                ' renamed, the final read throws after the procedure has already run. That
                ' exception text would then be returned in place of the new number.
                cmd_Comando.Parameters.Add(prm_Parametro)

                ' Output values are filled only once ExecuteNonQuery completes, so the read must
                ' come after it. Closing first is harmless because the value stays on the
                ' parameter object.
                cn_Conect.Open()
                ' ExecuteNonQuery returns a count of affected rows, and that count is ignored. The
                ' method's result comes only from the output parameter.
                cmd_Comando.ExecuteNonQuery()
                cn_Conect.Close()
                ' Convert.ToString turns a DBNull output into an empty string. If the procedure
                ' leaves the output unset, the method returns "" with no message. Example: an
                ' output of 57 returns "57".
                Return Convert.ToString(cmd_Comando.Parameters("@POU_ID_ENCUESTA_PREGUNTAS").Value)
            Catch ex As Exception
                ' The Try covers everything from resolving the connection string to reading the
                ' output. A failed conversion of a "T" numeric field, a login error and an error
                ' raised by the procedure all come back as their message text.
                str_mensaje = ex.Message
                ' The exception text takes the place of the number. It is not numeric, which is
                ' how callers tell it from a new ID.
                Return str_mensaje
            Finally
                ' Finally runs after the Return in either the Try or the Catch. On success the
                ' connection is already closed, and closing it again has no effect. On failure it
                ' closes a connection that may have been opened before ExecuteNonQuery threw.
                cn_Conect.Close()
            End Try
        Else
            ' The validator's text becomes the method's result. Each rule message begins with "El
            ' campo:", so a caller that tests the result for a number treats it as a failure.
            Return str_ValidacionEntradas
        End If
    End Function

    ''' <summary>
    ''' Updates every field of one question through SP_SET_UPDATE_TBL_ENCUESTA_PREGUNTA with a
    ''' concatenated, positional call of fourteen quoted values in the order of the method's
    ''' arguments.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA_PREGUNTAS As String, pID_ENCUESTA As String, pTRP_COL As String, pTRP_OFFSET As String, pTRP_NUMERO_PREGUNTA As String, pTRP_POSICION As String, pTRP_TITULO_PREGUNTA As String, pTRP_CAJA_TEXTO As String, pTRP_CAJA_TIPO_DATO As String, pTRP_NIVEL_SATISFACION As String, pTRP_LISTADO_OPCIONES As String, pTRP_ORIGEN As String, pTRP_USUARIOREGISTRO As String, pTRP_STATUS As String, str_NombreDataBase As String) As DataSet
        ' On success this is replaced by the DataSet from EjecutaQuerySQL. On either failure path
        ' a new error DataSet is returned instead.
        Dim ds_SalidaADO_NET As New DataSet
        ' All fourteen fields are checked, and all fourteen always appear in the call. No field
        ' can be left out: each must carry a value that passes its rules, or exactly "T", which is
        ' then sent as 'T'.
        Dim str_ValidacionEntradas As String = Validar_Datos_Update_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA_PREGUNTAS, pID_ENCUESTA, pTRP_COL, pTRP_OFFSET, pTRP_NUMERO_PREGUNTA, pTRP_POSICION, pTRP_TITULO_PREGUNTA, pTRP_CAJA_TEXTO, pTRP_CAJA_TIPO_DATO, pTRP_NIVEL_SATISFACION, pTRP_LISTADO_OPCIONES, pTRP_ORIGEN, pTRP_USUARIOREGISTRO, pTRP_STATUS)

        If str_ValidacionEntradas = "" Then
            Try
                ' pTRP_USUARIOREGISTRO comes before pTRP_STATUS here. The procedure reads them by
                ' position, so swapping them would hand each value to the other's parameter.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_ENCUESTA_PREGUNTA '" & F_Texto_SQL(pID_ENCUESTA_PREGUNTAS) & "', '" & F_Texto_SQL(pID_ENCUESTA) & "', '" & F_Texto_SQL(pTRP_COL) & "', '" & F_Texto_SQL(pTRP_OFFSET) & "', '" & F_Texto_SQL(pTRP_NUMERO_PREGUNTA) & "', '" & F_Texto_SQL(pTRP_POSICION) & "', '" & F_Texto_SQL(pTRP_TITULO_PREGUNTA) & "', '" & F_Texto_SQL(pTRP_CAJA_TEXTO) & "', '" & F_Texto_SQL(pTRP_CAJA_TIPO_DATO) & "', '" & F_Texto_SQL(pTRP_NIVEL_SATISFACION) & "', '" & F_Texto_SQL(pTRP_LISTADO_OPCIONES) & "', '" & F_Texto_SQL(pTRP_ORIGEN) & "', '" & F_Texto_SQL(pTRP_USUARIOREGISTRO) & "', '" & F_Texto_SQL(pTRP_STATUS) & "'"
                ' EjecutaQuerySQL runs this call, and the DataSet it returns goes to the caller
                ' unchanged.
                ds_SalidaADO_NET = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_SalidaADO_NET
            Catch ex As Exception
                str_mensaje = ex.Message
                ' Any exception is turned into a "0" error DataSet, the same shape returned for a
                ' validation failure.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' The joined rule messages are wrapped whole. One error set can carry several problems
            ' for a single call, separated by the break markers.
            Return FG_Validaciones.CreaDataSetError("0", str_ValidacionEntradas)
        End If
    End Function

    ''' <summary>
    ''' Changes only the status of one question through SP_SET_UPDATE_TBL_ENCUESTA_PREGUNTA_STS,
    ''' sending the ID, the registering user and the new status, in that order.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA_PREGUNTAS As String, pTRP_USUARIOREGISTRO As String, pTRP_STATUS As String, str_NombreDataBase As String) As DataSet
        Dim ds_SalidaADO_NET As New DataSet
        ' Only three fields are validated, and the same three are the only ones sent. None of the
        ' other question fields is checked or passed by this call.
        Dim str_ValidacionEntradas As String = Validar_Datos_Update_Sts_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA_PREGUNTAS, pTRP_USUARIOREGISTRO, pTRP_STATUS)

        If str_ValidacionEntradas = "" Then
            Try
                ' The three positional values must stay in this order to line up with the
                ' procedure's parameters.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_ENCUESTA_PREGUNTA_STS '" & F_Texto_SQL(pID_ENCUESTA_PREGUNTAS) & "', '" & F_Texto_SQL(pTRP_USUARIOREGISTRO) & "', '" & F_Texto_SQL(pTRP_STATUS) & "' "
                ds_SalidaADO_NET = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_SalidaADO_NET
            Catch ex As Exception
                str_mensaje = ex.Message
                ' Failures here take the same "0" error shape as the list and update methods, so
                ' one check on the caller's side serves all three.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation text is returned before any connection is made, wrapped like an exception
            ' message.
            Return FG_Validaciones.CreaDataSetError("0", str_ValidacionEntradas)
        End If
    End Function
    ''' <summary>
    ''' Checks each argument in turn and appends one message per failed rule, each ending in
    ''' &lt;br&gt;, so the caller sees every problem at once. An empty return means all checks
    ''' passed. A value of exactly "T" skips every rule for that field. Numeric fields must be
    ''' non-blank, IsNumeric, not "0", not negative and free of '.'. Text fields must be non-blank,
    ''' not IsNumeric, not "0" and within a length limit.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA_PREGUNTAS As String, pID_ENCUESTA As String, pTRP_COL As String, pTRP_OFFSET As String, pTRP_NUMERO_PREGUNTA As String, pTRP_POSICION As String, pTRP_TITULO_PREGUNTA As String, pTRP_CAJA_TEXTO As String, pTRP_CAJA_TIPO_DATO As String, pTRP_NIVEL_SATISFACION As String, pTRP_LISTADO_OPCIONES As String, pTRP_ORIGEN As String, pTRP_STATUS As String) As String
        ' This local hides the class field of the same name. Messages gathered here stay inside
        ' the validator and reach the caller only through the return value.
        Dim str_mensaje As String = ""
        ' A Nothing argument compares equal to "" in VB, so it gets the blank message. The first
        ' .IndexOf or .Length call on it then throws, and the catch returns the exception text in
        ' place of the messages gathered so far. The result is still non-empty, so the caller
        ' still stops.
        Try
            ' One value can fail several rules. Example: "" gives both the blank and the numeric
            ' message, since IsNumeric("") is False. "-3" gives only the negative message, and
            ' "2.5" gives only the decimal message.
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                ' Only the empty string and a single space count as blank. Two spaces slip past
                ' this test but still fail IsNumeric, so a numeric field cannot pass with spaces
                ' alone.
                If pID_ENCUESTA_PREGUNTAS = "" Or pID_ENCUESTA_PREGUNTAS = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                ' IsNumeric tolerates spaces around the digits, so " 12" passes this rule and the
                ' others. It is then sent inside the quoted literal with its spaces.
                If IsNumeric(pID_ENCUESTA_PREGUNTAS) = False Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                ' The zero rule is a plain string comparison, so it matches only the exact text
                ' "0".
                If pID_ENCUESTA_PREGUNTAS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                ' Val reads the leading number, so "-7" becomes -7 and fails here.
                If Val(pID_ENCUESTA_PREGUNTAS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                ' Any '.' counts as a decimal point, so "1." and ".5" fail here.
                If pID_ENCUESTA_PREGUNTAS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores decimales. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                ' pID_ENCUESTA gets the same five checks as the ID before it. Example: "-0" passes
                ' all of them. It is numeric, it is not the text "0", Val gives 0, which is not
                ' below zero, and it has no '.'.
                If pID_ENCUESTA = "" Or pID_ENCUESTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If IsNumeric(pID_ENCUESTA) = False Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If Val(pID_ENCUESTA) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_COL is text of at most 2 characters and is rejected if IsNumeric. Example: "AB"
            ' passes, while "12" and "ABC" each fail.
            If pTRP_COL <> "T" Then
                ' For a text field, two spaces pass this blank test. "  " is also not numeric, not
                ' "0" and has length 2, so it is accepted as a pTRP_COL value.
                If pTRP_COL = "" Or pTRP_COL = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                ' A numeric-looking text such as "0" fails this rule and the zero rule below,
                ' giving two messages.
                If IsNumeric(pTRP_COL) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                If pTRP_COL = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                ' Length counts characters before any quote doubling. "A'" is two characters here,
                ' though it travels in the call text as A followed by two quotes.
                If pTRP_COL.Length > 2 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, supera la longitud permitida. Longitud Permitida: 2.<br>"
                End If
            End If
            ' pTRP_OFFSET is text of up to 20 characters. Numeric text such as "15" is refused
            ' here even though the name suggests a number.
            If pTRP_OFFSET <> "T" Then
                If pTRP_OFFSET = "" Or pTRP_OFFSET = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_OFFSET <> "T" Then
                ' Negative and decimal text is numeric too, so "-5" and "1.5" are refused here as
                ' well.
                If IsNumeric(pTRP_OFFSET) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_OFFSET <> "T" Then
                If pTRP_OFFSET = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_OFFSET <> "T" Then
                ' The test is strictly greater than. A 20-character offset passes, and a
                ' 21-character one gets this message.
                If pTRP_OFFSET.Length > 20 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, supera la longitud permitida. Longitud Permitida: 20.<br>"
                End If
            End If
            ' pTRP_NUMERO_PREGUNTA and pTRP_POSICION follow the numeric rules, so each must be a
            ' whole number of 1 or more.
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If pTRP_NUMERO_PREGUNTA = "" Or pTRP_NUMERO_PREGUNTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                ' IsNumeric is tested on its own. "abc" gets this message and nothing from the
                ' zero, negative or decimal rules, since Val("abc") is 0 and there is no '.'.
                If IsNumeric(pTRP_NUMERO_PREGUNTA) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If pTRP_NUMERO_PREGUNTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If Val(pTRP_NUMERO_PREGUNTA) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                ' The '.' test does not depend on IsNumeric. "a.b" collects both the numeric and
                ' the decimal message.
                If pTRP_NUMERO_PREGUNTA.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no se aceptan valores decimales. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If pTRP_POSICION = "" Or pTRP_POSICION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If IsNumeric(pTRP_POSICION) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                ' "0" alone gets exactly one message for position. It is numeric, Val gives 0,
                ' which is not below zero, and it has no '.'.
                If pTRP_POSICION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If Val(pTRP_POSICION) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If pTRP_POSICION.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The title is text of at most 100 characters, the same size the insert gives its
            ' NVarChar parameter. A title made only of digits is refused.
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If pTRP_TITULO_PREGUNTA = "" Or pTRP_TITULO_PREGUNTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_TITULO_PREGUNTA <> "T" Then
                ' A title mixing digits and letters, such as "P1", is not numeric and passes. Only
                ' titles that IsNumeric reads as a number are refused.
                If IsNumeric(pTRP_TITULO_PREGUNTA) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If pTRP_TITULO_PREGUNTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_TITULO_PREGUNTA <> "T" Then
                ' The 100 limit applies to the raw text. A title with quotes reaches the list call
                ' one character longer for each quote it holds.
                If pTRP_TITULO_PREGUNTA.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            ' pTRP_CAJA_TEXTO must be a whole positive number, unlike the text field
            ' pTRP_CAJA_TIPO_DATO that follows it.
            If pTRP_CAJA_TEXTO <> "T" Then
                If pTRP_CAJA_TEXTO = "" Or pTRP_CAJA_TEXTO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If IsNumeric(pTRP_CAJA_TEXTO) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If pTRP_CAJA_TEXTO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If Val(pTRP_CAJA_TEXTO) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                ' Example for pTRP_CAJA_TEXTO: "4" passes, "4.0" gets only the decimal message,
                ' and "-4" gets only the negative message.
                If pTRP_CAJA_TEXTO.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_CAJA_TIPO_DATO is text of at most 30 characters.
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If pTRP_CAJA_TIPO_DATO = "" Or pTRP_CAJA_TIPO_DATO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                ' Text with at least one letter, such as "abc", passes. Text made only of digits
                ' is refused for this field.
                If IsNumeric(pTRP_CAJA_TIPO_DATO) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If pTRP_CAJA_TIPO_DATO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If pTRP_CAJA_TIPO_DATO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' pTRP_NIVEL_SATISFACION, pTRP_LISTADO_OPCIONES and pTRP_ORIGEN follow the numeric
            ' rules, so "0" is refused for each of them.
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If pTRP_NIVEL_SATISFACION = "" Or pTRP_NIVEL_SATISFACION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If IsNumeric(pTRP_NIVEL_SATISFACION) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If pTRP_NIVEL_SATISFACION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If Val(pTRP_NIVEL_SATISFACION) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If pTRP_NIVEL_SATISFACION.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no se aceptan valores decimales. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If pTRP_LISTADO_OPCIONES = "" Or pTRP_LISTADO_OPCIONES = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If IsNumeric(pTRP_LISTADO_OPCIONES) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If pTRP_LISTADO_OPCIONES = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If Val(pTRP_LISTADO_OPCIONES) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If pTRP_LISTADO_OPCIONES.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no se aceptan valores decimales. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If pTRP_ORIGEN = "" Or pTRP_ORIGEN = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If IsNumeric(pTRP_ORIGEN) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If pTRP_ORIGEN = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If Val(pTRP_ORIGEN) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If pTRP_ORIGEN.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_STATUS follows the numeric rules, so "T" is the only non-numeric status that
            ' reaches the procedure.
            If pTRP_STATUS <> "T" Then
                If pTRP_STATUS = "" Or pTRP_STATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If IsNumeric(pTRP_STATUS) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If pTRP_STATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If Val(pTRP_STATUS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If pTRP_STATUS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty string means every checked field passed.
            Return str_mensaje
        Catch ex As Exception
            ' Returns only the exception text. Any messages gathered before the exception are not
            ' included.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function

    ''' <summary>
    ''' Same rules as the list validator, without pID_ENCUESTA_PREGUNTAS and pTRP_STATUS, which the
    ''' insert does not take, and with pTRP_USUARIOREGISTRO added. "T" still skips a field here.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA As String, pTRP_COL As String, pTRP_OFFSET As String, pTRP_NUMERO_PREGUNTA As String, pTRP_POSICION As String, pTRP_TITULO_PREGUNTA As String, pTRP_CAJA_TEXTO As String, pTRP_CAJA_TIPO_DATO As String, pTRP_NIVEL_SATISFACION As String, pTRP_LISTADO_OPCIONES As String, pTRP_ORIGEN As String, pTRP_USUARIOREGISTRO As String) As String
        ' Same accumulate-and-return pattern as the list validator. The insert hands this result
        ' straight back, so the text becomes the insert's String result rather than a DataSet.
        Dim str_mensaje As String = ""
        Try
            ' The checks start with pID_ENCUESTA because the insert takes no question ID. The new
            ' ID comes back from the procedure's output parameter instead.
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA = "" Or pID_ENCUESTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If IsNumeric(pID_ENCUESTA) = False Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If Val(pID_ENCUESTA) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_COL rules match the list validator: at most 2 characters and not numeric.
            ' Example: "B" passes, and "B12" fails only the length rule.
            If pTRP_COL <> "T" Then
                If pTRP_COL = "" Or pTRP_COL = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                If IsNumeric(pTRP_COL) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                If pTRP_COL = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                If pTRP_COL.Length > 2 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, supera la longitud permitida. Longitud Permitida: 2.<br>"
                End If
            End If
            ' pTRP_OFFSET must be non-numeric text of up to 20 characters, the same limit the list
            ' and update validators use. "+3" reads as a number to IsNumeric and is refused.
            If pTRP_OFFSET <> "T" Then
                If pTRP_OFFSET = "" Or pTRP_OFFSET = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_OFFSET <> "T" Then
                If IsNumeric(pTRP_OFFSET) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_OFFSET <> "T" Then
                If pTRP_OFFSET = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_OFFSET <> "T" Then
                If pTRP_OFFSET.Length > 20 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, supera la longitud permitida. Longitud Permitida: 20.<br>"
                End If
            End If
            ' pTRP_NUMERO_PREGUNTA and pTRP_POSICION are checked separately. Nothing here compares
            ' them, so both can be 1 in the same call.
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If pTRP_NUMERO_PREGUNTA = "" Or pTRP_NUMERO_PREGUNTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If IsNumeric(pTRP_NUMERO_PREGUNTA) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If pTRP_NUMERO_PREGUNTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If Val(pTRP_NUMERO_PREGUNTA) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If pTRP_NUMERO_PREGUNTA.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no se aceptan valores decimales. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If pTRP_POSICION = "" Or pTRP_POSICION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If IsNumeric(pTRP_POSICION) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If pTRP_POSICION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If Val(pTRP_POSICION) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If pTRP_POSICION.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The insert's title parameter is NVarChar of size 100, and SqlClient cuts an input
            ' string to the parameter size. This limit keeps a passing title from being shortened,
            ' so it and that size must change together.
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If pTRP_TITULO_PREGUNTA = "" Or pTRP_TITULO_PREGUNTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If IsNumeric(pTRP_TITULO_PREGUNTA) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If pTRP_TITULO_PREGUNTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If pTRP_TITULO_PREGUNTA.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            ' These numeric rules match the Decimal parameter the insert uses for pTRP_CAJA_TEXTO.
            ' A non-numeric value stops here with a message rather than failing at conversion
            ' during execution.
            If pTRP_CAJA_TEXTO <> "T" Then
                If pTRP_CAJA_TEXTO = "" Or pTRP_CAJA_TEXTO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If IsNumeric(pTRP_CAJA_TEXTO) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If pTRP_CAJA_TEXTO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If Val(pTRP_CAJA_TEXTO) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If pTRP_CAJA_TEXTO.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_CAJA_TIPO_DATO is limited to 30 characters, below the insert's size-100
            ' parameter.
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If pTRP_CAJA_TIPO_DATO = "" Or pTRP_CAJA_TIPO_DATO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If IsNumeric(pTRP_CAJA_TIPO_DATO) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If pTRP_CAJA_TIPO_DATO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If pTRP_CAJA_TIPO_DATO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' pTRP_NIVEL_SATISFACION: "2" passes all five rules. A single space gets both the
            ' blank and the numeric message, since IsNumeric(" ") is False.
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If pTRP_NIVEL_SATISFACION = "" Or pTRP_NIVEL_SATISFACION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If IsNumeric(pTRP_NIVEL_SATISFACION) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If pTRP_NIVEL_SATISFACION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If Val(pTRP_NIVEL_SATISFACION) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If pTRP_NIVEL_SATISFACION.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_LISTADO_OPCIONES accepts any whole number of 1 or more; no maximum is enforced
            ' here.
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If pTRP_LISTADO_OPCIONES = "" Or pTRP_LISTADO_OPCIONES = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If IsNumeric(pTRP_LISTADO_OPCIONES) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If pTRP_LISTADO_OPCIONES = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If Val(pTRP_LISTADO_OPCIONES) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If pTRP_LISTADO_OPCIONES.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_ORIGEN is the last numeric field of the insert. Each numeric field goes to a
            ' Decimal parameter. Among the values that pass here, only "T" is plain text when it
            ' reaches that conversion.
            If pTRP_ORIGEN <> "T" Then
                If pTRP_ORIGEN = "" Or pTRP_ORIGEN = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If IsNumeric(pTRP_ORIGEN) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If pTRP_ORIGEN = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If Val(pTRP_ORIGEN) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If pTRP_ORIGEN.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_USUARIOREGISTRO is non-numeric text of at most 30 characters, so a user code
            ' made only of digits, such as "1024", is refused.
            If pTRP_USUARIOREGISTRO <> "T" Then
                If pTRP_USUARIOREGISTRO = "" Or pTRP_USUARIOREGISTRO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_USUARIOREGISTRO <> "T" Then
                If IsNumeric(pTRP_USUARIOREGISTRO) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_USUARIOREGISTRO <> "T" Then
                If pTRP_USUARIOREGISTRO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_USUARIOREGISTRO <> "T" Then
                ' The 30 limit sits far below the size-100 parameter the insert gives this field.
                If pTRP_USUARIOREGISTRO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' An empty string lets the insert go ahead. Anything else is returned to the caller as
            ' the result of the insert.
            Return str_mensaje
        Catch ex As Exception
            ' As in the other validators, the exception text replaces the messages gathered so
            ' far. With a Nothing argument, the first .IndexOf or .Length call on it throws, and
            ' this text is what the insert returns.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function

    ''' <summary>
    ''' Fourteen fields: the list rules plus pTRP_USUARIOREGISTRO. They are the same fields, in the
    ''' same order, as the positional update call.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA_PREGUNTAS As String, pID_ENCUESTA As String, pTRP_COL As String, pTRP_OFFSET As String, pTRP_NUMERO_PREGUNTA As String, pTRP_POSICION As String, pTRP_TITULO_PREGUNTA As String, pTRP_CAJA_TEXTO As String, pTRP_CAJA_TIPO_DATO As String, pTRP_NIVEL_SATISFACION As String, pTRP_LISTADO_OPCIONES As String, pTRP_ORIGEN As String, pTRP_USUARIOREGISTRO As String, pTRP_STATUS As String) As String
        ' Messages accumulate the same way here. The update method wraps a non-empty result in a
        ' "0" error DataSet rather than returning the text.
        Dim str_mensaje As String = ""
        Try
            ' The question ID is checked first. The update cannot name a row with "", "0" or a
            ' negative value, but "T" skips these checks and is sent as 'T'.
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS = "" Or pID_ENCUESTA_PREGUNTAS = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If IsNumeric(pID_ENCUESTA_PREGUNTAS) = False Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If Val(pID_ENCUESTA_PREGUNTAS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pID_ENCUESTA runs the same five numeric checks, in the same order, as the ID above.
            ' The messages for one field therefore always appear together in the result.
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA = "" Or pID_ENCUESTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If IsNumeric(pID_ENCUESTA) = False Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If Val(pID_ENCUESTA) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no se aceptan valores decimales. <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                If pTRP_COL = "" Or pTRP_COL = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                If IsNumeric(pTRP_COL) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                If pTRP_COL = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_COL <> "T" Then
                ' A three-character COL such as "ABC" gets only the length message, since it is
                ' neither blank, numeric nor "0".
                If pTRP_COL.Length > 2 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_COL, supera la longitud permitida. Longitud Permitida: 2.<br>"
                End If
            End If
            ' pTRP_OFFSET: text of up to 20 characters that IsNumeric does not read as a number.
            ' "x1" passes, and "15" is refused.
            If pTRP_OFFSET <> "T" Then
                If pTRP_OFFSET = "" Or pTRP_OFFSET = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_OFFSET <> "T" Then
                If IsNumeric(pTRP_OFFSET) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_OFFSET <> "T" Then
                If pTRP_OFFSET = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_OFFSET <> "T" Then
                If pTRP_OFFSET.Length > 20 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_OFFSET, supera la longitud permitida. Longitud Permitida: 20.<br>"
                End If
            End If
            ' Question number and position must each be a whole number of 1 or more, or "T",
            ' exactly as in the list and insert validators.
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If pTRP_NUMERO_PREGUNTA = "" Or pTRP_NUMERO_PREGUNTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If IsNumeric(pTRP_NUMERO_PREGUNTA) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If pTRP_NUMERO_PREGUNTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If Val(pTRP_NUMERO_PREGUNTA) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_NUMERO_PREGUNTA <> "T" Then
                If pTRP_NUMERO_PREGUNTA.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NUMERO_PREGUNTA, no se aceptan valores decimales. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If pTRP_POSICION = "" Or pTRP_POSICION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If IsNumeric(pTRP_POSICION) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If pTRP_POSICION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If Val(pTRP_POSICION) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_POSICION <> "T" Then
                If pTRP_POSICION.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_POSICION, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The 100-character limit counts the text before quote doubling. The concatenated
            ' update call can therefore carry more than 100 characters for this field.
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If pTRP_TITULO_PREGUNTA = "" Or pTRP_TITULO_PREGUNTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If IsNumeric(pTRP_TITULO_PREGUNTA) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If pTRP_TITULO_PREGUNTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_TITULO_PREGUNTA <> "T" Then
                If pTRP_TITULO_PREGUNTA.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_TITULO_PREGUNTA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If pTRP_CAJA_TEXTO = "" Or pTRP_CAJA_TEXTO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If IsNumeric(pTRP_CAJA_TEXTO) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If pTRP_CAJA_TEXTO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If Val(pTRP_CAJA_TEXTO) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_CAJA_TEXTO <> "T" Then
                If pTRP_CAJA_TEXTO.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TEXTO, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_CAJA_TIPO_DATO needs at least one non-numeric character: "A1" passes and "11"
            ' does not.
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If pTRP_CAJA_TIPO_DATO = "" Or pTRP_CAJA_TIPO_DATO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If IsNumeric(pTRP_CAJA_TIPO_DATO) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If pTRP_CAJA_TIPO_DATO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_CAJA_TIPO_DATO <> "T" Then
                If pTRP_CAJA_TIPO_DATO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_CAJA_TIPO_DATO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' pTRP_NIVEL_SATISFACION and the two fields after it repeat the numeric block.
            ' Changing a rule for one of them means changing it in each validator that checks that
            ' field.
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If pTRP_NIVEL_SATISFACION = "" Or pTRP_NIVEL_SATISFACION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If IsNumeric(pTRP_NIVEL_SATISFACION) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If pTRP_NIVEL_SATISFACION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If Val(pTRP_NIVEL_SATISFACION) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_NIVEL_SATISFACION <> "T" Then
                If pTRP_NIVEL_SATISFACION.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_NIVEL_SATISFACION, no se aceptan valores decimales. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If pTRP_LISTADO_OPCIONES = "" Or pTRP_LISTADO_OPCIONES = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If IsNumeric(pTRP_LISTADO_OPCIONES) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If pTRP_LISTADO_OPCIONES = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If Val(pTRP_LISTADO_OPCIONES) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_LISTADO_OPCIONES <> "T" Then
                If pTRP_LISTADO_OPCIONES.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_LISTADO_OPCIONES, no se aceptan valores decimales. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If pTRP_ORIGEN = "" Or pTRP_ORIGEN = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If IsNumeric(pTRP_ORIGEN) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If pTRP_ORIGEN = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If Val(pTRP_ORIGEN) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_ORIGEN <> "T" Then
                If pTRP_ORIGEN.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_ORIGEN, no se aceptan valores decimales. <br>"
                End If
            End If
            ' pTRP_STATUS is numeric here, like in the list validator. A "T" would skip these
            ' checks and reach the update call as 'T'.
            If pTRP_STATUS <> "T" Then
                If pTRP_STATUS = "" Or pTRP_STATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If IsNumeric(pTRP_STATUS) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If pTRP_STATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If Val(pTRP_STATUS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If pTRP_STATUS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty string lets the update run. Otherwise the text is wrapped in a "0" error
            ' DataSet.
            Return str_mensaje
        Catch ex As Exception
            ' The exception text replaces the gathered messages, as in the other validators, and
            ' the update wraps it in the "0" error set.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function
    ''' <summary>
    ''' Checks only the three values the status call sends. The ID and the status follow the numeric
    ''' rules, and the user must be non-numeric text of at most 30 characters.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_ENCUESTA_PREGUNTA(pID_ENCUESTA_PREGUNTAS As String, pTRP_USUARIOREGISTRO As String, pTRP_STATUS As String) As String
        ' Three fields only. The ID and status rules match those in the list and update
        ' validators, and the user rules match the insert's.
        Dim str_mensaje As String = ""
        Try
            ' Example: ID "15", user "op1" and status "2" return "", and the status change runs. A
            ' status of "0" instead adds one message and stops the call.
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS = "" Or pID_ENCUESTA_PREGUNTAS = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If IsNumeric(pID_ENCUESTA_PREGUNTAS) = False Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If Val(pID_ENCUESTA_PREGUNTAS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_ENCUESTA_PREGUNTAS <> "T" Then
                If pID_ENCUESTA_PREGUNTAS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_PREGUNTAS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The same user rules as in the insert, so a numeric user code is refused here as
            ' well.
            If pTRP_USUARIOREGISTRO <> "T" Then
                If pTRP_USUARIOREGISTRO = "" Or pTRP_USUARIOREGISTRO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_USUARIOREGISTRO <> "T" Then
                If IsNumeric(pTRP_USUARIOREGISTRO) Then
                    str_mensaje = str_mensaje & "El campo: pTRP_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTRP_USUARIOREGISTRO <> "T" Then
                If pTRP_USUARIOREGISTRO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_USUARIOREGISTRO <> "T" Then
                ' A 31-character user code that contains a letter gets only the length message.
                If pTRP_USUARIOREGISTRO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                ' "T" skips the status rules here as it does elsewhere, so 'T' can reach the
                ' status procedure unchecked.
                If pTRP_STATUS = "" Or pTRP_STATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If IsNumeric(pTRP_STATUS) = False Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If pTRP_STATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If Val(pTRP_STATUS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pTRP_STATUS <> "T" Then
                If pTRP_STATUS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTRP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty string lets the status change run.
            Return str_mensaje
        Catch ex As Exception
            ' Exception text comes back in place of the messages, and the status method wraps it
            ' with code "0".
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function
End Class
