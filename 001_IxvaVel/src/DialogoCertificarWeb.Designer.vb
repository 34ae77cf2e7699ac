<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogoCertificarWeb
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
        Me.textoUrl = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.textoArchivo = New System.Windows.Forms.TextBox()
        Me.botonCertificar = New System.Windows.Forms.Button()
        Me.botonCerrar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "URL"
        '
        'textoUrl
        '
        Me.textoUrl.Location = New System.Drawing.Point(90, 12)
        Me.textoUrl.Name = "textoUrl"
        Me.textoUrl.Size = New System.Drawing.Size(380, 20)
        Me.textoUrl.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Archivo pdf"
        '
        'textoArchivo
        '
        Me.textoArchivo.Location = New System.Drawing.Point(90, 38)
        Me.textoArchivo.Name = "textoArchivo"
        Me.textoArchivo.Size = New System.Drawing.Size(380, 20)
        Me.textoArchivo.TabIndex = 3
        '
        'botonCertificar
        '
        Me.botonCertificar.Location = New System.Drawing.Point(314, 70)
        Me.botonCertificar.Name = "botonCertificar"
        Me.botonCertificar.Size = New System.Drawing.Size(75, 23)
        Me.botonCertificar.TabIndex = 4
        Me.botonCertificar.Text = "Certificar"
        Me.botonCertificar.UseVisualStyleBackColor = True
        '
        'botonCerrar
        '
        Me.botonCerrar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.botonCerrar.Location = New System.Drawing.Point(395, 70)
        Me.botonCerrar.Name = "botonCerrar"
        Me.botonCerrar.Size = New System.Drawing.Size(75, 23)
        Me.botonCerrar.TabIndex = 5
        Me.botonCerrar.Text = "Cerrar"
        Me.botonCerrar.UseVisualStyleBackColor = True
        '
        'DialogoCertificarWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.botonCerrar
        Me.ClientSize = New System.Drawing.Size(482, 105)
        Me.Controls.Add(Me.botonCerrar)
        Me.Controls.Add(Me.botonCertificar)
        Me.Controls.Add(Me.textoArchivo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.textoUrl)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogoCertificarWeb"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Certificar una URL"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents textoUrl As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents textoArchivo As System.Windows.Forms.TextBox
    Friend WithEvents botonCertificar As System.Windows.Forms.Button
    Friend WithEvents botonCerrar As System.Windows.Forms.Button
End Class
