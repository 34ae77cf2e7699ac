' Stand-in for ExpTreeLib's CShItem (a Windows-shell item): here an item of the real file system,
' or the "My Computer" item whose only folder is the machine's root "/".
Public Class CShItem
    Implements IComparable

    Public Shared strMyComputer As String = "Mi PC"

    Private ReadOnly m_Path As String
    Private ReadOnly EsMyComputer As Boolean

    Friend Sub New(ruta As String, Optional equipo As Boolean = False)
        m_Path = ruta
        EsMyComputer = equipo
    End Sub

    Friend Shared Function MyComputer() As CShItem
        Return New CShItem(strMyComputer, True)
    End Function

    Public ReadOnly Property Path As String
        Get
            Return m_Path
        End Get
    End Property

    Public ReadOnly Property DisplayName As String
        Get
            If EsMyComputer OrElse IsDisk Then Return m_Path
            Return IO.Path.GetFileName(m_Path)
        End Get
    End Property

    Public Function GetFileName() As String
        Return IO.Path.GetFileName(m_Path)
    End Function

    Public ReadOnly Property IsFolder As Boolean
        Get
            Return EsMyComputer OrElse Directory.Exists(m_Path)
        End Get
    End Property

    Public ReadOnly Property IsFileSystem As Boolean
        Get
            Return Not EsMyComputer
        End Get
    End Property

    Public ReadOnly Property IsDisk As Boolean
        Get
            Return Not EsMyComputer AndAlso IO.Path.GetPathRoot(m_Path) = m_Path
        End Get
    End Property

    Public ReadOnly Property IsNetworkDrive As Boolean
        Get
            Return IsDisk AndAlso New DriveInfo(m_Path).DriveType = DriveType.Network
        End Get
    End Property

    Public ReadOnly Property IsLink As Boolean
        Get
            Return IsFileSystem AndAlso (File.GetAttributes(m_Path) And FileAttributes.ReparsePoint) <> 0
        End Get
    End Property

    Public ReadOnly Property IsHidden As Boolean
        Get
            ' A name starting with "." counts as hidden here, as well as the Hidden attribute; the
            ' Windows shell item ExpTreeLib wraps reports hidden from the shell's attributes,
            ' where a leading dot means nothing.
            Return IsFileSystem AndAlso Not IsDisk AndAlso
                (GetFileName().StartsWith(".") OrElse (File.GetAttributes(m_Path) And FileAttributes.Hidden) <> 0)
        End Get
    End Property

    Public Function GetFiles() As ArrayList
        Dim lista As New ArrayList
        If Not EsMyComputer Then
            For Each f In Directory.GetFiles(m_Path)
                lista.Add(New CShItem(f))
            Next
        End If
        Return lista
    End Function

    Public Function GetDirectories(Optional doRefresh As Boolean = True) As ArrayList
        Dim lista As New ArrayList
        If EsMyComputer Then
            lista.Add(New CShItem("/"))
        Else
            For Each d In Directory.GetDirectories(m_Path)
                lista.Add(New CShItem(d))
            Next
        End If
        Return lista
    End Function

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Return String.Compare(DisplayName, DirectCast(obj, CShItem).DisplayName, StringComparison.CurrentCultureIgnoreCase)
    End Function
End Class
