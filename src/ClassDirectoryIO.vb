''' <summary>
''' Creates and deletes folders for the tree, the move-folder settings and the make-folder form.
''' </summary>
Public Class ClassDirectoryIO
    Private fMain As FrmMain

    Public Sub New(ByVal f As FrmMain)
        fMain = f
    End Sub

    Public Function CreateDirectory(ByVal Path As String, ByRef ErrorMessage As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function DeleteDirectory(ByVal Path As String, ByRef ErrorMessage As String) As Boolean
        Throw New NotImplementedException()
    End Function
End Class
