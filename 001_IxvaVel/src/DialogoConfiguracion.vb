' A settings dialog that mirrors My.Settings. On load it fills each control from the stored values
' and applies any stored proxy through CMS.setProxy. After that, every change handler writes its
' control's value straight back into My.Settings and saves at once, so the dialog has no confirm
' step and botonSalir only closes it. The proxy URL and port handlers also reapply the proxy. They
' do this only when a URL is present and the port is above zero.
Imports TorbeZa

Public Class DialogoConfiguracion

    Private Sub DialogoConfiguracion_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Layout is suspended so the many property changes below are laid out once, at
        ' ResumeLayout.
        Me.SuspendLayout()
        ' The three TSA boxes are editable only while TSA use is on. checkUsarTsa_CheckedChanged
        ' applies the same rule when the user toggles the box.
        If My.Settings.usarTsa Then
            checkUsarTsa.Checked = True
            textUrl.Enabled = True
            textUsuario.Enabled = True
            textContraseña.Enabled = True
        Else
            checkUsarTsa.Checked = False
            textUrl.Enabled = False
            textUsuario.Enabled = False
            textContraseña.Enabled = False
        End If

        ' Assigning Text or Checked here can raise the change handlers below, which write the
        ' value back into My.Settings and save.
        textUrl.Text = My.Settings.tsaUrl
        textUsuario.Text = My.Settings.tsaUser
        textContraseña.Text = My.Settings.tsaPassword
        CheckBox1.Checked = My.Settings.ignorarRevocacion
        CheckBoxVerificacionRapida.Checked = My.Settings.verificacionRapida
        CheckBoxP7Z.Checked = My.Settings.p7z
        CheckBoxPdfComoP7.Checked = My.Settings.pdfEnp7
        urlProxy.Text = My.Settings.proxyUrl
        puertoProxy.Text = My.Settings.proxyPort
        urlCustodiado.Text = My.Settings.urlCustodiado
        userCustodiado.Text = My.Settings.userCustodiado
        passCustodiado.Text = My.Settings.passCustodiado

        Try
            ' Both conditions must hold. For example, a stored URL with port 0 applies no proxy. A
            ' failure from CMS.setProxy is shown as a message and does not stop the dialog from
            ' loading.
            If Not String.IsNullOrEmpty(My.Settings.proxyUrl) And My.Settings.proxyPort > 0 Then
                CMS.setProxy(My.Settings.proxyUrl, My.Settings.proxyPort)
            End If
        Catch ex As Exception
            MsgBox("No puede establecer un proxy con los datos proporcionados")
        End Try


        Me.ResumeLayout()

    End Sub

    Private Sub checkUsarTsa_CheckedChanged(sender As Object, e As EventArgs) Handles checkUsarTsa.CheckedChanged
        If checkUsarTsa.Checked = True Then
            textUrl.Enabled = True
            textUsuario.Enabled = True
            textContraseña.Enabled = True
        Else
            ' Clearing these boxes raises their TextChanged handlers, which overwrite tsaUrl,
            ' tsaUser and tsaPassword with empty strings. Turning TSA back on therefore starts
            ' with blank fields.
            textUrl.Text = ""
            textUrl.Enabled = False
            textUsuario.Text = ""
            textUsuario.Enabled = False
            textContraseña.Text = ""
            textContraseña.Enabled = False
        End If
        ' The flag is saved after the fields are updated, so the stored state matches what the
        ' dialog shows.
        My.Settings.usarTsa = checkUsarTsa.Checked
        My.Settings.Save()

    End Sub

    Private Sub textUrl_TextChanged(sender As Object, e As EventArgs) Handles textUrl.TextChanged
        My.Settings.tsaUrl = textUrl.Text
        My.Settings.Save()
    End Sub

    Private Sub textUsuario_TextChanged(sender As Object, e As EventArgs) Handles textUsuario.TextChanged
        My.Settings.tsaUser = textUsuario.Text
        My.Settings.Save()
    End Sub

    Private Sub textContraseña_TextChanged(sender As Object, e As EventArgs) Handles textContraseña.TextChanged
        My.Settings.tsaPassword = textContraseña.Text
        My.Settings.Save()
    End Sub

    Private Sub botonSalir_Click(sender As Object, e As EventArgs) Handles botonSalir.Click
        Me.Close()
    End Sub

    Private Sub CheckBox1_CheckedChanged_1(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        My.Settings.ignorarRevocacion = CheckBox1.Checked
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' The URL is saved and the proxy reapplied on every keystroke, so a failing setProxy shows the
    ''' message for each edit. An emptied URL stops using the proxy.
    ''' </summary>
    Private Sub urlProxy_TextChanged(sender As Object, e As EventArgs) Handles urlProxy.TextChanged
        My.Settings.proxyUrl = urlProxy.Text
        My.Settings.Save()
        Try
            If Not String.IsNullOrEmpty(My.Settings.proxyUrl) And My.Settings.proxyPort > 0 Then
                CMS.setProxy(My.Settings.proxyUrl, My.Settings.proxyPort)
            ElseIf String.IsNullOrEmpty(My.Settings.proxyUrl) Then
                ' The cast picks the setProxy overload that takes a WebProxy, passing Nothing to
                ' drop the proxy.
                CMS.setProxy(CType(Nothing, System.Net.WebProxy))
            End If
        Catch ex As Exception
            MsgBox("No puede establecer un proxy con los datos proporcionados")
        End Try
    End Sub

    Private Sub puertoProxy_TextChanged(sender As Object, e As EventArgs) Handles puertoProxy.TextChanged
        Try
            ' CInt throws on text that is not a number, such as an empty box or "80a", and the
            ' empty Catch then keeps the previously stored port. For example, "8080" stores 8080,
            ' and the check below still runs with whichever port is stored.
            My.Settings.proxyPort = CInt(puertoProxy.Text)
            My.Settings.Save()
        Catch ex As Exception

        End Try

        Try
            ' A port of zero or below only skips reapplying the proxy. Unlike an emptied URL, it
            ' does not remove a proxy that is already set.
            If Not String.IsNullOrEmpty(My.Settings.proxyUrl) And My.Settings.proxyPort > 0 Then
                CMS.setProxy(My.Settings.proxyUrl, My.Settings.proxyPort)
            End If
        Catch ex As Exception
            MsgBox("No puede establecer un proxy con los datos proporcionados")
        End Try
    End Sub

    Private Sub CheckBoxVerificacionRapida_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxVerificacionRapida.CheckedChanged
        ' Each checkbox maps one to one onto a Boolean setting and is saved on every toggle.
        My.Settings.verificacionRapida = CheckBoxVerificacionRapida.Checked
        My.Settings.Save()
    End Sub

    Private Sub CheckBoxP7Z_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxP7Z.CheckedChanged
        My.Settings.p7z = CheckBoxP7Z.Checked
        My.Settings.Save()
    End Sub

    Private Sub CheckBoxPdfComoP7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPdfComoP7.CheckedChanged
        My.Settings.pdfEnp7 = CheckBoxPdfComoP7.Checked
        My.Settings.Save()
    End Sub


    Private Sub urlCustodiado_TextChanged(sender As Object, e As EventArgs) Handles urlCustodiado.TextChanged
        ' The custodian URL, user and password are stored exactly as typed, with no validation.
        ' This dialog does not use them further.
        My.Settings.urlCustodiado = urlCustodiado.Text
        My.Settings.Save()
    End Sub

    Private Sub userCustodiado_TextChanged(sender As Object, e As EventArgs) Handles userCustodiado.TextChanged
        My.Settings.userCustodiado = userCustodiado.Text
        My.Settings.Save()
    End Sub

    Private Sub passCustodiado_TextChanged(sender As Object, e As EventArgs) Handles passCustodiado.TextChanged
        My.Settings.passCustodiado = passCustodiado.Text
        My.Settings.Save()
    End Sub
End Class
