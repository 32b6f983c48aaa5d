' A short example of each data library against the database named in App.config.
Module Program

    Sub Main()
        EjemploHorarios()
        EjemploAdminImagenes()
    End Sub

    ' 004: store a week's hours, a special range, and ask for the hours of two dates.
    Sub EjemploHorarios()
        Console.WriteLine("== 004 BProgramacionHorarios ==")
        Dim horarioDefault As New B_Programacion_Horarios.C_TBL_Horario_Default
        Console.WriteLine("Semana (lun-vie) id: " & horarioDefault.F_SET_INSERT_TBL_Horario_Default("2|3|4|5|6|", "08:00", "22:00", "ejemplo"))
        Console.WriteLine("Semana (sab-dom) id: " & horarioDefault.F_SET_INSERT_TBL_Horario_Default("1|7|", "10:00", "18:00", "ejemplo"))
        Dim idFechas = New B_Programacion_Horarios.C_TBL_Fechas_Programar().F_SET_INSERT_TBL_Fechas_Programar("20261224", "20261225", "ejemplo")
        Dim horarioProgramar As New B_Programacion_Horarios.C_TBL_Horario_Programar
        Console.WriteLine("Navidad id: " & horarioProgramar.F_SET_INSERT_TBL_Horario_Programar(idFechas, "1|2|3|4|5|6|7|", "12:00", "16:00", "ejemplo"))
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
        Dim texto = String.Concat(Enumerable.Range(1, 150).Select(Function(i) "<img src='home" & i & ".jpg'/>"))
        Dim idFicha = codigo.F_IngresarFicha(idCompania, "HOME", texto, "ejemplo", BD)
        Dim leido = codigo.F_ObtenerFichaDetalle(idFicha, BD)
        Console.WriteLine("Cabecero id: " & idFicha & ", " & texto.Length & " caracteres guardados, " & leido.Length & " leidos, iguales: " & (leido = texto))
        Console.WriteLine("Inicio del texto: " & leido.Substring(0, 60))
    End Sub

End Module
