' A short example of each data library against the database named in App.config.
Module Program

    Sub Main()
        EjemploHorarios()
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

End Module
