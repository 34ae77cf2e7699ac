Partial Class FormularioPrincipal
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BotonVerificar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BotonLista As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BotonRefrescar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BotonFirmar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolBotonAcercaDe As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColumnEstado As System.Windows.Forms.ColumnHeader
    Friend WithEvents lv2 As BufferedListView
    Friend WithEvents ColumnHeaderName2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnEstado2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents textoEstado As System.Windows.Forms.ToolStripLabel
    Friend WithEvents progreso As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents BotonTimeStamp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuContextual As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FirmarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerificarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MarcaDeTiempoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefrescarDirectorioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents temporizador As System.Windows.Forms.Timer
    Friend WithEvents ToolStripCertificarWeb As System.Windows.Forms.ToolStripButton
    Friend WithEvents textoConfiguracion As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents sbr1 As System.Windows.Forms.StatusBar
    Friend WithEvents ExpTree1 As ExpTreeLib.ExpTree
    Friend WithEvents ColumnHeaderName As System.Windows.Forms.ColumnHeader

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormularioPrincipal))
        Me.ExpTree1 = New ExpTreeLib.ExpTree()
        Me.ColumnHeaderName = New System.Windows.Forms.ColumnHeader()
        Me.ColumnEstado = New System.Windows.Forms.ColumnHeader()
        Me.sbr1 = New System.Windows.Forms.StatusBar()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.BotonRefrescar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BotonFirmar = New System.Windows.Forms.ToolStripButton()
        Me.BotonVerificar = New System.Windows.Forms.ToolStripButton()
        Me.BotonTimeStamp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripCertificarWeb = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BotonLista = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.textoConfiguracion = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolBotonAcercaDe = New System.Windows.Forms.ToolStripButton()
        Me.textoEstado = New System.Windows.Forms.ToolStripLabel()
        Me.progreso = New System.Windows.Forms.ToolStripProgressBar()
        Me.menuContextual = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RefrescarDirectorioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.FirmarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerificarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MarcaDeTiempoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.temporizador = New System.Windows.Forms.Timer(Me.components)
        Me.lv2 = New IxvaVel.BufferedListView()
        Me.ColumnHeaderName2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnEstado2 = New System.Windows.Forms.ColumnHeader()
        Me.ToolStrip1.SuspendLayout()
        Me.menuContextual.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExpTree1
        '
        Me.ExpTree1.AllowDrop = True
        Me.ExpTree1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExpTree1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExpTree1.Location = New System.Drawing.Point(12, 28)
        Me.ExpTree1.Name = "ExpTree1"
        Me.ExpTree1.ShowHiddenFolders = False
        Me.ExpTree1.ShowRootLines = False
        Me.ExpTree1.Size = New System.Drawing.Size(234, 528)
        Me.ExpTree1.StartUpDirectory = ExpTreeLib.ExpTree.StartDir.MyComputer
        Me.ExpTree1.TabIndex = 0
        '
        'ColumnHeaderName
        '
        Me.ColumnHeaderName.Text = "Nombre"
        Me.ColumnHeaderName.Width = 200
        '
        'ColumnEstado
        '
        Me.ColumnEstado.Text = "Estado"
        Me.ColumnEstado.Width = 450
        '
        'sbr1
        '
        Me.sbr1.Location = New System.Drawing.Point(0, 562)
        Me.sbr1.Name = "sbr1"
        Me.sbr1.Size = New System.Drawing.Size(938, 17)
        Me.sbr1.TabIndex = 2
        Me.sbr1.Text = "Ready"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.BotonRefrescar, Me.ToolStripSeparator3, Me.BotonFirmar, Me.BotonVerificar, Me.BotonTimeStamp, Me.ToolStripCertificarWeb, Me.ToolStripSeparator2, Me.BotonLista, Me.ToolStripButton4, Me.ToolStripSeparator4, Me.ToolStripButton3, Me.textoConfiguracion, Me.ToolStripSeparator1, Me.ToolBotonAcercaDe, Me.textoEstado, Me.progreso})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(938, 25)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "BotonSalir"
        Me.ToolStripButton1.ToolTipText = "Salir"
        '
        'BotonRefrescar
        '
        Me.BotonRefrescar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BotonRefrescar.Image = CType(resources.GetObject("BotonRefrescar.Image"), System.Drawing.Image)
        Me.BotonRefrescar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BotonRefrescar.Name = "BotonRefrescar"
        Me.BotonRefrescar.Size = New System.Drawing.Size(23, 22)
        Me.BotonRefrescar.Text = "ToolStripButton3"
        Me.BotonRefrescar.ToolTipText = "Refrescar el arbol de carpetas"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'BotonFirmar
        '
        Me.BotonFirmar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BotonFirmar.Image = CType(resources.GetObject("BotonFirmar.Image"), System.Drawing.Image)
        Me.BotonFirmar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BotonFirmar.Name = "BotonFirmar"
        Me.BotonFirmar.Size = New System.Drawing.Size(23, 22)
        Me.BotonFirmar.Text = "BotonFirmar"
        Me.BotonFirmar.ToolTipText = "Firmar el documento seleccionado, seleccione un documento de la lista de la derec" &
    "ha y presione este boton para firmar"
        '
        'BotonVerificar
        '
        Me.BotonVerificar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BotonVerificar.Image = CType(resources.GetObject("BotonVerificar.Image"), System.Drawing.Image)
        Me.BotonVerificar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BotonVerificar.Name = "BotonVerificar"
        Me.BotonVerificar.Size = New System.Drawing.Size(23, 22)
        Me.BotonVerificar.Text = "BotonVerificar"
        Me.BotonVerificar.ToolTipText = "Verificar la firma seleccionada, si es una firma con documento embebido lo extra" &
    "e al disco. Seleccione una firma de la lista de la derecha y presione este boton" &
    " para verificar la firma"
        '
        'BotonTimeStamp
        '
        Me.BotonTimeStamp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BotonTimeStamp.Image = CType(resources.GetObject("BotonTimeStamp.Image"), System.Drawing.Image)
        Me.BotonTimeStamp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BotonTimeStamp.Name = "BotonTimeStamp"
        Me.BotonTimeStamp.Size = New System.Drawing.Size(23, 22)
        Me.BotonTimeStamp.Text = "BotonTimeStamp"
        Me.BotonTimeStamp.ToolTipText = "Genera una solicitud de marca de tiempo al servidor a RenlalorSCD"
        '
        'ToolStripCertificarWeb
        '
        Me.ToolStripCertificarWeb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripCertificarWeb.Image = CType(resources.GetObject("ToolStripCertificarWeb.Image"), System.Drawing.Image)
        Me.ToolStripCertificarWeb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripCertificarWeb.Name = "ToolStripCertificarWeb"
        Me.ToolStripCertificarWeb.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripCertificarWeb.Text = "BotonCertificarWeb"
        Me.ToolStripCertificarWeb.ToolTipText = "Certifica una URL generando un pdf firmado con su contenido"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BotonLista
        '
        Me.BotonLista.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BotonLista.Image = CType(resources.GetObject("BotonLista.Image"), System.Drawing.Image)
        Me.BotonLista.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BotonLista.Name = "BotonLista"
        Me.BotonLista.Size = New System.Drawing.Size(23, 22)
        Me.BotonLista.Text = "ToolStripButton3"
        Me.BotonLista.ToolTipText = "Vista-Lista"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "BotonIcnosPequenos"
        Me.ToolStripButton4.ToolTipText = "Vista-Iconos pequeños"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.Text = "BotonConfiguracion"
        '
        'textoConfiguracion
        '
        Me.textoConfiguracion.Name = "textoConfiguracion"
        Me.textoConfiguracion.Size = New System.Drawing.Size(16, 22)
        Me.textoConfiguracion.Text = "..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolBotonAcercaDe
        '
        Me.ToolBotonAcercaDe.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolBotonAcercaDe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolBotonAcercaDe.Image = CType(resources.GetObject("ToolBotonAcercaDe.Image"), System.Drawing.Image)
        Me.ToolBotonAcercaDe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBotonAcercaDe.Name = "ToolBotonAcercaDe"
        Me.ToolBotonAcercaDe.Size = New System.Drawing.Size(23, 22)
        Me.ToolBotonAcercaDe.Text = "ToolStripButton3"
        '
        'textoEstado
        '
        Me.textoEstado.AutoSize = False
        Me.textoEstado.Name = "textoEstado"
        Me.textoEstado.Size = New System.Drawing.Size(150, 22)
        Me.textoEstado.Text = "Estado del directorio"
        Me.textoEstado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'progreso
        '
        Me.progreso.AutoSize = False
        Me.progreso.Name = "progreso"
        Me.progreso.Size = New System.Drawing.Size(150, 22)
        Me.progreso.Step = 1
        Me.progreso.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'menuContextual
        '
        Me.menuContextual.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefrescarDirectorioToolStripMenuItem, Me.ToolStripSeparator6, Me.FirmarToolStripMenuItem, Me.VerificarToolStripMenuItem, Me.ToolStripSeparator5, Me.MarcaDeTiempoToolStripMenuItem})
        Me.menuContextual.Name = "menuContextual"
        Me.menuContextual.Size = New System.Drawing.Size(178, 104)
        Me.menuContextual.Text = "Operaciones"
        '
        'RefrescarDirectorioToolStripMenuItem
        '
        Me.RefrescarDirectorioToolStripMenuItem.Name = "RefrescarDirectorioToolStripMenuItem"
        Me.RefrescarDirectorioToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.RefrescarDirectorioToolStripMenuItem.Text = "Refrescar Directorio"
        Me.RefrescarDirectorioToolStripMenuItem.ToolTipText = "Refrescar el arbol de carpetas"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(174, 6)
        '
        'FirmarToolStripMenuItem
        '
        Me.FirmarToolStripMenuItem.Name = "FirmarToolStripMenuItem"
        Me.FirmarToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.FirmarToolStripMenuItem.Text = "Firmar"
        Me.FirmarToolStripMenuItem.ToolTipText = "Firmar el documento seleccionado, seleccione un documento de la lista de la derec" &
    "ha y presione este boton para firmar"
        '
        'VerificarToolStripMenuItem
        '
        Me.VerificarToolStripMenuItem.Name = "VerificarToolStripMenuItem"
        Me.VerificarToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.VerificarToolStripMenuItem.Text = "Verificar"
        Me.VerificarToolStripMenuItem.ToolTipText = "Verificar la firma seleccionada, si es una firma con documento embebido lo extra" &
    "e al disco. Seleccione una firma de la lista de la derecha y presione este boton" &
    " para verificar la firma"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(174, 6)
        '
        'MarcaDeTiempoToolStripMenuItem
        '
        Me.MarcaDeTiempoToolStripMenuItem.Name = "MarcaDeTiempoToolStripMenuItem"
        Me.MarcaDeTiempoToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.MarcaDeTiempoToolStripMenuItem.Text = "Marca de Tiempo"
        Me.MarcaDeTiempoToolStripMenuItem.ToolTipText = "Genera una solicitud de marca de tiempo al servidor a RenlalorSCD"
        '
        'temporizador
        '
        Me.temporizador.Interval = 1000
        '
        'lv2
        '
        Me.lv2.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lv2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderName2, Me.ColumnEstado2})
        Me.lv2.ContextMenuStrip = Me.menuContextual
        Me.lv2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lv2.GridLines = True
        Me.lv2.HideSelection = False
        Me.lv2.Location = New System.Drawing.Point(252, 28)
        Me.lv2.Name = "lv2"
        Me.lv2.Size = New System.Drawing.Size(674, 528)
        Me.lv2.TabIndex = 8
        Me.lv2.UseCompatibleStateImageBehavior = False
        Me.lv2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderName2
        '
        Me.ColumnHeaderName2.Text = "Nombre"
        Me.ColumnHeaderName2.Width = 200
        '
        'ColumnEstado2
        '
        Me.ColumnEstado2.Text = "Estado"
        Me.ColumnEstado2.Width = 450
        '
        'FormularioPrincipal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(938, 579)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.lv2)
        Me.Controls.Add(Me.ExpTree1)
        Me.Controls.Add(Me.sbr1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(948, 611)
        Me.Name = "FormularioPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Renlalor Signer"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.menuContextual.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
