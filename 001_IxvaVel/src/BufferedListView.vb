''' <summary>
''' A ListView that paints through a back buffer, so refreshing the file list does not flicker.
''' </summary>
Public Class BufferedListView
    Inherits ListView

    Public Sub New()
        Me.DoubleBuffered = True
    End Sub
End Class
