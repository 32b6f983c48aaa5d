Imports FichaHistorica2010

Public Class FichaHistorica2010Tests

    Const BD As String = "DB_AdminEvtato"

    ''' <summary>
    ''' Returns the DETALLE text of every detail row of one record, in the order returned, with the
    ''' other filters as wildcards.
    ''' </summary>
    Private Function Filas(ByVal ficha As String) As String()
        Return New C_TBL_FICHAHISTORICADET().F_GET_TBL_FICHAHISTORICADET("T", ficha, "T", "T", BD).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("DETALLE").ToString()).ToArray()
    End Function

    <Fact>
    Public Sub Ficha_GuardaEnFilasDe50_ReemplazaYLeeConYSinBr()
        Dim c As New C_TBL_FICHAHISTORICA
        Dim texto = "El huesped llego el 12/03/2010 con su familia y pidio una habitacion con vista al mar/jardin; se le asigno la 305 y se registro el cargo."
        ' The text is stored split into detail rows, and the new record id is returned.
        Dim ficha = c.F_IngresarFicha(texto, "prueba", BD)
        Assert.True(IsNumeric(ficha), ficha)
        ' Text without line breaks reads back through the auxiliary method exactly as it was
        ' entered.
        Assert.Equal(texto, c.F_ObtenerFichaDetalleAuxiliar(ficha, BD))
        Assert.Equal("1", Fila(c.F_GET_TBL_FICHAHISTORICA(ficha, "1", BD))("STATUS").ToString())

        ' The update returns the same record id. CR and LF each become a marker: " <br>" in the
        ' detail reading and " ¬" in the auxiliary reading. A CRLF pair therefore yields two
        ' markers and a lone LF yields one.
        Assert.Equal(ficha, c.F_ActualizarFicha(ficha, "Primera linea del registro historico" & vbCrLf & "segunda linea" & vbLf & "tercera", "editor", BD))
        Assert.Equal("Primera linea del registro historico <br> <br>segunda linea <br>tercera", c.F_ObtenerFichaDetalle(ficha, BD))
        Assert.Equal("Primera linea del registro historico ¬ ¬segunda linea ¬tercera", c.F_ObtenerFichaDetalleAuxiliar(ficha, BD))
    End Sub

    <Fact>
    Public Sub Division_CortaTrasElUltimoEspacioOBarraOA50()
        Dim c As New C_TBL_FICHAHISTORICA
        ' 45 characters, a space, then a word that crosses the 50th character.
        Dim ficha = c.F_IngresarFicha(New String("a"c, 45) & " " & New String("b"c, 10), "prueba", BD)
        ' 45 "a" characters plus the space make 46, and the next word would cross character 50.
        ' The cut falls after the space, which stays at the end of the first row.
        Assert.Equal({New String("a"c, 45) & " ", New String("b"c, 10)}, Filas(ficha))
        ficha = c.F_IngresarFicha(New String("c"c, 30) & "/" & New String("d"c, 30), "prueba", BD)
        ' A slash is also a cut point and stays with the first row.
        Assert.Equal({New String("c"c, 30) & "/", New String("d"c, 30)}, Filas(ficha))
        ficha = c.F_IngresarFicha(New String("e"c, 120), "prueba", BD)
        ' With no space or slash to cut at, the text is cut hard every 50 characters: 120 becomes
        ' 50, 50 and 20.
        Assert.Equal({New String("e"c, 50), New String("e"c, 50), New String("e"c, 20)}, Filas(ficha))
    End Sub

    <Fact>
    Public Sub Actualizar_TextoCortoConSaltoTambienMarcaBr()
        Dim c As New C_TBL_FICHAHISTORICA
        Dim ficha = c.F_IngresarFicha("nota", "prueba", BD)
        c.F_ActualizarFicha(ficha, "uno" & vbLf & "dos", "editor", BD)
        Assert.Equal("uno <br>dos", c.F_ObtenerFichaDetalle(ficha, BD))
        c.F_ActualizarFicha(ficha, "<b>Cliente</b> & familia" & vbLf & "ok", "editor", BD)
        ' HTML special characters are encoded in the detail reading, while the " <br>" markers
        ' added for line breaks are left as they are.
        Assert.Equal("&lt;b&gt;Cliente&lt;/b&gt; &amp; familia <br>ok", c.F_ObtenerFichaDetalle(ficha, BD))
    End Sub

    <Fact>
    Public Sub Validaciones_TipoDeDatoIncorrecto()
        Dim c As New C_TBL_FICHAHISTORICA
        Assert.Equal("TIPO DE DATO INCORRECTO", MensajeError(c.F_GET_TBL_FICHAHISTORICA("abc", "1", BD)))
        Assert.Equal("TIPO DE DATO INCORRECTO", MensajeError(c.F_GET_TBL_FICHAHISTORICA("1", "", BD)))
        ' A user made only of digits is rejected, with the message in a different letter case from
        ' the query methods' message.
        Assert.Equal("Tipo de Dato Incorrecto", c.F_IngresarFicha("texto", "123", BD))
        Dim d As New C_TBL_FICHAHISTORICADET
        Assert.Equal("El campo: pID_FICHAHISTORICA, solo se aceptan valores númericos. <br>",
                     d.F_SET_INSERT_TBL_FICHAHISTORICADET("x", "texto", "prueba", BD))
        ' The DETALLE filter is limited to 50 characters, the same as a stored row.
        Assert.Contains("pDETALLE, supera la longitud permitida. Longitud Permitida: 50.", MensajeError(d.F_GET_TBL_FICHAHISTORICADET("T", "T", New String("z"c, 51), "T", BD)))
    End Sub

End Class
