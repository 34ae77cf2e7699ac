<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogoCertificados
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.radioLocal = New System.Windows.Forms.RadioButton()
        Me.listaCertificados = New System.Windows.Forms.ListView()
        Me.ColumnSujeto = New System.Windows.Forms.ColumnHeader()
        Me.ColumnDesde = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHasta = New System.Windows.Forms.ColumnHeader()
        Me.radioCustodiado = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.identificacion = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pin = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.otp = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.textoComentario = New System.Windows.Forms.TextBox()
        Me.GroupBoxOriginal = New System.Windows.Forms.GroupBox()
        Me.RadioAmbos = New System.Windows.Forms.RadioButton()
        Me.RadioFirmado = New System.Windows.Forms.RadioButton()
        Me.RadioOriginal = New System.Windows.Forms.RadioButton()
        Me.botonAceptar = New System.Windows.Forms.Button()
        Me.botonCancelar = New System.Windows.Forms.Button()
        Me.GroupBoxOriginal.SuspendLayout()
        Me.SuspendLayout()
        '
        'radioLocal
        '
        Me.radioLocal.AutoSize = True
        Me.radioLocal.Checked = True
        Me.radioLocal.Location = New System.Drawing.Point(12, 12)
        Me.radioLocal.Name = "radioLocal"
        Me.radioLocal.Size = New System.Drawing.Size(200, 17)
        Me.radioLocal.TabIndex = 0
        Me.radioLocal.TabStop = True
        Me.radioLocal.Text = "Certificado instalado en este equipo"
        Me.radioLocal.UseVisualStyleBackColor = True
        '
        'listaCertificados
        '
        Me.listaCertificados.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnSujeto, Me.ColumnDesde, Me.ColumnHasta})
        Me.listaCertificados.FullRowSelect = True
        Me.listaCertificados.HideSelection = False
        Me.listaCertificados.Location = New System.Drawing.Point(12, 35)
        Me.listaCertificados.MultiSelect = False
        Me.listaCertificados.Name = "listaCertificados"
        Me.listaCertificados.Size = New System.Drawing.Size(520, 130)
        Me.listaCertificados.TabIndex = 1
        Me.listaCertificados.UseCompatibleStateImageBehavior = False
        Me.listaCertificados.View = System.Windows.Forms.View.Details
        '
        'ColumnSujeto
        '
        Me.ColumnSujeto.Text = "Certificado"
        Me.ColumnSujeto.Width = 320
        '
        'ColumnDesde
        '
        Me.ColumnDesde.Text = "Valido desde"
        Me.ColumnDesde.Width = 95
        '
        'ColumnHasta
        '
        Me.ColumnHasta.Text = "Valido hasta"
        Me.ColumnHasta.Width = 95
        '
        'radioCustodiado
        '
        Me.radioCustodiado.AutoSize = True
        Me.radioCustodiado.Location = New System.Drawing.Point(12, 175)
        Me.radioCustodiado.Name = "radioCustodiado"
        Me.radioCustodiado.Size = New System.Drawing.Size(200, 17)
        Me.radioCustodiado.TabIndex = 2
        Me.radioCustodiado.Text = "Certificado custodiado (solo pdf)"
        Me.radioCustodiado.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 201)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Identificacion"
        '
        'identificacion
        '
        Me.identificacion.Location = New System.Drawing.Point(110, 198)
        Me.identificacion.Name = "identificacion"
        Me.identificacion.Size = New System.Drawing.Size(150, 20)
        Me.identificacion.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 227)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Pin"
        '
        'pin
        '
        Me.pin.Location = New System.Drawing.Point(110, 224)
        Me.pin.Name = "pin"
        Me.pin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.pin.Size = New System.Drawing.Size(150, 20)
        Me.pin.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 253)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "OTP (opcional)"
        '
        'otp
        '
        Me.otp.Location = New System.Drawing.Point(110, 250)
        Me.otp.Name = "otp"
        Me.otp.Size = New System.Drawing.Size(150, 20)
        Me.otp.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 283)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Comentario"
        '
        'textoComentario
        '
        Me.textoComentario.Location = New System.Drawing.Point(110, 280)
        Me.textoComentario.Name = "textoComentario"
        Me.textoComentario.Size = New System.Drawing.Size(422, 20)
        Me.textoComentario.TabIndex = 10
        '
        'GroupBoxOriginal
        '
        Me.GroupBoxOriginal.Controls.Add(Me.RadioAmbos)
        Me.GroupBoxOriginal.Controls.Add(Me.RadioFirmado)
        Me.GroupBoxOriginal.Controls.Add(Me.RadioOriginal)
        Me.GroupBoxOriginal.Location = New System.Drawing.Point(12, 310)
        Me.GroupBoxOriginal.Name = "GroupBoxOriginal"
        Me.GroupBoxOriginal.Size = New System.Drawing.Size(520, 90)
        Me.GroupBoxOriginal.TabIndex = 11
        Me.GroupBoxOriginal.TabStop = False
        Me.GroupBoxOriginal.Text = "Archivo original"
        '
        'RadioAmbos
        '
        Me.RadioAmbos.AutoSize = True
        Me.RadioAmbos.Checked = True
        Me.RadioAmbos.Location = New System.Drawing.Point(6, 19)
        Me.RadioAmbos.Name = "RadioAmbos"
        Me.RadioAmbos.Size = New System.Drawing.Size(250, 17)
        Me.RadioAmbos.TabIndex = 0
        Me.RadioAmbos.TabStop = True
        Me.RadioAmbos.Text = "Conservar el original y la firma"
        Me.RadioAmbos.UseVisualStyleBackColor = True
        '
        'RadioFirmado
        '
        Me.RadioFirmado.AutoSize = True
        Me.RadioFirmado.Location = New System.Drawing.Point(6, 42)
        Me.RadioFirmado.Name = "RadioFirmado"
        Me.RadioFirmado.Size = New System.Drawing.Size(250, 17)
        Me.RadioFirmado.TabIndex = 1
        Me.RadioFirmado.Text = "Borrar el original, la firma conserva su extension .p7s/.p7z"
        Me.RadioFirmado.UseVisualStyleBackColor = True
        '
        'RadioOriginal
        '
        Me.RadioOriginal.AutoSize = True
        Me.RadioOriginal.Location = New System.Drawing.Point(6, 65)
        Me.RadioOriginal.Name = "RadioOriginal"
        Me.RadioOriginal.Size = New System.Drawing.Size(250, 17)
        Me.RadioOriginal.TabIndex = 2
        Me.RadioOriginal.Text = "Borrar el original, la firma toma su nombre"
        Me.RadioOriginal.UseVisualStyleBackColor = True
        '
        'botonAceptar
        '
        Me.botonAceptar.Location = New System.Drawing.Point(376, 410)
        Me.botonAceptar.Name = "botonAceptar"
        Me.botonAceptar.Size = New System.Drawing.Size(75, 23)
        Me.botonAceptar.TabIndex = 12
        Me.botonAceptar.Text = "Aceptar"
        Me.botonAceptar.UseVisualStyleBackColor = True
        '
        'botonCancelar
        '
        Me.botonCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botonCancelar.Location = New System.Drawing.Point(457, 410)
        Me.botonCancelar.Name = "botonCancelar"
        Me.botonCancelar.Size = New System.Drawing.Size(75, 23)
        Me.botonCancelar.TabIndex = 13
        Me.botonCancelar.Text = "Cancelar"
        Me.botonCancelar.UseVisualStyleBackColor = True
        '
        'DialogoCertificados
        '
        Me.AcceptButton = Me.botonAceptar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botonCancelar
        Me.ClientSize = New System.Drawing.Size(544, 445)
        Me.Controls.Add(Me.botonCancelar)
        Me.Controls.Add(Me.botonAceptar)
        Me.Controls.Add(Me.GroupBoxOriginal)
        Me.Controls.Add(Me.textoComentario)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.otp)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.pin)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.identificacion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.radioCustodiado)
        Me.Controls.Add(Me.listaCertificados)
        Me.Controls.Add(Me.radioLocal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogoCertificados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Seleccione el certificado para firmar"
        Me.GroupBoxOriginal.ResumeLayout(False)
        Me.GroupBoxOriginal.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents radioLocal As System.Windows.Forms.RadioButton
    Friend WithEvents listaCertificados As System.Windows.Forms.ListView
    Friend WithEvents ColumnSujeto As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnDesde As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHasta As System.Windows.Forms.ColumnHeader
    Friend WithEvents radioCustodiado As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents identificacion As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pin As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents otp As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents textoComentario As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxOriginal As System.Windows.Forms.GroupBox
    Friend WithEvents RadioAmbos As System.Windows.Forms.RadioButton
    Friend WithEvents RadioFirmado As System.Windows.Forms.RadioButton
    Friend WithEvents RadioOriginal As System.Windows.Forms.RadioButton
    Friend WithEvents botonAceptar As System.Windows.Forms.Button
    Friend WithEvents botonCancelar As System.Windows.Forms.Button
End Class
