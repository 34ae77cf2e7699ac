Imports System.IO
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Processes one listed file and writes its outcome into the row's Estado column. Only
''' verification has callers.
''' </summary>
Public Class ClaseProcesadora

    Private cms As TorbeZa.CMS
    Private tipo As TIPO_PROCESO
    Private item As ListViewItem
    Private salida As Stream
    Private certificado As X509Certificate2

    Public Sub New(ByVal cms As TorbeZa.CMS, ByVal tipo As TIPO_PROCESO, ByVal item As ListViewItem, ByVal salida As Stream, ByVal certificado As X509Certificate2)
        Me.cms = cms
        Me.tipo = tipo
        Me.item = item
        Me.salida = salida
        Me.certificado = certificado
    End Sub

    Public Sub procesar()
        If tipo = TIPO_PROCESO.verificar Then
            Dim dn As String = ""
            Dim serial As String = ""
            Dim resultado As TorbeZa.RESULTADO_VERIFICACION
            Try
                ' The output stays open because verificar hashes the decoded content again to
                ' check a timestamp.
                cms.decode(salida, False)
                resultado = cms.verificar(My.Settings.tsaUrl, My.Settings.tsaUser, My.Settings.tsaPassword, dn, serial, False)
                If resultado = TorbeZa.RESULTADO_VERIFICACION.VALIDO Then
                    item.BackColor = Color.LightBlue
                Else
                    item.BackColor = Color.Pink
                End If
                item.SubItems(1).Text = resultado.ToString() & " " & TorbeZa.CMS.ParseDN2String(dn, "CN")
            Catch exc As Exception
                item.BackColor = Color.Pink
                item.SubItems(1).Text = "Error " + exc.Message
            Finally
                cms.cerrarStreamEntrada()
                salida.Close()
                File.Delete(CType(salida, FileStream).Name)
                item.ListView.Refresh()
            End Try
        End If
    End Sub

End Class
