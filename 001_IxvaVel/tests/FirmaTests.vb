Imports System.Threading

''' <summary>Test data and waits shared by the signing, verification and web certification tests.</summary>
Module Firmas

    ''' <summary>
    ''' Climbs from the test assembly's folder to the first ancestor that holds stubs/pki and
    ''' returns a file path inside it.
    ''' </summary>
    Function Pki(nombre As String) As String
        Dim dir = Path.GetDirectoryName(New Uri(GetType(Firmas).Assembly.CodeBase).LocalPath)
        Do Until Directory.Exists(Path.Combine(dir, "stubs", "pki"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Return Path.Combine(dir, "stubs", "pki", nombre)
    End Function

    Sub Ejecutar(programa As String, argumentos As String)
        ' Standard output is read to the end before waiting, so the child never stalls on a full
        ' pipe; a nonzero exit code fails the test.
        Dim p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo(programa, argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Assert.Equal(0, p.ExitCode)
    End Sub

    ''' <summary>Writes texto to ruta and signs it into ruta.p7s (attached PKCS#7) with the test signer.</summary>
    Function Firmado(ruta As String, texto As String) As String
        File.WriteAllText(ruta, texto)
        ' -nodetach embeds the content in the signature and -binary keeps its bytes unchanged, so
        ' the .p7s carries the exact text.
        Ejecutar("openssl", String.Format("cms -sign -nodetach -binary -outform DER -in ""{0}"" -signer ""{1}"" -inkey ""{2}"" -out ""{0}.p7s""", ruta, Pki("firmante.crt"), Pki("firmante.key")))
        ' Only the .p7s stays, so the folder listing shows the signature alone.
        File.Delete(ruta)
        Return ruta & ".p7s"
    End Function

    Function TextoMensaje(caja As Form) As String
        ' Reads the message box window's non-public instance field msgbox_text by reflection and
        ' returns it as the shown text.
        Return caja.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(caja)
    End Function

    ''' <summary>Pumps the UI thread's messages until condicion holds (a worker thread is running).</summary>
    Sub Esperar(condicion As Func(Of Boolean))
        Dim limite = DateTime.Now.AddSeconds(60)
        ' Gives up after 60 seconds without failing, leaving the caller's next assertion to report
        ' what went wrong.
        Do Until condicion() OrElse DateTime.Now > limite
            ' DoEvents runs pending window messages, among them the AlAbrirse timers and the row
            ' updates sent back to this thread.
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>When DialogoCertificados opens, chooses the test signer's local certificate and accepts.</summary>
    Sub ElegirFirmante(f As Form)
        AlAbrirse(f, Sub(d)
                         ' First throws if no listed subject contains the test signer's CN, which
                         ' happens when its certificate was not imported.
                         Control(Of ListView)(d, "listaCertificados").Items.Cast(Of ListViewItem).First(Function(i) i.Text.Contains("CN=Firmante Prueba")).Selected = True
                         Control(Of Button)(d, "botonAceptar").PerformClick()
                     End Sub)
    End Sub

    Function Estados(f As Form) As String()
        Return Control(Of ListView)(f, "lv2").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function
End Module

Public Class FirmaTests

    <Fact>
    Sub CofirmarUnP7sLoDejaConDosFirmantes()
        Dim dir = CarpetaTemporal()
        Dim firma = Firmado(Path.Combine(dir, "acta.pdf"), "acta")
        ' Imports the test signer's PKCS#12 with its key into the My store, so
        ' DialogoCertificados, which lists only certificates with a private key, shows it.
        Ejecutar("certmgr", "-add -c -p 1234 My " & Pki("firmante.p12"))
        EnHiloUi(Sub()
                     Using f = Abrir()
                         SeleccionarCarpeta(f, dir)
                         ' Registered before the click, because BotonFirmar shows the certificate
                         ' dialog modally and returns only once it closes.
                         ElegirFirmante(f)
                         Boton(f, "BotonFirmar").PerformClick()
                         Esperar(Function() Boton(f, "textoEstado").Text = "Archivos Firmados")
                         Assert.Equal({"Cofirma PKCS7 en acta.pdf.p7s"}, Estados(f))
                     End Using
                 End Sub)
        ' Cofirming rewrites the existing .p7s, so no other file appears in the folder.
        Assert.Equal({firma}, Directory.GetFiles(dir))
        Dim cms As New TorbeZa.CMS(firma)
        cms.decode(New MemoryStream(), True)
        Assert.Equal(2, cms.getFirmantesDN_Dict().Count)
    End Sub

    <Fact>
    Sub FirmaPdfCustodiadaYSigueTrasUnArchivoQueDesaparecio()
        Dim dir = CarpetaTemporal()
        For Each nombre In {"a.pdf", "b.pdf"}
            Using salida = File.Create(Path.Combine(dir, nombre))
                Dim documento As New iTextSharp.text.Document()
                iTextSharp.text.pdf.PdfWriter.GetInstance(documento, salida)
                documento.Open()
                documento.Add(New iTextSharp.text.Paragraph("acta"))
                documento.Close()
            End Using
        Next
        Dim mensaje As String = Nothing
        Dim fila As ListViewItem = Nothing
        EnHiloUi(Sub()
                     Using f = Abrir()
                         SeleccionarCarpeta(f, dir)
                         ' Deleted after listing, so a.pdf still has a row but no file behind it.
                         File.Delete(Path.Combine(dir, "a.pdf"))
                         AlAbrirse(f, Sub(d)
                                          Control(Of RadioButton)(d, "radioCustodiado").Checked = True
                                          Control(Of TextBox)(d, "identificacion").Text = "1020304050"
                                          Control(Of TextBox)(d, "pin").Text = "1234"
                                          Control(Of Button)(d, "botonAceptar").PerformClick()
                                      End Sub)
                         Boton(f, "BotonFirmar").PerformClick()
                         ' Registered after the click returns, because the warning about the
                         ' missing file comes later, while Esperar pumps messages during signing.
                         AlAbrirse(f, Sub(caja) mensaje = TextoMensaje(caja))
                         Esperar(Function() Boton(f, "textoEstado").Text = "Archivos Firmados")
                         ' The missing file's row keeps its initial "." and b.pdf is still signed
                         ' after it.
                         Assert.Equal({".", "Firma pdf en b.pdf"}, Estados(f))
                         fila = Control(Of ListView)(f, "lv2").Items(1)
                     End Using
                 End Sub)
        Assert.Equal("El archivo a.pdf parece no estar disponible para su firmado", mensaje)
        ' LightBlue is the colour rows get on success.
        Assert.Equal("LightBlue", fila.BackColor.Name)
        Dim firmas = New iTextSharp.text.pdf.PdfReader(Path.Combine(dir, "b.pdf")).AcroFields
        Assert.True(firmas.VerifySignature(firmas.GetSignatureNames()(0)).Verify())
    End Sub

    <Fact>
    Sub FirmaPkcs7LocalMuestraElRechazoDeCrypt32()
        Dim dir = CarpetaTemporal()
        File.WriteAllText(Path.Combine(dir, "a.txt"), "a")
        Ejecutar("certmgr", "-add -c -p 1234 My " & Pki("firmante.p12"))
        Dim fila As ListViewItem = Nothing
        EnHiloUi(Sub()
                     Using f = Abrir()
                         SeleccionarCarpeta(f, dir)
                         ElegirFirmante(f)
                         Boton(f, "BotonFirmar").PerformClick()
                         Esperar(Function() Boton(f, "textoEstado").Text = "Archivos Firmados")
                         fila = Control(Of ListView)(f, "lv2").Items(0)
                     End Using
                 End Sub)
        ' The refusal text becomes the row's Estado, the row turns pink and the source file is
        ' left in place.
        Assert.StartsWith("CryptAcquireContext error", fila.SubItems(1).Text)
        Assert.Equal("Pink", fila.BackColor.Name)
        Assert.True(File.Exists(Path.Combine(dir, "a.txt")))
    End Sub
End Class
