Imports System.Security.Cryptography.X509Certificates

Public Class DialogoCertificados

    Public certificadoSeleccionado As X509Certificate2 = Nothing

    ''' <summary>
    ''' ocultarOriginal hides the choices about the original file, for callers that sign a file of
    ''' their own. The second parameter changes nothing.
    ''' </summary>
    Public Sub New(ByVal ocultarOriginal As Boolean, ByVal reservado As Boolean)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        GroupBoxOriginal.Visible = Not ocultarOriginal

        ' Only certificates with a private key can sign, so the others are not listed.
        Dim certificado As X509Certificate2
        Dim item As ListViewItem
        For Each certificado In TorbeZa.CMS.listarWindowsStore()
            If certificado.HasPrivateKey Then
                item = New ListViewItem(certificado.Subject)
                item.SubItems.Add(certificado.NotBefore.ToShortDateString())
                item.SubItems.Add(certificado.NotAfter.ToShortDateString())
                item.Tag = certificado
                listaCertificados.Items.Add(item)
            End If
        Next
    End Sub

    Private Sub botonAceptar_Click(sender As Object, e As EventArgs) Handles botonAceptar.Click
        If radioCustodiado.Checked Then
            If String.IsNullOrEmpty(identificacion.Text.Trim()) Or String.IsNullOrEmpty(pin.Text.Trim()) Then
                MsgBox("Escriba la identificacion y el pin del certificado custodiado")
                Return
            End If
        Else
            If listaCertificados.SelectedItems.Count = 0 Then
                MsgBox("Seleccione un certificado")
                Return
            End If
            certificadoSeleccionado = listaCertificados.SelectedItems(0).Tag
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
