Imports System.Reflection
Imports Npgsql

''' <summary>
''' The image import through the program's own ClassDiscover, started as TView_AfterSelect starts
''' it with the folder in the tree's form ("\a\b\" on Linux, where the file system answers with
''' "/"), on a fresh database, with generated images. The form's messages are pumped while
''' waiting, since the import tasks Invoke the form.
''' </summary>
Public Class ImportTests
    Private ReadOnly f As FrmMain = TestHost.Main()
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "zalvero-import")
    Private ReadOnly Pics As String = Path.Combine(Root, "pics")
    Private ReadOnly Moved As String = Path.Combine(Root, "moved")

    Public Sub New()
        TestHost.ResetDatabase()
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
        Directory.CreateDirectory(Pics)
        ' as FrmMain_Load after the first start: settings from the database, the move folders
        ' (non-images moved), a trial licence, the thumbnail boxes and the folder watcher
        f.cSysConfig.Load()
        f.cMoveFolder.Load()
        f.cFMExc.Load()
        f.cMoveFolder._Set(0, True, "640,480,0")
        For k = 1 To 5
            f.cMoveFolder._Set(k, k = 1, Moved)
        Next
        f.LicenseVolume = 20000
        Assert.NotEqual(IntPtr.Zero, f.Handle)                  ' the window exists (the tasks Invoke it)
        f.cThbnail.Initialize()
        Dim w = GetType(FrmMain).GetField("FSWatcher", BindingFlags.Instance Or BindingFlags.NonPublic)
        If w.GetValue(f) Is Nothing Then GetType(FrmMain).GetMethod("FileSystemWatcher_Init", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)
        f.cThbnail.ThumbnailList.Clear()
    End Sub

    Private Function Names() As String()
        Dim l As New List(Of String)
        Using conn As New NpgsqlConnection($"Host=127.0.0.1;Port={TestHost.Port};Username=postgres;Password={TestHost.Password};Database=zalvero;Pooling=false")
            conn.Open()
            Using cmd As New NpgsqlCommand("SELECT file_name FROM zalvero.image ORDER BY file_name", conn), r = cmd.ExecuteReader()
                While r.Read()
                    l.Add(r.GetString(0))
                End While
            End Using
        End Using
        Return l.ToArray()
    End Function

    <Fact>
    Public Sub OpeningAFolderFromTheTreeImportsItsImagesOnceAndMovesTheRest()
        For i = 1 To 3
            MakeImage(Path.Combine(Pics, "p" & i & ".jpg"), i)
        Next
        File.Copy(Path.Combine(Pics, "p1.jpg"), Path.Combine(Pics, "dup.jpg"))
        File.WriteAllText(Path.Combine(Pics, "notes.txt"), "not an image")
        OpenFolder(Pics)
        Assert.Equal({"dup.jpg", "p1.jpg", "p2.jpg", "p3.jpg"}, Names())
        Assert.Equal(4L, f.cDiscover.ReadFileCount)
        Assert.Equal({"dup.jpg", "p1.jpg", "p2.jpg", "p3.jpg"}, f.cThbnail.ThumbnailList.Select(Function(t) t.FileName).ToArray())
        Assert.True(f.cThbnail.ThumbnailList.All(Function(t) t.Thumbnail.Length > 0 AndAlso t.Width = 320))
        ' the non-image went to <move folder>\NotImage\<its folder>
        Assert.False(File.Exists(Path.Combine(Pics, "notes.txt")))
        Assert.Single(Directory.GetFiles(Path.Combine(Moved, "NotImage"), "notes.txt", SearchOption.AllDirectories))
        ' opened again from the tree: the files match their records, nothing is read again
        OpenFolder(Pics)
        Assert.Equal(0L, f.cDiscover.ReadFileCount)
        Assert.Equal(4, f.cThbnail.ThumbnailList.Count)
        Assert.Equal(4, Names().Length)
    End Sub

    ''' <summary>
    ''' Paths from the file system ("/" under Mono) and from the tree or settings ("\") must meet:
    ''' the move folders and the folders inside them are skipped in a recursive import (not the
    ''' folder that holds them), the watcher on the tree's path reports a new file, and a drop from
    ''' the folder shown is refused.
    ''' </summary>
    <Fact>
    Public Sub FileSystemPathsMeetTheTreesAndTheSettingsPaths()
        MakeImage(Path.Combine(Pics, "a.jpg"), 1)
        Directory.CreateDirectory(Path.Combine(Moved, "TrashBox", "pics"))
        MakeImage(Path.Combine(Moved, "TrashBox", "trash.jpg"), 2)
        MakeImage(Path.Combine(Moved, "TrashBox", "pics", "trash2.jpg"), 4)
        MakeImage(Path.Combine(Moved, "m.jpg"), 5)
        OpenFolder(Root, False)
        Assert.Equal({"a.jpg", "m.jpg"}, Names())

        OpenFolder(Pics)
        MakeImage(Path.Combine(Root, "new.jpg"), 3)
        File.Move(Path.Combine(Root, "new.jpg"), Path.Combine(Pics, "new.jpg"))
        WaitFor(Function() Names().Length = 3 AndAlso Not f.cDiscover.isRun)
        Assert.Equal({"a.jpg", "m.jpg", "new.jpg"}, Names())

        f.cThbnail.URLFlag = False
        f.cThbnail.DropFiles = {Path.Combine(Pics, "a.jpg")}
        f.cFileOpe.FileMoveWithDrop()
        Assert.Equal({"a.jpg", "new.jpg"}, Directory.GetFiles(Pics).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n).ToArray())
        f.FileSystemWatcher_Stop()
    End Sub

    ''' <summary>
    ''' A folder that cannot be listed (a link to itself: an I/O error) keeps its records, opened
    ''' alone, and a recursive import of it ends.
    ''' </summary>
    <Fact>
    Public Sub AFolderThatCannotBeListedKeepsItsRecords()
        MakeImage(Path.Combine(Pics, "a.jpg"), 1)
        OpenFolder(Pics)
        Directory.Move(Pics, Pics & ".away")
        Process.Start("ln", "-s pics " & Pics).WaitForExit()
        Try
            OpenFolder(Pics)
            Assert.Equal({"a.jpg"}, Names())
            OpenFolder(Pics, False)
        Finally
            File.Delete(Pics)
        End Try
    End Sub

    ''' <summary>A file renamed outside the program renames its own record.</summary>
    <Fact>
    Public Sub RenameOutsideUpdatesTheRenamedRecord()
        MakeImage(Path.Combine(Pics, "a.jpg"), 1)
        MakeImage(Path.Combine(Pics, "b.jpg"), 2)
        OpenFolder(Pics)
        f.FileSystemWatcher_Stop()
        File.Move(Path.Combine(Pics, "b.jpg"), Path.Combine(Pics, "c.jpg"))
        f.cFSysWatch.Watcher_Renamed(Nothing, New RenamedEventArgs(WatcherChangeTypes.Renamed, Pics, "c.jpg", "b.jpg"))
        f.cFSysWatch.InterbalDisp()
        Assert.Equal({"a.jpg", "c.jpg"}, Names())
    End Sub
End Class
