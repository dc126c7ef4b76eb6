Imports System.IO
Imports System.Drawing.Imaging
Imports System.Net.NetworkInformation
Imports System.Threading

''' <summary>
''' Helpers shared by the whole program: log, paths, image files, waits, identifiers and dialogs.
''' </summary>
Public Class ClassCommon
    Private fMain As FrmMain
    Private cLog As ClsLogWrite
    ''' <summary>
    ''' All calls into the shared log writer are serialised here, because LogWrite is also called
    ''' from background tasks such as the cleaner.
    ''' </summary>
    Private ReadOnly LogLock As New Object
    ' Sleep と DoEvents はこのスレッド(画面のスレッド)でだけメッセージを処理する
    Private ReadOnly UIThreadID As Integer

    Public Sub New(ByVal f As FrmMain)
        fMain = f
        ' The thread that constructs this object is treated as the screen thread by Sleep and
        ' DoEvents, so the instance must be created on the UI thread.
        UIThreadID = Thread.CurrentThread.ManagedThreadId
        cLog = New ClsLogWrite
        cLog.LogFilePrifix = FrmMain.MyName
        cLog.ProcessNumber = Process.GetCurrentProcess().Id
        cLog.LogLevel = CEnum.LogLvl.Detail
        cLog.LogKeepDays = 30
        ' 古いログの削除はフォルダ内の全ファイルが対象になるので、専用のフォルダにする
        Try
            ' If setting the directory throws, the exception is ignored so that construction still
            ' completes.
            cLog.LogDirectory = fMain.ExecPath & "Log"
        Catch ex As Exception
        End Try
    End Sub

#Region "ログ"
    Public Sub LogWrite(ByVal Message As String, ByVal Level As CEnum.LogLvl)
        Try
            ' Any exception from the writer is swallowed, so a logging failure never interrupts
            ' the caller.
            SyncLock LogLock
                cLog.LogWrite(Message, CInt(Level))
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "パス"
    Public ReadOnly Property ExecPath As String
        Get
            Return fMain.ExecPath
        End Get
    End Property

    Public Function DateFormat(ByVal Index As Integer) As String
        Return fMain.DateFormat(Index)
    End Function

    ''' <summary>
    ''' 末尾に \ を付ける。末尾が / のもの(Linux のルートや一時フォルダ)はそのまま("/\" は UNC と見なされる)
    ''' </summary>
    Public Function PathForming(ByVal Path As String) As String
        ' Nothing and "" are returned unchanged. Otherwise only a missing separator is added, so
        ' "C:\a" becomes "C:\a\".
        If Path Is Nothing OrElse Path = "" OrElse Path.EndsWith("\") OrElse Path.EndsWith("/") Then Return Path
        Return Path & "\"
    End Function

    Public Function PathDeForming(ByVal Path As String) As String
        ' Only one trailing "\" is removed, and a trailing "/" is left as it is: "C:\a\" becomes
        ' "C:\a", while "/" stays "/".
        If Path IsNot Nothing AndAlso Path.EndsWith("\") Then Return Path.Substring(0, Path.Length - 1)
        Return Path
    End Function

    ''' <summary>
    ''' TreeView のノードパス("PC\ラベル (X:)\a\b" や "PC\ピクチャ\a")をフォルダのパス("X:\a\b\")にする。
    ''' それ以外(既にパスのもの)は末尾に \ を付けて返す。
    ''' Mono(Linux)ではドライブが "/" なので、ドライブ直下は "/"、その下は "\a\b\" になる。
    ''' </summary>
    Public Function GetPathWithTreeView(ByVal TreePath As String) As String
        ' The bare root node is not a folder, so it is returned as the marker "PC\".
        If TreePath = "PC" Then Return "PC\"
        ' Anything not under "PC\" is treated as an existing path and only gets its trailing
        ' separator.
        If TreePath Is Nothing OrElse Not TreePath.StartsWith("PC\") Then Return PathForming(TreePath)

        ' A limit of 3 keeps everything after the second segment in one piece: "PC\Data (D:)\a\b"
        ' splits into "PC", "Data (D:)" and "a\b".
        Dim seg() As String = Split(TreePath, "\", 3)
        Dim root As String
        ' The fixed Japanese labels are the tree's names for the user's special folders; any other
        ' second segment is read as a drive node.
        Select Case seg(1)
            Case "デスクトップ"
                root = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Case "ドキュメント"
                root = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Case "ピクチャ"
                root = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
            Case "ビデオ"
                root = Environment.GetFolderPath(Environment.SpecialFolder.MyVideos)
            Case "ミュージック"
                root = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
            Case Else
                ' ラベルに "(" が含まれることがあるので、最後の "(X:)" からドライブを取る
                root = seg(1).Substring(seg(1).LastIndexOf("(") + 1).TrimEnd(")"c)
                ' A drive node with no sub-path returns directly; for example, "PC\Data (D:)"
                ' gives "D:\", and under Mono a "(/)" label gives "/".
                If seg.Length = 2 Then Return PathForming(root)
        End Select
        ' Drive and special-folder roots join the remainder with "\". For example, "D:" plus "a\b"
        ' gives "D:\a\b\". Under Mono the root "/" becomes "\", which gives "\a\b\".
        root = PathForming(root.Replace("/", "\"))
        If seg.Length = 3 Then root = PathForming(root & seg(2))
        Return root
    End Function
#End Region

#Region "画像"
    ''' <summary>
    ''' 拡張子とヘッダで画像ファイルか判定する。False の時、InvalidFile は
    ''' True=移動しない(移動除外の拡張子、開けないファイル) / False=画像以外として移動してよい
    ''' </summary>
    Public Function ValidImageFile(ByVal FullPath As String, ByRef InvalidFile As Boolean) As Boolean
        ' The extension is upper-cased with its dot (for example ".JPG"), which is the form
        ' compared with fMain.Extentions and, after trimming, with the exclusion list.
        Dim ext As String = Path.GetExtension(FullPath).ToUpper
        If fMain.Extentions.Contains(ext) Then
            ' A VB array bound of 7 gives 8 bytes. A file shorter than that leaves n smaller, and
            ' only the first n bytes are decoded.
            Dim h(7) As Byte
            Dim n As Integer
            Try
                Using fs As New FileStream(FullPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    n = fs.Read(h, 0, h.Length)
                End Using
            Catch ex As Exception
                ' A registered image extension whose file cannot be opened (for example, locked or
                ' already gone) is reported as not movable.
                InvalidFile = True
                Return False
            End Try
            Dim head As String = System.Text.Encoding.ASCII.GetString(h, 0, n)
            ' The header checks below use only the bytes actually read. A registered extension
            ' whose header matches none of them falls through to the exclusion test, just like an
            ' unregistered extension.
            If n >= 3 AndAlso h(0) = &HFF AndAlso h(1) = &HD8 AndAlso h(2) = &HFF Then Return True
            ' This signature needs all 8 bytes, so it is only tested after a full read.
            If n = 8 AndAlso h.SequenceEqual(New Byte() {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}) Then Return True
            If head.StartsWith("GIF87a") OrElse head.StartsWith("GIF89a") OrElse head.StartsWith("BM") Then Return True
            ' These are the two byte-order forms of the same header.
            If head.StartsWith("II*" & Chr(0)) OrElse head.StartsWith("MM" & Chr(0) & "*") Then Return True
        End If
        ' 画像でないファイルは、移動除外の拡張子なら移動しない
        InvalidFile = fMain.cFMExc.Exclusion.Exists(Function(c) c.Extension IsNot Nothing AndAlso
                                                        c.Extension.TrimStart("*"c, "."c).ToUpper = ext.TrimStart("."c))
        Return False
    End Function

    ''' <summary>
    ''' 160x120 に収まるように縮小した JPEG のバイト列
    ''' </summary>
    Public Function MakeThumbnail(ByVal Img As Image) As Byte()
        ' The scaled bitmap is disposed once it has been encoded, and ToArray returns a separate
        ' copy of the JPEG bytes.
        Using bm As Bitmap = ScaleImage(Img, CEnum.PictureBoxSize.LargeX, CEnum.PictureBoxSize.LargeY)
            Using ms As New MemoryStream
                bm.Save(ms, ImageFormat.Jpeg)
                Return ms.ToArray
            End Using
        End Using
    End Function

    ''' <summary>
    ''' MaxWidth x MaxHeight に収まるように縮小(拡大はしない)した、元画像と独立した 24bit の Bitmap
    ''' </summary>
    Private Function ScaleImage(ByVal Img As Image, ByVal MaxWidth As Integer, ByVal MaxHeight As Integer) As Bitmap
        Dim r As Double = 1
        ' The ratio is capped at 1, so images are never enlarged. For example, fitting 800x400
        ' into 200x200 gives r = min(1, 0.25, 0.5) = 0.25, which is 200x100. A maximum of zero or
        ' less leaves r at 1, which produces a full-size copy.
        If MaxWidth > 0 AndAlso MaxHeight > 0 Then r = Math.Min(1, Math.Min(MaxWidth / Img.Width, MaxHeight / Img.Height))
        ' Each side is rounded by CInt and kept at least 1 pixel wide, so a very thin image still
        ' produces a valid Bitmap.
        Dim bm As New Bitmap(Math.Max(1, CInt(Img.Width * r)), Math.Max(1, CInt(Img.Height * r)), PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bm)
            ' The 24-bit target has no alpha channel, so transparent areas come out white instead
            ' of black.
            g.Clear(Color.White)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(Img, 0, 0, bm.Width, bm.Height)
        End Using
        Return bm
    End Function

    Public Function CompactStoreImage(ByVal Img As Image, ByVal MaxWidth As Integer, ByVal MaxHeight As Integer) As Image
        ' A missing image yields Nothing instead of an exception.
        If Img Is Nothing Then Return Nothing
        Return ScaleImage(Img, MaxWidth, MaxHeight)
    End Function

    ''' <summary>
    ''' ファイルを JPEG に変換した画像を返す(ファイルは書き換えない)
    ''' </summary>
    Public Function ConvertJPG(ByVal FilePath As String) As Bitmap
        ' The file stream stays open for as long as src is used, because Image.FromStream reads
        ' from its stream. The flattened copy is JPEG-encoded into ms and decoded again. It is
        ' then copied once more through ScaleImage, so the returned bitmap does not depend on ms
        ' or fs, which are both closed on return.
        Using fs As New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.Read),
              src As Image = Image.FromStream(fs),
              flat As Bitmap = ScaleImage(src, 0, 0),
              ms As New MemoryStream
            flat.Save(ms, ImageFormat.Jpeg)
            ms.Position = 0
            Using jpg As Image = Image.FromStream(ms)
                ' Passing 0 for both limits copies the image at full size.
                Return ScaleImage(jpg, 0, 0)
            End Using
        End Using
    End Function

    Public Sub ForceGC()
        ' The second Collect reclaims objects that became free only when their finalizers ran.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        GC.Collect()
    End Sub

    Public Function GetControlImage(ByVal Target As Control) As Image
        ' Both sides are at least 1 pixel, because a Bitmap with a zero side throws.
        Dim bm As New Bitmap(Math.Max(1, Target.Width), Math.Max(1, Target.Height))
        Target.DrawToBitmap(bm, New Rectangle(0, 0, bm.Width, bm.Height))
        Return bm
    End Function

    ''' <summary>
    ''' Opens a URL or file with the desktop's program, as Process.Start(Target) does on Windows.
    ''' Mono's shell execute never hands it to xdg-open here, so on Unix xdg-open is started directly.
    ''' </summary>
    Public Sub ShellOpen(ByVal Target As String)
        ' Mono on Linux reports PlatformID.Unix, so this branch is the one taken there.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", Target)
        Else
            Process.Start(Target)
        End If
    End Sub

    Public Sub InitImage()
    End Sub
#End Region

#Region "待ち"
    Public Sub DoEvents()
        ' On any other thread this does nothing, so background code can call it freely.
        If Thread.CurrentThread.ManagedThreadId = UIThreadID Then Application.DoEvents()
    End Sub

    ''' <summary>
    ''' 画面のスレッドでは待つ間もメッセージを処理する(別スレッドや画面のイベントが待ち条件を解くため)
    ''' </summary>
    Public Sub Sleep(ByVal Milliseconds As Integer)
        ' Off the screen thread this is a plain blocking sleep.
        If Thread.CurrentThread.ManagedThreadId <> UIThreadID Then
            Thread.Sleep(Milliseconds)
            Exit Sub
        End If
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do
            Application.DoEvents()
            ' Each slice lasts at most 10 ms and never more than the time left, so messages are
            ' pumped about every 10 ms. For example, Sleep(25) sleeps roughly 10, 10 and 5 ms. A
            ' value of zero or less still runs one DoEvents round with Sleep(0).
            Thread.Sleep(Math.Max(0, Math.Min(10, Milliseconds - CInt(sw.ElapsedMilliseconds))))
        Loop While sw.ElapsedMilliseconds < Milliseconds
    End Sub
#End Region

#Region "識別子・表示"
    Public Function GET_UUID() As String
        Return Guid.NewGuid().ToString()
    End Function

    ''' <summary>
    ''' ループバックとトンネル以外の全アダプタの MAC アドレス(状態を問わない)をカンマ区切りで返す
    ''' </summary>
    Public Function Get_MACAddress() As String
        Dim list As New List(Of String)
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            ' Adapters are included whatever their operational status; only loopback and tunnel
            ' types are skipped.
            If nic.NetworkInterfaceType = NetworkInterfaceType.Loopback OrElse nic.NetworkInterfaceType = NetworkInterfaceType.Tunnel Then Continue For
            Dim mac As String = nic.GetPhysicalAddress().ToString()
            ' Adapters with no address are skipped, and a repeated address is listed only once, in
            ' enumeration order.
            If mac <> "" AndAlso Not list.Contains(mac) Then list.Add(mac)
        Next
        Return String.Join(",", list)
    End Function

    Public Function GetVersion() As String
        Dim v As Version = My.Application.Info.Version
        Return "Ver " & v.Major & "." & v.Minor & "." & v.Build
    End Function

    Public Function LenB(ByVal Text As String) As Integer
        If Text Is Nothing Then Return 0
        ' This counts bytes in the code page 932 encoding, where a character can take more than
        ' one byte, so the result can exceed Text.Length.
        Return System.Text.Encoding.GetEncoding(932).GetByteCount(Text)
    End Function

    Public Function ChangeAuxUnit(ByVal Bytes As Long) As String
        ' The unit is chosen from the absolute size, checking from the largest unit down, while
        ' the sign is kept in the output.
        Dim a As Double = Math.Abs(CDbl(Bytes))
        If a >= FrmMain.TB Then Return (Bytes / FrmMain.TB).ToString("0.00") & "TB"
        If a >= FrmMain.GB Then Return (Bytes / FrmMain.GB).ToString("0.00") & "GB"
        If a >= FrmMain.MB Then Return (Bytes / FrmMain.MB).ToString("0.00") & "MB"
        If a >= FrmMain.KB Then Return (Bytes / FrmMain.KB).ToString("0.00") & "KB"
        ' Sizes below one KB keep two decimals, so 512 gives "512.00B".
        Return Bytes.ToString("0.00") & "B"
    End Function

    Public Function FileNameValidtion(ByVal Name As String) As Boolean
        ' Name must not be Nothing, because IndexOfAny would then throw.
        Return Name.IndexOfAny(Path.GetInvalidFileNameChars()) < 0
    End Function
#End Region

#Region "ダイアログ"
    ''' <summary>
    ''' Filter の "|" の後ろが空の時は "(…)" の中をパターンにする。キャンセルは Nothing
    ''' </summary>
    Public Function FileSelectDialog(ByVal Title As String, ByVal Filter As String) As String
        ' For a filter ending in "|", the text between the first "(" and the next ")" becomes the
        ' pattern. For example, "Images (*.jpg;*.png)|" gains "*.jpg;*.png".
        If Filter.EndsWith("|") AndAlso Filter.Contains("(") Then
            Filter &= Split(Split(Filter, "(")(1), ")")(0)
        End If
        Using d As New OpenFileDialog
            d.Title = Title
            d.Filter = Filter
            d.CheckFileExists = True
            If d.ShowDialog(Form.ActiveForm) <> DialogResult.OK Then Return Nothing
            Return d.FileName
        End Using
    End Function

    Public Function FolderSelectDialog(ByVal Description As String) As String
        Using d As New FolderBrowserDialog
            d.Description = Description
            If d.ShowDialog(Form.ActiveForm) <> DialogResult.OK Then Return Nothing
            ' The trailing separator is removed, so a drive root comes back as "C:" rather than
            ' "C:\".
            Return PathDeForming(d.SelectedPath)
        End Using
    End Function
#End Region
End Class
