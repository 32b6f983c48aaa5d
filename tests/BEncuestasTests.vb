Imports B_Encuestas

Public Class BEncuestasTests

    ''' <summary>
    ''' Database name passed as the last argument to every call in this class except the date-range
    ''' query, which takes no database argument.
    ''' </summary>
    Const BD As String = "DB_AdminEvtato"

    ''' <summary>
    ''' Inserts a response with fixed promotion, guest and date values and returns the new id. The
    ''' reservation and survey date vary so each test can tell its rows apart, and the survey id
    ''' defaults to "1". The returned text doubles as the assertion message, so if the insert
    ''' returns error text instead of a number, that text shows in the test output.
    ''' </summary>
    Private Function NuevaRespuesta(ByVal reservacion As String, ByVal fechaEncuesta As String, Optional ByVal encuesta As String = "1") As String
        Dim id = New C_ENCUESTA_RESPUESTAS().F_SET_INSERT_TBL_ENCUESTA_RESPUESTAS(encuesta, "PROMO10", "Diez por ciento", reservacion,
            "ana@correo.com", "Ana Lopez", "2026-11-20", "2026-11-01", fechaEncuesta, "2026-12-01", "2026-12-31", "prueba", BD)
        Assert.True(IsNumeric(id), id)
        Return id
    End Function

    ''' <summary>
    ''' Inserts a question under survey "1" with a fixed title. Tests that need a question id for
    ''' detail rows call this.
    ''' </summary>
    Private Function NuevaPregunta() As String
        Dim id = New C_TBL_ENCUESTA_PREGUNTA().F_SET_INSERT_TBL_ENCUESTA_PREGUNTA("1", "A", "B", "1", "1", "Como fue su estancia", "1", "texto", "5", "1", "1", "prueba", BD)
        Assert.True(IsNumeric(id), id)
        Return id
    End Function

    <Fact>
    Public Sub Respuestas_InsertaConsultaActualizaCambiaStatusRangoYCodigo()
        Dim c As New C_ENCUESTA_RESPUESTAS
        Dim id = NuevaRespuesta("778899", "2026-12-10")
        ' "T" is the wildcard in every filter except the id, so only the new id narrows the
        ' lookup.
        Dim r = Fila(c.F_GET_TBL_ENCUESTA_RESPUESTAS(id, "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", BD))
        Assert.Equal("PROMO10", r("TER_CODIGO_PROMOCION"))
        Assert.Equal("2026-12-10", r("TER_FECHA_ENCUESTA"))
        ' Sets new promotion, reservation and survey date, user "editor" and status "1". The next
        ' query filters on those new values, so finding the row proves each one was written.
        c.F_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS(id, "1", "PROMO20", "Veinte por ciento", "RES-778899", "ana@correo.com", "Ana Lopez",
            "2026-11-20", "2026-11-01", "2026-12-11", "2026-12-01", "2026-12-31", "editor", "1", BD)
        r = Fila(c.F_GET_TBL_ENCUESTA_RESPUESTAS(id, "1", "PROMO20", "T", "RES-778899", "T", "T", "T", "T", "2026-12-11", "T", "T", "1", BD))
        Assert.Equal("editor", r("TER_USUARIOREGISTRO"))
        ' Status becomes "2" under user "baja". Later lookups must pass status "2" to reach the
        ' row.
        c.F_SET_UPDATE_STS_TBL_ENCUESTA_RESPUESTAS(id, "baja", "2", BD)
        Assert.Equal("baja", Fila(c.F_GET_TBL_ENCUESTA_RESPUESTAS(id, "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "2", BD))("TER_USUARIOREGISTRO"))

        ' Range by company: survey 1 belongs to company 1, survey 2 to company 2.
        Dim dentro = NuevaRespuesta("112233", "2027-03-15")
        Dim otraEmpresa = NuevaRespuesta("445566", "2027-03-16", "2")
        NuevaRespuesta("667788", "2027-04-01")
        ' Dates go in as yyyyMMdd digits, followed by a company id. The 2027-03-16 response is in
        ' March but belongs to survey 2, and 2027-04-01 falls outside the range, so only dentro
        ' should come back for company "1".
        Dim ids = c.F_GET_ENCUESTA_RESPUESTAS_RANGOS_FECHAS("20270301", "20270331", "1").Tables(0).Rows.Cast(Of DataRow).Select(Function(x) x("ID_ENCUESTA_RESPUESTAS").ToString())
        Assert.Equal({dentro}, ids)
        ' With the company set to the wildcard, both March responses match (dentro and
        ' otraEmpresa), giving 2 rows.
        Assert.Equal(2, c.F_GET_ENCUESTA_RESPUESTAS_RANGOS_FECHAS("20270301", "20270331", "T").Tables(0).Rows.Count)

        ' Looks up the code by reservation "112233" and survey "1". Survey "2" has no response
        ' with that reservation, so the second call returns an empty table rather than an error
        ' message.
        Assert.Equal("PROMO10", Fila(c.F_GET_OBTIENE_CODIGO("112233", "1", BD))("TER_CODIGO_PROMOCION"))
        Assert.Empty(c.F_GET_OBTIENE_CODIGO("112233", "2", BD).Tables(0).Rows)

        ' Survey 9 does not exist.
        FallaSinRetenerConexion(Function() c.F_SET_INSERT_TBL_ENCUESTA_RESPUESTAS("9", "PROMO10", "Diez por ciento", "123456",
            "ana@correo.com", "Ana Lopez", "2026-11-20", "2026-11-01", "2026-12-10", "2026-12-01", "2026-12-31", "prueba", BD))
    End Sub

    <Fact>
    Public Sub Folios_InsertaConsultaActualizaYCambiaStatus()
        Dim c As New C_TBL_ENCUESTA_FOLIOS
        Dim id = c.F_SET_INSERT_TBL_ENCUESTA_FOLIOS("F-0001", "ana@correo.com", "prueba", BD)
        Assert.True(IsNumeric(id), id)
        ' The lookup filters on both the id and the folio text, so after the update the new folio
        ' "F-0002" has to be passed.
        Assert.Equal("ana@correo.com", Fila(c.F_GET_TBL_ENCUESTA_FOLIOS(id, "F-0001", "T", "T", BD))("TEF_EMAIL"))
        c.F_SET_UPDATE_TBL_ENCUESTA_FOLIOS(id, "F-0002", "luis@correo.com", "editor", "1", BD)
        Assert.Equal("luis@correo.com", Fila(c.F_GET_TBL_ENCUESTA_FOLIOS(id, "F-0002", "T", "1", BD))("TEF_EMAIL"))
        c.F_SET_UPDATE_STS_TBL_ENCUESTA_FOLIOS(id, "baja", "2", BD)
        ' Status "2" rows are still returned when filtered by that status, and they keep the user
        ' from the status change.
        Assert.Equal("baja", Fila(c.F_GET_TBL_ENCUESTA_FOLIOS(id, "T", "T", "2", BD))("TEF_USUARIOREGISTRO"))
    End Sub

    <Fact>
    Public Sub Preguntas_InsertaConsultaActualizaYCambiaStatus()
        Dim c As New C_TBL_ENCUESTA_PREGUNTA
        Dim id = NuevaPregunta()
        Assert.Equal("Como fue su estancia", Fila(c.F_GET_TBL_ENCUESTA_PREGUNTA(id, "1", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", BD))("TRP_TITULO_PREGUNTA"))
        ' The next query filters on the updated values "B", "C", "2", "3" and "4" with everything
        ' else as wildcards, so a match shows those fields were stored.
        c.F_SET_UPDATE_TBL_ENCUESTA_PREGUNTA(id, "1", "B", "C", "2", "3", "Volveria con nosotros", "1", "texto", "4", "1", "1", "editor", "1", BD)
        Dim r = Fila(c.F_GET_TBL_ENCUESTA_PREGUNTA(id, "T", "B", "C", "2", "3", "T", "T", "T", "4", "T", "T", "1", BD))
        Assert.Equal("Volveria con nosotros", r("TRP_TITULO_PREGUNTA"))
        c.F_SET_UPDATE_STS_TBL_ENCUESTA_PREGUNTA(id, "baja", "2", BD)
        Assert.Equal("baja", Fila(c.F_GET_TBL_ENCUESTA_PREGUNTA(id, "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "2", BD))("TRP_USUARIOREGISTRO"))
        ' Survey "9" does not exist, so this insert is expected to fail in the same way as the
        ' response insert above.
        FallaSinRetenerConexion(Function() c.F_SET_INSERT_TBL_ENCUESTA_PREGUNTA("9", "A", "B", "1", "1", "Como fue su estancia", "1", "texto", "5", "1", "1", "prueba", BD))
    End Sub

    <Fact>
    Public Sub RespuestasDetalle_InsertaConsultaActualizaYCambiaStatus()
        ' A detail row needs an existing response and question, so both are created first.
        Dim respuesta = NuevaRespuesta("990011", "2026-12-12")
        Dim pregunta = NuevaPregunta()
        Dim c As New C_TBL_ENCUESTA_RESPUESTAS_DET
        Dim id = c.F_SET_INSERT_TBL_ENCUESTA_RESPUESTAS_DET(respuesta, pregunta, "Excelente", "prueba", BD)
        Assert.True(IsNumeric(id), id)
        ' Filters by response and question with the detail id left as the wildcard, because the
        ' lookup is checked before the id is used.
        Assert.Equal("Excelente", Fila(c.F_GET_TBL_ENCUESTA_RESPUESTAS_DET("T", respuesta, pregunta, "T", "T", BD))("TERD_RESPUESTA"))
        c.F_SET_UPDATE_TBL_ENCUESTA_RESPUESTAS_DET(id, respuesta, pregunta, "Buena", "editor", "1", BD)
        ' Filters by the new answer text "Buena" and status "1" to confirm the update changed
        ' both.
        Assert.Equal("editor", Fila(c.F_GET_TBL_ENCUESTA_RESPUESTAS_DET(id, "T", "T", "Buena", "1", BD))("TERD_USUARIOREGISTRO"))
        c.F_SET_UPDATE_STS_TBL_ENCUESTA_RESPUESTAS_DET(id, "baja", "2", BD)
        Assert.Equal("baja", Fila(c.F_GET_TBL_ENCUESTA_RESPUESTAS_DET(id, "T", "T", "T", "2", BD))("TERD_USUARIOREGISTRO"))
    End Sub

    <Fact>
    Public Sub Validaciones_BlancoNumericoCeroNegativoDecimalLongitudYT()
        Dim f As New C_TBL_ENCUESTA_FOLIOS
        ' A blank id breaks two rules, and both messages come back concatenated in order, each
        ' ending in " <br>". The validators gather every failing rule instead of stopping at the
        ' first.
        Assert.Equal("El campo: pID_ENCUESTA_FOLIOS, no acepta valor blanco o espacio. <br>" &
                     "El campo: pID_ENCUESTA_FOLIOS, solo se aceptan valores númericos. <br>",
                     MensajeError(f.F_GET_TBL_ENCUESTA_FOLIOS("", "T", "T", "T", BD)))
        ' Status "0", "-1" and "1.5" each trigger a separate numeric rule, even though "T" is
        ' accepted in the same slot.
        Assert.Contains("pTEF_STATUS, no acepta valor CERO (0)", MensajeError(f.F_GET_TBL_ENCUESTA_FOLIOS("T", "T", "T", "0", BD)))
        Assert.Contains("pTEF_STATUS, no se aceptan valores negativos", MensajeError(f.F_GET_TBL_ENCUESTA_FOLIOS("T", "T", "T", "-1", BD)))
        Assert.Contains("pTEF_STATUS, no se aceptan valores decimales", MensajeError(f.F_GET_TBL_ENCUESTA_FOLIOS("T", "T", "T", "1.5", BD)))
        ' Inserts return validation text as a plain string. A 21-character folio exceeds the
        ' 20-character limit.
        Assert.Contains("pTEF_FOLIO, supera la longitud permitida. Longitud Permitida: 20.", f.F_SET_INSERT_TBL_ENCUESTA_FOLIOS(New String("F"c, 21), "a@b.mx", "u", BD))
        ' An email made only of digits is rejected as non-text.
        Assert.Contains("pTEF_EMAIL, solo se aceptan valores texto", f.F_SET_INSERT_TBL_ENCUESTA_FOLIOS("F-1", "12345", "u", BD))
        ' The column value "ABC" has 3 characters against a limit of 2.
        Assert.Contains("pTRP_COL, supera la longitud permitida. Longitud Permitida: 2.",
                        New C_TBL_ENCUESTA_PREGUNTA().F_SET_INSERT_TBL_ENCUESTA_PREGUNTA("1", "ABC", "B", "1", "1", "t", "1", "x", "5", "1", "1", "u", BD))
    End Sub

    <Fact>
    Public Sub RangoYCodigo_ValoresNoNumericosDanTipoIncorrecto()
        Dim c As New C_ENCUESTA_RESPUESTAS
        ' A dashed date such as "2027-03-01" is rejected with a single generic message, not the
        ' per-field messages of the table validators.
        Assert.Equal("TIPO DE DATO INCORRECTO", MensajeError(c.F_GET_ENCUESTA_RESPUESTAS_RANGOS_FECHAS("2027-03-01", "T", "1")))
        Assert.Equal("TIPO DE DATO INCORRECTO", MensajeError(c.F_GET_OBTIENE_CODIGO("", "1", BD)))
        ' "t" in any case is the wildcard here.
        Assert.IsType(Of DataTable)(c.F_GET_ENCUESTA_RESPUESTAS_RANGOS_FECHAS("t", "T", " t ").Tables(0))
        ' The assertion treats a table named "Error" as the failure shape, so this check confirms
        ' the wildcard call succeeded.
        Assert.NotEqual("Error", c.F_GET_ENCUESTA_RESPUESTAS_RANGOS_FECHAS("t", "T", " t ").Tables(0).TableName)
    End Sub

    <Fact>
    Public Sub ErrorDeBaseDeDatos_InsertDeDetalleSinRespuesta()
        ' Both ids are valid positive integers and pass validation, so the failure has to come
        ' from the database when no such response or question exists.
        FallaSinRetenerConexion(Function() New C_TBL_ENCUESTA_RESPUESTAS_DET().F_SET_INSERT_TBL_ENCUESTA_RESPUESTAS_DET("999999", "999999", "Buena", "prueba", BD))
    End Sub

End Class
