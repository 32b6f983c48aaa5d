Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' Wraps the SP_*_TBL_PROMOCIONES_DEL_MES_SITIOS stored procedures. Each public method first calls
''' its own private validator, which returns accumulated error text. The procedure runs only when
''' that text is empty. Validation failures and exceptions are turned into a return value rather
''' than thrown, so callers must inspect the result to detect failure.
''' </summary>
Public Class C_TBL_PROMOCIONES_DEL_MES_SITIOS

    ''' <summary>
    ''' Read operation. Any field may be given as "T", which skips every check for that field; the
    ''' value T is then sent to the procedure literally inside quotes. The result is whatever
    ''' DataSet the procedure yields, or an error DataSet.
    ''' </summary>
    Public Function F_GET_TBL_PROMOCIONES_DEL_MES_SITIOS(ByVal pID_PROMOCION As String, ByVal pID_DETALLEHOME As String, ByVal pID_COMPANIA As String, ByVal pP_NOMBRE_IMG As String, ByVal pP_NOMBRE_IMG_CONT As String, ByVal pP_TOOLTIP As String, ByVal pP_POSICION As String, ByVal pSTATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Datos As New DataSet
        ' The validator returns "" when every field passes. Otherwise it returns one or more
        ' messages ending in "<br>", or a single exception message.
        Dim str_resultado As String = Validar_Datos_Get_TBL_PROMOCIONES_DEL_MES_SITIOS(pID_PROMOCION, pID_DETALLEHOME, pID_COMPANIA, pP_NOMBRE_IMG, pP_NOMBRE_IMG_CONT, pP_TOOLTIP, pP_POSICION, pSTATUS)

        If str_resultado = "" Then
            Try
                ' Builds the procedure call as text, with each argument in single quotes in the
                ' procedure's positional order. Only the three text fields have quotes doubled, so
                ' a tooltip of Oferta d'hoy arrives as 'Oferta d''hoy' and the literal stays
                ' closed. The numeric fields reach this line only after passing IsNumeric, or as
                ' "T".
                str_cadenaSQL = "SP_GET_TBL_PROMOCIONES_DEL_MES_SITIOS '" & pID_PROMOCION & "', '" & pID_DETALLEHOME & "', '" & pID_COMPANIA & "', '" & Replace(pP_NOMBRE_IMG, "'", "''") & "', '" & Replace(pP_NOMBRE_IMG_CONT, "'", "''") & "', '" & Replace(pP_TOOLTIP, "'", "''") & "', '" & pP_POSICION & "', '" & pSTATUS & "'"
                ' The DataSet from TraeDataSetSQL replaces the empty one created at declaration
                ' and is returned unchanged.
                ds_Datos = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Datos
            Catch ex As Exception
                ' str_mensaje is not a local of this method, so the message also remains in that
                ' variable after the method returns.
                str_mensaje = ex.Message
                ' Exceptions become a DataSet built with code "0" and the message, so this method
                ' hands its caller a DataSet rather than raising.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation failures use the same code "0" shape as database exceptions, so only the
            ' message text tells the two apart.
            Return FG_Validaciones.CreaDataSetError("0", str_resultado)
        End If

    End Function

    ''' <summary>
    ''' Inserts a row and returns a String rather than a DataSet: the new id produced by the
    ''' procedure on success, or error text otherwise. Unlike the other public methods, it passes
    ''' values as typed SqlParameters instead of concatenating them into the command text.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_PROMOCIONES_DEL_MES_SITIOS(ByVal pID_DETALLEHOME As String, ByVal pID_COMPANIA As String, ByVal pP_NOMBRE_IMG As String, ByVal pP_NOMBRE_IMG_CONT As String, ByVal pP_TOOLTIP As String, ByVal pP_POSICION As String, ByVal pUSUREG As String, ByVal str_NombreDataBase As String) As String
        Dim ds_Datos As New DataSet
        ' This validator has no id or status field. It also has no blank check on the tooltip, so
        ' an empty tooltip is accepted here even though the read validator rejects it.
        Dim str_resultado As String = Validar_Datos_Insert_TBL_PROMOCIONES_DEL_MES_SITIOS(pID_DETALLEHOME, pID_COMPANIA, pP_NOMBRE_IMG, pP_NOMBRE_IMG_CONT, pP_TOOLTIP, pP_POSICION, pUSUREG)
        Dim str_cadConexion As String
        ' Creating an empty connection here gives the Finally block an object to close even when
        ' the connection-string lookup or constructor below throws.
        Dim oCon As New SqlConnection
        Dim oCmd As New SqlCommand
        Dim oPar As New SqlParameter

        If str_resultado = "" Then
            Try
                ' The connection string for the named database comes from C_Conexiones. A failure
                ' here is caught like any other exception and returned as text.
                str_cadConexion = New MyClsConnection10.C_Conexiones().C_strConexionSQL(str_NombreDataBase)
                oCon = New SqlConnection(str_cadConexion)
                ' With CommandType.StoredProcedure the command text is only the procedure name,
                ' and arguments bind by the parameter names below, so their order does not matter.
                oCmd = New SqlCommand("SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES_SITIOS ", oCon) : oCmd.CommandType = CommandType.StoredProcedure


                ' String values go into Decimal parameters and are converted when the command
                ' executes. A value such as "T", which skips validation, cannot be converted.
                ' ExecuteNonQuery then throws, and the Catch returns that exception's message.
                oPar = New SqlParameter("@PIN_ID_DETALLEHOME", SqlDbType.Decimal, 100) : oPar.Direction = ParameterDirection.Input : oPar.Value = pID_DETALLEHOME : oCmd.Parameters.Add(oPar)
                oPar = New SqlParameter("@PIN_ID_COMPANIA", SqlDbType.Decimal, 100) : oPar.Direction = ParameterDirection.Input : oPar.Value = pID_COMPANIA : oCmd.Parameters.Add(oPar)
                ' The NVarChar size of 100 is larger than the validator's 50-character cap, so the
                ' validator sets the effective limit for the image names and tooltip.
                oPar = New SqlParameter("@PIN_P_NOMBRE_IMG", SqlDbType.NVarChar, 100) : oPar.Direction = ParameterDirection.Input : oPar.Value = pP_NOMBRE_IMG : oCmd.Parameters.Add(oPar)
                oPar = New SqlParameter("@PIN_P_NOMBRE_IMG_CONT", SqlDbType.NVarChar, 100) : oPar.Direction = ParameterDirection.Input : oPar.Value = pP_NOMBRE_IMG_CONT : oCmd.Parameters.Add(oPar)
                oPar = New SqlParameter("@PIN_P_TOOLTIP", SqlDbType.NVarChar, 100) : oPar.Direction = ParameterDirection.Input : oPar.Value = pP_TOOLTIP : oCmd.Parameters.Add(oPar)
                oPar = New SqlParameter("@PIN_P_POSICION", SqlDbType.Decimal, 100) : oPar.Direction = ParameterDirection.Input : oPar.Value = pP_POSICION : oCmd.Parameters.Add(oPar)
                ' The user value has already been checked to be non-numeric text of at most 10
                ' characters, unless it was "T".
                oPar = New SqlParameter("@PIN_USUREG", SqlDbType.NVarChar, 100) : oPar.Direction = ParameterDirection.Input : oPar.Value = pUSUREG : oCmd.Parameters.Add(oPar)
                ' No value is assigned to this output parameter. The procedure fills it, and it
                ' can be read only after execution completes.
                oPar = New SqlParameter("@POU_ID_PROMOCION", SqlDbType.Decimal, 100) : oPar.Direction = ParameterDirection.Output : oCmd.Parameters.Add(oPar)

                ' The connection is opened only for the single execute and closed right after, so
                ' nothing stays open between calls.
                oCon.Open()
                oCmd.ExecuteNonQuery()
                oCon.Close()
                ' When the procedure sets the output to 15, the caller gets "15". If the output is
                ' left as database null, Convert.ToString(DBNull.Value) yields "", so the caller
                ' gets an empty string.
                Return System.Convert.ToString(oCmd.Parameters("@POU_ID_PROMOCION").Value)


            Catch ex As Exception
                ' The exception message is returned through the same String channel as the new id,
                ' so a caller can tell success from failure only by the content of the string.
                str_mensaje = ex.Message
                Return str_mensaje
            Finally
                ' Finally runs on every path, including after the Return above. Calling Close on a
                ' SqlConnection that is already closed does not throw, so the repeated close has
                ' no effect.
                oCon.Close()
            End Try
        Else
            ' The validation text, with "<br>" separators, is returned as the method's String
            ' result.
            Return str_resultado
        End If

    End Function

    ''' <summary>
    ''' Rewrites every column of one row. It validates first, then runs the update procedure through
    ''' EjecutaQuerySQL with a concatenated call.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_PROMOCIONES_DEL_MES_SITIOS(ByVal pID_PROMOCION As String, ByVal pID_DETALLEHOME As String, ByVal pID_COMPANIA As String, ByVal pP_NOMBRE_IMG As String, ByVal pP_NOMBRE_IMG_CONT As String, ByVal pP_TOOLTIP As String, ByVal pP_POSICION As String, ByVal pUSUREG As String, ByVal pSTATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Datos As New DataSet
        ' All nine fields are checked, following the same rules as the read and insert validators.
        ' As on insert, a blank tooltip is allowed.
        Dim str_resultado As String = Validar_Datos_Update_TBL_PROMOCIONES_DEL_MES_SITIOS(pID_PROMOCION, pID_DETALLEHOME, pID_COMPANIA, pP_NOMBRE_IMG, pP_NOMBRE_IMG_CONT, pP_TOOLTIP, pP_POSICION, pUSUREG, pSTATUS)

        If str_resultado = "" Then
            Try
                ' The argument positions must match the update procedure's parameter list: id,
                ' detail, company, image, content image, tooltip, position, user, status. The user
                ' value has its quotes doubled here along with the three text fields.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_PROMOCIONES_DEL_MES_SITIOS '" & pID_PROMOCION & "', '" & pID_DETALLEHOME & "', '" & pID_COMPANIA & "', '" & Replace(pP_NOMBRE_IMG, "'", "''") & "', '" & Replace(pP_NOMBRE_IMG_CONT, "'", "''") & "', '" & Replace(pP_TOOLTIP, "'", "''") & "', '" & pP_POSICION & "', '" & Replace(pUSUREG, "'", "''") & "', '" & pSTATUS & "'"
                ' The DataSet from EjecutaQuerySQL is returned to the caller unchanged.
                ds_Datos = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                ' Exceptions are mapped to the same code "0" error DataSet used for validation
                ' failures.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_resultado)
        End If

    End Function

    ''' <summary>
    ''' Changes only the status of one row and records the user. Only three fields are validated and
    ''' sent.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_PROMOCIONES_DEL_MES_SITIOS(ByVal pID_PROMOCION As String, ByVal pUSUREG As String, ByVal pSTATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Datos As New DataSet
        Dim str_resultado As String = Validar_Datos_Update_Sts_TBL_PROMOCIONES_DEL_MES_SITIOS(pID_PROMOCION, pUSUREG, pSTATUS)

        If str_resultado = "" Then
            Try
                ' The call uses the _STS procedure with three positional arguments: id, user
                ' (quotes doubled), then status.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_PROMOCIONES_DEL_MES_SITIOS_STS '" & pID_PROMOCION & "', '" & Replace(pUSUREG, "'", "''") & "', '" & pSTATUS & "' "
                ds_Datos = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_resultado)
        End If

    End Function


#Region "Validaciones"

    ''' <summary>
    ''' Checks all eight read filters. Checks are not short-circuited, so every failing rule appends
    ''' its own message. For example, an empty pID_PROMOCION produces both the blank and the
    ''' non-numeric message. Val("") is 0 and "" has no dot, so the other checks add nothing.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_PROMOCIONES_DEL_MES_SITIOS(ByVal pID_PROMOCION As String, ByVal pID_DETALLEHOME As String, ByVal pID_COMPANIA As String, ByVal pP_NOMBRE_IMG As String, ByVal pP_NOMBRE_IMG_CONT As String, ByVal pP_TOOLTIP As String, ByVal pP_POSICION As String, ByVal pSTATUS As String) As String
        Dim str_cadValida As String = ""

        Try
            'Valida Campo: pID_PROMOCION 
            If pID_PROMOCION <> "T" Then
                ' Only "" and a single space count as blank. Two spaces pass this check but then
                ' fail IsNumeric and get the non-numeric message.
                If pID_PROMOCION = "" Or pID_PROMOCION = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                ' A value such as "12" passes. Any value that IsNumeric rejects gets this message,
                ' whatever else failed.
                If Not IsNumeric(pID_PROMOCION) Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                ' This compares strings, not numbers, so only the exact text "0" is rejected. For
                ' example, "00" passes this check, is not negative because Val gives 0, and has no
                ' dot, so it passes every rule.
                If pID_PROMOCION = "0" Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                ' Val reads the leading number, so "-4" yields -4 and is rejected here while
                ' having already passed the numeric check.
                If Val(pID_PROMOCION) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                ' The check looks only for a literal dot, so "1.0" is rejected even though its
                ' value is whole.
                If pID_PROMOCION.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pID_DETALLEHOME 
            If pID_DETALLEHOME <> "T" Then
                ' The detail id has only the blank, numeric and dot checks, so "0" and "-2" both
                ' pass.
                If pID_DETALLEHOME = "" Or pID_DETALLEHOME = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_DETALLEHOME, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_DETALLEHOME <> "T" Then
                If Not IsNumeric(pID_DETALLEHOME) Then
                    str_cadValida = str_cadValida + "El campo: pID_DETALLEHOME, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_DETALLEHOME <> "T" Then
                If pID_DETALLEHOME.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_DETALLEHOME, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pID_COMPANIA 
            If pID_COMPANIA <> "T" Then
                ' The company id gets the full five checks: blank, numeric, exact "0", negative
                ' and dot.
                If pID_COMPANIA = "" Or pID_COMPANIA = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If Not IsNumeric(pID_COMPANIA) Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If pID_COMPANIA = "0" Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If Val(pID_COMPANIA) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If pID_COMPANIA.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pP_NOMBRE_IMG 
            If pP_NOMBRE_IMG <> "T" Then
                ' Text fields follow the opposite numeric rule: they must not look like numbers,
                ' must not be "0", and are capped at 50 characters.
                If pP_NOMBRE_IMG = "" Or pP_NOMBRE_IMG = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_NOMBRE_IMG <> "T" Then
                ' A name such as "123" is rejected because IsNumeric accepts it.
                If IsNumeric(pP_NOMBRE_IMG) Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pP_NOMBRE_IMG <> "T" Then
                ' Any "0" has already failed the IsNumeric check above, so a "0" gets two
                ' messages.
                If pP_NOMBRE_IMG = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_NOMBRE_IMG <> "T" Then
                ' A 50-character name passes and a 51-character name fails.
                If pP_NOMBRE_IMG.Length > 50 Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'Valida Campo: pP_NOMBRE_IMG_CONT 
            If pP_NOMBRE_IMG_CONT <> "T" Then
                ' The content image name is checked by the same four rules as the image name.
                If pP_NOMBRE_IMG_CONT = "" Or pP_NOMBRE_IMG_CONT = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_NOMBRE_IMG_CONT <> "T" Then
                If IsNumeric(pP_NOMBRE_IMG_CONT) Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, solo se aceptan valores texto. <br>"
                End If
            End If
            If pP_NOMBRE_IMG_CONT <> "T" Then
                If pP_NOMBRE_IMG_CONT = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_NOMBRE_IMG_CONT <> "T" Then
                If pP_NOMBRE_IMG_CONT.Length > 50 Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'Valida Campo: pP_TOOLTIP 
            If pP_TOOLTIP <> "T" Then
                ' The read validator rejects a blank tooltip. The insert and update validators do
                ' not.
                If pP_TOOLTIP = "" Or pP_TOOLTIP = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_TOOLTIP <> "T" Then
                If IsNumeric(pP_TOOLTIP) Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, solo se aceptan valores texto. <br>"
                End If
            End If
            If pP_TOOLTIP <> "T" Then
                If pP_TOOLTIP = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_TOOLTIP <> "T" Then
                If pP_TOOLTIP.Length > 50 Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'Valida Campo: pP_POSICION 
            If pP_POSICION <> "T" Then
                ' Position follows the same five rules as the promotion id, so "3" passes while
                ' "0", "-1" and "2.5" each fail.
                If pP_POSICION = "" Or pP_POSICION = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If Not IsNumeric(pP_POSICION) Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If pP_POSICION = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If Val(pP_POSICION) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If pP_POSICION.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pSTATUS 
            If pSTATUS <> "T" Then
                ' Status must be a positive whole number by these rules. The exact string "0" is
                ' therefore always rejected.
                If pSTATUS = "" Or pSTATUS = " " Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Not IsNumeric(pSTATUS) Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Returns "" only when no rule appended anything, which is what the caller tests for.
            Return str_cadValida

        Catch ex As Exception
            ' A Nothing argument passes the earlier comparisons as if it were "", but a later
            ' IndexOf or Length call on it throws. This replaces every message gathered so far
            ' with the exception text, which is still non-empty, so the caller still treats it as
            ' a failure.
            str_cadValida = ex.Message
            Return str_cadValida
        End Try
    End Function

    ''' <summary>
    ''' Insert validator. It has no promotion id, because the insert procedure returns that id, and
    ''' it has no status field.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_PROMOCIONES_DEL_MES_SITIOS(ByVal pID_DETALLEHOME As String, ByVal pID_COMPANIA As String, ByVal pP_NOMBRE_IMG As String, ByVal pP_NOMBRE_IMG_CONT As String, ByVal pP_TOOLTIP As String, ByVal pP_POSICION As String, ByVal pUSUREG As String) As String
        Dim str_cadValida As String = ""

        Try
            'Valida Campo: pID_DETALLEHOME 
            If pID_DETALLEHOME <> "T" Then
                If pID_DETALLEHOME = "" Or pID_DETALLEHOME = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_DETALLEHOME, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_DETALLEHOME <> "T" Then
                If Not IsNumeric(pID_DETALLEHOME) Then
                    str_cadValida = str_cadValida + "El campo: pID_DETALLEHOME, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_DETALLEHOME <> "T" Then
                If pID_DETALLEHOME.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_DETALLEHOME, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pID_COMPANIA 
            If pID_COMPANIA <> "T" Then
                ' The company id has the full five checks here too.
                If pID_COMPANIA = "" Or pID_COMPANIA = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If Not IsNumeric(pID_COMPANIA) Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If pID_COMPANIA = "0" Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If Val(pID_COMPANIA) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If pID_COMPANIA.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pP_NOMBRE_IMG 
            If pP_NOMBRE_IMG <> "T" Then
                ' The image-name rules match those in the read validator, with the same
                ' 50-character limit.
                If pP_NOMBRE_IMG = "" Or pP_NOMBRE_IMG = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_NOMBRE_IMG <> "T" Then
                If IsNumeric(pP_NOMBRE_IMG) Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pP_NOMBRE_IMG <> "T" Then
                If pP_NOMBRE_IMG = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_NOMBRE_IMG <> "T" Then
                If pP_NOMBRE_IMG.Length > 50 Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'Valida Campo: pP_NOMBRE_IMG_CONT 
            If pP_NOMBRE_IMG_CONT <> "T" Then
                ' The content image name has the same rules as the image name.
                If pP_NOMBRE_IMG_CONT = "" Or pP_NOMBRE_IMG_CONT = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_NOMBRE_IMG_CONT <> "T" Then
                If IsNumeric(pP_NOMBRE_IMG_CONT) Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, solo se aceptan valores texto. <br>"
                End If
            End If
            If pP_NOMBRE_IMG_CONT <> "T" Then
                If pP_NOMBRE_IMG_CONT = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_NOMBRE_IMG_CONT <> "T" Then
                If pP_NOMBRE_IMG_CONT.Length > 50 Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'Valida Campo: pP_TOOLTIP 
            If pP_TOOLTIP <> "T" Then
                ' There is no blank check on the tooltip here. An empty tooltip passes because
                ' IsNumeric("") is false and its length is 0.
                If IsNumeric(pP_TOOLTIP) Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, solo se aceptan valores texto. <br>"
                End If
            End If
            If pP_TOOLTIP <> "T" Then
                If pP_TOOLTIP = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_TOOLTIP <> "T" Then
                If pP_TOOLTIP.Length > 50 Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'Valida Campo: pP_POSICION 
            If pP_POSICION <> "T" Then
                ' The position rules repeat those of the read validator.
                If pP_POSICION = "" Or pP_POSICION = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If Not IsNumeric(pP_POSICION) Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If pP_POSICION = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If Val(pP_POSICION) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If pP_POSICION.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pUSUREG 
            If pUSUREG <> "T" Then
                ' The user must be non-blank and non-numeric text of at most 10 characters. For
                ' example, "jlopez" passes, "12345" fails the text rule, and an 11-character name
                ' fails the length rule.
                If pUSUREG = "" Or pUSUREG = " " Then
                    str_cadValida = str_cadValida + "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) Then
                    str_cadValida = str_cadValida + "El campo: pUSUREG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then
                    str_cadValida = str_cadValida + "El campo: pUSUREG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG.Length > 10 Then
                    str_cadValida = str_cadValida + "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            ' An empty result lets the insert go ahead.
            Return str_cadValida

        Catch ex As Exception
            ' As in the other validators, an exception discards the messages collected so far and
            ' returns only its own message.
            str_cadValida = ex.Message
            Return str_cadValida
        End Try
    End Function

    ''' <summary>
    ''' Full-update validator. It combines the id and status rules of the read validator with the
    ''' user rules of the insert validator, and, like insert, skips the tooltip blank check.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_PROMOCIONES_DEL_MES_SITIOS(ByVal pID_PROMOCION As String, ByVal pID_DETALLEHOME As String, ByVal pID_COMPANIA As String, ByVal pP_NOMBRE_IMG As String, ByVal pP_NOMBRE_IMG_CONT As String, ByVal pP_TOOLTIP As String, ByVal pP_POSICION As String, ByVal pUSUREG As String, ByVal pSTATUS As String) As String
        Dim str_cadValida As String = ""

        Try
            'Valida Campo: pID_PROMOCION 
            If pID_PROMOCION <> "T" Then
                ' The promotion id must be a positive whole number, or "T".
                If pID_PROMOCION = "" Or pID_PROMOCION = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If Not IsNumeric(pID_PROMOCION) Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If pID_PROMOCION = "0" Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If Val(pID_PROMOCION) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If pID_PROMOCION.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pID_DETALLEHOME 
            If pID_DETALLEHOME <> "T" Then
                ' The detail id again has only the blank, numeric and dot checks.
                If pID_DETALLEHOME = "" Or pID_DETALLEHOME = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_DETALLEHOME, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_DETALLEHOME <> "T" Then
                If Not IsNumeric(pID_DETALLEHOME) Then
                    str_cadValida = str_cadValida + "El campo: pID_DETALLEHOME, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_DETALLEHOME <> "T" Then
                If pID_DETALLEHOME.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_DETALLEHOME, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pID_COMPANIA 
            If pID_COMPANIA <> "T" Then
                ' The company id has the same five checks as elsewhere.
                If pID_COMPANIA = "" Or pID_COMPANIA = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If Not IsNumeric(pID_COMPANIA) Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If pID_COMPANIA = "0" Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If Val(pID_COMPANIA) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_COMPANIA <> "T" Then
                If pID_COMPANIA.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pP_NOMBRE_IMG 
            If pP_NOMBRE_IMG <> "T" Then
                ' The image-name rules match those in the other validators.
                If pP_NOMBRE_IMG = "" Or pP_NOMBRE_IMG = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_NOMBRE_IMG <> "T" Then
                If IsNumeric(pP_NOMBRE_IMG) Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pP_NOMBRE_IMG <> "T" Then
                If pP_NOMBRE_IMG = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_NOMBRE_IMG <> "T" Then
                If pP_NOMBRE_IMG.Length > 50 Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'Valida Campo: pP_NOMBRE_IMG_CONT 
            If pP_NOMBRE_IMG_CONT <> "T" Then
                ' The content image name follows the same rules.
                If pP_NOMBRE_IMG_CONT = "" Or pP_NOMBRE_IMG_CONT = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_NOMBRE_IMG_CONT <> "T" Then
                If IsNumeric(pP_NOMBRE_IMG_CONT) Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, solo se aceptan valores texto. <br>"
                End If
            End If
            If pP_NOMBRE_IMG_CONT <> "T" Then
                If pP_NOMBRE_IMG_CONT = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_NOMBRE_IMG_CONT <> "T" Then
                If pP_NOMBRE_IMG_CONT.Length > 50 Then
                    str_cadValida = str_cadValida + "El campo: pP_NOMBRE_IMG_CONT, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'Valida Campo: pP_TOOLTIP 
            If pP_TOOLTIP <> "T" Then
                ' The tooltip may be empty on update, matching insert.
                If IsNumeric(pP_TOOLTIP) Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, solo se aceptan valores texto. <br>"
                End If
            End If
            If pP_TOOLTIP <> "T" Then
                If pP_TOOLTIP = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_TOOLTIP <> "T" Then
                If pP_TOOLTIP.Length > 50 Then
                    str_cadValida = str_cadValida + "El campo: pP_TOOLTIP, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            'Valida Campo: pP_POSICION 
            If pP_POSICION <> "T" Then
                ' The position rules are unchanged from the other validators.
                If pP_POSICION = "" Or pP_POSICION = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If Not IsNumeric(pP_POSICION) Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If pP_POSICION = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If Val(pP_POSICION) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If pP_POSICION.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pSTATUS 
            If pSTATUS <> "T" Then
                ' Status follows the same rules as in the read validator.
                If pSTATUS = "" Or pSTATUS = " " Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Not IsNumeric(pSTATUS) Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The accumulated text is returned. It is "" when all nine fields passed.
            Return str_cadValida

        Catch ex As Exception
            ' A Nothing argument ends up here through a member call on it.
            str_cadValida = ex.Message
            Return str_cadValida
        End Try
    End Function

    ''' <summary>
    ''' Validator for the status-only update. It checks the id, user and status with the same rules
    ''' used for those fields elsewhere.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_PROMOCIONES_DEL_MES_SITIOS(ByVal pID_PROMOCION As String, ByVal pUSUREG As String, ByVal pSTATUS As String) As String
        Dim str_cadValida As String = ""

        Try
            'Valida Campo: pID_PROMOCION 
            If pID_PROMOCION <> "T" Then
                ' The promotion id must be a positive whole number.
                If pID_PROMOCION = "" Or pID_PROMOCION = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If Not IsNumeric(pID_PROMOCION) Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If pID_PROMOCION = "0" Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If Val(pID_PROMOCION) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If pID_PROMOCION.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pUSUREG 
            If pUSUREG <> "T" Then
                ' The user follows the same text rules and 10-character limit as on insert.
                If pUSUREG = "" Or pUSUREG = " " Then
                    str_cadValida = str_cadValida + "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) Then
                    str_cadValida = str_cadValida + "El campo: pUSUREG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then
                    str_cadValida = str_cadValida + "El campo: pUSUREG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG.Length > 10 Then
                    str_cadValida = str_cadValida + "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            'Valida Campo: pSTATUS 
            If pSTATUS <> "T" Then
                ' The status rules are identical to those in the full-update validator.
                If pSTATUS = "" Or pSTATUS = " " Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Not IsNumeric(pSTATUS) Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' "" means the status change can proceed.
            Return str_cadValida

        Catch ex As Exception
            ' The exception text replaces any collected messages.
            str_cadValida = ex.Message
            Return str_cadValida
        End Try
    End Function

#End Region


#Region "Update Posicion"


    ''' <summary>
    ''' Changes only a row's position. It validates the id and position, then runs the position
    ''' procedure with three positional arguments.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_PROMOCIONES_DEL_MES_SITIOS_POSICION(ByVal pID_PROMOCION As String, ByVal pP_POSICION As String, ByVal pUSUREG As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Datos As New DataSet
        ' The validator is given pUSUREG but applies no rule to it. Only the quote doubling below
        ' acts on the user value.
        Dim str_resultado As String = Validar_Datos_Update_TBL_PROMOCIONES_DEL_MES_SITIOS_POSICION(pID_PROMOCION, pP_POSICION, pUSUREG)

        If str_resultado = "" Then
            Try
                ' The id and position are concatenated without escaping after passing the numeric
                ' checks (or as "T"). The user is quoted with its single quotes doubled.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_PROMOCIONES_DEL_MES_SITIOS_POSICION '" & pID_PROMOCION & "', '" & pP_POSICION & "', '" & Replace(pUSUREG, "'", "''") & "'"
                ' The DataSet from EjecutaQuerySQL is passed back as is.
                ds_Datos = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                ' A failure surfaces as a code "0" error DataSet.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_resultado)
        End If

    End Function

    ''' <summary>
    ''' Only the promotion id and position are checked. The pUSUREG argument is accepted but not
    ''' examined, so any user text, including blank, passes.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_PROMOCIONES_DEL_MES_SITIOS_POSICION(ByVal pID_PROMOCION As String, ByVal pP_POSICION As String, ByVal pUSUREG As String) As String
        Dim str_cadValida As String = ""

        Try
            'Valida Campo: pID_PROMOCION 
            If pID_PROMOCION <> "T" Then
                ' Same id rules as the other validators: not blank, numeric, not "0", not
                ' negative, no dot.
                If pID_PROMOCION = "" Or pID_PROMOCION = " " Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If Not IsNumeric(pID_PROMOCION) Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If pID_PROMOCION = "0" Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If Val(pID_PROMOCION) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_PROMOCION <> "T" Then
                If pID_PROMOCION.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pID_PROMOCION, no se aceptan valores decimales. <br>"
                End If
            End If

            'Valida Campo: pP_POSICION 
            If pP_POSICION <> "T" Then
                ' Position must be a positive whole number by these checks. For example, "5"
                ' passes and "5.0" fails on the dot.
                If pP_POSICION = "" Or pP_POSICION = " " Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If Not IsNumeric(pP_POSICION) Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If pP_POSICION = "0" Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If Val(pP_POSICION) < 0 Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pP_POSICION <> "T" Then
                If pP_POSICION.IndexOf(".", 0) >= 0 Then
                    str_cadValida = str_cadValida + "El campo: pP_POSICION, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty return lets the position update run.
            Return str_cadValida

        Catch ex As Exception
            ' The exception message replaces any collected messages, which still blocks the
            ' update.
            str_cadValida = ex.Message
            Return str_cadValida
        End Try
    End Function

#End Region

End Class
