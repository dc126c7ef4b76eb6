Imports System.Threading
Imports Npgsql

''' <summary>
''' PostgreSQL access for the whole program. Connection settings are read from fMain.cSetting each
''' time a connection opens. Sessions opened by DB_Open are kept by number; 255 means "no session",
''' and members then use a short-lived connection.
''' </summary>
Partial Public Class ClassDataBase
    Private fMain As FrmMain
    Private ReadOnly Sessions(254) As NpgsqlConnection
    Private ReadOnly SessionLock As New Object
    Private UseCount As Integer

    Public Sub New(ByVal f As FrmMain)
        fMain = f
    End Sub

    '------------------------------------------------------------------------
    '   接続文字列の作成 (ユーザは常に postgres、"NULL" はパスワード無し)
    '------------------------------------------------------------------------
    Private Function ConnectionString(ServerName As String, Port As Integer, Password As String, KeepAlive As Integer, DBName As String) As String
        Dim sb As New NpgsqlConnectionStringBuilder
        sb.Host = ServerName
        sb.Port = Port
        sb.Username = "postgres"
        sb.Database = DBName
        If Password <> "NULL" Then sb.Password = Password
        If KeepAlive > 0 Then sb.KeepAlive = KeepAlive
        Return sb.ConnectionString
    End Function

    '------------------------------------------------------------------------
    '   設定の接続先へ接続する
    '------------------------------------------------------------------------
    Private Function OpenConnection(Optional DBName As String = "zalvero") As NpgsqlConnection
        Dim conn As New NpgsqlConnection(ConnectionString(fMain.cSetting.DatabaseServerName, fMain.cSetting.DatabaseListenPort,
                                                          fMain.cSetting.PostgresPassword, fMain.cSetting.KeepAliveTime, DBName))
        conn.Open()
        Return conn
    End Function

    '------------------------------------------------------------------------
    '   セッション SessNo (開いていなければ一時的な接続) で Work を実行する
    '   例外はログに書き、ErrorValue を返す
    '------------------------------------------------------------------------
    Private Function Run(Of T)(SessNo As Byte, Work As Func(Of NpgsqlConnection, T), ErrorValue As T) As T
        Interlocked.Increment(UseCount)
        Try
            Dim conn As NpgsqlConnection = Nothing
            SyncLock SessionLock
                If SessNo < 255 Then conn = Sessions(SessNo)
            End SyncLock
            If conn IsNot Nothing Then
                SyncLock conn
                    Return Work(conn)
                End SyncLock
            End If
            Using c As NpgsqlConnection = OpenConnection()
                Return Work(c)
            End Using
        Catch ex As Exception
            fMain.cCommon.LogWrite("データベースエラー:" & ex.Message, 0)
            Return ErrorValue
        Finally
            Interlocked.Decrement(UseCount)
        End Try
    End Function

    Private Function Run(Of T)(Work As Func(Of NpgsqlConnection, T), ErrorValue As T) As T
        Return Run(255, Work, ErrorValue)
    End Function

    '------------------------------------------------------------------------
    '   パラメータ付きコマンドの作成
    '------------------------------------------------------------------------
    Private Function Command(SQL As String, Conn As NpgsqlConnection, ParamArray Values() As Object) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(SQL, Conn)
        For i As Integer = 0 To Values.Length - 1
            cmd.Parameters.AddWithValue("p" & i.ToString, If(Values(i), DBNull.Value))
        Next
        Return cmd
    End Function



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
        ' 空いている番号に新しい接続を置く。接続できないか空きが無ければ 255
        Dim conn As NpgsqlConnection
        Try
            conn = OpenConnection(DBName)
        Catch ex As Exception
            fMain.cCommon.LogWrite("データベースに接続できません:" & ex.Message, 0)
            Return 255
        End Try
        SyncLock SessionLock
            For i As Integer = 0 To Sessions.Length - 1
                If Sessions(i) Is Nothing Then
                    Sessions(i) = conn
                    Return CByte(i)
                End If
            Next
        End SyncLock
        conn.Dispose()
        Return 255
    End Function

    Public Sub DB_Close(SessNo As Byte)
        Dim conn As NpgsqlConnection = Nothing
        SyncLock SessionLock
            If SessNo < 255 Then
                conn = Sessions(SessNo)
                Sessions(SessNo) = Nothing
            End If
        End SyncLock
        If conn IsNot Nothing Then
            SyncLock conn
                conn.Dispose()
            End SyncLock
        End If
    End Sub

    Public Function isUseDatabae() As Boolean
        Return Interlocked.CompareExchange(UseCount, 0, 0) > 0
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
End Class
