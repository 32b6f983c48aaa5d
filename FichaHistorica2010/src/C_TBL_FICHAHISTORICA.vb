' Stores free text as a header record plus ordered detail rows of at most 50 characters, and reads
' it back. F_IngresarFicha creates the header through a stored procedure that returns its key,
' then cuts the text, preferably at a space or slash, and inserts each piece through
' C_TBL_FICHAHISTORICADET. F_ActualizarFicha deletes an existing key's details and rewrites them
' the same way, after turning line breaks into ¬ markers. F_ObtenerFichaDetalle and its auxiliary
' variant concatenate the detail rows back into one string. The remaining methods validate their
' arguments before calling stored procedures on the database named by pDataBase.
Imports System.Data.SqlClient

Public Class C_TBL_FICHAHISTORICA

#Region "Funciones y Procedimientos Públicos"

    ''' <summary>
    ''' Returns the new header key after every piece has been inserted under it. Text shorter than
    ''' 50 characters, including an empty string, goes in as a single detail row through the Else
    ''' branch. Line breaks are stored as given here, unlike in F_ActualizarFicha.
    ''' </summary>
    Public Function F_IngresarFicha(ByVal sTexto As String, ByVal sUsuario As String, ByVal pDataBase As String) As String
        Dim FTD As New C_TBL_FICHAHISTORICADET
        Dim ID_Ficha As String
        Dim Guardar As String
        Dim iFin As Integer
        Dim iInicio As Integer

        Dim sMsg As String = ""
        'Ejecuta el SP de insertar (devuelve clave de Ficha)
        ID_Ficha = F_SET_INSERT_TBL_FICHAHISTORICA(sUsuario, pDataBase)

        ' iInicio is the start of the current chunk and iFin is its exclusive end.
        iInicio = 0
        iFin = 50

        ' Used as is only when the whole text is shorter than 50 characters, since the Else branch
        ' then inserts it directly.
        sMsg = sTexto
        While (1)
            If sTexto.Length >= iFin Then
                sMsg = sTexto.Substring(iInicio, iFin - iInicio)
                Dim i As Integer = sMsg.Length

                ' Scans the chunk backwards for a break character and lowers iFin by one for each
                ' character passed, so iFin stays just past the last kept character. Example: with
                ' iInicio 0 and a space at index 44, the scan passes indexes 49 to 45, iFin drops
                ' from 50 to 45, and sMsg keeps 45 characters ending with the space.
                Do While (1)
                    i = i - 1
                    ' There is no space or slash anywhere in the chunk, so the cut is forced at 50
                    ' characters and sMsg keeps the full chunk.
                    If i < 0 Then
                        iFin = iInicio + 50
                        Exit Do
                    End If
                    Dim caracter As String = sMsg.Substring(i, 1)

                    If VerificaNoAlfabetico(caracter) = True Then

                        ' The break character stays at the end of this piece, so joining the
                        ' pieces later restores the text without adding separators.
                        sMsg = sMsg.Substring(0, i + 1)
                        Exit Do
                    Else
                        iFin = iFin - 1
                    End If
                Loop
                Guardar = FTD.F_SET_INSERT_TBL_FICHAHISTORICADET(ID_Ficha, sMsg, sUsuario, pDataBase)
                iInicio = iFin
                iFin = iInicio + 50
                ' Fewer than 50 characters remain, so sMsg becomes the tail. iFin is pushed one
                ' past the length so the next test fails and the Else branch inserts the tail and
                ' ends the loop. Example: for length 120 and iInicio 95, iFin 145 becomes 120, the
                ' tail holds 25 characters, and iFin ends at 121.
                If iFin > sTexto.Length Then
                    iFin = sTexto.Length
                    sMsg = sTexto.Substring(iInicio, iFin - iInicio)
                    iFin = iFin + 1
                End If
            Else
                Guardar = FTD.F_SET_INSERT_TBL_FICHAHISTORICADET(ID_Ficha, sMsg, sUsuario, pDataBase)
                Exit While
            End If
        End While

        Return ID_Ficha

    End Function

    ''' <summary>
    ''' Replaces the details of sID_Ficha rather than appending to them: all existing rows are
    ''' deleted first, then the new text is cut and inserted as in F_IngresarFicha. The header row
    ''' is not touched, and the given key is returned unchanged.
    ''' </summary>
    Public Function F_ActualizarFicha(ByVal sID_Ficha As String, ByVal sTexto As String, ByVal sUsuario As String, ByVal pDataBase As String) As String
        Dim FTD As C_TBL_FICHAHISTORICADET

        FTD = New C_TBL_FICHAHISTORICADET
        FTD.F_SET_DELETE_TBL_FICHAHISTORICADET(sID_Ficha, pDataBase)

        Dim Guardar As String
        Dim iFin As Integer
        Dim iInicio As Integer

        Dim sMsg As String = ""

        iInicio = 0
        iFin = 50

        ' Each LF or CR becomes a space plus ¬, so a line break is also a place where a piece may
        ' end, and F_ObtenerFichaDetalle later turns each ¬ into <br>. A CRLF pair yields two
        ' markers.
        sTexto = sTexto.Replace(Chr(10), " ¬")
        sTexto = sTexto.Replace(Chr(13), " ¬")
        sMsg = sTexto

        While 1
            If sTexto.Length >= iFin Then
                sMsg = sTexto.Substring(iInicio, iFin - iInicio)
                Dim i As Integer = sMsg.Length

                Do While 1
                    i = i - 1
                    If i < 0 Then
                        iFin = iInicio + 50
                        Exit Do
                    End If
                    Dim caracter As String = sMsg.Substring(i, 1)


                    If VerificaNoAlfabetico(caracter) = True Then
                        sMsg = sMsg.Substring(0, i + 1)
                        Exit Do
                    Else
                        iFin = iFin - 1
                    End If
                Loop

                Guardar = FTD.F_SET_INSERT_TBL_FICHAHISTORICADET(sID_Ficha, sMsg, sUsuario, pDataBase)
                iInicio = iFin
                iFin = iInicio + 50
                If iFin > sTexto.Length Then
                    iFin = sTexto.Length
                    sMsg = sTexto.Substring(iInicio, iFin - iInicio)
                    iFin = iFin + 1
                End If
            Else
                Guardar = FTD.F_SET_INSERT_TBL_FICHAHISTORICADET(sID_Ficha, sMsg, sUsuario, pDataBase)
                Exit While
            End If
        End While

        Return sID_Ficha
    End Function

    ''' <summary>
    ''' Decides where a piece may end. Only a single space or slash counts; any other string,
    ''' including a longer one, gives False.
    ''' </summary>
    Public Function VerificaNoAlfabetico(ByVal sCaracter As String) As Boolean
        If sCaracter = " " Or sCaracter = "/" Then
            Return True 'Es True cuando ya encontro el punto en donde termina el texto
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Joins every detail row in the order the dataset returns them, encodes the text for HTML, so
    ''' that stored markup shows as text, and converts the ¬ markers into HTML line breaks.
    ''' </summary>
    Public Function F_ObtenerFichaDetalle(ByVal sID_Ficha As String, ByVal pDataBase As String) As String
        Dim dts As New DataSet
        Dim FTD As New C_TBL_FICHAHISTORICADET
        dts = FTD.F_GET_TBL_FICHAHISTORICADET("T", sID_Ficha, "T", "T", pDataBase) 'Lista Todo

        Dim i As Integer = 0
        Dim result As String = ""
        While (i < dts.Tables(0).Rows.Count)
            ' Rows are joined with no separator, relying on each stored piece already carrying its
            ' trailing space or slash.
            result = result + dts.Tables(0).Rows(i)("DETALLE")
            i = i + 1
        End While
        ' HtmlEncode runs first and may rewrite ¬, so the marker is looked for in its encoded
        ' form. Encoding ¬ with the same call makes the search string match whatever form the
        ' encoder produced.
        Return System.Net.WebUtility.HtmlEncode(result).Replace(System.Net.WebUtility.HtmlEncode("¬"), "<br>")
    End Function

    ''' <summary>
    ''' Joins the rows the same way as F_ObtenerFichaDetalle, but through the auxiliary query and
    ''' without HTML encoding, so stored markup and ¬ markers come back raw.
    ''' </summary>
    Public Function F_ObtenerFichaDetalleAuxiliar(ByVal sID_Ficha As String, ByVal pDataBase As String) As String
        Dim dts As New DataSet
        Dim FTD As New C_TBL_FICHAHISTORICADET
        dts = FTD.F_GET_TBL_FICHAHISTORICADET_AUXILIAR("T", sID_Ficha, "T", "T", pDataBase) 'Lista Todo

        Dim i As Integer = 0
        Dim result As String = ""
        While (i < dts.Tables(0).Rows.Count)
            result = result + dts.Tables(0).Rows(i)("DETALLE")
            i = i + 1
        End While
        Return result
    End Function


#End Region

#Region "PROCEDIMIENTOS Y FUNCIONES PRIVADOS"

    'TBL_FICHAHISTORICA------------------------------------------------------------------------
    Public Function F_GET_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pSTATUS As String, ByVal pDataBase As String) As DataSet
        Dim lobjDataSet As New DataSet
        ' Both arguments are limited to numbers or T before they are pasted into the SQL text. On
        ' a bad argument or a query error, the caller gets an error DataSet from FG_Validaciones
        ' instead of an exception.
        If Me.Validar_Datos_Get_TBL_FICHAHISTORICA(pID_FICHAHISTORICA, pSTATUS) Then
            Try
                str_cadenaSQL = "SP_GET_TBL_FICHAHISTORICA '" + pID_FICHAHISTORICA + "', '" + pSTATUS + "'"
                lobjDataSet = MCC_MyFunciones.TraeDataSetSQL(str_cadenaSQL, pDataBase)
                Return lobjDataSet
            Catch e As Exception
                str_mensaje = e.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function

    ''' <summary>
    ''' Creates the header row and returns its new key as text, read from the decimal output
    ''' parameter. On failure it returns the exception message or a fixed validation message in
    ''' place of a key, so callers get a string either way.
    ''' </summary>
    Private Function F_SET_INSERT_TBL_FICHAHISTORICA(ByVal pUSUARIOREGISTRO As String, ByVal pDataBase As String) As String
        Dim lobjDataSet As New DataSet
        Dim lCls_StrConnString As New MyClsConnection10.C_Conexiones

        Dim lSqlC_Cnn As New SqlConnection
        Dim lSqlC_Comando As New SqlCommand
        Dim lSqlP_Param As New SqlParameter
        If Me.Validar_Datos_Insert_TBL_FICHAHISTORICA(pUSUARIOREGISTRO) Then
            Try
                Dim strConn As String

                strConn = lCls_StrConnString.C_strConexionSQL(pDataBase)
                lSqlC_Cnn = New SqlConnection(strConn)
                lSqlC_Comando = New SqlCommand("SP_SET_INSERT_TBL_FICHAHISTORICA ", lSqlC_Cnn)
                lSqlC_Comando.CommandType = CommandType.StoredProcedure
                lSqlP_Param = New SqlParameter("@PIN_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                lSqlP_Param.Direction = ParameterDirection.Input
                lSqlP_Param.Value = pUSUARIOREGISTRO
                lSqlC_Comando.Parameters.Add(lSqlP_Param)

                'salida

                lSqlP_Param = New SqlParameter("@POU_ID_FICHAHISTORICA", SqlDbType.Decimal, 100)
                lSqlP_Param.Direction = ParameterDirection.Output
                lSqlC_Comando.Parameters.Add(lSqlP_Param)

                ' Output parameter values are filled in once ExecuteNonQuery completes, so reading
                ' them after Close works. The Finally block closes again for the error path, and
                ' closing an already closed SqlConnection is allowed.
                lSqlC_Cnn.Open()
                lSqlC_Comando.ExecuteNonQuery()
                lSqlC_Cnn.Close()

                Return Convert.ToString(lSqlC_Comando.Parameters("@POU_ID_FICHAHISTORICA").Value)

            Catch e As Exception
                str_mensaje = e.Message
                Return str_mensaje
            Finally
                lSqlC_Cnn.Close()
            End Try
        Else
            Return "Tipo de Dato Incorrecto"
        End If

    End Function

    Private Function F_SET_UPDATE_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String, ByVal pDataBase As String) As DataSet
        Dim lobjDataSet As New DataSet
        If Me.Validar_Datos_Update_TBL_FICHAHISTORICA(pID_FICHAHISTORICA, pUSUARIOREGISTRO, pSTATUS) Then
            Try
                ' Single quotes in the user name are doubled because it is free text. The ID and
                ' status go in unescaped, since the validator lets only numbers or T through.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_FICHAHISTORICA '" + pID_FICHAHISTORICA + "', '" + pUSUARIOREGISTRO.Replace("'", "''") + "', '" + pSTATUS + "'"
                lobjDataSet = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, pDataBase)
                Return lobjDataSet
            Catch e As Exception
                str_mensaje = e.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function

    Private Function F_SET_UPDATE_STS_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String, ByVal pDataBase As String) As DataSet
        Dim lobjDataSet As New DataSet
        If Me.Validar_Datos_Update_Sts_TBL_FICHAHISTORICA(pID_FICHAHISTORICA, pUSUARIOREGISTRO, pSTATUS) Then
            Try
                ' Takes the same arguments and checks as F_SET_UPDATE_TBL_FICHAHISTORICA, but
                ' calls the status-update procedure.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_FICHAHISTORICA_STS '" + pID_FICHAHISTORICA + "', '" + pUSUARIOREGISTRO.Replace("'", "''") + "', '" + pSTATUS + "' "
                lobjDataSet = MCC_MyFunciones.EjecutaQuerySQL(str_cadenaSQL, pDataBase)
                Return lobjDataSet
            Catch e As Exception
                str_mensaje = e.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function


    Private Function Validar_Datos_Get_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pSTATUS As String) As Boolean
        If Not pID_FICHAHISTORICA = "" And Not pSTATUS = "" Then
            ' The checks use trimmed values, while callers embed the untrimmed ones. Example: ID "
            ' 12" with status "1" passes, and an empty status fails at the outer test.
            If (IsNumeric(Trim(pID_FICHAHISTORICA)) Or pID_FICHAHISTORICA = "T") And (IsNumeric(Trim(pSTATUS)) Or pSTATUS = "T") Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Function Validar_Datos_Insert_TBL_FICHAHISTORICA(ByVal pUSUARIOREGISTRO As String) As Boolean
        If pUSUARIOREGISTRO <> "" Then
            ' Accepts a user name only when it is not numeric or is exactly T. For example, "abc"
            ' passes and "123" fails.
            If Not IsNumeric(Trim(pUSUARIOREGISTRO)) Or pUSUARIOREGISTRO = "T" Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Function Validar_Datos_Update_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String) As Boolean
        If Not pID_FICHAHISTORICA = "" And Not pUSUARIOREGISTRO = "" And Not pSTATUS = "" Then
            ' ID and status must be numbers or T, and the user name must be non-numeric or T. VB
            ' And and Or evaluate every operand, which changes nothing here because each operand
            ' is a plain test.
            If (IsNumeric(Trim(pID_FICHAHISTORICA)) Or pID_FICHAHISTORICA = "T") And (Not IsNumeric(Trim(pUSUARIOREGISTRO)) Or pUSUARIOREGISTRO = "T") And (IsNumeric(Trim(pSTATUS)) Or pSTATUS = "T") Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Function Validar_Datos_Update_Sts_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pUSUARIOREGISTRO As String, ByVal pSTATUS As String) As Boolean
        If Not pID_FICHAHISTORICA = "" And Not pUSUARIOREGISTRO = "" And Not pSTATUS = "" Then
            ' Applies the same rules as Validar_Datos_Update_TBL_FICHAHISTORICA.
            If (IsNumeric(Trim(pID_FICHAHISTORICA)) Or pID_FICHAHISTORICA = "T") And (Not IsNumeric(Trim(pUSUARIOREGISTRO)) Or pUSUARIOREGISTRO = "T") And (IsNumeric(Trim(pSTATUS)) Or pSTATUS = "T") Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

#End Region

End Class
