' Wraps four stored procedures on survey folio records: a lookup, an insert, a full update and a
' status-only update. Each public method first runs its matching private validator. A validator
' returns its messages joined into one string, and only an empty result lets the database call go
' ahead. The lookup and both updates build a command text with single quotes doubled and pass it
' to the C_Funciones_SQL helper. The insert opens its own SqlConnection and binds typed parameters
' so it can read back the new id. For every validator, passing the literal "T" for a field skips
' all of that field's checks.
Imports System.Data
Imports FuncionesGenerales10.Validaciones
Imports MyClsConnection10.C_Funciones_SQL
Imports System.Data.SqlClient
Imports MyClsConnection10.C_Conexiones

Public Class C_TBL_ENCUESTA_FOLIOS
    '
    Dim FG_Validaciones As New FuncionesGenerales10.Validaciones
    ''' <summary>
    ''' Runs the command texts built by the lookup and the two update methods against the database
    ''' named by the caller.
    ''' </summary>
    Dim MCC_MyFunciones As New MyClsConnection10.C_Funciones_SQL
    ''' <summary>
    ''' Shared by all methods on the instance. Each call overwrites it before use, so its value only
    ''' matters inside the call that set it.
    ''' </summary>
    Private str_cadenaSQL As String
    ''' <summary>
    ''' Holds the last caught exception message. Each catch block reads it back at once, so nothing
    ''' else depends on it.
    ''' </summary>
    Private str_mensaje As String
    '
    Public Function F_GET_TBL_ENCUESTA_FOLIOS(pID_ENCUESTA_FOLIOS As String,
                                                pTEF_FOLIO As String,
                                                pTEF_EMAIL As String,
                                                pTEF_STATUS As String,
                                                str_NombreDataBase As String) As DataSet
        '
        Dim str_ValidacionDatos As String
        Dim ds_Respuesta As New DataSet
        '
        str_ValidacionDatos = Validar_Datos_Get_TBL_ENCUESTA_FOLIOS(pID_ENCUESTA_FOLIOS,
                                                                    pTEF_FOLIO,
                                                                    pTEF_EMAIL,
                                                                    pTEF_STATUS
                                                                    )

        ' An empty validation result is the only way through; any message at all sends the call to
        ' the else branch without touching the database.
        If str_ValidacionDatos = "" Then
            Try
                '
                str_cadenaSQL = "SP_GET_TBL_ENCUESTA_FOLIOS '" & Replace(pID_ENCUESTA_FOLIOS, "'", "''") & "', '" & Replace(pTEF_FOLIO, "'", "''") & "', " &
                                "'" & Replace(pTEF_EMAIL, "'", "''") & "', '" & Replace(pTEF_STATUS, "'", "''") & "'"
                ' The text built just above passes the four values as quoted literals in procedure
                ' order: id, folio, email, status. Doubling each single quote keeps a value inside
                ' its literal, so a folio of AB'1 is sent as 'AB''1'. The DataSet from
                ' TraeDataSetSQL is returned unchanged.
                ds_Respuesta = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Respuesta
                '
            Catch ex As Exception
                str_mensaje = ex.Message
                ' Database or helper failures come back in the same error DataSet form as
                ' validation failures, with "0" as the first argument, so callers can handle both
                ' cases the same way.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation messages, each ending in <br>, are wrapped in the error DataSet instead
            ' of being thrown.
            Return FG_Validaciones.CreaDataSetError("0", str_ValidacionDatos)
        End If

    End Function
    '
    Public Function F_SET_INSERT_TBL_ENCUESTA_FOLIOS(pTEF_FOLIO As String,
                                                    pTEF_EMAIL As String,
                                                    pTEF_USUARIOREGISTRO As String,
                                                    str_NombreDataBase As String) As String
        '
        Dim str_ValidacionDatos As String
        Dim ds_Respuesta As New DataSet
        ' Turns the database name into a connection string. Unlike the other methods, the insert
        ' manages its own connection rather than going through MCC_MyFunciones.
        Dim MCC_Conexiones As New MyClsConnection10.C_Conexiones
        Dim strConexion As String
        '
        Dim cnx As New SqlClient.SqlConnection


        ' These placeholder objects are replaced inside the Try. Giving cnx a value at its
        ' declaration means the Finally block can call Close even when the failure happens before
        ' the real connection is created.
        Dim cmd As New SqlClient.SqlCommand
        Dim prm As New SqlClient.SqlParameter



        str_ValidacionDatos = Validar_Datos_Insert_TBL_ENCUESTA_FOLIOS(pTEF_FOLIO,
                                                                        pTEF_EMAIL,
                                                                        pTEF_USUARIOREGISTRO
                                                                        )

        ' Same gate as the other methods, but on failure the messages come back as plain text
        ' rather than as a DataSet.
        If str_ValidacionDatos = "" Then
            Try
                '
                strConexion = MCC_Conexiones.C_strConexionSQL(str_NombreDataBase)
                cnx = New SqlClient.SqlConnection(strConexion)
                cmd = New SqlClient.SqlCommand("SP_SET_INSERT_TBL_ENCUESTA_FOLIOS ", cnx)
                ' Running the call as a stored procedure binds each value by parameter name, so no
                ' quote doubling is needed here, unlike the text commands used elsewhere in this
                ' class.
                cmd.CommandType = CommandType.StoredProcedure
                '
                prm = New SqlClient.SqlParameter("@PIN_TEF_FOLIO", SqlDbType.NVarChar, 100)
                ' Every input parameter is declared NVarChar(100). The validator still limits
                ' folio to 20, email to 60 and user to 30 characters before any of them get here.
                prm.Direction = ParameterDirection.Input
                prm.Value = pTEF_FOLIO
                cmd.Parameters.Add(prm)
                '
                prm = New SqlClient.SqlParameter("@PIN_TEF_EMAIL", SqlDbType.NVarChar, 100)
                prm.Direction = ParameterDirection.Input
                prm.Value = pTEF_EMAIL
                cmd.Parameters.Add(prm)
                '
                prm = New SqlClient.SqlParameter("@PIN_TEF_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                prm.Direction = ParameterDirection.Input
                prm.Value = pTEF_USUARIOREGISTRO
                cmd.Parameters.Add(prm)
                '
                prm = New SqlClient.SqlParameter("@POU_ID_ENCUESTA_FOLIOS", SqlDbType.Decimal, 100)
                ' The procedure writes the new record's id into this output parameter. No value is
                ' assigned on the way in.
                prm.Direction = ParameterDirection.Output
                cmd.Parameters.Add(prm)
                '
                cnx.Open()
                cmd.ExecuteNonQuery()
                ' Output values stay on the command's Parameters collection after ExecuteNonQuery
                ' returns, so closing the connection here does not lose the id read next.
                ' Convert.ToString turns a DBNull output into an empty string.
                cnx.Close()
                '
                Return Convert.ToString(cmd.Parameters("@POU_ID_ENCUESTA_FOLIOS").Value)
                '
            Catch ex As Exception
                str_mensaje = ex.Message
                ' The same String return carries either the new id or an exception message, so a
                ' caller has to tell them apart by content.
                Return str_mensaje
            Finally
                ' Runs after both success and failure. Calling Close on an already closed
                ' SqlConnection has no effect, so the second close after a successful insert
                ' changes nothing.
                cnx.Close()
            End Try
        Else
            ' Validation messages are returned as the result string itself, in the same slot the
            ' new id would occupy.
            Return str_ValidacionDatos
        End If
    End Function
    '
    Public Function F_SET_UPDATE_TBL_ENCUESTA_FOLIOS(pID_ENCUESTA_FOLIOS As String,
                                                    pTEF_FOLIO As String,
                                                    pTEF_EMAIL As String,
                                                    pTEF_USUARIOREGISTRO As String,
                                                    pTEF_STATUS As String,
                                                    str_NombreDataBase As String) As DataSet
        '
        Dim str_ValidacionDatos As String
        Dim ds_Respuesta As New DataSet
        '
        str_ValidacionDatos = Validar_Datos_Update_TBL_ENCUESTA_FOLIOS(pID_ENCUESTA_FOLIOS,
                                                                        pTEF_FOLIO,
                                                                        pTEF_EMAIL,
                                                                        pTEF_USUARIOREGISTRO,
                                                                        pTEF_STATUS
                                                                        )

        ' The five values go into the procedure text in this order: id, folio, email, user,
        ' status. Each has its quotes doubled the same way as in the lookup.
        If str_ValidacionDatos = "" Then
            Try
                '
                str_cadenaSQL = "SP_SET_UPDATE_TBL_ENCUESTA_FOLIOS '" & Replace(pID_ENCUESTA_FOLIOS, "'", "''") & "', '" & Replace(pTEF_FOLIO, "'", "''") & "', " &
                               "'" & Replace(pTEF_EMAIL, "'", "''") & "', '" & Replace(pTEF_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pTEF_STATUS, "'", "''") & "'"

                ' Whatever EjecutaQuerySQL produces is returned unchanged. Only an exception is
                ' turned into the error DataSet.
                ds_Respuesta = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Respuesta
                '
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_ValidacionDatos)
        End If
    End Function
    '
    Public Function F_SET_UPDATE_STS_TBL_ENCUESTA_FOLIOS(pID_ENCUESTA_FOLIOS As String,
                                                        pTEF_USUARIOREGISTRO As String,
                                                        pTEF_STATUS As String,
                                                        str_NombreDataBase As String) As DataSet
        '
        Dim str_ValidacionDatos As String
        Dim ds_Respuesta As New DataSet
        '
        str_ValidacionDatos = Validar_Datos_Update_Sts_TBL_ENCUESTA_FOLIOS(pID_ENCUESTA_FOLIOS, pTEF_USUARIOREGISTRO, pTEF_STATUS)

        ' Changes only the status fields through SP_SET_UPDATE_TBL_ENCUESTA_FOLIOS_STS, sending
        ' three quoted values: id, user, status.
        If str_ValidacionDatos = "" Then
            Try
                '
                str_cadenaSQL = "SP_SET_UPDATE_TBL_ENCUESTA_FOLIOS_STS '" & Replace(pID_ENCUESTA_FOLIOS, "'", "''") & "', " &
                                "'" & Replace(pTEF_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pTEF_STATUS, "'", "''") & "' "

                ' Same pattern as the full update: the helper's DataSet goes straight back, and
                ' exceptions are converted below.
                ds_Respuesta = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Respuesta
                '
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_ValidacionDatos)
        End If
    End Function
    '
    Private Function Validar_Datos_Get_TBL_ENCUESTA_FOLIOS(pID_ENCUESTA_FOLIOS As String,
                                                            pTEF_FOLIO As String,
                                                            pTEF_EMAIL As String,
                                                            pTEF_STATUS As String
                                                            ) As String
        '
        Dim str_Resultado As String = ""
        '
        Try
            '
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                ' Every check runs on its own and appends its message, so one bad value can
                ' produce several lines. An empty id gets both the blank and the numeric message.
                ' An id of -0.5 passes IsNumeric but gets both the negative and the decimal
                ' message.
                If pID_ENCUESTA_FOLIOS = "" Or pID_ENCUESTA_FOLIOS = " " Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                ' IsNumeric rejects text that cannot be read as a number. Two spaces pass the
                ' blank test above, because it matches only "" or a single space, but they fail
                ' here.
                If Not IsNumeric(pID_ENCUESTA_FOLIOS) Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                ' This is an exact text match, so "00" passes it. "00" also passes every other id
                ' check here, because Val gives 0, which is not below zero, and the text has no
                ' dot.
                If pID_ENCUESTA_FOLIOS = "0" Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                If Val(pID_ENCUESTA_FOLIOS) < 0 Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no se aceptan valores negativos. <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                ' Decimals are caught by looking for a dot in the text, not by the value, so "5."
                ' is rejected even though it equals 5.
                If pID_ENCUESTA_FOLIOS.IndexOf(".", 0) >= 0 Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no se aceptan valores decimales. <br>"
                End If
            End If
            '
            If Not pTEF_FOLIO = "T" Then
                ' The folio has no numeric rule; only blank, the exact text "0" and length are
                ' checked.
                If pTEF_FOLIO = "" Or pTEF_FOLIO = " " Then
                    str_Resultado += "El campo: pTEF_FOLIO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_FOLIO = "T" Then
                If pTEF_FOLIO = "0" Then
                    str_Resultado += "El campo: pTEF_FOLIO, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_FOLIO = "T" Then
                ' The limit is in characters, so a 21-character folio is rejected and a
                ' 20-character one passes.
                If pTEF_FOLIO.Length > 20 Then
                    str_Resultado += "El campo: pTEF_FOLIO, supera la longitud permitida. Longitud Permitida: 20.<br>"
                End If
            End If
            '
            If Not pTEF_EMAIL = "T" Then
                If pTEF_EMAIL = "" Or pTEF_EMAIL = " " Then
                    str_Resultado += "El campo: pTEF_EMAIL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_EMAIL = "T" Then
                ' Any text that reads as a number is rejected. An email of "0" therefore gets this
                ' message and the zero message below, two lines in total.
                If IsNumeric(pTEF_EMAIL) Then
                    str_Resultado += "El campo: pTEF_EMAIL, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pTEF_EMAIL = "T" Then
                If pTEF_EMAIL = "0" Then
                    str_Resultado += "El campo: pTEF_EMAIL, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_EMAIL = "T" Then
                ' Emails longer than 60 characters are rejected.
                If pTEF_EMAIL.Length > 60 Then
                    str_Resultado += "El campo: pTEF_EMAIL, supera la longitud permitida. Longitud Permitida: 60.<br>"
                End If
            End If
            '
            If Not pTEF_STATUS = "T" Then
                ' The status follows the same five rules as the id: not blank, numeric, not "0",
                ' not negative, no dot. "-1" gets only the negative message, while "1.5" gets only
                ' the decimal message.
                If pTEF_STATUS = "" Or pTEF_STATUS = " " Then
                    str_Resultado += "El campo: pTEF_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If Not IsNumeric(pTEF_STATUS) Then
                    str_Resultado += "El campo: pTEF_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If pTEF_STATUS = "0" Then
                    str_Resultado += "El campo: pTEF_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If Val(pTEF_STATUS) < 0 Then
                    str_Resultado += "El campo: pTEF_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If pTEF_STATUS.IndexOf(".", 0) >= 0 Then
                    str_Resultado += "El campo: pTEF_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            '
            Return str_Resultado
            '
        Catch ex As Exception
            ' Any step that throws, such as a string method called on a Nothing argument, replaces
            ' every message gathered so far. The result is still not empty, so the caller still
            ' stops before reaching the database.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
    '
    Private Function Validar_Datos_Insert_TBL_ENCUESTA_FOLIOS(pTEF_FOLIO As String,
                                                            pTEF_EMAIL As String,
                                                            pTEF_USUARIOREGISTRO As String
                                                            ) As String
        '
        Dim str_Resultado As String = ""
        '
        Try
            '
            If Not pTEF_FOLIO = "T" Then
                ' Only the three values the insert sends are checked. A folio of "T" skips its
                ' checks and is bound as the literal text T.
                If pTEF_FOLIO = "" Or pTEF_FOLIO = " " Then
                    str_Resultado += "El campo: pTEF_FOLIO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_FOLIO = "T" Then
                If pTEF_FOLIO = "0" Then
                    str_Resultado += "El campo: pTEF_FOLIO, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_FOLIO = "T" Then
                If pTEF_FOLIO.Length > 20 Then
                    str_Resultado += "El campo: pTEF_FOLIO, supera la longitud permitida. Longitud Permitida: 20.<br>"
                End If
            End If
            '
            If Not pTEF_EMAIL = "T" Then
                If pTEF_EMAIL = "" Or pTEF_EMAIL = " " Then
                    str_Resultado += "El campo: pTEF_EMAIL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_EMAIL = "T" Then
                ' As in the lookup, an email made only of digits, such as 12345, is refused.
                If IsNumeric(pTEF_EMAIL) Then
                    str_Resultado += "El campo: pTEF_EMAIL, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pTEF_EMAIL = "T" Then
                If pTEF_EMAIL = "0" Then
                    str_Resultado += "El campo: pTEF_EMAIL, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_EMAIL = "T" Then
                If pTEF_EMAIL.Length > 60 Then
                    str_Resultado += "El campo: pTEF_EMAIL, supera la longitud permitida. Longitud Permitida: 60.<br>"
                End If
            End If
            '
            If Not pTEF_USUARIOREGISTRO = "T" Then
                If pTEF_USUARIOREGISTRO = "" Or pTEF_USUARIOREGISTRO = " " Then
                    str_Resultado += "El campo: pTEF_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_USUARIOREGISTRO = "T" Then
                ' The user name must not read as a number, so "123" fails while "ab123" passes.
                If IsNumeric(pTEF_USUARIOREGISTRO) Then
                    str_Resultado += "El campo: pTEF_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pTEF_USUARIOREGISTRO = "T" Then
                If pTEF_USUARIOREGISTRO = "0" Then
                    str_Resultado += "El campo: pTEF_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_USUARIOREGISTRO = "T" Then
                ' The user name is limited to 30 characters, which is tighter than the 100
                ' declared on its SqlParameter.
                If pTEF_USUARIOREGISTRO.Length > 30 Then
                    str_Resultado += "El campo: pTEF_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            '
            Return str_Resultado
            '
        Catch ex As Exception
            ' An exception here hands its message to the insert as a failed validation, which the
            ' insert then returns as its result text.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
    '
    Private Function Validar_Datos_Update_TBL_ENCUESTA_FOLIOS(pID_ENCUESTA_FOLIOS As String,
                                                            pTEF_FOLIO As String,
                                                            pTEF_EMAIL As String,
                                                            pTEF_USUARIOREGISTRO As String,
                                                            pTEF_STATUS As String
                                                            ) As String
        '
        Dim str_Resultado As String = ""
        '
        Try
            '
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                ' Applies the lookup's rules to id, folio, email and status, in the same order and
                ' with the same messages.
                If pID_ENCUESTA_FOLIOS = "" Or pID_ENCUESTA_FOLIOS = " " Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                If Not IsNumeric(pID_ENCUESTA_FOLIOS) Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                If pID_ENCUESTA_FOLIOS = "0" Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                If Val(pID_ENCUESTA_FOLIOS) < 0 Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no se aceptan valores negativos. <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                If pID_ENCUESTA_FOLIOS.IndexOf(".", 0) >= 0 Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no se aceptan valores decimales. <br>"
                End If
            End If
            '
            If Not pTEF_FOLIO = "T" Then
                ' The folio rules match the lookup and the insert: not blank, not "0", at most 20
                ' characters.
                If pTEF_FOLIO = "" Or pTEF_FOLIO = " " Then
                    str_Resultado += "El campo: pTEF_FOLIO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_FOLIO = "T" Then
                If pTEF_FOLIO = "0" Then
                    str_Resultado += "El campo: pTEF_FOLIO, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_FOLIO = "T" Then
                If pTEF_FOLIO.Length > 20 Then
                    str_Resultado += "El campo: pTEF_FOLIO, supera la longitud permitida. Longitud Permitida: 20.<br>"
                End If
            End If
            '
            If Not pTEF_EMAIL = "T" Then
                ' The email rules match those in the lookup, including the rejection of purely
                ' numeric text.
                If pTEF_EMAIL = "" Or pTEF_EMAIL = " " Then
                    str_Resultado += "El campo: pTEF_EMAIL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_EMAIL = "T" Then
                If IsNumeric(pTEF_EMAIL) Then
                    str_Resultado += "El campo: pTEF_EMAIL, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pTEF_EMAIL = "T" Then
                If pTEF_EMAIL = "0" Then
                    str_Resultado += "El campo: pTEF_EMAIL, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_EMAIL = "T" Then
                If pTEF_EMAIL.Length > 60 Then
                    str_Resultado += "El campo: pTEF_EMAIL, supera la longitud permitida. Longitud Permitida: 60.<br>"
                End If
            End If
            '
            If Not pTEF_STATUS = "T" Then
                ' A status of "T" skips all five checks and reaches the update text as 'T'.
                If pTEF_STATUS = "" Or pTEF_STATUS = " " Then
                    str_Resultado += "El campo: pTEF_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If Not IsNumeric(pTEF_STATUS) Then
                    str_Resultado += "El campo: pTEF_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If pTEF_STATUS = "0" Then
                    str_Resultado += "El campo: pTEF_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If Val(pTEF_STATUS) < 0 Then
                    str_Resultado += "El campo: pTEF_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If pTEF_STATUS.IndexOf(".", 0) >= 0 Then
                    str_Resultado += "El campo: pTEF_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            '
            Return str_Resultado
            '
        Catch ex As Exception
            ' As in the other validators, a thrown exception's message replaces any messages
            ' already gathered.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
    '
    Private Function Validar_Datos_Update_Sts_TBL_ENCUESTA_FOLIOS(pID_ENCUESTA_FOLIOS As String, pTEF_USUARIOREGISTRO As String, pTEF_STATUS As String
                                                            ) As String
        '
        Dim str_Resultado As String = ""
        '
        Try
            '
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                ' Checks the three values the status update sends. The id and status use the
                ' numeric rules, and the user uses the text-only rule with its 30-character limit.
                If pID_ENCUESTA_FOLIOS = "" Or pID_ENCUESTA_FOLIOS = " " Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                If Not IsNumeric(pID_ENCUESTA_FOLIOS) Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                If pID_ENCUESTA_FOLIOS = "0" Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                If Val(pID_ENCUESTA_FOLIOS) < 0 Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no se aceptan valores negativos. <br>"
                End If
            End If
            If Not pID_ENCUESTA_FOLIOS = "T" Then
                If pID_ENCUESTA_FOLIOS.IndexOf(".", 0) >= 0 Then
                    str_Resultado += "El campo: pID_ENCUESTA_FOLIOS, no se aceptan valores decimales. <br>"
                End If
            End If
            '
            If Not pTEF_USUARIOREGISTRO = "T" Then
                ' A user of "T" skips its checks and goes into the status update text as 'T'.
                If pTEF_USUARIOREGISTRO = "" Or pTEF_USUARIOREGISTRO = " " Then
                    str_Resultado += "El campo: pTEF_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_USUARIOREGISTRO = "T" Then
                If IsNumeric(pTEF_USUARIOREGISTRO) Then
                    str_Resultado += "El campo: pTEF_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pTEF_USUARIOREGISTRO = "T" Then
                If pTEF_USUARIOREGISTRO = "0" Then
                    str_Resultado += "El campo: pTEF_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_USUARIOREGISTRO = "T" Then
                If pTEF_USUARIOREGISTRO.Length > 30 Then
                    str_Resultado += "El campo: pTEF_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            '
            If Not pTEF_STATUS = "T" Then
                ' The status must be a positive whole number written without a dot. "0", "-2" and
                ' "2.0" are each rejected by a different check.
                If pTEF_STATUS = "" Or pTEF_STATUS = " " Then
                    str_Resultado += "El campo: pTEF_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If Not IsNumeric(pTEF_STATUS) Then
                    str_Resultado += "El campo: pTEF_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If pTEF_STATUS = "0" Then
                    str_Resultado += "El campo: pTEF_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If Val(pTEF_STATUS) < 0 Then
                    str_Resultado += "El campo: pTEF_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If Not pTEF_STATUS = "T" Then
                If pTEF_STATUS.IndexOf(".", 0) >= 0 Then
                    str_Resultado += "El campo: pTEF_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            '
            Return str_Resultado
            '
        Catch ex As Exception
            ' An exception message ends validation here just as in the other validators, so the
            ' status update stops and returns it inside the error DataSet.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
End Class
