Imports System.IO
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Processes one listed file and writes its outcome into the row's Estado column, on the
''' window's thread. Only verification has callers.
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
                Dim texto As String = resultado.ToString() & " " & TorbeZa.CMS.ParseDN2String(dn, "CN")
                If resultado = TorbeZa.RESULTADO_VERIFICACION.VALIDO Then
                    FormularioPrincipal.mostrarFila(item, texto, Color.LightBlue)
                Else
                    FormularioPrincipal.mostrarFila(item, texto, Color.Pink)
                End If
            Catch exc As Exception
                FormularioPrincipal.mostrarFila(item, "Error " + exc.Message, Color.Pink)
            Finally
                cms.cerrarStreamEntrada()
                salida.Close()
                File.Delete(CType(salida, FileStream).Name)
                FormularioPrincipal.enUi(item.ListView, Sub() item.ListView.Refresh())
            End Try
        End If
    End Sub

End Class
