' A short example of each data library against the database named in App.config.
Module Program

    ''' <summary>
    ''' Each example runs after the previous one returns, and nothing here catches exceptions, so
    ''' one that throws stops the examples after it.
    ''' </summary>
    Sub Main()
        EjemploEncuestas()
        EjemploHorarios()
        EjemploAdminImagenes()
        EjemploFichaHistorica()
    End Sub

    ' 003: record a survey answer with the answer to one question, then list the answers of a month.
    Sub EjemploEncuestas()
        Console.WriteLine("== 003 BEncuestas ==")
        Const BD As String = "DB_AdminEvtato"
        Dim respuestas As New B_Encuestas.C_ENCUESTA_RESPUESTAS
        ' The returned string is passed straight on as the answer id for the detail insert below,
        ' so whatever text this insert gives back becomes that argument.
        Dim idRespuesta = respuestas.F_SET_INSERT_TBL_ENCUESTA_RESPUESTAS("1", "PROMO10", "Diez por ciento en su proxima visita", "558833",
            "ana@correo.com", "Ana Lopez", "2026-11-20", "2026-11-01", "2026-12-14", "2026-12-15", "2027-01-31", "ejemplo", BD)
        Dim idPregunta = New B_Encuestas.C_TBL_ENCUESTA_PREGUNTA().F_SET_INSERT_TBL_ENCUESTA_PREGUNTA("1", "A", "B", "1", "1",
            "Como califica su estancia", "1", "texto", "5", "1", "1", "ejemplo", BD)
        ' The detail row ties the answer and the question together through the two ids returned
        ' above.
        Dim idDetalle = New B_Encuestas.C_TBL_ENCUESTA_RESPUESTAS_DET().F_SET_INSERT_TBL_ENCUESTA_RESPUESTAS_DET(idRespuesta, idPregunta, "Excelente", "ejemplo", BD)
        Console.WriteLine("Respuesta id: " & idRespuesta & ", pregunta id: " & idPregunta & ", detalle id: " & idDetalle)
        ' Only the first result table is read, and the four column names printed below must exist
        ' in it or the indexer throws.
        For Each fila As DataRow In respuestas.F_GET_ENCUESTA_RESPUESTAS_RANGOS_FECHAS("20261201", "20261231", "1").Tables(0).Rows
            Console.WriteLine("  " & fila("TER_FECHA_ENCUESTA").ToString() & "  " & fila("TER_NOMBRE").ToString() & "  reservacion " &
                              fila("TER_NUMERO_RESERVACION").ToString() & "  codigo " & fila("TER_CODIGO_PROMOCION").ToString())
        Next
    End Sub

    ' 004: store a week's hours, a special range, and ask for the hours of two dates.
    Sub EjemploHorarios()
        Console.WriteLine("== 004 BProgramacionHorarios ==")
        Dim horarioDefault As New B_Programacion_Horarios.C_TBL_Horario_Default
        ' Days go as digits, each followed by "|"; going by the labels, the first call covers days
        ' two through six and the second covers days one and seven.
        Console.WriteLine("Semana (lun-vie) id: " & horarioDefault.F_SET_INSERT_TBL_Horario_Default("2|3|4|5|6|", "08:00", "22:00", "ejemplo"))
        Console.WriteLine("Semana (sab-dom) id: " & horarioDefault.F_SET_INSERT_TBL_Horario_Default("1|7|", "10:00", "18:00", "ejemplo"))
        ' The id of the stored range is what links the special hours inserted next to those dates.
        Dim idFechas = New B_Programacion_Horarios.C_TBL_Fechas_Programar().F_SET_INSERT_TBL_Fechas_Programar("20261224", "20261225", "ejemplo")
        Dim horarioProgramar As New B_Programacion_Horarios.C_TBL_Horario_Programar
        Console.WriteLine("Navidad id: " & horarioProgramar.F_SET_INSERT_TBL_Horario_Programar(idFechas, "1|2|3|4|5|6|7|", "12:00", "16:00", "ejemplo"))
        ' The three dates fall before, inside and after the range just stored, so the printed
        ' hours show where the special schedule applies.
        For Each fecha In {"20261223", "20261225", "20261227"}
            Console.WriteLine("Horario del " & fecha & ": " & horarioProgramar.F_Obtener_Horario_Actual(fecha))
        Next
    End Sub

    ' 005: a company with a home header whose code text is kept in 2,000-character rows.
    Sub EjemploAdminImagenes()
        Console.WriteLine("== 005 BAdminImagenes ==")
        Const BD As String = "DB_AdminEvtato"
        Dim idCompania = New B_AdminImagenes.C_TBL_COMPANIA().F_SET_INSERT_TBL_COMPANIA("Hotel Peninsula", "ejemplo", BD)
        Console.WriteLine("Compania id: " & idCompania)
        Dim codigo As New B_AdminImagenes.C_CodigoImagenes
        ' Each tag is 21 characters plus the digits of i: 9×22 + 90×23 + 51×24 = 3492 characters,
        ' which needs two 2,000-character rows.
        Dim texto = String.Concat(Enumerable.Range(1, 150).Select(Function(i) "<img src='home" & i & ".jpg'/>"))
        Dim idFicha = codigo.F_IngresarFicha(idCompania, "HOME", texto, "ejemplo", BD)
        Dim leido = codigo.F_ObtenerFichaDetalle(idFicha, BD)
        ' The length comparison and the equality check show whether splitting into rows and
        ' joining them back lost or reordered anything.
        Console.WriteLine("Cabecero id: " & idFicha & ", " & texto.Length & " caracteres guardados, " & leido.Length & " leidos, iguales: " & (leido = texto))
        ' Substring throws if the text read back is shorter than 60 characters, for example when
        ' the read returns a short message instead of the stored text.
        Console.WriteLine("Inicio del texto: " & leido.Substring(0, 60))
    End Sub

    ' 006: a historical record kept as 50-character rows, rewritten with line breaks and read back.
    Sub EjemploFichaHistorica()
        Console.WriteLine("== 006 FichaHistorica2010 ==")
        Const BD As String = "DB_AdminEvtato"
        Dim ficha As New FichaHistorica2010.C_TBL_FICHAHISTORICA
        ' The text is 82 characters long, so at most 50 per detail row it needs two pieces.
        Dim id = ficha.F_IngresarFicha("Huesped frecuente desde 2008; prefiere habitaciones altas con vista al mar/jardin.", "ejemplo", BD)
        Console.WriteLine("Ficha id: " & id)
        ' The auxiliary read is the one that gives back the stored text as it is.
        Console.WriteLine("Texto: " & ficha.F_ObtenerFichaDetalleAuxiliar(id, BD))
        ' The new text carries a vbLf line break, which is what the next read, labelled as showing
        ' <br>, prints back.
        ficha.F_ActualizarFicha(id, "Huesped frecuente desde 2008." & vbLf & "Alergico a los mariscos.", "ejemplo", BD)
        Console.WriteLine("Texto con <br>: " & ficha.F_ObtenerFichaDetalle(id, BD))
    End Sub

End Module
