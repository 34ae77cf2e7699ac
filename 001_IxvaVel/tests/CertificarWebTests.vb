''' <summary>
''' Drives the web certification dialog end to end through the real main window. Certificar
''' registers a handler for each modal window before the click that opens it, because such a click
''' does not return until its window closes, and it returns the text of the last message box. One
''' test serves a fixed page from a local HttpListener and checks the signed PDF's text and
''' signature. The other points at a port with no listener and expects an error and no file.
''' </summary>
Public Class CertificarWebTests

    ''' <summary>Opens the dialog from the toolbar, fills URL and file, presses Certificar and picks the custodial
    ''' certificate in DialogoCertificados. Returns the message shown at the end.</summary>
    Private Shared Function Certificar(url As String, archivo As String) As String
        Dim mensaje As String = Nothing
        EnHiloUi(Sub()
                     Using f = Abrir()
                         AlAbrirse(f, Sub(w)
                                          Control(Of TextBox)(w, "textoUrl").Text = url
                                          Control(Of TextBox)(w, "textoArchivo").Text = archivo
                                          ' Declared first so the lambda can refer to itself:
                                          ' after accepting the certificate dialog it waits again
                                          ' for the next modal window, which is the closing
                                          ' message box.
                                          Dim siguiente As Action(Of Form) = Nothing
                                          siguiente = Sub(d)
                                                          If TypeOf d Is IxvaVel.DialogoCertificados Then
                                                              Control(Of RadioButton)(d, "radioCustodiado").Checked = True
                                                              Control(Of TextBox)(d, "identificacion").Text = "1020304050"
                                                              Control(Of TextBox)(d, "pin").Text = "1234"
                                                              Control(Of Button)(d, "botonAceptar").PerformClick()
                                                              AlAbrirse(w, siguiente)
                                                          Else
                                                              ' When the download fails, the first modal window is
                                                              ' already the error box, so the message is taken
                                                              ' here and no certificate dialog appears.
                                                              mensaje = TextoMensaje(d)
                                                          End If
                                                      End Sub
                                          AlAbrirse(w, siguiente)
                                          Control(Of Button)(w, "botonCertificar").PerformClick()
                                      End Sub)
                         Boton(f, "ToolStripCertificarWeb").PerformClick()
                     End Using
                 End Sub)
        Return mensaje
    End Function

    <Fact>
    Sub CertificarEscribeUnPdfFirmadoConLaPagina()
        Dim raiz = "http://localhost:" & PuertoLibre() & "/"
        Dim url = raiz & "pagina"
        Dim servidor As New Net.HttpListener()
        servidor.Prefixes.Add(raiz)
        servidor.Start()
        ' Answers a single request, the one page download.
        servidor.BeginGetContext(Sub(r)
                                     Dim c = servidor.EndGetContext(r)
                                     Dim datos = Text.Encoding.UTF8.GetBytes("<html><body><h1>Pagina de prueba</h1><p>Texto certificado</p></body></html>")
                                     c.Response.OutputStream.Write(datos, 0, datos.Length)
                                     c.Response.Close()
                                 End Sub, Nothing)
        Dim archivo = Path.Combine(CarpetaTemporal(), "pagina.pdf")
        Try
            Assert.Equal("Se genero el pdf firmado " & archivo, Certificar(url, archivo))
        Finally
            servidor.Stop()
        End Try
        Dim lector As New iTextSharp.text.pdf.PdfReader(archivo)
        ' iTextSharp writes paragraph text into the page content as literal strings in
        ' parentheses, so the URL line is searched with parentheses around it.
        Dim texto = Text.Encoding.ASCII.GetString(lector.GetPageContent(1))
        Assert.Contains("(URL: " & url & ")", texto)
        Assert.Contains("Pagina de prueba", texto)
        Assert.Contains("Texto certificado", texto)
        Dim firmas = lector.AcroFields
        ' Checks that the first signature validates over the bytes it covers.
        Assert.True(firmas.VerifySignature(firmas.GetSignatureNames()(0)).Verify())
    End Sub

    <Fact>
    Sub UrlInalcanzableInformaElErrorSinEscribirElPdf()
        Dim archivo = Path.Combine(CarpetaTemporal(), "pagina.pdf")
        Assert.StartsWith("Error: ", Certificar("http://127.0.0.1:" & PuertoLibre() & "/", archivo))
        Assert.False(File.Exists(archivo))
    End Sub
End Class
