' Handles the detail rows that belong to a home header record. Each public method first checks its
' string arguments with a matching private validator and calls one stored procedure only when that
' check passes. A validator returns an empty string when every check passes; otherwise it returns
' Spanish messages joined together, each ending in "<br>". Reads, updates and the delete build a
' procedure call as text, with single quotes doubled, and run it through MCC_MyFunciones. Insert
' uses a parameterized SqlCommand so it can read back the generated id. Failures come back as a
' DataSet from FG_Validaciones.CreaDataSetError with code "0", except in insert, which returns
' plain text.
Imports System.Data.SqlClient
Public Class C_TBL_DETALLE_HOME

    ''' <summary>
    ''' Deletes by header id and runs no validator first, so any string reaches the procedure. The
    ''' only preparation is doubling single quotes: a value such as 12'3 is sent as '12''3' and
    ''' stays one literal.
    ''' </summary>
    Public Function F_SET_DELETE_TBL_DETALLE_HOME(pId_CabeceroHome As String, pDataBase As String) As DataSet

        Dim DS_Resultado As New Data.DataSet
        Try
            ' str_cadenaSQL is not a local of this method, so each call overwrites the text left
            ' there by the previous call.
            str_cadenaSQL = "SP_SET_DELETE_TBL_DETALLE_HOME '" & Replace(pId_CabeceroHome, "'", "''") & "'"
            ' Statements that change data go through EjecutaQuerySQL, while the read path uses
            ' TraeDataSetSQL. The DataSet it returns is passed back unchanged.
            DS_Resultado = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, pDataBase)

            Return DS_Resultado

        Catch ex As Exception
            str_mensaje = ex.Message
            ' Any exception becomes a DataSet carrying code "0" and the exception message. Callers
            ' must inspect the returned DataSet rather than rely on catching an exception.
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
        End Try

    End Function
    ''' <summary>
    ''' Reads detail rows filtered by four values. A filter equal to "T" skips every validator check
    ''' for that field and is still sent to the procedure as the literal 'T'.
    ''' </summary>
    Public Function F_GET_TBL_DETALLE_HOME(pId_DetalleHome As String, pId_CabeceroHome As String, pCodigo As String, pStatus As String, str_NombreDataBase As String) As DataSet
        Dim DS_Resultado As New Data.DataSet
        Dim str_Validacion As String
        ' Validation runs outside the Try. The validators catch their own exceptions and return
        ' the message as text, so such an exception arrives here as a validation failure.
        str_Validacion = Validar_Datos_Get_TBL_DETALLE_HOME(pId_DetalleHome, pId_CabeceroHome, pCodigo, pStatus)


        ' Only an empty string counts as valid. Even a single message skips the query.
        If str_Validacion = "" Then
            Try
                ' Four quoted arguments in fixed order: detail id, header id, code, status. For
                ' example, pCodigo = "A'B" is sent as 'A''B'.
                str_cadenaSQL = "SP_GET_TBL_DETALLE_HOME '" & Replace(pId_DetalleHome, "'", "''") & "', '" & Replace(pId_CabeceroHome, "'", "''") & "', '" & Replace(pCodigo, "'", "''") & "', '" & Replace(pStatus, "'", "''") & "'"
                DS_Resultado = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)

                Return DS_Resultado

            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' All collected messages go back in one DataSet, already separated by the <br> markers
            ' the validator added.
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function


    ''' <summary>
    ''' Returns a String that is the new detail id, the validator's messages or an exception
    ''' message. All three share one type, so callers must tell them apart by content, for example
    ''' digits versus text containing "&lt;br&gt;".
    ''' </summary>
    Public Function F_SET_INSERT_TBL_DETALLE_HOME(pId_CabeceroHome As String, pCodigo As String, pUsuario As String, str_NombreDataBase As String) As String

        Dim DS_Resultado As New Data.DataSet
        Dim str_Validacion As String


        ' Because the connection object exists before the Try, the Close in Finally has an object
        ' to act on even when building the connection string throws.
        Dim sql_Conexion As New SqlConnection
        Dim comando As New SqlCommand
        Dim MiParam As SqlParameter = New SqlParameter
        str_Validacion = Validar_Datos_Insert_TBL_DETALLE_HOME(pId_CabeceroHome, pCodigo, pUsuario)


        If str_Validacion = "" Then
            Try
                ' Like the other methods, insert resolves the database name through C_strConexionSQL.
                Dim str_Conexion As String = New MyClsConnection10.C_Conexiones().C_strConexionSQL(str_NombreDataBase)
                sql_Conexion = New SqlConnection(str_Conexion)
                comando = New SqlCommand("SP_SET_INSERT_TBL_DETALLE_HOME ", sql_Conexion)
                ' With CommandType.StoredProcedure the text is taken as a procedure name and the
                ' parameters below are bound by name, so no quote doubling is needed on this path.
                comando.CommandType = CommandType.StoredProcedure


                ' The header id is assigned as a string, and ADO.NET converts it to decimal when
                ' the command runs. A value that cannot be converted, such as "T", which passes
                ' validation, raises an exception that ends in the Catch.
                MiParam = New SqlParameter("@PIN_Id_CabeceroHome", SqlDbType.Decimal, 100)
                MiParam.Direction = ParameterDirection.Input
                MiParam.Value = pId_CabeceroHome
                comando.Parameters.Add(MiParam)


                ' Size 2000 matches the 2000-character limit the insert validator puts on pCodigo.
                MiParam = New SqlParameter("@PIN_Codigo", SqlDbType.NVarChar, 2000)
                MiParam.Direction = ParameterDirection.Input
                MiParam.Value = pCodigo
                comando.Parameters.Add(MiParam)


                MiParam = New SqlParameter("@PIN_Usuario", SqlDbType.NVarChar, 100)
                MiParam.Direction = ParameterDirection.Input
                MiParam.Value = pUsuario
                comando.Parameters.Add(MiParam)

                ' No value is set on this output parameter; the procedure fills it, and it is read
                ' after execution.
                MiParam = New SqlParameter("@POU_Id_DetalleHome", SqlDbType.Decimal, 100)
                MiParam.Direction = ParameterDirection.Output
                comando.Parameters.Add(MiParam)


                ' Output parameter values are available once ExecuteNonQuery returns, so reading
                ' them after Close still works.
                sql_Conexion.Open()
                comando.ExecuteNonQuery()
                sql_Conexion.Close()

                ' Convert.ToString turns a DBNull output into "". If the procedure sets no id, the
                ' caller gets an empty string, the same value a passing validator produces.
                Return Convert.ToString(comando.Parameters("@POU_Id_DetalleHome").Value)

            Catch ex As Exception
                str_mensaje = ex.Message
                ' Unlike the DataSet methods, the exception message is returned as bare text with
                ' no error code.
                Return str_mensaje
            Finally
                ' Runs on every path, including after the Close on the success path; closing an
                ' already closed SqlConnection has no effect.
                sql_Conexion.Close()
            End Try
        Else
            ' The validator's messages are returned as text, in the same String slot a successful
            ' insert uses for the id.
            Return str_Validacion

        End If
    End Function


    ''' <summary>
    ''' Full update of a detail row. All five values are sent, in the order detail id, header id,
    ''' code, user, status.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_DETALLE_HOME(pId_DetalleHome As String, pId_CabeceroHome As String, pCodigo As String, pUsuario As String, pStatus As String, str_NombreDataBase As String) As DataSet

        Dim DS_Resultado As New Data.DataSet
        Dim str_Validacion As String
        ' The validator receives the same five values that are then placed in the statement.
        str_Validacion = Validar_Datos_Update_TBL_DETALLE_HOME(pId_DetalleHome, pId_CabeceroHome, pCodigo, pUsuario, pStatus)


        If str_Validacion = "" Then
            Try
                str_cadenaSQL = "SP_SET_UPDATE_TBL_DETALLE_HOME '" & Replace(pId_DetalleHome, "'", "''") & "', '" & Replace(pId_CabeceroHome, "'", "''") & "', '" & Replace(pCodigo, "'", "''") & "', '" & Replace(pUsuario, "'", "''") & "', '" & Replace(pStatus, "'", "''") & "'"
                DS_Resultado = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return DS_Resultado

            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)

        End If
    End Function

    ''' <summary>
    ''' Changes only the user and status of a detail row through the _STS procedure. The header id
    ''' and code are neither checked nor sent.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_DETALLE_HOME(pId_DetalleHome As String, pUsuario As String, pStatus As String, str_NombreDataBase As String) As DataSet

        Dim DS_Resultado As New Data.DataSet
        Dim str_Validacion As String
        str_Validacion = Validar_Datos_Update_Sts_TBL_DETALLE_HOME(pId_DetalleHome, pUsuario, pStatus)


        If str_Validacion = "" Then
            Try
                ' The space after the last quote is part of the command text and does not change
                ' the three arguments.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_DETALLE_HOME_STS '" & Replace(pId_DetalleHome, "'", "''") & "', '" & Replace(pUsuario, "'", "''") & "', '" & Replace(pStatus, "'", "''") & "' "
                DS_Resultado = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return DS_Resultado

            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Validacion)
        End If
    End Function


    ''' <summary>
    ''' Runs every check on every field without stopping at the first failure, so one bad value can
    ''' add several messages. Every check on a field is skipped when that field is exactly "T".
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_DETALLE_HOME(pId_DetalleHome As String, pId_CabeceroHome As String, pCodigo As String, pStatus As String) As String
        Dim str_mensaje As String = ""
        Try

            ' Trace for pId_DetalleHome = "abc": it is not blank; IsNumeric is False, which adds a
            ' message; it is not "0"; Val("abc") is 0, so it is not negative; it has no dot.
            ' Result: one message.
            If pId_DetalleHome <> "T" Then
                If pId_DetalleHome = "" Or pId_DetalleHome = " " Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                ' IsNumeric accepts signed or fractional forms such as "-3" or "1.5", which is why
                ' the sign and the decimal point are checked separately below.
                If Not IsNumeric(pId_DetalleHome) Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                ' Only the exact text "0" is caught here. "00" passes every check on this field:
                ' it is numeric, Val gives 0, which is not negative, and it has no dot.
                If pId_DetalleHome = "0" Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no acepta valor CERO (0). <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                ' Val reads the leading numeric part. For "-2.5" it gives -2.5, which adds this
                ' message, and the dot check below then adds a second one.
                If Val(pId_DetalleHome) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no se aceptan valores negativos. <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                ' A decimal point is flagged anywhere. For "12.5" IndexOf returns 2 and for ".5"
                ' it returns 0, so both values are rejected.
                If pId_DetalleHome.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The header id gets the same five checks as the detail id, with the same "T" bypass.
            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "" Or pId_CabeceroHome = " " Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If Not IsNumeric(pId_CabeceroHome) Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "0" Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no acepta valor CERO (0). <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If Val(pId_CabeceroHome) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no se aceptan valores negativos. <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Code is treated as text. An empty or single-space value is rejected, and so is a
            ' numeric one such as "123", while a value of two spaces passes.
            If pCodigo <> "T" Then
                If pCodigo = "" Or pCodigo = " " Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCodigo <> "T" Then
                If IsNumeric(pCodigo) Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, solo se aceptan valores texto. <br>"
                End If
            End If
            If pCodigo <> "T" Then
                If pCodigo = "0" Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCodigo <> "T" Then
                ' More than 2000 characters is rejected, so "A" repeated 2001 times fails while
                ' 2000 passes.
                If pCodigo.Length > 2000 Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, supera la longitud permitida. Longitud Permitida: 2000.<br>"
                End If
            End If

            ' Status must be a positive whole number: "1" passes, while "0", "-1" and "1.0" each
            ' add a message.
            If pStatus <> "T" Then
                If pStatus = "" Or pStatus = " " Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pStatus <> "T" Then
                If Not IsNumeric(pStatus) Then
                    str_mensaje = str_mensaje & "El campo: pStatus, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pStatus <> "T" Then
                If pStatus = "0" Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no acepta valor CERO (0). <br>"
                End If
            End If
            If pStatus <> "T" Then
                If Val(pStatus) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no se aceptan valores negativos. <br>"
                End If
            End If
            If pStatus <> "T" Then
                If pStatus.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no se aceptan valores decimales. <br>"
                End If
            End If


            ' An empty string here is the only signal the public methods treat as valid.
            Return str_mensaje
        Catch ex As Exception
            ' If an argument is Nothing, the equality checks treat it as empty, but IndexOf or
            ' Length then throws. The exception message replaces every message gathered so far,
            ' and that non-empty text still stops the caller's query.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function

    ''' <summary>
    ''' Checks only the three values the insert sends. The user must be non-numeric text of at most
    ''' 10 characters.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_DETALLE_HOME(pId_CabeceroHome As String, pCodigo As String, pUsuario As String) As String
        Dim str_mensaje As String = ""
        Try


            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "" Or pId_CabeceroHome = " " Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If Not IsNumeric(pId_CabeceroHome) Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "0" Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no acepta valor CERO (0). <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If Val(pId_CabeceroHome) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no se aceptan valores negativos. <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Same code rules as the read validator: not blank, not numeric, at most 2000
            ' characters.
            If pCodigo <> "T" Then
                If pCodigo = "" Or pCodigo = " " Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCodigo <> "T" Then
                If IsNumeric(pCodigo) Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, solo se aceptan valores texto. <br>"
                End If
            End If
            If pCodigo <> "T" Then
                If pCodigo = "0" Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCodigo <> "T" Then
                If pCodigo.Length > 2000 Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, supera la longitud permitida. Longitud Permitida: 2000.<br>"
                End If
            End If


            ' The user gets the text rules: "admin" passes, while "12345" fails as numeric.
            If pUsuario <> "T" Then
                If pUsuario = "" Or pUsuario = " " Then
                    str_mensaje = str_mensaje & "El campo: pUsuario, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUsuario <> "T" Then
                If IsNumeric(pUsuario) Then
                    str_mensaje = str_mensaje & "El campo: pUsuario, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUsuario <> "T" Then
                If pUsuario = "0" Then
                    str_mensaje = str_mensaje & "El campo: pUsuario, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUsuario <> "T" Then
                ' A user of 11 characters adds this message; 10 or fewer pass.
                If pUsuario.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pUsuario, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If


            ' An empty result lets the insert open its connection; anything else is returned to
            ' its caller as is.
            Return str_mensaje
        Catch ex As Exception
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function

    ''' <summary>
    ''' Applies the same field rules as the read and insert validators to the detail id, header id,
    ''' code and status.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_DETALLE_HOME(pId_DetalleHome As String, pId_CabeceroHome As String, pCodigo As String, pUsuario As String, pStatus As String) As String
        Dim str_mensaje As String = ""
        Try
            If pId_DetalleHome <> "T" Then
                If pId_DetalleHome = "" Or pId_DetalleHome = " " Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                If Not IsNumeric(pId_DetalleHome) Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                If pId_DetalleHome = "0" Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no acepta valor CERO (0). <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                If Val(pId_DetalleHome) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no se aceptan valores negativos. <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                If pId_DetalleHome.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no se aceptan valores decimales. <br>"
                End If
            End If

            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "" Or pId_CabeceroHome = " " Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If Not IsNumeric(pId_CabeceroHome) Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "0" Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no acepta valor CERO (0). <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If Val(pId_CabeceroHome) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no se aceptan valores negativos. <br>"
                End If
            End If
            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_CabeceroHome, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Code rules match the insert validator, including the 2000-character limit.
            If pCodigo <> "T" Then
                If pCodigo = "" Or pCodigo = " " Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCodigo <> "T" Then
                If IsNumeric(pCodigo) Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, solo se aceptan valores texto. <br>"
                End If
            End If
            If pCodigo <> "T" Then
                If pCodigo = "0" Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCodigo <> "T" Then
                If pCodigo.Length > 2000 Then
                    str_mensaje = str_mensaje & "El campo: pCodigo, supera la longitud permitida. Longitud Permitida: 2000.<br>"
                End If
            End If


            ' Status follows the same positive-whole-number rules as in the read validator.
            If pStatus <> "T" Then
                If pStatus = "" Or pStatus = " " Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pStatus <> "T" Then
                If Not IsNumeric(pStatus) Then
                    str_mensaje = str_mensaje & "El campo: pStatus, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pStatus <> "T" Then
                If pStatus = "0" Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no acepta valor CERO (0). <br>"
                End If
            End If
            If pStatus <> "T" Then
                If Val(pStatus) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no se aceptan valores negativos. <br>"
                End If
            End If
            If pStatus <> "T" Then
                If pStatus.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Messages for all failing fields are returned together, in the order the fields are
            ' checked.
            Return str_mensaje
        Catch ex As Exception
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function

    ''' <summary>
    ''' Checks the three values the status update sends: the detail id as a positive whole number,
    ''' the user as text of at most 10 characters, and the status as a positive whole number.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_DETALLE_HOME(pId_DetalleHome As String, pUsuario As String, pStatus As String) As String
        Dim str_mensaje As String = ""
        Try

            If pId_DetalleHome <> "T" Then
                If pId_DetalleHome = "" Or pId_DetalleHome = " " Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                If Not IsNumeric(pId_DetalleHome) Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                If pId_DetalleHome = "0" Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no acepta valor CERO (0). <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                If Val(pId_DetalleHome) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no se aceptan valores negativos. <br>"
                End If
            End If
            If pId_DetalleHome <> "T" Then
                If pId_DetalleHome.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pId_DetalleHome, no se aceptan valores decimales. <br>"
                End If
            End If


            ' A "T" user skips these checks, as with every other field.
            If pUsuario <> "T" Then
                If pUsuario = "" Or pUsuario = " " Then
                    str_mensaje = str_mensaje & "El campo: pUsuario, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUsuario <> "T" Then
                If IsNumeric(pUsuario) Then
                    str_mensaje = str_mensaje & "El campo: pUsuario, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUsuario <> "T" Then
                If pUsuario = "0" Then
                    str_mensaje = str_mensaje & "El campo: pUsuario, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUsuario <> "T" Then
                ' The 10-character limit matches the one enforced for insert.
                If pUsuario.Length > 10 Then
                    str_mensaje = str_mensaje & "El campo: pUsuario, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If


            If pStatus <> "T" Then
                If pStatus = "" Or pStatus = " " Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pStatus <> "T" Then
                If Not IsNumeric(pStatus) Then
                    str_mensaje = str_mensaje & "El campo: pStatus, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pStatus <> "T" Then
                If pStatus = "0" Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no acepta valor CERO (0). <br>"
                End If
            End If
            If pStatus <> "T" Then
                If Val(pStatus) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no se aceptan valores negativos. <br>"
                End If
            End If
            If pStatus <> "T" Then
                If pStatus.IndexOf(".", 0) >= 0 Then
                    str_mensaje = str_mensaje & "El campo: pStatus, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty string lets the status update run its procedure.
            Return str_mensaje
        Catch ex As Exception
            ' As in the other validators, the exception text replaces any messages already
            ' collected.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try
    End Function


End Class
