' Stand-in for ExpTreeLib's ExpTree (a Windows-shell folder tree): a TreeView of the real file system,
' "My Computer" holding the root "/", subfolders loaded when a node is expanded.
Public Class ExpTree
    Inherits UserControl

    Public Enum StartDir
        MyComputer = 17
    End Enum

    Public Event ExpTreeNodeSelected(pathName As String, CSI As CShItem)

    Private WithEvents tv1 As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
    Private m_Raiz As CShItem
    Private m_StartUp As StartDir
    Private m_ShowHidden As Boolean

    Public Sub New()
        Controls.Add(tv1)
    End Sub

    Public Property ShowHiddenFolders As Boolean
        Get
            Return m_ShowHidden
        End Get
        Set(value As Boolean)
            m_ShowHidden = value
        End Set
    End Property

    Public Property ShowRootLines As Boolean
        Get
            Return tv1.ShowRootLines
        End Get
        Set(value As Boolean)
            tv1.ShowRootLines = value
        End Set
    End Property

    Public Property StartUpDirectory As StartDir
        Get
            Return m_StartUp
        End Get
        Set(value As StartDir)
            m_StartUp = value
            ' Whatever value is set, this stub loads My Computer as the root; ExpTreeLib's control
            ' roots the tree at the special folder the value names.
            CargarRaiz(CShItem.MyComputer())
        End Set
    End Property

    Public ReadOnly Property SelectedItem As CShItem
        Get
            If tv1.SelectedNode Is Nothing Then Return Nothing
            Return DirectCast(tv1.SelectedNode.Tag, CShItem)
        End Get
    End Property

    ''' <summary>Reloads the tree from rootCSI (Nothing: the current root) and selects again the folder
    ''' that was selected, as far down as it still exists.</summary>
    Public Sub RefreshTree(Optional rootCSI As CShItem = Nothing)
        Dim anterior = SelectedItem
        CargarRaiz(If(rootCSI, m_Raiz))
        If anterior Is Nothing Then Return
        Dim nodo = tv1.Nodes(0)
        Dim buscado = anterior.Path
        Do
            Dim siguiente As TreeNode = Nothing
            nodo.Expand()
            For Each hijo As TreeNode In nodo.Nodes
                Dim ruta = DirectCast(hijo.Tag, CShItem).Path
                If buscado = ruta OrElse buscado.StartsWith(ruta.TrimEnd("/"c) & "/") Then siguiente = hijo
            Next
            If siguiente Is Nothing Then Exit Do
            nodo = siguiente
        Loop Until DirectCast(nodo.Tag, CShItem).Path = buscado
        tv1.SelectedNode = nodo
    End Sub

    Private Sub CargarRaiz(raiz As CShItem)
        m_Raiz = raiz
        tv1.Nodes.Clear()
        Dim nodo = NuevoNodo(raiz)
        tv1.Nodes.Add(nodo)
        nodo.Expand()
    End Sub

    Private Function NuevoNodo(item As CShItem) As TreeNode
        Dim nodo As New TreeNode(item.DisplayName) With {.Tag = item}
        nodo.Nodes.Add(" : ")
        Return nodo
    End Function

    Private Sub tv1_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles tv1.BeforeExpand
        If e.Node.Nodes.Count <> 1 OrElse e.Node.Nodes(0).Tag IsNot Nothing Then Return
        e.Node.Nodes.Clear()
        Dim carpetas As ArrayList
        Try
            carpetas = DirectCast(e.Node.Tag, CShItem).GetDirectories()
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Return
        End Try
        carpetas.Sort()
        For Each c As CShItem In carpetas
            If m_ShowHidden OrElse Not c.IsHidden Then e.Node.Nodes.Add(NuevoNodo(c))
        Next
    End Sub

    Private Sub tv1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tv1.AfterSelect
        Dim item = DirectCast(e.Node.Tag, CShItem)
        RaiseEvent ExpTreeNodeSelected(item.Path, item)
    End Sub
End Class
