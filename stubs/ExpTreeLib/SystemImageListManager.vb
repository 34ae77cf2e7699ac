' Stand-in for ExpTreeLib's SystemImageListManager (the Windows system icon lists): gives a list view
' one plain file icon in a small and a large image list.
Public Class SystemImageListManager

    Private Shared ReadOnly pequenos As ImageList = ListaConIcono(16)
    Private Shared ReadOnly grandes As ImageList = ListaConIcono(32)

    Private Shared Function ListaConIcono(lado As Integer) As ImageList
        Dim lista As New ImageList With {.ImageSize = New Size(lado, lado), .ColorDepth = ColorDepth.Depth32Bit}
        Dim bmp As New Bitmap(lado, lado)
        Using g = Graphics.FromImage(bmp)
            g.FillRectangle(Brushes.White, lado \ 8, 0, lado * 3 \ 4 - 1, lado - 1)
            g.DrawRectangle(Pens.Gray, lado \ 8, 0, lado * 3 \ 4 - 1, lado - 1)
        End Using
        lista.Images.Add(bmp)
        Return lista
    End Function

    Public Shared Sub SetListViewImageList(listView As ListView, forLargeIcons As Boolean, forStateImages As Boolean)
        If forLargeIcons Then
            listView.LargeImageList = grandes
        Else
            listView.SmallImageList = pequenos
        End If
    End Sub

    Public Shared Function GetIconIndex(item As CShItem, getOpenIcon As Boolean, getSelectedIcon As Boolean) As Integer
        Return 0
    End Function
End Class
