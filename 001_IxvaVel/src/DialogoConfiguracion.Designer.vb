<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogoConfiguracion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogoConfiguracion))
        Me.checkUsarTsa = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.textUrl = New System.Windows.Forms.TextBox()
        Me.textUsuario = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.textContraseña = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.botonSalir = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.urlProxy = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.puertoProxy = New System.Windows.Forms.TextBox()
        Me.CheckBoxVerificacionRapida = New System.Windows.Forms.CheckBox()
        Me.CheckBoxP7Z = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPdfComoP7 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.passCustodiado = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.urlCustodiado = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.userCustodiado = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'checkUsarTsa
        '
        Me.checkUsarTsa.AutoSize = True
        Me.checkUsarTsa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.checkUsarTsa.Location = New System.Drawing.Point(5, 19)
        Me.checkUsarTsa.Name = "checkUsarTsa"
        Me.checkUsarTsa.Size = New System.Drawing.Size(250, 17)
        Me.checkUsarTsa.TabIndex = 0
        Me.checkUsarTsa.Text = "Usar Autoridad de Estampado de Tiempo (TSA)"
        Me.checkUsarTsa.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "URL de la TSA"
        '
        'textUrl
        '
        Me.textUrl.Location = New System.Drawing.Point(91, 36)
        Me.textUrl.Name = "textUrl"
        Me.textUrl.Size = New System.Drawing.Size(164, 20)
        Me.textUrl.TabIndex = 2
        '
        'textUsuario
        '
        Me.textUsuario.Location = New System.Drawing.Point(91, 62)
        Me.textUsuario.Name = "textUsuario"
        Me.textUsuario.Size = New System.Drawing.Size(164, 20)
        Me.textUsuario.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Usuario TSA"
        '
        'textContraseña
        '
        Me.textContraseña.Location = New System.Drawing.Point(91, 88)
        Me.textContraseña.Name = "textContraseña"
        Me.textContraseña.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textContraseña.Size = New System.Drawing.Size(164, 20)
        Me.textContraseña.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Contraseña TSA"
        '
        'botonSalir
        '
        Me.botonSalir.Location = New System.Drawing.Point(205, 521)
        Me.botonSalir.Name = "botonSalir"
        Me.botonSalir.Size = New System.Drawing.Size(75, 23)
        Me.botonSalir.TabIndex = 7
        Me.botonSalir.Text = "Salir"
        Me.botonSalir.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.checkUsarTsa)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.textContraseña)
        Me.GroupBox1.Controls.Add(Me.textUrl)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.textUsuario)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(267, 193)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Certificacion de Tiempo"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(6, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(255, 69)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 415)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(204, 17)
        Me.CheckBox1.TabIndex = 9
        Me.CheckBox1.Text = "Ignorar estado de revocacion al firmar"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.urlProxy)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.puertoProxy)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 211)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(267, 84)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Configuracion Proxy"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "URL del Proxy"
        '
        'urlProxy
        '
        Me.urlProxy.Location = New System.Drawing.Point(91, 21)
        Me.urlProxy.Name = "urlProxy"
        Me.urlProxy.Size = New System.Drawing.Size(164, 20)
        Me.urlProxy.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Puerto"
        '
        'puertoProxy
        '
        Me.puertoProxy.Location = New System.Drawing.Point(91, 48)
        Me.puertoProxy.Name = "puertoProxy"
        Me.puertoProxy.Size = New System.Drawing.Size(164, 20)
        Me.puertoProxy.TabIndex = 4
        '
        'CheckBoxVerificacionRapida
        '
        Me.CheckBoxVerificacionRapida.AutoSize = True
        Me.CheckBoxVerificacionRapida.Location = New System.Drawing.Point(12, 438)
        Me.CheckBoxVerificacionRapida.Name = "CheckBoxVerificacionRapida"
        Me.CheckBoxVerificacionRapida.Size = New System.Drawing.Size(155, 17)
        Me.CheckBoxVerificacionRapida.TabIndex = 11
        Me.CheckBoxVerificacionRapida.Text = "Verificacion Masiva Rapida"
        Me.CheckBoxVerificacionRapida.UseVisualStyleBackColor = True
        '
        'CheckBoxP7Z
        '
        Me.CheckBoxP7Z.AutoSize = True
        Me.CheckBoxP7Z.Location = New System.Drawing.Point(12, 461)
        Me.CheckBoxP7Z.Name = "CheckBoxP7Z"
        Me.CheckBoxP7Z.Size = New System.Drawing.Size(190, 17)
        Me.CheckBoxP7Z.TabIndex = 12
        Me.CheckBoxP7Z.Text = "Generar PKCS7 con extensión p7z"
        Me.CheckBoxP7Z.UseVisualStyleBackColor = True
        '
        'CheckBoxPdfComoP7
        '
        Me.CheckBoxPdfComoP7.AutoSize = True
        Me.CheckBoxPdfComoP7.Location = New System.Drawing.Point(12, 484)
        Me.CheckBoxPdfComoP7.Name = "CheckBoxPdfComoP7"
        Me.CheckBoxPdfComoP7.Size = New System.Drawing.Size(144, 17)
        Me.CheckBoxPdfComoP7.TabIndex = 13
        Me.CheckBoxPdfComoP7.Text = "Firmar PDF como PKCS7"
        Me.CheckBoxPdfComoP7.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.passCustodiado)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.urlCustodiado)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.userCustodiado)
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(12, 301)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(267, 108)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Configuracion Firma Custodiada"
        Me.GroupBox3.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 77)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Pass Token"
        '
        'passCustodiado
        '
        Me.passCustodiado.Enabled = False
        Me.passCustodiado.Location = New System.Drawing.Point(91, 74)
        Me.passCustodiado.Name = "passCustodiado"
        Me.passCustodiado.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.passCustodiado.Size = New System.Drawing.Size(164, 20)
        Me.passCustodiado.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Punto Acceso"
        '
        'urlCustodiado
        '
        Me.urlCustodiado.Enabled = False
        Me.urlCustodiado.Location = New System.Drawing.Point(91, 21)
        Me.urlCustodiado.Name = "urlCustodiado"
        Me.urlCustodiado.Size = New System.Drawing.Size(164, 20)
        Me.urlCustodiado.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "User Token"
        '
        'userCustodiado
        '
        Me.userCustodiado.Enabled = False
        Me.userCustodiado.Location = New System.Drawing.Point(91, 48)
        Me.userCustodiado.Name = "userCustodiado"
        Me.userCustodiado.Size = New System.Drawing.Size(164, 20)
        Me.userCustodiado.TabIndex = 4
        '
        'DialogoConfiguracion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 548)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CheckBoxPdfComoP7)
        Me.Controls.Add(Me.CheckBoxP7Z)
        Me.Controls.Add(Me.CheckBoxVerificacionRapida)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.botonSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogoConfiguracion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuracion"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents checkUsarTsa As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents textUrl As System.Windows.Forms.TextBox
    Friend WithEvents textUsuario As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents textContraseña As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents botonSalir As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents urlProxy As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents puertoProxy As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxVerificacionRapida As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxP7Z As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPdfComoP7 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label9 As Label
    Friend WithEvents passCustodiado As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents urlCustodiado As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents userCustodiado As TextBox
End Class
