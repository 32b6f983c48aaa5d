Imports MyClsConnection10
Imports FuncionesGenerales10
Imports System.Data.SqlClient

''' <summary>
''' Wraps four stored procedures over the company-user records: fetch, insert, full update and
''' status update. Each public method first runs its private validator and reaches the database only
''' when that validator returns an empty string. Otherwise the collected messages go back to the
''' caller: wrapped by FG_Validaciones.CreaDataSetError for the DataSet methods, or as plain text
''' for the insert.
''' </summary>
Public Class C_TBL_COMPANIA_USUARIO


#Region "Métodos Generador"

    ''' <summary>
    ''' Builds the procedure call as one command text, with every argument wrapped in single quotes,
    ''' and returns whatever TraeDataSetSQL yields. For example, ("T", "5", "2", "1") becomes
    ''' SP_GET_TBL_COMPANIA_USUARIO 'T', '5', '2', '1'. The "T" skips validation and reaches the
    ''' procedure as the literal 'T'.
    ''' </summary>
    Public Function F_GET_TBL_COMPANIA_USUARIO(ByVal pId_Compania_Usuario As String, _
                                            ByVal pId_Usuario As String, _
                                            ByVal pId_Compania As String, _
                                            ByVal pStatus As String _
                                              , ByVal str_NombreDataBase As String) As DataSet

        Dim ds_Datos As New DataSet
        Dim str_resultado As String

        ' Validation runs before any database work. An empty result means no check fired. Any
        ' other text is the joined list of failures.
        str_resultado = Validar_Datos_Get_TBL_COMPANIA_USUARIO(pId_Compania_Usuario, _
                                                          pId_Usuario, _
                                                          pId_Compania, _
                                                          pStatus _
                                                      )

        If str_resultado = "" Then
            Try
                ' No quote doubling is applied here, unlike the two update methods. Every value
                ' reaching this point either equals "T" or has passed IsNumeric.
                str_cadenaSQL = "SP_GET_TBL_COMPANIA_USUARIO " & _
                                "'" & pId_Compania_Usuario & "', " & _
                                "'" & pId_Usuario & "', " & _
                                "'" & pId_Compania & "', " & _
                                "'" & pStatus & "'"
                ' The command text and the database name go to TraeDataSetSQL, and its DataSet is
                ' returned unchanged.
                ds_Datos = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)

                Return ds_Datos
            Catch Exc As Exception
                ' An exception's message is turned into an error DataSet, so the caller receives a
                ' DataSet on every path.
                str_mensaje = Exc.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation messages, each ending in "<br>", come back in the same error DataSet
            ' shape used for exceptions.
            Return FG_Validaciones.CreaDataSetError("0", str_resultado)
        End If

    End Function

    ''' <summary>
    ''' Unlike the other three methods, this one binds typed parameters to a SqlCommand and reads
    ''' the new key from an output parameter. The string it returns is one of three things: the new
    ''' id as text, an exception message, or the validation messages. Because all three are strings,
    ''' a caller can tell success apart only by the content.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_COMPANIA_USUARIO(ByVal pId_Usuario As String, _
                                             ByVal pId_Compania As String, _
                                             ByVal pUsuario As String, _
                                             ByVal str_NombreDataBase As String) As String


        Dim ds_Datos As New DataSet
        Dim str_resultado As String
        Dim str_conString As String

        ' The connection is created here, before the Try, so the Finally block always has an
        ' object to close. This holds even when resolving the connection string throws before the
        ' real connection is built.
        Dim sql_Conect As New SqlConnection
        Dim sql_Comand As New SqlCommand
        Dim sql_Param As New SqlParameter


        str_resultado = Validar_Datos_Insert_TBL_COMPANIA_USUARIO(pId_Usuario, _
                                                          pId_Compania, _
                                                          pUsuario _
                                                         )

        If str_resultado = "" Then
            Try

                ' The connection string is resolved per database name by C_Conexiones, so the same
                ' class can target any database the caller names.
                str_conString = New MyClsConnection10.C_Conexiones().C_strConexionSQL(str_NombreDataBase)
                sql_Conect = New SqlConnection(str_conString)
                'Se prepara el comando a ejecutar indicando el SP a ejecutar
                sql_Comand = New SqlCommand("SP_SET_INSERT_TBL_COMPANIA_USUARIO ", sql_Conect)
                ' With StoredProcedure as the command type, the parameters are bound by name
                ' instead of being spliced into the command text.
                sql_Comand.CommandType = CommandType.StoredProcedure
                '******************************************************
                'Se inicia la carga de parametros
                '******************************************************
                'Se realiza la carga de parametros de entrada
                'Se le da nombre y el tipo de dato al parametro
                'El tamaño depende de la longitud declarada en la base de datos
                'Si el tipo de dato es numerico o fecha, no se coloca el tamño
                'Se indica la direccion del parametro, si es de entrada o salida
                'Se le da un valor Nothing, si no se le asigna un valor
                sql_Param = New SqlParameter("@PIN_Id_Usuario", SqlDbType.Decimal, 100)
                ' The value assigned here is the caller's string, held in a Decimal parameter. It
                ' is converted when the command executes, after validation has required whole,
                ' positive, numeric text for it.
                sql_Param.Direction = ParameterDirection.Input
                'Para parametros de tipo de entrada se le asigna la variable que contiene el valor para el parametro
                sql_Param.Value = pId_Usuario
                'Se agrega el parametro al comando
                sql_Comand.Parameters.Add(sql_Param)

                ' Same handling as the user id. A "7" arrives as the decimal 7 when the procedure
                ' runs.
                sql_Param = New SqlParameter("@PIN_Id_Compania", SqlDbType.Decimal, 100)
                sql_Param.Direction = ParameterDirection.Input
                'Para parametros de tipo de entrada se le asigna la variable que contiene el valor para el parametro
                sql_Param.Value = pId_Compania
                'Se agrega el parametro al comando
                sql_Comand.Parameters.Add(sql_Param)

                ' Because pUsuario travels as a parameter value rather than inside the command
                ' text, it needs no quote doubling here, unlike the update paths.
                sql_Param = New SqlParameter("@PIN_Usuario", SqlDbType.NVarChar, 100)
                sql_Param.Direction = ParameterDirection.Input
                'Para parametros de tipo de entrada se le asigna la variable que contiene el valor para el parametro
                sql_Param.Value = pUsuario
                'Se agrega el parametro al comando
                sql_Comand.Parameters.Add(sql_Param)


                'Se realiza la carga de parametros de salida
                'Se le da nombre y el tipo de dato al parametro
                'El tamaño depende de la longitud declarada en la base de datos
                'Si el tipo de dato es numerico o fecha, no se coloca el tamño
                'Se indica la direccion del parametro, si es de entrada o salida
                'A los parametros de tipo de salida, en la tipificacion del parametro se coloca como Output
                sql_Param = New SqlParameter("@POU_Id_Compania_Usuario", SqlDbType.Decimal, 100)
                ' No value is set on the output parameter; the procedure fills it. After
                ' ExecuteNonQuery returns it can be read even with the connection closed, and
                ' Convert.ToString turns a DBNull into "".
                sql_Param.Direction = ParameterDirection.Output
                'Se agrega el parametro al comando
                sql_Comand.Parameters.Add(sql_Param)

                'Se inicia el proceso de conexión con la base de datos
                sql_Conect.Open()
                'Se ejecuta el comando
                sql_Comand.ExecuteNonQuery()
                'Se finaliza el proceso de conexión con la base de datos
                sql_Conect.Close()

                'Se comprueba si los parametros de salida se cargaron con un valor
                Return Convert.ToString(sql_Comand.Parameters("@POU_Id_Compania_Usuario").Value)

            Catch Exc As Exception
                ' The exception text is returned in the same slot as a successful id, so a caller
                ' that expects a number must check the content.
                str_mensaje = Exc.Message

                Return str_mensaje

            Finally
                ' Finally runs after both the normal return and the catch. Calling Close on a
                ' connection that is already closed, or was never opened, does not throw, so
                ' closing it a second time after the normal path does no harm.
                sql_Conect.Close()
            End Try
        Else
            ' Validation failures return without opening any connection.
            Return str_resultado
        End If

    End Function

    ''' <summary>
    ''' Follows the same validate-then-execute pattern as the fetch, but with five fields, and it
    ''' runs the command through EjecutaQuerySQL instead of TraeDataSetSQL. Errors from either stage
    ''' come back as an error DataSet.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_COMPANIA_USUARIO(ByVal pId_Compania_Usuario As String, _
                                            ByVal pId_Usuario As String, _
                                            ByVal pId_Compania As String, _
                                            ByVal pUsuario As String, _
                                            ByVal pStatus As String _
                                          , ByVal str_NombreDataBase As String) As DataSet

        Dim ds_Datos As New DataSet
        Dim str_resultado As String

        ' The numeric fields must pass before any command text is built.
        str_resultado = Validar_Datos_Update_TBL_COMPANIA_USUARIO(pId_Compania_Usuario, _
                                                          pId_Usuario, _
                                                          pId_Compania, _
                                                          pUsuario, _
                                                          pStatus _
                                                      )

        If str_resultado = "" Then
            Try
                ' Only pUsuario has its single quotes doubled, so a name such as O'Neil is sent as
                ' 'O''Neil' and stays inside its literal. The ids and status are inserted as they
                ' stand.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_COMPANIA_USUARIO " & _
                            "'" & pId_Compania_Usuario & "', " & _
                            "'" & pId_Usuario & "', " & _
                            "'" & pId_Compania & "', " & _
                            "'" & Replace(pUsuario, "'", "''") & "', " & _
                            "'" & pStatus & "'"
                ' The DataSet produced by EjecutaQuerySQL is returned directly to the caller.
                ds_Datos = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return ds_Datos
            Catch Exc As Exception
                str_mensaje = Exc.Message
                ' Any exception message is wrapped the same way as validation text, keeping
                ' DataSet as the only return shape.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_resultado)
        End If

    End Function

    ''' <summary>
    ''' Changes only the status of one record, through a separate procedure whose name carries the
    ''' _STS suffix. It takes the record id, the user text and the new status.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_COMPANIA_USUARIO(ByVal pId_Compania_Usuario As String, _
                                            ByVal pUsuario As String, _
                                            ByVal pStatus As String _
                                             , ByVal str_NombreDataBase As String) As DataSet

        Dim ds_Datos As New DataSet
        Dim str_resultado As String

        ' Here pUsuario gets the text rules from the insert validator, while the id and status get
        ' the numeric rules.
        str_resultado = Validar_Datos_Update_Sts_TBL_COMPANIA_USUARIO(pId_Compania_Usuario, _
                                                          pUsuario, _
                                                          pStatus _
                                                      )

        If str_resultado = "" Then
            Try
                ' Single quotes in pUsuario are doubled as in the full update. The trailing space
                ' after the last literal does not change the call.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_COMPANIA_USUARIO_STS " & _
                            "'" & pId_Compania_Usuario & "', " & _
                            "'" & Replace(pUsuario, "'", "''") & "', " & _
                            "'" & pStatus & "' "
                ' As in the full update, the DataSet from EjecutaQuerySQL goes straight back to
                ' the caller.
                ds_Datos = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return ds_Datos
            Catch Exc As Exception
                str_mensaje = Exc.Message
                ' The exception becomes an error DataSet with the same "0" first argument used
                ' throughout the class.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_resultado)
        End If

    End Function
#End Region

#Region "Metodos Validacion"

    ''' <summary>
    ''' Runs the same five checks on each of the four fields, unless a field equals exactly "T",
    ''' which exempts it from all of them. Messages accumulate rather than stopping at the first
    ''' failure, so every problem is reported at once. For example, pId_Usuario "-2.5" passes the
    ''' blank, numeric and zero checks, then collects both the negative message and the decimal
    ''' message.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_COMPANIA_USUARIO(ByVal pId_Compania_Usuario As String, _
                                            ByVal pId_Usuario As String, _
                                            ByVal pId_Compania As String, _
                                            ByVal pStatus As String _
                                               ) As String

        ' The result starts empty and stays empty only if no check fires, which is the signal the
        ' public methods test for.
        Dim str_result As String = ""

        Try

            ' Every check on a field sits behind this same "T" guard, so "T" is never tested for
            ' blank, numeric or sign.
            If pId_Compania_Usuario <> "T" Then
                ' Only "" and a single space match here. Two spaces slip past this test but still
                ' fail the IsNumeric check that follows.
                If pId_Compania_Usuario = "" Or pId_Compania_Usuario = " " Then
                    str_result &= "El campo: pId_Compania_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                ' IsNumeric("") is False, so an empty field collects two messages: the blank one
                ' and this numeric one.
                If Not IsNumeric(pId_Compania_Usuario) Then
                    str_result &= "El campo: pId_Compania_Usuario, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                ' This compares text, so only the exact string "0" matches.
                If pId_Compania_Usuario = "0" Then
                    str_result &= "El campo: pId_Compania_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                ' Val reads the leading number, so "-3" gives -3 and is flagged. Non-numeric text
                ' such as "abc" gives 0, so it is not also reported as negative.
                If Val(pId_Compania_Usuario) < 0 Then
                    str_result &= "El campo: pId_Compania_Usuario, no se aceptan valores negativos. <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                ' Any dot counts as a decimal. "1.5" is flagged, and so is "12.0" even though its
                ' value is whole.
                If pId_Compania_Usuario.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pId_Compania_Usuario, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The user id follows the same five rules. A "5" passes all of them and leaves the
            ' result empty.
            If pId_Usuario <> "T" Then
                If pId_Usuario = "" Or pId_Usuario = " " Then
                    str_result &= "El campo: pId_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If Not IsNumeric(pId_Usuario) Then
                    str_result &= "El campo: pId_Usuario, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If pId_Usuario = "0" Then
                    str_result &= "El campo: pId_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If Val(pId_Usuario) < 0 Then
                    str_result &= "El campo: pId_Usuario, no se aceptan valores negativos. <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                ' A Nothing argument compares equal to "" in Visual Basic, so it collects the
                ' blank and numeric messages first. IndexOf then throws, and the catch replaces
                ' the whole accumulated text with the exception message, which is still non-empty.
                If pId_Usuario.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pId_Usuario, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The company id gets identical treatment. An input of "abc" yields only the numeric
            ' message, because Val gives 0 and there is no dot.
            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then
                    str_result &= "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then
                    str_result &= "El campo: pId_Compania, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then
                    str_result &= "El campo: pId_Compania, no acepta valor CERO (0). <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then
                    str_result &= "El campo: pId_Compania, no se aceptan valores negativos. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Status is held to the same rules, so zero, negative and fractional statuses are
            ' refused before any query.
            If pStatus <> "T" Then
                If pStatus = "" Or pStatus = " " Then
                    str_result &= "El campo: pStatus, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pStatus <> "T" Then
                If Not IsNumeric(pStatus) Then
                    str_result &= "El campo: pStatus, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pStatus <> "T" Then
                If pStatus = "0" Then
                    str_result &= "El campo: pStatus, no acepta valor CERO (0). <br>"
                End If
            End If

            If pStatus <> "T" Then
                If Val(pStatus) < 0 Then
                    str_result &= "El campo: pStatus, no se aceptan valores negativos. <br>"
                End If
            End If

            If pStatus <> "T" Then
                If pStatus.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pStatus, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The messages are returned in the order the checks ran, each one ending in "<br>".
            Return str_result

        Catch Exc As Exception
            ' Only an exception reaches this path. Its message discards any messages gathered so
            ' far and still makes the caller refuse.
            str_result = Exc.Message
            Return str_result
        End Try

    End Function

    ''' <summary>
    ''' Both ids use the numeric rules from the fetch validator. pUsuario follows opposite rules: it
    ''' must be non-blank, must not be numeric and may be at most 10 characters long.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_COMPANIA_USUARIO(ByVal pId_Usuario As String, _
                                            ByVal pId_Compania As String, _
                                            ByVal pUsuario As String _
                                              ) As String

        Dim str_result As String = ""

        Try


            If pId_Usuario <> "T" Then
                If pId_Usuario = "" Or pId_Usuario = " " Then
                    str_result &= "El campo: pId_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If Not IsNumeric(pId_Usuario) Then
                    str_result &= "El campo: pId_Usuario, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If pId_Usuario = "0" Then
                    str_result &= "El campo: pId_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If Val(pId_Usuario) < 0 Then
                    str_result &= "El campo: pId_Usuario, no se aceptan valores negativos. <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If pId_Usuario.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pId_Usuario, no se aceptan valores decimales. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then
                    str_result &= "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then
                    str_result &= "El campo: pId_Compania, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then
                    str_result &= "El campo: pId_Compania, no acepta valor CERO (0). <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then
                    str_result &= "El campo: pId_Compania, no se aceptan valores negativos. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If

            ' "T" exempts pUsuario as well, so the exact name "T" skips every text check.
            If pUsuario <> "T" Then
                If pUsuario = "" Or pUsuario = " " Then
                    str_result &= "El campo: pUsuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pUsuario <> "T" Then
                ' The numeric test is inverted for the user text. "12345" is refused, while "abc1"
                ' passes because IsNumeric rejects it.
                If IsNumeric(pUsuario) Then
                    str_result &= "El campo: pUsuario, solo se aceptan valores texto. <br>"
                End If
            End If

            If pUsuario <> "T" Then
                ' "0" is already numeric, so it collects this message in addition to the text-only
                ' message above.
                If pUsuario = "0" Then
                    str_result &= "El campo: pUsuario, no acepta valor CERO (0). <br>"
                End If
            End If

            If pUsuario <> "T" Then
                ' Length counts characters: a 10-character name passes, and an 11-character one
                ' adds this message.
                If pUsuario.Length > 10 Then
                    str_result &= "El campo: pUsuario, supera la longitud permitida. " &
                                "Longitud Permitida: 10." & "<br>"
                End If
            End If

            ' An empty string lets the insert go on to open its connection.
            Return str_result

        Catch Exc As Exception
            str_result = Exc.Message
            Return str_result
        End Try

    End Function

    ''' <summary>
    ''' Four fields get the same five numeric checks as the fetch validator, with the same "T"
    ''' exemption and the same accumulation into one message string.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_COMPANIA_USUARIO(ByVal pId_Compania_Usuario As String, _
                                            ByVal pId_Usuario As String, _
                                            ByVal pId_Compania As String, _
                                            ByVal pUsuario As String, _
                                            ByVal pStatus As String _
                                               ) As String

        Dim str_result As String = ""

        Try

            ' The record id rules match the fetch, so "0" or "-1" stops the update before any
            ' command is built.
            If pId_Compania_Usuario <> "T" Then
                If pId_Compania_Usuario = "" Or pId_Compania_Usuario = " " Then
                    str_result &= "El campo: pId_Compania_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                If Not IsNumeric(pId_Compania_Usuario) Then
                    str_result &= "El campo: pId_Compania_Usuario, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                If pId_Compania_Usuario = "0" Then
                    str_result &= "El campo: pId_Compania_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                If Val(pId_Compania_Usuario) < 0 Then
                    str_result &= "El campo: pId_Compania_Usuario, no se aceptan valores negativos. <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                If pId_Compania_Usuario.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pId_Compania_Usuario, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The user id repeats the same sequence. Its "T" exemption also lets "T" reach the
            ' update text unchanged.
            If pId_Usuario <> "T" Then
                If pId_Usuario = "" Or pId_Usuario = " " Then
                    str_result &= "El campo: pId_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If Not IsNumeric(pId_Usuario) Then
                    str_result &= "El campo: pId_Usuario, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If pId_Usuario = "0" Then
                    str_result &= "El campo: pId_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If Val(pId_Usuario) < 0 Then
                    str_result &= "El campo: pId_Usuario, no se aceptan valores negativos. <br>"
                End If
            End If

            If pId_Usuario <> "T" Then
                If pId_Usuario.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pId_Usuario, no se aceptan valores decimales. <br>"
                End If
            End If

            ' A company id of "3.0" passes the numeric and sign checks but is refused by the dot
            ' test.
            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then
                    str_result &= "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then
                    str_result &= "El campo: pId_Compania, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then
                    str_result &= "El campo: pId_Compania, no acepta valor CERO (0). <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then
                    str_result &= "El campo: pId_Compania, no se aceptan valores negativos. <br>"
                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The new status must be a positive whole number, so an update can never set status to
            ' 0 through this path.
            If pStatus <> "T" Then
                If pStatus = "" Or pStatus = " " Then
                    str_result &= "El campo: pStatus, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pStatus <> "T" Then
                If Not IsNumeric(pStatus) Then
                    str_result &= "El campo: pStatus, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pStatus <> "T" Then
                If pStatus = "0" Then
                    str_result &= "El campo: pStatus, no acepta valor CERO (0). <br>"
                End If
            End If

            If pStatus <> "T" Then
                If Val(pStatus) < 0 Then
                    str_result &= "El campo: pStatus, no se aceptan valores negativos. <br>"
                End If
            End If

            If pStatus <> "T" Then
                If pStatus.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pStatus, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The caller proceeds only when no check has added text.
            Return str_result

        Catch Exc As Exception
            str_result = Exc.Message
            Return str_result
        End Try

    End Function

    ''' <summary>
    ''' Combines the numeric rules for the record id and status with the text rules for pUsuario, in
    ''' the same order the status update passes its arguments.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_COMPANIA_USUARIO(ByVal pId_Compania_Usuario As String, _
                                            ByVal pUsuario As String, _
                                            ByVal pStatus As String _
                                               ) As String

        Dim str_result As String = ""

        Try

            ' The record id must be a positive whole number unless it is "T".
            If pId_Compania_Usuario <> "T" Then
                If pId_Compania_Usuario = "" Or pId_Compania_Usuario = " " Then
                    str_result &= "El campo: pId_Compania_Usuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                If Not IsNumeric(pId_Compania_Usuario) Then
                    str_result &= "El campo: pId_Compania_Usuario, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                If pId_Compania_Usuario = "0" Then
                    str_result &= "El campo: pId_Compania_Usuario, no acepta valor CERO (0). <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                If Val(pId_Compania_Usuario) < 0 Then
                    str_result &= "El campo: pId_Compania_Usuario, no se aceptan valores negativos. <br>"
                End If
            End If

            If pId_Compania_Usuario <> "T" Then
                If pId_Compania_Usuario.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pId_Compania_Usuario, no se aceptan valores decimales. <br>"
                End If
            End If

            If pUsuario <> "T" Then
                If pUsuario = "" Or pUsuario = " " Then
                    str_result &= "El campo: pUsuario, no acepta valor blanco o espacio. <br>"
                End If
            End If

            ' The inverted numeric test again means a purely numeric user name such as "2024" is
            ' refused.
            If pUsuario <> "T" Then
                If IsNumeric(pUsuario) Then
                    str_result &= "El campo: pUsuario, solo se aceptan valores texto. <br>"
                End If
            End If

            If pUsuario <> "T" Then
                If pUsuario = "0" Then
                    str_result &= "El campo: pUsuario, no acepta valor CERO (0). <br>"
                End If
            End If

            If pUsuario <> "T" Then
                ' The limit here is the same 10 characters as on the insert path.
                If pUsuario.Length > 10 Then
                    str_result &= "El campo: pUsuario, supera la longitud permitida. " &
                                "Longitud Permitida: 10." & "<br>"
                End If
            End If


            ' Status uses the numeric rules, so an input of "1" passes and " " collects both the
            ' blank and the numeric messages.
            If pStatus <> "T" Then
                If pStatus = "" Or pStatus = " " Then
                    str_result &= "El campo: pStatus, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pStatus <> "T" Then
                If Not IsNumeric(pStatus) Then
                    str_result &= "El campo: pStatus, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pStatus <> "T" Then
                If pStatus = "0" Then
                    str_result &= "El campo: pStatus, no acepta valor CERO (0). <br>"
                End If
            End If

            If pStatus <> "T" Then
                If Val(pStatus) < 0 Then
                    str_result &= "El campo: pStatus, no se aceptan valores negativos. <br>"
                End If
            End If

            If pStatus <> "T" Then
                If pStatus.IndexOf(".", 0) >= 0 Then
                    str_result &= "El campo: pStatus, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty result is the only case in which the status procedure is called.
            Return str_result

        Catch Exc As Exception
            ' An exception here, such as IndexOf on a Nothing argument, turns into a non-empty
            ' message and so also blocks the update.
            str_result = Exc.Message
            Return str_result
        End Try

    End Function

#End Region


End Class
