Imports B_AdminImagenes

''' <summary>
''' Each test inserts its own companies and rows through the library, so no test depends on data
''' left by another.
''' </summary>
Public Class BAdminImagenesTests

    Const BD As String = "DB_AdminEvtato"

    ''' <summary>
    ''' The returned id becomes the assertion message, so a validation or database error text shows
    ''' up when it is not numeric.
    ''' </summary>
    Private Function NuevaCompania(ByVal nombre As String) As String
        Dim id = New C_TBL_COMPANIA().F_SET_INSERT_TBL_COMPANIA(nombre, "prueba", BD)
        Assert.True(IsNumeric(id), id)
        Return id
    End Function

    <Fact>
    Public Sub Compania_InsertaConsultaActualizaYCambiaStatus()
        Dim c As New C_TBL_COMPANIA
        Dim id = NuevaCompania("Hotel Peninsula")
        ' "T" is passed for the filters left open, so only the new id selects the row.
        Assert.Equal("Hotel Peninsula", Fila(c.F_GET_TBL_COMPANIA(id, "T", "T", BD))("Nombre"))
        c.F_SET_UPDATE_TBL_COMPANIA(id, "Hotel Belrolor", "editor", "A", BD)
        ' Filtering on the new name and status "A" shows that both changed, and Usuario holds the
        ' user given to the update.
        Assert.Equal("editor", Fila(c.F_GET_TBL_COMPANIA(id, "Hotel Belrolor", "A", BD))("Usuario"))
        c.F_SET_UPDATE_STS_TBL_COMPANIA(id, "baja", "B", BD)
        Assert.Equal("baja", Fila(c.F_GET_TBL_COMPANIA(id, "T", "B", BD))("Usuario"))
    End Sub

    <Fact>
    Public Sub CompaniaUsuario_InsertaConsultaActualizaYCambiaStatus()
        Dim compania = NuevaCompania("Hotel Usuarios")
        Dim c As New C_TBL_COMPANIA_USUARIO
        Dim id = c.F_SET_INSERT_TBL_COMPANIA_USUARIO("7", compania, "prueba", BD)
        Assert.True(IsNumeric(id), id)
        ' CInt is used so the check holds whether Id_Usuario comes back as a number or as text.
        Assert.Equal(7, CInt(Fila(c.F_GET_TBL_COMPANIA_USUARIO("T", "7", compania, "T", BD))("Id_Usuario")))
        ' This table's status is numeric ("1", "2"), while the company's status is text ("A",
        ' "B").
        c.F_SET_UPDATE_TBL_COMPANIA_USUARIO(id, "8", compania, "editor", "1", BD)
        Assert.Equal("editor", Fila(c.F_GET_TBL_COMPANIA_USUARIO(id, "8", "T", "1", BD))("Usuario"))
        c.F_SET_UPDATE_STS_TBL_COMPANIA_USUARIO(id, "baja", "2", BD)
        Assert.Equal("baja", Fila(c.F_GET_TBL_COMPANIA_USUARIO(id, "T", "T", "2", BD))("Usuario"))
    End Sub

    <Fact>
    Public Sub CodigoImagenes_GuardaElTextoEnFilasDe2000_LoReemplazaYLoLee()
        Dim compania = NuevaCompania("Hotel Codigo")
        Dim ci As New C_CodigoImagenes
        ' Each tag is 11 characters plus the digits of i: 9×12 + 90×13 + 601×14 = 9692, plus 699
        ' spaces gives 10391, which makes six rows with the last one holding 391.
        Dim texto = String.Join(" ", Enumerable.Range(1, 700).Select(Function(i) "<img id='" & i & "'>"))
        Const Seccion As String = "HOME-PORTADA-TEMPORADA-ALTA"
        Dim ficha = ci.F_IngresarFicha(compania, Seccion, texto, "prueba", BD)
        Assert.True(IsNumeric(ficha), ficha)
        Dim detalle = New C_TBL_DETALLE_HOME().F_GET_TBL_DETALLE_HOME("T", ficha, "T", "T", BD).Tables(0).Rows
        Assert.Equal(CInt(Math.Ceiling(texto.Length / 2000)), detalle.Count)
        Assert.Equal(2000, detalle(0)("Codigo").ToString().Length)
        Assert.Equal(texto, ci.F_ObtenerFichaDetalle(ficha, BD))

        ' Turning "img" into "a" removes 1400 characters and the div adds 11, giving 9002 and five
        ' rows, so the read must show that no piece of the old text is left over.
        Dim nuevo = "<div>" & texto.Replace("img", "a") & "</div>"
        ' The update returns the same header id it was given.
        Assert.Equal(ficha, ci.F_ActualizarFicha(ficha, nuevo, "editor", BD))
        Assert.Equal(nuevo, ci.F_ObtenerFichaDetalle(ficha, BD))

        ' The filter on status "1" means a new header must carry that status.
        Assert.Equal(Seccion, Fila(ci.F_GET_TBL_CABECERO_HOME(ficha, compania, Seccion, "1", BD))("Id_Seccion"))
        ci.F_SET_UPDATE_STS_TBL_CABECERO_HOME(ficha, "baja", "2", BD)
        Assert.Equal("baja", Fila(ci.F_GET_TBL_CABECERO_HOME(ficha, "T", "T", "2", BD))("Usuario"))
    End Sub

    <Fact>
    Public Sub DetalleHome_ActualizaCambiaStatusYBorraPorCabecero()
        ' The header's own text "uno" is short enough to need only one detail row.
        Dim ficha = New C_CodigoImagenes().F_IngresarFicha(NuevaCompania("Hotel Detalle"), "HOME", "uno", "prueba", BD)
        Dim d As New C_TBL_DETALLE_HOME
        Dim id = d.F_SET_INSERT_TBL_DETALLE_HOME(ficha, "dos", "prueba", BD)
        Assert.True(IsNumeric(id), id)
        d.F_SET_UPDATE_TBL_DETALLE_HOME(id, ficha, "tres", "editor", "1", BD)
        d.F_SET_UPDATE_STS_TBL_DETALLE_HOME(id, "baja", "2", BD)
        ' After the status change the row is still found, with the text set by the update.
        Assert.Equal("tres", Fila(d.F_GET_TBL_DETALLE_HOME(id, ficha, "T", "2", BD))("Codigo"))
        ' Delete works by header, so both the row inserted here and the header's original row are
        ' removed.
        d.F_SET_DELETE_TBL_DETALLE_HOME(ficha, BD)
        Assert.Empty(d.F_GET_TBL_DETALLE_HOME("T", ficha, "T", "T", BD).Tables(0).Rows)
        ' Header 999999 is expected not to exist, so each of the helper's 20 inserts must fail on
        ' the foreign key.
        FallaSinRetenerConexion(Function() d.F_SET_INSERT_TBL_DETALLE_HOME("999999", "dos", "prueba", BD))
    End Sub

    <Fact>
    Public Sub ImagesHome_InsertaConsultaActualizaStatusYCampos()
        Dim compania = NuevaCompania("Hotel Imagenes")
        Dim otra = NuevaCompania("Hotel Otro")
        Dim c As New C_TBL_IMAGES_HOME
        Dim id = c.F_SET_INSERT_TBL_IMAGES_HOME_COMPANIA("portada.jpg", compania, "1", "prueba", BD)
        Assert.True(IsNumeric(id), id)
        Assert.Equal("portada.jpg", Fila(c.F_GET_TBL_IMAGES_HOME_COMPANIA(id, "T", compania, "1", "T", BD))("IH_NOMBRE_IMG"))
        c.F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA(id, "alberca.jpg", compania, "2", "editor", "1", BD)
        Assert.Equal("editor", Fila(c.F_GET_TBL_IMAGES_HOME_COMPANIA(id, "alberca.jpg", "T", "2", "1", BD))("USUREG"))
        c.F_SET_UPDATE_STS_TBL_IMAGES_HOME_COMPANIA(id, "baja", "2", BD)
        ' Moving the image to the other company with "5" must keep the status "2" and the user set
        ' by the status change, which the GET below checks.
        c.F_SET_UPDATE_TBL_IMAGES_HOME_COMPANIA_Campos(id, otra, "5", BD)
        Dim r = Fila(c.F_GET_TBL_IMAGES_HOME_COMPANIA(id, "T", otra, "5", "2", BD))
        Assert.Equal("baja", r("USUREG"))
    End Sub

    <Fact>
    Public Sub Promociones_InsertaConsultaActualizaStatusYPosicion()
        Dim compania = NuevaCompania("Hotel Promos")
        Dim c As New C_TBL_PROMOCIONES_DEL_MES_SITIOS
        Dim id = c.F_SET_INSERT_TBL_PROMOCIONES_DEL_MES_SITIOS("1", compania, "promo.jpg", "promo_cont.jpg", "Diciembre", "1", "prueba", BD)
        Assert.True(IsNumeric(id), id)
        Assert.Equal("Diciembre", Fila(c.F_GET_TBL_PROMOCIONES_DEL_MES_SITIOS(id, "T", compania, "T", "T", "T", "T", "T", BD))("P_TOOLTIP"))
        c.F_SET_UPDATE_TBL_PROMOCIONES_DEL_MES_SITIOS(id, "1", compania, "enero.jpg", "enero_cont.jpg", "Enero", "2", "editor", "1", BD)
        Assert.Equal("Enero", Fila(c.F_GET_TBL_PROMOCIONES_DEL_MES_SITIOS(id, "T", "T", "enero.jpg", "T", "T", "2", "1", BD))("P_TOOLTIP"))
        c.F_SET_UPDATE_STS_TBL_PROMOCIONES_DEL_MES_SITIOS(id, "baja", "2", BD)
        ' The position update also writes its own user, "orden", which the next GET finds.
        c.F_SET_UPDATE_TBL_PROMOCIONES_DEL_MES_SITIOS_POSICION(id, "9", "orden", BD)
        Assert.Equal("orden", Fila(c.F_GET_TBL_PROMOCIONES_DEL_MES_SITIOS(id, "T", "T", "T", "T", "T", "9", "2", BD))("USUREG"))
        FallaSinRetenerConexion(Function() c.F_SET_INSERT_TBL_PROMOCIONES_DEL_MES_SITIOS("1", "999999", "promo.jpg", "promo_cont.jpg", "Diciembre", "1", "prueba", BD))
    End Sub

    <Fact>
    Public Sub Validaciones_TextoNumericoLongitudYBlanco()
        Dim c As New C_TBL_COMPANIA
        ' Both failures come back joined in order: "123" is rejected as numeric, and the
        ' 13-character user is longer than the limit of 10.
        Assert.Equal("El campo: pNombre, solo se aceptan valores texto. <br>" &
                     "El campo: pUsuario, supera la longitud permitida. Longitud Permitida: 10.<br>",
                     c.F_SET_INSERT_TBL_COMPANIA("123", "usuario_largo", BD))
        Assert.Contains("pStatus, solo se aceptan valores texto", MensajeError(c.F_GET_TBL_COMPANIA("T", "T", "1", BD)))
        ' At 2001 characters the text is one over the limit.
        Assert.Contains("pCodigo, supera la longitud permitida. Longitud Permitida: 2000.",
                        New C_TBL_DETALLE_HOME().F_SET_INSERT_TBL_DETALLE_HOME("1", New String("x"c, 2001), "prueba", BD))
        Assert.Contains("pSTATUS, no se aceptan valores decimales",
                        MensajeError(New C_TBL_IMAGES_HOME().F_GET_TBL_IMAGES_HOME_COMPANIA("T", "T", "T", "T", "1.5", BD)))
    End Sub

    ''' <summary>
    ''' MensajeError checks for code "0" before returning the message, so any non-empty exception
    ''' text passes.
    ''' </summary>
    <Fact>
    Public Sub ErrorDeBaseDeDatos_RegresaDataSetDeError()
        ' An unknown database makes the GET fail inside the procedure call, not in validation.
        Assert.NotEmpty(MensajeError(New C_TBL_COMPANIA().F_GET_TBL_COMPANIA("T", "T", "T", "DB_NoExiste")))
    End Sub

End Class
