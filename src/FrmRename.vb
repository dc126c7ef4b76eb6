' Renames every file in the main form's thumbnail list to a header, a connector and a zero-padded
' serial number, keeping each extension. Options are loaded from the main form's rename
' configuration, and Preview checks the header, the digit count and the path length before
' building FileList, which pairs each current name with its planned name in thumbnail order. Go
' then renames in two passes through unique interim names, updates the thumbnail records and the
' database, and saves the options back. Every option change disables Go, so a fresh preview is
' needed before renaming.
Imports System.IO

Public Class FrmRename
    Private fMain As FrmMain

    Public WriteOnly Property fromRefarence As FrmMain
        Set(Value As FrmMain)
            fMain = Value
        End Set
    End Property

    ''' <summary>
    ''' Pairs a file's present name with its planned name. IntermediateFileName holds "||" until Go
    ''' assigns an interim name. Because this is a structure, an element read from FileList is a
    ''' copy and must be written back after it is changed.
    ''' </summary>
    Structure FileNameList
        Dim CurrentFileName As String
        Dim IntermediateFileName As String
        Dim NewFileName As String
    End Structure


    ''' <summary>
    ''' Largest extension length seen so far plus one, across list fills. Preview adds it to the
    ''' name length for the path limit check. It is only ever raised.
    ''' </summary>
    Private MaxExtentionLength As Integer = 0
    ''' <summary>
    ''' Filled by FileListDisplay(True) in thumbnail order, so index N here matches index N of the
    ''' thumbnail list, which Go relies on.
    ''' </summary>
    Private FileList As New List(Of FileNameList)(20000)

    Private _NameChanged As Boolean
    ''' <summary>
    ''' Set once any file has been moved. Go uses it to decide whether the database needs updating,
    ''' and it stays readable after the form closes.
    ''' </summary>
    Public Property NameChanged As Boolean
        Get
            Return _NameChanged
        End Get
        Set(value As Boolean)
            _NameChanged = value
        End Set
    End Property

    Public Sub New(f As FrmMain)
        InitializeComponent()

        fromRefarence = f

    End Sub

    Private Sub FrmReNameByFolder_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        If fMain.MonitorResolution = "4K" Then
            LstView.Size = New Size(633, 520)
            progChang.Location = New Point(659, 524)
        Else
            LstView.Size = New Size(633, 558)
            progChang.Location = New Point(657, 562)
        End If

        ' Shows the form before the slower steps below, so it is on screen while the list fills.
        Me.Show()

        lblFolder.Text = "フォルダ：" & fMain.cCommon.PathDeForming(fMain.CurrentPath)

        fMain.cCommon.DoEvents()
        fMain.cRNConfig.Load()
        SetSetting()
        FileListDisplay(False)
        ' Setting the index fires SelectedIndexChanged, which disables Go.
        cmbConnect.SelectedIndex = 3
        NameChanged = False
        btnPreView.Enabled = True
        btnEnd.Enabled = True

        btnGetFolderName.Focus()

    End Sub

    Private Sub btnEnd_Click(sender As System.Object, e As System.EventArgs) Handles btnEnd.Click
        Me.Close()

    End Sub

    Private Sub btnGetFolderName_Click(sender As System.Object, e As System.EventArgs) Handles btnGetFolderName.Click
        ' Takes the last segment after splitting the current folder path on backslashes. Assigning
        ' txtHeader fires TextChanged, which toggles Preview.
        Dim FolderSep() As String = Split(fMain.cCommon.PathDeForming(fMain.CurrentPath), "\")

        txtHeader.Text = FolderSep(UBound(FolderSep))
        btnGo.Enabled = False
        btnPreView.Enabled = True
        btnPreView.Focus()

    End Sub

    ''' <summary>
    ''' Auto numbering needs no digit inputs, so all three spinners are disabled. Like every option
    ''' handler, this disables Go so the preview must be redone.
    ''' </summary>
    Private Sub radAutoNumber_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radAutoNumber.CheckedChanged
        If radAutoNumber.Checked Then
            numFixLength.Enabled = False
            numUserFixLength.Enabled = False
            numUserStep.Enabled = False
            btnGo.Enabled = False
        End If

    End Sub
    Private Sub radFixLength_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radFixLength.CheckedChanged
        numFixLength.Enabled = radFixLength.Checked
        btnGo.Enabled = False

    End Sub
    Private Sub radCustomaize_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radCustomaize.CheckedChanged
        numUserFixLength.Enabled = radCustomaize.Checked
        numUserStep.Enabled = radCustomaize.Checked

        btnGo.Enabled = False

    End Sub
    Private Sub chkZeroStart_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkZeroStart.CheckedChanged
        btnGo.Enabled = False

    End Sub
    Private Sub cmbConnect_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbConnect.SelectedIndexChanged
        btnGo.Enabled = False
    End Sub

    Private Sub btnGo_Click(sender As System.Object, e As System.EventArgs) Handles btnGo.Click
        btnGo.Enabled = False
        btnEnd.Enabled = False
        btnPreView.Enabled = False
        lblMessage.Text = "ファイル名変更中"
        fMain.MessageDisplay("ファイル名変更中", False)
        fMain.cCommon.DoEvents()
        ' Two steps per file, one in each pass.
        progChang.Maximum = fMain.cThbnail.ThumbnailList.Count * 2

        Dim CurPath As String
        Dim IntPath As String
        Dim NewPath As String
        Dim ThumbnailCount As Integer

        '仮の名前に変更
        For ThumbnailCount = 0 To FileList.Count - 1
            ' Each file first moves to a unique name plus its own extension. Without this, a new
            ' name equal to another file's current name, as in swapping a.jpg and b.jpg, would
            ' collide during the second pass.
            Dim TempFileNameList As FileNameList = FileList(ThumbnailCount)

            Dim Ext As String = Path.GetExtension(TempFileNameList.CurrentFileName)
            Dim InterimFlieName As String = fMain.cCommon.GET_UUID() & Ext

            TempFileNameList.IntermediateFileName = InterimFlieName
            ' Written back because the indexer returned a copy. The rollback below reads these
            ' interim names.
            FileList(ThumbnailCount) = TempFileNameList

            CurPath = fMain.cCommon.PathForming(fMain.CurrentPath) & TempFileNameList.CurrentFileName
            IntPath = fMain.cCommon.PathForming(fMain.CurrentPath) & InterimFlieName
            Try
                File.Move(CurPath, IntPath)
                NameChanged = True

            Catch ex As Exception
                MessageBox.Show("ファイル名の変更に失敗しました。" & vbCrLf & "from:" & CurPath & vbCrLf & "to:" & IntPath,
                                "ファイル名の連番化",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                fMain.cCommon.LogWrite("ファイル名の変更に失敗" & ex.ToString, CEnum.LogLvl.Outline)
                ' 仮の名前にした分を元の名前に戻す
                For Back = ThumbnailCount - 1 To 0 Step -1
                    ' Moves back only the files already given interim names, newest first. The
                    ' file that failed was never moved.
                    File.Move(fMain.cCommon.PathForming(fMain.CurrentPath) & FileList(Back).IntermediateFileName, fMain.cCommon.PathForming(fMain.CurrentPath) & FileList(Back).CurrentFileName)
                Next

                btnEnd.Enabled = True
                Exit Sub

            End Try
            progChang.Value += 1
        Next

        'ファイル名本番変換
        For ThumbnailCount = 0 To FileList.Count - 1
            Dim TempFileNameList As FileNameList = FileList(ThumbnailCount)

            ' "||" is the marker set in FileListDisplay for an entry with no interim name yet.
            If TempFileNameList.IntermediateFileName <> "||" Then
                CurPath = fMain.cCommon.PathForming(fMain.CurrentPath) & TempFileNameList.IntermediateFileName
                NewPath = fMain.cCommon.PathForming(fMain.CurrentPath) & TempFileNameList.NewFileName

                Try
                    File.Move(CurPath, NewPath)
                    NameChanged = True

                Catch ex As Exception
                    MessageBox.Show("ファイル名の変更に失敗しました。" & vbCrLf & "from:" & CurPath & vbCrLf & "to:" & NewPath,
                                    "ファイル名の連番化",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
                    fMain.cCommon.LogWrite("ファイル名の変更に失敗" & ex.ToString, CEnum.LogLvl.Outline)

                    btnEnd.Enabled = True
                    Exit Sub
                End Try

                ' Updates the thumbnail record at the same index, which is correct because
                ' FileList was built in thumbnail order. The record is copied, changed and stored
                ' back.
                Dim TmpClassThumbnailRecord As ClassThumbnail.ThumbnailRecord = fMain.cThbnail.ThumbnailList(ThumbnailCount)
                TmpClassThumbnailRecord.FileName = TempFileNameList.NewFileName
                fMain.cThbnail.ThumbnailList(ThumbnailCount) = TmpClassThumbnailRecord

                Dim CacheRecord As New ClassImageCompare.CompCacheRecord
                fMain.cImageCompare.NearImageGetCache(TmpClassThumbnailRecord.ID, CacheRecord, True)
            End If

            progChang.Value += 1
        Next

        lblMessage.Text = "データベース更新中"
        ' The database is updated only when at least one move succeeded. On failure, only Close
        ' stays enabled.
        If NameChanged Then
            If Not fMain.cDB.ChangeNameByImage(fMain.CurrentPathNumber) Then
                MessageBox.Show("ファイル名の変更に失敗しました。",
                                "ファイル名連番付与",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)

                btnEnd.Enabled = True
                Exit Sub
            End If
        End If
        lblMessage.Text = "ファイル名変更終了"
        fMain.MessageDisplay("ファイル名変更終了", False)
        ' Options are stored and saved only after a complete rename, and then the form closes
        ' after a short pause.
        Call SettingUpdate()
        fMain.cRNConfig.Save()
        fMain.cCommon.Sleep(500)
        Me.Close()

    End Sub

    Private Sub txtHeader_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtHeader.TextChanged
        If txtHeader.Text.Length = 0 Then
            btnPreView.Enabled = False
        Else
            btnPreView.Enabled = True
        End If

        btnGo.Enabled = False
    End Sub

    Private Sub btnPreView_Click(sender As System.Object, e As System.EventArgs) Handles btnPreView.Click
        ' The header and connector are validated together as part of a file name before the digit
        ' and length checks.
        If fMain.cCommon.FileNameValidtion(txtHeader.Text & ConvertConnect()) = False Then
            MessageBox.Show("新しいファイル名に使用できない文字が含まれています。",
                            "警告",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim FileDigits As Integer = 0
        ' On failure, NumberAsked puts the minimum digit count in FileDigits, and that number is
        ' shown in the warning.
        If Not NumberAsked(FileDigits) Then
            MessageBox.Show("桁数が足りません。" & vbCrLf & vbCrLf & "最低" & FileDigits.ToString & "桁必要です。",
                            "警告",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim Connect As String = ConvertConnect()
        Dim TempFileNameLength As Integer = txtHeader.Text.Length + Connect.Length
        TempFileNameLength = TempFileNameLength + FileDigits + MaxExtentionLength

        ' Rejects a name whose full path would exceed 260 characters or whose own length would
        ' exceed 255. Example: a header of 10, a connector of 1, 4 digits and MaxExtentionLength 5
        ' give 20, so a current path longer than 240 characters fails.
        If fMain.CurrentPath.Length + TempFileNameLength > 260 Or TempFileNameLength > 255 Then
            MessageBox.Show("新しいファイル名の長さがWindowsの制限を超えます。",
                            "警告",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            Exit Sub
        End If

        FileListDisplay(True)

        btnGo.Enabled = True
        btnGo.Focus()

    End Sub

    Private Sub SetSetting()

        ' Maps stored methods 0, 1 and 2 to the three radio buttons. Any other value leaves the
        ' radio buttons unchanged.
        Select Case fMain.cRNConfig.NumberingMethod
            Case 0
                radAutoNumber.Checked = True
            Case 1
                radFixLength.Checked = True
            Case 2
                radCustomaize.Checked = True
        End Select

        ' Both digit spinners start from the single stored digit count.
        numFixLength.Value = fMain.cRNConfig.NumberDigits
        numUserFixLength.Value = fMain.cRNConfig.NumberDigits
        numUserStep.Value = fMain.cRNConfig.NumberStep

        If fMain.cRNConfig.StartNumberZero = True Then
            chkZeroStart.Checked = True
        Else
            chkZeroStart.Checked = False
        End If

    End Sub

    Private Sub SettingUpdate()
        If radAutoNumber.Checked Then
            fMain.cRNConfig.NumberingMethod = 0
        ElseIf radFixLength.Checked Then
            fMain.cRNConfig.NumberingMethod = 1
        ElseIf radCustomaize.Checked Then
            fMain.cRNConfig.NumberingMethod = 2
        End If

        fMain.cRNConfig.NumberDigits = numFixLength.Value
        ' The fixed-length spinner's value is kept only in fixed mode. In the auto and custom
        ' modes, the custom spinner's value overwrites it.
        If Not radFixLength.Checked Then fMain.cRNConfig.NumberDigits = numUserFixLength.Value
        fMain.cRNConfig.NumberStep = numUserStep.Value
        fMain.cRNConfig.StartNumberZero = chkZeroStart.Checked

    End Sub

    ''' <summary>
    ''' Lists the current names, and with ShowNewNames True also computes each new name into
    ''' FileList and a second column.
    ''' </summary>
    Private Sub FileListDisplay(ByVal ShowNewNames As Boolean)
        Dim NewName As String


        lblMessage.Text = "しばらくお待ちください。"
        Me.Cursor = Cursors.WaitCursor
        fMain.cCommon.DoEvents()

        ' FileList is rebuilt on every call. With ShowNewNames False it stays empty.
        FileList.Clear()

        If LstView.Items.Count > 0 Then
            LstView.Items.Clear()
        End If

        For Count = 0 To fMain.cThbnail.ThumbnailList.Count - 1
            Dim temp As FileNameList
            temp = Nothing
            Dim TmpThumbnailRecord As ClassThumbnail.ThumbnailRecord = fMain.cThbnail.ThumbnailList(Count)
            Dim LstViewItem As New ListViewItem

            Dim ExtentionLength As Integer = Path.GetExtension(TmpThumbnailRecord.FileName).Length
            ' The extension returned includes its dot, and one more is added. Example: ".jpeg"
            ' gives 5, stored as 6.
            If ExtentionLength + 1 > MaxExtentionLength Then
                MaxExtentionLength = ExtentionLength + 1
            End If

            LstViewItem.Text = TmpThumbnailRecord.FileName
            If ShowNewNames Then
                NewName = MakeNewFileName(Count)
                If NewName = "" Then
                    ' MakeNewFileName returns an empty string when the digit count is too small,
                    ' and the loop stops there.
                    Exit Sub
                End If

                temp.CurrentFileName = TmpThumbnailRecord.FileName
                temp.IntermediateFileName = "||"
                temp.NewFileName = NewName
                FileList.Add(temp)

                LstViewItem.SubItems.Add(NewName)
            Else
                temp.NewFileName = ""
            End If

            LstView.Items.Add(LstViewItem)
        Next

        lblMessage.Text = ""
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds header, connector, padded number and extension for the file at Index. Example: header
    ''' "Trip", connector "_", fixed 3 digits, zero start off and Index 4 give "Trip_005.jpg". In
    ''' custom mode with step 10, the same file gets 50 and becomes "Trip_050.jpg".
    ''' </summary>
    Private Function MakeNewFileName(ByVal Index As Integer) As String
        Dim FileDigits As Integer = 0

        If Not NumberAsked(FileDigits) Then
            MessageBox.Show("連番の桁数が足りません。",
                            "警告",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Return ""
        End If

        Dim TmpThumbnailRecord As ClassThumbnail.ThumbnailRecord = fMain.cThbnail.ThumbnailList(Index)

        Dim Ext As String = Path.GetExtension(TmpThumbnailRecord.FileName)
        Dim TmpFolderNo As Integer = TmpThumbnailRecord.FolderNo
        Dim Folder As String = fMain.cCommon.PathForming(fMain.cDB.GetFilderNameByNumber(TmpFolderNo))

        Dim NumberZero As Integer
        If chkZeroStart.Checked Then
            NumberZero = Index
        Else
            NumberZero = Index + 1
        End If

        If radCustomaize.Checked Then
            NumberZero = NumberZero * numUserStep.Value
        End If

        Dim Connect As String
        Connect = ConvertConnect()

        Dim Header As String
        Header = txtHeader.Text

        ' With no header, a space connector is dropped so names do not begin with a space.
        If txtHeader.Text = "" And Connect = " " Then
            Connect = ""
        End If

        Dim Body As String = Header + Connect
        Dim Num As String = NumberZero.ToString.PadLeft(FileDigits, "0"c)

        Return Body + Num + Ext

    End Function


    ''' <summary>
    ''' Computes the digit count for the serial numbers into Len and returns whether the chosen mode
    ''' allows it. When Len is too small, Len receives the required minimum.
    ''' </summary>
    Private Function NumberAsked(ByRef Len As Integer) As Boolean
        Dim NeededDigits As Integer

        If chkZeroStart.Checked Then
            ' Digits of the largest number used. With 100 files, zero start gives Max(99,1)=99,
            ' floor(1.99)+1 = 2. Without zero start it gives 100, so 3. Zero or one file gives
            ' log10(1)=0, so 1.
            NeededDigits = Math.Floor(Math.Log10(Math.Max(fMain.cThbnail.ThumbnailList.Count - 1, 1))) + 1
        Else
            NeededDigits = Math.Floor(Math.Log10(Math.Max(fMain.cThbnail.ThumbnailList.Count, 1))) + 1
        End If

        If radAutoNumber.Checked Then
            Len = NeededDigits
            NumberAsked = True
        ElseIf radFixLength.Checked Then
            If numFixLength.Value < NeededDigits Then
                Len = NeededDigits
                NumberAsked = False
            Else
                Len = numFixLength.Value
                NumberAsked = True
            End If
        ElseIf radCustomaize.Checked Then
            Dim len_c As Integer = numUserFixLength.Value
            ' Largest serial number for the custom mode. Example: 25 files with step 10 give 249,
            ' or 250 without zero start, and either way floor(log10)+1 requires 3 digits.
            Dim MaxSerialNo As Integer = (numUserStep.Value * (fMain.cThbnail.ThumbnailList.Count) - 1)

            If Not chkZeroStart.Checked Then
                MaxSerialNo = MaxSerialNo + 1
            End If
            Dim NeededCustomDigits As Integer = Math.Floor(Math.Log10(Math.Max(MaxSerialNo, 1))) + 1

            If NeededCustomDigits > len_c Then
                Len = NeededCustomDigits
                NumberAsked = False
            Else
                Len = numUserFixLength.Value
                NumberAsked = True
            End If

        Else

            ' With no mode selected the function returns False and Len keeps the caller's value.
            NumberAsked = False

        End If

    End Function

    ''' <summary>
    ''' Maps the combo text to the separator. "NONE" gives an empty string and "SP" gives a space,
    ''' compared case-insensitively. Any other text is used as typed.
    ''' </summary>
    Private Function ConvertConnect() As String
        Dim Ret As String
        Dim cnnct As String = UCase(cmbConnect.Text)

        Select Case cnnct
            Case "NONE"
                Ret = ""
            Case "SP"
                Ret = " "
            Case Else
                Ret = cmbConnect.Text
        End Select

        Return Ret
    End Function

End Class
