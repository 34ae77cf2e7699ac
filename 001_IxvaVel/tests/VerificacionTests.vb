''' <summary>
''' Opens the window from Abrir inside EnHiloUi, points it at a folder of files made by Firmado, and
''' presses BotonVerificar. Verification finishes later, so each test polls Esperar on visible text
''' and reads every result inside the Using block while the window is still open.
''' </summary>
Public Class VerificacionTests

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Sub VerificarVariosArchivosMarcaCadaFila(rapida As Boolean)
        Dim dir = CarpetaTemporal()
        Firmado(Path.Combine(dir, "a.txt"), "primero")
        Firmado(Path.Combine(dir, "b.txt"), "segundo")
        File.WriteAllText(Path.Combine(dir, "c.txt"), "sin firma")
        Dim alterada = Firmado(Path.Combine(dir, "d.txt"), "contenido original")
        Dim bytes = File.ReadAllBytes(alterada)
        ' ASCII decoding gives one character per byte, so this index is also the byte offset of
        ' the first "original"; uppercasing that byte changes the signed content, which the last
        ' expected status reflects.
        Dim i = Text.Encoding.ASCII.GetString(bytes).IndexOf("original")
        bytes(i) = Asc("O")
        File.WriteAllBytes(alterada, bytes)
        Dim s = Ajustes()
        ' Saved so the Finally block can put the shared setting back even when the test fails.
        Dim antes = s("verificacionRapida")
        s("verificacionRapida") = rapida
        Dim resultado As String() = Nothing
        Try
            EnHiloUi(Sub()
                         Using f = Abrir()
                             SeleccionarCarpeta(f, dir)
                             ' The workers must change the list on the window's thread.
                             System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = True
                             Boton(f, "BotonVerificar").PerformClick()
                             Esperar(Function() Estados(f).All(Function(e) e <> "." AndAlso e <> "Verificando..."))
                             resultado = Estados(f)
                         End Using
                     End Sub)
        Finally
            ' The cross-thread check is a Shared flag for the whole process, so it is switched off
            ' again whatever the outcome.
            System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
            s("verificacionRapida") = antes
        End Try
        Assert.Equal({"VALIDO Firmante Prueba", "VALIDO Firmante Prueba", "No es una firma", "DOCUMENTO_ORIGINAL_MODIFICADO Firmante Prueba"}, resultado)
    End Sub

    <Fact>
    Sub VerificarUnaFirmaMuestraElFirmanteYExtraeElDocumento()
        Dim dir = CarpetaTemporal()
        Firmado(Path.Combine(dir, "acta.txt"), "contenido firmado")
        Dim resultado As String = Nothing
        Dim firmante As String() = Nothing
        EnHiloUi(Sub()
                     Using f = Abrir()
                         SeleccionarCarpeta(f, dir)
                         ' The callback gets the dialog d and waits for textoDocumento to be
                         ' filled before reading the title, the result and the first signer row.
                         AlAbrirse(f, Sub(d)
                                          Esperar(Function() Control(Of Label)(d, "textoDocumento").Text <> "")
                                          resultado = d.Text & ": " & Control(Of Label)(d, "textoResultado").Text
                                          Dim fila = Control(Of ListView)(d, "listaFirmantes").Items(0)
                                          firmante = fila.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text).ToArray()
                                      End Sub)
                         Boton(f, "BotonVerificar").PerformClick()
                         Esperar(Function() Boton(f, "textoEstado").Text = "Archivos Verificados")
                     End Using
                 End Sub)
        Assert.Equal("Verificacion de acta.txt.p7s: VALIDO", resultado)
        Assert.Equal({"Firmante Prueba", "Renlalor SCD stand-in", "1010101010"}, firmante)
        Assert.Equal("contenido firmado", File.ReadAllText(Path.Combine(dir, "acta.txt")))
    End Sub
End Class
