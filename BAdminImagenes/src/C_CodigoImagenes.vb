' Stores a technical sheet's text as one header record plus detail records of at most 2000
' characters each, and wraps the header table's stored procedures behind field validation.
' F_IngresarFicha creates the header through the private insert to obtain its ID, then slices the
' text into detail rows through C_TBL_DETALLE_HOME. F_ActualizarFicha deletes and rewrites those
' rows, and F_ObtenerFichaDetalle joins them back into one string. Every header operation runs a
' validator first; each validator returns an empty string on success or a list of "<br>"-separated
' messages, and the value "T" makes a field skip its checks. Header failures reach callers as
' error DataSets from FG_Validaciones.CreaDataSetError, except the insert, which returns its
' failure text in place of the ID.
Imports MyClsConnection10.C_MySQL
Public Class C_CodigoImagenes

    ''' <summary>
    ''' Crea una Nueva Ficha Técnica
    ''' </summary>
    ''' <param name="sCompania">Compañia</param>
    ''' <param name="sSeccion">Sección</param>
    ''' <param name="sTexto">Texto</param>
    ''' <param name="sUsuario">Nombre del usuario</param>
    ''' <param name="sDataBase">Nombre de la Base de Datos</param>
    Public Function F_IngresarFicha(ByVal sCompania As String, _
                                        ByVal sSeccion As String, _
                                        ByVal sTexto As String, _
                                        ByVal sUsuario As String, _
                                        ByVal sDataBase As String) As String
        Dim clDetalleHome As New C_TBL_DETALLE_HOME
        Dim strID_Ficha As String
        Dim strResp As String
        Dim intI As Integer
        Dim intJ As Integer

        ' The header must exist before any detail row so its new ID can key the chunks. Whatever
        ' string the insert returns is used as that key.
        strID_Ficha = F_SET_INSERT_TBL_CABECERO_HOME(sCompania, sSeccion, sUsuario, sDataBase)

        ' intI is the start of the next chunk and intJ is its exclusive end, so each full pass
        ' writes exactly 2000 characters.
        intI = 0
        intJ = 2000
        Do
            ' Worked example for a 4500-character text. The first pass writes 0–2000 and the
            ' second writes 2000–4000. Then intJ is 6000, which exceeds 4500, so the Else branch
            ' writes the last 500 and stops. Three rows result. A length that is an exact multiple
            ' of 2000, such as 4000, still reaches the Else branch with intI = 4000 and adds a
            ' final empty row. Empty text yields one empty row. A Nothing text throws at .Length
            ' and nothing here catches it.
            If sTexto.Length >= intJ Then
                strResp = clDetalleHome.F_SET_INSERT_TBL_DETALLE_HOME(strID_Ficha, sTexto.Substring(intI, intJ - intI), sUsuario, sDataBase)
                intI = intJ
                intJ = intI + 2000
            Else
                ' The remainder chunk runs from intI to the end of the text. The loop only ends
                ' through this Exit Do, so every call writes at least one detail row.
                strResp = clDetalleHome.F_SET_INSERT_TBL_DETALLE_HOME(strID_Ficha, sTexto.Substring(intI, sTexto.Length - intI), sUsuario, sDataBase)
                Exit Do
            End If
        Loop
        ' strResp is overwritten on each pass, so the caller receives only the header ID and none
        ' of the per-chunk insert results.
        Return strID_Ficha

    End Function

    ''' <summary>
    ''' Actualiza Ficha Técnica Existente
    ''' </summary>
    ''' <param name="sID_Ficha">ID de la Ficha</param>
    ''' <param name="sTexto">Texto de la Ficha</param>
    ''' <param name="sUsuario">Nombre de Usuario</param>
    ''' <param name="pDataBase">Nombre de la Base de Datos</param>
    Public Function F_ActualizarFicha(ByVal sID_Ficha As String, _
                                    ByVal sTexto As String, _
                                    ByVal sUsuario As String, _
                                    ByVal pDataBase As String) As String
        Dim clDetalleHome As New C_TBL_DETALLE_HOME
        Dim strResp As String
        Dim intI As Integer
        Dim intJ As Integer

        'Borrando Detalle
        clDetalleHome.F_SET_DELETE_TBL_DETALLE_HOME(sID_Ficha, pDataBase)
        ' The delete runs before the reinsertion. Without it, the new chunks would be appended
        ' after the old ones, and F_ObtenerFichaDetalle would return both texts joined together.
        ' The slicing below follows the same 2000-character rule as F_IngresarFicha, including the
        ' trailing empty row on exact multiples.
        intI = 0
        intJ = 2000
        Do
            If sTexto.Length >= intJ Then
                strResp = clDetalleHome.F_SET_INSERT_TBL_DETALLE_HOME(sID_Ficha, sTexto.Substring(intI, intJ - intI), sUsuario, pDataBase)
                intI = intJ
                intJ = intI + 2000
            Else
                strResp = clDetalleHome.F_SET_INSERT_TBL_DETALLE_HOME(sID_Ficha, sTexto.Substring(intI, sTexto.Length - intI), sUsuario, pDataBase)
                Exit Do
            End If
        Loop

        ' The ID goes back unchanged. Neither the delete result nor any insert result affects the
        ' return value.
        Return sID_Ficha
    End Function

    ''' <summary>
    ''' Obtiene el Detalle de la Ficha en forma de Texto
    ''' </summary>
    ''' <param name="sID_Ficha">ID de la Ficha</param>
    ''' <param name="pDataBase">Nombre de la Base de Datos</param>
    ''' <returns>Texto de la Ficha Técnica</returns>
    Public Function F_ObtenerFichaDetalle(ByVal sID_Ficha As String, ByVal pDataBase As String) As String
        Dim myDSDetalle As New Data.DataSet
        Dim clDetalleHome As New C_TBL_DETALLE_HOME
        Dim intI As Integer
        Dim strTxt As String

        ' "T" is the value this class's own validators treat as "skip this field". Here it fills
        ' every argument except the ficha ID, so the query is filtered only by that ID.
        myDSDetalle = clDetalleHome.F_GET_TBL_DETALLE_HOME("T", sID_Ficha, "T", "T", pDataBase)

        intI = 0
        strTxt = ""
        ' Rows are concatenated in the order the query returns them. The rebuilt text is correct
        ' only if that order matches the order in which the chunks were inserted. A ficha with no
        ' rows yields an empty string.
        While intI < myDSDetalle.Tables(0).Rows.Count
            ' Each row's "Codigo" column holds one stored chunk of the text.
            strTxt += myDSDetalle.Tables(0).Rows(intI).Item("Codigo")
            intI += 1
        End While

        Return strTxt
    End Function

    'METODOS ORIGINALES

#Region " SELECT CABECERO "

    ''' <summary>
    ''' Consultas generales y filtradas de la tabla sq_tblCabeceroHome
    ''' </summary>
    ''' <param name="pId_CabeceroHome">pId_CabeceroHome</param>
    ''' <param name="pId_Compania">pId_Compania</param>
    ''' <param name="pId_Seccion">pId_Seccion</param>
    ''' <param name="pStatus">pStatus</param>
    ''' <param name="str_NombreDataBase">Nombre de la Base de Datos</param>
    ''' <returns>DataSet</returns>
    Public Function F_GET_TBL_CABECERO_HOME(ByVal pId_CabeceroHome As String, _
                                            ByVal pId_Compania As String, _
                                            ByVal pId_Seccion As String, _
                                            ByVal pStatus As String, _
                                            ByVal str_NombreDataBase As String) As Data.DataSet

        Dim myDsResultado As New Data.DataSet
        Dim Msj As String

        ' An empty result means every field passed. Any other text holds one or more
        ' "<br>"-terminated messages, or an exception message.
        Msj = Validar_Datos_Get_TBL_CABECERO_HOME(pId_CabeceroHome, pId_Compania, pId_Seccion, pStatus)

        If Msj = "" Then
            Try
                ' Only the section value has its single quotes doubled, so that value stays inside
                ' its quoted literal. The other three values either equal "T" or have passed the
                ' numeric checks, which leaves them free of quote characters. str_cadenaSQL is
                ' declared outside this method, and each method that builds a statement reuses it.
                str_cadenaSQL = "SP_GET_TBL_CABECERO_HOME '" & pId_CabeceroHome & "', '" & pId_Compania & "', '" & Replace(pId_Seccion, "'", "''") & "', '" & pStatus & "'"

                ' The call result goes back as is. Success and failure both reach the caller as a
                ' DataSet.
                myDsResultado = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return myDsResultado

            Catch ex As Exception
                str_mensaje = ex.Message
                ' Exceptions are folded into an error DataSet built with the code "0", so callers
                ' never see a throw from this method.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation failures take the same error-DataSet path as exceptions. For example,
            ' pStatus = "1.5" adds the decimal message and no query is sent.
            Return FG_Validaciones.CreaDataSetError("0", Msj)
        End If

    End Function
#End Region

#Region " INSERT DELETE CABECERO "

    ''' <summary>
    ''' Inserta el Id de la Ficha Técnica a crear
    ''' </summary>
    ''' <param name="pId_Compania">Id_Compania Númerico</param>
    ''' <param name="pId_Seccion">Id_Seccion Texto limitado a 2000 caracteres</param>
    ''' <param name="pUsuario">Usuario Texto limitado a 10 caracteres</param>
    ''' <param name="str_NombreDataBase">Nombre de la Base de Datos</param>
    ''' <returns>pOU_Id_CabeceroHome</returns>
    Private Function F_SET_INSERT_TBL_CABECERO_HOME(ByVal pId_Compania As String, _
                                    ByVal pId_Seccion As String, _
                                    ByVal pUsuario As String, _
                                    ByVal str_NombreDataBase As String) As String

        ' Unlike the other header methods, the insert uses a parameterized stored-procedure call.
        ' It needs that call to read back the generated ID through an output parameter.
        Dim myDsResultado As New Data.DataSet
        Dim Msj, str_Conexion As String
        Dim MyConection As New SqlClient.SqlConnection
        Dim MyCommand As New SqlClient.SqlCommand
        Dim MyParameter As New SqlClient.SqlParameter


        'Se validan los campos
        Msj = Validar_Datos_Insert_TBL_CABECERO_HOME(pId_Compania, pId_Seccion, pUsuario)

        'Si la validación es exitosa
        If Msj = "" Then
            ' MyConection starts as a new unopened connection. Because of that, the Finally block
            ' can call Close even if the connection-string lookup throws before the real
            ' connection is assigned.
            Try
                ' C_strConexionSQL maps the database name to a complete connection string.
                str_Conexion = New MyClsConnection10.C_Conexiones().C_strConexionSQL(str_NombreDataBase)
                ' The connection is created here but only opened right before execution. All
                ' parameters are built while it is still closed.
                MyConection = New SqlClient.SqlConnection(str_Conexion)

                MyCommand = New SqlClient.SqlCommand("SP_SET_INSERT_TBL_CABECERO_HOME ", MyConection)

                ' With CommandType.StoredProcedure, the command text is only the procedure name,
                ' and the values travel as the parameters added below.
                MyCommand.CommandType = CommandType.StoredProcedure

                ' pId_Compania arrives as text and is bound to a Decimal parameter. The validator
                ' has already required it to be numeric, non-zero, non-negative and free of a "."
                ' character, unless it was "T".
                MyParameter = New SqlClient.SqlParameter("@PIN_Id_Compania", SqlDbType.Decimal, 100)
                MyParameter.Direction = ParameterDirection.Input
                MyParameter.Value = pId_Compania
                MyCommand.Parameters.Add(MyParameter)

                MyParameter = New SqlClient.SqlParameter("@PIN_Id_Seccion", SqlDbType.NVarChar, 2000)
                MyParameter.Direction = ParameterDirection.Input
                MyParameter.Value = pId_Seccion
                MyCommand.Parameters.Add(MyParameter)

                MyParameter = New SqlClient.SqlParameter("@PIN_Usuario", SqlDbType.NVarChar, 100)
                MyParameter.Direction = ParameterDirection.Input
                MyParameter.Value = pUsuario
                MyCommand.Parameters.Add(MyParameter)

                ' The output parameter has no value before execution. SqlClient fills it once
                ' ExecuteNonQuery completes, which is why it is read only after the call.
                MyParameter = New SqlClient.SqlParameter("@POU_Id_CabeceroHome", SqlDbType.Decimal, 100)
                MyParameter.Direction = ParameterDirection.Output
                MyCommand.Parameters.Add(MyParameter)


                ' Close runs here and again in Finally. Calling Close on an already closed
                ' SqlConnection does nothing, and the Finally block still releases the connection
                ' when ExecuteNonQuery throws.
                MyConection.Open()
                MyCommand.ExecuteNonQuery()
                MyConection.Close()

                ' Convert.ToString turns the generated decimal ID into text for the detail inserts
                ' that key on it.
                Return Convert.ToString(MyCommand.Parameters("@POU_Id_CabeceroHome").Value)

            Catch ex As Exception
                ' The exception message, the validation text and the new ID all come back through
                ' the same String return. A caller can tell them apart only by content.
                str_mensaje = ex.Message
                Return str_mensaje
            Finally
                MyConection.Close()
            End Try
        Else
            Return Msj
        End If

    End Function

    ''' <summary>
    ''' Actualiza la tabla sq_tblCabeceroHome
    ''' </summary>
    ''' <param name="pId_CabeceroHome">pId_CabeceroHome</param>
    ''' <param name="pId_Compania">pId_Compania</param>
    ''' <param name="pId_Seccion">pId_Seccion</param>
    ''' <param name="pUsuario">pUsuario</param>
    ''' <param name="pStatus">pStatus</param>
    ''' <param name="str_NombreDataBase">Nombre de la Base de Datos</param>
    ''' <returns>DataSet</returns>
    Private Function F_SET_UPDATE_TBL_CABECERO_HOME(ByVal pId_CabeceroHome As String, _
                                          ByVal pId_Compania As String, _
                                          ByVal pId_Seccion As String, _
                                          ByVal pUsuario As String, _
                                          ByVal pStatus As String, _
                                          ByVal str_NombreDataBase As String) As Data.DataSet
        ' This method has the same shape as the query method, but it executes through
        ' EjecutaQuerySQL and validates all five header fields, including pUsuario's presence
        ' checks.
        Dim myDsResultado As New Data.DataSet
        Dim Msj As String

        'Se validan los campos
        Msj = Validar_Datos_Update_TBL_CABECERO_HOME(pId_CabeceroHome, pId_Compania, pId_Seccion, pUsuario, pStatus)

        'Si la validación es exitosa
        If Msj = "" Then
            Try
                ' Both the section and the user values are free text, so both have their single
                ' quotes doubled. ID, company and status are either "T" or numeric after
                ' validation.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CABECERO_HOME '" & pId_CabeceroHome & "', '" & pId_Compania & "', '" & Replace(pId_Seccion, "'", "''") & "', '" & Replace(pUsuario, "'", "''") & "', '" & pStatus & "'"

                ' EjecutaQuerySQL returns a DataSet that goes back as is. Failures are turned into
                ' the same code-"0" error DataSet used elsewhere in this class.
                myDsResultado = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return myDsResultado

            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", Msj)
        End If

    End Function

    ''' <summary>
    ''' This method changes only the header's status and user through its own procedure. It is the
    ''' public path for status changes, and the company and section are left untouched.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_CABECERO_HOME(ByVal pId_CabeceroHome As String, _
                                            ByVal pUsuario As String, _
                                            ByVal pStatus As String, _
                                            ByVal str_NombreDataBase As String) As Data.DataSet
        Dim myDsResultado As New Data.DataSet
        Dim Msj As String

        'Se validan los campos
        Msj = Validar_Datos_Update_Sts_TBL_CABECERO_HOME(pId_CabeceroHome, pUsuario, pStatus)

        'Si la validación es exitosa
        If Msj = "" Then
            Try
                ' The statement ends with a trailing space inside the string. That space sits
                ' outside the last quoted argument, so the argument values are unaffected.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CABECERO_HOME_STS '" & pId_CabeceroHome & "', '" & Replace(pUsuario, "'", "''") & "', '" & pStatus & "' "
                myDsResultado = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return myDsResultado

            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try

        Else

            ' When validation fails, no SQL runs. The accumulated messages become the error
            ' DataSet's text.
            Return FG_Validaciones.CreaDataSetError("0", Msj)

        End If

    End Function
#End Region

#Region " VALIDACIONES "

#Region " VALIDACIONES GET TBL_CABECERO_HOME"
    ''' <summary>
    ''' Consultas Validaciones de la tabla sq_tblCabeceroHome
    ''' </summary>
    ''' <param name="pId_CabeceroHome">pId_CabeceroHome</param>
    ''' <param name="pId_Compania">pId_Compania</param>
    ''' <param name="pId_Seccion">pId_Seccion</param>
    ''' <param name="pStatus">pStatus</param>
    ''' <returns>str_sal_Validacion_Get_TBL_CABECERO_HOME </returns>
    Private Function Validar_Datos_Get_TBL_CABECERO_HOME(ByVal pId_CabeceroHome As String, _
                                            ByVal pId_Compania As String, _
                                            ByVal pId_Seccion As String, _
                                            ByVal pStatus As String) As String

        ' The checks accumulate rather than stop at the first failure, so one bad value can
        ' produce several messages at once.
        Dim str_sal_Validacion_Get_TBL_CABECERO_HOME As String
        str_sal_Validacion_Get_TBL_CABECERO_HOME = ""

        Try

            ' Every check repeats the "T" guard, so "T" skips all checks for that field. For
            ' example, an empty pId_CabeceroHome gets both the blank message and the non-numeric
            ' message, because IsNumeric("") is False. Val("") is 0, so the empty value does not
            ' trigger the negative message.
            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "" Or pId_CabeceroHome = " " Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_CabeceroHome, no acepta valor blanco o espacio. <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                If Not IsNumeric(pId_CabeceroHome) Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_CabeceroHome, solo se aceptan valores númericos. <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                ' The zero check compares the exact string "0". A value such as "0.0" passes this
                ' check and the negative check, and is caught only by the decimal check.
                If pId_CabeceroHome = "0" Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_CabeceroHome, no acepta valor CERO (0). <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                ' Val reads the leading number in the text. "-3" passes IsNumeric, is not "0" and
                ' has no ".", so it fails only here. "abc" gives Val = 0 and fails only the
                ' numeric check above.
                If Val(pId_CabeceroHome) < 0 Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_CabeceroHome, no se aceptan valores negativos. <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                ' The test is >= 0, so it flags a "." anywhere, the first character included.
                If pId_CabeceroHome.IndexOf(".", 0) >= 0 Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_CabeceroHome, no se aceptan valores decimales. <br>"
            End If

            ' The company field receives the same five checks as the header ID: blank, numeric,
            ' exact "0", negative and ".".
            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_Compania, solo se aceptan valores númericos. <br>"
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_Compania, no acepta valor CERO (0). <br>"
            End If

            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_Compania, no se aceptan valores negativos. <br>"
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_Compania, no se aceptan valores decimales. <br>"
            End If

            If pId_Seccion <> "T" Then
                ' The section rule is inverted: numeric text is rejected. "0" is numeric, so it
                ' gets both this message and the zero message. An empty section passes all three
                ' section checks, unlike the numeric fields.
                If IsNumeric(pId_Seccion) Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_Seccion, solo se aceptan valores texto. <br>"
            End If

            If pId_Seccion <> "T" Then
                If pId_Seccion = "0" Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_Seccion, no acepta valor CERO (0). <br>"
            End If

            If pId_Seccion <> "T" Then
                ' 2000 matches the size of the @PIN_Id_Seccion parameter used by the insert.
                If pId_Seccion.Length > 2000 Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pId_Seccion, supera la longitud permitida. Longitud Permitida: 2000." & "<br>"
            End If

            ' Status is checked like the other numeric fields, so a real status must be a positive
            ' whole number written without a ".".
            If pStatus <> "T" Then
                If pStatus = "" Or pStatus = " " Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pStatus, no acepta valor blanco o espacio. <br>"
            End If

            If pStatus <> "T" Then
                If Not IsNumeric(pStatus) Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pStatus, solo se aceptan valores númericos. <br>"
            End If

            If pStatus <> "T" Then
                If pStatus = "0" Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pStatus, no acepta valor CERO (0). <br>"
            End If

            If pStatus <> "T" Then
                If Val(pStatus) < 0 Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pStatus, no se aceptan valores negativos. <br>"
            End If

            If pStatus <> "T" Then
                If pStatus.IndexOf(".", 0) >= 0 Then str_sal_Validacion_Get_TBL_CABECERO_HOME &= "El campo: pStatus, no se aceptan valores decimales. <br>"
            End If

            ' An empty return is the only success signal the callers test for.
            Return str_sal_Validacion_Get_TBL_CABECERO_HOME

        Catch ex As Exception

            ' The catch replaces the accumulated messages instead of appending to them. A Nothing
            ' argument passes the blank and numeric checks, since Nothing compares equal to "",
            ' and then throws at .IndexOf or .Length. The caller receives only the exception text.
            str_sal_Validacion_Get_TBL_CABECERO_HOME = ex.Message
            Return str_sal_Validacion_Get_TBL_CABECERO_HOME

        End Try


    End Function
#End Region

#Region " VALIDACIONES INSERT TBL_CABECERO_HOME"
    ''' <summary>
    ''' Validaciones de los datos a ser insertados en la tabla sq_tblCabeceroHome
    ''' </summary>
    ''' <param name="pId_Compania">Id_Compania Númerico</param>
    ''' <param name="pId_Seccion">Id_Seccion Texto limitado a 2000 caracteres</param>
    ''' <param name="pUsuario">Usuario Texto limitado a 10 caracteres</param>
    ''' <returns>str_sal_Validacion_Insert_TBL_CABECERO_HOME</returns>
    Private Function Validar_Datos_Insert_TBL_CABECERO_HOME(ByVal pId_Compania As String, _
                             ByVal pId_Seccion As String, _
                            ByVal pUsuario As String) As String

        ' This validator is used before the stored-procedure insert. It checks company and section
        ' like the query validator and adds user checks, but it has no header-ID or status checks.
        Dim str_sal_Validacion_Insert_TBL_CABECERO_HOME As String
        str_sal_Validacion_Insert_TBL_CABECERO_HOME = ""

        Try

            ' "T" still skips the company checks here. If "T" passes, it is then bound to the
            ' Decimal parameter in the insert.
            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pId_Compania, solo se aceptan valores númericos. <br>"
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pId_Compania, no acepta valor CERO (0). <br>"
            End If


            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pId_Compania, no se aceptan valores negativos. <br>"
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pId_Compania, no se aceptan valores decimales. <br>"
            End If

            ' As in the query validator, a numeric section such as "12" is rejected and an empty
            ' section is accepted.
            If pId_Seccion <> "T" Then
                If IsNumeric(pId_Seccion) Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pId_Seccion, solo se aceptan valores texto. <br>"
            End If


            If pId_Seccion <> "T" Then
                If pId_Seccion = "0" Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pId_Seccion, no acepta valor CERO (0). <br>"
            End If

            If pId_Seccion <> "T" Then
                If pId_Seccion.Length > 2000 Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pId_Seccion, supera la longitud permitida. Longitud Permitida: 2000." & "<br>"
            End If

            ' The user must be non-blank, non-numeric text. "0" is numeric, so it collects both
            ' the numeric message and the zero message.
            If pUsuario <> "T" Then
                If pUsuario = "" Or pUsuario = " " Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pUsuario, no acepta valor blanco o espacio. <br>"
            End If

            If pUsuario <> "T" Then
                If IsNumeric(pUsuario) Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pUsuario, solo se aceptan valores texto. <br>"
            End If

            If pUsuario <> "T" Then
                If pUsuario = "0" Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pUsuario, no acepta valor CERO (0). <br>"
            End If

            If pUsuario <> "T" Then
                ' The limit here is 10 characters, although the insert declares @PIN_Usuario with
                ' size 100. The validator is the stricter of the two, so it decides what reaches
                ' the database.
                If pUsuario.Length > 10 Then str_sal_Validacion_Insert_TBL_CABECERO_HOME &= "El campo: pUsuario, supera la longitud permitida. Longitud Permitida: 10." & "<br>"
            End If

            Return str_sal_Validacion_Insert_TBL_CABECERO_HOME

        Catch ex As Exception
            ' As in the other validators, an exception discards any messages collected so far and
            ' returns only ex.Message.
            str_sal_Validacion_Insert_TBL_CABECERO_HOME = ex.Message
            Return str_sal_Validacion_Insert_TBL_CABECERO_HOME
        End Try

    End Function

#End Region

#Region " VALIDACIONES UPDATE TBL_CABECERO_HOME"
    ''' <summary>
    ''' Validaciones de los datos a ser actualizados en la tabla sq_tblCabeceroHome
    ''' </summary>
    ''' <param name="pId_CabeceroHome">pId_CabeceroHome</param>
    ''' <param name="pId_Compania">pId_Compania</param>
    ''' <param name="pId_Seccion">pId_Seccion</param>
    ''' <param name="pUsuario">pUsuario</param>
    ''' <param name="pStatus">pStatus</param>
    ''' <returns>str_sal_Validacion_Update_sq_tblCabeceroHome</returns>
    Private Function Validar_Datos_Update_TBL_CABECERO_HOME(ByVal pId_CabeceroHome As String, _
                                  ByVal pId_Compania As String, _
                                  ByVal pId_Seccion As String, _
                                  ByVal pUsuario As String, _
                                  ByVal pStatus As String) As String

        ' The parameter list includes pUsuario, but the body below applies no checks to it. For
        ' this update, the user value goes on with only its quotes doubled.
        Dim str_sal_Validacion_Update_sq_tblCabeceroHome As String

        str_sal_Validacion_Update_sq_tblCabeceroHome = ""

        Try

            ' The header-ID and company checks match the query validator. "T" skips them, and any
            ' other value must be a positive whole number without a ".".
            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "" Or pId_CabeceroHome = " " Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, no acepta valor blanco o espacio. <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                If Not IsNumeric(pId_CabeceroHome) Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, solo se aceptan valores númericos. <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "0" Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, no acepta valor CERO (0). <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                If Val(pId_CabeceroHome) < 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, no se aceptan valores negativos. <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome.IndexOf(".", 0) >= 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, no se aceptan valores decimales. <br>"
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "" Or pId_Compania = " " Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_Compania, no acepta valor blanco o espacio. <br>"
            End If

            If pId_Compania <> "T" Then
                If Not IsNumeric(pId_Compania) Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_Compania, solo se aceptan valores númericos. <br>"
            End If

            If pId_Compania <> "T" Then
                If pId_Compania = "0" Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_Compania, no acepta valor CERO (0). <br>"
            End If

            If pId_Compania <> "T" Then
                If Val(pId_Compania) < 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_Compania, no se aceptan valores negativos. <br>"
            End If

            If pId_Compania <> "T" Then
                If pId_Compania.IndexOf(".", 0) >= 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_Compania, no se aceptan valores decimales. <br>"
            End If

            If pId_Seccion <> "T" Then
                If IsNumeric(pId_Seccion) Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_Seccion, solo se aceptan valores texto. <br>"
            End If

            If pId_Seccion <> "T" Then
                If pId_Seccion = "0" Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_Seccion, no acepta valor CERO (0). <br>"
            End If

            If pId_Seccion <> "T" Then
                If pId_Seccion.Length > 2000 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_Seccion, supera la longitud permitida. Longitud Permitida: 2000." & "<br>"
            End If

            ' The status checks are identical to the query validator's. For example, "-1" fails
            ' only the negative check.
            If pStatus <> "T" Then
                If pStatus = "" Or pStatus = " " Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, no acepta valor blanco o espacio. <br>"
            End If

            If pStatus <> "T" Then
                If Not IsNumeric(pStatus) Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, solo se aceptan valores númericos. <br>"
            End If

            If pStatus <> "T" Then
                If pStatus = "0" Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, no acepta valor CERO (0). <br>"
            End If

            If pStatus <> "T" Then
                If Val(pStatus) < 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, no se aceptan valores negativos. <br>"
            End If

            If pStatus <> "T" Then
                If pStatus.IndexOf(".", 0) >= 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, no se aceptan valores decimales. <br>"
            End If

            Return str_sal_Validacion_Update_sq_tblCabeceroHome

        Catch ex As Exception
            str_sal_Validacion_Update_sq_tblCabeceroHome = ex.Message
            ' A thrown exception replaces the whole message list, in the same way as the other
            ' validators.
            Return str_sal_Validacion_Update_sq_tblCabeceroHome
        End Try

    End Function
#End Region

#Region " VALIDACIONES UPDATE STATUS TBL_CABECERO_HOME"
    ''' <summary>
    ''' Validaciones de los datos a ser actualizados en la tabla sq_tblCabeceroHome
    ''' </summary>
    ''' <param name="pId_CabeceroHome">pId_CabeceroHome</param>
    ''' <param name="pUsuario">pUsuario</param>
    ''' <param name="pStatus">pStatus</param>
    ''' <returns>str_sal_Validacion_Update_sq_tblCabeceroHome</returns>
    Private Function Validar_Datos_Update_Sts_TBL_CABECERO_HOME(ByVal pId_CabeceroHome As String, _
                                  ByVal pUsuario As String, _
                                  ByVal pStatus As String) As String

        ' This validator guards the status-only update. It combines the header-ID checks, the same
        ' user checks as the insert validator (including the 10-character limit) and the status
        ' checks.
        Dim str_sal_Validacion_Update_sq_tblCabeceroHome As String

        str_sal_Validacion_Update_sq_tblCabeceroHome = ""

        Try

            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "" Or pId_CabeceroHome = " " Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, no acepta valor blanco o espacio. <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                If Not IsNumeric(pId_CabeceroHome) Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, solo se aceptan valores númericos. <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome = "0" Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, no acepta valor CERO (0). <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                If Val(pId_CabeceroHome) < 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, no se aceptan valores negativos. <br>"
            End If

            If pId_CabeceroHome <> "T" Then
                If pId_CabeceroHome.IndexOf(".", 0) >= 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pId_CabeceroHome, no se aceptan valores decimales. <br>"
            End If

            ' Any user that is not "T" must be non-blank, non-numeric, not "0" and at most 10
            ' characters long. An 11-character name fails only the length check.
            If pUsuario <> "T" Then
                If pUsuario = "" Or pUsuario = " " Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pUsuario, no acepta valor blanco o espacio. <br>"
            End If

            If pUsuario <> "T" Then
                If IsNumeric(pUsuario) Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pUsuario, solo se aceptan valores texto. <br>"
            End If

            If pUsuario <> "T" Then
                If pUsuario = "0" Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pUsuario, no acepta valor CERO (0). <br>"
            End If

            If pUsuario <> "T" Then
                If pUsuario.Length > 10 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pUsuario, supera la longitud permitida. Longitud Permitida: 10." & "<br>"
            End If

            If pStatus <> "T" Then
                If pStatus = "" Or pStatus = " " Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, no acepta valor blanco o espacio. <br>"
            End If

            If pStatus <> "T" Then
                If Not IsNumeric(pStatus) Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, solo se aceptan valores númericos. <br>"
            End If

            If pStatus <> "T" Then
                If pStatus = "0" Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, no acepta valor CERO (0). <br>"
            End If

            If pStatus <> "T" Then
                If Val(pStatus) < 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, no se aceptan valores negativos. <br>"
            End If

            If pStatus <> "T" Then
                If pStatus.IndexOf(".", 0) >= 0 Then str_sal_Validacion_Update_sq_tblCabeceroHome &= "El campo: pStatus, no se aceptan valores decimales. <br>"
            End If

            ' An empty string lets F_SET_UPDATE_STS_TBL_CABECERO_HOME build and run its statement.
            Return str_sal_Validacion_Update_sq_tblCabeceroHome

        Catch ex As Exception
            ' A Nothing status or ID throws at .IndexOf after the earlier checks. The accumulated
            ' messages are then lost, and only the exception text is returned.
            str_sal_Validacion_Update_sq_tblCabeceroHome = ex.Message
            Return str_sal_Validacion_Update_sq_tblCabeceroHome
        End Try

    End Function
#End Region

#End Region

End Class
