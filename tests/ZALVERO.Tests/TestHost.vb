Imports System.Drawing.Imaging
Imports System.Reflection
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared test fixture: one FrmMain built as the program builds it (not shown), pointed at the
''' PostgreSQL server on 127.0.0.1 (port ZALVERO_PGPORT or 5432, postgres password zalvero-pg),
''' and a fresh zalvero database made from the program's own templates.
''' </summary>
Public Module TestHost
    Public ReadOnly Port As Integer = CInt(If(Environment.GetEnvironmentVariable("ZALVERO_PGPORT"), "5432"))
    Public Const Password As String = "zalvero-pg"
    Private _Main As FrmMain

    Public Function Main() As FrmMain
        If _Main Is Nothing Then
            _Main = New FrmMain
            ' Under the test host Application.StartupPath is the SDK's folder: the program's folder
            ' (templates, log, Temp, Cache, settings) is this output folder instead.
            GetType(FrmMain).GetField("_ExecPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(_Main, AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c) & "\")
            _Main.cCommon = New ClassCommon(_Main)
            _Main.cFileOpe = New ClassFileOperation(_Main)
            For Each d In {"06_function", "07_Trigger", "08_View"}
                Directory.CreateDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Template", "SQL3.0.0", d))
            Next
            _Main.cSetting.DatabaseServerName = "127.0.0.1"
            _Main.cSetting.DatabaseListenPort = Port
            _Main.cSetting.PostgresPassword = Password
        End If
        Return _Main
    End Function

    ''' <summary>
    ''' Drops the zalvero database and role, then runs every template folder in order, each file
    ''' as one command, as postgres on the database that FrmDatabaseCreate uses for that step.
    ''' </summary>
    Public Sub ResetDatabase()
        Dim f As FrmMain = Main()
        ' The folder watcher that an earlier test's import left on goes off with its replay timer,
        ' so this test's file changes start no import of that folder.
        If GetType(FrmMain).GetField("FSWatcher", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f) IsNot Nothing Then f.FileSystemWatcher_Stop()
        Exec("postgres", "DROP DATABASE IF EXISTS zalvero WITH (FORCE)")
        Exec("postgres", "DROP ROLE IF EXISTS zalvero")
        ' 削除されたデータベースへのプール済み接続を使わせない
        NpgsqlConnection.ClearAllPools()
        Dim root As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Template", "SQL3.0.0")
        For Each dir As String In Directory.GetDirectories(root).OrderBy(Function(d) d)
            Dim db As String = If(Path.GetFileName(dir) < "03", "postgres", "zalvero")
            For Each file As String In Directory.GetFiles(dir)
                Exec(db, IO.File.ReadAllText(file))
            Next
        Next
    End Sub

    Public Sub Exec(DBName As String, SQL As String)
        Using conn As New NpgsqlConnection($"Host=127.0.0.1;Port={Port};Username=postgres;Password={Password};Database={DBName};Pooling=false")
            conn.Open()
            Using cmd As New NpgsqlCommand(SQL, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>The first value of a query on the zalvero database.</summary>
    Public Function Scalar(SQL As String) As Object
        Using conn As New NpgsqlConnection($"Host=127.0.0.1;Port={Port};Username=postgres;Password={Password};Database=zalvero;Pooling=false")
            conn.Open()
            Using cmd As New NpgsqlCommand(SQL, conn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>Pumps the form's messages (the program's tasks Invoke it) until Done, at most a minute.</summary>
    Public Sub WaitFor(Done As Func(Of Boolean))
        Dim sw = Stopwatch.StartNew()
        Do Until Done() OrElse sw.ElapsedMilliseconds > 60000
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Assert.True(Done())
    End Sub

    ''' <summary>A JPEG of coloured 16-pixel squares drawn from Seed, Width wide (4:3).</summary>
    Public Sub MakeImage(FilePath As String, Seed As Integer, Optional Width As Integer = 320)
        Dim r As New Random(Seed)
        Using bm As New Bitmap(320, 240), g As Graphics = Graphics.FromImage(bm)
            For y = 0 To 239 Step 16
                For x = 0 To 319 Step 16
                    Using b As New SolidBrush(Color.FromArgb(r.Next(256), r.Next(256), r.Next(256)))
                        g.FillRectangle(b, x, y, 16, 16)
                    End Using
                Next
            Next
            Using s As New Bitmap(bm, Width, Width * 3 \ 4)
                s.Save(FilePath, ImageFormat.Jpeg)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' TView_AfterSelect: the tree's path of Folder, its folder number, a new ClassDiscover, Start;
    ''' waits (pumping messages) until the import has ended.
    ''' </summary>
    Public Sub OpenFolder(Folder As String, Optional SingleFolder As Boolean = True)
        Dim f As FrmMain = Main()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        f.CurrentPath = f.cCommon.GetPathWithTreeView(Folder.Replace("/", "\"))
        f.CurrentPathNumber = f.GetFolderNumber(f.cCommon.PathDeForming(f.CurrentPath))
        f.DiscoverAfterDisposal = 1                             ' Multi: no statistics box
        f.cDiscover = New ClassDiscover(f) With {.SingleFolderFlag = SingleFolder}
        f.cDiscover.Start(f.CurrentPath)
        WaitFor(Function() Not f.cDiscover.isRun)
    End Sub

    ''' <summary>
    ''' Answers every message box with Answer and closes FrmCompare once its comparison has ended, while
    ''' the test thread is inside ShowDialog; records "caption:text" of the boxes and the title of FrmCompare.
    ''' </summary>
    Public Class Answerer
        Implements IDisposable
        Public ReadOnly Seen As New List(Of String)
        Private ReadOnly T As New Windows.Forms.Timer With {.Interval = 200}
        Public Sub New(Answer As DialogResult)
            AddHandler T.Tick, Sub()
                                   For Each fm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If fm.GetType().Name = "MessageBoxForm" Then
                                           Seen.Add(fm.Text & ":" & CStr(fm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fm)))
                                           fm.DialogResult = Answer
                                       ElseIf TypeOf fm Is FrmCompare AndAlso fm.Controls.Find("lblMessage", True)(0).Text <> "" AndAlso Not TestHost.Main().cImageCompare.IsRun Then
                                           Seen.Add(fm.Text)
                                           fm.Close()
                                       End If
                                   Next
                               End Sub
            T.Start()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            T.Dispose()
        End Sub
    End Class
End Module
