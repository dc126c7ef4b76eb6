Imports Npgsql

Partial Public Class ClassDataBase

    '------------------------------------------------------------------------
    '   ID が AfterID より大きい画像を ID 順に Count 件まで、ID とフルパスで List に加える
    '   (ClassBackgroudCleaner がファイルの有無を調べるために使う。パスは GetImageFullPathByID と同じ形)
    '------------------------------------------------------------------------
    Public Sub GetImagePathList(SessNo As Byte, AfterID As Long, Count As Integer, List As SortedDictionary(Of Long, String))
        ' The query runs on the session number the caller opened, so a whole cleaning run uses one
        ' connection.
        Run(SessNo, Function(conn)
                        ' The query pages by key: ids above AfterID, in id order, at most Count
                        ' rows. For example, AfterID 1000 and Count 1000 return the next 1000 ids
                        ' after 1000. The inner join skips images whose folder row is missing.
                        Using cmd As NpgsqlCommand = Command("SELECT i.id, f.folder_name, i.file_name FROM zalvero.image i JOIN zalvero.folder f ON f.folder_number = i.folder_number WHERE i.id > @p0 ORDER BY i.id LIMIT @p1", conn, AfterID, Count)
                            Using r As NpgsqlDataReader = cmd.ExecuteReader()
                                While r.Read()
                                    ' Assigning by key means a repeated id overwrites the entry
                                    ' rather than throwing. The sorted dictionary yields ids in
                                    ' ascending order, so the cleaner's last key is the batch's
                                    ' largest id.
                                    List(r.GetInt64(0)) = FullPath(r.GetString(1), r.GetString(2))
                                End While
                            End Using
                        End Using
                        Return True
                    End Function, False)
    End Sub

End Class
