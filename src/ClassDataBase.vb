Imports System.Threading
Imports Npgsql

''' <summary>
''' PostgreSQL access for the whole program.
''' </summary>
Public Class ClassDataBase
    Private fMain As FrmMain

    Public Sub New(ByVal f As FrmMain)
        fMain = f
    End Sub

    Public Function ConnectTest(ServerName As String, Port As Integer, Password As String, KeepAlive As Integer, Form As FrmDatabaseCreate) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function DBConnect(ServerName As String, Port As Integer, Password As String, KeepAlive As Integer, UserName As String, DBName As String) As NpgsqlConnection
        Throw New NotImplementedException()
    End Function

    Public Sub DBDisConnect(Conn As NpgsqlConnection)
        Throw New NotImplementedException()
    End Sub

    Public Function ExecDB_Command(SQL As String, Conn As NpgsqlConnection) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function DB_Open(DBName As String) As Byte
        Throw New NotImplementedException()
    End Function

    Public Sub DB_Close(SessNo As Byte)
        Throw New NotImplementedException()
    End Sub

    Public Function isUseDatabae() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetVersion() As Single
        Throw New NotImplementedException()
    End Function

    Public Function GetZALVEROVersion() As Single
        Throw New NotImplementedException()
    End Function

    Public Function VersionUpMother(TargetVersion As Single, CurrentVersion As Single) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetLicense() As ClassLicense.User_Info
        Throw New NotImplementedException()
    End Function

    Public Function SaveLicense(Info As ClassLicense.User_Info, First As Boolean) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub GetCompareConfig()
        Throw New NotImplementedException()
    End Sub

    Public Sub SetCompareConfig()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetCompareSetting()
        Throw New NotImplementedException()
    End Sub

    Public Sub SetCompareSetting()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetRenameConfig()
        Throw New NotImplementedException()
    End Sub

    Public Sub SetRenameConfig()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetSlidShowConfig()
        Throw New NotImplementedException()
    End Sub

    Public Sub SetSlidShowConfig()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetSystemConfig()
        Throw New NotImplementedException()
    End Sub

    Public Sub SetSystemConfig()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetMoveFolder()
        Throw New NotImplementedException()
    End Sub

    Public Sub SetMoveFolder()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetFilleMoveExclusion()
        Throw New NotImplementedException()
    End Sub

    Public Sub RewriteFilleMoveExclusion()
        Throw New NotImplementedException()
    End Sub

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

    Public Function GetLastNotify() As Integer
        Throw New NotImplementedException()
    End Function

    Public Function NotifySave() As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetNotifyCount() As Long
        Throw New NotImplementedException()
    End Function

    Public Function GetNotifyData() As List(Of ClassWeb.News_Record)
        Throw New NotImplementedException()
    End Function

    Public Function DeleteNotifyByID(ID As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function SaveAct() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetActivityPage(LineByPage As Integer) As Integer
        Throw New NotImplementedException()
    End Function

    Public Sub GetActivityPageData(ByRef ValueList As List(Of FrmMain.ActivityRec), Page As Integer, LineCount As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function MaintenanceAllTraget() As List(Of String)
        Throw New NotImplementedException()
    End Function

    Public Function GetUnMatchVolume() As Long
        Throw New NotImplementedException()
    End Function

    Public Function GetDiskUsage() As Long
        Throw New NotImplementedException()
    End Function

    Public Function Vacuum(FullFlag As Boolean, TableName As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function Analyze(TableName As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function ReIndex(TableName As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function ReInitial() As Boolean
        Throw New NotImplementedException()
    End Function

    Public WriteOnly Property Set_FrmQuick As FrmQuickSearch
        Set(ByVal value As FrmQuickSearch)
        End Set
    End Property
End Class
