' Runs a first-time setup form that takes PostgreSQL connection details, checks them against a
' live server, builds the application database from template SQL files and then writes the
' settings and license files. The connection-test button drives the whole job: it validates the
' inputs, tests the connection and the server version, then calls the nine Make/Initial steps in a
' fixed order and stops at the first one that returns False. Each step opens its own connection
' through ConnectDB and reads every file in one template folder. It splits each file into
' statements, runs them through the main form's database object, disconnects and ticks its
' progress label. MakeIni runs only after every step has succeeded. All shared services (database,
' settings, license, logging, sound) come through the main form reference passed to the
' constructor.
Option Strict On
Option Explicit On

Imports System.IO
Imports Npgsql

Public Class FrmDatabaseCreate

    ''' <summary>
    ''' Main form reference used by every step for database calls, settings, license, logging and
    ''' sounds; it is set once through fromRefarence by the constructor and must not be Nothing when
    ''' any button is pressed.
    ''' </summary>
    Private fMain As FrmMain
    Public WriteOnly Property fromRefarence As FrmMain
        Set(value As FrmMain)
            fMain = value
        End Set
    End Property
    ''' <summary>
    ''' Server version as a number; it starts at 0.0 and is read only after ConnectTest, which
    ''' receives this form, so if nothing updates it the 12.0 check below fails.
    ''' </summary>
    Public PostgresVer As Single = 0.0

    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist before the main form
    ''' reference is stored.
    ''' </summary>
    Public Sub New(f As FrmMain)

        InitializeComponent()
        fromRefarence = f
    End Sub

    '--------------------------------------------------------------
    '     フォームロード
    '--------------------------------------------------------------
    Private Sub FrmCreateDatabase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' 画面の調整
        Size = New Size(889, 485)

    End Sub

    '------------------------------------------------------------------------
    '   　 「DBのあるパソコン」をクリックされたときの処理
    '       コンポ制御のみ
    '------------------------------------------------------------------------
    Private Sub radThisComputer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radThisComputer.CheckedChanged
        ' Both radio buttons share one group, so this handler runs whenever this button gains or
        ' loses its check and covers both directions of the switch; server name and keep-alive are
        ' editable only for a remote server.
        txtServerName.Enabled = radOtherComputer.Checked
        txtKeepAliveTime.Enabled = radOtherComputer.Checked
        If Not radThisComputer.Checked Then
            ' Gives the keep-alive box a starting value when the remote option is chosen, so a
            ' user who leaves it alone still passes the empty check in DataCheck.
            txtKeepAliveTime.Text = "0"
        End If
    End Sub

    '------------------------------------------------------------------------
    '   　 数値のみ入力出来るようにする処理
    '------------------------------------------------------------------------
    Private Sub NumericOnlyInput(ByVal sender As System.Object,
                         ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                         Handles txtPortNumber.KeyPress, txtKeepAliveTime.KeyPress
        ' Only '0' to '9' and Backspace get through. The later CInt calls on the port and keep-alive
        ' boxes rely on these boxes holding digits only.
        If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
            ' Marking the key handled drops it before it reaches the text box, so letters, signs
            ' and spaces never appear.
            e.Handled = True
        End If
    End Sub

    '------------------------------------------------------------------------
    '   　 【キャンセル】ボタンが押されたときの処理
    '------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Leaving this form without a database ends the whole program: the log line is written
        ' first, then End stops execution at once rather than just closing the form.
        MessageBox.Show("データベースの作成が終わっていません。" & vbCrLf &
                        "プログラムを終了します。", "ZALVERO プログラム終了", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' ログ出力
        fMain.cCommon.LogWrite("データベースの未作成でプログラム終了", CEnum.LogLvl.Outline)
        End
    End Sub

    '------------------------------------------------------------------------
    '   　 【接続試験】ボタンが押されたときの処理
    '------------------------------------------------------------------------
    Private Sub btnConnectionTest_Click(sender As Object, e As EventArgs) Handles btnConnectionTest.Click
        ' Fixed at False, so the full creation chain always runs; when True, the GoTo below skips
        ' every creation step and only the settings and license files are written.
        Dim TestMode As Boolean = False

        Dim rtnCD As Boolean = False                                ' リターンコード

        ' 【データベースの作成】処理

        ' チェック
        If DataCheck() = False Then
            Exit Sub
        End If

        ' DB接続試験
        If DBConnectTest() = False Then
            MessageBox.Show("データベースに接続出来ません。", "ZALVERO データベース接続試験", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Example: a server reporting 11.5 stops here with the version message, while 12.0 or
        ' higher goes on to creation.
        If Me.PostgresVer < 12.0 Then
            MessageBox.Show("データベースのバージョンが基準を満たしていません。" + vbCrLf +
                            "Postgresqlのバージョンは最低12.0が必要です。", "ZALVERO データベース接続試験", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' DB接続確認
        MessageBox.Show("データベースに接続出来ました。" + vbCrLf + vbCrLf +
                            "データベースの作成を開始します。", "ZALVERO データベース接続試験",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)


        ' Steps run in dependency order: role, database, then schema, sequences, tables,
        ' functions, triggers, views and initial data; each step returns False on its first failed
        ' statement and the chain stops there, leaving what the earlier steps already created.
        If TestMode = True Then GoTo TestPoint
        ' ロール作成
        rtnCD = MakeRole()
        If rtnCD = False Then       ' 中断
            MessageBox.Show("ロールの作成に失敗しました。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Lets the form repaint between steps, so the label colour and check mark set by the step
        ' just finished show before the next long step begins.
        fMain.cCommon.DoEvents()

        ' データベース作成
        rtnCD = MakeDatabase()
        If rtnCD = False Then       ' 中断
            MessageBox.Show("データベースの作成に失敗しました。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.DoEvents()

        ' スキーマ作成
        rtnCD = MakeSchema()
        If rtnCD = False Then       ' 中断
            MessageBox.Show("スキーマの作成に失敗しました。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        'シーケンス作成
        rtnCD = MakeSequence()
        If rtnCD = False Then       ' 中断
            MessageBox.Show("シーケンスの作成に失敗しました。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.DoEvents()

        ' テーブル作成
        rtnCD = MakeTable()
        If rtnCD = False Then       ' 中断
            MessageBox.Show("テーブルの作成に失敗しました。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.DoEvents()

        ' ユーザ定義関数作成
        rtnCD = MakeFunction()
        If rtnCD = False Then       ' 中断
            MessageBox.Show("ユーザ定義関数の作成に失敗しました。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.DoEvents()

        ' トリガー作成
        rtnCD = MakeTrigger()
        If rtnCD = False Then       ' 中断
            MessageBox.Show("トリガーの作成に失敗しました。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.DoEvents()

        ' ビュー作成
        rtnCD = MakeView()
        If rtnCD = False Then       ' 中断
            MessageBox.Show("ビューの作成に失敗しました。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.DoEvents()

        ' 初期データ投入
        rtnCD = InitialDataEntry()
        If rtnCD = False Then       ' 中断
            MessageBox.Show("初期データ投入に失敗しました。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fMain.cCommon.DoEvents()

' Reached only when every step succeeded, or directly from the TestMode jump.
TestPoint:
        ' アプリケーション設定ファイル作成
        MakeIni()

        ' ログ出力
        fMain.cCommon.LogWrite("設定ファイルを作成", CEnum.LogLvl.Outline)

        ' メッセージ出力
        fMain.PlaySound(CEnum.SoundEffect.Ready)
        MessageBox.Show("データベースの作成が完了しました。" + vbCrLf + vbCrLf +
                        "次は必須設定です。", "ZALVERO データベースの作成", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Only this success path closes the form; the cancel button ends the program instead.
        Me.Close()
        Exit Sub

    End Sub

    '------------------------------------------------------------------------
    '   　 入力チェック処理
    '       接続試験ボタン押下時チェック
    ' 
    '       引数:   なし
    '       戻値:   True/False
    '------------------------------------------------------------------------
    Private Function DataCheck() As Boolean
        ' Every field is checked before returning, so all missing or invalid fields get an error
        ' marker in one pass instead of one per click.
        Dim hasError As Boolean = False             ' エラーフラグ

        ' A server name is required only for a remote server; the local choice always uses
        ' LocalHost.
        If ((radOtherComputer.Checked = True) AndAlso (txtServerName.Text = Nothing Or txtServerName.Text = "")) Then
            ErrorProvider.SetError(txtServerName, "未入力")         ' 未入力
            hasError = True
        End If
        If (txtPassword.Text = Nothing) Or (txtPassword.Text = "") Then
            ErrorProvider.SetError(txtPassword, "未入力")           ' 未入力
            hasError = True
        End If
        ' The key filter keeps this box to digits, so CInt only needs the empty case ruled out
        ' first; for example "5432" passes and "70000" is marked out of range.
        If txtPortNumber.Text = "" Then
            ErrorProvider.SetError(txtPortNumber, "未入力")         ' 未入力
            hasError = True
        ElseIf CInt(txtPortNumber.Text) > 65535 Then
            ErrorProvider.SetError(txtPortNumber, "範囲外")         ' 範囲外
            hasError = True
        End If
        ' Keep-alive matters only for a remote server; for the local choice the value is never
        ' read.
        If radOtherComputer.Checked AndAlso txtKeepAliveTime.Text = "" Then
            ErrorProvider.SetError(txtKeepAliveTime, "未入力")      ' 未入力
            hasError = True
        End If

        ' A failed check plays the caution sound and leaves the markers visible; a clean pass
        ' clears them so earlier markers do not linger.
        If hasError = True Then
            fMain.PlaySound(CEnum.SoundEffect.Cation)
            Return False
        Else
            ' Only the server, password, port and keep-alive markers are cleared here.
            ErrorProvider.SetError(txtServerName, "")
            ErrorProvider.SetError(txtPassword, "")
            ErrorProvider.SetError(txtPortNumber, "")
            ErrorProvider.SetError(txtKeepAliveTime, "")
            Return True
        End If
    End Function

    '------------------------------------------------------------------------
    '   　 アプリケーション設定ファイル作成処理
    '------------------------------------------------------------------------
    Private Sub MakeIni()

        ' アプリケーション設定ファイル作成
        If radThisComputer.Checked = True Then
            ' Saves the same server name and keep-alive values that DBConnectTest and ConnectDB
            ' used, so later runs connect the same way the setup did.
            fMain.cSetting.DatabaseServerName = "LocalHost"
            fMain.cSetting.KeepAliveTime = 0
        Else
            fMain.cSetting.DatabaseServerName = txtServerName.Text
            ' CInt cannot see an empty or non-digit value here, because DataCheck and the key
            ' filter ran before creation began.
            fMain.cSetting.KeepAliveTime = CInt(txtKeepAliveTime.Text)
        End If
        fMain.cSetting.DatabaseListenPort = CInt(txtPortNumber.Text)
        fMain.cSetting.PostgresPassword = txtPassword.Text
        ' The typed postgres password is stored in the settings object along with the server
        ' details before Save writes them out.
        fMain.cSetting.Save()

        ' ライセンスファイル作成
        fMain.cLicense.UserInfo.UserNo = fMain.cLicense.MakeUserNumber()
        ' The new license starts as a trial with an error count of "0", tied to this machine's MAC
        ' address and a fresh UUID token.
        fMain.cLicense.UserInfo.LicenseCD = CType(CEnum.License.Trial, String)        '体験版
        fMain.cLicense.UserInfo.MACAddr = fMain.cCommon.Get_MACAddress()
        fMain.cLicense.UserInfo.Token = fMain.cCommon.GET_UUID()
        fMain.cLicense.UserInfo.Error_count = CType(0, String)
        fMain.cLicense.Save(True)
    End Sub

    '------------------------------------------------------------------------
    '   　 データベース接続試験処理
    '       引き数: 　なし
    '       戻り値:   True/False
    '------------------------------------------------------------------------
    Private Function DBConnectTest() As Boolean
        ' 変数定義
        Dim ServerName As String        ' サーバー名

        ' サーバー名設定
        If radThisComputer.Checked = True Then
            ' The local choice always connects to LocalHost; the If operator below evaluates only
            ' the chosen branch, so the keep-alive text is converted only for a remote server and
            ' 0 is sent otherwise.
            ServerName = "LocalHost"
        Else
            ServerName = txtServerName.Text
        End If

        ' postgresqlに接続
        If fMain.cDB.ConnectTest(ServerName, CInt(txtPortNumber.Text), txtPassword.Text, If(radThisComputer.Checked, 0, CInt(txtKeepAliveTime.Text)), Me) = True Then
            Return True
        Else
            Return False
        End If

    End Function

    '------------------------------------------------------------------------
    '   　 データベース接続処理
    '       引数:   UserName        ユーザ名
    '               DBName          接続先データベース  (省略可能 default 'postgres')
    '       戻値:   Conn            コネクション
    '------------------------------------------------------------------------
    Private Function ConnectDB(UserName As String, Optional DBName As String = "postgres") As NpgsqlConnection
        ' 変数定義
        Dim ServerName As String        ' サーバー名

        ' サーバー名設定
        If radThisComputer.Checked = True Then
            ' Builds the connection from the current form values each time it is called, so every
            ' step connects with the same server, port, password and keep-alive that passed the
            ' connection test.
            ServerName = "LocalHost"
        Else
            ServerName = txtServerName.Text
        End If

        ' postgresqlに接続
        ConnectDB = fMain.cDB.DBConnect(ServerName, CInt(txtPortNumber.Text), txtPassword.Text, If(radThisComputer.Checked, 0, CInt(txtKeepAliveTime.Text)), UserName, DBName)

    End Function

    '------------------------------------------------------------------------
    '   　 データベース切断処理
    '       引数:  Conn    コネクション
    '------------------------------------------------------------------------
    Private Sub DisConnectDB(Conn As NpgsqlConnection)
        ' Every step calls this on each exit path, including the failure returns, so no step
        ' leaves its connection open.
        fMain.cDB.DBDisConnect(Conn)
    End Sub

    '------------------------------------------------------------------------
    '   　 ロール作成処理
    '       引数:   無し
    '       戻り値: True/False   True:正常終了 False:異常終了
    '------------------------------------------------------------------------
    Private Function MakeRole() As Boolean
        ' Runs the role templates on a connection to the default "postgres" database as the
        ' postgres user; the same read-split-run pattern repeats in every later step.
        Dim rtnCD As Boolean
        Dim sqlpaths() As String = Nothing          ' ファイルパス
        Dim conn As NpgsqlConnection

        conn = ConnectDB("postgres")

        ' テンプレートSQLファイル取得
        Try
            ' ExecPath is joined directly to the folder name, so it must end with a path
            ' separator; a missing folder throws, and the step closes its connection and reports
            ' failure, while an empty folder runs nothing and still counts as success.
            sqlpaths = Directory.GetFiles(fMain.ExecPath + "Template\SQL3.0.0\01_Role")
        Catch ex As Exception
            DisConnectDB(conn)
            Return False
        End Try

        ' SQLファイル
        For Each filename As String In sqlpaths
            Dim sDataLine As String                 ' 1レコードのデータ
            Dim sColumn() As String                 ' 1カラムのデータ

            ' SQLファイル転送
            Dim sr As New StreamReader(filename)
            ' Each file is read whole into one string and closed before any of its statements run.
            sDataLine = sr.ReadToEnd()
            sr.Close()
            ' Every semicolon ends a statement, so a file "A;\r\nB;" gives "A", "\r\nB" and "",
            ' and the last one is skipped below.
            sColumn = Split(sDataLine, ";")         ' サフィックス[;]で分割
            For Each wRec As String In sColumn
                ' Only the empty piece after a final semicolon is skipped; the leading line breaks
                ' on the other pieces are sent with the statement text.
                If wRec <> "" Then
                    ' SQL実行
                    rtnCD = fMain.cDB.ExecDB_Command(wRec, conn)
                    ' 異常終了チェック
                    If rtnCD = False Then
                        ' The first failing statement ends the whole step; statements already run
                        ' in this or earlier files stay applied.
                        DisConnectDB(conn)
                        Return False
                    End If
                End If
            Next
        Next

        DisConnectDB(conn)

        ' 終了
        lblRole.ForeColor = Color.Black     ' テキストカラー変更
        ' The label turns black and gets its check mark only after every file ran, so a failed
        ' step keeps its label unchanged.
        lblCheck1.Text = "✓"
        Return True

    End Function

    '------------------------------------------------------------------------
    '   　 データーベース作成処理
    '       引数:   無し
    '       戻り値: True/False   True:正常終了 False:異常終了
    '------------------------------------------------------------------------
    Private Function MakeDatabase() As Boolean
        Dim rtnCD As Boolean
        Dim sqlpaths() As String = Nothing          ' ファイルパス
        Dim conn As NpgsqlConnection

        ' Still connects to the default "postgres" database, since from the schema step onward the
        ' connection goes to "zalvero", which must exist by then.
        conn = ConnectDB("postgres")

        ' テンプレートSQLファイル取得
        Try
            sqlpaths = Directory.GetFiles(fMain.ExecPath + "Template\SQL3.0.0\02_database")
        Catch ex As Exception
            DisConnectDB(conn)
            Return False
        End Try

        ' SQLファイル
        For Each filename As String In sqlpaths
            Dim sDataLine As String                 ' 1レコードのデータ
            Dim sColumn() As String                 ' 1カラムのデータ

            ' SQLファイル転送
            Dim sr As New StreamReader(filename)
            sDataLine = sr.ReadToEnd()
            sr.Close()
            sColumn = Split(sDataLine, ";")         ' サフィックス[;]で分割
            For Each wRec As String In sColumn
                If wRec <> "" Then
                    ' SQL実行
                    rtnCD = fMain.cDB.ExecDB_Command(wRec, conn)
                    ' 異常終了チェック
                    If rtnCD = False Then
                        DisConnectDB(conn)
                        Return False
                    End If
                End If
            Next
        Next

        DisConnectDB(conn)

        ' 終了
        lblDatabase.ForeColor = Color.Black ' テキストカラー変更
        lblCheck2.Text = "✓"
        Return True

    End Function

    '------------------------------------------------------------------------
    '   　 スキーマ作成処理
    '       引数:   無し
    '       戻り値: True/False   True:正常終了 False:異常終了
    '------------------------------------------------------------------------
    Private Function MakeSchema() As Boolean
        ' Same file-by-file pattern as MakeRole, run against the "zalvero" database.
        Dim rtnCD As Boolean
        Dim sqlpaths() As String = Nothing          ' ファイルパス
        Dim conn As NpgsqlConnection

        ' From this step on, the connection goes to the "zalvero" database made in the previous step,
        ' still as the postgres user.
        conn = ConnectDB("postgres", "zalvero")

        ' テンプレートSQLファイル取得
        Try
            sqlpaths = Directory.GetFiles(fMain.ExecPath + "Template\SQL3.0.0\03_schema")
        Catch ex As Exception
            DisConnectDB(conn)
            Return False
        End Try

        ' SQLファイル
        For Each filename As String In sqlpaths
            Dim sDataLine As String                 ' 1レコードのデータ
            Dim sColumn() As String                 ' 1カラムのデータ

            ' SQLファイル転送
            Dim sr As New StreamReader(filename)
            sDataLine = sr.ReadToEnd()
            sr.Close()
            sColumn = Split(sDataLine, ";")         ' サフィックス[;]で分割
            For Each wRec As String In sColumn
                If wRec <> "" Then
                    ' SQL実行
                    rtnCD = fMain.cDB.ExecDB_Command(wRec, conn)
                    ' 異常終了チェック
                    If rtnCD = False Then
                        DisConnectDB(conn)
                        Return False
                    End If
                End If
            Next
        Next

        DisConnectDB(conn)

        ' 終了
        lblSchema.ForeColor = Color.Black       ' テキストカラー変更
        lblCheck3.Text = "✓"
        Return True

    End Function

    '------------------------------------------------------------------------
    '   　 シーケンス作成処理
    '       引数:   無し
    '       戻り値: True/False   True:正常終了 False:異常終了
    '------------------------------------------------------------------------
    Private Function MakeSequence() As Boolean
        Dim rtnCD As Boolean
        Dim sqlpaths() As String = Nothing          ' ファイルパス
        Dim conn As NpgsqlConnection

        ' Sequences are built in their own step after the schema step and before the table step.
        conn = ConnectDB("postgres", "zalvero")

        ' テンプレートSQLファイル取得
        Try
            sqlpaths = Directory.GetFiles(fMain.ExecPath + "Template\SQL3.0.0\04_sequence")
        Catch ex As Exception
            DisConnectDB(conn)
            Return False
        End Try

        ' SQLファイル
        For Each filename As String In sqlpaths
            Dim sDataLine As String                 ' 1レコードのデータ
            Dim sColumn() As String                 ' 1カラムのデータ

            ' SQLファイル転送
            Dim sr As New StreamReader(filename)
            sDataLine = sr.ReadToEnd()
            sr.Close()
            sColumn = Split(sDataLine, ";")         ' サフィックス[;]で分割
            For Each wRec As String In sColumn
                If wRec <> "" Then
                    ' SQL実行
                    rtnCD = fMain.cDB.ExecDB_Command(wRec, conn)
                    ' 異常終了チェック
                    If rtnCD = False Then
                        DisConnectDB(conn)
                        Return False
                    End If
                End If
            Next
        Next

        DisConnectDB(conn)

        ' 終了
        lblSequence.ForeColor = Color.Black       ' テキストカラー変更
        lblCheck4.Text = "✓"
        Return True

    End Function

    '------------------------------------------------------------------------
    '   　 テーブル作成処理
    '       引数:   無し
    '       戻り値: True/False   True:正常終了 False:異常終了
    '------------------------------------------------------------------------
    Private Function MakeTable() As Boolean
        ' Tables come after schema and sequences in the chain and before functions, triggers,
        ' views and data.
        Dim rtnCD As Boolean
        Dim sqlpaths() As String = Nothing          ' ファイルパス
        Dim conn As NpgsqlConnection

        conn = ConnectDB("postgres", "zalvero")

        ' テンプレートSQLファイル取得
        Try
            sqlpaths = Directory.GetFiles(fMain.ExecPath + "Template\SQL3.0.0\05_table")
        Catch ex As Exception
            DisConnectDB(conn)
            Return False
        End Try

        ' SQLファイル
        For Each filename As String In sqlpaths
            Dim sDataLine As String                 ' 1レコードのデータ
            Dim sColumn() As String                 ' 1カラムのデータ

            ' SQLファイル転送
            Dim sr As New StreamReader(filename)
            sDataLine = sr.ReadToEnd()
            sr.Close()
            sColumn = Split(sDataLine, ";")         ' サフィックス[;]で分割
            For Each wRec As String In sColumn
                If wRec <> "" Then
                    ' SQL実行
                    rtnCD = fMain.cDB.ExecDB_Command(wRec, conn)
                    ' 異常終了チェック
                    If rtnCD = False Then
                        DisConnectDB(conn)
                        Return False
                    End If
                End If
            Next
        Next

        DisConnectDB(conn)

        ' 終了
        lblTable.ForeColor = Color.Black        ' テキストカラー変更
        lblCheck5.Text = "✓"
        Return True

    End Function

    '------------------------------------------------------------------------
    '   　 ユーザ定義関数作成処理
    '       引数:   無し
    '       戻り値: True/False   True:正常終了 False:異常終了
    '------------------------------------------------------------------------
    Private Function MakeFunction() As Boolean
        ' Function files hold a dollar-quoted body whose inner semicolons must not be split, so
        ' the body is cut out as one statement first.
        Dim rtnCD As Boolean
        Dim sqlpaths() As String = Nothing          ' ファイルパス
        Dim conn As NpgsqlConnection

        conn = ConnectDB("postgres", "zalvero")

        ' テンプレートSQLファイル取得
        Try
            sqlpaths = Directory.GetFiles(fMain.ExecPath + "Template\SQL3.0.0\06_function")
        Catch ex As Exception
            DisConnectDB(conn)
            Return False
        End Try

        ' SQLファイル
        For Each filename As String In sqlpaths
            Dim sDataLine As String                 ' 1レコードのデータ
            Dim sColumn() As String                 ' 1カラムのデータ
            Dim sRec As String

            ' SQLファイル転送
            Dim sr As New StreamReader(filename)
            sDataLine = sr.ReadToEnd()
            sr.Close()

            ' For "CREATE FUNCTION f() ... AS $$ x; y; $$;\r\nGRANT ...;" the first piece is
            ' "CREATE ... $$ x; y; $" and adding "$;" back restores "$$;", so the whole body runs
            ' as one command.
            sColumn = Split(sDataLine, "$;")        ' サフィックス[$;]で分割
            sRec = sColumn(0) + "$;"

            ' SQL実行
            rtnCD = fMain.cDB.ExecDB_Command(sRec, conn)
            ' 異常終了チェック
            If rtnCD = False Then
                DisConnectDB(conn)
                Return False
            End If

            ' Every function file must contain "$;", because the text after it is read from
            ' sColumn(1); only one block per file is run and anything after a second "$;" is not
            ' executed.
            sColumn = Split(sColumn(1), ";")        ' サフィックス[;]で分割
            For Each wRec As String In sColumn
                ' Also skips a bare line break, such as the piece left after the last semicolon
                ' when the file ends with a newline.
                If wRec <> "" AndAlso wRec <> vbCrLf Then
                    ' SQL実行
                    rtnCD = fMain.cDB.ExecDB_Command(wRec, conn)
                    ' 異常終了チェック
                    If rtnCD = False Then
                        DisConnectDB(conn)
                        Return False
                    End If
                End If
            Next
        Next

        DisConnectDB(conn)

        ' 終了
        lblFunction.ForeColor = Color.Black     ' テキストカラー変更
        lblCheck6.Text = "✓"
        Return True

    End Function

    '------------------------------------------------------------------------
    '   　 トリガー作成処理
    '       引数:   無し
    '       戻り値: True/False   True:正常終了 False:異常終了
    '------------------------------------------------------------------------
    Private Function MakeTrigger() As Boolean
        ' Unlike MakeFunction, a trigger file may hold only plain statements; the "$;" block is
        ' handled only when it is present.
        Dim rtnCD As Boolean
        Dim sqlpaths() As String = Nothing          ' ファイルパス
        Dim conn As NpgsqlConnection

        conn = ConnectDB("postgres", "zalvero")

        ' テンプレートSQLファイル取得
        Try
            sqlpaths = Directory.GetFiles(fMain.ExecPath + "Template\SQL3.0.0\07_Trigger")
        Catch ex As Exception
            DisConnectDB(conn)
            Return False
        End Try

        ' SQLファイル
        For Each filename As String In sqlpaths
            Dim sDataLine As String                 ' 1レコードのデータ
            Dim sColumn() As String = Nothing       ' 1カラムのデータ
            Dim sRec As String = Nothing            ' 1レコードのデータ

            ' SQLファイル転送
            Dim sr As New StreamReader(filename)
            sDataLine = sr.ReadToEnd()
            sr.Close()

            ' InStr is 1-based and returns 0 when the text is absent, so any position above 0
            ' means a dollar-quoted block is in the file.
            If (InStr(sDataLine, "$;") > 0) Then    ' ㇷ゚ロック"$;"あり

                sColumn = Split(sDataLine, "$;")        ' サフィックス[$;]で分割
                sRec = sColumn(0) + "$;"

                ' SQL実行
                rtnCD = fMain.cDB.ExecDB_Command(sRec, conn)
                ' 異常終了チェック
                If rtnCD = False Then
                    DisConnectDB(conn)
                    Return False
                End If
                sColumn = Split(sColumn(1), ";")        ' サフィックス[;]で分割

            Else                                    ' "$;"なし、1行で完結

                ' Without a block the whole file is split on semicolons, as in the plain steps.
                sColumn = Split(sDataLine, ";")         ' サフィックス[;]で分割

            End If

            For Each wRec As String In sColumn
                If wRec <> "" AndAlso wRec <> vbCrLf Then
                    ' SQL実行
                    rtnCD = fMain.cDB.ExecDB_Command(wRec, conn)
                    ' 異常終了チェック
                    If rtnCD = False Then
                        DisConnectDB(conn)
                        Return False
                    End If
                End If
            Next
        Next

        DisConnectDB(conn)

        ' 終了
        lblTrigger.ForeColor = Color.Black        ' テキストカラー変更
        lblCheck7.Text = "✓"
        Return True

    End Function

    '------------------------------------------------------------------------
    '   　 ビュー作成処理
    '       引数:   無し
    '       戻り値: True/False   True:正常終了 False:異常終了
    '------------------------------------------------------------------------
    Private Function MakeView() As Boolean
        ' Same block-or-plain handling as MakeTrigger, but run under the application role rather
        ' than postgres.
        Dim rtnCD As Boolean
        Dim sqlpaths() As String = Nothing          ' ファイルパス
        Dim conn As NpgsqlConnection

        ' Views and initial data connect as the "zalvero" role. That role must already exist from
        ' MakeRole and accept the password typed on this form.
        conn = ConnectDB("zalvero", "zalvero")

        ' テンプレートSQLファイル取得
        Try
            sqlpaths = Directory.GetFiles(fMain.ExecPath + "Template\SQL3.0.0\08_View")
        Catch ex As Exception
            DisConnectDB(conn)
            Return False
        End Try

        ' SQLファイル
        For Each filename As String In sqlpaths
            Dim sDataLine As String                 ' 1レコードのデータ
            Dim sColumn() As String = Nothing       ' 1カラムのデータ
            Dim sRec As String = Nothing            ' 1レコードのデータ

            ' SQLファイル転送
            Dim sr As New StreamReader(filename)
            sDataLine = sr.ReadToEnd()
            sr.Close()

            ' When present, the text up to and including the first "$;" runs as one statement
            ' before the rest.
            If (InStr(sDataLine, "$;") > 0) Then    ' ㇷ゚ロック"$;"あり

                sColumn = Split(sDataLine, "$;")        ' サフィックス[$;]で分割
                sRec = sColumn(0) + "$;"

                ' SQL実行
                rtnCD = fMain.cDB.ExecDB_Command(sRec, conn)
                ' 異常終了チェック
                If rtnCD = False Then
                    DisConnectDB(conn)
                    Return False
                End If

            Else                                    ' "$;"なし、1行で完結

                sColumn = Split(sDataLine, ";")         ' サフィックス[;]で分割

            End If

            ' After a "$;" block only the rest of the file is split and run; without one, the
            ' pieces above are run as they are.
            If (InStr(sDataLine, "$;") > 0) Then
                sColumn = Split(sColumn(1), ";")        ' サフィックス[;]で分割
            End If
            ' The same empty and bare line break skip as in MakeFunction applies to both kinds of
            ' file.
            For Each wRec As String In sColumn
                If wRec <> "" AndAlso wRec <> vbCrLf Then
                    ' SQL実行
                    rtnCD = fMain.cDB.ExecDB_Command(wRec, conn)
                    ' 異常終了チェック
                    If rtnCD = False Then
                        DisConnectDB(conn)
                        Return False
                    End If
                End If
            Next
        Next

        DisConnectDB(conn)

        ' 終了
        lblView.ForeColor = Color.Black        ' テキストカラー変更
        lblCheck8.Text = "✓"
        Return True

    End Function

    '------------------------------------------------------------------------
    '   　 初期データ投入処理
    '       引数:   無し
    '       戻り値: True/False   True:正常終了 False:異常終了
    '------------------------------------------------------------------------
    Private Function InitialDataEntry() As Boolean
        ' Runs under the "zalvero" role like MakeView, so the data is written through that role's
        ' rights.
        Dim rtnCD As Boolean
        Dim sqlpaths() As String = Nothing          ' ファイルパス
        Dim conn As NpgsqlConnection

        conn = ConnectDB("zalvero", "zalvero")

        ' テンプレートSQLファイル取得
        Try
            sqlpaths = Directory.GetFiles(fMain.ExecPath + "Template\SQL3.0.0\09_initial_data")
        Catch ex As Exception
            DisConnectDB(conn)
            Return False
        End Try

        ' SQLファイル
        For Each filename As String In sqlpaths
            Dim sDataLine As String                 ' 1レコードのデータ
            Dim sColumn() As String                 ' 1カラムのデータ

            ' SQLファイル転送
            Dim sr As New StreamReader(filename)
            sDataLine = sr.ReadToEnd()
            sr.Close()
            ' Split on every semicolon, so a value in the data files must not contain ";" or its
            ' statement would be cut in two.
            sColumn = Split(sDataLine, ";")         ' サフィックス[;]で分割
            For Each wRec As String In sColumn
                If wRec <> "" Then
                    ' SQL実行
                    rtnCD = fMain.cDB.ExecDB_Command(wRec, conn)
                    ' 異常終了チェック
                    If rtnCD = False Then
                        DisConnectDB(conn)
                        Return False
                    End If
                End If
            Next
        Next

        DisConnectDB(conn)

        ' 終了
        lblInitialDataEntry.ForeColor = Color.Black        ' テキストカラー変更
        ' The last check mark; after this the caller writes the settings and license files.
        lblCheck9.Text = "✓"
        Return True

    End Function

End Class
