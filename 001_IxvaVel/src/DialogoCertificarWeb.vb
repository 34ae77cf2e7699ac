Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Window that turns a web page into a signed PDF: the user types a URL and an output path and
''' picks a certificate, and the file is written only after signing succeeds.
''' </summary>
Public Class DialogoCertificarWeb

    ''' <summary>
    ''' Downloads the page, writes its URL, the certified time and its text into a PDF and signs
    ''' that PDF as procesarFirmas signs PDFs.
    ''' </summary>
    Private Sub botonCertificar_Click(sender As Object, e As EventArgs) Handles botonCertificar.Click
        Dim url As String = textoUrl.Text.Trim()
        Dim rutaPdf As String = textoArchivo.Text.Trim()
        ' Both fields are trimmed first, so text made only of spaces counts as empty and nothing
        ' is downloaded.
        If String.IsNullOrEmpty(url) Or String.IsNullOrEmpty(rutaPdf) Then
            MsgBox("Escriba la URL a certificar y el archivo pdf a generar")
            Return
        End If
        Try
            Dim cliente As New System.Net.WebClient()
            ' A proxy is set only when a host is configured and the port is above zero; otherwise
            ' the WebClient keeps its default proxy.
            If Not String.IsNullOrEmpty(My.Settings.proxyUrl) And My.Settings.proxyPort > 0 Then
                cliente.Proxy = New System.Net.WebProxy(My.Settings.proxyUrl, My.Settings.proxyPort)
            End If
            Dim pagina As String = cliente.DownloadString(url)
            ' The page and the time are fetched before the certificate dialog opens, so if either
            ' call throws, the catch shows the error and no dialog appears.
            Dim fecha As DateTime = TorbeZa.CMS.getFechaActual(My.Settings.tsaUrl, My.Settings.tsaUser, My.Settings.tsaPassword, DateTimeKind.Local)
            ' The page's text is what remains once the tags are taken out.
            Dim texto As String = System.Net.WebUtility.HtmlDecode(Regex.Replace(pagina, "<[^>]*>", " "))

            Dim pdf As New MemoryStream()
            Dim documento As New iTextSharp.text.Document()
            iTextSharp.text.pdf.PdfWriter.GetInstance(documento, pdf)
            documento.Open()
            documento.Add(New iTextSharp.text.Paragraph("URL: " & url))
            documento.Add(New iTextSharp.text.Paragraph("Fecha y hora: " & fecha.ToString()))
            documento.Add(New iTextSharp.text.Paragraph(texto))
            ' Closing the document finishes the PDF; pdf.ToArray() below still works after the
            ' writer has closed the MemoryStream.
            documento.Close()

            Dim dialogoCertificados As New DialogoCertificados(True, False)
            dialogoCertificados.ShowDialog(Me)
            ' Cancelling the dialog returns without a message, dropping the built PDF and writing
            ' nothing.
            If dialogoCertificados.DialogResult <> Windows.Forms.DialogResult.OK Then
                Return
            End If

            ' The signed PDF is kept in memory and written only once signing has succeeded.
            Dim firmado As New MemoryStream()
            Dim cms As New TorbeZa.CMS(New MemoryStream(pdf.ToArray()))
            If dialogoCertificados.radioCustodiado.Checked Then
                Dim clienteRenlalor As New ZenreFen.FNAWebClient("https://ra.firmadigital.example/WebService/soap-server_new.php", "usuario.servicio", "<CONTRASENA_SERVICIO>")
                ' An empty OTP box picks the overload without a one-time code; any other text goes
                ' through CInt, so non-numeric text throws and ends in the catch.
                If String.IsNullOrEmpty(dialogoCertificados.otp.Text.Trim()) Then
                    cms.firmarPdf(clienteRenlalor, dialogoCertificados.identificacion.Text.Trim(), dialogoCertificados.pin.Text.Trim(), firmado)
                Else
                    cms.firmarPdf(clienteRenlalor, dialogoCertificados.identificacion.Text.Trim(), dialogoCertificados.pin.Text.Trim(), CInt(dialogoCertificados.otp.Text.Trim()), firmado)
                End If
            Else
                cms.firmarPdf(dialogoCertificados.certificadoSeleccionado, firmado, My.Settings.tsaUrl, My.Settings.tsaUser, My.Settings.tsaPassword)
            End If
            File.WriteAllBytes(rutaPdf, firmado.ToArray())
            MsgBox("Se genero el pdf firmado " & rutaPdf)
        Catch exc As Exception
            MsgBox("Error: " & exc.Message)
        End Try
    End Sub

End Class
