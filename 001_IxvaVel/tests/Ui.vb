Imports System.Configuration
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives the real forms: each test body runs on its own STA thread that pumps its window messages.</summary>
Module Ui

    Sub EnHiloUi(cuerpo As Action)
        Dim fallo As Exception = Nothing
        Dim hilo As New Thread(Sub()
                                   Try
                                       cuerpo()
                                   Catch ex As Exception
                                       fallo = ex
                                   End Try
                               End Sub)
        hilo.SetApartmentState(ApartmentState.STA)
        hilo.Start()
        hilo.Join()
        If fallo IsNot Nothing Then Throw New Exception(fallo.Message, fallo)
    End Sub

    Function Abrir() As IxvaVel.FormularioPrincipal
        Dim f As New IxvaVel.FormularioPrincipal()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Function Control(Of T As Control)(f As Form, nombre As String) As T
        Return DirectCast(f.Controls.Find(nombre, True)(0), T)
    End Function

    Function Boton(f As Form, nombre As String) As ToolStripItem
        Return Control(Of ToolStrip)(f, "ToolStrip1").Items(nombre)
    End Function

    ''' <summary>When the next modal window (dialog or message box) opens, hands it to accion, then closes it.</summary>
    Sub AlAbrirse(dueño As Form, accion As Action(Of Form))
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each v As Form In Application.OpenForms
                                   If v IsNot dueño AndAlso v.Visible AndAlso v.Modal Then
                                       t.Stop()
                                       accion(v)
                                       v.Close()
                                       Return
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Selects a folder in the form's ExpTree as a user would, expanding the path from "/".</summary>
    Sub SeleccionarCarpeta(f As Form, ruta As String)
        Dim arbol = DirectCast(Control(Of ExpTreeLib.ExpTree)(f, "ExpTree1").Controls(0), TreeView)
        Dim nodo = arbol.Nodes(0)
        nodo.Expand()
        nodo = nodo.Nodes(0)
        For Each parte In ruta.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
            nodo.Expand()
            nodo = nodo.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = parte)
        Next
        arbol.SelectedNode = nodo
        Application.DoEvents()
    End Sub

    ''' <summary>A loopback port where nothing listens.</summary>
    Function PuertoLibre() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim puerto = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return puerto
    End Function

    Function CarpetaTemporal() As String
        Dim ruta = Path.Combine(Path.GetTempPath(), "ixvavel-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ruta)
        Return ruta
    End Function

    ''' <summary>The program's settings (My.Settings), or a fresh instance that reads them from disk as a new run would.</summary>
    Function Ajustes(Optional nuevos As Boolean = False) As ApplicationSettingsBase
        Dim tipo = GetType(IxvaVel.FormularioPrincipal).Assembly.GetType("IxvaVel.My.MySettings")
        If nuevos Then Return DirectCast(Activator.CreateInstance(tipo, True), ApplicationSettingsBase)
        Return DirectCast(tipo.GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
    End Function

    ''' <summary>Runs cuerpo with the TSA settings set as given, then puts them back.</summary>
    Sub ConTsa(usarTsa As Boolean, url As String, cuerpo As Action)
        Dim s = Ajustes()
        Dim antes = {s("usarTsa"), s("tsaUrl")}
        s("usarTsa") = usarTsa
        s("tsaUrl") = url
        Try
            cuerpo()
        Finally
            s("usarTsa") = antes(0)
            s("tsaUrl") = antes(1)
        End Try
    End Sub
End Module
