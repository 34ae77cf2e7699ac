''' <summary>
''' Exercises the main window through its toolbar and folder tree: listing a folder, refreshing,
''' switching list views, the about box, the settings dialog and the startup TSA label. Each test
''' opens a fresh FormularioPrincipal on its own UI thread. The tests that change settings restore
''' the earlier values in a Finally block, so later tests and runs start from them.
''' </summary>
Public Class FormularioPrincipalTests

    <Fact>
    Sub SeleccionarCarpetaListaSoloLosArchivosVisibles()
        Dim dir = CarpetaTemporal()
        File.WriteAllText(Path.Combine(dir, "b.txt"), "b")
        File.WriteAllText(Path.Combine(dir, "a.pdf"), "a")
        ' A dot-named file and a subfolder are created, and neither may show up in the list.
        File.WriteAllText(Path.Combine(dir, ".oculto"), "x")
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        EnHiloUi(Sub()
                     Using f = Abrir()
                         SeleccionarCarpeta(f, dir)
                         Dim lv = Control(Of ListView)(f, "lv2")
                         ' Expected in name order even though b.txt was written first.
                         Assert.Equal({"a.pdf", "b.txt"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                         Assert.All(lv.Items.Cast(Of ListViewItem), Sub(i) Assert.Equal(".", i.SubItems(1).Text))
                         Assert.Equal("Archivos Listados", Boton(f, "textoEstado").Text)

                         ' An empty folder clears the list and sets a different status.
                         SeleccionarCarpeta(f, Path.Combine(dir, "sub"))
                         Assert.Equal(0, lv.Items.Count)
                         Assert.Equal("Directorio Vacio", Boton(f, "textoEstado").Text)
                     End Using
                 End Sub)
    End Sub

    <Fact>
    Sub RefrescarRecargaElArbol()
        Dim dir = CarpetaTemporal()
        EnHiloUi(Sub()
                     Using f = Abrir()
                         SeleccionarCarpeta(f, dir)
                         ' Created after the folder was listed, so they appear only if Refrescar
                         ' reloads both the tree and the list.
                         Directory.CreateDirectory(Path.Combine(dir, "nueva"))
                         File.WriteAllText(Path.Combine(dir, "nuevo.txt"), "n")
                         Boton(f, "BotonRefrescar").PerformClick()
                         Application.DoEvents()
                         ' The ExpTree's TreeView is its first child control, and each node's Tag
                         ' holds a CShItem carrying the folder path.
                         Dim arbol = DirectCast(Control(Of ExpTreeLib.ExpTree)(f, "ExpTree1").Controls(0), TreeView)
                         Assert.Equal(dir, CType(arbol.SelectedNode.Tag, ExpTreeLib.CShItem).Path)
                         arbol.SelectedNode.Expand()
                         Assert.Equal("nueva", arbol.SelectedNode.Nodes(0).Text)
                         Assert.Equal("nuevo.txt", Control(Of ListView)(f, "lv2").Items(0).Text)
                     End Using
                 End Sub)
    End Sub

    <Fact>
    Sub BotonesDeVistaCambianElModoDeLaLista()
        EnHiloUi(Sub()
                     Using f = Abrir()
                         Dim lv = Control(Of ListView)(f, "lv2")
                         Boton(f, "ToolStripButton4").PerformClick()
                         Assert.Equal(View.LargeIcon, lv.View)
                         Boton(f, "BotonLista").PerformClick()
                         Assert.Equal(View.Details, lv.View)
                     End Using
                 End Sub)
    End Sub

    <Fact>
    Sub AcercaDeAbreLaVersion()
        Dim version As String = Nothing
        EnHiloUi(Sub()
                     Using f = Abrir()
                         AlAbrirse(f, Sub(d) version = Control(Of Label)(d, "LabelVesion").Text)
                         Boton(f, "ToolBotonAcercaDe").PerformClick()
                     End Using
                 End Sub)
        Assert.StartsWith("Version ", version)
    End Sub

    <Fact>
    Sub ConfiguracionGuardadaSeLeeEnUnaNuevaEjecucion()
        Dim antes = CBool(Ajustes()("p7z"))
        Try
            EnHiloUi(Sub()
                         Using f = Abrir()
                             ' Only the checkbox changes; AlAbrirse then closes the dialog, and
                             ' the new value must still reach the stored settings.
                             AlAbrirse(f, Sub(d) Control(Of CheckBox)(d, "CheckBoxP7Z").Checked = Not antes)
                             Boton(f, "ToolStripButton3").PerformClick()
                         End Using
                     End Sub)
            ' A fresh settings instance reads from disk as a new run would, so this checks the
            ' saved value rather than the one in memory.
            Assert.Equal(Not antes, CBool(Ajustes(nuevos:=True)("p7z")))
        Finally
            Ajustes()("p7z") = antes
            Ajustes().Save()
        End Try
    End Sub

    <Fact>
    Sub VaciarLaUrlDelProxyDejaDeUsarlo()
        Dim s = Ajustes()
        Dim antes = {s("proxyUrl"), s("proxyPort")}
        ' A port with no listener: if the proxy were still in use, the TSA request below would go
        ' there and throw.
        s("proxyPort") = PuertoLibre()
        Try
            EnHiloUi(Sub()
                         Using f = Abrir()
                             AlAbrirse(f, Sub(d)
                                              ' A host is typed and then cleared, and the cleared
                                              ' box must switch the proxy off.
                                              Control(Of TextBox)(d, "urlProxy").Text = "127.0.0.1"
                                              Control(Of TextBox)(d, "urlProxy").Text = ""
                                          End Sub)
                             Boton(f, "ToolStripButton3").PerformClick()
                         End Using
                     End Sub)
            ' The stand-in TSA under a name that is not local, which a proxy would carry.
            TorbeZa.CMS.getFechaActual("http://ra.firmadigital.example:3180/tsa", "", "")
        Finally
            s("proxyUrl") = antes(0)
            s("proxyPort") = antes(1)
            s.Save()
            ' Clears the proxy held by TorbeZa.CMS so later tests do not inherit it.
            TorbeZa.CMS.setProxy(CType(Nothing, Net.WebProxy))
        End Try
    End Sub

    <Fact>
    Sub SalirCierraLaVentana()
        EnHiloUi(Sub()
                     ' No Using here, because Salir is expected to dispose the form itself.
                     Dim f = Abrir()
                     Boton(f, "ToolStripButton1").PerformClick()
                     Assert.True(f.IsDisposed)
                 End Sub)
    End Sub

    <Fact>
    Sub AlIniciarMuestraLaTsaConfigurada()
        ConTsa(True, "http://localhost:3180/tsa", Sub() EnHiloUi(Sub()
                                                                     Using f = Abrir()
                                                                         Assert.Equal("Fecha y hora certificada desde http://localhost:3180/tsa", Boton(f, "textoConfiguracion").Text)
                                                                     End Using
                                                                 End Sub))
    End Sub
End Class
