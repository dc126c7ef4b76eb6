<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCompareSetting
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
        Me.grpMethed = New System.Windows.Forms.GroupBox()
        Me.radSelfFolder = New System.Windows.Forms.RadioButton()
        Me.radVsFolders = New System.Windows.Forms.RadioButton()
        Me.grpPercent = New System.Windows.Forms.GroupBox()
        Me.rad70 = New System.Windows.Forms.RadioButton()
        Me.rad75 = New System.Windows.Forms.RadioButton()
        Me.rad80 = New System.Windows.Forms.RadioButton()
        Me.rad85 = New System.Windows.Forms.RadioButton()
        Me.rad90 = New System.Windows.Forms.RadioButton()
        Me.rad95 = New System.Windows.Forms.RadioButton()
        Me.rad100 = New System.Windows.Forms.RadioButton()
        Me.lblBase = New System.Windows.Forms.Label()
        Me.grpFolder = New System.Windows.Forms.GroupBox()
        Me.chkAllFolder = New System.Windows.Forms.CheckBox()
        Me.clbFolder = New System.Windows.Forms.CheckedListBox()
        Me.chkAutoDelete = New System.Windows.Forms.CheckBox()
        Me.lblDeleteAssistant = New System.Windows.Forms.Label()
        Me.cmbDeleteAssistant = New System.Windows.Forms.ComboBox()
        Me.chkDeepMatching = New System.Windows.Forms.CheckBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpMethed.SuspendLayout()
        Me.grpPercent.SuspendLayout()
        Me.grpFolder.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMethed
        '
        Me.grpMethed.Controls.Add(Me.radSelfFolder)
        Me.grpMethed.Controls.Add(Me.radVsFolders)
        Me.grpMethed.Location = New System.Drawing.Point(12, 12)
        Me.grpMethed.Name = "grpMethed"
        Me.grpMethed.Size = New System.Drawing.Size(260, 82)
        Me.grpMethed.TabIndex = 0
        Me.grpMethed.TabStop = False
        Me.grpMethed.Text = "比較方法"
        '
        'radSelfFolder
        '
        Me.radSelfFolder.AutoSize = True
        Me.radSelfFolder.Location = New System.Drawing.Point(15, 25)
        Me.radSelfFolder.Name = "radSelfFolder"
        Me.radSelfFolder.Size = New System.Drawing.Size(101, 19)
        Me.radSelfFolder.TabIndex = 1
        Me.radSelfFolder.Text = "フォルダ内"
        Me.radSelfFolder.UseVisualStyleBackColor = True
        '
        'radVsFolders
        '
        Me.radVsFolders.AutoSize = True
        Me.radVsFolders.Location = New System.Drawing.Point(15, 52)
        Me.radVsFolders.Name = "radVsFolders"
        Me.radVsFolders.Size = New System.Drawing.Size(149, 19)
        Me.radVsFolders.TabIndex = 2
        Me.radVsFolders.Text = "指定フォルダ以下"
        Me.radVsFolders.UseVisualStyleBackColor = True
        '
        'grpPercent
        '
        Me.grpPercent.Controls.Add(Me.rad70)
        Me.grpPercent.Controls.Add(Me.rad75)
        Me.grpPercent.Controls.Add(Me.rad80)
        Me.grpPercent.Controls.Add(Me.rad85)
        Me.grpPercent.Controls.Add(Me.rad90)
        Me.grpPercent.Controls.Add(Me.rad95)
        Me.grpPercent.Controls.Add(Me.rad100)
        Me.grpPercent.Location = New System.Drawing.Point(284, 12)
        Me.grpPercent.Name = "grpPercent"
        Me.grpPercent.Size = New System.Drawing.Size(264, 82)
        Me.grpPercent.TabIndex = 3
        Me.grpPercent.TabStop = False
        Me.grpPercent.Text = "一致率"
        '
        'rad70
        '
        Me.rad70.AutoSize = True
        Me.rad70.Location = New System.Drawing.Point(10, 25)
        Me.rad70.Name = "rad70"
        Me.rad70.Size = New System.Drawing.Size(49, 19)
        Me.rad70.TabIndex = 4
        Me.rad70.Text = "70%"
        Me.rad70.UseVisualStyleBackColor = True
        '
        'rad75
        '
        Me.rad75.AutoSize = True
        Me.rad75.Location = New System.Drawing.Point(72, 25)
        Me.rad75.Name = "rad75"
        Me.rad75.Size = New System.Drawing.Size(49, 19)
        Me.rad75.TabIndex = 5
        Me.rad75.Text = "75%"
        Me.rad75.UseVisualStyleBackColor = True
        '
        'rad80
        '
        Me.rad80.AutoSize = True
        Me.rad80.Location = New System.Drawing.Point(134, 25)
        Me.rad80.Name = "rad80"
        Me.rad80.Size = New System.Drawing.Size(49, 19)
        Me.rad80.TabIndex = 6
        Me.rad80.Text = "80%"
        Me.rad80.UseVisualStyleBackColor = True
        '
        'rad85
        '
        Me.rad85.AutoSize = True
        Me.rad85.Location = New System.Drawing.Point(196, 25)
        Me.rad85.Name = "rad85"
        Me.rad85.Size = New System.Drawing.Size(49, 19)
        Me.rad85.TabIndex = 7
        Me.rad85.Text = "85%"
        Me.rad85.UseVisualStyleBackColor = True
        '
        'rad90
        '
        Me.rad90.AutoSize = True
        Me.rad90.Location = New System.Drawing.Point(10, 52)
        Me.rad90.Name = "rad90"
        Me.rad90.Size = New System.Drawing.Size(49, 19)
        Me.rad90.TabIndex = 8
        Me.rad90.Text = "90%"
        Me.rad90.UseVisualStyleBackColor = True
        '
        'rad95
        '
        Me.rad95.AutoSize = True
        Me.rad95.Location = New System.Drawing.Point(72, 52)
        Me.rad95.Name = "rad95"
        Me.rad95.Size = New System.Drawing.Size(49, 19)
        Me.rad95.TabIndex = 9
        Me.rad95.Text = "95%"
        Me.rad95.UseVisualStyleBackColor = True
        '
        'rad100
        '
        Me.rad100.AutoSize = True
        Me.rad100.Location = New System.Drawing.Point(134, 52)
        Me.rad100.Name = "rad100"
        Me.rad100.Size = New System.Drawing.Size(57, 19)
        Me.rad100.TabIndex = 10
        Me.rad100.Text = "100%"
        Me.rad100.UseVisualStyleBackColor = True
        '
        'lblBase
        '
        Me.lblBase.ForeColor = System.Drawing.Color.Blue
        Me.lblBase.Location = New System.Drawing.Point(12, 102)
        Me.lblBase.Name = "lblBase"
        Me.lblBase.Size = New System.Drawing.Size(536, 20)
        Me.lblBase.TabIndex = 11
        Me.lblBase.Text = "基準："
        '
        'grpFolder
        '
        Me.grpFolder.Controls.Add(Me.chkAllFolder)
        Me.grpFolder.Controls.Add(Me.clbFolder)
        Me.grpFolder.Location = New System.Drawing.Point(12, 126)
        Me.grpFolder.Name = "grpFolder"
        Me.grpFolder.Size = New System.Drawing.Size(536, 232)
        Me.grpFolder.TabIndex = 12
        Me.grpFolder.TabStop = False
        Me.grpFolder.Text = "比較対象フォルダ"
        '
        'chkAllFolder
        '
        Me.chkAllFolder.AutoSize = True
        Me.chkAllFolder.Location = New System.Drawing.Point(15, 24)
        Me.chkAllFolder.Name = "chkAllFolder"
        Me.chkAllFolder.Size = New System.Drawing.Size(133, 19)
        Me.chkAllFolder.TabIndex = 13
        Me.chkAllFolder.Text = "全てのフォルダ"
        Me.chkAllFolder.UseVisualStyleBackColor = True
        '
        'clbFolder
        '
        Me.clbFolder.CheckOnClick = True
        Me.clbFolder.FormattingEnabled = True
        Me.clbFolder.HorizontalScrollbar = True
        Me.clbFolder.Location = New System.Drawing.Point(15, 50)
        Me.clbFolder.Name = "clbFolder"
        Me.clbFolder.Size = New System.Drawing.Size(506, 164)
        Me.clbFolder.TabIndex = 14
        '
        'chkAutoDelete
        '
        Me.chkAutoDelete.AutoSize = True
        Me.chkAutoDelete.Location = New System.Drawing.Point(12, 368)
        Me.chkAutoDelete.Name = "chkAutoDelete"
        Me.chkAutoDelete.Size = New System.Drawing.Size(421, 19)
        Me.chkAutoDelete.TabIndex = 15
        Me.chkAutoDelete.Text = "完全に一致した画像を自動で削除する(フォルダ内のみ)"
        Me.chkAutoDelete.UseVisualStyleBackColor = True
        '
        'lblDeleteAssistant
        '
        Me.lblDeleteAssistant.AutoSize = True
        Me.lblDeleteAssistant.Location = New System.Drawing.Point(12, 399)
        Me.lblDeleteAssistant.Name = "lblDeleteAssistant"
        Me.lblDeleteAssistant.Size = New System.Drawing.Size(103, 15)
        Me.lblDeleteAssistant.TabIndex = 16
        Me.lblDeleteAssistant.Text = "削除アシスト"
        '
        'cmbDeleteAssistant
        '
        Me.cmbDeleteAssistant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDeleteAssistant.FormattingEnabled = True
        Me.cmbDeleteAssistant.Items.AddRange(New Object() {"ファイルサイズの小さい方を削除", "ファイルサイズの大きい方を削除", "画素数の少ない方を削除", "画素数の多い方を削除", "圧縮率の高い方を削除", "圧縮率の低い方を削除"})
        Me.cmbDeleteAssistant.Location = New System.Drawing.Point(130, 395)
        Me.cmbDeleteAssistant.Name = "cmbDeleteAssistant"
        Me.cmbDeleteAssistant.Size = New System.Drawing.Size(418, 23)
        Me.cmbDeleteAssistant.TabIndex = 17
        '
        'chkDeepMatching
        '
        Me.chkDeepMatching.AutoSize = True
        Me.chkDeepMatching.ForeColor = System.Drawing.Color.Red
        Me.chkDeepMatching.Location = New System.Drawing.Point(12, 430)
        Me.chkDeepMatching.Name = "chkDeepMatching"
        Me.chkDeepMatching.Size = New System.Drawing.Size(154, 19)
        Me.chkDeepMatching.TabIndex = 18
        Me.chkDeepMatching.Text = "高精度比較を行う"
        Me.chkDeepMatching.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(290, 462)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(126, 31)
        Me.btnStart.TabIndex = 19
        Me.btnStart.Text = "比較開始(&S)"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(422, 462)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(126, 31)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "キャンセル(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'FrmCompareSetting
        '
        Me.AcceptButton = Me.btnStart
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 506)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.chkDeepMatching)
        Me.Controls.Add(Me.cmbDeleteAssistant)
        Me.Controls.Add(Me.lblDeleteAssistant)
        Me.Controls.Add(Me.chkAutoDelete)
        Me.Controls.Add(Me.grpFolder)
        Me.Controls.Add(Me.lblBase)
        Me.Controls.Add(Me.grpPercent)
        Me.Controls.Add(Me.grpMethed)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCompareSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "画像比較の設定"
        Me.grpFolder.ResumeLayout(False)
        Me.grpFolder.PerformLayout()
        Me.grpPercent.ResumeLayout(False)
        Me.grpPercent.PerformLayout()
        Me.grpMethed.ResumeLayout(False)
        Me.grpMethed.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grpMethed As GroupBox
    Friend WithEvents radSelfFolder As RadioButton
    Friend WithEvents radVsFolders As RadioButton
    Friend WithEvents grpPercent As GroupBox
    Friend WithEvents rad70 As RadioButton
    Friend WithEvents rad75 As RadioButton
    Friend WithEvents rad80 As RadioButton
    Friend WithEvents rad85 As RadioButton
    Friend WithEvents rad90 As RadioButton
    Friend WithEvents rad95 As RadioButton
    Friend WithEvents rad100 As RadioButton
    Friend WithEvents lblBase As Label
    Friend WithEvents grpFolder As GroupBox
    Friend WithEvents chkAllFolder As CheckBox
    Friend WithEvents clbFolder As CheckedListBox
    Friend WithEvents chkAutoDelete As CheckBox
    Friend WithEvents lblDeleteAssistant As Label
    Friend WithEvents cmbDeleteAssistant As ComboBox
    Friend WithEvents chkDeepMatching As CheckBox
    Friend WithEvents btnStart As Button
    Friend WithEvents btnCancel As Button
End Class
