Imports System.Reflection
Imports Npgsql

''' <summary>
''' ClassDataBase against the real PostgreSQL server: first-start creation, versions, licence,
''' settings tables, notices, activity paging and maintenance.
''' </summary>
Public Class DataBaseTests
    ''' <summary>
    ''' Every test in this class shares the one FrmMain from TestHost.Main, so cDB, cLicense and the
    ''' settings objects keep their state between tests. Tests that need a known start call
    ''' TestHost.ResetDatabase first.
    ''' </summary>
    Private ReadOnly f As FrmMain = TestHost.Main()

    ''' <summary>
    ''' Reads a form member by name through reflection, public or not, so the tests can reach the
    ''' setup form's boxes and buttons. The result is Object, so callers use late binding (.Text,
    ''' .Checked). An unknown name leaves GetProperty with Nothing, and GetValue then throws.
    ''' </summary>
    Private Shared Function Control(frm As Form, Name As String) As Object
        Return frm.GetType().GetProperty(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(frm)
    End Function

    ' FrmDatabaseCreate's own steps run the shipped templates, then MakeIni writes the
    ' settings and the trial licence; the next start passes the version check.
    <Fact>
    Public Sub FirstStartCreatesDatabaseAndTrialLicence()
        ' FORCE ends sessions still connected to the database, so pooled connections from earlier
        ' tests cannot block the drop.
        TestHost.Exec("postgres", "DROP DATABASE IF EXISTS zalvero WITH (FORCE)")
        TestHost.Exec("postgres", "DROP ROLE IF EXISTS zalvero")
        ' Pooled connections still point at the dropped database and role; clearing the pools
        ' makes the next opens start new connections.
        NpgsqlConnection.ClearAllPools()
        ' a trigger file of one plain statement, a view file of one dollar-quoted block only
        Dim Probes = {"07_Trigger", "08_View"}.Select(Function(d) Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Template", "SQL3.0.0", d, "probe.sql")).ToArray()
        ' The probe goes into a template folder the setup steps read, so MakeTrigger must run a
        ' file it was not shipped with; suppress_redundant_updates_trigger is a PostgreSQL
        ' built-in.
        IO.File.WriteAllText(Probes(0), "CREATE TRIGGER folder_probe BEFORE UPDATE ON zalvero.folder FOR EACH ROW EXECUTE FUNCTION suppress_redundant_updates_trigger();" & vbCrLf)
        ' The semicolons inside the $$ pair belong to one statement, so the view is only created
        ' if the whole block reaches the server in one piece.
        IO.File.WriteAllText(Probes(1), "DO $$ BEGIN CREATE VIEW zalvero.probe AS SELECT 1 AS x; END $$;" & vbCrLf)
        Try
            ' The Finally removes both probes even when a step throws, so later template runs
            ' create no extra objects.
            RunSetupSteps()
        Finally
            For Each p In Probes : IO.File.Delete(p) : Next
        End Try
        ' Exactly one matching trigger and one matching view show each probe file ran once.
        Assert.Equal(1L, CLng(Scalar("SELECT count(*) FROM pg_trigger WHERE tgname = 'folder_probe'")))
        Assert.Equal(1L, CLng(Scalar("SELECT count(*) FROM pg_views WHERE viewname = 'probe'")))

        Assert.Equal(1L, CLng(Scalar("SELECT count(*) FROM zalvero.license")))
        ' The stored licence code differs from the plain Trial value, while Load below reads Trial
        ' back, so the column holds an encoded form.
        Assert.NotEqual(CType(CEnum.License.Trial, String), Scalar("SELECT license_cd FROM zalvero.license").ToString)

        ' A new ClassDataBase on the same form reads the versions as the next start would.
        Dim cDB As New ClassDataBase(f)
        Assert.True(cDB.GetVersion >= 12.0F)
        Assert.Equal(1.0F, cDB.GetZALVEROVersion)
        ' Clearing UserInfo makes Load fill it from the database row rather than keep values left
        ' in memory.
        f.cLicense.UserInfo = Nothing
        f.cLicense.Load()
        Assert.Equal(CType(CEnum.License.Trial, String), f.cLicense.UserInfo.LicenseCD)
        Assert.Equal("0", f.cLicense.UserInfo.Error_count)
    End Sub

    ''' <summary>
    ''' Runs FrmDatabaseCreate's checks, then its creation steps in dependency order: the role and
    ''' database before the schema, tables before their triggers and views, and data before MakeIni.
    ''' </summary>
    Private Sub RunSetupSteps()
        ' The form is never shown; its controls are only written and read, and Using disposes it.
        Using frm As New FrmDatabaseCreate(f)
            ' このコンピュータ: an empty port box is marked, the empty keep-alive box is not read
            Dim Check = Function(Name As String) CBool(GetType(FrmDatabaseCreate).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing))
            Control(frm, "txtPassword").Text = TestHost.Password
            Control(frm, "txtPortNumber").Text = ""
            ' With the port box empty, DataCheck fails and leaves an ErrorProvider message on that
            ' box.
            Assert.False(Check("DataCheck"))
            Assert.Equal("未入力", CType(Control(frm, "ErrorProvider"), ErrorProvider).GetError(CType(Control(frm, "txtPortNumber"), Control)))
            Control(frm, "txtPortNumber").Text = TestHost.Port.ToString
            Control(frm, "txtKeepAliveTime").Text = ""
            ' Keep-alive is empty here, yet DataCheck passes, so that box is not checked in this
            ' mode; DBConnectTest then connects with the test password.
            Assert.True(Check("DataCheck") AndAlso Check("DBConnectTest"))
            ' The other-computer mode makes the server name part of the input.
            Control(frm, "radOtherComputer").Checked = True
            Control(frm, "txtServerName").Text = "127.0.0.1"
            Control(frm, "txtPortNumber").Text = TestHost.Port.ToString
            Control(frm, "txtPassword").Text = "wrong"
            Control(frm, "txtKeepAliveTime").Text = "0"
            ' A wrong password makes ConnectTest return False rather than throw.
            Assert.False(f.cDB.ConnectTest("127.0.0.1", TestHost.Port, "wrong", 0, frm))
            Control(frm, "txtPassword").Text = TestHost.Password
            Assert.True(f.cDB.ConnectTest("127.0.0.1", TestHost.Port, TestHost.Password, 0, frm))
            Assert.True(frm.PostgresVer >= 12.0)
            For Each stepName In {"MakeRole", "MakeDatabase", "MakeSchema", "MakeSequence", "MakeTable", "MakeFunction", "MakeTrigger", "MakeView", "InitialDataEntry", "MakeIni"}
                ' The steps are private. Invoke returns Nothing for a Sub and a Boolean for a
                ' Function, so the assertion below accepts both shapes and uses the step name as
                ' its message.
                Dim r = GetType(FrmDatabaseCreate).GetMethod(stepName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
                Assert.True(r Is Nothing OrElse CBool(r), stepName)
            Next
        End Using
    End Sub

    ' A missing schema version reads as 0 and VersionUpMother brings it to 1.0
    <Fact>
    Public Sub VersionUpRestoresMissingVersion()
        TestHost.ResetDatabase()
        ' Without the version table, GetZALVEROVersion has no row to read and returns 0.
        TestHost.Exec("zalvero", "DROP TABLE zalvero.db_version")
        Assert.Equal(0.0F, f.cDB.GetZALVEROVersion)
        ' Called with the target 1.0 and the 0.0 just read.
        Assert.True(f.cDB.VersionUpMother(1.0F, 0.0F))
        Assert.Equal(1.0F, f.cDB.GetZALVEROVersion)
    End Sub

    ' 更新 (First = False) は id 1 の1行を書き換え、暗号化されたまま読み戻せる
    <Fact>
    Public Sub LicenceUpdateKeepsOneEncryptedRow()
        TestHost.ResetDatabase()
        ' The shared cLicense is changed in place, so these values remain on the form for later
        ' tests.
        With f.cLicense
            .UserInfo.UserNo = "0004200007" : .UserInfo.LicenseCD = "1" : .UserInfo.MACAddr = "AA,BB"
            .UserInfo.Token = "T1" : .UserInfo.Error_count = "0"
            ' Save(True) writes the first row.
            Assert.True(.Save(True))
            .UserInfo.Error_count = "2"
            .UserInfo.Token = "T2"
            ' Save(False) rewrites that same row; the count below stays 1.
            Assert.True(.Save(False))
            .UserInfo = Nothing
            .Load()
            Assert.Equal("0004200007", .UserInfo.UserNo)
            Assert.Equal("AA,BB", .UserInfo.MACAddr)
            Assert.Equal("T2", .UserInfo.Token)
            Assert.Equal("2", .UserInfo.Error_count)
        End With
        Assert.Equal(1L, CLng(Scalar("SELECT count(*) FROM zalvero.license")))
        ' The raw token column is not "T2", while Load returned "T2", so Save encrypts the token
        ' and Load decrypts it.
        Assert.NotEqual("T2", Scalar("SELECT token FROM zalvero.license").ToString)
    End Sub

    ' Settings saved and read back (slideshow saved before any load, with ID 0)
    <Fact>
    Public Sub SettingsRoundTrip()
        TestHost.ResetDatabase()
        ' The saved ID is 0, but the reloaded ID reads 1, so the stored row gets its own ID.
        f.cSysConfig.ID = 0
        ' 5000000000 is above the UInteger maximum of 4294967295, so MaxMemory must keep 64 bits
        ' through save and load.
        f.cSysConfig.MaxMemory = 5000000000UL : f.cSysConfig.Read_Parallel = 6 : f.cSysConfig.Read_Buffer = 120
        f.cSysConfig.Write_Buffer = 400 : f.cSysConfig.MatchReadParallel = 3 : f.cSysConfig.Silent = True
        f.cSysConfig.Save()
        f.cSSConfig.ID = 0
        ' The assertions below map the arguments in order: 2 and 7 are the single method and
        ' interval; True and False the single multi-monitor and different-image flags; 1 and 9 the
        ' all-images method and interval; False and True the all-images flags; True follow-next;
        ' 12345 LastID.
        f.cSSConfig._Set(2, 7, True, False, 1, 9, False, True, True, 12345)
        f.cSSConfig.Save()
        ' Loading first fills the slots not set here, so Save writes stored values for them.
        f.cMoveFolder.Load()
        f.cMoveFolder._Set(0, True, "100,80,2048")
        f.cMoveFolder._Set(3, True, "D:\notread\")
        f.cMoveFolder._Set(6, True, "viewer|C:\v.exe")
        f.cMoveFolder.Save()
        ' Both lists are cleared so only the records added below are saved.
        f.cFMExc.Candidates.Clear() : f.cFMExc.Exclusion.Clear()
        For Each e In {"zip", "txt", "ini"}
            f.cFMExc.Candidates.Add(New ClassFileMoveExclusion.CandidatesRecord With {.Extension = e, .Description = e & "file"})
        Next
        ' A Nothing description checks that a null column comes back as Nothing.
        f.cFMExc.Exclusion.Add(New ClassFileMoveExclusion.CandidatesRecord With {.Extension = "db", .Description = Nothing})
        f.cFMExc.Exclusion.Add(New ClassFileMoveExclusion.CandidatesRecord With {.Extension = "bak", .Description = "b"})
        f.cFMExc.Save()
        ' A second Save must not duplicate rows: the reload still has three candidates and two
        ' exclusions, in order.
        f.cFMExc.Save()

        ' New instances drop every in-memory value, so the assertions below read only what the
        ' database holds.
        f.cSysConfig = New ClassSystemConfig(f) : f.cSysConfig.Load()
        f.cSSConfig = New ClassSlidShowConfig(f) : f.cSSConfig.Load()
        f.cMoveFolder = New ClassMoveFolder(f) : f.cMoveFolder.Load()
        f.cFMExc = New ClassFileMoveExclusion(f) : f.cFMExc.Load()

        With f.cSysConfig
            Assert.Equal({1UL, 5000000000UL, 6UL, 120UL, 400UL, 3UL}, {CULng(.ID), .MaxMemory, CULng(.Read_Parallel), CULng(.Read_Buffer), CULng(.Write_Buffer), CULng(.MatchReadParallel)})
            Assert.True(.Silent)
        End With
        With f.cSSConfig
            Assert.Equal({1L, 2L, 7L, 1L, 9L, 12345L}, {CLng(.ID), CLng(.SingleDisplayMethod), CLng(.SingleDisplayInterval), CLng(.AllDisplayMethod), CLng(.AllDisplayInterval), .LastID})
            Assert.Equal({True, False, False, True, True}, {.SingleMultiMonitor, .SingleDifferentImage, .AllMultiMonitor, .AllDifferentImage, .FollowedNextImage})
        End With
        Assert.Equal(1L, CLng(Scalar("SELECT count(*) FROM zalvero.slidshow_config")))
        Assert.Equal("100,80,2048", f.cMoveFolder.MoveFolderName(0))
        ' Slots 1 and 2 were not set after the reset and read False; slot 3 was set.
        Assert.Equal({False, False, True}, {f.cMoveFolder.InUse(1), f.cMoveFolder.InUse(2), f.cMoveFolder.InUse(3)})
        Assert.Equal("D:\notread\", f.cMoveFolder.MoveFolderName(3))
        Assert.Equal("viewer|C:\v.exe", f.cMoveFolder.ExternalProgramPath)
        Assert.Equal({"zip", "txt", "ini"}, f.cFMExc.Candidates.Select(Function(c) c.Extension).ToArray)
        Assert.Equal({"db", "bak"}, f.cFMExc.Exclusion.Select(Function(c) c.Extension).ToArray)
        Assert.Null(f.cFMExc.Exclusion(0).Description)
    End Sub

    ' Notices stored once, unread counted, a deleted one is hidden but keeps the last number
    <Fact>
    Public Sub NoticesCountUnreadAndKeepLastNumber()
        TestHost.ResetDatabase()
        ' With no notices stored, the last number reads 0.
        Assert.Equal(0, f.cDB.GetLastNotify)
        f.cWeb.NewsList = New List(Of ClassWeb.News_Record) From {
            New ClassWeb.News_Record With {.ID = 5, .NotifyDate = #2024/01/02 10:00:00#, .URL = "u5", .Message = "m5"},
            New ClassWeb.News_Record With {.ID = 7, .NotifyDate = #2024/02/03 11:00:00#, .URL = "u7", .Message = "m7"}}
        ' NotifySave stores NewsList and returns how many records it saved.
        Assert.Equal(2, f.cDB.NotifySave)
        Assert.True(f.cDB.DeleteNotifyByID(7))
        ' This save returns 1 where the first returned 2; the reads below show notice 7 stays
        ' hidden.
        Assert.Equal(1, f.cDB.NotifySave)        ' 同じお知らせを再取得しても既読は戻らない
        ' The hidden row still counts toward the highest notice number.
        Assert.Equal(7, f.cDB.GetLastNotify)
        ' GetCount counts only notices still shown.
        Assert.Equal(1L, f.cWeb.GetCount)
        f.cWeb.GetData()
        Assert.Equal("m5", f.cWeb.NewsList.Single.Message)
        Assert.Equal(#2024/01/02 10:00:00#, f.cWeb.NewsList(0).NotifyDate)
    End Sub

    ' Page 1 = running session + 41 stored rows, later pages 42 rows, newest first
    <Fact>
    Public Sub ActivityPaging()
        TestHost.ResetDatabase()
        Dim t0 As Date = #2024/03/01 09:00:00#
        ' With these totals, the stored AddDeleteCount reads 3 below, matching 13 minus 10.
        f.TotalVolumeAtSatrt = 10
        f.TotalFiles = 13
        ' The loop saves 83 one-minute sessions, each starting a minute after the last.
        For i As Integer = 0 To 82
            f.Act.StartTime = t0.AddMinutes(i)
            f.Act.FinishTime = t0.AddMinutes(i + 1)
            Assert.True(f.cDB.SaveAct)
        Next
        ' At 42 rows a page, 83 stored rows plus the running session make 84, which fills exactly
        ' 2 pages.
        Assert.Equal(2, f.cDB.GetActivityPage(42))        ' 83 + 1 行
        f.Act.StartTime = t0.AddMinutes(83) : f.Act.FinishTime = t0.AddMinutes(84)
        f.cDB.SaveAct()
        ' Now 84 + 1 = 85 rows, so a third page holds one row.
        Assert.Equal(3, f.cDB.GetActivityPage(42))        ' 84 + 1 行
        Dim rows As New List(Of FrmMain.ActivityRec)
        ' Page 1 asks for 41 rows, leaving one place for the running session at the top.
        f.cDB.GetActivityPageData(rows, 1, 41)
        ' The same list is reused across calls, and the counts show each call replaces its
        ' contents.
        Assert.Equal(41, rows.Count)
        Assert.Equal(t0.AddMinutes(83), rows(0).StartTime)
        ' One minute is 60000 milliseconds.
        Assert.Equal(60000, rows(0).OperationTime)
        Assert.Equal(3, rows(0).AddDeleteCount)
        f.cDB.GetActivityPageData(rows, 2, 42)
        Assert.Equal(42, rows.Count)
        ' Page 2 skips page 1's 41 stored rows, so it starts at minute 83 − 41 = 42.
        Assert.Equal(t0.AddMinutes(83 - 41), rows(0).StartTime)
        f.cDB.GetActivityPageData(rows, 3, 42)
        ' The only row left after 41 + 42 is the session at minute 0.
        Assert.Equal(t0, rows.Single.StartTime)
    End Sub

    ' Every maintenance statement runs on every table; re-initialisation keeps settings
    <Fact>
    Public Sub MaintenanceAndReInitial()
        TestHost.ResetDatabase()
        ' One folder, two images in it, and one unmatch row pairing the lowest and highest image
        ' IDs give the tables data and make GetUnMatchVolume read 1.
        TestHost.Exec("zalvero", "INSERT INTO zalvero.folder (folder_name) VALUES ('D:\A');" &
            "INSERT INTO zalvero.image (folder_number, file_name, file_size, width, height, create_date, update_date) SELECT folder_number, n, 1, 1, 1, now(), now() FROM zalvero.folder, (VALUES ('a.jpg'), ('b.jpg')) v(n);" &
            "INSERT INTO zalvero.unmatch SELECT min(id), 1, max(id), 1 FROM zalvero.image")
        Dim tables = f.cDB.MaintenanceAllTraget
        Assert.Contains("zalvero.image", tables)
        ' The list has as many entries as pg_tables shows for the schema, so the loop covers every
        ' table.
        Assert.Equal(CLng(Scalar("SELECT count(*) FROM pg_tables WHERE schemaname = 'zalvero'")), CLng(tables.Count))
        For Each t In tables
            ' Each table goes through both Vacuum forms, ReIndex and Analyze; the table name is
            ' the failure message.
            Assert.True(f.cDB.Vacuum(False, t), t)
            Assert.True(f.cDB.Vacuum(True, t), t)
            Assert.True(f.cDB.ReIndex(t), t)
            Assert.True(f.cDB.Analyze(t), t)
        Next
        ' An unknown table makes Analyze return False rather than throw.
        Assert.False(f.cDB.Analyze("zalvero.nothing"))
        Assert.True(f.cDB.GetDiskUsage > 0)
        Assert.Equal(1L, f.cDB.GetUnMatchVolume)
        ' ReInitial empties the image, folder and unmatch data, as the counts below show.
        Assert.True(f.cDB.ReInitial)
        Assert.Equal(0L, f.cDB.GetUnMatchVolume)
        Assert.Equal(0L, CLng(Scalar("SELECT count(*) FROM zalvero.image")) + CLng(Scalar("SELECT count(*) FROM zalvero.folder")))
        ' The move-folder table still holds its seven rows.
        Assert.Equal(7L, CLng(Scalar("SELECT count(*) FROM zalvero.move_folder")))
        ' With no folders or images left, isUseDatabae reads False.
        Assert.False(f.cDB.isUseDatabae)
    End Sub
End Class
