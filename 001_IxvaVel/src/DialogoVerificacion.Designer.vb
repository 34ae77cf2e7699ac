<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogoVerificacion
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.textoResultado = New System.Windows.Forms.Label()
        Me.listaFirmantes = New System.Windows.Forms.ListView()
        Me.ColumnNombre = New System.Windows.Forms.ColumnHeader()
        Me.ColumnOrganizacion = New System.Windows.Forms.ColumnHeader()
        Me.ColumnSerial = New System.Windows.Forms.ColumnHeader()
        Me.textoDocumento = New System.Windows.Forms.Label()
        Me.botonCerrar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Resultado:"
        '
        'textoResultado
        '
        Me.textoResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textoResultado.Location = New System.Drawing.Point(80, 12)
        Me.textoResultado.Name = "textoResultado"
        Me.textoResultado.Size = New System.Drawing.Size(440, 13)
        Me.textoResultado.TabIndex = 1
        Me.textoResultado.Text = "Verificando..."
        '
        'listaFirmantes
        '
        Me.listaFirmantes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnNombre, Me.ColumnOrganizacion, Me.ColumnSerial})
        Me.listaFirmantes.FullRowSelect = True
        Me.listaFirmantes.Location = New System.Drawing.Point(12, 35)
        Me.listaFirmantes.Name = "listaFirmantes"
        Me.listaFirmantes.Size = New System.Drawing.Size(508, 120)
        Me.listaFirmantes.TabIndex = 2
        Me.listaFirmantes.UseCompatibleStateImageBehavior = False
        Me.listaFirmantes.View = System.Windows.Forms.View.Details
        '
        'ColumnNombre
        '
        Me.ColumnNombre.Text = "Firmante"
        Me.ColumnNombre.Width = 200
        '
        'ColumnOrganizacion
        '
        Me.ColumnOrganizacion.Text = "Organizacion"
        Me.ColumnOrganizacion.Width = 180
        '
        'ColumnSerial
        '
        Me.ColumnSerial.Text = "Serial"
        Me.ColumnSerial.Width = 120
        '
        'textoDocumento
        '
        Me.textoDocumento.Location = New System.Drawing.Point(12, 165)
        Me.textoDocumento.Name = "textoDocumento"
        Me.textoDocumento.Size = New System.Drawing.Size(508, 30)
        Me.textoDocumento.TabIndex = 3
        '
        'botonCerrar
        '
        Me.botonCerrar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botonCerrar.Location = New System.Drawing.Point(445, 205)
        Me.botonCerrar.Name = "botonCerrar"
        Me.botonCerrar.Size = New System.Drawing.Size(75, 23)
        Me.botonCerrar.TabIndex = 4
        Me.botonCerrar.Text = "Cerrar"
        Me.botonCerrar.UseVisualStyleBackColor = True
        '
        'DialogoVerificacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botonCerrar
        Me.ClientSize = New System.Drawing.Size(532, 240)
        Me.Controls.Add(Me.botonCerrar)
        Me.Controls.Add(Me.textoDocumento)
        Me.Controls.Add(Me.listaFirmantes)
        Me.Controls.Add(Me.textoResultado)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogoVerificacion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Verificacion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents textoResultado As System.Windows.Forms.Label
    Friend WithEvents listaFirmantes As System.Windows.Forms.ListView
    Friend WithEvents ColumnNombre As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnOrganizacion As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnSerial As System.Windows.Forms.ColumnHeader
    Friend WithEvents textoDocumento As System.Windows.Forms.Label
    Friend WithEvents botonCerrar As System.Windows.Forms.Button
End Class
