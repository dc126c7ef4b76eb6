<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmQuickSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmQuickSearch))
        Me.picDrop = New System.Windows.Forms.PictureBox()
        Me.lblDrop = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.lblCreate = New System.Windows.Forms.Label()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radPerfect = New System.Windows.Forms.RadioButton()
        Me.rad100 = New System.Windows.Forms.RadioButton()
        Me.rad95 = New System.Windows.Forms.RadioButton()
        Me.rad90 = New System.Windows.Forms.RadioButton()
        Me.rad85 = New System.Windows.Forms.RadioButton()
        Me.rad80 = New System.Windows.Forms.RadioButton()
        Me.rad75 = New System.Windows.Forms.RadioButton()
        Me.rad70 = New System.Windows.Forms.RadioButton()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.lvResult = New System.Windows.Forms.ListView()
        Me.TartgetName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Percent = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picResult = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.progScarch = New System.Windows.Forms.ProgressBar()
        Me.ScarchTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkDeepAnarize = New System.Windows.Forms.CheckBox()
        Me.btnDeletCache = New System.Windows.Forms.Button()
        Me.ResultCheckTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnReScarch = New System.Windows.Forms.Button()
        Me.DisplayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.picDrop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.picResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picDrop
        '
        Me.picDrop.BackColor = System.Drawing.Color.Silver
        Me.picDrop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picDrop.Location = New System.Drawing.Point(13, 13)
        Me.picDrop.Name = "picDrop"
        Me.picDrop.Size = New System.Drawing.Size(171, 147)
        Me.picDrop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDrop.TabIndex = 0
        Me.picDrop.TabStop = False
        '
        'lblDrop
        '
        Me.lblDrop.AllowDrop = True
        Me.lblDrop.AutoSize = True
        Me.lblDrop.BackColor = System.Drawing.Color.Silver
        Me.lblDrop.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDrop.ForeColor = System.Drawing.Color.Purple
        Me.lblDrop.Location = New System.Drawing.Point(43, 77)
        Me.lblDrop.Name = "lblDrop"
        Me.lblDrop.Size = New System.Drawing.Size(121, 21)
        Me.lblDrop.TabIndex = 1
        Me.lblDrop.Text = "ここにドロップ"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.lblHeight)
        Me.GroupBox1.Controls.Add(Me.lblWidth)
        Me.GroupBox1.Controls.Add(Me.lblSize)
        Me.GroupBox1.Controls.Add(Me.lblUpdate)
        Me.GroupBox1.Controls.Add(Me.lblCreate)
        Me.GroupBox1.Controls.Add(Me.lblLocation)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(191, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(636, 147)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "検索ファイル情報"
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(13, 124)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(71, 15)
        Me.lblHeight.TabIndex = 5
        Me.lblHeight.Text = "高さ　："
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(13, 104)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(71, 15)
        Me.lblWidth.TabIndex = 4
        Me.lblWidth.Text = "幅　　："
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(13, 84)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(71, 15)
        Me.lblSize.TabIndex = 3
        Me.lblSize.Text = "サイズ："
        '
        'lblUpdate
        '
        Me.lblUpdate.AutoSize = True
        Me.lblUpdate.Location = New System.Drawing.Point(13, 64)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.Size = New System.Drawing.Size(71, 15)
        Me.lblUpdate.TabIndex = 2
        Me.lblUpdate.Text = "更新日："
        '
        'lblCreate
        '
        Me.lblCreate.AutoSize = True
        Me.lblCreate.Location = New System.Drawing.Point(13, 42)
        Me.lblCreate.Name = "lblCreate"
        Me.lblCreate.Size = New System.Drawing.Size(71, 15)
        Me.lblCreate.TabIndex = 1
        Me.lblCreate.Text = "作成日："
        '
        'lblLocation
        '
        Me.lblLocation.AutoEllipsis = True
        Me.lblLocation.Location = New System.Drawing.Point(13, 22)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(617, 20)
        Me.lblLocation.TabIndex = 0
        Me.lblLocation.Text = "場　所："
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.radPerfect)
        Me.GroupBox2.Controls.Add(Me.rad100)
        Me.GroupBox2.Controls.Add(Me.rad95)
        Me.GroupBox2.Controls.Add(Me.rad90)
        Me.GroupBox2.Controls.Add(Me.rad85)
        Me.GroupBox2.Controls.Add(Me.rad80)
        Me.GroupBox2.Controls.Add(Me.rad75)
        Me.GroupBox2.Controls.Add(Me.rad70)
        Me.GroupBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(834, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(134, 99)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "一致率"
        '
        'radPerfect
        '
        Me.radPerfect.AutoSize = True
        Me.radPerfect.Location = New System.Drawing.Point(71, 71)
        Me.radPerfect.Name = "radPerfect"
        Me.radPerfect.Size = New System.Drawing.Size(57, 19)
        Me.radPerfect.TabIndex = 7
        Me.radPerfect.Text = "完全"
        Me.radPerfect.UseVisualStyleBackColor = True
        '
        'rad100
        '
        Me.rad100.AutoSize = True
        Me.rad100.Location = New System.Drawing.Point(7, 71)
        Me.rad100.Name = "rad100"
        Me.rad100.Size = New System.Drawing.Size(57, 19)
        Me.rad100.TabIndex = 6
        Me.rad100.Text = "100%"
        Me.rad100.UseVisualStyleBackColor = True
        '
        'rad95
        '
        Me.rad95.AutoSize = True
        Me.rad95.Location = New System.Drawing.Point(71, 54)
        Me.rad95.Name = "rad95"
        Me.rad95.Size = New System.Drawing.Size(49, 19)
        Me.rad95.TabIndex = 5
        Me.rad95.Text = "95%"
        Me.rad95.UseVisualStyleBackColor = True
        '
        'rad90
        '
        Me.rad90.AutoSize = True
        Me.rad90.Checked = True
        Me.rad90.Location = New System.Drawing.Point(7, 54)
        Me.rad90.Name = "rad90"
        Me.rad90.Size = New System.Drawing.Size(49, 19)
        Me.rad90.TabIndex = 4
        Me.rad90.TabStop = True
        Me.rad90.Text = "90%"
        Me.rad90.UseVisualStyleBackColor = True
        '
        'rad85
        '
        Me.rad85.AutoSize = True
        Me.rad85.Location = New System.Drawing.Point(71, 38)
        Me.rad85.Name = "rad85"
        Me.rad85.Size = New System.Drawing.Size(49, 19)
        Me.rad85.TabIndex = 3
        Me.rad85.Text = "85%"
        Me.rad85.UseVisualStyleBackColor = True
        '
        'rad80
        '
        Me.rad80.AutoSize = True
        Me.rad80.Location = New System.Drawing.Point(7, 38)
        Me.rad80.Name = "rad80"
        Me.rad80.Size = New System.Drawing.Size(49, 19)
        Me.rad80.TabIndex = 2
        Me.rad80.Text = "80%"
        Me.rad80.UseVisualStyleBackColor = True
        '
        'rad75
        '
        Me.rad75.AutoSize = True
        Me.rad75.Location = New System.Drawing.Point(71, 22)
        Me.rad75.Name = "rad75"
        Me.rad75.Size = New System.Drawing.Size(49, 19)
        Me.rad75.TabIndex = 1
        Me.rad75.Text = "75%"
        Me.rad75.UseVisualStyleBackColor = True
        '
        'rad70
        '
        Me.rad70.AutoSize = True
        Me.rad70.Location = New System.Drawing.Point(7, 22)
        Me.rad70.Name = "rad70"
        Me.rad70.Size = New System.Drawing.Size(49, 19)
        Me.rad70.TabIndex = 0
        Me.rad70.Text = "70%"
        Me.rad70.UseVisualStyleBackColor = True
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEnd.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnd.Location = New System.Drawing.Point(834, 166)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(135, 28)
        Me.btnEnd.TabIndex = 9
        Me.btnEnd.Text = "終　了"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'lvResult
        '
        Me.lvResult.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TartgetName, Me.Percent})
        Me.lvResult.GridLines = True
        Me.lvResult.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvResult.HideSelection = False
        Me.lvResult.Location = New System.Drawing.Point(13, 226)
        Me.lvResult.MultiSelect = False
        Me.lvResult.Name = "lvResult"
        Me.lvResult.Size = New System.Drawing.Size(592, 469)
        Me.lvResult.TabIndex = 12
        Me.lvResult.UseCompatibleStateImageBehavior = False
        Me.lvResult.View = System.Windows.Forms.View.Details
        '
        'TartgetName
        '
        Me.TartgetName.Text = "類似ファイルのパス"
        Me.TartgetName.Width = 508
        '
        'Percent
        '
        Me.Percent.Text = "一致率"
        Me.Percent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 205)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 15)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "検索結果"
        '
        'picResult
        '
        Me.picResult.BackColor = System.Drawing.Color.Silver
        Me.picResult.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picResult.Location = New System.Drawing.Point(611, 226)
        Me.picResult.Name = "picResult"
        Me.picResult.Size = New System.Drawing.Size(357, 272)
        Me.picResult.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picResult.TabIndex = 8
        Me.picResult.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(608, 205)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 15)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "検索結果画像"
        '
        'lblMessage
        '
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(611, 581)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(356, 114)
        Me.lblMessage.TabIndex = 13
        Me.lblMessage.Text = "フォルダ配下画像検索と同じ範囲が検索対象です。"
        '
        'progScarch
        '
        Me.progScarch.BackColor = System.Drawing.SystemColors.Control
        Me.progScarch.Location = New System.Drawing.Point(834, 137)
        Me.progScarch.Name = "progScarch"
        Me.progScarch.Size = New System.Drawing.Size(134, 23)
        Me.progScarch.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.progScarch.TabIndex = 4
        '
        'ScarchTimer
        '
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnClear.Location = New System.Drawing.Point(459, 166)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(85, 28)
        Me.btnClear.TabIndex = 7
        Me.btnClear.Text = "クリア"
        Me.btnClear.UseVisualStyleBackColor = False
        Me.btnClear.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCancel.Location = New System.Drawing.Point(694, 166)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(134, 28)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        Me.btnCancel.Visible = False
        '
        'chkDeepAnarize
        '
        Me.chkDeepAnarize.AutoSize = True
        Me.chkDeepAnarize.Checked = True
        Me.chkDeepAnarize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDeepAnarize.ForeColor = System.Drawing.Color.Red
        Me.chkDeepAnarize.Location = New System.Drawing.Point(15, 172)
        Me.chkDeepAnarize.Name = "chkDeepAnarize"
        Me.chkDeepAnarize.Size = New System.Drawing.Size(154, 19)
        Me.chkDeepAnarize.TabIndex = 5
        Me.chkDeepAnarize.Text = "高精度比較を行う"
        Me.chkDeepAnarize.UseVisualStyleBackColor = True
        '
        'btnDeletCache
        '
        Me.btnDeletCache.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnDeletCache.Enabled = False
        Me.btnDeletCache.ForeColor = System.Drawing.Color.Black
        Me.btnDeletCache.Location = New System.Drawing.Point(175, 166)
        Me.btnDeletCache.Name = "btnDeletCache"
        Me.btnDeletCache.Size = New System.Drawing.Size(278, 28)
        Me.btnDeletCache.TabIndex = 6
        Me.btnDeletCache.Text = "データベースキャッシュの削除(&C)"
        Me.btnDeletCache.UseVisualStyleBackColor = False
        '
        'ResultCheckTimer
        '
        '
        'btnReScarch
        '
        Me.btnReScarch.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnReScarch.Location = New System.Drawing.Point(550, 166)
        Me.btnReScarch.Name = "btnReScarch"
        Me.btnReScarch.Size = New System.Drawing.Size(134, 28)
        Me.btnReScarch.TabIndex = 14
        Me.btnReScarch.Text = "再実行"
        Me.btnReScarch.UseVisualStyleBackColor = False
        Me.btnReScarch.Visible = False
        '
        'DisplayTimer
        '
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCount.ForeColor = System.Drawing.Color.Blue
        Me.lblCount.Location = New System.Drawing.Point(104, 205)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(129, 15)
        Me.lblCount.TabIndex = 15
        Me.lblCount.Text = "該当：     0件"
        '
        'lblPath
        '
        Me.lblPath.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblPath.Location = New System.Drawing.Point(611, 505)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(358, 65)
        Me.lblPath.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(830, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 15)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "進捗"
        '
        'FrmQuickSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnEnd
        Me.ClientSize = New System.Drawing.Size(981, 707)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.btnReScarch)
        Me.Controls.Add(Me.btnDeletCache)
        Me.Controls.Add(Me.chkDeepAnarize)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.progScarch)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.picResult)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lvResult)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblDrop)
        Me.Controls.Add(Me.picDrop)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "FrmQuickSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "クイック比較"
        CType(Me.picDrop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.picResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents picDrop As PictureBox
    Friend WithEvents lblDrop As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lblHeight As Label
    Friend WithEvents lblWidth As Label
    Friend WithEvents lblSize As Label
    Friend WithEvents lblUpdate As Label
    Friend WithEvents lblCreate As Label
    Friend WithEvents lblLocation As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rad100 As RadioButton
    Friend WithEvents rad95 As RadioButton
    Friend WithEvents rad90 As RadioButton
    Friend WithEvents rad85 As RadioButton
    Friend WithEvents rad80 As RadioButton
    Friend WithEvents rad75 As RadioButton
    Friend WithEvents rad70 As RadioButton
    Friend WithEvents btnEnd As Button
    Friend WithEvents lvResult As ListView
    Friend WithEvents TartgetName As ColumnHeader
    Friend WithEvents Percent As ColumnHeader
    Friend WithEvents Label1 As Label
    Friend WithEvents picResult As PictureBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblMessage As Label
    Friend WithEvents radPerfect As RadioButton
    Friend WithEvents progScarch As ProgressBar
    Friend WithEvents ScarchTimer As Timer
    Friend WithEvents btnClear As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents chkDeepAnarize As CheckBox
    Friend WithEvents btnDeletCache As Button
    Friend WithEvents ResultCheckTimer As Timer
    Friend WithEvents btnReScarch As Button
    Friend WithEvents DisplayTimer As Timer
    Friend WithEvents lblCount As Label
    Friend WithEvents lblPath As Label
    Friend WithEvents Label3 As Label
End Class
