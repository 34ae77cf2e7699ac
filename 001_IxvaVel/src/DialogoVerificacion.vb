Imports System.IO

Public Class DialogoVerificacion

    Private ruta As String

    Public Sub New(ByVal titulo As String, ByVal ruta As String)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        Me.Text = titulo
        Me.ruta = ruta
    End Sub

    Private Sub DialogoVerificacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cms As TorbeZa.CMS
        Dim salida As Stream
        Dim rutaDocumento As String = Nothing
        Dim extension As String
        Try
            cms = New TorbeZa.CMS(ruta)
            If Not cms.estaFirmado Then
                textoResultado.Text = "No es una firma"
                Return
            End If
            ' The embedded document is written beside the signature, named without its .p7s or
            ' .p7z. Under any other name it would overwrite the signature, so it is not written.
            extension = Path.GetExtension(ruta).ToLower()
            If extension = ".p7s" Or extension = ".p7z" Then
                rutaDocumento = ruta.Substring(0, ruta.Length - extension.Length)
                salida = File.Open(rutaDocumento, FileMode.Create)
            Else
                salida = New MemoryStream()
            End If
            cms = New TorbeZa.CMS(ruta)
            Try
                ' The output stays open because verificar hashes the decoded content again to
                ' check a timestamp.
                cms.decode(salida, False)
                textoResultado.Text = cms.verificar(My.Settings.tsaUrl, My.Settings.tsaUser, My.Settings.tsaPassword, False).ToString()
                For Each firmante As Dictionary(Of String, String) In cms.getFirmantesDN_Dict()
                    Dim item As New ListViewItem(valorDN(firmante, "CN"))
                    item.SubItems.Add(valorDN(firmante, "O"))
                    item.SubItems.Add(valorDN(firmante, "SERIALNUMBER"))
                    listaFirmantes.Items.Add(item)
                Next
            Finally
                cms.cerrarStreamEntrada()
                salida.Close()
            End Try
            If rutaDocumento IsNot Nothing Then
                textoDocumento.Text = "Documento extraido en " & rutaDocumento
            End If
        Catch exc As Exception
            textoResultado.Text = "Error " & exc.Message
        End Try
    End Sub

    ''' <summary>
    ''' The keys of parseDN_Dict keep the space that follows each comma of the subject.
    ''' </summary>
    Private Function valorDN(ByVal dn As Dictionary(Of String, String), ByVal clave As String) As String
        For Each par As KeyValuePair(Of String, String) In dn
            If par.Key.Trim().ToUpper() = clave Then
                Return par.Value
            End If
        Next
        Return ""
    End Function

End Class
