Imports System.IO
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Through the page served by webhost.sh on 127.0.0.1:8081. The page's C:\inetpub\... paths are
''' plain file names in the host's working folder, ActualizarPDFMenus/menus.
''' </summary>
Public Class ActualizarPDFMenusTests

    ''' <summary>
    ''' Every test posts to this one page, so the host has to be running before the tests start.
    ''' </summary>
    Const Pagina As String = "http://127.0.0.1:8081/Actualiza_Menu.aspx"
    ''' <summary>
    ''' These site prefixes are joined onto each page and PDF name, and the page writes its files
    ''' under those same names inside Carpeta.
    ''' </summary>
    Const Peninsula As String = "C:\inetpub\wwwroot\Peninsula\SISPENINSULA\Documentos\"
    Const Belrolor As String = "C:\inetpub\wwwroot\Belrolor\Proximamente\SISXTASEA\Documentos\"
    ''' <summary>
    ''' Four levels up from the test binaries, then into the host's menus folder; the tests read and
    ''' write files there directly.
    ''' </summary>
    Private Shared ReadOnly Carpeta As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "ActualizarPDFMenus", "menus"))
    ''' <summary>
    ''' The date stamp is taken once per run, so it matches the server's own stamp only while both
    ''' fall on the same day.
    ''' </summary>
    Private Shared ReadOnly Hoy As String = Date.Now.ToString("yyyyMMdd")

    ''' <summary>Reads the page, posts a PDF with one button as a browser would, returns the button's label.</summary>
    Private Function Publica(ByVal campoArchivo As String, ByVal boton As String, ByVal etiqueta As String) As String
        Using cliente As New HttpClient()
            ' The page is fetched first so that its hidden inputs can be sent back with the post,
            ' as a browser would.
            Dim html = cliente.GetStringAsync(Pagina).Result
            Dim forma As New MultipartFormDataContent()
            ' The pattern only matches hidden inputs whose attributes appear in exactly this
            ' order: type, name, id, value.
            For Each oculto As Match In Regex.Matches(html, "<input type=""hidden"" name=""(\w+)"" id=""\w+"" value=""([^""]*)""")
                forma.Add(New StringContent(oculto.Groups(2).Value), oculto.Groups(1).Value)
            Next
            ' The body is only a short ASCII text that starts with a PDF header, sent with the PDF
            ' media type.
            Dim pdf As New ByteArrayContent(Text.Encoding.ASCII.GetBytes("%PDF-1.4 menu de prueba"))
            pdf.Headers.ContentType = New Headers.MediaTypeHeaderValue("application/pdf")
            forma.Add(pdf, campoArchivo, "menu.pdf")
            ' Posting the button's name with a value is how the server tells which of the page's
            ' buttons was pressed.
            forma.Add(New StringContent("Actualizar"), boton)
            Dim respuesta = cliente.PostAsync(Pagina, forma).Result.Content.ReadAsStringAsync().Result
            ' If the label's span is missing, the match fails and the empty string is returned,
            ' which then fails the caller's assertion.
            Return Regex.Match(respuesta, "<span id=""" & etiqueta & """>([^<]*)</span>").Groups(1).Value
        End Using
    End Function

    Private Sub PreparaHtml(ByVal archivo As String)
        ' The page starts out linking the old PDF name that RevisaRelink later expects to see
        ' replaced.
        File.WriteAllText(Path.Combine(Carpeta, archivo & ".html"), "<html><body>" & vbLf & "<a href=""Documentos/Menu-20130710.pdf"">Menu</a>" & vbLf & "</body></html>" & vbLf)
        ' Removing today's backup makes sure the backup checked later comes from this upload;
        ' File.Delete does not throw when the file is absent.
        File.Delete(Path.Combine(Carpeta, archivo & "-" & Hoy & ".html"))
    End Sub

    Private Sub RevisaRelink(ByVal sitio As String, ByVal html As String, ByVal pdf As String)
        html = sitio & html
        Assert.True(File.Exists(Path.Combine(Carpeta, sitio & pdf)), pdf)
        ' The server keeps the original page as name-yyyyMMdd.html before rewriting it, so the
        ' backup must still hold the old link.
        Dim respaldo = File.ReadAllText(Path.Combine(Carpeta, html & "-" & Hoy & ".html"))
        Dim pagina = File.ReadAllText(Path.Combine(Carpeta, html & ".html"))
        Assert.Contains("Documentos/Menu-20130710.pdf", respaldo)
        Assert.Contains("<a href=""Documentos/" & pdf & """>Menu</a>", pagina)
        ' The page keeps its lines: only the PDF's name changes.
        Assert.Equal(respaldo.Replace("Menu-20130710.pdf", pdf), pagina)
    End Sub

    <Fact>
    Public Sub Peninsula_SubeElPdfDeVinosYReenlazaSuPagina()
        PreparaHtml(Peninsula & "Menu-Vinos")
        ' FileUpload3 and Btn_Act_Menu_Vinos choose the wine menu; the stored PDF is then expected
        ' as Menu-vino- followed by the day's stamp.
        Assert.Equal("Upload status: File uploaded!", Publica("FileUpload3", "Btn_Act_Menu_Vinos", "Lbl_Act_Menu_Vinos"))
        RevisaRelink(Peninsula, "Menu-Vinos", "Menu-vino-" & Hoy & ".pdf")
    End Sub

    <Fact>
    Public Sub Belrolor_SubeElPdfDeSnackYReenlazaSuPagina()
        PreparaHtml(Belrolor & "Menu-Snack-Belrolor")
        ' The snack menu uses the fifth file field, and its PDF name repeats the page name plus
        ' the stamp.
        Assert.Equal("Upload status: File uploaded!", Publica("FileUpload5", "Btn_Act_Menu_Snack", "Lbl_Act_Menu_Snack"))
        RevisaRelink(Belrolor, "Menu-Snack-Belrolor", "Menu-Snack-Belrolor-" & Hoy & ".pdf")
    End Sub

    <Fact>
    Public Sub SinPaginaHtml_LaEtiquetaMuestraElError()
        PreparaHtml(Belrolor & "Menu-Starbucks")
        ' With the page deleted, the server has no HTML to relink, so the upload reports an error
        ' instead.
        File.Delete(Path.Combine(Carpeta, Belrolor & "Menu-Starbucks.html"))
        Dim etiqueta = Publica("FileUpload4", "Btn_Act_Menu_Starbucks", "Lbl_Act_Menu_Starbucks")
        ' The page is written again before the assertions so that a failed assertion still leaves
        ' the file in place for later runs.
        PreparaHtml(Belrolor & "Menu-Starbucks")
        Assert.StartsWith("Upload status: The file could not be uploaded. The following error occured: ", etiqueta)
        Assert.Contains("Menu-Starbucks.html", etiqueta)
    End Sub

End Class
