Imports B_Programacion_Horarios

Public Class BProgramacionHorariosTests

    <Fact>
    Public Sub FechasProgramar_InsertaConsultaActualizaYCambiaStatus()
        Dim c As New C_TBL_Fechas_Programar
        ' Start and end dates are yyyyMMdd text, and this library's methods take no database name.
        Dim id = c.F_SET_INSERT_TBL_Fechas_Programar("20300101", "20300115", "prueba")
        Assert.True(IsNumeric(id), id)
        Assert.Equal("20300115", Fila(c.F_GET_TBL_Fechas_Programar(id, "T", "T", "T"))("FP_FechaFin"))
        c.F_SET_UPDATE_TBL_Fechas_Programar(id, "20300102", "20300116", "editor", "1")
        Dim r = Fila(c.F_GET_TBL_Fechas_Programar(id, "20300102", "T", "1"))
        Assert.Equal("20300116", r("FP_FechaFin"))
        Assert.Equal("editor", r("FP_Usuario"))
        c.F_SET_UPDATE_STS_TBL_Fechas_Programar(id, "baja", "2")
        ' Once the row has status "2", filtering on status "1" returns nothing. The status filter
        ' matches exactly.
        Assert.Empty(c.F_GET_TBL_Fechas_Programar(id, "T", "T", "1").Tables(0).Rows)
        Assert.Equal("baja", Fila(c.F_GET_TBL_Fechas_Programar(id, "T", "T", "2"))("FP_Usuario"))
    End Sub

    <Fact>
    Public Sub HorarioDefault_InsertaConsultaActualizaYCambiaStatus()
        ' Sunday (1) stays out of these rows: the default-week test below owns it.
        Dim c As New C_TBL_Horario_Default
        ' Days are pipe-terminated day numbers, so "2|3|4|" stands for three days.
        Dim id = c.F_SET_INSERT_TBL_Horario_Default("2|3|4|", "09:00", "18:00", "prueba")
        Assert.True(IsNumeric(id), id)
        Assert.Equal("2|3|4|", Fila(c.F_GET_TBL_Horario_Default(id, "T", "T", "T", "T"))("HD_Dias"))
        c.F_SET_UPDATE_TBL_Horario_Default(id, "5|6|7|", "10:00", "20:00", "editor", "1")
        Dim r = Fila(c.F_GET_TBL_Horario_Default(id, "5|6|7|", "10:00", "T", "1"))
        Assert.Equal("20:00", r("HD_HorarioFin"))
        c.F_SET_UPDATE_STS_TBL_Horario_Default(id, "baja", "2")
        Assert.Equal("baja", Fila(c.F_GET_TBL_Horario_Default(id, "T", "T", "T", "2"))("HD_Usuario"))
    End Sub

    <Fact>
    Public Sub HorarioProgramar_InsertaConsultaActualizaYCambiaStatus()
        Dim fechas = New C_TBL_Fechas_Programar().F_SET_INSERT_TBL_Fechas_Programar("20310101", "20310102", "prueba")
        Dim c As New C_TBL_Horario_Programar
        ' A schedule row refers to a date-range id, so the range is inserted first and its
        ' returned id is passed in.
        Dim id = c.F_SET_INSERT_TBL_Horario_Programar(fechas, "4|", "08:00", "12:00", "prueba")
        Assert.True(IsNumeric(id), id)
        ' Looks up by the date-range id with the schedule id as the wildcard, so the range's row
        ' is found without knowing the new id.
        Assert.Equal("4|", Fila(c.F_GET_TBL_Horario_Programar("T", fechas, "T", "T", "T", "T"))("HP_Dias"))
        c.F_SET_UPDATE_TBL_Horario_Programar(id, fechas, "4|5|", "07:00", "13:00", "editor", "1")
        Dim r = Fila(c.F_GET_TBL_Horario_Programar(id, fechas, "4|5|", "T", "T", "1"))
        Assert.Equal("07:00", r("HP_HorarioInicio"))
        c.F_SET_UPDATE_STS_TBL_Horario_Programar(id, "baja", "2")
        Assert.Equal("baja", Fila(c.F_GET_TBL_Horario_Programar(id, "T", "T", "T", "T", "2"))("HP_Usuario"))
    End Sub

    <Fact>
    Public Sub ObtenerHorarioActual_RangoEspecialAntesQueSemanaDefault()
        Dim fechas = New C_TBL_Fechas_Programar().F_SET_INSERT_TBL_Fechas_Programar("20321220", "20321226", "prueba")
        Dim c As New C_TBL_Horario_Programar
        ' 2032-12-24 is a Friday (6), 2032-12-26 a Sunday (1).
        c.F_SET_INSERT_TBL_Horario_Programar(fechas, "5|6|", "12:00", "16:00", "prueba")
        Call New C_TBL_Horario_Default().F_SET_INSERT_TBL_Horario_Default("1|", "10:00", "14:00", "prueba")
        ' Friday (6) is in the range's "5|6|", so the range hours come back in the form
        ' flag|start|end with the flag "1".
        Assert.Equal("1|12:00|16:00", c.F_Obtener_Horario_Actual("20321224"))
        ' Sunday 2032-12-26 lies inside the range but not in its days. The result is "0|0|0", and
        ' the default Sunday hours are not used, so a matching range takes priority for every date
        ' it covers.
        Assert.Equal("0|0|0", c.F_Obtener_Horario_Actual("20321226"))
        ' 2033-01-02 is a Sunday outside any range, so the default Sunday row (10:00 to 14:00)
        ' applies.
        Assert.Equal("1|10:00|14:00", c.F_Obtener_Horario_Actual("20330102"))
    End Sub

    <Fact>
    Public Sub ObtenerHorarioActual_FechaInvalidaLanzaExcepcion()
        ' "2032" is too short to be a yyyyMMdd date. This method throws instead of returning an
        ' error message.
        Assert.ThrowsAny(Of Exception)(Function() New C_TBL_Horario_Programar().F_Obtener_Horario_Actual("2032"))
    End Sub

    <Fact>
    Public Sub Validaciones_IdentificadorBlancoCeroNegativoDecimalYTexto()
        Dim c As New C_TBL_Fechas_Programar
        ' A single space counts as blank.
        Assert.Contains("no acepta valor blanco o espacio", MensajeError(c.F_GET_TBL_Fechas_Programar(" ", "T", "T", "T")))
        Assert.Contains("no acepta valor CERO (0)", MensajeError(c.F_GET_TBL_Fechas_Programar("0", "T", "T", "T")))
        Assert.Contains("no se aceptan valores negativos", MensajeError(c.F_GET_TBL_Fechas_Programar("-3", "T", "T", "T")))
        Assert.Contains("no se aceptan valores decimales", MensajeError(c.F_GET_TBL_Fechas_Programar("1.5", "T", "T", "T")))
        ' "abc" is not blank, so only the numeric rule fails and exactly one message is returned.
        Assert.Equal("El campo: pIdx_Horario_Default, solo se aceptan valores númericos. <br>",
                     MensajeError(New C_TBL_Horario_Default().F_SET_UPDATE_STS_TBL_Horario_Default("abc", "u", "1")))
    End Sub

    <Fact>
    Public Sub Validaciones_InsertReuneLosMensajesYNoInserta()
        ' Days "0" and a 12-character start time each break a rule. Both messages are returned
        ' together, and nothing is inserted.
        Dim r = New C_TBL_Horario_Programar().F_SET_INSERT_TBL_Horario_Programar("1", "0", "08:00:00:000", "12:00", "prueba")
        Assert.Equal("El campo: pHP_Dias, no acepta valor CERO (0). <br>" &
                     "El campo: pHP_HorarioInicio, supera la longitud permitida. Longitud Permitida: 10.<br>", r)
        ' "2030-01-01-" has 11 characters, one more than the 10 allowed for a date.
        Assert.Contains("supera la longitud permitida. Longitud Permitida: 10.",
                        New C_TBL_Fechas_Programar().F_SET_INSERT_TBL_Fechas_Programar("2030-01-01-", "20300101", "u"))
    End Sub

    <Fact>
    Public Sub ErrorDeBaseDeDatos_RegresaMensaje()
        ' A date range id that does not exist breaks the foreign key: the insert returns the error text.
        FallaSinRetenerConexion(Function() New C_TBL_Horario_Programar().F_SET_INSERT_TBL_Horario_Programar("999999", "2|", "08:00", "12:00", "prueba"))
    End Sub

End Class
