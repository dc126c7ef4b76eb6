''' <summary>
''' Creates and deletes folders for the tree, the move-folder settings and the make-folder form.
''' </summary>
Public Class ClassDirectoryIO
    ''' <summary>
    ''' fMain supplies cCommon, which both methods use to log failures, and which DeleteDirectory
    ''' also uses to convert the path.
    ''' </summary>
    Private fMain As FrmMain

    Public Sub New(ByVal f As FrmMain)
        fMain = f
    End Sub

    ''' <summary>
    ''' 親フォルダも含めて作成する。既にある場合も True
    ''' </summary>
    Public Function CreateDirectory(ByVal Path As String, ByRef ErrorMessage As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(Path)
            Return True
        Catch ex As Exception
            ' On failure, the message is handed back through ErrorMessage for the caller to show,
            ' the error is logged, and False is returned. ErrorMessage is not touched on success.
            ErrorMessage = Path & vbCrLf & "のフォルダを作成できませんでした。" & vbCrLf & ex.Message
            fMain.cCommon.LogWrite("フォルダの作成に失敗しました。" & Path & " " & ex.Message, CEnum.LogLvl.Outline)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' フォルダを中身ごとごみ箱へ移す
    ''' </summary>
    Public Function DeleteDirectory(ByVal Path As String, ByRef ErrorMessage As String) As Boolean
        Try
            ' The path is converted with cCommon.PathDeForming before the delete, while the
            ' message and the log keep the path as it was passed in.
            FileIO.FileSystem.DeleteDirectory(fMain.cCommon.PathDeForming(Path), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            Return True
        Catch ex As Exception
            ErrorMessage = Path & vbCrLf & "のフォルダを削除できませんでした。" & vbCrLf & ex.Message
            fMain.cCommon.LogWrite("フォルダの削除に失敗しました。" & Path & " " & ex.Message, CEnum.LogLvl.Outline)
            Return False
        End Try
    End Function
End Class
