Imports System.Data.SqlClient

''' <summary>
''' Wraps reading, inserting and updating rows of TBL_IMAGES_HOME for a company behind public
''' functions, and each one validates its string arguments before it touches the database. Each
''' public function is paired with a private Validar_Datos_* function, which returns an empty string
''' when every check passes or joins Spanish messages ending in "&lt;br&gt;" when any check fails; a
''' non-empty result goes back to the caller instead of running SQL. Reads and most updates build
''' positional command text in the shared str_cadenaSQL variable and pass it with the database name
''' to MCC_MyFunciones, while the insert uses a parameterized SqlCommand and reads back an output
''' ID. Exceptions raised during the database step are caught and returned as data: a DataSet from
''' FG_Validaciones.CreaDataSetError with code "0", or the message string for the insert. In every
''' validator, a value of exactly "T" skips all checks for that field.
''' </summary>
Public Class C_TBL_IMAGES_HOME

    'Funcion GET Select: Tablas: TBL_IMAGES_HOME
    Public Function F_GET_TBL_IMAGES_HOME_COMPANIA(ByVal pID_IMAGE_HOME As String, _
                                        ByVal pIH_NOMBRE_IMG As String, _
                                        ByVal pId_Compania As String, _
                                        ByVal pPosicion As String, _
                                        ByVal pSTATUS As String, str_NombreDataBase As String) As DataSet

        ' DS_Datos starts as an empty DataSet but is replaced by the helper's result on success;
        ' on validation or database failure a separate error DataSet is returned instead.
        Dim DS_Datos As DataSet = New DataSet
        Dim str_validacion As String


        ' Validation runs before any SQL is built, so a rejected argument never reaches the
        ' database, and the returned string collects every failing check rather than stopping at
        ' the first.
        str_validacion = Validar_Datos_Get_TBL_IMAGES_HOME(pID_IMAGE_HOME, _
                                              pIH_NOMBRE_IMG, _
                                              pId_Compania, _
                                              pPosicion, _
                                              pSTATUS)



        ' Only an exactly empty string counts as valid; any text, including an exception message
        ' from the validator's own catch, sends control to the Else branch.
        If str_validacion = "" Then

            Try
                ' Values are quoted in a fixed order that has to match the procedure's parameter
                ' order. Only the image name has its single quotes doubled, so O'Brien.png becomes
                ' 'O''Brien.png' and stays one literal; the other values go in as given after the
                ' numeric checks, and "T" goes through as 'T'. Example: ID "5", name "logo.png",
                ' company "2", position "1", status "1" give SP_GET_TBL_IMAGES_HOME_COMPANIA '5',
                ' 'logo.png', '2', '1', '1'.
                str_cadenaSQL = "SP_GET_TBL_IMAGES_HOME_COMPANIA '" & pID_IMAGE_HOME & "', '" & _
                                               Replace(pIH_NOMBRE_IMG, "'", "''") & "', '" & _
                                               pId_Compania & "', '" & _
                                               pPosicion & "', '" & _
                                               pSTATUS & "'"
                ' The command text and database name go to MCC_MyFunciones.TraeDataSetSQL, and the
                ' DataSet it returns is passed back unchanged.
                DS_Datos = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                F_GET_TBL_IMAGES_HOME_COMPANIA = DS_Datos
            Catch ex As Exception
                ' str_mensaje is not a local of this function, so the message lands in a variable
                ' shared with the other catch blocks before it is wrapped; catching here means a
                ' connection or procedure error reaches the caller as data, not as an exception.
                str_mensaje = ex.Message()
                F_GET_TBL_IMAGES_HOME_COMPANIA = FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else

            ' Validation failures use the same shape as database failures, code "0" plus text, so
            ' the code alone does not tell the two apart; here the text is the accumulated
            ' "<br>"-separated messages.
            F_GET_TBL_IMAGES_HOME_COMPANIA = FG_Validaciones.CreaDataSetError("0", str_validacion)
        End If


    End Function

    'Funcion SET Insert: Tablas: TBL_IMAGES_HOME
    Public Function F_SET_INSERT_TBL_IMAGES_HOME_COMPANIA(ByVal pIH_NOMBRE_IMG As String, _
                                               ByVal pId_Compania As String, _
                                               ByVal pPosicion As String, _
                                               ByVal pUSUREG As String, str_NombreDataBase As String) As String

        Dim DS_Datos As DataSet = New DataSet
        Dim str_validacion As String
        Dim str_ConnString As String
        ' The connection is created before the Try so the Finally block always has an object to
        ' Close, even if obtaining the connection string throws before the real connection
        ' replaces this one.
        Dim SQLInsertCnn As SqlConnection = New SqlConnection()
        Dim SQLInsertCMD As SqlCommand = New SqlCommand()
        Dim SQLInsertPar As SqlParameter = New SqlParameter()


        ' The insert takes no ID and no status; the new ID comes back through the output parameter
        ' added below.
        str_validacion = Validar_Datos_Insert_TBL_IMAGES_HOME(pIH_NOMBRE_IMG, _
                                                   pId_Compania, _
                                                   pPosicion, _
                                                   pUSUREG)
        If str_validacion = "" Then

            Try
                ' --------------------------- Procedimiento SET Almacenado ---------------------
                ' Conecta With Stored Procedure
                str_ConnString = New MyClsConnection10.C_Conexiones().C_strConexionSQL(str_NombreDataBase)
                ' The connection string comes from MyClsConnection10.C_Conexiones for the named
                ' database; once this connection replaces the placeholder, the Finally block
                ' closes this one.
                SQLInsertCnn = New SqlConnection(str_ConnString)

                ' Create SqlCommand Object
                SQLInsertCMD = New SqlCommand("SP_SET_INSERT_TBL_IMAGES_HOME_COMPANIA ", SQLInsertCnn)

                ' Set SqlCommand Commandtype To Stored Procedure
                SQLInsertCMD.CommandType = CommandType.StoredProcedure

                ' Add InputParameters And SetValues
                SQLInsertPar = New SqlParameter("@PIN_IH_NOMBRE_IMG", SqlDbType.NVarChar, 100)
                ' With CommandType.StoredProcedure, SqlClient matches parameters by name, so their
                ' order in the collection does not matter here, unlike the positional text
                ' commands in the other functions.
                SQLInsertPar.Direction = ParameterDirection.Input
                SQLInsertPar.Value = pIH_NOMBRE_IMG
                SQLInsertCMD.Parameters.Add(SQLInsertPar)

                ' The company ID arrives as a string but is declared Decimal, so SqlClient
                ' converts the text when the command runs; a "T", which passes validation, cannot
                ' be converted, so ExecuteNonQuery throws and the catch returns that message.
                SQLInsertPar = New SqlParameter("@PIN_Id_Compania", SqlDbType.Decimal, 100)
                SQLInsertPar.Direction = ParameterDirection.Input
                SQLInsertPar.Value = pId_Compania
                SQLInsertCMD.Parameters.Add(SQLInsertPar)

                ' Position follows the same rule as company: numeric text is converted to Decimal
                ' at execution time.
                SQLInsertPar = New SqlParameter("@PIN_Posicion", SqlDbType.Decimal, 100)
                SQLInsertPar.Direction = ParameterDirection.Input
                SQLInsertPar.Value = pPosicion
                SQLInsertCMD.Parameters.Add(SQLInsertPar)

                ' pUSUREG has already been limited to 10 characters by the validator, well within
                ' this parameter's declared size.
                SQLInsertPar = New SqlParameter("@PIN_USUREG", SqlDbType.NVarChar, 100)
                SQLInsertPar.Direction = ParameterDirection.Input
                SQLInsertPar.Value = pUSUREG
                SQLInsertCMD.Parameters.Add(SQLInsertPar)


                ' Add OutputParameters And SetValues
                SQLInsertPar = New SqlParameter("@POU_ID_IMAGE_HOME", SqlDbType.Decimal, 100)
                ' No value is set on this output-only parameter; ExecuteNonQuery fills it with the
                ' ID the procedure returns.
                SQLInsertPar.Direction = ParameterDirection.Output
                SQLInsertCMD.Parameters.Add(SQLInsertPar)

                ' Open Connection To Database
                SQLInsertCnn.Open()

                ' Execute SqlCommand
                SQLInsertCMD.ExecuteNonQuery()

                ' Close Connection To Database
                SQLInsertCnn.Close()

                ' The output value is still readable after Close because ExecuteNonQuery already
                ' copied it into the parameter. Convert.ToString turns DBNull into "", so an unset
                ' output gives an empty result. A successful ID is numeric text, while validation
                ' and exception outcomes are message text in the same String return.
                F_SET_INSERT_TBL_IMAGES_HOME_COMPANIA = Convert.ToString(SQLInsertCMD.Parameters("@POU_ID_IMAGE_HOME").Value)

            Catch ex As Exception
                ' On failure the exception text itself becomes the return value, in the same slot
                ' a new ID would use.
                str_mensaje = ex.Message()
                F_SET_INSERT_TBL_IMAGES_HOME_COMPANIA = str_mensaje
            Finally
                ' This also runs after a successful Close; closing an already closed SqlConnection
                ' does not throw.
                SQLInsertCnn.Close()
            End Try

        Else

            ' Validation messages come back as the raw string, not wrapped in a DataSet as in the
            ' other public functions.
            F_SET_INSERT_TBL_IMAGES_HOME_COMPANIA = str_validacion

        End If

    End Function

    'Funcion SET Update: Tablas: TBL_IMAGES_HOME
    Public Function F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA(ByVal pID_IMAGE_HOME As String, _
                                               ByVal pIH_NOMBRE_IMG As String, _
                                               ByVal pId_Compania As String, _
                                               ByVal pPosicion As String, _
                                               ByVal pUSUREG As String, _
                                               ByVal pSTATUS As String, str_NombreDataBase As String) As DataSet

        Dim DS_Datos As DataSet = New DataSet
        Dim str_validacion As String


        ' The full update validates all six fields, including user and status; any field passed as
        ' "T" skips its checks.
        str_validacion = Validar_Datos_Update_TBL_IMAGES_HOME(pID_IMAGE_HOME, _
                                                   pIH_NOMBRE_IMG, _
                                                   pId_Compania, _
                                                   pPosicion, _
                                                   pUSUREG, _
                                                   pSTATUS)
        ' As in the read, only an empty validation string lets the update run.
        If str_validacion = "" Then

            Try
                ' Both text fields, the image name and pUSUREG, have their single quotes doubled;
                ' the order is ID, name, company, position, user, status. Example: ID "3", name
                ' "a.png", company "2", position "4", user "ana", status "1" give
                ' SP_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA '3', 'a.png', '2', '4', 'ana', '1'.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA '" & pID_IMAGE_HOME & "', '" & _
                                               Replace(pIH_NOMBRE_IMG, "'", "''") & "', '" & _
                                               pId_Compania & "', '" & _
                                               pPosicion & "', '" & _
                                               Replace(pUSUREG, "'", "''") & "', '" & _
                                               pSTATUS & "'"

                ' This goes through EjecutaQuerySQL rather than TraeDataSetSQL, and its DataSet
                ' result is returned unchanged.
                DS_Datos = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA = DS_Datos
            Catch ex As Exception
                str_mensaje = ex.Message()
                ' A failed update comes back in the same code "0" error shape as the read.
                F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA = FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else

            F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA = FG_Validaciones.CreaDataSetError("0", str_validacion)

        End If

    End Function

    'Funcion SET Update: Tablas: TBL_IMAGES_HOME
    Public Function F_SET_UPDATE_STS_TBL_IMAGES_HOME_COMPANIA(ByVal pID_IMAGE_HOME As String, _
                                               ByVal pUSUREG As String, _
                                               ByVal pSTATUS As String, str_NombreDataBase As String) As DataSet

        Dim DS_Datos As DataSet = New DataSet
        Dim str_validacion As String


        ' Only ID, user and status are checked; name, company and position are not part of this
        ' call.
        str_validacion = Validar_Datos_Update_Sts_TBL_IMAGES_HOME(pID_IMAGE_HOME, _
                                                   pUSUREG, _
                                                   pSTATUS)
        If str_validacion = "" Then

            Try
                ' Three values are sent in order (ID, user with quotes doubled, status) to the
                ' status-specific procedure. Example: ID "7", user "ana", status "2" give
                ' SP_SET_UPDATE_TBL_IMAGES_HOME_STS_COMPANIA '7', 'ana', '2'.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_IMAGES_HOME_STS_COMPANIA '" & pID_IMAGE_HOME & "', '" & _
                                               Replace(pUSUREG, "'", "''") & "', '" & _
                                               pSTATUS & "' "

                ' The status update uses EjecutaQuerySQL like the full update and returns its
                ' DataSet as-is.
                DS_Datos = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                F_SET_UPDATE_STS_TBL_IMAGES_HOME_COMPANIA = DS_Datos
            Catch ex As Exception
                str_mensaje = ex.Message()
                F_SET_UPDATE_STS_TBL_IMAGES_HOME_COMPANIA = FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else

            ' Because the validator rejects "0" and negatives for pSTATUS, this branch is taken
            ' for a status of "0" unless "T" is passed.
            F_SET_UPDATE_STS_TBL_IMAGES_HOME_COMPANIA = FG_Validaciones.CreaDataSetError("0", str_validacion)

        End If

    End Function

    ''' <summary>
    ''' Returns "" when every field passes, or the concatenated messages; each numeric field gets
    ''' five checks and the image name gets four.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_IMAGES_HOME(ByVal pID_IMAGE_HOME As String, _
                                        ByVal pIH_NOMBRE_IMG As String, _
                                        ByVal pId_Compania As String, _
                                        ByVal pPosicion As String, _
                                        ByVal pSTATUS As String) As String

        Dim str_validacion As String
        ' The accumulator starts empty so that an all-valid input returns exactly "", which is
        ' what the caller tests for.
        str_validacion = ""

        ' If any check throws, such as IndexOf or Length on a Nothing argument, the catch returns
        ' only the exception message and drops the messages already gathered.
        Try

            ' Every check repeats its own "T" test, so "T" passes all five checks for this field
            ' and is later sent to the procedure as 'T'.
            If pID_IMAGE_HOME <> "T" Then
                ' Only "" and a single space count as blank here.
                If pID_IMAGE_HOME = "" Or pID_IMAGE_HOME = " " Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                ' IsNumeric("") is False, so an empty ID also collects this message, giving two
                ' messages for one blank value.
                If Not IsNumeric(pID_IMAGE_HOME) Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                ' This is an exact text comparison: "0" is rejected, but "00" is not, and since
                ' Val("00") is 0 and not negative, "00" passes every check.
                If pID_IMAGE_HOME = "0" Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no acepta valor CERO (0). <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                ' Val reads the leading number, so "-3" gives -3 and is flagged; "abc" gives 0 and
                ' is not flagged here, having already failed IsNumeric.
                If Val(pID_IMAGE_HOME) < 0 Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no se aceptan valores negativos. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                ' Any period counts as a decimal, so "1.5" is rejected while "15" passes; a plain
                ' "12" passes all five checks and adds nothing.
                If pID_IMAGE_HOME.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no se aceptan valores decimales. <br>"
                End If
            End If


            ' The image name is a text field: the blank test is the same, but the type check that
            ' follows is inverted.
            If pIH_NOMBRE_IMG <> "T" Then
                If pIH_NOMBRE_IMG = "" Or pIH_NOMBRE_IMG = " " Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pIH_NOMBRE_IMG <> "T" Then
                ' A purely numeric name such as "123" is rejected, while "123.png" is not numeric
                ' and passes.
                If IsNumeric(pIH_NOMBRE_IMG) Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, solo se aceptan valores texto. <br>"

                End If
            End If

            If pIH_NOMBRE_IMG <> "T" Then
                ' "0" has already failed the IsNumeric test above, so a name of "0" collects two
                ' messages.
                If pIH_NOMBRE_IMG = "0" Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, no acepta valor CERO (0). <br>"

                End If
            End If

            If pIH_NOMBRE_IMG <> "T" Then
                ' The limit is 50 characters; a 51-character name adds the length message.
                If pIH_NOMBRE_IMG.Length > 50 Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, supera la longitud permitida. Longitud Permitida: 50.<br>"

                End If
            End If


            ' Company ID gets the same five numeric checks as the image ID.
            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then

                    str_validacion = str_validacion & "El campo: pId_Compania, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no acepta valor CERO (0). <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no se aceptan valores negativos. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Position is checked like the IDs, so it must be a positive whole number such as "1"
            ' or "12", or "T".
            If pPosicion <> "T" Then
                If pPosicion = "" Or pPosicion = " " Then

                    str_validacion = str_validacion & "El campo: pPosicion, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If Not IsNumeric(pPosicion) Then

                    str_validacion = str_validacion & "El campo: pPosicion, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If pPosicion = "0" Then

                    str_validacion = str_validacion & "El campo: pPosicion, no acepta valor CERO (0). <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If Val(pPosicion) < 0 Then

                    str_validacion = str_validacion & "El campo: pPosicion, no se aceptan valores negativos. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If pPosicion.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pPosicion, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Status also must be a positive whole number; "0" is rejected here, so a zero status
            ' can only be reached by passing "T".
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then

                    str_validacion = str_validacion & "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If Not IsNumeric(pSTATUS) Then

                    str_validacion = str_validacion & "El campo: pSTATUS, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then

                    str_validacion = str_validacion & "El campo: pSTATUS, no acepta valor CERO (0). <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then

                    str_validacion = str_validacion & "El campo: pSTATUS, no se aceptan valores negativos. <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If pSTATUS.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Example: ID "0" and name "" produce the zero message for pID_IMAGE_HOME followed by
            ' the blank message for pIH_NOMBRE_IMG, each ending in "<br>".
            Validar_Datos_Get_TBL_IMAGES_HOME = str_validacion

        Catch ex As System.Exception
            ' The exception message replaces, rather than appends to, any text gathered so far.
            str_validacion = ex.Message
            Validar_Datos_Get_TBL_IMAGES_HOME = str_validacion
        End Try


    End Function

    ''' <summary>
    ''' The insert validator has no ID or status; it checks name, company, position and the
    ''' registering user.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_IMAGES_HOME(ByVal pIH_NOMBRE_IMG As String, _
                                               ByVal pId_Compania As String, _
                                               ByVal pPosicion As String, _
                                               ByVal pUSUREG As String) As String

        Dim str_validacion As String
        str_validacion = ""

        Try

            ' The name rules match the read validator: non-blank, not numeric, not "0", at most 50
            ' characters.
            If pIH_NOMBRE_IMG <> "T" Then
                If pIH_NOMBRE_IMG = "" Or pIH_NOMBRE_IMG = " " Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pIH_NOMBRE_IMG <> "T" Then
                If IsNumeric(pIH_NOMBRE_IMG) Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, solo se aceptan valores texto. <br>"

                End If
            End If

            If pIH_NOMBRE_IMG <> "T" Then
                If pIH_NOMBRE_IMG = "0" Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, no acepta valor CERO (0). <br>"

                End If
            End If

            If pIH_NOMBRE_IMG <> "T" Then
                If pIH_NOMBRE_IMG.Length > 50 Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, supera la longitud permitida. Longitud Permitida: 50.<br>"

                End If
            End If


            ' Company and position use the same five numeric checks as in the read validator.
            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then

                    str_validacion = str_validacion & "El campo: pId_Compania, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no acepta valor CERO (0). <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no se aceptan valores negativos. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If


            If pPosicion <> "T" Then
                If pPosicion = "" Or pPosicion = " " Then

                    str_validacion = str_validacion & "El campo: pPosicion, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If Not IsNumeric(pPosicion) Then

                    str_validacion = str_validacion & "El campo: pPosicion, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If pPosicion = "0" Then

                    str_validacion = str_validacion & "El campo: pPosicion, no acepta valor CERO (0). <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If Val(pPosicion) < 0 Then

                    str_validacion = str_validacion & "El campo: pPosicion, no se aceptan valores negativos. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If pPosicion.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pPosicion, no se aceptan valores decimales. <br>"
                End If
            End If


            ' pUSUREG is a text field, so a value like "12345" is rejected as numeric even though
            ' it is a valid-looking string.
            If pUSUREG <> "T" Then
                If pUSUREG = "" Or pUSUREG = " " Then

                    str_validacion = str_validacion & "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) Then

                    str_validacion = str_validacion & "El campo: pUSUREG, solo se aceptan valores texto. <br>"

                End If
            End If

            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then

                    str_validacion = str_validacion & "El campo: pUSUREG, no acepta valor CERO (0). <br>"

                End If
            End If

            If pUSUREG <> "T" Then
                ' The user limit is 10 characters, not the 50 used for the name; "abcdefghijk"
                ' (11) adds the length message.
                If pUSUREG.Length > 10 Then

                    str_validacion = str_validacion & "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10.<br>"

                End If
            End If


            ' An empty result lets F_SET_INSERT_TBL_IMAGES_HOME_COMPANIA open the connection and
            ' run the procedure.
            Validar_Datos_Insert_TBL_IMAGES_HOME = str_validacion

        Catch ex As System.Exception
            str_validacion = ex.Message
            Validar_Datos_Insert_TBL_IMAGES_HOME = str_validacion
        End Try


    End Function

    ''' <summary>
    ''' The full-update validator combines the read checks (ID, name, company, position, status)
    ''' with the user checks from the insert, across six fields.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_IMAGES_HOME(ByVal pID_IMAGE_HOME As String, _
                                               ByVal pIH_NOMBRE_IMG As String, _
                                               ByVal pId_Compania As String, _
                                               ByVal pPosicion As String, _
                                               ByVal pUSUREG As String, _
                                               ByVal pSTATUS As String) As String

        Dim str_validacion As String
        str_validacion = ""

        Try

            ' The ID must be a positive whole number here too, because the update procedure
            ' receives it as the first positional value.
            If pID_IMAGE_HOME <> "T" Then
                If pID_IMAGE_HOME = "" Or pID_IMAGE_HOME = " " Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If Not IsNumeric(pID_IMAGE_HOME) Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If pID_IMAGE_HOME = "0" Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no acepta valor CERO (0). <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If Val(pID_IMAGE_HOME) < 0 Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no se aceptan valores negativos. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If pID_IMAGE_HOME.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no se aceptan valores decimales. <br>"
                End If
            End If


            If pIH_NOMBRE_IMG <> "T" Then
                If pIH_NOMBRE_IMG = "" Or pIH_NOMBRE_IMG = " " Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pIH_NOMBRE_IMG <> "T" Then
                If IsNumeric(pIH_NOMBRE_IMG) Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, solo se aceptan valores texto. <br>"

                End If
            End If

            If pIH_NOMBRE_IMG <> "T" Then
                If pIH_NOMBRE_IMG = "0" Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, no acepta valor CERO (0). <br>"

                End If
            End If

            If pIH_NOMBRE_IMG <> "T" Then
                If pIH_NOMBRE_IMG.Length > 50 Then

                    str_validacion = str_validacion & "El campo: pIH_NOMBRE_IMG, supera la longitud permitida. Longitud Permitida: 50.<br>"

                End If
            End If


            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then

                    str_validacion = str_validacion & "El campo: pId_Compania, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no acepta valor CERO (0). <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no se aceptan valores negativos. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If


            If pPosicion <> "T" Then
                If pPosicion = "" Or pPosicion = " " Then

                    str_validacion = str_validacion & "El campo: pPosicion, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If Not IsNumeric(pPosicion) Then

                    str_validacion = str_validacion & "El campo: pPosicion, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If pPosicion = "0" Then

                    str_validacion = str_validacion & "El campo: pPosicion, no acepta valor CERO (0). <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If Val(pPosicion) < 0 Then

                    str_validacion = str_validacion & "El campo: pPosicion, no se aceptan valores negativos. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If pPosicion.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pPosicion, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Status keeps the same positive-whole-number rule as in the read validator.
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then

                    str_validacion = str_validacion & "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If Not IsNumeric(pSTATUS) Then

                    str_validacion = str_validacion & "El campo: pSTATUS, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then

                    str_validacion = str_validacion & "El campo: pSTATUS, no acepta valor CERO (0). <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then

                    str_validacion = str_validacion & "El campo: pSTATUS, no se aceptan valores negativos. <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If pSTATUS.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Any non-empty result makes F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA return the error
            ' DataSet without running SQL.
            Validar_Datos_Update_TBL_IMAGES_HOME = str_validacion

        Catch ex As System.Exception
            str_validacion = ex.Message
            Validar_Datos_Update_TBL_IMAGES_HOME = str_validacion
        End Try


    End Function

    ''' <summary>
    ''' Status-only validation: ID and status as positive whole numbers, user as non-numeric text of
    ''' at most 10 characters.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_IMAGES_HOME(ByVal pID_IMAGE_HOME As String, _
                                               ByVal pUSUREG As String, _
                                               ByVal pSTATUS As String) As String

        Dim str_validacion As String
        str_validacion = ""

        Try

            If pID_IMAGE_HOME <> "T" Then
                If pID_IMAGE_HOME = "" Or pID_IMAGE_HOME = " " Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If Not IsNumeric(pID_IMAGE_HOME) Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If pID_IMAGE_HOME = "0" Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no acepta valor CERO (0). <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If Val(pID_IMAGE_HOME) < 0 Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no se aceptan valores negativos. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If pID_IMAGE_HOME.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no se aceptan valores decimales. <br>"
                End If
            End If


            ' The user checks here are the same as in the insert validator, so the same pUSUREG
            ' values are accepted by both calls.
            If pUSUREG <> "T" Then
                If pUSUREG = "" Or pUSUREG = " " Then

                    str_validacion = str_validacion & "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) Then

                    str_validacion = str_validacion & "El campo: pUSUREG, solo se aceptan valores texto. <br>"

                End If
            End If

            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then

                    str_validacion = str_validacion & "El campo: pUSUREG, no acepta valor CERO (0). <br>"

                End If
            End If

            If pUSUREG <> "T" Then
                If pUSUREG.Length > 10 Then

                    str_validacion = str_validacion & "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10.<br>"

                End If
            End If


            ' A status of "2" passes, while "0", "-1" and "1.5" each add one message.
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then

                    str_validacion = str_validacion & "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If Not IsNumeric(pSTATUS) Then

                    str_validacion = str_validacion & "El campo: pSTATUS, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then

                    str_validacion = str_validacion & "El campo: pSTATUS, no acepta valor CERO (0). <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then

                    str_validacion = str_validacion & "El campo: pSTATUS, no se aceptan valores negativos. <br>"

                End If
            End If

            If pSTATUS <> "T" Then
                If pSTATUS.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The accumulated text goes back to F_SET_UPDATE_STS_TBL_IMAGES_HOME_COMPANIA, which
            ' runs the procedure only when it is "".
            Validar_Datos_Update_Sts_TBL_IMAGES_HOME = str_validacion

        Catch ex As System.Exception
            str_validacion = ex.Message
            Validar_Datos_Update_Sts_TBL_IMAGES_HOME = str_validacion
        End Try


    End Function

    'Funcion SET Update: Tablas: TBL_IMAGES_HOME
    Public Function F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA_Campos(ByVal pID_IMAGE_HOME As String, _
                                                                ByVal pId_Compania As String, _
                                                                ByVal pPosicion As String, _
                                                                ByVal str_NombreDataBase As String) As DataSet

        Dim DS_Datos As DataSet = New DataSet
        Dim str_validacion As String


        ' Only the three numeric fields are validated; no text field is involved in this update.
        str_validacion = Validar_Datos_Update_TBL_IMAGES_HOME_Campos(pID_IMAGE_HOME, _
                                                                     pId_Compania, _
                                                                     pPosicion)
        If str_validacion = "" Then

            Try
                ' Because no text field is sent, no quote doubling is applied; ID "3", company
                ' "2", position "5" give SP_SET_UPDATE_TBL_IMAGES_HOME_Campos '3', '2', '5'.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_IMAGES_HOME_Campos '" & pID_IMAGE_HOME & "', '" & _
                                               pId_Compania & "', '" & _
                                               pPosicion & "'"

                ' The same EjecutaQuerySQL path as the other updates is used, and its DataSet is
                ' returned as-is.
                DS_Datos = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA_Campos = DS_Datos
            Catch ex As Exception
                ' Database errors are wrapped with code "0", matching the other DataSet-returning
                ' functions.
                str_mensaje = ex.Message()
                F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA_Campos = FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else

            F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA_Campos = FG_Validaciones.CreaDataSetError("0", str_validacion)

        End If

    End Function

    ''' <summary>
    ''' Each of the three fields has the same five numeric checks, so each must be a positive whole
    ''' number or "T".
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_IMAGES_HOME_Campos(ByVal pID_IMAGE_HOME As String, _
                                                                 ByVal pId_Compania As String, _
                                                                 ByVal pPosicion As String) As String

        Dim str_validacion As String
        str_validacion = ""

        Try

            ' ID checks are identical to the other validators, so "1.0" fails only as a decimal
            ' while "-0" fails neither the zero nor the negative test.
            If pID_IMAGE_HOME <> "T" Then
                If pID_IMAGE_HOME = "" Or pID_IMAGE_HOME = " " Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If Not IsNumeric(pID_IMAGE_HOME) Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If pID_IMAGE_HOME = "0" Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no acepta valor CERO (0). <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If Val(pID_IMAGE_HOME) < 0 Then

                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no se aceptan valores negativos. <br>"

                End If
            End If

            If pID_IMAGE_HOME <> "T" Then
                If pID_IMAGE_HOME.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pID_IMAGE_HOME, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Company must be a positive whole number, as in every other validator that checks it.
            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then

                    str_validacion = str_validacion & "El campo: pId_Compania, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no acepta valor CERO (0). <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then

                    str_validacion = str_validacion & "El campo: pId_Compania, no se aceptan valores negativos. <br>"

                End If
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pId_Compania, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Position follows the same rule; "0" adds the zero message and nothing else.
            If pPosicion <> "T" Then
                If pPosicion = "" Or pPosicion = " " Then

                    str_validacion = str_validacion & "El campo: pPosicion, no acepta valor blanco o espacio. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If Not IsNumeric(pPosicion) Then

                    str_validacion = str_validacion & "El campo: pPosicion, solo se aceptan valores númericos. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If pPosicion = "0" Then

                    str_validacion = str_validacion & "El campo: pPosicion, no acepta valor CERO (0). <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If Val(pPosicion) < 0 Then

                    str_validacion = str_validacion & "El campo: pPosicion, no se aceptan valores negativos. <br>"

                End If
            End If

            If pPosicion <> "T" Then
                If pPosicion.IndexOf(".", 0) >= 0 Then
                    str_validacion = str_validacion & "El campo: pPosicion, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Returns "" only if none of the fifteen checks added a message.
            Validar_Datos_Update_TBL_IMAGES_HOME_Campos = str_validacion

        Catch ex As System.Exception
            ' As in the other validators, a thrown exception yields only its own message.
            str_validacion = ex.Message
            Validar_Datos_Update_TBL_IMAGES_HOME_Campos = str_validacion
        End Try


    End Function

End Class
