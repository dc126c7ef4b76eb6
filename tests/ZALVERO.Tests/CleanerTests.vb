Public Class CleanerTests

    ''' <summary>
    ''' The clean-up started with the program removes the record whose file is gone, keeps the
    ''' one whose file exists, and takes the removed record off the total in the status bar.
    ''' </summary>
    <Fact>
    Public Sub RemovesTheRecordWhoseFileIsGoneAndKeepsTheOther()
        Dim f As FrmMain = TestHost.Main()
        TestHost.ResetDatabase()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "zalvero-cleaner")
        Directory.CreateDirectory(dir)
        File.WriteAllBytes(Path.Combine(dir, "keep.jpg"), {1, 2, 3})
        If File.Exists(Path.Combine(dir, "gone.jpg")) Then File.Delete(Path.Combine(dir, "gone.jpg"))
        TestHost.Exec("zalvero", "INSERT INTO zalvero.folder (folder_number, folder_name) VALUES (1, '" & dir & "');" &
                      "INSERT INTO zalvero.image (id, folder_number, file_name, file_size, width, height, create_date, update_date) VALUES " &
                      "(1, 1, 'keep.jpg', 3, 1, 1, now(), now()), (2, 1, 'gone.jpg', 3, 1, 1, now(), now())")
        Dim h As IntPtr = f.Handle
        f.LicenseVolume = 1000
        f.TotalFiles = 2

        f.StartBackgroudCleaner()
        Dim until As Date = Now.AddSeconds(30)
        Do While f.cBackCleaner.isRun AndAlso Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        Loop

        Assert.False(f.cBackCleaner.isRun)
        Assert.Equal(Path.Combine(dir, "keep.jpg"), f.cDB.GetImageFullPathByID(1, 255))
        Assert.Null(f.cDB.GetImageFullPathByID(2, 255))
        Assert.Equal(1L, f.TotalFiles)
        Assert.True(f.DatabaseMaintenanceAtEnd)
    End Sub

    ''' <summary>
    ''' Cancel (set at exit and by the maintenance window) stops the clean-up before it deletes
    ''' anything more, and isRun falls so that FormClosing's wait ends.
    ''' </summary>
    <Fact>
    Public Sub CancelStopsTheCleanUpPromptly()
        Dim f As FrmMain = TestHost.Main()
        TestHost.ResetDatabase()
        TestHost.Exec("zalvero", "INSERT INTO zalvero.folder (folder_number, folder_name) VALUES (1, '" & Path.Combine(Path.GetTempPath(), "zalvero-none") & "');" &
                      "INSERT INTO zalvero.image (folder_number, file_name, file_size, width, height, create_date, update_date) " &
                      "SELECT 1, 'x' || g || '.jpg', 1, 1, 1, now(), now() FROM generate_series(1, 20000) g")
        Dim h As IntPtr = f.Handle
        f.LicenseVolume = 100000
        f.TotalFiles = 20000

        f.StartBackgroudCleaner()
        f.cBackCleaner.Cancel = True
        Dim until As Date = Now.AddSeconds(5)
        Do While f.cBackCleaner.isRun AndAlso Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        Loop

        Assert.False(f.cBackCleaner.isRun)
        Assert.Equal(20000L, f.cDB.GetImageFileVolume())
    End Sub
End Class
