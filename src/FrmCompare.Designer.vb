<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmCompare
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCompare))
        Me.lblSourceFile = New System.Windows.Forms.Label()
        Me.lvMatch = New System.Windows.Forms.ListView()
        Me.lvFile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvCompare = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnRightRepl = New System.Windows.Forms.Button()
        Me.btnLeftRepl = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnRightDelete = New System.Windows.Forms.Button()
        Me.btnUnMatch = New System.Windows.Forms.Button()
        Me.btnLeftDelete = New System.Windows.Forms.Button()
        Me.lblAutoDelCount = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblLvCount = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProgComp = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.lblMachCount = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TrackBar = New System.Windows.Forms.TrackBar()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.lblFile1Update = New System.Windows.Forms.Label()
        Me.lblFile1Create = New System.Windows.Forms.Label()
        Me.lblFile1ImageSize = New System.Windows.Forms.Label()
        Me.lblFile1Size = New System.Windows.Forms.Label()
        Me.lblFile1Path = New System.Windows.Forms.Label()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.lblFile2Update = New System.Windows.Forms.Label()
        Me.lblFile2Create = New System.Windows.Forms.Label()
        Me.lblFile2ImageSize = New System.Windows.Forms.Label()
        Me.lblFile2Size = New System.Windows.Forms.Label()
        Me.lblFile2Path = New System.Windows.Forms.Label()
        Me.picLeft = New System.Windows.Forms.PictureBox()
        Me.PicSupper = New System.Windows.Forms.PictureBox()
        Me.picRight = New System.Windows.Forms.PictureBox()
        Me.picLeftIndecator = New System.Windows.Forms.PictureBox()
        Me.picRightIndecator = New System.Windows.Forms.PictureBox()
        Me.pnlPicLeft = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlPicRight = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pnlPicSupperposition = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.MatchImageGetTimer = New System.Windows.Forms.Timer(Me.components)
        Me.StartTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ProgSubComp = New System.Windows.Forms.ProgressBar()
        Me.TimerPictureSwap = New System.Windows.Forms.Timer(Me.components)
        Me.TimerDrag = New System.Windows.Forms.Timer(Me.components)
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSupper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLeftIndecator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRightIndecator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPicLeft.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPicRight.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPicSupperposition.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSourceFile
        '
        Me.lblSourceFile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblSourceFile.AutoEllipsis = True
        Me.lblSourceFile.BackColor = System.Drawing.Color.White
        Me.lblSourceFile.ForeColor = System.Drawing.Color.Black
        Me.lblSourceFile.Location = New System.Drawing.Point(10, 6)
        Me.lblSourceFile.Name = "lblSourceFile"
        Me.lblSourceFile.Size = New System.Drawing.Size(955, 19)
        Me.lblSourceFile.TabIndex = 46
        Me.lblSourceFile.Text = "基準画像："
        Me.lblSourceFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvMatch
        '
        Me.lvMatch.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lvMatch.BackColor = System.Drawing.SystemColors.Window
        Me.lvMatch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvFile, Me.lvCompare})
        Me.lvMatch.FullRowSelect = True
        Me.lvMatch.GridLines = True
        Me.lvMatch.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvMatch.HideSelection = False
        Me.lvMatch.Location = New System.Drawing.Point(13, 31)
        Me.lvMatch.MultiSelect = False
        Me.lvMatch.Name = "lvMatch"
        Me.lvMatch.Size = New System.Drawing.Size(823, 180)
        Me.lvMatch.TabIndex = 47
        Me.lvMatch.UseCompatibleStateImageBehavior = False
        Me.lvMatch.View = System.Windows.Forms.View.Details
        '
        'lvFile
        '
        Me.lvFile.Text = "類似画像ファイル"
        Me.lvFile.Width = 738
        '
        'lvCompare
        '
        Me.lvCompare.Text = "類似度"
        Me.lvCompare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnRightRepl
        '
        Me.btnRightRepl.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnRightRepl.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnRightRepl.Enabled = False
        Me.btnRightRepl.Location = New System.Drawing.Point(573, 217)
        Me.btnRightRepl.Name = "btnRightRepl"
        Me.btnRightRepl.Size = New System.Drawing.Size(109, 30)
        Me.btnRightRepl.TabIndex = 58
        Me.btnRightRepl.Text = "右置換[F12]"
        Me.btnRightRepl.UseVisualStyleBackColor = False
        '
        'btnLeftRepl
        '
        Me.btnLeftRepl.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnLeftRepl.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnLeftRepl.Enabled = False
        Me.btnLeftRepl.Location = New System.Drawing.Point(113, 217)
        Me.btnLeftRepl.Name = "btnLeftRepl"
        Me.btnLeftRepl.Size = New System.Drawing.Size(109, 30)
        Me.btnLeftRepl.TabIndex = 57
        Me.btnLeftRepl.Text = "左置換[F8]"
        Me.btnLeftRepl.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        Me.btnNext.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnNext.Enabled = False
        Me.btnNext.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnNext.Location = New System.Drawing.Point(13, 221)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(94, 23)
        Me.btnNext.TabIndex = 53
        Me.btnNext.Text = "次へ[F4]"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnRightDelete
        '
        Me.btnRightDelete.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnRightDelete.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnRightDelete.Enabled = False
        Me.btnRightDelete.Location = New System.Drawing.Point(458, 217)
        Me.btnRightDelete.Name = "btnRightDelete"
        Me.btnRightDelete.Size = New System.Drawing.Size(109, 30)
        Me.btnRightDelete.TabIndex = 56
        Me.btnRightDelete.Text = "右削除[F11]"
        Me.btnRightDelete.UseVisualStyleBackColor = False
        '
        'btnUnMatch
        '
        Me.btnUnMatch.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnUnMatch.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnUnMatch.Enabled = False
        Me.btnUnMatch.Location = New System.Drawing.Point(343, 217)
        Me.btnUnMatch.Name = "btnUnMatch"
        Me.btnUnMatch.Size = New System.Drawing.Size(109, 30)
        Me.btnUnMatch.TabIndex = 55
        Me.btnUnMatch.Text = "不一致[F10]"
        Me.btnUnMatch.UseVisualStyleBackColor = False
        '
        'btnLeftDelete
        '
        Me.btnLeftDelete.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnLeftDelete.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnLeftDelete.Enabled = False
        Me.btnLeftDelete.Location = New System.Drawing.Point(228, 217)
        Me.btnLeftDelete.Name = "btnLeftDelete"
        Me.btnLeftDelete.Size = New System.Drawing.Size(109, 30)
        Me.btnLeftDelete.TabIndex = 54
        Me.btnLeftDelete.Text = "左削除[F9]"
        Me.btnLeftDelete.UseVisualStyleBackColor = False
        '
        'lblAutoDelCount
        '
        Me.lblAutoDelCount.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblAutoDelCount.ForeColor = System.Drawing.Color.Red
        Me.lblAutoDelCount.Location = New System.Drawing.Point(842, 214)
        Me.lblAutoDelCount.Name = "lblAutoDelCount"
        Me.lblAutoDelCount.Size = New System.Drawing.Size(136, 14)
        Me.lblAutoDelCount.TabIndex = 61
        Me.lblAutoDelCount.Text = "自動削除     0件"
        Me.lblAutoDelCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(692, 232)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(273, 15)
        Me.lblMessage.TabIndex = 60
        '
        'lblLvCount
        '
        Me.lblLvCount.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblLvCount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLvCount.Location = New System.Drawing.Point(728, 214)
        Me.lblLvCount.Name = "lblLvCount"
        Me.lblLvCount.Size = New System.Drawing.Size(108, 14)
        Me.lblLvCount.TabIndex = 59
        Me.lblLvCount.Text = "0件"
        Me.lblLvCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(839, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 15)
        Me.Label4.TabIndex = 68
        Me.Label4.Text = "画像入替速度"
        '
        'ProgComp
        '
        Me.ProgComp.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ProgComp.ForeColor = System.Drawing.Color.Blue
        Me.ProgComp.Location = New System.Drawing.Point(842, 31)
        Me.ProgComp.Name = "ProgComp"
        Me.ProgComp.Size = New System.Drawing.Size(124, 13)
        Me.ProgComp.Step = 1
        Me.ProgComp.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgComp.TabIndex = 66
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(842, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "S"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(951, 91)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 13)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "F"
        '
        'btnEnd
        '
        Me.btnEnd.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEnd.Location = New System.Drawing.Point(842, 186)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(124, 25)
        Me.btnEnd.TabIndex = 63
        Me.btnEnd.Text = "閉じる(&C)"
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'lblMachCount
        '
        Me.lblMachCount.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblMachCount.AutoSize = True
        Me.lblMachCount.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMachCount.Location = New System.Drawing.Point(852, 162)
        Me.lblMachCount.Name = "lblMachCount"
        Me.lblMachCount.Size = New System.Drawing.Size(111, 15)
        Me.lblMachCount.TabIndex = 70
        Me.lblMachCount.Text = "     0|     0"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(852, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 15)
        Me.Label5.TabIndex = 69
        Me.Label5.Text = " 処理 | 発見"
        '
        'TrackBar
        '
        Me.TrackBar.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TrackBar.AutoSize = False
        Me.TrackBar.LargeChange = 1
        Me.TrackBar.Location = New System.Drawing.Point(845, 103)
        Me.TrackBar.Maximum = 15
        Me.TrackBar.Minimum = 5
        Me.TrackBar.Name = "TrackBar"
        Me.TrackBar.Size = New System.Drawing.Size(121, 45)
        Me.TrackBar.TabIndex = 62
        Me.TrackBar.TickFrequency = 2
        Me.TrackBar.Value = 15
        '
        'pnlLeft
        '
        Me.pnlLeft.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.pnlLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlLeft.Controls.Add(Me.lblFile1Update)
        Me.pnlLeft.Controls.Add(Me.lblFile1Create)
        Me.pnlLeft.Controls.Add(Me.lblFile1ImageSize)
        Me.pnlLeft.Controls.Add(Me.lblFile1Size)
        Me.pnlLeft.Controls.Add(Me.lblFile1Path)
        Me.pnlLeft.Location = New System.Drawing.Point(10, 253)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(475, 58)
        Me.pnlLeft.TabIndex = 71
        '
        'lblFile1Update
        '
        Me.lblFile1Update.AutoSize = True
        Me.lblFile1Update.Location = New System.Drawing.Point(254, 36)
        Me.lblFile1Update.Name = "lblFile1Update"
        Me.lblFile1Update.Size = New System.Drawing.Size(71, 15)
        Me.lblFile1Update.TabIndex = 4
        Me.lblFile1Update.Text = "Update："
        Me.lblFile1Update.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFile1Create
        '
        Me.lblFile1Create.AutoSize = True
        Me.lblFile1Create.Location = New System.Drawing.Point(254, 19)
        Me.lblFile1Create.Name = "lblFile1Create"
        Me.lblFile1Create.Size = New System.Drawing.Size(71, 15)
        Me.lblFile1Create.TabIndex = 3
        Me.lblFile1Create.Text = "Create："
        Me.lblFile1Create.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFile1ImageSize
        '
        Me.lblFile1ImageSize.AutoSize = True
        Me.lblFile1ImageSize.Location = New System.Drawing.Point(3, 36)
        Me.lblFile1ImageSize.Name = "lblFile1ImageSize"
        Me.lblFile1ImageSize.Size = New System.Drawing.Size(95, 15)
        Me.lblFile1ImageSize.TabIndex = 2
        Me.lblFile1ImageSize.Text = "ImageSize："
        Me.lblFile1ImageSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFile1Size
        '
        Me.lblFile1Size.AutoSize = True
        Me.lblFile1Size.Location = New System.Drawing.Point(1, 19)
        Me.lblFile1Size.Name = "lblFile1Size"
        Me.lblFile1Size.Size = New System.Drawing.Size(87, 15)
        Me.lblFile1Size.TabIndex = 1
        Me.lblFile1Size.Text = "FileSize："
        Me.lblFile1Size.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFile1Path
        '
        Me.lblFile1Path.AutoEllipsis = True
        Me.lblFile1Path.Location = New System.Drawing.Point(1, 2)
        Me.lblFile1Path.Name = "lblFile1Path"
        Me.lblFile1Path.Size = New System.Drawing.Size(464, 15)
        Me.lblFile1Path.TabIndex = 0
        Me.lblFile1Path.Text = "Path："
        Me.lblFile1Path.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlRight
        '
        Me.pnlRight.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.pnlRight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRight.Controls.Add(Me.lblFile2Update)
        Me.pnlRight.Controls.Add(Me.lblFile2Create)
        Me.pnlRight.Controls.Add(Me.lblFile2ImageSize)
        Me.pnlRight.Controls.Add(Me.lblFile2Size)
        Me.pnlRight.Controls.Add(Me.lblFile2Path)
        Me.pnlRight.Location = New System.Drawing.Point(491, 253)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(475, 58)
        Me.pnlRight.TabIndex = 72
        '
        'lblFile2Update
        '
        Me.lblFile2Update.AutoSize = True
        Me.lblFile2Update.Location = New System.Drawing.Point(254, 36)
        Me.lblFile2Update.Name = "lblFile2Update"
        Me.lblFile2Update.Size = New System.Drawing.Size(71, 15)
        Me.lblFile2Update.TabIndex = 5
        Me.lblFile2Update.Text = "Update："
        Me.lblFile2Update.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFile2Create
        '
        Me.lblFile2Create.AutoSize = True
        Me.lblFile2Create.Location = New System.Drawing.Point(254, 19)
        Me.lblFile2Create.Name = "lblFile2Create"
        Me.lblFile2Create.Size = New System.Drawing.Size(71, 15)
        Me.lblFile2Create.TabIndex = 4
        Me.lblFile2Create.Text = "Create："
        Me.lblFile2Create.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFile2ImageSize
        '
        Me.lblFile2ImageSize.AutoSize = True
        Me.lblFile2ImageSize.Location = New System.Drawing.Point(2, 36)
        Me.lblFile2ImageSize.Name = "lblFile2ImageSize"
        Me.lblFile2ImageSize.Size = New System.Drawing.Size(95, 15)
        Me.lblFile2ImageSize.TabIndex = 3
        Me.lblFile2ImageSize.Text = "ImageSize："
        Me.lblFile2ImageSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFile2Size
        '
        Me.lblFile2Size.AutoSize = True
        Me.lblFile2Size.Location = New System.Drawing.Point(3, 19)
        Me.lblFile2Size.Name = "lblFile2Size"
        Me.lblFile2Size.Size = New System.Drawing.Size(87, 15)
        Me.lblFile2Size.TabIndex = 2
        Me.lblFile2Size.Text = "FileSize："
        Me.lblFile2Size.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFile2Path
        '
        Me.lblFile2Path.AutoEllipsis = True
        Me.lblFile2Path.Location = New System.Drawing.Point(2, 2)
        Me.lblFile2Path.Name = "lblFile2Path"
        Me.lblFile2Path.Size = New System.Drawing.Size(465, 15)
        Me.lblFile2Path.TabIndex = 1
        Me.lblFile2Path.Text = "Path："
        Me.lblFile2Path.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picLeft
        '
        Me.picLeft.BackColor = System.Drawing.Color.Silver
        Me.picLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLeft.Location = New System.Drawing.Point(0, 0)
        Me.picLeft.Name = "picLeft"
        Me.picLeft.Size = New System.Drawing.Size(311, 372)
        Me.picLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLeft.TabIndex = 73
        Me.picLeft.TabStop = False
        '
        'PicSupper
        '
        Me.PicSupper.BackColor = System.Drawing.Color.Silver
        Me.PicSupper.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicSupper.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicSupper.Location = New System.Drawing.Point(0, 0)
        Me.PicSupper.Name = "PicSupper"
        Me.PicSupper.Size = New System.Drawing.Size(309, 372)
        Me.PicSupper.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicSupper.TabIndex = 74
        Me.PicSupper.TabStop = False
        '
        'picRight
        '
        Me.picRight.BackColor = System.Drawing.Color.Silver
        Me.picRight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picRight.Location = New System.Drawing.Point(0, 0)
        Me.picRight.Name = "picRight"
        Me.picRight.Size = New System.Drawing.Size(313, 372)
        Me.picRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picRight.TabIndex = 75
        Me.picRight.TabStop = False
        '
        'picLeftIndecator
        '
        Me.picLeftIndecator.BackColor = System.Drawing.SystemColors.Control
        Me.picLeftIndecator.Location = New System.Drawing.Point(326, 319)
        Me.picLeftIndecator.Name = "picLeftIndecator"
        Me.picLeftIndecator.Size = New System.Drawing.Size(6, 100)
        Me.picLeftIndecator.TabIndex = 76
        Me.picLeftIndecator.TabStop = False
        '
        'picRightIndecator
        '
        Me.picRightIndecator.BackColor = System.Drawing.SystemColors.Control
        Me.picRightIndecator.Location = New System.Drawing.Point(645, 319)
        Me.picRightIndecator.Name = "picRightIndecator"
        Me.picRightIndecator.Size = New System.Drawing.Size(6, 100)
        Me.picRightIndecator.TabIndex = 77
        Me.picRightIndecator.TabStop = False
        '
        'pnlPicLeft
        '
        Me.pnlPicLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPicLeft.Controls.Add(Me.picLeft)
        Me.pnlPicLeft.Controls.Add(Me.PictureBox1)
        Me.pnlPicLeft.Location = New System.Drawing.Point(11, 321)
        Me.pnlPicLeft.Name = "pnlPicLeft"
        Me.pnlPicLeft.Size = New System.Drawing.Size(315, 376)
        Me.pnlPicLeft.TabIndex = 78
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(311, 372)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'pnlPicRight
        '
        Me.pnlPicRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPicRight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPicRight.Controls.Add(Me.picRight)
        Me.pnlPicRight.Controls.Add(Me.PictureBox2)
        Me.pnlPicRight.Location = New System.Drawing.Point(651, 321)
        Me.pnlPicRight.Name = "pnlPicRight"
        Me.pnlPicRight.Size = New System.Drawing.Size(317, 376)
        Me.pnlPicRight.TabIndex = 79
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(313, 372)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'pnlPicSupperposition
        '
        Me.pnlPicSupperposition.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPicSupperposition.Controls.Add(Me.PicSupper)
        Me.pnlPicSupperposition.Controls.Add(Me.PictureBox3)
        Me.pnlPicSupperposition.Location = New System.Drawing.Point(332, 321)
        Me.pnlPicSupperposition.Name = "pnlPicSupperposition"
        Me.pnlPicSupperposition.Size = New System.Drawing.Size(313, 376)
        Me.pnlPicSupperposition.TabIndex = 80
        '
        'PictureBox3
        '
        Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(309, 372)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 1
        Me.PictureBox3.TabStop = False
        '
        'MatchImageGetTimer
        '
        Me.MatchImageGetTimer.Interval = 500
        '
        'StartTimer
        '
        '
        'ProgSubComp
        '
        Me.ProgSubComp.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ProgSubComp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ProgSubComp.Location = New System.Drawing.Point(842, 50)
        Me.ProgSubComp.Name = "ProgSubComp"
        Me.ProgSubComp.Size = New System.Drawing.Size(124, 13)
        Me.ProgSubComp.Step = 1
        Me.ProgSubComp.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgSubComp.TabIndex = 81
        '
        'TimerPictureSwap
        '
        '
        'TimerDrag
        '
        '
        'FrmCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MintCream
        Me.CancelButton = Me.btnEnd
        Me.ClientSize = New System.Drawing.Size(977, 707)
        Me.Controls.Add(Me.ProgSubComp)
        Me.Controls.Add(Me.pnlPicSupperposition)
        Me.Controls.Add(Me.pnlPicRight)
        Me.Controls.Add(Me.pnlPicLeft)
        Me.Controls.Add(Me.picRightIndecator)
        Me.Controls.Add(Me.picLeftIndecator)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ProgComp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.lblMachCount)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TrackBar)
        Me.Controls.Add(Me.lblAutoDelCount)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblLvCount)
        Me.Controls.Add(Me.btnRightRepl)
        Me.Controls.Add(Me.btnLeftRepl)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnRightDelete)
        Me.Controls.Add(Me.btnUnMatch)
        Me.Controls.Add(Me.btnLeftDelete)
        Me.Controls.Add(Me.lvMatch)
        Me.Controls.Add(Me.lblSourceFile)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmCompare"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "類似画像の検索"
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlLeft.PerformLayout()
        Me.pnlRight.ResumeLayout(False)
        Me.pnlRight.PerformLayout()
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSupper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLeftIndecator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRightIndecator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPicLeft.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPicRight.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPicSupperposition.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSourceFile As Label
    Friend WithEvents lvMatch As ListView
    Friend WithEvents lvFile As ColumnHeader
    Friend WithEvents lvCompare As ColumnHeader
    Friend WithEvents btnRightRepl As Button
    Friend WithEvents btnLeftRepl As Button
    Friend WithEvents btnNext As Button
    Friend WithEvents btnRightDelete As Button
    Friend WithEvents btnUnMatch As Button
    Friend WithEvents btnLeftDelete As Button
    Friend WithEvents lblAutoDelCount As Label
    Friend WithEvents lblMessage As Label
    Friend WithEvents lblLvCount As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents ProgComp As ProgressBar
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnEnd As Button
    Friend WithEvents lblMachCount As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TrackBar As TrackBar
    Friend WithEvents pnlLeft As Panel
    Friend WithEvents lblFile1Update As Label
    Friend WithEvents lblFile1Create As Label
    Friend WithEvents lblFile1ImageSize As Label
    Friend WithEvents lblFile1Size As Label
    Friend WithEvents lblFile1Path As Label
    Friend WithEvents pnlRight As Panel
    Friend WithEvents lblFile2Update As Label
    Friend WithEvents lblFile2Create As Label
    Friend WithEvents lblFile2ImageSize As Label
    Friend WithEvents lblFile2Size As Label
    Friend WithEvents lblFile2Path As Label
    Friend WithEvents picLeft As PictureBox
    Friend WithEvents PicSupper As PictureBox
    Friend WithEvents picRight As PictureBox
    Friend WithEvents picLeftIndecator As PictureBox
    Friend WithEvents picRightIndecator As PictureBox
    Friend WithEvents pnlPicLeft As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents pnlPicRight As Panel
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents pnlPicSupperposition As Panel
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents MatchImageGetTimer As Timer
    Friend WithEvents StartTimer As Timer
    Friend WithEvents ProgSubComp As ProgressBar
    Friend WithEvents TimerPictureSwap As Timer
    Friend WithEvents TimerDrag As Timer
End Class
