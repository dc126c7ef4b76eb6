Imports System.Threading
Imports Npgsql

''' <summary>
''' PostgreSQL access for the whole program. Connection settings are read from fMain.cSetting each
''' time a connection opens. Sessions opened by DB_Open are kept by number; 255 means "no session",
''' and members then use a short-lived connection.
''' </summary>
Partial Public Class ClassDataBase
    ''' <summary>
    ''' Gives access to the connection settings, the log writer and the settings objects that the
    ''' Get and Set members fill and read.
    ''' </summary>
    Private fMain As FrmMain
    ''' <summary>
    ''' Indexes 0 to 254 give 255 slots, so every Byte except 255 can name a slot and 255 is left
    ''' free to mean "no session"; a free slot holds Nothing.
    ''' </summary>
    Private ReadOnly Sessions(254) As NpgsqlConnection
    ''' <summary>
    ''' Guards only the Sessions array, when slots are taken and cleared. Work on a session's
    ''' connection is serialized by locking that connection object instead, so a slow query on one
    ''' session does not block slot lookups for the others.
    ''' </summary>
    Private ReadOnly SessionLock As New Object
    ''' <summary>
    ''' Number of Run calls in progress. It is changed only through Interlocked, so concurrent
    ''' callers and isUseDatabae see a consistent count.
    ''' </summary>
    Private UseCount As Integer

    Public Sub New(ByVal f As FrmMain)
        fMain = f
    End Sub

    '------------------------------------------------------------------------
    '   接続文字列の作成 (ユーザは常に postgres、"NULL" はパスワード無し)
    '------------------------------------------------------------------------
    Private Function ConnectionString(ServerName As String, Port As Integer, Password As String, KeepAlive As Integer, DBName As String) As String
        ' Example: ("db1", 5432, "NULL", 0, "x") yields host db1, port 5432, user postgres and
        ' database x with no password and no keep-alive entry, so Npgsql's own defaults apply to
        ' both.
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
        ' Settings are read at each call, so a changed server, port or password takes effect on
        ' the next connection. The caller owns the returned open connection and must dispose it.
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
        ' The count is raised before anything can fail and lowered in Finally. It therefore
        ' returns to its previous value on every exit path, including the Return inside SyncLock
        ' and the Catch.
        Interlocked.Increment(UseCount)
        Try
            Dim conn As NpgsqlConnection = Nothing
            ' The slot is read under SessionLock, and that lock is released before the query runs.
            ' DB_Close's lock on the connection keeps it from being disposed while Work holds it.
            SyncLock SessionLock
                If SessNo < 255 Then conn = Sessions(SessNo)
            End SyncLock
            If conn IsNot Nothing Then
                ' Locking the connection object serializes all Run calls that share a session,
                ' because one Npgsql connection runs one command at a time.
                SyncLock conn
                    Return Work(conn)
                End SyncLock
            End If
            ' With no session (255, or a free slot), a fresh connection to the default database is
            ' opened for this one call. It is disposed afterwards, even when Work throws.
            Using c As NpgsqlConnection = OpenConnection()
                Return Work(c)
            End Using
        Catch ex As Exception
            fMain.cCommon.LogWrite("データベースエラー:" & ex.Message, CEnum.LogLvl.Outline)
            Return ErrorValue
        Finally
            Interlocked.Decrement(UseCount)
        End Try
    End Function

    ''' <summary>
    ''' Shortcut used by every member shown here, so they all take the short-lived connection path.
    ''' </summary>
    Private Function Run(Of T)(Work As Func(Of NpgsqlConnection, T), ErrorValue As T) As T
        Return Run(255, Work, ErrorValue)
    End Function

    '------------------------------------------------------------------------
    '   パラメータ付きコマンドの作成
    '------------------------------------------------------------------------
    Private Function Command(SQL As String, Conn As NpgsqlConnection, ParamArray Values() As Object) As NpgsqlCommand
        ' Values are bound by position as p0, p1, ..., so the SQL text must refer to them as @p0,
        ' @p1 in the same order. Nothing becomes DBNull and is stored as SQL NULL; for example,
        ' Command("... @p0, @p1", conn, 5, Nothing) binds p0 = 5 and p1 = NULL.
        Dim cmd As New NpgsqlCommand(SQL, Conn)
        For i As Integer = 0 To Values.Length - 1
            cmd.Parameters.AddWithValue("p" & i.ToString, If(Values(i), DBNull.Value))
        Next
        Return cmd
    End Function



    '------------------------------------------------------------------------
    '   接続試験 (postgres データベースへ接続し、サーバーのバージョンを Form に渡す)
    '------------------------------------------------------------------------
    Public Function ConnectTest(ServerName As String, Port As Integer, Password As String, KeepAlive As Integer, Form As FrmDatabaseCreate) As Boolean
        Try
            ' Pooling=false makes Dispose close the physical connection, so testing settings that
            ' are not yet saved leaves no pooled connection behind. The postgres database is used
            ' because it exists on any server.
            Using conn As New NpgsqlConnection(ConnectionString(ServerName, Port, Password, KeepAlive, "postgres") & ";Pooling=false")
                conn.Open()
                Form.PostgresVer = ServerVersion(conn)
            End Using
            Return True
        Catch ex As Exception
            fMain.cCommon.LogWrite("データベースの接続試験に失敗:" & ex.Message, CEnum.LogLvl.Outline)
            Return False
        End Try
    End Function

    Private Function ServerVersion(conn As NpgsqlConnection) As Single
        ' Major and minor are joined with "." and parsed with the invariant culture, so the
        ' decimal point reads the same under any regional setting; a server reporting 13 and 4
        ' yields 13.4.
        Return Single.Parse(conn.PostgreSqlVersion.Major & "." & conn.PostgreSqlVersion.Minor, Globalization.CultureInfo.InvariantCulture)
    End Function

    '------------------------------------------------------------------------
    '   データベース作成用の接続 (postgres でログインし、UserName のロールになる)
    '------------------------------------------------------------------------
    Public Function DBConnect(ServerName As String, Port As Integer, Password As String, KeepAlive As Integer, UserName As String, DBName As String) As NpgsqlConnection
        Try
            ' The connection is unpooled and returned open. The caller owns it and releases it
            ' with DBDisConnect; Nothing is returned, after logging, when the connection or the
            ' role switch fails.
            Dim conn As New NpgsqlConnection(ConnectionString(ServerName, Port, Password, KeepAlive, DBName) & ";Pooling=false")
            conn.Open()
            ' After SET ROLE the session acts as UserName, so objects created through this
            ' connection by ExecDB_Command belong to that role rather than to postgres.
            If UserName <> "postgres" Then
                Using cmd As New NpgsqlCommand("SET ROLE """ & UserName & """", conn)
                    cmd.ExecuteNonQuery()
                End Using
            End If
            Return conn
        Catch ex As Exception
            fMain.cCommon.LogWrite("データベースに接続できません:" & ex.Message, CEnum.LogLvl.Outline)
            Return Nothing
        End Try
    End Function

    Public Sub DBDisConnect(Conn As NpgsqlConnection)
        ' Dispose closes the unpooled connection from DBConnect; the Nothing returned by a failed
        ' DBConnect is ignored.
        If Conn IsNot Nothing Then Conn.Dispose()
    End Sub

    '------------------------------------------------------------------------
    '   テンプレートの1文を実行 (空白だけの文は実行しない)
    '------------------------------------------------------------------------
    Public Function ExecDB_Command(SQL As String, Conn As NpgsqlConnection) As Boolean
        If Conn Is Nothing Then Return False
        ' A blank statement counts as success, so empty pieces of a template do not fail the run.
        If String.IsNullOrWhiteSpace(SQL) Then Return True
        Try
            Using cmd As New NpgsqlCommand(SQL, Conn)
                ' A value of 0 removes the command timeout, so long template statements such as
                ' index builds are not cut off.
                cmd.CommandTimeout = 0
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            ' The failing SQL text is appended to the log entry, so the statement can be found in
            ' the template.
            fMain.cCommon.LogWrite("SQLの実行に失敗:" & ex.Message & " " & SQL, CEnum.LogLvl.Outline)
            Return False
        End Try
    End Function

    Public Function DB_Open(DBName As String) As Byte
        ' 空いている番号に新しい接続を置く。接続できないか空きが無ければ 255
        Dim conn As NpgsqlConnection
        Try
            ' The connection is opened before taking SessionLock, so a slow or failing open does
            ' not hold up other sessions.
            conn = OpenConnection(DBName)
        Catch ex As Exception
            fMain.cCommon.LogWrite("データベースに接続できません:" & ex.Message, CEnum.LogLvl.Outline)
            Return 255
        End Try
        SyncLock SessionLock
            ' The first free slot counting up from 0 is taken; for example, with slots 0 and 1 in
            ' use and 2 free, 2 is returned.
            For i As Integer = 0 To Sessions.Length - 1
                If Sessions(i) Is Nothing Then
                    Sessions(i) = conn
                    Return CByte(i)
                End If
            Next
        End SyncLock
        ' When every slot is taken, the new connection is released rather than kept without a
        ' number.
        conn.Dispose()
        Return 255
    End Function

    Public Sub DB_Close(SessNo As Byte)
        Dim conn As NpgsqlConnection = Nothing
        SyncLock SessionLock
            ' A value of 255 or an already empty slot leaves nothing to close, so calling DB_Close
            ' again on the same number has no effect.
            If SessNo < 255 Then
                conn = Sessions(SessNo)
                Sessions(SessNo) = Nothing
            End If
        End SyncLock
        ' The slot is cleared first so no new Run can pick the connection up. The lock then waits
        ' for any Run already using it to finish before disposing.
        If conn IsNot Nothing Then
            SyncLock conn
                conn.Dispose()
            End SyncLock
        End If
    End Sub

    Public Function isUseDatabae() As Boolean
        ' CompareExchange with equal values acts as an atomic read. Only work going through Run is
        ' counted, not ConnectTest, DBConnect, ExecDB_Command or DB_Open.
        Return Interlocked.CompareExchange(UseCount, 0, 0) > 0
    End Function

    '------------------------------------------------------------------------
    '   バージョン
    '------------------------------------------------------------------------
    Public Function GetVersion() As Single
        ' A result of 0 means failure, because Run returns it when the connection cannot be
        ' opened.
        Return Run(Function(conn) ServerVersion(conn), 0)
    End Function

    Public Function GetZALVEROVersion() As Single
        Return Run(Function(conn)
                       ' ExecuteScalar gives Nothing when row 1 is missing, so both an absent row
                       ' and an error, such as a missing table, report version 0.
                       Dim v As Object = Command("SELECT version FROM zalvero.db_version WHERE id = 1", conn).ExecuteScalar()
                       Return If(v Is Nothing, 0, CSng(v))
                   End Function, 0)
    End Function

    Public Function VersionUpMother(TargetVersion As Single, CurrentVersion As Single) As Boolean
        Return Run(Function(conn)
                       ' The table is created first because the upsert that follows needs it. The
                       ' two statements run separately, with no transaction around them.
                       Command("CREATE TABLE IF NOT EXISTS zalvero.db_version (id integer PRIMARY KEY, version real NOT NULL)", conn).ExecuteNonQuery()
                       ' Row 1 holds the single version value; an existing row is overwritten with
                       ' TargetVersion.
                       Command("INSERT INTO zalvero.db_version (id, version) VALUES (1, @p0) ON CONFLICT (id) DO UPDATE SET version = @p0", conn, TargetVersion).ExecuteNonQuery()
                       Return True
                   End Function, False)
    End Function

    '------------------------------------------------------------------------
    '   ライセンス (暗号化された文字列のまま読み書きする)
    '------------------------------------------------------------------------
    Public Function GetLicense() As ClassLicense.User_Info
        Return Run(Function(conn)
                       Dim info As New ClassLicense.User_Info
                       ' Only row 1 is read. With no row, or on any error, an empty User_Info
                       ' comes back with every field unset.
                       Using r = Command("SELECT user_no, license_cd, mac_addr, token, error_count FROM zalvero.license WHERE id = 1", conn).ExecuteReader()
                           If r.Read() Then
                               ' GetText reads with GetString, so each of these five columns,
                               ' error_count included, is taken as text, and a NULL becomes
                               ' Nothing.
                               info.UserNo = GetText(r, 0)
                               info.LicenseCD = GetText(r, 1)
                               info.MACAddr = GetText(r, 2)
                               info.Token = GetText(r, 3)
                               info.Error_count = GetText(r, 4)
                           End If
                       End Using
                       Return info
                   End Function, New ClassLicense.User_Info)
    End Function

    Public Function SaveLicense(Info As ClassLicense.User_Info, First As Boolean) As Boolean
        Return Run(Function(conn)
                       ' The commands run on this connection while the transaction is open. If the
                       ' insert fails, the transaction is disposed without Commit, which rolls
                       ' back the delete and keeps the old record.
                       Using tr = conn.BeginTransaction()
                           ' 初回は古いレコードを消してから登録
                           If First Then Command("DELETE FROM zalvero.license", conn).ExecuteNonQuery()
                           ' The upsert targets id 1, so repeated saves replace the one license
                           ' row; parameters p0 to p4 follow the column order.
                           Command("INSERT INTO zalvero.license (id, user_no, license_cd, mac_addr, token, error_count) VALUES (1, @p0, @p1, @p2, @p3, @p4) " &
                                   "ON CONFLICT (id) DO UPDATE SET user_no = @p0, license_cd = @p1, mac_addr = @p2, token = @p3, error_count = @p4",
                                   conn, Info.UserNo, Info.LicenseCD, Info.MACAddr, Info.Token, Info.Error_count).ExecuteNonQuery()
                           tr.Commit()
                       End Using
                       Return True
                   End Function, False)
    End Function

    Private Function GetText(r As NpgsqlDataReader, i As Integer) As String
        ' NULL columns map to Nothing rather than throwing; any other value must be text for
        ' GetString to read it.
        Return If(r.IsDBNull(i), Nothing, r.GetString(i))
    End Function

    '------------------------------------------------------------------------
    '   設定テーブル (Get = DB → fMain の設定オブジェクト、Set = その逆。1行のテーブルは id 1)
    '------------------------------------------------------------------------
    Public Sub GetCompareConfig()
        Run(Function(conn)
                Using r = Command("SELECT auto_delete, delete_method, delete_assistant, deep_matching FROM zalvero.compare_config WHERE id = 1", conn).ExecuteReader()
                    ' Without row 1 the settings object is left as it was. The column order
                    ' matches the argument order of _Set.
                    If r.Read() Then fMain.cCConfig._Set(r.GetBoolean(0), r.GetInt32(1), r.GetInt32(2), r.GetBoolean(3))
                End Using
                Return True
            End Function, False)
    End Sub

    Public Sub SetCompareConfig()
        With fMain.cCConfig
            ' The fixed id 1 keeps this a single-row table. The Boolean from ExecSQL is discarded,
            ' so a failed save shows only in the log.
            ExecSQL("INSERT INTO zalvero.compare_config (id, auto_delete, delete_method, delete_assistant, deep_matching) VALUES (1, @p0, @p1, @p2, @p3) " &
                 "ON CONFLICT (id) DO UPDATE SET auto_delete = @p0, delete_method = @p1, delete_assistant = @p2, deep_matching = @p3",
                 .AutoDelete, .DeleteMethod, .DeleteAssistant, .DeepMatching)
        End With
    End Sub

    Public Sub GetCompareSetting()
        Run(Function(conn)
                ' Every row is passed to _Set with its id, in ascending id order. match_percent
                ' and special_percent are read as 16-bit values.
                Using r = Command("SELECT id, match_percent, special_percent, compare_folder FROM zalvero.compare_setting ORDER BY id", conn).ExecuteReader()
                    While r.Read()
                        fMain.cCompSet._Set(r.GetInt32(0), r.GetInt16(1), r.GetInt16(2), GetText(r, 3))
                    End While
                End Using
                Return True
            End Function, False)
    End Sub

    Public Sub SetCompareSetting()
        With fMain.cCompSet
            ' Ids 0, 1 and 2 are written, each through its own ExecSQL and so its own connection;
            ' one failing row does not stop the others.
            For i As Integer = 0 To 2
                ExecSQL("INSERT INTO zalvero.compare_setting (id, match_percent, special_percent, compare_folder) VALUES (@p0, @p1, @p2, @p3) " &
                     "ON CONFLICT (id) DO UPDATE SET match_percent = @p1, special_percent = @p2, compare_folder = @p3",
                     i, .Match_Percent(i), .SpecialPercent(i), .CompareFolder(i))
            Next
        End With
    End Sub

    Public Sub GetRenameConfig()
        Run(Function(conn)
                Using r = Command("SELECT id, start_number_zero, numbering_method, number_digits, number_step FROM zalvero.rename_config WHERE id = 1", conn).ExecuteReader()
                    ' The id is passed to _Set as its first argument, unlike in GetCompareConfig.
                    If r.Read() Then fMain.cRNConfig._Set(r.GetInt32(0), r.GetBoolean(1), r.GetInt32(2), r.GetInt32(3), r.GetInt32(4))
                End Using
                Return True
            End Function, False)
    End Sub

    Public Sub SetRenameConfig()
        With fMain.cRNConfig
            ExecSQL("INSERT INTO zalvero.rename_config (id, start_number_zero, numbering_method, number_digits, number_step) VALUES (1, @p0, @p1, @p2, @p3) " &
                 "ON CONFLICT (id) DO UPDATE SET start_number_zero = @p0, numbering_method = @p1, number_digits = @p2, number_step = @p3",
                 .StartNumberZero, .NumberingMethod, .NumberDigits, .NumberStep)
        End With
    End Sub

    Public Sub GetSlidShowConfig()
        Run(Function(conn)
                Using r = Command("SELECT id, single_display_method, single_display_interval, single_multi_monitor, single_different_image, all_display_method, " &
                                  "all_display_interval, all_multi_monitor, all_different_image, followed_next_image, last_id FROM zalvero.slidshow_config WHERE id = 1", conn).ExecuteReader()
                    If r.Read() Then
                        ' Columns 1 to 10 go to _Set, and the id is set separately afterwards;
                        ' last_id is read as a 64-bit value.
                        fMain.cSSConfig._Set(r.GetInt32(1), r.GetInt32(2), r.GetBoolean(3), r.GetBoolean(4), r.GetInt32(5),
                                             r.GetInt32(6), r.GetBoolean(7), r.GetBoolean(8), r.GetBoolean(9), r.GetInt64(10))
                        fMain.cSSConfig.ID = r.GetInt32(0)
                    End If
                End Using
                Return True
            End Function, False)
    End Sub

    Public Sub SetSlidShowConfig()
        With fMain.cSSConfig
            ' Parameters p0 to p9 follow the property order below, with id fixed at 1.
            ExecSQL("INSERT INTO zalvero.slidshow_config (id, single_display_method, single_display_interval, single_multi_monitor, single_different_image, all_display_method, " &
                 "all_display_interval, all_multi_monitor, all_different_image, followed_next_image, last_id) VALUES (1, @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9) " &
                 "ON CONFLICT (id) DO UPDATE SET single_display_method = @p0, single_display_interval = @p1, single_multi_monitor = @p2, single_different_image = @p3, " &
                 "all_display_method = @p4, all_display_interval = @p5, all_multi_monitor = @p6, all_different_image = @p7, followed_next_image = @p8, last_id = @p9",
                 .SingleDisplayMethod, .SingleDisplayInterval, .SingleMultiMonitor, .SingleDifferentImage, .AllDisplayMethod,
                 .AllDisplayInterval, .AllMultiMonitor, .AllDifferentImage, .FollowedNextImage, .LastID)
        End With
    End Sub

    Public Sub GetSystemConfig()
        ' cSysConfig.[Set] は保存もするので使わない
        Run(Function(conn)
                Using r = Command("SELECT id, max_memory, read_parallel, read_buffer, write_buffer, match_read_parallel, silent FROM zalvero.system_config WHERE id = 1", conn).ExecuteReader()
                    If r.Read() Then
                        With fMain.cSysConfig
                            .ID = r.GetInt32(0)
                            ' PostgreSQL has no unsigned integer type, so the value is stored as
                            ' bigint and converted back here. A negative stored value makes CULng
                            ' throw, and Run logs the error.
                            .MaxMemory = CULng(r.GetInt64(1))
                            .Read_Parallel = r.GetInt32(2)
                            .Read_Buffer = r.GetInt32(3)
                            .Write_Buffer = r.GetInt32(4)
                            .MatchReadParallel = r.GetInt32(5)
                            .Silent = r.GetBoolean(6)
                        End With
                    End If
                End Using
                Return True
            End Function, False)
    End Sub

    Public Sub SetSystemConfig()
        With fMain.cSysConfig
            ExecSQL("INSERT INTO zalvero.system_config (id, max_memory, read_parallel, read_buffer, write_buffer, match_read_parallel, silent) VALUES (1, @p0, @p1, @p2, @p3, @p4, @p5) " &
                 "ON CONFLICT (id) DO UPDATE SET max_memory = @p0, read_parallel = @p1, read_buffer = @p2, write_buffer = @p3, match_read_parallel = @p4, silent = @p5",
                 CLng(.MaxMemory), .Read_Parallel, .Read_Buffer, .Write_Buffer, .MatchReadParallel, .Silent)
        End With
    End Sub

    Public Sub GetMoveFolder()
        Run(Function(conn)
                Using r = Command("SELECT kind, in_use, move_folder_name FROM zalvero.move_folder ORDER BY kind", conn).ExecuteReader()
                    While r.Read()
                        ' Rows arrive in kind order. The kind passed to _Set is the array position
                        ' that SetMoveFolder wrote.
                        fMain.cMoveFolder._Set(r.GetInt32(0), r.GetBoolean(1), r.GetString(2))
                    End While
                End Using
                Return True
            End Function, False)
    End Sub

    Public Sub SetMoveFolder()
        With fMain.cMoveFolder
            For i As Integer = 0 To ClassMoveFolder.SystemParaVolume - 1
                If .Kind(i) = -1 Then Continue For                ' 未設定の種別は書かない
                ' The row key is the loop index i, not the stored Kind value, so each row's kind
                ' equals its position in the arrays.
                ExecSQL("INSERT INTO zalvero.move_folder (kind, in_use, move_folder_name) VALUES (@p0, @p1, @p2) " &
                     "ON CONFLICT (kind) DO UPDATE SET in_use = @p1, move_folder_name = @p2", i, .InUse(i), .MoveFolderName(i))
            Next
        End With
    End Sub

    Public Sub GetFilleMoveExclusion()
        Run(Function(conn)
                ' Both lists are cleared inside Work. If the connection cannot be opened they keep
                ' their contents, but a failure during reading leaves them empty or partly filled.
                fMain.cFMExc.Candidates.Clear()
                fMain.cFMExc.Exclusion.Clear()
                Using r = Command("SELECT exclusion, extension, description FROM zalvero.file_move_exclusion_list ORDER BY seq", conn).ExecuteReader()
                    While r.Read()
                        Dim rec As New ClassFileMoveExclusion.CandidatesRecord With {.Extension = r.GetString(1), .Description = GetText(r, 2)}
                        ' The exclusion flag picks the target list, and ORDER BY seq restores each
                        ' list in the order RewriteFilleMoveExclusion wrote it.
                        If r.GetBoolean(0) Then fMain.cFMExc.Exclusion.Add(rec) Else fMain.cFMExc.Candidates.Add(rec)
                    End While
                End Using
                Return True
            End Function, False)
    End Sub

    Public Sub RewriteFilleMoveExclusion()
        ' 全件消してから、候補・除外の順にリストの並びのまま登録
        Run(Function(conn)
                ' Within one transaction, the delete and all inserts succeed together. On any
                ' error the transaction is disposed without Commit and the old list remains.
                Using tr = conn.BeginTransaction()
                    Command("DELETE FROM zalvero.file_move_exclusion_list", conn).ExecuteNonQuery()
                    Dim seq As Integer = 0
                    For Each lst In {fMain.cFMExc.Candidates, fMain.cFMExc.Exclusion}
                        For Each rec As ClassFileMoveExclusion.CandidatesRecord In lst
                            ' seq keeps counting across both lists: with two candidates and one
                            ' exclusion, the candidates get 1 and 2 and the exclusion gets 3.
                            seq += 1
                            ' The flag comes from a reference comparison with the Exclusion list,
                            ' so it is True only for records taken from that list.
                            Command("INSERT INTO zalvero.file_move_exclusion_list (seq, exclusion, extension, description) VALUES (@p0, @p1, @p2, @p3)",
                                    conn, seq, lst Is fMain.cFMExc.Exclusion, rec.Extension, rec.Description).ExecuteNonQuery()
                        Next
                    Next
                    tr.Commit()
                End Using
                Return True
            End Function, False)
    End Sub

    ''' <summary>
    ''' Runs a single statement. Each call opens and closes its own connection, and a result of
    ''' False means the error has already been logged.
    ''' </summary>
    Private Function ExecSQL(SQL As String, ParamArray Values() As Object) As Boolean
        Return Run(Function(conn)
                       ' Values is passed on as the ParamArray itself, so its elements are bound
                       ' as p0, p1, ... in order.
                       Command(SQL, conn, Values).ExecuteNonQuery()
                       Return True
                   End Function, False)
    End Function

    '------------------------------------------------------------------------
    '   お知らせ (削除は既読にするだけ。最終番号は既読も含める)
    '------------------------------------------------------------------------
    Public Function GetLastNotify() As Integer
        ' coalesce turns the NULL that max gives on an empty table into 0; for example, ids 3 and
        ' 7 give 7.
        Return Run(Function(conn) CInt(Command("SELECT coalesce(max(id), 0) FROM zalvero.notify", conn).ExecuteScalar()), 0)
    End Function

    Public Function NotifySave() As Integer
        Return Run(Function(conn)
                       For Each n As ClassWeb.News_Record In fMain.cWeb.NewsList
                           ' Ids already stored are skipped, so existing rows keep their viewed
                           ' flag. Each insert commits on its own, so rows stored before a failure
                           ' remain even though 0 is returned.
                           Command("INSERT INTO zalvero.notify (id, notify_date, url, message, viewed) VALUES (@p0, @p1, @p2, @p3, @p4) ON CONFLICT (id) DO NOTHING",
                                   conn, n.ID, n.NotifyDate, n.URL, n.Message, n.Viewed).ExecuteNonQuery()
                       Next
                       ' The result is the number of unread notices after the inserts.
                       Return CInt(Command("SELECT count(*) FROM zalvero.notify WHERE NOT viewed", conn).ExecuteScalar())
                   End Function, 0)
    End Function

    Public Function GetNotifyCount() As Long
        ' This is the same count that NotifySave returns, without inserting anything.
        Return Run(Function(conn) CLng(Command("SELECT count(*) FROM zalvero.notify WHERE NOT viewed", conn).ExecuteScalar()), 0L)
    End Function

    Public Function GetNotifyData() As List(Of ClassWeb.News_Record)
        Return Run(Function(conn)
                       Dim lst As New List(Of ClassWeb.News_Record)
                       ' Only unread notices are read, newest id first. Viewed is not read, so it
                       ' stays at the record's default.
                       Using r = Command("SELECT id, notify_date, url, message FROM zalvero.notify WHERE NOT viewed ORDER BY id DESC", conn).ExecuteReader()
                           While r.Read()
                               lst.Add(New ClassWeb.News_Record With {.ID = r.GetInt32(0), .NotifyDate = r.GetDateTime(1), .URL = GetText(r, 2), .Message = GetText(r, 3)})
                           End While
                       End Using
                       Return lst
                   End Function, New List(Of ClassWeb.News_Record))
    End Function

    Public Function DeleteNotifyByID(ID As Integer) As Boolean
        ' An unknown ID updates no row and still returns True.
        Return ExecSQL("UPDATE zalvero.notify SET viewed = true WHERE id = @p0", ID)
    End Function

    '------------------------------------------------------------------------
    '   統計情報
    '------------------------------------------------------------------------
    Public Function SaveAct() As Boolean
        With fMain.Act
            ' 処置時間と追加・更新件数は呼び出し側で設定されないのでここで求める
            .OperationTime = CInt(Math.Min((.FinishTime - .StartTime).TotalMilliseconds, Integer.MaxValue))
            ' Net change in file count since the start, so a drop gives a negative value; for
            ' example, 1000 at start and 1040 now give 40. Both values are also written into
            ' fMain.Act itself.
            .AddDeleteCount = CInt(fMain.TotalFiles - fMain.TotalVolumeAtSatrt)
            Return ExecSQL("INSERT INTO zalvero.activity (start_time, finish_time, operation_time, peek_memory, total_volume, add_delete_count, cache_volume, hit_rate, " &
                        "image_compare_count, quick_compare_count) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)",
                        .StartTime, .FinishTime, .OperationTime, .PeekMemory, .TotalVolume, .AddDeleteCount, .CacheVolume, .HitRate,
                        .ImageCompareCount, .QuickCompareCount)
        End With
    End Function

    ' 1ページ目は実行中の分と保存済み (LineByPage - 1) 行
    Public Function GetActivityPage(LineByPage As Integer) As Integer
        ' The +1 reserves a row for the running entry: 45 stored rows at 20 lines per page give
        ' ceil(46 / 20) = 3 pages, and an empty table still gives 1. A LineByPage of 0 makes CInt
        ' overflow inside Work, so 0 is returned.
        Return Run(Function(conn) CInt(Math.Ceiling((CLng(Command("SELECT count(*) FROM zalvero.activity", conn).ExecuteScalar()) + 1) / LineByPage)), 0)
    End Function

    Public Sub GetActivityPageData(ByRef ValueList As List(Of FrmMain.ActivityRec), Page As Integer, LineCount As Integer)
        Dim lst As List(Of FrmMain.ActivityRec) = ValueList
        ' The list is cleared in place before the query, so on error the caller sees it empty or
        ' partly filled.
        lst.Clear()
        ' 2ページ目以降は、1ページ目が1行少ない分を詰める
        Dim offset As Integer = If(Page = 1, 0, (Page - 1) * LineCount - 1)
        Run(Function(conn)
                ' id DESC breaks ties between equal start times, so rows keep a stable order from
                ' one page request to the next.
                Using r = Command("SELECT start_time, finish_time, operation_time, peek_memory, total_volume, add_delete_count, cache_volume, hit_rate, image_compare_count, " &
                                  "quick_compare_count FROM zalvero.activity ORDER BY start_time DESC, id DESC OFFSET @p0 LIMIT @p1", conn, offset, LineCount).ExecuteReader()
                    While r.Read()
                        lst.Add(New FrmMain.ActivityRec With {.StartTime = r.GetDateTime(0), .FinishTime = r.GetDateTime(1), .OperationTime = r.GetInt32(2),
                                .PeekMemory = r.GetInt64(3), .TotalVolume = r.GetInt64(4), .AddDeleteCount = r.GetInt32(5), .CacheVolume = r.GetInt64(6),
                                .HitRate = r.GetFloat(7), .ImageCompareCount = r.GetInt32(8), .QuickCompareCount = r.GetInt32(9)})
                    End While
                End Using
                Return True
            End Function, False)
    End Sub

    '------------------------------------------------------------------------
    '   保守
    '------------------------------------------------------------------------
    Public Function MaintenanceAllTraget() As List(Of String)
        Return Run(Function(conn)
                       Dim lst As New List(Of String)
                       ' quote_ident adds quotes where a name needs them, so each entry can be
                       ' pasted unchanged into the maintenance statements. Only tables of the
                       ' program's own schema are listed, in name order.
                       Using r = Command("SELECT quote_ident(schemaname) || '.' || quote_ident(tablename) FROM pg_tables WHERE schemaname = 'zalvero' ORDER BY tablename", conn).ExecuteReader()
                           While r.Read()
                               lst.Add(r.GetString(0))
                           End While
                       End Using
                       Return lst
                   End Function, New List(Of String))
    End Function

    Public Function GetUnMatchVolume() As Long
        Return Run(Function(conn) CLng(Command("SELECT count(*) FROM zalvero.unmatch", conn).ExecuteScalar()), 0L)
    End Function

    Public Function GetDiskUsage() As Long
        ' Returns the size of the current database in bytes, or 0 on failure.
        Return Run(Function(conn) CLng(Command("SELECT pg_database_size(current_database())", conn).ExecuteScalar()), 0L)
    End Function

    ' テーブル名は MaintenanceAllTraget が quote_ident したもの
    Public Function Vacuum(FullFlag As Boolean, TableName As String) As Boolean
        ' FULL rewrites the table and holds an exclusive lock while doing so. Both forms also
        ' refresh planner statistics through ANALYZE.
        Return Maintenance(If(FullFlag, "VACUUM (FULL, ANALYZE) ", "VACUUM (ANALYZE) ") & TableName)
    End Function

    Public Function Analyze(TableName As String) As Boolean
        Return Maintenance("ANALYZE " & TableName)
    End Function

    Public Function ReIndex(TableName As String) As Boolean
        Return Maintenance("REINDEX TABLE " & TableName)
    End Function

    Private Function Maintenance(SQL As String) As Boolean
        Return Run(Function(conn)
                       Dim cmd = Command(SQL, conn)
                       ' A value of 0 removes the timeout, since VACUUM FULL or REINDEX on a large
                       ' table can run long. The statement runs outside any explicit transaction,
                       ' which VACUUM requires.
                       cmd.CommandTimeout = 0
                       cmd.ExecuteNonQuery()
                       Return True
                   End Function, False)
    End Function

    ' 画像・フォルダ・不一致・キャッシュを消去 (設定、ライセンス、お知らせ、統計は残す)
    Public Function ReInitial() As Boolean
        ' All five tables are named in one TRUNCATE statement. If any of them reference each other
        ' by foreign key, PostgreSQL requires them to be truncated together in the same statement.
        Return Maintenance("TRUNCATE zalvero.compare_cache, zalvero.unmatch, zalvero.image_hash, zalvero.image, zalvero.folder")
    End Function
End Class
