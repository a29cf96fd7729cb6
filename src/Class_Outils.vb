''' <summary>
''' Petits outils sur les fichiers.
''' </summary>
Public Class Class_Outils
    ''' <summary>
    ''' True quand un autre programme tient le fichier ouvert, False quand il est libre ou absent.
    ''' </summary>
    Public Function FileInUse(ByVal sFile As String) As Boolean
        If Not IO.File.Exists(sFile) Then Return False
        Try
            Using fs As New IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
            End Using
        Catch ex As IO.IOException
            Return True
        End Try
        Return False
    End Function
End Class
