''' <summary>
''' Covers the Marca de Tiempo button with a TSA switched off, one that does not answer and one that
''' works. MarcarTiempo lists a single acta.txt, selects it and presses the button under the given
''' TSA settings. The row's Estado then holds the error text, or stays "." on success.
''' </summary>
Public Class MarcaDeTiempoTests

    ''' <summary>Lists one file, selects it, sets the TSA settings and presses the Marca de Tiempo button,
    ''' closing the message box it may show. Returns the row's Estado text.</summary>
    Private Function MarcarTiempo(dir As String, usarTsa As Boolean, url As String) As String
        File.WriteAllText(Path.Combine(dir, "acta.txt"), "acta")
        Dim estado As String = Nothing
        ConTsa(usarTsa, url, Sub() EnHiloUi(Sub()
                                                 Using f = Abrir()
                                                     SeleccionarCarpeta(f, dir)
                                                     Dim lv = Control(Of ListView)(f, "lv2")
                                                     lv.Items(0).Selected = True
                                                     ' Registered before the click, because a message box
                                                     ' shown by the button would block the click until it
                                                     ' closes.
                                                     AlAbrirse(f, Sub(d) Return)
                                                     Boton(f, "BotonTimeStamp").PerformClick()
                                                     estado = lv.Items(0).SubItems(1).Text
                                                 End Using
                                             End Sub))
        Return estado
    End Function

    <Fact>
    Sub SinTsaConfiguradaRechaza()
        Assert.Equal("Error: No se configurado una autoridad de estampado de tiempo", MarcarTiempo(CarpetaTemporal(), False, "http://localhost:3180/tsa"))
    End Sub

    <Fact>
    Sub TsaQueNoRespondeDejaElError()
        Assert.StartsWith("Error: ", MarcarTiempo(CarpetaTemporal(), True, "http://127.0.0.1:" & PuertoLibre() & "/tsa"))
    End Sub

    <Fact>
    Sub MarcaDeTiempoGuardaElTokenJuntoAlArchivo()
        Dim dir = CarpetaTemporal()
        Assert.Equal(".", MarcarTiempo(dir, True, "http://localhost:3180/tsa"))
        ' On success the token is saved beside the file as acta.txt.tst.
        Assert.True(New FileInfo(Path.Combine(dir, "acta.txt.tst")).Length > 0)
    End Sub
End Class
