Imports System.IO
Imports System.io.File
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Actualiza_Menu
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Assigned in Page_Load, which runs on every request (postbacks included) before the button
    ''' click handlers. The three handlers in the first group can therefore rely on it being set
    ''' when they build their file paths.
    ''' </summary>
    Public sRutaMenuPeninsula As String
    ''' <summary>
    ''' Plays the same role for the two handlers in the second group. Both folders end in a
    ''' backslash because the handlers append bare file names to them.
    ''' </summary>
    Public sRutaMenuBelrolor As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        sRutaMenuPeninsula = "C:\inetpub\wwwroot\Peninsula\SISPENINSULA\Documentos\"
        sRutaMenuBelrolor = "C:\inetpub\wwwroot\Belrolor\Proximamente\SISXTASEA\Documentos\"

    End Sub
    '---------------------------------------------------------------------------------------------------------------
    'MENU PENINSULA
    '---------------------------------------------------------------------------------------------------------------
    Protected Sub Btn_Act_Menu_Desayuno_Click(sender As Object, e As EventArgs) Handles Btn_Act_Menu_Desayuno.Click

        Dim sRuta1, sRaizName, sNameHtml, sFecha As String
        sNameHtml = "Menu-Desayunos"
        sRaizName = "Menu-desayuno-"
        ' Builds a yyyyMMdd stamp: on 5 July 2013 this is "2013" + "07" + "05" = "20130705". A
        ' second upload on the same day therefore saves over the same PDF name.
        sFecha = Date.Now.Year.ToString + sFormateo2(Date.Now.Month.ToString) + sFormateo2(Date.Now.Day.ToString)

        ' When no file is chosen, nothing is written and the status label keeps its previous text.
        If FileUpload1.HasFile Then
            Try
                sRuta1 = sRutaMenuPeninsula & sRaizName & sFecha & ".pdf"
                ' The PDF is written before the HTML is touched. If ActualizarHTML then throws,
                ' the new PDF stays on disk while the page still links the old one, and the label
                ' shows the error.
                FileUpload1.SaveAs(sRuta1)

                ActualizarHTML(sRutaMenuPeninsula & sNameHtml & ".html", sRutaMenuPeninsula & sNameHtml & "-" & sFecha & ".html", sRaizName & sFecha & ".pdf")

                Lbl_Act_Menu_Desayuno.Text = "Upload status: File uploaded!"

            Catch ex As Exception
                Lbl_Act_Menu_Desayuno.Text = "Upload status: The file could not be uploaded. The following error occured: " & ex.Message
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Pads a one-character number with a leading zero: "7" becomes "07" and "12" stays as is. An
    ''' empty string would give "0".
    ''' </summary>
    Public Function sFormateo2(sTexto As String) As String
        If sTexto.Length < 2 Then
            Return "0" + sTexto
        Else
            Return sTexto
        End If
    End Function

    '--------------------------------------------------------------------
    'Actualizar los html.
    ' SE PASA POR PARAMETRO LA RUTA del html, la ruta del NewHtml, y el nombre pdf para cambiar por el viejo
    '--------------------------------------------------------------------
    Public Sub ActualizarHTML(sRutaHTML As String, sRutaNewHTML As String, sNombrePdf As String)

        Dim oLector As StreamReader
        Dim sLinea As String
        Dim sTextoHtml As String = ""
        Dim sTextoHtmlNuevo As String
        Dim xPunt As Integer
        Dim xIniName As Integer
        Dim sNombrePdfViejo As String

        ' Reads the whole page into memory line by line and rejoins the lines with
        ' Environment.NewLine. The rewritten file uses that line ending throughout and gains a
        ' trailing one after the last line.
        oLector = New StreamReader(sRutaHTML)

        '------------------------------------------------------------------------------------------------------
        'Obtiene el texto del html y lo guarda todo en una string me leyó todo el texto del html.
        Do
            sLinea = oLector.ReadLine()

            If Not sLinea Is Nothing Then
                sTextoHtml = sTextoHtml + sLinea + Environment.NewLine
            End If

        Loop Until sLinea Is Nothing
        oLector.Close()

        '--------------------------------------------------------------
        xPunt = sTextoHtml.IndexOf(".pdf", 0)
        xIniName = xPunt - 5 'suponiendo que el nombre del pdf solo sea asi Menu-desayunos-20130710.pdf
        ' The backward search starts five characters before the dot, so the slash it finds lies at
        ' least five characters before ".pdf". That slash marks the start of the file name in a
        ' link such as docs/Menu-desayuno-20130710.pdf. If no slash is found, xIniName becomes -1
        ' and all text before ".pdf" is treated as the name.
        xIniName = sTextoHtml.LastIndexOf("/", xIniName)


        sNombrePdfViejo = sTextoHtml.Substring(xIniName + 1, xPunt - xIniName + 3)

        ' Rebuilds the page as the text up to and including the slash, then the new name, then
        ' everything after ".pdf". For example, with the slash at 10 and the dot at 35, characters
        ' 0-10 are kept, the new name follows, and copying resumes at index 39.
        sTextoHtmlNuevo = sTextoHtml.Substring(0, xIniName + 1)
        sTextoHtmlNuevo = sTextoHtmlNuevo + sNombrePdf
        sTextoHtmlNuevo = sTextoHtmlNuevo + sTextoHtml.Substring(xPunt + 4, sTextoHtml.Length - (xPunt + 4))

        '---------------------------------------------------------------
        'Resguardar el html actual y crear uno nuevo con el nombre anterior del archivo.
        'Si ya se subio el menu hoy, se conserva el resguardo del dia.
        If Not File.Exists(sRutaNewHTML) Then Rename(sRutaHTML, sRutaNewHTML)

        Dim oEscritor As StreamWriter

        ' If the rename ran, this creates a fresh file at the original path. If today's backup
        ' already existed, the original was never moved and is overwritten here. StreamWriter
        ' writes UTF-8 whatever the source page's encoding was.
        oEscritor = New StreamWriter(sRutaHTML)

        oEscritor.Write(sTextoHtmlNuevo)

        oEscritor.Close()

    End Sub

    ''' <summary>
    ''' Follows the same save-then-rewrite sequence as the breakfast handler, using the second
    ''' upload control. The PDF prefix differs from the HTML name in letter case.
    ''' </summary>
    Protected Sub Btn_Act_Menu_Desayuno_Infantil_Click(sender As Object, e As EventArgs) Handles Btn_Act_Menu_Desayuno_Infantil.Click
        Dim sRuta1, sRaizName, sNameHtml, sFecha As String

        sNameHtml = "Menu-Desayuno-Infantil"
        sRaizName = "Menu-desayuno-Infantil-"
        sFecha = Date.Now.Year.ToString + sFormateo2(Date.Now.Month.ToString) + sFormateo2(Date.Now.Day.ToString)

        If FileUpload2.HasFile Then
            Try
                sRuta1 = sRutaMenuPeninsula & sRaizName & sFecha & ".pdf"
                FileUpload2.SaveAs(sRuta1)

                ActualizarHTML(sRutaMenuPeninsula & sNameHtml & ".html", sRutaMenuPeninsula & sNameHtml & "-" & sFecha & ".html", sRaizName & sFecha & ".pdf")

                Lbl_Act_Menu_Desayuno_Infantil.Text = "Upload status: File uploaded!"

            Catch ex As Exception
                Lbl_Act_Menu_Desayuno_Infantil.Text = "Upload status: The file could not be uploaded. The following error occured: " & ex.Message
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Follows the same sequence for the third upload control.
    ''' </summary>
    Protected Sub Btn_Act_Menu_Vinos_Click(sender As Object, e As EventArgs) Handles Btn_Act_Menu_Vinos.Click
        Dim sRuta1, sRaizName, sNameHtml, sFecha As String

        sNameHtml = "Menu-Vinos"
        sRaizName = "Menu-vino-"
        sFecha = Date.Now.Year.ToString + sFormateo2(Date.Now.Month.ToString) + sFormateo2(Date.Now.Day.ToString)

        If FileUpload3.HasFile Then
            Try
                sRuta1 = sRutaMenuPeninsula & sRaizName & sFecha & ".pdf"
                FileUpload3.SaveAs(sRuta1)

                ActualizarHTML(sRutaMenuPeninsula & sNameHtml & ".html", sRutaMenuPeninsula & sNameHtml & "-" & sFecha & ".html", sRaizName & sFecha & ".pdf")

                Lbl_Act_Menu_Vinos.Text = "Upload status: File uploaded!"

            Catch ex As Exception
                Lbl_Act_Menu_Vinos.Text = "Upload status: The file could not be uploaded. The following error occured: " & ex.Message
            End Try
        End If
    End Sub
    '---------------------------------------------------------------------------------------------------------------
    'MENU BELROLOR
    '---------------------------------------------------------------------------------------------------------------
    Protected Sub Btn_Act_Menu_Starbucks_Click(sender As Object, e As EventArgs) Handles Btn_Act_Menu_Starbucks.Click

        ' Follows the same sequence as the first group, but the files go to the second folder.
        Dim sRuta1, sRaizName, sNameHtml, sFecha As String

        sNameHtml = "Menu-Starbucks"
        sRaizName = "Menu-Starbucks-"
        sFecha = Date.Now.Year.ToString + sFormateo2(Date.Now.Month.ToString) + sFormateo2(Date.Now.Day.ToString)

        If FileUpload4.HasFile Then
            Try
                sRuta1 = sRutaMenuBelrolor & sRaizName & sFecha & ".pdf"
                FileUpload4.SaveAs(sRuta1)

                ActualizarHTML(sRutaMenuBelrolor & sNameHtml & ".html", sRutaMenuBelrolor & sNameHtml & "-" & sFecha & ".html", sRaizName & sFecha & ".pdf")

                Lbl_Act_Menu_Starbucks.Text = "Upload status: File uploaded!"

            Catch ex As Exception
                Lbl_Act_Menu_Starbucks.Text = "Upload status: The file could not be uploaded. The following error occured: " & ex.Message
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Works like the previous handler, with the fifth upload control; here the PDF prefix is the
    ''' HTML name plus a hyphen.
    ''' </summary>
    Protected Sub Btn_Act_Menu_Snack_Click(sender As Object, e As EventArgs) Handles Btn_Act_Menu_Snack.Click
        Dim sRuta1, sRaizName, sNameHtml, sFecha As String

        sNameHtml = "Menu-Snack-Belrolor"
        sRaizName = "Menu-Snack-Belrolor-"
        sFecha = Date.Now.Year.ToString + sFormateo2(Date.Now.Month.ToString) + sFormateo2(Date.Now.Day.ToString)

        If FileUpload5.HasFile Then
            Try
                sRuta1 = sRutaMenuBelrolor & sRaizName & sFecha & ".pdf"
                FileUpload5.SaveAs(sRuta1)

                ActualizarHTML(sRutaMenuBelrolor & sNameHtml & ".html", sRutaMenuBelrolor & sNameHtml & "-" & sFecha & ".html", sRaizName & sFecha & ".pdf")

                Lbl_Act_Menu_Snack.Text = "Upload status: File uploaded!"


            Catch ex As Exception
                Lbl_Act_Menu_Snack.Text = "Upload status: The file could not be uploaded. The following error occured: " & ex.Message
            End Try
        End If
    End Sub

End Class
