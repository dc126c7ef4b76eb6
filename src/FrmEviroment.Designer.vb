<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEviroment
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1_System = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.radSilentDisable = New System.Windows.Forms.RadioButton()
        Me.radSilentEnable = New System.Windows.Forms.RadioButton()
        Me.lblSystemRequest = New System.Windows.Forms.Label()
        Me.cmbCacheParallel = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.btnSystemCancel = New System.Windows.Forms.Button()
        Me.btnSystem_Save = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDB_Write_Buffer = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblReadBuf = New System.Windows.Forms.Label()
        Me.txtFileReadBuffer = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbReadParalel = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbAuxUnit = New System.Windows.Forms.ComboBox()
        Me.txtMaxUseMemory = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2_Delete = New System.Windows.Forms.TabPage()
        Me.btnExclusion = New System.Windows.Forms.Button()
        Me.chkUseEqualFolder = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtSmallImageHeight = New System.Windows.Forms.TextBox()
        Me.lblDeleteRequest = New System.Windows.Forms.Label()
        Me.btnDelete_Cancel = New System.Windows.Forms.Button()
        Me.btnDelete_Save = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btnDuplicate_Dir = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtDuplicate_Path = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.btnSmallDir = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtSmallFile_Path = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnDeleteDir = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDeleteFile_Path = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtSmallImage_FileSize = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSmallImageWidth = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkSmallFile = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnOtherFileDir = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtOtherFile_Path = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkOtherFile_Move = New System.Windows.Forms.CheckBox()
        Me.btnNotReadDir = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtNotRead_Path = New System.Windows.Forms.TextBox()
        Me.chkNotReadFile_Move = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage3_Slidshow = New System.Windows.Forms.TabPage()
        Me.btnSlidshow_Cancel = New System.Windows.Forms.Button()
        Me.btnSlidhow_Save = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.chkNextImage = New System.Windows.Forms.CheckBox()
        Me.chkDifferentImageAll = New System.Windows.Forms.CheckBox()
        Me.chkUseMultiMonitorAll = New System.Windows.Forms.CheckBox()
        Me.numAllFilesDisplayInterval = New System.Windows.Forms.NumericUpDown()
        Me.lblAllInterbal = New System.Windows.Forms.Label()
        Me.radAllFilesRandom = New System.Windows.Forms.RadioButton()
        Me.radAllFilesSequence = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDifferentImageSingle = New System.Windows.Forms.CheckBox()
        Me.chkUseMultiMonitorSingle = New System.Windows.Forms.CheckBox()
        Me.numDirectoryDisplayInterval = New System.Windows.Forms.NumericUpDown()
        Me.lblSingleInterbal = New System.Windows.Forms.Label()
        Me.radDirectoryRandom = New System.Windows.Forms.RadioButton()
        Me.radDirectorySequence = New System.Windows.Forms.RadioButton()
        Me.TabPage4_ExternalProgram = New System.Windows.Forms.TabPage()
        Me.btnExternalSearch = New System.Windows.Forms.Button()
        Me.txtExternalProgramPath = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtExternalProgramName = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.btnExternalProgramCancel = New System.Windows.Forms.Button()
        Me.btnExternalProgram_Save = New System.Windows.Forms.Button()
        Me.EProv = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1_System.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2_Delete.SuspendLayout()
        Me.TabPage3_Slidshow.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numAllFilesDisplayInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numDirectoryDisplayInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4_ExternalProgram.SuspendLayout()
        CType(Me.EProv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1_System)
        Me.TabControl1.Controls.Add(Me.TabPage2_Delete)
        Me.TabControl1.Controls.Add(Me.TabPage3_Slidshow)
        Me.TabControl1.Controls.Add(Me.TabPage4_ExternalProgram)
        Me.TabControl1.Location = New System.Drawing.Point(5, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(6, 0)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(775, 537)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1_System
        '
        Me.TabPage1_System.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage1_System.Controls.Add(Me.GroupBox3)
        Me.TabPage1_System.Controls.Add(Me.lblSystemRequest)
        Me.TabPage1_System.Controls.Add(Me.cmbCacheParallel)
        Me.TabPage1_System.Controls.Add(Me.Label4)
        Me.TabPage1_System.Controls.Add(Me.Label28)
        Me.TabPage1_System.Controls.Add(Me.Label27)
        Me.TabPage1_System.Controls.Add(Me.btnSystemCancel)
        Me.TabPage1_System.Controls.Add(Me.btnSystem_Save)
        Me.TabPage1_System.Controls.Add(Me.Label6)
        Me.TabPage1_System.Controls.Add(Me.txtDB_Write_Buffer)
        Me.TabPage1_System.Controls.Add(Me.Label5)
        Me.TabPage1_System.Controls.Add(Me.lblReadBuf)
        Me.TabPage1_System.Controls.Add(Me.txtFileReadBuffer)
        Me.TabPage1_System.Controls.Add(Me.Label3)
        Me.TabPage1_System.Controls.Add(Me.cmbReadParalel)
        Me.TabPage1_System.Controls.Add(Me.Label2)
        Me.TabPage1_System.Controls.Add(Me.cmbAuxUnit)
        Me.TabPage1_System.Controls.Add(Me.txtMaxUseMemory)
        Me.TabPage1_System.Controls.Add(Me.Label1)
        Me.TabPage1_System.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1_System.Name = "TabPage1_System"
        Me.TabPage1_System.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1_System.Size = New System.Drawing.Size(767, 510)
        Me.TabPage1_System.TabIndex = 0
        Me.TabPage1_System.Text = "システム"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.radSilentDisable)
        Me.GroupBox3.Controls.Add(Me.radSilentEnable)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 215)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(283, 49)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "静音モード"
        '
        'radSilentDisable
        '
        Me.radSilentDisable.AutoSize = True
        Me.radSilentDisable.Checked = True
        Me.radSilentDisable.Location = New System.Drawing.Point(131, 21)
        Me.radSilentDisable.Name = "radSilentDisable"
        Me.radSilentDisable.Size = New System.Drawing.Size(105, 19)
        Me.radSilentDisable.TabIndex = 1
        Me.radSilentDisable.TabStop = True
        Me.radSilentDisable.Text = "使用しない"
        Me.radSilentDisable.UseVisualStyleBackColor = True
        '
        'radSilentEnable
        '
        Me.radSilentEnable.AutoSize = True
        Me.radSilentEnable.Location = New System.Drawing.Point(16, 21)
        Me.radSilentEnable.Name = "radSilentEnable"
        Me.radSilentEnable.Size = New System.Drawing.Size(89, 19)
        Me.radSilentEnable.TabIndex = 0
        Me.radSilentEnable.Text = "使用する"
        Me.radSilentEnable.UseVisualStyleBackColor = True
        '
        'lblSystemRequest
        '
        Me.lblSystemRequest.BackColor = System.Drawing.Color.Red
        Me.lblSystemRequest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSystemRequest.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSystemRequest.ForeColor = System.Drawing.Color.White
        Me.lblSystemRequest.Location = New System.Drawing.Point(191, 401)
        Me.lblSystemRequest.Name = "lblSystemRequest"
        Me.lblSystemRequest.Size = New System.Drawing.Size(403, 40)
        Me.lblSystemRequest.TabIndex = 17
        Me.lblSystemRequest.Text = "システムと削除タブが必須設定"
        Me.lblSystemRequest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbCacheParallel
        '
        Me.cmbCacheParallel.FormattingEnabled = True
        Me.cmbCacheParallel.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32"})
        Me.cmbCacheParallel.Location = New System.Drawing.Point(212, 177)
        Me.cmbCacheParallel.Name = "cmbCacheParallel"
        Me.cmbCacheParallel.Size = New System.Drawing.Size(41, 23)
        Me.cmbCacheParallel.TabIndex = 16
        Me.cmbCacheParallel.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 180)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(199, 15)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "キャッシュ作成の並行度："
        Me.Label4.Visible = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(290, 146)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(194, 15)
        Me.Label28.TabIndex = 14
        Me.Label28.Text = "※使用メモリー量が優先"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(422, 15)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(257, 15)
        Me.Label27.TabIndex = 13
        Me.Label27.Text = "最低限500MBを確保 （0で自動）"
        '
        'btnSystemCancel
        '
        Me.btnSystemCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSystemCancel.Location = New System.Drawing.Point(635, 470)
        Me.btnSystemCancel.Name = "btnSystemCancel"
        Me.btnSystemCancel.Size = New System.Drawing.Size(126, 23)
        Me.btnSystemCancel.TabIndex = 21
        Me.btnSystemCancel.Text = "閉じる(&C)"
        Me.btnSystemCancel.UseVisualStyleBackColor = False
        '
        'btnSystem_Save
        '
        Me.btnSystem_Save.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSystem_Save.Location = New System.Drawing.Point(503, 470)
        Me.btnSystem_Save.Name = "btnSystem_Save"
        Me.btnSystem_Save.Size = New System.Drawing.Size(126, 23)
        Me.btnSystem_Save.TabIndex = 20
        Me.btnSystem_Save.Text = "設定(&S)"
        Me.btnSystem_Save.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(290, 118)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(383, 15)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "バッファリングするファイル数を指定(600～1000)※"
        '
        'txtDB_Write_Buffer
        '
        Me.txtDB_Write_Buffer.AcceptsReturn = True
        Me.txtDB_Write_Buffer.Location = New System.Drawing.Point(212, 115)
        Me.txtDB_Write_Buffer.Name = "txtDB_Write_Buffer"
        Me.txtDB_Write_Buffer.Size = New System.Drawing.Size(54, 22)
        Me.txtDB_Write_Buffer.TabIndex = 9
        Me.txtDB_Write_Buffer.Text = "1000"
        Me.txtDB_Write_Buffer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(199, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "ＤＢ書込みのバッファ数："
        '
        'lblReadBuf
        '
        Me.lblReadBuf.AutoSize = True
        Me.lblReadBuf.Location = New System.Drawing.Point(290, 89)
        Me.lblReadBuf.Name = "lblReadBuf"
        Me.lblReadBuf.Size = New System.Drawing.Size(367, 15)
        Me.lblReadBuf.TabIndex = 7
        Me.lblReadBuf.Text = "バッファリングするファイル数を指定(50～200)※"
        '
        'txtFileReadBuffer
        '
        Me.txtFileReadBuffer.Location = New System.Drawing.Point(212, 86)
        Me.txtFileReadBuffer.Name = "txtFileReadBuffer"
        Me.txtFileReadBuffer.Size = New System.Drawing.Size(54, 22)
        Me.txtFileReadBuffer.TabIndex = 6
        Me.txtFileReadBuffer.Text = "100"
        Me.txtFileReadBuffer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(183, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "画像読込のバッファ数："
        '
        'cmbReadParalel
        '
        Me.cmbReadParalel.FormattingEnabled = True
        Me.cmbReadParalel.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.cmbReadParalel.Location = New System.Drawing.Point(212, 56)
        Me.cmbReadParalel.Name = "cmbReadParalel"
        Me.cmbReadParalel.Size = New System.Drawing.Size(41, 23)
        Me.cmbReadParalel.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(167, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "画像読込時の並列度："
        '
        'cmbAuxUnit
        '
        Me.cmbAuxUnit.FormattingEnabled = True
        Me.cmbAuxUnit.Items.AddRange(New Object() {"MB", "GB"})
        Me.cmbAuxUnit.Location = New System.Drawing.Point(340, 12)
        Me.cmbAuxUnit.Name = "cmbAuxUnit"
        Me.cmbAuxUnit.Size = New System.Drawing.Size(59, 23)
        Me.cmbAuxUnit.TabIndex = 2
        '
        'txtMaxUseMemory
        '
        Me.txtMaxUseMemory.Location = New System.Drawing.Point(259, 12)
        Me.txtMaxUseMemory.MaxLength = 6
        Me.txtMaxUseMemory.Name = "txtMaxUseMemory"
        Me.txtMaxUseMemory.Size = New System.Drawing.Size(75, 22)
        Me.txtMaxUseMemory.TabIndex = 1
        Me.txtMaxUseMemory.Text = "2"
        Me.txtMaxUseMemory.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(247, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "プログラムで使用するメモリ量："
        '
        'TabPage2_Delete
        '
        Me.TabPage2_Delete.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage2_Delete.Controls.Add(Me.btnExclusion)
        Me.TabPage2_Delete.Controls.Add(Me.chkUseEqualFolder)
        Me.TabPage2_Delete.Controls.Add(Me.Label29)
        Me.TabPage2_Delete.Controls.Add(Me.txtSmallImageHeight)
        Me.TabPage2_Delete.Controls.Add(Me.lblDeleteRequest)
        Me.TabPage2_Delete.Controls.Add(Me.btnDelete_Cancel)
        Me.TabPage2_Delete.Controls.Add(Me.btnDelete_Save)
        Me.TabPage2_Delete.Controls.Add(Me.Label24)
        Me.TabPage2_Delete.Controls.Add(Me.btnDuplicate_Dir)
        Me.TabPage2_Delete.Controls.Add(Me.Label22)
        Me.TabPage2_Delete.Controls.Add(Me.txtDuplicate_Path)
        Me.TabPage2_Delete.Controls.Add(Me.Label23)
        Me.TabPage2_Delete.Controls.Add(Me.btnSmallDir)
        Me.TabPage2_Delete.Controls.Add(Me.Label20)
        Me.TabPage2_Delete.Controls.Add(Me.txtSmallFile_Path)
        Me.TabPage2_Delete.Controls.Add(Me.Label21)
        Me.TabPage2_Delete.Controls.Add(Me.btnDeleteDir)
        Me.TabPage2_Delete.Controls.Add(Me.Label8)
        Me.TabPage2_Delete.Controls.Add(Me.txtDeleteFile_Path)
        Me.TabPage2_Delete.Controls.Add(Me.Label18)
        Me.TabPage2_Delete.Controls.Add(Me.Label19)
        Me.TabPage2_Delete.Controls.Add(Me.txtSmallImage_FileSize)
        Me.TabPage2_Delete.Controls.Add(Me.Label17)
        Me.TabPage2_Delete.Controls.Add(Me.Label16)
        Me.TabPage2_Delete.Controls.Add(Me.txtSmallImageWidth)
        Me.TabPage2_Delete.Controls.Add(Me.Label15)
        Me.TabPage2_Delete.Controls.Add(Me.Label14)
        Me.TabPage2_Delete.Controls.Add(Me.chkSmallFile)
        Me.TabPage2_Delete.Controls.Add(Me.Label13)
        Me.TabPage2_Delete.Controls.Add(Me.btnOtherFileDir)
        Me.TabPage2_Delete.Controls.Add(Me.Label12)
        Me.TabPage2_Delete.Controls.Add(Me.txtOtherFile_Path)
        Me.TabPage2_Delete.Controls.Add(Me.Label11)
        Me.TabPage2_Delete.Controls.Add(Me.chkOtherFile_Move)
        Me.TabPage2_Delete.Controls.Add(Me.btnNotReadDir)
        Me.TabPage2_Delete.Controls.Add(Me.Label10)
        Me.TabPage2_Delete.Controls.Add(Me.txtNotRead_Path)
        Me.TabPage2_Delete.Controls.Add(Me.chkNotReadFile_Move)
        Me.TabPage2_Delete.Controls.Add(Me.Label9)
        Me.TabPage2_Delete.Controls.Add(Me.Label7)
        Me.TabPage2_Delete.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2_Delete.Name = "TabPage2_Delete"
        Me.TabPage2_Delete.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2_Delete.Size = New System.Drawing.Size(767, 510)
        Me.TabPage2_Delete.TabIndex = 1
        Me.TabPage2_Delete.Text = "削除"
        '
        'btnExclusion
        '
        Me.btnExclusion.BackColor = System.Drawing.Color.GreenYellow
        Me.btnExclusion.Location = New System.Drawing.Point(313, 114)
        Me.btnExclusion.Name = "btnExclusion"
        Me.btnExclusion.Size = New System.Drawing.Size(96, 23)
        Me.btnExclusion.TabIndex = 8
        Me.btnExclusion.Text = "除外設定"
        Me.btnExclusion.UseVisualStyleBackColor = False
        '
        'chkUseEqualFolder
        '
        Me.chkUseEqualFolder.AutoSize = True
        Me.chkUseEqualFolder.Checked = True
        Me.chkUseEqualFolder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseEqualFolder.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkUseEqualFolder.ForeColor = System.Drawing.Color.Teal
        Me.chkUseEqualFolder.Location = New System.Drawing.Point(313, 83)
        Me.chkUseEqualFolder.Name = "chkUseEqualFolder"
        Me.chkUseEqualFolder.Size = New System.Drawing.Size(264, 19)
        Me.chkUseEqualFolder.TabIndex = 40
        Me.chkUseEqualFolder.Text = "以下、同じフォルダを使用する"
        Me.chkUseEqualFolder.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label29.Location = New System.Drawing.Point(402, 251)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(305, 15)
        Me.Label29.TabIndex = 39
        Me.Label29.Text = "※0でファイルの大きさは無視されます"
        '
        'txtSmallImageHeight
        '
        Me.txtSmallImageHeight.Location = New System.Drawing.Point(505, 224)
        Me.txtSmallImageHeight.Name = "txtSmallImageHeight"
        Me.txtSmallImageHeight.Size = New System.Drawing.Size(51, 22)
        Me.txtSmallImageHeight.TabIndex = 18
        Me.txtSmallImageHeight.Text = "480"
        Me.txtSmallImageHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDeleteRequest
        '
        Me.lblDeleteRequest.BackColor = System.Drawing.Color.Red
        Me.lblDeleteRequest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDeleteRequest.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDeleteRequest.ForeColor = System.Drawing.Color.White
        Me.lblDeleteRequest.Location = New System.Drawing.Point(222, 418)
        Me.lblDeleteRequest.Name = "lblDeleteRequest"
        Me.lblDeleteRequest.Size = New System.Drawing.Size(405, 40)
        Me.lblDeleteRequest.TabIndex = 38
        Me.lblDeleteRequest.Text = "システムと削除タブが必須設定"
        Me.lblDeleteRequest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDelete_Cancel
        '
        Me.btnDelete_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDelete_Cancel.Location = New System.Drawing.Point(634, 469)
        Me.btnDelete_Cancel.Name = "btnDelete_Cancel"
        Me.btnDelete_Cancel.Size = New System.Drawing.Size(126, 23)
        Me.btnDelete_Cancel.TabIndex = 37
        Me.btnDelete_Cancel.Text = "閉じる(&C)"
        Me.btnDelete_Cancel.UseVisualStyleBackColor = False
        '
        'btnDelete_Save
        '
        Me.btnDelete_Save.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDelete_Save.Location = New System.Drawing.Point(502, 469)
        Me.btnDelete_Save.Name = "btnDelete_Save"
        Me.btnDelete_Save.Size = New System.Drawing.Size(126, 23)
        Me.btnDelete_Save.TabIndex = 36
        Me.btnDelete_Save.Text = "設定(&S)"
        Me.btnDelete_Save.UseVisualStyleBackColor = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Red
        Me.Label24.Location = New System.Drawing.Point(47, 299)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(477, 15)
        Me.Label24.TabIndex = 26
        Me.Label24.Text = "※本システムでは16*16ピクセル以下の画像は取り扱えません"
        '
        'btnDuplicate_Dir
        '
        Me.btnDuplicate_Dir.BackColor = System.Drawing.Color.White
        Me.btnDuplicate_Dir.Location = New System.Drawing.Point(719, 383)
        Me.btnDuplicate_Dir.Name = "btnDuplicate_Dir"
        Me.btnDuplicate_Dir.Size = New System.Drawing.Size(41, 23)
        Me.btnDuplicate_Dir.TabIndex = 34
        Me.btnDuplicate_Dir.Text = "..."
        Me.btnDuplicate_Dir.UseVisualStyleBackColor = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(627, 387)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 15)
        Me.Label22.TabIndex = 33
        Me.Label22.Text = "\Duplex"
        '
        'txtDuplicate_Path
        '
        Me.txtDuplicate_Path.Location = New System.Drawing.Point(313, 384)
        Me.txtDuplicate_Path.Name = "txtDuplicate_Path"
        Me.txtDuplicate_Path.Size = New System.Drawing.Size(314, 22)
        Me.txtDuplicate_Path.TabIndex = 32
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(24, 387)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(215, 15)
        Me.Label23.TabIndex = 31
        Me.Label23.Text = "類似画像ファイルの移動先："
        '
        'btnSmallDir
        '
        Me.btnSmallDir.BackColor = System.Drawing.Color.White
        Me.btnSmallDir.Location = New System.Drawing.Point(719, 273)
        Me.btnSmallDir.Name = "btnSmallDir"
        Me.btnSmallDir.Size = New System.Drawing.Size(41, 23)
        Me.btnSmallDir.TabIndex = 25
        Me.btnSmallDir.Text = "..."
        Me.btnSmallDir.UseVisualStyleBackColor = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(627, 277)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(55, 15)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "\Small"
        '
        'txtSmallFile_Path
        '
        Me.txtSmallFile_Path.Location = New System.Drawing.Point(313, 274)
        Me.txtSmallFile_Path.Name = "txtSmallFile_Path"
        Me.txtSmallFile_Path.Size = New System.Drawing.Size(314, 22)
        Me.txtSmallFile_Path.TabIndex = 23
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(47, 277)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(263, 15)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "小さな画像ファイル以外の移動先："
        '
        'btnDeleteDir
        '
        Me.btnDeleteDir.BackColor = System.Drawing.Color.White
        Me.btnDeleteDir.Location = New System.Drawing.Point(719, 338)
        Me.btnDeleteDir.Name = "btnDeleteDir"
        Me.btnDeleteDir.Size = New System.Drawing.Size(41, 23)
        Me.btnDeleteDir.TabIndex = 30
        Me.btnDeleteDir.Text = "..."
        Me.btnDeleteDir.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(627, 342)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 15)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "\TrashBox"
        '
        'txtDeleteFile_Path
        '
        Me.txtDeleteFile_Path.Location = New System.Drawing.Point(313, 339)
        Me.txtDeleteFile_Path.Name = "txtDeleteFile_Path"
        Me.txtDeleteFile_Path.Size = New System.Drawing.Size(314, 22)
        Me.txtDeleteFile_Path.TabIndex = 28
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(24, 342)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(263, 15)
        Me.Label18.TabIndex = 27
        Me.Label18.Text = "手動削除されたファイルの移動先："
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(341, 251)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(55, 15)
        Me.Label19.TabIndex = 21
        Me.Label19.Text = "KB以下"
        '
        'txtSmallImage_FileSize
        '
        Me.txtSmallImage_FileSize.Location = New System.Drawing.Point(284, 248)
        Me.txtSmallImage_FileSize.Name = "txtSmallImage_FileSize"
        Me.txtSmallImage_FileSize.Size = New System.Drawing.Size(51, 22)
        Me.txtSmallImage_FileSize.TabIndex = 19
        Me.txtSmallImage_FileSize.Text = "25"
        Me.txtSmallImage_FileSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(47, 251)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(231, 15)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "もしくは、ファイルの大きさが"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(570, 227)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(71, 15)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "ピクセル"
        '
        'txtSmallImageWidth
        '
        Me.txtSmallImageWidth.Location = New System.Drawing.Point(323, 224)
        Me.txtSmallImageWidth.Name = "txtSmallImageWidth"
        Me.txtSmallImageWidth.Size = New System.Drawing.Size(51, 22)
        Me.txtSmallImageWidth.TabIndex = 17
        Me.txtSmallImageWidth.Text = "640"
        Me.txtSmallImageWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(389, 227)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(119, 15)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "ピクセル　縦："
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(47, 227)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(279, 15)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "小さいと判断する画像の大きさ　横："
        '
        'chkSmallFile
        '
        Me.chkSmallFile.AutoSize = True
        Me.chkSmallFile.Checked = True
        Me.chkSmallFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSmallFile.Location = New System.Drawing.Point(27, 201)
        Me.chkSmallFile.Name = "chkSmallFile"
        Me.chkSmallFile.Size = New System.Drawing.Size(266, 19)
        Me.chkSmallFile.TabIndex = 13
        Me.chkSmallFile.Text = "小さな画像ファイルの移動を行う"
        Me.chkSmallFile.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Red
        Me.Label13.Location = New System.Drawing.Point(44, 166)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(527, 15)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "※アニメーションGIFファイルは画像ファイルとして取り扱いません"
        '
        'btnOtherFileDir
        '
        Me.btnOtherFileDir.BackColor = System.Drawing.Color.White
        Me.btnOtherFileDir.Location = New System.Drawing.Point(719, 140)
        Me.btnOtherFileDir.Name = "btnOtherFileDir"
        Me.btnOtherFileDir.Size = New System.Drawing.Size(41, 23)
        Me.btnOtherFileDir.TabIndex = 11
        Me.btnOtherFileDir.Text = "..."
        Me.btnOtherFileDir.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(627, 144)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(79, 15)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "\NotImage"
        '
        'txtOtherFile_Path
        '
        Me.txtOtherFile_Path.Location = New System.Drawing.Point(313, 141)
        Me.txtOtherFile_Path.Name = "txtOtherFile_Path"
        Me.txtOtherFile_Path.Size = New System.Drawing.Size(314, 22)
        Me.txtOtherFile_Path.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(44, 144)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(215, 15)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "画像ファイル以外の移動先："
        '
        'chkOtherFile_Move
        '
        Me.chkOtherFile_Move.AutoSize = True
        Me.chkOtherFile_Move.Checked = True
        Me.chkOtherFile_Move.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOtherFile_Move.Location = New System.Drawing.Point(27, 117)
        Me.chkOtherFile_Move.Name = "chkOtherFile_Move"
        Me.chkOtherFile_Move.Size = New System.Drawing.Size(250, 19)
        Me.chkOtherFile_Move.TabIndex = 7
        Me.chkOtherFile_Move.Text = "画像ファイル以外の移動を行う"
        Me.chkOtherFile_Move.UseVisualStyleBackColor = True
        '
        'btnNotReadDir
        '
        Me.btnNotReadDir.BackColor = System.Drawing.Color.White
        Me.btnNotReadDir.Location = New System.Drawing.Point(719, 54)
        Me.btnNotReadDir.Name = "btnNotReadDir"
        Me.btnNotReadDir.Size = New System.Drawing.Size(41, 23)
        Me.btnNotReadDir.TabIndex = 6
        Me.btnNotReadDir.Text = "..."
        Me.btnNotReadDir.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(627, 58)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 15)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "\NotRead"
        '
        'txtNotRead_Path
        '
        Me.txtNotRead_Path.Location = New System.Drawing.Point(313, 55)
        Me.txtNotRead_Path.Name = "txtNotRead_Path"
        Me.txtNotRead_Path.Size = New System.Drawing.Size(314, 22)
        Me.txtNotRead_Path.TabIndex = 4
        '
        'chkNotReadFile_Move
        '
        Me.chkNotReadFile_Move.AutoSize = True
        Me.chkNotReadFile_Move.Checked = True
        Me.chkNotReadFile_Move.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNotReadFile_Move.Location = New System.Drawing.Point(27, 36)
        Me.chkNotReadFile_Move.Name = "chkNotReadFile_Move"
        Me.chkNotReadFile_Move.Size = New System.Drawing.Size(266, 19)
        Me.chkNotReadFile_Move.TabIndex = 3
        Me.chkNotReadFile_Move.Text = "読取り不能ファイルの移動を行う"
        Me.chkNotReadFile_Move.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(44, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(231, 15)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "読取り不能ファイルの移動先："
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(7, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(689, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "本プログラムでは、ファイルの削除は指定フォルダへの移動を意味します。"
        '
        'TabPage3_Slidshow
        '
        Me.TabPage3_Slidshow.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage3_Slidshow.Controls.Add(Me.btnSlidshow_Cancel)
        Me.TabPage3_Slidshow.Controls.Add(Me.btnSlidhow_Save)
        Me.TabPage3_Slidshow.Controls.Add(Me.GroupBox2)
        Me.TabPage3_Slidshow.Controls.Add(Me.GroupBox1)
        Me.TabPage3_Slidshow.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3_Slidshow.Name = "TabPage3_Slidshow"
        Me.TabPage3_Slidshow.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3_Slidshow.Size = New System.Drawing.Size(767, 510)
        Me.TabPage3_Slidshow.TabIndex = 2
        Me.TabPage3_Slidshow.Text = "スライドショー"
        '
        'btnSlidshow_Cancel
        '
        Me.btnSlidshow_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSlidshow_Cancel.Location = New System.Drawing.Point(635, 465)
        Me.btnSlidshow_Cancel.Name = "btnSlidshow_Cancel"
        Me.btnSlidshow_Cancel.Size = New System.Drawing.Size(126, 23)
        Me.btnSlidshow_Cancel.TabIndex = 39
        Me.btnSlidshow_Cancel.Text = "閉じる(&C)"
        Me.btnSlidshow_Cancel.UseVisualStyleBackColor = False
        '
        'btnSlidhow_Save
        '
        Me.btnSlidhow_Save.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSlidhow_Save.Location = New System.Drawing.Point(503, 465)
        Me.btnSlidhow_Save.Name = "btnSlidhow_Save"
        Me.btnSlidhow_Save.Size = New System.Drawing.Size(126, 23)
        Me.btnSlidhow_Save.TabIndex = 38
        Me.btnSlidhow_Save.Text = "設定(&S)"
        Me.btnSlidhow_Save.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.LightCyan
        Me.GroupBox2.Controls.Add(Me.btnReset)
        Me.GroupBox2.Controls.Add(Me.chkNextImage)
        Me.GroupBox2.Controls.Add(Me.chkDifferentImageAll)
        Me.GroupBox2.Controls.Add(Me.chkUseMultiMonitorAll)
        Me.GroupBox2.Controls.Add(Me.numAllFilesDisplayInterval)
        Me.GroupBox2.Controls.Add(Me.lblAllInterbal)
        Me.GroupBox2.Controls.Add(Me.radAllFilesRandom)
        Me.GroupBox2.Controls.Add(Me.radAllFilesSequence)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 152)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(755, 147)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "全ファイルからのスライドショー"
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.SystemColors.Control
        Me.btnReset.Enabled = False
        Me.btnReset.Location = New System.Drawing.Point(323, 16)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(81, 23)
        Me.btnReset.TabIndex = 6
        Me.btnReset.Text = "リセット(&3)"
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'chkNextImage
        '
        Me.chkNextImage.AutoSize = True
        Me.chkNextImage.Checked = True
        Me.chkNextImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNextImage.Enabled = False
        Me.chkNextImage.Location = New System.Drawing.Point(155, 19)
        Me.chkNextImage.Name = "chkNextImage"
        Me.chkNextImage.Size = New System.Drawing.Size(162, 19)
        Me.chkNextImage.TabIndex = 5
        Me.chkNextImage.Text = "前回の続きから(&2)"
        Me.chkNextImage.UseVisualStyleBackColor = True
        '
        'chkDifferentImageAll
        '
        Me.chkDifferentImageAll.AutoSize = True
        Me.chkDifferentImageAll.Enabled = False
        Me.chkDifferentImageAll.Location = New System.Drawing.Point(22, 119)
        Me.chkDifferentImageAll.Name = "chkDifferentImageAll"
        Me.chkDifferentImageAll.Size = New System.Drawing.Size(306, 19)
        Me.chkDifferentImageAll.TabIndex = 16
        Me.chkDifferentImageAll.Text = "マルチモニターに異なる画像を表示(&6)"
        Me.chkDifferentImageAll.UseVisualStyleBackColor = True
        '
        'chkUseMultiMonitorAll
        '
        Me.chkUseMultiMonitorAll.AutoSize = True
        Me.chkUseMultiMonitorAll.Location = New System.Drawing.Point(22, 97)
        Me.chkUseMultiMonitorAll.Name = "chkUseMultiMonitorAll"
        Me.chkUseMultiMonitorAll.Size = New System.Drawing.Size(210, 19)
        Me.chkUseMultiMonitorAll.TabIndex = 15
        Me.chkUseMultiMonitorAll.Text = "マルチモニターを使用(&5)"
        Me.chkUseMultiMonitorAll.UseVisualStyleBackColor = True
        '
        'numAllFilesDisplayInterval
        '
        Me.numAllFilesDisplayInterval.Location = New System.Drawing.Point(153, 72)
        Me.numAllFilesDisplayInterval.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.numAllFilesDisplayInterval.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numAllFilesDisplayInterval.Name = "numAllFilesDisplayInterval"
        Me.numAllFilesDisplayInterval.Size = New System.Drawing.Size(61, 22)
        Me.numAllFilesDisplayInterval.TabIndex = 7
        Me.numAllFilesDisplayInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAllFilesDisplayInterval.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblAllInterbal
        '
        Me.lblAllInterbal.AutoSize = True
        Me.lblAllInterbal.Location = New System.Drawing.Point(20, 74)
        Me.lblAllInterbal.Name = "lblAllInterbal"
        Me.lblAllInterbal.Size = New System.Drawing.Size(127, 15)
        Me.lblAllInterbal.TabIndex = 6
        Me.lblAllInterbal.Text = "表示間隔(秒)(&4)"
        '
        'radAllFilesRandom
        '
        Me.radAllFilesRandom.AutoSize = True
        Me.radAllFilesRandom.Checked = True
        Me.radAllFilesRandom.Location = New System.Drawing.Point(20, 41)
        Me.radAllFilesRandom.Name = "radAllFilesRandom"
        Me.radAllFilesRandom.Size = New System.Drawing.Size(145, 19)
        Me.radAllFilesRandom.TabIndex = 6
        Me.radAllFilesRandom.TabStop = True
        Me.radAllFilesRandom.Text = "ランダム表示(&3)"
        Me.radAllFilesRandom.UseVisualStyleBackColor = True
        '
        'radAllFilesSequence
        '
        Me.radAllFilesSequence.AutoSize = True
        Me.radAllFilesSequence.Location = New System.Drawing.Point(20, 18)
        Me.radAllFilesSequence.Name = "radAllFilesSequence"
        Me.radAllFilesSequence.Size = New System.Drawing.Size(129, 19)
        Me.radAllFilesSequence.TabIndex = 4
        Me.radAllFilesSequence.Text = "登録順表示(&1)"
        Me.radAllFilesSequence.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Bisque
        Me.GroupBox1.Controls.Add(Me.chkDifferentImageSingle)
        Me.GroupBox1.Controls.Add(Me.chkUseMultiMonitorSingle)
        Me.GroupBox1.Controls.Add(Me.numDirectoryDisplayInterval)
        Me.GroupBox1.Controls.Add(Me.lblSingleInterbal)
        Me.GroupBox1.Controls.Add(Me.radDirectoryRandom)
        Me.GroupBox1.Controls.Add(Me.radDirectorySequence)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(755, 147)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "単一フォルダからのスライドショー"
        '
        'chkDifferentImageSingle
        '
        Me.chkDifferentImageSingle.AutoSize = True
        Me.chkDifferentImageSingle.Enabled = False
        Me.chkDifferentImageSingle.Location = New System.Drawing.Point(19, 121)
        Me.chkDifferentImageSingle.Name = "chkDifferentImageSingle"
        Me.chkDifferentImageSingle.Size = New System.Drawing.Size(306, 19)
        Me.chkDifferentImageSingle.TabIndex = 15
        Me.chkDifferentImageSingle.Text = "マルチモニターに異なる画像を表示(&E)"
        Me.chkDifferentImageSingle.UseVisualStyleBackColor = True
        '
        'chkUseMultiMonitorSingle
        '
        Me.chkUseMultiMonitorSingle.AutoSize = True
        Me.chkUseMultiMonitorSingle.Location = New System.Drawing.Point(19, 98)
        Me.chkUseMultiMonitorSingle.Name = "chkUseMultiMonitorSingle"
        Me.chkUseMultiMonitorSingle.Size = New System.Drawing.Size(210, 19)
        Me.chkUseMultiMonitorSingle.TabIndex = 14
        Me.chkUseMultiMonitorSingle.Text = "マルチモニターを使用(&D)"
        Me.chkUseMultiMonitorSingle.UseVisualStyleBackColor = True
        '
        'numDirectoryDisplayInterval
        '
        Me.numDirectoryDisplayInterval.Location = New System.Drawing.Point(148, 72)
        Me.numDirectoryDisplayInterval.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.numDirectoryDisplayInterval.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numDirectoryDisplayInterval.Name = "numDirectoryDisplayInterval"
        Me.numDirectoryDisplayInterval.Size = New System.Drawing.Size(61, 22)
        Me.numDirectoryDisplayInterval.TabIndex = 3
        Me.numDirectoryDisplayInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numDirectoryDisplayInterval.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblSingleInterbal
        '
        Me.lblSingleInterbal.AutoSize = True
        Me.lblSingleInterbal.Location = New System.Drawing.Point(17, 74)
        Me.lblSingleInterbal.Name = "lblSingleInterbal"
        Me.lblSingleInterbal.Size = New System.Drawing.Size(127, 15)
        Me.lblSingleInterbal.TabIndex = 2
        Me.lblSingleInterbal.Text = "表示間隔(秒)(&C)"
        '
        'radDirectoryRandom
        '
        Me.radDirectoryRandom.AutoSize = True
        Me.radDirectoryRandom.Checked = True
        Me.radDirectoryRandom.Location = New System.Drawing.Point(17, 41)
        Me.radDirectoryRandom.Name = "radDirectoryRandom"
        Me.radDirectoryRandom.Size = New System.Drawing.Size(145, 19)
        Me.radDirectoryRandom.TabIndex = 1
        Me.radDirectoryRandom.TabStop = True
        Me.radDirectoryRandom.Text = "ランダム表示(&B)"
        Me.radDirectoryRandom.UseVisualStyleBackColor = True
        '
        'radDirectorySequence
        '
        Me.radDirectorySequence.AutoSize = True
        Me.radDirectorySequence.Location = New System.Drawing.Point(17, 18)
        Me.radDirectorySequence.Name = "radDirectorySequence"
        Me.radDirectorySequence.Size = New System.Drawing.Size(129, 19)
        Me.radDirectorySequence.TabIndex = 0
        Me.radDirectorySequence.Text = "登録順表示(&A)"
        Me.radDirectorySequence.UseVisualStyleBackColor = True
        '
        'TabPage4_ExternalProgram
        '
        Me.TabPage4_ExternalProgram.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage4_ExternalProgram.Controls.Add(Me.btnExternalSearch)
        Me.TabPage4_ExternalProgram.Controls.Add(Me.txtExternalProgramPath)
        Me.TabPage4_ExternalProgram.Controls.Add(Me.Label26)
        Me.TabPage4_ExternalProgram.Controls.Add(Me.txtExternalProgramName)
        Me.TabPage4_ExternalProgram.Controls.Add(Me.Label25)
        Me.TabPage4_ExternalProgram.Controls.Add(Me.btnExternalProgramCancel)
        Me.TabPage4_ExternalProgram.Controls.Add(Me.btnExternalProgram_Save)
        Me.TabPage4_ExternalProgram.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4_ExternalProgram.Name = "TabPage4_ExternalProgram"
        Me.TabPage4_ExternalProgram.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4_ExternalProgram.Size = New System.Drawing.Size(767, 510)
        Me.TabPage4_ExternalProgram.TabIndex = 3
        Me.TabPage4_ExternalProgram.Text = "外部プログラム"
        '
        'btnExternalSearch
        '
        Me.btnExternalSearch.BackColor = System.Drawing.Color.White
        Me.btnExternalSearch.Location = New System.Drawing.Point(707, 65)
        Me.btnExternalSearch.Name = "btnExternalSearch"
        Me.btnExternalSearch.Size = New System.Drawing.Size(41, 23)
        Me.btnExternalSearch.TabIndex = 46
        Me.btnExternalSearch.Text = "..."
        Me.btnExternalSearch.UseVisualStyleBackColor = False
        '
        'txtExternalProgramPath
        '
        Me.txtExternalProgramPath.Location = New System.Drawing.Point(212, 65)
        Me.txtExternalProgramPath.MaxLength = 256
        Me.txtExternalProgramPath.Name = "txtExternalProgramPath"
        Me.txtExternalProgramPath.Size = New System.Drawing.Size(489, 22)
        Me.txtExternalProgramPath.TabIndex = 45
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(7, 68)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(199, 15)
        Me.Label26.TabIndex = 44
        Me.Label26.Text = "外部プログラムのフルパス"
        '
        'txtExternalProgramName
        '
        Me.txtExternalProgramName.Location = New System.Drawing.Point(212, 26)
        Me.txtExternalProgramName.MaxLength = 100
        Me.txtExternalProgramName.Name = "txtExternalProgramName"
        Me.txtExternalProgramName.Size = New System.Drawing.Size(489, 22)
        Me.txtExternalProgramName.TabIndex = 43
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(7, 29)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(151, 15)
        Me.Label25.TabIndex = 42
        Me.Label25.Text = "外部プログラム名称"
        '
        'btnExternalProgramCancel
        '
        Me.btnExternalProgramCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnExternalProgramCancel.Location = New System.Drawing.Point(635, 469)
        Me.btnExternalProgramCancel.Name = "btnExternalProgramCancel"
        Me.btnExternalProgramCancel.Size = New System.Drawing.Size(126, 23)
        Me.btnExternalProgramCancel.TabIndex = 41
        Me.btnExternalProgramCancel.Text = "閉じる&C)"
        Me.btnExternalProgramCancel.UseVisualStyleBackColor = False
        '
        'btnExternalProgram_Save
        '
        Me.btnExternalProgram_Save.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnExternalProgram_Save.Location = New System.Drawing.Point(503, 469)
        Me.btnExternalProgram_Save.Name = "btnExternalProgram_Save"
        Me.btnExternalProgram_Save.Size = New System.Drawing.Size(126, 23)
        Me.btnExternalProgram_Save.TabIndex = 40
        Me.btnExternalProgram_Save.Text = "設定(&S)"
        Me.btnExternalProgram_Save.UseVisualStyleBackColor = False
        '
        'EProv
        '
        Me.EProv.ContainerControl = Me
        '
        'FrmEviroment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(784, 550)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmEviroment"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "環境設定"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1_System.ResumeLayout(False)
        Me.TabPage1_System.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2_Delete.ResumeLayout(False)
        Me.TabPage2_Delete.PerformLayout()
        Me.TabPage3_Slidshow.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.numAllFilesDisplayInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numDirectoryDisplayInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4_ExternalProgram.ResumeLayout(False)
        Me.TabPage4_ExternalProgram.PerformLayout()
        CType(Me.EProv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1_System As System.Windows.Forms.TabPage
    Friend WithEvents cmbReadParalel As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbAuxUnit As System.Windows.Forms.ComboBox
    Friend WithEvents txtMaxUseMemory As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2_Delete As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3_Slidshow As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4_ExternalProgram As System.Windows.Forms.TabPage
    Friend WithEvents EProv As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnSystemCancel As System.Windows.Forms.Button
    Friend WithEvents btnSystem_Save As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDB_Write_Buffer As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblReadBuf As System.Windows.Forms.Label
    Friend WithEvents txtFileReadBuffer As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkNotReadFile_Move As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnDuplicate_Dir As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtDuplicate_Path As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnSmallDir As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtSmallFile_Path As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteDir As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDeleteFile_Path As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtSmallImage_FileSize As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtSmallImageWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSmallImageHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkSmallFile As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnOtherFileDir As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtOtherFile_Path As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkOtherFile_Move As System.Windows.Forms.CheckBox
    Friend WithEvents btnNotReadDir As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtNotRead_Path As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents btnDelete_Cancel As System.Windows.Forms.Button
    Friend WithEvents btnDelete_Save As System.Windows.Forms.Button
    Friend WithEvents btnSlidshow_Cancel As System.Windows.Forms.Button
    Friend WithEvents btnSlidhow_Save As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents chkNextImage As System.Windows.Forms.CheckBox
    Friend WithEvents chkDifferentImageAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseMultiMonitorAll As System.Windows.Forms.CheckBox
    Friend WithEvents numAllFilesDisplayInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAllInterbal As System.Windows.Forms.Label
    Friend WithEvents radAllFilesRandom As System.Windows.Forms.RadioButton
    Friend WithEvents radAllFilesSequence As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDifferentImageSingle As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseMultiMonitorSingle As System.Windows.Forms.CheckBox
    Friend WithEvents numDirectoryDisplayInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSingleInterbal As System.Windows.Forms.Label
    Friend WithEvents radDirectoryRandom As System.Windows.Forms.RadioButton
    Friend WithEvents radDirectorySequence As System.Windows.Forms.RadioButton
    Friend WithEvents btnExternalProgramCancel As System.Windows.Forms.Button
    Friend WithEvents btnExternalProgram_Save As System.Windows.Forms.Button
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents cmbCacheParallel As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblSystemRequest As System.Windows.Forms.Label
    Friend WithEvents lblDeleteRequest As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtExternalProgramName As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents btnExternalSearch As System.Windows.Forms.Button
    Friend WithEvents txtExternalProgramPath As System.Windows.Forms.TextBox
    Friend WithEvents chkUseEqualFolder As System.Windows.Forms.CheckBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents btnExclusion As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents radSilentDisable As System.Windows.Forms.RadioButton
    Friend WithEvents radSilentEnable As System.Windows.Forms.RadioButton
End Class
