' Main window of a file-signing tool: a shell folder tree (ExpTree1) fills a list view (lv2) with
' the selected folder's plain files, and toolbar and menu actions sign, verify or timestamp those
' files through the CMS type. Signing and multi-file verification run on low-priority worker
' threads. Those workers read the current tree selection and the certificate dialog's fields, and
' post every change to the rows, progress bar and status labels through enUi and mostrarFila. A
' row's text is the file name and its second column holds that file's status. A file's path is
' always rebuilt as the selected node's path plus that name.
Imports System.IO
Imports ExpTreeLib

Public Class FormularioPrincipal

    ''' <summary>
    ''' Cleared at the end of each folder listing.
    ''' </summary>
    Public verificarDirectorio As Boolean

    Private LastSelectedCSI As CShItem
    Private LastPathName As String

    Public ruta As String
    ''' <summary>
    ''' Set by firmar just before a signing run starts; procesarFirmas reads the chosen certificate,
    ''' custodial credentials, comment and output-mode radios from it while it works.
    ''' </summary>
    Public dialogoCertificados As DialogoCertificados = Nothing
    ''' <summary>
    ''' Per-user application-data folder ending in a backslash, so callers can append a file name
    ''' directly; verificar builds its temporary output paths from it.
    ''' </summary>
    Public Shared rutaDirectorioAplicacion As String

    ''' <summary>
    ''' Starts signaled so the first folder listing does not block. Loadlv2Images resets it and
    ''' DoLoadLv sets it again, making AfterNodeSelect wait until an icon pass over lv2 finishes
    ''' before it clears and refills the list.
    ''' </summary>
    Private Shared Event1 As New System.Threading.ManualResetEvent(True)
    Public WithEvents SupervisorDeArchivos As System.IO.FileSystemWatcher

    Public refrescar As Boolean = False

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        SystemImageListManager.SetListViewImageList(lv2, True, False)

        SystemImageListManager.SetListViewImageList(lv2, False, False)
        System.Threading.Thread.CurrentThread.Priority = Threading.ThreadPriority.Normal
        ' The signing and verification workers still read the selection and the certificate
        ' dialog's fields from their threads. With this check enabled those reads would throw
        ' InvalidOperationException when run under the debugger. Every change they make to the
        ' list view, progress bar and labels goes through enUi.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' Runs in the constructor, so it precedes every CMS instance the form's handlers create.
        TorbeZa.CMS.setFull("<CLAVE_DESBLOQUEO>")
        ' Creates the application folder on first run so later temporary files written under
        ' rutaDirectorioAplicacion have a place to go.
        If Not My.Computer.FileSystem.DirectoryExists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\RenlalorSigner") Then
            My.Computer.FileSystem.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\RenlalorSigner")
        End If
        rutaDirectorioAplicacion = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\RenlalorSigner\"
    End Sub

    ''' <summary>
    ''' Runs accion on the thread that owns control, without waiting for it when called from a worker.
    ''' </summary>
    Public Shared Sub enUi(control As Control, accion As MethodInvoker)
        ' From the UI thread the action runs at once; from a worker it is queued with BeginInvoke
        ' and the worker keeps going. Queued actions run in the order they were posted.
        If control.InvokeRequired Then control.BeginInvoke(accion) Else accion()
    End Sub

    ''' <summary>
    ''' Shows a row's state, and its color when one is given, from any thread.
    ''' </summary>
    Public Shared Sub mostrarFila(item As ListViewItem, texto As String, Optional color As Color = Nothing)
        ' Captures the owning list once so the queued action refreshes that list even if the item
        ' is removed later.
        Dim lista As ListView = item.ListView
        enUi(lista, Sub()
                        ' An omitted color arrives as Color.Empty, so status-only calls such as
                        ' "Verificando..." keep the row's current background.
                        If Not color.IsEmpty Then item.BackColor = color
                        item.SubItems(1).Text = texto
                        lista.Refresh()
                    End Sub)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        mnuExit_Click(sender, e)

    End Sub
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Close()

    End Sub


    Private Sub AfterNodeSelect(ByVal pathName As String, ByVal CSI As CShItem) Handles ExpTree1.ExpTreeNodeSelected
        Dim itms As New ArrayList
        Dim subDirectorios As New ArrayList
        ' Remembers the last node and path selected.
        LastSelectedCSI = CSI
        LastPathName = pathName
        ' The My Computer node contributes no entries, so it always ends in the empty-directory
        ' branch.
        If Not CSI.DisplayName.Equals(CShItem.strMyComputer) Then
            itms = CSI.GetFiles()
            subDirectorios = CSI.GetDirectories(True)
            ' Folders are added only to be skipped in the loop below, but they still count toward
            ' progreso.Maximum: 3 files and 2 folders give a maximum of 5 and 3 rows.
            itms.AddRange(subDirectorios)
        End If
        ' Blocks until any icon-loading pass over lv2 is done, so the items are not cleared while
        ' that thread walks them.
        Event1.WaitOne()

        Dim my_lvi As ListViewItem
        Dim cms As TorbeZa.CMS
        Dim procesador As ClaseProcesadora
        Dim hilo As System.Threading.Thread
        Dim directorioAbierto As Boolean = False
        If itms.Count > 0 Then
            progreso.Maximum = itms.Count
            progreso.Value = 0
            textoEstado.Text = "Listando Directorio"
            ToolStrip1.Refresh()
            ' Sorting happens before the rows are built, so the list shows entries in the order
            ' CShItem's comparison gives.
            itms.Sort()
            Me.Text = "Renlalor Signer " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & ", explorando: " & pathName
            Me.sbr1.Text = "Renlalor Signer " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & ", explorando: " & pathName
            lv2.Items.Clear()
            lv2.Refresh()
            Dim my_item As CShItem
            For Each my_item In itms
                progreso.Value += 1

                ' The empty Then branch is the filter: only visible, plain file-system files that
                ' are not folders, links, disks or network drives get a row.
                If my_item.IsFolder Or Not my_item.IsFileSystem Or my_item.IsNetworkDrive Or my_item.IsLink Or my_item.IsDisk Or my_item.IsHidden Then
                Else
                    my_lvi = New ListViewItem(my_item.GetFileName)
                    ' Placeholder for the status column that mostrarFila and the handlers write
                    ' through SubItems(1).
                    my_lvi.SubItems.Add(".")
                    ' Icons come from the system image list attached in the constructor, by index.
                    my_lvi.ImageIndex = SystemImageListManager.GetIconIndex(my_item, False, False)
                    lv2.Items.Add(my_lvi)
                End If
            Next
            lv2.Refresh()
            textoEstado.Text = "Archivos Listados"
            ToolStrip1.Refresh()
        Else
            lv2.Items.Clear()
            Me.sbr1.Text = pathName + ", No hay archivos"
            textoEstado.Text = "Directorio Vacio"
            ToolStrip1.Refresh()
        End If

        verificarDirectorio = False

    End Sub


    Private Sub listarIconos()
        Try
            Dim lvi As ListViewItem
            For Each lvi In Me.lv2.Items
                ' Reads the CShItem back from the row's Tag and writes it back after looking up
                ' its icon; any exception ends the pass silently.
                Dim my_item As CShItem = lvi.Tag
                Dim i As Integer = SystemImageListManager.GetIconIndex(my_item, False, False)
                lvi.Tag = my_item
                lvi.ImageIndex = i
            Next
        Catch exc As Exception
        End Try

    End Sub

    Private Sub mnuViewLargeIcons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lv2.View = View.LargeIcon
    End Sub

    Private Sub mnuViewSmallIcons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lv2.View = View.SmallIcon
    End Sub

    Private Sub mnuViewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lv2.View = View.List
    End Sub

    Private Sub mnuViewDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lv2.View = View.Details
    End Sub

    Private Sub Loadlv2Images()

        Dim thdLoadThreads As New Threading.ThreadStart(AddressOf DoLoadLv)
        Dim newThd As New System.Threading.Thread(thdLoadThreads)
        ' Reset before the thread starts, so AfterNodeSelect cannot slip in between the start and
        ' the first item.
        Event1.Reset()
        newThd.Start()

    End Sub


    Private Sub DoLoadLv()
        Dim lvi As ListViewItem
        For Each lvi In Me.lv2.Items
            Dim my_item As CShItem = lvi.Tag
            Dim i As Integer = SystemImageListManager.GetIconIndex(my_item, False, False)
            lvi.Tag = my_item
            lvi.ImageIndex = i
        Next

        ' Releases any AfterNodeSelect waiting on Event1.
        Event1.Set()

    End Sub

    Private Sub BotonIconosGrandes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)



    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton4.Click
        lv2.View = View.LargeIcon
    End Sub

    Private Sub BotonLista_Click(sender As Object, e As System.EventArgs) Handles BotonLista.Click
        lv2.View = View.Details
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Me.Close()
    End Sub


    Private Sub BotonRefrescar_Click(sender As Object, e As EventArgs) Handles BotonRefrescar.Click
        ' Only refreshes when a node is selected, because the listing depends on
        ' ExpTree1.SelectedItem.
        If ExpTree1.SelectedItem IsNot Nothing Then
            ToolStrip1.Refresh()
            ExpTree1.RefreshTree(Nothing)
        End If

    End Sub

    Private Sub procesarFirmas()
        Dim item As ListViewItem
        Dim rutaArchivoFirmar As String

        Dim cms As TorbeZa.CMS
        Dim procesoFirma As String
        Dim extension As String
        Dim listaItemFirmar As IList


        Try
            ' With nothing selected, every listed file is signed; otherwise only the selection.
            If lv2.SelectedItems.Count = 0 Then
                listaItemFirmar = lv2.Items
            Else
                listaItemFirmar = lv2.SelectedItems
            End If

            ' Progress runs from 0 to the number of rows to process, one step per row, including
            ' rows that are skipped.
            enUi(Me, Sub()
                         textoEstado.Text = "Firmando Archivos "
                         progreso.Maximum = listaItemFirmar.Count
                         progreso.Value = 0
                     End Sub)

            Dim clienteRenlalor As ZenreFen.FNAWebClient = Nothing
            ' The service client is created only for custodial signing and is passed only in the
            ' custodial PDF branch below; elsewhere it stays Nothing.
            If Me.dialogoCertificados.radioCustodiado.Checked Then
                clienteRenlalor = New ZenreFen.FNAWebClient("https://ra.firmadigital.example/WebService/soap-server_new.php", "usuario.servicio", "<CONTRASENA_SERVICIO>")
            End If

            For Each item In listaItemFirmar

                enUi(Me, Sub() progreso.Value += 1)
                rutaArchivoFirmar = ExpTree1.SelectedItem.Path + "\" + item.Text
                ' A file gone since the listing is reported in a message box and skipped; its row
                ' keeps its old status.
                If Not System.IO.File.Exists(rutaArchivoFirmar) Then
                    MsgBox("El archivo " + item.Text + " parece no estar disponible para su firmado")
                    Continue For
                End If

                extension = System.IO.Path.GetExtension(rutaArchivoFirmar).ToLower()
                ' The extension decides the route: PDFs are signed inside the PDF, custodial
                ' certificates accept nothing else, and any other file is signed as PKCS7.
                If extension = ".pdf" Then
                    procesoFirma = "Firmando en formato PDF, por favor espere..."
                Else
                    If Me.dialogoCertificados.radioCustodiado.Checked Then
                        procesoFirma = "Solo se pueden firmar Pdf con certificados custodiados!"
                        ' Pink marks a row that failed or was refused; the loop moves on to the
                        ' next file.
                        mostrarFila(item, procesoFirma, Color.Pink)
                        Continue For
                    Else
                        procesoFirma = "Firmando en formato PKCS7, por favor espere..."
                    End If
                End If

                ' Light yellow marks the row being worked on; light blue replaces it on success.
                mostrarFila(item, procesoFirma, Color.LightYellow)

                ' Detached PKCS7 output name suffix: report.docx becomes report.docx.p7s, or
                ' report.docx.p7z when the p7z setting is on.
                Dim sufijo As String = ".p7s"
                If My.Settings.p7z Then
                    sufijo = ".p7z"
                End If
                Try
                    cms = New TorbeZa.CMS(rutaArchivoFirmar)
                    ' Embedded PDF signing only when the pdfEnp7 setting is off; with it on, PDFs
                    ' follow the PKCS7 branch like any other file.
                    If extension = ".pdf" And Not My.Settings.pdfEnp7 Then
                        If Me.dialogoCertificados.radioCustodiado.Checked Then
                            ' An empty OTP field selects the overload without a one-time code;
                            ' otherwise the text is converted with CInt, and a non-numeric value
                            ' throws into the per-file Catch, marking the row pink.
                            If String.IsNullOrEmpty(Me.dialogoCertificados.otp.Text.Trim()) Then
                                cms.firmarPdf(clienteRenlalor, dialogoCertificados.identificacion.Text.Trim(), dialogoCertificados.pin.Text.Trim(), New System.IO.FileStream(rutaArchivoFirmar & ".tmp", FileMode.Create))
                            Else
                                cms.firmarPdf(clienteRenlalor, dialogoCertificados.identificacion.Text.Trim(), dialogoCertificados.pin.Text.Trim(), CInt(Me.dialogoCertificados.otp.Text.Trim()), New System.IO.FileStream(rutaArchivoFirmar & ".tmp", FileMode.Create))
                            End If

                        Else
                            ' Local-certificate PDF signing writes to a .tmp sibling and passes
                            ' the timestamp authority settings.
                            cms.firmarPdf(dialogoCertificados.certificadoSeleccionado, rutaArchivoFirmar & ".tmp", My.Settings.tsaUrl, My.Settings.tsaUser, My.Settings.tsaPassword)
                        End If

                        ' Swaps the signed output in: a.pdf becomes a.pdf.original, a.pdf.tmp
                        ' becomes a.pdf, then the backup is deleted. If signing throws before
                        ' this, the Catch removes the .tmp and tries to restore the .original.
                        System.IO.File.Move(rutaArchivoFirmar, rutaArchivoFirmar & ".original")
                        System.IO.File.Move(rutaArchivoFirmar & ".tmp", rutaArchivoFirmar)
                        System.IO.File.Delete(rutaArchivoFirmar & ".original")
                        procesoFirma = "Firma pdf en " & item.Text
                    Else
                        Dim estaFirmado As Boolean
                        ' The signed state is read from the first instance, then a new CMS is
                        ' built from the same path for the actual signing call.
                        estaFirmado = cms.estaFirmado
                        cms = New TorbeZa.CMS(rutaArchivoFirmar)
                        ' An optional comment from the dialog is attached as the signature
                        ' description before signing.
                        If Not String.IsNullOrEmpty(dialogoCertificados.textoComentario.Text) Then
                            cms.setDescripcion(dialogoCertificados.textoComentario.Text)
                        End If


                        If estaFirmado Then
                            ' An existing .p7s or .p7z container is cosigned in place, with the
                            ' same .tmp and .original swap used for PDFs.
                            If extension = ".p7s" Or extension = ".p7z" Then
                                cms.coFirmar(dialogoCertificados.certificadoSeleccionado, rutaArchivoFirmar & ".tmp", My.Settings.tsaUrl, My.Settings.tsaUser, My.Settings.tsaPassword)
                                System.IO.File.Move(rutaArchivoFirmar, rutaArchivoFirmar & ".original")
                                System.IO.File.Move(rutaArchivoFirmar & ".tmp", rutaArchivoFirmar)
                                System.IO.File.Delete(rutaArchivoFirmar & ".original")
                                procesoFirma = "Cofirma PKCS7 en " & item.Text

                            Else
                                ' Any other already-signed file gets its cosignature written
                                ' beside it under the suffix, leaving the source in place unless a
                                ' radio below says otherwise.
                                cms.coFirmar(dialogoCertificados.certificadoSeleccionado, rutaArchivoFirmar & sufijo, My.Settings.tsaUrl, My.Settings.tsaUser, My.Settings.tsaPassword)
                                procesoFirma = "Cofirma PKCS7 en " & item.Text & sufijo
                                ' RadioFirmado keeps only the suffixed signature; RadioOriginal
                                ' also renames it back to the source name, so data.bin ends as a
                                ' signed data.bin with no .p7s left.
                                If dialogoCertificados.RadioFirmado.Checked Or dialogoCertificados.RadioOriginal.Checked Then
                                    System.IO.File.Delete(rutaArchivoFirmar)
                                    procesoFirma += ", se borra el original"
                                    If dialogoCertificados.RadioOriginal.Checked Then
                                        System.IO.File.Move(rutaArchivoFirmar & sufijo, rutaArchivoFirmar)
                                        procesoFirma = "Cofirma PKCS7 en " & item.Text
                                    End If
                                End If

                            End If
                        Else
                            ' Unsigned non-PDF files get a new signature written to the path plus
                            ' the suffix; the same delete and rename choices as for cosigning
                            ' follow.
                            cms.firmar(dialogoCertificados.certificadoSeleccionado, rutaArchivoFirmar & sufijo, My.Settings.tsaUrl, My.Settings.tsaUser, My.Settings.tsaPassword)
                            procesoFirma = "Firma PKCS7 en " & item.Text & sufijo
                            If dialogoCertificados.RadioFirmado.Checked Or dialogoCertificados.RadioOriginal.Checked Then
                                System.IO.File.Delete(rutaArchivoFirmar)
                                procesoFirma += ", se borra el original"
                                If dialogoCertificados.RadioOriginal.Checked Then
                                    System.IO.File.Move(rutaArchivoFirmar & sufijo, rutaArchivoFirmar)
                                    procesoFirma = "Firma PKCS7 en " & item.Text
                                End If
                            End If

                        End If

                    End If

                Catch exc As Exception
                    ' The exception text becomes the row's status.
                    mostrarFila(item, exc.Message, Color.Pink)
                    Try
                        ' Cleanup after a failed file: drop any partial .tmp, then move a leftover
                        ' .original back; failures of either step are ignored because the file may
                        ' never have been created.
                        System.IO.File.Delete(rutaArchivoFirmar & ".tmp")
                    Catch exc2 As Exception
                        'no hay necesidad de mostrar si el archivo temp ya no 
                    End Try
                    Try
                        System.IO.File.Move(rutaArchivoFirmar & ".original", rutaArchivoFirmar)
                    Catch exc2 As Exception
                        'no hay necesidad de mostrar si el archivo temp ya no 
                        'estaba
                    End Try
                    Continue For


                End Try

                mostrarFila(item, procesoFirma, Color.LightBlue)
            Next
        Catch exc As OutOfMemoryException
            ' An OutOfMemoryException ends the whole run, not just the current file; the amount
            ' shown is physical memory in whole megabytes, e.g. 2147483648 bytes shows as 2048.
            MsgBox("Su sistema no dispone de suficiente memoria libre para firmar este archivo, el archivo es demasiado grande y su sistema solo dispone de " & Math.Round(My.Computer.Info.AvailablePhysicalMemory / (1024 * 1024)) & " MegaBytes disponible")
        Catch exc As Exception
            MsgBox(exc.Message)
        Finally
            ' Runs however the loop ended, so the label reads "Archivos Firmados" even after an
            ' abort.
            enUi(Me, Sub() textoEstado.Text = "Archivos Firmados")
        End Try
    End Sub

    Private Sub firmar()
        Dim fileEntrada As FileStream = Nothing
        Dim fileSalida As FileStream = Nothing


        Dim selectedFiles As New List(Of String)
        Try

            Dim my_lvic As IList
            If lv2.SelectedItems.Count = 0 Then
                my_lvic = lv2.Items
            Else
                my_lvic = lv2.SelectedItems
            End If
            ' Throwing here lands in the Catch below, so an empty list only shows a message box.
            If my_lvic.Count = 0 Then
                Throw New Exception("No existen archivos para firmar")
            End If
            ' A fresh dialog is created per run and kept in the shared field, where the worker
            ' thread reads it.
            dialogoCertificados = New DialogoCertificados(False, False)
            dialogoCertificados.ShowDialog(Me)
            ' Anything but OK cancels before the worker starts, so nothing is signed.
            If dialogoCertificados.DialogResult <> Windows.Forms.DialogResult.OK Then
                Return
            End If

            ' Signing runs on a low-priority thread so the window keeps repainting. It relies on
            ' enUi for its changes to the window.
            Dim hilo As New System.Threading.Thread(AddressOf procesarFirmas)
            ' The thread runs procesarFirmas on the field just set, and this method returns while
            ' signing continues.
            hilo.Priority = Threading.ThreadPriority.Lowest
            hilo.Start()
        Catch exc As Exception
            MsgBox(exc.Message)
        End Try


    End Sub


    Private Sub BotonFirmar_Click(sender As Object, e As EventArgs) Handles BotonFirmar.Click
        firmar()
    End Sub


    Public Sub verificar()
        Dim dgVerificar As DialogoVerificacion
        Dim itemVerificar As ListViewItem
        Dim rutaArchivoVerificar As String
        Dim fileEntrada As FileStream = Nothing
        Dim os As FileStream = Nothing
        Dim cms As TorbeZa.CMS
        Dim selectedFiles As New List(Of String)
        Dim procesador As ClaseProcesadora
        Dim hilo As Threading.Thread

        Dim listaItems As IList

        Try
            If lv2.SelectedItems.Count = 0 Then
                listaItems = lv2.Items
            Else
                listaItems = lv2.SelectedItems
            End If

            If listaItems.Count = 0 Then
                Throw New Exception("No existen archivos para verificar")
            End If
            ' A single file opens the detailed verification dialog with its full path instead of
            ' the batch loop.
            If listaItems.Count = 1 Then
                itemVerificar = listaItems.Item(0)
                Dim tituloVentana As String = "Verificacion de " + itemVerificar.Text
                dgVerificar = New DialogoVerificacion(tituloVentana, ExpTree1.SelectedItem.Path + "\" + itemVerificar.Text)
                dgVerificar.ShowDialog()
            Else
                enUi(Me, Sub()
                             textoEstado.Text = "Verificando Archivos"
                             progreso.Maximum = listaItems.Count
                             progreso.Value = 0
                         End Sub)
                For Each itemVerificar In listaItems
                    enUi(Me, Sub() progreso.Value += 1)
                    rutaArchivoVerificar = ExpTree1.SelectedItem.Path + "\" + itemVerificar.Text
                    mostrarFila(itemVerificar, "Verificando...")
                    Try
                        ' Only files the CMS type reports as signed are handed to
                        ' ClaseProcesadora; a second instance is built for it.
                        cms = New TorbeZa.CMS(ExpTree1.SelectedItem.Path + "\" + itemVerificar.SubItems(0).Text)
                        If cms.estaFirmado Then
                            cms = New TorbeZa.CMS(ExpTree1.SelectedItem.Path + "\" + itemVerificar.SubItems(0).Text)
                            ' Each verification gets a file opened in the application folder,
                            ' named after the source plus .tmp; two files with the same name in
                            ' different folders share that path.
                            procesador = New ClaseProcesadora(cms, TIPO_PROCESO.verificar, itemVerificar, File.Open(rutaDirectorioAplicacion + itemVerificar.SubItems(0).Text + ".tmp", FileMode.Create), Nothing)
                            ' With verificacionRapida on, each signed file is verified on its own
                            ' lowest-priority thread and the loop moves on; otherwise verification
                            ' runs inline, one file after another.
                            If My.Settings.verificacionRapida Then
                                hilo = New Threading.Thread(AddressOf procesador.procesar)
                                hilo.Priority = Threading.ThreadPriority.Lowest
                                hilo.Start()
                            Else
                                procesador.procesar()
                            End If
                        Else
                            ' Unsigned files are labeled by extension only; .pdf and .xml get
                            ' their document type and anything else is marked as not a signature.
                            If System.IO.Path.GetExtension(ExpTree1.SelectedItem.Path + "\" + itemVerificar.SubItems(0).Text).ToLower() = ".pdf" Then
                                mostrarFila(itemVerificar, "Documento Pdf")
                            ElseIf System.IO.Path.GetExtension(ExpTree1.SelectedItem.Path + "\" + itemVerificar.SubItems(0).Text).ToLower() = ".xml" Then
                                mostrarFila(itemVerificar, "Documento Xml")
                            Else
                                mostrarFila(itemVerificar, "No es una firma")
                            End If

                        End If
                    Catch exc As Exception
                        mostrarFila(itemVerificar, "Error " + exc.Message)
                    Finally
                        ' The list is refreshed after each file, whether or not it failed.
                        enUi(lv2, Sub() lv2.Refresh())
                    End Try


                Next
            End If

        Catch exc As OutOfMemoryException
            MsgBox("Su sistema no dispone de suficiente memoria libre para firmar este archivo, el archivo es demasiado grande y su sistema solo dispone de " & Math.Round(My.Computer.Info.AvailablePhysicalMemory / (1024 * 1024)) & " MegaBytes disponible")
        Catch exc As Exception
            MsgBox(exc.Message)
        Finally
            enUi(Me, Sub() textoEstado.Text = "Archivos Verificados")
        End Try
    End Sub


    Private Sub BotonVerificar_Click(sender As Object, e As EventArgs) Handles BotonVerificar.Click
        ' The whole verification, including the single-file dialog, runs off the UI thread at
        ' lowest priority.
        Dim hilo = New Threading.Thread(AddressOf verificar)
        hilo.Priority = Threading.ThreadPriority.Lowest
        hilo.Start()
    End Sub


    Private Sub BotonTimeStamp_Click(sender As Object, e As EventArgs) Handles BotonTimeStamp.Click
        Dim lvi As ListViewItem
        Dim rutaArchivoFirmar As String
        Dim fileEntrada As FileStream = Nothing
        Dim os As FileStream = Nothing
        Try
            ' A timestamp is requested for exactly one selected file; zero or several selections
            ' stop with a message.
            If lv2.SelectedItems.Count = 0 Then
                MsgBox("Seleccione un archivo a firmar")
                Return
            ElseIf lv2.SelectedItems.Count > 1 Then
                MsgBox("Seleccione solo UN archivo a firmar")
                Return
            End If
            lvi = lv2.SelectedItems.Item(0)
            rutaArchivoFirmar = ExpTree1.SelectedItem.Path + "\" + lvi.Text
            If Not System.IO.File.Exists(rutaArchivoFirmar) Then
                MsgBox("El archivo seleccionado parece no estar disponible para su uso")
                Return
            End If

            Try
                ' Fails into the inner Catch when the timestamp authority is turned off or has no
                ' address configured.
                If (Not My.Settings.usarTsa) Or String.IsNullOrEmpty(My.Settings.tsaUrl) Then
                    Throw New Exception("No se configurado una autoridad de estampado de tiempo")
                End If
                Dim cms As TorbeZa.CMS = Nothing

                cms = New TorbeZa.CMS(ExpTree1.SelectedItem.Path + "\" + lvi.Text)
                ' The token is written beside the file under the file name plus .tst; the source
                ' file itself is not changed.
                cms.getTimestampToken(My.Settings.tsaUrl, My.Settings.tsaUser, My.Settings.tsaPassword, ExpTree1.SelectedItem.Path + "\" + lvi.Text & ".tst")


            Catch exc As Exception
                ' Errors from the timestamp request go both to the row's status column and to a
                ' message box.
                lvi.SubItems(1).Text = "Error: " & exc.Message
                MsgBox("Error: " & exc.Message)
            End Try


        Catch exc As OutOfMemoryException
            MsgBox("Su sistema no dispone de suficiente memoria libre para firmar este archivo, el archivo es demasiado grande y su sistema solo dispone de " & Math.Round(My.Computer.Info.AvailablePhysicalMemory / (1024 * 1024)) & " MegaBytes disponible")

        Catch exc As Exception

            MsgBox(exc.Message)
        End Try


    End Sub


    Private Sub ToolBotonAcercaDe_Click(sender As Object, e As EventArgs) Handles ToolBotonAcercaDe.Click
        Dim dg As SplashScreen
        dg = New SplashScreen
        dg.ShowDialog()
    End Sub

    Private Sub FirmarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FirmarToolStripMenuItem.Click
        ' The menu entries reuse the toolbar handlers, which ignore their sender and event
        ' arguments, so passing Nothing is enough.
        BotonFirmar_Click(Nothing, Nothing)
    End Sub

    Private Sub VerificarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerificarToolStripMenuItem.Click
        BotonVerificar_Click(Nothing, Nothing)
    End Sub

    Private Sub MarcaDeTiempoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcaDeTiempoToolStripMenuItem.Click
        BotonTimeStamp_Click(Nothing, Nothing)
    End Sub

    Private Sub RefrescarDirectorioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefrescarDirectorioToolStripMenuItem.Click
        BotonRefrescar_Click(Nothing, Nothing)
    End Sub

    Private Sub FileWatcher_Created(sender As Object, e As FileSystemEventArgs) Handles SupervisorDeArchivos.Created


    End Sub

    Private Sub FileWatcher_CAMBIADO(sender As Object, e As FileSystemEventArgs) Handles SupervisorDeArchivos.Changed

    End Sub

    Private Sub FileWatcher_Borrado(sender As Object, e As FileSystemEventArgs) Handles SupervisorDeArchivos.Deleted
    End Sub



    Private Sub FileWatcher_Reanme(sender As Object, e As FileSystemEventArgs) Handles SupervisorDeArchivos.Renamed

    End Sub


    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles temporizador.Tick

    End Sub

    Private Sub ToolStripCertificarWeb_Click(sender As Object, e As EventArgs) Handles ToolStripCertificarWeb.Click
        Dim cw As DialogoCertificarWeb = New DialogoCertificarWeb
        cw.ShowDialog(Me)
    End Sub

    Private Sub FormularioPrincipal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim os As OperatingSystem
        Dim ver As Version

        os = Environment.OSVersion
        ver = os.Version
        Try
            ' The proxy is applied only when an address and a positive port are both set; a
            ' failure just shows a message and loading continues.
            If Not String.IsNullOrEmpty(My.Settings.proxyUrl) And My.Settings.proxyPort > 0 Then
                TorbeZa.CMS.setProxy(My.Settings.proxyUrl, My.Settings.proxyPort)
            End If
        Catch exc As Exception
            MsgBox("No puede establecer un proxy con los datos proporcionados")
        End Try

        If os.Platform = PlatformID.Win32Windows Then
            MsgBox("Su sistema operativo Windows ME o inferior no soporta firmado RSA-SHA256 y no se podrá verificar la firma del publicador en certificados con este algoritmo. El error 'firma de publicador invalida' sera lanzado debido a esta incompatibilidad.")
        ElseIf os.Platform = PlatformID.Win32NT Then
            ' On NT-family systems, major 3 and 4 always warn, 5.0 warns, and 5.x warns only with
            ' no service pack or Service Pack 1 or 2; major 6 and above gets no message.
            Select Case ver.Major
                Case 3
                    MsgBox("Su sistema operativo Windows NT 4.0 o inferior no soporta firmado RSA-SHA256 y no se podrá verificar la firma del publicador en certificados con este algoritmo. El error 'firma de publicador invalida' sera lanzado debido a esta incompatibilidad.")
                Case 4
                    MsgBox("Su sistema operativo Windows NT 4.0 o inferior no soporta firmado RSA-SHA256 y no se podrá verificar la firma del publicador en certificados con este algoritmo. El error 'firma de publicador invalida' sera lanzado debido a esta incompatibilidad.")
                Case 5
                    If ver.Minor = 0 Then
                        MsgBox("Su sistema operativo Windows 2000 o inferior no soporta firmado RSA-SHA256 y no se podrá verificar la firma del publicador en certificados con este algoritmo. El error 'firma de publicador invalida' sera lanzado debido a esta incompatibilidad.")
                    Else
                        If os.ServicePack = "" Or os.ServicePack = "Service Pack 1" Or os.ServicePack = "Service Pack 2" Then
                            MsgBox("Su sistema operativo Windows XP " & os.ServicePack & " no soporta firmado RSA-SHA256 y no se podrá verificar la firma del publicador en certificados con este algoritmo. " & _
                                   " El error 'firma de publicador invalida' sera lanzado debido a esta incompatibilidad. Actualizar su sistema al Service Pack 3 deberá solucionar este problema.")
                        End If

                    End If
            End Select
        End If


        ' Applies the saved revocation-check setting globally before any signing or verification
        ' can start.
        TorbeZa.CMS.IgnorarRevocacion(My.Settings.ignorarRevocacion)

        ' The status label shows whether times come from the configured timestamp authority (blue)
        ' or the local clock (red).
        If My.Settings.usarTsa Then
            Me.textoConfiguracion.Text = "Fecha y hora certificada desde " + My.Settings.tsaUrl
            Me.textoConfiguracion.ForeColor = Color.Blue

        Else
            Me.textoConfiguracion.Text = "Fecha y hora NO certificada desde el CPU local "
            Me.textoConfiguracion.ForeColor = Color.Red
        End If
        Me.Text = "Renlalor Signer Pro " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor

    End Sub

    Private Sub textoConfiguracion_Click(sender As Object, e As EventArgs) Handles textoConfiguracion.Click

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Dim dc As New DialogoConfiguracion
        dc.ShowDialog(Me)
        ' Repeats the Load logic after the settings dialog closes, so the label follows any change
        ' to usarTsa or tsaUrl.
        If My.Settings.usarTsa Then
            Me.textoConfiguracion.Text = "Fecha y hora certificada desde " + My.Settings.tsaUrl
            Me.textoConfiguracion.ForeColor = Color.Blue

        Else
            Me.textoConfiguracion.Text = "Fecha y hora NO certificada desde el CPU local "
            Me.textoConfiguracion.ForeColor = Color.Red
        End If
    End Sub
End Class
