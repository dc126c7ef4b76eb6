''' <summary>
''' Lays out a grid of PictureBox and Label pairs on fMain.pnlImage and fills it from ThumbnailList,
''' a list of per-image records, one screen of rows at a time chosen by fMain.VScrollBar. Initialize
''' builds the grid and names each control with a three-digit box number, which SelectImaBoxGetInfo
''' later reads back. Display and SetImage fill the boxes, and SelectBox draws selection or cut
''' frames over them. Clicks set the Selected and Cut flags in the list, and Cut, Paste, ReNameOne,
''' AllSelected and the drag code read those flags. A drag out of the grid builds DragList from the
''' selected records and ends in Mouse_Move, FileMove2TView or a rescan; drops from outside are
''' checked in Drag_Drop and handed on through fMain.TimerDrop. Because ThumbnailRecord is a
''' structure, every change is made on a copy and written back into the list.
''' </summary>
Public Class ClassThumbnail
    ''' <summary>
    ''' One image's record. It is a value type, so reading ThumbnailList(i) yields a copy; each
    ''' method below changes the copy and assigns it back, and a change not written back is lost.
    ''' Selected and Cut decide which frame SelectBox draws, DisplayNo is the order Paste renumbers,
    ''' and Thumbnail holds the encoded bytes that Display decodes with ImageConverter.
    ''' </summary>
    Structure ThumbnailRecord
        Dim ID As Long
        Dim FolderNo As Integer
        Dim FileName As String
        Dim Thumbnail As Byte()
        Dim FileSize As Integer
        Dim DisplayNo As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim Create As DateTime
        Dim Update As DateTime
        Dim AHASH As Byte()
        Dim Selected As Boolean
        Dim Cut As Boolean
    End Structure
    ''' <summary>
    ''' Records in display order. After Display, LabelBox(n).Tag holds a list index, not an ID, so
    ''' inserting or removing entries shifts what those tags point at until Display runs again.
    ''' </summary>
    Public ThumbnailList As New List(Of ThumbnailRecord)
    Public Thumbnail As New ThumbnailRecord
    ''' <summary>
    ''' True once Initialize has built the grid; EraseImage and EraseImagebox set it back to False,
    ''' and EraseImagebox reads it together with fMain.Init.
    ''' </summary>
    Private DisplayFlag As Boolean = False
    Public ColumnNum, RowNum As Integer                     'サムネールの列数と行数
    Public ImageBox As PictureBox()                         'サムネール用のPictureBoxとLabelのコントロール配列
    Private LabelBox As Label()                             'ファイル名表示用のLabelコントロール配列
    ''' <summary>
    ''' Shared cursor into ImageBox: Display leaves it at the number of boxes it filled, SetImage
    ''' uses it as the next box to paint and wraps it to 0, Cut walks it across the visible slots,
    ''' and a plain click sets it to the clicked box.
    ''' </summary>
    Public CurrentBoxNumber As Integer = 0                  'サムネール表示ボックス位置
    ''' <summary>
    ''' How many boxes the previous Initialize created, so the next call knows how many to detach
    ''' and dispose; -1 means none exist yet.
    ''' </summary>
    Private OldImageBoxCount As Integer = -1                '前回表示ボックス数
    Private fMain As FrmMain                                '親フォームへの参照
    Private ReadOnly Obj01 As New Object                    '排他ロック用
    ''' <summary>
    ''' Gap in pixels, used at the grid edges and between boxes; Initialize also takes it once off
    ''' the panel height when the function-key labels are shown.
    ''' </summary>
    Public Space As Integer = 3                             'ボックス間の間隔
    ''' <summary>
    ''' Writes straight into fDragImage, so it can only be set after Drag_Start has created that
    ''' form.
    ''' </summary>
    Public WriteOnly Property Image As Image                'ドラッグ中のImage表示用
        Set(ByVal value As Image)
            fDragImage.picDrag.BackgroundImage = value
        End Set
    End Property
    Public WriteOnly Property fromRefarence As FrmMain      'フォームからの値受け渡し
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property
    ''' <summary>
    ''' Both branches only switch AllowDrop on every box, every label and pnlImage; the registered
    ''' handlers stay attached. Drag_Drop turns drops off while it handles one, and the finishing
    ''' paths turn them back on.
    ''' </summary>
    Public WriteOnly Property DDEnable As Boolean           'Controlのドロップフラグ
        Set(value As Boolean)
            If value Then
                DragDropAddEvent()
            Else
                DragDropRemove()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Initialize raises 0 to Small; a value that matches none of the three cases leaves every size
    ''' at 0.
    ''' </summary>
    Public Property ThumbnailSize As Integer            'サムネール・サイズ（１～３）
    Public Property NowScroll As Boolean                'スクロール実行中
    Public Property isDropDisposalFlag As Boolean       'ドロップ処理フラグ
    ''' <summary>
    ''' Only stores the form; nothing is built or drawn until Initialize runs.
    ''' </summary>
    Public Sub New(f As FrmMain)
        fromRefarence = f
    End Sub
    '--------------------------------------------------------------------------------------------------
    '　クラス初期化
    '--------------------------------------------------------------------------------------------------
    Public Sub Initialize()
        fMain.pnlImage.Visible = False                          '画面非表示
        ' Clear takes the controls off the panel without disposing them; the old boxes are
        ' disposed in the loop below.
        fMain.pnlImage.Controls.Clear()                         '既存のサムネールコントロールを削除
        'サムネール・サイズの下限を１
        If ThumbnailSize = 0 Then ThumbnailSize = CEnum.ThumbnailBoxSize.Small
        Dim Size_X As Integer                           'サムネール・サイズ（横）
        Dim Size_Y As Integer                           'サムネール・サイズ（縦）
        Dim Size_LabelX As Integer                      'ファイル名ラベル・サイズ（横）
        Dim Size_LabelY As Integer                      'ファイル名ラベル・サイズ（縦）
        Select Case ThumbnailSize                       'サムネール・サイズ
            Case CEnum.ThumbnailBoxSize.Small
                Size_X = CEnum.PictureBoxSize.SmallX
                Size_Y = CEnum.PictureBoxSize.SmallY
                Size_LabelX = CEnum.LabelBoxSize.SmallX
                Size_LabelY = CEnum.LabelBoxSize.SmallY
            Case CEnum.ThumbnailBoxSize.Medium
                Size_X = CEnum.PictureBoxSize.MediumX
                Size_Y = CEnum.PictureBoxSize.MediumY
                Size_LabelX = CEnum.LabelBoxSize.MediumX
                Size_LabelY = CEnum.LabelBoxSize.MediumY
            Case CEnum.ThumbnailBoxSize.Large
                Size_X = CEnum.PictureBoxSize.LargeX
                Size_Y = CEnum.PictureBoxSize.LargeY
                Size_LabelX = CEnum.LabelBoxSize.LargeX
                Size_LabelY = CEnum.LabelBoxSize.LargeY
        End Select
        Dim No As Integer
        ' Handlers must be detached from the old boxes, and the boxes disposed, before ImageBox is
        ' reallocated below. OldImageBoxCount starts at -1, so the first call skips this loop.
        For No = 0 To OldImageBoxCount - 1                      'イベント登録を解除
            RemoveClickHandle(No)
            RemoveWClickHandle(No)
            RemoveDragCanceHandle(No)
            RemoveDragDropHandle(No)
            RemoveDragEnterHandle(No)
            RemoveDragStartHandle(No)
            RemoveImageBoxLostForcusHandle(No)
            ImageBox(No).Dispose()
            LabelBox(No).Dispose()
        Next
        ' Drops onto the panel stay off until Display turns them on again.
        fMain.pnlImage.AllowDrop = False
        fMain.pnlImage.Location = fMain.pnlRight.Location
        fMain.pnlImage.Width = fMain.pnlRight.Width             'pnlImageの幅と高さをセットする
        ' With the function-key labels shown, the panel is shortened by the height of lblF01 plus
        ' one Space.
        If fMain.cSetting.FunctionDisplay = False Then
            fMain.pnlImage.Height = fMain.pnlRight.Height
        Else
            fMain.pnlImage.Height = fMain.pnlRight.Height - fMain.lblF01.Height - Space
        End If
        Dim WiVScrollBar As Integer                             'パネルの表示幅－縦スクロール幅
        Dim PaHeight As Integer                                 'パネルの表示高さ
        WiVScrollBar = fMain.pnlImage.Width - Space * 2
        PaHeight = fMain.pnlImage.Height - Space * 2
        ' Columns count how many box widths, each with one gap, fit after both edge gaps and the
        ' scroll bar's width. For example, a 500-pixel panel gives 500 - 6 = 494; less a 17-pixel
        ' bar that is 477, and with 100-pixel boxes 477 / 103 = 4.63, which floors to 4 columns.
        ' The bar's width is reserved even while the bar is hidden.
        ColumnNum = Math.Floor((WiVScrollBar - fMain.VScrollBar.Width) / (Size_X + Space))                  '列数を求める
        ' Each row takes the box height plus the label height plus one gap: a 400-pixel panel
        ' gives 394, and with 100 + 20 + 3 = 123 per row that is 3.2, so there are 3 rows and 12
        ' boxes.
        RowNum = Math.Floor(PaHeight / (Size_Y + Size_LabelY + Space))                                      '行数を求める
        ' Both arrays hold exactly one entry per grid cell, numbered row by row. If either count
        ' is 0 the upper bound is -1 and the arrays are empty, so every later loop over ImageBox
        ' does nothing.
        ReDim ImageBox(ColumnNum * RowNum - 1)                  'サムネール表示用コントロールの行数分の配列大きさを再宣言
        ReDim LabelBox(ColumnNum * RowNum - 1)                  'ラベル表示用コントロールの行数分の配列大きさを再宣言
        Dim MaxNum As Integer = 0                               'PictureBoxのコントロール名にインデックス番号を付加するために
        '　　　                                                  通番を用意しておく
        '　　　
        Dim Row As Integer, Cl As Integer                       'サムネール表示するボックス数分のPictureBox、Labelを作成
        For Row = 1 To RowNum
            For Cl = 1 To ColumnNum
                Dim NewPictureBox As New PictureBox             'PictureBoxを１つ作る
                Dim NewLabel As New Label                       'Labelを１つ作る
                ' The three-digit suffix is the box index that SelectImaBoxGetInfo reads back from
                ' a clicked control, so the name and the array slot must stay equal; 12 boxes are
                ' named PictureBox000 to PictureBox011.
                NewPictureBox.Name = "PictureBox" & MaxNum.ToString("D3")           'PictureBoxの名前をPictureBox00?とつける。
                ' The position comes from the 1-based row and column. With the sizes above, column
                ' 2 of row 2 lands at x = 1 * 103 + 3 = 106 and y = 1 * 123 + 3 = 126.
                NewPictureBox.Location = New Point((Cl - 1) * (Size_X + Space) + Space, (Row - 1) * (Size_Y + Size_LabelY + Space) + Space)
                NewPictureBox.Size = New Point(Size_X, Size_Y)
                NewPictureBox.BackgroundImageLayout = ImageLayout.Zoom
                NewPictureBox.Visible = True                        'PictureBoxをpnlImageに追加

                NewLabel.Name = "Label" & MaxNum.ToString("D3")
                NewLabel.Font = fMain.bFont
                ' The label sits directly under its picture, at the picture's y plus Size_Y; for
                ' column 2 of row 2 that is y = 126 + 100 = 226.
                NewLabel.Location = New Point((Cl - 1) * (Size_X + Space) + Space, (Row - 1) * (Size_Y + Size_LabelY + Space) + Size_Y + Space)
                NewLabel.Size = New Point(Size_LabelX, Size_LabelY)
                NewLabel.AutoSize = False
                NewLabel.AutoEllipsis = True
                NewLabel.TextAlign = ContentAlignment.TopLeft
                NewLabel.BorderStyle = BorderStyle.Fixed3D
                NewLabel.Visible = True         'Labelをpnlimageに追加

                '表示スタイルの設定
                If fMain.menuStyleExplorer.Checked Then
                    NewPictureBox.BorderStyle = BorderStyle.None
                    NewLabel.BorderStyle = BorderStyle.None
                ElseIf fMain.menuStyleSimple.Checked Then
                    NewPictureBox.BorderStyle = BorderStyle.FixedSingle
                    NewLabel.BorderStyle = BorderStyle.FixedSingle
                ElseIf fMain.menuStyleClassic.Checked Then
                    NewPictureBox.BorderStyle = BorderStyle.Fixed3D
                    NewLabel.BorderStyle = BorderStyle.Fixed3D
                End If

                ImageBox(MaxNum) = NewPictureBox                    'ImageBoxにNewPictureBoxをセット
                LabelBox(MaxNum) = NewLabel                         'NewLabelをLabelBox(MaxNum)にセット
                ' Drag and lost-focus handlers are attached to every box here; click and
                ' double-click handlers go only onto the boxes that Display fills.
                AddDragEnterHandle(MaxNum)
                AddDragStartHandle(MaxNum)
                AddDragDropHandle(MaxNum)
                AddDragCancelhandle(MaxNum)
                ImageBoxLostForcusHandle(MaxNum)
                MaxNum += 1
            Next
        Next

        '--------------------------------------------------------------------------------------------------
        'ファイル名の変更時に使用するInputBoxの初期化
        '--------------------------------------------------------------------------------------------------
        With InputBox
            .Name = "InputBox"
            .BackColor = Color.White
            .Size = New Size(0, 0)
            .Location = New Point(0, 0)
            .Multiline = True
            .Font = fMain.bFont
            .Text = ""
            .Visible = False
        End With

        ' The rename TextBox is added again on every call because Controls.Clear at the top
        ' removed it; it stays hidden and zero-sized until ReNameOne places it over a label.
        fMain.pnlImage.Controls.Add(InputBox)
        fMain.pnlImage.Controls.AddRange(ImageBox)                          'PictureBoxをpnlimageに追加
        fMain.pnlImage.Controls.AddRange(LabelBox)                          'Labelをpnlimageに追加

        ' The scroll position returns to the top and the bar is hidden; VScroolDisplay shows it
        ' again when the list needs more rows than fit.
        fMain.VScrollBar.Value = 0
        fMain.VScrollBar.Visible = False                                    '非表示
        DisplayFlag = True                                                  '画面作成済
        CurrentBoxNumber = 0                                                '表示開始ポジションをセット
        OldImageBoxCount = ImageBox.Count                                   '表示済ボックスをセット
        fMain.pnlImage.Visible = True                                       '画面表示

    End Sub

    ''' <summary>
    ''' Applies the checked style menu item to every existing box and label, and records the choice
    ''' in the settings. If no item is checked, the boxes are left as they are while the setting
    ''' falls to Classic.
    ''' </summary>
    Public Sub StyleFitting()
        For BoxNo As Integer = 0 To ImageBox.Count - 1
            If fMain.menuStyleExplorer.Checked Then
                ImageBox(BoxNo).BorderStyle = BorderStyle.None
                LabelBox(BoxNo).BorderStyle = BorderStyle.None
            ElseIf fMain.menuStyleSimple.Checked Then
                ImageBox(BoxNo).BorderStyle = BorderStyle.FixedSingle
                LabelBox(BoxNo).BorderStyle = BorderStyle.FixedSingle
            ElseIf fMain.menuStyleClassic.Checked Then
                ImageBox(BoxNo).BorderStyle = BorderStyle.Fixed3D
                LabelBox(BoxNo).BorderStyle = BorderStyle.Fixed3D
            End If
        Next
        If fMain.menuStyleExplorer.Checked Then
            fMain.cSetting.Style = ClassSetting.emPStyle.Explorer
        ElseIf fMain.menuStyleSimple.Checked Then
            fMain.cSetting.Style = ClassSetting.emPStyle.Simple
        Else
            fMain.cSetting.Style = ClassSetting.emPStyle.Classic
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the old controls are cleared, the grid is rebuilt for the current panel and
    ''' size, and then it is filled from the top, because Initialize resets and hides the scroll
    ''' bar; the bar is then set up again for the new grid, as the size handlers do.
    ''' </summary>
    Public Sub ReDisplay()
        EraseImagebox()
        Initialize()
        Display()
        VScroolDisplay()
        fMain.pnlImage.Visible = True                                       '画面表示
    End Sub
    ''' <summary>
    ''' Shows one screen of records, starting at the scroll bar's row, with NowScroll True for the
    ''' whole redraw. EraseImage(True) first clears every box and detaches its click handlers, so
    ''' after this call only the filled boxes carry them, and each carries them once.
    ''' </summary>
    Public Sub Display()
        NowScroll = True
        EraseImage(True)
        fMain.stsFileCount.Text = ThumbnailList.Count.ToString("#,##0")
        Dim Parts As ThumbnailRecord
        Dim ic As New ImageConverter
        Dim No As Integer
        CurrentBoxNumber = 0
        ' This is the record range for the visible rows. With the bar at 2, 4 columns and 3 rows
        ' it runs from 8 to 19; a list of 15 fills boxes 0 to 6 with records 8 to 14, and boxes 7
        ' to 11 stay empty.
        For No = fMain.VScrollBar.Value * ColumnNum To (fMain.VScrollBar.Value + RowNum) * ColumnNum - 1
            If No < ThumbnailList.Count Then
                Parts = ThumbnailList(No)
                With ImageBox(CurrentBoxNumber)
                    .BackgroundImage = New Bitmap(CType(ic.ConvertFrom(Parts.Thumbnail), Image))   'Mono は 24bit 画像を等倍(大 160x120)で描けないので 32bit にする
                    ' ImageBox holds the record ID and LabelBox holds the list index; clicks read
                    ' both back through SelectImaBoxGetInfo.
                    .Tag = Parts.ID
                    .AllowDrop = True
                End With
                With LabelBox(CurrentBoxNumber)
                    .Text = IO.Path.GetFileNameWithoutExtension(Parts.FileName)
                    .Tag = No
                    .AllowDrop = True
                End With
                ' Selected takes precedence over Cut when both are set.
                If Parts.Selected Then
                    SelectBox(CurrentBoxNumber, CEnum.SelectStatus.Select)
                ElseIf Parts.Cut Then
                    SelectBox(CurrentBoxNumber, CEnum.SelectStatus.Cut)
                Else
                    SelectBox(CurrentBoxNumber, CEnum.SelectStatus.UnSelect)
                End If
                AddClickHandle(CurrentBoxNumber)
                AddWClickHandle(CurrentBoxNumber)
                ImageBoxLostForcusHandle(CurrentBoxNumber)
                CurrentBoxNumber += 1
            End If
        Next
        fMain.pnlImage.AllowDrop = True
        RemoveHandler fMain.pnlImage.DragEnter, AddressOf Drag_Enter                '前回の登録を解除して１つだけ登録する
        RemoveHandler fMain.pnlImage.DragDrop, AddressOf Drag_Drop
        AddHandler fMain.pnlImage.DragEnter, AddressOf Drag_Enter
        AddHandler fMain.pnlImage.DragDrop, AddressOf Drag_Drop
        NowScroll = False
    End Sub
    Public Sub EraseImagebox()
        ' Nothing is cleared when the grid has already been erased while fMain.Init is set. The
        ' controls are removed from the panel; Initialize disposes them.
        If DisplayFlag = False And fMain.Init = True Then Exit Sub
        ' ImageBox is Nothing until the first Initialize, so there is nothing to clear yet.
        If ImageBox Is Nothing Then Exit Sub
        fMain.pnlImage.Controls.Clear()
        DisplayFlag = False
        CurrentBoxNumber = 0
    End Sub
    ''' <summary>
    ''' Clears the picture, text and frame of every box but leaves their Tags. HandleFlag True also
    ''' detaches the click, double-click and lost-focus handlers, which Display adds again; Paste
    ''' passes False and then calls Display, which detaches them itself.
    ''' </summary>
    Public Sub EraseImage(ByVal HandleFlag As Boolean)
        For BoxNo As Integer = 0 To ImageBox.Count - 1
            ImageBox(BoxNo).BackgroundImage = Nothing
            LabelBox(BoxNo).Text = ""
            SelectBox(BoxNo, CEnum.SelectStatus.UnSelect)
            If HandleFlag Then
                RemoveClickHandle(BoxNo)
                RemoveWClickHandle(BoxNo)
                RemoveImageBoxLostForcusHandle(BoxNo)
            End If
        Next
        DisplayFlag = False
        CurrentBoxNumber = 0
    End Sub
    ''' <summary>
    ''' Paints boxes one record at a time, treating them as a ring: CurrentBoxNumber is the next box
    ''' and wraps to 0 after the last one, so when there are more records than boxes the oldest
    ''' boxes are overwritten. Invoke runs each change on the thread that owns the control and waits
    ''' for it, so the lambdas still see the same CurrentBoxNumber.
    ''' </summary>
    Public Sub SetImage(ByVal Rec As ClassDiscover.DisplayData)
        If CurrentBoxNumber = ImageBox.Count Then       '画像を表示するコントロールが終端に達した場合はレコード１件目から描画
            CurrentBoxNumber = 0
        End If
        Dim DeleteBox As Integer
        ' With 12 boxes and CurrentBoxNumber 10, the box three ahead is 13, which wraps to 13 - 12
        ' = 1.
        DeleteBox = CurrentBoxNumber + 3                '残像対策で３つ先の要素を消す
        If DeleteBox > (ImageBox.Count - 1) Then
            DeleteBox = DeleteBox - ImageBox.Count
        End If
        ImageBox(DeleteBox).Invoke(Sub()
                                       ImageBox(DeleteBox).BackgroundImage = Nothing
                                       ImageBox(DeleteBox).Refresh()
                                   End Sub)
        LabelBox(DeleteBox).Invoke(Sub()
                                       LabelBox(DeleteBox).Text = ""
                                       LabelBox(DeleteBox).Refresh()
                                   End Sub)
        ' Any exception while painting is dropped and CurrentBoxNumber does not advance, so the
        ' next call paints the same box.
        Try
            ImageBox(CurrentBoxNumber).Invoke(Sub()
                                                  ImageBox(CurrentBoxNumber).BackgroundImage = New Bitmap(Rec.Image)   'Display と同じく 32bit にする
                                                  ImageBox(CurrentBoxNumber).Refresh()
                                              End Sub)
            LabelBox(CurrentBoxNumber).Invoke(Sub()
                                                  LabelBox(CurrentBoxNumber).Text = Rec.FileName
                                                  LabelBox(CurrentBoxNumber).Refresh()
                                              End Sub)
            ' DoEvents lets pending window messages run, so each painted box appears before the
            ' next record arrives.
            Application.DoEvents()
            CurrentBoxNumber += 1
            If CurrentBoxNumber = ImageBox.Count Then        '画像を表示するコントロールが終端に達した場合はレコード１件目から描画
                CurrentBoxNumber = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' MaxRow is the index of the last row that has records. For 15 records in 4 columns,
    ''' Ceiling(3.75) - 1 = 3; with 3 visible rows 3 &lt;= 3, so the bar is shown with Maximum 3 and
    ''' LargeChange 3. A WinForms scroll bar's value tops out at Maximum - LargeChange + 1, so the
    ''' last top row is 1, which shows rows 1 to 3. An empty list gives MaxRow -1 and hides the bar.
    ''' </summary>
    Public Sub VScroolDisplay()                                                  '縦スクロールバーの表示
        Dim Column As Integer = ColumnNum
        Dim Row As Integer = RowNum
        ' With no columns or rows there is no grid, and the bar is left as it was.
        If Column = 0 Or Row = 0 Then Exit Sub
        Dim MaxRow As Integer = Math.Ceiling(ThumbnailList.Count / Column) - 1
        If Row <= MaxRow Then
            fMain.VScrollBar.LargeChange = Row
            fMain.VScrollBar.Maximum = MaxRow
            fMain.VScrollBar.Visible = True
        Else
            fMain.VScrollBar.LargeChange = 0
            fMain.VScrollBar.Maximum = 0
            fMain.VScrollBar.Visible = False
        End If
    End Sub

    '================================================================================
    '　イベント登録
    '================================================================================
    Private Sub ImageBoxLostForcusHandle(ByVal BoxNo As Integer)                      'メニューのEnable制御
        ' AddHandler does not check for duplicates, so each call adds another subscription; each
        ' matching Remove method takes one away.
        AddHandler ImageBox(BoxNo).LostFocus, AddressOf ImageBoxLostForcus
        AddHandler LabelBox(BoxNo).LostFocus, AddressOf ImageBoxLostForcus
    End Sub

    Private Sub AddClickHandle(ByVal BoxNo As Integer)                                  'クリック・イベントを登録
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        AddHandler ImageBox(BoxNo).Click, AddressOf Selected
        AddHandler LabelBox(BoxNo).Click, AddressOf Selected
    End Sub
    Private Sub AddWClickHandle(ByVal BoxNo As Integer)                                 'Wクリック・イベントを登録
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        AddHandler ImageBox(BoxNo).DoubleClick, AddressOf DblClick
        AddHandler LabelBox(BoxNo).DoubleClick, AddressOf DblClick
    End Sub
    Private Sub AddDragStartHandle(ByVal BoxNo As Integer)                              'ドラッグ開始イベントを登録
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        AddHandler ImageBox(BoxNo).MouseMove, AddressOf Drag_Start
        AddHandler LabelBox(BoxNo).MouseMove, AddressOf Drag_Start
    End Sub
    Private Sub AddDragEnterHandle(ByVal BoxNo As Integer)                              'ドラッグの侵入イベントを登録
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        AddHandler ImageBox(BoxNo).DragEnter, AddressOf Drag_Enter
        AddHandler LabelBox(BoxNo).DragEnter, AddressOf Drag_Enter
    End Sub
    ''' <summary>
    ''' Each call adds one more DragEnter subscription per box, on top of the one Initialize
    ''' attached.
    ''' </summary>
    Public Sub AllAddDragEnterHandle()                                                  'すべてのボックスにドラッグの侵入イベントを登録
        For BoxNo As Integer = 0 To ImageBox.Length - 1
            AddDragEnterHandle(BoxNo)
        Next
    End Sub
    Private Sub AddDragDropHandle(ByVal BoxNo As Integer)                               'ドロップイベントを登録
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        AddHandler ImageBox(BoxNo).DragDrop, AddressOf Drag_Drop
        AddHandler LabelBox(BoxNo).DragDrop, AddressOf Drag_Drop
    End Sub
    Private Sub AddDragCancelhandle(ByVal BoxNo As Integer)
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        AddHandler ImageBox(BoxNo).QueryContinueDrag, AddressOf Drag_Cancel
        AddHandler LabelBox(BoxNo).QueryContinueDrag, AddressOf Drag_Cancel
    End Sub
    Public Sub DragDropAddEvent()                                                       'ドロップイベントを許可に変更
        For BoxNo As Integer = 0 To ImageBox.Length - 1
            ImageBox(BoxNo).AllowDrop = True
            LabelBox(BoxNo).AllowDrop = True
        Next
        fMain.pnlImage.AllowDrop = True
    End Sub

    '================================================================================
    '　イベント削除
    '================================================================================
    Private Sub RemoveImageBoxLostForcusHandle(ByVal BoxNo As Integer)                      'メニューのEnable制御
        RemoveHandler ImageBox(BoxNo).LostFocus, AddressOf ImageBoxLostForcus
        RemoveHandler LabelBox(BoxNo).LostFocus, AddressOf ImageBoxLostForcus
    End Sub
    Private Sub RemoveClickHandle(ByVal BoxNo As Integer)                                  'クリック・イベントを解除
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        RemoveHandler ImageBox(BoxNo).Click, AddressOf Selected
        RemoveHandler LabelBox(BoxNo).Click, AddressOf Selected
    End Sub
    Private Sub RemoveWClickHandle(ByVal BoxNo As Integer)                                 'Wクリック・イベントを解除
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        RemoveHandler ImageBox(BoxNo).DoubleClick, AddressOf DblClick
        RemoveHandler LabelBox(BoxNo).DoubleClick, AddressOf DblClick
    End Sub
    Private Sub RemoveDragStartHandle(ByVal BoxNo As Integer)                              'ドラッグ開始イベントを解除
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        RemoveHandler ImageBox(BoxNo).MouseMove, AddressOf Drag_Start
        RemoveHandler LabelBox(BoxNo).MouseMove, AddressOf Drag_Start
    End Sub
    Private Sub RemoveDragEnterHandle(ByVal BoxNo As Integer)                              'ドラッグの侵入イベントを解除
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        RemoveHandler ImageBox(BoxNo).DragEnter, AddressOf Drag_Enter
        RemoveHandler LabelBox(BoxNo).DragEnter, AddressOf Drag_Enter
    End Sub
    Private Sub RemoveDragDropHandle(ByVal BoxNo As Integer)                               'ドロップイベントを解除
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        RemoveHandler ImageBox(BoxNo).DragDrop, AddressOf Drag_Drop
        RemoveHandler LabelBox(BoxNo).DragDrop, AddressOf Drag_Drop
    End Sub
    Private Sub RemoveDragCanceHandle(ByVal BoxNo As Integer)
        If ImageBox(BoxNo) Is Nothing Then Exit Sub
        RemoveHandler ImageBox(BoxNo).QueryContinueDrag, AddressOf Drag_Cancel
        RemoveHandler LabelBox(BoxNo).QueryContinueDrag, AddressOf Drag_Cancel
    End Sub
    Private Sub DragDropRemove()                                                       'ドロップイベントを解除
        For BoxNo As Integer = 0 To ImageBox.Length - 1
            ImageBox(BoxNo).AllowDrop = False
            LabelBox(BoxNo).AllowDrop = False
        Next
        fMain.pnlImage.AllowDrop = False
    End Sub

    '================================================================================
    '　選択設定のクリア
    '================================================================================
    Private LastSelectedPoint As Integer = -1
    ''' <summary>
    ''' SelectFlag becomes True on the first selecting click, and only Unselect clears it.
    ''' </summary>
    Private SelectFlag As Boolean = False
    ''' <summary>
    ''' True from Cut until Paste or Unselect. While it is set, Shift- and Ctrl-clicks leave the
    ''' selection alone, but a plain click still selects one uncut record, which Paste then uses as
    ''' its target.
    ''' </summary>
    Private CutFlag As Boolean = False
    Private SelectedName As String
    ''' <summary>
    ''' SelectImaBoxGetInfo fills these from the last clicked or dragged control: the box number,
    ''' the record ID from ImageBox.Tag and the list index from LabelBox.Tag.
    ''' </summary>
    Private SelectedBoxNo As Integer
    Public SelectedPoint As Integer
    Public OldSelectedPoint As Integer
    Private SelectedID As Long
    ''' <summary>
    ''' Fourteen sort labels, ascending then descending for each of seven keys.
    ''' </summary>
    Public OrderName As String() = {"名前 昇順", "名前 降順", "高さ 昇順", "高さ 降順", "幅 昇順", "幅 降順", "サイズ 昇順", "サイズ 降順", "作成日 昇順", "作成日 降順", "更新日 昇順", "更新日 降順", "指定 昇順", "指定 降順"}
    Public SortOrder As Integer = 0
    Private MultiSelectFlag As Boolean = False
    ''' <summary>
    ''' True from the start of a drag out of this grid until that drag ends; Drag_Drop ignores any
    ''' drop while it is set, so dropping the grid's own files back onto it does nothing.
    ''' </summary>
    Public SelfDrag As Boolean = False
    Private InputBox As New TextBox
    Private OldFileName As String = Nothing
    ''' <summary>
    ''' Full paths that Drag_Start builds from the selected records in list order; FileMove2TView
    ''' moves exactly these.
    ''' </summary>
    Private DragList As String() = Nothing
    Public fDragImage As FrmDragImage
    ''' <summary>
    ''' Set by Drag_Enter and read by Drag_Drop to choose between URL handling and file handling.
    ''' </summary>
    Public URLFlag As Boolean = False
    Public DropFiles As String() = Nothing
    Public DropSourcePath As String = Nothing
    Public URLStr As String = Nothing

    ''' <summary>
    ''' Clears Selected and Cut on every record, removes frames, and resets the flags and menu
    ''' items. Because LastSelectedPoint becomes 0, a Shift-click on index 5 right afterwards
    ''' selects the shown records 0 to 5.
    ''' </summary>
    Public Sub Unselect()
        Dim Parts As ThumbnailRecord
        For No As Integer = 0 To ThumbnailList.Count - 1
            Parts = ThumbnailList(No)
            Parts.Selected = False
            Parts.Cut = False
            If No < ImageBox.Count Then SelectBox(No, CEnum.SelectStatus.UnSelect)
            ThumbnailList(No) = Parts
        Next
        SelectedPoint = 0
        LastSelectedPoint = 0
        SelectFlag = False
        CutFlag = False
        MultiSelectFlag = False
        fMain.CutMenu = False
        fMain.PasteMenu = False
        fMain.DeleteMenu = False
        fMain.RenameMenu = False
        fMain.PropertyMenu = False
    End Sub

    '================================================================================
    '　マウス・イベント処理
    '================================================================================
    Private Sub DblClick(ByVal sender As Object, ByVal e As EventArgs)                  'Wクリック
        ' Opens the image of the clicked box full size. The path is looked up by record ID through
        ' fMain.cDB; a missing record or a missing file only shows a message and plays a sound.
        Dim fFullScreen As New FrmFullScreen(fMain)
        SelectImaBoxGetInfo(sender, e)                                                  'クリックされたイメージボックスの情報を取得
        Dim fName As String = fMain.cDB.GetImageFullPathByID(SelectedID, 255)           'フルパス名の取得
        If fName Is Nothing Then
            fMain.MessageDisplay("IDが不正です。", True)
            fMain.PlaySound(CEnum.SoundEffect.Error)
            Exit Sub
        End If
        If Not IO.File.Exists(fName) Then
            fMain.MessageDisplay("ファイルが見つかりません。", True)
            fMain.PlaySound(CEnum.SoundEffect.Warning)
            Exit Sub
        End If

        Dim DisplayImage As Image
        Using dimg = IO.File.OpenRead(fName)                                            '画像をフルパスで取得
            Using src As Image = System.Drawing.Image.FromStream(dimg, True, True)
                DisplayImage = New Bitmap(src)                                          'ストリームを閉じた後も使えるように複製する
            End Using
        End Using
        fFullScreen.Image = DisplayImage                                                'Formを作る
        fFullScreen.Path = fName
        fFullScreen.Mode = 0
        fFullScreen.WaitMessage = False
        fFullScreen.TopLevel = True
        Dim ThisScreen As Screen
        ThisScreen = fMain.DisplayScreen
        fFullScreen.StartPosition = FormStartPosition.CenterScreen
        fFullScreen.Location = ThisScreen.Bounds.Location                               'Formの位置、大きさをセット
        fFullScreen.Show(fMain)
        fFullScreen.ShowImage()                                                         'Formを開き画像を表示
        DisplayImage.Dispose()
        fMain.cCommon.LogWrite(SelectedID.ToString & "番目のイメージをフルスクリーン表示", CEnum.LogLvl.Outline)
    End Sub

    ''' <summary>
    ''' Runs on every mouse move over a box but acts only while the left button is down. It gathers
    ''' every selected record of the whole list into DragList, not only the visible ones; with
    ''' nothing selected, SelfDrag is reset and no drag starts.
    ''' </summary>
    Private Sub Drag_Start(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)   'ドラッグ開始
        Dim ic As New ImageConverter
        ' マウスの左ボタンが押されているとき
        If e.Button = MouseButtons.Left Then
            SelfDrag = True
            SelectImaBoxGetInfo(sender, e)
            Dim Rec As ClassThumbnail.ThumbnailRecord
            Dim DraggSnum As Integer = -1                                                   'ドラッグ対象の件数
            Dim DraggStart As Integer = -1                                                  'ドラッグ対象の最初の位置
            'ドラッグ用のファイル一覧を作成
            For DragIndex As Integer = 0 To ThumbnailList.Count - 1
                Rec = ThumbnailList(DragIndex)
                If Rec.Selected Then
                    If DraggStart = -1 Then DraggStart = DragIndex
                    DraggSnum += 1
                    ' ReDim Preserve grows the array by one entry per selected record; DraggSnum
                    ' ends as the last index, so the file count is DraggSnum + 1.
                    ReDim Preserve DragList(DraggSnum)
                    DragList(DraggSnum) = fMain.cCommon.PathForming(fMain.CurrentPath) & Rec.FileName
                End If
            Next
            If DraggSnum = -1 Then
                Me.SelfDrag = False
                Exit Sub
            End If
            '選択を解除する。
            Call Display()
            '　ドラッグイメージ表示の準備
            If fMain.cSetting.DragImage = True Then
                Dim StartX As Integer = Cursor.Position.X               ' マウスの位置を
                Dim StartY As Integer = Cursor.Position.Y               'Imageの初期位置とする
                Rec = ThumbnailList(DraggStart)
                fDragImage = New FrmDragImage()
                With fDragImage                                        'ドラッグ中のカーソルを設定。
                    .ImageSize = fMain.ThumbnailSize
                    .picDrag.BackgroundImage = ic.ConvertFrom(Rec.Thumbnail)
                    .FileCount = DraggSnum + 1
                    .Location = New Point(StartX - fDragImage.picDrag.Width / 2, StartY - fDragImage.picDrag.Height / 2)
                End With
            End If
            ' The folder watcher stays stopped during the drag; Mouse_Move starts it again when
            ' the drag ends.
            fMain.FileSystemWatcher_Stop()                                  'Watcher停止
            fMain.MouseTimer_Enable(True, 20)                               'マウス追跡開始
            fMain.TView.AllowDrop = True                                    'Tree Viewをドロップ可能にする
            ' Another program is handed full paths of this system; DragList keeps the program's
            ' own path form, which FileMove2TView compares.
            Dim data As DataObject = New DataObject(DataFormats.FileDrop, Array.ConvertAll(DragList, AddressOf IO.Path.GetFullPath))
            ' DoDragDrop returns only when the drag ends, and it offers only the Move effect.
            ImageBox(SelectedBoxNo).DoDragDrop(data, DragDropEffects.Move)
        End If
    End Sub

    Private Sub Drag_Enter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)      'ドラッグ中
        ' Dropped paths clear URLFlag, whether they exist or not. Plain text sets it, and the drop
        ' is then treated as a web link.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then                           'ドラッグされてきたデータが対象ならば
            URLFlag = False                                                             '前回のドラッグの値を残さない
            Dim fArray() As String
            fArray = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If fArray IsNot Nothing Then
                For Each FileName As String In fArray
                    If IO.File.Exists(FileName) Then
                        URLFlag = False
                        Exit For
                    End If
                Next
            Else
                ' A FileDrop entry whose array is Nothing leaves Effect unset, so the drop is
                ' refused.
                Exit Sub
            End If
        ElseIf e.Data.GetDataPresent(DataFormats.Text) Then
            URLFlag = True
        End If
        ' Every other payload is accepted here, even one in neither format; Drag_Drop does the
        ' checking.
        e.Effect = DragDropEffects.All
    End Sub
    ''' <summary>
    ''' Accepts a drop from another program. A drag from this grid is ignored, a second entry while
    ''' one drop is being handled is refused through isDropDisposalFlag, and the watcher and the
    ''' drop targets are switched off first. Each rejecting path below restores the watcher, the
    ''' flag and DDEnable before it returns; on acceptance they stay off and the flag stays set.
    ''' </summary>
    Private Sub Drag_Drop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)      'ドロップ
        If SelfDrag Then
            SelfDrag = False
            Exit Sub
        End If

        ''再入（なぜか２度入る場合）を防ぐ
        If isDropDisposalFlag = True Then
            SelfDrag = False
            Exit Sub
        End If
        isDropDisposalFlag = True

        fMain.FileSystemWatcher_Stop()
        DDEnable = False

        'ドラッグイメージウインドウの終了
        If fDragImage IsNot Nothing Then
            fDragImage.Display = False
            fDragImage.Close()
        End If

        ' DropFiles is Nothing when the data holds no file list, as with a dragged URL.
        DropFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
        DropSourcePath = Nothing

        If fMain.MaxVolumeFlag Then
            fMain.PlaySound(CEnum.SoundEffect.Warning)
            fMain.MessageDisplay("画像数がライセンスで許諾された枚数に達しました。これ以上、画像を取り込むことは出来ません。", True)
            isDropDisposalFlag = False
            SelfDrag = False
            Exit Sub
        End If

        Dim LogMsg As String
        If Not URLFlag Then                                                                         '対象データの種類判別
            If DropFiles Is Nothing Then
                fMain.FileSystemWatcher_Start(fMain.CurrentPath)
                isDropDisposalFlag = False
                SelfDrag = False
                DDEnable = True
                Exit Sub
            Else
                fMain.MessageDisplay("外部から" & DropFiles.Count & "ファイルのドラッグアンドドロップが発生", False)
                URLStr = Nothing
            End If
        Else
            LogMsg = "Webブラウザからhtmlのドラッグアンドドロップ"
            URLStr = e.Data.GetData(DataFormats.Text).ToString
            If URLStr = vbCrLf Then
                fMain.MessageDisplay("正しいURLを取得できません。", False)
                Beep()
                fMain.FileSystemWatcher_Start(fMain.CurrentPath)
                isDropDisposalFlag = False
                SelfDrag = False
                DDEnable = True
                Exit Sub
            ElseIf InStr(URLStr.ToUpper, "HTTP") = 0 Then
                fMain.MessageDisplay("URL以外がドロップされました。", False)
                Beep()
                fMain.FileSystemWatcher_Start(fMain.CurrentPath)
                isDropDisposalFlag = False
                SelfDrag = False
                DDEnable = True
                Exit Sub
            Else
                fMain.MessageDisplay(LogMsg & "を受付 " & URLStr, False)
            End If
        End If
        If Not SelfDrag Then
            ' The work that follows starts from fMain.TimerDrop after 5 ms, once this handler has
            ' returned to the drag source; DropFiles and URLStr carry the dropped data.
            fMain.TimerDrop.Interval = 5        '操作応答保証用5[ms]タイマーセット
            fMain.TimerDrop.Enabled = True      'タイマ起動
        End If
    End Sub
    ''' <summary>
    ''' Called repeatedly during a drag that started here. KeyState bit 2 is the right mouse button,
    ''' so pressing it cancels the drag, closes the drag window and turns drops back on everywhere.
    ''' </summary>
    Private Sub Drag_Cancel(ByVal sender As Object, ByVal e As QueryContinueDragEventArgs)
        If (e.KeyState And 2) = 2 Then
            e.Action = DragAction.Cancel
            SelfDrag = False
            'ドラッグイメージウインドウの終了
            If fDragImage IsNot Nothing Then
                fDragImage.Display = False
                fDragImage.Close()
            End If
            fMain.pnlImage.AllowDrop = True
            For BoxNo As Integer = 0 To ImageBox.Length - 1
                ImageBox(BoxNo).AllowDrop = True
                LabelBox(BoxNo).AllowDrop = True
            Next
            fMain.pnlImage.AllowDrop = True
            isDropDisposalFlag = False
        End If
    End Sub

    ''' <summary>
    ''' Follows the cursor during a drag out of this grid. When SelfDrag is already False, as after
    ''' a drop or a right-button cancel, it stops the mouse timer, closes the drag window and
    ''' restarts the folder watcher.
    ''' </summary>
    Public Sub Mouse_Move()
        If Not SelfDrag Then
            fMain.MouseTimer_Enable(False, 20)
            'ドラッグイメージウインドウの終了
            If fDragImage IsNot Nothing Then
                fDragImage.Display = False
                fDragImage.Close()
            End If
            fMain.FileSystemWatcher_Start(fMain.CurrentPath)
            Exit Sub
        End If
        ' Once the left button is up, the drag is treated as over: drops are disabled and the tree
        ' view stops accepting drops. A release over the tree leaves the end of the drag to
        ' TView_DragDrop, which moves the files with their records or refuses the drop (under Mono
        ' the drop can arrive after this tick); anywhere else the folder is scanned again with
        ' cDiscover.Start.
        If (Control.MouseButtons And System.Windows.Forms.MouseButtons.Left) <> System.Windows.Forms.MouseButtons.Left Then   'ドラッグ中断
            fMain.MouseTimer_Enable(False, 20)
            If fDragImage IsNot Nothing Then
                'ドラッグイメージウインドウの終了
                fDragImage.Display = False
                fDragImage.Close()
            End If
            isDropDisposalFlag = False
            DDEnable = False        'Controlのドロップ認可を削除
            fMain.TView.AllowDrop = False       'FrmMain.Treeviewのドロップをキャンセル
            fMain.FileSystemWatcher_Start(fMain.CurrentPath)

            If Not fMain.TView.RectangleToScreen(fMain.TView.ClientRectangle).Contains(Cursor.Position) Then fMain.cDiscover.Start(fMain.CurrentPath)
            Exit Sub
        End If
        Dim x As Integer = Cursor.Position.X
        Dim y As Integer = Cursor.Position.Y
        If fMain.cSetting.DragImage = True Then                                                         'ドラッグ・イメージウインドウ移動
            ' Here the window is centred horizontally and sits one full image height above the
            ' cursor, whereas Drag_Start centred it both ways; it becomes visible on the first
            ' move.
            fDragImage.Location = New Point(x - fDragImage.picDrag.Width / 2, y - fDragImage.picDrag.Height)
            If Not fDragImage.Display Then fDragImage.Display = True
        End If
    End Sub

    '================================================================================
    '　プライベート関数
    '================================================================================
    Private Sub SelectBox(ByVal BoxNo As Integer, ByVal Status As Integer)
        Dim OldSq As Image = ImageBox(BoxNo).Image                                          '前の枠
        If Status = CEnum.SelectStatus.UnSelect Then                                        '選択解除の時は枠を消す
            ImageBox(BoxNo).Image = Nothing
            If OldSq IsNot Nothing Then OldSq.Dispose()
            LabelBox(BoxNo).BackColor = SystemColors.Control
            Exit Sub
        End If
        Dim X As Integer = ImageBox(BoxNo).Width
        Dim Y As Integer = ImageBox(BoxNo).Height
        Dim selectedSq As New Bitmap(X, Y)                                                  'ビットマップに枠を描く
        Dim g As Graphics = Graphics.FromImage(selectedSq)
        Dim p As New Pen(Color.Orange, 3)

        If Status = CEnum.SelectStatus.Select Then
            p.Color = Color.SkyBlue
            LabelBox(BoxNo).BackColor = Color.SkyBlue                                        '選択状態の記憶
        ElseIf Status = CEnum.SelectStatus.Cut Then                                         '      　選択状態の記憶(Cut処理)
            p.Color = Color.Gray
            LabelBox(BoxNo).BackColor = Color.Gray                                          '      　選択状態の記憶(Cut処理)
        End If
        ' The 3-pixel pen is kept inside the bitmap: for a 100 x 75 box the right edge is drawn at
        ' x = 96 and the bottom edge at y = 70.
        g.DrawLine(p, 0, 0, X - 3, 0)
        g.DrawLine(p, X - 1 - 3, 0, X - 1 - 3, Y - 1)
        g.DrawLine(p, 0, Y - 1 - 3 - 1, X - 1 - 3, Y - 1 - 3 - 1)
        g.DrawLine(p, 0, 0, 0, Y - 1 - 3)
        g.Dispose()
        p.Dispose()
        ImageBox(BoxNo).Image = selectedSq
        If OldSq IsNot Nothing Then OldSq.Dispose()
    End Sub
    Private Sub UnSelectImageBox()                                                      '選択状態の設定をクリア
        Dim Parts As ThumbnailRecord
        Dim BoxNo As Integer = 0
        For No As Integer = fMain.VScrollBar.Value * ColumnNum To (fMain.VScrollBar.Value + RowNum) * ColumnNum - 1
            If No < ThumbnailList.Count Then
                Parts = ThumbnailList(BoxNo)
                Parts.Selected = False
                Parts.Cut = False
                ThumbnailList(BoxNo) = Parts
                SelectBox(BoxNo, CEnum.SelectStatus.UnSelect)
                BoxNo += 1
            End If
        Next

    End Sub
    ''' <summary>
    ''' A click on a box disables the folder buttons, and they are enabled again whenever a box or
    ''' label loses focus.
    ''' </summary>
    Private Sub ImageBoxLostForcus(ByVal sender As Object, ByVal e As EventArgs)            'メニューの選択制御
        fMain.btnDeleteFolder.Enabled = True
        fMain.btnFolderRename.Enabled = True
        fMain.btnMakeFolder.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles a click on a box or label. The record is looked up by list index; clicks past the
    ''' end of the list and clicks on a cut record do nothing. Left clicks change the selection
    ''' according to the modifier key, while a right click leaves the selection as it is and, once
    ''' any selection has been made, opens the context menu.
    ''' </summary>
    Private Sub Selected(ByVal sender As Object, ByVal e As EventArgs)                  'クリックされたイメージボックス上の処理
        fMain.btnDeleteFolder.Enabled = False
        fMain.btnFolderRename.Enabled = False                                           '　メニュー制御
        fMain.btnMakeFolder.Enabled = False
        SelectImaBoxGetInfo(sender, e)                                                  '　クリックされたイメージボックスの情報を取得
        If SelectedPoint >= ThumbnailList.Count Then Exit Sub
        Dim Parts As ThumbnailRecord = ThumbnailList(SelectedPoint)
        If Parts.Cut Then Exit Sub
        ImageBox(SelectedBoxNo).Focus()
        ' ControlKey 1 is Shift and 2 is Control. The range runs between the last clicked list
        ' index (LastSelectedPoint) and this one. Only boxes on screen are marked, so items in
        ' the range that are scrolled out of view stay unselected.
        If fMain.ControlKey = CEnum.ControlKey.Shift Then                                'Shift＋クリック選択
            If LastSelectedPoint = -1 Then Exit Sub
            If DirectCast(e, MouseEventArgs).Button = MouseButtons.Left Then
                If CutFlag Then
                    'cut中（選択されているｲﾒｰｼﾞがある）の時は選択処理を行わない。
                Else
                    Dim StartPointHigh, StartPointLow As Integer
                    If SelectedPoint > LastSelectedPoint Then
                        StartPointHigh = SelectedPoint
                        StartPointLow = LastSelectedPoint
                    Else
                        StartPointHigh = LastSelectedPoint
                        StartPointLow = SelectedPoint
                    End If
                    For No As Integer = StartPointLow To StartPointHigh
                        ' Each shown box whose list index lies in the range is marked, so clicking
                        ' index 9 after index 4 marks the shown records 4 to 9.
                        For Box As Integer = 0 To LabelBox.Count - 1
                            Dim BoxPoint As Integer = CType(LabelBox(Box).Tag, Integer)
                            If BoxPoint >= StartPointLow And BoxPoint <= StartPointHigh Then
                                Parts = ThumbnailList(BoxPoint)
                                Parts.Selected = True
                                SelectBox(Box, CEnum.SelectStatus.Select)
                                ThumbnailList(BoxPoint) = Parts
                            End If
                        Next
                    Next
                    LastSelectedPoint = SelectedPoint
                    SelectFlag = True
                    fMain.RenameMenu = False
                    fMain.PropertyMenu = False
                    MultiSelectFlag = True
                End If
            End If
        Else
            If fMain.ControlKey = CEnum.ControlKey.Ctrl Then                                 'Control+クリック選択
                If DirectCast(e, MouseEventArgs).Button = MouseButtons.Left Then
                    If CutFlag Then
                        'cut中（選択されているｲﾒｰｼﾞがある）の時は選択処理を行わない。
                    Else
                        Parts.Selected = True
                        SelectBox(SelectedBoxNo, CEnum.SelectStatus.Select)
                        ThumbnailList(SelectedPoint) = Parts
                        LastSelectedPoint = SelectedPoint
                        fMain.contxtRename.Enabled = False
                        SelectFlag = True
                        MultiSelectFlag = True
                    End If
                End If
            Else
                If DirectCast(e, MouseEventArgs).Button = MouseButtons.Left Then
                    If Parts.Cut Then
                        'cut中（選択されているｲﾒｰｼﾞがある）の時は選択処理を行わない。
                    Else
                        '前に選択されていたデータの選択解除
                        For No As Integer = 0 To ThumbnailList.Count - 1
                            ' Each selected record loses its flag, and every shown box whose
                            ' record is still flagged loses its frame.
                            Dim Rec As ThumbnailRecord = ThumbnailList(No)
                            If Rec.Selected Then
                                Rec.Selected = False
                                Dim BoxNo As Integer = 0
                                For DispNo As Integer = fMain.VScrollBar.Value * ColumnNum To (fMain.VScrollBar.Value + RowNum) * ColumnNum - 1
                                    If DispNo < ThumbnailList.Count Then
                                        If ThumbnailList(DispNo).Selected Then SelectBox(BoxNo, CEnum.SelectStatus.UnSelect)
                                    End If
                                    BoxNo += 1
                                Next
                                ThumbnailList(No) = Rec
                            End If
                        Next
                        Parts.Selected = True
                        SelectBox(SelectedBoxNo, CEnum.SelectStatus.Select)
                        ThumbnailList(SelectedPoint) = Parts
                        LastSelectedPoint = SelectedPoint
                        SelectFlag = True
                        MultiSelectFlag = False                                                     '単一選択に戻す
                        CurrentBoxNumber = SelectedBoxNo
                    End If
                End If
            End If
        End If
        If SelectFlag = True Then
            ' For a right click, the Rename item needs a single selection with no pending cut, and
            ' Paste is offered only when the clicked record is selected while a cut is pending.
            If DirectCast(e, MouseEventArgs).Button = MouseButtons.Right Then
                If MultiSelectFlag Or CutFlag Then
                    fMain.RenameMenu = False
                Else
                    fMain.RenameMenu = True
                End If
                If ThumbnailList(SelectedPoint).Selected And CutFlag = True Then
                    fMain.PasteMenu = True
                Else
                    fMain.PasteMenu = False
                End If
                fMain.cCommon.LogWrite("コンテキストメニュー表示", CEnum.LogLvl.Outline)
                fMain.ContMenuStrip.Show(Cursor.Position)                                   'コンテキスト・メニュー

            End If
            ' With no pending cut, Cut, Delete and Properties are enabled, and Rename only for a
            ' single selection.
            If Not CutFlag Then
                fMain.CutMenu = True
                fMain.DeleteMenu = True
                If Not MultiSelectFlag Then
                    fMain.RenameMenu = True
                Else
                    fMain.RenameMenu = False
                End If
                fMain.PropertyMenu = True
            End If
        End If

    End Sub

    '================================================================================
    '　カットと貼り付けの処理
    '================================================================================
    Public Sub Cut()
        ' Turns every selected record into a cut record, then draws gray frames on the shown
        ' boxes. CurrentBoxNumber steps once per visible slot, so box numbers stay aligned with
        ' the range; with the bar at 2 and 4 columns, record 9 is drawn in box 1.
        Dim Parts As ThumbnailRecord
        For No As Integer = 0 To ThumbnailList.Count - 1
            Parts = ThumbnailList(No)
            If Parts.Selected Then
                Parts.Selected = False
                Parts.Cut = True
                ThumbnailList(No) = Parts
            End If
        Next

        CurrentBoxNumber = 0
        For No As Integer = fMain.VScrollBar.Value * ColumnNum To (fMain.VScrollBar.Value + RowNum) * ColumnNum - 1
            If No < ThumbnailList.Count Then
                If ThumbnailList(No).Cut Then SelectBox(CurrentBoxNumber, CEnum.SelectStatus.Cut)
            End If
            CurrentBoxNumber += 1
        Next
        fMain.PasteMenu = True
        fMain.CutMenu = False
        fMain.DeleteMenu = False
        fMain.RenameMenu = False
        fMain.PropertyMenu = False

        CutFlag = True
    End Sub

    Public Sub Paste()
        ' Moves the cut records in front of the selected record and saves the new order.
        If Not ThumbnailList.Exists(Function(t) t.Selected) Then Exit Sub            '貼り付け先が選択されていなければ何もしない
        Dim DataList As New Stack(Of ThumbnailRecord)
        Dim Parts As ThumbnailRecord
        Dim SelectedID As Long
        ' The reverse walk removes cut records without shifting indexes still to be visited, and
        ' it pushes them last to first, so popping returns them in their original order. When
        ' several records are selected, the one with the smallest index sets SelectedID, because
        ' it is reached last.
        For No As Integer = ThumbnailList.Count - 1 To 0 Step -1                                    'カット対象のデータをリストから削除
            Parts = ThumbnailList(No)
            If Parts.Cut Then
                DataList.Push(Parts)
                ThumbnailList.RemoveAt(No)
            End If
            If Parts.Selected Then SelectedID = Parts.ID                                            '選択対象のIDを記録
        Next
        For No As Integer = 0 To ThumbnailList.Count - 1                                            '選択されているレコードを検出
            Parts = ThumbnailList(No)
            If Parts.ID = SelectedID Then                                                           'カット対象のデータをリストに追加
                ' The loop bound is read once, before Pop empties the stack. Example: [A, B cut,
                ' C, D cut, E selected] becomes [A, C, E], then B and D go in at E's index, giving
                ' [A, C, B, D, E].
                For i As Integer = 0 To DataList.Count - 1
                    ThumbnailList.Insert(No + i, DataList.Pop)
                Next
                Exit For
            End If
        Next
        ' DisplayNo is renumbered 0 to n-1 from the new order, and that number is what gets
        ' written back.
        For No As Integer = 0 To ThumbnailList.Count - 1                                    'ソート番号の振り直し
            Parts = ThumbnailList(No)
            Parts.DisplayNo = No
            ThumbnailList(No) = Parts
        Next
        ' If either database step fails, End terminates the whole application right after the
        ' message and the sound.
        If Not (fMain.cDB.ChangSortOrder(True, fMain.cDiscover.FolderNo)) Then
            fMain.PlaySound(CEnum.SoundEffect.Error)
            fMain.MessageDisplay("データベースの更新に失敗しました。", True)
            End
        End If
        For i As Integer = 0 To fMain.cThbnail.ThumbnailList.Count - 1
            Parts = fMain.cThbnail.ThumbnailList(i)
            If Not fMain.cDB.UpdateImageRecord(Parts) Then
                fMain.PlaySound(CEnum.SoundEffect.Error)
                fMain.MessageDisplay("データベースの更新に失敗しました。", True)
                End
            End If
        Next
        For No As Integer = 0 To ThumbnailList.Count - 1                            'リストを更新
            Parts = ThumbnailList(No)
            If Parts.Cut Then
                Parts.Cut = False
                ThumbnailList(No) = Parts
            End If
        Next

        fMain.PasteMenu = False                                                     'コンテキストメニュー制御
        EraseImage(False)                                                           '画面再描画
        Display()
        CutFlag = False
    End Sub

    ''' <summary>
    ''' Opens the hidden InputBox over the label of the first shown box whose record is selected; an
    ''' exception during the search stops it.
    ''' </summary>
    Public Sub ReNameOne()                                                                          'ファイル名の変更
        Dim Rec As ClassThumbnail.ThumbnailRecord
        Dim No As Integer
        Dim BoxNo As Integer
        For BoxNo = 0 To ImageBox.Count - 1                                                         '選択されているイメージを検索
            Try
                Rec = ThumbnailList(LabelBox(BoxNo).Tag)
                If Rec.Selected Then
                    No = BoxNo
                    Exit For
                End If
            Catch ex As Exception
                Exit For
            End Try
        Next

        Dim id As Long = ImageBox(No).Tag                                                           'テキストボックスを選択イメージに表示
        Dim pic As Label
        pic = LabelBox(No)
        With InputBox
            .Size = New Size(pic.Width, pic.Height)
            .Location = pic.Location
            .Size = pic.Size
            .Text = pic.Text
            .Visible = True
            .Tag = id
            .WordWrap = True
            .Multiline = True
            .Font = fMain.bFont
            .Focus()
        End With

        ' OldFileName comes from the record with the box's ID and keeps its extension, which
        ' _inputBoxLeave puts back on the edited name.
        For BoxNo = 0 To ThumbnailList.Count - 1
            Rec = ThumbnailList(BoxNo)
            If Rec.ID = id Then
                OldFileName = Rec.FileName
                Exit For
            End If
        Next

        ' InputBox_Normal removes these handlers, so each opening adds one pair and every closing
        ' path takes it away again.
        AddHandler InputBox.Leave, AddressOf _inputBoxLeave
        AddHandler InputBox.KeyDown, AddressOf _InputBoxEnter

        fMain.ResumeLayout(False)               're-layout the form

    End Sub
    ''' <summary>
    ''' Commits the rename when the text box loses focus. An invalid name or an overlong path keeps
    ''' the box open and focused; empty input, an unchanged name, an existing target, a missing
    ''' source or a failed move closes it without renaming.
    ''' </summary>
    Private Sub _inputBoxLeave(ByVal sendr As Object, ByVal e As System.EventArgs)                      'テキストボックス名の変更処理
        Dim Rec As ClassThumbnail.ThumbnailRecord
        Dim OldName As String = IO.Path.GetFileNameWithoutExtension(OldFileName)
        Dim Extent As String = IO.Path.GetExtension(OldFileName)
        Dim id As Long = InputBox.Tag

        If InputBox.Text.Length = 0 Then                                                     'ファイル名の判定
            InputBox.Text = OldName                                                         '入力文字なし
            InputBox_Normal()
            Exit Sub
        End If
        ' These checks run only when the name differs by more than letter case.
        If OldName.ToUpper <> InputBox.Text.ToUpper Then
            If Not fMain.cCommon.FileNameValidtion(InputBox.Text) Then
                fMain.MessageDisplay("ファイル名に使えない文字が含まれています。", True)
                fMain.PlaySound(CEnum.SoundEffect.Cation)
                InputBox.Focus()
                Exit Sub
            End If
            If fMain.cCommon.LenB(fMain.CurrentPath & InputBox.Text & Extent) > 260 Then '260バイトより長い場合警告
                fMain.MessageDisplay("フォルダ名を含めた長さが、制限を超えています。", True)
                fMain.PlaySound(CEnum.SoundEffect.Error)
                InputBox.Focus()
                Exit Sub
            End If
        End If

        Dim OldPath As String = fMain.CurrentPath & OldFileName                                          '動作用変数設定
        Dim NewPath As String = fMain.CurrentPath & InputBox.Text & Extent
        NewPath = Trim(NewPath)
        ' Paths are compared without case, so renaming cat.jpg to Cat.jpg ends here and the file
        ' keeps its old name.
        If OldPath.ToLower = NewPath.ToLower Then                                                        '変化なしは何もしない
            InputBox_Normal()
            Exit Sub
        End If
        If IO.File.Exists(NewPath) Then                                                         '同じ名前のデータがディスク内にあるならそのまま閉じる決め
            fMain.MessageDisplay("新しい名前のファイルが存在します。", False)
            fMain.PlaySound(CEnum.SoundEffect.Cation)
            InputBox_Normal()
            Exit Sub
        End If
        If IO.File.Exists(OldPath) Then                                                         'ファイルの名前変更開始
            Dim ReanameOK As Boolean = True                                                    '変更OK/NGフラグ
            Dim ErrMsg As String = Nothing
            Try
                IO.File.Move(OldPath, NewPath)
            Catch ex As System.IO.IOException                                           'ファイル名が異常な場合
                ErrMsg = ex.ToString
                ReanameOK = False
            Catch ex As System.ArgumentException                                        'フォルダ・パスに長すぎる場合
                ErrMsg = ex.ToString
                ReanameOK = False
            Catch ex As System.UnauthorizedAccessException                              'その他
                ErrMsg = ex.ToString
                ReanameOK = False
            Catch ex As System.Security.SecurityException                               'システムエラー（ドライスのなし等）
                ErrMsg = ex.ToString
                ReanameOK = False
            Catch ex As Exception                                                       'その他のエラー
                ErrMsg = ex.ToString
                ReanameOK = False
            End Try
            If Not ReanameOK Then
                fMain.cCommon.LogWrite("ファイルの改名に失敗 Old=" & OldPath & " New=" & NewPath & vbCrLf & ErrMsg, CEnum.LogLvl.Outline)
                fMain.MessageDisplay("ファイル名の改名に失敗しました。", True)
                fMain.PlaySound(CEnum.SoundEffect.Error)
                InputBox_Normal()
                Exit Sub
            End If
        Else                                                                                    '改名するファイルが存在しない場合
            fMain.MessageDisplay("このファイルは既に存在していません。", True)
            fMain.PlaySound(CEnum.SoundEffect.Error)
            InputBox_Normal()
            Exit Sub
        End If
        ' Only shown boxes are searched, with the record found through LabelBox.Tag. The first
        ' match is written to the list and the database, and on success NearImageGetCache is
        ' called for that ID.
        For BoxNo As Integer = 0 To ImageBox.Count - 1                                          'DB,ThumnailList,LabelBox DBの更新
            Rec = ThumbnailList(LabelBox(BoxNo).Tag)
            If Rec.ID = id Then
                Rec.FileName = InputBox.Text & Extent
                ThumbnailList(LabelBox(BoxNo).Tag) = Rec
                If Not fMain.cDB.UpdateImageRecord(Rec) Then
                    fMain.MessageDisplay("データベースの更新に失敗しました。", True)
                    fMain.PlaySound(CEnum.SoundEffect.Error)
                    Exit For
                Else
                    Dim rc As New ClassImageCompare.CompCacheRecord
                    fMain.cImageCompare.NearImageGetCache(Rec.ID, rc, True)
                End If
                Exit For
            End If
        Next
        ' The first box with the selection colour gets the new text without its extension, the
        ' same way Display shows names.
        For i As Integer = 0 To LabelBox.Count - 1
            If LabelBox(i).BackColor = Color.SkyBlue Then
                LabelBox(i).Text = InputBox.Text
                Exit For
            End If
        Next
        InputBox_Normal()
        fMain.MessageDisplay("ファイルの改名 終了", False)
    End Sub
    ''' <summary>
    ''' Hides and shrinks the box and detaches both handlers, so a later focus change does not run
    ''' the rename again.
    ''' </summary>
    Private Sub InputBox_Normal()
        With InputBox
            .Size = New Size(0, 0)
            .Location = New Point(0, 0)
            .Size = New Size(0, 0)
            .Text = ""
            .Visible = False
        End With
        RemoveHandler InputBox.Leave, AddressOf _inputBoxLeave
        RemoveHandler InputBox.KeyDown, AddressOf _InputBoxEnter
    End Sub
    ''' <summary>
    ''' Enter moves focus to pnlImage, which raises Leave and so commits the rename. Escape puts the
    ''' old name back before clearing the active control, so the Leave that follows finds no change
    ''' and only closes the box.
    ''' </summary>
    Private Sub _InputBoxEnter(ByVal sender As Object, ByVal e As KeyEventArgs)                         'エンターキーでテキストボックスを閉じる
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            fMain.pnlImage.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            InputBox.Text = IO.Path.GetFileNameWithoutExtension(OldFileName)
            fMain.ActiveControl = Nothing
        End If
    End Sub

    '================================================================================
    '　選択されているものの情報を取得
    '================================================================================
    Private Sub SelectImaBoxGetInfo(ByVal sender As Object, ByVal e As EventArgs)                        'クリックされたイメージ・ボックスの情報を取得
        ' A Label's ToString begins with its type name, which contains Label; any other sender is
        ' cast to PictureBox. Both branches take the last three characters of the control name, so
        ' Label007 and PictureBox007 both give box 7, and only box numbers up to 999 map back
        ' correctly.
        If InStr(sender.ToString, "Label") > 0 Then                                                      'ラベルをクリックされた時
            'クリックされたボックス情報を取得
            SelectedName = (CType(sender, Label)).Name
            SelectedBoxNo = CInt(SelectedName.Substring(SelectedName.Length - 3, 3))                     '選択されたImageBoxNo,ImageBoxID, No(ThumbnailList)
            SelectedID = ImageBox(SelectedBoxNo).Tag
            SelectedPoint = CType(LabelBox(SelectedBoxNo).Tag, Integer)
        Else                                                                                    'イメージ・ボックスをクリックされた時
            'クリックされたボックス情報を取得
            SelectedName = (CType(sender, PictureBox)).Name
            SelectedBoxNo = CInt(SelectedName.Substring(SelectedName.Length - 3, 3))                     '選択されたImageBoxNo,ImageBoxID, No(ThumbnailList)
            SelectedID = ImageBox(SelectedBoxNo).Tag
            SelectedPoint = CType(LabelBox(SelectedBoxNo).Tag, Integer)
        End If
    End Sub

    '================================================================================
    '　フォルダの移動処理
    '================================================================================
    Public Sub FileMove2TView(ByVal DestinationPath As String)                              '選択されているファイルの移動
        ' Moves the files in DragList to DestinationPath and gives the moved records the
        ' destination folder number. A positive number from the lookup also sets
        ' fMain.FolderAddDeleteCount to 1; a negative one is used as its absolute value.
        Cursor.Current = Cursors.WaitCursor
        fMain.cCommon.GetPathWithTreeView(fMain.CurrentPath)
        Dim FileMoveOK As Boolean = True
        Dim destFolderNo As Integer
        Dim dbcon As Byte = fMain.cDB.DB_Open("zalvero")
        destFolderNo = fMain.cDB.GetFilderNumberByPath(dbcon, DestinationPath)           'dbからフォルダNoを取得
        If destFolderNo > 0 Then
            fMain.FolderAddDeleteCount = 1
        Else
            destFolderNo = Math.Abs(destFolderNo)
        End If
        fMain.cDB.DB_Close(dbcon)

        ' Each path from the last drag is moved, even after an earlier failure. Failures are
        ' reported once, at the end; their records stay in the list and in their folder.
        Dim FailedList As New List(Of String)
        For Each OldPath As String In DragList
            If Not fMain.cFileOpe.FileMove(OldPath, DestinationPath, "") Then
                FileMoveOK = False
                FailedList.Add(OldPath)
            End If
        Next
        For No As Integer = 0 To ThumbnailList.Count - 1
            Dim Rec As ThumbnailRecord = ThumbnailList(No)
            ' A selected record whose file failed to move is unselected, so it is neither updated
            ' nor removed. Its path is rebuilt in the same form Drag_Start used for DragList, so
            ' the two match.
            If Rec.Selected AndAlso FailedList.Contains(fMain.cCommon.PathForming(fMain.CurrentPath) & Rec.FileName) Then
                Rec.Selected = False                                                    '移動できなかったものは残す
                ThumbnailList(No) = Rec
            End If
            If Rec.Selected Then
                Rec.FolderNo = destFolderNo
                ThumbnailList(No) = Rec
                fMain.cDB.UpdateImageRecord(Rec)
                Dim rc As New ClassImageCompare.CompCacheRecord
                fMain.cImageCompare.NearImageGetCache(Rec.ID, rc, True)
            End If
        Next
        ' Moved records are removed from the back of the list, so the earlier indexes stay valid
        ' while the loop runs.
        For No As Integer = ThumbnailList.Count - 1 To 0 Step -1
            If ThumbnailList(No).Selected Then ThumbnailList.RemoveAt(No)
        Next
        If Not FileMoveOK Then
            fMain.PlaySound(CEnum.SoundEffect.Warning)
            fMain.MessageDisplay("いくつかのファイルの移動に失敗しました。", True)
        End If
        ' These release the locks that were set during the drag and drop.
        isDropDisposalFlag = False                                                      'ドロップ動作ロック　解除
        DDEnable = True                                                                     'Controlのドロップ認可
        SelfDrag = False                                                                 '自Controlへのドラッグ防止を解除
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Rescans the current folder with cDiscover.Start. AfterSelect is detached for the duration,
    ''' so tree selections raised during the scan do not reach TView_AfterSelect; it is attached
    ''' again afterwards.
    ''' </summary>
    Public Sub TView_Node_Selected()
        Dim FM As FrmMain
        FM = fMain
        RemoveHandler FM.TView.AfterSelect, AddressOf FM.TView_AfterSelect
        Dim logtxt As String = "画像取込処理"
        FM.cCommon.LogWrite(logtxt & "開始", CEnum.LogLvl.Outline)
        FM.stsSearchMode.Text = "Single"
        FM.cDiscover.Start(FM.CurrentPath)
        FM.cCommon.LogWrite(logtxt & "終了", CEnum.LogLvl.Outline)
        AddHandler FM.TView.AfterSelect, AddressOf FM.TView_AfterSelect
        FM.pnlRight.Focus()
        Cursor.Current = Cursors.Default
        FM = Nothing
    End Sub

    Public Sub AllSelected()
        For i As Integer = 0 To ThumbnailList.Count - 1
            Dim Thum As ThumbnailRecord = ThumbnailList(i)
            Thum.Selected = True
            ThumbnailList(i) = Thum
        Next
        ' Display redraws every shown box with its selection frame.
        Display()
        fMain.cCommon.LogWrite("全件選択", CEnum.LogLvl.Outline)
    End Sub
End Class
