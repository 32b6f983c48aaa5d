Imports System.Data.SqlClient

''' <summary>
''' Wraps the company table's stored procedures: a lookup, an insert and two updates. Every public
''' method first runs its own private validator and calls the database only when that validator
''' returns an empty string; otherwise the accumulated messages go back to the caller instead of
''' data.
''' </summary>
Public Class C_TBL_COMPANIA


#Region "Metodos GET"

    ''' <summary>
    ''' Returns the rows that SP_GET_TBL_COMPANIA yields for the three filters. Failures never
    ''' raise: both validation text and exception messages are wrapped by
    ''' FG_Validaciones.CreaDataSetError with code "0", so callers get a DataSet either way and must
    ''' inspect it.
    ''' </summary>
    Public Function F_GET_TBL_COMPANIA(ByVal pId_Compania As String, ByVal pNombre As String, ByVal pStatus As String, ByVal str_NombreDataBase As String) As DataSet

        Dim dts_Registros As New DataSet
        Dim dts_Error As New DataSet

        Dim str_Error As String

        ' Any non-empty result means at least one check failed; the procedure is then never
        ' called.
        str_Error = Validar_Datos_Get_TBL_COMPANIA(pId_Compania, pNombre, pStatus)
        If str_Error = "" Then
            Try
                ' Arguments are inlined as quoted literals with embedded single quotes doubled,
                ' e.g. filters "T", "O'Brien", "A" give: SP_GET_TBL_COMPANIA 'T', 'O''Brien', 'A'.
                ' A value of "T" skips validation and reaches the procedure unchanged.
                str_cadenaSQL = "SP_GET_TBL_COMPANIA '" & Replace(pId_Compania, "'", "''") & "', '" & Replace(pNombre, "'", "''") & "', '" & Replace(pStatus, "'", "''") & "'"
                ' The command text and the target database name are both handed to the shared
                ' helper, which opens its own connection, so nothing here needs closing.
                dts_Registros = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return dts_Registros
            Catch ex As Exception
                str_mensaje = ex.Message
                ' The exception message is kept in str_mensaje and returned inside an error
                ' DataSet rather than rethrown.
                dts_Error = FG_Validaciones.CreaDataSetError("0", str_mensaje)
                Return dts_Error
            End Try
        Else
            dts_Error = FG_Validaciones.CreaDataSetError("0", str_Error)
            Return dts_Error
        End If
    End Function

#End Region

#Region "Metodos Set"

    ''' <summary>
    ''' Inserts a company through a parameterised stored procedure call and returns the new id as
    ''' text. Success and failure both come back as a String: the id, the validator's messages, or
    ''' an exception message, so the caller must tell them apart by content.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_COMPANIA(ByVal pNombre As String, ByVal pUsuario As String, ByVal str_NombreDataBase As String) As String

        Dim str_Error As String
        Dim dts_Error As New DataSet

        Dim str_cnx As String

        ' Created up front so the Finally block can call Close even when building the connection
        ' string throws before the real connection is assigned.
        Dim Cnx As New SqlConnection
        Dim Cmd As New SqlCommand
        Dim Prm As New SqlParameter

        ' pUsuario is limited here to 10 characters and pNombre to 50.
        str_Error = Validar_Datos_Insert_TBL_COMPANIA(pNombre, pUsuario)
        If str_Error = "" Then
            Try
                ' The connection string is resolved per call from the database name, so one
                ' instance can serve several databases.
                str_cnx = New MyClsConnection10.C_Conexiones().C_strConexionSQL(str_NombreDataBase)
                Cnx = New SqlConnection(str_cnx)
                Cmd = New SqlCommand("SP_SET_INSERT_TBL_COMPANIA ", Cnx)
                Cmd.CommandType = CommandType.StoredProcedure

                Prm = New SqlParameter("@PIN_Nombre", SqlDbType.NVarChar, 100)
                Prm.Direction = ParameterDirection.Input
                Prm.Value = pNombre
                Cmd.Parameters.Add(Prm)

                Prm = New SqlParameter("@PIN_Usuario", SqlDbType.NVarChar, 100)
                Prm.Direction = ParameterDirection.Input
                Prm.Value = pUsuario
                Cmd.Parameters.Add(Prm)

                ' Output-only parameter; its value exists only after ExecuteNonQuery has run,
                ' which is why the return reads it afterwards.
                Prm = New SqlParameter("@POU_Id_Compania", SqlDbType.Decimal, 100)
                Prm.Direction = ParameterDirection.Output
                Cmd.Parameters.Add(Prm)

                ' The connection must be open before ExecuteNonQuery; the explicit Close right
                ' after is repeated in Finally, and closing an already closed SqlConnection does
                ' not throw.
                Cnx.Open()
                Cmd.ExecuteNonQuery()
                Cnx.Close()

                ' Convert.ToString turns a DBNull output into an empty string, so an empty return
                ' can also mean the procedure set no id.
                Return Convert.ToString(Cmd.Parameters("@POU_Id_Compania").Value)


            Catch ex As Exception
                ' Only the message text is returned; the exception type and stack are discarded.
                str_mensaje = ex.Message
                Return str_mensaje
            Finally
                ' Runs on success, on caught exceptions and on the early returns inside the Try,
                ' so the connection is released on every path.
                Cnx.Close()
            End Try
        Else
            Return str_Error
        End If
    End Function

    ''' <summary>
    ''' Updates name, user and status of one company through SP_SET_UPDATE_TBL_COMPANIA and returns
    ''' whatever DataSet EjecutaQuerySQL produces, or an error DataSet with code "0".
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_COMPANIA(ByVal pId_Compania As String, ByVal pNombre As String, ByVal pUsuario As String, ByVal pStatus As String, ByVal str_NombreDataBase As String) As DataSet

        Dim dts_Registros As New DataSet
        Dim dts_Error As New DataSet

        Dim str_Error As String

        ' This validator receives pUsuario but applies no checks to it; only the id, name and
        ' status are tested.
        str_Error = Validar_Datos_Update_TBL_COMPANIA(pId_Compania, pNombre, pUsuario, pStatus)
        If str_Error = "" Then
            Try
                ' Same quoting rule as the lookup: four quoted literals in the order id, name,
                ' user, status, matching the procedure's positional parameters.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_COMPANIA '" & Replace(pId_Compania, "'", "''") & "', '" & Replace(pNombre, "'", "''") & "', '" & Replace(pUsuario, "'", "''") & "', '" & Replace(pStatus, "'", "''") & "'"
                dts_Registros = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return dts_Registros
            Catch ex As Exception
                str_mensaje = ex.Message
                dts_Error = FG_Validaciones.CreaDataSetError("0", str_mensaje)
                Return dts_Error
            End Try
        Else
            dts_Error = FG_Validaciones.CreaDataSetError("0", str_Error)
            Return dts_Error
        End If
    End Function


    ''' <summary>
    ''' Changes only the status of one company, recording the user, through
    ''' SP_SET_UPDATE_TBL_COMPANIA_STS; result and error handling match the full update.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_COMPANIA(ByVal pId_Compania As String, ByVal pUsuario As String, ByVal pStatus As String, ByVal str_NombreDataBase As String) As DataSet

        Dim dts_Registros As New DataSet
        Dim dts_Error As New DataSet

        Dim str_Error As String

        str_Error = Validar_Datos_Update_Sts_TBL_COMPANIA(pId_Compania, pUsuario, pStatus)
        If str_Error = "" Then
            Try
                ' Positional order is id, user, status; reordering these literals would silently
                ' assign values to the wrong procedure parameters.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_COMPANIA_STS '" & Replace(pId_Compania, "'", "''") & "', '" & Replace(pUsuario, "'", "''") & "', '" & Replace(pStatus, "'", "''") & "' "
                dts_Registros = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return dts_Registros
            Catch ex As Exception
                str_mensaje = ex.Message
                dts_Error = FG_Validaciones.CreaDataSetError("0", str_mensaje)
                Return dts_Error
            End Try
        Else
            dts_Error = FG_Validaciones.CreaDataSetError("0", str_Error)
            Return dts_Error
        End If
    End Function

#End Region

#Region "Validaciones"

    ''' <summary>
    ''' Collects every failed rule for the lookup filters rather than stopping at the first, joining
    ''' messages with "&lt;br&gt;" so they can be shown as HTML lines.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_COMPANIA(ByVal pId_Compania As String, ByVal pNombre As String, ByVal pStatus As String) As String

        Dim str_Resultado As String
        Dim str_Error As String
        str_Error = ""

        Try

            ' The sentinel "T" bypasses all five id checks, so "T" is the only non-numeric value
            ' accepted for the id.
            If Not pId_Compania = "T" Then
                ' A Nothing argument also matches here, since VB string comparison treats Nothing
                ' as "".
                If pId_Compania = "" Or pId_Compania = " " Then
                    str_Error = str_Error & "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                ' Checks overlap: "" fails both the blank and numeric tests and yields two
                ' messages, while "abc" yields only the numeric one because Val("abc") is 0.
                If Not IsNumeric(pId_Compania) Then
                    str_Error = str_Error & "El campo: pId_Compania, solo se aceptan valores númericos. <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                ' Only the exact string "0" matches; "0" passes the numeric test, so it yields
                ' just this message.
                If pId_Compania = "0" Then
                    str_Error = str_Error & "El campo: pId_Compania, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                ' Val reads the leading number, e.g. "-3" gives -3 and fails here alone, whereas
                ' "1.5" passes this test and is caught by the decimal check below.
                If Val(pId_Compania) < 0 Then
                    str_Error = str_Error & "El campo: pId_Compania, no se aceptan valores negativos. <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                ' On a Nothing id this call throws; the Catch then returns only the exception
                ' message, and the messages already gathered are lost.
                If (pId_Compania.IndexOf(".", 0) >= 0) Then
                    str_Error = str_Error & "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If

            If Not pNombre = "T" Then
                If pNombre = "" Or pNombre = " " Then
                    str_Error = str_Error & "El campo: pNombre, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pNombre = "T" Then
                ' Names that parse as numbers are refused, so "0" gets both this message and the
                ' zero message below.
                If IsNumeric(pNombre) Then
                    str_Error = str_Error & "El campo: pNombre, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pNombre = "T" Then
                If pNombre = "0" Then
                    str_Error = str_Error & "El campo: pNombre, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pNombre = "T" Then
                ' A name of 51 or more characters fails; exactly 50 is accepted.
                If pNombre.Length > 50 Then
                    str_Error = str_Error & "El campo: pNombre, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If Not pStatus = "T" Then
                If pStatus = "" Or pStatus = " " Then
                    str_Error = str_Error & "El campo: pStatus, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pStatus = "T" Then
                If IsNumeric(pStatus) Then
                    str_Error = str_Error & "El campo: pStatus, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pStatus = "T" Then
                If pStatus = "0" Then
                    str_Error = str_Error & "El campo: pStatus, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pStatus = "T" Then
                ' Status allows at most 5 characters and, by the checks above, must be non-blank
                ' and non-numeric.
                If pStatus.Length > 5 Then
                    str_Error = str_Error & "El campo: pStatus, supera la longitud permitida. Longitud Permitida: 5.<br>"
                End If
            End If

            ' An empty string here is the only signal the caller treats as valid.
            str_Resultado = str_Error
            Return str_Resultado
        Catch ex As Exception
            ' Any exception, such as Length on a Nothing argument, replaces all collected messages
            ' with its own text, which is non-empty and so still blocks the call.
            str_Error = ex.Message
            str_Resultado = str_Error
            Return str_Resultado
        End Try
    End Function


    ''' <summary>
    ''' Validates insert input: the name rules as in the lookup plus user rules, with "T" skipping
    ''' each field's checks.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_COMPANIA(ByVal pNombre As String, _
            ByVal pUsuario As String) As String

        Dim str_Resultado As String
        Dim str_Error As String
        str_Error = ""

        Try
            If Not pNombre = "T" Then
                If pNombre = "" Or pNombre = " " Then
                    str_Error = str_Error & "El campo: pNombre, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pNombre = "T" Then
                If IsNumeric(pNombre) Then
                    str_Error = str_Error & "El campo: pNombre, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pNombre = "T" Then
                If pNombre = "0" Then
                    str_Error = str_Error & "El campo: pNombre, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pNombre = "T" Then
                If pNombre.Length > 50 Then
                    str_Error = str_Error & "El campo: pNombre, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If


            ' User checks mirror the name checks except for the length limit.
            If Not pUsuario = "T" Then
                If pUsuario = "" Or pUsuario = " " Then
                    str_Error = str_Error & "El campo: pUsuario, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pUsuario = "T" Then
                If IsNumeric(pUsuario) Then
                    str_Error = str_Error & "El campo: pUsuario, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pUsuario = "T" Then
                If pUsuario = "0" Then
                    str_Error = str_Error & "El campo: pUsuario, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pUsuario = "T" Then
                ' Eleven or more characters fail; this matches the limit used by the status-only
                ' update validator.
                If pUsuario.Length > 10 Then
                    str_Error = str_Error & "El campo: pUsuario, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            str_Resultado = str_Error
            Return str_Resultado
        Catch ex As Exception
            str_Error = ex.Message
            str_Resultado = str_Error
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Same id, name and status rules as the lookup validator; "T" is still accepted for each, so
    ''' the update procedure can receive "T" as an id.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_COMPANIA(ByVal pId_Compania As String, ByVal pNombre As String, _
                                           ByVal pUsuario As String, ByVal pStatus As String) As String

        Dim str_Resultado As String
        Dim str_Error As String
        str_Error = ""

        Try
            If Not pId_Compania = "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then
                    str_Error = str_Error & "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                If Not IsNumeric(pId_Compania) Then
                    str_Error = str_Error & "El campo: pId_Compania, solo se aceptan valores númericos. <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                If pId_Compania = "0" Then
                    str_Error = str_Error & "El campo: pId_Compania, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                If Val(pId_Compania) < 0 Then
                    str_Error = str_Error & "El campo: pId_Compania, no se aceptan valores negativos. <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                If (pId_Compania.IndexOf(".", 0) >= 0) Then
                    str_Error = str_Error & "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If

            If Not pNombre = "T" Then
                If pNombre = "" Or pNombre = " " Then
                    str_Error = str_Error & "El campo: pNombre, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pNombre = "T" Then
                If IsNumeric(pNombre) Then
                    str_Error = str_Error & "El campo: pNombre, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pNombre = "T" Then
                If pNombre = "0" Then
                    str_Error = str_Error & "El campo: pNombre, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pNombre = "T" Then
                If pNombre.Length > 50 Then
                    str_Error = str_Error & "El campo: pNombre, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' Status rules here are identical to the lookup's, including the 5-character cap.
            If Not pStatus = "T" Then
                If pStatus = "" Or pStatus = " " Then
                    str_Error = str_Error & "El campo: pStatus, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pStatus = "T" Then
                If IsNumeric(pStatus) Then
                    str_Error = str_Error & "El campo: pStatus, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pStatus = "T" Then
                If pStatus = "0" Then
                    str_Error = str_Error & "El campo: pStatus, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pStatus = "T" Then
                If pStatus.Length > 5 Then
                    str_Error = str_Error & "El campo: pStatus, supera la longitud permitida. Longitud Permitida: 5.<br>"
                End If
            End If

            str_Resultado = str_Error
            Return str_Resultado
        Catch ex As Exception
            str_Error = ex.Message
            str_Resultado = str_Error
            Return str_Resultado
        End Try
    End Function


    ''' <summary>
    ''' Validates the status-only update: id rules as in the lookup, user rules as in the insert and
    ''' status rules as in the full update.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_COMPANIA(ByVal pId_Compania As String, _
                                           ByVal pUsuario As String, ByVal pStatus As String) As String

        Dim str_Resultado As String
        Dim str_Error As String
        str_Error = ""

        Try
            ' The id needs the same checks here because the procedure call locates the row by this
            ' value.
            If Not pId_Compania = "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then
                    str_Error = str_Error & "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                If Not IsNumeric(pId_Compania) Then
                    str_Error = str_Error & "El campo: pId_Compania, solo se aceptan valores númericos. <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                If pId_Compania = "0" Then
                    str_Error = str_Error & "El campo: pId_Compania, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                If Val(pId_Compania) < 0 Then
                    str_Error = str_Error & "El campo: pId_Compania, no se aceptan valores negativos. <br>"
                End If
            End If
            If Not pId_Compania = "T" Then
                If (pId_Compania.IndexOf(".", 0) >= 0) Then
                    str_Error = str_Error & "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If


            If Not pUsuario = "T" Then
                If pUsuario = "" Or pUsuario = " " Then
                    str_Error = str_Error & "El campo: pUsuario, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pUsuario = "T" Then
                If IsNumeric(pUsuario) Then
                    str_Error = str_Error & "El campo: pUsuario, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pUsuario = "T" Then
                If pUsuario = "0" Then
                    str_Error = str_Error & "El campo: pUsuario, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pUsuario = "T" Then
                If pUsuario.Length > 10 Then
                    str_Error = str_Error & "El campo: pUsuario, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If


            If Not pStatus = "T" Then
                If pStatus = "" Or pStatus = " " Then
                    str_Error = str_Error & "El campo: pStatus, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If Not pStatus = "T" Then
                If IsNumeric(pStatus) Then
                    str_Error = str_Error & "El campo: pStatus, solo se aceptan valores texto. <br>"
                End If
            End If
            If Not pStatus = "T" Then
                If pStatus = "0" Then
                    str_Error = str_Error & "El campo: pStatus, no acepta valor CERO (0). <br>"
                End If
            End If
            If Not pStatus = "T" Then
                If pStatus.Length > 5 Then
                    str_Error = str_Error & "El campo: pStatus, supera la longitud permitida. Longitud Permitida: 5.<br>"
                End If
            End If

            str_Resultado = str_Error
            Return str_Resultado
        Catch ex As Exception
            ' As in the other validators, the exception message becomes the whole result, so the
            ' caller sees a single message in place of the list.
            str_Error = ex.Message
            str_Resultado = str_Error
            Return str_Resultado
        End Try
    End Function


#End Region



End Class
