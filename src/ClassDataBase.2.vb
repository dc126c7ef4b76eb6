Imports System.Threading
Imports Npgsql

''' <summary>
''' Folders, images, comparison data and the slideshow source.
''' </summary>
Partial Public Class ClassDataBase
    Public Function GetFilderNumberByPath(SessNo As Byte, FolderPath As String) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetFilderNameByNumber(FolderNo As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetFilderVolume() As Integer
        Throw New NotImplementedException()
    End Function

    Public Sub GetFolderList(FList As List(Of String), SessNo As Byte, token As CancellationToken)
        Throw New NotImplementedException()
    End Sub

    Public Sub GetFolderLike(Folder As String, ByRef List As List(Of Integer))
        Throw New NotImplementedException()
    End Sub

    Public Sub GetFolderLike(Folder As String, ByRef List As List(Of ClassTreeView.FolderRecoed))
        Throw New NotImplementedException()
    End Sub

    Public Function UpdateFolderName(List As List(Of ClassTreeView.FolderRecoed)) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function ChangSortOrder(UserOrder As Boolean, FolderNo As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub GetFileCompareData(SessNo As Byte, FolderNo As Integer, DB_List As List(Of ClassDiscover.FileList))
        Throw New NotImplementedException()
    End Sub

    Public Function DeleteFileRecordDelete(SessNo As Byte, token As CancellationToken) As Task
        Throw New NotImplementedException()
    End Function

    Public Function SaveImageMother(SessNo As Byte, token As CancellationToken) As Task
        Throw New NotImplementedException()
    End Function

    Public Function UpdateImageRecord(Rec As ClassThumbnail.ThumbnailRecord) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function ImageMoveFile(ID As Long, FolderNumber As Integer, FileName As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function ChangeNameByImage(FolderNo As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetImageFullPathByID(ID As Long, SessNo As Byte) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetImageDataByID(ID As Long) As FrmCompare.Image_data
        Throw New NotImplementedException()
    End Function

    Public Function ImageDeleteByID(ID As Long, SessNo As Byte) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function ImageDeleteByFullPath(FullPath As String) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetImageFileVolume() As Long
        Throw New NotImplementedException()
    End Function

    Public Sub GetSlidShowImage(RandomOrder As Boolean, CurrentFolder As Boolean, token As CancellationToken)
        Throw New NotImplementedException()
    End Sub

    Public Function Get_NearImageCacheData(ID As Long, SessNo As Byte) As ClassImageCompare.CompCacheRecord
        Throw New NotImplementedException()
    End Function

    Public Function GetCompareCache() As Task
        Throw New NotImplementedException()
    End Function

    Public Function Update_Cache(List As List(Of ClassImageCompare.CompCacheRecord), Form As frmSaveCompareCache) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub GetHashByFolderNo(FolderNo As Integer, HASHDic As SortedDictionary(Of Long, ClassImageCompare.HASH))
        Throw New NotImplementedException()
    End Sub

    Public Sub GetUnmatchDataByFilderNo(FolderNo As Integer, List As List(Of ClassImageCompare.UnMatchRecord))
        Throw New NotImplementedException()
    End Sub

    Public Function UnmatchInsert(S_ID As Long, S_FolderNo As Integer, T_ID As Long, T_FolderNo As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetPerfectMatchInfo(AHASH As Byte(), FileSize As Integer, Width As Integer, Height As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function MakeTempChche(SQL As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public WriteOnly Property Set_FrmQuick As FrmQuickSearch
        Set(ByVal value As FrmQuickSearch)
        End Set
    End Property
End Class
