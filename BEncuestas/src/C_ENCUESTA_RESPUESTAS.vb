' Validates text arguments and passes them to SQL Server stored procedures that list, look up,
' insert, update and change the status of survey answer rows. Every public method runs a private
' validator first and calls the database only when that validator succeeds. Most calls build a
' command string and hand it to the MyClsConnection10 helper, while the insert uses an ADO.NET
' SqlCommand with typed parameters and an output parameter. Validators either return True/False or
' gather per-field messages separated by <br>; an empty result means valid, and in the message
' validators the exact value "T" skips every check for its field. Queries and updates report
' failures as a DataSet from CreaDataSetError with code "0", the insert as a string, and the
' str_mensaje and str_cadenaSQL fields are scratch state shared by several methods.
Imports System.Data
Imports System.Math
Imports FuncionesGenerales10.Validaciones
Imports MyClsConnection10.C_Funciones_SQL


''' <summary>
''' Holds no data of its own between calls beyond the two scratch strings below, so each public
''' method can be called on its own, in any order, without setup.
''' </summary>
Public Class C_ENCUESTA_RESPUESTAS

    ''' <summary>
    ''' Receives the exception text in the catch blocks of the insert, the generic query and both
    ''' updates, because those methods either have no local of this name or write through Me. Each
    ''' failure overwrites it, so it only ever holds the last error seen by this instance.
    ''' </summary>
    Dim str_mensaje As String
    ''' <summary>
    ''' Command text for the generic query and both updates; it is rebuilt from scratch on each
    ''' call, so a value left here from an earlier call is never reused.
    ''' </summary>
    Dim str_cadenaSQL As String
    ''' <summary>
    ''' Supplies CreaDataSetError, which the query and update methods use to wrap a validation or
    ''' exception message into a DataSet with code "0".
    ''' </summary>
    Dim FG_Validaciones As New FuncionesGenerales10.Validaciones()
    ''' <summary>
    ''' Supplies TraeDataSetSQL for the reads and EjecutaQuerySQL for the updates; both take the
    ''' command text and a database name.
    ''' </summary>
    Dim MCC_MyFunciones As New MyClsConnection10.C_Funciones_SQL()

#Region "CONSULTAS"
    ''' <summary>
    ''' Lists answers for a date range and company. Each argument must be non-empty and either
    ''' numeric or "T". Any case is accepted for "T", and surrounding spaces are ignored. Unlike the
    ''' other methods, the database name is fixed here to DB_AdminEvtato rather than taken from
    ''' the caller.
    ''' </summary>
    Public Function F_GET_ENCUESTA_RESPUESTAS_RANGOS_FECHAS(pFECINI As String, pFECFIN As String, pID_EMPRESA As String) As DataSet
        ' The empty DataSet is only a placeholder; every return path either replaces it with the
        ' helper's result or returns an error DataSet instead.
        Dim Ds As New DataSet
        Dim str_cadena_sql As String
        ' These three locals shadow the class fields of the same names, so this method works on
        ' its own fresh helper instances and leaves the shared str_mensaje untouched.
        Dim str_mensaje As String
        Dim FG_Validaciones As New FuncionesGenerales10.Validaciones()
        Dim MCC_MyFunciones As New MyClsConnection10.C_Funciones_SQL()


        ' A False result skips the whole Try block and falls through to the generic type-error
        ' DataSet below, so the caller cannot tell which of the three arguments failed.
        If validar_Datos_Get_Join(pFECINI, pFECFIN, pID_EMPRESA) Then
            Try
                ' Each value is wrapped in single quotes, so the procedure receives three string
                ' literals; the validator has already limited them to numeric text or the letter T
                ' in any case.
                str_cadena_sql = "SP_GET_ENCUESTA_RESPUESTAS_RANGOS_FECHAS " & "'" & pFECINI & "', '" & pFECFIN & "', '" & pID_EMPRESA & "'"
                ' The second argument to TraeDataSetSQL is the database name, hard-coded here,
                ' unlike the other methods which take it as a parameter.
                Ds = MCC_MyFunciones.TraeDataSetSQL(str_cadena_sql, "DB_AdminEvtato")
                Return Ds
            Catch ex As Exception
                ' Any exception from building the text or from the helper is turned into a DataSet
                ' with code "0" and the exception message, so failures reach the caller as data
                ' rather than as a thrown exception.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        End If

        ' Reached only when validation failed; a successful query or a caught exception has
        ' already returned.
        Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
    End Function

    ''' <summary>
    ''' Returns True only when all three arguments are non-empty and each is either numeric text or
    ''' a T. For example ("20", "30", " t ") passes because the T is trimmed and upper-cased, while
    ''' ("20", "30", "") and ("2x", "30", "1") both fail.
    ''' </summary>
    Private Function validar_Datos_Get_Join(pFECINI As String, pFECFIN As String, pID_EMPRESA As String) As Boolean
        ' A Nothing argument compares equal to "" in Visual Basic, so a missing value takes this
        ' branch's False path without reaching the numeric checks.
        If pFECINI <> "" And pFECFIN <> "" And pID_EMPRESA <> "" Then
            ' IsNumeric accepts the usual Visual Basic numeric forms, so surrounding spaces or a
            ' sign are allowed; Trim and UCase are applied only for the T comparison.
            If (IsNumeric(pFECINI) Or Trim(UCase(pFECINI)) = "T") And (IsNumeric(pFECFIN) Or Trim(UCase(pFECFIN)) = "T") And (IsNumeric(pID_EMPRESA) Or Trim(UCase(pID_EMPRESA)) = "T") Then
                Return True
            Else
                Return False
            End If
        End If

        ' Reached when any of the three arguments is empty; the inner Else covers non-empty but
        ' invalid values.
        Return False
    End Function
#End Region

#Region "CRUD ENCUESTA  "

    ''------------------------- IMPLEMENTACION DEL CRUD PARA ENCUESTAS 
    ''''Código necesario para mantenimiento de encuestas


    Public Function F_GET_OBTIENE_CODIGO(pTER_NUMERO_RESERVACION As String, pTER_STATUS As String, pBaseDatos As String) As DataSet
        ' Looks up a code for a reservation and status in the database named by pBaseDatos; both
        ' values must be non-empty and numeric or T, otherwise the generic type-error DataSet is
        ' returned.
        Dim Ds As New DataSet
        Dim str_cadena_sql As String
        ' As in the date-range query, these locals shadow the class fields, so an exception here
        ' does not change the shared str_mensaje.
        Dim str_mensaje As String
        Dim FG_Validaciones As New FuncionesGenerales10.Validaciones()
        Dim MCC_MyFunciones As New MyClsConnection10.C_Funciones_SQL()

        ' Validation is a plain True/False gate; no per-field messages are produced on this path.
        If VALIDAR_DATOS_OBTIENE_CODIGO(pTER_NUMERO_RESERVACION, pTER_STATUS) Then
            Try
                ' The two values are quoted as string literals; the validator ensures they hold
                ' only numeric text or the letter T.
                str_cadena_sql = "SP_GET_OBTIENE_CODIGO '" & pTER_NUMERO_RESERVACION & "', " & _
                               "'" & pTER_STATUS & "'"
                ' Unlike the date-range query, the database is chosen by the caller through
                ' pBaseDatos.
                Ds = MCC_MyFunciones.TraeDataSetSQL(str_cadena_sql, pBaseDatos)
                Return Ds
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        End If
        ' Same generic message as the date-range query, returned only when validation fails.
        Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
    End Function

    ''' <summary>
    ''' Same rule as the date-range validator but for two values: each must be non-empty and either
    ''' numeric or T after trimming and upper-casing. For example ("123", "1") and ("T", "t") pass,
    ''' ("123", "") fails.
    ''' </summary>
    Private Function VALIDAR_DATOS_OBTIENE_CODIGO(pTER_NUMERO_RESERVACION As String, pTER_STATUS As String) As Boolean
        ' An empty or Nothing value for either argument goes straight to the final False.
        If pTER_NUMERO_RESERVACION <> "" And pTER_STATUS <> "" Then
            ' VB's And evaluates every operand, so all four checks run even when the first one
            ' already failed; the outcome is the same either way.
            If (IsNumeric(pTER_NUMERO_RESERVACION) Or Trim(UCase(pTER_NUMERO_RESERVACION)) = "T") And (IsNumeric(pTER_STATUS) Or Trim(UCase(pTER_STATUS)) = "T") Then
                Return True
            Else
                Return False
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Inserts one answer row and returns its new id as text. Every path returns a string: the id
    ''' from the output parameter on success, the exception message on a database or connection
    ''' error, or the concatenated validation messages when validation fails.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA As String, pTER_CODIGO_PROMOCION As String, pTER_CODIGO_PROMOCION_DESC As String, pTER_NUMERO_RESERVACION As String, pTER_CORREO_CLIENTE As String, pTER_NOMBRE As String, pTER_FECHA_RESERVACION As String, pTER_FECHA_LANZAMIENTO As String, pTER_FECHA_ENCUESTA As String, pTER_FECHA_INICIAL_PROMO As String, pTER_FECHA_FINAL_PROMO As String, pTER_USUARIOREGISTRO As String, str_NombreDataBase As String) As String
        Dim Ds As New DataSet
        Dim str_mensaje As String
        ' Used only to turn str_NombreDataBase into a connection string; this method talks to
        ' ADO.NET directly instead of going through C_Funciones_SQL.
        Dim MCC_Conexiones As New MyClsConnection10.C_Conexiones()
        Dim str_coneccion_sql As String
        ' Creating a connection object up front means the Finally block always has an instance to
        ' close, even if building the connection string throws before the real connection is
        ' created.
        Dim CN_Conexion As New System.Data.SqlClient.SqlConnection
        Dim CM_Comando As New SqlClient.SqlCommand
        Dim P_Parametros As New SqlClient.SqlParameter

        ' An empty result means every field passed; otherwise the text lists each failed rule,
        ' separated by <br>.
        str_mensaje = Validar_Datos_Insert_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA, pTER_CODIGO_PROMOCION, pTER_CODIGO_PROMOCION_DESC, pTER_NUMERO_RESERVACION, pTER_CORREO_CLIENTE, pTER_NOMBRE, pTER_FECHA_RESERVACION, pTER_FECHA_LANZAMIENTO, pTER_FECHA_ENCUESTA, pTER_FECHA_INICIAL_PROMO, pTER_FECHA_FINAL_PROMO, pTER_USUARIOREGISTRO)
        ' The database is touched only when there are no validation messages; any message skips
        ' straight to the final return.
        If str_mensaje = "" Then
            Try
                ' The connection string is built from the database name supplied by the caller.
                str_coneccion_sql = MCC_Conexiones.C_strConexionSQL(str_NombreDataBase)
                CN_Conexion = New SqlClient.SqlConnection(str_coneccion_sql)
                ' The command is tied to the connection created on the line above, so opening that
                ' connection later is what lets it execute.
                CM_Comando = New SqlClient.SqlCommand("SP_SET_INSERT_TBL_ENCUESTA_RESPUESTAS ", CN_Conexion)
                ' With CommandType.StoredProcedure the parameter names below are matched to the
                ' procedure's parameters by name, so the order they are added in does not matter
                ' to SQL Server but the names must match exactly.
                CM_Comando.CommandType = CommandType.StoredProcedure


                ' The id arrives as a string and is assigned to a Decimal parameter, so ADO.NET
                ' converts it when the command runs; the validator has already rejected
                ' non-numeric, zero, negative and dotted values.
                P_Parametros = New SqlClient.SqlParameter("@PIN_ID_ENCUESTA", SqlDbType.Decimal, 100)
                P_Parametros.Direction = ParameterDirection.Input
                ' Direction Input is the default for a new SqlParameter, so setting it here and
                ' below only makes the intent explicit.
                P_Parametros.Value = pID_ENCUESTA
                CM_Comando.Parameters.Add(P_Parametros)

                ' Every text parameter is declared with size 100, which is at least as large as
                ' each limit the validator enforces, so values that pass validation are not cut
                ' short by the parameter size.
                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_CODIGO_PROMOCION", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_CODIGO_PROMOCION
                CM_Comando.Parameters.Add(P_Parametros)

                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_CODIGO_PROMOCION_DESC", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_CODIGO_PROMOCION_DESC
                CM_Comando.Parameters.Add(P_Parametros)

                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_NUMERO_RESERVACION", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_NUMERO_RESERVACION
                CM_Comando.Parameters.Add(P_Parametros)

                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_CORREO_CLIENTE", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_CORREO_CLIENTE
                CM_Comando.Parameters.Add(P_Parametros)

                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_NOMBRE", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_NOMBRE
                CM_Comando.Parameters.Add(P_Parametros)

                ' Dates travel to the procedure as NVarChar text, not as a date type, so any
                ' conversion happens inside the procedure.
                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_FECHA_RESERVACION", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_FECHA_RESERVACION
                CM_Comando.Parameters.Add(P_Parametros)

                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_FECHA_LANZAMIENTO", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_FECHA_LANZAMIENTO
                CM_Comando.Parameters.Add(P_Parametros)

                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_FECHA_ENCUESTA", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_FECHA_ENCUESTA
                CM_Comando.Parameters.Add(P_Parametros)

                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_FECHA_INICIAL_PROMO", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_FECHA_INICIAL_PROMO
                CM_Comando.Parameters.Add(P_Parametros)

                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_FECHA_FINAL_PROMO", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_FECHA_FINAL_PROMO
                CM_Comando.Parameters.Add(P_Parametros)

                ' The user who records the row; the validator caps it at 30 characters and rejects
                ' numeric text.
                P_Parametros = New SqlClient.SqlParameter("@PIN_TER_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                P_Parametros.Direction = ParameterDirection.Input
                P_Parametros.Value = pTER_USUARIOREGISTRO
                CM_Comando.Parameters.Add(P_Parametros)


                ' The procedure fills this output parameter with the new row's id; it has no Value
                ' set here because SQL Server supplies it.
                P_Parametros = New SqlClient.SqlParameter("@POU_ID_ENCUESTA_RESPUESTAS", SqlDbType.Decimal, 100)
                P_Parametros.Direction = ParameterDirection.Output
                CM_Comando.Parameters.Add(P_Parametros)

                ' The connection is opened only after all parameters are in place, keeping it open
                ' for the shortest time.
                CN_Conexion.Open()
                CM_Comando.ExecuteNonQuery()
                CN_Conexion.Close()

                ' Output parameter values are available once ExecuteNonQuery has completed, so
                ' reading it after the connection is closed still returns the id; Convert.ToString
                ' gives the caller a plain string.
                Return Convert.ToString(CM_Comando.Parameters("@POU_ID_ENCUESTA_RESPUESTAS").Value)

            Catch ex As Exception
                ' Writes the class field through Me rather than the local str_mensaje, so the
                ' local still holds the empty validation result while the field keeps the error
                ' for later inspection.
                Me.str_mensaje = ex.Message
                Return Me.str_mensaje
            Finally
                ' Finally runs after both the Return in the Try and the one in the Catch; closing
                ' an already closed SqlConnection is allowed, so the repeated Close is harmless.
                CN_Conexion.Close()
            End Try
        End If

        ' Only reached when validation failed, so the returned text is the non-empty list of
        ' validation messages.
        Return str_mensaje
    End Function

    ''' <summary>
    ''' Checks each insert field and returns all failures at once as one string separated by
    ''' &lt;br&gt;, or an empty string when every rule passes. Each rule is a separate If, so one
    ''' value can produce several messages, and an exact "T" skips every rule for that field.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA As String, pTER_CODIGO_PROMOCION As String, pTER_CODIGO_PROMOCION_DESC As String, pTER_NUMERO_RESERVACION As String, pTER_CORREO_CLIENTE As String, pTER_NOMBRE As String, pTER_FECHA_RESERVACION As String, pTER_FECHA_LANZAMIENTO As String, pTER_FECHA_ENCUESTA As String, pTER_FECHA_INICIAL_PROMO As String, pTER_FECHA_FINAL_PROMO As String, pTER_USUARIOREGISTRO As String) As String
        ' Starting from an empty string is what lets callers treat "" as success; any message
        ' appended makes the result non-empty.
        Dim str_mensaje As String = ""

        Try

            ' The comparison with "T" is case-sensitive and exact, so "t" or " T" is validated
            ' like any other value.
            If pID_ENCUESTA <> "T" Then
                ' Only the empty string or a single space counts as blank here. An empty value
                ' also fails the numeric rule below, because IsNumeric("") is False, so "" yields
                ' two messages.
                If pID_ENCUESTA = "" Or pID_ENCUESTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA <> "T" Then
                ' IsNumeric accepts forms such as "12", " 12 " or "-3"; "abc" fails here but
                ' passes the zero, negative and decimal rules, giving a single message.
                If Not IsNumeric(pID_ENCUESTA) Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA <> "T" Then
                ' Only the exact text "0" is rejected by this rule; "00" is numeric, not negative
                ' and has no dot, so it passes every rule for this field.
                If pID_ENCUESTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA <> "T" Then
                ' Val reads the leading number, so "-2" gives -2 and adds this message; Val("") is
                ' 0, so an empty value does not also count as negative.
                If Val(pID_ENCUESTA) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA <> "T" Then
                ' A dot anywhere counts: "1.5" and ".5" are both flagged.
                If pID_ENCUESTA.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The promotion code is text and must be non-blank, non-numeric, not "0" and at most
            ' 15 characters.
            If pTER_CODIGO_PROMOCION <> "T" Then
                If pTER_CODIGO_PROMOCION = "" Or pTER_CODIGO_PROMOCION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION <> "T" Then
                ' Numeric-looking codes are rejected, so "12345" fails while "A12345" passes.
                If IsNumeric(pTER_CODIGO_PROMOCION) Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION <> "T" Then
                ' A value of "0" is already numeric, so it collects both the text-only message
                ' above and this zero message.
                If pTER_CODIGO_PROMOCION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION <> "T" Then
                ' Length counts characters, so a 15-character code passes and a 16-character code
                ' fails.
                If pTER_CODIGO_PROMOCION.Length > 15 Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, supera la longitud permitida. Longitud Permitida: 15.<br>"
                End If
            End If

            ' In this insert validator the description has no blank check, so an empty description
            ' passes every rule for this field; it must still be non-numeric, not "0" and at most
            ' 100 characters.
            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If IsNumeric(pTER_CODIGO_PROMOCION_DESC) Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If pTER_CODIGO_PROMOCION_DESC = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If pTER_CODIGO_PROMOCION_DESC.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If

            ' In the insert validator the reservation number has no text-only rule, so "12345" is
            ' accepted here, while the generic query and update validators reject it as numeric.
            If pTER_NUMERO_RESERVACION <> "T" Then
                If pTER_NUMERO_RESERVACION = "" Or pTER_NUMERO_RESERVACION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_NUMERO_RESERVACION <> "T" Then
                If pTER_NUMERO_RESERVACION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_NUMERO_RESERVACION <> "T" Then
                If pTER_NUMERO_RESERVACION.Length > 20 Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, supera la longitud permitida. Longitud Permitida: 20.<br>"
                End If
            End If

            ' The e-mail field must be non-blank, non-numeric, not "0" and at most 50 characters;
            ' no pattern is checked, so any non-numeric text within the limit passes.
            If pTER_CORREO_CLIENTE <> "T" Then
                If pTER_CORREO_CLIENTE = "" Or pTER_CORREO_CLIENTE = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If IsNumeric(pTER_CORREO_CLIENTE) Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If pTER_CORREO_CLIENTE = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                ' A 50-character address passes and a 51-character one fails.
                If pTER_CORREO_CLIENTE.Length > 50 Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' The name follows the same text rules as the other text fields, with a 100-character
            ' limit.
            If pTER_NOMBRE <> "T" Then
                If pTER_NOMBRE = "" Or pTER_NOMBRE = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If IsNumeric(pTER_NOMBRE) Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If pTER_NOMBRE = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If pTER_NOMBRE.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If

            ' Each date field in the insert must be non-blank, not "0" and at most ten characters;
            ' unlike the query and update validators there is no text-only rule, so purely numeric
            ' text is accepted here.
            If pTER_FECHA_RESERVACION <> "T" Then
                If pTER_FECHA_RESERVACION = "" Or pTER_FECHA_RESERVACION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_RESERVACION <> "T" Then
                If pTER_FECHA_RESERVACION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_RESERVACION <> "T" Then
                ' Ten characters is the cap for every date field, so a ten-character value passes
                ' and an eleven-character one fails.
                If pTER_FECHA_RESERVACION.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If pTER_FECHA_LANZAMIENTO = "" Or pTER_FECHA_LANZAMIENTO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If pTER_FECHA_LANZAMIENTO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If pTER_FECHA_LANZAMIENTO.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If pTER_FECHA_ENCUESTA = "" Or pTER_FECHA_ENCUESTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If pTER_FECHA_ENCUESTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If pTER_FECHA_ENCUESTA.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If pTER_FECHA_INICIAL_PROMO = "" Or pTER_FECHA_INICIAL_PROMO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If pTER_FECHA_INICIAL_PROMO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If pTER_FECHA_INICIAL_PROMO.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If pTER_FECHA_FINAL_PROMO = "" Or pTER_FECHA_FINAL_PROMO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If pTER_FECHA_FINAL_PROMO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If pTER_FECHA_FINAL_PROMO.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            ' The registering user must be non-blank, non-numeric, not "0" and at most 30
            ' characters.
            If pTER_USUARIOREGISTRO <> "T" Then
                If pTER_USUARIOREGISTRO = "" Or pTER_USUARIOREGISTRO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_USUARIOREGISTRO <> "T" Then
                If IsNumeric(pTER_USUARIOREGISTRO) Then
                    str_mensaje = str_mensaje & "El campo: pTER_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_USUARIOREGISTRO <> "T" Then
                If pTER_USUARIOREGISTRO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_USUARIOREGISTRO <> "T" Then
                ' A 30-character user passes and a 31-character one fails.
                If pTER_USUARIOREGISTRO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pTER_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            ' Reached only if no check threw; the result is empty when everything passed.
            Return str_mensaje

        Catch ex As Exception
            ' A Nothing argument compares equal to "" and so passes the early comparisons, but
            ' calling Length or IndexOf on it throws; this catch then returns only the exception
            ' text, dropping any messages gathered before it.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function

    ''' <summary>
    ''' Queries answer rows filtered by thirteen values after validating each one, then runs
    ''' SP_GET_TBL_ENCUESTA_RESPUESTAS in the database named by the caller. On a validation failure
    ''' the DataSet from CreaDataSetError carries the joined validation messages instead of a
    ''' generic text.
    ''' </summary>
    Public Function F_GET_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA_RESPUESTAS As String, pID_ENCUESTA As String, pTER_CODIGO_PROMOCION As String, pTER_CODIGO_PROMOCION_DESC As String, pTER_NUMERO_RESERVACION As String, pTER_CORREO_CLIENTE As String, pTER_NOMBRE As String, pTER_FECHA_RESERVACION As String, pTER_FECHA_LANZAMIENTO As String, pTER_FECHA_ENCUESTA As String, pTER_FECHA_INICIAL_PROMO As String, pTER_FECHA_FINAL_PROMO As String, pTER_STATUS As String, str_NombreDataBase As String) As DataSet
        Dim Ds As New DataSet
        Dim str_Validacion As String
        ' The status is validated here but the registering user is not a parameter, so this
        ' validator differs from the update one.
        str_Validacion = Validar_Datos_Get_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA_RESPUESTAS, pID_ENCUESTA, pTER_CODIGO_PROMOCION, pTER_CODIGO_PROMOCION_DESC, pTER_NUMERO_RESERVACION, pTER_CORREO_CLIENTE, pTER_NOMBRE, pTER_FECHA_RESERVACION, pTER_FECHA_LANZAMIENTO, pTER_FECHA_ENCUESTA, pTER_FECHA_INICIAL_PROMO, pTER_FECHA_FINAL_PROMO, pTER_STATUS)

        ' A non-empty message skips the query entirely and is returned as the error text below.
        If str_Validacion = "" Then
            Try

                ' Each value has its single quotes doubled before it is wrapped in quotes, so ab'c
                ' becomes 'ab''c' and stays one string literal. The order of values here must
                ' match the procedure's parameter order, because they are passed by position.
                str_cadenaSQL = "SP_GET_TBL_ENCUESTA_RESPUESTAS " & "'" & Replace(pID_ENCUESTA_RESPUESTAS, "'", "''") & "', '" & Replace(pID_ENCUESTA, "'", "''") & "', '" & Replace(pTER_CODIGO_PROMOCION, "'", "''") & "', '" & Replace(pTER_CODIGO_PROMOCION_DESC, "'", "''") & "', '" & Replace(pTER_NUMERO_RESERVACION, "'", "''") & "', '" & Replace(pTER_CORREO_CLIENTE, "'", "''") & "', '" & Replace(pTER_NOMBRE, "'", "''") & "', '" & Replace(pTER_FECHA_RESERVACION, "'", "''") & "', '" & Replace(pTER_FECHA_LANZAMIENTO, "'", "''") & "', '" & Replace(pTER_FECHA_ENCUESTA, "'", "''") & "', '" & Replace(pTER_FECHA_INICIAL_PROMO, "'", "''") & "', '" & Replace(pTER_FECHA_FINAL_PROMO, "'", "''") & "', '" & Replace(pTER_STATUS, "'", "''") & "'"
                ' The command text is stored in the shared str_cadenaSQL field, so concurrent
                ' calls on one instance would overwrite each other's text before it is used.
                Ds = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds

            Catch ex As Exception
                ' This assigns the class field, because this method declares no local str_mensaje.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        End If

        ' Reached only after validation failed; the error DataSet carries the <br>-separated
        ' messages so a caller can show every failed rule at once.
        Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
    End Function

    ''' <summary>
    ''' Updates every column of one answer row through SP_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS, after
    ''' the update validator accepts all fields; the result comes from EjecutaQuerySQL rather than
    ''' TraeDataSetSQL.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA_RESPUESTAS As String, pID_ENCUESTA As String, pTER_CODIGO_PROMOCION As String, pTER_CODIGO_PROMOCION_DESC As String, pTER_NUMERO_RESERVACION As String, pTER_CORREO_CLIENTE As String, pTER_NOMBRE As String, pTER_FECHA_RESERVACION As String, pTER_FECHA_LANZAMIENTO As String, pTER_FECHA_ENCUESTA As String, pTER_FECHA_INICIAL_PROMO As String, pTER_FECHA_FINAL_PROMO As String, pTER_USUARIOREGISTRO As String, pTER_STATUS As String, str_NombreDataBase As String) As DataSet
        Dim Ds As New DataSet
        Dim str_Validacion As String
        ' Validation uses the same per-field rules as the generic query, so numeric reservation
        ' numbers and dates are rejected here too.
        str_Validacion = Validar_Datos_Update_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA_RESPUESTAS, pID_ENCUESTA, pTER_CODIGO_PROMOCION, pTER_CODIGO_PROMOCION_DESC, pTER_NUMERO_RESERVACION, pTER_CORREO_CLIENTE, pTER_NOMBRE, pTER_FECHA_RESERVACION, pTER_FECHA_LANZAMIENTO, pTER_FECHA_ENCUESTA, pTER_FECHA_INICIAL_PROMO, pTER_FECHA_FINAL_PROMO, pTER_USUARIOREGISTRO, pTER_STATUS)

        If str_Validacion = "" Then
            Try
                ' Fourteen values are sent by position with quotes doubled; adding or reordering a
                ' procedure parameter requires the same change here.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS" & " " & "'" & Replace(pID_ENCUESTA_RESPUESTAS, "'", "''") & "', '" & Replace(pID_ENCUESTA, "'", "''") & "', '" & Replace(pTER_CODIGO_PROMOCION, "'", "''") & "', '" & Replace(pTER_CODIGO_PROMOCION_DESC, "'", "''") & "', '" & Replace(pTER_NUMERO_RESERVACION, "'", "''") & "', '" & Replace(pTER_CORREO_CLIENTE, "'", "''") & "', '" & Replace(pTER_NOMBRE, "'", "''") & "', '" & Replace(pTER_FECHA_RESERVACION, "'", "''") & "', '" & Replace(pTER_FECHA_LANZAMIENTO, "'", "''") & "', '" & Replace(pTER_FECHA_ENCUESTA, "'", "''") & "', '" & Replace(pTER_FECHA_INICIAL_PROMO, "'", "''") & "', '" & Replace(pTER_FECHA_FINAL_PROMO, "'", "''") & "', '" & Replace(pTER_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pTER_STATUS, "'", "''") & "'"
                ' EjecutaQuerySQL is the helper used for both updates; its DataSet is returned
                ' unchanged to the caller.
                Ds = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds

            Catch ex As Exception
                ' Writes the shared field, not a local, so the last error is kept on the instance.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        End If

        Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
    End Function

    ''' <summary>
    ''' Changes only the status of one answer row, recording the user who made the change, through
    ''' SP_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS_STS.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA_RESPUESTAS As String, pTER_USUARIOREGISTRO As String, pTER_STATUS As String, str_NombreDataBase As String) As DataSet
        Dim Ds As New DataSet
        Dim str_Validacion As String
        ' Only the three values sent to the procedure are validated: id and status as whole
        ' positive numbers, the user as text.
        str_Validacion = Validar_Datos_Update_Sts_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA_RESPUESTAS, pTER_USUARIOREGISTRO, pTER_STATUS)

        If str_Validacion = "" Then
            Try

                ' The three values are quoted and have their quotes doubled in the same way as the
                ' full update, and they are passed in the procedure's parameter order.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS_STS" & " " & "'" & Replace(pID_ENCUESTA_RESPUESTAS, "'", "''") & "', '" & Replace(pTER_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pTER_STATUS, "'", "''") & "' "
                ' Uses the same update helper as the full update, so callers read both results the
                ' same way.
                Ds = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds

            Catch ex As Exception
                ' The exception text lands in the shared field and is also wrapped into the
                ' returned DataSet.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        End If

        ' Returns the collected validation messages when any rule failed.
        Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
    End Function

    ''' <summary>
    ''' Checks the thirteen query filters with the same accumulate-and-return approach as the insert
    ''' validator, but with stricter text rules: the description gets a blank check and the
    ''' reservation number and dates must be non-numeric. The status must be a whole positive
    ''' number.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA_RESPUESTAS As String, pID_ENCUESTA As String, pTER_CODIGO_PROMOCION As String, pTER_CODIGO_PROMOCION_DESC As String, pTER_NUMERO_RESERVACION As String, pTER_CORREO_CLIENTE As String, pTER_NOMBRE As String, pTER_FECHA_RESERVACION As String, pTER_FECHA_LANZAMIENTO As String, pTER_FECHA_ENCUESTA As String, pTER_FECHA_INICIAL_PROMO As String, pTER_FECHA_FINAL_PROMO As String, pTER_STATUS As String) As String
        Dim str_mensaje As String = ""

        Try

            ' The answer id follows the same whole-number rules as pID_ENCUESTA: non-blank,
            ' numeric, not "0", not negative, no dot.
            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS = "" Or pID_ENCUESTA_RESPUESTAS = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_RESPUESTAS) Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Val(pID_ENCUESTA_RESPUESTAS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The survey id gets the same five rules as the answer id above, so "1.5", "-2", "0"
            ' and "" each fail.
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA = "" Or pID_ENCUESTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA <> "T" Then
                If Not IsNumeric(pID_ENCUESTA) Then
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

            If pTER_CODIGO_PROMOCION <> "T" Then
                If pTER_CODIGO_PROMOCION = "" Or pTER_CODIGO_PROMOCION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION <> "T" Then
                If IsNumeric(pTER_CODIGO_PROMOCION) Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION <> "T" Then
                If pTER_CODIGO_PROMOCION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION <> "T" Then
                If pTER_CODIGO_PROMOCION.Length > 15 Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, supera la longitud permitida. Longitud Permitida: 15.<br>"
                End If
            End If

            ' Unlike the insert validator, an empty description is rejected here.
            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If pTER_CODIGO_PROMOCION_DESC = "" Or pTER_CODIGO_PROMOCION_DESC = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If IsNumeric(pTER_CODIGO_PROMOCION_DESC) Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If pTER_CODIGO_PROMOCION_DESC = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If pTER_CODIGO_PROMOCION_DESC.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If

            If pTER_NUMERO_RESERVACION <> "T" Then
                If pTER_NUMERO_RESERVACION = "" Or pTER_NUMERO_RESERVACION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            ' The reservation number must not look numeric in this validator, so "12345" fails
            ' while it would pass the insert validator.
            If pTER_NUMERO_RESERVACION <> "T" Then
                If IsNumeric(pTER_NUMERO_RESERVACION) Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_NUMERO_RESERVACION <> "T" Then
                If pTER_NUMERO_RESERVACION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_NUMERO_RESERVACION <> "T" Then
                If pTER_NUMERO_RESERVACION.Length > 20 Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, supera la longitud permitida. Longitud Permitida: 20.<br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If pTER_CORREO_CLIENTE = "" Or pTER_CORREO_CLIENTE = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If IsNumeric(pTER_CORREO_CLIENTE) Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If pTER_CORREO_CLIENTE = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If pTER_CORREO_CLIENTE.Length > 50 Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If pTER_NOMBRE = "" Or pTER_NOMBRE = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If IsNumeric(pTER_NOMBRE) Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If pTER_NOMBRE = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If pTER_NOMBRE.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If

            If pTER_FECHA_RESERVACION <> "T" Then
                If pTER_FECHA_RESERVACION = "" Or pTER_FECHA_RESERVACION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, no acepta valor blanco o espacio. <br>"
                End If
            End If


            ' Each date must not be purely numeric, so a value of only digits fails while text
            ' containing separators passes IsNumeric's test as non-numeric.
            If pTER_FECHA_RESERVACION <> "T" Then
                If IsNumeric(pTER_FECHA_RESERVACION) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_RESERVACION <> "T" Then
                If pTER_FECHA_RESERVACION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_RESERVACION <> "T" Then
                ' As in the insert, the date length cap is ten characters.
                If pTER_FECHA_RESERVACION.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If pTER_FECHA_LANZAMIENTO = "" Or pTER_FECHA_LANZAMIENTO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If IsNumeric(pTER_FECHA_LANZAMIENTO) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If pTER_FECHA_LANZAMIENTO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If pTER_FECHA_LANZAMIENTO.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If pTER_FECHA_ENCUESTA = "" Or pTER_FECHA_ENCUESTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If IsNumeric(pTER_FECHA_ENCUESTA) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If pTER_FECHA_ENCUESTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If pTER_FECHA_ENCUESTA.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If pTER_FECHA_INICIAL_PROMO = "" Or pTER_FECHA_INICIAL_PROMO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If IsNumeric(pTER_FECHA_INICIAL_PROMO) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If pTER_FECHA_INICIAL_PROMO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If pTER_FECHA_INICIAL_PROMO.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If pTER_FECHA_FINAL_PROMO = "" Or pTER_FECHA_FINAL_PROMO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If IsNumeric(pTER_FECHA_FINAL_PROMO) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If pTER_FECHA_FINAL_PROMO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If pTER_FECHA_FINAL_PROMO.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            ' The status is the only field here besides the two ids that must be numeric.
            If pTER_STATUS <> "T" Then
                If pTER_STATUS = "" Or pTER_STATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                ' "abc" fails here; "A" also fails, while the exact "T" skips this rule along with
                ' the others.
                If Not IsNumeric(pTER_STATUS) Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                ' "0" is numeric and not negative, so it fails only this zero rule.
                If pTER_STATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                ' A value such as "-1" passes the numeric rule but fails this one.
                If Val(pTER_STATUS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                If pTER_STATUS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty string means every filter passed and the query may run.
            Return str_mensaje

        Catch ex As Exception
            ' As in the insert validator, an exception replaces the collected messages with its
            ' own text, so a Nothing argument yields only the exception message.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function

    ''' <summary>
    ''' Validates the full update with the same rules as the query validator, adding the registering
    ''' user to the argument list.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA_RESPUESTAS As String, pID_ENCUESTA As String, pTER_CODIGO_PROMOCION As String, pTER_CODIGO_PROMOCION_DESC As String, pTER_NUMERO_RESERVACION As String, pTER_CORREO_CLIENTE As String, pTER_NOMBRE As String, pTER_FECHA_RESERVACION As String, pTER_FECHA_LANZAMIENTO As String, pTER_FECHA_ENCUESTA As String, pTER_FECHA_INICIAL_PROMO As String, pTER_FECHA_FINAL_PROMO As String, pTER_USUARIOREGISTRO As String, pTER_STATUS As String) As String
        Dim str_mensaje As String = ""

        Try
            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS = "" Or pID_ENCUESTA_RESPUESTAS = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_RESPUESTAS) Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Val(pID_ENCUESTA_RESPUESTAS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The survey id follows the same whole-number rules as the answer id above.
            If pID_ENCUESTA <> "T" Then
                If pID_ENCUESTA = "" Or pID_ENCUESTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA <> "T" Then
                If Not IsNumeric(pID_ENCUESTA) Then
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

            If pTER_CODIGO_PROMOCION <> "T" Then
                If pTER_CODIGO_PROMOCION = "" Or pTER_CODIGO_PROMOCION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION <> "T" Then
                If IsNumeric(pTER_CODIGO_PROMOCION) Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION <> "T" Then
                If pTER_CODIGO_PROMOCION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION <> "T" Then
                If pTER_CODIGO_PROMOCION.Length > 15 Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION, supera la longitud permitida. Longitud Permitida: 15.<br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If pTER_CODIGO_PROMOCION_DESC = "" Or pTER_CODIGO_PROMOCION_DESC = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If IsNumeric(pTER_CODIGO_PROMOCION_DESC) Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If pTER_CODIGO_PROMOCION_DESC = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_CODIGO_PROMOCION_DESC <> "T" Then
                If pTER_CODIGO_PROMOCION_DESC.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pTER_CODIGO_PROMOCION_DESC, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If

            ' The reservation number must be non-blank, non-numeric, not "0" and at most 20
            ' characters in updates.
            If pTER_NUMERO_RESERVACION <> "T" Then
                If pTER_NUMERO_RESERVACION = "" Or pTER_NUMERO_RESERVACION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            ' "RES123" passes this rule and "123" fails it.
            If pTER_NUMERO_RESERVACION <> "T" Then
                If IsNumeric(pTER_NUMERO_RESERVACION) Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_NUMERO_RESERVACION <> "T" Then
                If pTER_NUMERO_RESERVACION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_NUMERO_RESERVACION <> "T" Then
                If pTER_NUMERO_RESERVACION.Length > 20 Then
                    str_mensaje = str_mensaje & "El campo: pTER_NUMERO_RESERVACION, supera la longitud permitida. Longitud Permitida: 20.<br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If pTER_CORREO_CLIENTE = "" Or pTER_CORREO_CLIENTE = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If IsNumeric(pTER_CORREO_CLIENTE) Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If pTER_CORREO_CLIENTE = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_CORREO_CLIENTE <> "T" Then
                If pTER_CORREO_CLIENTE.Length > 50 Then
                    str_mensaje = str_mensaje & "El campo: pTER_CORREO_CLIENTE, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If pTER_NOMBRE = "" Or pTER_NOMBRE = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If IsNumeric(pTER_NOMBRE) Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If pTER_NOMBRE = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_NOMBRE <> "T" Then
                If pTER_NOMBRE.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pTER_NOMBRE, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If

            If pTER_FECHA_RESERVACION <> "T" Then
                If pTER_FECHA_RESERVACION = "" Or pTER_FECHA_RESERVACION = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            ' As in the query validator, dates made only of digits are rejected as numeric.
            If pTER_FECHA_RESERVACION <> "T" Then
                If IsNumeric(pTER_FECHA_RESERVACION) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_RESERVACION <> "T" Then
                If pTER_FECHA_RESERVACION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_RESERVACION <> "T" Then
                If pTER_FECHA_RESERVACION.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_RESERVACION, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If pTER_FECHA_LANZAMIENTO = "" Or pTER_FECHA_LANZAMIENTO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If IsNumeric(pTER_FECHA_LANZAMIENTO) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If pTER_FECHA_LANZAMIENTO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_LANZAMIENTO <> "T" Then
                If pTER_FECHA_LANZAMIENTO.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_LANZAMIENTO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If pTER_FECHA_ENCUESTA = "" Or pTER_FECHA_ENCUESTA = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If IsNumeric(pTER_FECHA_ENCUESTA) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If pTER_FECHA_ENCUESTA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_ENCUESTA <> "T" Then
                If pTER_FECHA_ENCUESTA.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_ENCUESTA, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If pTER_FECHA_INICIAL_PROMO = "" Or pTER_FECHA_INICIAL_PROMO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If IsNumeric(pTER_FECHA_INICIAL_PROMO) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If pTER_FECHA_INICIAL_PROMO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_INICIAL_PROMO <> "T" Then
                If pTER_FECHA_INICIAL_PROMO.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_INICIAL_PROMO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If pTER_FECHA_FINAL_PROMO = "" Or pTER_FECHA_FINAL_PROMO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If IsNumeric(pTER_FECHA_FINAL_PROMO) Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If pTER_FECHA_FINAL_PROMO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_FECHA_FINAL_PROMO <> "T" Then
                If pTER_FECHA_FINAL_PROMO.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pTER_FECHA_FINAL_PROMO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            ' The status is checked last, with the same whole-number rules as in the query
            ' validator.
            If pTER_STATUS <> "T" Then
                If pTER_STATUS = "" Or pTER_STATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                If Not IsNumeric(pTER_STATUS) Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                If pTER_STATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                If Val(pTER_STATUS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                If pTER_STATUS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The update runs only when this is the empty string.
            Return str_mensaje

        Catch ex As Exception
            ' A thrown exception returns only its own message, so messages appended before it are
            ' lost.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function

    ''' <summary>
    ''' Validates the three arguments of the status-only update: the answer id and status as whole
    ''' positive numbers and the user as non-numeric text of at most 30 characters.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_ENCUESTA_RESPUESTAS(pID_ENCUESTA_RESPUESTAS As String, pTER_USUARIOREGISTRO As String, pTER_STATUS As String) As String
        Dim str_mensaje As String = ""

        Try

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS = "" Or pID_ENCUESTA_RESPUESTAS = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Not IsNumeric(pID_ENCUESTA_RESPUESTAS) Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If Val(pID_ENCUESTA_RESPUESTAS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_ENCUESTA_RESPUESTAS <> "T" Then
                If pID_ENCUESTA_RESPUESTAS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_ENCUESTA_RESPUESTAS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The user rules match the insert validator's rules for the same field.
            If pTER_USUARIOREGISTRO <> "T" Then
                If pTER_USUARIOREGISTRO = "" Or pTER_USUARIOREGISTRO = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_USUARIOREGISTRO <> "T" Then
                ' A numeric user such as "1001" fails; "u1001" passes.
                If IsNumeric(pTER_USUARIOREGISTRO) Then
                    str_mensaje = str_mensaje & "El campo: pTER_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pTER_USUARIOREGISTRO <> "T" Then
                If pTER_USUARIOREGISTRO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_USUARIOREGISTRO <> "T" Then
                ' A 30-character user passes and a 31-character one fails.
                If pTER_USUARIOREGISTRO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pTER_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            ' Same five rules for the status as in the other validators; "T" skips them all.
            If pTER_STATUS <> "T" Then
                If pTER_STATUS = "" Or pTER_STATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                If Not IsNumeric(pTER_STATUS) Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                If pTER_STATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pTER_STATUS <> "T" Then
                If Val(pTER_STATUS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            ' "1.0" fails this check because it holds a dot, even though its value is a whole
            ' number.
            If pTER_STATUS <> "T" Then
                If pTER_STATUS.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pTER_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty string lets the status update proceed.
            Return str_mensaje

        Catch ex As Exception
            ' As in the other validators, an exception replaces any messages already gathered with
            ' its own text.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function
#End Region


End Class
